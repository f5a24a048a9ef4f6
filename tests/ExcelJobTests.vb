Imports System.IO
Imports System.Text.RegularExpressions
Imports ClosedXML.Excel

''' <summary>The workbook jobs, run from the processing menu on books made from the template.</summary>
Public Class ExcelJobTests
    ''' <summary>
    ''' Five flags for RunMenu. As the tests below use them, they stand in order for the SQL script,
    ''' VB.NET definitions, VBA definitions, renumbering and printing. All False runs only the
    ''' check.
    ''' </summary>
    Private Shared ReadOnly None() As Boolean = {False, False, False, False, False}

    <Fact>
    Public Sub CheckOkOnGoodBook()
        Dim objRecorder = InstallRecorder()
        Dim strBook = GoodBook()
        ' RunMenu returns 1 when the check passes and 0 when it fails. Only the check ran here, so
        ' besides the success message no file appears next to the book.
        Assert.Equal(1, RunMenu(strBook, None))
        Assert.Equal({"チェックＯＫ！"}, objRecorder.Reports)
        Assert.Equal({"Book.xlsx"}, FilesBeside(strBook))
    End Sub

    <Fact>
    Public Sub CheckReportsEveryFaultOfEverySheetInOneMessage()
        ' One book whose sheets each hold a different kind of fault. The report lists them in
        ' sheet order as a single message joined with vbNewLine.
        Dim objBook = NewBook()
        ' This sheet has no faults and gives no line in the report. 見出し gets a wrong heading in
        ' L4, and that alone produces "項目見出しエラー(L4)".
        AddTable(objBook, "基本", "SalesDB", "基本", "M_A", "E=A_ID,F=1,L=int,N=はい")
        AddTable(objBook, "見出し", "SalesDB", "見出し", "M_B", "E=B_ID,L=int,N=はい").Cell("L4").Value = "型"
        ' Field specs start at row 5, so the nth spec lands on row n+4; for example, "E=code" is
        ' the third and is reported as row 7. It clashes with "CODE" on row 6, so duplicate IDs
        ' are matched without regard to case. Row-by-row faults come first, then the sheet-wide
        ' Pri-Key and Index faults.
        Dim objSheet = AddTable(objBook, "項目", "SalesDB", "項目", "M_ITEM",
                                "B=名前なし,L=int,N=はい",
                                "E=CODE,F=1,L=int,N=いいえ",
                                "E=code,L=int,N=はい",
                                "E=NAME,L=nvarchar,M=20,N=はい",
                                "E=KIND,L=varchar2,N=はい",
                                "E=ZIP,L=char,N=はい",
                                "E=TEL,L=char,M=abc,N=はい",
                                "E=FAX,L=char,M=0,N=はい",
                                "E=NOTE,L=nvarchar,M=10",
                                "E=RATE,L=decimal,M=5,N=はい",
                                "E=PRICE,L=decimal,M=5,O=5,N=はい",
                                "E=COST,L=decimal,M=5,O=x,N=はい",
                                "E=SEQ1,L=int,N=自動",
                                "E=SEQ2,L=int,N=自動",
                                "E=TXT,L=nvarchar,M=5,N=自動",
                                "E=BLOB,L=image,N=初期値",
                                "E=L1,G=1,L=int,N=はい",
                                "E=L2,G=1,L=int,N=はい",
                                "E=L3,H=2,L=int,N=はい",
                                "E=L4,F=a,L=int,N=はい",
                                "E=L5,I=-1,L=int,N=はい")
        ' The comma goes into column B of row 8 (NAME), which gives the 項目名称 fault.
        objSheet.Cell("B8").Value = "氏,名"
        ' Fails twice: its database name differs from the SalesDB of the other sheets, and its
        ' table ID M_A is already used on 基本.
        AddTable(objBook, "別DB", "OtherDB", "別DB", "M_A", "E=C_ID,L=int")
        Dim objRecorder = InstallRecorder()
        Dim strBook = SaveBook(objBook)

        ' All five actions are asked for, but a failed check returns 0 before any of them runs.
        Assert.Equal(0, RunMenu(strBook, {True, True, True, True, True}))

        Assert.Equal(
            {"見出し：項目見出しエラー(L4)",
             "項目：5行目(№)、フィールドIDが未入力です。",
             "項目：6行目(№)、Pri-Key項目は値要求(NOT NULL)が必要です。",
             "項目：7行目(№)、フィールドID「code」が重複しています。",
             "項目：8行目(№)、項目名称にカンマは使えません。",
             "項目：9行目(№)、属性が範囲外の値です。",
             "項目：10行目(№)、サイズが未入力です。",
             "項目：11行目(№)、サイズが数値ではありません。",
             "項目：12行目(№)、サイズが範囲外の値です。",
             "項目：13行目(№)、値要求が指定されていません。",
             "項目：14行目(№)、小数桁数が未入力です。",
             "項目：15行目(№)、小数桁数が範囲外の値です。",
             "項目：16行目(№)、小数桁数が数値ではありません。",
             "項目：18行目(№)、｢自動｣は１項目のみ指定できます。",
             "項目：19行目(№)、｢自動｣は数値項目のみ指定できます。",
             "項目：20行目(№)、｢初期値｣が設定されていない属性です。",
             "項目：Pri-Keyが数字ではありません。(24行目 №)",
             "項目：Index①同一レベル番号が重複しています。(22行目 №)",
             "項目：Index②レベル番号が欠落しています。(1)",
             "項目：Index③が範囲外の値です。(25行目 №)",
             "別DB：データベース名「OtherDB」が一致していません。",
             "別DB：テーブルID「M_A」が重複しています。"},
            Assert.Single(objRecorder.Reports).Split({vbNewLine}, StringSplitOptions.None))
        ' No action ran: nothing was written and the book is unchanged.
        Assert.Equal({"Book.xlsx"}, FilesBeside(strBook))
    End Sub

    <Fact>
    Public Sub ScriptHasUseCreateTablePrimaryKeyAndIndexes()
        InstallRecorder()
        ' The extra spec adds KBN to the end of M_SHAIN, and its char type with 初期値 gives DEFAULT
        ' ''. The third argument names each action's output file, with "" for the actions not run.
        Dim strBook = GoodBook("B=区分,E=KBN,L=char,M=2,N=初期値")
        Assert.Equal(1, RunMenu(strBook, {True, False, False, False, False}, {"Tables.sql", "", ""}))

        ' The script's time stamp changes with every run, so it is replaced before comparing.
        Dim strLines = OutputLines(strBook, "Tables.sql").Select(Function(s) Regex.Replace(s, "日付: .*? \*", "日付: <now> *"))
        ' For each table: ANSI_PADDING is turned on around CREATE TABLE, the columns keep sheet
        ' order, then come the clustered primary key and the nonclustered indexes, the first
        ' suffixed _1. A table without indexes, like T_LOG, ends after the padding reset.
        Assert.Equal(
            {"USE [SalesDB]", "GO", "SET ANSI_NULLS ON", "GO", "SET QUOTED_IDENTIFIER ON", "GO",
             "",
             "/****** オブジェクト:  Table [hr].[M_SHAIN] 社員マスタ スクリプト日付: <now> ******/",
             "SET ANSI_PADDING ON", "GO",
             "CREATE TABLE [hr].[M_SHAIN](",
             vbTab & "[KAISHA_CD] [char](4) NOT NULL,",
             vbTab & "[SHAIN_NO] [int] NOT NULL,",
             vbTab & "[SHAIN_NM] [nvarchar](40) COLLATE Japanese_CI_AS NULL,",
             vbTab & "[KYUYO] [decimal](10, 2) NOT NULL DEFAULT 0,",
             vbTab & "[TAISHOKU_FLG] [bit] NOT NULL,",
             vbTab & "[PHOTO] [varbinary](max) NULL,",
             vbTab & "[BIKO] [nvarchar](max) NULL,",
             vbTab & "[KBN] [char](2) NOT NULL DEFAULT '',",
             " CONSTRAINT [PK_M_SHAIN] PRIMARY KEY CLUSTERED (",
             vbTab & "[KAISHA_CD] ASC,",
             vbTab & "[SHAIN_NO] ASC",
             ")WITH (PAD_INDEX  = OFF, STATISTICS_NORECOMPUTE  = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS  = ON, ALLOW_PAGE_LOCKS  = ON) ON [PRIMARY]",
             ") ON [PRIMARY]", "GO", "SET ANSI_PADDING OFF", "GO",
             "CREATE NONCLUSTERED INDEX [IX_M_SHAIN_1] ON [hr].[M_SHAIN] (",
             vbTab & "[SHAIN_NO] ASC,",
             vbTab & "[SHAIN_NM] ASC",
             ")WITH (PAD_INDEX  = OFF, STATISTICS_NORECOMPUTE  = OFF, SORT_IN_TEMPDB = OFF, IGNORE_DUP_KEY = OFF, DROP_EXISTING = OFF, ONLINE = OFF, ALLOW_ROW_LOCKS  = ON, ALLOW_PAGE_LOCKS  = ON) ON [PRIMARY]",
             "GO",
             "",
             "/****** オブジェクト:  Table [dbo].[T_LOG] 操作ログ スクリプト日付: <now> ******/",
             "SET ANSI_PADDING ON", "GO",
             "CREATE TABLE [dbo].[T_LOG](",
             vbTab & "[LOG_ID] [bigint] IDENTITY(1,1) NOT NULL,",
             vbTab & "[INS_DATE] [datetime] NOT NULL DEFAULT GETDATE(),",
             vbTab & "[UPD_TIME] [datetime] NOT NULL,",
             " CONSTRAINT [PK_T_LOG] PRIMARY KEY CLUSTERED (",
             vbTab & "[LOG_ID] ASC",
             ")WITH (PAD_INDEX  = OFF, STATISTICS_NORECOMPUTE  = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS  = ON, ALLOW_PAGE_LOCKS  = ON) ON [PRIMARY]",
             ") ON [PRIMARY]", "GO", "SET ANSI_PADDING OFF", "GO"},
            strLines)
    End Sub

    <Fact>
    Public Sub VbNetDefinitionsDropTheOmittedDigitsFromArrayNames()
        InstallRecorder()
        Dim strBook = GoodBook()
        ' The fourth argument is the number of leading characters dropped from array names: with
        ' 2, M_SHAIN becomes SHAIN and T_LOG becomes LOG. The constants keep the full IDs.
        Assert.Equal(1, RunMenu(strBook, {False, True, False, False, False}, {"", "Fields.vb", ""}, 2))

        ' Type codes follow the legend line. char KAISHA_CD is 8 while nvarchar SHAIN_NM is 0, and
        ' INS_DATE and UPD_TIME get different codes, 5 and 6.
        Assert.Equal(
            {"    '===============================================================================================",
             "    ' ■ テーブルID",
             "    Friend Const g_cnsM_SHAIN As String = ""[M_SHAIN]""                        ' 社員マスタ",
             "    Friend Const g_cnsT_LOG As String = ""[T_LOG]""                            ' 操作ログ",
             "    '===============================================================================================",
             "    ' ■ テーブル項目定義",
             "    ' フィールドタイプの配列(0=文字, 1=数値(整数), 2=数値(実数), 3=bit(Boolean), 5=日付, 6=時刻, 8=文字列(要変換), 9=他)",
             "    '-----------------------------------------------------------------------------------------------",
             "    ' テーブル名：社員マスタ (M_SHAIN)",
             "    Friend ReadOnly g_tblFldSHAIN() As String = {""[KAISHA_CD]"", ""[SHAIN_NO]"", ""[SHAIN_NM]"", ""[KYUYO]"", ""[TAISHOKU_FLG]"", ""[PHOTO]"", ""[BIKO]""}",
             "    Friend ReadOnly g_tblFldTypSHAIN() As Int16 = {8, 1, 0, 2, 3, 9, 0}",
             "    '-----------------------------------------------------------------------------------------------",
             "    ' テーブル名：操作ログ (T_LOG)",
             "    Friend ReadOnly g_tblFldLOG() As String = {""[LOG_ID]"", ""[INS_DATE]"", ""[UPD_TIME]""}",
             "    Friend ReadOnly g_tblFldTypLOG() As Int16 = {1, 5, 6}"},
            OutputLines(strBook, "Fields.vb"))
        ' The digit count is kept in the application settings after the run.
        Assert.Equal(2, Global.ExcelSqlServerTool1.My.Settings.OmitKetasu)
    End Sub

    <Fact>
    Public Sub VbaDefinitionsDeclareVariantsAndFillThemWithArrays()
        InstallRecorder()
        Dim strBook = GoodBook()
        ' The VBA output declares module-level Variants and then emits Array assignments to be
        ' pasted into startup code. Here the names keep the full table ID.
        Assert.Equal(1, RunMenu(strBook, {False, False, True, False, False}, {"", "", "Fields.bas"}))

        Assert.Equal(
            {"'===================================================================================================",
             "' ■ テーブルID",
             "Public Const g_cnsM_SHAIN As String = ""[M_SHAIN]""                    ' 社員マスタ",
             "Public Const g_cnsT_LOG As String = ""[T_LOG]""                        ' 操作ログ",
             "'===================================================================================================",
             "' ■ テーブル項目定義",
             "' フィールドタイプの配列(0=文字, 1=数値(整数), 2=数値(実数), 3=bit(Boolean), 5=日付, 6=時刻, 8=文字列(要変換), 9=他)",
             "'---------------------------------------------------------------------------------------------------",
             "' テーブル名：社員マスタ (M_SHAIN)",
             "Public g_tblFldM_SHAIN As Variant                                    ' 項目IDテーブル",
             "Public g_tblFldTypM_SHAIN As Variant                                 ' 項目タイプテーブル",
             "' テーブル名：操作ログ (T_LOG)",
             "Public g_tblFldT_LOG As Variant                                      ' 項目IDテーブル",
             "Public g_tblFldTypT_LOG As Variant                                   ' 項目タイプテーブル",
             "",
             "    ' ※以下は初期工程に配置",
             "    '===============================================================================================",
             "    ' ■ テーブル項目定義初期化",
             "    '-----------------------------------------------------------------------------------------------",
             "    ' 社員マスタ (M_SHAIN)",
             "    g_tblFldM_SHAIN = Array(""[KAISHA_CD]"", ""[SHAIN_NO]"", ""[SHAIN_NM]"", ""[KYUYO]"", ""[TAISHOKU_FLG]"", ""[PHOTO]"", ""[BIKO]"")",
             "    g_tblFldTypM_SHAIN = Array(8, 1, 0, 2, 3, 9, 0)",
             "    ' 操作ログ (T_LOG)",
             "    g_tblFldT_LOG = Array(""[LOG_ID]"", ""[INS_DATE]"", ""[UPD_TIME]"")",
             "    g_tblFldTypT_LOG = Array(1, 5, 6)"},
            OutputLines(strBook, "Fields.bas"))
    End Sub

    <Fact>
    Public Sub RenumberingSetsFormulasAndPrintAreasAndSavesTheBook()
        InstallRecorder()
        Dim strBook = GoodBook()
        Assert.Equal(1, RunMenu(strBook, {False, False, False, True, False}))

        Using objBook As New XLWorkbook(strBook)
            Dim objSheet = objBook.Worksheet("社員")
            ' Rows 5 to 11 of 社員 hold data and get the formula ROW()-5. Row 12 stays empty, and
            ' row 11 evaluates to 11 - 5 = 6.
            Assert.Equal(Enumerable.Repeat("ROW()-5", 7), Enumerable.Range(5, 7).Select(Function(r) objSheet.Cell(r, 1).FormulaR1C1))
            Assert.False(objSheet.Cell(12, 1).HasFormula)
            Assert.Equal(6.0, objSheet.Cell(11, 1).Value.GetNumber())
            ' The manual break after row 40 ends the print area; without one it runs 60 rows past the data.
            Assert.Equal("$A$5:$Q$40", objSheet.PageSetup.PrintAreas.Single().RangeAddress.ToStringFixed())
            Dim objLog = objBook.Worksheet("ログ")
            ' ログ has no manual break, so its print area runs 60 rows past its last data row: 7 +
            ' 60 = 67.
            Assert.Equal("$A$5:$Q$67", objLog.PageSetup.PrintAreas.Single().RangeAddress.ToStringFixed())
            ' The filter is cleared first, so the rows it hid are numbered and shown.
            Assert.Equal("ROW()-5", objLog.Cell(7, 1).FormulaR1C1)
            Assert.False(objLog.Row(7).IsHidden)
            ' 旧 is left unnumbered and does not appear in the printing test below, so both actions
            ' skip it.
            Assert.False(objBook.Worksheet("旧").Cell(5, 1).HasFormula)
            ' The sheet view is left in normal view after renumbering.
            Assert.Equal(XLSheetViewOptions.Normal, objSheet.SheetView.View)
        End Using
    End Sub

    <Fact>
    Public Sub PrintingPrintsEveryVisibleTableSheet()
        InstallRecorder()
        Dim strBook = GoodBook()
        Dim objOut = Console.Out
        Dim objPrinted As New StringWriter()
        Console.SetOut(objPrinted)
        Try
            Assert.Equal(1, RunMenu(strBook, {False, False, False, False, True}))
        Finally
            Console.SetOut(objOut)
        End Try
        ' Each line ends in a space because the print area is empty in this run. Only the
        ' renumbering test above shows print areas being set, and renumbering did not run here.
        Assert.Equal({"PrintOut 社員 ", "PrintOut ログ "}, objPrinted.ToString().Split({Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries))
    End Sub
End Class
