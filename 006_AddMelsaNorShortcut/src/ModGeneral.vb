' Program entry point that builds the Launchpad paths on the drive this program was started from.
' It places the Desktop and Programs menu shortcuts only when both Launchpad executables exist
' there.
Imports IWshRuntimeLibrary
Imports System.IO

Module ModGeneral

#Region " Application.Main "

    ''' <summary>
    ''' ModCreateShortCut reads both fields when saving shortcuts, and they stay empty until main
    ''' runs.
    ''' </summary>
    Public LaunchpadExePath As String
    Public LaunchpadWorkingDir As String

    <STAThread()> _
    Public Sub main()
        Try
            ' Left takes the drive letter, so "E:\Setup" gives "E:\MelsaNor Programs\MelsaNor
            ' Launchpad.exe".
            LaunchpadExePath = Left(Application.StartupPath, 1) & ":\MelsaNor Programs\MelsaNor Launchpad.exe"
            Dim LaunchpadNetExePath As String = Left(Application.StartupPath, 1) & ":\MelsaNor Programs\MelsaNorProgram\LaunchpadNet.exe"
            LaunchpadWorkingDir = Left(Application.StartupPath, 1) & ":\MelsaNor Programs"
            ' Both executables must exist; the create results are ignored, and any exception ends
            ' main silently.
            If FileExists(LaunchpadExePath) And FileExists(LaunchpadNetExePath) Then
                CreateShortCutOnDesktop()
                CreateShortCutOnProgramsMenu()
            End If
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region " FileExists "

    Public Function FileExists(ByVal FileFullPath As String) As Boolean
        ' FileInfo.Exists returns False rather than throwing when the file is missing.
        Dim file As New FileInfo(FileFullPath)
        Return file.Exists
    End Function

#End Region

#Region " FolderExists "

    Public Function FolderExists(ByVal FolderPath As String) As Boolean
        Dim folder As New DirectoryInfo(FolderPath)
        Return folder.Exists
    End Function

#End Region

End Module
