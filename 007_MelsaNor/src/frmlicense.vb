''' <summary>
''' Shows the licence key the product is activated with.
''' </summary>
Public Class frmlicense

    Private Sub frmlicense_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtLicenseKey.Text = myLicense.LicenseKey
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Me.Close()
    End Sub
End Class
