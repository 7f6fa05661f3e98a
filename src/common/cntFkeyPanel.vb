'=====================================================================
' cntFkeyPanel.cntFkeyPanel : ファンクションキーパネル
'   １２個のボタンで １頁目(F1〜F12) / ２頁目(F13〜F24 : Shift押下中) を表示し、
'   メッセージ行とプログレスバーを持つ。配列の添字 1〜24 が F番号(0 は未使用)。
' cntFkeyPanel86.cntFkeyPanel86 : 同じパネルの別名(設定画面用)
'=====================================================================
Namespace Global.cntFkeyPanel

    ''' <summary>
    ''' Twelve physical buttons serve both pages. A button's Tag is its position 1–12, and the F
    ''' number is that position plus 12 when page 2 is shown.
    ''' </summary>
    Public Class cntFkeyPanel
        Inherits UserControl

        ''' <summary>
        ''' Callers fill these arrays at indexes 1–24 and then call cntsubFP_Disp(1 or 2). The
        ''' buttons only change when that display call is made.
        ''' </summary>
        Public mcntFPintF_FUNC(24) As Boolean               '使用可否
        Public mcntFPstrL_NAME(24) As String                'キー名 (F1 等)
        Public mcntFPstrB_NAME(24) As String                'ボタン名称
        Public mcntFPcolBColor(24) As Color                 '背景色
        Public mcntFPcolFColor(24) As Color                 '文字色
        Public mcntFPstrMsg As String                       'メッセージ
        Public mcntFPintPbar(1) As Integer                  'プログレスバー (0)最大値 (1)現在値

        ''' <summary>使用可能なキーが押された (F番号)</summary>
        Public Event cntFkey_Down(ByVal e As Integer)
        ''' <summary>キー上にマウスが入った(True)／出た(False)</summary>
        Public Event cntFkey_Mouse(ByVal e As Boolean, ByVal intI As Integer)

        Private mbtnKey(11) As Button
        Private mlblMsg As New Label
        Private mpbrBar As New ProgressBar
        ''' <summary>
        ''' mintPage decides how button clicks, mouse events and keyboard F keys map to F13–F24.
        ''' </summary>
        Private mintPage As Integer = 1                     '表示中の頁

        Public Sub New()
            Dim intI As Integer
            For intI = 0 To 11
                mbtnKey(intI) = New Button With {.Tag = intI + 1, .TabStop = False}
                AddHandler mbtnKey(intI).Click, AddressOf subKey_Click
                ' Mouse enter and leave report the F number for the page shown at that moment, not
                ' just the button position.
                AddHandler mbtnKey(intI).MouseEnter, Sub(s, e) RaiseEvent cntFkey_Mouse(True, fncKeyNo(s))
                AddHandler mbtnKey(intI).MouseLeave, Sub(s, e) RaiseEvent cntFkey_Mouse(False, fncKeyNo(s))
                Controls.Add(mbtnKey(intI))
            Next
            mlblMsg.BorderStyle = BorderStyle.Fixed3D
            mlblMsg.TextAlign = ContentAlignment.MiddleLeft
            Controls.Add(mpbrBar)
            Controls.Add(mlblMsg)
            mcntFP_Init()
        End Sub

        ''' <summary>全キーを未使用・空白にし、メッセージとプログレスバーを消す</summary>
        Public Sub mcntFP_Init()
            ' ReDim resets every entry to its default: False (disabled), Nothing, an empty Color,
            ' or 0. Page 1 is then redrawn with all keys blank and disabled.
            ReDim mcntFPintF_FUNC(24), mcntFPstrL_NAME(24), mcntFPstrB_NAME(24), mcntFPcolBColor(24), mcntFPcolFColor(24), mcntFPintPbar(1)
            mcntFPstrMsg = ""
            cntsubFP_Disp(1)
            cntsubFP_Disp(5)
            cntsubFP_Disp(6)
        End Sub

        ''' <summary>1:１頁目表示 2:２頁目表示 5:メッセージ表示 6:プログレスバー表示(最大値 0 で非表示)</summary>
        Public Sub cntsubFP_Disp(ByVal intMode As Integer)
            Dim intI As Integer
            Dim intNo As Integer
            Select Case intMode
                Case 1, 2
                    mintPage = intMode
                    For intI = 0 To 11
                        ' For example, page 2 with button index 0 gives 1+12 = F13, and index 11
                        ' gives F24.
                        intNo = intI + 1 + (intMode - 1) * 12
                        mbtnKey(intI).Text = mcntFPstrL_NAME(intNo) & vbCrLf & mcntFPstrB_NAME(intNo)
                        mbtnKey(intI).BackColor = mcntFPcolBColor(intNo)
                        mbtnKey(intI).ForeColor = mcntFPcolFColor(intNo)
                        mbtnKey(intI).Enabled = mcntFPintF_FUNC(intNo)
                    Next
                Case 5
                    mlblMsg.Text = mcntFPstrMsg
                Case 6
                    ' Maximum is set before Value so that Value can be clamped into the new range.
                    ' For example, maximum 100 and current 150 gives Value 100, while maximum -5
                    ' gives Maximum 0 and a hidden bar.
                    mpbrBar.Maximum = Math.Max(mcntFPintPbar(0), 0)
                    mpbrBar.Value = Math.Max(Math.Min(mcntFPintPbar(1), mpbrBar.Maximum), 0)
                    mpbrBar.Visible = (mcntFPintPbar(0) > 0)
                    mpbrBar.Refresh()
            End Select
        End Sub

        ''' <summary>F番号のキー(表示中の頁の同じ位置)へフォーカス</summary>
        Public Sub cntsubFP_Focus(ByVal intNo As Integer)
            ' The button is chosen by position only. F15 and F3 both select the third button,
            ' whichever page is shown.
            mbtnKey((intNo - 1) Mod 12).Focus()
        End Sub

        ''' <summary>キーボードの F1〜F12 : ２頁目表示中は +12 し、使用可能なら cntFkey_Down</summary>
        Public Sub cntFkey_Down_Chk(ByVal intNo As Integer)
            ' While page 2 is shown, keyboard F5 becomes F17. Numbers above 12 are passed through
            ' as they are.
            If mintPage = 2 AndAlso intNo <= 12 Then intNo += 12
            ' Disabled keys raise no event, from the keyboard or from a click.
            If mcntFPintF_FUNC(intNo) Then RaiseEvent cntFkey_Down(intNo)
        End Sub

        Private Sub subKey_Click(ByVal sender As Object, ByVal e As EventArgs)
            Dim intNo As Integer = fncKeyNo(sender)
            If mcntFPintF_FUNC(intNo) Then RaiseEvent cntFkey_Down(intNo)
        End Sub

        Private Function fncKeyNo(ByVal sender As Object) As Integer
            Return CInt(CType(sender, Button).Tag) + (mintPage - 1) * 12
        End Function

        ''' <summary>配置はパネル自身の ClientSize から(画面の AutoScale が子まで拡大した後も)</summary>
        Protected Overrides Sub OnLayout(ByVal e As LayoutEventArgs)
            Dim intI As Integer
            ' Sixteen pixels are held back for margins and the 4-pixel gaps between groups of
            ' four. For example, a width of 1000 gives (984)\12 = 82 pixels per key.
            Dim intW As Integer = (ClientSize.Width - 16) \ 12     '４キー毎に隙間
            Dim intH As Integer = ClientSize.Height
            MyBase.OnLayout(e)
            ' Each Controls.Add in the constructor can trigger layout before all buttons exist.
            ' Button 11 is the last one created, so its presence means construction is complete.
            If mbtnKey(11) Is Nothing Then Exit Sub                '作成途中(Controls.Add)の配置は飛ばす
            If Parent IsNot Nothing Then intH = Math.Min(intH, Parent.ClientSize.Height - Top)  '親からはみ出す分は使わない
            mlblMsg.SetBounds(2, 2, ClientSize.Width - 4, 24)
            mpbrBar.SetBounds(ClientSize.Width - 206, 4, 200, 20)
            For intI = 0 To 11
                ' Each group of four keys is shifted by another 4 pixels. With a width of 82, the
                ' fifth key starts at 4+4*82+4 = 336, and the keys sit below the 30-pixel message
                ' row.
                mbtnKey(intI).SetBounds(4 + intI * intW + (intI \ 4) * 4, 30, intW - 2, intH - 33)
            Next
        End Sub

    End Class

End Namespace

Namespace Global.cntFkeyPanel86

    Public Class cntFkeyPanel86
        Inherits Global.cntFkeyPanel.cntFkeyPanel
    End Class

End Namespace
