<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgExcelSqlServerTool1Ex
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
        Me.PNL_SYORITYU = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.PRB_SYORITYU2 = New System.Windows.Forms.ProgressBar()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.PNL_STATUS = New System.Windows.Forms.Panel()
        Me.STS_GUIDE = New System.Windows.Forms.Label()
        Me.LBL_SYORITYU = New System.Windows.Forms.Label()
        Me.PRB_SYORITYU = New System.Windows.Forms.ProgressBar()
        Me.PNL_SYORITYU.SuspendLayout()
        Me.PNL_STATUS.SuspendLayout()
        Me.SuspendLayout()
        '
        'PNL_SYORITYU
        '
        Me.PNL_SYORITYU.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PNL_SYORITYU.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PNL_SYORITYU.Controls.Add(Me.Label3)
        Me.PNL_SYORITYU.Controls.Add(Me.PRB_SYORITYU2)
        Me.PNL_SYORITYU.Controls.Add(Me.Label2)
        Me.PNL_SYORITYU.Controls.Add(Me.PNL_STATUS)
        Me.PNL_SYORITYU.Controls.Add(Me.LBL_SYORITYU)
        Me.PNL_SYORITYU.Controls.Add(Me.PRB_SYORITYU)
        Me.PNL_SYORITYU.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PNL_SYORITYU.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PNL_SYORITYU.Location = New System.Drawing.Point(0, 0)
        Me.PNL_SYORITYU.Name = "PNL_SYORITYU"
        Me.PNL_SYORITYU.Size = New System.Drawing.Size(429, 118)
        Me.PNL_SYORITYU.TabIndex = 69
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.Color.Blue
        Me.Label3.Location = New System.Drawing.Point(16, 62)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(89, 12)
        Me.Label3.TabIndex = 81
        Me.Label3.Text = "現在工程の進捗"
        '
        'PRB_SYORITYU2
        '
        Me.PRB_SYORITYU2.Location = New System.Drawing.Point(14, 75)
        Me.PRB_SYORITYU2.Name = "PRB_SYORITYU2"
        Me.PRB_SYORITYU2.Size = New System.Drawing.Size(400, 11)
        Me.PRB_SYORITYU2.TabIndex = 80
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Blue
        Me.Label2.Location = New System.Drawing.Point(16, 31)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(65, 12)
        Me.Label2.TabIndex = 79
        Me.Label2.Text = "全体の進捗"
        '
        'PNL_STATUS
        '
        Me.PNL_STATUS.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PNL_STATUS.Controls.Add(Me.STS_GUIDE)
        Me.PNL_STATUS.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PNL_STATUS.Location = New System.Drawing.Point(0, 94)
        Me.PNL_STATUS.Name = "PNL_STATUS"
        Me.PNL_STATUS.Size = New System.Drawing.Size(427, 22)
        Me.PNL_STATUS.TabIndex = 78
        '
        'STS_GUIDE
        '
        Me.STS_GUIDE.Dock = System.Windows.Forms.DockStyle.Fill
        Me.STS_GUIDE.Location = New System.Drawing.Point(0, 0)
        Me.STS_GUIDE.Name = "STS_GUIDE"
        Me.STS_GUIDE.Size = New System.Drawing.Size(427, 22)
        Me.STS_GUIDE.TabIndex = 0
        Me.STS_GUIDE.Text = "処理実行中．．．．"
        Me.STS_GUIDE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBL_SYORITYU
        '
        Me.LBL_SYORITYU.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LBL_SYORITYU.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LBL_SYORITYU.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LBL_SYORITYU.Location = New System.Drawing.Point(15, 11)
        Me.LBL_SYORITYU.Name = "LBL_SYORITYU"
        Me.LBL_SYORITYU.Size = New System.Drawing.Size(397, 17)
        Me.LBL_SYORITYU.TabIndex = 63
        Me.LBL_SYORITYU.Text = "処理実行中です．．．Excelを操作しないで下さい。"
        Me.LBL_SYORITYU.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PRB_SYORITYU
        '
        Me.PRB_SYORITYU.Location = New System.Drawing.Point(14, 44)
        Me.PRB_SYORITYU.Name = "PRB_SYORITYU"
        Me.PRB_SYORITYU.Size = New System.Drawing.Size(400, 11)
        Me.PRB_SYORITYU.Step = 1
        Me.PRB_SYORITYU.TabIndex = 62
        '
        'dlgExcelSqlServerTool1Ex
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(238, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(429, 118)
        Me.ControlBox = False
        Me.Controls.Add(Me.PNL_SYORITYU)
        Me.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgExcelSqlServerTool1Ex"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "ExcelSQLServerツール"
        Me.PNL_SYORITYU.ResumeLayout(False)
        Me.PNL_SYORITYU.PerformLayout()
        Me.PNL_STATUS.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PNL_SYORITYU As System.Windows.Forms.Panel
    Friend WithEvents LBL_SYORITYU As System.Windows.Forms.Label
    Friend WithEvents PRB_SYORITYU As System.Windows.Forms.ProgressBar
    Friend WithEvents PNL_STATUS As System.Windows.Forms.Panel
    Friend WithEvents STS_GUIDE As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents PRB_SYORITYU2 As System.Windows.Forms.ProgressBar
End Class
