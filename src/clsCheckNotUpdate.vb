' Tracks whether the user changed any input on a form and asks for confirmation before the form
' closes with those changes unsaved. The constructor walks the form's control tree recursively and
' attaches one shared change handler to each supported input control, and it also hooks the form's
' FormClosing. Dispose walks the same tree to detach them. Any change event sets the dirty flag.
' FormClosing shows a Yes/No dialog only when the flag is set, the lock is off and no fatal error
' message is stored. Callers switch these conditions and replace the message through the
' properties.
Imports System.Runtime.InteropServices
Imports Microsoft.Win32.SafeHandles

Friend Class clsCheckNotUpdate
	Implements IDisposable

	Private g_objOwnerForm As Object = Nothing
	Private g_strMsgTitle As String = "未更新終了チェック"	'メッセージボックスのタイトル
	Private g_strFatalErrMSG As String = ""
	Private g_swNotUpdate As Boolean = False		'更新したかどうか
	Private g_swLockItem As Boolean = False		'処理中かどうか
	Private g_strNotUpdateMSG As String = "「キャンセル」が選択されました。" & vbCrLf &
																				"入力途中の内容は更新されませんが終了しますか？"
	''' <summary>
	''' One-shot message: it is shown at the next prompt in place of the standard text and is
	''' cleared whenever FormClosing runs.
	''' </summary>
	Private g_strNotUpdateMSG_Tmp As String = ""	'単発的に変更するとき（NFCタグ登録時のタグ情報読出しエラーなどの時
	

	Friend Sub New(ByRef objOwner As Object)
		'first
		g_objOwnerForm = objOwner
		' The owner is late-bound, so it must expose Text and Controls and must also be castable
		' to Form for the FormClosing hookup.
		g_strMsgTitle = objOwner.Text

		'add_handler
		GP_ControlsAddHandler(objOwner)
		'let
		AddHandler CType(objOwner, Form).FormClosing, AddressOf Form_FormClosing
		g_strFatalErrMSG = String.Empty
		g_swNotUpdate = False
	End Sub
	Public Sub Dispose() Implements System.IDisposable.Dispose
		Dispose(True)
		System.GC.SuppressFinalize(Me)
	End Sub
	Protected Friend Sub Dispose(ByVal blnDisposing As Boolean)
		If Not g_blnDisposed Then
			If blnDisposing Then 'Release  unmanaged resources
				handle.Dispose()
				g_blnDisposed = True
			End If

			'remove_handler
			GP_ControlsRemoveHandler(g_objOwnerForm)
			RemoveHandler CType(g_objOwnerForm, Form).FormClosing, AddressOf Form_FormClosing
			'release others
			g_objOwnerForm = Nothing
		End If
	End Sub
	Private g_blnDisposed As Boolean = False
	'ダミーのSafeHandleを作る
	Private handle As SafeHandle = New SafeFileHandle(IntPtr.Zero, True)
	''' <summary>
	''' MaskedTextBox and RichTextBox derive from TextBoxBase rather than TextBox, so they need
	''' their own branches. ComboBox gets both events so that choosing from the list and typing both
	''' count as a change. Only the listed container types are descended into. SplitContainer is
	''' reached through its SplitterPanels, which are Panels.
	''' </summary>
	Private Sub GP_ControlsAddHandler(ByVal objContainer As Object)
		Dim objControl As Control
		For Each objControl In objContainer.Controls
			If TypeOf objControl Is TextBox Then
				AddHandler TryCast(objControl, TextBox).TextChanged, AddressOf Controls_ValueChanged
			ElseIf TypeOf objControl Is ComboBox Then
				Dim objChild As ComboBox = TryCast(objControl, ComboBox)
				AddHandler objChild.SelectedIndexChanged, AddressOf Controls_ValueChanged
				AddHandler objChild.TextChanged, AddressOf Controls_ValueChanged
			ElseIf TypeOf objControl Is CheckBox Then		'ここから２種類ラジオボタンが追加
				AddHandler TryCast(objControl, CheckBox).CheckedChanged, AddressOf Controls_ValueChanged
			ElseIf TypeOf objControl Is RadioButton Then
				AddHandler TryCast(objControl, RadioButton).CheckedChanged, AddressOf Controls_ValueChanged
			ElseIf TypeOf objControl Is DataGridView Then
				AddHandler TryCast(objControl, DataGridView).CellValueChanged, AddressOf Controls_ValueChanged
			ElseIf TypeOf objControl Is MaskedTextBox Then		'ここからマスクテキストが追加
				AddHandler TryCast(objControl, MaskedTextBox).TextChanged, AddressOf Controls_ValueChanged
			ElseIf TypeOf objControl Is RichTextBox Then
				AddHandler TryCast(objControl, RichTextBox).TextChanged, AddressOf Controls_ValueChanged
			ElseIf TypeOf objControl Is ListBox Then			'リストボックスが追加
				AddHandler TryCast(objControl, ListBox).SelectedIndexChanged, AddressOf Controls_ValueChanged
			ElseIf TypeOf objControl Is NumericUpDown Then			'ヌメリックアップダウン
				AddHandler TryCast(objControl, NumericUpDown).ValueChanged, AddressOf Controls_ValueChanged
			ElseIf TypeOf objControl Is DateTimePicker Then			'日付アップダウン
				AddHandler TryCast(objControl, DateTimePicker).ValueChanged, AddressOf Controls_ValueChanged

			ElseIf (TypeOf objControl Is TabControl) Or
					(TypeOf objControl Is TabPage) Or
					(TypeOf objControl Is GroupBox) Or
					(TypeOf objControl Is Panel) Or
					(TypeOf objControl Is TableLayoutPanel) Or
					(TypeOf objControl Is FlowLayoutPanel) Or
					(TypeOf objControl Is SplitContainer) Or
					(TypeOf objControl Is UserControl) Then
				GP_ControlsAddHandler(objControl)
			End If
		Next objControl
	End Sub
	''' <summary>
	''' This list must mirror GP_ControlsAddHandler branch for branch, or a handler stays attached
	''' and keeps this instance reachable from the form's controls.
	''' </summary>
	Private Sub GP_ControlsRemoveHandler(ByVal objContainer As Object)
		Dim objControl As Control
		For Each objControl In objContainer.Controls
			If TypeOf objControl Is TextBox Then
				RemoveHandler TryCast(objControl, TextBox).TextChanged, AddressOf Controls_ValueChanged
			ElseIf TypeOf objControl Is ComboBox Then
				Dim objChild As ComboBox = TryCast(objControl, ComboBox)
				RemoveHandler objChild.SelectedIndexChanged, AddressOf Controls_ValueChanged
				RemoveHandler objChild.TextChanged, AddressOf Controls_ValueChanged
			ElseIf TypeOf objControl Is CheckBox Then		'ここから２種類ラジオボタンが追加
				RemoveHandler TryCast(objControl, CheckBox).CheckedChanged, AddressOf Controls_ValueChanged
			ElseIf TypeOf objControl Is RadioButton Then
				RemoveHandler TryCast(objControl, RadioButton).CheckedChanged, AddressOf Controls_ValueChanged

			ElseIf TypeOf objControl Is DataGridView Then
				RemoveHandler TryCast(objControl, DataGridView).CellValueChanged, AddressOf Controls_ValueChanged

			ElseIf TypeOf objControl Is MaskedTextBox Then		'ここからマスクテキストが追加
				RemoveHandler TryCast(objControl, MaskedTextBox).TextChanged, AddressOf Controls_ValueChanged
			ElseIf TypeOf objControl Is RichTextBox Then
				RemoveHandler TryCast(objControl, RichTextBox).TextChanged, AddressOf Controls_ValueChanged

			ElseIf TypeOf objControl Is ListBox Then			'リストボックスが追加
				RemoveHandler TryCast(objControl, ListBox).SelectedIndexChanged, AddressOf Controls_ValueChanged

			ElseIf TypeOf objControl Is NumericUpDown Then			'ヌメリックアップダウン
				RemoveHandler TryCast(objControl, NumericUpDown).ValueChanged, AddressOf Controls_ValueChanged
			ElseIf TypeOf objControl Is DateTimePicker Then			'日付アップダウン
				RemoveHandler TryCast(objControl, DateTimePicker).ValueChanged, AddressOf Controls_ValueChanged

			ElseIf (TypeOf objControl Is TabControl) Or
					(TypeOf objControl Is TabPage) Or
					(TypeOf objControl Is GroupBox) Or
					(TypeOf objControl Is Panel) Or
					(TypeOf objControl Is TableLayoutPanel) Or
					(TypeOf objControl Is FlowLayoutPanel) Or
					(TypeOf objControl Is SplitContainer) Or
					(TypeOf objControl Is UserControl) Then
				GP_ControlsRemoveHandler(objControl)
			End If
		Next objControl
	End Sub
	'---------------------------------------------------------------------------
	'	機能：更新されたかどうか設定
	'	戻値：なし
	'---------------------------------------------------------------------------
	Friend Sub Controls_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
		' The flag only moves from False to True here, and it is cleared only through NotUpdate.
		' Values set by code also raise these events, so code that fills the controls must reset
		' NotUpdate afterwards if that load should not count as an edit.
		If g_swNotUpdate = False Then g_swNotUpdate = True
	End Sub	'Controls_ValueChanged
	'---------------------------------------------------------------------------
	'	機能：フォーム　クロージング
	'	引数：sender								：(I)イベント発生オブジェクト
	'			　e										：(I)イベント引数
	'	戻値：なし
	'---------------------------------------------------------------------------
	Friend Sub Form_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
		' By default closing is allowed, and only a refused prompt cancels it.
		e.Cancel = False
		If g_swNotUpdate = True AndAlso		'情報更新あり
		 g_swLockItem = False AndAlso		'処理中でない
		 g_strFatalErrMSG.Length = 0 Then			'クリティカルエラーでない
			' Example: the flag is True, the lock is False and FatalErrMSG is empty, so the dialog
			' appears. Answering No sets Cancel and the form stays open. If the flag is False, no
			' dialog appears and the form closes.
			Dim strMsg As String = g_strNotUpdateMSG
			If g_strNotUpdateMSG_Tmp.Length <> 0 Then		'単発条件がある場合はそちらでメッセージを表示する
				strMsg = g_strNotUpdateMSG_Tmp
				' The one-shot text is cleared before the dialog, so it is used once even when the
				' close is then cancelled.
				g_strNotUpdateMSG_Tmp = String.Empty
			End If
			If MessageBox2.DialogShow(g_objOwnerForm,
													strMsg, g_strMsgTitle,
													MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1
			   ) <> DialogResult.Yes Then
				' Exit Sub skips the final clear, which is harmless because the one-shot text was
				' already cleared above.
				e.Cancel = True
				Exit Sub
			End If
		End If
		' The clear also runs when no prompt was shown, so a one-shot message never carries over
		' to a later close.
		g_strNotUpdateMSG_Tmp = String.Empty
	End Sub	'Form_FormClosing
	'---------------------------------------------------------------------------
	'	機能：プロパティ設定
	'---------------------------------------------------------------------------
	Friend Property FatalErrMSG() As String
		Get
			' Any non-empty value suppresses the closing prompt entirely, and only its length is
			' checked.
			FatalErrMSG = g_strFatalErrMSG
		End Get
		Set(value As String)
			g_strFatalErrMSG = value
		End Set
	End Property
	Friend Property NotUpdate() As Boolean
		Get
			' True means a change event has fired since the last reset, whatever the name
			' suggests.
			NotUpdate = g_swNotUpdate
		End Get
		Set(ByVal vnewValue As Boolean)
			g_swNotUpdate = vnewValue
		End Set
	End Property
	Friend WriteOnly Property LockItem() As Boolean
		Set(ByVal vnewValue As Boolean)
			' While True, closing skips the prompt even with unsaved changes, and the caller must
			' set it back to False afterwards.
			g_swLockItem = vnewValue
		End Set
	End Property
	Friend WriteOnly Property NotUpdateMSG() As String
		Set(ByVal vnewValue As String)
			g_strNotUpdateMSG = vnewValue
		End Set
	End Property
	Friend WriteOnly Property NotUpdateMSG_Tmp() As String
		Set(ByVal vnewValue As String)
			g_strNotUpdateMSG_Tmp = vnewValue
		End Set
	End Property
End Class
