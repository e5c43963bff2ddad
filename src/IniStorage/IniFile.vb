' Stores the program's settings in an INI file in the application directory, using the Windows
' profile-string functions from kernel32. ReadIniString is the single read path. The value,
' key-list and section-list readers differ only in which of section and key they pass as Nothing.
' Writes and deletions go through WritePrivateProfileString, where Nothing in the value or key
' slot removes a key or a whole section. WriteDefaultIniSettings and SaveCurrentIniSettings write
' the same six sections and keys to EpubStar.ini: the first writes fixed defaults, the second
' takes values from BookPages and the CssDiyForm controls, and ReadSettingValue reads them back by
' section and key.
Imports EpubExport

Namespace IniStorage
Public Module IniFile

    ''' <summary>
    ''' 读取配置信息
    ''' </summary>
    Private Declare Unicode Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringW" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer

    ''' <summary>
    ''' 写配置信息
    ''' </summary>
    Private Declare Unicode Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringW" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lplFileName As String) As Integer

#Region "INI 读取写入函数"
    ''' <summary>
    ''' Returns SubKey's value from section MainKey, or DefValue when the key is absent. The
    ''' 1024-space buffer is filled by the API, which returns the number of characters copied
    ''' without the terminating null, and only that prefix is kept. A value longer than the buffer
    ''' comes back cut to 1023 characters.
    ''' </summary>
    Public Function ReadIniString(ByVal FileName As String, ByVal MainKey As String, ByVal SubKey As String, ByVal DefValue As String) As String

        Dim returnStr As String
        Dim i As Integer
        returnStr = Space(1024)
        i = GetPrivateProfileString(MainKey, SubKey, DefValue, returnStr, returnStr.Length, FileName)
        ' A count of 0 means an empty value or an empty default, and both give "".
        If i > 0 Then
            ReadIniString = returnStr.Substring(0, i)
        Else : ReadIniString = ""
        End If

    End Function

    Public Function ReadIniValue(ByVal FileName As String, ByVal Appname As String, ByVal keyname As String) As String
        Return ReadIniString(FileName, Appname, keyname, "")
    End Function

    ''' <summary>
    ''' With the key Nothing, the API lists every key name in the section, each ended by a null
    ''' character. For keys a and b the buffer holds "a", null, "b", null, null, and the count of 4
    ''' keeps "a" &amp; vbNullChar &amp; "b" &amp; vbNullChar, so callers must split on vbNullChar.
    ''' </summary>
    Public Function ReadIniKeys(ByVal FileName As String, ByVal Appname As String) As String
        Return ReadIniString(FileName, Appname, Nothing, "")
    End Function

    ''' <summary>
    ''' With both section and key Nothing, the API returns all section names in the same
    ''' null-separated form as ReadIniKeys, cut if longer than the buffer.
    ''' </summary>
    Public Function ReadIniSections(ByVal FileName As String) As String
        Return ReadIniString(FileName, Nothing, Nothing, "")
    End Function

    ''' <summary>
    ''' The API creates the file, section or key as needed and replaces any existing value.
    ''' </summary>
    Public Function WriteIniValue(ByVal FileName As String, ByVal Appname As String, ByVal KeyName As String, ByVal value As String) As String
        WritePrivateProfileString(Appname, KeyName, value, FileName)
    End Function

    ''' <summary>
    ''' Passing Nothing as the string makes the API remove KeyName from the section.
    ''' </summary>
    Public Function DeleteIniKey(ByVal FileName As String, ByVal Appname As String, ByVal KeyName As String) As String
        Dim value As String = Nothing
        WritePrivateProfileString(Appname, KeyName, value, FileName)
    End Function

    ''' <summary>
    ''' With both key and value Nothing, the API removes the section together with all its keys.
    ''' </summary>
    Public Function DeleteIniSection(ByVal FileName As String, ByVal Appname As String) As String
        Dim KeyName As String = Nothing
        Dim value As String = Nothing
        WritePrivateProfileString(Appname, KeyName, value, FileName)
    End Function

    ''' <summary>
    ''' Writes a starting configuration: program identity from BookPages, the user's Documents
    ''' folder for all three paths, fixed option values and empty book information. Existing values
    ''' for these keys are overwritten, so calling it on an existing file resets them.
    ''' </summary>
    Public Sub WriteDefaultIniSettings()

        Dim keyName As String
        Dim fileName As String = BookPages.AppDirectory & "\EpubStar.ini"
        Dim appForm As String = "程序"
        keyName = "名称"
        Dim value As String = BookPages.GeneratorName
        WriteIniValue(fileName, appForm, keyName, value)
        keyName = "版本"
        value = BookPages.GeneratorVersion
        WriteIniValue(fileName, appForm, keyName, value)
        keyName = "版权"
        value = BookPages.CopyrightYear
        WriteIniValue(fileName, appForm, keyName, value)

        appForm = "路径"
        keyName = "源文件路径"
        value = My.Computer.FileSystem.SpecialDirectories.MyDocuments.ToString
        WriteIniValue(fileName, appForm, keyName, value)
        keyName = "输出到路径"
        value = My.Computer.FileSystem.SpecialDirectories.MyDocuments.ToString
        WriteIniValue(fileName, appForm, keyName, value)
        keyName = "封面图片路径"
        value = My.Computer.FileSystem.SpecialDirectories.MyDocuments.ToString
        WriteIniValue(fileName, appForm, keyName, value)

        appForm = "选项"
        keyName = "目录层级"
        value = "2"
        WriteIniValue(fileName, appForm, keyName, value)
        keyName = "图片编号"
        value = "0"
        WriteIniValue(fileName, appForm, keyName, value)
        keyName = "章节分割"
        value = "2"
        WriteIniValue(fileName, appForm, keyName, value)
        keyName = "章节前缀"
        value = "chapter"
        WriteIniValue(fileName, appForm, keyName, value)

        appForm = "书籍信息"
        keyName = "书名"
        value = ""
        WriteIniValue(fileName, appForm, keyName, value)
        keyName = "作者"
        value = ""
        WriteIniValue(fileName, appForm, keyName, value)
        keyName = "译者"
        value = ""
        WriteIniValue(fileName, appForm, keyName, value)
        keyName = "出版社"
        value = ""
        WriteIniValue(fileName, appForm, keyName, value)
        keyName = "出版日期"
        value = ""
        WriteIniValue(fileName, appForm, keyName, value)
        keyName = "类别"
        value = ""
        WriteIniValue(fileName, appForm, keyName, value)
        keyName = "简介"
        value = ""
        WriteIniValue(fileName, appForm, keyName, value)

        appForm = "制作选项"
        keyName = "制作者"
        value = "Jane Doe（示例作者）"
        WriteIniValue(fileName, appForm, keyName, value)
        keyName = "编校团队"
        value = ""
        WriteIniValue(fileName, appForm, keyName, value)
        keyName = "制作版本"
        value = "1.0"
        WriteIniValue(fileName, appForm, keyName, value)

        appForm = "书籍选项"
        ' Flags are stored as the strings "True" and "False", the same text CStr produces for a
        ' Boolean, which SaveCurrentIniSettings uses for these keys.
        keyName = "封面"
        value = "True"
        WriteIniValue(fileName, appForm, keyName, value)
        keyName = "扉页"
        value = "True"
        WriteIniValue(fileName, appForm, keyName, value)
        keyName = "目录"
        value = "True"
        WriteIniValue(fileName, appForm, keyName, value)
        keyName = "关于"
        value = "False"
        WriteIniValue(fileName, appForm, keyName, value)
        keyName = "阅读"
        value = "False"
        WriteIniValue(fileName, appForm, keyName, value)
        ' This 版权 lives in section 书籍选项 and is independent of the 版权 key under 程序 written earlier.
        keyName = "版权"
        value = "True"
        WriteIniValue(fileName, appForm, keyName, value)

    End Sub

    ''' <summary>
    ''' Writes the same sections and keys as WriteDefaultIniSettings, but from current state: paths
    ''' and flags come from BookPages, and text fields come from the CssDiyForm controls with
    ''' surrounding spaces trimmed. Each key is a separate API call, so the file is updated key by
    ''' key rather than as one unit.
    ''' </summary>
    Public Sub SaveCurrentIniSettings()
        Dim keyName As String
        Dim fileName As String = BookPages.AppDirectory & "\EpubStar.ini"

        Dim appForm As String = "程序"
        keyName = "名称"
        Dim value As String = BookPages.GeneratorName
        WriteIniValue(fileName, appForm, keyName, value)
        keyName = "版本"

        value = BookPages.GeneratorVersion
        WriteIniValue(fileName, appForm, keyName, value)
        keyName = "版权"

        value = BookPages.CopyrightYear
        WriteIniValue(fileName, appForm, keyName, value)

        appForm = "路径"
        keyName = "源文件路径"

        value = BookPages.InitialDirectory
        WriteIniValue(fileName, appForm, keyName, value)
        keyName = "输出到路径"

        value = BookPages.OutputFolder
        WriteIniValue(fileName, appForm, keyName, value)
        keyName = "封面图片路径"
        value = BookPages.CoverDirectory
        WriteIniValue(fileName, appForm, keyName, value)

        appForm = "选项"
        keyName = "目录层级"
        ' My.Forms.CssDiyForm is the form's default instance, and reading it creates the form if
        ' it does not exist yet, in which case its controls hold only their initial text.
        value = Trim(My.Forms.CssDiyForm.cbShowDepth.Text)
        WriteIniValue(fileName, appForm, keyName, value)
        keyName = "图片编号"
        ' 图片编号 and 章节分割 are not read from any control, so every save resets them to 0 and 2.
        value = "0"
        WriteIniValue(fileName, appForm, keyName, value)
        keyName = "章节分割"
        value = "2"
        WriteIniValue(fileName, appForm, keyName, value)
        keyName = "章节前缀"
        value = Trim(My.Forms.CssDiyForm.cbCutPrefix.Text)
        WriteIniValue(fileName, appForm, keyName, value)

        appForm = "书籍信息"
        keyName = "书名"
        value = Trim(My.Forms.CssDiyForm.tbBookName.Text)
        WriteIniValue(fileName, appForm, keyName, value)
        keyName = "作者"
        value = Trim(My.Forms.CssDiyForm.tbAuthor.Text)
        WriteIniValue(fileName, appForm, keyName, value)
        keyName = "译者"
        value = Trim(My.Forms.CssDiyForm.tbTranslator.Text)
        WriteIniValue(fileName, appForm, keyName, value)
        keyName = "出版社"
        value = Trim(My.Forms.CssDiyForm.tbPublisher.Text)
        WriteIniValue(fileName, appForm, keyName, value)
        keyName = "出版日期"
        value = Trim(My.Forms.CssDiyForm.tbPubDate.Text)
        WriteIniValue(fileName, appForm, keyName, value)
        keyName = "类别"
        value = Trim(My.Forms.CssDiyForm.tbBookType.Text)
        WriteIniValue(fileName, appForm, keyName, value)
        keyName = "简介"
        value = Trim(My.Forms.CssDiyForm.tbDescription.Text)
        WriteIniValue(fileName, appForm, keyName, value)

        appForm = "制作选项"
        keyName = "制作者"
        value = Trim(My.Forms.CssDiyForm.tbCreator.Text)
        WriteIniValue(fileName, appForm, keyName, value)
        keyName = "编校团队"
        value = Trim(My.Forms.CssDiyForm.tbTeam.Text)
        WriteIniValue(fileName, appForm, keyName, value)
        keyName = "制作版本"
        value = Trim(My.Forms.CssDiyForm.tbBookVer.Text)
        WriteIniValue(fileName, appForm, keyName, value)

        appForm = "书籍选项"
        keyName = "封面"
        ' CStr turns each BookPages value into text; a Boolean True is stored as "True".
        value = CStr(BookPages.IncludeCoverPage)
        WriteIniValue(fileName, appForm, keyName, value)
        keyName = "扉页"
        value = CStr(BookPages.IncludeTitlePage)
        WriteIniValue(fileName, appForm, keyName, value)
        keyName = "目录"
        value = CStr(BookPages.CoverPageChecked)
        WriteIniValue(fileName, appForm, keyName, value)
        keyName = "关于"
        value = CStr(BookPages.AddCopyright)
        WriteIniValue(fileName, appForm, keyName, value)
        keyName = "阅读"
        value = CStr(BookPages.AddHowToRead)
        WriteIniValue(fileName, appForm, keyName, value)
        keyName = "版权"
        value = CStr(BookPages.AddBackCover)
        WriteIniValue(fileName, appForm, keyName, value)
    End Sub

    ''' <summary>
    ''' Reads one key from the same EpubStar.ini the writers use. A missing file, section or key
    ''' returns "" because the default passed down is empty.
    ''' </summary>
    Public Function ReadSettingValue(ByVal section As String, ByVal subkey As String) As String

        Dim fileName As String = BookPages.AppDirectory & "\EpubStar.ini"
        Return ReadIniValue(fileName, section, subkey)
    End Function
#End Region
End Module
End Namespace
