Partial Class frmExtract
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
    Friend WithEvents ColumnHeaderAttr As System.Windows.Forms.ColumnHeader
	Friend WithEvents cmdExit As System.Windows.Forms.Button
	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	' NOTE: The following procedure is required by the Windows Form Designer
	' It can be modified using the Windows Form Designer. 
	' Do not modify it using the code editor.
    Friend WithEvents gBoxCommand As System.Windows.Forms.GroupBox
    Friend WithEvents ColumnHeaderPSzie As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeaderFile As System.Windows.Forms.ColumnHeader
    Friend WithEvents lv As System.Windows.Forms.ListView
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmExtract))
        Me.lv = New System.Windows.Forms.ListView
        Me.ColumnHeaderFile = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeaderAttr = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeaderPSzie = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeaderRelPath = New System.Windows.Forms.ColumnHeader
        Me.gBoxCommand = New System.Windows.Forms.GroupBox
        Me.chkDelete = New System.Windows.Forms.CheckBox
        Me.chkAll = New System.Windows.Forms.CheckBox
        Me.cmdExit = New System.Windows.Forms.Button
        Me.cmdOpen = New System.Windows.Forms.Button
        Me.cmdExtractSame = New System.Windows.Forms.Button
        Me.cmdExtract = New System.Windows.Forms.Button
        Me.gBoxCommand.SuspendLayout()
        Me.SuspendLayout()
        '
        'lv
        '
        Me.lv.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lv.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeaderFile, Me.ColumnHeaderAttr, Me.ColumnHeaderPSzie, Me.ColumnHeaderRelPath})
        Me.lv.FullRowSelect = True
        Me.lv.HideSelection = False
        Me.lv.Location = New System.Drawing.Point(8, 83)
        Me.lv.Name = "lv"
        Me.lv.Size = New System.Drawing.Size(488, 271)
        Me.lv.TabIndex = 3
        Me.lv.View = System.Windows.Forms.View.Details
        '
        'ColumnHeaderFile
        '
        Me.ColumnHeaderFile.Text = "File"
        Me.ColumnHeaderFile.Width = 186
        '
        'ColumnHeaderAttr
        '
        Me.ColumnHeaderAttr.Text = "Unicode Name"
        Me.ColumnHeaderAttr.Width = 105
        '
        'ColumnHeaderPSzie
        '
        Me.ColumnHeaderPSzie.Text = "Packed Size"
        Me.ColumnHeaderPSzie.Width = 93
        '
        'ColumnHeaderRelPath
        '
        Me.ColumnHeaderRelPath.Text = "RelPath"
        Me.ColumnHeaderRelPath.Width = 0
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
        Me.gBoxCommand.TabIndex = 2
        Me.gBoxCommand.TabStop = False
        '
        'chkDelete
        '
        Me.chkDelete.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkDelete.Checked = True
        Me.chkDelete.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDelete.Location = New System.Drawing.Point(170, 42)
        Me.chkDelete.Name = "chkDelete"
        Me.chkDelete.Size = New System.Drawing.Size(224, 24)
        Me.chkDelete.TabIndex = 5
        Me.chkDelete.Text = "Delete source file upon extraction"
        '
        'chkAll
        '
        Me.chkAll.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkAll.Checked = True
        Me.chkAll.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAll.Location = New System.Drawing.Point(14, 42)
        Me.chkAll.Name = "chkAll"
        Me.chkAll.TabIndex = 4
        Me.chkAll.Text = "Select All"
        '
        'cmdExit
        '
        Me.cmdExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdExit.Location = New System.Drawing.Point(408, 15)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.TabIndex = 0
        Me.cmdExit.Text = "Exit"
        '
        'cmdOpen
        '
        Me.cmdOpen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOpen.Location = New System.Drawing.Point(333, 15)
        Me.cmdOpen.Name = "cmdOpen"
        Me.cmdOpen.TabIndex = 2
        Me.cmdOpen.Text = "Open"
        Me.cmdOpen.Visible = False
        '
        'cmdExtractSame
        '
        Me.cmdExtractSame.Location = New System.Drawing.Point(160, 15)
        Me.cmdExtractSame.Name = "cmdExtractSame"
        Me.cmdExtractSame.Size = New System.Drawing.Size(152, 23)
        Me.cmdExtractSame.TabIndex = 1
        Me.cmdExtractSame.Text = "Extract To Same Folder"
        '
        'cmdExtract
        '
        Me.cmdExtract.Location = New System.Drawing.Point(8, 15)
        Me.cmdExtract.Name = "cmdExtract"
        Me.cmdExtract.Size = New System.Drawing.Size(152, 23)
        Me.cmdExtract.TabIndex = 3
        Me.cmdExtract.Text = "Extract To Another Folder"
        '
        'frmExtract
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(504, 365)
        Me.Controls.Add(Me.lv)
        Me.Controls.Add(Me.gBoxCommand)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmExtract"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmExtract"
        Me.gBoxCommand.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region

    Friend WithEvents cmdOpen As System.Windows.Forms.Button
    Friend WithEvents cmdExtractSame As System.Windows.Forms.Button
    Friend WithEvents cmdExtract As System.Windows.Forms.Button
    Friend WithEvents ColumnHeaderRelPath As System.Windows.Forms.ColumnHeader
    Friend WithEvents chkAll As System.Windows.Forms.CheckBox
    Friend WithEvents chkDelete As System.Windows.Forms.CheckBox
End Class
