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
