<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExcelSqlServerTool1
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmExcelSqlServerTool1))
        Me.Label3 = New System.Windows.Forms.Label()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.MNU_OPTION = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNU_SHOW_TEMPLATE = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MNU_MAKE_SHORTCUT = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNU_VERSION = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNU_HELP = New System.Windows.Forms.ToolStripMenuItem()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Bisque
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label3.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Purple
        Me.Label3.Location = New System.Drawing.Point(4, 30)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(447, 184)
        Me.Label3.TabIndex = 73
        Me.Label3.Text = resources.GetString("Label3.Text")
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackColor = System.Drawing.Color.Lavender
        Me.MenuStrip1.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MNU_OPTION})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Padding = New System.Windows.Forms.Padding(6, 0, 0, 0)
        Me.MenuStrip1.ShowItemToolTips = True
        Me.MenuStrip1.Size = New System.Drawing.Size(456, 24)
        Me.MenuStrip1.TabIndex = 74
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'MNU_OPTION
        '
        Me.MNU_OPTION.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MNU_SHOW_TEMPLATE, Me.ToolStripSeparator1, Me.MNU_MAKE_SHORTCUT, Me.MNU_VERSION, Me.MNU_HELP})
        Me.MNU_OPTION.Name = "MNU_OPTION"
        Me.MNU_OPTION.Size = New System.Drawing.Size(80, 24)
        Me.MNU_OPTION.Text = "オプション"
        Me.MNU_OPTION.ToolTipText = "[オプション]" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "オプションメニューを表示します。"
        '
        'MNU_SHOW_TEMPLATE
        '
        Me.MNU_SHOW_TEMPLATE.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.MNU_SHOW_TEMPLATE.Name = "MNU_SHOW_TEMPLATE"
        Me.MNU_SHOW_TEMPLATE.Size = New System.Drawing.Size(202, 22)
        Me.MNU_SHOW_TEMPLATE.Text = "Excelテンプレート表示"
        Me.MNU_SHOW_TEMPLATE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.MNU_SHOW_TEMPLATE.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.MNU_SHOW_TEMPLATE.ToolTipText = "[Excelテンプレート表示]" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "本処理用のExcelテンプレートを表示します。"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(199, 6)
        '
        'MNU_MAKE_SHORTCUT
        '
        Me.MNU_MAKE_SHORTCUT.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.MNU_MAKE_SHORTCUT.Name = "MNU_MAKE_SHORTCUT"
        Me.MNU_MAKE_SHORTCUT.Size = New System.Drawing.Size(202, 22)
        Me.MNU_MAKE_SHORTCUT.Text = "ショートカット作成"
        Me.MNU_MAKE_SHORTCUT.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.MNU_MAKE_SHORTCUT.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.MNU_MAKE_SHORTCUT.ToolTipText = "[ショートカット作成]" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "デスクトップにショートカットを作成します。" &
    Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "このショートカットにテーブル定義Excelブックをドラッグさせて" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "テーブル作成処理を行なうことができます。"
        '
        'MNU_VERSION
        '
        Me.MNU_VERSION.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.MNU_VERSION.Name = "MNU_VERSION"
        Me.MNU_VERSION.Size = New System.Drawing.Size(202, 22)
        Me.MNU_VERSION.Text = "バージョン情報"
        Me.MNU_VERSION.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.MNU_VERSION.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.MNU_VERSION.ToolTipText = "[バージョン情報]" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "バージョン情報を表示します。"
        '
        'MNU_HELP
        '
        Me.MNU_HELP.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.MNU_HELP.Name = "MNU_HELP"
        Me.MNU_HELP.Size = New System.Drawing.Size(202, 22)
        Me.MNU_HELP.Text = "概要説明"
        Me.MNU_HELP.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.MNU_HELP.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.MNU_HELP.ToolTipText = "[概要説明]" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "概要説明テキストを表示します。"
        '
        'frmExcelSqlServerTool1
        '
        Me.AllowDrop = True
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(238, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(456, 218)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmExcelSqlServerTool1"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "ExcelSQLServerツール"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents MNU_OPTION As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MNU_HELP As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MNU_VERSION As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MNU_MAKE_SHORTCUT As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MNU_SHOW_TEMPLATE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Timer1 As System.Windows.Forms.Timer

End Class
