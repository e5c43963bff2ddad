' Rewrites the book's CSS from the settings held in one row of BookTable. The two apply routines
' read the stylesheet at StylesDirectory\StylesheetName and run an ordered list of
' regular-expression replacements over it. These swap values inside @page, body, p and heading
' rules, and the text is written back to the same path. Both routines set PageProgression from the
' row's WritingMode and, in vertical mode, insert an html writing-mode block. The two write
' routines instead create a file from BuildCssHeader (which embeds fonts.css) plus a body built by
' another routine. BackupFile copies background images so the url(../Images/...) rules added by
' ApplyAllStyles point at real files.
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions

Imports Localization
Namespace EpubExport
Partial Module BookPages

    ''' <summary>
    ''' Set by both apply routines from the row's WritingMode and compared with
    ''' WritingDirection.Verticality, so after an apply call it holds that row's direction for any
    ''' other code that reads it.
    ''' </summary>
    Public PageProgression As WritingDirection

    ''' <summary>
    ''' Edits only property values that already exist in the stylesheet; a rule or property missing
    ''' from the file is not added.
    ''' </summary>
    Private Sub ApplyMarginStyles(ByVal rowIndex As Int32)
        ' A failing statement is skipped and execution moves to the next one, so a missing column
        ' or unreadable file never raises an error to the caller.
        On Error Resume Next
        Dim patterns() As String
        Dim replacements() As String
        Dim reader As StreamReader
        Dim content As String
        ' Must name the same file the write at the end targets, because the edit is done in place.
        Dim cssPath As String = StylesDirectory & "\" & StylesheetName
        reader = File.OpenText(cssPath)
        content = reader.ReadToEnd()
        reader.Close()

        patterns = Nothing
        replacements = Nothing
        ' patterns grows one slot per rule with ReDim Preserve, while replacements is sized to 18
        ' up front; the loop is bounded by patterns.Length, so slot 17 of replacements is read
        ' only in vertical mode.
        ReDim patterns(0)
        ReDim replacements(17)
        'page
        patterns(0) = "(?<pre>@\bpage\b[^\{]*\{[^\{]*margin-top\:(\s)*)(\s)*([0-9]+(\.[0-9]+)?)(?<unit>(px|em|ex|%|in|cm|mm|pt|pc)?)(?<end>[^\}]*;[^\}]*\})"
        Dim writer As StreamWriter
        Dim unit As String
        unit = "px"
        ' pre keeps the selector, the brace, any earlier declarations, the property name and its
        ' spacing; the old number and unit are matched outside any kept group and dropped; end
        ' keeps everything from the semicolon to the closing brace. With bodyMargin-top = 5,
        ' "@page { margin-top: 10px; }" becomes "@page { margin-top: 5px; }".
        replacements(0) = "${pre}" & BookTable.Rows(rowIndex)("bodyMargin-top") & unit & "${end}"  '处理大多数情况
        ReDim Preserve patterns(1)
        ' The @page margins take the same bodyMargin columns that the body rules below use.
        patterns(1) = "(?<pre>@\bpage\b[^\{]*\{[^\{]*margin-right\:(\s)*)(\s)*([0-9]+(\.[0-9]+)?)(?<unit>(px|em|ex|%|in|cm|mm|pt|pc)?)(?<end>[^\}]*;[^\}]*\})"
        unit = "px"
        replacements(1) = "${pre}" & BookTable.Rows(rowIndex)("bodyMargin-right") & unit & "${end}"  '处理大多数情况
        ReDim Preserve patterns(2)
        patterns(2) = "(?<pre>@\bpage\b[^\{]*\{[^\{]*margin-bottom\:(\s)*)(\s)*([0-9]+(\.[0-9]+)?)(?<unit>(px|em|ex|%|in|cm|mm|pt|pc)?)(?<end>[^\}]*;[^\}]*\})"
        unit = "px"
        replacements(2) = "${pre}" & BookTable.Rows(rowIndex)("bodyMargin-bottom") & unit & "${end}"  '处理大多数情况
        ReDim Preserve patterns(3)
        patterns(3) = "(?<pre>@\bpage\b[^\{]*\{[^\{]*margin-left\:(\s)*)(\s)*([0-9]+(\.[0-9]+)?)(?<unit>(px|em|ex|%|in|cm|mm|pt|pc)?)(?<end>[^\}]*;[^\}]*\})"
        unit = "px"
        replacements(3) = "${pre}" & BookTable.Rows(rowIndex)("bodyMargin-left") & unit & "${end}"  '处理大多数情况

        'margin
        ReDim Preserve patterns(4)
        ' \bbody\b keeps a selector such as "tbody" from matching, because no word boundary falls
        ' between "t" and "b".
        patterns(4) = "(?<pre>\bbody\b[^\{]*\{[^\{]*margin-top\:(\s)*)(\s)*([0-9]+(\.[0-9]+)?)(?<unit>(px|em|ex|%|in|cm|mm|pt|pc)?)(?<end>[^\}]*;[^\}]*\})"
        unit = "px"
        replacements(4) = "${pre}" & BookTable.Rows(rowIndex)("bodyMargin-top") & unit & "${end}"  '处理大多数情况
        ReDim Preserve patterns(5)
        patterns(5) = "(?<pre>\bbody\b[^\{]*\{[^\{]*margin-right\:(\s)*)(\s)*([0-9]+(\.[0-9]+)?)(?<unit>(px|em|ex|%|in|cm|mm|pt|pc)?)(?<end>[^\}]*;[^\}]*\})"
        unit = "px"
        replacements(5) = "${pre}" & BookTable.Rows(rowIndex)("bodyMargin-right") & unit & "${end}"  '处理大多数情况
        ReDim Preserve patterns(6)
        patterns(6) = "(?<pre>\bbody\b[^\{]*\{[^\{]*margin-bottom\:(\s)*)(\s)*([0-9]+(\.[0-9]+)?)(?<unit>(px|em|ex|%|in|cm|mm|pt|pc)?)(?<end>[^\}]*;[^\}]*\})"
        unit = "px"
        replacements(6) = "${pre}" & BookTable.Rows(rowIndex)("bodyMargin-bottom") & unit & "${end}"  '处理大多数情况
        ReDim Preserve patterns(7)
        patterns(7) = "(?<pre>\bbody\b[^\{]*\{[^\{]*margin-left\:(\s)*)(\s)*([0-9]+(\.[0-9]+)?)(?<unit>(px|em|ex|%|in|cm|mm|pt|pc)?)(?<end>[^\}]*;[^\}]*\})"
        unit = "px"
        replacements(7) = "${pre}" & BookTable.Rows(rowIndex)("bodyMargin-left") & unit & "${end}"  '处理大多数情况

        'line-height
        ReDim Preserve patterns(8)
        patterns(8) = "(?<pre>\bbody\b[^\{]*\{[^\{]*line-height\:(\s)*)(\s)*([0-9]+(\.[0-9]+)?)(?<unit>(px|em|ex|%|in|cm|mm|pt|pc)?)(?<end>[^\}]*;[^\}]*\})"
        unit = "%"
        ' The stored number is written as a percentage, so a value of 150 gives "line-height:
        ' 150%".
        replacements(8) = "${pre}" & BookTable.Rows(rowIndex)("bodyline-height") & unit & "${end}"  '处理大多数情况

        'p
        ReDim Preserve patterns(9)
        ' p takes the body line height from the same column; this pattern, unlike the p patterns
        ' after it, is not anchored to a line start.
        patterns(9) = "(?<pre>\bp\b[^\{]*\{[^\{]*line-height\:(\s)*)(\s)*([0-9]+(\.[0-9]+)?)(?<unit>(px|em|ex|%|in|cm|mm|pt|pc)?)(?<end>[^\}]*;[^\}]*\})"
        unit = "%"
        replacements(9) = "${pre}" & BookTable.Rows(rowIndex)("bodyline-height") & unit & "${end}"  '处理大多数情况

        ReDim Preserve patterns(10)
        ' (?m)^ makes the rule match only where "p" begins a line, so selectors that merely
        ' contain a p word, such as "div p", are not edited.
        patterns(10) = "(?m)^(?<pre>\bp\b[^\{]*\{[^\{]*margin-top\:(\s)*)(\s)*([0-9]+(\.[0-9]+)?)(?<unit>(px|em|ex|%|in|cm|mm|pt|pc)?)(?<end>[^\}]*;[^\}]*\})"
        unit = "px"
        replacements(10) = "${pre}" & BookTable.Rows(rowIndex)("pMargin-top") & unit & "${end}"  '处理大多数情况
        ReDim Preserve patterns(11)
        patterns(11) = "(?m)^(?<pre>\bp\b[^\{]*\{[^\{]*margin-bottom\:(\s)*)(\s)*([0-9]+(\.[0-9]+)?)(?<unit>(px|em|ex|%|in|cm|mm|pt|pc)?)(?<end>[^\}]*;[^\}]*\})"
        unit = "px"
        replacements(11) = "${pre}" & BookTable.Rows(rowIndex)("pMargin-bottom") & unit & "${end}"  '处理大多数情况

        ReDim Preserve patterns(12)
        patterns(12) = "(?<pre>\bbody\b[^\{]*\{[^\{]*font-size\:(\s)*)(\s)*([0-9]+(\.[0-9]+)?)(?<unit>(px|em|ex|%|in|cm|mm|pt|pc)?)(?<end>[^\}]*;[^\}]*\})"
        unit = "%"
        ' Font size is written in percent, so 90 gives "font-size: 90%".
        replacements(12) = "${pre}" & BookTable.Rows(rowIndex)("bodyfont-size") & unit & "${end}"  '处理大多数情况

        ReDim Preserve patterns(13)
        ' Colour is not numeric, so [^;]* takes the whole old value up to the semicolon and the
        ' replacement writes the column text as is, with an empty unit.
        patterns(13) = "(?<pre>\bbody\b\b[^\{]*\{[^\{]*color\:(\s)*)(\s)*[^;]*(?<end>[^\}]*;[^\}]*\})"
        unit = ""
        replacements(13) = "${pre}" & BookTable.Rows(rowIndex)("bodycolor") & unit & "${end}"  '处理大多数情况

        ReDim Preserve patterns(14)
        patterns(14) = "(?m)^(?<pre>\bp\b[^\{]*\{[^\{]*text-indent\:(\s)*)(\s)*([0-9]+(\.[0-9]+)?)(?<unit>(px|em|ex|%|in|cm|mm|pt|pc)?)(?<end>[^\}]*;[^\}]*\})"
        unit = "em"
        ' Indentation is written in em, so a value of 2 gives "text-indent: 2em".
        replacements(14) = "${pre}" & BookTable.Rows(rowIndex)("ptext-indent") & unit & "${end}"  '处理大多数情况

        ReDim Preserve patterns(15)
        patterns(15) = "(?<pre>\bbody\b\b[^\{]*\{[^\{]*text-align\:(\s)*)(\s)*[^;]*(?<end>[^\}]*;[^\}]*\})"
        unit = ""
        replacements(15) = "${pre}" & BookTable.Rows(rowIndex)("bodytext-align") & unit & "${end}"  '处理大多数情况

        ReDim Preserve patterns(16)
        ' Paragraph alignment is filled from the body alignment column, so p and body end up with
        ' the same text-align value.
        patterns(16) = "(?m)^(?<pre>\bp\b\b[^\{]*\{[^\{]*text-align\:(\s)*)(\s)*[^;]*(?<end>[^\}]*;[^\}]*\})"
        unit = ""
        replacements(16) = "${pre}" & BookTable.Rows(rowIndex)("bodytext-align") & unit & "${end}"  '处理大多数情况

        ' Val reads the leading number of the stored text; empty or non-numeric text gives 0.
        PageProgression = Val(BookTable.Rows(rowIndex)("WritingMode"))
        If PageProgression = WritingDirection.Verticality Then
            ReDim Preserve patterns(17)
            ' The html block is placed directly before the line that begins "body {", keeping the
            ' captured text so the body rule itself is unchanged.
            patterns(17) = "(?m)^(?<body>body\s*{)"
            replacements(17) = _
                "html { " & vbNewLine & vbTab & "writing-mode: vertical-rl; " & vbNewLine _
                & vbTab & "-webkit-writing-mode: vertical-rl; " & vbNewLine _
                & vbTab & "-epub-writing-mode: vertical-rl;" & vbNewLine & "}" & vbNewLine & vbNewLine & "${body}" '处理大多数情况
        End If

        Dim i As Integer
        ' Rules run in list order on the text as already changed by earlier rules.
        For i = 0 To patterns.Length - 1
            ' IsMatch runs without IgnoreCase, so a rule fires only when a case-sensitive match
            ' exists; once it does, Replace with IgnoreCase edits every match regardless of case.
            If Regex.IsMatch(content, patterns(i)) Then
                content = Regex.Replace(content, patterns(i), replacements(i), RegexOptions.IgnoreCase)
            End If
        Next
        ' The file is overwritten with the edited text, using the writer's default UTF-8 encoding.
        writer = New StreamWriter(cssPath)
        writer.Write(content)
        writer.Close()
    End Sub

    ''' <summary>
    ''' Applies the same value rules as ApplyMarginStyles, then adds background images for selected
    ''' rules. In vertical mode it also rewrites the layout section; a List is used so rules can be
    ''' appended without sizing arrays first.
    ''' </summary>
    Private Sub ApplyAllStyles(ByVal rowIndex As Int32)
        ' As above, a failing step is skipped silently and the remaining steps still run.
        On Error Resume Next
        Dim patterns As List(Of String)
        Dim replacements As List(Of String)
        Dim reader As StreamReader
        Dim content As String
        Dim cssPath As String = StylesDirectory & "\" & StylesheetName
        reader = File.OpenText(cssPath)
        content = reader.ReadToEnd()
        reader.Close()

        patterns = New List(Of String)
        replacements = New List(Of String)
        'page
        patterns.Add("(?<pre>@\bpage\b[^\{]*\{[^\{]*margin-top\:(\s)*)(\s)*([0-9]+(\.[0-9]+)?)(?<unit>(px|em|ex|%|in|cm|mm|pt|pc)?)(?<end>[^\}]*;[^\}]*\})")
        Dim writer As StreamWriter
        Dim unit As String
        unit = "px"
        replacements.Add("${pre}" & BookTable.Rows(rowIndex)("bodyMargin-top") & unit & "${end}")  '处理大多数情况
        patterns.Add("(?<pre>@\bpage\b[^\{]*\{[^\{]*margin-right\:(\s)*)(\s)*([0-9]+(\.[0-9]+)?)(?<unit>(px|em|ex|%|in|cm|mm|pt|pc)?)(?<end>[^\}]*;[^\}]*\})")
        unit = "px"
        replacements.Add("${pre}" & BookTable.Rows(rowIndex)("bodyMargin-right") & unit & "${end}")  '处理大多数情况
        patterns.Add("(?<pre>@\bpage\b[^\{]*\{[^\{]*margin-bottom\:(\s)*)(\s)*([0-9]+(\.[0-9]+)?)(?<unit>(px|em|ex|%|in|cm|mm|pt|pc)?)(?<end>[^\}]*;[^\}]*\})")
        unit = "px"
        replacements.Add("${pre}" & BookTable.Rows(rowIndex)("bodyMargin-bottom") & unit & "${end}")  '处理大多数情况
        patterns.Add("(?<pre>@\bpage\b[^\{]*\{[^\{]*margin-left\:(\s)*)(\s)*([0-9]+(\.[0-9]+)?)(?<unit>(px|em|ex|%|in|cm|mm|pt|pc)?)(?<end>[^\}]*;[^\}]*\})")
        unit = "px"
        replacements.Add("${pre}" & BookTable.Rows(rowIndex)("bodyMargin-left") & unit & "${end}")  '处理大多数情况

        'margin
        patterns.Add("(?<pre>\bbody\b[^\{]*\{[^\{]*margin-top\:(\s)*)(\s)*([0-9]+(\.[0-9]+)?)(?<unit>(px|em|ex|%|in|cm|mm|pt|pc)?)(?<end>[^\}]*;[^\}]*\})")
        unit = "px"
        replacements.Add("${pre}" & BookTable.Rows(rowIndex)("bodyMargin-top") & unit & "${end}")  '处理大多数情况
        patterns.Add("(?<pre>\bbody\b[^\{]*\{[^\{]*margin-right\:(\s)*)(\s)*([0-9]+(\.[0-9]+)?)(?<unit>(px|em|ex|%|in|cm|mm|pt|pc)?)(?<end>[^\}]*;[^\}]*\})")
        unit = "px"
        replacements.Add("${pre}" & BookTable.Rows(rowIndex)("bodyMargin-right") & unit & "${end}")  '处理大多数情况
        patterns.Add("(?<pre>\bbody\b[^\{]*\{[^\{]*margin-bottom\:(\s)*)(\s)*([0-9]+(\.[0-9]+)?)(?<unit>(px|em|ex|%|in|cm|mm|pt|pc)?)(?<end>[^\}]*;[^\}]*\})")
        unit = "px"
        replacements.Add("${pre}" & BookTable.Rows(rowIndex)("bodyMargin-bottom") & unit & "${end}")  '处理大多数情况
        patterns.Add("(?<pre>\bbody\b[^\{]*\{[^\{]*margin-left\:(\s)*)(\s)*([0-9]+(\.[0-9]+)?)(?<unit>(px|em|ex|%|in|cm|mm|pt|pc)?)(?<end>[^\}]*;[^\}]*\})")
        unit = "px"
        replacements.Add("${pre}" & BookTable.Rows(rowIndex)("bodyMargin-left") & unit & "${end}")  '处理大多数情况

        'line-height
        patterns.Add("(?<pre>\bbody\b[^\{]*\{[^\{]*line-height\:(\s)*)(\s)*([0-9]+(\.[0-9]+)?)(?<unit>(px|em|ex|%|in|cm|mm|pt|pc)?)(?<end>[^\}]*;[^\}]*\})")
        unit = "%"
        replacements.Add("${pre}" & BookTable.Rows(rowIndex)("bodyline-height") & unit & "${end}")  '处理大多数情况

        'p
        patterns.Add("(?<pre>\bp\b[^\{]*\{[^\{]*line-height\:(\s)*)(\s)*([0-9]+(\.[0-9]+)?)(?<unit>(px|em|ex|%|in|cm|mm|pt|pc)?)(?<end>[^\}]*;[^\}]*\})")
        unit = "%"
        replacements.Add("${pre}" & BookTable.Rows(rowIndex)("bodyline-height") & unit & "${end}")  '处理大多数情况

        patterns.Add("(?m)^(?<pre>\bp\b[^\{]*\{[^\{]*margin-top\:(\s)*)(\s)*([0-9]+(\.[0-9]+)?)(?<unit>(px|em|ex|%|in|cm|mm|pt|pc)?)(?<end>[^\}]*;[^\}]*\})")
        unit = "px"
        replacements.Add("${pre}" & BookTable.Rows(rowIndex)("pMargin-top") & unit & "${end}")  '处理大多数情况
        patterns.Add("(?m)^(?<pre>\bp\b[^\{]*\{[^\{]*margin-bottom\:(\s)*)(\s)*([0-9]+(\.[0-9]+)?)(?<unit>(px|em|ex|%|in|cm|mm|pt|pc)?)(?<end>[^\}]*;[^\}]*\})")
        unit = "px"
        replacements.Add("${pre}" & BookTable.Rows(rowIndex)("pMargin-bottom") & unit & "${end}")  '处理大多数情况

        patterns.Add("(?<pre>\bbody\b[^\{]*\{[^\{]*font-size\:(\s)*)(\s)*([0-9]+(\.[0-9]+)?)(?<unit>(px|em|ex|%|in|cm|mm|pt|pc)?)(?<end>[^\}]*;[^\}]*\})")
        unit = "%"
        replacements.Add("${pre}" & BookTable.Rows(rowIndex)("bodyfont-size") & unit & "${end}")  '处理大多数情况

        patterns.Add("(?<pre>\bbody\b\b[^\{]*\{[^\{]*color\:(\s)*)(\s)*[^;]*(?<end>[^\}]*;[^\}]*\})")
        unit = ""
        replacements.Add("${pre}" & BookTable.Rows(rowIndex)("bodycolor") & unit & "${end}")  '处理大多数情况

        patterns.Add("(?m)^(?<pre>\bp\b[^\{]*\{[^\{]*text-indent\:(\s)*)(\s)*([0-9]+(\.[0-9]+)?)(?<unit>(px|em|ex|%|in|cm|mm|pt|pc)?)(?<end>[^\}]*;[^\}]*\})")
        unit = "em"
        replacements.Add("${pre}" & BookTable.Rows(rowIndex)("ptext-indent") & unit & "${end}")  '处理大多数情况

        patterns.Add("(?<pre>\bbody\b\b[^\{]*\{[^\{]*text-align\:(\s)*)(\s)*[^;]*(?<end>[^\}]*;[^\}]*\})")
        unit = ""
        replacements.Add("${pre}" & BookTable.Rows(rowIndex)("bodytext-align") & unit & "${end}")  '处理大多数情况

        patterns.Add("(?m)^(?<pre>\bp\b\b[^\{]*\{[^\{]*text-align\:(\s)*)(\s)*[^;]*(?<end>[^\}]*;[^\}]*\})")
        unit = ""
        replacements.Add("${pre}" & BookTable.Rows(rowIndex)("bodytext-align") & unit & "${end}")  '处理大多数情况

        PageProgression = Val(BookTable.Rows(rowIndex)("WritingMode"))
        If PageProgression = WritingDirection.Verticality Then
            patterns.Add("(?m)^(?<body>body\s*{)")
            replacements.Add( _
                "html { " & vbNewLine & vbTab & "writing-mode: vertical-rl; " & vbNewLine _
                & vbTab & "-webkit-writing-mode: vertical-rl; " & vbNewLine _
                & vbTab & "-epub-writing-mode: vertical-rl;" & vbNewLine & "}" & vbNewLine & vbNewLine & "${body}") '处理大多数情况
        End If

        'background-image
        With BookTable.Rows(rowIndex)
            ' Each of the six background columns is handled the same way: a non-empty entry copies
            ' the image and adds two declarations to the matching rule.
            If .Item("h1background-image") <> "" Then
                ' The image is copied under its own file name, and the rule added below points to
                ' that name under ../Images/.
                BackupFile(.Item("h1background-image").ToString.Trim())
                ' pre captures the whole rule body, so the declarations go just before the closing
                ' brace: "h1 {\n\tcolor: red;\n}" becomes "h1 {\n\tcolor:
                ' red;\n\tbackground-image: url(../Images/a.png);\n\tbackground-repeat:
                ' no-repeat;}".
                patterns.Add("(?m)^(?<pre>\bh1\b\s*\{(?<all>[^\}]*))(?<end>\})")
                replacements.Add("${pre}" & vbTab & "background-image: url(../Images/" & GetFileNameWithExtension(.Item("h1background-image").ToString.Trim()) & ");" & vbNewLine _
                    & vbTab & "background-repeat: no-repeat;" & "${end}")
            End If
            If .Item("h2background-image") <> "" Then
                BackupFile(.Item("h2background-image").ToString.Trim())
                patterns.Add("(?m)^(?<pre>\bh2\b\s*\{(?<all>[^\}]*))(?<end>\})")
                replacements.Add("${pre}" & vbTab & "background-image: url(../Images/" & GetFileNameWithExtension(.Item("h2background-image").ToString.Trim()) & ");" & vbNewLine _
                    & vbTab & "background-repeat: no-repeat;" & "${end}")
            End If
            If .Item("h3background-image") <> "" Then
                BackupFile(.Item("h3background-image").ToString.Trim())
                patterns.Add("(?m)^(?<pre>\bh3\b\s*\{(?<all>[^\}]*))(?<end>\})")
                replacements.Add("${pre}" & vbTab & "background-image: url(../Images/" & GetFileNameWithExtension(.Item("h3background-image").ToString.Trim()) & ");" & vbNewLine _
                    & vbTab & "background-repeat: no-repeat;" & "${end}")
            End If

            If .Item("titlepagebackground-image") <> "" Then
                BackupFile(.Item("titlepagebackground-image").ToString.Trim())
                ' titlepages must start the line, like the heading selectors above.
                patterns.Add("(?m)^(?<pre>\btitlepages\b\s*\{(?<all>[^\}]*))(?<end>\})")
                replacements.Add("${pre}" & vbTab & "background-image: url(../Images/" & GetFileNameWithExtension(.Item("titlepagebackground-image").ToString.Trim()) & ");" & vbNewLine _
                    & vbTab & "background-repeat: no-repeat;" & "${end}")
            End If
            If .Item("backcoverbackground-image") <> "" Then
                BackupFile(.Item("backcoverbackground-image").ToString.Trim())
                ' The leading .* lets any text come before backcover on the same line, such as a
                ' class dot or an element name.
                patterns.Add("(?m)^(?<pre>.*\bbackcover\b\s*\{(?<all>[^\}]*))(?<end>\})")
                replacements.Add("${pre}" & vbTab & "background-image: url(../Images/" & GetFileNameWithExtension(.Item("backcoverbackground-image").ToString.Trim()) & ");" & vbNewLine _
                    & vbTab & "background-repeat: no-repeat;" & "${end}")
            End If
            If .Item("copyrightbackground-image") <> "" Then
                BackupFile(.Item("copyrightbackground-image").ToString.Trim())
                patterns.Add("(?m)^(?<pre>.\bcopyright\b[^\{\}]*\s*\{(?<all>[^\}]*))(?<end>\})")
                replacements.Add("${pre}" & vbTab & "background-image: url(../Images/" & GetFileNameWithExtension(.Item("copyrightbackground-image").ToString.Trim()) & ");" & vbNewLine _
                    & vbTab & "background-repeat: no-repeat;" & "${end}")
            End If
        End With

        Dim i As Integer
        ' Same application step as in ApplyMarginStyles; background rules run after the property
        ' rules, on the already edited text.
        For i = 0 To patterns.Count - 1
            If Regex.IsMatch(content, patterns(i)) Then
                content = Regex.Replace(content, patterns(i), replacements(i), RegexOptions.IgnoreCase)
            End If
        Next

        If PageProgression = WritingDirection.Verticality Then

            Dim toRemoveHorizontal As String = ""

            ' Only the stylesheet named oxen.css has a marked layout section to swap; any other
            ' stylesheet gets an appended rule instead.
            If BookTable.Rows(rowIndex).Item("cssfile") = "oxen.css" Then
                'replace the horizontal layout section with the vertical one
                Dim VerticalFilename As String = CssDirectory & "\oxen_vertical.ct"
                Dim VerticalReader As StreamReader = File.OpenText(VerticalFilename)
                toRemoveHorizontal = VerticalReader.ReadToEnd()
                VerticalReader.Close()
                Dim VerticalPattern As String = "(?m)(?<Text>^/\*=+Layout:\s*Horizontal=+\*/[.\n\r\s]+[\n\r]*(^.*[\n\r]*)+?)(?<Other>^/\*=+)"
                Dim VerticalTarget As String = toRemoveHorizontal & vbNewLine & vbNewLine & "/*====="
                content = Regex.Replace(content, VerticalPattern, VerticalTarget, RegexOptions.IgnoreCase)

            Else
                ' Appended at the end of the file, so it comes after any earlier heading
                ' text-align rules in the cascade.
                toRemoveHorizontal = "h1,h2,h3,h4,h5,h6 {text-align: justify;}"
                content = content & vbNewLine & vbNewLine & toRemoveHorizontal
            End If
        End If

        writer = New StreamWriter(cssPath)
        writer.Write(content)
        writer.Close()
    End Sub

    ''' <summary>
    ''' Copies the file into ImagesDirectory under its own name, overwriting any earlier copy; a
    ''' path that does not exist is ignored.
    ''' </summary>
    Public Sub BackupFile(sourceFile As String)
        Dim targetFile As String = ImagesDirectory & "\" & GetFileNameWithExtension(sourceFile)
        If FileIO.FileSystem.FileExists(sourceFile) Then FileIO.FileSystem.CopyFile(sourceFile, targetFile, True)  '复制背景
    End Sub

    ''' <summary>
    ''' Writes a new stylesheet made of the shared header, which includes all of fonts.css, followed
    ''' by the text BuildStyleSheet returns for the row.
    ''' </summary>
    Public Sub WriteCssWithBody(ByVal rowIndex As Int32, ByVal fileName As String)

        Try
            Dim writer As StreamWriter
            Dim text As String
            Dim header As String = BuildCssHeader()
            Dim body As String = BuildStyleSheet(rowIndex)
            text = header & body
            ' False overwrites any existing file, and Encoding.UTF8 makes the writer start it with
            ' a byte-order mark.
            writer = New StreamWriter(fileName, False, Encoding.UTF8)
            writer.WriteLine(text)
            writer.Close()
        Catch ex As Exception
            ' Failures are reported in a message box and not passed to the caller.
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same as WriteCssWithBody, except that the body comes from BuildPageStylesheet.
    ''' </summary>
    Public Sub WriteCssWithPageBody(ByVal rowIndex As Int32, ByVal fileName As String)
        Try
            Dim writer As StreamWriter
            Dim text As String
            Dim header As String = BuildCssHeader()
            Dim body As String = BuildPageStylesheet(rowIndex)
            text = header & body
            writer = New StreamWriter(fileName, False, Encoding.UTF8)
            writer.WriteLine(text)
            writer.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Builds four comment lines with localized labels, filled with the creator name, the
    ''' font-stylesheet name, version and date taken from fonts.css, and today's date. It then
    ''' appends the whole fonts.css text.
    ''' </summary>
    Private Function BuildCssHeader() As String
        Dim fontDate As String
        Dim fontName As String
        Dim fontVersion As String
        Dim reader As StreamReader
        Dim pattern As String
        Dim builder As StringBuilder
        Dim fontsCss As String

        Dim fontsPath As String = CssDirectory & "\fonts.css"
        reader = File.OpenText(fontsPath)
        fontsCss = reader.ReadToEnd()
        reader.Close()

        ' The font comment must sit on one line, because .* does not cross line breaks. Inside it,
        ' one of the listed name spellings is followed by a version such as "1.2" and a date such
        ' as "2020-3-5".
        pattern = "/\*.*(?<all>(?<name>(老牛字体样式|老牛字體樣式|Oxen Fonts Css|Oxen fonts css|OxenFontsCss|Oxenfontscss|oxenfontscss|oxen fonts css|OXENFONTSCSS|OXEN FONTS CSS))\s*(?<ver>\d+\.\d+)\s*(?<date>\d{4}-\d{1,2}-\d{1,2})).*\*/"
        ' All three reads use the first match; if none is found, each group is an empty string and
        ' the header shows empty brackets.
        fontName = Regex.Match(fontsCss, pattern).Groups("name").Value  '强制第一个为name
        fontVersion = Regex.Match(fontsCss, pattern).Groups("ver").Value  '强制第一个为ver
        fontDate = Regex.Match(fontsCss, pattern).Groups("date").Value  '强制第一个为date
        builder = New StringBuilder()
        builder.Append("/*" & UiLocalizer.Resources.GetString("strCssName", UiLocalizer.UiCulture) & ": EpubSTAR-DIY*/" & vbNewLine)
        builder.Append("/*" & UiLocalizer.Resources.GetString("strCssVer", UiLocalizer.UiCulture) & ": " & DefaultCreator & vbNewLine)
        builder.Append("/*" & UiLocalizer.Resources.GetString("strCssNote", UiLocalizer.UiCulture) & ": " & UiLocalizer.Resources.GetString("strCssFontQuote", UiLocalizer.UiCulture) & "【" & fontName & fontVersion & "(" _
                    & fontDate & ")】*/" & vbNewLine)
        ' "D" formats the date in the long date pattern of the current culture.
        builder.Append("/*" & UiLocalizer.Resources.GetString("strCssDate", UiLocalizer.UiCulture) & ": " & Date.Today.ToString("D") & "*/" & vbNewLine & vbNewLine)

        ' The full fonts.css text follows the header, so each generated stylesheet carries its own
        ' copy of the font rules.
        Return builder.ToString() & fontsCss & vbNewLine
    End Function

End Module
End Namespace
