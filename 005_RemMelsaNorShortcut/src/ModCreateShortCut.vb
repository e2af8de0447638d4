' Creates, checks for and deletes a Windows Script Host shortcut to the launchpad executable in
' the Desktop and Programs special folders. Each routine starts its own WshShellClass, asks it for
' the folder path by name and appends the fixed link name. The create routines read the shared
' LaunchpadExePath, so it must be set first. They report failure as False, while the delete
' routines swallow every exception and return Nothing.
Option Strict On


Imports IWshRuntimeLibrary  ' Add Reference - COM tab - "Windows Script Host Object Model"
''' <summary>
''' Every routine here builds the same "MelsaNor Launchpad.lnk" name; create, check and delete must
''' stay in step.
''' </summary>
Module ModCreateShortCut
#Region " Create ShortCut to LaunchPad on Desktop "

    ''' <summary>
    ''' Returns True only when Save completes; any exception from the COM shell or the write, for
    ''' example an unwritable folder, is caught and turned into False.
    ''' </summary>
    Public Function CreateShortCutOnDesktop() As Boolean
        Try

            Dim WshShell As WshShellClass
            Dim MyShortcut As IWshShortcut
            Dim MyFolder As String

            WshShell = New WshShellClass

            MyFolder = CStr(WshShell.SpecialFolders.Item("Desktop"))

            MyShortcut = CType(WshShell.CreateShortcut(MyFolder & "\MelsaNor Launchpad.lnk"), IWshShortcut)

            With MyShortcut
                .TargetPath = LaunchpadExePath
                ' In Windows Script Host, style 1 opens the target in a normal window.
                .WindowStyle = 1
                .Description = "MelsaNor"
                .WorkingDirectory = MyFolder
                ' The trailing index 0 selects the first icon embedded in the executable.
                .IconLocation = LaunchpadExePath & ", 0"
                .Save()
            End With

            MyShortcut = Nothing
            WshShell = Nothing

            Return True

        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Checks only the Desktop link and catches nothing, so a failure to start the COM shell
    ''' reaches the caller.
    ''' </summary>
    Public Function IsShortcutExtant() As Boolean

        Dim WshShell As WshShellClass
        Dim MyFolder As String

        WshShell = New WshShellClass
        MyFolder = CStr(WshShell.SpecialFolders.Item("Desktop"))
        WshShell = Nothing

        If System.IO.File.Exists(MyFolder & "\MelsaNor Launchpad.lnk") Then
            Return True
        Else
            Return False
        End If
    End Function
#End Region

#Region " Create ShortCut to LaunchPad on Programs Menu "

    Public Function CreateShortCutOnProgramsMenu() As Boolean
        Try

            Dim WshShell As WshShellClass
            Dim MyShortcut As IWshShortcut
            Dim MyFolder As String

            WshShell = New WshShellClass

            MyFolder = CStr(WshShell.SpecialFolders.Item("Programs"))

            MyShortcut = CType(WshShell.CreateShortcut(MyFolder & "\MelsaNor Launchpad.lnk"), IWshShortcut)

            With MyShortcut
                .TargetPath = LaunchpadExePath
                .WindowStyle = 1
                .Description = "MelsaNor"
                .WorkingDirectory = MyFolder
                .IconLocation = LaunchpadExePath & ", 0"
                .Save()
            End With

            MyShortcut = Nothing
            WshShell = Nothing

            Return True

        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Declared As Object but never returns a value, so callers get Nothing; File.Delete raises no
    ''' error for a missing link, and other failures are dropped.
    ''' </summary>
    Function DeleteProgramsMenuShortCut() As Object
        Try

            Dim WshShell As WshShellClass

            Dim MyFolder As String

            WshShell = New WshShellClass

            MyFolder = CStr(WshShell.SpecialFolders.Item("Programs"))

            System.IO.File.Delete(MyFolder & "\MelsaNor Launchpad.lnk")

            WshShell = Nothing

        Catch ex As Exception

        End Try
    End Function


#End Region

#Region " Delete ShortCuts from Desktop "

    ''' <summary>
    ''' Same steps and silent error handling as the Programs menu delete, applied to the Desktop
    ''' folder.
    ''' </summary>
    Function DeleteDeskTopShortCut() As Object
        Try

            Dim WshShell As WshShellClass

            Dim MyFolder As String

            WshShell = New WshShellClass

            MyFolder = CStr(WshShell.SpecialFolders.Item("Desktop"))

            System.IO.File.Delete(MyFolder & "\MelsaNor Launchpad.lnk")

            WshShell = Nothing

        Catch ex As Exception

        End Try
    End Function

#End Region

End Module
