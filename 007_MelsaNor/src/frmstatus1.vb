' Status window that sets its localized title and description on load, then repaints and processes
' pending messages so the text is drawn at once.
Option Strict Off
Option Explicit On
Public Class frmstatus1
	Inherits System.Windows.Forms.Form
	
	
	Private Sub frmstatus1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
        
		LoadCaption()
		Me.Refresh()
		System.Windows.Forms.Application.DoEvents()
	End Sub
	
	Private Sub LoadCaption()
        On Error Resume Next

        If Trim(LoadLicString(310)) <> "" Then Me.Text = LoadLicString(310)
        If Trim(LoadLicString(579)) <> "" Then Me.lbdesc.Text = LoadLicString(579)
	End Sub
	
    
End Class
