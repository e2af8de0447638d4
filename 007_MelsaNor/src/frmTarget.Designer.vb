<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTarget
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lstArchives = New System.Windows.Forms.ListBox
        Me.cmdOpen = New System.Windows.Forms.Button
        Me.cmdLanguage = New System.Windows.Forms.Button
        Me.cmdSkin = New System.Windows.Forms.Button
        Me.cmdLicense = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lstArchives
        '
        Me.lstArchives.Location = New System.Drawing.Point(16, 16)
        Me.lstArchives.Name = "lstArchives"
        Me.lstArchives.Size = New System.Drawing.Size(400, 186)
        Me.lstArchives.TabIndex = 4
        '
        'cmdOpen
        '
        Me.cmdOpen.Location = New System.Drawing.Point(432, 16)
        Me.cmdOpen.Name = "cmdOpen"
        Me.cmdOpen.Size = New System.Drawing.Size(96, 24)
        Me.cmdOpen.TabIndex = 0
        Me.cmdOpen.Text = "&Open"
        '
        'cmdLanguage
        '
        Me.cmdLanguage.Location = New System.Drawing.Point(432, 48)
        Me.cmdLanguage.Name = "cmdLanguage"
        Me.cmdLanguage.Size = New System.Drawing.Size(96, 24)
        Me.cmdLanguage.TabIndex = 1
        Me.cmdLanguage.Text = "&Language"
        '
        'cmdSkin
        '
        Me.cmdSkin.Location = New System.Drawing.Point(432, 80)
        Me.cmdSkin.Name = "cmdSkin"
        Me.cmdSkin.Size = New System.Drawing.Size(96, 24)
        Me.cmdSkin.TabIndex = 2
        Me.cmdSkin.Text = "&Skin"
        '
        'cmdLicense
        '
        Me.cmdLicense.Location = New System.Drawing.Point(432, 112)
        Me.cmdLicense.Name = "cmdLicense"
        Me.cmdLicense.Size = New System.Drawing.Size(96, 24)
        Me.cmdLicense.TabIndex = 3
        Me.cmdLicense.Text = "Li&cense"
        '
        'frmTarget
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(544, 219)
        Me.Controls.Add(Me.lstArchives)
        Me.Controls.Add(Me.cmdOpen)
        Me.Controls.Add(Me.cmdLanguage)
        Me.Controls.Add(Me.cmdSkin)
        Me.Controls.Add(Me.cmdLicense)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "frmTarget"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "MelsaNor my.zip"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lstArchives As System.Windows.Forms.ListBox
    Friend WithEvents cmdOpen As System.Windows.Forms.Button
    Friend WithEvents cmdLanguage As System.Windows.Forms.Button
    Friend WithEvents cmdSkin As System.Windows.Forms.Button
    Friend WithEvents cmdLicense As System.Windows.Forms.Button
End Class
