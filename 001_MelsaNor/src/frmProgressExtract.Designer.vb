<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProgressExtract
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
    Friend WithEvents PanelProgressBar As System.Windows.Forms.Panel
    Friend WithEvents LabelProgressBar As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.PanelProgressBar = New System.Windows.Forms.Panel
        Me.LabelProgressBar = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.PanelProgressBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelProgressBar
        '
        Me.PanelProgressBar.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PanelProgressBar.Controls.Add(Me.LabelProgressBar)
        Me.PanelProgressBar.Location = New System.Drawing.Point(15, 48)
        Me.PanelProgressBar.Name = "PanelProgressBar"
        Me.PanelProgressBar.Size = New System.Drawing.Size(336, 16)
        Me.PanelProgressBar.TabIndex = 24
        Me.PanelProgressBar.Visible = False
        '
        'LabelProgressBar
        '
        Me.LabelProgressBar.BackColor = System.Drawing.SystemColors.Desktop
        Me.LabelProgressBar.Location = New System.Drawing.Point(0, 0)
        Me.LabelProgressBar.Name = "LabelProgressBar"
        Me.LabelProgressBar.Size = New System.Drawing.Size(24, 22)
        Me.LabelProgressBar.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Location = New System.Drawing.Point(16, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(328, 23)
        Me.Label1.TabIndex = 23
        Me.Label1.Text = "Please wait! my.zip is extracting file(s)/folder(s)..."
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'frmProgressExtract
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(368, 77)
        Me.ControlBox = False
        Me.Controls.Add(Me.PanelProgressBar)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "frmProgressExtract"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Extracting"
        Me.PanelProgressBar.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
