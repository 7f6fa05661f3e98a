Imports System.Data
Imports System.Data.OracleClient

Namespace Global.frmMASTER_GET

    '=====================================================================
    ' マスター参照画面（gFrmMs_Get）
    '   mintInMaster  3:店舗 5:部門 8:仕入先 13:その他名称(MAIN=mintInMasterSub) 14:担当者
    '   条件1・2 のフラグが立っていればコードをその範囲に絞る
    '   選択 → mblnOutFlag True, mlngOutCD, mstrOutNM ／ 取消 → mblnOutFlag False
    '=====================================================================
    Public Class mfrmMASTER_GET
        Inherits MT0327.frmPickList

        ''' <summary>
        ''' Connection the list query runs on. mobjCmn is handed to fncFill, which uses it to log a
        ''' failed query.
        ''' </summary>
        Public mcnnMate As OracleConnection
        Public mobjCmn As clsCommDB.mclsCommDB

        ''' <summary>
        ''' Values other than 3, 5, 8, 13 and 14 make fncGetList return an empty table.
        ''' </summary>
        Public mintInMaster As Integer
        ''' <summary>
        ''' Used only with mintInMaster 13. There it becomes the MAIN filter, and the values 3, 6 or
        ''' 8 also pick the sort setting.
        ''' </summary>
        Public mintInMasterSub As Integer
        Public mintInKaisya As Integer
        ''' <summary>
        ''' Each enabled range is applied as an inclusive BETWEEN on the code column, and its name
        ''' and bounds are shown above the list.
        ''' </summary>
        Public mblnInCond1_Flag As Boolean
        Public mstrInCond1_Name As String
        Public mlngInCond1_From As Long
        Public mlngInCond1_To As Long
        Public mblnInCond2_Flag As Boolean
        Public mstrInCond2_Name As String
        Public mlngInCond2_From As Long
        Public mlngInCond2_To As Long

        ''' <summary>
        ''' These are cleared at every list load and set only by subSetOut. A cancelled dialog
        ''' therefore leaves the flag False, the code 0 and the name empty.
        ''' </summary>
        Public mblnOutFlag As Boolean
        Public mlngOutCD As Long
        Public mstrOutNM As String

        '表示順（0:コード順 それ以外:名称順）
        Public intDispSort_03 As Integer
        Public intDispSort_07 As Integer
        Public intDispSort_06 As Integer
        Public intDispSort_05 As Integer
        Public intDispSort_08 As Integer
        Public intDispSort_09 As Integer
        Public intDispSort_14 As Integer
        Public intDispSort_22 As Integer
        Public intDispSort_23 As Integer
        Public intDispSort_1308 As Integer
        Public intDispSort_1306 As Integer
        Public intDispSort_1303 As Integer
        Public intDispSort_10 As Integer
        Public intDispSort_04 As Integer

        Protected Overrides Function fncGetList() As DataTable
            Dim strTable As String
            Dim strCD As String = "CD"
            Dim intSort As Integer
            Dim strCond As String = ""

            mblnOutFlag = False
            mlngOutCD = 0
            mstrOutNM = ""

            Select Case mintInMaster
                Case 3
                    strTable = "TENPO" : Me.Text = "店舗 検索" : intSort = intDispSort_03
                Case 5
                    strTable = "BUMON" : Me.Text = "部門 検索" : intSort = intDispSort_05
                Case 8
                    strTable = "SIIRE" : Me.Text = "仕入先 検索" : intSort = intDispSort_08
                Case 14
                    strTable = "TANTO" : Me.Text = "担当者 検索" : intSort = intDispSort_14
                Case 13
                    ' SNAME rows are keyed by SUB within MAIN, so SUB serves as the code column
                    ' for the select, the ranges and the sort.
                    strTable = "SNAME" : Me.Text = "名称 検索" : strCD = "SUB"
                    Select Case mintInMasterSub
                        ' Any other sub value leaves intSort at its default 0, so the list is in
                        ' code order.
                        Case 3 : intSort = intDispSort_1303
                        Case 6 : intSort = intDispSort_1306
                        Case 8 : intSort = intDispSort_1308
                    End Select
                Case Else
                    Return New DataTable
            End Select

            Dim cmd As New OracleCommand()
            cmd.Connection = mcnnMate
            cmd.Parameters.AddWithValue(":KAISYA", mintInKaisya)
            ' Table and column names come only from the literals above. Company, MAIN and range
            ' values travel as bind parameters.
            Dim strSQL As String = "SELECT " & strCD & ", NM FROM " & strTable & " WHERE KAISYA = :KAISYA"
            If mintInMaster = 13 Then
                strSQL &= " AND MAIN = :MAIN"
                cmd.Parameters.AddWithValue(":MAIN", mintInMasterSub)
            End If
            If mblnInCond1_Flag Then
                ' When both conditions are on, the two BETWEEN clauses are ANDed, so ranges
                ' 100–500 and 300–900 list codes 300 to 500.
                strSQL &= " AND " & strCD & " BETWEEN :FROM1 AND :TO1"
                cmd.Parameters.AddWithValue(":FROM1", mlngInCond1_From)
                cmd.Parameters.AddWithValue(":TO1", mlngInCond1_To)
                strCond = mstrInCond1_Name & " " & mlngInCond1_From & " ～ " & mlngInCond1_To & "   "
            End If
            If mblnInCond2_Flag Then
                strSQL &= " AND " & strCD & " BETWEEN :FROM2 AND :TO2"
                cmd.Parameters.AddWithValue(":FROM2", mlngInCond2_From)
                cmd.Parameters.AddWithValue(":TO2", mlngInCond2_To)
                strCond &= mstrInCond2_Name & " " & mlngInCond2_From & " ～ " & mlngInCond2_To
            End If
            ' intSort 0 gives ORDER BY CD. Any other value gives ORDER BY NM, CD, so equal names
            ' fall back to code order.
            cmd.CommandText = strSQL & " ORDER BY " & IIf(intSort = 0, strCD, "NM, " & strCD)

            lblCond.Text = strCond
            lblCond.Visible = (strCond <> "")
            ' The result columns are renamed to these headings, and a failed query yields an empty
            ' table.
            Return fncFill(cmd, mobjCmn, "コード", "名称")
        End Function

        Protected Overrides Sub subSetOut(ByVal row As DataRow)
            ' Column 0 is the code column whatever its SQL name, so SUB codes for table 13 come
            ' out here too.
            mlngOutCD = CLng(row(0))
            mstrOutNM = row(1).ToString
            mblnOutFlag = True
        End Sub

    End Class

End Namespace
