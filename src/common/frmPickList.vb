Imports System.Data
Imports System.Data.OracleClient

'=====================================================================
' 一覧選択画面の共通部（frmMASTER_GET / frmDENP_GET / frmLabelList の基底）
'   一覧は表示のたびに読み直す。Enter・ダブルクリック：選択、F1・Esc：閉じる
'=====================================================================
Public MustInherit Class frmPickList
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The grid is rebound to a fresh table each time the form becomes visible.
    ''' </summary>
    Protected WithEvents dgvList As New DataGridView
    Protected lblCond As New Label

    Public Sub New()
        With Me
            .StartPosition = FormStartPosition.CenterParent
            .MaximizeBox = False
            .MinimizeBox = False
            .ShowInTaskbar = False
            .KeyPreview = True
            .Size = New Size(520, 450)
        End With
        With dgvList
            .Dock = DockStyle.Fill
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .ReadOnly = True
            .MultiSelect = False
            .RowHeadersVisible = False
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill           'AllCells は Mono が名称の幅を測り違え「二…」と切れる
        End With
        lblCond.Dock = DockStyle.Top
        lblCond.Visible = False
        Me.Controls.Add(dgvList)
        ' The label is added last, so it docks to the top first and the grid fills the remaining
        ' area below it.
        Me.Controls.Add(lblCond)
    End Sub

    ''' <summary>一覧の読込（出力項目の初期化もここで行う）</summary>
    Protected MustOverride Function fncGetList() As DataTable

    ''' <summary>選択行を出力項目へ</summary>
    Protected MustOverride Sub subSetOut(ByVal row As DataRow)

    ''' <summary>
    ''' SQL の結果を表に読み込み、列名を見出しに付け替える。エラーはログに出して空の表を返す
    ''' </summary>
    Protected Function fncFill(ByVal cmd As OracleCommand, ByVal objCmn As clsCommDB.mclsCommDB, ByVal ParamArray strHead() As String) As DataTable
        ' Headings are applied in order to the first columns. Any exception, including more
        ' headings than result columns, is logged with the command text, and the table as filled
        ' so far is returned.
        Dim dtb As New DataTable
        Try
            Dim da As New OracleDataAdapter(cmd)
            da.Fill(dtb)
            For i As Integer = 0 To strHead.Length - 1
                dtb.Columns(i).ColumnName = strHead(i)
            Next
        Catch ex As Exception
            objCmn.psbログ出力ERR(Me.GetType.Name, cmd.CommandText, ex)
        End Try
        Return dtb
    End Function

    Private Sub frmPickList_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
        If Me.Visible Then
            Me.DialogResult = Windows.Forms.DialogResult.None          'Mono の ShowDialog は前回の結果を残す
            ' Reloading on every show means each opening sees current data and runs the subclass's
            ' output reset.
            dgvList.DataSource = fncGetList()
            dgvList.Focus()
        End If
    End Sub

    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        Select Case keyData
            Case Keys.Enter
                ' Handling Enter here keeps the grid from moving to the next row, and returning
                ' True stops the key from going further.
                subPick()
                Return True
            Case Keys.Escape, Keys.F1
                ' Setting DialogResult on a modal form closes it, and ShowDialog then returns
                ' Cancel.
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
                Return True
        End Select
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    Private Sub dgvList_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgvList.CellDoubleClick
        ' RowIndex -1 is the header row, which never selects.
        If e.RowIndex >= 0 Then subPick()
    End Sub

    Private Sub subPick()
        ' With an empty list there is no current row, so Enter does nothing and the dialog stays
        ' open.
        If dgvList.CurrentRow Is Nothing Then Exit Sub
        ' The DataSource is a DataTable, so each bound item is a DataRowView. The outputs are set
        ' before DialogResult closes the form.
        subSetOut(CType(dgvList.CurrentRow.DataBoundItem, DataRowView).Row)
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

End Class
