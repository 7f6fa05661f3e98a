Imports System.Data.OracleClient
Imports System.Globalization
Imports DataDynamics.ActiveReports

''' <summary>伝票印刷 rptSITZ の規則 (12 行で改頁、伝票内の頁番号・行番号、差額)。F9 の新規モードで印刷待ちを出す</summary>
Public Class ReportRuleTests
    Inherits PrintSteps

    ''' <summary>
    ''' Four queued slips are seeded, yet only the two for store 1 and terminal 1 reach the
    ''' document, which the preview handler stores in doc before answering No.
    ''' </summary>
    <Fact>
    Public Sub QueuedSlipsPrintTwelveLinesAPageWithPageNumbersOnlyWhenLonger()
        Dim frm As frmMT0327 = OpenMain()
        Dim doc As Document = Nothing

        ' The arguments are slip number, line count, store and terminal; the line count is what
        ' drives the page breaks.
        AddSlip(7001, 14, 1, 1)                                     '14 行 → 2 頁
        AddSlip(7002, 1, 1, 1)                                      '1 行 → 頁番号なし
        AddSlip(7003, 1, 2, 1)                                      '他店舗・他端末は出ない
        ' This slip has the same store as the printed ones but terminal 2, so it must be left out
        ' as well.
        AddSlip(7004, 1, 1, 2)
        ' This answer is queued before F9 so the timer can answer the preview as soon as it opens;
        ' doc stays Nothing if no preview appears.
        AnswerPreview(DialogResult.No, Sub(d) doc = d)
        Press(frm, Keys.F9)

        ' Slip 7001 gives pages 0 and 1 (12 + 2 lines), 7002 gives page 2, and 7003 and 7004 add
        ' no pages.
        Assert.Equal(3, doc.Pages.Count)
        Assert.Equal({"1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12"}, Texts(doc, 0, "txtLINE"))
        Assert.Equal({"13", "14"}, Texts(doc, 1, "txtLINE"))                   '行番号は頁をまたいで続く
        Assert.Equal({"1"}, Texts(doc, 2, "txtLINE"))
        ' The slip number is repeated on every page of a multi-page slip.
        Assert.Equal({"7001", "7001", "7002"}, {0, 1, 2}.Select(Function(p) Texts(doc, p, "txtDENP").Single()))
        Assert.Equal({"1", "2"}, {0, 1}.Select(Function(p) Texts(doc, p, "txtPageNum").Single()))
        Assert.Empty(Texts(doc, 2, "txtPageNum"))
        Assert.Empty(Texts(doc, 2, "lblHifun"))
        ' Totals appear only on a slip's last page, so page 0 of slip 7001 shows no difference.
        Assert.Empty(Texts(doc, 0, "txtDiffDKEIN"))
        '原価計 100+200+…+1400 = 10,500、返品計は赤伝 5001 の 1 行目 2,000 の 14 行分を符号反転して -28,000
        Assert.Equal({"10,500", "-28,000", "38,500"}, {"txtTDKEI", "txtSumH_DKEIN", "txtDiffDKEIN"}.Select(Function(n) Texts(doc, 1, n).Single()))
        ' The difference is the cost total minus the return total: 100 − (−2,000) = 2,100.
        Assert.Equal({"100", "-2,000", "2,100"}, {"txtTDKEI", "txtSumH_DKEIN", "txtDiffDKEIN"}.Select(Function(n) Texts(doc, 2, n).Single()))
        frm.Close()
    End Sub

    ''' <summary>
    ''' A slip changed to KUBN 2 with a fractional quantity must print that quantity with its sign
    ''' reversed.
    ''' </summary>
    <Fact>
    Public Sub ReturnSlipPrintsItsDecimalQuantityNegated()
        Dim frm As frmMT0327 = OpenMain()
        Dim doc As Document = Nothing

        AddSlip(7001, 1, 1, 1)
        ' The header and the detail are both changed, so the detail quantity and the slip total
        ' agree.
        Exec("UPDATE SITZT SET KUBN = 2, TKOSU = 1.5 WHERE DENP = 7001")
        Exec("UPDATE SITZM SET KUBN = 2, KOSU = 1.5 WHERE DENP = 7001")
        gbln数量小数桁 = True                                        '数量小数桁のオプション
        AnswerPreview(DialogResult.No, Sub(d) doc = d)
        Press(frm, Keys.F9)
        ' Two decimals appear because the decimal-quantity option was set just before printing.
        Assert.Equal({"-1.50", "-1.50"}, {"txtKOSU", "txtTKOSU"}.Select(Function(n) Texts(doc, 0, n).Single()))
        frm.Close()
    End Sub

    ''' <summary>印刷待ちの黒伝 (DENPR 2) を明細 intLines 行で入れる。明細 n の原価金額は n×100、返品元は赤伝 5001 の 1 行目</summary>
    Private Shared Sub AddSlip(ByVal intDenp As Integer, ByVal intLines As Integer, ByVal intTenpo As Integer, ByVal intTerminal As Integer)
        ' TDKEIN is the closed form of the detail sum: 50 × n × (n + 1) = 100 + 200 + … + 100n, so
        ' 14 lines give 10,500. :P1 fills both DENP and SEQ, and :P3 fills both GYO and TKOSU, so
        ' each line counts one unit.
        Exec("INSERT INTO SITZT (KAISYA, S_DATE, TENPO, KUBN, SIIRE, DDATE, DENP, SEQ, TNMTNO, TANTO, GYO, TKOSU, TDKEIN, TUKEIN, MEMO, DENPR, DELDATE)" &
             " VALUES (1, 20261210, :P0, 1, 101, 20261210, :P1, :P1, :P2, 1, :P3, :P3, :P4, 0, ' ', 2, 0)", intTenpo, intDenp, intTerminal, intLines, 50 * intLines * (intLines + 1))
        For i As Integer = 1 To intLines
            ' Each line i gets GYO i, KOSU 1 and DKINN = DKEIN = 100 × i, with the same
            ' return-link columns on every line.
            Exec("INSERT INTO SITZM (KAISYA, S_DATE, TENPO, KUBN, SIIRE, DDATE, DENP, SEQ, GYO, BGYO, JAN, TANTO, BUMON, KOSU, DKINN, DKEIN, UKINN, UKEIN, HINBAN, COLONO, SIZENO, HSDATE, HDENP, HGYO)" &
                 " VALUES (1, 20261210, :P0, 1, 101, 20261210, :P1, :P1, :P2, 0, 4900000000011, 1, 10, 1, :P3, :P3, 0, 0, 'SH-001', 1, 2, 20261201, 1, 1)", intTenpo, intDenp, i, 100 * i)
        Next
    End Sub


    ''' <summary>頁 intPage に置かれた、レイアウト (rptSITZ.rpx) のコントロール strName の文字 (位置と大きさで見分ける)</summary>
    Private Shared Function Texts(ByVal doc As Document, ByVal intPage As Integer, ByVal strName As String) As String()
        ' Controls are found by geometry. The layout is read from the embedded rpx, and the page
        ' items of kind "T" whose X (page Margin plus control X), width and height match exactly
        ' are returned in page order. The result is an empty array when none match.
        Dim xml As New Xml.XmlDocument
        xml.Load(GetType(rptSITZ).Assembly.GetManifestResourceStream("MT0327.rptSITZ.rpx"))
        ' An unknown name leaves el as Nothing, so the lines after this throw instead of returning
        ' an empty result.
        Dim el As Xml.XmlElement = CType(xml.SelectSingleNode("//*[@Name='" & strName & "']"), Xml.XmlElement)
        Dim sngX As Single = Single.Parse(xml.DocumentElement.GetAttribute("Margin"), CultureInfo.InvariantCulture) + Single.Parse(el.GetAttribute("X"), CultureInfo.InvariantCulture)
        Dim sngW As Single = Single.Parse(el.GetAttribute("W"), CultureInfo.InvariantCulture)
        Dim sngH As Single = Single.Parse(el.GetAttribute("H"), CultureInfo.InvariantCulture)
        Return doc.Pages(intPage).mlstItems.Where(Function(i) i.mstrKind = "T" AndAlso i.msngX = sngX AndAlso i.msngW = sngW AndAlso i.msngH = sngH).Select(Function(i) i.mstrText).ToArray()
    End Function

End Class
