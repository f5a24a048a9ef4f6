Imports System.IO
Imports ExcelSqlServerTool1

Public Class ExcelJobTests
    Private Function GoodBook() As String
        Dim objBook = NewBook()
        AddTable(objBook, "社員", "SalesDB", "社員マスタ", "M_SHAIN",
                 "B=会社コード,E=KAISHA_CD,F=1,L=char,M=4,N=はい",
                 "B=社員番号,E=SHAIN_NO,F=2,G=1,L=int,N=はい",
                 "B=社員名,E=SHAIN_NM,G=2,L=nvarchar,M=40,N=いいえ",
                 "B=給与,E=KYUYO,L=decimal,M=10,N=初期値,O=2",
                 "B=備考,E=BIKO,L=nvarchar(MAX),N=いいえ")
        AddTable(objBook, "ログ", "SalesDB", "操作ログ", "T_LOG",
                 "B=ログ番号,E=LOG_ID,F=1,L=bigint,N=自動",
                 "B=更新日時,E=UPD_TIME,L=datetime,N=はい")
        Return SaveBook(objBook)
    End Function

    <Fact>
    Public Sub CheckOkOnGoodBook()
        Dim objRecorder = InstallRecorder()
        Dim intResult = RunMenu(GoodBook(), {False, False, False, False, False})
        Assert.Equal({"チェックＯＫ！"}, objRecorder.Reports)
        Assert.Equal(1, intResult)
    End Sub
End Class
