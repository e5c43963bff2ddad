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
        Return p.Ui(Function() UiLocalizer.Resources.GetString("PromptUnregister", UiLocalizer.UiCulture))
    End Function

    <Fact>
    Public Sub StartsUnregisteredAndFootnotesStayUnconverted()
        Assert.Equal(BookPages.CssItem.Unregistered, p.Ui(Function() BookPages.Edition.Mode))
        Assert.Equal(0, p.Ui(Function() CInt(BookPages.Edition.Level)))
        Assert.Contains(Unregistered(), p.Ui(Function() p.Form.Text))
        Dim book As String = p.MakeBook("footnoted", "# One" & vbLf & vbLf & "A claim.[^1]" & vbLf & vbLf & "[^1]: The note." & vbLf, "epub3")
        Using zip As ZipArchive = ZipFile.OpenRead(book)
            Dim all As String = String.Join("", zip.Entries.Where(Function(e) e.FullName.StartsWith("OEBPS/Text/")).Select(Function(e) ProgramFixture.Entry(zip, e.FullName)))
            Assert.Contains("A claim.", all)
            Assert.DoesNotContain("noteref", all)
            Assert.DoesNotContain("ftn_1", all)
        End Using
    End Sub

    ''' <summary>The form's fields as Submit hands them on once its save dialog returns a path.</summary>
    <Fact>
    Public Sub RequestFileHoldsTypedOwnerAmountAndMachineId()
        Dim request As String = Path.Combine(p.WorkDirectory, "EpubSTARuser_" & DateString & "_JaneRoe.sui")
        Dim amount As String = p.Ui(Function()
                                        Dim f As New PaymentRegistration.RegistrationForm
                                        f.Show()
                                        f.TextBoxRegistryOwner.Text = "JaneRoe"
                                        f.TextBoxRegistryAccountNum.Text = "acct42"
                                        f.TextBoxRegistryOrderNum.Text = "ORD7"
                                        f.TextBoxRegistryEmail.Text = "jane@example.org"
                                        f.NumericUpDownRegistryCopies.Value = 3
                                        BookPages.WriteEpubSTARRegisterInfoTo(f.TextBoxRegistryOwner.Text, f.ComboBoxRegistryPaymentType.Text, f.TextBoxRegistryAccountNum.Text,
                                            f.TextBoxRegistryOrderNum.Text, f.TextBoxRegistryAmountofMoney.Text, f.TextBoxRegistryAppName.Text, f.TextBoxRegistryAppVer.Text,
                                            f.ComboBoxRegistryVerDiscription.Text, f.ComboBoxRegistryPrice.Text, f.NumericUpDownRegistryCopies.Value, f.TextBoxRegistryHID.Text,
                                            f.TextBoxRegistryEmail.Text, "", "", request)
                                        Dim a As String = f.TextBoxRegistryAmountofMoney.Text
                                        f.Close()
                                        Return a
                                    End Function)
        Assert.Equal("147", amount) ' 49 (the English price) x 3 copies
        Dim lines() As String = File.ReadAllLines(request)
        Assert.Contains("Owner=JaneRoe", lines)
        Assert.Contains("AmountofMoney=147", lines)
        Assert.Contains("HID=" & p.Ui(Function() BookPages.GetDiskSerialNumber()), lines)
        Assert.NotEqual("HID=", lines.First(Function(l) l.StartsWith("HID=")))
    End Sub

    <Fact>
    Public Sub MadeUpReturnedFileIsRefusedAndEditionStaysUnregistered()
        Dim returned As String = Path.Combine(p.WorkDirectory, "EpubSTARuser.sur")
        File.WriteAllLines(returned, {"Owner=Mallory", "Edition=Enterprise", "Key=0000-1111"})
        Assert.False(p.Ui(Function() BookPages.CheckEpubSTARSuiFile(returned)))
        p.Ui(Sub() BookPages.LoadUserInfo(returned))
        Assert.Equal(BookPages.CssItem.Unregistered, p.Ui(Function() BookPages.Edition.Mode))
        Assert.Equal(0, p.Ui(Function() CInt(BookPages.Edition.Level)))
        Assert.True(String.IsNullOrEmpty(p.Ui(Function() BookPages.UserInfo.Owner)))
    End Sub

    <Fact>
    Public Sub AboutBoxShowsVersionAndUnregisteredPrompt()
        Dim texts() As String = p.Ui(Function()
                                         Dim a As New AboutBox
                                         a.Show()
                                         Dim t() As String = {a.LabelVersion.Text, a.LabelAboutOwner.Text}
                                         a.Close()
                                         Return t
                                     End Function)
        ' My.Application.Info reads the entry assembly, which here is the test runner.
        Assert.Contains(p.Ui(Function() BookPages.GeneratorVersion), texts(0))
        Assert.Matches("\d+\.\d+\.\d+\.\d+", texts(0))
        Assert.Contains(Unregistered(), texts(1))
    End Sub
End Class
