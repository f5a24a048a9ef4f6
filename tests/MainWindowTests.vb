Imports System.Collections.ObjectModel
Imports System.IO
Imports Microsoft.VisualBasic.ApplicationServices
Imports ExcelSqlServerTool1

''' <summary>The main window, raising a drop as Windows Forms delivers one.</summary>
Friend Class DropWindow
    Inherits frmExcelSqlServerTool1

    Friend Sub Drop(ByVal ParamArray strPaths() As String)
        ' Calling OnDragDrop directly runs the form's drop handling with a FileDrop payload,
        ' without a real drag.
        OnDragDrop(New DragEventArgs(New DataObject(DataFormats.FileDrop, strPaths), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
    End Sub
End Class

''' <summary>The running program, told of a second start as the single-instance service tells it.</summary>
Friend Class RunningProgram
    Inherits Global.ExcelSqlServerTool1.My.MyApplication

    Friend Sub StartAgain(ByVal ParamArray strArgs() As String)
        ' The True argument asks for the running window to be brought to the foreground, as a real
        ' second start would.
        OnStartupNextInstance(New StartupNextInstanceEventArgs(New ReadOnlyCollection(Of String)(strArgs), True))
    End Sub
End Class

Public Class MainWindowTests
    Private Shared Function MenuFor(ByVal strBook As String) As Func(Of dlgExcelSqlServerTool1, Boolean)
        ' The dialog counts as ready only once its book label shows the dropped book's file name,
        ' so the driver never acts on a half-filled menu.
        Return Function(objDialog) objDialog.LBL_BOOKNAME.Text = Path.GetFileName(strBook)
    End Function

    <Fact>
    Public Sub OpensOnScreenFromAnOffScreenPlaceAndRemembersWhereItClosed()
        Dim objSettings = Global.ExcelSqlServerTool1.My.Settings
        ' Showing the window is expected to clear UpdateRequired. Closing it stores the last
        ' Location in FormLocation.
        objSettings.UpdateRequired = True
        Using objForm As New frmExcelSqlServerTool1()
            ShowAndWait(objForm)
            Assert.False(objSettings.UpdateRequired)
            objForm.Location = New Point(20, 30)
            objForm.Close()
        End Using
        Assert.Equal(New Point(20, 30), objSettings.FormLocation)

        ' A stored place far outside the screen must be pulled inside the working area so the
        ' whole window shows at its bottom-right corner. For example, with a working area whose
        ' Right is 1024 and a width of 400, Left becomes 624.
        objSettings.FormLocation = New Point(5000, 5000)
        Using objForm As New frmExcelSqlServerTool1()
            ShowAndWait(objForm)
            Dim objArea = Screen.GetWorkingArea(objForm)
            Assert.Equal(New Point(objArea.Right - objForm.Width, objArea.Bottom - objForm.Height), objForm.Location)
            Assert.Contains("ドラッグ＆ドロップ", objForm.Label3.Text)
            Assert.NotNull(objForm.Icon)
            objForm.Close()
        End Using
    End Sub

    <Fact>
    Public Sub DroppedFileOpensTheMenuForABookAndAMessageOtherwise()
        Dim objRecorder = InstallRecorder()
        Dim strNotes = Path.Combine(NewFolder(), "notes.txt")
        File.WriteAllText(strNotes, "x")
        Dim strBook = GoodBook()
        Using objForm As New DropWindow()
            ShowAndWait(objForm)
            ' A plain text file is refused with one message naming the file.
            objForm.Drop(strNotes)
            PumpUntil(Function() objRecorder.Messages.Count = 1)
            Assert.Equal("指定されたファイルはExcelワークブックではありません。" & vbCrLf & "notes.txt", objRecorder.Messages(0))

            ' A folder is passed over for the first file; a successful run closes the main window.
            Using objDriver As New DialogDriver(Of dlgExcelSqlServerTool1)(MenuFor(strBook), Sub(objDialog) objDialog.BTN_OK.PerformClick())
                ' The temp folder is skipped and the book is taken as the first usable file, so
                ' notes.txt after it is never reached. Clicking OK runs the actions, and the main
                ' window then closes itself.
                objForm.Drop(Path.GetTempPath(), strBook, strNotes)
                PumpUntil(Function() objForm.IsDisposed)
                Assert.False(objDriver.ForcedClose)
            End Using
        End Using
        ' The first report is the notes.txt refusal from earlier. The only other report is the
        ' success message, with the start confirmation left out by Reports.
        Assert.Equal({"チェックＯＫ！"}, objRecorder.Reports.Skip(1))
    End Sub

    <Fact>
    Public Sub SecondStartHandsItsBookToTheRunningWindow()
        Dim objRecorder = InstallRecorder()
        Dim strFolder = NewFolder()
        Dim strNotes = Path.Combine(strFolder, "notes.txt")
        File.WriteAllText(strNotes, "x")
        Dim strBook = GoodBook()
        Using objForm As New frmExcelSqlServerTool1()
            ShowAndWait(objForm)
            Dim objProgram As New RunningProgram() With {.TargetForm = objForm}
            Using objDriver As New DialogDriver(Of dlgExcelSqlServerTool1)(MenuFor(strBook), Sub(objDialog) objDialog.Close())
                ' The notes file and the missing book come first, yet no message is recorded. The
                ' menu opens only for the real book, and the driver closes it without running
                ' anything.
                objProgram.StartAgain(strNotes, Path.Combine(strFolder, "missing.xlsx"), strBook)
                PumpUntil(Function() objDriver.Seen IsNot Nothing AndAlso objDriver.Seen.IsDisposed)
                Assert.False(objDriver.ForcedClose)
            End Using
            ' Closing the menu without running leaves the main window open.
            Assert.False(objForm.IsDisposed)
            objForm.Close()
        End Using
        Assert.Empty(objRecorder.Messages)
    End Sub

    <Fact>
    Public Sub ShortcutMenuWritesTheShortcutOnceAndSaysSoAfterwards()
        Dim objRecorder = InstallRecorder()
        Dim strDesktop = NewFolder()
        ' The shortcut is expected in this fresh folder, so pointing XDG_DESKTOP_DIR at it keeps
        ' the test off the user's desktop.
        Environment.SetEnvironmentVariable("XDG_DESKTOP_DIR", strDesktop)
        Using objForm As New frmExcelSqlServerTool1()
            ShowAndWait(objForm)
            objForm.MNU_MAKE_SHORTCUT.PerformClick()
            Assert.Empty(objRecorder.Messages)
            Dim strLink = Path.Combine(strDesktop, "ExcelSQLServerツール.lnk")
            ' The shortcut is read back as text lines holding its properties: the target, the
            ' working folder, normal window style 1, the description and the icon.
            Assert.Equal({"TargetPath=" & Application.ExecutablePath,
                          "WorkingDirectory=" & Application.StartupPath,
                          "WindowStyle=1",
                          "Description=テーブル定義Excelブックから、テーブル作成スクリプトと項目定義を出力します。",
                          "IconLocation=" & Application.ExecutablePath & ",0"}, File.ReadAllLines(strLink))

            ' The idle event re-arms the double-click guard, so that the second click is handled
            ' and finds the existing shortcut.
            Application.RaiseIdle(EventArgs.Empty)
            objForm.MNU_MAKE_SHORTCUT.PerformClick()
            Assert.StartsWith("既にデスクトップのショートカットの作成されています。", Assert.Single(objRecorder.Messages))
            objForm.Close()
        End Using
    End Sub

    <Fact>
    Public Sub VersionMenuShowsTheProgramsTitleAndVersionUntilOk()
        Using objForm As New frmExcelSqlServerTool1()
            ShowAndWait(objForm)
            ' The ready check is always true, so the driver presses OK on the version dialog as
            ' soon as it shows.
            Using objDriver As New DialogDriver(Of dlgShowVersion)(Function(objDialog) True, Sub(objDialog) objDialog.BTN_OK.PerformClick())
                objForm.MNU_VERSION.PerformClick()
                Assert.False(objDriver.ForcedClose)
                Assert.Equal("ExcelSQLServerツール", objDriver.Seen.LBL_TITLE.Text)
                Assert.Equal("バージョン " & GetType(frmExcelSqlServerTool1).Assembly.GetName().Version.ToString(), objDriver.Seen.LBL_VERSION.Text)
            End Using
            objForm.Close()
        End Using
    End Sub
    <Fact>
    Public Sub TemplateAndOverviewMenusOpenTheFilesBesideTheProgram()
        Dim objRecorder = InstallRecorder()
        Using objForm As New frmExcelSqlServerTool1()
            ShowAndWait(objForm)
            For Each objItem In {objForm.MNU_SHOW_TEMPLATE, objForm.MNU_HELP}
                ' Each click needs an idle event first, or the double-click guard would refuse the
                ' second menu item.
                Application.RaiseIdle(EventArgs.Empty)
                objItem.PerformClick()
            Next
            objForm.Close()
        End Using
        ' Mono hands a data file to no handler: an existing file is refused, a missing one is not found.
        Assert.Equal({"Access denied", "Access denied"}, objRecorder.Messages)
    End Sub
End Class
