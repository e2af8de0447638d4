Imports System.IO

''' <summary>
''' The main window: the archives opened so far, each shown in its viewer.
''' </summary>
Public Class frmTarget

    Private Sub cmdOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOpen.Click
        Dim dlg As New OpenFileDialog
        dlg.Filter = "Archives (*.zip;*.gz;*.cab;*.rar)|*.zip;*.gz;*.cab;*.rar|All files (*.*)|*.*"
        If dlg.ShowDialog() <> DialogResult.OK Then Exit Sub

        ' A trial shows its dialog first; only its OK opens the viewer.
        If RunTrialVersion Then
            Dim trial As New frmShowTrialDialog
            trial.ShowDialog()
            If trial.ContinueProgram = False Then Exit Sub
        End If

        lstArchives.Items.Add(dlg.FileName)
        Select Case LCase(Path.GetExtension(dlg.FileName))
            Case ".cab"
                Dim viewer As New frmExtract
                viewer.strCabFile = dlg.FileName
                viewer.Show()
            Case ".rar"
                Dim viewer As New frmRarExtract
                viewer.strRarFile = dlg.FileName
                viewer.Show()
            Case Else
                ' frmWinExtract reads .zip as zip and any other ending as gzip.
                Dim viewer As New frmWinExtract
                viewer.strWinFile = dlg.FileName
                viewer.Show()
        End Select
    End Sub

    ''' <summary>
    ''' Drops from the list each archive that is no longer on disk.
    ''' </summary>
    Public Sub refreshApplication()
        For i As Integer = lstArchives.Items.Count - 1 To 0 Step -1
            If FileExists(lstArchives.Items(i)) = False Then lstArchives.Items.RemoveAt(i)
        Next
    End Sub

    Private Sub cmdLanguage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLanguage.Click
        Dim frm As New frmLanguage
        frm.ShowDialog()
    End Sub

    Private Sub cmdSkin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSkin.Click
        Dim frm As New frmSkin
        frm.ShowDialog()
    End Sub

    Private Sub cmdLicense_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLicense.Click
        If myLicense.Activated = False Then
            Dim frm As New frmSignIn
            frm.Show()
            frm.CheckUSBDevice()
        Else
            Dim frm As New frmlicense
            frm.ShowDialog()
        End If
    End Sub
End Class
