' Lets the user choose between no skin and one of the .skf files in the Skins folder under the
' startup path, and saves that choice to the SkinFile key of Setting.ini. On load it fills the
' combo box, reads the stored path and selects the skin option only when that file exists. The
' radio button handler keeps the combo box enabled only while the skin option is checked. OK
' writes "Skins\" plus the chosen name, then shows a localized message and closes the form.
Option Strict Off
Option Explicit On
Public Class frmSkin
	Inherits System.Windows.Forms.Form
	
	
	Private Sub frmSkin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Dim skinfile, skinfull As String
		Dim bFoundSkin As Boolean
		
		' The stored value is relative to the startup folder, for example "Skins\blue.skf", which
		' matches the form that cmdOK_Click writes.
		skinfile = ReadINI("Skin", "SkinFile", "", System.Windows.Forms.Application.StartupPath & "\Setting.ini")
		bFoundSkin = False
		
		LoadCaption()
		
		Try
			For Each skinfull In System.IO.Directory.GetFiles(System.Windows.Forms.Application.StartupPath & "\Skins", "*.skf")
				ComboBox1.Items.Add(System.IO.Path.GetFileName(skinfull))
			Next 
			
			If Trim(skinfile) <> "" Then
				skinfull = System.Windows.Forms.Application.StartupPath & "\" & skinfile
				If FileExists(skinfull) Then
					bFoundSkin = True
				End If
			End If
			
			' If a saved path's file is gone, the form falls back to the no-skin option with the
			' combo box disabled.
			If bFoundSkin Then
				RadioButtonSkin.Checked = True
				ComboBox1.Text = System.IO.Path.GetFileName(skinfull)
			Else
				RadioButtonNoSkin.Checked = True
				
				ComboBox1.Enabled = False
			End If
			
		Catch exp As Exception
		End Try
		
		
	End Sub
	
	Private Sub RadioButtonSkin_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonSkin.CheckedChanged
		If RadioButtonSkin.Checked Then
			ComboBox1.Enabled = True
		Else
			ComboBox1.Enabled = False
		End If
	End Sub
	
	Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Try
			
			Dim selectskin As String = ""
			
			' When no skin is chosen, selectskin stays empty, so the bare folder prefix "Skins\"
			' is what gets written.
			If RadioButtonSkin.Checked Then
				If Trim(ComboBox1.Text) = "" Then
                    MsgBox("Please select a program skin before proceed.", MsgBoxStyle.Critical)
                    Exit Sub
                Else
                    selectskin = ComboBox1.Text
                End If
            End If

            WriteINI("Skin", "SkinFile", "Skins\" & selectskin, System.Windows.Forms.Application.StartupPath & "\Setting.ini")


            MsgBox(LoadLicString(593), MsgBoxStyle.Information)
            Me.Close()
        Catch exp As Exception
        End Try
		
	End Sub
	
	Private Sub LoadCaption()

        ' Each caption is replaced only when its localized string is non-blank, so the designer
        ' text stays otherwise.
        If Trim(LoadLicString(590)) <> "" Then Me.Text = LoadLicString(590)
        If Trim(LoadLicString(591)) <> "" Then Me.RadioButtonNoSkin.Text = LoadLicString(591)
        If Trim(LoadLicString(592)) <> "" Then Me.RadioButtonSkin.Text = LoadLicString(592)
        If Trim(LoadLicString(100)) <> "" Then Me.cmdOK.Text = LoadLicString(100)
        If Trim(LoadLicString(101)) <> "" Then Me.cmdCancel.Text = LoadLicString(101)

        ' Language ids "0804" and "0404" use the 9-point size, and every other id uses the 8-point
        ' size.
        Select Case szLangid  
            Case "0804", "0404"
                RadioButtonNoSkin.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                RadioButtonSkin.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                cmdCancel.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
                cmdOK.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Regular)
            Case Else
                RadioButtonNoSkin.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                RadioButtonSkin.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                cmdCancel.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
                cmdOK.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Regular)
        End Select

	End Sub
	
	Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
	End Sub
End Class
