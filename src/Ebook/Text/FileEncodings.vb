Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Collections.ObjectModel

Namespace Ebook.Text
Module FileEncodings

    ''' <summary>
    ''' Values are explicit, so code that stores or compares them as integers keeps working if
    ''' members are reordered.
    ''' </summary>
    Public Enum BookFormat
        Unspecified = 0
        Standard = 1
        Extended = 2
        Custom = 3
    End Enum

    ''' <summary>
    ''' The first test reads bs(2), and And does not short-circuit, so a file under 3 bytes or a
    ''' missing file jumps to err and returns Nothing. An unrecognised first byte pattern reports
    ''' ASCII.
    ''' </summary>
    Public Function DetectBom(ByVal inputfile As String) As System.Text.Encoding
        On Error GoTo err
        Dim bs() As Byte
        bs = File.ReadAllBytes(inputfile)

        If bs(0) = 239 And bs(1) = 187 And bs(2) = 191 Then
            Return System.Text.Encoding.UTF8
        ElseIf bs(0) = 254 And bs(1) = 255 Then
            Return System.Text.Encoding.BigEndianUnicode
        ElseIf bs(0) = 255 And bs(1) = 254 AndAlso bs.Length >= 4 AndAlso bs(2) = 0 AndAlso bs(3) = 0 Then
            Return System.Text.Encoding.UTF32
        ElseIf bs(0) = 255 And bs(1) = 254 Then
            Return System.Text.Encoding.Unicode
        ElseIf bs(0) = 0 And bs(1) = 0 And bs(2) = 254 And bs(3) = 255 Then
            Return New System.Text.UTF32Encoding(True, True)
        ElseIf bs(0) = 254 And bs(1) = 255 And bs(2) = 0 And bs(3) = 0 Then
            Return System.Text.Encoding.UTF32
        Else
            Return System.Text.Encoding.ASCII
        End If
' Reaching this label without a Return yields Nothing.
err:
    End Function

    ''' <summary>
    ''' Matches on two bytes only, so EF BB alone counts as UTF-8, and UTF-32 is never reported. A
    ''' file under 2 bytes returns Nothing.
    ''' </summary>
    Public Function DetectBomSimple(ByVal inputfile As String) As System.Text.Encoding

        On Error GoTo err
        Dim bs() As Byte
        bs = File.ReadAllBytes(inputfile)

        If bs(0) = 255 And bs(1) = 254 Then
            Return System.Text.Encoding.Unicode
        ElseIf bs(0) = 254 And bs(1) = 255 Then
            Return System.Text.Encoding.BigEndianUnicode
        ElseIf bs(0) = 239 And bs(1) = 187 Then
            Return System.Text.Encoding.UTF8
        Else
            Return System.Text.Encoding.ASCII
        End If
err:
    End Function

    ''' <summary>
    ''' Skips files whose BOM is already UTF-8. A short file makes DetectBom return Nothing, so that
    ''' file is rewritten too.
    ''' </summary>
    Public Sub SaveAsUtf8(ByVal TheFile As String)
        Dim enc = DetectBom(TheFile)
        If enc Is System.Text.Encoding.UTF8 Then
            GoTo x
        End If

        Dim TXT As String = DecodeUtf8OrAnsi(File.ReadAllBytes(TheFile))
        Dim utf8 As Object = CreateObject("ADODB.Stream")

        With utf8
            ' ADODB constants: 2 is text mode, 3 is read/write, and SaveToFile option 2 overwrites
            ' an existing file.
            .Type = 2
            .Mode = 3
            .Charset = "UTF-8"
            .open
            .WriteText(TXT)
            .SaveToFile(TheFile, 2)
            .Close
        End With

        utf8 = Nothing
x:
    End Sub

    ''' <summary>
    ''' Reads as UTF-8 when the bytes are valid UTF-8, else with the system ANSI code page.
    ''' StreamWriter(path) then writes UTF-8 without a BOM,
    ''' replacing the file.
    ''' </summary>
    Public Sub ReencodeToUtf8(ByVal TheFile As String)
        Dim enc As System.Text.Encoding = DetectBom(TheFile)
        If enc Is System.Text.Encoding.UTF8 Then
            GoTo x
        End If
        Dim s As String = DecodeUtf8OrAnsi(File.ReadAllBytes(TheFile))

        Dim objSR As StreamWriter = New StreamWriter(TheFile)
        objSR.Write(s)
        objSR.Close()
        objSR.Dispose()
x:
    End Sub

    ''' <summary>
    ''' Tries decoders in a fixed order and returns the first that accepts every byte, so earlier
    ''' entries win when several fit. UTF-8 comes first, but only for bytes beyond ASCII, so a
    ''' plain ASCII file still reports ASCII, as an empty file does. A missing file shows a message
    ''' and returns Nothing.
    ''' </summary>
    Public Function DetectEncoding(ByVal TheFile As String) As System.Text.Encoding
        Dim fileBytes() As Byte = Nothing
        Try
            fileBytes = File.ReadAllBytes(TheFile)
        Catch ex As Exception
            MsgBox(Localization.UiLocalizer.Resources.GetString("PromptFileNotFound") + Chr(13) + TheFile)
            Return Nothing
        End Try

        If Array.Exists(fileBytes, Function(b) b >= &H80) AndAlso IsStrictUtf8(fileBytes) Then
            Return System.Text.Encoding.UTF8
        End If

        Dim asciidec As System.Text.Decoder = System.Text.Encoding.Default.GetDecoder
        ' An exception fallback makes invalid bytes throw instead of becoming '?', which is what
        ' turns each decode into a test.
        asciidec.Fallback = New System.Text.DecoderExceptionFallback
        Try
            ' This test uses the system default code page, yet a pass is reported as ASCII. Flush
            ' True treats a truncated trailing sequence as invalid.
            asciidec.GetCharCount(fileBytes, 0, fileBytes.Length, True)
            Return System.Text.Encoding.ASCII
        Catch ex As System.Text.DecoderFallbackException
            ' Chinese code pages next, GBK before Big5. Mono's decoders for them write '?' for a
            ' bad byte instead of throwing, so a code page fits when it adds no '?'.
            For Each cp As Integer In {936, 950}
                If System.Text.Encoding.GetEncoding(cp).GetString(fileBytes).Split("?"c).Length = Array.FindAll(fileBytes, Function(b) b = 63).Length + 1 Then Return System.Text.Encoding.GetEncoding(cp)
            Next
            Dim be As System.Text.Decoder = System.Text.Encoding.BigEndianUnicode.GetDecoder
            be.Fallback = New System.Text.DecoderExceptionFallback
            Try
                be.GetCharCount(fileBytes, 0, fileBytes.Length, True)
                Return System.Text.Encoding.BigEndianUnicode
            Catch ex3 As System.Text.DecoderFallbackException
                Dim le As System.Text.Decoder = System.Text.Encoding.Unicode.GetDecoder
                le.Fallback = New System.Text.DecoderExceptionFallback
                Try
                    le.GetCharCount(fileBytes, 0, fileBytes.Length, True)
                    Return System.Text.Encoding.Unicode
                Catch ex4 As System.Text.DecoderFallbackException
                    Dim utf32le As System.Text.Decoder = System.Text.Encoding.UTF32.GetDecoder
                    utf32le.Fallback = New System.Text.DecoderExceptionFallback
                    Try
                        utf32le.GetCharCount(fileBytes, 0, fileBytes.Length, True)
                        Return System.Text.Encoding.UTF32
                    Catch ex5 As System.Text.DecoderFallbackException
                        Dim utf7 As System.Text.Decoder = System.Text.Encoding.UTF7.GetDecoder
                        utf7.Fallback = New System.Text.DecoderExceptionFallback
                        Try
                            utf7.GetCharCount(fileBytes, 0, fileBytes.Length, True)
                            Return System.Text.Encoding.UTF7
                        Catch ex6 As System.Text.DecoderFallbackException
                            ' Nothing means no listed encoding accepted the bytes.
                            Return Nothing
                        End Try
                    End Try
                End Try
            End Try
        End Try
    End Function

    ''' <summary>
    ''' Acts only when DetectEncoding reports UTF-8; other encodings and missing files are left
    ''' untouched.
    ''' </summary>
    Public Sub AddUtf8Bom(ByVal theFile As String)
        If Not FileIO.FileSystem.FileExists(theFile) Then
            Exit Sub
        End If

        Dim encoding As System.Text.Encoding = DetectEncoding(theFile)
        If encoding Is System.Text.Encoding.UTF8 Then
            ' The bytes must be read before FileMode.Create below truncates the file.
            Dim fileBytes() As Byte = File.ReadAllBytes(theFile)
            If fileBytes(0) = &HEF And fileBytes(1) = &HBB And fileBytes(2) = &HBF Then
                Exit Sub
            End If
            Dim bom(2) As Byte
            bom(0) = &HEF
            bom(1) = &HBB
            bom(2) = &HBF
            ' Rewrites the file as the three BOM bytes followed by the original content.
            Using fs As New System.IO.FileStream(theFile, IO.FileMode.Create)
                Dim bw As New BinaryWriter(fs)
                bw.Write(bom)
                bw.Write(fileBytes)
            End Using
        End If

    End Sub


    Public Function IsValidEmail(email As String) As Boolean
        Return System.Text.RegularExpressions.Regex.IsMatch(email, "^([0-9a-zA-Z]([-\.\w]*[0-9a-zA-Z])*@([0-9a-zA-Z][-\w]*[0-9a-zA-Z]\.)+[a-zA-Z]{2,9})$")
    End Function


    ''' <summary>
    ''' Writes only to Debug output, which is compiled out of release builds.
    ''' </summary>
    Public Sub ListTimeZones()
        Dim tzList As ReadOnlyCollection(Of TimeZoneInfo) = TimeZoneInfo.GetSystemTimeZones()

        Dim tz As TimeZoneInfo
        Debug.Print("The local system has the following {0} time zones", tzList.Count)
        For Each tz In tzList
            Debug.Print(tz.Id)
        Next
    End Sub

    ''' <summary>
    ''' The tzi argument is always overwritten, and pdt is read as Pacific time. For example, 12:00
    ''' PST becomes 04:00 the next day, since China Standard Time is UTC+8 with no daylight saving.
    ''' </summary>
    Public Function ToChinaTime(ByVal pacificTime As String, ByVal tzi As String) As Date
        Dim pdt As DateTime = CDate("#" & pacificTime & "#")

        tzi = "China Standard Time"
        Dim tziestern As TimeZoneInfo = TimeZoneInfo.FindSystemTimeZoneById(tzi)
        Dim utc As DateTime = TimeZoneInfo.ConvertTime(pdt, TimeZoneInfo.FindSystemTimeZoneById("Pacific Standard Time"), tziestern)

        Return utc
    End Function

    ''' <summary>
    ''' Items are trimmed but A is not, and the comparison is case-sensitive. ContainsToken("nav",
    ''' "cover, nav") is True. An empty list matches only A = "".
    ''' </summary>
    Public Function ContainsToken(ByVal A As String, ByVal commaseparatedstring As String) As Boolean
        Dim L() As String = Split(commaseparatedstring, ",")
        For Each s As String In L
            If s.Trim = A Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Changes the process-wide current drive and directory. The drive changes only for a path that starts
    ''' with a drive letter and colon. Afterwards it returns to AppDirectory, not the prior
    ''' directory. Blocks until the tool exits and returns the exited Process.
    ''' </summary>
    Public Function Unzip(ByVal inputfile As String, ByVal outputdir As String)
        If Left(EpubExport.BookPages.TempDirectory, 2) Like "[A-Za-z]:" Then ChDrive(Left(EpubExport.BookPages.TempDirectory, 2))
        ChDir(EpubExport.BookPages.TempDirectory)

        Dim psi As New ProcessStartInfo(EpubExport.BookPages.AppDirectory & "\unzip")
        ' The command line is: "<archive>" -d "<directory>".
        psi.Arguments = QuoteArgument(inputfile) & " -d " & QuoteArgument(outputdir)
        psi.UseShellExecute = False
        psi.CreateNoWindow = True
        psi.WindowStyle = ProcessWindowStyle.Hidden

        Dim p As Process = Process.Start(psi)
        p.WaitForExit()

        If Left(EpubExport.BookPages.AppDirectory, 2) Like "[A-Za-z]:" Then ChDrive(Left(EpubExport.BookPages.AppDirectory, 2))
        ChDir(EpubExport.BookPages.AppDirectory)

        Return p
    End Function

    ''' <summary>
    ''' Follows Windows argv parsing. Backslashes before a quote are doubled, plus one to escape the
    ''' quote, and trailing backslashes are doubled before the closing quote. For example, C:\a b\
    ''' becomes "C:\a b\\".
    ''' </summary>
    Private Function QuoteArgument(ByVal value As String) As String
        Dim sb As New System.Text.StringBuilder("""")
        Dim backslashes As Integer = 0
        For Each c As Char In value
            If c = "\"c Then
                backslashes += 1
            ElseIf c = """"c Then
                sb.Append("\"c, backslashes * 2 + 1)
                sb.Append(c)
                backslashes = 0
            Else
                sb.Append("\"c, backslashes)
                sb.Append(c)
                backslashes = 0
            End If
        Next
        sb.Append("\"c, backslashes * 2)
        sb.Append(""""c)
        Return sb.ToString()
    End Function

    Private Function IsStrictUtf8(ByVal bytes() As Byte) As Boolean
        Try
            Dim strictUtf8 As New System.Text.UTF8Encoding(False, True)
            strictUtf8.GetCharCount(bytes)
            Return True
        Catch ex As System.Text.DecoderFallbackException
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Decodes as UTF-8 when the bytes are valid UTF-8, else with the system ANSI code page; a
    ''' byte-order mark wins over both.
    ''' </summary>
    Private Function DecodeUtf8OrAnsi(ByVal bytes() As Byte) As String
        Using sr As New StreamReader(New MemoryStream(bytes), If(IsStrictUtf8(bytes), System.Text.Encoding.UTF8, System.Text.Encoding.Default), True)
            Return sr.ReadToEnd()
        End Using
    End Function

    ''' <summary>
    ''' With UseShellExecute False, filepath must name an executable, not a document. The call
    ''' blocks the caller until the process exits.
    ''' </summary>
    Public Function RunHiddenProcess(ByVal filepath As String)
        Dim psi As New ProcessStartInfo(filepath)

        'We don’t want a shell exec here
        psi.UseShellExecute = False
        psi.CreateNoWindow = True
        psi.WindowStyle = ProcessWindowStyle.Hidden

        ' Launch the app
        Dim proc As Process = Process.Start(psi)

        'Wait for process to exit.
        proc.WaitForExit()
        Return proc
    End Function

End Module
End Namespace
