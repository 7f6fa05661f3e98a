Imports System.Data.OracleClient
Imports DataDynamics.ActiveReports

''' <summary>印刷 (F9)</summary>
Public Class PrintTests
    Inherits PrintSteps

    <Fact>
    Public Sub F9PreviewsTheQueuedSlipAndOnlyPrintResetsItsFlag()
        Dim frm As frmMT0327 = OpenMain()
        Dim lstText As List(Of String) = Nothing

        ' The print table is set to Nothing, as it is right after start.
        gdtbPrint = Nothing                                         '起動したばかりの印刷用の表
        AnswerMessage(DialogResult.OK)
        Press(frm, Keys.F9)
        Assert.Equal({"印刷する伝票はありません。"}, glstMessages)
        QueueBlackSlip(frm)
        ' The preview handler is queued before F9. It copies page 0's texts and closes with No.
        AnswerPreview(DialogResult.No, Sub(doc) lstText = PageTexts(doc, 0))      '閉じる
        Press(frm, Keys.F9)
        ' Closing with No leaves the flag at 2.
        Assert.Equal(2, Denpr(1, 1))
        ' Except leaves every expected text that is missing from page 0, so an empty result means
        ' all of them were printed.
        Assert.Empty({"外税商事", "本店", "山田太郎", "5001", "4900000000011", "シャツ", "4900000000035", "セット商品", "8,000", "-4,200",
                      Format(CInt(Rows("SELECT DDATE FROM SITZT WHERE KUBN = 1").Rows(0)(0)), "0000/00/00")}.Except(lstText))

        ' Closing with Yes prints, and the flag is reset to 0.
        AnswerPreview(DialogResult.Yes, Sub(doc) Return)                         '印刷
        Press(frm, Keys.F9)
        Assert.Equal(0, Denpr(1, 1))
        frm.Close()
    End Sub

    <Fact>
    Public Sub ChangeModePrintsTheShownSlipWhateverItsFlag()
        Dim frm As frmMT0327 = OpenMain()
        Dim intPages As Integer = 0

        ' This slip is registered without the print flag, so its DENPR is 0.
        QueueBlackSlip(frm, False)
        ' The password is answered before F7 switches to change mode.
        AnswerPassword("9999")
        Press(frm, Keys.F7)
        AnswerMessage(DialogResult.OK)
        Press(frm, Keys.F9)                                         'まだ伝票を出していない
        Assert.Equal({"印刷する伝票データを検索、選択し、 表示してから行います。"}, glstMessages)
        frm.txtSiire.Text = "101"
        Enter(frm.txtDenp, "1")
        AnswerPreview(DialogResult.No, Sub(doc) intPages = doc.Pages.Count)
        Press(frm, Keys.F9)
        ' Change mode prints the shown slip in one page, and its flag stays 0.
        Assert.Equal(0, Denpr(1, 1))
        Assert.Equal(1, intPages)
        frm.Close()
    End Sub

End Class

''' <summary>印刷済解除 (F15 = Shift+F3)</summary>
Public Class PrintFlagClearTests
    Inherits PrintSteps

    <Fact>
    Public Sub ShiftF3ClearsThisTerminalsQueueOnlyOnYes()
        Dim frm As frmMT0327 = OpenMain()
        ' The terminal 2 row, inserted through a command that is built here.
        Dim cmd As New OracleCommand("INSERT INTO SITZT (KAISYA, S_DATE, TENPO, KUBN, SIIRE, DDATE, DENP, SEQ, TNMTNO, DENPR, DELDATE) VALUES (1, :P0, 1, 1, 101, :P0, 9, 9, 2, 2, 0)", gobjCommDB.mcnnMate)

        QueueBlackSlip(frm)
        cmd.Parameters.AddWithValue(":P0", 20261210)                '端末 2 の印刷待ち
        cmd.ExecuteNonQuery()
        Exec("INSERT INTO SITZT (KAISYA, S_DATE, TENPO, KUBN, SIIRE, DDATE, DENP, SEQ, TNMTNO, DENPR, DELDATE) VALUES (1, :P0, 1, 1, 101, :P0, 8, 8, 1, 2, 99999999)", 20261210)    '削除日 99999999 も生きている
        AnswerMessage(DialogResult.No)
        PressShifted(frm, Keys.F3)
        ' With No, every flag stays 2.
        Assert.Equal({2, 2, 2}, {Denpr(1, 1), Denpr(9, 2), Denpr(8, 1)})
        AnswerMessage(DialogResult.Yes)
        PressShifted(frm, Keys.F3)
        ' Yes clears only terminal 1's rows, including the DELDATE 99999999 row. Terminal 2's row
        ' stays at 2.
        Assert.Equal({0, 2, 0}, {Denpr(1, 1), Denpr(9, 2), Denpr(8, 1)})
        Assert.Equal(2, glstMessages.Count)
        Assert.StartsWith("伝票印刷対象となっているデータを", glstMessages(1))
        frm.Close()
    End Sub

End Class

''' <summary>印刷・印刷済解除・帳票の規則のテストが使う操作と読み出し</summary>
Public MustInherit Class PrintSteps

    ''' <summary>黒伝の新規登録の手順で赤伝 5001 から黒伝 (伝票番号 1、端末 1) を登録する。blnPrint = 伝票印刷 (DENPR 2)</summary>
    Protected Shared Sub QueueBlackSlip(ByVal frm As frmMT0327, Optional ByVal blnPrint As Boolean = True)
        ' The messages from the registration are cleared, so later checks count only the test's
        ' own messages.
        MakeBlackSlip(frm, blnPrint)
        glstMessages.Clear()
    End Sub

    ''' <summary>
    ''' 次のプレビュー (既定のインスタンス frmView) の頁を act に渡し result で閉じる。Mono の ShowDialog は前回の
    ''' DialogResult を None に戻さないので、応答を待つ画面と見えるよう先に戻しておく
    ''' </summary>
    Protected Shared Sub AnswerPreview(ByVal result As DialogResult, ByVal act As Action(Of Document))
        Global.MT0327.My.MyProject.Forms.frmView.DialogResult = DialogResult.None
        AnswerForm(Of frmView)(Sub(f)
                                   act(f.Viewer1.Document)
                                   f.DialogResult = result
                               End Sub)
    End Sub

    ''' <summary>黒伝 (区分 1) の印刷フラグ</summary>
    Protected Shared Function Denpr(ByVal intDenp As Integer, ByVal intTerminal As Integer) As Integer
        ' Reads the first matching row, so the slip must exist for this terminal.
        Return CInt(Rows("SELECT DENPR FROM SITZT WHERE KUBN = 1 AND DENP = :P0 AND TNMTNO = :P1", intDenp, intTerminal).Rows(0)(0))
    End Function

    ''' <summary>プレビューの頁 intPage に置かれた文字 (置いた順)</summary>
    Protected Shared Function PageTexts(ByVal doc As Document, ByVal intPage As Integer) As List(Of String)
        ' Keeps only items of kind "T" (text) and returns their strings in page order.
        Return doc.Pages(intPage).mlstItems.Where(Function(i) i.mstrKind = "T").Select(Function(i) i.mstrText).ToList()
    End Function

End Class
