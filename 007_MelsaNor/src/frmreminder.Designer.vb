<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmreminder
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents lbTrial As System.Windows.Forms.Label
    Friend WithEvents lbTerm As System.Windows.Forms.Label
    Friend WithEvents lbTerm1 As System.Windows.Forms.Label
    Friend WithEvents lbTerm2 As System.Windows.Forms.Label
    Friend WithEvents lbTerm3 As System.Windows.Forms.Label
    Friend WithEvents lblDisclaimer As System.Windows.Forms.Label
    Friend WithEvents cmdTesting As System.Windows.Forms.Button
    Friend WithEvents cmdKey As System.Windows.Forms.Button
    Friend WithEvents cmdBuy As System.Windows.Forms.Button
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents lbTrialPeriod As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lblTitle = New System.Windows.Forms.Label
        Me.lblVersion = New System.Windows.Forms.Label
        Me.lbTrial = New System.Windows.Forms.Label
        Me.lbTerm = New System.Windows.Forms.Label
        Me.lbTerm1 = New System.Windows.Forms.Label
        Me.lbTerm2 = New System.Windows.Forms.Label
        Me.lbTerm3 = New System.Windows.Forms.Label
        Me.lblDisclaimer = New System.Windows.Forms.Label
        Me.cmdTesting = New System.Windows.Forms.Button
        Me.cmdKey = New System.Windows.Forms.Button
        Me.cmdBuy = New System.Windows.Forms.Button
        Me.cmdExit = New System.Windows.Forms.Button
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.lbTrialPeriod = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Location = New System.Drawing.Point(383, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(3, 360)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "GroupBox1"
        '
        'lblTitle
        '
        Me.lblTitle.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(8, 21)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(368, 16)
        Me.lblTitle.TabIndex = 1
        Me.lblTitle.Text = "Application Title"
        '
        'lblVersion
        '
        Me.lblVersion.Location = New System.Drawing.Point(8, 43)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(320, 16)
        Me.lblVersion.TabIndex = 2
        Me.lblVersion.Text = "Version"
        '
        'lbTrial
        '
        Me.lbTrial.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTrial.Location = New System.Drawing.Point(8, 72)
        Me.lbTrial.Name = "lbTrial"
        Me.lbTrial.Size = New System.Drawing.Size(368, 16)
        Me.lbTrial.TabIndex = 3
        Me.lbTrial.Text = "Trial Version"
        '
        'lbTerm
        '
        Me.lbTerm.Location = New System.Drawing.Point(8, 96)
        Me.lbTerm.Name = "lbTerm"
        Me.lbTerm.Size = New System.Drawing.Size(368, 40)
        Me.lbTerm.TabIndex = 4
        Me.lbTerm.Text = "This software is for evaluation purposes only. The software has a limited accessi" & _
            "ble feature."
        '
        'lbTerm1
        '
        Me.lbTerm1.Location = New System.Drawing.Point(8, 179)
        Me.lbTerm1.Name = "lbTerm1"
        Me.lbTerm1.Size = New System.Drawing.Size(368, 32)
        Me.lbTerm1.TabIndex = 5
        Me.lbTerm1.Text = "1. To continue trial, please click on ""Continue Trial"" button."
        '
        'lbTerm2
        '
        Me.lbTerm2.Location = New System.Drawing.Point(8, 211)
        Me.lbTerm2.Name = "lbTerm2"
        Me.lbTerm2.Size = New System.Drawing.Size(368, 32)
        Me.lbTerm2.TabIndex = 6
        Me.lbTerm2.Text = "2. To activate the product, please click on ""Enter License Key"" button."
        '
        'lbTerm3
        '
        Me.lbTerm3.Location = New System.Drawing.Point(8, 243)
        Me.lbTerm3.Name = "lbTerm3"
        Me.lbTerm3.Size = New System.Drawing.Size(368, 32)
        Me.lbTerm3.TabIndex = 7
        Me.lbTerm3.Text = "3. To upgrade to the full version of the product, please click on ""Buy Now"" butt" & _
            "on."
        '
        'lblDisclaimer
        '
        Me.lblDisclaimer.Location = New System.Drawing.Point(8, 288)
        Me.lblDisclaimer.Name = "lblDisclaimer"
        Me.lblDisclaimer.Size = New System.Drawing.Size(368, 72)
        Me.lblDisclaimer.TabIndex = 8
        Me.lblDisclaimer.Text = "Warning: This software program is protected by copyright law and international tre" & _
            "aties. Unauthorized reproduction or distribution of this program, or any portion" & _
            " of it may result in severe civil or criminal penalties, and will be prosecuted " & _
            "to the fullest extent of the law."
        '
        'cmdTesting
        '
        Me.cmdTesting.Location = New System.Drawing.Point(392, 152)
        Me.cmdTesting.Name = "cmdTesting"
        Me.cmdTesting.Size = New System.Drawing.Size(120, 24)
        Me.cmdTesting.TabIndex = 9
        Me.cmdTesting.Text = "&Continue Trial"
        '
        'cmdKey
        '
        Me.cmdKey.Location = New System.Drawing.Point(392, 192)
        Me.cmdKey.Name = "cmdKey"
        Me.cmdKey.Size = New System.Drawing.Size(120, 24)
        Me.cmdKey.TabIndex = 10
        Me.cmdKey.Text = "Enter &License Key"
        '
        'cmdBuy
        '
        Me.cmdBuy.Location = New System.Drawing.Point(392, 232)
        Me.cmdBuy.Name = "cmdBuy"
        Me.cmdBuy.Size = New System.Drawing.Size(120, 24)
        Me.cmdBuy.TabIndex = 11
        Me.cmdBuy.Text = "&Buy Now"
        '
        'cmdExit
        '
        Me.cmdExit.Location = New System.Drawing.Point(392, 328)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(120, 24)
        Me.cmdExit.TabIndex = 12
        Me.cmdExit.Text = "E&xit"
        '
        'GroupBox2
        '
        Me.GroupBox2.Location = New System.Drawing.Point(392, 313)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(120, 4)
        Me.GroupBox2.TabIndex = 13
        Me.GroupBox2.TabStop = False
        '
        'lbTrialPeriod
        '
        Me.lbTrialPeriod.Location = New System.Drawing.Point(8, 144)
        Me.lbTrialPeriod.Name = "lbTrialPeriod"
        Me.lbTrialPeriod.Size = New System.Drawing.Size(368, 23)
        Me.lbTrialPeriod.TabIndex = 14
        Me.lbTrialPeriod.Text = "You have 7 days remaining in your free trial period."
        '
        'frmreminder
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(522, 367)
        Me.ControlBox = False
        Me.Controls.Add(Me.lbTrialPeriod)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.cmdBuy)
        Me.Controls.Add(Me.cmdKey)
        Me.Controls.Add(Me.cmdTesting)
        Me.Controls.Add(Me.lblDisclaimer)
        Me.Controls.Add(Me.lbTerm3)
        Me.Controls.Add(Me.lbTerm2)
        Me.Controls.Add(Me.lbTerm1)
        Me.Controls.Add(Me.lbTerm)
        Me.Controls.Add(Me.lbTrial)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.GroupBox1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmreminder"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "MelsaNor %s"
        Me.ResumeLayout(False)

    End Sub

End Class
