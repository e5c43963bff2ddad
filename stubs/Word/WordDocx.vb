' Word stand-in: reads a .docx into the in-memory document (WordModel.vb) through the served
' package DocumentFormat.OpenXml. The whole file is read into memory first, so no lock is held.
Imports System.Globalization
Imports System.IO
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports W = DocumentFormat.OpenXml.Wordprocessing
Imports DW = DocumentFormat.OpenXml.Drawing.Wordprocessing

Namespace Interop

    Friend Class WordDocx
        Private ReadOnly Doc As WordDocument
        Private ReadOnly StyleById As New Dictionary(Of String, WordStyle)
        Private ReadOnly Notes As New Dictionary(Of String, W.Footnote)
        Private Part As MainDocumentPart

        Private Sub New(d As WordDocument)
            Doc = d
        End Sub

        Friend Shared Sub Load(doc As WordDocument, path As String)
            If Not File.Exists(path) AndAlso File.Exists(path.Replace("\"c, "/"c)) Then path = path.Replace("\"c, "/"c)
            Dim bytes As Byte() = File.ReadAllBytes(path)
            ' Only a .docx package is accepted here, whereas Word also opens .doc, .rtf and other
            ' formats.
            If bytes.Length < 2 OrElse bytes(0) <> &H50 OrElse bytes(1) <> &H4B Then Throw New NotSupportedException("The Word stand-in opens .docx documents only: " & path)
            Using ms As New MemoryStream(bytes), pkg As WordprocessingDocument = WordprocessingDocument.Open(ms, False)
                Dim r As New WordDocx(doc)
                r.Part = pkg.MainDocumentPart
                r.ReadStyles()
                r.ReadNumbering()
                If r.Part.FootnotesPart IsNot Nothing Then
                    For Each fn As W.Footnote In r.Part.FootnotesPart.Footnotes.Elements(Of W.Footnote)()
                        r.Notes(fn.Id.Value.ToString) = fn
                    Next
                End If
                doc.Main = New WordStory(doc, 1)
                Dim body As W.Body = r.Part.Document.Body
                r.Blocks(body, doc.Main, False)
                If doc.Main.Length = 0 Then doc.Main.Append(vbCr, New WordParaProps With {.Style = doc.NormalStyle})
                doc.Main.EndLoad()
                Dim pg As W.PageSize = body.Descendants(Of W.PageSize)().LastOrDefault
                If pg IsNot Nothing AndAlso pg.Width IsNot Nothing AndAlso pg.Height IsNot Nothing Then
                    doc.PageSetup = New WordPageSetup With {.PageWidth = pg.Width.Value / 20.0F, .PageHeight = pg.Height.Value / 20.0F}
                End If
            End Using
        End Sub

        ' Built-in styles are stored under lower-case English names ("heading 1"); Word shows them
        ' capitalised ("Heading 1"). Aliases follow after a comma.
        Private Sub ReadStyles()
            If Part.StyleDefinitionsPart Is Nothing Then Return
            Dim based As New Dictionary(Of WordStyle, String)
            For Each s As W.Style In Part.StyleDefinitionsPart.Styles.Elements(Of W.Style)()
                Dim name As String = If(s.StyleName?.Val?.Value, s.StyleId?.Value)
                If name = name.ToLowerInvariant Then name = CultureInfo.InvariantCulture.TextInfo.ToTitleCase(name)
                If s.Aliases?.Val?.Value <> "" Then name &= "," & s.Aliases.Val.Value
                Dim ws As New WordStyle With {.NameLocal = name, .Outline = 0}
                Dim ppr As W.StyleParagraphProperties = s.StyleParagraphProperties
                If ppr?.OutlineLevel?.Val IsNot Nothing Then ws.Outline = System.Math.Min(ppr.OutlineLevel.Val.Value + 1, 10)
                If ppr?.NumberingProperties?.NumberingId?.Val IsNot Nothing Then
                    ws.NumId = ppr.NumberingProperties.NumberingId.Val.Value
                    ws.Ilvl = If(ppr.NumberingProperties.NumberingLevelReference?.Val?.Value, 0)
                End If
                If s.BasedOn?.Val IsNot Nothing Then based(ws) = s.BasedOn.Val.Value
                Doc.StyleList.Add(ws)
                If s.Type?.InnerText = "paragraph" Then
                    StyleById(s.StyleId.Value) = ws
                    If s.Default?.Value Then Doc.NormalStyle = ws
                End If
            Next
            ' The outline level comes down the basedOn chain; Word's heading styles have their own.
            Dim levels As New Dictionary(Of WordStyle, Integer)
            For Each ws As WordStyle In StyleById.Values
                Dim b As WordStyle = ws, n As Integer = 0
                Do While b.Outline = 0 AndAlso based.ContainsKey(b) AndAlso StyleById.ContainsKey(based(b)) AndAlso n < 20
                    b = StyleById(based(b)) : n += 1
                Loop
                Dim m As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(ws.NameLocal, "^heading ([1-9])\b", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                levels(ws) = If(b.Outline > 0, b.Outline, If(m.Success, CInt(m.Groups(1).Value), 10))
            Next
            For Each ws As WordStyle In levels.Keys
                ws.Outline = levels(ws)
            Next
        End Sub

        Private Sub ReadNumbering()
            If Part.NumberingDefinitionsPart Is Nothing Then Return
            Dim num As W.Numbering = Part.NumberingDefinitionsPart.Numbering
            For Each ni As W.NumberingInstance In num.Elements(Of W.NumberingInstance)()
                Dim an As W.AbstractNum = num.Elements(Of W.AbstractNum)().FirstOrDefault(Function(a) a.AbstractNumberId.Value = ni.AbstractNumId.Val.Value)
                If an Is Nothing Then Continue For
                For Each lv As W.Level In an.Elements(Of W.Level)()
                    If lv.NumberingFormat?.Val?.InnerText = "bullet" Then Doc.Bullets.Add(ni.NumberID.Value & ":" & lv.LevelIndex.Value)
                Next
            Next
        End Sub

        ' Paragraphs and tables; a table inside a table is read as its cells' paragraphs.
        Private Sub Blocks(parent As OpenXmlElement, st As WordStory, inTable As Boolean)
            For Each el As OpenXmlElement In parent.ChildElements
                If TypeOf el Is W.Paragraph Then
                    Paragraph(DirectCast(el, W.Paragraph), st)
                ElseIf TypeOf el Is W.Table AndAlso Not inTable Then
                    Table(DirectCast(el, W.Table), st)
                ElseIf Not TypeOf el Is W.SectionProperties AndAlso Not TypeOf el Is W.TableProperties AndAlso Not TypeOf el Is W.TableCellProperties AndAlso Not TypeOf el Is AlternateContentFallback Then
                    Blocks(el, st, inTable)
                End If
            Next
        End Sub

        Private Sub Table(t As W.Table, st As WordStory)
            Dim tb As New WordTable(st)
            For Each tr As W.TableRow In t.Elements(Of W.TableRow)()
                Dim row As New WordRow
                For Each tc As W.TableCell In tr.Elements(Of W.TableCell)()
                    Blocks(tc, st, True)
                    If st.Length = 0 OrElse st.TagAt(st.Length - 1) Is Nothing OrElse TypeOf st.TagAt(st.Length - 1) IsNot WordParaProps Then
                        st.Append(vbCr, New WordParaProps With {.Style = Doc.NormalStyle})
                    End If
                    Dim c As New WordCell(tb)
                    st.Append(ChrW(7), c.Mark)
                    row.CellList.Add(c)
                Next
                If row.CellList.Count = 0 Then Continue For
                st.Append(vbCr, New WordParaProps With {.Style = Doc.NormalStyle})
                st.Append(ChrW(7), row.Mark)
                tb.RowList.Add(row)
            Next
            If tb.RowList.Count > 0 Then Doc.TableList.Add(tb)
        End Sub

        Private Sub Paragraph(p As W.Paragraph, st As WordStory)
            Dim props As New WordParaProps With {.Style = Doc.NormalStyle}
            Dim ppr As W.ParagraphProperties = p.ParagraphProperties
            Dim sid As String = ppr?.ParagraphStyleId?.Val?.Value
            If sid IsNot Nothing AndAlso StyleById.ContainsKey(sid) Then props.Style = StyleById(sid)
            If ppr?.OutlineLevel?.Val IsNot Nothing Then props.Outline = System.Math.Min(ppr.OutlineLevel.Val.Value + 1, 10)
            props.NumId = props.Style.NumId : props.Ilvl = props.Style.Ilvl
            Dim np As W.NumberingProperties = ppr?.NumberingProperties
            If np?.NumberingId?.Val IsNot Nothing Then props.NumId = np.NumberingId.Val.Value
            If np?.NumberingLevelReference?.Val IsNot Nothing Then props.Ilvl = np.NumberingLevelReference.Val.Value
            Dim ind As W.Indentation = ppr?.Indentation
            If ind?.FirstLine?.Value <> "" Then props.Indent = CSng(Val(ind.FirstLine.Value)) / 20
            If ind?.Hanging?.Value <> "" Then props.Indent = -CSng(Val(ind.Hanging.Value)) / 20
            Inline(p, st, props)
            st.Append(vbCr, props)
        End Sub

        ' Runs, inside hyperlinks, fields, smart tags and insertions too; deletions are left out.
        Private Sub Inline(parent As OpenXmlElement, st As WordStory, props As WordParaProps)
            For Each el As OpenXmlElement In parent.ChildElements
                If TypeOf el Is W.Run Then
                    RunContent(el, st, props)
                ElseIf TypeOf el Is W.Hyperlink AndAlso st Is Doc.Main Then
                    Dim s As Integer = st.Length
                    Inline(el, st, props)
                    Dim id As String = DirectCast(el, W.Hyperlink).Id?.Value
                    Dim rel As HyperlinkRelationship = Part.HyperlinkRelationships.FirstOrDefault(Function(h) h.Id = id)
                    If rel IsNot Nothing AndAlso st.Length > s Then Doc.LinkList.Add(New WordHyperlink With {.Address = rel.Uri.OriginalString, .Range = New WordRange(st, s, st.Length)})
                ElseIf Not TypeOf el Is W.ParagraphProperties AndAlso Not TypeOf el Is W.DeletedRun AndAlso Not TypeOf el Is AlternateContentFallback Then
                    Inline(el, st, props)
                End If
            Next
        End Sub

        Private Sub RunContent(run As OpenXmlElement, st As WordStory, props As WordParaProps)
            For Each el As OpenXmlElement In run.ChildElements
                If TypeOf el Is W.Text Then
                    st.Append(el.InnerText)
                ElseIf TypeOf el Is W.TabChar Then
                    st.Append(vbTab)
                ElseIf TypeOf el Is W.Break Then
                    Select Case DirectCast(el, W.Break).Type?.InnerText
                        Case "page" : st.Append(ChrW(12))
                        Case "column" : st.Append(ChrW(14))
                        Case Else : st.Append(ChrW(11))
                    End Select
                ElseIf TypeOf el Is W.CarriageReturn Then
                    st.Append(ChrW(11))
                ElseIf TypeOf el Is W.NoBreakHyphen Then
                    st.Append(ChrW(30))
                ElseIf TypeOf el Is W.SoftHyphen Then
                    st.Append(ChrW(31))
                ElseIf TypeOf el Is W.FootnoteReference Then
                    Dim fn As New WordFootnote(Doc)
                    Dim id As String = DirectCast(el, W.FootnoteReference).Id.Value.ToString
                    If Notes.ContainsKey(id) Then Blocks(Notes(id), fn.Note, False)
                    If fn.Note.Length = 0 Then fn.Note.Append(vbCr, New WordParaProps With {.Style = Doc.NormalStyle})
                    fn.Note.EndLoad()
                    st.Append(ChrW(2), fn)
                ElseIf TypeOf el Is W.FootnoteReferenceMark Then
                    st.Append(ChrW(2))
                ElseIf TypeOf el Is W.Drawing Then
                    Drawing(el, st, props)
                ElseIf TypeOf el Is AlternateContent Then
                    Dim choice As OpenXmlElement = el.ChildElements.FirstOrDefault(Function(c) TypeOf c Is AlternateContentChoice)
                    If choice IsNot Nothing Then RunContent(choice, st, props)
                End If
            Next
        End Sub

        Private Sub Drawing(d As OpenXmlElement, st As WordStory, props As WordParaProps)
            Dim inl As DW.Inline = d.GetFirstChild(Of DW.Inline)()
            Dim anc As DW.Anchor = d.GetFirstChild(Of DW.Anchor)()
            If inl IsNot Nothing Then
                Dim sh As New WordInlineShape With {.Story = st, .AlternativeText = If(inl.DocProperties?.Description?.Value, "")}
                If inl.Extent IsNot Nothing Then sh.Width = inl.Extent.Cx.Value / 12700.0F : sh.Height = inl.Extent.Cy.Value / 12700.0F
                st.Append(ChrW(1), sh)
            ElseIf anc IsNot Nothing Then
                Dim sh As New WordShape With {.Story = st, .AnchorProps = props, .AlternativeText = If(anc.GetFirstChild(Of DW.DocProperties)()?.Description?.Value, "")}
                Dim ext As DW.Extent = anc.GetFirstChild(Of DW.Extent)()
                If ext IsNot Nothing Then sh.Width = ext.Cx.Value / 12700.0F : sh.Height = ext.Cy.Value / 12700.0F
                ' wrapSquare/wrapTight/wrapThrough name the side text flows on (WdWrapSideType).
                Dim wrapText As String = anc.ChildElements.Select(Function(c) c.GetAttributes().FirstOrDefault(Function(a) a.LocalName = "wrapText").Value).FirstOrDefault(Function(v) v IsNot Nothing)
                sh.Side = Array.IndexOf({"bothSides", "left", "right", "largest"}, wrapText)
                If sh.Side < 0 Then sh.Side = 0
                Dim box As W.TextBoxContent = anc.Descendants(Of W.TextBoxContent)().FirstOrDefault
                If box IsNot Nothing Then
                    sh.Kind = 17
                    sh.Box = New WordStory(Doc, 5)
                    Blocks(box, sh.Box, False)
                    sh.Box.EndLoad()
                ElseIf anc.Descendants(Of DocumentFormat.OpenXml.Drawing.Pictures.Picture)().Any Then
                    sh.Kind = 13
                End If
                Doc.ShapeList.Add(sh)
            End If
        End Sub
    End Class

End Namespace
