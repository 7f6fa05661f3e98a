Imports System.Reflection
Imports System.Xml.Linq

''' <summary>担当者・マスター参照・カレンダー・取消終了のテスト共通: 一覧・カレンダー画面への応答、初期設定ファイルの書き換え</summary>
Public MustInherit Class DialogSteps

    ''' <summary>マスター一覧（種類 intMaster）でコード lngCD の行を Enter で選ぶ。0 は取消</summary>
    Protected Shared Sub AnswerPick(ByVal intMaster As Integer, ByVal lngCD As Long)
        ' The picker's grid is reached through frmPickList's non-public dgvList property by
        ' reflection. The assertion checks that the list was opened for the expected master kind.
        AnswerForm(Of frmMASTER_GET.mfrmMASTER_GET)(
            Sub(f)
                Dim dgv As DataGridView = CType(GetType(frmPickList).GetProperty("dgvList", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), DataGridView)
                Assert.Equal(intMaster, f.mintInMaster)
                ' Both statements after Then belong to the single-line If, so a code of 0 presses
                ' Escape and returns without touching the grid.
                If lngCD = 0 Then KeyIn(Keys.Escape) : Return
                ' First throws when no row has code lngCD in column 0, so the code must be in the
                ' master list.
                dgv.CurrentCell = dgv.Rows.Cast(Of DataGridViewRow)().First(Function(r) CLng(r.Cells(0).Value) = lngCD).Cells(0)
                KeyIn(Keys.Enter)
            End Sub)
    End Sub

    ''' <summary>カレンダーの開いた日を lstOpened へ。dte を選んで OK、Nothing なら取消</summary>
    Protected Shared Sub AnswerCalendar(ByVal dte As Date?, Optional ByVal lstOpened As List(Of Date) = Nothing)
        AnswerForm(Of frmMCalender)(
            Sub(f)
                ' SelectionStart is read before SetDate, so the list records the date the calendar
                ' opened on.
                If lstOpened IsNot Nothing Then lstOpened.Add(f.mcalDate.SelectionStart)
                If dte.HasValue Then f.mcalDate.SetDate(dte.Value)
                ' Setting DialogResult closes the modal calendar directly: OK with the chosen
                ' date, or Cancel without one.
                f.DialogResult = If(dte.HasValue, DialogResult.OK, DialogResult.Cancel)
            End Sub)
    End Sub

    ''' <summary>カレンダーに keys を打つ</summary>
    Protected Shared Sub AnswerCalendarKeys(ByVal ParamArray keys() As Keys)
        ' Each key goes, in the order given, to whichever control has focus inside the calendar.
        AnswerForm(Of frmMCalender)(Sub(f) Array.ForEach(keys, AddressOf KeyIn))
    End Sub

    ''' <summary>初期設定ファイルの要素 strName を strValue に書き換える</summary>
    Protected Shared Sub SetIni(ByVal strName As String, ByVal strValue As String)
        ' The element must already exist; callers back up the ini bytes and write them back in
        ' Finally.
        Dim doc As XDocument = XDocument.Load(gstrIni)
        doc.Root.Element(strName).Value = strValue
        doc.Save(gstrIni)
    End Sub

End Class

''' <summary>担当者（F13 = Shift+F1、起動時の未登録担当者）</summary>
Public Class StaffTests
    Inherits DialogSteps

    ''' <summary>
    ''' Kind 14 is the staff list. Picking code 2 and passing its password changes both the header
    ''' and glngIni担当者, and no message is shown.
    ''' </summary>
    <Fact>
    Public Sub ShiftF1PicksAStaffWithPasswordAndUpdatesTheHeader()
        Dim bytIni() As Byte = IO.File.ReadAllBytes(gstrIni)
        Try
            Dim frm As frmMT0327 = OpenMain()
            AnswerPick(14, 2)
            AnswerPassword("1234")
            PressShifted(frm, Keys.F1)

            ' Header slots 8 and 9 hold the staff code padded to five digits and the staff name.
            Assert.Equal({"00002", "佐藤花子"}, {frm.CntHP.mcntHP_NAME(8), frm.CntHP.mcntHP_NAME(9)})
            Assert.Equal(2, glngIni担当者)
            Assert.Empty(glstMessages)
            frm.Close()
        Finally
            IO.File.WriteAllBytes(gstrIni, bytIni)
        End Try
    End Sub

    <Fact>
    Public Sub UnknownStaffAtStartOrAWrongPasswordReopensTheLookup()
        Dim bytIni() As Byte = IO.File.ReadAllBytes(gstrIni)
        Try
            SetIni("Xml担当者", "99")
            ' The value is reset to 0 so the next assertion proves the start-up lookup was opened
            ' with kind 14.
            gFrmMs_Get.mintInMaster = 0
            ' No answer is queued, so the timer cancels the start-up list as an unexpected modal.
            Dim frm As frmMT0327 = OpenMain()                '起動時の一覧は取消される
            Assert.Equal(14, gFrmMs_Get.mintInMaster)
            ' The unknown code is shown as typed, without padding.
            Assert.Equal({"99", "担当者未登録"}, {frm.CntHP.mcntHP_NAME(8), frm.CntHP.mcntHP_NAME(9)})

            AnswerPick(14, 2)
            ' The answers run in this order: the list picks 2, the password is wrong, OK closes
            ' the message, and then the reopened list picks 1.
            AnswerPassword("1111")
            AnswerMessage(DialogResult.OK)
            AnswerPick(14, 1)                               'パスワード違いの後にもう一度一覧
            PressShifted(frm, Keys.F1)

            Assert.Equal({"パスワードが違います。担当者入力できません"}, glstMessages)
            Assert.Equal({"00001", "山田太郎"}, {frm.CntHP.mcntHP_NAME(8), frm.CntHP.mcntHP_NAME(9)})
            Assert.Equal(1, glngIni担当者)
            frm.Close()
        Finally
            IO.File.WriteAllBytes(gstrIni, bytIni)
        End Try
    End Sub

End Class

''' <summary>マスター参照（Home・ダブルクリック → frmMASTER_GET、コンボ選択）</summary>
Public Class LookupTests
    Inherits DialogSteps

    ''' <summary>
    ''' Home on the store box opens kind 3 and a double-click on the supplier box opens kind 8. A
    ''' committed combo selection fills the staff code and name.
    ''' </summary>
    <Fact>
    Public Sub HomeDoubleClickOrComboFillCodeAndName()
        Dim frm As frmMT0327 = OpenMain()

        AnswerPick(3, 2)
        Press(frm.txtTenpo, Keys.Home)
        AnswerPick(8, 102)
        CallProtected(frm.txtSiire, "OnDoubleClick", EventArgs.Empty)
        frm.cboTanto.SelectedIndex = 1
        ' Setting SelectedIndex from code does not raise SelectionChangeCommitted, so that event
        ' is raised by hand as a user's choice would raise it.
        CallProtected(frm.cboTanto, "OnSelectionChangeCommitted", EventArgs.Empty)

        Assert.Equal({"2", "二号店"}, {frm.txtTenpo.Text, frm.lblTenpoNM.Text})
        ' Supplier 102 also sets lblSOUGAKU.
        Assert.Equal({"102", "内税物産", "内税"}, {frm.txtSiire.Text, frm.lblSiireNM.Text, frm.lblSOUGAKU.Text})
        Assert.Equal({"2", "佐藤花子"}, {frm.txtTanto.Text, frm.lblTantoNM.Text})
        frm.Close()
    End Sub

    ''' <summary>
    ''' Cancelling keeps the typed codes with 未登録 names, and the slip number's Enter refuses each
    ''' unknown code in turn.
    ''' </summary>
    <Fact>
    Public Sub CancelledLookupShowsTheTypedCodesNameAndUnknownCodesAreRefused()
        Dim frm As frmMT0327 = OpenMain()

        frm.txtTenpo.Text = "999"
        AnswerPick(3, 0)
        Press(frm.txtTenpo, Keys.Home)
        frm.txtSiire.Text = "555"
        AnswerPick(8, 0)
        CallProtected(frm.txtSiire, "OnDoubleClick", EventArgs.Empty)
        Assert.Equal({"999", "未登録", "555", "未登録"}, {frm.txtTenpo.Text, frm.lblTenpoNM.Text, frm.txtSiire.Text, frm.lblSiireNM.Text})

        ' Each refusal opens one message. The codes are corrected one per round, so the three
        ' messages arrive in store, supplier, staff order.
        AnswerMessage(DialogResult.OK)
        Enter(frm.txtDenp, "77")
        frm.txtTenpo.Text = "1"
        AnswerMessage(DialogResult.OK)
        Enter(frm.txtDenp, "77")
        frm.txtSiire.Text = "101"
        frm.txtTanto.Text = "99"
        AnswerMessage(DialogResult.OK)
        Enter(frm.txtDenp, "77")
        frm.txtTanto.Text = "1"
        ' With all codes known no message opens, so no answer is queued here.
        Enter(frm.txtDenp, "77")

        Assert.Equal({"店舗番号の登録がありません", "仕入先の登録がありません", "担当者番号の登録がありません"}, glstMessages)
        Assert.True(frm.txtUnsou.Enabled)                   '全て登録済みなら明細入力へ進む
        frm.Close()
    End Sub

End Class

''' <summary>カレンダー（Home・ダブルクリック・項目名クリック）</summary>
Public Class CalendarTests
    Inherits DialogSteps

    ''' <summary>
    ''' The calendar opens from Home on the txtSDate box and from a click on the lblDDate label;
    ''' both write the picked date as yyyy/MM/dd.
    ''' </summary>
    <Fact>
    Public Sub HomeOrLabelClickWritesThePickedDate()
        Dim frm As frmMT0327 = OpenMain()

        AnswerCalendarKeys(Keys.Right, Keys.Enter)                          'キーで翌日
        Press(frm.txtSDate, Keys.Home)
        AnswerCalendarKeys(Keys.Right, Keys.Right, Keys.Enter)              '２度目もキーで
        CallProtected(frm.lblDDate, "OnClick", EventArgs.Empty)

        Assert.Equal({Today.AddDays(1).ToString("yyyy/MM/dd"), Today.AddDays(2).ToString("yyyy/MM/dd")}, {frm.txtSDate.Text, frm.txtDDate.Text})
        Assert.Empty(glstMessages)
        frm.Close()
    End Sub

    <Fact>
    Public Sub CalendarOpensOnTheBoxDateOrTodayAndCancelLeavesTheBox()
        Dim frm As frmMT0327 = OpenMain()
        Dim lstOpened As New List(Of Date)

        ' The calendar must open on the box's date, and an empty box makes it open on today.
        frm.txtDDate.Text = "2026/02/03"
        AnswerCalendar(Nothing, lstOpened)
        Press(frm.txtDDate, Keys.Home)
        ' Cancel leaves mblnOutFlag False and the box unchanged.
        Assert.False(mFrmMCalender.mblnOutFlag)
        frm.txtSDate.Text = ""
        AnswerCalendar(Nothing, lstOpened)
        CallProtected(frm.txtSDate, "OnDoubleClick", EventArgs.Empty)

        Assert.Equal({#2/3/2026#, Today}, lstOpened)
        Assert.Equal({"2026/02/03", ""}, {frm.txtDDate.Text, frm.txtSDate.Text})
        frm.Close()
    End Sub

End Class

''' <summary>取消・終了（F3 / F1）</summary>
Public Class CancelEndTests
    Inherits DialogSteps

    ''' <summary>
    ''' Xml処理店舗 fixes the store: the store box is disabled at start, and F3 puts the same store
    ''' back.
    ''' </summary>
    <Fact>
    Public Sub ProcessingStoreStaysInTheLockedStoreBoxAtStartAndAfterF3()
        Dim bytIni() As Byte = IO.File.ReadAllBytes(gstrIni)
        Try
            SetIni("Xml処理店舗", "2")
            Dim frm As frmMT0327 = OpenMain()
            Assert.Equal({"2", "二号店", "False"}, {frm.txtTenpo.Text, frm.lblTenpoNM.Text, frm.txtTenpo.Enabled.ToString})
            Press(frm, Keys.F3)
            Assert.Equal({"2", "二号店"}, {frm.txtTenpo.Text, frm.lblTenpoNM.Text})
            frm.Close()
        Finally
            IO.File.WriteAllBytes(gstrIni, bytIni)
        End Try
    End Sub

    ''' <summary>
    ''' F3 empties the slip and header fields but restores store 1 and today's date. F1 closes the
    ''' form and writes the staff and level back into the ini file.
    ''' </summary>
    <Fact>
    Public Sub F3ClearsTheScreenAndF1ClosesWritingTheSettingsBack()
        Dim bytIni() As Byte = IO.File.ReadAllBytes(gstrIni)
        Try
            SetIni("Xml担当Level", "5")                     '起動時に担当者マスターのレベル 9 になる
            Dim frm As frmMT0327 = OpenMain()
            Enter(frm.txtH_Denp, "5001")
            frm.txtBiko.Text = "メモ"
            Assert.Equal(3, frm.mrsMEISAI.MaxMRows)

            Press(frm, Keys.F3)
            Assert.Equal(0, frm.mrsMEISAI.MaxMRows)
            Assert.Equal({"", "", "", "1", Today.ToString("yyyy/MM/dd")}, {frm.txtH_Denp.Text, frm.txtSiire.Text, frm.txtBiko.Text, frm.txtTenpo.Text, frm.txtSDate.Text})

            Press(frm, Keys.F1)
            Assert.True(frm.IsDisposed)
            Dim xml As XElement = XDocument.Load(gstrIni).Root
            ' Level 9 is written back, not the 5 that was set before start.
            Assert.Equal({"1", "9"}, {xml.Element("Xml担当者").Value, xml.Element("Xml担当Level").Value})
        Finally
            IO.File.WriteAllBytes(gstrIni, bytIni)
        End Try
    End Sub

    ''' <summary>
    ''' While a slip is being entered, F12 stays enabled and F1 does nothing. After F3, F1 closes
    ''' the form, so no Close call is needed here.
    ''' </summary>
    <Fact>
    Public Sub F1IsIgnoredWhileASlipIsBeingEnteredUntilF3()
        Dim frm As frmMT0327 = OpenMain()
        Enter(frm.txtH_Denp, "5001")
        Enter(frm.txtDenp, "77")

        Press(frm, Keys.F1)
        Assert.False(frm.IsDisposed)
        Assert.True(frm.CntFP.mcntFPintF_FUNC(F12_実行))
        Press(frm, Keys.F3)
        Press(frm, Keys.F1)
        Assert.True(frm.IsDisposed)
        Assert.Empty(glstMessages)
    End Sub

End Class
