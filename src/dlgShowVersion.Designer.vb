<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgShowVersion
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LBL_TITLE = New System.Windows.Forms.Label()
        Me.LBL_VERSION = New System.Windows.Forms.Label()
        Me.LBL_COPYRIGHT = New System.Windows.Forms.Label()
        Me.LBL_DESCRIPTION = New System.Windows.Forms.Label()
        Me.BTN_OK = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LBL_TITLE
        '
        Me.LBL_TITLE.Font = New System.Drawing.Font("メイリオ", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LBL_TITLE.ForeColor = System.Drawing.Color.Purple
        Me.LBL_TITLE.Location = New System.Drawing.Point(12, 12)
        Me.LBL_TITLE.Name = "LBL_TITLE"
        Me.LBL_TITLE.Size = New System.Drawing.Size(336, 26)
        Me.LBL_TITLE.TabIndex = 0
        '
        'LBL_VERSION
        '
        Me.LBL_VERSION.Location = New System.Drawing.Point(14, 44)
        Me.LBL_VERSION.Name = "LBL_VERSION"
        Me.LBL_VERSION.Size = New System.Drawing.Size(334, 20)
        Me.LBL_VERSION.TabIndex = 1
        '
        'LBL_COPYRIGHT
        '
        Me.LBL_COPYRIGHT.Location = New System.Drawing.Point(14, 66)
        Me.LBL_COPYRIGHT.Name = "LBL_COPYRIGHT"
        Me.LBL_COPYRIGHT.Size = New System.Drawing.Size(334, 20)
        Me.LBL_COPYRIGHT.TabIndex = 2
        '
        'LBL_DESCRIPTION
        '
        Me.LBL_DESCRIPTION.BackColor = System.Drawing.Color.White
        Me.LBL_DESCRIPTION.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LBL_DESCRIPTION.Location = New System.Drawing.Point(14, 90)
        Me.LBL_DESCRIPTION.Name = "LBL_DESCRIPTION"
        Me.LBL_DESCRIPTION.Size = New System.Drawing.Size(334, 60)
        Me.LBL_DESCRIPTION.TabIndex = 3
        '
        'BTN_OK
        '
        Me.BTN_OK.BackColor = System.Drawing.Color.WhiteSmoke
        Me.BTN_OK.Location = New System.Drawing.Point(258, 158)
        Me.BTN_OK.Name = "BTN_OK"
        Me.BTN_OK.Size = New System.Drawing.Size(90, 26)
        Me.BTN_OK.TabIndex = 0
        Me.BTN_OK.Text = "OK"
        Me.BTN_OK.UseVisualStyleBackColor = False
        '
        'dlgShowVersion
        '
        Me.AcceptButton = Me.BTN_OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(238, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(360, 194)
        Me.Controls.Add(Me.BTN_OK)
        Me.Controls.Add(Me.LBL_DESCRIPTION)
        Me.Controls.Add(Me.LBL_COPYRIGHT)
        Me.Controls.Add(Me.LBL_VERSION)
        Me.Controls.Add(Me.LBL_TITLE)
        Me.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgShowVersion"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "バージョン情報"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LBL_TITLE As System.Windows.Forms.Label
    Friend WithEvents LBL_VERSION As System.Windows.Forms.Label
    Friend WithEvents LBL_COPYRIGHT As System.Windows.Forms.Label
    Friend WithEvents LBL_DESCRIPTION As System.Windows.Forms.Label
    Friend WithEvents BTN_OK As System.Windows.Forms.Button
End Class
