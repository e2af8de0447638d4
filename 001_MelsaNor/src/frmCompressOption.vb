Imports System.Threading

Public Class frmCompressOption

    ''' <summary>
    ''' Both compress options share the same path: hide this form, start ModGeneral.ShowNotice on
    ''' its own thread, clear the old report rows, compress each path, wait briefly for the loading
    ''' flag, then show the report. Any exception is caught and shown in a message box.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            If rbCompress.Checked Then
                ModGeneral.frmCompressOption1.Hide()
                ' ShowNotice runs on a separate thread so it can be displayed while the
                ' compression loop below blocks this handler.
                Dim progressThread As New System.Threading.Thread(AddressOf ModGeneral.ShowNotice)
                progressThread.Start()
                Application.DoEvents()
                'Call clear report if listview contain some files
                If ModGeneral.frm_report.ListView1.Items.Count > 0 Then
                    ModGeneral.frm_report.ListView1.Items.Clear() 'Clear listview1
                End If
                Dim i As Integer
                ' Indexing starts at 1, so arrPath(0) is never compressed. If the upper bound is
                ' 0, nothing is compressed.
                For i = 1 To ModGeneral.arrPath.GetUpperBound(0)
                    ModCompress.CompressWithoutPassword(ModGeneral.arrPath(i))
                Next
                'Wait until compress function complete process that fire event to show report
                If ModGeneral.ProgressCompressLoading = False Then
                    Dim j As Integer
                    For j = 1 To 5
                        System.Threading.Thread.Sleep(1000) 'Delay 1 second
                        If ModGeneral.ProgressCompressLoading = True Then
                            Exit For
                        End If
                    Next
                End If
                ' The flag is set after the wait whether or not ProgressCompressLoading ever
                ' became True.
                ModGeneral.boolCompressProgress = True
                ' The report dialog opens only when compression added rows to the list, so an
                ' empty result shows nothing.
                If ModGeneral.frm_report.ListView1.Items.Count > 0 Then
                    ModGeneral.frm_report.ShowDialog()
                End If
            End If
            If rbCompressPassword.Checked Then
                ' A blank password shows an alert and returns before the form is hidden or closed,
                ' so the user can type one and press OK again.
                If txtPassword.Text = "" Then
                    MsgBox("Alert! PLease key in the password!", MsgBoxStyle.Exclamation, "Alert")
                    Return
                Else
                    ModGeneral.frmCompressOption1.Hide()
                    ' The password is saved in the shared ModGeneral.strPassword before the
                    ' compression loop starts.
                    ModGeneral.strPassword = txtPassword.Text
                    Dim progressThread As New System.Threading.Thread(AddressOf ModGeneral.ShowNotice)
                    progressThread.Start()
                    Application.DoEvents()
                    'Call clear report if listview contain some files
                    If ModGeneral.frm_report.ListView1.Items.Count > 0 Then
                        ModGeneral.frm_report.ListView1.Items.Clear() 'Clear listview1
                    End If
                    Dim i As Integer
                    For i = 1 To ModGeneral.arrPath.GetUpperBound(0)
                        ModCompress.CompressWithPassword(ModGeneral.arrPath(i))
                    Next
                    'Wait until compress function complete process that fire event to show report
                    If ModGeneral.ProgressCompressLoading = False Then
                        Dim j As Integer
                        For j = 1 To 5
                            System.Threading.Thread.Sleep(1000) 'Delay 1 second
                            If ModGeneral.ProgressCompressLoading = True Then
                                Exit For
                            End If
                        Next
                    End If
                    ModGeneral.boolCompressProgress = True
                    If ModGeneral.frm_report.ListView1.Items.Count > 0 Then
                        ModGeneral.frm_report.ShowDialog()
                    End If
                End If
            End If

            ' The form is closed whichever branch ran, and also when neither option is checked.
            ModGeneral.frmCompressOption1.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Choosing plain compression disables the password box but leaves any text already in it.
    ''' </summary>
    Private Sub rbCompress_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbCompress.Click
        txtPassword.Enabled = False
    End Sub

    ''' <summary>
    ''' Choosing the password option wipes any earlier password and puts the cursor in the box.
    ''' </summary>
    Private Sub rbCompressPassword_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbCompressPassword.Click
        txtPassword.Clear()
        txtPassword.Enabled = True
        txtPassword.Focus()
    End Sub

    ''' <summary>
    ''' The form is kept above other windows and centred each time it loads, and its captions are
    ''' then localised.
    ''' </summary>
    Private Sub frmCompressOption_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = True
        Me.WindowState = FormWindowState.Normal
        Me.StartPosition = FormStartPosition.CenterScreen
        LoadCaption()
    End Sub
    ''' <summary>
    ''' Each resource string replaces a caption only when it is not blank after trimming; otherwise
    ''' the designer text stays. Every string is loaded twice, once for the test and once for the
    ''' assignment.
    ''' </summary>
    Private Sub LoadCaption()
        If Trim(ModLoadResLicense.LoadAString(131)) <> "" Then Me.Text = ModLoadResLicense.LoadAString(131)
        If Trim(ModLoadResLicense.LoadAString(593)) <> "" Then Label1.Text = ModLoadResLicense.LoadAString(593)
        If Trim(ModLoadResLicense.LoadAString(132)) <> "" Then rbCompress.Text = ModLoadResLicense.LoadAString(132)
        If Trim(ModLoadResLicense.LoadAString(133)) <> "" Then rbCompressPassword.Text = ModLoadResLicense.LoadAString(133)
        If Trim(ModLoadResLicense.LoadAString(134)) <> "" Then btnOK.Text = ModLoadResLicense.LoadAString(134)
        If Trim(ModLoadResLicense.LoadAString(135)) <> "" Then btnCancel.Text = ModLoadResLicense.LoadAString(135)

    End Sub
End Class
