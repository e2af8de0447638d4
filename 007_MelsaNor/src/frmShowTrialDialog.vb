' Shows a trial-period dialog with localized captions and fonts, and records in ContinueProgram
' whether the caller should keep running. On load, a caption replaces the designer text only when
' its license string is not blank. The key button hides the form, then opens a sign-in form or a
' license form depending on activation state. The buy button launches a target read from
' resources. Only the OK button sets ContinueProgram to True.
Option Strict Off
Option Explicit On
Public Class frmShowTrialDialog
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Read by the caller after the dialog closes; any close other than OK, including the window's
    ''' close box, leaves it False.
    ''' </summary>
    Public ContinueProgram As Boolean = False
    Private Sub frmShowTrialDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadCaption()
    End Sub
    Private Sub LoadCaption()

        ' A failing string lookup or control update is skipped, so the remaining captions still
        ' load.
        On Error Resume Next

        If Trim(LoadLicString(308)) <> "" Then Me.Text = LoadLicString(308)
        If Trim(LoadLicString(510)) <> "" Then Me.lbTrial.Text = LoadLicString(510)
        ' Substitutes the trial day count for the %NumDayTrial placeholder.
        If Trim(LoadLicString(597)) <> "" Then Me.lbTerm.Text = Replace(LoadLicString(597), "%NumDayTrial", NumDayTrial)
        ' Shifts the item number down by one, e.g. "2." becomes "1."; Replace changes every
        ' occurrence of "2." in the string.
        If Trim(LoadLicString(530)) <> "" Then Me.lbTerm2.Text = Replace(LoadLicString(530), "2.", "1.")
        If Trim(LoadLicString(531)) <> "" Then Me.lbTerm3.Text = Replace(LoadLicString(531), "3.", "2.")

        If Trim(LoadLicString(116)) <> "" Then Me.cmdBuy.Text = LoadLicString(116)
        If Trim(LoadLicString(117)) <> "" Then Me.cmdKey.Text = LoadLicString(117)
        If Trim(LoadLicString(100)) <> "" Then Me.cmdOK.Text = LoadLicString(100)

        ' These two language IDs get the size-9 font; every other language gets size 8.
        Select Case szLangid
            Case "0804", "0404"  'Chinese
                Me.lbTrial.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                Me.lbTerm.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                Me.lbTerm2.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                Me.lbTerm3.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                Me.cmdBuy.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                Me.cmdKey.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
                Me.cmdOK.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
            Case Else
                Me.lbTrial.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                Me.lbTerm.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                Me.lbTerm2.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                Me.lbTerm3.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                Me.cmdBuy.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                Me.cmdKey.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
                Me.cmdOK.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
        End Select
    End Sub

    Private Sub cmdKey_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdKey.Click
        On Error Resume Next
        boolIn = True
        Me.Hide()
        If myLicense.Activated = False Then
            Dim objFrmSignIn As New frmSignIn
            objFrmSignIn.ShowDialog()
            ' Runs only after the sign-in dialog has been closed, because ShowDialog blocks until
            ' then.
            objFrmSignIn.CheckUSBDevice()
            objFrmSignIn.TopMost = True
        Else
            Dim frmlic As New frmlicense
            frmlic.ShowDialog()
        End If
        ' Set regardless of what happened in either dialog.
        ContinueProgram = False
        Me.Close()
    End Sub

    Private Sub cmdBuy_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBuy.Click
        On Error Resume Next

        Me.Cursor = Cursors.WaitCursor
        Dim strVARPer As String
        strVARPer = LoadResString(1002)
        ' With no target, a warning (style 48, exclamation) is shown and the dialog stays open.
        If Trim(strVARPer) = "" Then
            MsgBox(LoadLicString(515), 48, LoadLicString(301))
        Else
            ContinueProgram = False
            FileExecute(strVARPer, "")
            Me.Close()
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        ContinueProgram = True
        Me.Close()
    End Sub
End Class
