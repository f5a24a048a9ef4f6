' Holds the shared constants, data structures, tables and two small helpers used across the tool.
' These include the Excel extensions checked by the main form, sheet names and marker symbols, key
' names and a field-type table. The module also provides one shared MessageBox2 instance used for
' every dialog.
Option Strict On
Option Explicit On
Option Compare Binary

Module modExcelSqlServerTool1
    '定数定義
    Friend Const g_cnsProgID As String = "ExcelSqlServerTool1"      'プログラムＩＤ
    ''' <summary>
    ''' Used as the title of every message box and as the desktop shortcut's file name.
    ''' </summary>
    Friend Const g_cnsProgTitle As String = "ExcelSQLServerツール" 'プログラムタイトル
    ''' <summary>
    ''' All three extension constants are lower case, so callers must lower-case an extension before
    ''' comparing.
    ''' </summary>
    Friend Const g_cnsXLS As String = ".xls"        'ExcelBook(97～2003)の拡張子
    Friend Const g_cnsXLSX As String = ".xlsx"      'ExcelBook(2007～)の拡張子
    Friend Const g_cnsXLSM As String = ".xlsm"      'ExcelBook(2007～,マクロ付)の拡張子
    Friend Const g_cnsExtLnk As String = ".lnk"     'ショートカット拡張子
    Friend Const g_cnsSH0 As String = "設定"        'テーブル設定記載シート名
    Friend Const g_cnsSH1 As String = "原紙"        '定義記載シート名
    Friend Const g_cnsMaru As String = "○"          '処理するより明確な◯記号
    Friend Const g_cnsBatsu As String = "×"         '処理するより明確な×記号
    Friend Const g_cnsNA As String = "-"            '該当項目なし
    Friend Const g_cnsCOM As String = ","            'カンマ(項目名称に使えない文字)

    '変数定義
    Friend g_tblFieldTypeMAX As Integer = -1  'フィールドタイプ配列の要素数
    Friend g_strDataBaseID As String = ""       'データベースID

    '構造体定義
    '基となるテーブルＩＤとテーブル名の格納テーブル用構造体
    Structure g_typTableID
        Dim ID As String    'テーブルＩＤ
        Dim Name As String  'テーブル名
    End Structure

    'フィールドタイプテーブル用構造体
    Structure g_typFieldType
        Dim Name As String         'フィールドタイプ名
        Dim UseSize As Boolean     'フィールドタイプにサイズが使える場合に[True]
        Dim Numeric As Boolean     'フィールドタイプが数値型の場合に[True]
        Dim NotNull As Boolean     'フィールドタイプがNot Null制約のある型の場合に[True]
        Dim UseAfinite As Boolean  'フィールドタイプがAfinite項目を持つ場合に[True]
        Dim DefaultValue As String 'デフォールト値(設定がない場合「"」)
    End Structure

    '配列定義
    Friend g_tblFieldType() As g_typFieldType 'フィールドタイプテーブル
    ''' <summary>
    ''' Six names: the primary key followed by five indexes.
    ''' </summary>
    Friend g_tblKeyName() As String = {"Pri-Key", "Index①", "Index②", "Index③", "Index④", "Index⑤"}  'キー名

    '共通クラスのインスタンス生成
    Friend MessageBox2 As New clsMessageBox2R

    '========================================================
    ' 機能：メッセージに１行追加する(行の間に改行を入れる)
    ' 引数：ARG1 - メッセージ
    '       ARG2 - 追加する行
    ' 戻値：なし
    '--------------------------------------------------------
    Friend Sub GP_AppendMessage(ByRef strMessage As String, ByVal strLine As String)
        ' A separator is added only between lines, so appending "A" to "" gives "A", and then "B"
        ' gives "A", a new line and "B".
        If strMessage.Length <> 0 Then
            strMessage &= vbNewLine
        End If
        strMessage &= strLine
    End Sub

    '========================================================
    ' 機能：プログレスバーに値を設定する(Minimum～Maximumの範囲に収める)
    ' 引数：ARG1 - プログレスバー
    '       ARG2 - 値
    ' 戻値：なし
    '--------------------------------------------------------
    Friend Sub GP_SetProgressBarValue(ByVal objProgressBar As ProgressBar, ByVal intValue As Integer)
        ' Clamped because ProgressBar.Value throws when set outside Minimum..Maximum; with 0..100,
        ' 150 becomes 100 and -5 becomes 0.
        objProgressBar.Value = Math.Max(objProgressBar.Minimum, Math.Min(objProgressBar.Maximum, intValue))
    End Sub
End Module
