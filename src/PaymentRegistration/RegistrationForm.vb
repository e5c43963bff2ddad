' The form collects a buyer's registration and payment details, writes them to a file through
' BookPages, or imports such a file back and applies it. Load first sets the localized captions.
' It then fills the edition list and the price list side by side from the edition flags and the UI
' culture. Two SelectedIndexChanged handlers keep those two lists on the same index, and the
' amount box is recomputed as Val(price) × copies whenever price, edition or copies change. Submit
' adds the disk serial and UTC and China-time stamps before saving. Leave and Validating handlers
' on the text boxes tidy the input and insist on non-empty values and a minimum amount.
Imports Ebook.Text
Imports EpubExport
Imports Localization

Namespace PaymentRegistration
''' <summary>
''' The class declares no fields of its own, so every handler reads and writes the controls directly
''' and the controls are the only shared state.
''' </summary>
Public Class RegistrationForm
    '''窗体载入事件，窗体载入时，数据初始化
    Private Sub FormRegistry_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Captions are set before the lists are filled; UpdateFormContent touches only label, link
        ' and button text, so it does not depend on the list contents.
        UpdateFormContent()
        TextBoxRegistryAppName.Text = "EpubSTAR"
        TextBoxRegistryAppVer.Text = Application.ProductVersion.ToString
        Dim strTempDiscription() As String = Nothing
        ' An empty epubstar_versionType always gives a single registration entry, because both IIf
        ' arms hold the same one-item array. Otherwise epubstar_subAppVer decides which entries
        ' appear.
        If BookPages.Edition.epubstar_versionType = "" Then
            strTempDiscription = IIf(UiLocalizer.UiCulture.Name = "zh-CN", _
                         {"Registration Edition"}, {"Registration Edition"})
        Else
            ' The Select has no Case Else, so the AddRange calls below need subAppVer to be 0, 1,
            ' 2, 3 or 5 whenever versionType is non-empty.
            Select Case BookPages.Edition.epubstar_subAppVer
                Case 0
                    strTempDiscription = {"Registration Edition"}
                Case 1
                    strTempDiscription = {"Update"}
                Case 2
                    strTempDiscription = {"Update"}
                Case 3
                    strTempDiscription = {"Update"}
                Case 5
                    ' The two entries pair by position with the two prices filled for the same
                    ' case further down, because the SelectedIndexChanged handlers copy the index
                    ' from one combo to the other.
                    strTempDiscription = {"Registration Edition", "Update"}
            End Select
        End If
        '将的版本选择加到下拉列表中,然后默认选先项目中的1个
        ComboBoxRegistryVerDiscription.Items.Clear()
        ComboBoxRegistryVerDiscription.Items.AddRange(strTempDiscription)
        ' Setting the index raises the handler that copies it to the price combo before that combo
        ' is refilled below; its On Error Resume Next absorbs an index the price combo cannot yet
        ' take.
        ComboBoxRegistryVerDiscription.SelectedIndex = 0
        '份数变化
        NumericUpDownRegistryCopies.Minimum = 1
        NumericUpDownRegistryCopies.Maximum = 10000
        NumericUpDownRegistryCopies.Value = 1
        TextBoxRegistryOwner.Text = ""
        TextBoxRegistryAccountNum.Text = ""
        TextBoxRegistryOrderNum.Text = ""

        ' Val reads the leading number of the price text and gives 0 for text without one. This
        ' total is provisional, because the price combo is refilled and reselected further down,
        ' and that recomputes the amount.
        TextBoxRegistryAmountofMoney.Text = Val(ComboBoxRegistryPrice.Text.Trim) * NumericUpDownRegistryCopies.Value
        ' The box shows the disk serial only for display; Submit calls GetDiskSerialNumber again
        ' instead of reading this box, so edits here are not saved.
        TextBoxRegistryHID.Text = BookPages.GetDiskSerialNumber()

        '以下两行的内容不再通过语言文本进行设定
        Dim strTempPrice() As String = Nothing
        ' Each price pair gives the zh-CN amount first and the amount for every other culture
        ' second. For example, an empty versionType shows 58 under zh-CN and 49 elsewhere.
        If BookPages.Edition.epubstar_versionType = "" Then
            strTempPrice = IIf(UiLocalizer.UiCulture.Name = "zh-CN", _
                         {"58"}, {"49"})
        Else
            Select Case BookPages.Edition.epubstar_subAppVer
                Case 0
                    strTempPrice = IIf(UiLocalizer.UiCulture.Name = "zh-CN", {"58"}, {"49"})
                Case 1
                    strTempPrice = IIf(UiLocalizer.UiCulture.Name = "zh-CN", {"38"}, {"29"})
                Case 2
                    ' Cases 2 and 3 put non-numeric text in the price list, so Val returns 0 and
                    ' the total shows 0. The amount validator then asks the user to type a value
                    ' of at least 10.
                    strTempPrice = IIf(UiLocalizer.UiCulture.Name = "zh-CN", {"随意"}, {"As you like"})
                Case 3
                    strTempPrice = IIf(UiLocalizer.UiCulture.Name = "zh-CN", {"随意"}, {"As you like"})
                Case 5
                    strTempPrice = IIf(UiLocalizer.UiCulture.Name = "zh-CN", _
                                 {"38", "58"}, {"29", "49"})
            End Select
        End If
        '将的版本选择加到下拉列表中,然后默认选先项目中的1个
        ComboBoxRegistryPrice.Items.Clear()
        ComboBoxRegistryPrice.Items.AddRange(strTempPrice)
        ' This selection raises the price handler, which aligns the edition index and computes the
        ' first real total; for example zh-CN with subAppVer 0 gives 58 × 1 = 58.
        ComboBoxRegistryPrice.SelectedIndex = 0

        ' Only the culture name picks the payment list. zh-CN and zh-SG share a simplified list,
        ' the three traditional-Chinese regions share another, and any other culture falls through
        ' to English. Submit saves the selected text rather than its index, so the stored payment
        ' type is in the UI language.
        Select Case UiLocalizer.UiCulture.Name
            Case "zh-CN", "zh-SG"
                Dim strPaymentType() As String = New String() {"淘宝", _
                            "支付宝", "论坛付款", "PayPal", _
                            "工商银行卡/存折转账", "建设银行卡/存折转账", _
                            "农业银行卡/存折转账", "招商银行卡/存折转账", _
                            "广发银行卡/存折转账", _
                            "其他银行卡/存折转账（请写明哪家银行）", _
                            "无折（卡）存汇款/现金支付"}
                '将的版本选择加到下拉列表中,然后默认选先项目中的1个
                ComboBoxRegistryPaymentType.Items.Clear()
                ComboBoxRegistryPaymentType.Items.AddRange(strPaymentType)
                ComboBoxRegistryPaymentType.SelectedIndex = 0
            ' This list starts with a different entry from the simplified one, so the default
            ' payment type at index 0 differs by culture.
            Case "zh-TW", "zh-HK", "zh-MO"
                Dim strPaymentType() As String = New String() {"PayPal", "淘寶", "支付寶", "論壇付款", _
                                                               "工商銀行卡/存摺轉帳", "建設銀行卡/存摺轉帳", _
                                                               "農業銀行卡/存摺轉帳", "招商銀行卡/存摺轉帳", _
                                                               "廣發銀行卡/存摺轉帳", _
                                                               "其他銀行卡/存摺轉帳（請寫明哪家銀行）", _
                                                               "無折（卡）存匯款/現金支付"}
                '将的版本选择加到下拉列表中,然后默认选先项目中的1个
                ComboBoxRegistryPaymentType.Items.Clear()
                ComboBoxRegistryPaymentType.Items.AddRange(strPaymentType)
                ComboBoxRegistryPaymentType.SelectedIndex = 0

            Case Else '其他语言版本，付款方式菜单就全部英文
                Dim strPaymentType() As String = New String() {"PayPal", "Taobao", "Alipay", "Forum", _
                                                               "ICBC((Industrial and Commercial Bank of China)", _
                                                               "CCB(China Construction Bank)", _
                                                               "ABC(Agricultural Bank of China)", _
                                                               "CMB(China Merchants Bank)", _
                                                               "CGB(China Guangfa Bank)", _
                                                               "Other bank(please specify which bank)", _
                                                               "No discount (card) payment / cash payment"}
                '将的版本选择加到下拉列表中,然后默认选先项目中的1个
                ComboBoxRegistryPaymentType.Items.Clear()
                ComboBoxRegistryPaymentType.Items.AddRange(strPaymentType)
                ComboBoxRegistryPaymentType.SelectedIndex = 0
        End Select
    End Sub
    '''根据语言设置，更新主界面中所有控件的文字
    Private Sub UpdateFormContent()
        ' Every caption comes from UiLocalizer.Resources for the current UiCulture.
        ' ResourceManager.GetString returns Nothing for a key that is not in the resource set,
        ' which leaves that control's text blank. Only the window title gets GeneratorName as a
        ' prefix.
        Me.Text = BookPages.GeneratorName & " - " & UiLocalizer.Resources.GetString("FormRegistryText", UiLocalizer.UiCulture)
        LabelRegistryTitle.Text = UiLocalizer.Resources.GetString("FormRegistryLabelRegistryTitle", UiLocalizer.UiCulture)
        LabelRegistry1.Text = UiLocalizer.Resources.GetString("FormRegistryLabel1", UiLocalizer.UiCulture)
        LabelRegistry1Note.Text = UiLocalizer.Resources.GetString("FormRegistryLabelRegistry1Note", UiLocalizer.UiCulture)
        LabelAppName.Text = UiLocalizer.Resources.GetString("FormRegistryLabelAppName", UiLocalizer.UiCulture)
        LabelAppVer.Text = UiLocalizer.Resources.GetString("FormRegistryLabelAppVer", UiLocalizer.UiCulture)
        LinkLabelVerDiscription.Text = UiLocalizer.Resources.GetString("FormRegistryLinkLabelVerDiscription", UiLocalizer.UiCulture)
        LabelPrice.Text = UiLocalizer.Resources.GetString("FormRegistryLabelPrice", UiLocalizer.UiCulture)
        LabelCopies.Text = UiLocalizer.Resources.GetString("FormRegistryLabelCopies", UiLocalizer.UiCulture)
        LabelHID.Text = UiLocalizer.Resources.GetString("FormRegistryLabelHID", UiLocalizer.UiCulture)
        LabelRegistry2.Text = UiLocalizer.Resources.GetString("FormRegistryLabel2", UiLocalizer.UiCulture)
        LabelRegistry2Note.Text = UiLocalizer.Resources.GetString("FormRegistryLabelRegistry2Note", UiLocalizer.UiCulture)
        LinkLabelRegistryJFB.Text = UiLocalizer.Resources.GetString("FormRegistryLinkLabelRegistryJFB", UiLocalizer.UiCulture)
        LinkLabelRegistryTB.Text = UiLocalizer.Resources.GetString("FormRegistryLinkLabelRegistryTB", UiLocalizer.UiCulture)
        LinkLabelRegistryLT.Text = UiLocalizer.Resources.GetString("FormRegistryLinkLabelRegistryLT", UiLocalizer.UiCulture)
        LinkLabelBankICBC.Text = UiLocalizer.Resources.GetString("FormRegistryLinkLabelBankICBC", UiLocalizer.UiCulture)
        LinkLabelBankCCB.Text = UiLocalizer.Resources.GetString("FormRegistryLinkLabelBankCCB", UiLocalizer.UiCulture)
        LinkLabelBankABC.Text = UiLocalizer.Resources.GetString("FormRegistryLinkLabelBankABC", UiLocalizer.UiCulture)
        LinkLabelBankCMB.Text = UiLocalizer.Resources.GetString("FormRegistryLinkLabelBankCMB", UiLocalizer.UiCulture)
        LinkLabelBankCGB.Text = UiLocalizer.Resources.GetString("FormRegistryLinkLabelBankCGB", UiLocalizer.UiCulture)
        LinkLabelBankPayPal.Text = UiLocalizer.Resources.GetString("FormRegistryLinkLabelBankPayPal", UiLocalizer.UiCulture)
        LabelRegistry3.Text = UiLocalizer.Resources.GetString("FormRegistryLabel3", UiLocalizer.UiCulture)
        LabelRegistry3Note.Text = UiLocalizer.Resources.GetString("FormRegistryLabelRegistry3Note", UiLocalizer.UiCulture)
        LabelOwner.Text = UiLocalizer.Resources.GetString("FormRegistryLabelOwner", UiLocalizer.UiCulture)
        LabelPaymentType.Text = UiLocalizer.Resources.GetString("FormRegistryLabelPaymentType", UiLocalizer.UiCulture)
        LabelAccountNum.Text = UiLocalizer.Resources.GetString("FormRegistryLabelAccountNum", UiLocalizer.UiCulture)
        LabelOrderNum.Text = UiLocalizer.Resources.GetString("FormRegistryLabelOrderNum", UiLocalizer.UiCulture)
        LabelAmountofMoney.Text = UiLocalizer.Resources.GetString("FormRegistryLabelAmountofMoney", UiLocalizer.UiCulture)
        LabelEmailbox.Text = UiLocalizer.Resources.GetString("FormRegistryLabelEmailbox", UiLocalizer.UiCulture)
        LabelRegistry4.Text = UiLocalizer.Resources.GetString("FormRegistryLabel4", UiLocalizer.UiCulture)
        LabelRegistry4Note.Text = UiLocalizer.Resources.GetString("FormRegistryLabelRegistry4Note", UiLocalizer.UiCulture)
        LabelRegistry5.Text = UiLocalizer.Resources.GetString("FormRegistryLabel5", UiLocalizer.UiCulture)
        LabelRegistry5Note.Text = UiLocalizer.Resources.GetString("FormRegistryLabelRegistry5Note", UiLocalizer.UiCulture)
        ButtonRegitrySubmit.Text = UiLocalizer.Resources.GetString("FormRegistryButtonRegitrySubmit", UiLocalizer.UiCulture)
        ButtonRegistryImport.Text = UiLocalizer.Resources.GetString("FormRegistryButtonRegistryImport", UiLocalizer.UiCulture)
        ButtonRegistryClose.Text = UiLocalizer.Resources.GetString("FormRegistryButtonRegistryClose", UiLocalizer.UiCulture)
    End Sub
    ''' <summary>
    ''' All fields are read as trimmed strings. Nothing is checked here, so any validation comes
    ''' from the per-field handlers when focus moved. The file is written only if the save dialog
    ''' returns OK.
    ''' </summary>
    Private Sub ButtonRegitrySubmit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRegitrySubmit.Click
        '获得各选定项目
        Dim _registryOwner As String = TextBoxRegistryOwner.Text.Trim
        Dim _registryPaymentType As String = ComboBoxRegistryPaymentType.Text.Trim
        Dim _registryAccountNum As String = TextBoxRegistryAccountNum.Text.Trim
        Dim _registryOrderNumber As String = TextBoxRegistryOrderNum.Text.Trim
        Dim _registryAmountofMoney As String = TextBoxRegistryAmountofMoney.Text.Trim
        Dim _AppName As String = TextBoxRegistryAppName.Text.Trim
        Dim _AppVer As String = TextBoxRegistryAppVer.Text.Trim
        Dim _registryVerDiscription As String = ComboBoxRegistryVerDiscription.Text.Trim
        Dim _registryPrice As String = ComboBoxRegistryPrice.Text.Trim
        ' The Decimal from the up-down control is converted implicitly to text, so 3 copies become
        ' "3".
        Dim _registryCopies As String = NumericUpDownRegistryCopies.Value
        Dim _registryHID As String = BookPages.GetDiskSerialNumber()
        Dim _registryEmail As String = TextBoxRegistryEmail.Text.Trim
        Dim utcTime As Date = Date.UtcNow
        ' The time-zone id depends on the platform. Windows uses its own id "China Standard Time",
        ' other systems use the IANA id "Asia/Shanghai", and FindSystemTimeZoneById throws if the
        ' id is not installed.
        Dim chinaTimeZone As TimeZoneInfo = TimeZoneInfo.FindSystemTimeZoneById(IIf(Environment.OSVersion.Platform = PlatformID.Win32NT, "China Standard Time", "Asia/Shanghai"))
        ' China time is UTC+8 with no daylight saving, so 02:00 UTC becomes 10:00 local.
        Dim localTime As Date = TimeZoneInfo.ConvertTimeFromUtc(utcTime, chinaTimeZone)
        ' Date.ToString without a format uses the current culture, so the saved timestamp text
        ' depends on the machine's regional settings.
        Dim _registryDTUTC As String = utcTime.ToString
        Dim _registryDTLT As String = localTime.ToString()
        Dim strRegistryFileSave As String = ""
        Dim SaveFileDialogMain As New SaveFileDialog
        SaveFileDialogMain.Filter = UiLocalizer.Resources.GetString("strRegistryFileFilterSave", UiLocalizer.UiCulture)
        SaveFileDialogMain.FilterIndex = 1
        SaveFileDialogMain.RestoreDirectory = True
        SaveFileDialogMain.Title = BookPages.GeneratorName & " - " & UiLocalizer.Resources.GetString("PromptRegistryTitleSave", UiLocalizer.UiCulture)
        SaveFileDialogMain.InitialDirectory = BookPages.InitialDirectory
        ' DateString gives the local date as MM-dd-yyyy, so the suggested name looks like
        ' EpubSTARuser_MM-dd-yyyy_Owner.sui. The owner name is inserted after trimming only.
        SaveFileDialogMain.FileName = "EpubSTARuser_" & DateString & "_" & _registryOwner & ".sui"
        If SaveFileDialogMain.ShowDialog = Windows.Forms.DialogResult.OK Then
            strRegistryFileSave = SaveFileDialogMain.FileName
        End If
        ' An empty path means the dialog was cancelled; nothing is written and no message is
        ' shown.
        If strRegistryFileSave <> "" Then
            BookPages.WriteEpubSTARRegisterInfoTo(_registryOwner, _registryPaymentType, _registryAccountNum, _
                   _registryOrderNumber, _registryAmountofMoney, _AppName, _AppVer, _
                   _registryVerDiscription, _registryPrice, _registryCopies, _registryHID, _
                   _registryEmail, _registryDTUTC, _registryDTLT, strRegistryFileSave)
        End If
    End Sub

    ''' <summary>
    ''' The user picks a registration file, it is checked, and only a file that passes is applied.
    ''' </summary>
    Private Sub ButtonRegistryImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRegistryImport.Click
        Dim strRegistryFileRead As String = ""
        Dim OpenFileDialogMain As New OpenFileDialog
        OpenFileDialogMain.Filter = UiLocalizer.Resources.GetString("strRegistryFileFilterImport", UiLocalizer.UiCulture)
        OpenFileDialogMain.FilterIndex = 1
        OpenFileDialogMain.RestoreDirectory = True
        OpenFileDialogMain.Title = BookPages.GeneratorName & " - " & UiLocalizer.Resources.GetString("PromptRegistryTitleImport", UiLocalizer.UiCulture)
        OpenFileDialogMain.InitialDirectory = BookPages.InitialDirectory
        ' The dialog is pre-filled with BookPages.UserSurPath so the usual file location is
        ' offered first.
        OpenFileDialogMain.FileName = BookPages.UserSurPath
        If OpenFileDialogMain.ShowDialog = Windows.Forms.DialogResult.OK Then
            strRegistryFileRead = OpenFileDialogMain.FileName
        End If
        ' The check also runs when the dialog was cancelled and the path is empty. The ElseIf then
        ' keeps a cancel from showing the error prompt. The success message is shown before
        ' UseEpubSTARSuiFile runs.
        If BookPages.CheckEpubSTARSuiFile(strRegistryFileRead) = True Then
            MsgBox(UiLocalizer.Resources.GetString("PromptRegistryOK", UiLocalizer.UiCulture))
            BookPages.UseEpubSTARSuiFile(strRegistryFileRead)
        ElseIf strRegistryFileRead <> "" Then
            MsgBox(UiLocalizer.Resources.GetString("PromptRegErrer", UiLocalizer.UiCulture), MsgBoxStyle.Exclamation, BookPages.GeneratorName)
        End If
    End Sub
    Private Sub LinkLabelVerDiscription_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelVerDiscription.LinkClicked
        BookPages.OpenEditionList()
    End Sub
    Private Sub ComboBoxRegistryVerDiscription_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxRegistryVerDiscription.SelectedIndexChanged
        ' The edition handler and the price handler mirror each other. Setting the other combo's
        ' index raises its handler, which sets this combo back to the same index. ComboBox raises
        ' no event when the index does not change, so the exchange stops after one round.
        On Error Resume Next
        ' If the index is past the end of the price list, the exception is skipped and the amount
        ' is still recomputed from the old price.
        ComboBoxRegistryPrice.SelectedIndex = ComboBoxRegistryVerDiscription.SelectedIndex
        ' Copies are converted to Int32 before multiplying; for example a price of 29 with 3
        ' copies gives 87.
        TextBoxRegistryAmountofMoney.Text = Val(ComboBoxRegistryPrice.Text.Trim) * Convert.ToInt32(NumericUpDownRegistryCopies.Value)
    End Sub

    Private Sub ComboBoxRegistryPrice_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxRegistryPrice.SelectedIndexChanged
        On Error Resume Next
        ComboBoxRegistryVerDiscription.SelectedIndex = ComboBoxRegistryPrice.SelectedIndex
        TextBoxRegistryAmountofMoney.Text = Val(ComboBoxRegistryPrice.Text.Trim) * Convert.ToInt32(NumericUpDownRegistryCopies.Value)
    End Sub

    Private Sub NumericUpDownRegistryCopies_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumericUpDownRegistryCopies.ValueChanged
        ' This is the same formula as the combo handlers, but without the Int32 conversion. The
        ' up-down control only holds whole numbers from 1 to 10000, so the result is the same.
        TextBoxRegistryAmountofMoney.Text = Val(ComboBoxRegistryPrice.Text.Trim) * NumericUpDownRegistryCopies.Value
    End Sub

    ''' <summary>
    ''' In WinForms, Leave fires before Validating, so the spaces are removed before the empty-name
    ''' check further down. A name of only spaces therefore becomes "" and is rejected.
    ''' </summary>
    Private Sub TextBoxRegistryOwner_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxRegistryOwner.Leave
        TextBoxRegistryOwner.Text = TextBoxRegistryOwner.Text.Trim.Replace(" ", "")
        TextBoxRegistryOwner.Text = TextBoxRegistryOwner.Text.Trim.Replace("　", "")
    End Sub
    ''' <summary>
    ''' The order number gets the same two-pass space removal; it runs before its Validating check,
    ''' so a blank-only value is rejected there.
    ''' </summary>
    Private Sub TextBoxRegistryOrderNum_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxRegistryOrderNum.Leave
        TextBoxRegistryOrderNum.Text = TextBoxRegistryOrderNum.Text.Trim.Replace(" ", "")
        TextBoxRegistryOrderNum.Text = TextBoxRegistryOrderNum.Text.Trim.Replace("　", "")
    End Sub
    Private Sub LinkLabelRegistryJFB_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelRegistryJFB.LinkClicked
        BookPages.ShellOpen("https://pay.ebook-shop.example/alipay")
    End Sub
    Private Sub LinkLabelRegistryLT_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelRegistryLT.LinkClicked
        BookPages.ShellOpen("http://www.ebook-shop.example/forum.php?mod=viewthread&tid=2621&extra=page%3D1")
    End Sub
    Private Sub LinkLabelRegistryTB_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelRegistryTB.LinkClicked
        BookPages.ShellOpen("http://shop.ebook-shop.example/item.htm?id=1")
    End Sub
    Private Sub LinkLabelBankICBC_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelBankICBC.LinkClicked
        BookPages.ShellOpen("http://www.icbc.com.cn/")
    End Sub
    Private Sub LinkLabelBankCCB_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelBankCCB.LinkClicked
        BookPages.ShellOpen("http://www.ccb.com/")
    End Sub
    Private Sub LinkLabelBankABC_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelBankABC.LinkClicked
        BookPages.ShellOpen("http://www.abchina.com/")
    End Sub
    Private Sub LinkLabelBankCMB_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelBankCMB.LinkClicked
        BookPages.ShellOpen("http://www.cmbchina.com/")
    End Sub
    Private Sub LinkLabelBankCGB_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelBankCGB.LinkClicked
        BookPages.ShellOpen("http://www.cgbchina.com.cn/")
    End Sub
    Private Sub LinkLabelBankPayPal_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelBankPayPal.LinkClicked
        BookPages.ShellOpen("http://www.ebook-shop.example/epubstar/donate_en.html")
    End Sub
    Private Sub ButtonRegistryClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRegistryClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' An empty name shows a prompt. Setting e.Cancel keeps focus in the box, so the user cannot
    ''' move on until a name is entered.
    ''' </summary>
    Private Sub TextBoxRegistryOwner_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBoxRegistryOwner.Validating
        If TextBoxRegistryOwner.Text = "" Then
            MsgBox(IIf(UiLocalizer.UiCulture.Name = "zh-CN", "姓名不能为空", "Name can not be empty"))
            TextBoxRegistryOwner.Focus()
            TextBoxRegistryOwner.SelectAll()
            e.Cancel = True
        End If
    End Sub
    ''' <summary>
    ''' This check runs on Leave and cannot cancel, so it only warns and puts focus back; focus can
    ''' still move away.
    ''' </summary>
    Private Sub TextBoxRegistryPaymentAccount_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxRegistryAccountNum.Leave
        If TextBoxRegistryAccountNum.Text = "" Then
            MsgBox(IIf(UiLocalizer.UiCulture.Name = "zh-CN", "付款账号不能为空", "Payment account number cannot be empty"))
            TextBoxRegistryAccountNum.Focus()
            TextBoxRegistryAccountNum.SelectAll()
        End If
    End Sub
    ''' <summary>
    ''' An empty order number is blocked the same way as an empty name, by cancelling validation.
    ''' </summary>
    Private Sub TextBoxRegistryPaymentSerial_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBoxRegistryOrderNum.Validating
        If TextBoxRegistryOrderNum.Text = "" Then
            MsgBox(IIf(UiLocalizer.UiCulture.Name = "zh-CN", "订单号不能为空", "Order number cannot be empty"))
            TextBoxRegistryOrderNum.Focus()
            TextBoxRegistryOrderNum.SelectAll()
            e.Cancel = True
        End If
    End Sub
    Private Sub TextBoxRegistryAmountofMoney_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBoxRegistryAmountofMoney.Validating
        Dim temp As Integer = Val(TextBoxRegistryAmountofMoney.Text.Trim())
        ' Val turns "", "9" and non-numeric text such as "As you like" into values below 10, so
        ' all are rejected, while "10" passes. This check applies to the amount box whether its
        ' text was calculated or typed.
        If Val(TextBoxRegistryAmountofMoney.Text.Trim()) < 10 Then
            MsgBox(IIf(UiLocalizer.UiCulture.Name = "zh-CN", "请输入10以上的数值", "Please enter a number of more than 10"))
            TextBoxRegistryAmountofMoney.Focus()
            TextBoxRegistryAmountofMoney.SelectAll()
            e.Cancel = True
        End If
    End Sub
    ''' <summary>
    ''' Validated runs after validation has finished and has no Cancel, so both checks can only
    ''' prompt and refocus. The format check runs even after the empty-box prompt.
    ''' </summary>
    Private Sub TextBoxRegistryEmail_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxRegistryEmail.Validated
        If TextBoxRegistryEmail.Text.Trim() = "" Then
            MsgBox(UiLocalizer.Resources.GetString("PromptRegistryEmail", UiLocalizer.UiCulture))
            TextBoxRegistryEmail.Focus()
            TextBoxRegistryEmail.SelectAll()
        End If
        ' The address format is judged entirely by FileEncodings.IsValidEmail on the trimmed text.
        If Not FileEncodings.IsValidEmail(TextBoxRegistryEmail.Text.Trim()) Then
            MsgBox(UiLocalizer.Resources.GetString("PromptRegistryEmailErrer", UiLocalizer.UiCulture))
            TextBoxRegistryEmail.Focus()
            TextBoxRegistryEmail.SelectAll()
        End If
    End Sub
End Class
End Namespace
