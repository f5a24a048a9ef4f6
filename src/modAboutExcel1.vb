Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices

''' <summary>
''' Excel操作の共通処理(遅延バインディングでExcelのオブジェクトモデルを使う)
''' </summary>
Friend Module modAboutExcel1
    '========================================================
    ' 機能：Excelを起動してワークブックを開く
    ' 引数：ARG1 - メッセージのオーナーフォーム
    '       ARG2 - ワークブックのフルパス名
    '       ARG3 - [OUT]Excelアプリケーション・オブジェクト
    '       ARG4 - [OUT]ワークブック・オブジェクト
    '       ARG5 - リンクの更新方法(UpdateLinks)
    '       ARG6 - 読取専用で開く場合に[True]
    '       ARG7 - Excelを表示する場合に[True]
    '       ARG8 - 画面更新する場合に[True]
    '       ARG9 - 警告メッセージを表示する場合に[True]
    ' 戻値：True=正常 False=失敗(メッセージ表示済み、Excelは終了済み)
    '--------------------------------------------------------
    Friend Function FP_GetWorkbook(ByVal objOwner As Object, ByVal strBookFullname As String,
                                   ByRef objExcel As Object, ByRef objWorkbook As Object,
                                   ByVal intUpdateLinks As Integer, ByVal blnReadOnly As Boolean,
                                   ByVal blnVisible As Boolean, ByVal blnScreenUpdating As Boolean,
                                   ByVal blnDisplayAlerts As Boolean) As Boolean
        ' On False, objExcel has been quit, released and set to Nothing, so the caller must not
        ' pass it on to GP_SuspendExcelProc.
        Try
            ' Late binding: Option Strict Off at the top of the file is what lets the member calls
            ' on this Object compile; the object's type comes from the ProgId at run time.
            objExcel = CreateObject("Excel.Application")
            objExcel.Visible = blnVisible
            objExcel.ScreenUpdating = blnScreenUpdating
            objExcel.DisplayAlerts = blnDisplayAlerts
            ' Positional arguments follow Excel's Workbooks.Open order: Filename, UpdateLinks,
            ' ReadOnly.
            objWorkbook = objExcel.Workbooks.Open(strBookFullname, intUpdateLinks, blnReadOnly)
        Catch ex As Exception
            MessageBox2.DialogShow(objOwner, "Excelブックが開けません。" & vbNewLine & strBookFullname & vbNewLine & ex.Message,
                                   g_cnsProgTitle, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            ' objExcel is still Nothing when CreateObject itself failed, so Quit is called only on
            ' an instance that started; a failure in the property setters or in Open still shuts
            ' that instance down.
            If objExcel IsNot Nothing Then
                objExcel.Quit()
            End If
            GP_ReleaseComObject(objExcel)
            Return False
        End Try
        Return True
    End Function

    '========================================================
    ' 機能：Excelの処理を終える
    ' 引数：ARG1 - Excelアプリケーション・オブジェクト
    '       ARG2 - ワークブック・オブジェクト
    '       ARG3 - ワークブックを保存する場合に[True]
    '       ARG4 - ワークブックを開いたままExcelを表示する場合に[True](Falseなら閉じてExcelを終了)
    ' 戻値：なし
    '--------------------------------------------------------
    Friend Sub GP_SuspendExcelProc(ByRef objExcel As Object, ByRef objWorkbook As Object,
                                   ByVal blnSave As Boolean, ByVal blnShowExcel As Boolean)
        Try
            ' Save runs before the close below, which then uses Close(False), so saved changes are
            ' kept and no save prompt can appear.
            If blnSave Then
                objWorkbook.Save()
            End If
            If blnShowExcel Then
                objExcel.ScreenUpdating = True
                objExcel.Visible = True
            Else
                ' When blnSave is False, any edits are dropped here without asking.
                objWorkbook.Close(False)
                objExcel.Quit()
            End If
        Catch ex As Exception
            ' No owner form is passed here, so this error message has no owner window.
            MessageBox2.DialogShow(Nothing, ex.Message, g_cnsProgTitle,
                                   MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End Try
        ' Release runs after the Try whether or not Save, Close or Quit threw. Both parameters are
        ' ByRef, so the caller's variables end up Nothing. With blnShowExcel the user keeps Excel
        ' open, and only this program's references are dropped.
        GP_ReleaseComObject(objWorkbook)
        GP_ReleaseComObject(objExcel)
    End Sub

    '========================================================
    ' 機能：セルの値を文字列で取得する
    ' 引数：ARG1 - セル(Range)
    ' 戻値：セルの値の文字列(空のセルは"")
    '--------------------------------------------------------
    Friend Function FP_GetTextFromCell(ByVal objCell As Object) As String
        ' An empty cell gives Nothing, and Convert.ToString turns that into "". A number cell
        ' holds a Double, so 5 becomes "5", formatted with the current culture.
        Return Convert.ToString(objCell.Value)
    End Function

    '========================================================
    ' 機能：COMオブジェクトを解放し、変数をNothingにする
    ' 引数：ARG1 - 解放するオブジェクト
    ' 戻値：なし
    '--------------------------------------------------------
    Friend Sub GP_ReleaseComObject(Of T As Class)(ByRef objTarget As T)
        ' ReleaseComObject throws on a plain .NET object, so only real COM objects are released.
        ' The generic ByRef parameter lets typed variables as well as Object variables be cleared.
        If objTarget IsNot Nothing AndAlso Marshal.IsComObject(objTarget) Then
            Marshal.ReleaseComObject(objTarget)
        End If
        objTarget = Nothing
    End Sub
End Module
