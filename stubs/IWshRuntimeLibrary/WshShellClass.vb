' Stand-in for the Windows Script Host object model (a COM library, not to be had here): the
' user's Desktop and Programs folders, and shortcut files written in a plain readable form.
Imports System.IO

Public Class WshShellClass
    ''' <summary>
    ''' "Desktop" and "Programs"; each folder is made when missing, as Windows always has them.
    ''' </summary>
    Public ReadOnly Property SpecialFolders As Dictionary(Of String, String)
        Get
            Dim programs As String = Environment.GetFolderPath(Environment.SpecialFolder.Programs)
            If programs = "" Then programs = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Microsoft", "Windows", "Start Menu", "Programs")
            Dim folders As New Dictionary(Of String, String)
            folders("Desktop") = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
            folders("Programs") = programs
            For Each folder As String In folders.Values
                Directory.CreateDirectory(folder)
            Next
            Return folders
        End Get
    End Property

    Public Function CreateShortcut(ByVal PathLink As String) As IWshShortcut
        Return New IWshShortcut With {.FullName = PathLink}
    End Function
End Class

Public Class IWshShortcut
    Public FullName As String
    Public TargetPath As String
    Public WindowStyle As Integer
    Public Description As String
    Public WorkingDirectory As String
    Public IconLocation As String

    ''' <summary>
    ''' Writes the shortcut file, one "name=value" line a setting.
    ''' </summary>
    Public Sub Save()
        File.WriteAllLines(FullName, New String() {"TargetPath=" & TargetPath, "WindowStyle=" & WindowStyle, "Description=" & Description, "WorkingDirectory=" & WorkingDirectory, "IconLocation=" & IconLocation})
    End Sub
End Class
