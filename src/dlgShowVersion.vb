''' <summary>
''' バージョン情報ダイアログ(タイトル・バージョン・著作権・説明をアセンブリ情報から表示)
''' </summary>
Friend Class dlgShowVersion
    ''' <summary>
    ''' Double-press guard for the OK button; its constructor gets the form, True and
    ''' g_blnEnabledODC.
    ''' </summary>
    Private g_objOmitDoubleClick As clsOmitDoubleClick2      'コントロールの２度押し防止クラス
    Private g_blnEnabledODC As Boolean = False               'コントロールの２度押し防止クラスの使用可否

    Friend Sub New()
        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' The guard and the DPI scaling are set up only when the form is not being edited in the
        ' designer.
        If Not Me.DesignMode Then
            g_objOmitDoubleClick = New clsOmitDoubleClick2(Me, True, g_blnEnabledODC)
            ' Rescales the form from its 96 dpi design to the screen DPI, so this happens once,
            ' before Load.
            GP_AdjustFormSizeByDpi(Me)
        End If
    End Sub

    Private Sub Form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With My.Application.Info
            LBL_TITLE.Text = .Title
            LBL_VERSION.Text = "バージョン " & .Version.ToString()
            LBL_COPYRIGHT.Text = .Copyright
            LBL_DESCRIPTION.Text = .Description
        End With
    End Sub

    Private Sub Form_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        g_objOmitDoubleClick.Shown = True
    End Sub

    Private Sub BTN_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_OK.Click
        ' The form closes only when the guard is turned on and CheckDoubleClick does not report a
        ' repeated press; otherwise the click is ignored.
        If g_blnEnabledODC = False OrElse g_objOmitDoubleClick.CheckDoubleClick(False) = True Then
            Return
        End If

        Me.Close()
    End Sub
End Class
