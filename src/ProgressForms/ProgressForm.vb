' Progress window that, on load, colors the cut label green and shows a start message, then closes
' when clicked in a finished state.
Imports System.Windows.Forms
Namespace ProgressForms
Public Class ProgressForm

    Private Sub Form_TeraCopyProgress_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblCut.BackColor = Color.Green
        lblInfo.Text = "现在开始处理文档……"
    End Sub

    Private Sub lblInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblInfo.Click
        ' Click only closes the form once the info label is LimeGreen; Load sets a different
        ' label's color.
        If lblInfo.BackColor = Color.LimeGreen Then
            Me.Close()
        End If
    End Sub

    Private Sub Form_TeraCopyProgress_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
    End Sub
End Class
End Namespace
