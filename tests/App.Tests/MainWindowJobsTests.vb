Imports System.Drawing
Imports System.IO.Compression
Imports System.Threading
Imports System.Windows.Forms
Imports EpubExport

<Collection("Program")>
Public Class MainWindowJobsTests
    ''' <summary>
    ''' The shared fixture; every form access is marshalled through its Ui calls.
    ''' </summary>
    Private ReadOnly p As ProgramFixture

    Public Sub New(ByVal fixture As ProgramFixture)
        p = fixture
    End Sub

    ''' <summary>
    ''' Two h1 headings and one h2 make three chapters when the book is split at depth 2.
    ''' GridValuesReachTheBook counts on that.
    ''' </summary>
    Private Const Manuscript As String =
        "# Part One" & vbLf & vbLf & "Opening words." & vbLf & vbLf &
        "## First Scene" & vbLf & vbLf & "Scene text." & vbLf & vbLf &
        "# Part Two" & vbLf & vbLf & "Closing words." & vbLf

    ''' <summary>
    ''' Edits a cell as the user does: the Options menu shows the grid's tab, then begin, type, end.
    ''' Returns what EndEdit returned, and counts the message boxes validation showed; this thread
    ''' closes them as the user would.
    ''' </summary>
    Private Function TypeInto(ByVal grid As DataGridView, ByVal row As Integer, ByVal text As String, Optional ByRef prompts As Integer = 0) As Boolean
        ' The tab that holds the grid is shown first, so the edit happens on a grid that is on
        ' screen.
        p.Ui(Sub() If grid Is p.Form.DataGridViewBook Then p.Form.ToolStripMenuItemBookInfo.PerformClick() Else p.Form.ToolStripMenuItemMakingInfo.PerformClick())
        ' BeginInvoke is used rather than Invoke. A validation message box would block the UI
        ' call, and this thread must stay free to close that box.
        Dim edit As IAsyncResult = p.Form.BeginInvoke(New Func(Of Boolean)(Function()
                                                                              grid.CurrentCell = grid.Item(0, row)
                                                                              grid.BeginEdit(True)
                                                                              ' Setting the editing control's text stands in for
                                                                              ' typing. EndEdit then runs the grid's validation
                                                                              ' and returns False when the value is refused.
                                                                              grid.EditingControl.Text = text
                                                                              Return grid.EndEdit()
                                                                          End Function))
        Dim deadline As Date = Now.AddSeconds(30)
        ' Polls every 100 ms for up to 30 seconds. Each pass closes every modal form other than
        ' the main window and adds how many it closed to prompts.
        Do Until edit.IsCompleted OrElse Now > deadline
            Thread.Sleep(100)
            prompts += p.Ui(Function()
                                Dim boxes = Application.OpenForms.Cast(Of Form)().Where(Function(f) f IsNot p.Form AndAlso f.Modal).ToList()
                                boxes.ForEach(Sub(f) f.Close())
                                Return boxes.Count
                            End Function)
        Loop
        ' EndInvoke waits for the edit to finish and hands back EndEdit's Boolean.
        Return CBool(p.Form.EndInvoke(edit))
    End Function

    ''' <summary>
    ''' Waits for the message box that ends a run the big button started, closes it as the user
    ''' would and returns its text.
    ''' </summary>
    Private Function RunMessage() As String
        Dim seen As New List(Of String)
        Dim deadline As Date = Now.AddSeconds(60)
        ' Stops at the first message answered or after 60 seconds. If none was seen,
        ' FirstOrDefault returns Nothing.
        Do While seen.Count = 0 AndAlso Now < deadline
            Thread.Sleep(100)
            ' Any stops at the first modal form AnswerMessage accepts, so at most one box is
            ' answered and recorded per pass.
            p.Ui(Function() Application.OpenForms.Cast(Of Form)().Where(Function(f) f IsNot p.Form AndAlso f.Modal).Any(ProgramFixture.AnswerMessage(seen, "OK")))
        Loop
        Return seen.FirstOrDefault()
    End Function

    ''' <summary>
    ''' Makes the manuscript at source into an EPUB 2 with the big button, as the user does, and
    ''' checks the run's message and the book.
    ''' </summary>
    Private Sub MakeWithBigButton(ByVal source As String, ByVal book As String)
        File.WriteAllText(source, Manuscript)
        p.Ui(Sub()
                 ' The format goes through BookPages before the button is pressed, so the run
                 ' writes EPUB 2.
                 BookPages.SetExportFormat("epub2")
                 p.Form.tbSource.Text = source
                 p.Form.tbPathSave.Text = book
                 ' PerformClick only starts the run and returns. The run's end shows the message
                 ' that RunMessage waits for.
                 p.Form.butOneClick.PerformClick()
             End Sub)
        ' The expected text comes from the resources in the UI culture, so the check holds in
        ' whatever language the window uses.
        Assert.Contains(p.Ui(Function() Localization.UiLocalizer.Resources.GetString("PromptCreateOK", Localization.UiLocalizer.UiCulture)), RunMessage())
        Assert.True(File.Exists(book))
    End Sub

    <Fact>
    Public Sub BigButtonCreatesTheBookThenCancelsTheNextRun()
        Dim book As String = Path.Combine(p.WorkDirectory, "bigbutton.epub")
        MakeWithBigButton(Path.Combine(p.WorkDirectory, "bigbutton.md"), book)
        ' The book is deleted so that the second run's cancel can be shown by the book's absence.
        File.Delete(book)
        ' The run's end gives the button back its caption after its message is closed.
        Dim idle As String = p.Ui(Function() Localization.UiLocalizer.Resources.GetString("butOneClick", Localization.UiLocalizer.UiCulture))
        Dim deadline As Date = Now.AddSeconds(60)
        ' Busy-waits until the caption is idle again. A click before the first run fully ends
        ' would be taken as a cancel of that run.
        Do Until p.Ui(Function() p.Form.butOneClick.Text = idle) OrElse Now > deadline
        Loop
        ' This click starts a fresh run; the next one, right after it, cancels it.
        p.Ui(Sub() p.Form.butOneClick.PerformClick())
        ' The worker is busy once the first click returns; the second comes before or during the run.
        p.Ui(Sub() p.Form.butOneClick.PerformClick())
        ' The cancel message must be the one shown, and no book may be written.
        Assert.Equal(p.Ui(Function() Localization.UiLocalizer.Resources.GetString("PromptCreateCancel", Localization.UiLocalizer.UiCulture)), RunMessage())
        Assert.False(File.Exists(book))
    End Sub

    <Fact>
    Public Sub SourceBoxTakesAFolderWithADotAsTypedThenMakesTheBook()
        Dim folder As String = Path.Combine(p.WorkDirectory, "my.books")
        ' The folder's name holds a dot, so part of the path looks like an extension.
        Directory.CreateDirectory(folder)
        ' Typed key by key, the box holds the folder and its separator before the file name.
        p.Ui(Sub() p.Form.tbSource.Text = folder & "/")
        ' MakeWithBigButton then sets the box to the full file path inside that folder, as the
        ' finished typing would leave it.
        MakeWithBigButton(Path.Combine(folder, "dotted.md"), Path.Combine(p.WorkDirectory, "dotted.epub"))
    End Sub

    <Fact>
    Public Sub CoverTabShowsTheTypedTitleAndAuthorOverThePadBackground()
        ' Book row 11 and both text boxes are saved so the Finally block can put them back for
        ' later tests.
        Dim before() As Object = p.Ui(Function() New Object() {p.Form.DataGridViewBook.Item(0, 11).Value, p.Form.tbBookName.Text, p.Form.tbAuthor.Text})
        Try
            ' A 40-character value goes into book row 11, and EndEdit must accept it.
            Assert.True(TypeInto(p.Form.DataGridViewBook, 11, New String("d"c, 40)))
            p.Ui(Sub()
                     p.Form.tbBookName.Text = "Salt and Stars"
                     p.Form.tbAuthor.Text = "Mira Coast"
                 End Sub)
            p.Ui(Sub() p.Form.ToolStripMenuItemCoverDIY.PerformClick())
            ' The background label must fit inside the pad on both axes. The message shows both
            ' sizes when it does not.
            Dim sizes() As Size = p.Ui(Function() New Size() {p.Form.LabelCoverBackgroud.Size, p.Form.PanelCoverPad.Size})
            Assert.True(sizes(0).Width <= sizes(1).Width AndAlso sizes(0).Height <= sizes(1).Height, sizes(0).ToString() & " in " & sizes(1).ToString())
            ' The pad shows the typed title and author, and the background lies behind the title.
            Dim title As Label = p.Form.LabelCoverBookname
            Assert.Equal({"Salt and Stars", "Mira Coast"}, p.Ui(Function() {title.Text, p.Form.LabelCoverAuthor.Text}))
            ' GetChildAtPoint at the title's centre must return the title itself, which shows the
            ' title lies above the background at that point.
            Assert.Same(title, p.Ui(Function() p.Form.PanelCoverPad.GetChildAtPoint(New Point(title.Left + title.Width \ 2, title.Top + title.Height \ 2))))
        Finally
            ' The value is restored through TypeInto so it passes the same validation; the result
            ' is not checked.
            TypeInto(p.Form.DataGridViewBook, 11, CStr(before(0)))
            p.Ui(Sub()
                     p.Form.tbBookName.Text = CStr(before(1))
                     p.Form.tbAuthor.Text = CStr(before(2))
                 End Sub)
            ' Newbie view puts the window back into the layout the other tests start from.
            p.Ui(Sub() p.Form.ToolStripMenuItemViewNewbie.PerformClick())
        End Try
    End Sub

    <Fact>
    Public Sub GridValuesReachTheBook()
        ' Book rows 0 and 1 and making row 5 are saved and set back in Finally.
        Dim before() As Object = p.Ui(Function() New Object() {p.Form.DataGridViewBook.Item(0, 0).Value, p.Form.DataGridViewBook.Item(0, 1).Value, p.Form.DataGridViewMaking.Item(0, 5).Value})
        Assert.True(TypeInto(p.Form.DataGridViewBook, 0, "Jobs Title"))
        Assert.True(TypeInto(p.Form.DataGridViewBook, 1, "Jobs Author"))
        Assert.True(TypeInto(p.Form.DataGridViewMaking, 5, "Jobs Maker"))
        ' A title typed into book row 0 also shows in the title box.
        Assert.Equal("Jobs Title", p.Ui(Function() p.Form.tbBookName.Text))
        Try
            ' MakeBook runs the conversion directly rather than through the button, and asserts
            ' that it returned True.
            Dim book As String = p.MakeBook("jobsbook", Manuscript, "epub2")
            Using zip As ZipArchive = ZipFile.OpenRead(book)
                Dim opf As String = ProgramFixture.Entry(zip, "OEBPS/content.opf")
                Assert.Contains("<dc:title>Jobs Title</dc:title>", opf)
                Assert.Contains(">Jobs Author</dc:creator>", opf)
                Assert.Contains(">Jobs Maker</dc:contributor>", opf)
                ' Split at the grid's depth 2 (h1 and h2); the unregistered edition keeps the depth rows locked.
                Assert.Equal(3, zip.Entries.Where(Function(e) e.FullName.StartsWith("OEBPS/Text/chapter")).Count())
                Assert.True(p.Ui(Function() p.Form.DataGridViewMaking.Rows(1).ReadOnly))
                ' The current book row's cutDepth holds "2", the depth that makes the three
                ' chapters counted above.
                Assert.Equal("2", p.Ui(Function() CStr(BookPages.BookTable.Rows(BookPages.CurrentRowIndex)("cutDepth"))))
            End Using
            ' A title and an author holding "&" are escaped wherever the book writes them.
            Assert.True(TypeInto(p.Form.DataGridViewBook, 0, "Jobs & Title"))
            Assert.True(TypeInto(p.Form.DataGridViewBook, 1, "Jobs & Author"))
            For Each kind As String In {"epub2", "epub3"}
                Using zip As ZipArchive = ZipFile.OpenRead(p.MakeBook("jobsamp" & kind, Manuscript, kind))
                    ' Each .opf, .ncx and .xhtml entry must parse as XML. An unescaped "&" would
                    ' make Parse throw.
                    For Each e In zip.Entries.Where(Function(x) {".opf", ".ncx", ".xhtml"}.Contains(Path.GetExtension(x.FullName)))
                        Dim fault As Exception = Record.Exception(Sub() Xml.Linq.XDocument.Parse(ProgramFixture.Entry(zip, e.FullName)))
                        ' The message names the format and the entry, so the failing file can be
                        ' found.
                        Assert.True(fault Is Nothing, kind & " " & e.FullName & ": " & fault?.Message)
                    Next
                End Using
            Next
        Finally
            p.Ui(Sub()
                     p.Form.DataGridViewBook.Item(0, 0).Value = before(0)
                     p.Form.DataGridViewBook.Item(0, 1).Value = before(1)
                     p.Form.DataGridViewMaking.Item(0, 5).Value = before(2)
                     ' All restoring happens in one UI call and sets the cells directly, without
                     ' going through the grids' edit path.
                     p.Form.ToolStripMenuItemViewNewbie.PerformClick()
                 End Sub)
        End Try
    End Sub

    <Fact>
    Public Sub GridsRefuseMissingTitleAndOutOfRangeOption()
        ' prompts is passed ByRef, so TypeInto adds the number of message boxes it closed.
        Dim prompts As Integer
        ' Row 9's value is kept so the test can show that a refused edit leaves it unchanged.
        Dim indent As String = p.Ui(Function() CStr(p.Form.DataGridViewMaking.Item(0, 9).Value))
        ' An empty title is refused: EndEdit returns False, exactly one message appears, and the
        ' row gets an error text.
        Assert.False(TypeInto(p.Form.DataGridViewBook, 0, "", prompts))
        Assert.Equal(1, prompts)
        Assert.NotEqual("", p.Ui(Function() p.Form.DataGridViewBook.Rows(0).ErrorText))
        ' CancelEdit drops the refused text. Without it, the cell would still be in edit mode for
        ' the next TypeInto.
        p.Ui(Sub() p.Form.DataGridViewBook.CancelEdit())
        prompts = 0
        ' "7" fails making row 9's validation, with exactly one message.
        Assert.False(TypeInto(p.Form.DataGridViewMaking, 9, "7", prompts))
        Assert.Equal(1, prompts)
        p.Ui(Sub() p.Form.DataGridViewMaking.CancelEdit())
        ' After CancelEdit the cell holds its earlier value again.
        Assert.Equal(indent, p.Ui(Function() CStr(p.Form.DataGridViewMaking.Item(0, 9).Value)))
        p.Ui(Sub() p.Form.ToolStripMenuItemViewNewbie.PerformClick())
    End Sub

    <Fact>
    Public Sub MenusSwitchPanesAndTabs()
        Dim f = p.Form
        Try
            ' Expert view shows the book list and the book tabs together.
            p.Ui(Sub() f.ToolStripMenuItemViewExpert.PerformClick())
            Assert.True(p.Ui(Function() f.DataGridViewBookList.Visible AndAlso f.TabControlBook.Visible))
            ' Hiding the book list from the View menu puts the check mark back on Newbie view.
            p.Ui(Sub() f.ToolStripMenuItemViewBookList.PerformClick())
            Assert.False(p.Ui(Function() f.DataGridViewBookList.Visible))
            Assert.True(p.Ui(Function() f.ToolStripMenuItemViewNewbie.Checked))
            p.Ui(Sub() f.ToolStripMenuItemSelectorTag.PerformClick())
            Assert.Equal(2, p.Ui(Function() f.TabControlBook.SelectedIndex))
            p.Ui(Sub() f.ToolStripMenuItemViewBookOptions.PerformClick())
            Assert.False(p.Ui(Function() f.TabControlBook.Visible))
            ' The More button shows the tabs again and selects index 1.
            p.Ui(Sub() f.ButtonBookMakingMore.PerformClick())
            Assert.True(p.Ui(Function() f.TabControlBook.Visible))
            Assert.Equal(1, p.Ui(Function() f.TabControlBook.SelectedIndex))
            p.Ui(Sub() f.ToolStripMenuItemViewExpert.PerformClick())
            Assert.True(p.Ui(Function() f.DataGridViewBookList.Visible AndAlso f.ToolStripMenuItemViewExpert.Checked))
        Finally
            ' Newbie view is restored in Finally, and the assertion after it checks that the list
            ' and the tabs are hidden again.
            p.Ui(Sub() f.ToolStripMenuItemViewNewbie.PerformClick())
        End Try
        Assert.False(p.Ui(Function() f.DataGridViewBookList.Visible OrElse f.TabControlBook.Visible))
    End Sub

    <Fact>
    Public Sub SavedBookSettingsReachTheIniAndComeBackIntoTheBoxes()
        Dim f = p.Form
        Dim config As String = p.Ui(Function() BookPages.ConfigFilePath)
        ' The config's raw bytes are kept, because the test saves into the file and then breaks
        ' it. Finally writes the bytes back.
        Dim shipped() As Byte = File.ReadAllBytes(config)
        Dim before() As String = p.Ui(Function() {f.tbBookName.Text, f.tbBookType.Text})
        ' Row counts are kept because LoadOptionsIntoForm appends the book and style rows again.
        ' Finally removes everything past these counts.
        Dim rows() As Integer = p.Ui(Function() {BookPages.BookTable.Rows.Count, BookPages.StyleTable.Rows.Count})
        Dim seen As New List(Of String)
        Try
            p.Ui(Sub()
                     f.tbBookName.Text = "Saved Title"
                     f.tbBookType.Text = "Saved Type"
                 End Sub)
            ' The Settings menu is closed to the unregistered edition: this calls what its Save item calls.
            p.RunWithDialogs(Sub() GetType(BookMaker.CssDiyForm).GetMethod("PromptSaveIni", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, Nothing),
                             ProgramFixture.AnswerMessage(seen, "OK"))
            ' The saved Title and Type are read back from the Bookinfo section of the config.
            Assert.Equal({"Saved Title", "Saved Type"}, p.Ui(Function() {BookPages.ReadConfigValue("Bookinfo", "Title"), BookPages.ReadConfigValue("Bookinfo", "Type")}))
            ' A comment written by hand under the root and in a section is passed over, and the
            ' Contents option leaves the Cover one as saved.
            p.Ui(Function() BookPages.WriteConfigValue("Options", "Cover", "False"))
            ' Comments are inserted right after the root's open tag and inside the Options
            ' section, so reading must pass over comment nodes in both places.
            File.WriteAllText(config, File.ReadAllText(config).Replace("<config>", "<config><!-- by hand -->").Replace("<Section Name=""Options"">", "<Section Name=""Options""><!-- by hand -->"))
            p.Ui(Sub()
                     f.tbBookName.Text = ""
                     f.tbBookType.Text = ""
                     ' With the options pane open, so the cover pad is fitted to the pane's real size.
                     f.ToolStripMenuItemCoverDIY.PerformClick()
                     ' The boxes were emptied just before, so any text they show after this call
                     ' can only come from the file.
                     BookPages.LoadOptionsIntoForm()
                     f.ToolStripMenuItemViewNewbie.PerformClick()
                 End Sub)
            Assert.Equal({"Saved Title", "Saved Type"}, p.Ui(Function() {f.tbBookName.Text, f.tbBookType.Text}))
            ' Cover was written as False, and the check box must show that after loading.
            Assert.False(p.Ui(Function() f.CheckBoxCoverPage.Checked))
            ' An unreadable file gives its message and no value.
            File.WriteAllText(config, "<config>")
            ' value starts as "unread", so the Null assertion proves ReadConfigValue returned
            ' Nothing rather than leaving value untouched.
            Dim value As String = "unread"
            p.RunWithDialogs(Sub() value = BookPages.ReadConfigValue("Bookinfo", "Title"), ProgramFixture.AnswerMessage(seen, "OK"))
            Assert.Null(value)
        Finally
            File.WriteAllBytes(config, shipped)
            p.Ui(Sub()
                     ' Run again, LoadOptionsIntoForm merges the book and style lists in a second time.
                     While BookPages.BookTable.Rows.Count > rows(0) : BookPages.BookTable.Rows.RemoveAt(rows(0)) : End While
                     ' Removing at index rows(1) on each pass drops the style rows appended after
                     ' the saved count, just as the line above does for books.
                     While BookPages.StyleTable.Rows.Count > rows(1) : BookPages.StyleTable.Rows.RemoveAt(rows(1)) : End While
                     ' The style list is refilled from the trimmed table.
                     BookPages.PopulateCssList()
                     f.tbBookName.Text = before(0)
                     f.tbBookType.Text = before(1)
                     ' Set back to checked, undoing the False written to Cover above.
                     f.CheckBoxCoverPage.Checked = True
                 End Sub)
        End Try
        ' Two messages were answered: one from the save prompt and one from the unreadable file.
        Assert.Equal(2, seen.Count)
    End Sub
End Class
