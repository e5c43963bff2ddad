Imports System.IO.Compression
Imports System.Net
Imports System.Threading
Imports System.Windows.Forms
Imports EpubExport

<Collection("Program")>
Public Class StyleTests
    Private ReadOnly p As ProgramFixture

    Public Sub New(ByVal fixture As ProgramFixture)
        p = fixture
    End Sub

    Private Const Manuscript As String = "# Chapter One" & vbLf & vbLf & "Some text." & vbLf

    ''' <summary>
    ''' Builds an epub2 book from Manuscript under the given name and returns its
    ''' OEBPS/Styles/style.css text, so each call reflects the style settings at that moment.
    ''' </summary>
    Private Function StyleCss(ByVal name As String) As String
        Using zip As ZipArchive = ZipFile.OpenRead(p.MakeBook(name, Manuscript, "epub2"))
            Return ProgramFixture.Entry(zip, "OEBPS/Styles/style.css")
        End Using
    End Function

    <Fact>
    Public Sub ChosenStyleAndSimpleEditorValueReachStyleCss()
        ' A 4x4 PNG serves as the h1 background image; only its file name is expected to appear in
        ' the CSS.
        Dim picture As String = Path.Combine(p.WorkDirectory, "heading.png")
        Using b As New Drawing.Bitmap(4, 4) : b.Save(picture, Drawing.Imaging.ImageFormat.Png) : End Using
        p.Ui(Sub()
                 ' The Styles page has to be shown first for the simple editor's save button to be
                 ' visible, as the next line asserts.
                 p.Form.ToolStripMenuItemStyles.PerformClick() ' menu: the Styles page
                 Assert.True(p.Form.ButtonCssDiySaveSimple.Visible)
                 p.Form.ComboBoxCssSelect.SelectedIndex = 0 ' Oxen
                 p.Form.ComboBoxCssDiyTextFontColor.Text = "#123456"
                 ' An indent of "3" is expected to come out as text-indent: 3em in the p rule.
                 p.Form.ComboBoxCssDiyTextIndentOld.Text = "3"
                 p.Form.ComboBoxCssDiyPageUp.Text = "4"
                 p.Form.ComboBoxCssDiyPMarginTop.Text = "1"
                 ' Saving picks oxen.css as the stylesheet file, stores the colour in the current
                 ' BookTable row and fills the advanced body margin box with the page value; the
                 ' three asserts below check each of these.
                 p.Form.ButtonCssDiySaveSimple.PerformClick()
                 Assert.Equal("oxen.css", p.Form.TextBoxCssSelectFile.Text)
                 Assert.Equal("#123456", BookPages.BookTable.Rows(BookPages.CurrentRowIndex)("bodycolor"))
                 Assert.Equal("4", p.Form.ComboBoxCssDiyMarginTop.Text) ' the advanced boxes show the body margins
                 ' The image path goes under the diy section's h1background-image key; Finally
                 ' clears that key so later builds do not carry the image.
                 BookPages.WriteConfigValue("diy", "h1background-image", picture)
             End Sub)
        Try
            Dim css As String = StyleCss("styled")
            Assert.Contains("/*Name: Oxen*/", css)
            ' Each pattern allows any declarations between the selector's brace and the property,
            ' so the checks do not depend on declaration order.
            Assert.Matches("body \{[^}]*color: #123456;", css)
            Assert.Matches("p \{[^}]*text-indent: 3em;", css)
            ' The image is referenced by file name only, in ../Images relative to the stylesheet.
            Assert.Matches("h1\s*\{[^}]*background-image: url\(../Images/heading.png\)", css)
        Finally
            p.Ui(Function() BookPages.WriteConfigValue("diy", "h1background-image", ""))
        End Try
    End Sub

    <Fact>
    Public Sub AdvancedEditorIsClosedAndDiyFileCarriesTheRowsSelectorValue()
        Try
            p.Ui(Sub()
                     p.Form.ComboBoxCssSelect.SelectedIndex = 1 ' the DIY style
                     ' With an unregistered edition the advanced editor and its radio button stay
                     ' disabled, even when the DIY style is selected.
                     Assert.False(p.Form.SplitContainerssCssDiyAdvance.Enabled) ' unregistered: CssMode Simple
                     Assert.False(p.Form.RadioButtonCssDiyAdvance.Enabled)
                     ' Writing h2color straight into the current row; both the built style.css and
                     ' EpubSTAR_diy.css in the CSS directory must carry it.
                     BookPages.BookTable.Rows(BookPages.CurrentRowIndex)("h2color") = "#654321"
                 End Sub)
            Dim css As String = StyleCss("diystyled")
            Dim diy As String = File.ReadAllText(Path.Combine(p.Ui(Function() BookPages.CssDirectory), "EpubSTAR_diy.css"))
            Assert.Contains("EpubSTAR-DIY", diy)
            ' The fonts section marker has to come before the first h2 text in the DIY file.
            Assert.True(diy.IndexOf("Oxen Fonts Css") < diy.IndexOf("h2"), "fonts.css comes first")
            Assert.Matches("h2\s*\{[^}]*color:\s*#654321", diy)
            Assert.Matches("h2\s*\{[^}]*color:\s*#654321", css)
        Finally
            ' Selecting Oxen again restores the selection that the other tests start from.
            p.Ui(Sub() p.Form.ComboBoxCssSelect.SelectedIndex = 0)
        End Try
    End Sub

    <Fact>
    Public Sub VerticalWritingSwapsOxensLayoutAndAppendsTheHeadingRuleToOthers()
        Try
            p.Ui(Sub()
                     ' Row 13 of the making grid holds the writing mode, and "1" selects vertical.
                     p.Form.DataGridViewMaking.Rows(13).Cells(0).Value = "1" ' WritingMode: vertical
                     p.Form.ComboBoxCssSelect.SelectedIndex = 0 ' Oxen
                 End Sub)
            Dim oxen As String = StyleCss("verticaloxen")
            ' For Oxen, vertical writing switches the stylesheet's Layout note to Vertical and
            ' adds no justify rule for headings.
            Assert.Contains("Layout: Vertical", oxen)
            Assert.DoesNotContain("Layout: Horizontal", oxen)
            Assert.DoesNotContain("h1,h2,h3,h4,h5,h6 {text-align: justify;}", oxen)
            p.Ui(Sub() p.Form.ComboBoxCssSelect.SelectedIndex = 1) ' the DIY style
            ' For the DIY style, the heading justify rule is appended as the very last text of the
            ' stylesheet.
            Assert.EndsWith("h1,h2,h3,h4,h5,h6 {text-align: justify;}", StyleCss("verticaldiy"))
        Finally
            p.Ui(Sub()
                     ' Horizontal writing and Oxen are restored in Finally, so a failure here does
                     ' not leak into other tests that share the fixture.
                     p.Form.DataGridViewMaking.Rows(13).Cells(0).Value = "0"
                     p.Form.ComboBoxCssSelect.SelectedIndex = 0
                 End Sub)
        End Try
    End Sub

    <Fact>
    Public Sub ImportedStyleJoinsStylesXmlAndTheList()
        Dim source As String = Path.Combine(p.WorkDirectory, "plain-blue.css")
        ' The file carries Name, Author, Version, Date and Note header comments; the list entry is
        ' built from the name, then the version, then the author and date in parentheses.
        File.WriteAllText(source, "/*Name: Plain Blue*/" & vbLf & "/*Author: Tester*/" & vbLf & "/*Version: 2.0*/" & vbLf & "/*Date: 2020-01-02*/" & vbLf & "/*Note: n*/" & vbLf & "body { color: blue; }" & vbLf)
        p.RunWithDialogs(Sub() BookPages.AddCssFiles(),
                       ProgramFixture.PickFile(source),
                       Function(f)
                           ' Returns False for any form that is not the style info form, so this
                           ' handler acts only on that dialog.
                           Dim info = TryCast(f, BookMaker.CssInfoForm)
                           If info Is Nothing Then Return False
                           Assert.Equal("Plain Blue", info.TextBoxCssName.Text)
                           ' The note typed into the form replaces the Note line in the stylesheet
                           ' copied into the CSS directory, as checked below.
                           info.TextBoxCssNote.Text = "imported"
                           info.ButtonOK.PerformClick()
                           Return True
                       End Function,
                       AddressOf ProgramFixture.CloseMessage)
        Dim dir As String = p.Ui(Function() BookPages.CssDirectory)
        Try
            Assert.Contains("<cssname>Plain Blue</cssname>", File.ReadAllText(BookPages.StylesXmlPath))
            Assert.Contains("/*Note: imported*/", File.ReadAllText(Path.Combine(dir, "plain-blue.css")))
            ' List items are compared by their ToString text.
            Assert.Contains("Plain Blue2.0(Tester,2020-01-02)", p.Ui(Function() p.Form.ComboBoxCssSelect.Items.Cast(Of Object).Select(Function(o) o.ToString).ToList()))
        Finally
            ' Removes the imported style so that styles.xml, the list and the CSS directory hold
            ' only what they held before.
            p.Ui(Sub() ForgetStyle("plain-blue.css"))
        End Try
    End Sub

    <Fact>
    Public Sub CancelledImportAddsNothing()
        Dim source As String = Path.Combine(p.WorkDirectory, "unwanted.css")
        File.WriteAllText(source, "/*Name: Unwanted*/" & vbLf & "body { color: red; }" & vbLf)
        ' The row count is taken before the import, so the cancelled import can be shown to add no
        ' row.
        Dim rows As Integer = p.Ui(Function() BookPages.StyleTable.Rows.Count)
        p.RunWithDialogs(Sub() BookPages.AddCssFiles(),
                       ProgramFixture.PickFile(source),
                       Function(f)
                           Dim info = TryCast(f, BookMaker.CssInfoForm)
                           If info Is Nothing Then Return False
                           ' After a cancel, no row, no styles.xml entry and no copy in either the
                           ' CSS directory or the temporary directory may remain.
                           info.ButtonCancel.PerformClick()
                           Return True
                       End Function)
        Assert.Equal(rows, p.Ui(Function() BookPages.StyleTable.Rows.Count))
        Assert.DoesNotContain("Unwanted", File.ReadAllText(BookPages.StylesXmlPath))
        Assert.False(File.Exists(Path.Combine(p.Ui(Function() BookPages.CssDirectory), "unwanted.css")))
        Assert.False(File.Exists(Path.Combine(p.Ui(Function() BookPages.TempDirectory), "unwanted.css")))
    End Sub

    ''' <summary>Takes a style a test added out of styles.xml, the list and css\ again.</summary>
    Private Shared Sub ForgetStyle(ByVal file As String)
        ' Select takes a DataTable filter expression on cssfile and returns an array, so removing
        ' rows inside the loop does not disturb the iteration; styles.xml and the list are then
        ' rebuilt from the table.
        For Each r As DataRow In BookPages.StyleTable.Select("cssfile = '" & file & "'")
            BookPages.StyleTable.Rows.Remove(r)
        Next
        BookPages.CssDataSet.WriteXml(BookPages.StylesXmlPath)
        BookPages.PopulateCssList()
        ' File.Delete raises no error when the file is already absent.
        IO.File.Delete(Path.Combine(BookPages.CssDirectory, file))
    End Sub

    <Fact>
    Public Sub UpdateFetchesStylesFromTheConfiguredServer()
        Dim dir As String = p.Ui(Function() BookPages.CssDirectory)
        ' The current oxen.css text is kept, both to be served back for /oxen.css and to be
        ' restored in Finally.
        Dim oxen As String = File.ReadAllText(Path.Combine(dir, "oxen.css"))
        Dim served As String = "/*Name: Oxen Later*/" & vbLf & "/*Author: Server*/" & vbLf & "body { color: red; }" & vbLf
        Dim listener As New HttpListener()
        ' Random.Next excludes its upper bound, so the port lies between 20000 and 39999.
        Dim port As Integer = New Random().Next(20000, 40000)
        listener.Prefixes.Add("http://127.0.0.1:" & port & "/")
        listener.Start()
        Dim asked As New List(Of String)
        ' The background thread answers requests until listener.Stop makes GetContext throw; the
        ' Catch ends the thread quietly at that point.
        Dim server As New Thread(Sub()
                                     Try
                                         While True
                                             Dim ctx = listener.GetContext()
                                             asked.Add(ctx.Request.Url.AbsolutePath)
                                             ' A path ending in /oxen.css gets the original text;
                                             ' every other path, oxen-gone.css included, gets the
                                             ' served text.
                                             Dim body = Text.Encoding.UTF8.GetBytes(If(ctx.Request.Url.AbsolutePath.EndsWith("/oxen.css"), oxen, served))
                                             ' oxen-gone.css is answered with status 404 even
                                             ' though a body is still written.
                                             If ctx.Request.Url.AbsolutePath.EndsWith("/oxen-gone.css") Then ctx.Response.StatusCode = 404
                                             ctx.Response.OutputStream.Write(body, 0, body.Length)
                                             ctx.Response.Close()
                                         End While
                                     Catch
                                     End Try
                                 End Sub) With {.IsBackground = True}
        server.Start()
        Try
            p.Ui(Sub()
                     BookPages.WriteConfigValue("Style", "CssServer", "http://127.0.0.1:" & port & "/ad")
                     ' two styles listed after the DIY row; the server no longer has the second, which has
                     ' its copy here and a backup left from before
                     For Each style In {"Oxen Later", "Oxen Gone"}
                         Dim row As DataRow = BookPages.StyleTable.NewRow()
                         ' The file name is the lowercased name with spaces turned into dashes, so
                         ' "Oxen Gone" becomes oxen-gone.css.
                         row("cssname") = style : row("cssfile") = style.ToLower().Replace(" ", "-") & ".css" : row("cssauthor") = "" : row("cssver") = "" : row("cssdate") = "" : row("cssnote") = ""
                         BookPages.StyleTable.Rows.Add(row)
                     Next
                 End Sub)
            File.WriteAllText(Path.Combine(dir, "oxen-gone.css"), oxen)
            ' A file named with a leading "~" plays the role of the backup of oxen-gone.css.
            File.WriteAllText(Path.Combine(dir, "~oxen-gone.css"), "old")
            ' UpdateCssFiles finishes with a message, which CloseMessage dismisses.
            p.RunWithDialogs(Sub() BookPages.UpdateCssFiles(), AddressOf ProgramFixture.CloseMessage)
            Assert.Contains("/ad/oxen-later.css", asked)
            ' A successful download replaces the local oxen-later.css with the served text.
            Assert.Equal(served, File.ReadAllText(Path.Combine(dir, "oxen-later.css")))
            ' After the 404, the local oxen-gone.css keeps its old text and its "~" backup is
            ' gone.
            Assert.Equal(oxen, File.ReadAllText(Path.Combine(dir, "oxen-gone.css")))
            Assert.False(File.Exists(Path.Combine(dir, "~oxen-gone.css")))
        Finally
            listener.Stop()
            p.Ui(Sub()
                     ' Points CssServer away from this test's listener once it has stopped.
                     BookPages.WriteConfigValue("Style", "CssServer", "http://127.0.0.1:9/ad")
                     ForgetStyle("oxen-later.css")
                     ForgetStyle("oxen-gone.css")
                 End Sub)
            ' oxen.css is rewritten with the saved text in case the update replaced it.
            File.WriteAllText(Path.Combine(dir, "oxen.css"), oxen)
        End Try
    End Sub
End Class
