Imports System.IO
Imports ClosedXML.Excel

''' <summary>The processing menu's own checks and the ways a run stops before or during Excel.</summary>
Public Class ProcessingMenuTests
    ''' <summary>
    ''' The five flags tick CHK_ACTION2 to CHK_ACTION4 and leave CHK_ACTION5 and CHK_ACTION6 clear.
    ''' </summary>
    Private Shared ReadOnly Outputs() As Boolean = {True, True, True, False, False}

    ''' <summary>
    ''' A fresh recorder per call means the single message is the refusal from this run alone. The
    ''' menu must return 0 and stay open.
    ''' </summary>
    Private Shared Function Refusal(ByVal strBook As String, ByVal ParamArray strNames() As String) As String
        Dim objRecorder = InstallRecorder()
        Assert.Equal(0, RunMenu(strBook, Outputs, strNames))
        Return Assert.Single(objRecorder.Messages)
    End Function

    <Fact>
    Public Sub BadFileNamesAreRefusedInOneMessageBeforeExcelOpens()
        Dim strBook = GoodBook()
        ' Each bad name adds its own line, so all three problems reach the user in one message: a
        ' blank name, a name with no extension, and a wrong final extension.
        Assert.Equal("「テーブル作成スクリプトファイル名」が指定されていません。" & vbNewLine &
                     "「VB.NET用項目定義テーブルファイル名」に拡張子がありません。" & vbNewLine &
                     "「VBA用項目定義テーブルファイル名」の拡張子が不正です。",
                     Refusal(strBook, " ", "FieldsTable", "Fields.txt.doc"))
        ' The third name, Fields.bas, is accepted, so only two lines appear.
        Assert.Equal("「テーブル作成スクリプトファイル名」に不正な文字が含まれています。" & vbNewLine &
                     "「VB.NET用項目定義テーブルファイル名」に不正な文字が含まれています。",
                     Refusal(strBook, "a*b.sql", "c:d.vb", "Fields.bas"))
        ' Two outputs with the same name are refused even though each name is valid alone.
        Assert.Equal("出力するファイル名が重複しています。", Refusal(strBook, "Create.sql", "Same.txt", "Same.txt"))
        ' Only the book remains in its folder, which shows that no refusal wrote any output.
        Assert.Equal({"Book.xlsx"}, FilesBeside(strBook))
    End Sub

    <Fact>
    Public Sub BookThatExcelCannotOpenOrThatLacksTheTypeSheetGetsTheCodesMessage()
        Dim objRecorder = InstallRecorder()
        Dim strOld = Path.Combine(NewFolder(), "Old.xls")
        ' These few bytes under an .xls name give a file that cannot be opened as a book.
        File.WriteAllBytes(strOld, {&HD0, &HCF, &H11, &HE0})
        Assert.Equal(0, RunMenu(strOld, Outputs))
        Assert.StartsWith("Excelブックが開けません。" & vbNewLine & strOld & vbNewLine, Assert.Single(objRecorder.Reports))

        Dim objBook = NewBook()
        AddTable(objBook, "社員", "SalesDB", "社員", "M_SHAIN", "E=ID,L=int,N=はい")
        ' Without the 設定 sheet the run stops with the settings message. The new recorder below
        ' keeps the earlier report out of the count.
        objBook.Worksheet("設定").Delete()
        objRecorder = InstallRecorder()
        Assert.Equal(0, RunMenu(SaveBook(objBook), Outputs))
        Assert.StartsWith("設定シートが参照できません。" & vbNewLine, Assert.Single(objRecorder.Reports))
    End Sub

    <Fact>
    Public Sub FailingActionStopsTheLaterOnesAndLeavesTheBookUnsaved()
        Dim objRecorder = InstallRecorder()
        Dim strBook = GoodBook()
        ' The write time shows whether the failed run saved the book.
        Dim datWritten = File.GetLastWriteTimeUtc(strBook)
        ' Eight digits are more than the table ID T_LOG has, so the VB.NET definitions fail.
        Assert.Equal(0, RunMenu(strBook, {True, True, False, True, False}, Nothing, 8))

        Assert.Single(objRecorder.Reports)
        ' The script from the first action stays, and nothing is written by the failing action or
        ' the ones after it.
        Assert.Equal({"Book.xlsx", "CreateTable.sql"}, FilesBeside(strBook))
        Assert.Equal(datWritten, File.GetLastWriteTimeUtc(strBook))
        ' The digit count chosen for the failed run is not kept in the settings.
        Assert.NotEqual(8, Global.ExcelSqlServerTool1.My.Settings.OmitKetasu)
    End Sub
End Class
