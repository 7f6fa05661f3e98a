' Runs a purchase-slip entry screen. Load prepares the shared database object, reads the screen
' definition, builds the panels and decides the remote (ASP) mode; Shown then reads the masters in
' subInitDB and resets the screen. Every function key, whether pressed or clicked, ends in
' CntFP_cntFkey_Down, which switches genmMode between new, change and delete, or prints, searches,
' executes or opens the settings dialog. The mblnFkeyUse array holds which keys are available and
' is only shown on the panel after subFkey_Function copies it there. FormClosed writes the
' operator settings back and closes the connection if it was closed when the form loaded.
Imports NnsTextBox
' ********************************************************************************
'　クラス名　　：frmMT0327
'　処理概要　　：仕入伝票入力　本体部
'　作成日付　  ：2010/03/05
'　備考　　　　：店舗間返品の為に１明細行複数店舗在庫更新対応
'　修正日付　  ：
'　修動内容　　：
'*********************************************************************************
Partial Public Class frmMT0327

    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Start values 880 and 930; no method below reassigns them.
    ''' </summary>
    Private mintPosX1_mrsTAG As Integer = 880    'fncMultiMake用
    Private mintPosX2_mrsTAG As Integer = 930    'fncMultiMake用


    ''' <summary>
    '''  伝票入力画面の部品定義とファンクションボタンの表示文字列を設定
    ''' </summary>
    ''' <remarks>システムオープン時に一度だけ呼び出し</remarks>
    Public Sub New()
        ' InitializeComponent must run before the other constructors chain here, so every control
        ' exists before gobjCommDB or anything else is touched.
        MyBase.New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub
    ''' <summary>
    ''' MG0010からの呼び出し
    ''' </summary>
    ''' <param name="strArg"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal strArg As String)
        ' strArg is accepted but not used; this behaves exactly like the parameterless
        ' constructor.
        Call Me.New()

    End Sub

    ''' <summary>
    '''  MG0010からの呼び出し
    ''' </summary>
    ''' <param name="objCommDB"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal objCommDB As clsCommDB.mclsCommDB)
        ' Controls are built first, then the caller's shared object is stored, so Load finds
        ' gobjCommDB set and does not create its own.
        Call Me.New()

        gobjCommDB = objCommDB
    End Sub

    ''' <summary>
    ''' Same as the single-argument overload; strArg is ignored.
    ''' </summary>
    Public Sub New(ByVal objCommDB As clsCommDB.mclsCommDB, ByVal strArg As String)
        Call Me.New()

        gobjCommDB = objCommDB
    End Sub


    '===============================================================================
    ' 機能      : フォームロードイベント
    ' 返り値    : なし
    ' 機能説明  : フォームインスタンス変数化
    ' 備考      : 
    '===============================================================================
    Private Sub frmMT0327_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The version shown to the user comes from this assembly's ProductVersion.
        gstrVER = "Ver " & ProductVersion
        '共通クラスがインスタンスされていない場合は自身のインスタンスを設定します

        If gobjCommDB Is Nothing Then gobjCommDB = New clsCommDB.mclsCommDB()
        ' The connection state is captured before any work here. FormClosed closes the connection
        ' only if it was Closed at this point, so a connection the caller already had open is left
        ' open.
        mIniCnnState = gobjCommDB.mcnnMate.State

        '処理区分初期化
        genmMode = 処理Mode.新規       '新規モード
        ' End stops the whole application, not just this form, and none of the remaining setup
        ' runs.
        If fncStartMain() = False Then
            End
        End If

        '画面定義書き込み
        subXml_画面定義_Read()

        'ヘッダパネル初期化
        subInit_HeadPanel()

        'ファンクションパネルとキーコントロール初期化
        subInit_FuncPanel(mblnFkeyUse)

        'グリッド・プロパティー定義
        subSet_MrsPropaty()

        ' Any nonzero setting makes the total box editable; with 0 it keeps its designer setting.
        If gintIni合計検証 <> 0 Then
            txtGoukei.ReadOnly = False
        End If

        '画面初期クリア
        sub画面初期化(True)
        ' This is cleared after the True reset above and decided before Shown runs subInitDB,
        ' which reads it to choose the layout path and whether to show the printer.
        mblnModeASP = False

        ' The version of clsCommDB.dll in the application folder decides whether ASP mode is
        ' possible.
        Dim objFileVersionInfo As System.Diagnostics.FileVersionInfo
        objFileVersionInfo = System.Diagnostics.FileVersionInfo.GetVersionInfo(gstrAPL_PATH & "\clsCommDB.dll")
        If Val(objFileVersionInfo.ProductVersion.Replace(".", "")) >= 2050 Then
            ' ASP mode needs both the version test above and a system type of 1.
            If gobjCommDB.gintSYS_TYPE = 1 Then
                mblnModeASP = True
            End If
        End If

    End Sub

    '===============================================================================
    ' 機能      : フォーム表示イベント
    ' 返り値    : なし
    ' 機能説明  : 
    ' 備考      : 
    '===============================================================================
    Private Sub frmMT0327_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown

        ' The panel and status bar are drawn and the form is repainted before the master read, so
        ' the screen is visible while subInitDB works.
        subFkey_Function()

        'ステータスバー・セット＆表示
        CntHP.mcntHP_Disp()
        Me.Refresh()

        'マスター・テーブルの読込 & CMB等にセット 
        subInitDB()

    End Sub


    '===============================================================================
    '機能：フォーム クローズイベント 
    '
    '引数：なし
    '
    '機能説明：グリッドのXML出力とインスタンスの開放
    '===============================================================================
    Private Sub frmMT0327_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        ' The current operator, level and last CSV path go back into the shared XML settings
        ' before psb共通終了 runs.
        gobjCommDB.Xml初期設定.Xml担当者 = glngIni担当者.ToString
        gobjCommDB.Xml初期設定.Xml担当Level = Format(gintIni担当Level, "0")
        gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast = gstrIniCSV_WRITE_PATHLast
        gobjCommDB.psb共通終了() 'ADD 2020/07/01 Xml名称変更対応

        ' The connection is closed only if it was already closed when the form loaded, so this
        ' form does not leave open a connection it opened itself.
        If mIniCnnState = ConnectionState.Closed Then
            gobjCommDB.mcnnMate.Close()
        End If
    End Sub

    ''' ************************************************************************************
    ''' <summary>
    ''' 各種マスターを内部変数に読み込み
    ''' </summary>
    ''' <remarks></remarks>
    ''' ************************************************************************************
    Private Sub subInitDB()
        Dim strErrMsg As String
        Dim intIndex As Integer
        Dim strLayOutPath As String

        ' This is the default layout folder; ASP mode replaces it below.
        strLayOutPath = System.Windows.Forms.Application.StartupPath & "\Label"
        ' The wait message is put on the panel and repainted before fncInitDB runs, so it shows
        ' during the read.
        CntFP.mcntFPstrMsg = " 初期情報を取得中・・・  しばらくお待ち下さい"
        CntFP.cntsubFP_Disp(5)
        CntFP.Refresh()

        ' fncInitDB returns an empty string on success; any other text is the error to show.
        strErrMsg = fncInitDB()

        ' On error the form closes and the method returns, so no combo, grid or focus setup
        ' happens.
        If strErrMsg <> "" Then
            MessageBox.Show(strErrMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Me.Close()
            Exit Sub
        Else

            ' With Jan1Type 1, the supplier code is limited to three digits and a maximum value of
            ' 999.
            If gintJan1Type = 1 Then
                Me.txtSiire.MaxLength = 3
                Me.txtSiire.NnsMaxValue = 999
            End If


            subMF_Index_Get_Tenpo(cboTenpo)
            subMF_Index_Get_Siire(cboSiire)
            subMF_Index_Get_Tanto(cboTanto)


            '部門 
            Dim cboBumon As ComboBox = Nothing

            ' These combo variables are locals set to Nothing and are not used again in this
            ' method after the call.
            subMF_Index_Get_Bumon(cboBumon)

            'メーカー
            Dim cboMaker As ComboBox = Nothing

            subMF_Index_Get_Maker(cboMaker)

            '季節
            intIndex = 3
            Dim cboKisetu As ComboBox = Nothing
            ' intIndex is reused; each call gets the value set just before it, together with its
            ' own data table and a local combo.
            subMF_Index_Get_その他名(gdtb季節, intIndex, cboKisetu)

            ' Color and size names are loaded only when their name-type flag is False.
            If gblnColorNameType = False Then
                'カラー名称
                intIndex = 8
                Dim cboColor As ComboBox = Nothing
                subMF_Index_Get_その他名(gdtbColor, intIndex, cboColor)
            End If

            If gblnSizeNameType = False Then
                'サイズ名称
                intIndex = 6
                Dim cboSIZE As ComboBox = Nothing
                subMF_Index_Get_その他名(gdtbSIZE, intIndex, cboSIZE)
            End If

            ' 20130927 CM区分
            intIndex = 98
            Dim cboCMkbn As ComboBox = Nothing
            subMF_Index_Get_その他名(gdtbCM, intIndex, cboCMkbn)


            If mblnModeASP Then
                ' In ASP mode the label layouts come from this fixed UNC path instead of the
                ' startup folder.
                strLayOutPath = "\\tsclient\c\MATE\Label"
            End If
            'レイアウト一覧ファイルを取得
            glstLayOut.Clear()
            ' The list is cleared first so a repeated load does not duplicate entries.
            Call SetLayoutFiles(strLayOutPath, glstLayOut)

            ' The printer label is filled only outside ASP mode.
            If mblnModeASP = False Then
                '印刷プリンタ名表示用
                lblPrinter.Text = fncCheckPrinter(mXml画面定義.XmlMyPrinter.Trim)
            End If

            '担当コード１〜１０を再セット
            subTANTO_Get(False)

            'ステータスバーに担当者名セット
            CntHP.mcntHP_NAME(8) = glngIni担当者.ToString
            ' The value in status slot 8 is set from glngIni担当者 just above. subTANTO_Get repeats
            ' while that value converts to zero or less, so the loop ends only when a call leaves
            ' a positive operator code there.
            Do While CLng(CntHP.mcntHP_NAME(8)) <= 0
                subTANTO_Get(False)
            Loop
            CntHP.mcntHP_Disp()


            '画面初期クリア
            sub画面初期化(False)
            pnlKey.Enabled = True

            ' A store-bound terminal is fixed to its processing store and the store controls are
            ' disabled. The head-office store starts on gintIni店舗 and stays editable.
            If gintIni処理店舗 <> C_本部店舗 Then
                Me.txtTenpo.Text = gintIni処理店舗.ToString
                txtTenpo.Enabled = False
                lblTenpoNM.Text = fncGetNM_MyTable(gdtbTENPO, gintIni処理店舗)
                cboTenpo.Enabled = False
                Me.lblTenpoCD.Enabled = False
            Else
                Me.txtTenpo.Text = gintIni店舗.ToString

                lblTenpoNM.Text = fncGetNM_MyTable(gdtbTENPO, gintIni店舗)
            End If

            ' The template is fetched, cell (5,0) gets a two-decimal editor, and the template is
            ' assigned back so the grid applies the change. For example, 1234.5 displays as
            ' 1,234.50.
            If gbln数量小数桁 Then

                Dim objRange As GrapeCity.Win.ElTabelle.Template
                Dim objEditor As GrapeCity.Win.ElTabelle.Editors.NumberEditor
                objRange = Me.mrsMEISAI.Template
                objEditor = New GrapeCity.Win.ElTabelle.Editors.NumberEditor
                objEditor.SpinOnKeys = False
                objEditor.Format = New GrapeCity.Win.ElTabelle.Editors.NumberFormat("###,###,##0.00", "", "", "-", "", "", "")
                objEditor.DisplayFormat = New GrapeCity.Win.ElTabelle.Editors.NumberFormat("###,###,##0.00", "", "", "-", "", "", "")
                objRange.Cells(5, 0).Editor = objEditor
                mrsMEISAI.Template = objRange
            End If

            ' A single two-decimal editor instance is shared by cells 7 and 8 in both template
            ' rows 0 and 1.
            If gbln原価小数桁 Then
                Dim objRange As GrapeCity.Win.ElTabelle.Template
                Dim objEditor As GrapeCity.Win.ElTabelle.Editors.NumberEditor
                objRange = Me.mrsMEISAI.Template
                objEditor = New GrapeCity.Win.ElTabelle.Editors.NumberEditor
                objEditor.SpinOnKeys = False
                objEditor.Format = New GrapeCity.Win.ElTabelle.Editors.NumberFormat("###,###,##0.00", "", "", "-", "", "", "")
                objEditor.DisplayFormat = New GrapeCity.Win.ElTabelle.Editors.NumberFormat("###,###,##0.00", "", "", "-", "", "", "")
                objRange.Cells(7, 0).Editor = objEditor
                objRange.Cells(7, 1).Editor = objEditor
                objRange.Cells(8, 0).Editor = objEditor
                objRange.Cells(8, 1).Editor = objEditor
                mrsMEISAI.Template = objRange
            End If


            ' Focus starts on txtH_Denp, and the cancel flag that sub画面初期化 left False is cleared
            ' again.
            Me.ActiveControl = txtH_Denp
            mblnChk_Cancel = False

            Me.Refresh()
        End If
    End Sub

    ''' ************************************************************************************
    ''' <summary>
    ''' ファンクションキーの表示処理
    ''' </summary>
    ''' <remarks></remarks>
    ''' ************************************************************************************
    Private Sub subFkey_Function()

        ' Flags 1 to C_MAX_Fkey are copied to the panel and the panel is redrawn in display mode
        ' 1; index 0 is not copied. Changing mblnFkeyUse has no visible effect until this runs.
        Dim intI As Integer     'ループ育成

        '使用可能なファンクションキーボタンのセット(台帳入力有)
        For intI = 1 To C_MAX_Fkey
            CntFP.mcntFPintF_FUNC(intI) = mblnFkeyUse(intI)
        Next

        'ファンクションキーパネル初期表示
        CntFP.cntsubFP_Disp(1)

    End Sub

    ' ********************************************************************************
    '　関数名　　：Sub 初期クリア
    '　処理概要　　：初期クリア
    '　パラメータ：blnKeyInit - キー情報の初期化 (True:する、False:しない)
    '　戻り値　　：なし
    '　備考　　　　：
    '*********************************************************************************
    Private Sub sub画面初期化(ByVal blnKeyInit As Boolean)

        ' mblnChk_Cancel is True for the whole reset and set False again at the end; no path
        ' leaves this method early.
        mblnChk_Cancel = True

        'キーコントロール初期クリア
        subInit_KeyControl(blnKeyInit)

        'グリット部初期クリア
        With Me
            ' All totals reset to "0", and freight and tax are left disabled until other code
            ' enables them.
            Me.txtUnsou.Text = "0"
            Me.txtUnsou.Enabled = False
            Me.lblTkosu.Text = "0"
            Me.txtGoukei.Text = "0"
            Me.lblTDkei.Text = "0"
            Me.lblTUkei.Text = "0"
            Me.txtTAX.Text = "0"

            Me.txtTAX.Enabled = False      'Add By (99/08/04) For 消費税計算モード変更
        End With

        '処理区分の再設定
        sub処理区分画面設定(genmMode)

        ' Only the False path re-enables the header controls, resets the function-key flags,
        ' clears the grid, re-sizes gudtMeisai and zeroes the previous tax. Load and F17 pass True
        ' and skip all of this.
        If blnKeyInit = False Then
            'ヘッダーパネル利用可否設定
            With Me

                '各テキストの属性設定

                If .pnlKey.Enabled = False Then .pnlKey.Enabled = True
                ' Store entry is re-enabled only on the head-office store, matching the lock
                ' applied in subInitDB.
                If gintIni処理店舗 = C_本部店舗 Then     '管理店舗の時のみ
                    If .txtTenpo.Enabled = False Then .txtTenpo.Enabled = True
                    If .cboTenpo.Enabled = False Then .cboTenpo.Enabled = True ' 20140123 追加
                End If


                If .txtH_Denp.Enabled = False Then .txtH_Denp.Enabled = True
                If .txtSiire.Enabled = False Then .txtSiire.Enabled = True
                If .cboSiire.Enabled = False Then .cboSiire.Enabled = True
                If .txtSDate.Enabled = False Then .txtSDate.Enabled = True
                If .txtDDate.Enabled = False Then .txtDDate.Enabled = True
                If .txtDenp.Enabled = False Then .txtDenp.Enabled = True

                ' 作動条件のコンパージョン設定

                .lblTenpoNM.BackColor = Color.FromArgb(192, 255, 255)
                .lblSiireNM.BackColor = Color.FromArgb(192, 255, 255)
                .lblTantoNM.BackColor = Color.FromArgb(192, 255, 255)
            End With

            'ファンクションキーの利用可否設定

            mblnFkeyUse(F1_終了) = True
            ' In the idle state every listed key is available except execute and previous search.
            mblnFkeyUse(F3_取消) = True
            mblnFkeyUse(F6_新規) = True
            mblnFkeyUse(F7_変更及参照) = True
            mblnFkeyUse(F8_削除) = True
            mblnFkeyUse(F9_印刷) = True
            mblnFkeyUse(F11_検索) = True
            mblnFkeyUse(F12_実行) = False
            mblnFkeyUse(F13_担当者) = True
            mblnFkeyUse(F17_設定) = True
            mblnFkeyUse(F5_前検索) = False

            'ファンクションキーパネル、初期設定
            subFkey_Function()

            '明細行のクリア

            If Me.mrsMEISAI.MaxMRows > 0 Then
                ' The grid is cleared and its row count set to 0 only when it has rows.
                Me.mrsMEISAI.Clear()
                Me.mrsMEISAI.MaxMRows = 0
            End If

            'ミラー情報のクリア
            ReDim gudtMeisai(5)
            '前回消費税額クリア
            mdecOldTax = 0
        End If

        '失敗赤色ラベルを元に戻す
        If gblnUse = False Then
            ' When gblnUse is False, the total label goes back to white after any failure
            ' coloring.
            lblTDkei.ForeColor = Color.White
            lblTDkei.Refresh()
        End If
        ' Any pending focus target is dropped so it cannot carry over into the next slip.
        mstrNextFocus = ""

        mblnChk_Cancel = False

    End Sub

    'キー押下処理
    Private Sub frmMT0327_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        ' Shift switches the panel to display mode 2 while held; KeyUp restores mode 1.
        Select Case e.KeyCode

            'シフトキー 
            Case Keys.ShiftKey     '20060416
                CntFP.cntsubFP_Disp(2)

            Case Keys.F1 To Keys.F24

                ' Subtracting Keys.F1 - 1 turns F1..F24 into 1..24, the numbering used by
                ' mblnFkeyUse and the F-key constants. For example, F12 becomes 12.
                CntFP.cntFkey_Down_Chk(e.KeyCode - (Keys.F1 - 1))

            Case Keys.Up        '↑ボタン

                ' Up moves focus backwards except from the grid and from the first key box.
                ' mblnFlgUpKey is True only while SelectNextControl runs and is reset afterwards,
                ' even when no move happened.
                If Me.ActiveControl IsNot mrsMEISAI AndAlso Me.ActiveControl IsNot txtH_Denp Then
                    mblnFlgUpKey = True
                    Me.SelectNextControl(Me.ActiveControl, False, True, True, True)
                End If
                mblnFlgUpKey = False

            Case Keys.Down      '↓ボタン
                ' Down is ignored in the grid and in txtDenp; elsewhere it moves forward through
                ' tab stops, wrapping at the end.
                If Me.ActiveControl Is mrsMEISAI Then
                    Exit Sub
                End If

                If Me.ActiveControl Is txtDenp Then
                    Exit Sub
                End If

                Me.SelectNextControl(Me.ActiveControl, True, True, True, True)

            ' PageUp and PageDown are caught but do nothing.
            Case Keys.PageUp    'PageUpボタン

            Case Keys.PageDown  'PageDownボタン

        End Select
    End Sub

    '許可・・とりあえず
    Private Sub frmMT0327_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        Select Case e.KeyCode
            'シフトキー 
            Case Keys.ShiftKey     '20060416
                CntFP.cntsubFP_Disp(1)
        End Select
    End Sub

    ''' <summary>
    ''' e True marks a key about to act. For exit, cancel and operator keys, the shared
    ''' NnsExitCheckSh flag is turned off and mblnChk_Cancel is set; for execute only mblnAction実行
    ''' is set. e False undoes all three.
    ''' </summary>
    Private Sub CntFP_cntFkey_Mouse(ByVal e As Boolean, ByVal intI As Integer) Handles CntFP.cntFkey_Mouse

        If e = False Then
            mblnChk_Cancel = False
            NnsTextBox.NnsTextBox.NnsExitCheckSh = True
            mblnAction実行 = False
        Else
            Select Case intI
                Case F1_終了, F3_取消, F13_担当者
                    NnsTextBox.NnsTextBox.NnsExitCheckSh = False
                    mblnChk_Cancel = True

                Case F12_実行
                    mblnAction実行 = True
            End Select
        End If
    End Sub

    Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down


        Dim frmPassW As FrmPassWard.frmPassW

        ' Each case ends by redrawing the panel and returning focus to the key controls where it
        ' applies.
        Select Case e
            Case F1_終了
                Me.Close()

            Case F3_取消
                'ステータスバー・ファンクションパネル、初期表示

                sub画面初期化(False)        '初期クリア(キーは初期化しない)
                ' The reset keeps the key fields as they were; only the panel message is cleared.
                CntFP.mcntFPstrMsg = ""
                CntFP.cntsubFP_Disp(5)
                subSetFocus_KeyControl()

            Case F5_前検索

            Case F6_新規

                ' New mode clears the key fields, empties the slip number and turns search back
                ' on.
                subInit_KeyControl(True)

                genmMode = 処理Mode.新規       '新規モード
                sub処理区分画面設定(genmMode)
                txtDenp.Text = ""
                mblnFkeyUse(F11_検索) = True
                'ファンクションパネル設定
                subFkey_Function()

                subSetFocus_KeyControl()

            Case F7_変更及参照
                'パスワード入力
                If gintIni伝票変更Pass > 0 Then
                    frmPassW = New FrmPassWard.frmPassW()
                    frmPassW.ShowDialog()
                End If
                ' With the password setting at 0, no dialog is created, and OrElse stops before
                ' reading frmPassW.DialogResult on a Nothing variable.
                If gintIni伝票変更Pass = 0 OrElse frmPassW.DialogResult = Windows.Forms.DialogResult.Yes Then
                    '処理区分の再設定
                    genmMode = 処理Mode.変更       '変更モード
                    sub処理区分画面設定(genmMode)
                    mblnFkeyUse(F11_検索) = True
                    'ファンクションパネル設定
                    subFkey_Function()
                    'キーにフォーカスセットする場合ここから------------------->
                    subSetFocus_KeyControl()
                End If

            Case F8_削除
                'パスワード入力
                If gintIni伝票削除Pass > 0 Then
                    frmPassW = New FrmPassWard.frmPassW()
                    frmPassW.ShowDialog()
                End If
                '入力が合っている時
                If gintIni伝票削除Pass = 0 OrElse frmPassW.DialogResult = Windows.Forms.DialogResult.Yes Then
                    '処理区分の再設定
                    genmMode = 処理Mode.削除       '削除モード
                    sub処理区分画面設定(genmMode)
                    mblnFkeyUse(F11_検索) = True
                    'ファンクションパネル設定
                    subFkey_Function()
                    'キーにフォーカスセットする場合ここから------------------->
                    subSetFocus_KeyControl()
                End If

            Case F9_印刷
                Dim sqlAns As String = Nothing
                ' In new mode the print SQL is built for the entered store. In other modes a
                ' displayed slip is required, and the SQL covers that slip.
                If genmMode = 処理Mode.新規 Then
                    sqlAns = fncMakePrintSQL(fncCheck_CInt(txtTenpo.Text))
                Else
                    If mrsMEISAI.MaxMRows < 1 Then
                        Dim strMsg As String = "印刷する伝票データを検索、選択し、 表示してから行います。"
                        MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Exit Sub
                    End If
                    sqlAns = fncMakeNowSQL()
                End If
                Me.Cursor = Cursors.WaitCursor
                ' The printed flag is updated only after a successful print. The progress value in
                ' slot 0 and the message are reset either way.
                If fncPrint(CntFP, sqlAns) Then
                    Me.Refresh()
                    fncUpdatePrintFlg(CntFP)
                End If
                Me.Refresh()
                Me.Cursor = Cursors.Default
                CntFP.mcntFPintPbar(0) = 0
                CntFP.cntsubFP_Disp(6)
                CntFP.mcntFPstrMsg = ""
                CntFP.cntsubFP_Disp(5)
                subSetFocus_KeyControl()

            Case F11_検索

                Dim intMode As Integer = 0

                'フォーム間データ転送
                If fnc検索_FrmDENP_GET(genmMode, intMode) Then
                    '検索実行

                    If genmMode = 処理Mode.新規 Then
                        If fncGet_1返品伝票(intMode) Then
                            sub表示_1仕入伝票()
                        End If
                    Else
                        If gobjSITZ.FncSITZ_DATA_Get() Then
                            sub表示_1仕入伝票()
                        End If
                    End If
                End If

            Case F12_実行
                ' Execute is disabled and pushed to the panel before processing, so a second press
                ' is not accepted while fnc実行処理 runs.
                mblnFkeyUse(F12_実行) = False       '実行キー不可
                subFkey_Function()
                mblnAction実行 = True
                CntFP.Focus()
                '失敗赤色ラベルを元に戻す
                lblTDkei.ForeColor = Color.Black
                lblTDkei.Refresh()
                ' On success the screen resets for the next slip, and in new mode the slip number
                ' is cleared. On failure execute is enabled again. mblnAction実行 is cleared either
                ' way.
                If fnc実行処理(genmMode) Then
                    If genmMode = 処理Mode.新規 Then
                        txtDenp.Text = ""
                        txtDenp.Refresh()
                    End If
                    sub画面初期化(False)        '初期クリア(キーは初期化しない)
                    gblnFlgGuidMsg残す = True
                    subSetFocus_KeyControl()
                Else
                    mblnFkeyUse(F12_実行) = True
                    subFkey_Function()
                End If
                mblnAction実行 = False

            Case F13_担当者
                mblnChk_Cancel = False
                ' The -14 argument selects the operator lookup; afterwards the panel and focus are
                ' restored.
                fnc検索ByMasterGet(-14, Nothing)
                CntFP.cntsubFP_Disp(1)
                subSetFocus_KeyControl()

            Case F15_印刷済解除
                Dim strMsg As String
                Dim vbAns As DialogResult

                strMsg = "伝票印刷対象となっているデータを" & vbCrLf & "　　印刷対象外に変更します。よろしいですか？"
                ' Button2 makes No the default, so pressing Enter does not change the flags.
                vbAns = MessageBox.Show(strMsg, "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)      'デフォルト
                If vbAns = Windows.Forms.DialogResult.Yes Then
                    '伝票印刷済み->印刷していないに変更
                    If fncUpdatePrintFlg(CntFP) Then
                        CntFP.mcntFPstrMsg = " 伝票印刷対象データを対象外に変更しました"
                    Else
                        CntFP.mcntFPstrMsg = " 印刷済フラグの更新処理に失敗しました"
                    End If
                    CntFP.cntsubFP_Disp(5)
                    CntFP.Refresh()
                End If

                CntFP.cntsubFP_Disp(1)
            Case F17_設定

                Dim objFrm As frmMT0327_設定

                objFrm = New frmMT0327_設定
                objFrm.ShowDialog()

                ' Only Yes saves the settings, reloads them into the item definitions, reapplies
                ' the screen layout and resets it with key initialization. The dialog is disposed
                ' in either case.
                If objFrm.DialogResult = Windows.Forms.DialogResult.Yes Then

                    'XML保存処理
                    subSaveMyXML()

                    'XML読み込み処理
                    subXml_画面定義_Read()
                    subXml_to_項目Data()

                    'XMLによる画面セット処理

                    sub画面項目セット処理()

                    '初期クリア(キーは初期化しない)
                    sub画面初期化(True)

                End If
                objFrm.Dispose()
                objFrm = Nothing

                CntFP.cntsubFP_Disp(1)
                subSetFocus_KeyControl()

            Case F24_実行表示       'ADD 2013/04/02
                ' This only makes execute available again; no other key or mode changes.
                mblnFkeyUse(F12_実行) = True
                subFkey_Function()

        End Select

    End Sub

    ' ********************************************************************************
    '　関数名　　：sub -
    '　処理概要　　：画面設定XML書き出し
    '　パラメータ：なし
    '　戻り値　　：なし
    '　備考　　　　：
    '*********************************************************************************
    Private Sub subSaveMyXML()

        ' Append is False, so the settings file is overwritten, using the system default encoding.
        Dim file As New System.IO.StreamWriter(gstrAPL_PATH & C_FILE_MyXML, False, System.Text.Encoding.Default)
        Dim layoutSerializer As New System.Xml.Serialization.XmlSerializer(GetType(frmMT0327.XmlData))    'XmlData

        ' Each item definition is flattened to one line into mXml画面定義 before serialization, so the
        ' file reflects the current gudt項目 values.
        mXml画面定義.Xml赤伝番号 = fncMake1Line(gudt項目(KeyCtrl.赤伝番号))
        mXml画面定義.Xml伝票印刷 = fncMake1Line(gudt項目(KeyCtrl.伝票印刷))
        mXml画面定義.Xml店舗 = fncMake1Line(gudt項目(KeyCtrl.店舗))
        mXml画面定義.Xml仕入先 = fncMake1Line(gudt項目(KeyCtrl.仕入先))
        mXml画面定義.Xml備考 = fncMake1Line(gudt項目(KeyCtrl.備考))
        mXml画面定義.Xml担当者 = fncMake1Line(gudt項目(KeyCtrl.担当者))
        mXml画面定義.Xml掛率 = fncMake1Line(gudt項目(KeyCtrl.掛率))    '20070327
        mXml画面定義.Xml処理日付 = fncMake1Line(gudt項目(KeyCtrl.処理日付))
        mXml画面定義.Xml伝票日付 = fncMake1Line(gudt項目(KeyCtrl.伝票日付))
        mXml画面定義.Xml伝票番号 = fncMake1Line(gudt項目(KeyCtrl.伝票番号))

        layoutSerializer.Serialize(file, mXml画面定義)

        file.Close()

    End Sub

    ' ********************************************************************************
    '　関数名　　：sub -
    '　処理概要　　：処理区分Label設定
    '　パラメータ：なし
    '　戻り値　　：なし
    '　備考　　　　：
    '*********************************************************************************
    Private Sub sub処理区分画面設定(ByVal enmMode As 処理Mode)
        ' Colors, label text, grid edit type and whether the red-slip number can be entered all
        ' follow the mode. The label text is set twice, and the later value is the one for the
        ' mode. Delete mode puts the grid in Delete edit type.
        Select Case enmMode
            Case 処理Mode.新規      '2
                Me.BackColor = gcolB新規
                Me.pnlKey.BackColor = gcolB新規
                Me.pnlTAIL.BackColor = gcolB新規
                Me.lbl処理区分.Text = gstr新規処理
                Me.lbl処理区分.ForeColor = gcolF新規
                Me.lbl処理区分.Text = gstr新規処理
                Me.mrsMEISAI.EditType = GrapeCity.Win.ElTabelle.EditType.Edit
                Me.txtH_Denp.Enabled = True

            Case 処理Mode.変更      '1
                Me.BackColor = gcolB変更
                Me.pnlKey.BackColor = gcolB変更
                Me.pnlTAIL.BackColor = gcolB変更
                Me.lbl処理区分.Text = gstr新規処理
                Me.lbl処理区分.ForeColor = gcolF変更
                Me.lbl処理区分.Text = gstr変更処理
                Me.mrsMEISAI.EditType = GrapeCity.Win.ElTabelle.EditType.Edit
                Me.txtH_Denp.Enabled = False

            Case 処理Mode.削除      '3
                Me.BackColor = gcolB削除
                Me.pnlKey.BackColor = gcolB削除
                Me.pnlTAIL.BackColor = gcolB削除
                Me.lbl処理区分.Text = gstr新規処理
                Me.lbl処理区分.ForeColor = gcolF削除
                Me.lbl処理区分.Text = gstr削除処理
                Me.mrsMEISAI.EditType = GrapeCity.Win.ElTabelle.EditType.Delete
                Me.txtH_Denp.Enabled = False
        End Select


    End Sub

    ' ********************************************************************************
    '　関数名　　：sub -
    '　処理概要　：ファンクションキー設定
    '　パラメータ：なし
    '　戻り値　　：なし
    '　備考　　　：
    '********************************************************************************
    Private Sub sub処理区分Fkey設定(ByVal enmMode As 処理Mode)
        ' New mode leaves only cancel and execute available; change and delete also allow print.
        ' Any other mode leaves the flags as they are, but they are still pushed to the panel.
        Select Case enmMode
            Case 処理Mode.新規      '2
                mblnFkeyUse(F1_終了) = False
                mblnFkeyUse(F3_取消) = True
                mblnFkeyUse(F5_前検索) = False
                mblnFkeyUse(F6_新規) = False
                mblnFkeyUse(F7_変更及参照) = False
                mblnFkeyUse(F8_削除) = False
                mblnFkeyUse(F9_印刷) = False
                mblnFkeyUse(F11_検索) = False
                mblnFkeyUse(F12_実行) = True
                mblnFkeyUse(F13_担当者) = False
                mblnFkeyUse(F17_設定) = False

            Case 処理Mode.変更, 処理Mode.削除      '1, 3
                mblnFkeyUse(F1_終了) = False
                mblnFkeyUse(F3_取消) = True
                mblnFkeyUse(F5_前検索) = False
                mblnFkeyUse(F6_新規) = False
                mblnFkeyUse(F7_変更及参照) = False
                mblnFkeyUse(F8_削除) = False
                mblnFkeyUse(F9_印刷) = True
                mblnFkeyUse(F11_検索) = False
                mblnFkeyUse(F12_実行) = True
                mblnFkeyUse(F13_担当者) = False
                mblnFkeyUse(F17_設定) = False

        End Select
        subFkey_Function()
    End Sub

End Class
