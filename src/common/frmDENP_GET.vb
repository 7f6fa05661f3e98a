Imports System.Data
Imports System.Data.OracleClient

Namespace Global.frmDENP_GET

    '=====================================================================
    ' 伝票選択画面（mobjDENP_Get）
    '   会社・区分の生きている伝票見出し（SITZT, DELDATE 0 or 99999999）を一覧し、
    '   店舗・仕入先は 0 以外のとき絞り込む
    '   選択 → gblnOutFlag True と gintOut区分〜連番 ／ 取消 → gblnOutFlag False
    '=====================================================================
    Public Class mFrmDENP_GET
        Inherits MT0327.frmPickList

        ''' <summary>
        ''' mcnnMate must be open when the list is fetched. gobjCommDB is handed to fncFill along
        ''' with the command.
        ''' </summary>
        Public mcnnMate As OracleConnection
        Public gobjCommDB As clsCommDB.mclsCommDB

        Public gintInMode As Integer
        Public gintInDenpNo As Integer
        Public gintInIKaisya As Integer
        Public gintIn区分 As Integer
        Public gintIn処理日付 As Integer
        Public gintIn伝票日付 As Integer
        Public gintIn店舗 As Integer
        Public glngIn担当者 As Long
        Public gintIn伝票番号 As Integer
        Public gintIn仕入先 As Integer

        Public gblnOutFlag As Boolean
        Public gintOut区分 As Integer
        Public gintOut店舗 As Integer
        Public gintOut仕入先 As Integer
        Public gintOut伝票番号 As Integer
        Public gintOut処理日付 As Integer
        Public gintOut伝票日付 As Integer
        Public gintOut連番 As Integer

        Public Sub New()
            Me.Text = "伝票 検索"
            Me.Width = 760
        End Sub

        Protected Overrides Function fncGetList() As DataTable
            ' The flag is cleared each time the list is built, so only subSetOut can set it to
            ' True. A cancel, or a list with no row chosen, therefore leaves it False.
            gblnOutFlag = False

            Dim cmd As New OracleCommand()
            cmd.Connection = mcnnMate
            Dim strSQL As String = "SELECT KUBN, S_DATE, TENPO, SIIRE, DDATE, DENP, SEQ, TKOSU, TDKEIN FROM SITZT" &
                                   " WHERE KAISYA = :KAISYA AND KUBN = :KUBN AND DELDATE IN (0, 99999999)"
            cmd.Parameters.AddWithValue(":KAISYA", gintInIKaisya)
            cmd.Parameters.AddWithValue(":KUBN", gintIn区分)
            ' A value of 0 means no filter for that column. Each parameter is added only together
            ' with its clause, so the SQL and the parameter list always match.
            If gintIn店舗 <> 0 Then
                strSQL &= " AND TENPO = :TENPO"
                cmd.Parameters.AddWithValue(":TENPO", gintIn店舗)
            End If
            If gintIn仕入先 <> 0 Then
                strSQL &= " AND SIIRE = :SIIRE"
                cmd.Parameters.AddWithValue(":SIIRE", gintIn仕入先)
            End If
            ' Rows are listed by processing date, then store, supplier, slip number and sequence.
            cmd.CommandText = strSQL & " ORDER BY S_DATE, TENPO, SIIRE, DENP, SEQ"

            ' The captions follow the SELECT column order. The fourth column, DDATE, is shown as
            ' the slip date.
            Return fncFill(cmd, gobjCommDB, "区分", "処理日付", "店舗", "仕入先", "伝票日付", "伝票番号", "連番", "数量", "原価金額")
        End Function

        ''' <summary>
        ''' The row is read by position, so row(0)–row(6) must stay in the SELECT order: KUBN,
        ''' S_DATE, TENPO, SIIRE, DDATE, DENP, SEQ. The quantity and cost columns are not copied
        ''' out.
        ''' </summary>
        Protected Overrides Sub subSetOut(ByVal row As DataRow)
            gintOut区分 = CInt(row(0))
            gintOut処理日付 = CInt(row(1))
            gintOut店舗 = CInt(row(2))
            gintOut仕入先 = CInt(row(3))
            gintOut伝票日付 = CInt(row(4))
            gintOut伝票番号 = CInt(row(5))
            gintOut連番 = CInt(row(6))
            gblnOutFlag = True
        End Sub

    End Class

End Namespace
