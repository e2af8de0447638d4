Public Class frmProgressExtract
    Dim ProgressVal As Integer = 1

    Private Sub frmProgressExtract_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' If extraction already finished, the first tick closes the form: under Mono, a Close
        ' during Load leaves it among the open forms, and myzip.exe would not end.
        If boolExtractProgress = True Then
            Me.Timer1.Enabled = True
            Exit Sub
        End If
        Application.DoEvents()
        Me.PanelProgressBar.Visible = True
        Me.Timer1.Enabled = True
        Application.DoEvents()
    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Disabled so DoEvents cannot re-enter this tick.
        Me.Timer1.Enabled = False
        If boolExtractProgress = True Then
            ' Ticks on until the close takes: under Mono, a dialog shown modally on another
            ' thread keeps this form disabled, and Close does nothing meanwhile.
            Me.Timer1.Enabled = True
            Me.Close()
            Exit Sub
        End If
        Application.DoEvents()
        ProgressVal = ProgressVal + 2
        ' Width 336: steps 1, 3 … 335, then wraps to 1.
        If ProgressVal > PanelProgressBar.Width Then
            ProgressVal = 1
        End If
        Me.LabelProgressBar.Left = ProgressVal
        Me.Timer1.Enabled = True
    End Sub
End Class
