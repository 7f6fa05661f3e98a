Imports System.Data.OracleClient

''' <summary>データの規則: 初期設定、オプション、印刷SQL、その他名称、商品・セットマスター</summary>
Public Class DataRuleTests

    Private Const C_SET As Long = 4900000000035     'セット商品 (シャツ + 靴下)

    <Fact>
    Public Sub BadSettingsStopTheStart()
        ' The settings file is kept as bytes and restored in Finally, because the test breaks it
        ' in several ways.
        Dim bytIni() As Byte = IO.File.ReadAllBytes(gstrIni)
        Const C_MSG As String = "プログラム開始できませんでした。強制終了いたします。"

        Try
            '開けないＤＢ: メッセージ、画面は閉じ、ログに残る
            IO.File.WriteAllText(gstrIni, IO.File.ReadAllText(gstrIni).Replace("DB\MT0327.db", "NODIR\MT0327.db"))
            ' With a data source in a directory that does not exist, there is one message, the
            ' form is hidden, and the log keeps the failed data source.
            Dim frm As frmMT0327 = OpenMain()
            Assert.Equal({"データベースに接続できませんでした。強制終了いたします。"}, glstMessages)
            Assert.False(frm.Visible)
            Assert.Contains("ERR ,DB OPEN Data Source=NODIR", IO.File.ReadAllText(LogFile()))

            '初期設定ファイルが無い・壊れている
            gobjCommDB = New clsCommDB.mclsCommDB
            ' The DB object is replaced and the messages are cleared, so only the two fncStartMain
            ' failures below are counted.
            glstMessages.Clear()
            ' A missing file and a truncated XML both make fncStartMain return False with the same
            ' start-failure message.
            IO.File.Delete(gstrIni)
            AnswerMessage(DialogResult.OK)
            Assert.False(fncStartMain())
            IO.File.WriteAllText(gstrIni, "<XmlData><Xml会社>1</Xml会")
            AnswerMessage(DialogResult.OK)
            Assert.False(fncStartMain())
            Assert.Equal({C_MSG, C_MSG}, glstMessages)
        Finally
            IO.File.WriteAllBytes(gstrIni, bytIni)
        End Try
    End Sub

    <Fact>
    Public Sub InitDBReadsOptionRowsAndTheSystemMaster()
        Dim frm As frmMT0327 = OpenMain()

        '出荷データ: オプション 40 (商品店舗固定) = 1、23 は行なし
        Assert.Equal(1, gintSyohnTenpoLock)
        Assert.True(gblnUse)
        Assert.Equal(50, gintMAX仕入伝票行)
        ' With store locking at 1, the shirt is found from store 1 even though it is registered
        ' under store 0.
        Assert.True(ProductFound(1))                                '店舗 1 でも店舗 0 の商品

        ' Option 40's row is removed and option 23 is added with value 1. fncInitDB reads them
        ' again and returns "" on success.
        Exec("DELETE FROM SNAME WHERE KAISYA = :P0 AND MAIN = :P1 AND SUB = :P2", 1, 999, 40)
        Exec("INSERT INTO SNAME (KAISYA, MAIN, SUB, NM, VALUE1) VALUES (:P0, :P1, :P2, :P3, :P4)", 1, 999, 23, "未使用", 1)
        Assert.Equal("", fncInitDB())
        Assert.Equal(0, gintSyohnTenpoLock)
        Assert.False(gblnUse)
        ' With locking off, the shirt is found only under store 0.
        Assert.False(ProductFound(1))
        Assert.True(ProductFound(0))

        ' Without a system master row, fncInitDB returns the error text that the caller shows.
        Exec("DELETE FROM SYSTM WHERE KAISYA = :P0", 1)
        Assert.Equal("システムマスター情報の取得に失敗しました。強制終了します。", fncInitDB())
        frm.Close()
    End Sub

    <Fact>
    Public Sub PrintSQLKeepsLinesWhoseMastersAreMissing()
        Dim frm As frmMT0327 = OpenMain()
        Dim dtb As New DataTable

        '印刷待ち (DENPR 2) の黒伝: 行 1 はシャツ、行 2 は商品・部門マスターに無い JAN (HINBAN も NULL)、構成品行は印刷しない
        Exec("INSERT INTO SITZT (KAISYA, S_DATE, TENPO, KUBN, SIIRE, DDATE, DENP, SEQ, TNMTNO, TANTO, TKOSU, TDKEIN, TUKEIN, DENPR, DELDATE) " &
             "VALUES (:P0, :P1, :P0, :P0, :P3, :P1, :P4, :P0, :P0, :P0, :P5, :P6, :P6, :P2, :P7)", 1, 20261202, 2, 101, 7001, 4, 100, 0)
        For Each objLine As Object() In {New Object() {1, 0, 4900000000011L, 10, "SH-001"}, New Object() {2, 0, 4900000000099L, 99, DBNull.Value},
                                         New Object() {2, 1, 4900000000011L, 10, "SH-001"}}
            ' The same value 2 goes to KOSU, DKEIN and UKEIN. The header values are bound from
            ' P0–P3 as before.
            Exec("INSERT INTO SITZM (KAISYA, S_DATE, TENPO, KUBN, SIIRE, DDATE, DENP, SEQ, GYO, BGYO, JAN, TANTO, BUMON, KOSU, DKEIN, UKEIN, HINBAN) " &
                 "VALUES (:P0, :P1, :P0, :P0, :P2, :P1, :P3, :P0, :P4, :P5, :P6, :P0, :P7, :P9, :P9, :P9, :P8)", 1, 20261202, 101, 7001,
                 objLine(0), objLine(1), objLine(2), objLine(3), objLine(4), 2)
        Next

        Assert.Equal(2, gobjSITZ.FncSQL_DataTable_EXEC(fncMakePrintSQL(1), dtb))
        Assert.Equal(Of Object)({"シャツ", "衣料", "SH-001"}, {dtb.Rows(0)("JAN_NM"), dtb.Rows(0)("BUMON_NM"), dtb.Rows(0)("HINBAN")})
        Assert.Equal(Of Object)({"本店", "外税商事", "山田太郎"}, {dtb.Rows(1)("TENPO_NM"), dtb.Rows(1)("SIIRE_NM"), dtb.Rows(1)("TANTO_NM")})
        Assert.Equal(4900000000099D, dtb.Rows(1)("JAN"))
        ' Missing master names and a NULL HINBAN come back as a single space, not as NULL.
        Assert.Equal(Of Object)({" ", " ", " "}, {dtb.Rows(1)("JAN_NM"), dtb.Rows(1)("BUMON_NM"), dtb.Rows(1)("HINBAN")})
        ' The header's quantity total of 4 is repeated on each line row.
        Assert.Equal(4D, dtb.Rows(1)("TKOSU"))

        ' With store locking off, store 1 has no shirt row, so its name also becomes a space.
        gintSyohnTenpoLock = 0                                       '店舗 1 の商品は無い
        Assert.Equal(2, gobjSITZ.FncSQL_DataTable_EXEC(fncMakePrintSQL(1), dtb))
        Assert.Equal(" ", dtb.Rows(0)("JAN_NM"))

        '読めない SQL は -1 とログ
        Assert.Equal(-1, gobjSITZ.FncSQL_DataTable_EXEC("SELECT X FROM NOTABLE", dtb))
        Assert.Contains("ERR ,SELECT X FROM NOTABLE", IO.File.ReadAllText(LogFile()))
        frm.Close()
    End Sub

    <Fact>
    Public Sub SizeNameComesFromTheOtherNameMaster()
        Dim frm As frmMT0327 = OpenMain()

        ' Code 2 under main code 6 is named "M". A code with no row gives "".
        Assert.Equal("M", fncGetSIZE_NM(6, 2))
        Assert.Equal("", fncGetSIZE_NM(6, 9))
        frm.Close()
    End Sub

    <Fact>
    Public Sub SetLineExpandsToComponentsInSetOrder()
        Dim frm As frmMT0327 = OpenMain()
        Dim udtM As New clsSITZ.ClsSITZ.Data_M With {.intLine = 3, .lngJAN = C_SET, .decKOSU = 2, .intTAXKUBN = 1}
        Dim lstBara As New List(Of clsSITZ.ClsSITZ.Data_M)

        'シャツは 1 セットに 3 枚、行はセットの最後へ
        Exec("UPDATE SETMF SET KOSU = :P0, GYO = :P1 WHERE CD = :P2 AND JAN = :P3", 3, 5, C_SET, 4900000000011L)
        ' Returns the number of components added. They come in set-row order, sock (2) then shirt
        ' (5). Quantities are per-set count × 2, giving 2 and 6. Cost totals of 600 and 6000 mean
        ' unit costs of 300 and 1000.
        Assert.Equal(2, fncAdd仕入バラ(udtM, lstBara, 1))
        Assert.Equal({4900000000028L, 4900000000011L}, lstBara.Select(Function(m) m.lngJAN))
        Assert.Equal({2, 5}, lstBara.Select(Function(m) m.intBGYO))
        Assert.Equal({2D, 6D}, lstBara.Select(Function(m) m.decKOSU))
        Assert.Equal({600D, 6000D}, lstBara.Select(Function(m) m.decDKEI))
        ' Each component keeps the set's line number 3.
        Assert.Equal({3, 3}, lstBara.Select(Function(m) m.intLine))

        ' With the sock removed from the product master, expansion returns -1.
        Exec("DELETE FROM SYOHN WHERE CD = :P0", 4900000000028L)
        Assert.Equal(-1, fncAdd仕入バラ(udtM, New List(Of clsSITZ.ClsSITZ.Data_M), 1))
        frm.Close()
    End Sub

    <Fact>
    Public Sub CheckBaraNamesASetWithoutComponentsOrAMissingComponent()
        Dim frm As frmMT0327 = OpenMain()

        ' "" means the set and all its components are registered. A plain product with no set
        ' rows, or a missing component, gives the matching message.
        Assert.Equal("", fncCheck_Bara(1, C_SET))
        Assert.Equal("セットマスターにバラ商品の登録がありません。", fncCheck_Bara(1, 4900000000011L))
        Exec("DELETE FROM SYOHN WHERE CD = :P0", 4900000000028L)
        Assert.Equal("商品マスターに該当バラ商品の登録がありません。", fncCheck_Bara(1, C_SET))
        frm.Close()
    End Sub

    Private Shared Function LogFile() As String
        Return IO.Path.Combine(Application.StartupPath, "LOG", "MATE.log")
    End Function

    ''' <summary>シャツを店舗 intTenpo で商品マスターから読めるか</summary>
    Private Shared Function ProductFound(ByVal intTenpo As Integer) As Boolean
        ' Clears the product buffer and fills in the key of slot 0, which fnc商品_get reads. The
        ' name check confirms that the shirt itself was loaded.
        gobjSYOHN.sub商品_Clear_All()
        gobjSYOHN.mudtSYOHN(0).mintKAISYA = 1
        gobjSYOHN.mudtSYOHN(0).mintTENPO = intTenpo
        gobjSYOHN.mudtSYOHN(0).mlngCD = 4900000000011L
        Return gobjSYOHN.fnc商品_get() AndAlso gobjSYOHN.mudtSYOHN(0).mstrNM = "シャツ"
    End Function


End Class
