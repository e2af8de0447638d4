<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWinExtract
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents gBoxCommand As System.Windows.Forms.GroupBox
    Friend WithEvents chkDelete As System.Windows.Forms.CheckBox
    Friend WithEvents chkAll As System.Windows.Forms.CheckBox
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents cmdOpen As System.Windows.Forms.Button
    Friend WithEvents cmdExtractSame As System.Windows.Forms.Button
    Friend WithEvents cmdExtract As System.Windows.Forms.Button
    Friend WithEvents lv As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeaderFile As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeaderPSzie As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeaderUnPSize As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeaderMTime As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeaderPN As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeaderAttr As System.Windows.Forms.ColumnHeader
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmWinExtract))
        Me.gBoxCommand = New System.Windows.Forms.GroupBox()
        Me.chkDelete = New System.Windows.Forms.CheckBox()
        Me.chkAll = New System.Windows.Forms.CheckBox()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.cmdOpen = New System.Windows.Forms.Button()
        Me.cmdExtractSame = New System.Windows.Forms.Button()
        Me.cmdExtract = New System.Windows.Forms.Button()
        Me.lv = New System.Windows.Forms.ListView()
        Me.ColumnHeaderFile = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeaderPSzie = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeaderUnPSize = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeaderMTime = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeaderPN = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeaderAttr = New System.Windows.Forms.ColumnHeader()
        Me.gBoxCommand.SuspendLayout()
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
        Me.gBoxCommand.Size = New System.Drawing.Size(488, 72)
        Me.gBoxCommand.TabIndex = 1
        Me.gBoxCommand.TabStop = False
        '
        'chkDelete
        '
        Me.chkDelete.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkDelete.Checked = True
        Me.chkDelete.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDelete.Location = New System.Drawing.Point(170, 54)
        Me.chkDelete.Name = "chkDelete"
        Me.chkDelete.Size = New System.Drawing.Size(224, 14)
        Me.chkDelete.TabIndex = 5
        Me.chkDelete.Text = "Delete source file upon extraction"
        '
        'chkAll
        '
        Me.chkAll.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkAll.Checked = True
        Me.chkAll.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAll.Location = New System.Drawing.Point(14, 54)
        Me.chkAll.Name = "chkAll"
        Me.chkAll.Size = New System.Drawing.Size(104, 14)
        Me.chkAll.TabIndex = 4
        Me.chkAll.Text = "Select All"
        '
        'cmdExit
        '
        Me.cmdExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdExit.Location = New System.Drawing.Point(408, 20)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.TabIndex = 0
        Me.cmdExit.Text = "Exit"
        '
        'cmdOpen
        '
        Me.cmdOpen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOpen.Location = New System.Drawing.Point(333, 20)
        Me.cmdOpen.Name = "cmdOpen"
        Me.cmdOpen.TabIndex = 2
        Me.cmdOpen.Text = "Open"
        Me.cmdOpen.Visible = False
        '
        'cmdExtractSame
        '
        Me.cmdExtractSame.Location = New System.Drawing.Point(160, 16)
        Me.cmdExtractSame.Name = "cmdExtractSame"
        Me.cmdExtractSame.Size = New System.Drawing.Size(152, 23)
        Me.cmdExtractSame.TabIndex = 1
        Me.cmdExtractSame.Text = "Extract To Same Folder"
        '
        'cmdExtract
        '
        Me.cmdExtract.Location = New System.Drawing.Point(8, 16)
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
        Me.lv.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeaderFile, Me.ColumnHeaderPSzie, Me.ColumnHeaderUnPSize, Me.ColumnHeaderMTime, Me.ColumnHeaderPN, Me.ColumnHeaderAttr})
        Me.lv.FullRowSelect = True
        Me.lv.Location = New System.Drawing.Point(8, 80)
        Me.lv.Name = "lv"
        Me.lv.Size = New System.Drawing.Size(488, 280)
        Me.lv.TabIndex = 2
        Me.lv.View = System.Windows.Forms.View.Details
        '
        'ColumnHeaderFile
        '
        Me.ColumnHeaderFile.Text = "File"
        Me.ColumnHeaderFile.Width = 165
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
        'ColumnHeaderMTime
        '
        Me.ColumnHeaderMTime.Text = "Modify Time"
        Me.ColumnHeaderMTime.Width = 75
        '
        'ColumnHeaderPN
        '
        Me.ColumnHeaderPN.Text = "Path Name"
        Me.ColumnHeaderPN.Width = 0
        '
        'ColumnHeaderAttr
        '
        Me.ColumnHeaderAttr.Text = "Attribute"
        '
        'frmWinExtract
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(504, 365)
        Me.Controls.Add(Me.lv)
        Me.Controls.Add(Me.gBoxCommand)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmWinExtract"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Extract WinZip"
        Me.gBoxCommand.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
