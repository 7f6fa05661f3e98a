'=====================================================================================
' 共通関数 : 数値変換・端数処理・バイト数カット・消費税・マスター一覧・プリンター・カレンダー
'=====================================================================================
Module modMyTool

#Region "共通宣言"
    'Ｆキー番号 (パネル 1..24)
    Public Const F1_終了 As Integer = 1
    ''' <summary>
    ''' These constants are function-key panel slot numbers, passed for example to cntsubFP_Focus to
    ''' move to a key.
    ''' </summary>
    Public Const F3_取消 As Integer = 3
    Public Const F5_前検索 As Integer = 5
    Public Const F6_新規 As Integer = 6
    Public Const F7_変更及参照 As Integer = 7
    Public Const F8_削除 As Integer = 8
    Public Const F9_印刷 As Integer = 9
    Public Const F11_検索 As Integer = 11
    Public Const F12_実行 As Integer = 12
    Public Const F13_担当者 As Integer = 13
    Public Const F15_印刷済解除 As Integer = 15
    Public Const F17_設定 As Integer = 17
    Public Const F24_実行表示 As Integer = 24

    'マスター一覧 (列 CD, NM : コンボと同じ並び)
    Public gdtbTENPO As DataTable = Nothing     '店舗
    ''' <summary>
    ''' Each table stays Nothing until its subMF_Index_Get_* loader runs. A Nothing query result
    ''' leaves an empty table instead.
    ''' </summary>
    Public gdtbSIIRE As DataTable = Nothing     '仕入先
    Public gdtbTANTO As DataTable = Nothing     '担当者
    Public gdtbBUMON As DataTable = Nothing     '部門
    Public gdtbMAKER As DataTable = Nothing     'メーカー
    ''' <summary>
    ''' The other-name tables are loaded through subMF_Index_Get_その他名, where SUB is aliased to CD so
    ''' lookups work the same way.
    ''' </summary>
    Public gdtb季節 As DataTable = Nothing      '季節 (その他名称 3)
    Public gdtbSIZE As DataTable = Nothing      'サイズ (その他名称 6)
    Public gdtbColor As DataTable = Nothing     'カラー (その他名称 8)
    Public gdtbCM As DataTable = Nothing        'コメント (その他名称 98)

    'カレンダー画面 (subShowCalendar が初回に作る)
    Public mFrmMCalender As frmMCalender = Nothing
#End Region

#Region "数値・文字列"
    ''' <summary>
    ''' テキストの数値 (日付 2024/01/31 → 20240131、金額 11,300 → 11300)。空白・数値以外は 0
    ''' </summary>
    Public Function fncCheck_CLng(ByVal strText As String) As Long
        ' Slashes are removed, then the text is parsed in invariant Number style, which allows a
        ' sign, thousands commas and a decimal point. Fix truncates toward zero, so "-3.7" gives
        ' -3 and "abc" gives 0.
        Dim decVal As Decimal
        If Decimal.TryParse(Replace(strText, "/", ""), Globalization.NumberStyles.Number, _
                            Globalization.CultureInfo.InvariantCulture, decVal) Then Return CLng(Fix(decVal))
        Return 0
    End Function

    ''' <summary>fncCheck_CLng の Integer 版</summary>
    Public Function fncCheck_CInt(ByVal strText As String) As Integer
        ' Results beyond Integer range make CInt throw an OverflowException.
        Return CInt(fncCheck_CLng(strText))
    End Function

    ''' <summary>
    ''' 端数処理 : intMode 0 切捨て、1 四捨五入、2 切上げ (符号は保ったまま絶対値で処理)
    ''' </summary>
    Public Function fncRound(ByVal decValue As Decimal, ByVal intKeta As Integer, ByVal intMode As Integer) As Decimal
        ' The value is scaled to whole units first: 123.456 with intKeta 2 and mode 1 becomes
        ' 12345.6, rounds to 12346, and returns 123.46.
        Dim decP As Decimal = CDec(10 ^ intKeta)
        Dim decAbs As Decimal = Math.Abs(decValue) * decP
        Select Case intMode
            Case 1
                decAbs = Math.Floor(decAbs + 0.5D)
            Case 2
                decAbs = Math.Ceiling(decAbs)
            Case Else
                decAbs = Math.Floor(decAbs)
        End Select
        ' Rounding works on the absolute value, so -2.5 in mode 1 gives -3 and -2.1 in mode 2
        ' gives -3, both away from zero.
        Return Math.Sign(decValue) * decAbs / decP
    End Function

    ''' <summary>Shift_JIS で intByte バイト以内に切り詰める (全角文字は途中で切らない)</summary>
    Public Function fncTrimByteSize(ByVal strText As String, ByVal intByte As Integer) As String
        ' Whole characters are dropped from the end until the Shift_JIS byte count fits, so "あいう"
        ' (6 bytes) with intByte 5 becomes "あい" (4 bytes). A Nothing argument compares equal to ""
        ' and returns "".
        Dim objEnc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
        If strText = "" Then Return ""
        Do While objEnc.GetByteCount(strText) > intByte
            strText = strText.Substring(0, strText.Length - 1)
        Loop
        Return strText
    End Function
#End Region

#Region "消費税"
    ''' <summary>税抜額 + 消費税 (税率マスター、端数は intHasu で処理)</summary>
    Public Function fncGet税込額(ByVal decKingaku As Decimal, ByVal intHasu As Integer, ByVal intBumon As Integer) As Decimal
        ' The rate is looked up per company and department. 1234 at rate 8 in mode 0 adds
        ' Floor(98.72) = 98, giving 1332.
        Dim decTAX As Decimal = gobjTaxmf.fncGetTAX(gintIni会社, intBumon)
        Return decKingaku + fncRound(decKingaku * decTAX / 100, 0, intHasu)
    End Function

    ''' <summary>税込額 − 内消費税 (税率マスター、端数は intHasu で処理)</summary>
    Public Function fncGet税抜額(ByVal decKingaku As Decimal, ByVal intHasu As Integer, ByVal intBumon As Integer) As Decimal
        Dim decTAX As Decimal = gobjTaxmf.fncGetTAX(gintIni会社, intBumon)
        ' This removes the tax contained in a tax-inclusive amount. 1000 at rate 10 holds 90.909…,
        ' which mode 0 rounds to 90 (result 910) and mode 1 rounds to 91 (result 909).
        Return decKingaku - fncRound(decKingaku * decTAX / (100 + decTAX), 0, intHasu)
    End Function
#End Region

#Region "マスター一覧"
    ''' <summary>一覧表 (列 CD, NM) の CD = コードの名称。無い時・表が未読込の時は "未登録"</summary>
    Public Function fncGetNM_MyTable(ByVal dtb As DataTable, ByVal objCD As Object) As String
        ' The code goes through fncCheck_CLng, so "00042", "42" and 42 all match CD 42, and
        ' Nothing matches CD 0. The first matching row wins.
        Dim lngCD As Long = fncCheck_CLng(Convert.ToString(objCD))
        If dtb Is Nothing Then Return "未登録"
        For Each row As DataRow In dtb.Rows
            If CLng(row("CD")) = lngCD Then Return row("NM").ToString
        Next
        Return "未登録"
    End Function

    Public Sub subMF_Index_Get_Tenpo(ByVal cbo As ComboBox)
        gdtbTENPO = fncMF_Load(cbo, gobjTenpo, "SELECT CD, NM FROM TENPO WHERE KAISYA = :KAISYA ORDER BY CD", ":KAISYA", gintIni会社)
    End Sub

    Public Sub subMF_Index_Get_Siire(ByVal cbo As ComboBox)
        gdtbSIIRE = fncMF_Load(cbo, gobjSiire, "SELECT CD, NM FROM SIIRE WHERE KAISYA = :KAISYA ORDER BY CD", ":KAISYA", gintIni会社)
    End Sub

    Public Sub subMF_Index_Get_Tanto(ByVal cbo As ComboBox)
        gdtbTANTO = fncMF_Load(cbo, gobjTanto, "SELECT CD, NM FROM TANTO WHERE KAISYA = :KAISYA ORDER BY CD", ":KAISYA", gintIni会社)
    End Sub

    Public Sub subMF_Index_Get_Bumon(ByVal cbo As ComboBox)
        gdtbBUMON = fncMF_Load(cbo, gobjBumon, "SELECT CD, NM FROM BUMON WHERE KAISYA = :KAISYA ORDER BY CD", ":KAISYA", gintIni会社)
    End Sub

    Public Sub subMF_Index_Get_Maker(ByVal cbo As ComboBox)
        gdtbMAKER = fncMF_Load(cbo, gobjMaker, "SELECT CD, NM FROM MAKER WHERE KAISYA = :KAISYA ORDER BY CD", ":KAISYA", gintIni会社)
    End Sub

    ''' <summary>その他名称 (MAIN = intMain) の一覧を dtb へ (SUB を CD として)</summary>
    Public Sub subMF_Index_Get_その他名(ByRef dtb As DataTable, ByVal intMain As Integer, ByVal cbo As ComboBox)
        ' ByRef lets the caller pass a global, such as gdtb季節, and have it replaced by the new
        ' table.
        dtb = fncMF_Load(cbo, gobjSName, "SELECT SUB AS CD, NM FROM SNAME WHERE KAISYA = :KAISYA AND MAIN = :MAIN ORDER BY SUB", _
                         ":KAISYA", gintIni会社, ":MAIN", intMain)
    End Sub

    ''' <summary>一覧を読み (エラー時は空の表)、コンボがあれば同じ並びで "コード 名称" を詰める</summary>
    Private Function fncMF_Load(ByVal cbo As ComboBox, ByVal objMF As mclsMasterBase, ByVal strSQL As String, _
                                ByVal ParamArray objPrm() As Object) As DataTable
        ' Callers pass parameter names and values in pairs. Combo items are added in table row
        ' order, so combo index i corresponds to row i.
        Dim dtb As DataTable = objMF.fncSelect(strSQL, objPrm)
        If dtb Is Nothing Then dtb = New DataTable
        If cbo IsNot Nothing Then
            cbo.Items.Clear()
            For Each row As DataRow In dtb.Rows
                cbo.Items.Add(row("CD").ToString & " " & row("NM").ToString)
            Next
        End If
        Return dtb
    End Function
#End Region

#Region "プリンター・カレンダー"
    ''' <summary>画面定義のプリンターがあればその名前、無い (空白・未インストール) 時は通常使うプリンター名</summary>
    Public Function fncCheckPrinter(ByVal strPrinter As String) As String
        ' An empty name, or one not found among the installed printers, falls back to the default
        ' printer, which a new PrinterSettings reports.
        If strPrinter <> "" Then
            For Each strName As String In System.Drawing.Printing.PrinterSettings.InstalledPrinters
                If strName = strPrinter Then Return strName
            Next
        End If
        Return New System.Drawing.Printing.PrinterSettings().PrinterName
    End Function

    ''' <summary>カレンダーで日付を選び yyyy/MM/dd でテキストへ。選択時 mFrmMCalender.mblnOutFlag = True</summary>
    Public Sub subShowCalendar(ByVal txtDate As TextBox)
        Dim dteDate As Date
        ' The text goes through fncCheck_CLng, so "2024/01/31" becomes 20240131 and parses. An
        ' empty or impossible date such as 20241301 falls back to today.
        If Not Date.TryParseExact(fncCheck_CLng(txtDate.Text).ToString, "yyyyMMdd", Globalization.CultureInfo.InvariantCulture, _
                                  Globalization.DateTimeStyles.None, dteDate) Then dteDate = Date.Today
        ' One calendar form is created on first use and then reused, which is why its flag and
        ' result are reset before each show.
        If mFrmMCalender Is Nothing Then mFrmMCalender = New frmMCalender
        With mFrmMCalender
            .mblnOutFlag = False
            .DialogResult = DialogResult.None                   'Mono の ShowDialog は前回の結果を残す
            .mcalDate.SetDate(dteDate)
            .ActiveControl = .mcalDate                          '開くたびにカレンダーへフォーカス (キー操作で日付を選ぶ)
            If .ShowDialog() = DialogResult.OK Then
                txtDate.Text = .mcalDate.SelectionStart.ToString("yyyy/MM/dd")
                .mblnOutFlag = True
            End If
        End With
    End Sub
#End Region

End Module

''' <summary>
''' 日付選択カレンダー (OK で選択、キャンセルで取消)
''' </summary>
Public Class frmMCalender
    Inherits Form

    Public mblnOutFlag As Boolean = False       'True:日付選択 False:キャンセル
    Friend mcalDate As New MonthCalendar

    Public Sub New()
        Dim btnOK As New Button
        Dim btnCancel As New Button
        Me.Text = "カレンダー"
        Me.Font = New Font("ＭＳ ゴシック", 10)      '端数の付くポイント数 (既定 8.25) では Mono が日付・ボタンの文字を描かない
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
        mcalDate.MaxSelectionCount = 1
        mcalDate.Location = New Point(8, 8)
        btnOK.Text = "OK"
        btnOK.DialogResult = DialogResult.OK
        btnCancel.Text = "キャンセル"
        btnCancel.DialogResult = DialogResult.Cancel
        ' Enter triggers OK and Escape triggers Cancel, and each button's DialogResult closes the
        ' modal form with that result.
        Me.AcceptButton = btnOK
        Me.CancelButton = btnCancel
        Me.Controls.AddRange(New Control() {mcalDate, btnOK, btnCancel})
        ' The form size follows the calendar's own size, with 8 px side margins and room below for
        ' the buttons.
        Me.ClientSize = New Size(mcalDate.Width + 16, mcalDate.Height + 48)
        ' Both 80 px buttons are right-aligned: OK spans W-176 to W-96 and Cancel spans W-88 to
        ' W-8, leaving 8 px gaps.
        btnOK.Location = New Point(Me.ClientSize.Width - 176, mcalDate.Bottom + 8)
        btnCancel.Location = New Point(Me.ClientSize.Width - 88, mcalDate.Bottom + 8)
        btnOK.Width = 80
        btnCancel.Width = 80
    End Sub
End Class
