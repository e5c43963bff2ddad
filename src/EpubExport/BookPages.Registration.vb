Imports System.IO
Imports Localization

Namespace EpubExport
Partial Module BookPages

#Region "版本控制"
    ''' <summary>
    ''' Fills Edition from the user record at path. A record is used only when
    ''' CheckEpubSTARSuiFile accepts it; otherwise the copy is the unregistered edition, with the
    ''' lowest value of every level (for the kind of program, Basic: the lowest kind it names).
    ''' </summary>
    Public Sub LoadUserInfo(ByVal path As String)
        Edition = New CoverOptions
        Edition.Mode = CssItem.Unregistered
        Edition.Kind = CssItem.Basic
        UserInfo = New RegisteredUser
        SuppressNotice = (Edition.Mode = CssItem.Unregistered)
        If File.Exists(path) AndAlso CheckEpubSTARSuiFile(path) Then UseEpubSTARSuiFile(path)
    End Sub

    Public Function GetEditionName(ByVal level As CssItem) As String
        Dim name As String = My.Application.Info.ProductName
        If Edition.Mode = CssItem.Unregistered Then Return name & " (" & UiLocalizer.Resources.GetString("PromptUnregister", UiLocalizer.UiCulture) & ")"
        Return name & " " & level.ToString
    End Function

    ''' <summary>
    ''' Applies what the edition allows to the main window: the gates read Edition themselves, so
    ''' only the title follows here.
    ''' </summary>
    Public Sub ApplyEditionSettings()
        My.Forms.CssDiyForm.Text = GeneratorName
    End Sub

    ''' <summary>
    ''' A returned registration file is signed with the vendor's key, which this program does not
    ''' hold, so no file can be verified and every one is refused.
    ''' </summary>
    Public Function CheckEpubSTARSuiFile(ByVal path As String) As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Installs a verified returned file as the user record that LoadUserInfo checks at start.
    ''' </summary>
    Public Sub UseEpubSTARSuiFile(ByVal path As String)
        If path <> UserSurPath Then File.Copy(path, UserSurPath, True)
    End Sub

    ''' <summary>
    ''' Writes the registration request, one field a line, to path.
    ''' </summary>
    Public Sub WriteEpubSTARRegisterInfoTo(ByVal owner As String, ByVal paymentType As String, ByVal accountNum As String,
            ByVal orderNumber As String, ByVal amountOfMoney As String, ByVal appName As String, ByVal appVer As String,
            ByVal verDiscription As String, ByVal price As String, ByVal copies As String, ByVal hid As String,
            ByVal email As String, ByVal dtUtc As String, ByVal dtLocal As String, ByVal path As String)
        Dim lines() As String = {"Owner=" & owner, "PaymentType=" & paymentType, "AccountNum=" & accountNum,
            "OrderNumber=" & orderNumber, "AmountofMoney=" & amountOfMoney, "AppName=" & appName, "AppVer=" & appVer,
            "VerDiscription=" & verDiscription, "Price=" & price, "Copies=" & copies, "HID=" & hid,
            "Email=" & email, "UTC=" & dtUtc, "LocalTime=" & dtLocal}
        File.WriteAllLines(path, lines, System.Text.Encoding.UTF8)
    End Sub

    ''' <summary>
    ''' A stable id of this machine's disk: the first volume id the system lists, or the machine id
    ''' where it lists none.
    ''' </summary>
    Public Function GetDiskSerialNumber() As String
        If Directory.Exists("/dev/disk/by-uuid") AndAlso Directory.GetFileSystemEntries("/dev/disk/by-uuid").Length > 0 Then
            Dim ids() As String = Directory.GetFileSystemEntries("/dev/disk/by-uuid")
            Array.Sort(ids)
            Return Path.GetFileName(ids(0)).ToUpper
        End If
        Return File.ReadAllText("/etc/machine-id").Trim.ToUpper
    End Function

    ''' <summary>
    ''' Writes Text\backcover.xhtml, which the NCX, the landmarks and the OPF link, when the
    ''' manuscript has no back cover of its own: the title, the author and the description.
    ''' </summary>
    Public Sub WriteBackcover()
        If HasBackCover Then Exit Sub
        Dim strHeadingBackcover As String = UiLocalizer.Resources.GetString("strHeadingBackcover", UiLocalizer.UiCulture)
        Dim objSW As StreamWriter = File.CreateText(OutputFolder3 + "\backcover.xhtml")
        objSW.WriteLine(GetXhtmlHeader())
        objSW.WriteLine("<head>" + vbCrLf + "  <title>" + strHeadingBackcover + "</title>" + vbCrLf & _
                "  <link href=""" + StylesheetFolder + "/" + StylesheetName + """ rel=""stylesheet"" type=""text/css"" />" + vbCrLf + "</head>" + vbCrLf + vbCrLf + "<body>")
        objSW.WriteLine("  <div class=""backcover"">")
        objSW.WriteLine("  <p class=""bookname"">" & System.Security.SecurityElement.Escape(IIf(BookInfo.Title = "", DefaultTitle, BookInfo.Title)) & "</p>")
        If BookInfo.Language <> "" Then objSW.WriteLine("  <p class=""bookauthor"">" & System.Security.SecurityElement.Escape(BookInfo.Language) & "</p>")
        If BookInfo.Publisher <> "" Then objSW.WriteLine("  <p>" & EscapeHtml(BookInfo.Publisher) & "</p>")
        objSW.WriteLine("  </div>")
        objSW.WriteLine(GetXhtmlFooter())
        objSW.Close()
    End Sub
#End Region

End Module
End Namespace
