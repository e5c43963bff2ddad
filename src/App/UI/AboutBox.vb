Imports EpubExport
Imports Localization

''' <summary>
''' About box (VB port of AboutBox.cs): product name, version, copyright, company, description and
''' the registered owner, with the unregistered prompt when there is no owner.
''' </summary>
Public NotInheritable Class AboutBox

    ''' <summary>
    ''' Every caption is built from a localized resource string and a shared BookPages value, so the
    ''' prefix text follows the UI culture while the values themselves are not translated.
    ''' </summary>
    Private Sub AboutBox1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strAbout As String = UiLocalizer.Resources.GetString("strAbout", UiLocalizer.UiCulture)
        Dim strVer As String = UiLocalizer.Resources.GetString("strVer", UiLocalizer.UiCulture)
        Dim strUser As String = UiLocalizer.Resources.GetString("strUser", UiLocalizer.UiCulture)
        Dim strID As String = UiLocalizer.Resources.GetString("strID", UiLocalizer.UiCulture)

        Me.Text = String.Format(strAbout & " {0}", BookPages.GeneratorName)
        LabelProductName.Text = BookPages.GeneratorName
        LabelVersion.Text = String.Format(strVer & " {0}", My.Application.Info.Version.ToString & "-" & BookPages.ReleaseYearVersion)
        LabelCopyright.Text = My.Application.Info.Copyright
        LabelCompanyName.Text = My.Application.Info.CompanyName
        TextBoxDescription.Text = BookPages.AboutText
        LabelAboutRegisteredto.Text = UiLocalizer.Resources.GetString("LabelAboutRegisteredto", UiLocalizer.UiCulture)
        ' An empty owner shows the "unregistered" prompt; the full-width colon is the original's.
        Dim owner As String = IIf(String.IsNullOrEmpty(BookPages.UserInfo.Owner), UiLocalizer.Resources.GetString("PromptUnregister", UiLocalizer.UiCulture), BookPages.UserInfo.Owner)
        ' The email follows the slash even when the unregistered prompt replaces the owner, so an
        ' empty email leaves the label ending in "/".
        LabelAboutOwner.Text = String.Format(strUser & "：{0}/{1}", owner, BookPages.UserInfo.Email)
        LabelAboutAccountNumber.Text = String.Format(strID & "：{0}", BookPages.UserInfo.AccountNumber)
        OKButton.Text = UiLocalizer.Resources.GetString("ButtonOK", UiLocalizer.UiCulture)
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub

    Private Sub ButtonAboutRegistry_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAboutRegistry.Click
        ' The dialog is modal, and the owner labels are filled only by the load handler, so a
        ' registration made here does not update them while this box stays open.
        My.Forms.RegistrationForm.ShowDialog()
    End Sub

    Private Sub LabelCopyright_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LabelCopyright.Click
        BookPages.ShowMessage()
    End Sub

    Private Sub LabelCompanyName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LabelCompanyName.Click
        ' The company name acts as a link to the vendor's site.
        BookPages.ShellOpen("http://www.vendor.example")
    End Sub

End Class
