''' <summary>
''' Asks an archive's password for InputBoxPassword: OK leaves the typed text in szZipPass, Cancel
''' leaves "".
''' </summary>
Public Class frmPassword

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        szZipPass = txtPassword.Text
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        szZipPass = ""
        Me.Close()
    End Sub
End Class
