<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgExcelSqlServerTool1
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
        Me.LBL_BOOKNAME = New System.Windows.Forms.Label()
        Me.BTN_OK = New System.Windows.Forms.Button()
        Me.TXT_FILENAME2 = New System.Windows.Forms.TextBox()
        Me.TXT_FILENAME1 = New System.Windows.Forms.TextBox()
        Me.CHK_ACTION6 = New System.Windows.Forms.CheckBox()
        Me.CHK_ACTION5 = New System.Windows.Forms.CheckBox()
        Me.CHK_ACTION3 = New System.Windows.Forms.CheckBox()
        Me.CHK_ACTION2 = New System.Windows.Forms.CheckBox()
        Me.CHK_ACTION1 = New System.Windows.Forms.CheckBox()
        Me.GRB_SYORI_NAIYOU = New ExcelSqlServerTool1.ColoredGroupBox2()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.NUD_KETASU = New System.Windows.Forms.NumericUpDown()
        Me.CHK_ACTION4 = New System.Windows.Forms.CheckBox()
        Me.GRB_FILENAME3 = New ExcelSqlServerTool1.ColoredGroupBox2()
        Me.TXT_FILENAME3 = New System.Windows.Forms.TextBox()
        Me.GRB_FILENAME2 = New ExcelSqlServerTool1.ColoredGroupBox2()
        Me.GRB_FILENAME1 = New ExcelSqlServerTool1.ColoredGroupBox2()
        Me.GRB_SYORI_NAIYOU.SuspendLayout()
        CType(Me.NUD_KETASU, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GRB_FILENAME3.SuspendLayout()
        Me.GRB_FILENAME2.SuspendLayout()
        Me.GRB_FILENAME1.SuspendLayout()
        Me.SuspendLayout()
        '
        'LBL_BOOKNAME
        '
        Me.LBL_BOOKNAME.BackColor = System.Drawing.Color.White
        Me.LBL_BOOKNAME.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LBL_BOOKNAME.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LBL_BOOKNAME.ForeColor = System.Drawing.Color.Blue
        Me.LBL_BOOKNAME.Location = New System.Drawing.Point(5, 5)
        Me.LBL_BOOKNAME.Name = "LBL_BOOKNAME"
        Me.LBL_BOOKNAME.Size = New System.Drawing.Size(420, 21)
        Me.LBL_BOOKNAME.TabIndex = 9
        Me.LBL_BOOKNAME.Text = "Label1"
        Me.LBL_BOOKNAME.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BTN_OK
        '
        Me.BTN_OK.BackColor = System.Drawing.Color.WhiteSmoke
        Me.BTN_OK.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BTN_OK.ForeColor = System.Drawing.Color.Red
        Me.BTN_OK.Location = New System.Drawing.Point(260, 354)
        Me.BTN_OK.Name = "BTN_OK"
        Me.BTN_OK.Size = New System.Drawing.Size(167, 30)
        Me.BTN_OK.TabIndex = 1
        Me.BTN_OK.Text = "処理開始"
        Me.BTN_OK.UseVisualStyleBackColor = False
        '
        'TXT_FILENAME2
        '
        Me.TXT_FILENAME2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TXT_FILENAME2.Location = New System.Drawing.Point(5, 18)
        Me.TXT_FILENAME2.Name = "TXT_FILENAME2"
        Me.TXT_FILENAME2.Size = New System.Drawing.Size(398, 20)
        Me.TXT_FILENAME2.TabIndex = 0
        Me.TXT_FILENAME2.Text = "FieldsTable.txt"
        '
        'TXT_FILENAME1
        '
        Me.TXT_FILENAME1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TXT_FILENAME1.Location = New System.Drawing.Point(5, 18)
        Me.TXT_FILENAME1.Name = "TXT_FILENAME1"
        Me.TXT_FILENAME1.Size = New System.Drawing.Size(398, 20)
        Me.TXT_FILENAME1.TabIndex = 0
        Me.TXT_FILENAME1.Text = "CreateTable.sql"
        '
        'CHK_ACTION6
        '
        Me.CHK_ACTION6.AutoSize = True
        Me.CHK_ACTION6.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CHK_ACTION6.ForeColor = System.Drawing.Color.Blue
        Me.CHK_ACTION6.Location = New System.Drawing.Point(11, 123)
        Me.CHK_ACTION6.Name = "CHK_ACTION6"
        Me.CHK_ACTION6.Size = New System.Drawing.Size(206, 17)
        Me.CHK_ACTION6.TabIndex = 5
        Me.CHK_ACTION6.Text = "全テーブル定義の一括印刷"
        Me.CHK_ACTION6.UseVisualStyleBackColor = True
        '
        'CHK_ACTION5
        '
        Me.CHK_ACTION5.AutoSize = True
        Me.CHK_ACTION5.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CHK_ACTION5.ForeColor = System.Drawing.Color.Blue
        Me.CHK_ACTION5.Location = New System.Drawing.Point(11, 102)
        Me.CHK_ACTION5.Name = "CHK_ACTION5"
        Me.CHK_ACTION5.Size = New System.Drawing.Size(312, 17)
        Me.CHK_ACTION5.TabIndex = 4
        Me.CHK_ACTION5.Text = "連番と印刷範囲再設定(各シート上を更新)"
        Me.CHK_ACTION5.UseVisualStyleBackColor = True
        '
        'CHK_ACTION3
        '
        Me.CHK_ACTION3.AutoSize = True
        Me.CHK_ACTION3.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CHK_ACTION3.ForeColor = System.Drawing.Color.Blue
        Me.CHK_ACTION3.Location = New System.Drawing.Point(11, 60)
        Me.CHK_ACTION3.Name = "CHK_ACTION3"
        Me.CHK_ACTION3.Size = New System.Drawing.Size(359, 17)
        Me.CHK_ACTION3.TabIndex = 2
        Me.CHK_ACTION3.Text = "VB.NETプログラム用項目定義テーブル記述の出力"
        Me.CHK_ACTION3.UseVisualStyleBackColor = True
        '
        'CHK_ACTION2
        '
        Me.CHK_ACTION2.AutoSize = True
        Me.CHK_ACTION2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CHK_ACTION2.ForeColor = System.Drawing.Color.Blue
        Me.CHK_ACTION2.Location = New System.Drawing.Point(11, 39)
        Me.CHK_ACTION2.Name = "CHK_ACTION2"
        Me.CHK_ACTION2.Size = New System.Drawing.Size(292, 17)
        Me.CHK_ACTION2.TabIndex = 1
        Me.CHK_ACTION2.Text = "テーブル作成スクリプトの出力(*.sql)"
        Me.CHK_ACTION2.UseVisualStyleBackColor = True
        '
        'CHK_ACTION1
        '
        Me.CHK_ACTION1.AutoCheck = False
        Me.CHK_ACTION1.AutoSize = True
        Me.CHK_ACTION1.Checked = True
        Me.CHK_ACTION1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHK_ACTION1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CHK_ACTION1.ForeColor = System.Drawing.Color.Gray
        Me.CHK_ACTION1.Location = New System.Drawing.Point(11, 18)
        Me.CHK_ACTION1.Name = "CHK_ACTION1"
        Me.CHK_ACTION1.Size = New System.Drawing.Size(267, 17)
        Me.CHK_ACTION1.TabIndex = 0
        Me.CHK_ACTION1.Text = "各シートの入力内容チェック(必須)"
        Me.CHK_ACTION1.UseVisualStyleBackColor = True
        '
        'GRB_SYORI_NAIYOU
        '
        Me.GRB_SYORI_NAIYOU.BorderColor = System.Drawing.SystemColors.AppWorkspace
        Me.GRB_SYORI_NAIYOU.Controls.Add(Me.Label1)
        Me.GRB_SYORI_NAIYOU.Controls.Add(Me.NUD_KETASU)
        Me.GRB_SYORI_NAIYOU.Controls.Add(Me.CHK_ACTION4)
        Me.GRB_SYORI_NAIYOU.Controls.Add(Me.GRB_FILENAME3)
        Me.GRB_SYORI_NAIYOU.Controls.Add(Me.GRB_FILENAME2)
        Me.GRB_SYORI_NAIYOU.Controls.Add(Me.GRB_FILENAME1)
        Me.GRB_SYORI_NAIYOU.Controls.Add(Me.CHK_ACTION6)
        Me.GRB_SYORI_NAIYOU.Controls.Add(Me.CHK_ACTION5)
        Me.GRB_SYORI_NAIYOU.Controls.Add(Me.CHK_ACTION3)
        Me.GRB_SYORI_NAIYOU.Controls.Add(Me.CHK_ACTION2)
        Me.GRB_SYORI_NAIYOU.Controls.Add(Me.CHK_ACTION1)
        Me.GRB_SYORI_NAIYOU.Location = New System.Drawing.Point(5, 32)
        Me.GRB_SYORI_NAIYOU.Name = "GRB_SYORI_NAIYOU"
        Me.GRB_SYORI_NAIYOU.Padding = New System.Windows.Forms.Padding(0, 6, 0, 0)
        Me.GRB_SYORI_NAIYOU.Size = New System.Drawing.Size(420, 317)
        Me.GRB_SYORI_NAIYOU.TabIndex = 0
        Me.GRB_SYORI_NAIYOU.TitleFont = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GRB_SYORI_NAIYOU.TitleForeColor = System.Drawing.Color.Purple
        Me.GRB_SYORI_NAIYOU.TitleText = "処理内容指定"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.Green
        Me.Label1.Location = New System.Drawing.Point(7, 296)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(341, 12)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "テーブルIDの先頭で項目定義テーブル変数名に表意させない桁数"
        '
        'NUD_KETASU
        '
        Me.NUD_KETASU.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.NUD_KETASU.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.NUD_KETASU.Location = New System.Drawing.Point(351, 292)
        Me.NUD_KETASU.Maximum = New Decimal(New Integer() {8, 0, 0, 0})
        Me.NUD_KETASU.Name = "NUD_KETASU"
        Me.NUD_KETASU.Size = New System.Drawing.Size(35, 20)
        Me.NUD_KETASU.TabIndex = 9
        Me.NUD_KETASU.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CHK_ACTION4
        '
        Me.CHK_ACTION4.AutoSize = True
        Me.CHK_ACTION4.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CHK_ACTION4.ForeColor = System.Drawing.Color.Blue
        Me.CHK_ACTION4.Location = New System.Drawing.Point(11, 81)
        Me.CHK_ACTION4.Name = "CHK_ACTION4"
        Me.CHK_ACTION4.Size = New System.Drawing.Size(335, 17)
        Me.CHK_ACTION4.TabIndex = 3
        Me.CHK_ACTION4.Text = "VBAプログラム用項目定義テーブル記述の出力"
        Me.CHK_ACTION4.UseVisualStyleBackColor = True
        '
        'GRB_FILENAME3
        '
        Me.GRB_FILENAME3.BorderColor = System.Drawing.SystemColors.AppWorkspace
        Me.GRB_FILENAME3.Controls.Add(Me.TXT_FILENAME3)
        Me.GRB_FILENAME3.Location = New System.Drawing.Point(6, 245)
        Me.GRB_FILENAME3.Name = "GRB_FILENAME3"
        Me.GRB_FILENAME3.Padding = New System.Windows.Forms.Padding(0, 6, 0, 0)
        Me.GRB_FILENAME3.Size = New System.Drawing.Size(408, 43)
        Me.GRB_FILENAME3.TabIndex = 8
        Me.GRB_FILENAME3.TitleFont = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GRB_FILENAME3.TitleForeColor = System.Drawing.Color.Purple
        Me.GRB_FILENAME3.TitleText = "VBA用項目定義テーブルファイル名(同フォルダに出力)"
        '
        'TXT_FILENAME3
        '
        Me.TXT_FILENAME3.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TXT_FILENAME3.Location = New System.Drawing.Point(5, 18)
        Me.TXT_FILENAME3.Name = "TXT_FILENAME3"
        Me.TXT_FILENAME3.Size = New System.Drawing.Size(398, 20)
        Me.TXT_FILENAME3.TabIndex = 0
        Me.TXT_FILENAME3.Text = "FieldsTableVBA.txt"
        '
        'GRB_FILENAME2
        '
        Me.GRB_FILENAME2.BorderColor = System.Drawing.SystemColors.AppWorkspace
        Me.GRB_FILENAME2.Controls.Add(Me.TXT_FILENAME2)
        Me.GRB_FILENAME2.Location = New System.Drawing.Point(6, 196)
        Me.GRB_FILENAME2.Name = "GRB_FILENAME2"
        Me.GRB_FILENAME2.Padding = New System.Windows.Forms.Padding(0, 6, 0, 0)
        Me.GRB_FILENAME2.Size = New System.Drawing.Size(408, 43)
        Me.GRB_FILENAME2.TabIndex = 7
        Me.GRB_FILENAME2.TitleFont = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GRB_FILENAME2.TitleForeColor = System.Drawing.Color.Purple
        Me.GRB_FILENAME2.TitleText = "VB.NET用項目定義テーブルファイル名(同フォルダに出力)"
        '
        'GRB_FILENAME1
        '
        Me.GRB_FILENAME1.BorderColor = System.Drawing.SystemColors.AppWorkspace
        Me.GRB_FILENAME1.Controls.Add(Me.TXT_FILENAME1)
        Me.GRB_FILENAME1.Location = New System.Drawing.Point(6, 146)
        Me.GRB_FILENAME1.Name = "GRB_FILENAME1"
        Me.GRB_FILENAME1.Padding = New System.Windows.Forms.Padding(0, 6, 0, 0)
        Me.GRB_FILENAME1.Size = New System.Drawing.Size(408, 43)
        Me.GRB_FILENAME1.TabIndex = 6
        Me.GRB_FILENAME1.TitleFont = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GRB_FILENAME1.TitleForeColor = System.Drawing.Color.Purple
        Me.GRB_FILENAME1.TitleText = "テーブル作成スクリプトファイル名(同フォルダに出力)"
        '
        'dlgExcelSqlServerTool1
        '
        Me.AcceptButton = Me.BTN_OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(238, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(430, 389)
        Me.Controls.Add(Me.GRB_SYORI_NAIYOU)
        Me.Controls.Add(Me.BTN_OK)
        Me.Controls.Add(Me.LBL_BOOKNAME)
        Me.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgExcelSqlServerTool1"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "ExcelSQLServerツール(処理メニュー)"
        Me.GRB_SYORI_NAIYOU.ResumeLayout(False)
        Me.GRB_SYORI_NAIYOU.PerformLayout()
        CType(Me.NUD_KETASU, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GRB_FILENAME3.ResumeLayout(False)
        Me.GRB_FILENAME3.PerformLayout()
        Me.GRB_FILENAME2.ResumeLayout(False)
        Me.GRB_FILENAME2.PerformLayout()
        Me.GRB_FILENAME1.ResumeLayout(False)
        Me.GRB_FILENAME1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LBL_BOOKNAME As System.Windows.Forms.Label
    Friend WithEvents CHK_ACTION1 As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_ACTION3 As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_ACTION2 As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_ACTION6 As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_ACTION5 As System.Windows.Forms.CheckBox
    Friend WithEvents TXT_FILENAME2 As System.Windows.Forms.TextBox
    Friend WithEvents TXT_FILENAME1 As System.Windows.Forms.TextBox
    Friend WithEvents BTN_OK As System.Windows.Forms.Button
    Friend WithEvents GRB_SYORI_NAIYOU As ExcelSqlServerTool1.ColoredGroupBox2
    Friend WithEvents GRB_FILENAME1 As ExcelSqlServerTool1.ColoredGroupBox2
    Friend WithEvents GRB_FILENAME2 As ExcelSqlServerTool1.ColoredGroupBox2
    Friend WithEvents CHK_ACTION4 As System.Windows.Forms.CheckBox
    Friend WithEvents GRB_FILENAME3 As ExcelSqlServerTool1.ColoredGroupBox2
    Friend WithEvents TXT_FILENAME3 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents NUD_KETASU As NumericUpDown
End Class
