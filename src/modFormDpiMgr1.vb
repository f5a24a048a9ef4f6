''' <summary>
''' フォームのDPI調整と表示位置調整(フォームは96dpi・AutoScaleMode.Noneで設計されている)
''' </summary>
Friend Module modFormDpiMgr1
    Private Const g_cnsDesignDpi As Single = 96.0!    '設計時のDPI

    '========================================================
    ' 機能：画面のDPIに合わせてフォームとコントロールを拡大縮小する(96dpiでは変更なし)
    ' 引数：ARG1 - 対象フォーム
    ' 戻値：なし
    '--------------------------------------------------------
    Friend Sub GP_AdjustFormSizeByDpi(ByVal objForm As Form)
        Dim sngDpiX As Single
        Dim sngDpiY As Single
        ' A Graphics for a null window handle measures the screen, so the DPI is the system DPI
        ' and not that of the form's own monitor.
        Using objGraphics As Graphics = Graphics.FromHwnd(IntPtr.Zero)
            sngDpiX = objGraphics.DpiX
            sngDpiY = objGraphics.DpiY
        End Using
        If sngDpiX <> g_cnsDesignDpi OrElse sngDpiY <> g_cnsDesignDpi Then
            ' Scale resizes and moves the form and its child controls by the ratio. For example,
            ' 144 dpi gives 144/96 = 1.5, so a 400-pixel-wide form becomes 600.
            objForm.Scale(New SizeF(sngDpiX / g_cnsDesignDpi, sngDpiY / g_cnsDesignDpi))
        End If
    End Sub

    '========================================================
    ' 機能：フォームを指定位置に置き、画面の作業領域からはみ出す分は内側へ戻す
    ' 引数：ARG1 - 対象フォーム
    '       ARG2 - 表示位置
    '       ARG3 - サイズも設定する場合に[True]
    '       ARG4 - サイズ
    ' 戻値：なし
    '--------------------------------------------------------
    Friend Sub GP_FormAdjustLocation1(ByVal objForm As Form, ByVal objLocation As Point, ByVal blnUseSize As Boolean, ByVal objSize As Size)
        If blnUseSize Then
            objForm.Size = objSize
        End If
        ' The working area excludes the taskbar and is taken from the screen that contains the
        ' requested point.
        Dim objArea As Rectangle = Screen.GetWorkingArea(objLocation)
        ' Clamped into the area. For example, with Right = 1920, a width of 400 and X = 1700, Min
        ' gives 1520. A form wider than the area gets Max, so it is pinned to the left edge.
        Dim intX As Integer = Math.Max(objArea.Left, Math.Min(objLocation.X, objArea.Right - objForm.Width))
        Dim intY As Integer = Math.Max(objArea.Top, Math.Min(objLocation.Y, objArea.Bottom - objForm.Height))
        objForm.Location = New Point(intX, intY)
    End Sub
End Module
