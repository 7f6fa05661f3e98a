Imports System.Data.OracleClient

''' <summary>黒伝登録・明細編集のテスト共通: 明細セルへの入力、ＤＢの準備と読み出し</summary>
Public MustInherit Class LineSteps

    ''' <summary>明細 intRow 行の strKey セルへ移り、打ち込んで Enter</summary>
    Protected Shared Sub Cell(ByVal frm As frmMT0327, ByVal intRow As Integer, ByVal strKey As String, ByVal strText As String)
        ' Goes to the cell first so that ActiveCell below is the requested one. The text is
        ' written into that cell and then committed with Enter, so the value goes through the
        ' sheet's Enter handling the way a typed value would.
        GoCell(frm, intRow, strKey)
        frm.mrsMEISAI.ActiveCell.Text = strText
        Press(frm.mrsMEISAI, Keys.Enter)
    End Sub

    ''' <summary>
    ''' Moves the sheet to row intRow, column strKey by pressing Up or Down one row at a time
    ''' instead of setting the row index, so the sheet's own row-change handling runs on each step.
    ''' For example, going from row 0 to row 2 presses Down |2 - 0| = 2 times.
    ''' </summary>
    Protected Shared Sub GoCell(ByVal frm As frmMT0327, ByVal intRow As Integer, ByVal strKey As String)
        Dim g As GrapeCity.Win.ElTabelle.MultiRowSheet = frm.mrsMEISAI

        ' The sheet becomes the active control first, so the key presses below are aimed at it.
        frm.ActiveControl = g
        g.ActiveCellKey = "CM"                              '離れても何もしないセルで行を移る
        ' The bound is worked out once from the starting row, while the direction is checked again
        ' before each press from the current ActiveMRowIndex.
        For i As Integer = 1 To Math.Abs(intRow - g.ActiveMRowIndex)
            Press(g, If(g.ActiveMRowIndex < intRow, Keys.Down, Keys.Up))
        Next
        ' The column is set last, which leaves the cursor on the requested cell of the row it
        ' reached.
        g.ActiveCellKey = strKey
    End Sub


    ''' <summary>SELECT の結果を "列,列;行…" の文字列で</summary>
    Protected Shared Function Dump(ByVal strSQL As String, ByVal ParamArray objArgs() As Object) As String
        ' Values in a row are joined with commas and rows with semicolons, so rows (1,0) and (2,0)
        ' give "1,0;2,0", and no rows give "". Each value appears in its default string form.
        Return String.Join(";", Rows(strSQL, objArgs).Rows.Cast(Of DataRow)().Select(Function(r) String.Join(",", r.ItemArray)))
    End Function

    ''' <summary>
    ''' Today's date as an eight-digit yyyyMMdd integer, the same form as the numeric date columns
    ''' (S_DATE, HSDATE, DDATE) that the tests compare against. It is set once, when the class is
    ''' first used.
    ''' </summary>
    Protected Shared ReadOnly mintToday As Integer = CInt(Today.ToString("yyyyMMdd"))

End Class

''' <summary>黒伝の新規登録</summary>
Public Class NewBlackSlipTests
    Inherits LineSteps

    ''' <summary>
    ''' Runs the whole new-registration path: read return slip 5001, take an auto-numbered slip
    ''' number, set tags on two rows, confirm and save with F12, then check what was written to the
    ''' header (SITZT), line (SITZM) and tag (TAGTR) tables.
    ''' </summary>
    <Fact>
    Public Sub ReturnSlipBecomesBlackSlipWithSetExpandedTagsWrittenAndReturnSlipLinked()
        Dim frm As frmMT0327 = OpenMain()

        Enter(frm.txtH_Denp, "5001")
        Enter(frm.txtDenp, "")                              '空欄 Enter = 自動採番
        Assert.Equal("1", frm.txtDenp.Text)
        ' Grid rows count from 0 while GYO counts from 1, so grid row 0 becomes GYO 1 and row 2
        ' (the set item) becomes GYO 3 in the tables checked below.
        Cell(frm, 0, "TAG", "1")
        Cell(frm, 2, "TAG", "3")
        Cell(frm, 2, "MAISU", "2")
        ' The answer is queued before F12 because the confirmation dialog comes up during that key
        ' press.
        AnswerMessage(DialogResult.Yes)                     '実行確認
        Press(frm, Keys.F12)

        Assert.Equal({"　新規登録処理　を実行してもいよろしいですか？　"}, glstMessages)
        Assert.Equal("伝票番号 :   1 を新規登録しました。", frm.CntFP.mcntFPstrMsg)
        ' The header row is found by the processing date S_DATE, which is today. Its DDATE is also
        ' today here.
        Assert.Equal("1,101," & mintToday & ",1,1,3", Dump("SELECT TENPO, SIIRE, DDATE, DENP, SEQ, GYO FROM SITZT WHERE KUBN = 1 AND S_DATE = :P0", mintToday))
        'セット商品(3行目)は構成品が BGYO 1, 2 の行に展開される。明細は返品伝票を指す
        Assert.Equal("1,0,4900000000011,2,20261201,1,1,1;2,0,4900000000028,3,20261201,1,2,1;" &
                     "3,0,4900000000035,1,20261201,1,3,1;3,1,4900000000011,1,0,0,0,0;3,2,4900000000028,1,0,0,0,0",
                     Dump("SELECT GYO, BGYO, JAN, KOSU, HSDATE, HDENP, HGYO, MGYO FROM SITZM WHERE KUBN = 1 ORDER BY GYO, BGYO"))
        ' Only the two rows given a tag code have a TAGTR row, with label codes 1 and 3.
        Assert.Equal("1,1,2;3,3,2", Dump("SELECT GYO, LABELNO, KOSU FROM TAGTR WHERE KUBN = 1 ORDER BY GYO"))
        '返品伝票は黒伝の処理日付・SEQ を指す
        Assert.Equal(mintToday & ",1,1,1", Dump("SELECT DISTINCT HSDATE, HDENP, HGYO, MGYO FROM SITZM WHERE KUBN = 2"))
        ' Queued ahead of the next Enter, which raises this message. The message count checked
        ' below is therefore the save confirmation plus this notice.
        AnswerMessage(DialogResult.OK)                      '仕入先の入力がありません
        Enter(frm.txtDenp, "")                              '次の空欄 Enter は次の番号
        Assert.Equal("2", frm.txtDenp.Text)
        Assert.Equal(2, glstMessages.Count)
        frm.Close()
    End Sub

    <Fact>
    Public Sub UnknownOrAlreadyConvertedReturnSlipAndAUsedSlipNumberAreRefused()
        Dim frm As frmMT0327 = OpenMain()

        ' 9999 matches no return slip, so a message is shown and no lines are loaded into the
        ' grid.
        Enter(frm.txtH_Denp, "9999")
        Assert.StartsWith("この返品伝票はありません。", glstMessages(0))
        Assert.Equal(0, frm.mrsMEISAI.MaxMRows)

        ' A black slip numbered 7 is written straight into the table with today's S_DATE and
        ' DELDATE 0, so typing 7 as the slip number hits the used-number check.
        Exec("INSERT INTO SITZT (KAISYA, S_DATE, TENPO, KUBN, SIIRE, DDATE, DENP, SEQ, DELDATE) VALUES (1, :P0, 1, 1, 101, :P0, 7, 1, 0)", mintToday)
        Enter(frm.txtH_Denp, "5001")
        Enter(frm.txtDenp, "7")
        Assert.Equal("既にこの伝票はあります。 処理を中止します。", glstMessages(1))

        ' After F3, a black slip is built from 5001, which leaves return slip 5001 already
        ' converted for the read below.
        Press(frm, Keys.F3)
        MakeBlackSlip(frm)                                  '黒伝済みの赤伝は読めない
        AnswerMessage(DialogResult.OK)
        Enter(frm.txtH_Denp, "5001")
        ' The processing date in the message is mintToday formatted with the 0000/00/00 pattern,
        ' i.e. yyyy/MM/dd with slashes.
        Assert.Equal("この返品伝票は既に 処理日：" & mintToday.ToString("0000/00/00") & " に黒伝票が作成されています。" &
                     vbCrLf & "                   処理を中止します。", glstMessages.Last())
        Assert.Equal(0, frm.mrsMEISAI.MaxMRows)
        frm.Close()
    End Sub

End Class

''' <summary>明細の編集</summary>
Public Class LineEditTests
    Inherits LineSteps

    ''' <summary>
    ''' Quantity 4 times unit cost 1000 gives a line cost of 4000. gudtMeisai is indexed from 1, so
    ''' grid row 0 is gudtMeisai(1).
    ''' </summary>
    <Fact>
    Public Sub QuantityAndCostTypedIntoRow0GiveTheLineAndSlipTotals()
        Dim frm As frmMT0327 = OpenMain()

        Enter(frm.txtH_Denp, "5001")
        Cell(frm, 0, "KOSU", "4")
        Cell(frm, 0, "DKIN", "1000")                        '税区分 0 の行は税抜原単価
        Assert.Equal(4000D, CDec(frm.mrsMEISAI.Item(0, "DKEI").Value))
        ' 1000 plus 10% tax gives 1100.
        Assert.Equal(1100D, gudtMeisai(1).decDKINS)          '税込は税率マスターで
        ' The slip totals include the other lines of slip 5001: 8 = 4 + 3 + 1 pieces. The retail
        ' total of 12,000 does not come from row 0 alone.
        Assert.Equal("8", frm.lblTkosu.Text)
        Assert.Equal("4,000", frm.lblTDkei.Text)
        Assert.Equal("12,000", frm.lblTUkei.Text)
        Assert.Equal("4,400", frm.txtGoukei.Text)           '外税 400 を含む
        frm.Close()
    End Sub

    ''' <summary>
    ''' With ratio 60 and no cost on row 1, typing a retail price of 600 gives a cost of 600 × 60 /
    ''' 100 = 360.
    ''' </summary>
    <Fact>
    Public Sub RetailPriceTypedOnALineWithoutCostGivesTheCostFromTheRatio()
        Dim frm As frmMT0327 = OpenMain()

        Enter(frm.txtH_Denp, "5001")
        frm.txtRatio.Text = "60"
        Cell(frm, 1, "UKIN", "600")                         '靴下 3 足、原単価は未入力
        Assert.Equal(360D, gudtMeisai(2).decDKIN)            '600 x 60%
        ' 396 = 360 plus 10% tax.
        Assert.Equal(396D, gudtMeisai(2).decDKINS)
        Assert.Equal(550D, gudtMeisai(2).decUKINS)           '入力済みの税込売単価は残る
        ' 1,080 = 360 × 3 pairs. No other line has a cost typed, so nothing else adds to the cost
        ' total.
        Assert.Equal("1,080", frm.lblTDkei.Text)
        frm.Close()
    End Sub

    <Fact>
    Public Sub DeleteMarkTakesTheLineOutOfTheTotalsAndOfTheWrittenSlip()
        Dim frm As frmMT0327 = OpenMain()

        Enter(frm.txtH_Denp, "5001")
        Enter(frm.txtDenp, "")
        ' Row 2 has quantity 1 and is the only line with a cost, so the cost total becomes exactly
        ' 1,430.
        Cell(frm, 2, "DKIN", "1430")
        Assert.Equal("1,430", frm.lblTDkei.Text)
        GoCell(frm, 2, "chkDelete")
        ' Space toggles the delete check on the active chkDelete cell.
        Press(frm.mrsMEISAI, Keys.Space)
        Assert.Equal(1, CInt(frm.mrsMEISAI.Item(2, "chkDelete").Value))
        ' The quantity total drops from 6 (2 + 3 + 1) to 5 because the marked row's 1 piece is
        ' left out.
        Assert.Equal("5", frm.lblTkosu.Text)
        Assert.Equal("0", frm.lblTDkei.Text)
        Press(frm.mrsMEISAI, Keys.Space)                    '外すと戻る
        Assert.Equal("1,430", frm.lblTDkei.Text)
        ' A third Space marks the row again, so the save below writes only GYO 1 and 2.
        Press(frm.mrsMEISAI, Keys.Space)

        ' The two answers are used in the order the prompts appear: first the missing-tag
        ' question, then the save confirmation.
        AnswerMessage(DialogResult.No)                      '1行目のタグ番号なしで続ける
        AnswerMessage(DialogResult.Yes)
        Press(frm, Keys.F12)
        Assert.Equal("1,0;2,0", Dump("SELECT GYO, BGYO FROM SITZM WHERE KUBN = 1 ORDER BY GYO, BGYO"))
        frm.Close()
    End Sub

    <Fact>
    Public Sub CommentButtonOpensFrmCMWithTheLineCodesAndOnlyItsYesStoresThem()
        Dim frm As frmMT0327 = OpenMain()
        Dim strShown As String = ""
        Dim frmShown As frmCM = Nothing

        Enter(frm.txtH_Denp, "5001")
        ' The handler for the next frmCM is registered before the key press that opens it. It
        ' fills in codes 1 and 2 and presses the register button.
        AnswerForm(Of frmCM)(Sub(f)
                                 frmShown = f
                                 f.txtCM1.Text = "1"
                                 f.txtCM2.Text = "2"
                                 f.btn登録確定.PerformClick()
                             End Sub)
        ' Grid row 1 is gudtMeisai(2).
        GoCell(frm, 1, "CM")
        Press(frm.mrsMEISAI, Keys.Space)
        Assert.Equal({1, 2}, {gudtMeisai(2).intCM1, gudtMeisai(2).intCM2})
        Assert.True(frmShown.IsDisposed)                    '破棄しないと Mono は終了時のファイナライザーで落ちる

        ' On the second opening the handler records the codes the dialog shows (those stored the
        ' first time), then changes CM1 but leaves with the exit button.
        AnswerForm(Of frmCM)(Sub(f)
                                 strShown = f.txtCM1.Text & "," & f.txtCM2.Text
                                 f.txtCM1.Text = "2"
                                 f.btnExit.PerformClick()
                             End Sub)
        Press(frm.mrsMEISAI, Keys.Space)
        Assert.Equal("1,2", strShown)
        Assert.Equal({1, 2}, {gudtMeisai(2).intCM1, gudtMeisai(2).intCM2})
        ' Row 0 was never edited, so its comment code stays 0.
        Assert.Equal(0, gudtMeisai(1).intCM1)
        frm.Close()
    End Sub

    <Fact>
    Public Sub CommentCodesMustBeInTheCommentList()
        Dim frm As frmMT0327 = OpenMain()
        ' The dialog is built directly from the comment list gdtbCM and shown modeless, so its
        ' DialogResult can be read after each click.
        Dim f As New frmCM(gdtbCM)

        f.Show()
        f.txtCM1.Text = "9"
        AnswerMessage(DialogResult.OK)
        f.btn登録確定.PerformClick()
        Assert.Equal({"入力したコードに不正な番号があります。"}, glstMessages)
        ' An invalid code leaves DialogResult at None, which keeps a modal dialog open.
        Assert.Equal(DialogResult.None, f.DialogResult)
        ' Code 0 passes the check even though 9 does not.
        f.txtCM1.Text = "0"
        f.txtCM2.Text = "2"
        f.btn登録確定.PerformClick()
        Assert.Equal(DialogResult.Yes, f.DialogResult)
        f.Close()
        frm.Close()
    End Sub

    <Fact>
    Public Sub TagCodeMustBeALabelLayoutAndHomePicksOneFromTheLabelList()
        Dim frm As frmMT0327 = OpenMain()

        Enter(frm.txtH_Denp, "5001")
        ' 7 is not in the label list, so a message is shown and the line keeps label number 0.
        Cell(frm, 0, "TAG", "7")
        Assert.Equal({"このラベルコードは登録にありません。"}, glstMessages)
        Assert.Equal("TAG", frm.mrsMEISAI.ActiveCellKey)    'セルに留まる
        Assert.Equal(0, gudtMeisai(1).intLABELNO)

        ' The handler finds the first grid on the list form, picks the row whose first cell starts
        ' with "03", and fires the protected OnCellDoubleClick for it, the way a user's
        ' double-click would.
        AnswerForm(Of frmLabelList)(Sub(f)
                                        Dim dgv As DataGridView = f.Controls.OfType(Of DataGridView)().First()
                                        Dim r As DataGridViewRow = dgv.Rows.Cast(Of DataGridViewRow)().First(Function(x) CStr(x.Cells(0).Value).StartsWith("03"))
                                        dgv.CurrentCell = r.Cells(0)
                                        CallProtected(dgv, "OnCellDoubleClick", New DataGridViewCellEventArgs(0, r.Index))
                                    End Sub)
        ' Home on the TAG cell opens the label list. The chosen "03" is stored as 3 in the cell
        ' and in the line, and the cursor moves on to MAISU.
        Press(frm.mrsMEISAI, Keys.Home)
        Assert.Equal(3, CInt(frm.mrsMEISAI.Item(0, "TAG").Value))
        Assert.Equal(3, gudtMeisai(1).intLABELNO)
        Assert.Equal("MAISU", frm.mrsMEISAI.ActiveCellKey)
        frm.Close()
    End Sub

    <Fact>
    Public Sub OuterTaxSupplierGetsTheTaxRecalculatedFromLinesAndFreightAndTaxEditsReachTheTotal()
        Dim frm As frmMT0327 = OpenMain()

        Enter(frm.txtH_Denp, "5001")
        Enter(frm.txtDenp, "")
        ' Tax 200 is 10% of the cost total 2,000, and the total is 2,000 + 200 = 2,200.
        Cell(frm, 0, "DKIN", "1000")                         '税抜 1000 x 2
        Assert.Equal(1100D, gudtMeisai(1).decDKINS)
        Assert.Equal("200", frm.txtTAX.Text)
        Assert.Equal("2,200", frm.txtGoukei.Text)

        frm.txtUnsou.Text = "500"
        ' Setting Text alone does not recompute. The protected OnValidated is called so the
        ' Validated handler runs as it would when leaving the box. 2,200 + 500 freight = 2,700.
        CallProtected(frm.txtUnsou, "OnValidated", EventArgs.Empty)
        Assert.Equal("2,700", frm.txtGoukei.Text)
        frm.txtTAX.Text = "150"                              '手入力の消費税
        CallProtected(frm.txtTAX, "OnValidated", EventArgs.Empty)
        ' 2,000 + 500 freight + 150 typed tax = 2,650.
        Assert.Equal("2,650", frm.txtGoukei.Text)

        Cell(frm, 2, "DKIN", "1300")                         '課税対象が変われば再計算
        ' Row 2 now adds 1,300 × 1, so the taxable amount is 3,300 and its 10% tax of 330 replaces
        ' the typed 150. The total is 3,300 + 330 + 500 = 4,130.
        Assert.Equal("330", frm.txtTAX.Text)
        Assert.Equal("4,130", frm.txtGoukei.Text)

        ' The box is cleared without calling OnValidated, and the saved SORYO is still 0.
        frm.txtUnsou.Text = ""                               '運送費を消したまま F12
        AnswerMessage(DialogResult.No)
        AnswerMessage(DialogResult.Yes)
        Press(frm, Keys.F12)
        Assert.Equal("0", Dump("SELECT SORYO FROM SITZT WHERE KUBN = 1"))
        frm.Close()
    End Sub

    <Fact>
    Public Sub WithTotalCheckOnATypedTotalUnlikeTheComputedOneStopsF12()
        ' The settings file is kept as bytes and written back in Finally, so later tests read it
        ' unchanged.
        Dim bytIni() As Byte = IO.File.ReadAllBytes(gstrIni)
        Dim frm As frmMT0327 = Nothing

        ' Turns the total check from 0 to 1 by text replacement before OpenMain reads the file.
        IO.File.WriteAllText(gstrIni, IO.File.ReadAllText(gstrIni).Replace("<Xml合計検証>0<", "<Xml合計検証>1<"))
        Try
            frm = OpenMain()
            ' With the total check on, the total box can be edited.
            Assert.False(frm.txtGoukei.ReadOnly)
            Enter(frm.txtH_Denp, "5001")
            Enter(frm.txtDenp, "")
            Cell(frm, 0, "DKIN", "1000")                    '2,000 と消費税 200
            ' The typed 2,000 differs from the computed 2,000 + 200 tax = 2,200.
            frm.txtGoukei.Text = "2,000"
            AnswerMessage(DialogResult.No)                  'タグ番号なしで続ける
            ' OK answers the mismatch message. The empty Dump below shows that no header was
            ' written.
            AnswerMessage(DialogResult.OK)
            Press(frm, Keys.F12)
            Assert.StartsWith("伝票合計額が計算額と異なります。", glstMessages(1))
            Assert.Equal("", Dump("SELECT DENP FROM SITZT WHERE KUBN = 1"))

            frm.txtGoukei.Text = "2,200"
            AnswerMessage(DialogResult.No)
            AnswerMessage(DialogResult.Yes)
            Press(frm, Keys.F12)
            ' The saved cost total is 2000 and the tax is 200.
            Assert.Equal("2000,200", Dump("SELECT TDKEIN, TAXKIN FROM SITZT WHERE KUBN = 1"))
        Finally
            If frm IsNot Nothing Then frm.Close()
            IO.File.WriteAllBytes(gstrIni, bytIni)
        End Try
    End Sub

End Class
