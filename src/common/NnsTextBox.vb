'=====================================================================
' NnsTextBox.NnsTextBox : 入力制限付きテキストボックス
'   入力時 : NnsMode / NnsCharMode / NnsOnlyChar / Nnsﾏｲﾅｽ / NnsMaxByte(Shift_JIS) で文字を制限
'   入った時 : NnsSelAll で全選択   Enter : NnsNextFocus で次のコントロールへ
'   出る時 : 空白は NnsDefault、NnsExitCheck と NnsExitCheckSh が True なら
'            範囲(NnsMinValue〜NnsMaxValue)・日付をチェック、エラーは NnsMsg 表示で留まる
'            正しければ NnsFormat で書式化
'=====================================================================
Namespace Global.NnsTextBox

    ''' <summary>
    ''' A TextBox that filters typed characters, checks the value on leaving and reformats it.
    ''' OnEnter raises mblnEnter, and OnKeyPress asks fncCharOK about each typed character.
    ''' OnValidating runs subExitCheck only while mblnEnter is set; subExitCheck uses fncValueErr to
    ''' decide between an error and formatting. The instance fields set the rules per box, while the
    ''' shared NnsExitCheckSh can switch exit checks off for every box at once.
    ''' </summary>
    Public Class NnsTextBox
        Inherits TextBox

        ''' <summary>入力モード</summary>
        Public Enum USE_MODE
            数値
            IsNumber
            HANKAKU
            DATE_TIME
            ALL_MODE
            漢字等全角文字
        End Enum

        ''' <summary>文字種 (NumberOnly は数字のみ)</summary>
        Public Enum CHAR_MODE
            NO_KANJI
            NumberOnly
            kana
        End Enum

        ''' <summary>
        ''' Shared, so one value governs every NnsTextBox in the process. Setting it False skips
        ''' range and date checks everywhere until it is set back.
        ''' </summary>
        Public Shared NnsExitCheckSh As Boolean = True      '全テキストボックス共通の終了チェック可否

        Public NnsMode As USE_MODE = USE_MODE.ALL_MODE
        Public NnsCharMode As CHAR_MODE = CHAR_MODE.NO_KANJI
        Public NnsDecimal As Integer                        '小数桁 (0 は小数点不可)
        Public NnsDefault As String = ""                    '空白で出た時の値
        Public NnsErrValue As Boolean                       '直前の終了チェックがエラー
        Public NnsExitCheck As Boolean = True               '終了チェックする
        Public NnsFormat As String = ""                     '出た時の書式
        Public NnsMaxByte As Integer = 32767                '最大バイト数 (Shift_JIS)
        Public NnsMaxValue As Decimal = 99999999D
        Public NnsMinValue As Decimal
        Public NnsMsg As String = ""                        'エラーメッセージ
        Public NnsNextFocus As Boolean = True               'Enter で次へ
        Public NnsOnlyChar As String = ""                   '入力できる文字 (空白は制限なし)
        Public NnsSelAll As Boolean = True                  '入った時に全選択
        Public Nnsﾏｲﾅｽ As Boolean                           'マイナス入力可

        Private mblnEnter As Boolean                        '入ってから出るまで True (Mono は閉じる時に全子コントロールを検証するため)
        Private Shared ReadOnly mencSJIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")

        Protected Overrides Sub OnEnter(ByVal e As EventArgs)
            MyBase.OnEnter(e)
            ' Marks that this box was really entered; OnValidating skips boxes that never were.
            mblnEnter = True
            If NnsSelAll Then SelectAll()
        End Sub

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            ' SuppressKeyPress keeps the Enter from reaching the text. SelectNextControl moves
            ' forward through tab stops, including nested containers, and wraps around from the
            ' last one.
            If e.KeyCode = Keys.Enter AndAlso NnsNextFocus AndAlso Focused Then
                e.SuppressKeyPress = True
                FindForm().SelectNextControl(Me, True, True, True, True)
            End If
        End Sub

        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            ' Control characters such as Backspace always pass; every other key is rejected unless
            ' fncCharOK allows it.
            If Not Char.IsControl(e.KeyChar) AndAlso Not fncCharOK(e.KeyChar) Then e.Handled = True
            MyBase.OnKeyPress(e)
        End Sub

        ''' <summary>入力文字が許されるか</summary>
        Private Function fncCharOK(ByVal chrKey As Char) As Boolean
            Dim blnDigit As Boolean = (chrKey >= "0"c AndAlso chrKey <= "9"c)
            ' Shift_JIS counts half-width ASCII and kana as 1 byte and full-width characters as 2.
            ' This count decides the HANKAKU and 漢字等全角文字 modes and the byte limit.
            Dim intByte As Integer = mencSJIS.GetByteCount(chrKey.ToString)

            If NnsOnlyChar <> "" AndAlso NnsOnlyChar.IndexOf(chrKey) < 0 Then Return False
            If NnsCharMode = CHAR_MODE.NumberOnly AndAlso Not blnDigit Then Return False
            Select Case NnsMode
                Case USE_MODE.数値, USE_MODE.IsNumber
                    ' A minus sign passes here but is checked again below.
                    If Not (blnDigit OrElse chrKey = "-"c OrElse (chrKey = "."c AndAlso NnsDecimal > 0)) Then Return False
                Case USE_MODE.DATE_TIME
                    If Not (blnDigit OrElse chrKey = "/"c) Then Return False
                Case USE_MODE.HANKAKU
                    If intByte <> 1 Then Return False
                Case USE_MODE.漢字等全角文字
                    If intByte <> 2 Then Return False
            End Select
            ' The enum order is 数値(0), IsNumber(1), HANKAKU(2), DATE_TIME(3), so a minus is
            ' refused in these four modes unless Nnsﾏｲﾅｽ is set.
            If chrKey = "-"c AndAlso NnsMode <= USE_MODE.DATE_TIME AndAlso Not Nnsﾏｲﾅｽ Then Return False '数値〜DATE_TIME
            ' Measures the text as it would be after the key replaces the selection. For example,
            ' "ABCD" (4 bytes) with two characters selected plus one full-width key gives 2 + 2 =
            ' 4 bytes, allowed when NnsMaxByte is 4 or more.
            Return mencSJIS.GetByteCount(Text.Remove(SelectionStart, SelectionLength)) + intByte <= NnsMaxByte
        End Function

        Protected Overrides Sub OnValidating(ByVal e As System.ComponentModel.CancelEventArgs)
            If mblnEnter Then
                subExitCheck(e)
                ' Stays True after an error, so the next validation checks again. After success it
                ' is reset, so a later validation without re-entering skips the check.
                mblnEnter = NnsErrValue                     'エラーなら留まる
            End If
            MyBase.OnValidating(e)
        End Sub

        ''' <summary>出る時 : 既定値、範囲・日付チェック(エラーはメッセージ表示で留まる)、書式</summary>
        Private Sub subExitCheck(ByVal e As System.ComponentModel.CancelEventArgs)
            Dim decValue As Decimal
            Dim blnNum As Boolean

            ' The default is put in first, so it is checked and formatted like typed text.
            If Text = "" Then Text = NnsDefault
            ' Commas and slashes are stripped before parsing, so "1,234" parses as 1234 and a
            ' slashed date becomes an 8-digit number.
            blnNum = Decimal.TryParse(Text.Replace(",", "").Replace("/", ""), decValue)
            NnsErrValue = False
            ' Read-only and empty boxes are never flagged.
            If NnsExitCheck AndAlso NnsExitCheckSh AndAlso Not Me.ReadOnly AndAlso Text <> "" AndAlso fncValueErr(blnNum, decValue) Then
                NnsErrValue = True
                If NnsMsg <> "" Then MessageBox.Show(NnsMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                SelectAll()
                e.Cancel = True
            ElseIf blnNum AndAlso NnsFormat <> "" Then
                ' Only parseable text is reformatted; for example NnsFormat "#,##0" turns 1234
                ' into "1,234".
                Text = decValue.ToString(NnsFormat)
            End If
        End Sub

        ''' <summary>範囲外 / 日付でない値なら True (文字入力のモードは対象外)</summary>
        Private Function fncValueErr(ByVal blnNum As Boolean, ByVal decValue As Decimal) As Boolean
            Dim dtmDate As Date
            Select Case NnsMode
                Case USE_MODE.ALL_MODE, USE_MODE.漢字等全角文字
                    Return False
                Case USE_MODE.HANKAKU
                    ' Non-numeric half-width text is accepted; numeric text still goes through the
                    ' range test below.
                    If Not blnNum Then Return False
                Case USE_MODE.DATE_TIME
                    ' The number must read as eight digits yyyyMMdd. Unparsed text leaves decValue
                    ' 0, which becomes "0" and fails. A valid date still has to pass the
                    ' NnsMinValue–NnsMaxValue range.
                    If Not Date.TryParseExact(decValue.ToString, "yyyyMMdd", Nothing, System.Globalization.DateTimeStyles.None, dtmDate) Then Return True
            End Select
            ' For 数値 and IsNumber, text that does not parse is an error as well as out-of-range
            ' values.
            Return Not blnNum OrElse decValue < NnsMinValue OrElse decValue > NnsMaxValue
        End Function

    End Class

End Namespace
