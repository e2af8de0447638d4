''' <summary>
''' Trial-period notice that, on load, fills its captions from license strings, keeping designer
''' text where a string is blank, and substitutes NumDayTrial for %NumDayTrial in the term text,
''' with an English fallback. Language ids 0804 and 0404 get DEFAULT_FONTSIZE_9 fonts, and all
''' others get DEFAULT_FONTSIZE_8. Running after LoadCaption, the expiry check turns the term text
''' red and puts string 102 on OK in place of string 100 when NumDayTrial is zero or less. The key
''' button launches myzip.exe from the startup folder, sets the public CloseProgram flag and exits
''' the application, while OK only closes the form and leaves CloseProgram False. On Error Resume
''' Next skips failing steps in both routines.
''' </summary>
Public Class frmShowTrialRightClick
	Inherits System.Windows.Forms.Form

	Public CloseProgram As Boolean = False

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

	Private Sub frmShowTrialDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
		
		Call LoadCaption()
		Me.WindowState = FormWindowState.Normal

		If NumDayTrial > 0 Then lbTerm.ForeColor = Color.Black Else lbTerm.ForeColor = Color.Red : cmdOK.Text = LoadLicString(102)

	End Sub

	Private Sub LoadCaption()
		On Error Resume Next
		If Trim(LoadLicString(308)) <> "" Then Me.Text = LoadLicString(308)
		If Trim(LoadLicString(510)) <> "" Then lbTrial.Text = LoadLicString(510)

		Dim strTerm As String = LoadLicString(597)
		If Trim(strTerm) = "" Then strTerm = "This software is for evaluation purposes only and you have %NumDayTrial days remaining in your free trial period."
		lbTerm.Text = Replace(strTerm, "%NumDayTrial", NumDayTrial)

		If Trim(LoadLicString(598)) <> "" Then lbTerm2.Text = LoadLicString(598)
		If Trim(LoadLicString(599)) <> "" Then cmdKey.Text = LoadLicString(599)
		If Trim(LoadLicString(100)) <> "" Then cmdOK.Text = LoadLicString(100)

		Select Case szLangid
			Case "0804", "0404"

				lbTrial.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
				lbTerm.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
				lbTerm2.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
				cmdKey.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)
				cmdOK.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9)

			Case Else
				lbTrial.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
				lbTerm.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
				lbTerm2.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
				cmdKey.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)
				cmdOK.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8)

		End Select

	End Sub
	Private Sub cmdKey_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKey.Click
		On Error Resume Next
		Dim strCmd As String = Application.StartupPath & "\myzip.exe"
		System.Diagnostics.Process.Start(strCmd)
		CloseProgram = True
		Application.Exit()
		Me.Close()
	End Sub
	Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Me.Close()
	End Sub
End Class
