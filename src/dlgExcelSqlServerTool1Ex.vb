' Runs a progress dialog over an Excel workbook of table-definition sheets, reached through
' late-bound Object calls, which Option Strict Off allows. When the form is shown it checks every
' visible data sheet against a field-type table read from the settings sheet. It then runs
' whichever actions the caller switched on: a SQL Server CREATE TABLE script, VB.NET and VBA
' field-definition source text, row numbering with print areas, and printing. The caller must set
' the workbook, Excel application, action flags, output file names and omitted-prefix length
' through the write-only properties before showing the form, because everything runs in Form_Shown
' and the form then closes itself. Actions run in a fixed order, and each one runs only if every
' earlier selected one succeeded. prpReturnValue reports 1 only when the whole chain completes.
Option Strict Off
Option Explicit On
Imports System.IO

Partial Friend Class dlgExcelSqlServerTool1Ex
    Inherits System.Windows.Forms.Form
    '===================================================================================================
    ' ExcelSQLServerツールの処理を実行するダイアログモジュール
    '===================================================================================================
    '---------------------------------------------------------------------------------------------------
    ' 定数定義
    '---------------------------------------------------------------------------------------------------
    Private Const xlNormalView As Short = 1
    ''' <summary>
    ''' FP_ActionMode5 switches the active window to this view while it reads the sheet's horizontal
    ''' page breaks, and switches back to xlNormalView afterwards.
    ''' </summary>
    Private Const xlPageBreakPreview As Short = 2
    ''' <summary>
    ''' Indented separator lines go into the VB.NET output; the variants ending in B below have no
    ''' indent and go into the module-level VBA output.
    ''' </summary>
    Private Const g_cnsCommentLine As String = "    '-----------------------------------------------------------------------------------------------"
    Private Const g_cnsCommentLine2 As String = "    '==============================================================================================="
    Private Const g_cnsCommentLineB As String = "'---------------------------------------------------------------------------------------------------"
    Private Const g_cnsCommentLine2B As String = "'==================================================================================================="
    ''' <summary>
    ''' Header comment written into both generated files to explain the codes that
    ''' FP_ActionMode3_SUB2 returns; the VBA output writes it with Trim so that it starts at column
    ''' one.
    ''' </summary>
    Private Const g_cnsCommentFieldType As String = "    ' フィールドタイプの配列(0=文字, 1=数値(整数), 2=数値(実数), 3=bit(Boolean), 5=日付, 6=時刻, 8=文字列(要変換), 9=他)"
    ''' <summary>
    ''' Column at which FP_JointInlineComm starts inline comments in the VB.NET output;
    ''' g_cnsCommPosVBA is the same for VBA.
    ''' </summary>
    Private Const g_cnsCommPosNET As Integer = 76
    Private Const g_cnsCommPosVBA As Integer = 68
    '---------------------------------------------------------------------------------------------------
    ' プライベート・フィールド
    '---------------------------------------------------------------------------------------------------
    Private g_clsBatchProgress As clsDispBatchForm2 = Nothing  ' プログレスバー制御クラス
    Private g_objExcel As Object = Nothing              ' エクセルアプリケーション・オブジェクト
    Private g_objWbk As Object = Nothing                ' 自ワークブック・オブジェクト
    Private g_blnAction1 As Boolean = False             ' action１(テーブル定義チェック及び連番設定)を行う
    Private g_blnAction2 As Boolean = False             ' action２(テーブル作成スクリプト出力)を行う
    Private g_blnAction3 As Boolean = False             ' action３(VB.NETプログラム用項目定義出力)を行う
    Private g_blnAction4 As Boolean = False             ' action４(VBAプログラム用項目定義出力)を行う
    Private g_blnAction5 As Boolean = False             ' action５(連番と印刷範囲設定)を行う
    Private g_blnAction6 As Boolean = False             ' action６(印刷)を行う
    Private g_strFilename1 As String = ""               ' Action２の出力ファイル名
    Private g_strFilename2 As String = ""               ' Action３の出力ファイル名
    Private g_strFilename3 As String = ""               ' Action4の出力ファイル名
    ''' <summary>
    ''' Count of leading characters that Substring removes from a table ID when the generated array
    ''' names are built; a value larger than the table ID's length makes Substring throw, and the
    ''' active action then reports the error.
    ''' </summary>
    Private g_intOmitKetasu As Integer = 0              ' 項目定義上，省略する桁数
    ''' <summary>
    ''' Stays 0 unless GP_BatchMainProc reaches one of its two success exits.
    ''' </summary>
    Private g_intReturnValue As Integer = 0             ' 戻り値(１=OK，０=NG)

	''' <summary>
	''' The progress helper and the DPI resize are skipped in the designer, where DesignMode is
	''' true.
	''' </summary>
	Friend Sub New()

		InitializeComponent()
		If Not Me.DesignMode Then
            ' Every progress and status update in this form goes through this helper, which drives
            ' the overall bar, the per-sheet bar and the status label.
            g_clsBatchProgress = New clsDispBatchForm2(Me, PRB_SYORITYU, PRB_SYORITYU2, STS_GUIDE)
            GP_AdjustFormSizeByDpi(Me)
		End If
	End Sub
	''' <summary>
	''' DoEvents lets the form paint before the long synchronous run starts; the form closes as soon
	''' as the run ends, so the caller can read prpReturnValue only after that.
	''' </summary>
	Private Sub Form_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
		System.Windows.Forms.Application.DoEvents()

		' メインルーチン実行
		GP_BatchMainProc()
		Me.Close()
	End Sub
	''' <summary>
	''' The overall bar gets one step for the sheet check plus one step for each selected action
	''' from 2 to 6. For example, with actions 2 and 5 selected, Maximum becomes 3.
	''' </summary>
	Private Sub GP_BatchMainProc()
		g_clsBatchProgress.InitProgressBars("初期処理中．．．．")
		g_intReturnValue = 0
        Me.PRB_SYORITYU.Maximum = 1

        If g_blnAction2 Then Me.PRB_SYORITYU.Maximum += 1
        If g_blnAction3 Then Me.PRB_SYORITYU.Maximum += 1
        If g_blnAction4 Then Me.PRB_SYORITYU.Maximum += 1
        If g_blnAction5 Then Me.PRB_SYORITYU.Maximum += 1
        If g_blnAction6 Then Me.PRB_SYORITYU.Maximum += 1

        ' A failed check stops here and leaves the return value at 0, so no output file is
        ' written.
        If FP_CheckSheets() Then
            '２つも選択されていなければ確認ＯＫで終了
            If g_blnAction2 = False AndAlso g_blnAction3 = False AndAlso g_blnAction4 = False AndAlso _
               g_blnAction5 = False AndAlso g_blnAction6 = False Then
                ' With no action selected, the run is a check only, and passing the check alone
                ' counts as success.
                Me.g_clsBatchProgress.ShowStatusMessage("処理終了！", True, True)
                MessageBox2.DialogShow(Me, "チェックＯＫ！", g_cnsProgTitle, _
                                       MessageBoxButtons.OK, MessageBoxIcon.Information, _
                                       MessageBoxDefaultButton.Button1)
                g_intReturnValue = 1
                Exit Sub
            End If
            ' OrElse skips the call for an unselected action. A selected action that returns False
            ' stops the chain, so later actions do not run and the return value stays 0.
            If g_blnAction2 = False OrElse FP_ActionMode2() Then
                ' ActionMode2が正常終了したら．．．(又は実行していない時)
                If g_blnAction3 = False OrElse FP_ActionMode3() Then
                    ' ActionMode3が正常終了したら．．．(又は実行していない時)
                    If g_blnAction4 = False OrElse FP_ActionMode4() Then
                        ' ActionMode4が正常終了したら．．．(又は実行していない時)
                        If g_blnAction5 = False OrElse FP_ActionMode5() Then
                            ' ActionMode5が正常終了したら．．．(又は実行していない時)
                            If g_blnAction6 = False OrElse FP_ActionMode6() Then
                                ' ActionMode6が正常終了したら．．．(又は実行していない時)
                                g_clsBatchProgress.ShowStatusMessage("処理終了！", True, True)
                                ' This is reached only when every selected action has returned
                                ' True.
                                g_intReturnValue = 1
                                Exit Sub
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Builds g_tblFieldType from the settings sheet, then validates each visible data sheet and
    ''' collects every problem into one message. Returns True only if no message was produced.
    ''' </summary>
    Private Function FP_CheckSheets() As Boolean
        g_clsBatchProgress.AppendProgressStep("登録シートチェック中．．．．", -1, -1)
        ' The per-sheet bar counts every worksheet, including the settings sheets and hidden
        ' sheets that are skipped below.
        Me.PRB_SYORITYU2.Maximum = g_objWbk.Worksheets.Count

        ' Both arrays start empty, with an upper bound of -1. They pass ByRef through every
        ' GP_CheckSheet call, so the database-name and table-ID checks compare each sheet with all
        ' sheets checked before it.
        Dim strDataBaseID(-1) As String
        Dim tblTableID(-1) As g_typTableID

        Dim objSH As Object = Nothing
        Dim intSheetCount As Integer = 0
        ' データベース名指定位置の取得
		g_clsBatchProgress.ShowProgressValue(intSheetCount, True, True)
		Try
			' A missing settings sheet makes the indexer throw. That is reported here and ends the
			' check with False.
			objSH = g_objWbk.Worksheets(g_cnsSH0)
		Catch err As Exception
			MessageBox2.DialogShow(Me, "設定シートが参照できません。" & vbNewLine & err.Message, g_cnsProgTitle, _
								   MessageBoxButtons.OK, MessageBoxIcon.Error, _
								   MessageBoxDefaultButton.Button1)
			Return False
		End Try
		' The type table is reset to empty so that running the form again does not append to types
		' already loaded.
		g_tblFieldTypeMAX = -1
        ReDim g_tblFieldType(g_tblFieldTypeMAX)
        With objSH
            ' Each settings row from 2 down to the row found by End(-4162) from the bottom of
            ' column A adds one type when its A cell is not blank. The type reads its flags from
            ' columns B to E and its default value from column H.
            For intGyoIdx As Integer = 2 To .Range("$A$" & .Rows.Count.ToString).End(-4162).Row
                Dim strOBJ_NAME As String = FP_GetTextFromCell(.Cells(intGyoIdx, 1))
                If strOBJ_NAME.Length <> 0 Then
                    g_tblFieldTypeMAX += 1
                    ReDim Preserve g_tblFieldType(g_tblFieldTypeMAX)
                    With g_tblFieldType(g_tblFieldTypeMAX)
                        .Name = strOBJ_NAME
                        .UseSize = (FP_GetTextFromCell(objSH.Cells(intGyoIdx, 2)) = g_cnsMaru)
                        .Numeric = (FP_GetTextFromCell(objSH.Cells(intGyoIdx, 3)) = g_cnsMaru)
                        ' This test is inverted compared with the others: a blank D cell makes the
                        ' type NotNull, and only the g_cnsBatsu mark turns the flag off.
                        .NotNull = (FP_GetTextFromCell(objSH.Cells(intGyoIdx, 4)) <> g_cnsBatsu)
                        .UseAfinite = (FP_GetTextFromCell(objSH.Cells(intGyoIdx, 5)) = g_cnsMaru)
                        .DefaultValue = FP_GetTextFromCell(objSH.Cells(intGyoIdx, 8))

                    End With
                End If
            Next
        End With
        ' The COM reference to the settings sheet is released before objSH is reused as the loop
        ' variable for all sheets.
        Call GP_ReleaseComObject(objSH)
        Dim strMSG As String = String.Empty
        ' Cleared so that GP_CheckTableId takes the database name for the script's USE line from
        ' the first data sheet it checks.
        g_strDataBaseID = String.Empty
        For Each objSH In g_objWbk.Worksheets
            intSheetCount = intSheetCount + 1
			g_clsBatchProgress.ShowProgressValue(intSheetCount, "登録シートチェック中．．．．" & objSH.Name, True, True)
			With objSH
				' The two settings sheets named by g_cnsSH0 and g_cnsSH1, and any hidden sheet,
				' are not definition sheets; every action uses this same filter.
				If .Name <> g_cnsSH0 AndAlso .Name <> g_cnsSH1 AndAlso .Visible = True Then
					GP_CheckSheet(objSH, strMSG, strDataBaseID, tblTableID)
				End If
			End With
		Next
		' Any text in the collected messages means failure, whichever sheet produced it; all
		' problems are shown together in one dialog.
		If strMSG.Length <> 0 Then
			MessageBox2.DialogShow(Me, strMSG, g_cnsProgTitle, _
								   MessageBoxButtons.OK, MessageBoxIcon.Exclamation, _
								   MessageBoxDefaultButton.Button1)
			Return False
		End If
		Return True
	End Function
	''' <summary>
	''' Validates one sheet in three stages: header layout, table and database IDs, then each field
	''' row and each key column. Every problem is appended to strMSG. blnError only decides locally
	''' whether the field stage is skipped, so the caller judges the result by strMSG alone.
	''' </summary>
	Private Sub GP_CheckSheet(ByRef objSH As Object, ByRef strMSG As String, ByRef tblDataBaseID() As String, ByRef tblTable() As g_typTableID)
		Dim strSH_Name As String = objSH.Name & "："

        Dim blnError As Boolean = False
        ' The last row is found in each of columns E to O, and the largest is used, so a row
        ' filled only in a later column is still checked.
        Dim strColWork() As String = {"$E$", "$F$", "$G$", "$H$", "$I$", "$J$", "$K$", "$L$", "$M$", "$N$", "$O$"}
        Dim intMAX As Integer
        Dim strOBJ_NAME As String
        Dim intAutoCount As Integer = 0
        Dim strVALUE As String
        Dim strMsgWork As String
        Dim strGyoName As String

        ' シートフォーマットをチェック
        Call GP_CheckColHeader(objSH, strMSG, strSH_Name, blnError)
		'エラーがあれば終了！
		If blnError = False Then
			' The table and database IDs are checked only when the header layout passed, because
			' their cell positions depend on it.
			Call GP_CheckTableId(objSH, strMSG, strSH_Name, blnError, tblDataBaseID, tblTable)
		End If

		'エラーがあればスキップ！
		If blnError = True Then
			' A bad header or an ID error skips the row checks, so that a misaligned sheet does
			' not flood the message with one error per row.
			Exit Sub
		End If

		Dim intMaxKomoku As Integer = 0
		Dim intGyoCnt As Integer
		Dim intColCnt As Integer
		Dim intKeizoku As Integer
		Dim intLvlInt As Integer
        Dim intLvlCnt As Integer
        '動的配列作成
		Dim tblFieldID(-1) As String
        Dim intLvlDuplicate(-1) As Integer
		With objSH
			' 項目式の取得
            Dim intRowsCount As Integer = .Rows.Count
			For Each strWork As String In strColWork
				intMAX = .Range(strWork & intRowsCount.ToString).End(-4162).Row
				If intMAX > intMaxKomoku Then
					intMaxKomoku = intMAX
				End If
			Next
			' 項目レコードの読込(Ａ列がブランクとなったら登録完了とする)
			If intMaxKomoku < 5 Then
				strMsgWork = strSH_Name
				strMsgWork &= "フィールド定義がありません。"
				GP_AppendMessage(strMSG, strMsgWork)
				blnError = True
			Else
				For intGyoCnt = 5 To intMaxKomoku
					' This prefix, made of the sheet name, the row number and the value in column
					' A, starts every message produced for this row.
					strGyoName = strSH_Name & intGyoCnt.ToString() & "行目(№" & FP_GetTextFromCell(.Cells(intGyoCnt, 1)) & ")、"

					' フィールドＩＤのチェック
					strOBJ_NAME = FP_GetTextFromCell(.Cells(intGyoCnt, 5))
					If strOBJ_NAME.Length = 0 Then
                        strMsgWork = strGyoName
                        strMsgWork &= "フィールドIDが未入力です。"
                        GP_AppendMessage(strMSG, strMsgWork)
                        blnError = True
                    Else
                        'フィールドＩＤが重複していないかのチェック
                        For intLvlCnt = 0 To tblFieldID.GetUpperBound(0)
                            ' IDs are stored and compared in lower case, so "Code" and "CODE" on
                            ' the same sheet are reported as duplicates.
                            If tblFieldID(intLvlCnt) = strOBJ_NAME.ToLower() Then
                                Exit For
                            End If
                        Next
                        ' The search loop leaves intLvlCnt at or below the upper bound only if it
                        ' exited early on a match.
                        If intLvlCnt <= tblFieldID.GetUpperBound(0) Then
                            '項目ID重複！
                            strMsgWork = strGyoName
                            strMsgWork &= "フィールドID「" & strOBJ_NAME & "」が重複しています。"
                            GP_AppendMessage(strMSG, strMsgWork)
                            blnError = True
                        End If
                        ' The ID is appended even when it is a duplicate, so a third occurrence is
                        ' reported again.
                        ReDim Preserve tblFieldID(tblFieldID.GetUpperBound(0) + 1)
                        tblFieldID(tblFieldID.GetUpperBound(0)) = strOBJ_NAME.ToLower()
                    End If

					' 項目名に「，」が含まれていないかのチェック
					For intColCnt = 2 To 4
						strOBJ_NAME = FP_GetTextFromCell(.Cells(intGyoCnt, intColCnt))
                        If strOBJ_NAME.Contains(g_cnsCOM) Then
                            strMsgWork = strGyoName
                            strMsgWork &= "項目名称にカンマは使えません。"
                            GP_AppendMessage(strMSG, strMsgWork)
                            blnError = True
                        End If
                    Next

                    strOBJ_NAME = FP_GetTextFromCell(.Cells(intGyoCnt, 14))
                    ' 値要求＝Ｐｒｉ－Ｋｅｙの場合、「はい」である事を確認する
                    If Val(FP_GetTextFromCell(.Cells(intGyoCnt, 6))) <> 0 Then
                        If strOBJ_NAME <> "はい" AndAlso strOBJ_NAME <> "自動" Then
                            strMsgWork = strGyoName
                            strMsgWork &= "Pri-Key項目は値要求(NOT NULL)が必要です。"
                            GP_AppendMessage(strMSG, strMsgWork)
                            blnError = True
                        End If
                    End If
					' The attribute in column L must exactly match one of the type names loaded
					' from the settings sheet; the index i found here drives the size, NOT NULL
					' and decimal checks below.
					strVALUE = FP_GetTextFromCell(.Cells(intGyoCnt, 12))
                    ' 項目属性に正式名を設定している場合の処理
                    If strVALUE.Length = 0 Then
                        strMsgWork = strGyoName
                        strMsgWork &= "属性が未入力です。"
                        GP_AppendMessage(strMSG, strMsgWork)
                        blnError = True
                    Else
                        Dim i As Integer
                        For i = 0 To g_tblFieldTypeMAX
                            If g_tblFieldType(i).Name = strVALUE Then
                                Exit For
                            End If
                        Next i
                        ' The loop variable goes past g_tblFieldTypeMAX only when no name matched.
                        If i > g_tblFieldTypeMAX Then
                            strMsgWork = strGyoName
                            strMsgWork &= "属性が範囲外の値です。"
                            GP_AppendMessage(strMSG, strMsgWork)
                            blnError = True
                        Else
                            ' サイズ・小数桁の有無をチェック
                            If g_tblFieldType(i).UseSize = True Then
                                ' Types marked UseSize need an integer size of at least 1 in
                                ' column M.
                                strVALUE = FP_GetTextFromCell(.Cells(intGyoCnt, 13))
                                If strVALUE.Length = 0 Then
                                    strMsgWork = strGyoName
                                    strMsgWork &= "サイズが未入力です。"
                                    GP_AppendMessage(strMSG, strMsgWork)
                                    blnError = True
                                ElseIf Integer.TryParse(strVALUE, intKeizoku) = False Then
                                    strMsgWork = strGyoName
                                    strMsgWork &= "サイズが数値ではありません。"
                                    GP_AppendMessage(strMSG, strMsgWork)
                                    blnError = True
                                ElseIf intKeizoku < 1 Then
                                    strMsgWork = strGyoName
                                    strMsgWork &= "サイズが範囲外の値です。"
                                    GP_AppendMessage(strMSG, strMsgWork)
                                    blnError = True
                                End If
                            End If
                            ' 値要求の有無
                            strVALUE = FP_GetTextFromCell(.Cells(intGyoCnt, 14))
                            If g_tblFieldType(i).NotNull = True Then
                                ' For NotNull types, column N must be filled and must not be
                                ' g_cnsNA; "自動" and "初期値" then get extra checks.
                                If strVALUE.Length = 0 OrElse strVALUE = g_cnsNA Then
                                    strMsgWork = strGyoName
                                    strMsgWork &= "値要求が指定されていません。"
                                    GP_AppendMessage(strMSG, strMsgWork)
                                    blnError = True
                                ElseIf strVALUE = "自動" Then
                                    If g_tblFieldType(i).Numeric = True Then
                                        ' intAutoCount counts "自動" across the whole sheet. Only one
                                        ' IDENTITY column is allowed per table, and it must be of
                                        ' a numeric type.
                                        intAutoCount += 1
                                        ' intAutoCount is not reset between rows, so the second
                                        ' "自動" row on a sheet is the first one reported.
                                        If intAutoCount > 1 Then
                                            strMsgWork = strGyoName
                                            strMsgWork &= "｢自動｣は１項目のみ指定できます。"
                                            GP_AppendMessage(strMSG, strMsgWork)
                                            blnError = True
                                        End If
                                    Else
                                        strMsgWork = strGyoName
                                        strMsgWork &= "｢自動｣は数値項目のみ指定できます。"
                                        GP_AppendMessage(strMSG, strMsgWork)
                                        blnError = True
                                    End If
                                ElseIf strVALUE = "初期値" Then
                                    ' "初期値" is accepted only when the settings sheet gives the
                                    ' type a default value, because GP_ActionMode2_SUB writes that
                                    ' value after DEFAULT.
                                    If g_tblFieldType(i).DefaultValue.Length = 0 Then
                                        strMsgWork = strGyoName
                                        strMsgWork &= "｢初期値｣が設定されていない属性です。"
                                        GP_AppendMessage(strMSG, strMsgWork)
                                        blnError = True
                                    End If
                                End If
                            End If
                            ' 小数桁数の有無チェック
                            If g_tblFieldType(i).UseAfinite = True Then
                                ' Types marked UseAfinite need a non-negative integer in column O.
                                strVALUE = FP_GetTextFromCell(.Cells(intGyoCnt, 15))
                                If strVALUE.Length = 0 Then
                                    strMsgWork = strGyoName
                                    strMsgWork &= "小数桁数が未入力です。"
                                    GP_AppendMessage(strMSG, strMsgWork)
                                    blnError = True
                                ElseIf Integer.TryParse(strVALUE, intKeizoku) = False Then
                                    strMsgWork = strGyoName
                                    strMsgWork &= "小数桁数が数値ではありません。"
                                    GP_AppendMessage(strMSG, strMsgWork)
                                    blnError = True
                                ElseIf intKeizoku < 0 Then
                                    strMsgWork = strGyoName
                                    strMsgWork &= "小数桁数が範囲外の値です。"
                                    GP_AppendMessage(strMSG, strMsgWork)
                                    blnError = True
                                Else
                                    'サイズが書かれているか？
                                    strVALUE = FP_GetTextFromCell(.Cells(intGyoCnt, 13))
                                    ' When the size parses as a positive number, the decimal count
                                    ' must be smaller than it. For example, size 5 with 5 decimals
                                    ' is rejected and 4 decimals passes; a size that does not
                                    ' parse skips this test.
                                    If Integer.TryParse(strVALUE, intLvlInt) AndAlso (intLvlInt > 0 AndAlso intKeizoku >= intLvlInt) Then
                                        strMsgWork = strGyoName
                                        strMsgWork &= "小数桁数が範囲外の値です。"
                                        GP_AppendMessage(strMSG, strMsgWork)
                                        blnError = True
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next
            End If
            'キー設定をチェック
			For intColCnt = 6 To 11
				' Key columns F to K map to g_tblKeyName entries 0 to 5 by subtracting 6, and the
				' key name starts each message for its column.
				Dim strMsgbackup As String = strSH_Name & g_tblKeyName(intColCnt - 6)
				' The level table is emptied for each key column, so the same level number may
				' appear once in each column.
				ReDim intLvlDuplicate(-1)
                For intGyoCnt = 5 To intMaxKomoku
					strVALUE = FP_GetTextFromCell(.Cells(intGyoCnt, intColCnt))
					If strVALUE.Length <> 0 Then
						Dim strGyoPos As String = "(" & intGyoCnt.ToString() & "行目 №" & FP_GetTextFromCell(.Cells(intGyoCnt, 1)) & ")"
						If Integer.TryParse(strVALUE, intLvlInt) = False Then
							strMsgWork = strMsgbackup
							strMsgWork &= "が数字ではありません。"
							strMsgWork &= strGyoPos
							GP_AppendMessage(strMSG, strMsgWork)
							blnError = True
						ElseIf intLvlInt <= 0 Then
							strMsgWork = strMsgbackup
							strMsgWork &= "が範囲外の値です。"
							strMsgWork &= strGyoPos
							GP_AppendMessage(strMSG, strMsgWork)
							blnError = True
						Else
							' レベル数字重複のチェック
							If intLvlDuplicate.GetUpperBound(0) < intLvlInt Then
                                ReDim Preserve intLvlDuplicate(intLvlInt)
                                intLvlDuplicate(intLvlInt) = intLvlInt
                            ElseIf intLvlDuplicate(intLvlInt) <> 0 Then
                                strMsgWork = strMsgbackup
                                strMsgWork &= "同一レベル番号が重複しています。"
                                strMsgWork &= strGyoPos
                                GP_AppendMessage(strMSG, strMsgWork)
                                blnError = True
                            Else
                                intLvlDuplicate(intLvlInt) = intLvlInt
                            End If
                        End If
                    End If
                Next
                ' 欠落レベルが無いかを調べる
                If intLvlDuplicate.GetUpperBound(0) > 0 Then
                    For intLvlCnt = 1 To intLvlDuplicate.GetUpperBound(0)
                        If intLvlDuplicate(intLvlCnt) = 0 Then
                            strMsgWork = strMsgbackup
                            strMsgWork &= "レベル番号が欠落しています。"
                            strMsgWork &= "(" & intLvlCnt.ToString() & ")"
                            GP_AppendMessage(strMSG, strMsgWork)
                            blnError = True
                        End If
                    Next
                End If
            Next
        End With
    End Sub
    ''' <summary>
    ''' Compares fixed heading cells with the expected texts in a fixed order. Only the first
    ''' mismatch is reported, by its cell address, because the method exits there. A1, E1, L1 and F3
    ''' each accept an alternative text.
    ''' </summary>
    Private Sub GP_CheckColHeader(ByRef objSH As Object, ByRef strMSG As String, ByVal strSH_Name As String, ByRef blnError As Boolean)
        With objSH
            If FP_GetTextFromCell(.Cells(1, 1)) <> "ﾃﾞｰﾀﾍﾞｰｽ名" Then
                If FP_GetTextFromCell(.Cells(1, 1)) <> "ﾃﾞｰﾀﾍﾞｰｽID" Then
                    GP_AppendMessage(strMSG, strSH_Name & "項目見出しエラー(A1)")
                    blnError = True
                    Exit Sub
                End If
            End If
            If FP_GetTextFromCell(.Cells(1, 5)) <> "サブシステム" Then
                If FP_GetTextFromCell(.Cells(1, 5)) <> "スキーマ" Then
                    GP_AppendMessage(strMSG, strSH_Name & "項目見出しエラー(E1)")
                    blnError = True
                    Exit Sub
                End If
            End If
            ' The content heading may be in L1 or L2; the message names L1 in both cases.
            If FP_GetTextFromCell(.Cells(1, 12)) <> "内 容" Then
                If FP_GetTextFromCell(.Cells(2, 12)) <> "内 容" Then
                    GP_AppendMessage(strMSG, strSH_Name & "項目見出しエラー(L1)")
                    blnError = True
                    Exit Sub
                End If
            End If
            If FP_GetTextFromCell(.Cells(2, 1)) <> "テーブル名" Then
                GP_AppendMessage(strMSG, strSH_Name & "項目見出しエラー(A2)")
                blnError = True
                Exit Sub
            End If
            If FP_GetTextFromCell(.Cells(3, 1)) <> "テーブルID" Then
                GP_AppendMessage(strMSG, strSH_Name & "項目見出しエラー(A3)")
                blnError = True
                Exit Sub
            End If
			' F3 may hold "Pri-" and "Key" in one cell separated by a line feed, or just "Pri-".
			If FP_GetTextFromCell(.Cells(3, 6)) <> "Pri-" & vbLf & "Key" Then
				If FP_GetTextFromCell(.Cells(3, 6)) <> "Pri-" Then
					GP_AppendMessage(strMSG, strSH_Name & "項目見出しエラー(F3)")
					blnError = True
					Exit Sub
				End If
			End If
            If FP_GetTextFromCell(.Cells(3, 7)) <> "Index" Then
                GP_AppendMessage(strMSG, strSH_Name & "項目見出しエラー(G3)")
                blnError = True
                Exit Sub
            End If
            If FP_GetTextFromCell(.Cells(4, 1)) <> "№" Then
                GP_AppendMessage(strMSG, strSH_Name & "項目見出しエラー(A4)")
                blnError = True
                Exit Sub
            End If
            If FP_GetTextFromCell(.Cells(4, 2)) <> "項目名称" Then
                GP_AppendMessage(strMSG, strSH_Name & "項目見出しエラー(B4)")
                blnError = True
                Exit Sub
            End If
            If FP_GetTextFromCell(.Cells(4, 5)) <> "フィールドID" Then
                GP_AppendMessage(strMSG, strSH_Name & "項目見出しエラー(E4)")
                blnError = True
                Exit Sub
            End If
            If FP_GetTextFromCell(.Cells(4, 7)) <> "①" Then
                GP_AppendMessage(strMSG, strSH_Name & "項目見出しエラー(G4)")
                blnError = True
                Exit Sub
            End If
            If FP_GetTextFromCell(.Cells(4, 8)) <> "②" Then
                GP_AppendMessage(strMSG, strSH_Name & "項目見出しエラー(H4)")
                blnError = True
                Exit Sub
            End If
            If FP_GetTextFromCell(.Cells(4, 9)) <> "③" Then
                GP_AppendMessage(strMSG, strSH_Name & "項目見出しエラー(I4)")
                blnError = True
                Exit Sub
            End If
            If FP_GetTextFromCell(.Cells(4, 10)) <> "④" Then
                GP_AppendMessage(strMSG, strSH_Name & "項目見出しエラー(J4)")
                blnError = True
                Exit Sub
            End If
            If FP_GetTextFromCell(.Cells(4, 11)) <> "⑤" Then
                GP_AppendMessage(strMSG, strSH_Name & "項目見出しエラー(K4)")
                blnError = True
                Exit Sub
            End If
            If FP_GetTextFromCell(.Cells(4, 12)) <> "属性" Then
                GP_AppendMessage(strMSG, strSH_Name & "項目見出しエラー(L4)")
                blnError = True
                Exit Sub
            End If
            If FP_GetTextFromCell(.Cells(4, 13)) <> "サイズ" Then
                GP_AppendMessage(strMSG, strSH_Name & "項目見出しエラー(M4)")
                blnError = True
                Exit Sub
            End If
            If FP_GetTextFromCell(.Cells(4, 14)) <> "値要求" Then
                GP_AppendMessage(strMSG, strSH_Name & "項目見出しエラー(N4)")
                blnError = True
                Exit Sub
            End If
            If FP_GetTextFromCell(.Cells(4, 15)) <> "小数桁" Then
                GP_AppendMessage(strMSG, strSH_Name & "項目見出しエラー(O4)")
                blnError = True
                Exit Sub
            End If
            If FP_GetTextFromCell(.Cells(4, 16)) <> "項目説明" Then
                GP_AppendMessage(strMSG, strSH_Name & "項目見出しエラー(P4)")
                blnError = True
                Exit Sub
            End If
        End With
    End Sub
    ''' <summary>
    ''' Reads the database name from C1, the table name from C2 and the table ID from C3, and checks
    ''' them against the names and IDs collected from earlier sheets. It then appends this sheet's
    ''' values to both arrays, so the arrays grow by one entry per checked sheet.
    ''' </summary>
    Private Sub GP_CheckTableId(ByRef objSH As Object, ByRef strMSG As String, ByVal strSH_Name As String, ByRef blnError As Boolean, _
                ByRef tblDataBaseID As String(), ByRef tblTable As g_typTableID())
        Dim intDataBaseID_Max As Integer = tblDataBaseID.GetUpperBound(0)
        Dim intTableID_Max As Integer = tblTable.GetUpperBound(0)
        Dim strDataBaseID As String
        Dim strTableName As String
        Dim strTableID As String
        Dim intWork As Integer
        With objSH
            strDataBaseID = FP_GetTextFromCell(.Cells(1, 3))
            ' Only the first sheet that reaches this point sets the database name used by
            ' FP_ActionMode2's USE statement.
            If g_strDataBaseID.Length = 0 Then
                g_strDataBaseID = strDataBaseID
            End If
            strTableName = FP_GetTextFromCell(.Cells(2, 3))
            strTableID = FP_GetTextFromCell(.Cells(3, 3))

            ' Every earlier sheet must have the same database name; the first difference found is
            ' reported once for this sheet.
            For intWork = 0 To intDataBaseID_Max
                If tblDataBaseID(intWork) <> strDataBaseID Then
                    Dim strMsgWork As String = strSH_Name
                    strMsgWork &= "データベース名「" & strDataBaseID & "」が一致していません。"
                    Call GP_AppendMessage(strMSG, strMsgWork)
                    blnError = True
                    Exit For
                End If
            Next

            ' The name is appended even after a mismatch, so later sheets are also compared
            ' against it.
            intDataBaseID_Max += 1
            ReDim Preserve tblDataBaseID(intDataBaseID_Max)

            tblDataBaseID(intDataBaseID_Max) = strDataBaseID
            ' A table ID already seen on an earlier sheet is reported as a duplicate; the entry is
            ' still added below.
            For intWork = 0 To intTableID_Max
                If tblTable(intWork).ID = strTableID Then
                    Dim strMsgWork As String = strSH_Name
                    strMsgWork &= "テーブルID「" & strTableID & "」が重複しています。"
                    Call GP_AppendMessage(strMSG, strMsgWork)
                    blnError = True
                    Exit For
                End If
            Next
            intTableID_Max += 1
            ReDim Preserve tblTable(intTableID_Max)

            With tblTable(intTableID_Max)
                .ID = strTableID
                .Name = strTableName
            End With
        End With
    End Sub
    '===================================================================================================
    ' アクション・モード２
    '  (概要) テーブル作成スクリプト出力
    '  (解説) テーブル作成スクリプトをデータベース設計書から出力する
    '===================================================================================================
    Private Function FP_ActionMode2() As Boolean
        ' Writes one script for all visible definition sheets into the workbook's folder. The
        ' header sets the database once, and GP_ActionMode2_SUB then adds one CREATE TABLE block
        ' and its indexes per sheet.
        Dim intSheetCount As Integer
        g_clsBatchProgress.AppendProgressStep("テーブル作成スクリプト出力中．．．．", -1, -1)
        Me.PRB_SYORITYU2.Maximum = g_objWbk.Worksheets.Count

        Dim strFullPath As String = Path.Combine(CStr(g_objWbk.Path), g_strFilename1)

        intSheetCount = 0
        ' One timestamp is taken for the whole run, so every table comment in the file shows the
        ' same script date.
        Dim strTimeStamp As String = Now.ToString("MM/dd/yyyy HH:mm:ss")
        Try
            ' False overwrites any existing file. The file is written in the system's default ANSI
            ' code page, which the Japanese comments and names in the script depend on.
            Using objSW As New StreamWriter(strFullPath, False, System.Text.Encoding.Default)
                objSW.WriteLine("USE [" & g_strDataBaseID & "]")
                objSW.WriteLine("GO")
                objSW.WriteLine("SET ANSI_NULLS ON")
                objSW.WriteLine("GO")
                objSW.WriteLine("SET QUOTED_IDENTIFIER ON")
                objSW.WriteLine("GO")
				Dim objSH As Object
				For Each objSH In g_objWbk.Worksheets
					intSheetCount = intSheetCount + 1
					g_clsBatchProgress.ShowProgressValue(intSheetCount, "テーブル作成スクリプト出力中．．．．" & objSH.Name, True, True)
					With objSH
						If .Name <> g_cnsSH0 AndAlso .Name <> g_cnsSH1 AndAlso .Visible = True Then
							Call GP_ActionMode2_SUB(objSW, objSH, strTimeStamp)
						End If
                    End With
                Next
                objSW.Close()
            End Using
            FP_ActionMode2 = True
        Catch eb As Exception
            MessageBox2.DialogShow(Me, eb.Message, g_cnsProgTitle, _
                                   MessageBoxButtons.OK, MessageBoxIcon.Error, _
                                   MessageBoxDefaultButton.Button1)
            FP_ActionMode2 = False
        End Try
    End Function
    ''' <summary>
    ''' Emits one CREATE TABLE block for one sheet: a column line per row from 5 to the last row of
    ''' column E, then a primary-key constraint from column F. After the table, it emits one
    ''' nonclustered index for each of columns G to K that holds key levels.
    ''' </summary>
    Private Sub GP_ActionMode2_SUB(ByRef objSW As StreamWriter, ByRef objSH As Object, ByVal strTimeStamp As String)
        ' The owner stays dbo unless E1 reads "スキーマ", in which case F1 gives the schema name.
        Dim strOwner As String = "dbo"
        Dim strTableID As String
        Dim intColCnt As Integer
        Dim intRowMax As Integer

        ' Only indices 6 to 11 are used, matching the sheet's column numbers F to K. Each holds
        ' the highest level number found in that column, which sets how many key columns the
        ' constraint or index lists.
        Dim intLevelCount(11) As Integer
        Dim intLevel As Integer

        Dim strKeizoku As String
        Dim strOBJ_NAME As String
        Dim strVALUE As String
        Dim intTypeIdx As Integer
        Dim intGyoIdx As Integer
        If FP_GetTextFromCell(objSH.Cells(1, 5)) = "スキーマ" Then
            strOwner = FP_GetTextFromCell(objSH.Cells(1, 6))
        End If
        strTableID = FP_GetTextFromCell(objSH.Cells(3, 3))
        For intColCnt = 6 To 11
            intLevelCount(intColCnt) = 0
        Next

        objSW.WriteLine(String.Empty)
        strKeizoku = "/****** オブジェクト:  " _
                   & "Table [" & strOwner & "].[" & strTableID & "] " _
                   & FP_GetTextFromCell(objSH.Cells(2, 3)) _
                   & " スクリプト日付: " & strTimeStamp _
                   & " ******/"
        objSW.WriteLine(strKeizoku)
        objSW.WriteLine("SET ANSI_PADDING ON")
        objSW.WriteLine("GO")
        objSW.WriteLine("CREATE TABLE [" & strOwner & "].[" & strTableID & "](")
        '---- 2006/01/19 登録順をデータベース登録順と一致させる処理を追加 ----
        ' 出力処理
        intRowMax = objSH.Range("$E$" & objSH.Rows.Count).End(-4162).Row
        '1.行数をカウントする
        For intGyoIdx = 5 To intRowMax
            ' Each column line is built as tab, [field ID], [type], optional size, optional
            ' collation and null clause, then a comma.
            strKeizoku = vbTab & "["
            strKeizoku = strKeizoku & FP_GetTextFromCell(objSH.Cells(intGyoIdx, 5))
            strKeizoku = strKeizoku & "] ["

            strOBJ_NAME = FP_GetTextFromCell(objSH.Cells(intGyoIdx, 12))
            ' The attribute's position in the settings table gives intTypeIdx, which decides below
            ' whether size and scale are written.
            For intTypeIdx = 0 To g_tblFieldTypeMAX
                If g_tblFieldType(intTypeIdx).Name = strOBJ_NAME Then
                    Exit For
                End If
            Next intTypeIdx
            ' A type ending in "(MAX)" is rewritten inside the brackets. For example,
            ' "nvarchar(MAX)" becomes "[nvarchar](max)" rather than "[nvarchar(MAX)]".
            If strOBJ_NAME.EndsWith("(MAX)") = False Then
                strKeizoku = strKeizoku & strOBJ_NAME & "]"
            Else
                strKeizoku = strKeizoku & strOBJ_NAME.Replace("(MAX)", "](max)")
            End If
            ' A sized type adds its column M value, and types with decimals also add the column O
            ' scale. For example, decimal with size 10 and scale 2 gives "(10, 2)", and a blank
            ' scale gives "(10, 0)".
            If g_tblFieldType(intTypeIdx).UseSize = True Then
                strKeizoku = strKeizoku & "(" & FP_GetTextFromCell(objSH.Cells(intGyoIdx, 13))
                If g_tblFieldType(intTypeIdx).UseAfinite = True Then
                    strVALUE = FP_GetTextFromCell(objSH.Cells(intGyoIdx, 15))
                    If strVALUE.Length <> 0 Then
                        strKeizoku = strKeizoku & ", " & strVALUE & ")"
                    Else
                        strKeizoku = strKeizoku & ", 0" & ")"
                    End If
                Else
                    strKeizoku = strKeizoku & ")"
                End If
            End If
            ' A collation from column R is used only when it starts with "Japanese_"; any other
            ' text there is ignored.
            strVALUE = FP_GetTextFromCell(objSH.Cells(intGyoIdx, 18))
            If strVALUE.Length <> 0 Then
                If strVALUE.StartsWith("Japanese_") Then
                    strKeizoku = strKeizoku & " COLLATE " & strVALUE
                End If
            End If

            ' Column N picks the null clause: "自動" becomes IDENTITY(1,1) NOT NULL, "初期値" becomes
            ' NOT NULL with the type's default, "はい" becomes NOT NULL, and blank or "いいえ" becomes
            ' NULL. Any other text adds no clause.
            strVALUE = FP_GetTextFromCell(objSH.Cells(intGyoIdx, 14))
            If strVALUE = "自動" Then
                strKeizoku = strKeizoku & " IDENTITY(1,1) NOT NULL"
            ElseIf strVALUE = "初期値" Then
                strKeizoku = strKeizoku & " NOT NULL DEFAULT " & g_tblFieldType(intTypeIdx).DefaultValue
            ElseIf strVALUE = "はい" Then
                strKeizoku = strKeizoku & " NOT NULL"
            ElseIf strVALUE = String.Empty OrElse strVALUE = "いいえ" Then
                strKeizoku = strKeizoku & " NULL"
            End If

            strKeizoku = strKeizoku & ","
            objSW.WriteLine(strKeizoku)

            ' Non-numeric key cells are ignored here; only the highest valid level per key column
            ' is kept.
            For intColCnt = 6 To 11
                strVALUE = FP_GetTextFromCell(objSH.Cells(intGyoIdx, intColCnt))
                If strVALUE.Length <> 0 Then
                    If Integer.TryParse(strVALUE, intLevel) Then
                        If intLevel > intLevelCount(intColCnt) Then
                            intLevelCount(intColCnt) = intLevel
                        End If
                    End If
                End If
            Next
        Next
        ' キー情報の処理
        If intLevelCount(6) Then
            ' Under Option Strict Off the integer level converts to Boolean, so any nonzero level
            ' in column F emits the clustered primary key.
            objSW.WriteLine(" CONSTRAINT [PK_" & strTableID & "] PRIMARY KEY CLUSTERED (")
            Call GP_ActionMode2_SUB2(objSW, objSH, 6, intLevelCount(6), intRowMax)
            objSW.WriteLine(")WITH (PAD_INDEX  = OFF, STATISTICS_NORECOMPUTE  = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS  = ON, ALLOW_PAGE_LOCKS  = ON) ON [PRIMARY]")
        End If
        objSW.WriteLine(") ON [PRIMARY]")
        objSW.WriteLine("GO")
        objSW.WriteLine("SET ANSI_PADDING OFF")
        objSW.WriteLine("GO")

        Dim blnExistIX As Boolean = False
        ' Columns G to K become indexes numbered 1 to 5; for example, column 7 gives
        ' "IX_<table>_1". A single GO follows all of a table's indexes.
        For intColCnt = 7 To 11
            If intLevelCount(intColCnt) Then
                blnExistIX = True
                intLevel = intColCnt - 6
                objSW.WriteLine("CREATE NONCLUSTERED INDEX [IX_" & strTableID & "_" & intLevel & "] ON [" & strOwner & "].[" & strTableID & "] (")
                Call GP_ActionMode2_SUB2(objSW, objSH, intColCnt, intLevelCount(intColCnt), intRowMax)
                objSW.WriteLine(")WITH (PAD_INDEX  = OFF, STATISTICS_NORECOMPUTE  = OFF, SORT_IN_TEMPDB = OFF, IGNORE_DUP_KEY = OFF, DROP_EXISTING = OFF, ONLINE = OFF, ALLOW_ROW_LOCKS  = ON, ALLOW_PAGE_LOCKS  = ON) ON [PRIMARY]")
            End If
        Next
        If blnExistIX = True Then
            objSW.WriteLine("GO")
        End If
    End Sub
	''' <summary>
	''' Places each row's field ID into slot number level of strTable, then writes slots 1 to tblMAX
	''' in level order, so the sheet's row order does not decide the key order. The contiguous
	''' levels checked by GP_CheckSheet keep every slot filled.
	''' </summary>
	Private Sub GP_ActionMode2_SUB2(ByRef objSW As StreamWriter, ByRef objSH As Object, ByVal COL As Integer, ByVal tblMAX As Integer, ByVal GYOMAX As Integer)
        Dim strTable(tblMAX) As String
        Dim intGyoCnt As Integer
        Dim strVALUE As String
        Dim intLevel As Integer
        For intGyoCnt = 5 To GYOMAX
			strVALUE = FP_GetTextFromCell(objSH.Cells(intGyoCnt, COL))
			If strVALUE.Length <> 0 Then
				If Integer.TryParse(strVALUE, intLevel) Then
					strTable(intLevel) = FP_GetTextFromCell(objSH.Cells(intGyoCnt, 5))
				End If
			End If
		Next
		' After this loop the counter equals tblMAX, which lets the next line write the last key
		' without a trailing comma. For example, tblMAX 3 writes levels 1 and 2 with commas and
		' level 3 without; with tblMAX 1 the loop does not run and the counter is already 1.
		For intGyoCnt = 1 To tblMAX - 1
			objSW.WriteLine(vbTab & "[" & strTable(intGyoCnt) & "] ASC,")
		Next
		objSW.WriteLine(vbTab & "[" & strTable(intGyoCnt) & "] ASC")
	End Sub
    '===================================================================================================
    ' アクション・モード３
    '  (概要) VB.NETプログラム用項目定義出力
    '  (解説) VB.NETプログラム用項目定義をデータベース設計書から出力する
    '===================================================================================================
    Private Function FP_ActionMode3() As Boolean
        ' Collects the VB.NET text for all sheets into memory first and opens the output file only
        ' after collection succeeds. An error while reading the sheets therefore returns False
        ' before the file is created or overwritten.
        Dim intSheetCount As Integer
        g_clsBatchProgress.AppendProgressStep("VB.NETプログラム用項目定義出力中．．．．", -1, -1)
        Me.PRB_SYORITYU2.Maximum = g_objWbk.Worksheets.Count

        Dim strFullPath As String = Path.Combine(CStr(g_objWbk.Path), g_strFilename2)

        intSheetCount = 0

		Dim objSH As Object
		Dim strTableIdText As String = String.Empty
		Dim strFieldDefineText As String = String.Empty
		Try
            For Each objSH In g_objWbk.Worksheets
                intSheetCount = intSheetCount + 1
				g_clsBatchProgress.ShowProgressValue(intSheetCount, "VB.NETプログラム用項目定義出力中．．．．" & objSH.Name, True, True)
				With objSH
					If .Name <> g_cnsSH0 AndAlso .Name <> g_cnsSH1 AndAlso .Visible = True Then
						Call GP_ActionMode3_SUB(objSH, strTableIdText, strFieldDefineText)
					End If
				End With
			Next
		Catch e As Exception
			MessageBox2.DialogShow(Me, e.Message, g_cnsProgTitle, _
								   MessageBoxButtons.OK, MessageBoxIcon.Error, _
								   MessageBoxDefaultButton.Button1)
			Return False
		End Try
        Try
            ' The file has two sections: one table-ID constant per table, then per-table field-ID
            ' and field-type arrays under the field-type legend.
            Using objSW As New StreamWriter(strFullPath, False, System.Text.Encoding.Default)
                objSW.WriteLine(g_cnsCommentLine2)
                objSW.WriteLine("    ' ■ テーブルID")
                objSW.Write(strTableIdText)
                objSW.WriteLine(g_cnsCommentLine2)
                objSW.WriteLine("    ' ■ テーブル項目定義")
                objSW.WriteLine(g_cnsCommentFieldType)
                objSW.Write(strFieldDefineText)
                objSW.Close()
            End Using
            Return True
        Catch eb As Exception
            MessageBox2.DialogShow(Me, eb.Message, g_cnsProgTitle, _
                                   MessageBoxButtons.OK, MessageBoxIcon.Error, _
                                   MessageBoxDefaultButton.Button1)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Appends one table's declarations to the two shared buffers. The ID constant goes to
    ''' strTableIdText, and a separator, the table name, and the field-ID and field-type arrays go
    ''' to strFieldDefineText.
    ''' </summary>
    Private Sub GP_ActionMode3_SUB(ByRef objSH As Object, ByRef strTableIdText As String, ByRef strFieldDefineText As String)
        Dim strTableNameJPN As String
        Dim strTableName As String
        Dim intRowMax As Integer

        Dim strBuff As String
        strTableName = FP_GetTextFromCell(objSH.Cells(3, 3))
        strTableNameJPN = FP_GetTextFromCell(objSH.Cells(2, 3))

        ' For example, table ID M_USER becomes a Friend constant g_cnsM_USER with the value
        ' "[M_USER]", followed by the Japanese table name as an inline comment starting near
        ' column 76.
        strBuff = "    Friend Const g_cns" & strTableName & " As String = ""[" & strTableName & "]"""
        strTableIdText = strTableIdText & FP_JointInlineComm(strBuff, g_cnsCommPosNET, strTableNameJPN) & vbNewLine

        strFieldDefineText = strFieldDefineText & _
                                "    '-----------------------------------------------------------------------------------------------" & vbNewLine
        strBuff = "    ' テーブル名：" & strTableNameJPN & " (" & strTableName & ")"
        strFieldDefineText = strFieldDefineText & strBuff & vbNewLine
        ' The first element, row 5, is written without a leading separator, and the loop prefixes
        ' each later row with ", ". For example, with g_intOmitKetasu 2, M_USER gives the array
        ' name g_tblFldUSER.
        strBuff = "    Friend ReadOnly g_tblFld" & strTableName.Substring(g_intOmitKetasu) & "() As String = {""[" _
                & FP_GetTextFromCell(objSH.Cells(5, 5)) _
                & "]"""
        ' The last row comes from column E, the same column that the field-ID elements are read
        ' from.
        intRowMax = objSH.Range("$E$" & objSH.Rows.Count.ToString).End(-4162).Row
        For intGyoIdx As Integer = 6 To intRowMax
            strBuff = strBuff & ", ""[" & FP_GetTextFromCell(objSH.Cells(intGyoIdx, 5)) & "]"""
        Next
        strFieldDefineText = strFieldDefineText & strBuff & "}" & vbNewLine

        ' The type codes come from the same rows in the same order, so each index in the type
        ' array matches the same index in the field-ID array.
        strBuff = "    Friend ReadOnly g_tblFldTyp" & strTableName.Substring(g_intOmitKetasu) & "() As Int16 = {" & FP_ActionMode3_SUB2(objSH, 5)
        For intGyoIdx As Integer = 6 To intRowMax
            strBuff = strBuff & ", " & FP_ActionMode3_SUB2(objSH, intGyoIdx)
        Next
        strFieldDefineText = strFieldDefineText & strBuff & "}" & vbNewLine
    End Sub
    ''' <summary>
    ''' Maps the attribute in column L to the numeric code described in g_cnsCommentFieldType. Type
    ''' names not listed keep code 0. Notes and names on the same row can refine the result.
    ''' </summary>
    Private Function FP_ActionMode3_SUB2(ByRef objSH As Object, ByVal GYO As Integer) As String
        Dim intResult As Integer = 0
        Dim strFieldType As String
        Dim blnOptionTIME As Boolean
        strFieldType = FP_GetTextFromCell(objSH.Cells(GYO, 12))
        Select Case strFieldType
            Case "char", "varchar", "varchar(MAX)", "text", _
                "nchar", "nvarchar", "nvarchar(MAX)", "ntext"
                ' 文字タイプ？
                intResult = 0
            Case "bigint", "int", "smallint", "tinyint"
                intResult = 1

            Case "bit"
                intResult = 3

            Case "decimal", "numeric", "float", "real", "money", "smallmoney"
                intResult = 2

            Case "datetime", "smalldatetime"
                intResult = 5
            Case "binary", "varbinary", "varbinary(MAX)", "image", "xml", "timestamp"
                intResult = 9
        End Select
        ' A text-type field whose column Q note starts with "※シングル" or "※文字列変換" becomes code 8.
        blnOptionTIME = (intResult = 0)         ' 文字&&文字列(要変換)なら判断の対象
        ' この指定で文字列(要変換)であることをチェック
        If blnOptionTIME And (FP_GetTextFromCell(objSH.Cells(GYO, 17)).StartsWith("※シングル") OrElse _
                              FP_GetTextFromCell(objSH.Cells(GYO, 17)).StartsWith("※文字列変換")) Then
            ' 文字列(要変換)時の処理
            intResult = 8
        Else
            ' 日付&&時刻時の処理(TIMEかのチェック)
            blnOptionTIME = (intResult = 5)
            ' A datetime-type field becomes code 6 when any name in columns B to D ends with "日時",
            ' or when its field ID ends with "_TIME" in any letter case.
            If blnOptionTIME And (FP_GetTextFromCell(objSH.Cells(GYO, 2)).EndsWith("日時") OrElse _
                                  FP_GetTextFromCell(objSH.Cells(GYO, 3)).EndsWith("日時") OrElse _
                                  FP_GetTextFromCell(objSH.Cells(GYO, 4)).EndsWith("日時") OrElse _
                                  FP_GetTextFromCell(objSH.Cells(GYO, 5)).ToUpper().EndsWith("_TIME")) Then
                intResult = 6
            End If
        End If

        FP_ActionMode3_SUB2 = intResult.ToString()
    End Function
    '===================================================================================================
    ' アクション・モード４
    '  (概要) VBAプログラム用項目定義出力
    '  (解説) VBAプログラム用項目定義をデータベース設計書から出力する
    '===================================================================================================
    Private Function FP_ActionMode4() As Boolean
        ' Follows the same pattern as FP_ActionMode3: all sheets are collected first, and the file
        ' is written only if that succeeds. The VBA output has three sections: table constants,
        ' Variant declarations, and Array assignments.
        Dim intSheetCount As Integer
        g_clsBatchProgress.AppendProgressStep("VBAプログラム用項目定義出力中．．．．", -1, -1)
        Me.PRB_SYORITYU2.Maximum = g_objWbk.Worksheets.Count

        Dim strFullPath As String = Path.Combine(CStr(g_objWbk.Path), g_strFilename3)

        intSheetCount = 0

        Dim strTableIdText As String = String.Empty
        Dim strFieldDefineText As String = String.Empty
        Dim strFieldArrayText As String = String.Empty
		Dim objSH As Object
        Try
            For Each objSH In g_objWbk.Worksheets
                intSheetCount = intSheetCount + 1
				g_clsBatchProgress.ShowProgressValue(intSheetCount, "VBAプログラム用項目定義出力中．．．．" & objSH.Name, True, True)
				With objSH
					If .Name <> g_cnsSH0 AndAlso .Name <> g_cnsSH1 AndAlso .Visible = True Then
						Call GP_ActionMode4_SUB(objSH, strTableIdText, strFieldDefineText, strFieldArrayText)
					End If
				End With
			Next
		Catch e As Exception
			MessageBox2.DialogShow(Me, e.Message, g_cnsProgTitle, _
								   MessageBoxButtons.OK, MessageBoxIcon.Error, _
								   MessageBoxDefaultButton.Button1)
			Return False
		End Try
        Try
            ' The assignment section is written with indented separators, after a note placing it
            ' in initialization code, because VBA cannot give a module-level Variant an initial
            ' value in its declaration.
            Using objSW As New StreamWriter(strFullPath, False, System.Text.Encoding.Default)
                objSW.WriteLine(g_cnsCommentLine2B)
                objSW.WriteLine("' ■ テーブルID")
                objSW.Write(strTableIdText)
                objSW.WriteLine(g_cnsCommentLine2B)
                objSW.WriteLine("' ■ テーブル項目定義")
                objSW.WriteLine(g_cnsCommentFieldType.Trim())
                objSW.WriteLine(g_cnsCommentLineB)
                objSW.Write(strFieldDefineText)
                objSW.WriteLine(String.Empty)
                objSW.WriteLine("    ' ※以下は初期工程に配置")
                objSW.WriteLine(g_cnsCommentLine2)
                objSW.WriteLine("    ' ■ テーブル項目定義初期化")
                objSW.WriteLine(g_cnsCommentLine)
                objSW.Write(strFieldArrayText)
                objSW.Close()
            End Using
            Return True
        Catch eb As Exception
            MessageBox2.DialogShow(Me, eb.Message, g_cnsProgTitle, _
                                   MessageBoxButtons.OK, MessageBoxIcon.Error, _
                                   MessageBoxDefaultButton.Button1)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Appends one table's VBA text to three shared buffers: the ID constant, two Variant
    ''' declarations with inline comments, and the Array assignments that fill those Variants with
    ''' field IDs and type codes.
    ''' </summary>
    Private Sub GP_ActionMode4_SUB(ByRef objSH As Object, ByRef strTableIdText As String, ByRef strFieldDefineText As String, ByRef strFieldArrayText As String)
        Dim strTableNameJPN As String
        Dim strTableName As String
        Dim intRowMax As Integer

        Dim strBuff As String
        strTableName = FP_GetTextFromCell(objSH.Cells(3, 3))
        strTableNameJPN = FP_GetTextFromCell(objSH.Cells(2, 3))

        strBuff = "Public Const g_cns" & strTableName & " As String = ""[" & strTableName & "]"""
        strTableIdText = strTableIdText & FP_JointInlineComm(strBuff, g_cnsCommPosVBA, strTableNameJPN) & vbNewLine

        strBuff = "' テーブル名：" & strTableNameJPN & " (" & strTableName & ")"
        strFieldDefineText = strFieldDefineText & strBuff & vbNewLine

        ' The array names use the same shortened table ID as the VB.NET output, so code written
        ' against either file refers to the same names.
        strBuff = "Public g_tblFld" & strTableName.Substring(g_intOmitKetasu) & " As Variant"
        strFieldDefineText = strFieldDefineText & FP_JointInlineComm(strBuff, g_cnsCommPosVBA, "項目IDテーブル") & vbNewLine

        strBuff = "Public g_tblFldTyp" & strTableName.Substring(g_intOmitKetasu) & " As Variant"
        strFieldDefineText = strFieldDefineText & FP_JointInlineComm(strBuff, g_cnsCommPosVBA, "項目タイプテーブル") & vbNewLine

        strFieldArrayText = strFieldArrayText & _
                                "    ' " & strTableNameJPN & " (" & strTableName & ")" & vbNewLine

        strBuff = "    g_tblFld" & strTableName.Substring(g_intOmitKetasu) & " = Array(""[" _
                & FP_GetTextFromCell(objSH.Cells(5, 5)) _
                & "]"""
        ' The rows run from 5 to the last row of column E, exactly as in GP_ActionMode3_SUB, and
        ' the type codes come from the same FP_ActionMode3_SUB2.
        intRowMax = objSH.Range("$E$" & objSH.Rows.Count.ToString).End(-4162).Row
        For intGyoIdx As Integer = 6 To intRowMax
            strBuff = strBuff & ", ""[" & FP_GetTextFromCell(objSH.Cells(intGyoIdx, 5)) & "]"""
        Next
        strFieldArrayText = strFieldArrayText & strBuff & ")" & vbNewLine

        strBuff = "    g_tblFldTyp" & strTableName.Substring(g_intOmitKetasu) & " = Array(" & FP_ActionMode3_SUB2(objSH, 5)
        For intGyoIdx As Integer = 6 To intRowMax
            strBuff = strBuff & ", " & FP_ActionMode3_SUB2(objSH, intGyoIdx)
        Next
        strFieldArrayText = strFieldArrayText & strBuff & ")" & vbNewLine

    End Sub
    '===================================================================================================
    ' アクション・モード５
    '  (概要) 連番と印刷範囲設定
    '  (解説) データ頭の"№"に連番を表示，"印刷範囲"も連動して設定する
    '===================================================================================================
    Private Function FP_ActionMode5() As Boolean
        ' On each definition sheet, fills column A from row 5 with a row formula and then sets the
        ' print area to end at a page break. Reading the page breaks relies on Excel's page-break
        ' preview.
        Dim intNxtRow As Integer
        Dim intPageCount As Integer
        Dim intSheetCount As Integer = 0
        g_clsBatchProgress.AppendProgressStep("連番と印刷範囲設定中．．．．", -1, -1)
        Me.PRB_SYORITYU2.Maximum = g_objWbk.Worksheets.Count

		Dim objSH As Object
		Try
            For Each objSH In g_objWbk.Worksheets
                intSheetCount = intSheetCount + 1
				g_clsBatchProgress.ShowProgressValue(intSheetCount, "連番と印刷範囲設定中．．．．" & objSH.Name, True, True)
				With objSH
					If .Name <> g_cnsSH0 AndAlso .Name <> g_cnsSH1 AndAlso .Visible = True Then
						' The sheet is selected so that the application's ActiveWindow, whose view
						' is changed below, belongs to this sheet.
						.Select()
						' An active filter is cleared first so that every row is visible while the
						' number formula is filled in and the page breaks are read.
						If .FilterMode Then
							.ShowAllData()
						End If
						intPageCount = .Range("$E$" & .Rows.Count).End(-4162).Row
						' The formula gives row 5 the value 0, row 6 the value 1, and so on, down
						' to the last row of column E.
						.Range(.Cells(5, 1), .Cells(intPageCount, 1)).FormulaR1C1 = "=ROW()-5"
						Dim objWindow As Object = g_objExcel.ActiveWindow
						objWindow.View = xlPageBreakPreview
						' A first print area reaching 60 rows past the data gives Excel page
						' breaks beyond the last data row.
						intNxtRow = intPageCount + 60
						' 印刷範囲の設定
                        Dim objPageSetup As Object = .PageSetup
                        objPageSetup.PrintArea = .Range(.Cells(5, 1), .Cells(intNxtRow, 17)).AddressLocal
                        ' The print area ends one row above the first page break at or below the
                        ' last data row. For example, with data ending at row 80 and breaks at
                        ' rows 50 and 95, the rows are 49 (too short) and then 94, so the area is
                        ' rows 5 to 94.
                        For Idx As Integer = 1 To .HPageBreaks.Count
                            intNxtRow = .HPageBreaks(Idx).Location.Row - 1         ' ページブレイク
                            If intNxtRow >= intPageCount Then
                                Exit For
                            End If
                        Next
                        objPageSetup.PrintArea = .Range(.Cells(5, 1), .Cells(intNxtRow, 17)).AddressLocal
                        objWindow.View = xlNormalView
                        Call GP_ReleaseComObject(objPageSetup)
                        Call GP_ReleaseComObject(objWindow)
                    End If
                End With
            Next
            FP_ActionMode5 = True
        Catch e As Exception
            MessageBox2.DialogShow(Me, e.Message, g_cnsProgTitle, _
                                   MessageBoxButtons.OK, MessageBoxIcon.Error, _
                                   MessageBoxDefaultButton.Button1)
            FP_ActionMode5 = False
        End Try

    End Function
    '===================================================================================================
    ' アクション・モード６
    '  (概要) 印刷
    '  (解説) Printerの初期値でテーブル定義を印刷する
    '===================================================================================================
    Private Function FP_ActionMode6() As Boolean
		' Sends each visible definition sheet to the printer with PrintOut's default settings; a
		' printing error ends the action with False.
		Dim objSH As Object
        Dim intSheetCount As Integer = 0
        g_clsBatchProgress.AppendProgressStep("テーブル定義印刷中．．．．", -1, -1)
        Me.PRB_SYORITYU2.Maximum = g_objWbk.Worksheets.Count
        Try
            For Each objSH In g_objWbk.Worksheets
                intSheetCount = intSheetCount + 1
				g_clsBatchProgress.ShowProgressValue(intSheetCount, "テーブル定義印刷中．．．．" & objSH.Name, True, True)
				With objSH
					If .Name <> g_cnsSH0 AndAlso .Name <> g_cnsSH1 AndAlso .Visible = True Then
						Call .PrintOut()
					End If
                End With
            Next
            FP_ActionMode6 = True
        Catch e As Exception
            MessageBox2.DialogShow(Me, e.Message, g_cnsProgTitle, _
                                   MessageBoxButtons.OK, MessageBoxIcon.Error, _
                                   MessageBoxDefaultButton.Button1)
            FP_ActionMode6 = False
        End Try
    End Function
    ''' <summary>
    ''' Pads strRec with spaces to intPos characters and appends " ' " and the comment. For example,
    ''' a 50-character line with intPos 68 gets 18 spaces, so the apostrophe lands at character 70.
    ''' A line already at or past intPos gets no padding.
    ''' </summary>
    Private Function FP_JointInlineComm(ByVal strRec As String, ByVal intPos As Integer, ByVal strComm As String) As String
        FP_JointInlineComm = strRec
        If strRec.Length < intPos Then
            FP_JointInlineComm = FP_JointInlineComm & Space(intPos - strRec.Length)
        End If
        FP_JointInlineComm = FP_JointInlineComm & " ' " & strComm
    End Function
    '---------------------------------------------------------------------------------------------------
    ' プロパティ(プロシージャー)
    '---------------------------------------------------------------------------------------------------
    '================================================================================================
    '（概　要）エクセルオブジェクト
    '================================================================================================
    Friend WriteOnly Property prpExcel() As Object
		Set(ByVal Value As Object)
			' Needed by FP_ActionMode5, which reads the application's ActiveWindow to switch its
			' view.
			g_objExcel = Value
		End Set
	End Property
    '================================================================================================
    '（概　要）ワークブックオブジェクト
    '================================================================================================
    Friend Property prpWbk() As Object
		Get
			' Every check and action iterates this workbook's Worksheets, and its Path decides
			' where the output files go.
			Return g_objWbk
		End Get
        Set(ByVal Value As Object)
            g_objWbk = Value
        End Set
    End Property
    ''' <summary>
    ''' Stored here but not read by the actions in this dialog.
    ''' </summary>
    Friend WriteOnly Property prpAction1() As Boolean
        Set(ByVal Value As Boolean)
            g_blnAction1 = Value
        End Set
    End Property
    ''' <summary>
    ''' Turns on the CREATE TABLE script written to the file named by prpFilename1.
    ''' </summary>
    Friend WriteOnly Property prpAction2() As Boolean
        Set(ByVal Value As Boolean)
            g_blnAction2 = Value
        End Set
    End Property
    ''' <summary>
    ''' Turns on the VB.NET definition output written to the file named by prpFilename2.
    ''' </summary>
    Friend WriteOnly Property prpAction3() As Boolean
        Set(ByVal Value As Boolean)
            g_blnAction3 = Value
        End Set
    End Property
    ''' <summary>
    ''' Turns on the VBA definition output written to the file named by prpFilename3.
    ''' </summary>
    Friend WriteOnly Property prpAction4() As Boolean
        Set(ByVal Value As Boolean)
            g_blnAction4 = Value
        End Set
    End Property
    ''' <summary>
    ''' Turns on row numbering and print-area setting in the workbook itself.
    ''' </summary>
    Friend WriteOnly Property prpAction5() As Boolean
        Set(ByVal Value As Boolean)
            g_blnAction5 = Value
        End Set
    End Property
    ''' <summary>
    ''' Turns on printing of every visible definition sheet.
    ''' </summary>
    Friend WriteOnly Property prpAction6() As Boolean
        Set(ByVal Value As Boolean)
            g_blnAction6 = Value
        End Set
    End Property
    ''' <summary>
    ''' A file name relative to the workbook's folder; Path.Combine joins it with the workbook's
    ''' Path.
    ''' </summary>
    Friend WriteOnly Property prpFilename1() As String
        Set(ByVal Value As String)
            g_strFilename1 = Value
        End Set
    End Property
    Friend WriteOnly Property prpFilename2() As String
        Set(ByVal Value As String)
            g_strFilename2 = Value
        End Set
    End Property
    Friend WriteOnly Property prpFilename3() As String
        Set(ByVal Value As String)
            g_strFilename3 = Value
        End Set
    End Property
    ''' <summary>
    ''' Must not exceed the length of any table ID on the sheets, or the Substring calls in the
    ''' definition outputs throw.
    ''' </summary>
    Friend WriteOnly Property prpOmitKetasu() As Integer
        Set(ByVal Value As Integer)
            g_intOmitKetasu = Value
        End Set
    End Property
    '================================================================================================
    '（概　要）戻り値(１=OK，０=NG)の取得
    '================================================================================================
    Friend ReadOnly Property prpReturnValue() As Integer
        Get
            ' Read after the form has closed; it is 1 only when the check passed and every
            ' selected action succeeded.
            prpReturnValue = g_intReturnValue
        End Get
    End Property
    Public ReadOnly Property prpFormProgTitle() As String
        Get
            ' Returns the same title that every message box in this dialog uses.
            prpFormProgTitle = g_cnsProgTitle
        End Get
    End Property
End Class
