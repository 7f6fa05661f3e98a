Imports MT0327

'=====================================================================
' パスワード入力画面（gobjPassWord）
'   Enter：入力した番号を mintPassWord へ（空欄・数字以外は 0）
'   F1・Esc：取消（mintPassWord = 0）
'=====================================================================
Namespace Global.cls共通

    Public Class mFrmPassWord
        Inherits System.Windows.Forms.Form

        ''' <summary>
        ''' Holds the entered number, or 0 when the box was empty, not numeric or the dialog was
        ''' cancelled. It is cleared every time the form is shown.
        ''' </summary>
        Public mintPassWord As Integer

        Protected txtPass As New TextBox

        Public Sub New()
            Dim lbl As New Label
            With Me
                .Text = "パスワード入力"
                .StartPosition = FormStartPosition.CenterParent
                .FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
                .MaximizeBox = False
                .MinimizeBox = False
                .ShowInTaskbar = False
                .KeyPreview = True
                .ClientSize = New Size(260, 70)
            End With
            lbl.Text = "パスワードを入力して下さい"
            lbl.SetBounds(12, 10, 236, 20)
            txtPass.SetBounds(12, 35, 236, 20)
            txtPass.PasswordChar = "*"c
            ' Nine characters cap any digit string at 999999999, which stays inside Integer range
            ' for fncCheck_CInt.
            txtPass.MaxLength = 9
            Me.Controls.Add(lbl)
            Me.Controls.Add(txtPass)
        End Sub

        ''' <summary>Enter で閉じるときの結果（frmPassW が照合に使う）</summary>
        Protected Overridable Function fncResult() As DialogResult
            Return Windows.Forms.DialogResult.OK
        End Function

        Private Sub mFrmPassWord_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
            If Me.Visible Then
                Me.DialogResult = Windows.Forms.DialogResult.None      'Mono の ShowDialog は前回の結果を残す
                ' This reset is needed because the same instance is reused across calls to
                ' ShowDialog.
                mintPassWord = 0
                txtPass.Text = ""
                txtPass.Focus()
            End If
        End Sub

        Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
            Select Case keyData
                Case Keys.Enter
                    ' Decimals are truncated and text with letters gives 0, so "12.9" yields 12
                    ' and "12a" yields 0.
                    mintPassWord = fncCheck_CInt(txtPass.Text)
                    ' mintPassWord is set before the result, so it is ready when ShowDialog
                    ' returns.
                    Me.DialogResult = fncResult()
                    Return True
                Case Keys.Escape, Keys.F1
                    Me.DialogResult = Windows.Forms.DialogResult.Cancel
                    Return True
            End Select
            Return MyBase.ProcessCmdKey(msg, keyData)
        End Function

        Private Sub mFrmPassWord_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
            ' Any close that ends in Cancel, such as Escape, F1 or a subclass result of Cancel,
            ' forces the number back to 0.
            If Me.DialogResult = Windows.Forms.DialogResult.Cancel Then mintPassWord = 0
        End Sub

    End Class

End Namespace
