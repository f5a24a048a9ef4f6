''' <summary>
''' メッセージボックス表示クラス(オーナーフォームの前面に表示し、押されたボタンを返す)
''' </summary>
Friend Class clsMessageBox2R
    '========================================================
    ' 機能：オーナーフォームを指定してメッセージボックスを表示する
    ' 引数：ARG1 - オーナーフォーム(Form以外ならオーナーなし)
    '       ARG2 - メッセージ
    '       ARG3 - タイトル
    '       ARG4 - ボタン
    '       ARG5 - アイコン
    '       ARG6 - 既定のボタン
    ' 戻値：押されたボタン
    '--------------------------------------------------------
    Public Overridable Function DialogShow(ByVal objOwner As Object, ByVal strText As String, ByVal strCaption As String,
                                           ByVal enmButtons As MessageBoxButtons, ByVal enmIcon As MessageBoxIcon,
                                           ByVal enmDefaultButton As MessageBoxDefaultButton) As DialogResult
        Return MessageBox.Show(TryCast(objOwner, IWin32Window), strText, strCaption, enmButtons, enmIcon, enmDefaultButton)
    End Function
End Class
