''' <summary>
''' Takes a licence key and activates it through myLicense.
''' </summary>
Public Class frmSignIn

    ''' <summary>
    ''' frmstatus1 shows while the activation runs; the form closes once it succeeds.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        myLicense.TempLicenseKey = Trim(txtLicenseKey.Text)
        Dim status As New frmstatus1
        status.Show()
        status.Refresh()
        Dim result As Integer = myLicense.ActivateLicense()
        status.Close()
        If result = 1 Then Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' A licence is not activated on a USB device: when the program's drive is one, says so and
    ''' closes the form.
    ''' </summary>
    Public Sub CheckUSBDevice()
        Dim USBDevice As New USB_Serial
        If USBDevice.CheckIsUSB(Microsoft.VisualBasic.Left(Application.StartupPath, 1) & ":") Then
            MsgBox(LoadLicString(595), MsgBoxStyle.Exclamation, LoadLicString(300))
            Me.Close()
        End If
    End Sub
End Class
