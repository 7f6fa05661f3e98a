' Runs the purchase-slip entry screen: it checks the operator, saves the slip, shows focus hints,
' sets up the screen from XML and keeps the returned-slip link in SITZM. At startup the XML screen
' definition is read into gudt項目, and that array then sets each header control's visibility,
' caption and tab order. The header and function-key panels are filled separately. When the slip
' is run, fnc実行処理 validates the sheet and header, asks for confirmation, builds the data through
' fncMake仕入Data, loads gobjSITZ and calls its insert, update or delete routine. UpdateHenpinDenp
' then rewrites the link columns of the returned-slip row, choosing its action from the form-wide
' genmMode.
Imports FrmPassWard
Imports System.Xml
Imports System.Xml.Serialization
Imports GrapeCity.Win.ElTabelle

Partial Public Class frmMT0327
    Inherits System.Windows.Forms.Form

#Region "変数定義"

    'Multi Row フラグ

#End Region

#Region "担当者処理"
    ''' <summary>
    ''' Reads the operator code from header slot 8 and checks it with gobjTanto.fncTANTO_Check for
    ''' the configured company. When blnCheck is False, any registered operator is accepted. When it
    ''' is True, an operator with a nonzero stored password must type the same value into the
    ''' gobjPassWord dialog. An unknown code or a wrong password leaves mblnERR_On True and calls
    ''' fnc検索ByMasterGet(-14, Nothing). If mblnChk_Cancel is already True, the lookup is skipped,
    ''' but the panel is still redrawn and the flag is reset.
    ''' </summary>
    Private Sub subTANTO_Get(ByVal blnCheck As Boolean)

        Dim lngCode As Long
        Dim strMsg As String
        Dim blnReturn As Boolean

        ' This starts as an error, and only subTANTO_OK clears it, so every path that does not
        ' accept the operator leaves mblnERR_On True.
        mblnERR_On = True
        If False = mblnChk_Cancel Then
            ' Slot 8 must hold text that CLng can convert; for example "00012" gives 12.
            lngCode = CLng(Me.CntHP.mcntHP_NAME(8))
            gobjTanto.mintKAISYA = gintIni会社
            gobjTanto.mlngCD = lngCode
            blnReturn = gobjTanto.fncTANTO_Check()

            If False <> blnReturn Then
                If False = blnCheck Then
                    Call subTANTO_OK(lngCode)
                Else
                    ' An operator whose stored password is 0 is accepted without showing the
                    ' dialog.
                    If 0 = gobjTanto.mintPassWord Then
                        Call subTANTO_OK(lngCode)
                    Else
                        gobjPassWord.ShowDialog()
                        ' The dialog's entered value is compared with the stored one as a number,
                        ' not as text.
                        If gobjTanto.mintPassWord <> gobjPassWord.mintPassWord Then
                            strMsg = "パスワードが違います。担当者入力できません"
                            MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            mblnERR_On = True
                            Call fnc検索ByMasterGet(-14, Nothing)
                        Else
                            Call subTANTO_OK(lngCode)
                        End If
                    End If
                End If
            Else
                ' Slot 9 normally shows the operator name; here it shows the not-registered
                ' message instead.
                Me.CntHP.mcntHP_NAME(9) = "担当者未登録"
                mblnERR_On = True
                Call fnc検索ByMasterGet(-14, Nothing)
            End If
        End If

        ' The panel is redrawn on every path, including the cancelled one, and clearing the cancel
        ' flag makes the next call run the lookup again.
        Me.CntHP.mcntHP_Disp()
        mblnChk_Cancel = False
    End Sub

    ''' <summary>
    ''' Accepts the operator. It writes the code zero-padded to five digits (12 becomes "00012") and
    ''' the master name into the header, stores the code and level in the global settings, and
    ''' clears the error flag.
    ''' </summary>
    Private Sub subTANTO_OK(ByVal lngTANTO As Long)

        Me.CntHP.mcntHP_NAME(8) = Format(lngTANTO, "00000")
        Me.CntHP.mcntHP_NAME(9) = gobjTanto.mstrTANTO_Name
        glngIni担当者 = lngTANTO
        gintIni担当Level = gobjTanto.mintLevel
        mblnERR_On = False

    End Sub
#End Region


#Region "実行処理"

    ''' <summary>
    ''' Runs a fixed sequence of gates, and each failure shows a message and returns False before
    ''' any database write. The order is: input errors on the sheet, an empty sheet, the header key
    ''' and tag checks (skipped in delete mode), the slip total, the duplicate check (new mode
    ''' only), an optional confirmation, data building, and finally the gobjSITZ call. The return
    ''' value comes only from that call; if the returned-slip link update fails, a warning is shown
    ''' but the result is unchanged.
    ''' </summary>
    Private Function fnc実行処理(ByVal enmMode As 処理Mode) As Boolean
        Dim blnReturn As Boolean

        Dim strMsg As String = ""
        Dim strMsgName As String = ""
        Dim intGoukei As Integer
        Dim intAns As DialogResult = DialogResult.Yes

        ' The entered total is parsed once here and compared later with mint総合計額.
        intGoukei = fncCheck_CInt(txtGoukei.Text)


        'チェック  --- MultiRow  ---
        If True = mblnFlgMrsNG Then
            strMsg = "正しくない入力値があります。 処理を中止します。"
            MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If

        If 0 = mrsMEISAI.MaxMRows Then
            strMsg = "データがありません。 処理を中止します。"
            MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If

        If enmMode <> 処理Mode.削除 Then
            '伝票キーの整合性チェック
            If False = fncCheck_HeddaKeyValue() Then
                Return False
            End If

            'タグ番号のチェック
            Dim intTagCnt As Integer = CheckTagValue()
            ' The count from CheckTagValue is put into the message as a row number, for example
            ' "3行目". Answering Yes cancels the run; No carries on.
            If 0 < intTagCnt Then
                strMsg = intTagCnt.ToString & "行目のタグ番号の入力がありません。 中止しますか？"
                intAns = MessageBox.Show(strMsg, "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                If intAns = DialogResult.Yes Then
                    Return False
                End If
            End If
        End If

        '伝票合計チェック
        If (gintIni合計検証 <> 0) AndAlso (intGoukei <> mint総合計額) Then
            strMsg = "伝票合計額が計算額と異なります。" & vbNewLine & _
                     "      処理を中止します。"
            MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtGoukei.Focus()
            Return False
        End If

        '既存チェック
        If enmMode = 処理Mode.新規 Then
            ' A count above zero means a slip with the same key is already stored.
            If 0 < fncGetDenpCount(True) Then
                strMsg = "既にこの伝票はあります。 処理を中止します。"

                MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If
        End If

        ' When no confirmation is configured, strMsgName stays empty, so the panel shows only "
        ' 実行中・・・".
        If True = gblnIni実行chk Then
            Select Case enmMode
                Case 処理Mode.新規
                    strMsgName = "　新規登録処理　"
                Case 処理Mode.変更
                    strMsgName = "　変更登録処理　"
                Case 処理Mode.削除
                    strMsgName = "　削除処理　"
            End Select

            strMsg = strMsgName & "を実行してもいよろしいですか？　"
            intAns = MessageBox.Show(strMsg, "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If intAns = DialogResult.No Then
                Return False
            End If
        End If

        'F-ke Panel 実行表示
        Me.CntFP.mcntFPstrMsg = strMsgName & " 実行中・・・"
        Me.CntFP.cntsubFP_Disp(5)
        ' Refresh repaints the panel at once, so the running message is visible while the
        ' synchronous calls below block the UI thread.
        Me.CntFP.Refresh()

        'データ生成
        If 0 > fncMake仕入Data(genmMode) Then
            strMsg = "実行時のデータチェックで失敗しました。 処理を中止します。"
            MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            'F-ke Panel 実行表示
            Me.CntFP.mcntFPstrMsg = ""
            Me.CntFP.cntsubFP_Disp(5)
            Return False
        End If


        With gobjSITZ
            .mintTNMTNO = gintIni端末
            ' The operator field must hold a number here, because CLng converts it directly.
            .mlngTANTO = CLng(Me.txtTanto.Text)
            .mintKaisya = gintIni会社
            .mstrPGMID = gstrPGMID
            ' The detail count is taken from the sheet rows, the set components from fncMake仕入Data.
            .mintM_udt_Max = mrsMEISAI.MaxMRows
            ' Length - 1 is the highest index of the set-component array; for example, 5 elements
            ' give 4.
            .mintMB_udt_Max = .mudtMB.Length - 1
            .mintM_Raed_Max = gintReadMax
            .mudtT = gudtGoukei
        End With

        ' 処理実行
        Select Case enmMode
            Case 処理Mode.新規
                blnReturn = gobjSITZ.FncSITZ_Insert_Syori()

                If blnReturn Then
                    ' The returned slip is found through the first detail row, gudtMeisai(1), and
                    ' is linked using the SEQ that the insert assigned. A result of 0 or less only
                    ' produces a warning.
                    If 0 >= UpdateHenpinDenp(gudtMeisai(1), gobjSITZ.mudtKey.intSEQ) Then
                        strMsg = "返品伝票への黒伝票番号の書込みに失敗しました。"
                        MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If
                End If

                strMsg = "伝票番号 :   " & Me.txtDenp.Text & " を新規登録しました。"

            Case 処理Mode.変更
                blnReturn = gobjSITZ.FncSITZ_Update_Syori()

                strMsg = "伝票番号 :   " & Me.txtDenp.Text & " を変更登録しました。"

            Case 処理Mode.削除
                blnReturn = gobjSITZ.FncSITZ_Delete_Syori()

                If blnReturn Then
                    ' In delete mode UpdateHenpinDenp clears the link on the returned slip after
                    ' the purchase slip is deleted.
                    If 0 >= UpdateHenpinDenp(gudtMeisai(1), gobjSITZ.mudtKey.intSEQ) Then
                        strMsg = "返品伝票の黒伝票番号の削除に失敗しました。"
                        MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If
                End If

                strMsg = "伝票番号 :   " & Me.txtDenp.Text & " を削除しました。"

        End Select

        ' On success the result text stays on the function panel; on failure a dialog is shown and
        ' the panel message is cleared.
        If blnReturn = True Then
            Me.CntFP.mcntFPstrMsg = strMsg
            Me.CntFP.cntsubFP_Disp(5)
        Else
            strMsg = "伝票番号 :   " & Me.txtDenp.Text & " の登録(削除)に失敗しました。"
            MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.CntFP.mcntFPstrMsg = ""
            Me.CntFP.cntsubFP_Disp(5)
        End If

        Return blnReturn
    End Function

#End Region

#Region "画面コントロール入力時メッセージ"

    '*************************************************
    '**フィールドにフォーカスがあったときの処理
    '*************************************************
    Private Sub txtUnsou_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtUnsou.GotFocus
        ' Each GotFocus handler here writes an input hint to the function panel and redraws it
        ' with mode 5.
        Me.CntFP.mcntFPstrMsg = "運送費を入力してください"

        Me.CntFP.cntsubFP_Disp(5)
    End Sub

    Private Sub txtTAX_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTAX.GotFocus
        Me.CntFP.mcntFPstrMsg = "消費税額を入力してください"

        Me.CntFP.cntsubFP_Disp(5)
    End Sub

    Private Sub txtGoukei_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtGoukei.GotFocus
        ' The hint depends on whether the total field is editable in the current state.
        If True = txtGoukei.ReadOnly Then
            Me.CntFP.mcntFPstrMsg = "伝票合計額の入力は出来ません"
        Else
            Me.CntFP.mcntFPstrMsg = "伝票合計額を入力してください"
        End If

        Me.CntFP.cntsubFP_Disp(5)
    End Sub

    Private Sub txtGoukei_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtGoukei.KeyDown
        ' Enter in an editable total field moves focus to the F12 run key, so the next confirm
        ' starts the run.
        If False = txtGoukei.ReadOnly Then
            If e.KeyCode = Keys.Enter Then
                Call Me.CntFP.cntsubFP_Focus(F12_実行)
            End If
        End If
    End Sub

    Private Sub subTAX_Validated(ByVal sender As System.Object, ByVal e As EventArgs) Handles txtTAX.Validated, txtUnsou.Validated
        ' Leaving either the tax field or the freight field recalculates every total.
        Call subTotal_ALL()
    End Sub

#End Region

#Region "メニュー項目クリック時の処理"
#End Region

#Region "DB処理"

    ''' <summary>
    ''' Builds one comma-separated line in the same field order that sub各項目定義変換処理 reads back. The
    ''' order is: name, four numbers padded to 4 digits, focus padded to 5 digits, strNewSet
    ''' left-padded to width 8, then the two memos. For example, level 1 gives ",0001". Name and
    ''' memo text must not contain commas, because splitting the line would shift the fields.
    ''' </summary>
    Private Function fncMake1Line(ByVal udt項目Data As 項目) As String
        fncMake1Line = ""

        Dim strData As String = udt項目Data.strName
        strData = strData & "," & Format(udt項目Data.intLevel, "0000")
        strData = strData & "," & Format(udt項目Data.intInit, "0000")
        strData = strData & "," & Format(udt項目Data.intIndex, "0000")
        strData = strData & "," & Format(udt項目Data.intTabStop, "0000")
        strData = strData & "," & Format(udt項目Data.intFocus, "00000")
        strData = strData & "," & udt項目Data.strNewSet.PadLeft(8)
        strData = strData & "," & udt項目Data.strMemo1
        strData = strData & "," & udt項目Data.strMemo2
        fncMake1Line = strData
    End Function

    ''' <summary>
    ''' Appends every *.mllay file name in the top level of the folder, each prefixed with two
    ''' spaces. If the folder does not exist, the list is left unchanged; the caller supplies a list
    ''' that is not Nothing.
    ''' </summary>
    Private Sub SetLayoutFiles(ByVal strDirLabel As String, ByVal lst As List(Of String))


        If My.Computer.FileSystem.DirectoryExists(strDirLabel) = False Then
            Exit Sub
        End If

        Dim fi As IO.FileInfo
        Dim work As String

        For Each work In My.Computer.FileSystem.GetFiles(strDirLabel, FileIO.SearchOption.SearchTopLevelOnly, "*.mllay")
            fi = My.Computer.FileSystem.GetFileInfo(work)
            lst.Add("  " & fi.Name)
        Next

    End Sub

    ''' <summary>
    ''' Updates the SITZM purchase row (KUBN 2) of the returned slip, identified by company plus the
    ''' detail's intHSDate and intHDenp. In new mode it writes this slip's processing date, the new
    ''' SEQ and link counts of 1. In delete mode all four columns are written as 0. It returns the
    ''' result of oraWrite, and the callers treat 0 or less as failure.
    ''' </summary>
    Private Function UpdateHenpinDenp(ByVal udtMeisai As clsSITZ.ClsSITZ.Data_M, ByVal intSEQ As Integer) As Integer
        UpdateHenpinDenp = 0

        Dim intSDate As Integer ' 入力された処理日付
        Dim intDenpNO As Integer    ' 入力された伝票NO


        Dim strSQL As String = ""
        intSDate = fncCheck_CInt(txtSDate.Text)
        intDenpNO = fncCheck_CInt(txtDenp.Text)

        ' 削除時は返品伝票との紐付け(HSDATE/HDENP/HGYO/MGYO)を外す
        Dim intLink As Integer = 1
        ' The mode comes from the form-wide genmMode, not from a parameter, so it must be set
        ' before the call.
        If genmMode = 処理Mode.削除 Then
            intSDate = 0
            intDenpNO = 0
            intSEQ = 0
            intLink = 0
        End If

        strSQL = "update SITZM set "
        strSQL &= "  HSDATE = " & intSDate.ToString
        ' HDENP receives the SEQ passed in, not the slip number typed into txtDenp.
        strSQL &= " ,HDENP  = " & intSEQ.ToString

        strSQL &= " ,HGYO   = " & intLink.ToString       ' データがあるかをカウントしているので、設定を行う
        strSQL &= " ,MGYO   = " & intLink.ToString

        strSQL &= " where "
        strSQL &= "      KAISYA = " & gintIni会社.ToString
        strSQL &= "  and KUBN   = 2 "       ' 仕入データ
        strSQL &= "  and S_DATE = " & udtMeisai.intHSDate.ToString
        strSQL &= "  and SEQ    = " & udtMeisai.intHDenp.ToString

        UpdateHenpinDenp = oraWrite(strSQL)

    End Function

#End Region

#Region "画面制御処理"

    ''' <summary>
    ''' Fills header slots 0 to 8 from the XML title and the global settings, so mXml画面定義 must
    ''' already be loaded. It also fixes the window as a centred form without control boxes. Each
    ''' KeyCtrl value is tied to its control in both directions, through the control's Tag and
    ''' through the mctrlKey array.
    ''' </summary>
    Private Sub subInit_HeadPanel()

        With Me.CntHP
            .mcntHP_Init()
            .mcntHP_NAME(0) = mXml画面定義.XmlTitle
            .mcntHP_NAME(1) = gstrName
            .mcntHP_NAME(2) = gstrVER
            .mcntHP_NAME(3) = "店舗番号:"
            .mcntHP_NAME(4) = gintIni店舗.ToString
            .mcntHP_NAME(5) = "端末番号:"
            .mcntHP_NAME(6) = gintIni端末.ToString
            .mcntHP_NAME(7) = "担当者:"
            .mcntHP_NAME(8) = glngIni担当者.ToString

        End With

        With Me
            .MaximizeBox = False
            .MinimizeBox = False
            .ControlBox = False
            .StartPosition = FormStartPosition.CenterScreen
            .KeyPreview = True
            ' Spaces are stripped from the title, so "仕入 入力" becomes "MT0327 仕入入力".
            .Text = "MT0327 " & Replace(.CntHP.mcntHP_NAME(0), " ", "")
            .lblPrnTitle.BorderStyle = BorderStyle.None
            .lblPrinter.BorderStyle = BorderStyle.None
            .lbl処理区分.BorderStyle = BorderStyle.None

        End With

        With Me
            .txtH_Denp.Tag = KeyCtrl.赤伝番号
            .chkPrint.Tag = KeyCtrl.伝票印刷
            .txtTenpo.Tag = KeyCtrl.店舗
            .txtSiire.Tag = KeyCtrl.仕入先
            .txtBiko.Tag = KeyCtrl.備考
            .txtTanto.Tag = KeyCtrl.担当者
            .txtRatio.Tag = KeyCtrl.掛率
            .txtSDate.Tag = KeyCtrl.処理日付
            .txtDDate.Tag = KeyCtrl.伝票日付
            .txtDenp.Tag = KeyCtrl.伝票番号
            mctrlKey(KeyCtrl.赤伝番号) = .txtH_Denp
            mctrlKey(KeyCtrl.伝票印刷) = .chkPrint
            mctrlKey(KeyCtrl.店舗) = .txtTenpo
            mctrlKey(KeyCtrl.仕入先) = .txtSiire
            mctrlKey(KeyCtrl.備考) = .txtBiko
            mctrlKey(KeyCtrl.担当者) = .txtTanto
            mctrlKey(KeyCtrl.掛率) = .txtRatio
            mctrlKey(KeyCtrl.処理日付) = .txtSDate
            mctrlKey(KeyCtrl.伝票日付) = .txtDDate
            mctrlKey(KeyCtrl.伝票番号) = .txtDenp

        End With

    End Sub

    ''' <summary>
    ''' Sets which function-key slots are enabled, along with their labels, captions and colours.
    ''' Slots 13 to 24 form a second set labelled "F1 ", "F3 " and so on. Run, new, change, delete,
    ''' print and search start disabled. The caller's blnFkeyUse must reach index C_MAX_Fkey,
    ''' because indices 1 to C_MAX_Fkey are filled from the panel flags.
    ''' </summary>
    Private Sub subInit_FuncPanel(ByRef blnFkeyUse() As Boolean)

        Dim ii As Integer


        With Me.CntFP
            .mcntFP_Init()

            'F-ke ON/OFF
            .mcntFPintF_FUNC(0) = True
            .mcntFPintF_FUNC(1) = True      ' 終了
            .mcntFPintF_FUNC(3) = False      ' 中止
            .mcntFPintF_FUNC(5) = False

            .mcntFPintF_FUNC(6) = False      ' 新規
            .mcntFPintF_FUNC(7) = False      ' 変更
            .mcntFPintF_FUNC(8) = False      ' 削除
            .mcntFPintF_FUNC(9) = False      ' 印刷
            .mcntFPintF_FUNC(11) = False     ' 検索
            .mcntFPintF_FUNC(12) = False      ' 実行

            .mcntFPintF_FUNC(13) = True      ' 担当者
            .mcntFPintF_FUNC(15) = True      ' 印刷クリア
            .mcntFPintF_FUNC(17) = True      ' 設定
            .mcntFPintF_FUNC(24) = True      ' 実行表示

            'F-KEY NO. Label Name   F-KEY NO BackName
            .mcntFPstrL_NAME(1) = "F1"
            .mcntFPstrB_NAME(1) = "終了"
            .mcntFPcolBColor(1) = System.Drawing.Color.LightCoral
            .mcntFPcolFColor(1) = System.Drawing.Color.Black

            .mcntFPstrL_NAME(3) = "F3"
            .mcntFPstrB_NAME(3) = "中止"
            .mcntFPcolBColor(3) = System.Drawing.Color.LightPink
            .mcntFPcolFColor(3) = System.Drawing.Color.Red

            .mcntFPstrL_NAME(5) = "F5"
            .mcntFPstrB_NAME(5) = ""
            .mcntFPcolBColor(5) = gcolBフリー
            .mcntFPcolFColor(5) = gcolFフリー

            .mcntFPstrL_NAME(6) = "F6"
            .mcntFPstrB_NAME(6) = "新規"
            .mcntFPcolBColor(6) = gcolB新規
            .mcntFPcolFColor(6) = gcolF新規

            .mcntFPstrL_NAME(7) = "F7"
            .mcntFPstrB_NAME(7) = "変更"
            .mcntFPcolBColor(7) = gcolB変更
            .mcntFPcolFColor(7) = gcolF変更

            .mcntFPstrL_NAME(8) = "F8"
            .mcntFPstrB_NAME(8) = "削除"
            .mcntFPcolBColor(8) = gcolB削除
            .mcntFPcolFColor(8) = gcolF削除

            .mcntFPstrL_NAME(9) = "F9"
            .mcntFPstrB_NAME(9) = "印刷"
            .mcntFPcolBColor(9) = gcolB印字
            .mcntFPcolFColor(9) = gcolF印字

            .mcntFPstrL_NAME(11) = "F11"
            .mcntFPstrB_NAME(11) = "検索"
            .mcntFPcolBColor(11) = System.Drawing.Color.LightGray
            .mcntFPcolFColor(11) = System.Drawing.Color.Black

            .mcntFPstrL_NAME(12) = "F12"
            .mcntFPstrB_NAME(12) = "実行"
            .mcntFPcolBColor(12) = System.Drawing.Color.WhiteSmoke
            .mcntFPcolFColor(12) = System.Drawing.Color.DarkGreen

            .mcntFPstrL_NAME(13) = "F1 "
            .mcntFPstrB_NAME(13) = "担当者"
            .mcntFPcolBColor(13) = System.Drawing.Color.LightGray
            .mcntFPcolFColor(13) = System.Drawing.Color.Black

            .mcntFPstrL_NAME(15) = "F3 "
            .mcntFPstrB_NAME(15) = "印刷ｸﾘｱ"
            .mcntFPcolBColor(15) = System.Drawing.Color.LightPink
            .mcntFPcolFColor(15) = System.Drawing.Color.Red

            .mcntFPstrL_NAME(17) = "F5 "
            .mcntFPstrB_NAME(17) = "設定"
            .mcntFPcolBColor(17) = System.Drawing.Color.LightGray
            .mcntFPcolFColor(17) = System.Drawing.Color.Black

            .mcntFPstrL_NAME(24) = "F12"
            .mcntFPstrB_NAME(24) = "実行表示"
            .mcntFPcolBColor(24) = System.Drawing.Color.LightPink
            .mcntFPcolFColor(24) = System.Drawing.Color.Red


            '初期設定
            For ii = 1 To C_MAX_Fkey
                blnFkeyUse(ii) = .mcntFPintF_FUNC(ii)
            Next ii

        End With

    End Sub

    ''' <summary>
    ''' Configures the detail sheet: rows alternate white and light cyan, Enter moves to the next
    ''' cell, F4 is bound to the action array {-1}, typing overwrites, arrow keys leave the cell and
    ''' users cannot add rows. When the XML supplies a maker caption, it replaces column header (0,
    ''' 1).
    ''' </summary>
    Private Sub subSet_MrsPropaty()

        '行の設定
        With mrsMEISAI

            'Multi Row 交互色
            .AlternateMRowColor = True
            .MRowColorPattern = {System.Drawing.Color.White, _
                                    System.Drawing.Color.FromArgb(192, 255, 255)}

            ' Mrs ショートカット
            .Shortcuts.Add(Keys.Return, New MKeyAction() {MKeyAction.NextCell})
            .Shortcuts.Add(Keys.F4, New Integer() {-1})


            ' 基本動作色々
            .KeepHighlighted = False
            .EditType = EditType.OverType
            .HighlightEditText = True
            .ExitOnArrows = True
            .AllowUserToAddMRows = False

            ' メーカー名設定
            If Not mXml画面定義.XmlMAKER Is Nothing Then
                ' The template is edited through a local reference and then assigned back, so the
                ' sheet applies the new header text.
                Dim work As Template = .Template
                work.ColumnHeaders(0, 1).Value = mXml画面定義.XmlMAKER
                .Template = work
            End If


        End With

    End Sub

    ''' <summary>
    ''' Deserializes XmlData from the application path using the system default encoding, copies it
    ''' into gudt項目, and applies it to the controls. Any exception during parsing, conversion or
    ''' applying closes the reader, shows a message and ends the whole process with End.
    ''' </summary>
    Private Sub subXml_画面定義_Read()
        Dim XmlPath As String = gstrAPL_PATH & C_FILE_MyXML
        Dim layoutSerializer As New XmlSerializer(GetType(XmlData))
        Dim sr As New IO.StreamReader(XmlPath, System.Text.Encoding.Default)
        Try
            mXml画面定義 = CType(layoutSerializer.Deserialize(sr), XmlData)
            ' The reader is closed before conversion, so later steps do not hold the file open.
            sr.Close()
            subXml_to_項目Data()
            sub画面項目セット処理()

        Catch ex As Exception
            sr.Close()
            Dim strMSG As String = "運用設定情報の取得エラー" & vbCrLf _
                        & "プログラムを終了します"
            MessageBox.Show(strMSG, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End

        End Try

    End Sub

    ''' <summary>
    ''' Slot 0 takes the title and slot 1 the printer name. Each header item is a comma-separated
    ''' string that is split and converted into the slot for its KeyCtrl value.
    ''' </summary>
    Private Sub subXml_to_項目Data()
        gudt項目(0).strName = mXml画面定義.XmlTitle

        gudt項目(1).strName = mXml画面定義.XmlMyPrinter      '出力プリンター名(表示は出来ない)

        Dim strData() As String
        strData = Split(mXml画面定義.Xml赤伝番号, ",")
        Call sub各項目定義変換処理(strData, KeyCtrl.赤伝番号)

        strData = Split(mXml画面定義.Xml伝票印刷, ",")
        Call sub各項目定義変換処理(strData, KeyCtrl.伝票印刷)

        strData = Split(mXml画面定義.Xml店舗, ",")
        Call sub各項目定義変換処理(strData, KeyCtrl.店舗)

        strData = Split(mXml画面定義.Xml仕入先, ",")
        Call sub各項目定義変換処理(strData, KeyCtrl.仕入先)

        strData = Split(mXml画面定義.Xml備考, ",")
        Call sub各項目定義変換処理(strData, KeyCtrl.備考)

        strData = Split(mXml画面定義.Xml担当者, ",")
        Call sub各項目定義変換処理(strData, KeyCtrl.担当者)

        strData = Split(mXml画面定義.Xml掛率, ",")
        Call sub各項目定義変換処理(strData, KeyCtrl.掛率)

        strData = Split(mXml画面定義.Xml処理日付, ",")
        Call sub各項目定義変換処理(strData, KeyCtrl.処理日付)

        strData = Split(mXml画面定義.Xml伝票日付, ",")
        Call sub各項目定義変換処理(strData, KeyCtrl.伝票日付)

        strData = Split(mXml画面定義.Xml伝票番号, ",")
        Call sub各項目定義変換処理(strData, KeyCtrl.伝票番号)
    End Sub

    Private Sub sub各項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)
        ' 各項目の定義データ
        ' Each definition needs at least nine comma fields with numeric fields 1–5. Otherwise this
        ' throws, and the caller ends the program.
        gudt項目(intI).strName = strData(0)

        ' Fields 1 to 5 go through CInt. For example, "0001" gives 1, and a blank field throws
        ' into the caller's handler.
        gudt項目(intI).intLevel = CInt(strData(1))
        gudt項目(intI).intInit = CInt(strData(2))
        gudt項目(intI).intIndex = CInt(strData(3))
        gudt項目(intI).intTabStop = CInt(strData(4))
        gudt項目(intI).intFocus = CInt(strData(5))
        gudt項目(intI).strNewSet = strData(6).Trim

        gudt項目(intI).strMemo1 = strData(7).Trim.TrimEnd
        gudt項目(intI).strMemo2 = strData(8).TrimEnd

    End Sub

    ''' <summary>
    ''' Pairs each KeyCtrl slot with its caption label, input control and optional name label. The
    ''' print checkbox and the rate field have no caption label, so Nothing is passed for them.
    ''' </summary>
    Private Sub sub画面項目セット処理()

        With Me
            Call subSet画面項目属性(KeyCtrl.赤伝番号, .lblH_Denp, .txtH_Denp)
            Call subSet画面項目属性(KeyCtrl.伝票印刷, Nothing, .chkPrint)
            Call subSet画面項目属性(KeyCtrl.店舗, .lblTenpoCD, .txtTenpo, .lblTenpoNM)
            Call subSet画面項目属性(KeyCtrl.仕入先, .lblSiireCD, .txtSiire, .lblSiireNM)
            Call subSet画面項目属性(KeyCtrl.備考, .lblBiko, .txtBiko)
            Call subSet画面項目属性(KeyCtrl.担当者, .lblTantoCD, .txtTanto, .lblTantoNM)
            Call subSet画面項目属性(KeyCtrl.掛率, Nothing, .txtRatio)
            Call subSet画面項目属性(KeyCtrl.処理日付, .lblSDate, .txtSDate)
            Call subSet画面項目属性(KeyCtrl.伝票日付, .lblDDate, .txtDDate)
            Call subSet画面項目属性(KeyCtrl.伝票番号, .lblDenp, .txtDenp)

        End With

    End Sub

    ''' <summary>
    ''' First hides the caption, the control and the name label. They are shown again only when
    ''' intLevel is above 0, and the caption, TabIndex and TabStop (nonzero means True) are applied
    ''' at that point. For example, level 0 keeps the item hidden whatever its other fields hold.
    ''' The supplier item also shows lblSOUGAKU.
    ''' </summary>
    Private Sub subSet画面項目属性(ByVal intI As Integer,
                                   ByVal lbl項目名 As Label,
                                   ByVal WelvolorTxt As Control,
                                   Optional ByVal lblコメント As Label = Nothing)

        '初期設定
        If Not lbl項目名 Is Nothing Then
            lbl項目名.Visible = False
        End If
        WelvolorTxt.Visible = False
        If Not lblコメント Is Nothing Then
            lblコメント.Visible = False
        End If

        If gudt項目(intI).intLevel > 0 Then
            If Not lbl項目名 Is Nothing Then
                lbl項目名.Visible = True
            End If

            WelvolorTxt.Visible = True
            If Not lbl項目名 Is Nothing Then
                lbl項目名.Text = Trim(gudt項目(intI).strName)
            End If

            WelvolorTxt.TabIndex = gudt項目(intI).intIndex
            WelvolorTxt.TabStop = (gudt項目(intI).intTabStop <> 0)
            If Not lblコメント Is Nothing Then
                lblコメント.Visible = True
            End If
            If intI = KeyCtrl.仕入先 Then
                lblSOUGAKU.Visible = True
            End If
        End If

    End Sub

    Private Sub subNextCtrl_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles chkPrint.KeyDown

        '-----------------------------------------------------------------------
        '機能 : ＥＮＴＥＲキー押下時の処理
        '-----------------------------------------------------------------------

        If e.KeyCode = Keys.Enter Then
            ' Moves forward to the next control that is a tab stop, including nested controls and
            ' wrapping around, starting from the active control.
            Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
        End If

    End Sub

    Private Sub txtH_Denp_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtH_Denp.KeyDown
        If e.KeyCode <> Keys.Enter Then
            Exit Sub
        End If

        ' Only a positive returned-slip number starts the load; blank, zero or non-numeric input
        ' does nothing. When fncGet_1返品伝票(0) succeeds, the slip is shown and focus moves to the
        ' operator field.
        If fncCheck_CInt(txtH_Denp.Text) > 0 Then
            If fncGet_1返品伝票(0) Then
                Call sub表示_1仕入伝票()
                Me.ActiveControl = txtTanto
            End If
        End If

    End Sub

#End Region
End Class
