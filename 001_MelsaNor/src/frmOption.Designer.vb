<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOption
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
    Friend WithEvents Label1 As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.rbExtract = New System.Windows.Forms.RadioButton
        Me.rbCompress = New System.Windows.Forms.RadioButton
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(304, 23)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Archives and other items are selected. Please select the option."
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'rbExtract
        '
        Me.rbExtract.Checked = True
        Me.rbExtract.Location = New System.Drawing.Point(40, 48)
        Me.rbExtract.Name = "rbExtract"
        Me.rbExtract.Size = New System.Drawing.Size(264, 24)
        Me.rbExtract.TabIndex = 1
        Me.rbExtract.TabStop = True
        Me.rbExtract.Text = "Extract the selected archive(s)"
        '
        'rbCompress
        '
        Me.rbCompress.Location = New System.Drawing.Point(40, 80)
        Me.rbCompress.Name = "rbCompress"
        Me.rbCompress.Size = New System.Drawing.Size(264, 24)
        Me.rbCompress.TabIndex = 2
        Me.rbCompress.Text = "Compress the other file(s)/folder(s)"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(88, 120)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.TabIndex = 3
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(168, 120)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "Cancel"
        '
        'frmOption
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(330, 159)
        Me.Controls.Add(Me.rbExtract)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.rbCompress)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOption"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Option"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents rbExtract As System.Windows.Forms.RadioButton
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents rbCompress As System.Windows.Forms.RadioButton
End Class
