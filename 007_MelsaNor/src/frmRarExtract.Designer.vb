Partial Class frmRarExtract
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents gBoxCommand As System.Windows.Forms.GroupBox
    Friend WithEvents cmdExtract As System.Windows.Forms.Button
    Friend WithEvents cmdExtractSame As System.Windows.Forms.Button
    Friend WithEvents cmdOpen As System.Windows.Forms.Button
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents lv As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeaderFile As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeaderAttr As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeaderPSzie As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeaderUnPSize As System.Windows.Forms.ColumnHeader
    Friend WithEvents chkDelete As System.Windows.Forms.CheckBox
    Friend WithEvents chkAll As System.Windows.Forms.CheckBox
    Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
    Friend WithEvents mainPanel As System.Windows.Forms.StatusBarPanel
    Friend WithEvents progressPanel As System.Windows.Forms.StatusBarPanel
    Friend WithEvents ColumnHeaderCRC As System.Windows.Forms.ColumnHeader
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmRarExtract))
        Me.gBoxCommand = New System.Windows.Forms.GroupBox
        Me.chkDelete = New System.Windows.Forms.CheckBox
        Me.chkAll = New System.Windows.Forms.CheckBox
        Me.cmdExit = New System.Windows.Forms.Button
        Me.cmdOpen = New System.Windows.Forms.Button
        Me.cmdExtractSame = New System.Windows.Forms.Button
        Me.cmdExtract = New System.Windows.Forms.Button
        Me.lv = New System.Windows.Forms.ListView
        Me.ColumnHeaderFile = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeaderAttr = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeaderPSzie = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeaderUnPSize = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeaderCRC = New System.Windows.Forms.ColumnHeader
        Me.StatusBar1 = New System.Windows.Forms.StatusBar
        Me.mainPanel = New System.Windows.Forms.StatusBarPanel
        Me.progressPanel = New System.Windows.Forms.StatusBarPanel
        Me.gBoxCommand.SuspendLayout()
        CType(Me.mainPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.progressPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gBoxCommand
        '
        Me.gBoxCommand.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gBoxCommand.Controls.Add(Me.chkDelete)
        Me.gBoxCommand.Controls.Add(Me.chkAll)
        Me.gBoxCommand.Controls.Add(Me.cmdExit)
        Me.gBoxCommand.Controls.Add(Me.cmdOpen)
        Me.gBoxCommand.Controls.Add(Me.cmdExtractSame)
        Me.gBoxCommand.Controls.Add(Me.cmdExtract)
        Me.gBoxCommand.Location = New System.Drawing.Point(8, 0)
        Me.gBoxCommand.Name = "gBoxCommand"
        Me.gBoxCommand.Size = New System.Drawing.Size(504, 72)
        Me.gBoxCommand.TabIndex = 0
        Me.gBoxCommand.TabStop = False
        '
        'chkDelete
        '
        Me.chkDelete.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkDelete.Checked = True
        Me.chkDelete.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDelete.Location = New System.Drawing.Point(170, 47)
        Me.chkDelete.Name = "chkDelete"
        Me.chkDelete.Size = New System.Drawing.Size(240, 24)
        Me.chkDelete.TabIndex = 5
        Me.chkDelete.Text = "Delete source file upon extraction"
        '
        'chkAll
        '
        Me.chkAll.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkAll.Checked = True
        Me.chkAll.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAll.Location = New System.Drawing.Point(14, 47)
        Me.chkAll.Name = "chkAll"
        Me.chkAll.Size = New System.Drawing.Size(120, 24)
        Me.chkAll.TabIndex = 4
        Me.chkAll.Text = "Select All"
        '
        'cmdExit
        '
        Me.cmdExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdExit.Location = New System.Drawing.Point(424, 20)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.TabIndex = 0
        Me.cmdExit.Text = "Exit"
        '
        'cmdOpen
        '
        Me.cmdOpen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOpen.Location = New System.Drawing.Point(349, 20)
        Me.cmdOpen.Name = "cmdOpen"
        Me.cmdOpen.TabIndex = 2
        Me.cmdOpen.Text = "Open"
        Me.cmdOpen.Visible = False
        '
        'cmdExtractSame
        '
        Me.cmdExtractSame.Location = New System.Drawing.Point(160, 12)
        Me.cmdExtractSame.Name = "cmdExtractSame"
        Me.cmdExtractSame.Size = New System.Drawing.Size(152, 23)
        Me.cmdExtractSame.TabIndex = 1
        Me.cmdExtractSame.Text = "Extract To Same Folder"
        '
        'cmdExtract
        '
        Me.cmdExtract.Location = New System.Drawing.Point(8, 12)
        Me.cmdExtract.Name = "cmdExtract"
        Me.cmdExtract.Size = New System.Drawing.Size(152, 23)
        Me.cmdExtract.TabIndex = 3
        Me.cmdExtract.Text = "Extract To Another Folder"
        '
        'lv
        '
        Me.lv.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lv.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeaderFile, Me.ColumnHeaderAttr, Me.ColumnHeaderPSzie, Me.ColumnHeaderUnPSize, Me.ColumnHeaderCRC})
        Me.lv.FullRowSelect = True
        Me.lv.Location = New System.Drawing.Point(8, 80)
        Me.lv.Name = "lv"
        Me.lv.Size = New System.Drawing.Size(504, 264)
        Me.lv.TabIndex = 1
        Me.lv.View = System.Windows.Forms.View.Details
        '
        'ColumnHeaderFile
        '
        Me.ColumnHeaderFile.Text = "File"
        Me.ColumnHeaderFile.Width = 183
        '
        'ColumnHeaderAttr
        '
        Me.ColumnHeaderAttr.Text = "Attr"
        Me.ColumnHeaderAttr.Width = 0
        '
        'ColumnHeaderPSzie
        '
        Me.ColumnHeaderPSzie.Text = "Packed Size"
        Me.ColumnHeaderPSzie.Width = 90
        '
        'ColumnHeaderUnPSize
        '
        Me.ColumnHeaderUnPSize.Text = "UnPacked Size"
        Me.ColumnHeaderUnPSize.Width = 90
        '
        'ColumnHeaderCRC
        '
        Me.ColumnHeaderCRC.Text = "CRC"
        Me.ColumnHeaderCRC.Width = 0
        '
        'StatusBar1
        '
        Me.StatusBar1.Location = New System.Drawing.Point(0, 349)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.mainPanel, Me.progressPanel})
        Me.StatusBar1.ShowPanels = True
        Me.StatusBar1.Size = New System.Drawing.Size(520, 24)
        Me.StatusBar1.TabIndex = 7
        Me.StatusBar1.Visible = False
        '
        'mainPanel
        '
        Me.mainPanel.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.mainPanel.Width = 494
        '
        'progressPanel
        '
        Me.progressPanel.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents
        Me.progressPanel.Width = 10
        '
        'frmRarExtract
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(520, 373)
        Me.Controls.Add(Me.StatusBar1)
        Me.Controls.Add(Me.lv)
        Me.Controls.Add(Me.gBoxCommand)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmRarExtract"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Extract Rar"
        Me.gBoxCommand.ResumeLayout(False)
        CType(Me.mainPanel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.progressPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
