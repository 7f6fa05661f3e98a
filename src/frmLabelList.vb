Imports System.Data

'=====================================================================
' ラベル一覧（既定インスタンス frmLabelList）
'   起動時に集めたレイアウト glstLayOut を一覧する
'   選択 → gintOutLabel = レイアウト名先頭の番号 ／ 取消 → -1
'=====================================================================
Public Class frmLabelList
    Inherits frmPickList

    ''' <summary>
    ''' Holds -1 until a row is picked, and each list load resets it.
    ''' </summary>
    Public gintOutLabel As Integer = -1

    Public Sub New()
        Me.Text = "ラベル 選択"
        Me.Size = New Size(360, 300)
    End Sub

    Protected Overrides Function fncGetList() As DataTable
        Dim dtb As New DataTable
        gintOutLabel = -1
        dtb.Columns.Add("ラベル")
        For Each strLay As String In glstLayOut
            ' Trim strips the leading spaces the layout names are stored with.
            dtb.Rows.Add(strLay.Trim)
        Next
        Return dtb
    End Function

    Protected Overrides Sub subSetOut(ByVal row As DataRow)
        ' Val reads the leading number, so "12_A4.mllay" gives 12 and a name without leading
        ' digits gives 0.
        gintOutLabel = CInt(Val(row(0).ToString))
    End Sub

End Class
