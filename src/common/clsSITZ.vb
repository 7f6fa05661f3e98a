Imports System.Data.OracleClient

Namespace Global.clsSITZ

    '=====================================================================
    ' 仕入伝票アクセス  SITZT:ヘッダ(合計)  SITZM:明細(BGYO>0 はセット構成品)
    '                   TAGTR:タグ(DENPNO 36 の行)
    '=====================================================================
    Public Class ClsSITZ

        '伝票キー
        Public Structure Data_Key
            ''' <summary>
            ''' Reads and writes purchase slips in three tables: SITZT (header), SITZM (lines) and
            ''' TAGTR (tags), all keyed by the values in mudtKey. FncSITZ_Check_SEQ and
            ''' FncSITZ_SEQ_Get find live slips from a partial key; FncSITZ_DATA_Get loads the slip
            ''' named by the full key into mudtT and mudtM. Insert and update both go through
            ''' fncWrite, which in one transaction replaces all rows of the slip. Delete stamps
            ''' DELDATE in place and removes the tags. SQL is built from column→value dictionaries,
            ''' and structure fields are matched to columns by reflection using the name lists C_M項目
            ''' and C_T項目. mcnnMate must be open and mobjcommDB set, because every failure is logged
            ''' through it.
            ''' </summary>
            Dim intKAISYA As Integer
            Dim intS_DATE As Integer
            Dim intTENPO As Integer
            Dim intKUBN As Integer
            Dim intSIIRE As Integer
            Dim intDDATE As Integer
            Dim intDENP As Integer
            Dim intSEQ As Integer
        End Structure

        '明細
        Public Structure Data_M
            Dim intLine As Integer
            Dim intGYO As Integer
            Dim intBGYO As Integer
            Dim intMKUBN As Integer
            Dim lngJAN As Long
            Dim lngTANTO As Long
            Dim intMAKER As Integer
            Dim intBUMON As Integer
            Dim intTOKUBAI As Integer
            Dim intHAHOU As Integer
            Dim intITAK As Integer
            Dim intTAXKUBN As Integer
            Dim intSIRTAX As Integer
            Dim decKOSU As Decimal
            Dim decDKIN As Decimal
            Dim decDKINS As Decimal
            Dim decDKINN As Decimal
            Dim decUKIN As Decimal
            Dim decUKINS As Decimal
            Dim decUKINN As Decimal
            Dim decDKEI As Decimal
            Dim decDKEIS As Decimal
            Dim decDKEIN As Decimal
            Dim decUKEI As Decimal
            Dim decUKEIS As Decimal
            Dim decUKEIN As Decimal
            Dim decKKEI As Decimal
            Dim decKKEIS As Decimal
            Dim decKKEIN As Decimal
            Dim decPKEIN As Decimal
            Dim decTEIKA As Decimal
            Dim decTAGTEIKA As Decimal
            Dim decTAGKOSU As Decimal
            Dim intLABELNO As Integer
            Dim intCM1 As Integer
            Dim intCM2 As Integer
            Dim intZKOSIN As Integer
            Dim intGENKA As Integer
            Dim intPRES As Integer
            Dim strNAME As String
            Dim strHINBAN As String
            Dim intCOLONO As Integer
            Dim intSIZENO As Integer
            Dim strCOLONAME As String
            Dim strSIZENAME As String
            Dim intKISETU As Integer
            Dim strKISETUNM As String
            Dim strBUMONNM As String
            Dim strHINKUBNNM As String
            Dim intKIKAKCD1 As Integer
            Dim intKIKAKCD2 As Integer
            Dim intKIKAKCD3 As Integer
            Dim intKIKAKCD4 As Integer
            Dim intKIKAKCD5 As Integer
            Dim intKIKAKCD6 As Integer
            Dim intHINKUBN1 As Integer
            Dim intHINKUBN2 As Integer
            Dim intNDATE As Integer
            Dim intHSDate As Integer        '返品元(赤伝)/黒伝 処理日付
            Dim intHDenp As Integer         '      〃        連番
            Dim intHGyo As Integer          '      〃        行
            Dim intMGyo As Integer          '黒伝作成済(1)
            '画面作業用(保存しない)
            Dim intchkDelete As Integer
            Dim intERR As Integer
            Dim intTAG_Flag As Integer
            Dim intJAN_Flag As Integer
            Dim intALL_DKIN_Chg As Integer
            Dim intHINBAN_Flag As Integer
            Dim lngJan_Old As Long
            Dim decZKOSU_Old As Decimal
            Dim decZDKEI_Old As Decimal
            Dim decZUKEI_Old As Decimal
        End Structure

        '合計
        Public Structure Data_T
            Dim intGYO As Integer
            Dim lngTANTO As Long
            Dim decTKOSU As Decimal
            Dim decTDKEI As Decimal
            Dim decTDKEIS As Decimal
            Dim decTDKEIN As Decimal
            Dim decTUKEI As Decimal
            Dim decTUKEIS As Decimal
            Dim decTUKEIN As Decimal
            Dim decSZEI_TAISYO_D As Decimal
            Dim decSZEI_TAISYO_U As Decimal
            Dim decSZEI_TAISYO_K As Decimal
            Dim decUZEI_TAISYO_D As Decimal
            Dim decUZEI_TAISYO_U As Decimal
            Dim decHZEI_TAISYO_D As Decimal
            Dim decHZEI_TAISYO_U As Decimal
            Dim decNEBIKI As Decimal
            Dim decSORYO As Decimal
            Dim decTAXKIN As Decimal
            Dim decTAXKKIN As Decimal
            Dim decTKKEI As Decimal
            Dim decTKKEIS As Decimal
            Dim decTKKEIN As Decimal
            Dim decTPKEIN As Decimal
            Dim intITAK As Integer
            Dim decSKEI As Decimal
            Dim lngTEGATA As Long
            Dim intTEDATE As Integer
            Dim decTESURYO As Decimal
            Dim lngZAN As Long
            Dim strMEMO As String
            Dim intDENPR As Integer
        End Structure

        'DB に保存する項目 (列名 = 項目名から型の接頭辞を除いたもの。COLONAME→COLOR, SIZENAME→SSIZE)
        Private Const C_M項目 As String = "lngJAN,lngTANTO,intMKUBN,intMAKER,intBUMON,intTOKUBAI,intHAHOU,intITAK," &
            "intTAXKUBN,intSIRTAX,decKOSU,decDKIN,decDKINS,decDKINN,decUKIN,decUKINS,decUKINN,decDKEI,decDKEIS," &
            "decDKEIN,decUKEI,decUKEIS,decUKEIN,decKKEI,decKKEIS,decKKEIN,decPKEIN,decTEIKA,intCM1,intCM2," &
            "intZKOSIN,intGENKA,intPRES,strNAME,strHINBAN,intCOLONO,intSIZENO,strCOLONAME,strSIZENAME,intKISETU," &
            "strKISETUNM,strBUMONNM,strHINKUBNNM,intKIKAKCD1,intKIKAKCD2,intKIKAKCD3,intKIKAKCD4,intKIKAKCD5," &
            "intKIKAKCD6,intHINKUBN1,intHINKUBN2,intNDATE,intHSDate,intHDenp,intHGyo,intMGyo"
        Private Const C_T項目 As String = "intGYO,decTKOSU,decTDKEI,decTDKEIS,decTDKEIN,decTUKEI,decTUKEIS,decTUKEIN," &
            "decSZEI_TAISYO_D,decSZEI_TAISYO_U,decSZEI_TAISYO_K,decUZEI_TAISYO_D,decUZEI_TAISYO_U," &
            "decHZEI_TAISYO_D,decHZEI_TAISYO_U,decNEBIKI,decSORYO,decTAXKIN,decTAXKKIN,decTKKEI,decTKKEIS," &
            "decTKKEIN,decTPKEIN,intITAK,decSKEI,lngTEGATA,intTEDATE,decTESURYO,lngZAN,strMEMO,intDENPR"
        Private Const C_DENPNO As Integer = 36              'タグの伝票種別(仕入伝票)
        ''' <summary>
        ''' Marks a live slip. It is added only to the blnAny queries (count and latest-key lookup),
        ''' not to the full-key read, update or delete.
        ''' </summary>
        Private Const C_LIVE As String = " AND (DELDATE = 0 OR DELDATE = 99999999)"

        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
        Public mudtKey As Data_Key
        Public mudtT As Data_T
        ''' <summary>
        ''' Index 0 is unused. mintM_udt_Max tells fncWrite how many entries to save and must not
        ''' exceed the upper bound of mudtM.
        ''' </summary>
        Public mudtM() As Data_M                            '明細 (1～)
        ''' <summary>
        ''' Each entry's intLine names its parent line in mudtM; mintMB_udt_Max is its count.
        ''' </summary>
        Public mudtMB() As Data_M                           'セット構成品 (1～)
        Public mintKaisya As Integer
        Public mintTNMTNO As Integer
        Public mlngTANTO As Long
        Public mstrPGMID As String = ""
        Public mintM_udt_Max As Integer
        Public mintMB_udt_Max As Integer
        Public mintM_Raed_Max As Integer

        ''' <summary>
        ''' mudtKey に合う有効な伝票(SITZT)の件数。キー項目 0 は条件なし、SEQ は見ない。エラー時 -1
        ''' </summary>
        Public Function FncSITZ_Check_SEQ() As Integer
            ' Zero key fields and SEQ are left out of the WHERE clause, so for example company 1
            ' with everything else 0 counts every live slip of that company.
            Dim cmd As OracleCommand = fncKeyCmd("SELECT COUNT(*) FROM SITZT", Nothing, True)
            Try
                ' COUNT(*) comes back as a numeric value and CInt converts it.
                Return CInt(cmd.ExecuteScalar())
            Catch ex As Exception
                mobjcommDB.psbログ出力ERR(mobjcommDB.mstrPGMID, cmd.CommandText, ex)
                Return -1
            End Try
        End Function

        ''' <summary>
        ''' FncSITZ_Check_SEQ と同じ条件の伝票のキー(SEQ 含む)を mudtKey へ
        ''' </summary>
        Public Function FncSITZ_SEQ_Get() As Boolean
            Dim cmd As OracleCommand = fncKeyCmd("SELECT * FROM SITZT", Nothing, True)
            Dim rdr As OracleDataReader = Nothing
            Try
                ' The newest processing date comes first, then the highest SEQ, and only that
                ' first row is read.
                cmd.CommandText &= " ORDER BY S_DATE DESC, SEQ DESC"
                rdr = cmd.ExecuteReader()
                If Not rdr.Read() Then Return False
                With mudtKey
                    ' CInt throws on a NULL key column; the Catch then logs and returns False.
                    .intKAISYA = CInt(rdr.Item("KAISYA"))
                    .intS_DATE = CInt(rdr.Item("S_DATE"))
                    .intTENPO = CInt(rdr.Item("TENPO"))
                    .intKUBN = CInt(rdr.Item("KUBN"))
                    .intSIIRE = CInt(rdr.Item("SIIRE"))
                    .intDDATE = CInt(rdr.Item("DDATE"))
                    .intDENP = CInt(rdr.Item("DENP"))
                    .intSEQ = CInt(rdr.Item("SEQ"))
                End With
                Return True
            Catch ex As Exception
                mobjcommDB.psbログ出力ERR(mobjcommDB.mstrPGMID, cmd.CommandText, ex)
                Return False
            Finally
                If rdr IsNot Nothing Then rdr.Close()
            End Try
        End Function

        ''' <summary>
        ''' mudtKey(全項目)の伝票を mudtT と mudtM(1～n, BGYO 0 の行)へ。mintM_Raed_Max = n
        ''' </summary>
        Public Function FncSITZ_DATA_Get() As Boolean
            ' blnAny False: every key field, including zeros, DDATE, DENP and SEQ, is compared,
            ' and deleted slips are not filtered out.
            Dim cmd As OracleCommand = fncKeyCmd("SELECT * FROM SITZT", Nothing, False)
            Dim rdr As OracleDataReader = Nothing
            Dim lstM As New List(Of Data_M)
            Dim objData As ValueType
            Try
                rdr = cmd.ExecuteReader()
                If Not rdr.Read() Then Return False
                objData = New Data_T
                ' objData holds a boxed Data_T so that subFromRdr's reflection writes reach it.
                ' CType then unboxes the filled copy.
                subFromRdr(objData, C_T項目, rdr)
                mudtT = CType(objData, Data_T)
                ' TANTO is read separately because lngTANTO is not in C_T項目.
                mudtT.lngTANTO = CLng(rdr.Item("TANTO"))
                ' Closed before rdr is reassigned; the Finally block only sees the last reader.
                rdr.Close()

                cmd = fncKeyCmd("SELECT * FROM SITZM", Nothing, False)
                ' Only parent lines (BGYO 0) are loaded; set component rows are left in the table
                ' and are not read into mudtMB.
                cmd.CommandText &= " AND BGYO = 0 ORDER BY GYO"
                rdr = cmd.ExecuteReader()
                While rdr.Read()
                    objData = New Data_M
                    ' Adds intGYO and intBGYO to the line field list, because the write path takes
                    ' those two from other sources.
                    subFromRdr(objData, C_M項目 & ",intGYO,intBGYO", rdr)
                    lstM.Add(CType(objData, Data_M))
                End While
                ReDim mudtM(lstM.Count)
                ' ReDim(n) then CopyTo at index 1 fills mudtM(1..n) and leaves (0) empty. With no
                ' lines only (0) exists and the count is 0.
                lstM.CopyTo(mudtM, 1)
                mintM_Raed_Max = lstM.Count
                Return True
            Catch ex As Exception
                mobjcommDB.psbログ出力ERR(mobjcommDB.mstrPGMID, cmd.CommandText, ex)
                Return False
            Finally
                If rdr IsNot Nothing Then rdr.Close()
            End Try
        End Function

        ''' <summary>
        ''' 新規登録: 会社+処理日付で次の SEQ を mudtKey.intSEQ へ採番し、伝票を書く
        ''' </summary>
        Public Function FncSITZ_Insert_Syori() As Boolean
            ' Only the company comes from mintKaisya; the other key fields must already be in
            ' mudtKey. SEQ is assigned in fncWrite.
            mudtKey.intKAISYA = mintKaisya
            Return fncWrite(True)
        End Function

        ''' <summary>
        ''' 変更登録: 同じ伝票(会社・処理日付・店舗・区分・仕入先・SEQ)を書き直す
        ''' </summary>
        Public Function FncSITZ_Update_Syori() As Boolean
            Return fncWrite(False)
        End Function

        ''' <summary>
        ''' 削除: ヘッダと明細に DELDATE(システム日付)をセットし、タグを消す
        ''' </summary>
        Public Function FncSITZ_Delete_Syori() As Boolean
            Dim trn As OracleTransaction = Nothing
            Dim cmd As OracleCommand = Nothing
            Dim dicSet As New Dictionary(Of String, Object)
            Try
                ' Gets fresh date and time values so DELDATE, KOSDATE and KOSTIME share one
                ' moment.
                mobjcommDB.pfcGetSysdate()
                dicSet("DELDATE") = mobjcommDB.mintSYSDATE
                dicSet("KOSDATE") = mobjcommDB.mintSYSDATE
                dicSet("KOSTIME") = mobjcommDB.mintSYSDATE_Time
                dicSet("PGMID") = mstrPGMID
                trn = mcnnMate.BeginTransaction()
                ' Matches on the slip key without DDATE and DENP, and includes deleted slips.
                cmd = fncUpdateCmd(trn, "SITZT", dicSet)
                ' No header row means no such slip: everything is rolled back and False is
                ' returned.
                If cmd.ExecuteNonQuery() <= 0 Then
                    trn.Rollback()
                    Return False
                End If
                cmd = fncUpdateCmd(trn, "SITZM", dicSet)
                ' The number of lines updated is not checked, so a header with no lines is still
                ' deleted.
                cmd.ExecuteNonQuery()
                ' Tags are removed outright, while the header and lines keep their rows with
                ' DELDATE set.
                cmd = fncKeyCmd("DELETE FROM TAGTR", trn, False, True)
                cmd.ExecuteNonQuery()
                trn.Commit()
                Return True
            Catch ex As Exception
                If trn IsNot Nothing Then trn.Rollback()
                mobjcommDB.psbログ出力ERR(mobjcommDB.mstrPGMID, If(cmd Is Nothing, "", cmd.CommandText), ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' SQL の結果を dtbData へ(前の行は消す)。件数、エラー時 -1
        ''' </summary>
        Public Function FncSQL_DataTable_EXEC(ByVal strSQL As String, ByVal dtbData As DataTable) As Integer
            Try
                ' Clear drops the rows but keeps the columns. On error the table has already been
                ' emptied and -1 is returned.
                dtbData.Clear()
                Dim adp As New OracleDataAdapter(New OracleCommand(strSQL, mcnnMate))
                adp.Fill(dtbData)
                Return dtbData.Rows.Count
            Catch ex As Exception
                mobjcommDB.psbログ出力ERR(mobjcommDB.mstrPGMID, strSQL, ex)
                Return -1
            End Try
        End Function

        '---------------------------------------------------------------------
        ' 伝票の書込み (新規/変更)。明細は削除印の行を除き 1 から順に行番号を振る
        '---------------------------------------------------------------------
        Private Function fncWrite(ByVal blnNew As Boolean) As Boolean
            Dim trn As OracleTransaction = Nothing
            Dim cmd As OracleCommand = Nothing
            Dim dicCol As Dictionary(Of String, Object)
            ' Maps each screen line index in mudtM to its saved GYO. Lines marked deleted stay 0,
            ' so set components hanging off them are skipped below.
            Dim intGyo(mintM_udt_Max) As Integer
            Dim intCnt As Integer = 0
            Dim i As Integer
            Try
                mobjcommDB.pfcGetSysdate()
                trn = mcnnMate.BeginTransaction()
                If blnNew Then
                    ' The next SEQ is the highest for this company and processing date plus 1.
                    ' Existing SEQs 1..4 give 5, and none gives COALESCE(NULL, 0) + 1 = 1.
                    cmd = fncCmd("SELECT COALESCE(MAX(SEQ), 0) + 1 FROM SITZT WHERE KAISYA = :KAISYA AND S_DATE = :S_DATE", trn)
                    cmd.Parameters.AddWithValue(":KAISYA", mudtKey.intKAISYA)
                    cmd.Parameters.AddWithValue(":S_DATE", mudtKey.intS_DATE)
                    mudtKey.intSEQ = CInt(cmd.ExecuteScalar())
                Else
                    ' Update deletes and re-inserts. The match leaves out DDATE and DENP, so rows
                    ' are still found after those two were changed on screen and are rewritten
                    ' with the new values.
                    cmd = fncKeyCmd("DELETE FROM SITZT", trn, False, True)
                    ' A missing header means the slip no longer exists under this key: roll back
                    ' and return False.
                    If cmd.ExecuteNonQuery() <= 0 Then
                        trn.Rollback()
                        Return False
                    End If
                    cmd = fncKeyCmd("DELETE FROM SITZM", trn, False, True)
                    cmd.ExecuteNonQuery()
                    cmd = fncKeyCmd("DELETE FROM TAGTR", trn, False, True)
                    cmd.ExecuteNonQuery()
                End If

                '明細
                For i = 1 To mintM_udt_Max
                    If mudtM(i).intchkDelete <> 1 Then
                        intCnt += 1
                        intGyo(i) = intCnt
                        cmd = fncInsertM(trn, mudtM(i), intCnt)
                        ' A tag row is written only for lines whose intTAG_Flag is 2.
                        If mudtM(i).intTAG_Flag = 2 Then
                            dicCol = fncKeyCols(True)
                            ' The tag key drops DDATE but keeps DENP, and adds document type 36
                            ' and the new line number.
                            dicCol.Remove("DDATE")
                            dicCol("DENPNO") = C_DENPNO
                            dicCol("GYO") = intCnt
                            dicCol("MGYO") = 0
                            dicCol("JAN") = mudtM(i).lngJAN
                            dicCol("LABELNO") = mudtM(i).intLABELNO
                            dicCol("KOSU") = mudtM(i).decTAGKOSU
                            dicCol("CM1") = mudtM(i).intCM1
                            dicCol("CM2") = mudtM(i).intCM2
                            dicCol("TEIKA") = mudtM(i).decTAGTEIKA
                            dicCol("HDATE") = 0
                            cmd = fncInsertCmd(trn, "TAGTR", dicCol)
                        End If
                    End If
                Next

                'セット構成品 (親明細 = intLine の行)
                For i = 1 To mintMB_udt_Max
                    With mudtMB(i)
                        If .intLine >= 1 AndAlso .intLine <= mintM_udt_Max AndAlso intGyo(.intLine) > 0 Then
                            cmd = fncInsertM(trn, mudtMB(i), intGyo(.intLine))
                        End If
                    End With
                Next

                'ヘッダ
                mudtT.intGYO = intCnt
                dicCol = fncKeyCols(True)
                subToCols(mudtT, C_T項目, dicCol)
                dicCol("TNMTNO") = mintTNMTNO
                dicCol("TANTO") = mlngTANTO
                ' Writing DELDATE 0 makes a rewritten slip live even if it had been deleted.
                dicCol("DELDATE") = 0
                dicCol("HENDATE") = mobjcommDB.mintSYSDATE
                dicCol("KOSDATE") = mobjcommDB.mintSYSDATE
                dicCol("KOSTIME") = mobjcommDB.mintSYSDATE_Time
                dicCol("PGMID") = mstrPGMID
                cmd = fncInsertCmd(trn, "SITZT", dicCol)

                ' Nothing becomes visible to others until this commit. Any exception above rolls
                ' back every delete and insert.
                trn.Commit()
                Return True
            Catch ex As Exception
                If trn IsNot Nothing Then trn.Rollback()
                ' Logging uses mobjcommDB.mstrPGMID, while the PGMID column stores this class's
                ' mstrPGMID.
                mobjcommDB.psbログ出力ERR(mobjcommDB.mstrPGMID, If(cmd Is Nothing, "", cmd.CommandText), ex)
                Return False
            End Try
        End Function

        '明細 1 行 (SITZM)
        Private Function fncInsertM(ByVal trn As OracleTransaction, ByVal udtM As Data_M, ByVal intGyo As Integer) As OracleCommand
            ' Uses the full key with DDATE and DENP. GYO is the renumbered line, not the one read
            ' from the database.
            Dim dicCol As Dictionary(Of String, Object) = fncKeyCols(True)
            dicCol("GYO") = intGyo
            dicCol("BGYO") = udtM.intBGYO
            subToCols(udtM, C_M項目, dicCol)
            dicCol("DELDATE") = 0
            dicCol("KOSDATE") = mobjcommDB.mintSYSDATE
            dicCol("KOSTIME") = mobjcommDB.mintSYSDATE_Time
            dicCol("PGMID") = mstrPGMID
            Return fncInsertCmd(trn, "SITZM", dicCol)
        End Function

        'mudtKey の列と値 (blnDDate = False なら DDATE, DENP を除く：変更で書き換わり得るため)
        Private Function fncKeyCols(ByVal blnDDate As Boolean) As Dictionary(Of String, Object)
            Dim dicCol As New Dictionary(Of String, Object)
            With mudtKey
                dicCol("KAISYA") = .intKAISYA
                dicCol("S_DATE") = .intS_DATE
                dicCol("TENPO") = .intTENPO
                dicCol("KUBN") = .intKUBN
                dicCol("SIIRE") = .intSIIRE
                If blnDDate Then
                    dicCol("DDATE") = .intDDATE
                    dicCol("DENP") = .intDENP
                End If
                ' SEQ is always included; fncKeyCmd removes it when blnAny is set.
                dicCol("SEQ") = .intSEQ
            End With
            Return dicCol
        End Function

        ''' <summary>
        ''' strSQL に mudtKey の条件を付けたコマンド。
        ''' blnAny: 値 0 の項目は条件なし・SEQ なし・有効伝票のみ (件数/SEQ 取得用)
        ''' blnSlip: 伝票を特定する条件(会社・処理日付・店舗・区分・仕入先・SEQ)のみ (TAGTR は DENPNO 36 も)
        ''' </summary>
        Private Function fncKeyCmd(ByVal strSQL As String, ByVal trn As OracleTransaction,
                                   ByVal blnAny As Boolean, Optional ByVal blnSlip As Boolean = False) As OracleCommand
            ' "WHERE 1 = 1" lets every condition below start with AND, even when zero-valued keys
            ' are skipped.
            Dim cmd As OracleCommand = fncCmd(strSQL & " WHERE 1 = 1", trn)
            Dim dicCol As Dictionary(Of String, Object) = fncKeyCols(Not blnSlip)
            If blnAny Then dicCol.Remove("SEQ")
            ' Only a statement ending in TAGTR gets the document type 36 condition. Update
            ' statements, which end in their SET list, never do.
            If strSQL.EndsWith("TAGTR") Then dicCol("DENPNO") = C_DENPNO
            For Each kv As KeyValuePair(Of String, Object) In dicCol
                ' In blnAny mode a key of 0 adds no condition. In other modes zeros are compared
                ' as values.
                If Not (blnAny AndAlso CInt(kv.Value) = 0) Then
                    cmd.CommandText &= " AND " & kv.Key & " = :" & kv.Key
                    cmd.Parameters.AddWithValue(":" & kv.Key, kv.Value)
                End If
            Next
            If blnAny Then cmd.CommandText &= C_LIVE
            Return cmd
        End Function

        'UPDATE 表 SET 列 = 値 … (伝票を特定する条件)
        Private Function fncUpdateCmd(ByVal trn As OracleTransaction, ByVal strTable As String,
                                      ByVal dicSet As Dictionary(Of String, Object)) As OracleCommand
            Dim lstSet As New List(Of String)
            For Each strCol As String In dicSet.Keys
                ' The U_ prefix keeps SET parameter names from clashing with the key parameters
                ' that fncKeyCmd adds.
                lstSet.Add(strCol & " = :U_" & strCol)
            Next
            ' The SET list sits in strSQL, so fncKeyCmd appends its WHERE after it: "UPDATE SITZT
            ' SET DELDATE = :U_DELDATE … WHERE 1 = 1 AND KAISYA = :KAISYA …".
            Dim cmd As OracleCommand = fncKeyCmd("UPDATE " & strTable & " SET " & String.Join(", ", lstSet), trn, False, True)
            For Each kv As KeyValuePair(Of String, Object) In dicSet
                cmd.Parameters.AddWithValue(":U_" & kv.Key, kv.Value)
            Next
            Return cmd
        End Function

        'INSERT INTO 表 (列…) VALUES (:列…) を実行
        Private Function fncInsertCmd(ByVal trn As OracleTransaction, ByVal strTable As String,
                                      ByVal dicCol As Dictionary(Of String, Object)) As OracleCommand
            ' Column names and parameter names come from the same dictionary keys, so they always
            ' line up.
            Dim cmd As OracleCommand = fncCmd("INSERT INTO " & strTable & " (" & String.Join(", ", dicCol.Keys) &
                                              ") VALUES (:" & String.Join(", :", dicCol.Keys) & ")", trn)
            For Each kv As KeyValuePair(Of String, Object) In dicCol
                ' A Nothing value, such as an unset string field, is sent as database NULL.
                cmd.Parameters.AddWithValue(":" & kv.Key, If(kv.Value, DBNull.Value))
            Next
            ' Runs the insert here; the command is returned so the caller can log its text if a
            ' later step fails.
            cmd.ExecuteNonQuery()
            Return cmd
        End Function

        Private Function fncCmd(ByVal strSQL As String, ByVal trn As OracleTransaction) As OracleCommand
            Dim cmd As New OracleCommand(strSQL, mcnnMate)
            If trn IsNot Nothing Then cmd.Transaction = trn
            Return cmd
        End Function

        '項目名 → 列名
        Private Function fncCol(ByVal strField As String) As String
            Select Case strField
                Case "strCOLONAME" : Return "COLOR"
                Case "strSIZENAME" : Return "SSIZE"
            End Select
            ' Drops the three-letter type prefix and upper-cases the rest: "decKOSU" → "KOSU",
            ' "intHSDate" → "HSDATE".
            Return strField.Substring(3).ToUpper()
        End Function

        '構造体の項目 → 列:値
        Private Sub subToCols(ByVal objData As Object, ByVal strFields As String, ByVal dicCol As Dictionary(Of String, Object))
            For Each strField As String In strFields.Split(","c)
                ' GetField finds only public fields. A name in the list that is not a field yields
                ' Nothing and throws, which the caller's Try catches.
                dicCol(fncCol(strField)) = objData.GetType().GetField(strField).GetValue(objData)
            Next
        End Sub

        '読込行 → 構造体の項目 (objData は箱詰めした構造体: Object 型だと VB が複写するので ValueType。NULL は読まない)
        Private Sub subFromRdr(ByVal objData As ValueType, ByVal strFields As String, ByVal rdr As OracleDataReader)
            For Each strField As String In strFields.Split(","c)
                ' Looks up the field by its exact name.
                Dim fi As Reflection.FieldInfo = objData.GetType().GetField(strField)
                ' rdr.Item throws if the mapped column is not in the SELECT * result.
                Dim objVal As Object = rdr.Item(fncCol(strField))
                ' Convert.ChangeType converts the provider's numeric value to the field type, for
                ' example Decimal to Int32. NULL columns keep the structure's default.
                If Not IsDBNull(objVal) Then fi.SetValue(objData, Convert.ChangeType(objVal, fi.FieldType))
            Next
        End Sub

    End Class

End Namespace
