' Gives the main window of a tool that takes an Excel workbook and opens a dialog for it. A
' workbook path can arrive by a file drop on the form, by the first command-line argument when the
' form is shown, or through the write-only book property. Each route stores the path in
' g_strBookFullname and starts Timer1. The tick handler stops the timer and calls
' GP_ShowExcelMenu, so the dialog opens only after the triggering event has returned. The menu
' handlers open a bundled template or text file, show version information, or create a desktop
' shortcut. Each menu handler first passes through the double-click guard object.
Option Strict On
Option Explicit On
Option Compare Binary

Imports System.IO
Imports WSH = IWshRuntimeLibrary

Public Class frmExcelSqlServerTool1
#Region "定数定義"
    ''' <summary>
    ''' Resolved against the application's own directory, as is g_cnsDocumentFile, and opened with
    ''' Process.Start from the template menu.
    ''' </summary>
    Private Const g_cnsTemplateFile As String = "SQLテーブル定義(原紙).xltx"
    Private Const g_cnsDocumentFile As String = "ExcelSQLServerツール.txt"
#End Region

#Region "型宣言"
#End Region

#Region "イベント定義"
#End Region

#Region "メンバー定義"
    ''' <summary>
    ''' Guard object created in the constructor and marked shown in Form_Shown; each menu handler
    ''' asks it whether the click should be ignored.
    ''' </summary>
    Private g_objOmitDoubleClick As clsOmitDoubleClick2
    ''' <summary>
    ''' Passed to the guard's constructor; a menu handler does nothing while this is False.
    ''' </summary>
    Private g_blnEnabledODC As Boolean = False
    ''' <summary>
    ''' Written by each of the three entry routes just before Timer1 starts, and read later by
    ''' GP_ShowExcelMenu.
    ''' </summary>
    Private g_strBookFullname As String 'ドラッグされたＢｏｏｋのフルパス名
#End Region

#Region "プロパティー定義"
    '処理対象Ｂｏｏｋのフルパス名プロパティー
    Friend WriteOnly Property prpBookFullname() As String
        Set(ByVal strValue As String)
            ' ToLower makes the check case-insensitive, so "Book1.XLSX" yields ".xlsx" and is
            ' accepted; a path of any other extension is ignored with no message.
            Dim strExtension As String = IO.Path.GetExtension(strValue).ToLower

            If strExtension = g_cnsXLS _
            OrElse strExtension = g_cnsXLSX _
            OrElse strExtension = g_cnsXLSM Then
                g_strBookFullname = strValue
                ' The Excel dialog is not opened here; it opens later through Timer1_Tick and
                ' GP_ShowExcelMenu.
                Timer1.Start()
                Application.DoEvents() '素早くドラッグドロップを受領する
            End If
        End Set
    End Property

    'プログラムタイトルプロパティー
    Public ReadOnly Property prpFormProgTitle() As String
        Get
            Return modExcelSqlServerTool1.g_cnsProgTitle
        End Get
    End Property
#End Region

#Region "コンストラクタ定義"
    '========================================================
    ' 機能：コンストラクタークラス
    ' 引数：なし
    ' 戻値：なし
    '--------------------------------------------------------
    Public Sub New()
        ' この呼び出しはデザイナで必要です。
        InitializeComponent()

        ' InitializeComponent の呼び出しの後で初期化を追加します。
        If Me.DesignMode = False Then
            ' The designer skips this block, so the guard object and DPI sizing exist only at run
            ' time.
            My.Application.TargetForm = Me
            g_objOmitDoubleClick = New clsOmitDoubleClick2(Me, True, g_blnEnabledODC)

            GP_AdjustFormSizeByDpi(Me)
        End If
    End Sub
#End Region

#Region "Formイベント処理"
    '========================================================
    ' 機能：ドラッグドロップのドロップイベント処理
    ' 引数：ARG1 - イベント発行オブジェクト
    '       ARG2 - ドラッグドロップイベント情報
    ' 戻値：なし
    '--------------------------------------------------------
    Private Sub Form_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragDrop
        ' Only the first dropped path that is an existing file is used; folders fail File.Exists,
        ' and files after the first are ignored.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Dim strPaths() As String = CType(e.Data.GetData(DataFormats.FileDrop), String())
            Dim strPath As String

            For Each strPath In strPaths
                If File.Exists(strPath) Then
                    'ドラッグされたExcel-Bookのチェックタイマーを開始する
                    g_strBookFullname = strPath
                    ' Starting the timer instead of opening the modal dialog here lets the drop
                    ' event return first, so the window the file was dragged from is not held
                    ' waiting.
                    Timer1.Start()
                    Application.DoEvents() '素早くドラッグドロップを受領する
                    Exit For
                End If
            Next

            'タイトルバーを最前面にする
            Try
                ' Brings this window forward by its title; any failure, such as no window matching
                ' the title, is ignored.
                AppActivate(Me.Text)
            Catch ex As Exception
                'Ｄｏ Ｎｏｔｈｉｎｇ
            End Try
        End If
    End Sub

    '========================================================
    ' 機能：ドラッグドロップのドラッグエンター処理
    '       ドラッグオブジェクトがファイルかチェック
    ' 引数：ARG1 - イベント発行オブジェクト
    '       ARG2 - ドラッグドロップイベント情報
    ' 戻値：なし
    '--------------------------------------------------------
    Private Sub Form_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragEnter
        ' Drops of anything other than files are refused at entry, so Form_DragDrop only has to
        ' handle file lists.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            'ファイルならＯＫ
            e.Effect = DragDropEffects.Copy
        Else
            'ファイル以外はキャンセル
            e.Effect = DragDropEffects.None
        End If
    End Sub

    '========================================================
    ' 機能：フォームクロースイベント処理
    ' 引数：ARG1 - イベント発行オブジェクト
    '       ARG2 - フォームクロースイベント情報
    ' 戻値：なし
    '--------------------------------------------------------
    Private Sub Form_FormClosed(ByVal sender As System.Object,
                                ByVal e As System.Windows.Forms.FormClosedEventArgs) _
                            Handles Me.FormClosed
        ' Stores the last position; Form_Load passes it back to GP_FormAdjustLocation1 on the next
        ' start.
        My.Settings.FormLocation = Me.Location
    End Sub

    '========================================================
    ' 機能：Form-Load処理
    ' 引数：ARG1 - イベント発行オブジェクト
    '       ARG2 - イベント情報
    '       [My.Settings.UpdateRequired = True]の場合
    '       プロジェクトの[プロパティ]-[設定]に関連付けられている
    '       値をコピーする
    ' 戻値：なし
    '--------------------------------------------------------
    Private Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With My.Settings
            ' Settings carry forward from the previous version once, the first time a new build
            ' runs; clearing the flag and saving keeps the copy from repeating.
            If .UpdateRequired Then
                .Upgrade()
                .UpdateRequired = False
                .Save()
            End If
        End With

        'フォームの位置とサイズ調整
        GP_FormAdjustLocation1(Me, My.Settings.FormLocation, False, New Size())
    End Sub

    '========================================================
    ' 機能：フォームシェーンイベント
    ' 引数：なし
    ' 戻値：なし
    '--------------------------------------------------------
    Private Sub Form_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' Element 0 is the executable's own path, so a book passed on the command line, for
        ' example by a drop on the shortcut, is element 1.
        Dim strArgs As String() = System.Environment.GetCommandLineArgs()

        ' Set before any timer can start, so the guard knows the form is visible by the time a
        ' menu or dialog is used.
        g_objOmitDoubleClick.Shown = True
        'ドラッグドロップされたExcelBookをチェックする
        If 1 < strArgs.Length AndAlso File.Exists(strArgs(1)) Then
            'ドラッグされたExcel-Bookのチェックタイマーを開始する
            g_strBookFullname = strArgs(1)
            Timer1.Start()
            Application.DoEvents() '素早くドラッグドロップを受領する
        End If
    End Sub

    '========================================================
    ' 機能：Excelテンプレート表示メニュークリックイベント
    ' 引数：ARG1 - イベント発行オブジェクト
    '       ARG2 - イベント情報
    ' 戻値：なし
    '--------------------------------------------------------
    Private Sub MNU_SHOW_TEMPLATE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MNU_SHOW_TEMPLATE.Click
        ' Each menu handler begins with this same test: it returns unless g_blnEnabledODC is True
        ' and the guard does not report the click as a double click.
        If g_blnEnabledODC = False OrElse g_objOmitDoubleClick.CheckDoubleClick(False) = True Then
            Return
        End If

        Dim strDirectory As String = My.Application.Info.DirectoryPath

        Try
            ' Any failure to open the file, such as a missing template, is shown as a warning
            ' rather than ending the program.
            Process.Start(System.IO.Path.Combine(strDirectory, g_cnsTemplateFile))
        Catch ex As Exception
            MessageBox2.DialogShow(Me, ex.Message, g_cnsProgTitle,
                                   MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
        End Try
    End Sub

    '========================================================
    ' 機能：ショートカット作成メニュークリックイベント
    ' 引数：ARG1 - イベント発行オブジェクト
    '       ARG2 - イベント情報
    ' 戻値：なし
    '--------------------------------------------------------
    Private Sub MNU_MAKE_SHORTCUT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MNU_MAKE_SHORTCUT.Click
        If g_blnEnabledODC = False OrElse g_objOmitDoubleClick.CheckDoubleClick(False) = True Then
            Return
        End If

        FP_MakeShortcut()
    End Sub

    '========================================================
    ' 機能：バージョン情報クリックイベント処理
    ' 引数：ARG1 - イベント発行オブジェクト
    '       ARG2 - イベント情報
    ' 戻値：なし
    '--------------------------------------------------------
    Private Sub MNU_VERSION_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MNU_VERSION.Click
        If g_blnEnabledODC = False OrElse g_objOmitDoubleClick.CheckDoubleClick(False) = True Then
            Return
        End If

        ' Using disposes the version dialog after it closes.
        Using objVersion As New dlgShowVersion()
            objVersion.ShowDialog(Me)
        End Using
    End Sub

    '========================================================
    ' 機能：概要説明クリックイベント処理
    ' 引数：ARG1 - イベント発行オブジェクト
    '       ARG2 - イベント情報
    ' 戻値：なし
    '--------------------------------------------------------
    Private Sub MNU_HELP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MNU_HELP.Click
        If g_blnEnabledODC = False OrElse g_objOmitDoubleClick.CheckDoubleClick(False) = True Then
            Return
        End If

        '同一フォルダに格納された概要説明ファイルを開く
        Dim strDirectory As String = My.Application.Info.DirectoryPath

        Try
            ' Same pattern as the template menu, with the text file from the same directory.
            Process.Start(System.IO.Path.Combine(strDirectory, g_cnsDocumentFile))
        Catch ex As Exception
            MessageBox2.DialogShow(Me, ex.Message, g_cnsProgTitle,
                                   MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
        End Try
    End Sub
#End Region

#Region "Myタイマーイベント処理"
    '========================================================
    ' 機能：ドラッグ＆ドロップされたExcelBookの種類を調査し
    '       Excelメニュー用のダイアログを表示する
    ' 引数：ARG1 - イベント発行オブジェクト
    '       ARG2 - イベント情報
    ' 戻値：なし
    '--------------------------------------------------------
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Stopped before the dialog opens, because a modal dialog keeps processing messages and a
        ' running timer would tick again and open a second dialog.
        Timer1.Stop()

        GP_ShowExcelMenu()
    End Sub
#End Region

#Region "メソッド"
    '========================================================
    ' 機能：ドラッグ＆ドロップされたExcelBookの種類を調査し
    '       Excelメニュー用のダイアログを表示する
    ' 引数：なし
    ' 戻値：なし
    '--------------------------------------------------------
    Private Sub GP_ShowExcelMenu()
        Dim strMessage As String = String.Empty
        Dim strBook As String = IO.Path.GetFileName(g_strBookFullname)
        Dim strExtension As String = IO.Path.GetExtension(g_strBookFullname).ToLower

        ' This repeats the property's extension check, because paths from a drop or the command
        ' line reach here unfiltered; for example "data.csv" gets the warning naming the file.
        If strExtension <> g_cnsXLS AndAlso
           strExtension <> g_cnsXLSM AndAlso
           strExtension <> g_cnsXLSX Then
            strMessage = "指定されたファイルはExcelワークブックではありません。" & vbCrLf & strBook
            MessageBox2.DialogShow(Me, strMessage, g_cnsProgTitle,
                                   MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            Return
        End If

        Dim intStatus As Integer = 0

        Using objDialog As New dlgExcelSqlServerTool1
            ' The path is set before ShowDialog, so the dialog has it when it loads.
            objDialog.prpBookFullname = g_strBookFullname
            With objDialog
                .ShowDialog(Me)
                intStatus = .prpReturnValue
            End With
        End Using

        ' A return value of 1 from the dialog closes the main form as well; any other value leaves
        ' it open for another book.
        If intStatus = 1 Then
            Me.Close()
        End If
    End Sub

    '============================================================================
    ' 機能：実行中のメニュー画面をデスクトップにショートカット作成する
    ' 引数：なし
    ' 戻値：なし
    '----------------------------------------------------------------------------
    Private Function FP_MakeShortcut() As Boolean
        ' Built as Desktop\ plus the program title plus ".lnk", so there is exactly one fixed
        ' shortcut name.
        Dim strShortcutPathName As String =
            System.IO.Path.Combine(My.Computer.FileSystem.SpecialDirectories.Desktop, g_cnsProgTitle & g_cnsExtLnk)
        Dim strTargetPathName As String = Application.ExecutablePath
        Dim strMessage As String 'メッセージ

        Try
            ' An existing shortcut is never overwritten; the function reports it and returns True
            ' as if it had succeeded.
            If File.Exists(strShortcutPathName) = True Then
                strMessage = "既にデスクトップのショートカットの作成されています。" & vbCrLf
                strMessage = strMessage & "再作成の場合は手動で削除してから本メニューを実行して下さい。"
                MessageBox2.DialogShow(Me, strMessage, g_cnsProgTitle,
                                       MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                Return True
            End If

            Dim objShell As New WSH.WshShell
            Dim objShortcut As WSH.IWshShortcut = CType(objShell.CreateShortcut(strShortcutPathName), WSH.IWshShortcut)

            objShortcut.TargetPath = strTargetPathName
            objShortcut.WorkingDirectory = Application.StartupPath
            ' 1 is the WSH value for a normal window.
            objShortcut.WindowStyle = 1
            objShortcut.Description = My.Application.Info.Description
            ' ",0" selects the first icon stored in the executable.
            objShortcut.IconLocation = Application.ExecutablePath & ",0"
            objShortcut.Save()

            '作成したショートカットにドラッグアンドドロップした場合、
            'Window10にてTargetPathに設定されていたドラッグ＆ドロップ対象ファイルが
            'TargetPathを既定値に上書きされる問題がある
            'その回避策として、保存後0.5秒待ち、処理の隙間を作ることにより上書きを回避する
            System.Threading.Thread.Sleep(500) '0.5秒待つことで回避
            Application.DoEvents()

            GP_ReleaseComObject(objShortcut)
        Catch ex As Exception
            strMessage = "デスクトップのショートカットの作成に失敗しました。" & vbCrLf & vbCrLf & ex.Message
            MessageBox2.DialogShow(Me, strMessage, g_cnsProgTitle,
                                   MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            ' False is returned only when an exception occurred while creating or saving; the
            ' error text is shown to the user first.
            Return False
        End Try

        Return True
    End Function
#End Region
End Class
