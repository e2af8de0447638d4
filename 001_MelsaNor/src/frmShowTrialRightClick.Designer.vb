Partial Class frmShowTrialRightClick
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

	Friend WithEvents lbTrial As System.Windows.Forms.Label
	Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdOK As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
	Friend WithEvents lbTerm2 As System.Windows.Forms.Label
	Friend WithEvents cmdKey As System.Windows.Forms.Button
	Friend WithEvents lbTerm As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lbTerm = New System.Windows.Forms.Label
        Me.cmdOK = New System.Windows.Forms.Button
        Me.lbTrial = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lbTerm2 = New System.Windows.Forms.Label
        Me.cmdKey = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lbTerm
        '
        Me.lbTerm.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTerm.Location = New System.Drawing.Point(8, 24)
        Me.lbTerm.Name = "lbTerm"
        Me.lbTerm.Size = New System.Drawing.Size(416, 40)
        Me.lbTerm.TabIndex = 0
        Me.lbTerm.Text = "This software is for evaluation purposes only and you have 15 days remaining in yo" & _
            "ur free trial period."
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(456, 16)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(120, 23)
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = "&OK"
        '
        'lbTrial
        '
        Me.lbTrial.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTrial.Location = New System.Drawing.Point(8, 8)
        Me.lbTrial.Name = "lbTrial"
        Me.lbTrial.Size = New System.Drawing.Size(368, 16)
        Me.lbTrial.TabIndex = 4
        Me.lbTrial.Text = "Trial Version"
        '
        'GroupBox1
        '
        Me.GroupBox1.Location = New System.Drawing.Point(440, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(3, 128)
        Me.GroupBox1.TabIndex = 5
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "GroupBox1"
        '
        'lbTerm2
        '
        Me.lbTerm2.Location = New System.Drawing.Point(8, 64)
        Me.lbTerm2.Name = "lbTerm2"
        Me.lbTerm2.Size = New System.Drawing.Size(416, 24)
        Me.lbTerm2.TabIndex = 8
        Me.lbTerm2.Text = "1. To upgrade to the full version of the product, please click on ""Upgrade"" butto" & _
            "n."
        '
        'cmdKey
        '
        Me.cmdKey.Location = New System.Drawing.Point(456, 56)
        Me.cmdKey.Name = "cmdKey"
        Me.cmdKey.Size = New System.Drawing.Size(120, 24)
        Me.cmdKey.TabIndex = 12
        Me.cmdKey.Text = "&Upgrade"
        '
        'frmShowTrialRightClick
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(586, 111)
        Me.Controls.Add(Me.cmdKey)
        Me.Controls.Add(Me.lbTerm2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lbTrial)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.lbTerm)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmShowTrialRightClick"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Trial Version"
        Me.ResumeLayout(False)

    End Sub

End Class
