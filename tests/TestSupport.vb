Imports System.IO
Imports ClosedXML.Excel
Imports ExcelSqlServerTool1

' The forms share one message queue and the program's module fields, so tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Answers every message box at once and keeps its text, so no test waits on a modal box.</summary>
Friend Class RecordingMessageBox
    Inherits clsMessageBox2R

    Public ReadOnly Messages As New List(Of String)
    Public Answer As DialogResult = DialogResult.Yes

    Public Overrides Function DialogShow(objOwner As Object, strText As String, strCaption As String,
                                         enmButtons As MessageBoxButtons, enmIcon As MessageBoxIcon,
                                         enmDefaultButton As MessageBoxDefaultButton) As DialogResult
        Messages.Add(strText)
        Return If(enmButtons = MessageBoxButtons.OK, DialogResult.OK, Answer)
    End Function

    ''' <summary>The messages other than the confirmation that BTN_OK asks before it starts.</summary>
    Public ReadOnly Property Reports As List(Of String)
        Get
            Return Messages.Where(Function(s) Not s.StartsWith("指定の条件で処理を開始します。")).ToList()
        End Get
    End Property
End Class

Friend Module TestSupport
    Friend Function InstallRecorder() As RecordingMessageBox
        Dim objRecorder As New RecordingMessageBox()
        modExcelSqlServerTool1.MessageBox2 = objRecorder
        Return objRecorder
    End Function

    ''' <summary>Runs the message loop until the condition holds, or fails after ten seconds.</summary>
    Friend Sub PumpUntil(ByVal fnDone As Func(Of Boolean))
        Dim datLimit As Date = Now.AddSeconds(10)
        Do Until fnDone()
            If Now > datLimit Then
                Throw New TimeoutException("The form did not reach the expected state.")
            End If
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    Friend Function NewFolder() As String
        Dim strFolder As String = Path.Combine(Path.GetTempPath(), "esst-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(strFolder)
        Return strFolder
    End Function

    ''' <summary>A book made from the shipped template, as a user makes one.</summary>
    Friend Function NewBook() As XLWorkbook
        Return New XLWorkbook(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SQLテーブル定義(原紙).xltx"))
    End Function

    ''' <summary>
    ''' Copies 原紙 to a table sheet and fills it. Each field is a row from row 5 on, written as
    ''' "E=CODE,L=int,N=はい": column letter and value; values that read as numbers are stored as numbers.
    ''' </summary>
    Friend Function AddTable(ByVal objBook As XLWorkbook, ByVal strSheet As String, ByVal strDataBase As String,
                             ByVal strTableName As String, ByVal strTableId As String,
                             ByVal ParamArray strFields() As String) As IXLWorksheet
        Dim objSheet As IXLWorksheet = objBook.Worksheet("原紙").CopyTo(strSheet)
        objSheet.Cell("C1").Value = strDataBase
        objSheet.Cell("C2").Value = strTableName
        objSheet.Cell("C3").Value = strTableId
        For intRow As Integer = 0 To strFields.Length - 1
            For Each strPair As String In strFields(intRow).Split(","c)
                Dim strParts() As String = strPair.Split("="c)
                Dim dblNumber As Double
                Dim objCell As IXLCell = objSheet.Cell(intRow + 5, strParts(0))
                If Double.TryParse(strParts(1), dblNumber) Then
                    objCell.Value = dblNumber
                Else
                    objCell.Value = strParts(1)
                End If
            Next
        Next
        Return objSheet
    End Function

    Friend Function SaveBook(ByVal objBook As XLWorkbook, Optional ByVal strName As String = "Book.xlsx") As String
        Dim strPath As String = Path.Combine(NewFolder(), strName)
        objBook.SaveAs(strPath)
        objBook.Dispose()
        Return strPath
    End Function

    ''' <summary>
    ''' Runs the processing menu on the book as a user does: the dialog is shown, the actions are ticked
    ''' and 処理開始 is pressed; the confirmation is answered Yes. The menu must close itself exactly when
    ''' it returns 1. Returns the menu's return value.
    ''' </summary>
    Friend Function RunMenu(ByVal strBook As String, ByVal blnActions() As Boolean,
                            Optional ByVal strFilenames() As String = Nothing, Optional ByVal intKetasu As Integer = 0) As Integer
        Using objDialog As New dlgExcelSqlServerTool1()
            Dim blnClosedItself As Boolean
            objDialog.prpBookFullname = strBook
            AddHandler objDialog.Shown,
                Sub()
                    objDialog.NUD_KETASU.Value = intKetasu
                    Dim objChecks() As CheckBox = {objDialog.CHK_ACTION2, objDialog.CHK_ACTION3, objDialog.CHK_ACTION4,
                                                   objDialog.CHK_ACTION5, objDialog.CHK_ACTION6}
                    For intIdx As Integer = 0 To blnActions.Length - 1
                        objChecks(intIdx).Checked = blnActions(intIdx)
                    Next
                    If strFilenames IsNot Nothing Then
                        objDialog.TXT_FILENAME1.Text = strFilenames(0)
                        objDialog.TXT_FILENAME2.Text = strFilenames(1)
                        objDialog.TXT_FILENAME3.Text = strFilenames(2)
                    End If
                    objDialog.BTN_OK.PerformClick()
                    blnClosedItself = Not objDialog.Visible
                    objDialog.Close()
                End Sub
            objDialog.ShowDialog()
            Assert.Equal(objDialog.prpReturnValue = 1, blnClosedItself)
            Return objDialog.prpReturnValue
        End Using
    End Function

    ''' <summary>Shows the form and runs the message loop until its Shown handlers have run.</summary>
    Friend Sub ShowAndWait(ByVal objForm As Form)
        Dim blnShown As Boolean
        AddHandler objForm.Shown, Sub() blnShown = True
        objForm.Show()
        PumpUntil(Function() blnShown)
    End Sub
End Module

''' <summary>
''' Acts on the first visible T on every tick while the program holds it open (a modal dialog), once
''' fnReady says so. A dialog still open five seconds after it appeared is closed, so that no test hangs.
''' </summary>
Friend Class DialogDriver(Of T As Form)
    Implements IDisposable

    Private ReadOnly m_objTimer As New Timer() With {.Interval = 50}
    Public Seen As T
    Public ForcedClose As Boolean

    Friend Sub New(ByVal fnReady As Func(Of T, Boolean), ByVal actOnForm As Action(Of T))
        Dim datLimit As Date
        Dim blnBusy As Boolean
        AddHandler m_objTimer.Tick,
            Sub()
                Dim objForm As T = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(f) f.Visible)
                If objForm Is Nothing OrElse blnBusy Then
                    Return
                End If
                If Seen Is Nothing Then
                    Seen = objForm
                    datLimit = Now.AddSeconds(5)
                End If
                If Now > datLimit Then
                    ForcedClose = True
                    objForm.Close()
                ElseIf fnReady(objForm) Then
                    blnBusy = True
                    actOnForm(objForm)
                    blnBusy = False
                End If
            End Sub
        m_objTimer.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_objTimer.Dispose()
    End Sub
End Class

Friend Module Books
    ''' <summary>
    ''' Two table sheets (a two-level Pri-Key, an index, 自動, 初期値, decimal and MAX types, a schema
    ''' owner, a collation, a ※シングル note; ログ filtered to its first row) and a hidden table sheet
    ''' that every action skips. strMoreFields are appended to 社員.
    ''' </summary>
    Friend Function GoodBook(ByVal ParamArray strMoreFields() As String) As String
        Dim objBook = NewBook()
        Dim objSheet = AddTable(objBook, "社員", "SalesDB", "社員マスタ", "M_SHAIN",
                                {"B=会社コード,E=KAISHA_CD,F=1,L=char,M=4,N=はい,Q=※シングルコーテーション",
                                "B=社員番号,E=SHAIN_NO,F=2,G=1,L=int,N=はい",
                                "B=社員名,E=SHAIN_NM,G=2,L=nvarchar,M=40,N=いいえ,R=Japanese_CI_AS",
                                "B=給与,E=KYUYO,L=decimal,M=10,N=初期値,O=2",
                                "B=退職,E=TAISHOKU_FLG,L=bit,N=はい",
                                "B=写真,E=PHOTO,L=varbinary(MAX),N=いいえ",
                                "B=備考,E=BIKO,L=nvarchar(MAX),N=いいえ"}.Concat(strMoreFields).ToArray())
        objSheet.Cell("E1").Value = "スキーマ"
        objSheet.Cell("F1").Value = "hr"
        objSheet.PageSetup.AddHorizontalPageBreak(40)
        AddTable(objBook, "ログ", "SalesDB", "操作ログ", "T_LOG",
                 "B=ログ番号,E=LOG_ID,F=1,L=bigint,N=自動",
                 "B=登録日,E=INS_DATE,L=datetime,N=初期値",
                 "B=更新日時,E=UPD_TIME,L=datetime,N=はい").Range("A4:P7").SetAutoFilter().Column(12).EqualTo("bigint")
        AddTable(objBook, "旧", "OldDB", "旧テーブル", "OLD", "B=旧,E=OLD_ID,L=int").Hide()
        Return SaveBook(objBook)
    End Function

    ''' <summary>The names of the files in the book's folder, in ordinal order.</summary>
    Friend Function FilesBeside(ByVal strBook As String) As IEnumerable(Of String)
        Return Directory.GetFiles(Path.GetDirectoryName(strBook)).Select(AddressOf Path.GetFileName).OrderBy(Function(s) s, StringComparer.Ordinal)
    End Function

    ''' <summary>The lines of a file that an action wrote beside the book.</summary>
    Friend Function OutputLines(ByVal strBook As String, ByVal strName As String) As String()
        Return File.ReadAllLines(Path.Combine(Path.GetDirectoryName(strBook), strName), System.Text.Encoding.Default)
    End Function
End Module
