Imports MT0327

'=====================================================================
' スーパーパスワード確認画面（F7 変更・F8 削除）
'   初期設定のスーパーパスワード（gintIniSuperPassWord）と一致したときだけ
'   DialogResult.Yes で閉じる。違えば No、取消は Cancel
'=====================================================================
Namespace Global.FrmPassWard

    ''' <summary>
    ''' Password check dialog whose result hook fncResult overrides the base form mFrmPassWord. It
    ''' compares the entered number mintPassWord with gintIniSuperPassWord and answers Yes on an
    ''' exact match, otherwise No.
    ''' </summary>
    Public Class frmPassW
        Inherits cls共通.mFrmPassWord

        Protected Overrides Function fncResult() As DialogResult
            If mintPassWord = gintIniSuperPassWord Then
                Return Windows.Forms.DialogResult.Yes
            End If
            Return Windows.Forms.DialogResult.No
        End Function

    End Class

End Namespace
