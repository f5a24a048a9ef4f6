Imports ExcelSqlServerTool1

''' <summary>The guards the forms are built on: double clicks, and closing with unsaved changes.</summary>
Public Class GuardTests
    <Fact>
    Public Sub DoubleClickGuardRefusesClicksBeforeShownWhileHandledAndWhileClosing()
        Using objForm As New Form()
            Dim blnEnabled As Boolean
            ' The constructor sets blnEnabled through its third argument, and the test expects
            ' True from it. In this test, CheckDoubleClick returning True means the click is
            ' refused and False means it is accepted.
            Dim objGuard As New clsOmitDoubleClick2(objForm, True, blnEnabled)
            Assert.True(blnEnabled)
            objForm.Show()
            ' The guard refuses every click until Shown is set, even after the form is on screen.
            Assert.True(objGuard.CheckDoubleClick())
            objGuard.Shown = True
            Assert.False(objGuard.CheckDoubleClick())
            ' A second click before the application goes idle is refused. RaiseIdle on the next
            ' line stands in for the message loop going idle and re-arms the guard.
            Assert.True(objGuard.CheckDoubleClick())
            Application.RaiseIdle(EventArgs.Empty)
            ' Passing True still accepts this click, but later clicks stay refused, and the idle
            ' event below is needed to re-arm the guard.
            Assert.False(objGuard.CheckDoubleClick(True))
            Assert.False(objGuard.CheckDoubleClick())

            Application.RaiseIdle(EventArgs.Empty)
            ' The FormClosing handler cancels every close, so the form stays shown while the guard
            ' sees a close attempt.
            AddHandler objForm.FormClosing, Sub(sender, e) e.Cancel = True
            objForm.Close()
            ' After the cancelled close, clicks are refused again until Shown is set once more.
            Assert.True(objGuard.CheckDoubleClick())
            objGuard.Shown = True
            Assert.False(objGuard.CheckDoubleClick())
        End Using
    End Sub

    <Fact>
    Public Sub ChangedFormAsksBeforeClosingAndStaysOpenOnNo()
        Dim objRecorder = InstallRecorder()
        ' The recorder answers No to the Yes/No question that closing an edited form asks.
        objRecorder.Answer = DialogResult.No
        Using objForm As New Form() With {.Text = "入力画面"}
            Dim objText As New TextBox()
            Dim objPanel As New Panel()
            objPanel.Controls.Add(objText)
            objForm.Controls.Add(objPanel)
            Dim objCheck As New clsCheckNotUpdate(objForm)
            objForm.Show()

            ' Typing into a TextBox nested in a Panel must count as a change, so clsCheckNotUpdate
            ' has to reach controls inside containers.
            objText.Text = "変更"
            objForm.Close()
            Assert.False(objForm.IsDisposed)
            Assert.Equal({"「キャンセル」が選択されました。" & vbCrLf & "入力途中の内容は更新されませんが終了しますか？"}, objRecorder.Messages)

            ' With NotUpdate cleared, Close proceeds without asking, so the message count stays at
            ' one.
            objCheck.NotUpdate = False
            objForm.Close()
            Assert.True(objForm.IsDisposed)
            Assert.Single(objRecorder.Messages)
        End Using
    End Sub
End Class
