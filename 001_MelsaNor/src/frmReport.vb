' Report dialog whose captions come from localized strings when it loads; the Close button simply
' closes the form.
Option Strict Off
Option Explicit On
Public Class frmReport
    Inherits System.Windows.Forms.Form

	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub

	Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
		Me.Close()
	End Sub

    Private Sub frmReport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadCaption()
    End Sub

    ''' <summary>
    ''' Each string is fetched twice, once to test it and once to assign it.
    ''' </summary>
    Private Sub LoadCaption()

        With Me
            ' A caption keeps its designer text when its string is blank or whitespace, so a
            ' missing translation never empties it.
            If Trim(LoadAString(137)) <> "" Then .Text = LoadAString(137)
            If Trim(LoadAString(594)) <> "" Then Label1.Text = LoadAString(594)
            If Trim(LoadAString(595)) <> "" Then Label2.Text = LoadAString(595)
            If Trim(LoadAString(596)) <> "" Then Label3.Text = LoadAString(596)
            If Trim(LoadAString(598)) <> "" Then Label4.Text = LoadAString(598)
            If Trim(LoadAString(599)) <> "" Then Label5.Text = LoadAString(599)
            If Trim(LoadAString(597)) <> "" Then Label6.Text = LoadAString(597)
            If Trim(LoadAString(104)) <> "" Then btnClose.Text = LoadAString(104)
        End With

    End Sub

End Class
