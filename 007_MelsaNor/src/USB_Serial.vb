''' <summary>
''' Tells whether a drive is a removable (USB) device, so that a licence is not carried away on one.
''' </summary>
Public Class USB_Serial
    ''' <summary>
    ''' drive is like "E:"; False where the drive cannot be read.
    ''' </summary>
    Public Function CheckIsUSB(ByVal drive As String) As Boolean
        Try
            Return New IO.DriveInfo(drive).DriveType = IO.DriveType.Removable
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class
