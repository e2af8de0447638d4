' Stand-in for the VistaElevate library (Windows' UAC check), which is not to be had here.
Public Class Class1
    ''' <summary>
    ''' 1 where UAC is on (Windows NT 6 or later with EnableLUA set), else 0.
    ''' </summary>
    Public Function GetVistaUAC() As Integer
        If Environment.OSVersion.Platform <> PlatformID.Win32NT OrElse Environment.OSVersion.Version.Major < 6 Then Return 0
        Dim lua As Object = Microsoft.Win32.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\Policies\System", "EnableLUA", 0)
        If lua IsNot Nothing AndAlso CInt(lua) <> 0 Then Return 1
        Return 0
    End Function
End Class
