''' <summary>
''' INI files (Setting.ini beside the program, MZ.lic) read and written in managed code.
''' </summary>
Module ModINI

    Private Function SettingFile() As String
        Return Application.StartupPath & "\Setting.ini"
    End Function

    ''' <summary>
    ''' Writes Setting.ini with the English language when it is missing.
    ''' </summary>
    Public Sub CheckINI()
        If FileExists(SettingFile) = False Then SetLanguage("0409")
    End Sub

    Public Function GetLanguage() As String
        Return ReadINI("Language", "LangID", "", SettingFile)
    End Function

    Public Function GetCharset() As String
        Return ReadINI("Language", "Charset", "", SettingFile)
    End Function

    Public Sub SetLanguage(ByVal szLang As String)
        WriteINI("Language", "LangID", szLang, SettingFile)
    End Sub

    Private Function IsSection(ByVal szLine As String, ByVal szSection As String) As Boolean
        Return String.Compare(Trim(szLine), "[" & szSection & "]", True) = 0
    End Function

    ''' <summary>
    ''' The key's name in a "key=value" line, or "" for any other line.
    ''' </summary>
    Private Function KeyOf(ByVal szLine As String) As String
        If InStr(szLine, "=") = 0 Then Return ""
        Return Trim(Left(szLine, InStr(szLine, "=") - 1))
    End Function

    Public Function ReadINI(ByVal szSection As String, ByVal szKey As String, ByVal szDefault As String, ByVal szFile As String) As String
        If FileExists(szFile) = False Then Return szDefault
        Dim inSection As Boolean = False
        For Each szLine As String In IO.File.ReadAllLines(szFile)
            If Left(Trim(szLine), 1) = "[" Then
                inSection = IsSection(szLine, szSection)
            ElseIf inSection And String.Compare(KeyOf(szLine), szKey, True) = 0 Then
                Return Trim(Mid(szLine, InStr(szLine, "=") + 1))
            End If
        Next
        Return szDefault
    End Function

    ''' <summary>
    ''' Sets one key and keeps the file's other lines; a missing key goes after the section's last
    ''' key, a missing section at the end.
    ''' </summary>
    Public Sub WriteINI(ByVal szSection As String, ByVal szKey As String, ByVal szValue As String, ByVal szFile As String)
        Dim lines As New List(Of String)
        If FileExists(szFile) Then lines.AddRange(IO.File.ReadAllLines(szFile))
        Dim insertAt As Integer = -1
        For i As Integer = 0 To lines.Count - 1
            If Left(Trim(lines(i)), 1) = "[" Then
                If insertAt >= 0 Then Exit For
                If IsSection(lines(i), szSection) Then insertAt = i + 1
            ElseIf insertAt >= 0 And KeyOf(lines(i)) <> "" Then
                If String.Compare(KeyOf(lines(i)), szKey, True) = 0 Then
                    lines(i) = szKey & "=" & szValue
                    IO.File.WriteAllLines(szFile, lines)
                    Exit Sub
                End If
                insertAt = i + 1
            End If
        Next
        If insertAt < 0 Then
            lines.Add("[" & szSection & "]")
            insertAt = lines.Count
        End If
        lines.Insert(insertAt, szKey & "=" & szValue)
        IO.File.WriteAllLines(szFile, lines)
    End Sub
End Module
