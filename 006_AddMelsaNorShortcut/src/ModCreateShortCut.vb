' Creates, checks for and deletes a "MelsaNor Launchpad.lnk" shortcut in the user's Desktop and
' Programs (Start menu) folders through the Windows Script Host shell object. Each method looks up
' its folder afresh from SpecialFolders, so calls share no state except the module-level
' LaunchpadExePath and LaunchpadWorkingDir. The create methods read both of these, so they must be
' set first, as main does. Creation reports success as a Boolean, while deletion swallows every
' error.
#Region " Directives "

Imports IWshRuntimeLibrary

#End Region

Module ModCreateShortCut

#Region " CreateShortCutOnDesktop "

    Public Function CreateShortCutOnDesktop() As Boolean
        Try
            Dim MyShell As New WshShellClass()
            Dim DeskTopFolder As String = MyShell.SpecialFolders.Item("Desktop")
            Dim MyShortCut As IWshShortcut
            ' CreateShortcut only builds the shortcut object in memory; nothing is written until
            ' Save, and an existing link of the same name is overwritten.
            MyShortCut = MyShell.CreateShortcut(DeskTopFolder & "\MelsaNor Launchpad.lnk")
            With MyShortCut
                .TargetPath = LaunchpadExePath
                ' WindowStyle 1 opens the target in a normal window.
                .WindowStyle = 1
                .Description = "MelsaNor"
                .WorkingDirectory = LaunchpadWorkingDir
                ' The ", 0" suffix selects the first icon embedded in the target executable.
                .IconLocation = LaunchpadExePath & ", 0"
                .Save()
            End With
            MyShell = Nothing
            Return True
        Catch ex As Exception
            ' Any failure, such as an unwritable folder or an unset path, returns False instead of
            ' raising.
            Return False
        End Try
    End Function

#End Region

#Region " IsShortcutExtant "

    ''' <summary>
    ''' Only the Desktop is checked; a shortcut on the Programs menu does not count.
    ''' </summary>
    Public Function IsShortcutExtant() As Boolean
        Dim MyShell As New WshShellClass()
        Dim DeskTopFolder As String = MyShell.SpecialFolders.Item("Desktop")
        MyShell = Nothing
        If System.IO.File.Exists(DeskTopFolder & "\" & "MelsaNor Launchpad.lnk") Then
            Return True
        Else
            Return False
        End If
    End Function

#End Region

#Region " CreateShortCutOnProgramsMenu "

    Public Function CreateShortCutOnProgramsMenu() As Boolean
        Try
            Dim MyShell As New WshShellClass()
            Dim ProgramsFolder As String = MyShell.SpecialFolders.Item("Programs")
            Dim MyShortCut As IWshShortcut
            MyShortCut = MyShell.CreateShortcut(ProgramsFolder & "\MelsaNor Launchpad.lnk")
            With MyShortCut
                .TargetPath = LaunchpadExePath
                .WindowStyle = 1
                .Description = "MelsaNor"
                .WorkingDirectory = LaunchpadWorkingDir
                .IconLocation = LaunchpadExePath & ", 0"
                .Save()
            End With
            MyShell = Nothing
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

#End Region

#Region " DeleteProgramsMenuShortCut "

    Public Function DeleteProgramsMenuShortCut() As Object
        Try
            Dim MyShell As New WshShellClass()
            Dim ProgramsFolder As String = MyShell.SpecialFolders.Item("Programs")
            ' File.Delete does not throw when the link is already absent, so the Catch only
            ' absorbs real failures such as denied access.
            System.IO.File.Delete(ProgramsFolder & "\MelsaNor Launchpad.lnk")
            MyShell = Nothing
        Catch ex As Exception
        End Try
    End Function

#End Region

#Region " DeleteDeskTopShortCut "

    Public Function DeleteDeskTopShortCut() As Object
        Try
            Dim MyShell As New WshShellClass()
            Dim DeskTopFolder As String = MyShell.SpecialFolders.Item("Desktop")
            System.IO.File.Delete(DeskTopFolder & "\MelsaNor Launchpad.lnk")
            MyShell = Nothing
        Catch ex As Exception
        End Try
    End Function

#End Region

End Module
