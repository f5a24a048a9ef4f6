''' <summary>
''' Dialog that collects which actions to run on a chosen Excel workbook and the output file names,
''' validates them, then opens the workbook and hands it with the options to
''' dlgExcelSqlServerTool1Ex. The caller sets prpBookFullname before showing the form. Shown
''' displays the book name, syncs the file-name groups to their checkboxes and switches on the
''' double-click guard. OK runs FP_CheckForm, a file check, a confirmation and FP_GetWorkbook, then
''' shows the processing dialog while this form is disabled. A result of 1 saves NUD_KETASU to
''' settings, sets prpReturnValue to 1 and closes the form; after the processing dialog returns,
''' whatever its result, Excel is passed to GP_SuspendExcelProc.
''' </summary>
Friend Class dlgExcelSqlServerTool1
   Inherits Form

#Region "メンバー変数"
   ''' <summary>
   ''' Built in the constructor together with g_blnEnabledODC; each click and checkbox handler runs
   ''' its logic only while g_blnEnabledODC is True and the guard accepts the click.
   ''' </summary>
   Private g_objOmitDoubleClick As clsOmitDoubleClick2      'コントロールの２度押し防止クラス
   Private g_blnEnabledODC As Boolean = False               'コントロールの２度押し防止クラスの使用可否

   ''' <summary>
   ''' Must be set through prpBookFullname before the form is shown, because Form_Shown and
   ''' GP_BTN_OK_Click build a FileInfo from it and that constructor throws on Nothing.
   ''' </summary>
   Private g_strBookFullname As String                      '選択したExcelブック
   ''' <summary>
   ''' Stays 0 unless the processing dialog returns 1; the caller reads it through prpReturnValue.
   ''' </summary>
   Private g_intReturnValue As Integer = 0                  'メニューのリターン値
#End Region

   Friend Sub New()
      ' この呼び出しは WinForms デザイナで必要です。
      InitializeComponent()

      ' InitializeComponent() 呼び出しの後で初期化を追加します。
      If Me.DesignMode Then
      Else
         '### 共通モジュールにコピーした時の対応 ####################################################
         'ロジックは全てクラス内で行うので戻り値の型チェック(Try処理)、エラーメッセージ出力は必要なし
         g_objOmitDoubleClick = New clsOmitDoubleClick2(Me, True, g_blnEnabledODC)

         '### DPI自動調整 ###########################################################################
         Call modFormDpiMgr1.GP_AdjustFormSizeByDpi(Me)
      End If
   End Sub

   '** フォームイベント **
   Private Sub Form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
      ' Only action 1 starts checked, so Form_Shown disables all three file-name groups, which
      ' follow actions 2 to 4.
      CHK_ACTION1.Checked = True
      CHK_ACTION2.Checked = False
      CHK_ACTION3.Checked = False
      CHK_ACTION4.Checked = False
      CHK_ACTION5.Checked = False
      CHK_ACTION6.Checked = False

      TXT_FILENAME1.Text = "CreateTable.sql"
      TXT_FILENAME2.Text = "FieldsTable.txt"
      TXT_FILENAME3.Text = "FieldsTableVBA.txt"
      ' The last value used in a successful run is restored from user settings; GP_BTN_OK_Click
      ' writes it back only on a result of 1.
      NUD_KETASU.Value = My.Settings.OmitKetasu
   End Sub

   Private Sub Form_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
      '返り値に既定値設定
      g_intReturnValue = 0

      'ブック名表示
      Dim objFI As IO.FileInfo = New IO.FileInfo(g_strBookFullname)
      ' Only the name part is shown, e.g. C:\work\Tables.xlsx appears as Tables.xlsx.
      LBL_BOOKNAME.Text = objFI.Name

      'コントロール初期化
      Call GP_SetEnabledFilename1()
      Call GP_SetEnabledFilename2()
      Call GP_SetEnabledFilename3()

      'このダイアログは処理実行後返ってくるもので必ず必要。メニュータイトルが見えるように
      Me.Activate()

      'コントロールの２度押し防止をON
      g_objOmitDoubleClick.Shown = True
   End Sub


   '*** ボタンクリック系イベント ***
   Private Sub BTN_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_OK.Click
      If g_blnEnabledODC Then
         ' The button asks with False and the checkboxes with True; in both cases a False result
         ' means the click is accepted.
         If g_objOmitDoubleClick.CheckDoubleClick(False) = False Then
            'ボタン押下後ボタンから他にフォーカスを移す
            Me.Activate()
            ' Focus goes back to the button before the long processing starts.
            BTN_OK.Focus()

            Call GP_BTN_OK_Click()
         End If
      End If
   End Sub

   ''' <summary>
   ''' CHK_ACTION2 controls the first file-name group (SQL script), CHK_ACTION3 the second and
   ''' CHK_ACTION4 the third; CHK_ACTION1, 5 and 6 have no handler and are only read when processing
   ''' starts.
   ''' </summary>
   Private Sub CHK_ACTION2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK_ACTION2.CheckedChanged
      If g_blnEnabledODC Then
         If g_objOmitDoubleClick.CheckDoubleClick(True) Then
         Else
            Call GP_SetEnabledFilename1()
         End If
      End If
   End Sub
   Private Sub CHK_ACTION3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK_ACTION3.CheckedChanged
      If g_blnEnabledODC Then
         If g_objOmitDoubleClick.CheckDoubleClick(True) Then
         Else
            Call GP_SetEnabledFilename2()
         End If
      End If
   End Sub
   Private Sub CHK_ACTION4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK_ACTION4.CheckedChanged
      If g_blnEnabledODC Then
         If g_objOmitDoubleClick.CheckDoubleClick(True) Then
         Else
            Call GP_SetEnabledFilename3()
         End If
      End If
   End Sub

#Region "処理メニューボタン押下時"
   ''' <summary>
   ''' Each step can end processing, in order: form check, file check, confirmation, opening the
   ''' workbook; only after the open succeeds is the form disabled and Excel later released.
   ''' </summary>
   Private Sub GP_BTN_OK_Click()

      '***** 入力チェック *****
      If FP_CheckForm() = False Then
         Exit Sub
      End If

      ' Any exception from building the FileInfo or reading its time stops processing and shows
      ' the exception message.
      Try
         'Excelブック更新日時の再確認(※ユーザーが手動で開き更新している場合があるため)
         Dim objFI As IO.FileInfo = New IO.FileInfo(g_strBookFullname)
         Dim datLastWriteTime As DateTime = objFI.LastWriteTime
      Catch ex As Exception
         MessageBox2.DialogShow(Me, "ファイルが参照できません。" + vbNewLine + ex.Message, g_cnsProgTitle, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
         Exit Sub
      End Try

      '***** Excel取込 *****
      Dim strQuestion As String
      strQuestion = "指定の条件で処理を開始します。"
      strQuestion += vbNewLine + "よろしいですね？"
      strQuestion += vbNewLine + vbNewLine + "※処理中はExcelを操作しないで下さい。"
      If MessageBox2.DialogShow(Me, strQuestion, g_cnsProgTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
      Else
         Exit Sub
      End If

      'ExcelとWorkbookを開く(読取専用)
      Dim objExcel As Object = Nothing
      Dim objWorkbook As Object = Nothing
      ' Starts as the negation of CHK_ACTION5 and goes to FP_GetWorkbook; its value afterwards
      ' decides both flags given to GP_SuspendExcelProc.
      Dim blnRet As Boolean = Not CHK_ACTION5.Checked
      If modAboutExcel1.FP_GetWorkbook(Me, g_strBookFullname, objExcel, objWorkbook, 0, blnRet, True, True, True) = False Then
         Exit Sub
      End If

      '画面が隠すがExcelは操作可能にしておく
      Me.Enabled = False
      Using objdlgTool1 As New dlgExcelSqlServerTool1Ex
         objdlgTool1.prpExcel = objExcel
         objdlgTool1.prpWbk = objWorkbook
         objdlgTool1.prpAction1 = CHK_ACTION1.Checked
         objdlgTool1.prpAction2 = CHK_ACTION2.Checked
         objdlgTool1.prpAction3 = CHK_ACTION3.Checked
         objdlgTool1.prpAction4 = CHK_ACTION4.Checked
         objdlgTool1.prpAction5 = CHK_ACTION5.Checked
         objdlgTool1.prpAction6 = CHK_ACTION6.Checked
         ' Trimmed the same way as in FP_CheckForm, so the names passed on are the ones that were
         ' validated.
         objdlgTool1.prpFilename1 = TXT_FILENAME1.Text.Trim()
         objdlgTool1.prpFilename2 = TXT_FILENAME2.Text.Trim()
         objdlgTool1.prpFilename3 = TXT_FILENAME3.Text.Trim()
         objdlgTool1.prpOmitKetasu = NUD_KETASU.Value
         With objdlgTool1
            .ShowDialog(Me)
            ' The form is enabled again before Close below, which a disabled form ignores under Mono.
            Me.Enabled = True
            ' Any result other than 1, including a cancel, sets blnRet to True, so
            ' GP_SuspendExcelProc receives False for both flags.
            If .prpReturnValue <> 1 Then
               blnRet = True
            Else
               ' The only place the setting is saved, so a failed or cancelled run leaves the
               ' stored value unchanged.
               My.Settings.OmitKetasu = NUD_KETASU.Value
               g_intReturnValue = 1   '{1:正常終了}
               ' Close does not end this method: the code below still hands Excel to
               ' GP_SuspendExcelProc, so that cleanup runs on success as well.
               Me.Close()
            End If
         End With
      End Using

      'Excelを閉じる
      Call modAboutExcel1.GP_SuspendExcelProc(objExcel, objWorkbook, Not blnRet, Not blnRet)
   End Sub

   'フォームエラーチェック
   Private Function FP_CheckForm() As Boolean
      ' Every problem is collected into strMsg first, so the user sees all errors in one message
      ' instead of one at a time.
      FP_CheckForm = True

      Dim strMsg As String = String.Empty
      Dim strTitle As String = String.Empty
      Dim strFName As String = String.Empty
      Dim strFEXT As String = String.Empty
      '出力するファイルの重複チェック用
      ' Slot 0 is the SQL script, 1 the VB.NET file and 2 the VBA file. A slot stays empty when
      ' its action is off, so an empty slot never counts as a duplicate.
      Dim strFileNames(0 To 2) As String
      strFileNames(0) = String.Empty
      strFileNames(1) = String.Empty
      strFileNames(2) = String.Empty

      '一般チェック①必須項目は入っているか/桁数、バイト数：
      If CHK_ACTION2.Checked Then
         strTitle = "「テーブル作成スクリプトファイル名」"
         strFName = TXT_FILENAME1.Text.Trim
         If strFName.Length = 0 Then
            GP_AppendMessage(strMsg, strTitle & "が指定されていません。")
         Else
            If FP_CheckFilename(strFName, strFEXT) = False Then
               ' FP_CheckFilename returns an extension even for a rejected name, so empty means no
               ' extension and non-empty means a forbidden character, e.g. "a:b.sql" yields ".SQL"
               ' and is reported as containing an invalid character.
               If strFEXT.Length = 0 Then
                  GP_AppendMessage(strMsg, strTitle & "に拡張子がありません。")
               Else
                  GP_AppendMessage(strMsg, strTitle & "に不正な文字が含まれています。")
               End If
            Else
               If strFEXT <> ".SQL" AndAlso strFEXT <> ".TXT" Then
                  GP_AppendMessage(strMsg, strTitle & "の拡張子が不正です。")
               Else
                  strFileNames(0) = strFName
               End If
            End If
         End If
      End If
      If CHK_ACTION3.Checked Then
         strTitle = "「VB.NET用項目定義テーブルファイル名」"
         strFName = TXT_FILENAME2.Text.Trim
         If strFName.Length = 0 Then
            GP_AppendMessage(strMsg, strTitle & "が指定されていません。")
         Else
            If FP_CheckFilename(strFName, strFEXT) = False Then
               If strFEXT.Length = 0 Then
                  GP_AppendMessage(strMsg, strTitle & "に拡張子がありません。")
               Else
                  GP_AppendMessage(strMsg, strTitle & "に不正な文字が含まれています。")
               End If
            Else
               If strFEXT <> ".VB" AndAlso strFEXT <> ".TXT" Then
                  GP_AppendMessage(strMsg, strTitle & "の拡張子が不正です。")
               Else
                  strFileNames(1) = strFName
               End If
            End If
         End If
      End If
      If CHK_ACTION4.Checked Then
         strTitle = "「VBA用項目定義テーブルファイル名」"
         strFName = TXT_FILENAME3.Text.Trim
         If strFName.Length = 0 Then
            GP_AppendMessage(strMsg, strTitle & "が指定されていません。")
         Else
            If FP_CheckFilename(strFName, strFEXT) = False Then
               If strFEXT.Length = 0 Then
                  GP_AppendMessage(strMsg, strTitle & "に拡張子がありません。")
               Else
                  GP_AppendMessage(strMsg, strTitle & "に不正な文字が含まれています。")
               End If
            Else
               If strFEXT <> ".BAS" AndAlso strFEXT <> ".TXT" Then
                  GP_AppendMessage(strMsg, strTitle & "の拡張子が不正です。")
               Else
                  strFileNames(2) = strFName
               End If
            End If
         End If
      End If

      '一般チェック② 相関チェック①入力項目間の相関チェック：出力制御する各ファイルの重複チェック
      If strMsg.Length = 0 Then
         ' Compares the pairs (0,1), (0,2) and (1,2), ignoring letter case as Windows file names do.
         ' For example, FieldsTable.txt and fieldstable.TXT entered for VB.NET and VBA match at (1,2).
         For i As Integer = 0 To 1
            For j As Integer = i + 1 To 2
               ' Only slot j is tested for emptiness; an empty slot i can never equal a non-empty
               ' slot j, so unused slots never match.
               If strFileNames(j).Length <> 0 Then
                  If strFileNames(j).ToUpper = strFileNames(i).ToUpper Then
                     GP_AppendMessage(strMsg, "出力するファイル名が重複しています。")
                  End If
               End If
            Next j
         Next i
      End If

      'エラーがあれば表示する
      If strMsg.Length <> 0 Then
         ' Shown only when at least one message was collected; the return value then stops
         ' GP_BTN_OK_Click before the workbook is touched.
         MessageBox2.DialogShow(Me, strMsg, g_cnsProgTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
         Return False
      End If

      Return True
   End Function

   ''' <summary>
   ''' The group is enabled only while its checkbox is checked, shown purple when on and gray when
   ''' off.
   ''' </summary>
   Private Sub GP_SetEnabledFilename1()
      GRB_FILENAME1.Enabled = CHK_ACTION2.Checked
      If CHK_ACTION2.Checked Then
         GRB_FILENAME1.ForeColor = Color.Purple
      Else
         GRB_FILENAME1.ForeColor = Color.Gray
      End If
   End Sub
   Private Sub GP_SetEnabledFilename2()
      GRB_FILENAME2.Enabled = CHK_ACTION3.Checked
      If CHK_ACTION3.Checked Then
         GRB_FILENAME2.ForeColor = Color.Purple
      Else
         GRB_FILENAME2.ForeColor = Color.Gray
      End If
   End Sub
   Private Sub GP_SetEnabledFilename3()
      GRB_FILENAME3.Enabled = CHK_ACTION4.Checked
      If CHK_ACTION4.Checked Then
         GRB_FILENAME3.ForeColor = Color.Purple
      Else
         GRB_FILENAME3.ForeColor = Color.Gray
      End If
   End Sub

   'ファイル名妥当性チェック
   '[引数]  strFilename  :[IN]ファイル名
   ' strExtension :[INOUT]'.XXX'拡張子を取得(英大文字)
   '[戻値] Boolean：   True正常 False不正
   Private Function FP_CheckFilename(ByVal strFilename As String, ByRef strExtension As String) As Boolean
      '不正な文字を含む名前も拡張子を返す(呼び出し元は拡張子の有無でメッセージを選ぶ)
      strExtension = If(strFilename.Contains("."), strFilename.Substring(strFilename.LastIndexOf("."c)).ToUpper, String.Empty)
      'Windows不許可文字
      If strFilename.Contains("\") OrElse strFilename.Contains("/") OrElse strFilename.Contains(":") OrElse
         strFilename.Contains("*") OrElse strFilename.Contains("?") OrElse strFilename.Contains(ControlChars.Quote) OrElse
         strFilename.Contains("<") OrElse strFilename.Contains(">") OrElse strFilename.Contains("|") Then
         ' The extension set above by LastIndexOf stays in strExtension, so the caller can tell
         ' this case from a missing extension.
         Return False
      End If

      '拡張子
      strExtension = IO.Path.GetExtension(strFilename).ToUpper
      If strExtension.Length = 0 Then
         Return False
      End If

      Return True
   End Function

#End Region


#Region "プロパティ (Public)"
   ''' <summary>
   ''' Write-only; the caller sets the workbook path before calling ShowDialog.
   ''' </summary>
   Friend WriteOnly Property prpBookFullname() As String
      Set(ByVal value As String)
         g_strBookFullname = value
      End Set
   End Property
   ''' <summary>
   ''' 1 after a successful run, otherwise 0, since Form_Shown resets it each time the form appears.
   ''' </summary>
   Friend ReadOnly Property prpReturnValue() As Integer
      Get
         Return g_intReturnValue
      End Get
   End Property

   ''' <summary>
   ''' Returns the shared g_cnsProgTitle, which this form also uses as the caption for every message
   ''' box.
   ''' </summary>
   Public ReadOnly Property prpFormProgTitle() As String
      Get
         Return g_cnsProgTitle
      End Get
   End Property
#End Region
End Class
