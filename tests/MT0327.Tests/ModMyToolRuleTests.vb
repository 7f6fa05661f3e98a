''' <summary>ジョブが頼る共通関数 (modMyTool) の規則</summary>
Public Class ModMyToolRuleTests

    ''' <summary>
    ''' Box text becomes a number with slashes and thousands commas dropped and the sign kept. Text
    ''' that is not all digits gives 0.
    ''' </summary>
    <Fact>
    Public Sub BoxTextBecomesItsNumberAndBlankOrTextBecomesZero()
        Assert.Equal(20240131, fncCheck_CInt("2024/01/31"))
        Assert.Equal(11300, modMyTool.fncCheck_CInt("11,300"))
        Assert.Equal(-5, fncCheck_CInt("-5"))
        Assert.Equal(4900000000011L, fncCheck_CLng("4900000000011"))
        Assert.Equal({0, 0, 0, 0}, {fncCheck_CInt(""), fncCheck_CInt(Nothing), fncCheck_CInt("abc"), fncCheck_CInt("12a")})
    End Sub

    <Fact>
    Public Sub RoundingCutsRoundsHalfUpOrRaisesAndKeepsTheSign()
        ' The third argument picks the mode: 0 cuts, 1 rounds half up, 2 raises. Negative values
        ' mirror positive ones, so -12.5 cuts to -12.
        Assert.Equal({12D, 13D, 13D}, {fncRound(12.5D, 0, 0), fncRound(12.5D, 0, 1), fncRound(12.01D, 0, 2)})
        Assert.Equal({12D, 12D, 12D}, {fncRound(12.99D, 0, 0), fncRound(12.49D, 0, 1), fncRound(12D, 0, 2)})
        Assert.Equal({-12D, -13D, -13D}, {fncRound(-12.5D, 0, 0), fncRound(-12.5D, 0, 1), fncRound(-12.01D, 0, 2)})
        ' The second argument is the number of decimals kept. For example, 1.235 rounded half up
        ' at 2 places gives 1.24.
        Assert.Equal({1.23D, 1.24D, 1.24D}, {fncRound(1.239D, 2, 0), fncRound(1.235D, 2, 1), fncRound(1.231D, 2, 2)})
    End Sub

    <Fact>
    Public Sub TrimCountsShiftJisBytesAndNeverSplitsACharacter()
        ' Full-width characters take 2 bytes, so a limit of 6 or 7 stops after 3 characters,
        ' because a 4th would need 8.
        Assert.Equal("シャツ", fncTrimByteSize("シャツ靴下", 6))
        Assert.Equal("シャツ", fncTrimByteSize("シャツ靴下", 7))
        ' AB (2 bytes) + シ (2 bytes) = 4. Adding ャ would make 6 > 5.
        Assert.Equal("ABシ", fncTrimByteSize("ABシャツ", 5))
        Assert.Equal("ｼｬﾂｼ", fncTrimByteSize("ｼｬﾂｼｬﾂ", 4))      '半角カナは１バイト
        Assert.Equal({"靴下", ""}, {fncTrimByteSize("靴下", 30), fncTrimByteSize(Nothing, 5)})
    End Sub

    <Fact>
    Public Sub TaxInAndOutAtTheShippedRateFollowTheRoundingMode()
        Dim frm As frmMT0327 = OpenMain()                   '税率マスター (10%) への接続

        ' The mode is applied to the tax part. 1235 × 10% = 123.5 becomes 123, 124 or 124, giving
        ' 1358, 1359, 1359. 1231 × 10% = 123.1 raised to 124 gives 1355.
        Assert.Equal({1358D, 1359D, 1359D, 1355D}, {fncGet税込額(1235, 0, 0), fncGet税込額(1235, 1, 0), fncGet税込額(1235, 2, 0), fncGet税込額(1231, 2, 1)})
        ' Tax out: 1360 × 10 / 110 ≈ 123.6. Cutting to 123 leaves 1237, and 124 leaves 1236. 1356
        ' gives about 123.3, raised to 124, leaving 1232.
        Assert.Equal({1237D, 1236D, 1236D, 1232D}, {fncGet税抜額(1360, 0, 0), fncGet税抜額(1360, 1, 0), fncGet税抜額(1360, 2, 0), fncGet税抜額(1356, 2, 1)})
        Assert.Equal({-1358D, -1237D}, {fncGet税込額(-1235, 0, 0), fncGet税抜額(-1360, 0, 0)})
        frm.Close()
    End Sub

    <Fact>
    Public Sub NameOfAnUnknownCodeOrOfATableNotYetLoadedIsMitouroku()
        Dim dtb As New DataTable
        dtb.Columns.Add("CD", GetType(Long))
        dtb.Columns.Add("NM")
        dtb.Rows.Add(1L, "本店")
        dtb.Rows.Add(2L, "二号店")

        ' An unknown code and a table not yet loaded (Nothing) both give 未登録.
        Assert.Equal({"二号店", "未登録", "未登録"}, {fncGetNM_MyTable(dtb, 2), fncGetNM_MyTable(dtb, 9), fncGetNM_MyTable(Nothing, 1)})
    End Sub

End Class
