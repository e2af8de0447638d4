' Reads a folder path from the first command-line argument and, only when that folder exists, runs
' an uninstall sequence from the application folder. First it writes and runs a batch file that
' silently unregisters MelsaNorRC.dll. Then it saves the folder path to stfileloc.stp and launches
' stdreg.exe and RemMelsaNorShortcut.exe if they are present. When VistaElevate's GetVistaUAC
' returns 1, every launch goes through StartElevate with the runas verb; otherwise it goes through
' FileExecute. Neither helper waits, so the launched processes can overlap.
Imports System.IO
Imports VistaElevate
Module ModGeneral
    <STAThread()> _
    Public Sub main()
        ' Any exception here, such as a path with invalid characters in FolderExists, ends the
        ' program silently through the empty Catch.
        Try
            Dim uacCheck As New VistaElevate.Class1
            Dim MyCurLoc As String
            ' An upper bound above 0 means at least one argument follows the executable path at
            ' index 0.
            If Environment.GetCommandLineArgs.GetUpperBound(0) > 0 Then
                MyCurLoc = Trim(Environment.GetCommandLineArgs(1))
            End If
            Dim stdregPath As String
            Dim MelsaNorDllPath As String
            stdregPath = Application.StartupPath & "\stdreg.exe"
            MelsaNorDllPath = Application.StartupPath & "\MelsaNorRC.dll"
            ' With no argument MyCurLoc stays Nothing, which VB compares equal to "", so the
            ' program exits.
            If MyCurLoc <> "" Then
                If FolderExists(MyCurLoc) = False Then
                    Exit Sub
                End If
            Else
                Exit Sub
            End If
            ' Both branches do the same steps and differ only in how processes are started.
            If uacCheck.GetVistaUAC = 1 Then
                If File.Exists(MelsaNorDllPath) Then
                    ' False overwrites any batch file left by an earlier run.
                    Dim regBat As New StreamWriter(Application.StartupPath & "\regsvrUBat.bat", False)
                    regBat.WriteLine("regsvr32 /s /u " & Chr(34) & MelsaNorDllPath & Chr(34))
                    regBat.Close()
                    regBat = Nothing
                    StartElevate(Application.StartupPath & "\regsvrUBat.bat")
                End If
                ' The path file is written before stdreg.exe is started, so it exists when that
                ' process launches.
                Dim writefile As New StreamWriter(Application.StartupPath & "\stfileloc.stp", False)
                writefile.WriteLine(MyCurLoc)
                writefile.Close()
                writefile = Nothing
                If File.Exists(stdregPath) Then
                    StartElevate(stdregPath)
                End If
                If FileExists(Application.StartupPath & "\RemMelsaNorShortcut.exe") Then
                    StartElevate(Application.StartupPath & "\RemMelsaNorShortcut.exe")
                End If
            Else
                If File.Exists(MelsaNorDllPath) Then
                    Dim regBat As New StreamWriter(Application.StartupPath & "\regsvrUBat.bat", False)
                    regBat.WriteLine("regsvr32 /s /u " & Chr(34) & MelsaNorDllPath & Chr(34))
                    regBat.Close()
                    regBat = Nothing
                    FileExecute(Application.StartupPath & "\regsvrUBat.bat")
                End If
                Dim writefile As New StreamWriter(Application.StartupPath & "\stfileloc.stp", False)
                writefile.WriteLine(MyCurLoc)
                writefile.Close()
                writefile = Nothing
                If File.Exists(stdregPath) Then
                    FileExecute(stdregPath)
                End If
                If FileExists(Application.StartupPath & "\RemMelsaNorShortcut.exe") Then
                    FileExecute(Application.StartupPath & "\RemMelsaNorShortcut.exe")
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Declined elevation or a missing file makes Process.Start throw, which is shown in a message
    ''' box. No value is returned, so callers get Nothing.
    ''' </summary>
    Public Function StartElevate(ByVal FileName As String)
        Dim psi As New ProcessStartInfo()
        psi.UseShellExecute = True
        ' The child gets this process's current directory, which is not necessarily StartupPath.
        psi.WorkingDirectory = Environment.CurrentDirectory
        psi.FileName = FileName
        psi.Verb = "runas"
        psi.ErrorDialog = False
        Try
            Process.Start(psi)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Function
    Public Sub FileExecute(ByVal FileName As String, Optional ByVal para As String = "")
        Try
            Dim oProcess As New System.Diagnostics.Process()
            oProcess.StartInfo.FileName = FileName
            oProcess.StartInfo.WindowStyle = ProcessWindowStyle.Normal
            ' Empty or whitespace-only para leaves Arguments unset.
            If Trim(para) <> "" Then
                oProcess.StartInfo.Arguments = para
            End If
            oProcess.Start()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Returns False for a path that names a directory rather than a file.
    ''' </summary>
    Public Function FileExists(ByVal FileFullPath As String) As Boolean
        Dim fInfo As New FileInfo(FileFullPath)
        Return fInfo.Exists
    End Function
    Public Function FolderExists(ByVal FolderPath As String) As Boolean
        Dim fInfo As New DirectoryInfo(FolderPath)
        Return fInfo.Exists
    End Function
End Module
