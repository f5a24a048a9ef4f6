' Extends the application so that a second launch passes its command-line file paths to the
' running form. Any unhandled exception is logged, reported in a dialog owned by that form, and
' then ends the process. Both event handlers use the form stored through TargetForm, so it must be
' set before either event fires.
Imports Microsoft.VisualBasic.ApplicationServices

Namespace My
Partial Friend Class MyApplication
	'コマンドライン上に現れるファイルを１つだけ処理する
	Private g_objTargetForm As ExcelSqlServerTool1.frmExcelSqlServerTool1 = Nothing
	Friend WriteOnly Property TargetForm() As ExcelSqlServerTool1.frmExcelSqlServerTool1
		Set(value As ExcelSqlServerTool1.frmExcelSqlServerTool1)
			g_objTargetForm = value
		End Set
	End Property

	' 処理すべきファイル数が２つ以上の場合
	'既に起動中なら追加起動され、このイベントが発生
	Private Sub MyApplication_StartupNextInstance(sender As Object, e As StartupNextInstanceEventArgs) Handles Me.StartupNextInstance
		Dim filePath As String
		' Each argument that names an existing file is assigned to the form in turn, and paths
		' that do not exist are skipped without any message.
		For Each filePath In e.CommandLine
			If System.IO.File.Exists(filePath) Then
				g_objTargetForm.prpBookFullname = filePath
			End If
		Next
	End Sub
	'UnhandledException
	Private Sub MyApplication_UnhandledException(sender As Object, e As ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
		' The Finally block runs End whether the logging and dialog succeed or throw, so the
		' process always terminates after an unhandled exception.
		Try
			' log
			Application.Log.WriteException(
			e.Exception,
			TraceEventType.Error,
			"Application Shut Down At " & Now.ToString)

		' fatal
		Dim strBody As String = e.Exception.Source
		Dim strMsg As String = e.Exception.Message
		Dim strTitle As String = g_objTargetForm.Text
		MessageBox2.DialogShow(g_objTargetForm,
				"システムエラー(例外)が発生しました。" & vbCrLf &
				strMsg & vbCrLf &
				strBody & vbCrLf &
				strTitle,
				strTitle, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
		Finally
			End
		End Try
	End Sub
End Class
End Namespace
