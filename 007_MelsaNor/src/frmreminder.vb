''' <summary>
''' Shows how many trial days remain and lets the user continue in trial mode, enter a key, buy, or
''' quit. On load, LoadCaption fills the captions from localized string lookups, and each control
''' keeps its designer text when its lookup comes back blank. The remaining days are then derived
''' from trialCheckTrialPeriod and maxTrialDay. The trial and key buttons set the shared flags
''' RunTrialVersion and boolIn, close this form, and open the next form in the flow.
''' </summary>
Public Class frmreminder
    Private Sub frmreminder_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim tmp As String
        Call LoadCaption()

        ' The returned value is treated as days already used. A negative result, or one at or past
        ' maxTrialDay, shows zero in red and disables the trial button. For example, if
        ' maxTrialDay were 30, a result of 12 shows 18 while 30 or -1 shows 0.
        NumDayTrial = trialCheckTrialPeriod()

        If NumDayTrial >= maxTrialDay Or NumDayTrial < 0 Then
            NumDayTrial = 0
            cmdTesting.Enabled = False
            lbTrialPeriod.ForeColor = Color.Red
        Else
            NumDayTrial = maxTrialDay - NumDayTrial
            lbTrialPeriod.ForeColor = Color.Black
            cmdTesting.Enabled = True
        End If

        tmp = LoadLicString(596)

        ' A blank lookup falls back to the English template, and the %NumDayTrial placeholder is
        ' replaced with the remaining count.
        If Trim(tmp) = "" Then tmp = "You have %NumDayTrial days remaining in your free trial period."
        lbTrialPeriod.Text = Replace(tmp, "%NumDayTrial", NumDayTrial)

    End Sub

    Private Sub cmdTesting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTesting.Click
        ' Errors are skipped, so a failure while closing or while opening frmTarget produces no
        ' message.
        On Error Resume Next

        RunTrialVersion = True
        boolIn = True
        Me.Close()

        ' The new form is kept in the shared mainFrmTarget variable rather than a local one.
        mainFrmTarget = New frmTarget()
        mainFrmTarget.Show()

    End Sub

    Private Sub cmdKey_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKey.Click
        On Error Resume Next

        boolIn = False
        Me.Close()
        Dim frm As New frmSignIn
        frm.Show()
        ' CheckUSBDevice runs only after Show, so the sign-in form is already visible while the
        ' check runs.
        frm.CheckUSBDevice()

    End Sub

    Private Sub cmdBuy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBuy.Click
        On Error Resume Next
        Dim tmp As String

        Me.Cursor = Cursors.WaitCursor

        ' Resource 1002 holds the purchase target handed to FileExecute. If it is blank, the
        ' cursor is restored and a warning box is shown (48 is the exclamation style) before
        ' leaving.
        tmp = LoadResString(1002)
        If Trim(tmp) = "" Then
            Me.Cursor = Cursors.Default
            MsgBox(LoadLicString(515), 48, LoadLicString(301))
            Exit Sub
        End If

        FileExecute(tmp, "")
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' End stops the whole application at once, without the normal form closing sequence.
    ''' </summary>
    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click

        End

    End Sub

    ''' <summary>
    ''' lbTerm gets maxTrialDay substituted into its %NumDayTrial placeholder. The version label is
    ''' read from the file version of the running assembly.
    ''' </summary>
    Private Sub LoadCaption()
        On Error Resume Next

        If Trim(LoadLicString(308)) <> "" Then Me.Text = LoadLicString(308)

        lblVersion.Text = "Version " & FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileVersion
        lblTitle.Text = LoadResString(998)
        If Trim(LoadLicString(510)) <> "" Then lbTrial.Text = LoadLicString(510)
        If Trim(LoadLicString(526)) <> "" Then lbTerm.Text = Replace(LoadLicString(526), "%NumDayTrial", maxTrialDay)
        If Trim(LoadLicString(529)) <> "" Then lbTerm1.Text = LoadLicString(529)
        If Trim(LoadLicString(530)) <> "" Then lbTerm2.Text = LoadLicString(530)
        If Trim(LoadLicString(531)) <> "" Then lbTerm3.Text = LoadLicString(531)
        If Trim(LoadLicString(500)) <> "" Then lblDisclaimer.Text = LoadLicString(500)
        If Trim(LoadLicString(116)) <> "" Then cmdBuy.Text = LoadLicString(116)
        If Trim(LoadLicString(117)) <> "" Then cmdKey.Text = LoadLicString(117)
        If Trim(LoadLicString(102)) <> "" Then cmdExit.Text = LoadLicString(102)
        If Trim(LoadLicString(118)) <> "" Then cmdTesting.Text = LoadLicString(118)

        ' The two listed szLangid values get the size-9 font, and every other language gets size 8
        ' on the same controls.
        Select Case szLangid
            Case "0804", "0404"
                lbTrial.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                lbTrial.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                lbTerm.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                lbTerm1.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                lbTerm2.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                lbTerm3.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                lblDisclaimer.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                cmdBuy.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                cmdKey.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                cmdExit.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                cmdTesting.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
            Case Else
                lbTrial.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                lbTerm.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                lbTerm1.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                lbTerm2.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                lbTerm3.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                lblDisclaimer.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                cmdBuy.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                cmdKey.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                cmdExit.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                cmdTesting.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
        End Select

    End Sub

    Private Sub frmreminder_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
    End Sub

End Class
