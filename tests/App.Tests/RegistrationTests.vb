Imports System.IO.Compression
Imports EpubExport
Imports Localization

<Collection("Program")>
Public Class RegistrationTests
    Private ReadOnly p As ProgramFixture

    Public Sub New(ByVal fixture As ProgramFixture)
        p = fixture
    End Sub

    Private Function Unregistered() As String
        ' Looks the unregistered prompt up in the current UI culture, so the checks hold in
        ' whichever language the program runs.
        Return p.Ui(Function() UiLocalizer.Resources.GetString("PromptUnregister", UiLocalizer.UiCulture))
    End Function

    <Fact>
    Public Sub StartsUnregisteredAndFootnotesStayUnconverted()
        ' Edition mode Unregistered with level 0 is the starting state of the shared program, and
        ' the footnote checks below depend on it.
        Assert.Equal(BookPages.CssItem.Unregistered, p.Ui(Function() BookPages.Edition.Mode))
        Assert.Equal(0, p.Ui(Function() CInt(BookPages.Edition.Level)))
        Assert.Contains(Unregistered(), p.Ui(Function() p.Form.Text))
        ' A markdown manuscript with one footnote reference [^1] and its definition, built as
        ' epub3.
        Dim book As String = p.MakeBook("footnoted", "# One" & vbLf & vbLf & "A claim.[^1]" & vbLf & vbLf & "[^1]: The note." & vbLf, "epub3")
        Using zip As ZipArchive = ZipFile.OpenRead(book)
            ' Joins every entry under OEBPS/Text/, so the checks hold however the text is split
            ' into files.
            Dim all As String = String.Join("", zip.Entries.Where(Function(e) e.FullName.StartsWith("OEBPS/Text/")).Select(Function(e) ProgramFixture.Entry(zip, e.FullName)))
            Assert.Contains("A claim.", all)
            ' The claim text survives, but neither a noteref marker nor an ftn_1 anchor is
            ' present, so the footnote was left unconverted.
            Assert.DoesNotContain("noteref", all)
            Assert.DoesNotContain("ftn_1", all)
        End Using
    End Sub

    ''' <summary>The typed fields reach the request file through Submit and its save dialog; a
    ''' made-up returned file imported through Import is refused.</summary>
    <Fact>
    Public Sub RequestFileFromSubmitAndRefusedImport()
        Dim request As String = Path.Combine(p.WorkDirectory, "request.sui")
        Dim returned As String = Path.Combine(p.WorkDirectory, "EpubSTARuser.sur")
        ' A made-up returned file whose lines claim an owner, a higher edition and a key;
        ' importing it must leave the edition unchanged.
        File.WriteAllLines(returned, {"Owner=Mallory", "Edition=Enterprise", "Key=0000-1111"})
        ' The form is built and filled inside p.Ui and then returned, so that the button clicks
        ' below can drive it.
        Dim f As PaymentRegistration.RegistrationForm = p.Ui(Function()
                                                                 Dim r As New PaymentRegistration.RegistrationForm
                                                                 r.Show()
                                                                 r.TextBoxRegistryOwner.Text = "JaneRoe"
                                                                 r.TextBoxRegistryAccountNum.Text = "acct42"
                                                                 r.TextBoxRegistryOrderNum.Text = "ORD7"
                                                                 r.TextBoxRegistryEmail.Text = "jane@example.org"
                                                                 r.NumericUpDownRegistryCopies.Value = 3
                                                                 Return r
                                                             End Function)
        Dim seen As New List(Of String)
        Try
            ' Submit opens a save dialog, and PickFile answers it with the request path, so the
            ' request file is written there.
            p.RunWithDialogs(Sub() f.ButtonRegitrySubmit.PerformClick(), ProgramFixture.PickFile(request))
            ' Import opens a file dialog, which is answered with the made-up file, and then shows
            ' a message; AnswerMessage records that message's text in seen and answers OK.
            p.RunWithDialogs(Sub() f.ButtonRegistryImport.PerformClick(), ProgramFixture.PickFile(returned), ProgramFixture.AnswerMessage(seen, "OK"))
        Finally
            ' Closing in Finally keeps a failed dialog step from leaving an open registration form
            ' in the shared program.
            p.Ui(Sub() f.Close())
        End Try
        Dim lines() As String = File.ReadAllLines(request)
        Assert.Contains("Owner=JaneRoe", lines)
        Assert.Contains("AmountofMoney=147", lines) ' 49 (the English price) x 3 copies
        Assert.Contains("HID=" & p.Ui(Function() BookPages.GetDiskSerialNumber()), lines)
        ' The HID line must carry a non-empty serial, so an empty serial cannot pass the equality
        ' check above.
        Assert.NotEqual("HID=", lines.First(Function(l) l.StartsWith("HID=")))
        ' Exactly one message was shown, and it is the registration error prompt.
        Assert.Equal({p.Ui(Function() UiLocalizer.Resources.GetString("PromptRegErrer", UiLocalizer.UiCulture))}, seen)
        Assert.Equal(BookPages.CssItem.Unregistered, p.Ui(Function() BookPages.Edition.Mode))
        Assert.Equal(0, p.Ui(Function() CInt(BookPages.Edition.Level)))
        ' The owner stays empty, so nothing from the refused file reached the user info.
        Assert.True(String.IsNullOrEmpty(p.Ui(Function() BookPages.UserInfo.Owner)))
    End Sub

    <Fact>
    Public Sub AboutBoxShowsVersionAndUnregisteredPrompt()
        Dim texts() As String = p.Ui(Function()
                                         Dim a As New AboutBox
                                         a.Show()
                                         ' Both label texts are copied before Close, because
                                         ' closing a shown form disposes its controls.
                                         Dim t() As String = {a.LabelVersion.Text, a.LabelAboutOwner.Text}
                                         a.Close()
                                         Return t
                                     End Function)
        ' My.Application.Info reads the entry assembly, which here is the test runner.
        Assert.Contains(p.Ui(Function() BookPages.GeneratorVersion), texts(0))
        ' The version label shows a four-part dotted number.
        Assert.Matches("\d+\.\d+\.\d+\.\d+", texts(0))
        Assert.Contains(Unregistered(), texts(1))
    End Sub
End Class
