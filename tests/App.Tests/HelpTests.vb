Imports System.Net
Imports System.Windows.Forms
Imports EpubExport

<Collection("Program")>
Public Class HelpTests
    ''' <summary>
    ''' The shared fixture for the "Program" collection. Each UI step goes through its Ui calls, so
    ''' the step runs on the one thread that owns the main window.
    ''' </summary>
    Private ReadOnly p As ProgramFixture

    Public Sub New(ByVal fixture As ProgramFixture)
        p = fixture
    End Sub

    ''' <summary>Clicks the item and returns what the host stand-in it started wrote to the hosts log.</summary>
    Private Function HostLineAfterClick(ByVal item As Object) As String
        ' The log is deleted first so the loop below waits only for the line this click writes. A
        ' line left by an earlier click would otherwise be returned at once.
        Dim log As String = Path.Combine(p.WorkDirectory, "hosts.log")
        File.Delete(log)
        p.Ui(Sub() ClickOn(item))
        ' Polls every 50 ms for up to 20 seconds. On timeout it returns Nothing, so the caller's
        ' Assert.Equal fails with a visible mismatch instead of hanging.
        Dim until As Date = Now.AddSeconds(20)
        ' Both tests are needed, because the file can exist before the started process has written
        ' its line into it.
        While Not File.Exists(log) OrElse File.ReadAllText(log) = ""
            If Now > until Then Return Nothing
            Threading.Thread.Sleep(50)
        End While
        ' TrimEnd drops the trailing newline, so callers compare against the bare command line.
        Return File.ReadAllText(log).TrimEnd()
    End Function

    ''' <summary>
    ''' Serves answer (Nothing: 404) once on 127.0.0.1, points the config's NewVerUrl at it and runs
    ''' the start's update check and version label. Returns the label.
    ''' </summary>
    Private Function CheckForNewVersionAgainst(ByVal answer As String) As ToolStripStatusLabel
        ' Port 0 lets the system pick a free port. The probe is stopped straight away so the
        ' HttpListener below can bind to that port number.
        Dim probe As New Sockets.TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim port As Integer = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        Dim config As String = p.Ui(Function() BookPages.ConfigFilePath)
        ' The config is copied so the test's NewVerUrl is written into a separate file. The
        ' Finally block points ConfigFilePath back at the original.
        Dim copy As String = Path.Combine(p.WorkDirectory, "EpubSTAR.ini")
        File.Copy(config, copy, True)
        Using server As New HttpListener()
            server.Prefixes.Add("http://127.0.0.1:" & port & "/")
            server.Start()
            ' The task serves exactly one request. GetContext blocks until the update check
            ' connects, and the listener then replies once.
            Threading.Tasks.Task.Run(Sub()
                                         Dim c As HttpListenerContext = server.GetContext()
                                         If answer Is Nothing Then c.Response.StatusCode = 404 Else c.Response.OutputStream.Write(System.Text.Encoding.ASCII.GetBytes(answer), 0, answer.Length)
                                         c.Response.Close()
                                     End Sub)
            Try
                p.Ui(Sub()
                         BookPages.ConfigFilePath = copy
                         Directory.CreateDirectory(BookPages.TempDirectory) ' made at start; a conversion's cleanup removes it
                         BookPages.WriteConfigValue("App", "NewVerUrl", "http://127.0.0.1:" & port & "/EpubSTARnewVer.txt")
                         ' As LoadOptionsIntoForm does at start (run again, it would reload the style list).
                         BookPages.DefaultTemplatePath = GetType(BookPages).GetMethod("CheckForNewVersion", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).Invoke(Nothing, Nothing)
                         ' The label is refreshed after the check has run, because callers read
                         ' its text next.
                         Localization.UiLocalizer.UpdateVersionLabel()
                     End Sub)
            Finally
                ' Restoring in Finally keeps later tests on the real config even if the check
                ' throws. Leaving the Using then stops the listener.
                p.Ui(Sub() BookPages.ConfigFilePath = config)
            End Try
        End Using
        Return p.Form.ToolStripStatusLabelVersion
    End Function

    <Fact>
    Public Sub HelpAndReadmeHandTheGuidesPathToTheEditor()
        Dim folder As String = p.Ui(Function() BookPages.AppDirectory)
        ' The expected line is the host's name, one space, and the full path under AppDirectory
        ' with no quotes around it.
        Assert.Equal("notepad.exe " & folder & "\EpubSTARGuide.en.txt", HostLineAfterClick(p.Form.ToolStripMenuItemHelp))
        Assert.Equal("notepad.exe " & folder & "\readme.en.txt", HostLineAfterClick(p.Form.ToolStripMenuItemHelpReadme))
        ' The guide must exist on disk as well as be named in the command line.
        Assert.True(File.Exists(Path.Combine(folder, "EpubSTARGuide.en.txt")))
    End Sub

    ''' <summary>A menu item's PerformClick, or the click a user gives a label.</summary>
    Private Shared Sub ClickOn(ByVal item As Object)
        ' A ToolStripItem has a public PerformClick. A Label has none, so the protected
        ' Control.OnClick is invoked by reflection to raise Click as a user's click would.
        If TypeOf item Is ToolStripItem Then item.PerformClick() Else GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(item, {EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub CreateWordAndEditionsHandNonEmptyFilesToTheirHosts()
        ' Quotes are removed from the stored path, because the host line expects the path directly
        ' after "/t" with no space and no quotes.
        Dim template As String = p.Ui(Function() BookPages.WordTemplatePath).Replace("""", "")
        Assert.EndsWith("\EpubSTARWordTemplate.en.dot", template)
        Assert.Equal("winword.exe /t" & template, HostLineAfterClick(p.Form.ToolStripMenuItemFileCreateWord))
        ' A zero-length file would mean the template was created but never filled.
        Assert.NotEqual(0, New FileInfo(template).Length)
        Assert.Equal("xdg-open EpubSTAREditionList.en.xls", HostLineAfterClick(p.Form.ToolStripMenuItemHelpVerDescription))
        Assert.NotEqual(0, New FileInfo(Path.Combine(p.Ui(Function() BookPages.AppDirectory), "EpubSTAREditionList.en.xls")).Length)
    End Sub

    <Fact>
    Public Sub AboutBoxCopyrightShowsItsMessageAndCompanyOpensTheMakersAddress()
        Dim about As AboutBox = p.Ui(Function()
                                         My.Forms.AboutBox.Show()
                                         Return My.Forms.AboutBox
                                     End Function)
        Dim seen As New List(Of String)
        Try
            ' The label is clicked on the UI thread, and from this thread the message box is
            ' answered with OK and its text is noted in seen.
            p.RunWithDialogs(Sub() ClickOn(about.LabelCopyright), ProgramFixture.AnswerMessage(seen, "OK"))
            Assert.Equal("xdg-open http://www.vendor.example", HostLineAfterClick(about.LabelCompanyName))
        Finally
            ' Closing the box in Finally keeps a failed assertion from leaving it open over later
            ' tests.
            p.Ui(Sub() about.Close())
        End Try
        Assert.Equal({p.Ui(Function() BookPages.CopyrightText)}, seen)
    End Sub

    <Fact>
    Public Sub NewerVersionOnTheServerShowsThePromptThatOpensTheDownloadPage()
        Dim label As ToolStripStatusLabel = CheckForNewVersionAgainst("9.9.9.9")
        Assert.EndsWith(":9.9.9.9", p.Ui(Function() label.Text))
        ' Clicking the label that announces the new version opens the download page.
        Assert.Equal("xdg-open http://www.downloads.example/epubstar/download.html", HostLineAfterClick(label))
    End Sub

    <Fact>
    Public Sub SameVersionOrNoAnswerStaysQuiet()
        ' My.Application.Info.Version is the entry assembly's, here the test runner's.
        Dim version As String = Reflection.Assembly.GetEntryAssembly().GetName().Version.ToString()
        ' Two cases run: a reply equal to the running version, and a 404. Both must leave
        ' DefaultTemplatePath as Nothing and the label ending in the running version.
        For Each answer As String In {version, Nothing}
            Dim label As ToolStripStatusLabel = CheckForNewVersionAgainst(answer)
            Assert.Null(p.Ui(Function() BookPages.DefaultTemplatePath))
            Assert.EndsWith(version, p.Ui(Function() label.Text))
        Next
    End Sub
End Class
