Imports System.Threading
Imports System.Windows.Forms
Imports EpubExport

''' <summary>
''' Starts the program's main window as the program does (file paths, culture, then
''' My.Forms.CssDiyForm) on one UI thread, which every test then runs its steps on: the modules
''' reach the window through its default instance, which is per thread.
''' </summary>
Public Class ProgramFixture
    Implements IDisposable

    Private ReadOnly ready As New ManualResetEventSlim(False)
    Private ReadOnly uiThread As Thread
    Public Form As BookMaker.CssDiyForm
    Public ReadOnly WorkDirectory As String = Path.Combine(Path.GetTempPath(), "epubstar-tests-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(WorkDirectory)
        Environment.SetEnvironmentVariable("EPUBSTAR_HOST_LOG", Path.Combine(WorkDirectory, "hosts.log"))
        Dim programs As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "..", "stubs", "programs"))
        Environment.SetEnvironmentVariable("PATH", programs & ":" & Environment.GetEnvironmentVariable("PATH"))
        uiThread = New Thread(AddressOf RunUi)
        uiThread.SetApartmentState(ApartmentState.STA)
        uiThread.IsBackground = True
        uiThread.Start()
        If Not ready.Wait(TimeSpan.FromSeconds(60)) Then Throw New TimeoutException("The main window did not open.")
    End Sub

    Private Sub RunUi()
        AddHandler Application.ThreadException, Sub(o, e) Console.Error.WriteLine(e.Exception.ToString())
        BookPages.InitializeFilePaths()
        ' No call leaves this machine: the update check and the style server point here.
        BookPages.WriteConfigValue("App", "NewVerUrl", "http://127.0.0.1:9/EpubSTARnewVer.txt")
        BookPages.WriteConfigValue("Style", "CssServer", "http://127.0.0.1:9/ad")
        Localization.UiLocalizer.InitializeCulture()
        Form = My.Forms.CssDiyForm
        AddHandler Form.Shown, Sub() ready.Set()
        Application.Run(Form)
    End Sub

    ''' <summary>Runs f on the UI thread and returns its result.</summary>
    Public Function Ui(Of T)(ByVal f As Func(Of T)) As T
        Return CType(Form.Invoke(f), T)
    End Function

    Public Sub Ui(ByVal a As Action)
        Form.Invoke(a)
    End Sub

    ''' <summary>
    ''' Picks source (a file named fileName holding content) and output as the file dialogs do,
    ''' chooses the format as its menu item does ("epub2", "epub3", "epub32", "mobi6", "mobi8"),
    ''' and runs the conversion as the form's worker does. Returns the book's path, saveTo when given.
    ''' </summary>
    Public Function MakeBook(ByVal fileName As String, ByVal content As Byte(), ByVal format As String, Optional ByVal saveTo As String = "") As String
        Dim source As String = Path.Combine(WorkDirectory, fileName)
        File.WriteAllBytes(source, content)
        Dim book As String = If(saveTo <> "", saveTo, Path.Combine(WorkDirectory, Path.GetFileNameWithoutExtension(fileName) & If(format.StartsWith("mobi"), ".mobi", ".epub")))
        If File.Exists(book) Then File.Delete(book)
        Dim ok As Boolean = Ui(Function()
                                   BookPages.SourceFilePath = source
                                   BookPages.SourceFileName = BookPages.GetFileNameWithExtension(source)
                                   BookPages.DefaultTitle = BookPages.GetFileNameWithoutExtension(source).Trim
                                   Form.tbSource.Text = source
                                   Form.tbPathSave.Text = book
                                   BookPages.SetExportFormat(format)
                                   BookPages.SaveBookSettings(BookPages.CurrentRowIndex)
                                   Dim worker As New System.ComponentModel.BackgroundWorker With {.WorkerReportsProgress = True, .WorkerSupportsCancellation = True}
                                   Return BookPages.RunConversion(worker)
                               End Function)
        Assert.True(ok, "RunConversion returned False")
        Return book
    End Function

    Public Function MakeBook(ByVal name As String, ByVal text As String, ByVal format As String, Optional ByVal saveTo As String = "") As String
        Return MakeBook(name & ".md", System.Text.Encoding.UTF8.GetBytes(text), format, saveTo)
    End Function

    ''' <summary>Runs a job that opens modal windows on the UI thread, and answers each window
    ''' the given steps expect (in order) from this thread, as a user would.</summary>
    Public Sub RunWithDialogs(ByVal job As Action, ParamArray ByVal steps As Func(Of Form, Boolean)())
        Dim result As IAsyncResult = Form.BeginInvoke(job)
        For Each answer In steps
            Dim done As Boolean = False
            For i As Integer = 1 To 300
                done = Ui(Function() Application.OpenForms.Cast(Of Form)().Where(Function(f) f IsNot Form AndAlso f.Visible).Any(Function(f) answer(f)))
                If done Then Exit For
                Thread.Sleep(100)
            Next
            Assert.True(done, "a dialog did not open")
        Next
        Form.EndInvoke(result)
    End Sub

    ''' <summary>Answers a file dialog: types the file's path into the name box and presses Open (or Save).</summary>
    Public Shared Function PickFile(ByVal file As String) As Func(Of Form, Boolean)
        Return Function(f)
                   Dim box = AllControls(f).OfType(Of ComboBox)().FirstOrDefault(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
                   Dim open = AllControls(f).OfType(Of Button)().FirstOrDefault(Function(b) {"Open", "Save"}.Contains(b.Text.Replace("&", "")))
                   If box Is Nothing OrElse open Is Nothing Then Return False
                   box.Text = file
                   open.PerformClick()
                   Return True
               End Function
    End Function

    Public Shared Function CloseMessage(ByVal f As Form) As Boolean
        If Not f.GetType().FullName.Contains("MessageBox") Then Return False
        f.Close()
        Return True
    End Function

    ''' <summary>Answers a message box with its button captioned answer, and notes the box's text in seen.</summary>
    Public Shared Function AnswerMessage(ByVal seen As List(Of String), ByVal answer As String) As Func(Of Form, Boolean)
        Return Function(f)
                   If Not f.GetType().FullName.Contains("MessageBox") Then Return False
                   seen.Add(CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)))
                   AllControls(f).OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = answer).PerformClick()
                   Return True
               End Function
    End Function

    Public Shared Function AllControls(ByVal c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control)().SelectMany(Function(x) {x}.Concat(AllControls(x)))
    End Function

    Public Shared Function Entry(ByVal zip As System.IO.Compression.ZipArchive, ByVal name As String) As String
        Using r As New StreamReader(zip.GetEntry(name).Open())
            Return r.ReadToEnd()
        End Using
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            Ui(Sub() Form.Close())
        Catch
        End Try
    End Sub
End Class

<CollectionDefinition("Program")>
Public Class ProgramCollection
    Implements ICollectionFixture(Of ProgramFixture)
End Class
