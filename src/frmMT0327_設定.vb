' Edits the per-item settings held in the shared gudt項目 array: whether each item is used, its
' initial flag, which item takes focus, and its new-set value. Load fills arrays of row controls,
' one slot per item number, and then copies gudt項目 into them through subLoad設定. Shown sets up the
' header and the function-key panel, then asks for the super password and closes the form on a
' mismatch. F1 closes with Cancel, F3 reloads the rows from gudt項目 and drops any edits, and F12
' writes the rows back after the user confirms.
Option Explicit On

Public Class frmMT0327_設定
    'ファンクションキー用
    Dim Fkey(C_MAX_Fkey) As Boolean

    ''' <summary>
    ''' Each value is the 1-based function-key number that KeyDown computes and CntFP reports, so F1
    ''' is 1 and F12 is 12.
    ''' </summary>
    Private Const F終了 As Integer = 1          ' F1:終了
    Private Const F中止 As Integer = 3          ' F3:中止
    Private Const F実行 As Integer = 12         ' F12:実行

    '----------------------------------------------------------------------------------------
    ' Description   : フォームロード処理
    '
    ' Parameter     : 
    '         sender: イベント発生元
    '
    ' Neme          : 
    '
    ' Nots          : 
    '
    ' Programmer    : 
    ' Date          :　
    '----------------------------------------------------------------------------------------

    Private mrbn(14) As RadioButton
    ''' <summary>
    ''' These arrays and mrbn are indexed by the same item number as gudt項目, so subLoad設定 and
    ''' fnc設定実行 can reach a row's controls by one index. They must be filled in Load before either
    ''' of those methods runs, or the lookups would return Nothing.
    ''' </summary>
    Private mcboUse(14) As ComboBox
    Private mcboInit(14) As ComboBox
    Private mtxtValue(14) As TextBox

    Private Sub frmMT0327_設定_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Slot N pairs with gudt項目(N) and holds the controls of the row labelled with that item
        ' (2 返品伝票番号 is row 13; rows 1, 2 and 6 are unused). Slots 12 to 14 are not read.
        mrbn(2) = rbn13
        mrbn(3) = rbn3
        mrbn(4) = rbn4
        mrbn(5) = rbn5
        mrbn(6) = rbn7
        mrbn(7) = rbn8
        mrbn(8) = rbn9
        mrbn(9) = rbn10
        mrbn(10) = rbn11
        mrbn(11) = rbn12
        mrbn(12) = rbn11
        mrbn(13) = rbn12
        mrbn(14) = rbn13

        mcboUse(2) = cmbUse13
        mcboUse(3) = cmbUse3
        mcboUse(4) = cmbUse4
        mcboUse(5) = cmbUse5
        mcboUse(6) = cmbUse7
        mcboUse(7) = cmbUse8
        mcboUse(8) = cmbUse9
        mcboUse(9) = cmbUse10
        mcboUse(10) = cmbUse11
        mcboUse(11) = cmbUse12
        mcboUse(12) = cmbUse11
        mcboUse(13) = cmbUse12
        mcboUse(14) = cmbUse13

        mcboInit(2) = cmbInit13
        mcboInit(3) = cmbInit3
        mcboInit(4) = cmbInit4
        mcboInit(5) = cmbInit5
        mcboInit(6) = cmbInit7
        mcboInit(7) = cmbInit8
        mcboInit(8) = cmbInit9
        mcboInit(9) = cmbInit10
        mcboInit(10) = cmbInit11
        mcboInit(11) = cmbInit12
        mcboInit(12) = cmbInit11
        mcboInit(13) = cmbInit12
        mcboInit(14) = cmbInit13

        mtxtValue(2) = txtValue13
        mtxtValue(3) = txtValue3
        mtxtValue(4) = txtValue4
        mtxtValue(5) = txtValue5
        mtxtValue(6) = txtValue7
        mtxtValue(7) = txtValue8
        mtxtValue(8) = txtValue9
        mtxtValue(9) = txtValue10
        mtxtValue(10) = txtValue11
        mtxtValue(11) = txtValue12
        mtxtValue(12) = txtValue11
        mtxtValue(13) = txtValue12
        mtxtValue(14) = txtValue13

        With Me
            .MaximizeBox = False
            .MinimizeBox = False
            .ControlBox = False
            .StartPosition = FormStartPosition.CenterScreen
            ' KeyPreview lets the form see function keys even when a combo box or text box has
            ' focus.
            .KeyPreview = True
        End With

        ' The form is filled from gudt項目 before it is shown, and before the password prompt that
        ' runs from Shown.
        Call subLoad設定()

    End Sub

    Private Sub frmMT0327_設定_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Call CntHP.mcntHP_Init()            'ヘッダーパネル初期化
        Call CntFP.mcntFP_Init()            'フッダーファンクションキーパネル初期化

        ' ヘッダー表示
        CntHP.mcntHP_NAME(0) = gudt項目(0).strName & " メンテナンス"
        CntHP.mcntHP_Disp()                 'ヘッダー表示処理
        ' ファンクションキー表示
        CntFP.mcntFPintF_FUNC(0) = True
        CntFP.mcntFPintF_FUNC(F終了) = True     'F1：終了
        CntFP.mcntFPstrL_NAME(F終了) = "F1"
        CntFP.mcntFPstrB_NAME(F終了) = "終了"
        CntFP.mcntFPcolBColor(F終了) = System.Drawing.Color.LightCoral
        CntFP.mcntFPcolFColor(F終了) = System.Drawing.Color.Black
        CntFP.mcntFPintF_FUNC(F中止) = True     'F3：中止
        CntFP.mcntFPstrL_NAME(F中止) = "F3"
        CntFP.mcntFPstrB_NAME(F中止) = "中止"
        CntFP.mcntFPcolBColor(F中止) = System.Drawing.Color.LightPink
        CntFP.mcntFPcolFColor(F中止) = System.Drawing.Color.Red
        CntFP.mcntFPintF_FUNC(F実行) = True     'F12：実行
        CntFP.mcntFPstrL_NAME(F実行) = "F12"
        CntFP.mcntFPstrB_NAME(F実行) = "実行"
        CntFP.mcntFPcolBColor(F実行) = System.Drawing.Color.WhiteSmoke
        CntFP.mcntFPcolFColor(F実行) = System.Drawing.Color.DarkGreen

        'Fキーの状態を保存
        Dim I As Integer
        ' This keeps a copy of the enabled flag for each key slot from 1 to C_MAX_Fkey, taken
        ' after the three keys above are switched on.
        For I = 1 To C_MAX_Fkey
            Fkey(I) = CntFP.mcntFPintF_FUNC(I)
        Next
        Call CntFP.cntsubFP_Disp(1)


        ' The password check runs only after the header and function keys are drawn, so the form
        ' is visible behind the password dialog.
        Call sub処理開始()
    End Sub

    Private Sub frmMT0327_設定_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim I As Integer
        If e.KeyCode >= System.Windows.Forms.Keys.F1 And e.KeyCode <= System.Windows.Forms.Keys.F12 Then
            ' Keys.F1 to Keys.F12 are consecutive, so F12 gives 123 - 112 + 1 = 12, which matches
            ' F実行.
            I = e.KeyCode - System.Windows.Forms.Keys.F1 + 1
            Call CntFP.cntFkey_Down_Chk(I)
        End If

    End Sub

    Private Sub frmMT0327_設定_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp

    End Sub

#Region " FKey クリック処理 "
    '----------------------------------------------------------------------------------------
    ' Description   : Fkey クリック処理
    '
    ' Parameter     : 
    '         e     : Fkey 番号
    '
    ' Neme          : 
    '
    ' Nots          : 
    '
    ' Programmer    : 
    ' Date          :　
    '----------------------------------------------------------------------------------------
    Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down
        If e = F終了 Then
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
        ElseIf e = F中止 Then
            Call subLoad設定()
        ElseIf e = F実行 Then
            ' The result is Yes only when the user confirmed and gudt項目 was updated. If the user
            ' answers No, the form still closes, with Cancel.
            If fnc設定実行() = True Then
                Me.DialogResult = Windows.Forms.DialogResult.Yes
            Else
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
            End If
            Me.Close()
        End If
    End Sub
#End Region

    Private Sub sub処理開始()
        gobjPassWord.ShowDialog()
        ' On a mismatch the form closes straight away. No dialog result is set here.
        If gobjPassWord.mintPassWord <> gintIniSuperPassWord Then
            Dim strMsg As String = "パスワードが違います。処理を終了します。"
            MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.Close()
        End If
    End Sub

    Private Sub subLoad設定()
        Dim I As Integer
        For I = KeyCtrl.赤伝番号 To KeyCtrl.伝票番号
            '使う(1:使う 0:使わない)
            subSetComboBox(mcboUse(I), gudt項目(I).intLevel)
            subSetComboBox(mcboInit(I), gudt項目(I).intInit)

            Select Case I
                ' The store and staff rows show the INI values, not strNewSet. On F12, though,
                ' whatever those boxes contain is written into strNewSet.
                Case KeyCtrl.店舗
                    mtxtValue(I).Text = gintIni処理店舗.ToString
                Case KeyCtrl.担当者
                    mtxtValue(I).Text = glngIni担当者.ToString
                Case Else
                    mtxtValue(I).Text = gudt項目(I).strNewSet
            End Select
            ' This only sets a check and never clears one, so on F3 a radio button the user
            ' checked stays checked unless another row's intFocus is positive.
            If 0 < gudt項目(I).intFocus Then
                mrbn(I).Checked = True
            End If
        Next

    End Sub

    ''' <summary>
    ''' Stored 0 selects index 1, and any nonzero value selects index 0. The combo boxes are
    ''' expected to list the "use" entry first, followed by the "not used" entry.
    ''' </summary>
    Private Sub subSetComboBox(ByVal cmb As ComboBox, ByVal intValue As Integer)
        If intValue = 0 Then
            cmb.SelectedIndex = 1
        Else
            cmb.SelectedIndex = 0
        End If
    End Sub

    Private Function fnc設定実行() As Boolean
        Dim strMsg As String = ""
        Dim I As Integer
        Dim win As Windows.Forms.DialogResult

        strMsg = "この設定に更新してもよろしいですか？　"
        win = MessageBox.Show(strMsg, "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If win <> Windows.Forms.DialogResult.Yes Then
            Return False
        End If

        For I = KeyCtrl.赤伝番号 To KeyCtrl.伝票番号
            With gudt項目(I)
                '使う(0:なし 1:あり)
                .intLevel = mcboUse(I).SelectedIndex Xor 1
                .intInit = mcboInit(I).SelectedIndex Xor 1
                .intFocus = IIf(mrbn(I).Checked = True, 1, 0)
                ' Only the in-memory gudt項目 is changed here. The caller learns of the change
                ' through DialogResult.Yes.
                .strNewSet = mtxtValue(I).Text
            End With
        Next

        Return True
    End Function

End Class
