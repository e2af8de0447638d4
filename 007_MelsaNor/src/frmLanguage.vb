' Lets the user choose an interface language from the lang*.resx files beside the executable. On
' load, captions and fonts follow the current language, then the list is filled and the current
' language is preselected by matching its code against each entry's first four characters. OK
' applies the chosen code, then closes.
Imports System.IO

Public Class frmLanguage

	Private Sub frmLanguage_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

		Call LoadCaption()
		Call LoadLanguage()

	End Sub

	Private Sub LoadResFile()

		' Errors are ignored here, so a failing file is skipped and the list may be partial.
		On Error Resume Next
		Dim szRes As String
		Dim cFiles As Integer
		Dim resFiles() As String = Directory.GetFiles(Application.StartupPath, "lang*.resx")
		For cFiles = 0 To resFiles.Length - 1
			szRes = resFiles(cFiles)
			cblcid.Items.Add(Load999String(szRes))
		Next

	End Sub

	Private Sub LoadLanguage()

		Call LoadResFile()

		' FindIndex gives -1 when nothing matches, leaving no entry selected.
		cblcid.SelectedIndex = FindIndex(GetLanguage)

	End Sub

	Private Function FindIndex(ByVal slcid As String) As Integer

		On Error GoTo L0
		FindIndex = -1
		If cblcid.Items.Count > 0 Then
			Dim i As Integer
			For i = 0 To cblcid.Items.Count - 1
				' The loop never exits early, so with duplicate codes the last matching entry
				' wins.
				If slcid = Microsoft.VisualBasic.Left(cblcid.Items(i), 4) Then
					FindIndex = i
				End If
			Next i
		End If

L0:

	End Function

	Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click


		If cblcid.SelectedIndex = -1 Then
			MsgBox(LoadLicString(585), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, LoadLicString(300))
		Else
			Dim iso As String = Microsoft.VisualBasic.Left(cblcid.Items(cblcid.SelectedIndex), 4)
			' If the langfile resource is missing, the language stays unchanged, yet the message
			' still shows and the form closes.
			If FileExists(Application.StartupPath + "\" + "langfile" + iso + ".resx") Then
				szLangid = iso
				SetLanguage(iso)
			End If
			MsgBox(LoadLicString(586), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, LoadLicString(583))
			Me.Close()
		End If
	End Sub

	Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
		Me.Close()
	End Sub

	Private Sub LoadCaption()

		If Trim(LoadLicString(584)) <> "" Then Me.Text = LoadLicString(584)
		If Trim(LoadLicString(583)) <> "" Then lblLanguage.Text = LoadLicString(583)
		If Trim(LoadLicString(100)) <> "" Then cmdOK.Text = LoadLicString(100)
		If Trim(LoadLicString(101)) <> "" Then cmdCancel.Text = LoadLicString(101)

		' Codes "0804" and "0404" get the size-9 font; every other code gets size 8.
		Select Case szLangid
			Case "0804", "0404"
				lblLanguage.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
				cmdCancel.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
				cmdOK.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
			Case Else
				lblLanguage.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
				cmdCancel.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
				cmdOK.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
		End Select

	End Sub

End Class
