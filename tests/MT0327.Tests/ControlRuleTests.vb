Imports System.Drawing

''' <summary>ジョブが使う部品の決まり: F キーパネル、ヘッダーパネル、入力欄 (NnsTextBox)</summary>
Public Class ControlRuleTests

    ''' <summary>
    ''' A handler on the F-key panel records each key number the panel passes on. F12 is unusable at
    ''' start and is not recorded. Shift+F1 arrives as 13, Shift+F12 as 24, and after that F12
    ''' arrives as 12.
    ''' </summary>
    <Fact>
    Public Sub FkeysReachTheFormOnlyWhenUsableAndShiftAddsTwelve()
        Dim frm As frmMT0327 = OpenMain()
        Dim lstKeys As New List(Of Integer)
        Dim intMaster As Integer

        AddHandler frm.CntFP.cntFkey_Down, Sub(n) lstKeys.Add(n)
        Press(frm, Keys.F12)                                        '使えない F12 : 何も起きない
        ' The master search opened by F13 is answered with Cancel. It records the master number it
        ' was asked for, which is 14.
        AnswerForm(Of frmMASTER_GET.mfrmMASTER_GET)(Sub(f)
                                                        intMaster = f.mintInMaster
                                                        f.DialogResult = DialogResult.Cancel
                                                    End Sub)
        PressShifted(frm, Keys.F1)                                    'F13 担当者検索
        PressShifted(frm, Keys.F12)                                   'F24 : F12 を使えるように
        AnswerMessage(DialogResult.OK)
        Press(frm, Keys.F12)                                        '明細がないので中止

        Assert.Equal({13, 24, 12}, lstKeys)
        Assert.Equal(14, intMaster)
        Assert.Equal({"データがありません。 処理を中止します。"}, glstMessages)
        Assert.True(frm.CntFP.mcntFPintF_FUNC(F12_実行))
        frm.Close()
    End Sub

    <Fact>
    Public Sub DateBoxIsFormattedOnLeavingAndValuesOutOfRangeAreRefused()
        Dim frm As frmMT0327 = OpenMain()

        AnswerMessage(DialogResult.OK)
        Enter(frm.txtSDate, "20240231")                             'ない日付
        Assert.True(frm.txtSDate.NnsErrValue)
        Enter(frm.txtSDate, "20240131")
        Assert.False(frm.txtSDate.NnsErrValue)
        Assert.Equal("2024/01/31", frm.txtSDate.Text)
        ' The formatted text goes back to an integer with the slashes dropped.
        Assert.Equal(20240131, fncCheck_CInt(frm.txtSDate.Text))
        AnswerMessage(DialogResult.OK)
        frm.txtH_Denp.Focus()
        frm.txtH_Denp.Text = "0"                                    '返品伝票番号は 1 から
        ' Moving focus to another box runs txtH_Denp's check. 0 is out of range, so focus goes
        ' back to it.
        frm.txtTenpo.Focus()                                        '(Enter では先へ進まない欄)
        Assert.True(frm.txtH_Denp.NnsErrValue)
        Assert.Same(frm.txtH_Denp, frm.ActiveControl)
        Assert.Equal({"入力の日付が正しくありません", "伝票番号は １ ～ ９９９９９９９９ です"}, glstMessages)
        frm.txtH_Denp.Text = ""
        frm.Close()
    End Sub

    <Fact>
    Public Sub AllTwelveKeysAndTheHeaderBottomRowAreShownUncovered()
        Dim frm As frmMT0327 = OpenMain()
        ' The panel's client area clipped to the form's client area, in panel coordinates. A
        ' button counts as shown only when its bounds lie wholly inside this area.
        Dim rctFP As Rectangle = Rectangle.Intersect(frm.CntFP.ClientRectangle, New Rectangle(-frm.CntFP.Left, -frm.CntFP.Top, frm.ClientSize.Width, frm.ClientSize.Height))
        Dim lstRow As List(Of Label) = frm.CntHP.Controls.OfType(Of Label)().Where(Function(l) {"店舗番号:", "端末番号:", "担当者:", "山田太郎"}.Contains(l.Text)).ToList()

        Assert.Equal(12, frm.CntFP.Controls.OfType(Of Button)().Count(Function(b) rctFP.Contains(b.Bounds)))
        Assert.Equal(4, lstRow.Count)
        For Each l As Label In lstRow
            Dim rct As Rectangle = l.Bounds
            Assert.True(frm.CntHP.ClientRectangle.Contains(rct), l.Text)
            ' Offsetting by the panel's location moves the label into the panel's parent
            ' coordinates, where the check compares it with the three labels below.
            rct.Offset(frm.CntHP.Location)
            Assert.False({frm.lblPrnTitle, frm.lblPrinter, frm.lbl処理区分}.Any(Function(c) c.Bounds.IntersectsWith(rct)), l.Text)
        Next
        frm.Close()
    End Sub

End Class
