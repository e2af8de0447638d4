' Removes the installed program's shell and registry entries in two runs, with a restart between
' them. The install folder comes from the first line of stfileloc.stp, which sits beside this
' executable. That file and RemSTPrograms.exe are both copied to the temp folder. While
' MelsaNorRC.dll is still present, the run registers the temp copy under the current user's Run
' key, deletes the MelsaNorRC keys and licence-check values, and asks for a restart. Once the dll
' is gone, it launches the temp copy instead. Any exception ends the run with its message shown in
' a box.
Imports Microsoft.Win32
Imports System.IO

Module Module1

    Sub main()
        ' Reg4 and Reg5 open the same Run key: Reg5 only receives the new value, and Reg4 is only
        ' scanned for values to delete.
        Dim Reg1, Reg2, Reg3, Reg4, Reg5 As RegistryKey
        Dim MyDI As DirectoryInfo

        Dim sr As StreamReader
        Dim valueName, dllloc, installFolder As String
        Dim sTmpDir As String

        Try
            ' Opened inside the Try, so that a user without the rights to write them gets the
            ' message below.
            Reg1 = Registry.ClassesRoot.OpenSubKey("*\shellex\ContextMenuHandlers", True)
            Reg2 = Registry.ClassesRoot.OpenSubKey("Directory\shellex\ContextMenuHandlers", True)
            Reg3 = Registry.LocalMachine.OpenSubKey("Software", True)
            Reg4 = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run", True)
            Reg5 = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run", True)
            ' Without the location file the run ends silently, before anything is copied or
            ' changed.
            If FileExists(Application.StartupPath & "\stfileloc.stp") = False Then
                Exit Sub
            End If
            sr = New StreamReader(Application.StartupPath & "\stfileloc.stp")
            installFolder = sr.ReadLine
            sr.Close()
            sr = Nothing

            Dim installFolderFound As Boolean = False
            ' An empty file or a blank first line leaves installFolderFound False, so the run ends
            ' at the check below.
            If Trim(installFolder) <> "" Then
                If FolderExists(installFolder) Then
                    ' Go on only if that path exists and contains "MelsaNor Programs".
                    If InStr(installFolder, "MelsaNor Programs") > 0 Then
                        installFolderFound = True
                    End If
                End If
            End If
            If installFolderFound = False Then
                Exit Sub
            End If

            sTmpDir = ""

            ' TrimEnd drops the trailing separator of the temp path, so "C:\Temp\" becomes
            ' "C:\Temp", and appending "\RemSTPrograms.exe" later gives a single backslash.
            MyDI = New System.IO.DirectoryInfo(Path.GetTempPath().TrimEnd(Path.DirectorySeparatorChar))

            If FileExists(Application.StartupPath & "\RemSTPrograms.exe") = False Then
                MsgBox(Application.StartupPath & "\RemSTPrograms.exe missing. Uninstall can't proceed.", MsgBoxStyle.Critical)
                Exit Sub
            End If


            ' If the temp folder does not exist, sTmpDir stays empty and neither file is copied.
            If StrComp(MyDI.FullName, "") <> 0 Then
                If FolderExists(MyDI.FullName) = True Then
                    sTmpDir = MyDI.FullName & "\RemSTPrograms.exe"
                    FileCopy(Application.StartupPath & "\RemSTPrograms.exe", sTmpDir)
                    FileCopy(Application.StartupPath & "\stfileloc.stp", MyDI.FullName & "\stfileloc.stp")
                End If
            End If


            dllloc = Application.StartupPath & "\MelsaNorRC.dll"


            ' If MelsaNorRC.dll is already gone, a restart has passed since the last run, so this
            ' starts the copied remover and skips the registry steps.
            If System.IO.File.Exists(dllloc) = False Then
                If System.IO.File.Exists(sTmpDir) = True Then
                    MsgBox("Uninstallation MelsaNor completed.", MsgBoxStyle.Information, "Uninstallation MelsaNor")
                    FileExecute(sTmpDir)
                End If
                Exit Sub
            End If


            ' This Run value makes Windows start the temp copy of RemSTPrograms.exe at this user's
            ' next logon.
            Reg5.SetValue("RemSTPrograms", sTmpDir)

            ' Creating the subkey first ensures it exists, because DeleteSubKeyTree throws when
            ' the subkey is missing. The same pair repeats for the other two parent keys.
            Reg1.CreateSubKey("MelsaNorRC")
            Reg1.DeleteSubKeyTree("MelsaNorRC")

            Reg2.CreateSubKey("MelsaNorRC")
            Reg2.DeleteSubKeyTree("MelsaNorRC")


            Reg3.CreateSubKey("MelsaNorRC")
            Reg3.DeleteSubKeyTree("MelsaNorRC")


            ' GetValueNames returns an array, so deleting values inside the loop does not disturb
            ' the iteration.
            For Each valueName In Reg4.GetValueNames
                If Trim(valueName) = "STChkMyEncoderLic" Then
                    Reg4.DeleteValue("STChkMyEncoderLic")
                End If
                If Trim(valueName) = "STChkMyShredderLic" Then
                    Reg4.DeleteValue("STChkMyShredderLic")
                End If
                If Trim(valueName) = "STChkmyzipLic" Then
                    Reg4.DeleteValue("STChkmyzipLic")
                End If
            Next

            MsgBox("You have to restart your PC for MelsaNor uninstallation to be completed.", MsgBoxStyle.Information, "Uninstallation MelsaNor")

        Catch ex As Exception
            ' This also catches a key above that could not be opened for writing, and one that was
            ' not found, because OpenSubKey then returns Nothing.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Uninstallation MelsaNor")
        End Try
    End Sub

    Public Function FileExists(ByVal FileFullPath As String) As Boolean
        Dim MyFI As New FileInfo(FileFullPath)
        Return MyFI.Exists
    End Function
    Public Function FolderExists(ByVal FolderPath As String) As Boolean
        Dim MyDI As New DirectoryInfo(FolderPath)
        Return MyDI.Exists
    End Function
    ''' <summary>
    ''' Starts the file without waiting for it to finish. Any failure to start is swallowed, and
    ''' Arguments is set only when para is not blank.
    ''' </summary>
    Public Sub FileExecute(ByVal FileName As String, Optional ByVal para As String = "")
        Try
            Dim p As New System.Diagnostics.Process()
            p.StartInfo.FileName = FileName
            p.StartInfo.WindowStyle = ProcessWindowStyle.Normal
            If Trim(para) <> "" Then
                p.StartInfo.Arguments = para
            End If
            p.Start()
        Catch ex As Exception

        End Try
    End Sub

End Module
