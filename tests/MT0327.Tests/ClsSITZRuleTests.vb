Imports System.Data.OracleClient

''' <summary>伝票の規則: キー 0 は条件なしの件数、削除伝票は数えず印刷しない</summary>
Public Class ClsSITZRuleTests
    Inherits SlipSteps

    ''' <summary>
    ''' A return slip number is looked up across stores and dates. A second copy under store 2 turns
    ''' the read into a refusal that asks for an F11 search.
    ''' </summary>
    <Fact>
    Public Sub ReturnSlipNumberCountsSlipsOfAnyStoreAndDate()
        Dim frm As frmMT0327 = OpenMain()

        Enter(frm.txtH_Denp, "5001")                                '1 件: 読出し
        Assert.Equal(3, frm.mrsMEISAI.MaxMRows)

        With gobjSITZ                                               '同じ番号の赤伝を店舗 2 に
            ' The write counts come from the lines just read, with no component lines. Only the
            ' store key is changed, so the insert writes slip 5001 again under store 2.
            .mintM_udt_Max = .mintM_Raed_Max
            .mintMB_udt_Max = 0
            .mudtKey.intTENPO = 2
            Assert.True(.FncSITZ_Insert_Syori())
        End With
        Press(frm, Keys.F3)
        AnswerMessage(DialogResult.OK)
        Enter(frm.txtH_Denp, "5001")                                '2 件: F11 で選ぶ
        Assert.Equal({"この返品伝票は複数あります。  F11 検索 で選択して下さい。" & vbCrLf & "     処理を中止します"}, glstMessages)
        Assert.Equal(0, frm.mrsMEISAI.MaxMRows)
        frm.Close()
    End Sub

    <Fact>
    Public Sub DeletedSlipIsNeitherCountedNorPrinted()
        Dim frm As frmMT0327 = OpenMain()
        Dim dtb As New DataTable

        ' A queued black slip gives one counted slip and three print rows.
        MakeBlackSlip(frm, True)                                    '印刷対象 (DENPR 2)
        Assert.Equal(1, gobjSITZ.FncSITZ_Check_SEQ())
        Assert.Equal(3, gobjSITZ.FncSQL_DataTable_EXEC(fncMakePrintSQL(1), dtb))

        Assert.True(gobjSITZ.FncSITZ_Delete_Syori())
        Assert.Equal(0, gobjSITZ.FncSITZ_Check_SEQ())
        Assert.Equal(0, gobjSITZ.FncSQL_DataTable_EXEC(fncMakePrintSQL(1), dtb))

        ' The deletion is undone by writing DELDATE 99999999 directly through the shared
        ' connection.
        Call New OracleCommand("UPDATE SITZT SET DELDATE = 99999999 WHERE KUBN = 1", gobjCommDB.mcnnMate).ExecuteNonQuery()
        Assert.Equal(1, gobjSITZ.FncSITZ_Check_SEQ())                '99999999 は有効
        Assert.Equal(3, gobjSITZ.FncSQL_DataTable_EXEC(fncMakePrintSQL(1), dtb))
        frm.Close()
    End Sub

End Class
