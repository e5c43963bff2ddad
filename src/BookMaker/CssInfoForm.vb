Imports EpubExport
Imports Localization

Namespace BookMaker
''' <summary>
''' Edits the six fields of BookPages.NewCssRow (a row of the Style table) while a .css file is
''' imported. OK keeps the typed values; Cancel sets NewCssRow to Nothing, which AddCssFiles reads
''' as "do not import".
''' </summary>
Public Class CssInfoForm

    ''' <summary>
    ''' NewCssRow must already hold a row when the form loads, because reading its fields through
    ''' Nothing throws here before any text box is filled.
    ''' </summary>
    Private Sub CssInfoForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = UiLocalizer.Resources.GetString("FormCssAddTitle", UiLocalizer.UiCulture)
        LabelCssName.Text = UiLocalizer.Resources.GetString("strCssName", UiLocalizer.UiCulture) & ":"
        LabelCssFile.Text = UiLocalizer.Resources.GetString("strCssFile", UiLocalizer.UiCulture) & ":"
        LabelCssAuthor.Text = UiLocalizer.Resources.GetString("strCssAuthor", UiLocalizer.UiCulture) & ":"
        LabelCssVer.Text = UiLocalizer.Resources.GetString("strCssVer", UiLocalizer.UiCulture) & ":"
        LabelCssDate.Text = UiLocalizer.Resources.GetString("strCssDate", UiLocalizer.UiCulture) & ":"
        LabelCssNote.Text = UiLocalizer.Resources.GetString("strCssNote", UiLocalizer.UiCulture) & ":"
        ButtonOK.Text = UiLocalizer.Resources.GetString("ButtonOK", UiLocalizer.UiCulture)
        ButtonCancel.Text = UiLocalizer.Resources.GetString("ButtonCancel", UiLocalizer.UiCulture)

        ' A DBNull field gives an empty string through ToString, so unset columns show as blank
        ' boxes rather than failing.
        TextBoxCssName.Text = BookPages.NewCssRow("cssname").ToString
        TextBoxCssFile.Text = BookPages.NewCssRow("cssfile").ToString
        TextBoxCssAuthor.Text = BookPages.NewCssRow("cssauthor").ToString
        TextBoxCssVer.Text = BookPages.NewCssRow("cssver").ToString
        TextBoxCssDate.Text = BookPages.NewCssRow("cssdate").ToString
        TextBoxCssNote.Text = BookPages.NewCssRow("cssnote").ToString
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        ' All six fields are written back even if unchanged, so an empty box stores an empty
        ' string in the row, not DBNull.
        BookPages.NewCssRow("cssname") = TextBoxCssName.Text
        BookPages.NewCssRow("cssfile") = TextBoxCssFile.Text
        BookPages.NewCssRow("cssauthor") = TextBoxCssAuthor.Text
        BookPages.NewCssRow("cssver") = TextBoxCssVer.Text
        BookPages.NewCssRow("cssdate") = TextBoxCssDate.Text
        BookPages.NewCssRow("cssnote") = TextBoxCssNote.Text
        ' DialogResult is set only after the row is updated; on a modal form it closes the dialog,
        ' and FormClosing then sees OK and keeps the row.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    ' Cancel, Esc and the close box all leave without OK.
    Private Sub CssInfoForm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Edits typed before a cancel never reach the row, since only ButtonOK_Click copies the
        ' boxes into it.
        If Me.DialogResult <> System.Windows.Forms.DialogResult.OK Then BookPages.NewCssRow = Nothing
    End Sub

End Class
End Namespace
