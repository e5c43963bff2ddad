Imports System.Text.RegularExpressions

Namespace EpubExport
Partial Module BookPages

    Public Sub LoadCopyright()

        BookInfo = Nothing
        ' A fresh object ensures no field from a previously loaded book survives.
        BookInfo = New Ebook.Metadata.BookMetadata

        Dim path As String = TempDirectory & "\copyright.txt"
        If FileIO.FileSystem.FileExists(path) Then
            ' File.OpenText reads the file as UTF-8.
            Dim reader As System.IO.StreamReader = System.IO.File.OpenText(path)
            Dim buffer As String = reader.ReadToEnd()
            reader.Close()

            ' Splitting on an optional carriage return handles both Windows and Unix line endings.
            Dim lines() As String = Regex.Split(buffer, "\r?\n")

            For i As Integer = 0 To lines.Count - 1
                Dim line As String = lines(i)
                line = line.Trim
                '行の中で、「：」があるか調べる？
                Dim sep As Match = Regex.Match(line, "[／/：:]")
                ' pos is the 1-based position of the separator, and 0 means there is none. For
                ' "ISBN:123", Index 4 gives pos 5, the key is Left(line,4)="ISBN", and the value
                ' is Mid(line,6)="123".
                Dim pos As Integer = If(sep.Success, sep.Index + 1, 0)
                If pos <> 0 Then
                    ' Uppercasing makes English keys case-insensitive, and the Chinese keys are
                    ' unchanged by it.
                    Dim fr As String = Left(line, pos - 1).ToUpper

                    ' Property names do not follow the keys, for example the author text lands in
                    ' Language and the ISBN in Rights.
                    Select Case fr
                        Case "书名", "报刊", "書名", "報刊", "Book Title".ToUpper, "Title".ToUpper
                            BookInfo.Title = Mid(line, pos + 1)
                        Case "副书名", "副書名", "Subtitle".ToUpper
                            BookInfo.Creator = Mid(line, pos + 1)
                        Case "作者", "Author".ToUpper
                            BookInfo.Language = Mid(line, pos + 1)
                        Case "译者", "譯者", "Translator".ToUpper
                            BookInfo.Identifier = Mid(line, pos + 1)
                        Case "刊期", "Issue".ToUpper
                            BookInfo.Coverage = Mid(line, pos + 1)
                        Case "出版", "Publisher".ToUpper
                            BookInfo.Subject = Mid(line, pos + 1)
                        Case "出版日期", "Publish Date".ToUpper, "PubDate".ToUpper, "Pub Date".ToUpper
                            BookInfo.Relation = Mid(line, pos + 1)
                        Case "开本", "開本", "Format".ToUpper
                            BookInfo.Date = Mid(line, pos + 1)
                        Case "页码", "頁碼", "Pages".ToUpper
                            BookInfo.Pages = Mid(line, pos + 1)
                        Case "字数", "字數", "Words".ToUpper
                            BookInfo.Format = Mid(line, pos + 1)
                        Case "ISBN"
                            BookInfo.Rights = Mid(line, pos + 1)
                        Case "定价", "定價", "Price".ToUpper
                            BookInfo.Contributor = Mid(line, pos + 1)

                        Case "类别", "類別", "Book Type".ToUpper, "Type".ToUpper, "Category".ToUpper
                            BookInfo.SeriesName = Mid(line, pos + 1)
                        Case "制作声明", "製作聲明", "Copyright Notice".ToUpper, "Notice".ToUpper
                            BookInfo.Version = Mid(line, pos + 1) 'disclaimer
                        Case "编校团队", "团队", "編校團隊", "團隊", "Teams".ToUpper
                            BookInfo.TocPath = Mid(line, pos + 1)
                        Case "排版制作", "制作", "排版製作", "製作", "Contributor".ToUpper, "Creator".ToUpper
                            BookInfo.SeriesIndex = Mid(line, pos + 1)
                        Case "制作版本", "製作版本", "版本", "Book Ver".ToUpper, "Version".ToUpper
                            BookInfo.FilePath = Mid(line, pos + 1)
                        Case "制作时间", "製作時間", "Create Date".ToUpper, "Date".ToUpper 'Create Date
                            BookInfo.SortKey = Mid(line, pos + 1)
                    End Select
                End If
            Next
            ' The row's Notice column always replaces any notice line read from the file.
            BookInfo.Version = Trim(BookTable.Rows(CurrentRowIndex)("Notice").ToString)
        Else
            'デフォルトの値を設定する
            LoadMetadataFromRow(CurrentRowIndex)
        End If

        ' Applies in both branches, so an empty SeriesIndex falls back to the row's contributor
        ' column.
        If BookInfo.SeriesIndex = "" Then BookInfo.SeriesIndex = Trim(BookTable.Rows(CurrentRowIndex)("contributor").ToString)

        Dim d3 As String = Trim(BookTable.Rows(CurrentRowIndex)("cssname").ToString)
        If d3 = Localization.UiLocalizer.Resources.GetString("strCssDiy", Localization.UiLocalizer.UiCulture) Or d3 = "EpubSTAR-DIY" Then
            d3 = BookInfo.SeriesIndex & d3
        Else
            ' Drops the author part of a trailing "(author,date)". "EpubStarX(a,b)" becomes
            ' "EpubStarX(b)".
            Dim pattern As String = "(?<name>^(老牛|EpubSTAR|epubstar|EPUBSTAR|EpubStar|epubStar|Epubstar).*)\((?<author>.*),(?<date>.*)\)"
            Dim replacement As String = "${name}(${date})"
            d3 = Regex.Replace(d3, pattern, replacement)
        End If
        BookInfo.NavPath = d3
        ' Derived from the sortable "s" timestamp, passed through StripDateSeparators.
        BookInfo.Description = "EpubSTAR-" & StripDateSeparators(Format(Now(), "s"))
        BookInfo.Editor = Now().ToString("s")

    End Sub
End Module
End Namespace
