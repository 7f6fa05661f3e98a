''' <summary>検索・変更・削除と伝票規則のテストが使う操作（伝票の選択・読出し）</summary>
Public MustInherit Class SlipSteps

    ''' <summary>次の伝票選択画面で一覧の区分を lstKubn に取り、先頭の伝票を選ぶ</summary>
    Protected Shared Sub AnswerPickFirst(ByVal lstKubn As List(Of String))
        ' This is queued as an answer, so it runs when the slip picker opens. The grid is the
        ' first DataGridView among the form's direct controls, and column 0 holds the KUBN listed
        ' for each row.
        AnswerForm(Of frmDENP_GET.mFrmDENP_GET)(Sub(f)
                                                   Dim dgv As DataGridView = f.Controls.OfType(Of DataGridView)().First()
                                                   ' The list is cleared first so it holds only the
                                                   ' rows of the latest picker.
                                                   lstKubn.Clear()
                                                   For Each r As DataGridViewRow In dgv.Rows
                                                       lstKubn.Add(CStr(r.Cells(0).Value))
                                                   Next
                                                   ' Enter accepts the current row, which is the first
                                                   ' row because nothing moves the selection.
                                                   KeyIn(Keys.Enter)
                                               End Sub)
    End Sub

    ''' <summary>変更・削除モードで仕入先と伝票番号を打って Enter（伝票の読出し）</summary>
    Protected Shared Sub LoadSlip(ByVal frm As frmMT0327, ByVal strDenp As String)
        ' The supplier is set without Enter; only the slip number's Enter triggers the read, and
        ' the read needs both values.
        frm.txtSiire.Text = "101"
        Enter(frm.txtDenp, strDenp)
    End Sub

End Class

''' <summary>検索 (F11)</summary>
Public Class SearchTests
    Inherits SlipSteps

    ''' <summary>
    ''' The same key lists red slips (KUBN 2) in new mode and, once a black slip exists, black slips
    ''' (KUBN 1) in change mode.
    ''' </summary>
    <Fact>
    Public Sub F11ListsReturnSlipsInNewModeAndPurchaseSlipsInChangeMode()
        Dim frm As frmMT0327 = OpenMain()
        Dim lstKubn As New List(Of String)

        ' Escape cancels the picker, so no detail rows are loaded.
        AnswerForm(Of frmDENP_GET.mFrmDENP_GET)(Sub(f) KeyIn(Keys.Escape))     '取消: 何も読まない
        Press(frm, Keys.F11)
        Assert.Equal(0, frm.mrsMEISAI.MaxMRows)
        AnswerPickFirst(lstKubn)
        Press(frm, Keys.F11)
        Assert.Equal({"2"}, lstKubn)
        Assert.Equal("5001", frm.txtH_Denp.Text)
        Assert.Equal("101", frm.txtSiire.Text)
        Assert.Equal(3, frm.mrsMEISAI.MaxMRows)

        ' The two answers match the tag-number prompt (No) and the registration confirmation
        ' (Yes), in the order F12 opens them.
        Enter(frm.txtDenp, "")                                      '表示した赤伝から黒伝を登録
        AnswerMessage(DialogResult.No)
        AnswerMessage(DialogResult.Yes)
        Press(frm, Keys.F12)

        ' The list is cleared so the closing Assert.Empty covers only the change-mode search.
        glstMessages.Clear()
        AnswerPassword("9999")
        Press(frm, Keys.F7)
        AnswerPickFirst(lstKubn)
        Press(frm, Keys.F11)
        Assert.Equal({"1"}, lstKubn)
        ' The registered black slip got number 1 and kept its link to red slip 5001.
        Assert.Equal("1", frm.txtDenp.Text)
        Assert.Equal("5001", frm.txtH_Denp.Text)
        Assert.Equal(3, frm.mrsMEISAI.MaxMRows)
        Assert.Empty(glstMessages)
        frm.Close()
    End Sub

End Class

''' <summary>変更 (F7)</summary>
Public Class ChangeTests
    Inherits SlipSteps

    ''' <summary>
    ''' A wrong password keeps new mode and 9999 switches to change mode. Saving the edited slip
    ''' then rewrites its existing header instead of adding a new one.
    ''' </summary>
    <Fact>
    Public Sub F7WithTheSuperPasswordRewritesTheSlipUnderItsKey()
        Dim frm As frmMT0327 = OpenMain()
        Dim g As GrapeCity.Win.ElTabelle.MultiRowSheet = frm.mrsMEISAI

        MakeBlackSlip(frm)
        AnswerPassword("1111")                                      '違うパスワード: 新規のまま
        Press(frm, Keys.F7)
        Assert.Equal(処理Mode.新規, genmMode)
        AnswerPassword("9999")
        Press(frm, Keys.F7)
        Assert.Equal(処理Mode.変更, genmMode)

        LoadSlip(frm, "1")
        Assert.Equal(3, g.MaxMRows)
        frm.txtBiko.Text = "訂正"
        Press(g, Keys.Up)                                           '2 行目 (靴下 3 個) の原単価
        g.ActiveCellKey = "DKIN"
        g.ActiveCell.Text = "300"
        Press(g, Keys.Enter)
        AnswerMessage(DialogResult.Yes)
        Press(frm, Keys.F12)

        Dim dtb As DataTable = Rows("SELECT SEQ, DENP, MEMO, TDKEIN FROM SITZT WHERE KUBN = 1")
        ' A single KUBN 1 header with SEQ 1 and DENP 1 shows that the update reused the key.
        Assert.Equal(1, dtb.Rows.Count)
        Assert.Equal({CObj(1D), 1D, "訂正", 900D}, dtb.Rows(0).ItemArray)
        Assert.Equal(300D, Rows("SELECT DKINN FROM SITZM WHERE KUBN = 1 AND GYO = 2 AND BGYO = 0").Rows(0)(0))
        Assert.Equal(5, Rows("SELECT * FROM SITZM WHERE KUBN = 1 AND SEQ = 1").Rows.Count)
        frm.Close()
    End Sub

End Class

''' <summary>削除 (F8)</summary>
Public Class DeleteTests
    Inherits SlipSteps

    <Fact>
    Public Sub F8LoadsTheSlipAndF12MarksItDeletedAndClearsTheReturnLink()
        Dim frm As frmMT0327 = OpenMain()

        MakeBlackSlip(frm)
        AnswerPassword("9999")
        Press(frm, Keys.F8)
        Assert.Equal(処理Mode.削除, genmMode)
        ' This answer is queued before the read because the missing slip opens a message box that
        ' must be answered OK.
        AnswerMessage(DialogResult.OK)
        LoadSlip(frm, "2")                                          '無い伝票番号
        ' The expected text includes the CRLF and the five leading spaces, so any change to the
        ' form's wording breaks this assertion.
        Assert.Equal("この仕入伝票はありません。" & vbCrLf & "     処理を中止します", glstMessages.Last())
        LoadSlip(frm, "1")
        Assert.Equal(3, frm.mrsMEISAI.MaxMRows)
        AnswerMessage(DialogResult.Yes)
        Press(frm, Keys.F12)

        ' This refreshes mintSYSDATE so DELDATE can be compared with the date the database
        ' reports.
        gobjCommDB.pfcGetSysdate()
        Assert.Equal(gobjCommDB.mintSYSDATE, CInt(Rows("SELECT DELDATE FROM SITZT WHERE KUBN = 1").Rows(0)(0)))
        ' Every KUBN 1 detail row must now carry a nonzero DELDATE.
        Assert.Equal(0, Rows("SELECT * FROM SITZM WHERE KUBN = 1 AND DELDATE = 0").Rows.Count)
        ' On the red slip's details, all four link columns, MGYO included, must be back to 0.
        Assert.Equal(0, Rows("SELECT * FROM SITZM WHERE KUBN = 2 AND (HSDATE <> 0 OR HDENP <> 0 OR HGYO <> 0 OR MGYO <> 0)").Rows.Count)
        frm.Close()
    End Sub

End Class
