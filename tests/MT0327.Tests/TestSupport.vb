Imports System.Data.OracleClient
Imports System.Reflection

<Assembly: CollectionBehavior(CollectionBehavior.CollectionPerAssembly)>

''' <summary>
''' テスト共通: 本体画面の起動、キー操作、開いたモーダル画面への応答、ＤＢ行の読み出し
''' </summary>
Public Module TestSupport

    ''' <summary>スイートの初期設定ファイル</summary>
    Public ReadOnly gstrIni As String = IO.Path.Combine(Application.StartupPath, "INI", "初期設定.xml")

    ''' <summary>表示されたメッセージボックスの本文（古い順）</summary>
    Public glstMessages As New List(Of String)

    ''' <summary>
    ''' These are the pending answers, consumed first-in first-out by the timer tick.
    ''' </summary>
    Private mlstAnswers As New List(Of Func(Of Form, Boolean))
    ''' <summary>
    ''' WithEvents lets mtmrAnswer_Tick bind through Handles; one timer serves the whole test run.
    ''' </summary>
    Private WithEvents mtmrAnswer As Timer

    ''' <summary>
    ''' 出荷時のＤＢから始め、利用者が起動するのと同じ手順で本体画面を開く
    ''' </summary>
    Public Function OpenMain(Optional ByVal objCommDB As clsCommDB.mclsCommDB = Nothing) As frmMT0327
        Dim frm As frmMT0327

        ' The previous start's connection is closed before its database file is deleted.
        If gobjCommDB IsNot Nothing Then gobjCommDB.mcnnMate.Close()
        gobjCommDB = Nothing                                        '起動ごとに本体が自分で作る
        IO.File.Delete(IO.Path.Combine(Application.StartupPath, "DB", "MT0327.db"))
        glstMessages.Clear()
        mlstAnswers.Clear()
        ' The timer is created once and never stopped, and it ticks on the UI thread, including
        ' while a modal dialog runs its own message loop or Pump is running.
        If mtmrAnswer Is Nothing Then
            mtmrAnswer = New Timer With {.Interval = 50}
            mtmrAnswer.Start()
        End If

        If objCommDB Is Nothing Then
            frm = New frmMT0327()
        Else
            frm = New frmMT0327(objCommDB)
        End If
        frm.Show()
        ' Pump lets the form's start-up work, including any start-up dialog, run before the test
        ' continues.
        Pump()
        Return frm
    End Function

    ''' <summary>溜まったメッセージを処理する</summary>
    Public Sub Pump()
        ' Pump makes a fixed 20 passes; work that needs more passes is still pending when it
        ' returns.
        For i As Integer = 1 To 20
            Application.DoEvents()
        Next
    End Sub

    ''' <summary>
    ''' 次に開くモーダル画面に応答する。act が False を返す画面は飛ばして待ち続ける。
    ''' </summary>
    Public Sub Answer(ByVal act As Func(Of Form, Boolean))
        mlstAnswers.Add(act)
    End Sub

    ''' <summary>メッセージボックスに result で答える（本文は glstMessages へ）</summary>
    Public Sub AnswerMessage(ByVal result As DialogResult)
        Answer(Function(f) CloseMessage(f, result))
    End Sub

    ''' <summary>種類 T の画面に act で応答する</summary>
    Public Sub AnswerForm(Of T As Form)(ByVal act As Action(Of T))
        ' A form of another type returns False, so the answer stays at the head of the queue.
        Answer(Function(f)
                   If TypeOf f IsNot T Then Return False
                   act(DirectCast(f, T))
                   Return True
               End Function)
    End Sub

    ''' <summary>次のパスワード画面（F7・F8 の frmPassW、担当者・設定の mFrmPassWord）に打ち込み Enter</summary>
    Public Sub AnswerPassword(ByVal strPass As String)
        Answer(Function(f)
                   ' Both password form types take the text in their first direct TextBox and are
                   ' confirmed with Enter.
                   If TypeOf f IsNot FrmPassWard.frmPassW AndAlso TypeOf f IsNot cls共通.mFrmPassWord Then Return False
                   f.Controls.OfType(Of TextBox)().First().Text = strPass
                   KeyIn(Keys.Enter)
                   Return True
               End Function)
    End Sub

    ''' <summary>
    ''' Message boxes are recognised by a private msgbox_text field, and any other form returns
    ''' False untouched. Setting DialogResult closes the modal box with that result.
    ''' </summary>
    Public Function CloseMessage(ByVal f As Form, ByVal result As DialogResult) As Boolean
        Dim fi As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        If fi Is Nothing Then Return False
        glstMessages.Add(CStr(fi.GetValue(f)))
        f.DialogResult = result
        Return True
    End Function

    Private Sub mtmrAnswer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles mtmrAnswer.Tick
        Dim act As Func(Of Form, Boolean)

        ' The list is reversed so the most recently opened form is checked first. ToList takes a
        ' copy because closing a form changes OpenForms.
        For Each f As Form In Application.OpenForms.Cast(Of Form)().Reverse().ToList()      '一番上の画面から
            ' Only visible modal forms that are still waiting for a result are eligible.
            If Not f.Modal OrElse Not f.Visible OrElse f.DialogResult <> DialogResult.None Then Continue For
            ' With nothing queued, a message box is recorded in glstMessages and cancelled, and
            ' any other form is simply cancelled.
            If mlstAnswers.Count = 0 Then
                ' 想定外の画面は閉じて、テストを止めずに失敗させる
                If Not CloseMessage(f, DialogResult.Cancel) Then f.DialogResult = DialogResult.Cancel
                Return
            End If
            act = mlstAnswers(0)
            mlstAnswers.RemoveAt(0)
            ' A refused answer goes back to the head of the queue, so later answers never jump
            ' ahead of it.
            If Not act(f) Then mlstAnswers.Insert(0, act)
            ' Only the topmost eligible form is handled per tick, whether or not its answer
            ' matched.
            Return
        Next
    End Sub

    ''' <summary>
    ''' キーボードのフォーカスがあるコントロールへ打鍵する。利用者のキーと同じく PreProcessMessage
    ''' (ProcessCmdKey・ProcessDialogKey) を通り、残りはそのコントロールの WndProc へ
    ''' </summary>
    Public Sub KeyIn(ByVal key As Keys)
        ' The focused window handle comes from the internal XplatUI.GetFocus through reflection.
        ' If nothing has focus, ctl is Nothing and the next line throws.
        Dim ctl As Control = Control.FromHandle(CType(GetType(Form).Assembly.GetType("System.Windows.Forms.XplatUI").GetMethod("GetFocus", BindingFlags.Static Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(Nothing, Nothing), IntPtr))

        ' The key code goes in wParam and lParam stays zero.
        For Each intMsg As Integer In {&H100, &H101}                'WM_KEYDOWN, WM_KEYUP
            Dim msg As Message = Message.Create(ctl.Handle, intMsg, New IntPtr(CInt(key)), IntPtr.Zero)
            ' WndProc is reached by reflection only when PreProcessMessage did not handle the
            ' message.
            If Not ctl.PreProcessMessage(msg) Then ctl.GetType().GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ctl, {msg})
        Next
    End Sub

    ''' <summary>キーを押して離す（KeyPreview の画面、次にコントロールの順）</summary>
    Public Sub Press(ByVal ctl As Control, ByVal key As Keys)
        KeyDown(ctl, key)
        KeyUp(ctl, key)
    End Sub

    Public Sub KeyDown(ByVal ctl As Control, ByVal key As Keys)
        SendKey(ctl, key, "OnKeyDown")
    End Sub

    Public Sub KeyUp(ByVal ctl As Control, ByVal key As Keys)
        SendKey(ctl, key, "OnKeyUp")
    End Sub

    ''' <summary>
    ''' The target is focused first. The form sees the key first when KeyPreview is on or the target
    ''' is the form itself, and the control gets it only if the form did not set Handled.
    ''' </summary>
    Private Sub SendKey(ByVal ctl As Control, ByVal key As Keys, ByVal strMethod As String)
        Dim frm As Form = ctl.FindForm()
        Dim e As New KeyEventArgs(key)

        If ctl IsNot frm Then ctl.Focus()
        If frm.KeyPreview OrElse ctl Is frm Then CallProtected(frm, strMethod, e)
        If Not e.Handled AndAlso ctl IsNot frm Then CallProtected(ctl, strMethod, e)
        Pump()
    End Sub

    ''' <summary>コントロールの保護メソッド（OnKeyDown, OnDoubleClick など）を呼ぶ</summary>
    Public Sub CallProtected(ByVal ctl As Object, ByVal strMethod As String, ByVal e As EventArgs)
        ' The overload is chosen by the argument's exact runtime type, so EventArgs.Empty matches
        ' methods that take EventArgs.
        ctl.GetType().GetMethod(strMethod, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {e.GetType()}, Nothing).Invoke(ctl, {e})
    End Sub

    ''' <summary>入力欄に打ち込み Enter で確定する</summary>
    Public Sub Enter(ByVal txt As Control, ByVal strText As String)
        txt.Focus()
        txt.Text = strText
        Press(txt, Keys.Enter)
    End Sub

    ''' <summary>Shift を押したままキーを押す（パネル２頁目の F13～F24）</summary>
    Public Sub PressShifted(ByVal frm As Form, ByVal key As Keys)
        ' Shift goes down first and up last, so handlers that check the Shift state see it during
        ' the key.
        KeyDown(frm, Keys.ShiftKey)
        Press(frm, key Or Keys.Shift)
        KeyUp(frm, Keys.ShiftKey)
    End Sub

    ''' <summary>黒伝の新規登録の手順で赤伝 5001 から黒伝（伝票番号 1）を登録する。blnPrint = 伝票印刷 (DENPR 2)</summary>
    Public Sub MakeBlackSlip(ByVal frm As frmMT0327, Optional ByVal blnPrint As Boolean = False)
        Enter(frm.txtH_Denp, "5001")
        ' An empty slip number registers the slip under a new number (1 in these tests). The two
        ' answers match the message boxes that F12 opens, in that order.
        Enter(frm.txtDenp, "")
        frm.chkPrint.Checked = blnPrint
        AnswerMessage(DialogResult.No)                              'タグ番号の入力がありません。中止しますか？
        AnswerMessage(DialogResult.Yes)                             '新規登録処理を実行しても…
        Press(frm, Keys.F12)
    End Sub

    ''' <summary>本体のＤＢ接続で更新系 SQL を実行する（値は :P0, :P1 … で渡す）</summary>
    Public Sub Exec(ByVal strSQL As String, ByVal ParamArray objArgs() As Object)
        ' Exec runs on the application's own connection, so OpenMain must have run first.
        ' Parameters bind by name, so one argument fills every occurrence of its name, which
        ' AddSlip relies on.
        Dim cmd As New OracleCommand(strSQL, gobjCommDB.mcnnMate)

        For i As Integer = 0 To objArgs.Length - 1
            cmd.Parameters.AddWithValue(":P" & i.ToString, objArgs(i))
        Next
        cmd.ExecuteNonQuery()
    End Sub

    ''' <summary>本体のＤＢ接続で SELECT を実行する（値は :P0, :P1 … で渡す）</summary>
    Public Function Rows(ByVal strSQL As String, ByVal ParamArray objArgs() As Object) As DataTable
        Dim dtb As New DataTable
        Dim cmd As New OracleCommand(strSQL, gobjCommDB.mcnnMate)

        For i As Integer = 0 To objArgs.Length - 1
            cmd.Parameters.AddWithValue(":P" & i.ToString, objArgs(i))
        Next
        Call New OracleDataAdapter(cmd).Fill(dtb)
        Return dtb
    End Function

End Module
