''' <summary>
''' Fills the caption and label from strings 302 and 500 (replacing %username with szUserName),
''' keeping designer text when a string is blank, then sets a bold font sized by szLangid.
''' </summary>
Public Class frmProgress

    Private Sub frmProgress_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadCaption()
    End Sub

    Private Sub LoadCaption()
        ' Any failing step is skipped, so the form still opens with whatever was set before it.
        On Error Resume Next
        If Trim(LoadAString(302)) <> "" Then
            Me.Text = LoadAString(302)
        End If
        If Trim(LoadAString(500)) <> "" Then
            Me.lbcaption.Text = Replace(LoadAString(500), "%username", szUserName, 1, -1, CompareMethod.Text)
        End If
        Select Case szLangid
            ' These two language ids get the DEFAULT_FONTSIZE_9 font; every other id gets
            ' DEFAULT_FONTSIZE_8.
            Case "0804", "0404"
                Me.lbcaption.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_9, FontStyle.Bold)
            Case Else
                Me.lbcaption.Font = New Font(DEFAULT_FONT, DEFAULT_FONTSIZE_8, FontStyle.Bold)
        End Select

    End Sub
End Class
