' Holds the paths shared with the shortcut module and a startup routine that removes the launchpad
' shortcut from the Desktop and Programs menu.
Imports System.IO

Module ModGeneral

    Public LaunchpadExePath As String
    Public LaunchpadWorkingDir As String

    <STAThread()> _
    Sub main()

        Try

            ' Each delete swallows its own errors, so the Programs menu removal runs even when the
            ' Desktop one fails.
            ModCreateShortCut.DeleteDeskTopShortCut()
            ModCreateShortCut.DeleteProgramsMenuShortCut()

        Catch ex As Exception


        End Try

    End Sub

#Region "File and Folder Exists Functions"
    Public Function FileExists(ByVal FileFullPath As String) As Boolean
        Dim f_in As New FileInfo(FileFullPath)
        Return f_in.Exists
    End Function

    Public Function FolderExists(ByVal FolderPath As String) As Boolean
        Dim f_in As New DirectoryInfo(FolderPath)
        Return f_in.Exists
    End Function
#End Region



End Module
