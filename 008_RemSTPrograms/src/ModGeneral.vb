' Runs uninstall cleanup driven by a marker file beside the executable. It reads the install
' folder path from the marker and deletes the marker. It then removes that folder and the current
' user's "RemSTPrograms" Run entry. Any exception stops the remaining steps and is reported in a
' message box.
Imports Microsoft.Win32

Module ModGeneral
    Public Sub main()
        Dim sr As IO.StreamReader
        Dim objReg As RegistryKey
        Dim valueName As String
        Dim installFolder As String
        Dim sw As IO.StreamWriter
        Try
            ' Without the marker file nothing is done, not even the registry cleanup.
            If FileExists(Application.StartupPath & "\stfileloc.stp") = False Then Exit Sub

            sr = New IO.StreamReader(Application.StartupPath & "\stfileloc.stp")
            ' Only the first line is used; for an empty file ReadLine gives Nothing, which Trim
            ' turns into "", so the folder step is skipped.
            installFolder = sr.ReadLine
            sr.Close()
            sr = Nothing

            IO.File.Delete(Application.StartupPath & "\stfileloc.stp")
            ' If the marker still exists after deletion, its content is replaced with "done", so a
            ' later run reads that as the folder path.
            If FileExists(Application.StartupPath & "\stfileloc.stp") Then
                sw = New IO.StreamWriter(Application.StartupPath & "\stfileloc.stp", False)
                sw.WriteLine("done")
                sw.Close()
                sw = Nothing
            End If

            If Trim(installFolder) <> "" Then
                If FolderExists(installFolder) Then
                    ' Only a folder whose path contains "MelsaNor Programs" is deleted, along
                    ' with all its contents.
                    If InStr(installFolder, "MelsaNor Programs") > 0 Then
                        Dim di As New IO.DirectoryInfo(installFolder)
                        di.Delete(True)
                    End If
                End If
            End If

            ' If the Run key is missing, OpenSubKey returns Nothing and GetValueNames throws,
            ' which ends in the message box.
            objReg = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run", True)
            For Each valueName In objReg.GetValueNames
                If Trim(valueName) = "RemSTPrograms" Then
                    objReg.DeleteValue("RemSTPrograms")
                    Exit For
                End If
            Next

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Uninstall")
        End Try
    End Sub
    ''' <summary>
    ''' Returns False for a missing path or a directory instead of throwing.
    ''' </summary>
    Public Function FileExists(ByVal FileFullPath As String) As Boolean
        Dim fi As New IO.FileInfo(FileFullPath)
        FileExists = fi.Exists
    End Function

    Public Function FolderExists(ByVal FolderPath As String) As Boolean
        Dim di As New IO.DirectoryInfo(FolderPath)
        FolderExists = di.Exists
    End Function
End Module
