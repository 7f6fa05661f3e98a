''' <summary>
''' Shows the comment codes from a supplied DataTable in a read-only grid and lets the user enter
''' two codes, txtCM1 and txtCM2, then confirm or cancel. The DataTable constructor binds the table
''' to the grid and passes the last row's CD to both inputs' NnsMaxValue. Confirming, by button or
''' F12, runs CheckCode, which treats a code of "0" as no comment and otherwise requires each
''' non-zero code to match some row's CD. The caller gets the outcome through DialogResult: Yes on
''' success and Cancel from the exit button.
''' </summary>
Public Class frmCM

    '[ Constractor/Destractor ]***********************************************************************************************
    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    Public Sub New()

        InitializeComponent()

        With Me
            '---------------------
            ' フォーム コントロール基本設定処理
            .MaximizeBox = False
            .MinimizeBox = False
            .ControlBox = False
            .StartPosition = FormStartPosition.CenterParent
            ' KeyPreview lets frmCM_KeyDown receive F1 and F12 even while a text box or the grid
            ' has focus.
            .KeyPreview = True
            .FormBorderStyle = Windows.Forms.FormBorderStyle.FixedToolWindow
        End With

    End Sub

    ''' <summary>
    ''' Me.New() must run first so that InitializeComponent has created dgvCM and the text boxes
    ''' before they are configured here.
    ''' </summary>
    Public Sub New(ByVal dtbCM As DataTable)
        '
        '   Initialize画面
        '
        Me.New()

        '
        '   データが表示される画面
        '
        With Me.dgvCM
            .AllowUserToAddRows = False
            .AllowUserToResizeColumns = False
            .AllowUserToResizeRows = False
            .MultiSelect = False
            .ReadOnly = True
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .DataSource = dtbCM

        End With

        ' An empty table leaves NnsMaxValue unchanged; otherwise the last row's CD is used, which
        ' is the largest code only when the table is ordered by CD.
        If dtbCM.Rows.Count > 0 Then
            txtCM1.NnsMaxValue = dtbCM.Rows(dtbCM.Rows.Count - 1)("CD")
            txtCM2.NnsMaxValue = dtbCM.Rows(dtbCM.Rows.Count - 1)("CD")
        End If

    End Sub
    '________________________

    '[ Event定義 ]************************************************************************************************************
    '_StartUp
    Private Sub frmCM_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load


    End Sub

    Private Sub frmCM_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown


        With dgvCM
            ' The grid is repainted once the form is visible.
            .Refresh()
        End With

    End Sub

    '_End
    Private Sub frmCM_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed


    End Sub

    '_Button Event
    Private Sub frmCM_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        '
        '   処理内容　：F1　:終了
        '               F12 :登録確定
        '
        Select Case e.KeyCode
            ' F1 closes without setting DialogResult itself, unlike btnExit, which sets Cancel
            ' explicitly.
            Case Keys.F1
                Me.Close()

            Case Keys.F12
                ' F12 reuses the confirm handler, so the same CheckCode validation applies.
                Call btn登録確定_Click(sender, e)

        End Select

    End Sub

    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExit.Click
        '
        '   コード表を閉じるボタン
        '
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

    Private Sub dgvCM_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dgvCM.KeyDown

        If e.KeyCode = Keys.Enter Then
        End If

    End Sub

    Private Sub btn登録確定_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn登録確定.Click
        '
        '　登録確定ボタン
        '
        If CheckCode() = True Then
            ' Yes is set only after CheckCode passes; on failure the form stays open and CheckCode
            ' has moved focus to a box.
            Me.DialogResult = Windows.Forms.DialogResult.Yes
            Me.Close()
        End If

    End Sub

    '_MeEvent
    '________________________
    Private Sub txtCM1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCM1.Enter

        ' Each input's Enter event shows a hint in lblMessage, and leaving the confirm button
        ' clears it.
        lblMessage.Text = " コメント１ のコードを入力して下さい"

    End Sub
    Private Sub txtCM2_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCM2.Enter

        lblMessage.Text = " コメント２ のコードを入力して下さい"

    End Sub
    Private Sub btn登録確定_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn登録確定.Enter

        lblMessage.Text = " コメント番号を登録し、メイン画面へ戻ります。"

    End Sub

    Private Sub btn登録確定_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn登録確定.Leave

        lblMessage.Text = ""

    End Sub

    '________________________
    '__[ Function(共通) ] *****************************************************************************************************

    Private Function CheckCode() As Boolean
        '
        ' 引数    : Non
        ' 機能    : 入力されたコメントのコードをチェックする。
        '           
        ' 戻り値  : True  ：OK　次へ
        '           False ：エラー
        '
        Dim blnCM1 As Boolean = False
        Dim blnCM2 As Boolean = False
        Dim strMsg As String
        Dim i As Integer

        ' The zero test is on the raw text, so "00" or an empty box is not treated as no comment
        ' and goes through the lookup instead.
        If txtCM1.Text = "0" And txtCM2.Text = "0" Then
            '
            ' 何もしない
            '
            Return True
        Else
            '
            ' 入力された番号チェック
            '
            For i = 0 To Me.dgvCM.RowCount - 1

                ' Codes are compared as strings, so a CD of 5 matches "5" but not "05".
                If Me.dgvCM.Rows(i).Cells("CD").Value.ToString = txtCM1.Text Then
                    blnCM1 = True
                End If
                If Me.dgvCM.Rows(i).Cells("CD").Value.ToString = txtCM2.Text Then
                    blnCM2 = True
                End If

                ' The loop returns as soon as every non-zero code has been seen. Example: with CDs
                ' 1, 2, 3, CM1 "2" and CM2 "0" return True at the second row; CM1 "2" and CM2 "5"
                ' never meet a check, so the loop ends and the error path runs.
                If blnCM1 And txtCM2.Text = "0" Then
                    Return True
                End If

                If blnCM2 And txtCM1.Text = "0" Then
                    Return True
                End If

                If blnCM1 And blnCM2 Then
                    Return True
                End If
            Next

            strMsg = "入力したコードに不正な番号があります。"
            MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            ' If CM1 was found or left at 0, the unknown code must be CM2.
            If blnCM1 = False And txtCM1.Text <> "0" Then
                Me.ActiveControl = txtCM1
            Else
                Me.ActiveControl = txtCM2
            End If

            Return False

        End If

    End Function
    '________________________

End Class
