' Builds a CSS stylesheet string from one row of BookTable, with a body rule followed by a p rule,
' splicing each trimmed column value in as text.
Namespace EpubExport
Partial Module BookPages

    ''' <summary>
    ''' rowIndex must address an existing BookTable row. Otherwise the indexer throws, the message
    ''' is shown, and the function returns Nothing because styleSheet was never assigned.
    ''' </summary>
    Private Function BuildStyleSheet(ByVal rowIndex As Integer) As String
        Dim styleSheet As String

        Try
            Dim row As DataRow = BookTable.Rows(rowIndex)


            Dim bodyMarginTop, bodyMarginBottom, bodyMarginLeft, bodyMarginRight, pMarginTop, pMarginBottom, fontSize, lineHeight As String


            ' Each cell is converted with ToString and trimmed but not validated, so the value
            ' lands in the CSS verbatim. An empty cell yields, for example, "margin-top: px;".
            bodyMarginTop = Trim(row("bodyMargin-top").ToString)
            bodyMarginBottom = Trim(row("bodyMargin-bottom").ToString)
            bodyMarginLeft = Trim(row("bodyMargin-left").ToString)
            bodyMarginRight = Trim(row("bodyMargin-right").ToString)
            lineHeight = Trim(row("bodyline-height").ToString)
            pMarginTop = Trim(row("pMargin-top").ToString)
            pMarginBottom = Trim(row("pMargin-bottom").ToString)
            fontSize = Trim(row("bodyfont-size").ToString)
            Dim color As String = Trim(row("bodycolor").ToString)
            Dim text_indent As String = Trim(row("ptext-indent").ToString)
            Dim text_align As String = Trim(row("bodytext-align").ToString)


            ' Units are fixed here: margins in px, line-height and font-size in percent. A
            ' bodyMargin-top of 10 gives "margin-top: 10px;", and a bodyfont-size of 120 gives
            ' "font-size:120%;".
            Dim bodyStyle As String = "body {" + vbCrLf + vbTab + "padding: 0%;" + vbCrLf + vbTab + "margin-top: " + bodyMarginTop + "px;" + vbCrLf + vbTab + "margin-bottom: " + bodyMarginBottom + "px;" + vbCrLf + vbTab + "margin-left: " + bodyMarginLeft + "px;" + vbCrLf + vbTab + "margin-right: " + bodyMarginRight + "px;" + vbCrLf + vbTab + "line-height:" + lineHeight + "%;" + vbCrLf + vbTab + "text-align: " + text_align + ";" + vbCrLf + vbTab + "font-family:" + """zw"";" + vbCrLf + vbTab + "font-size:" + fontSize + "%;" + vbCrLf + vbTab + "color:" + color + ";" + vbCrLf + "}" + vbCrLf + vbCrLf
            ' The p rule reuses the body's line height and alignment. Its text-indent is in em and
            ' marked !important so it takes precedence over other indent declarations.
            Dim paragraphStyle As String = "p {" + vbCrLf + vbTab + "margin-top: " + pMarginTop + "px;" + vbCrLf + vbTab + "margin-bottom: " + pMarginBottom + "px;" + vbCrLf + vbTab + "line-height:" + lineHeight + "%;" + vbCrLf + vbTab + "text-align: " + text_align + ";" + vbCrLf + vbTab + "text-indent:" + text_indent + "em!important;" + vbCrLf + "}" + vbCrLf + vbCrLf

            styleSheet = bodyStyle + paragraphStyle
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Return styleSheet

    End Function

End Module
End Namespace
