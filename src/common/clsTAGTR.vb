Imports System.Data.OracleClient

Namespace Global.clsTAGTR

    '=====================================================================
    ' タグトランザクション (TAGTR) 参照
    '=====================================================================
    Public Class mclsTAGTR

        ''' <summary>
        ''' The caller must set mcnnMate to an open connection before calling FncTAG_KOSU_Check.
        ''' mobjcommDB is only used to write the error log, together with its mstrPGMID.
        ''' </summary>
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB

        'キー
        Public mintKAISYA As Integer
        ''' <summary>
        ''' All ten key fields are compared for equality in the WHERE clause. Set every one of them
        ''' before the lookup, because a leftover value from an earlier call will silently narrow
        ''' the match.
        ''' </summary>
        Public mintS_DATE As Integer
        Public mintTENPO As Integer
        Public mintDENPNO As Integer            '伝票種別
        Public mintKUBN As Integer
        Public mintSIIRE As Integer
        Public mintDENP As Integer
        Public mintSEQ As Integer
        Public mintGYO As Integer
        Public mintMGYO As Integer

        '結果
        Public mintLABELNO As Integer
        ''' <summary>
        ''' The result fields are only written after a row has been read. When FncTAG_KOSU_Check
        ''' returns False because no row matched, they keep whatever the previous lookup left in
        ''' them.
        ''' </summary>
        Public mdecKOSU As Decimal
        Public mintCM1 As Integer
        Public mintCM2 As Integer
        Public mdecTEIKA As Decimal
        Public mintHDATE As Integer             '発行日付

        ''' <summary>
        ''' キーの伝票行のタグ行を読む。あれば True で結果項目をセット
        ''' </summary>
        Public Function FncTAG_KOSU_Check() As Boolean
            Dim cmd As New OracleCommand
            Dim rdr As OracleDataReader = Nothing

            cmd.Connection = mcnnMate
            ' COALESCE turns each NULL column into 0. Without it, the CInt/CDec conversions below
            ' would fail on a DBNull value.
            cmd.CommandText = "SELECT COALESCE(LABELNO, 0) AS LABELNO, COALESCE(KOSU, 0) AS KOSU," &
                              " COALESCE(CM1, 0) AS CM1, COALESCE(CM2, 0) AS CM2," &
                              " COALESCE(TEIKA, 0) AS TEIKA, COALESCE(HDATE, 0) AS HDATE FROM TAGTR" &
                              " WHERE KAISYA = :KAISYA AND S_DATE = :S_DATE AND TENPO = :TENPO AND DENPNO = :DENPNO" &
                              " AND KUBN = :KUBN AND SIIRE = :SIIRE AND DENP = :DENP AND SEQ = :SEQ" &
                              " AND GYO = :GYO AND MGYO = :MGYO"
            With cmd.Parameters
                .AddWithValue(":KAISYA", mintKAISYA)
                .AddWithValue(":S_DATE", mintS_DATE)
                .AddWithValue(":TENPO", mintTENPO)
                .AddWithValue(":DENPNO", mintDENPNO)
                .AddWithValue(":KUBN", mintKUBN)
                .AddWithValue(":SIIRE", mintSIIRE)
                .AddWithValue(":DENP", mintDENP)
                .AddWithValue(":SEQ", mintSEQ)
                .AddWithValue(":GYO", mintGYO)
                .AddWithValue(":MGYO", mintMGYO)
            End With
            Try
                rdr = cmd.ExecuteReader()
                ' Only the first matching row is used. If the key matches several rows, the rest
                ' are ignored, and no row at all means False with the results untouched.
                If Not rdr.Read() Then Return False
                mintLABELNO = CInt(rdr.Item("LABELNO"))
                mdecKOSU = CDec(rdr.Item("KOSU"))
                mintCM1 = CInt(rdr.Item("CM1"))
                mintCM2 = CInt(rdr.Item("CM2"))
                mdecTEIKA = CDec(rdr.Item("TEIKA"))
                mintHDATE = CInt(rdr.Item("HDATE"))
                Return True
            Catch ex As Exception
                mobjcommDB.psbログ出力ERR(mobjcommDB.mstrPGMID, cmd.CommandText, ex)
                Return False
            Finally
                ' This runs on every exit path, including the early Return False, so the reader
                ' never stays open on the shared connection.
                If rdr IsNot Nothing Then rdr.Close()
            End Try
        End Function

    End Class

End Namespace
