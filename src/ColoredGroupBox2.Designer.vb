<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ColoredGroupBox2
    Inherits System.Windows.Forms.Panel

    'コンポーネント デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャはコンポーネント デザイナで必要です。
    'コンポーネント デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LBL_TOP = New System.Windows.Forms.Label()
        Me.LBL_LEFT = New System.Windows.Forms.Label()
        Me.LBL_RIGHT = New System.Windows.Forms.Label()
        Me.LBL_BOTTOM = New System.Windows.Forms.Label()
        Me.LBL_TITLE = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'LBL_TOP
        '
        Me.LBL_TOP.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.LBL_TOP.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBL_TOP.Location = New System.Drawing.Point(1, 6)
        Me.LBL_TOP.Margin = New System.Windows.Forms.Padding(0)
        Me.LBL_TOP.Name = "LBL_TOP"
        Me.LBL_TOP.Size = New System.Drawing.Size(398, 1)
        Me.LBL_TOP.TabIndex = 0
        '
        'LBL_LEFT
        '
        Me.LBL_LEFT.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.LBL_LEFT.Dock = System.Windows.Forms.DockStyle.Left
        Me.LBL_LEFT.Location = New System.Drawing.Point(0, 6)
        Me.LBL_LEFT.Name = "LBL_LEFT"
        Me.LBL_LEFT.Size = New System.Drawing.Size(1, 93)
        Me.LBL_LEFT.TabIndex = 0
        '
        'LBL_RIGHT
        '
        Me.LBL_RIGHT.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.LBL_RIGHT.Dock = System.Windows.Forms.DockStyle.Right
        Me.LBL_RIGHT.Location = New System.Drawing.Point(399, 6)
        Me.LBL_RIGHT.Name = "LBL_RIGHT"
        Me.LBL_RIGHT.Size = New System.Drawing.Size(1, 93)
        Me.LBL_RIGHT.TabIndex = 0
        '
        'LBL_BOTTOM
        '
        Me.LBL_BOTTOM.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.LBL_BOTTOM.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.LBL_BOTTOM.Location = New System.Drawing.Point(0, 99)
        Me.LBL_BOTTOM.Name = "LBL_BOTTOM"
        Me.LBL_BOTTOM.Size = New System.Drawing.Size(400, 1)
        Me.LBL_BOTTOM.TabIndex = 0
        '
        'LBL_TITLE
        '
        Me.LBL_TITLE.AutoSize = True
        Me.LBL_TITLE.ForeColor = System.Drawing.Color.Purple
        Me.LBL_TITLE.Location = New System.Drawing.Point(8, 0)
        Me.LBL_TITLE.Name = "LBL_TITLE"
        Me.LBL_TITLE.TabIndex = 0
        Me.LBL_TITLE.Text = "GroupBox"
        '
        'ColoredGroupBox2
        '
        Me.Controls.Add(Me.LBL_TOP)
        Me.Controls.Add(Me.LBL_LEFT)
        Me.Controls.Add(Me.LBL_RIGHT)
        Me.Controls.Add(Me.LBL_BOTTOM)
        Me.Controls.Add(Me.LBL_TITLE)
        Me.LBL_TITLE.BringToFront()
        Me.Padding = New System.Windows.Forms.Padding(0, 6, 0, 0)
        Me.Size = New System.Drawing.Size(400, 100)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LBL_TOP As System.Windows.Forms.Label
    Friend WithEvents LBL_LEFT As System.Windows.Forms.Label
    Friend WithEvents LBL_RIGHT As System.Windows.Forms.Label
    Friend WithEvents LBL_BOTTOM As System.Windows.Forms.Label
    Friend WithEvents LBL_TITLE As System.Windows.Forms.Label

End Class
