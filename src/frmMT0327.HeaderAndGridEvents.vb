' Drives the header and detail grid of a purchase slip entry form. Pressing Enter in the slip
' number box is the gate: it numbers the slip when blank, checks every header key against the
' master tables, refuses a duplicate slip in new mode, and then either locks the store and
' supplier and moves into the grid or loads an existing slip. Supplier lookups go through
' fncGetSiireInfo, which copies the supplier's tax and ordering settings into globals that decide
' whether the tax box can be used. The flag mblnChk_Cancel is raised while controls are filled or
' focused in code, and fncGetNM skips its lookup while it is set. Grid rows map to the 1-based
' gudtMeisai array at row index plus one.
Partial Public Class frmMT0327
    Inherits System.Windows.Forms.Form

#Region "自動伝票番号取得"
    ''' <summary>
    ''' Every key other than Enter is ignored, and each later step runs only if the one before it
    ''' passed.
    ''' </summary>
    Private Sub txtDenp_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtDenp.KeyDown
        Dim strMsg As String = ""

        If e.KeyCode <> Keys.Enter Then Exit Sub


        '仕入伝票の自動採番
        If txtDenp.Text = "" Then
            ' Only a blank slip number is auto-numbered, so a number the user typed is kept;
            ' mintSirtzSEQ_999 is read only after pfcGetSirtzSEQ_999 has run.
            gobjCommDB.pfcGetSirtzSEQ_999()
            txtDenp.Text = gobjCommDB.mintSirtzSEQ_999.ToString
            txtDenp.Refresh()
        End If

        '伝票コードが有効か、チェック
        If fncCheck_HeddaKeyValue() = False Then Exit Sub

        If genmMode = 処理Mode.新規 Then
            ' A count above zero means this slip number is already on file, so new mode stops here
            ' before the grid is unlocked.
            If 0 < fncGetDenpCount(True) Then
                strMsg = "既にこの伝票はあります。 処理を中止します。"
                MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
        End If

        txtUnsou.Enabled = True
        ' Tax entry is allowed only for a supplier with a positive tax category whose total label
        ' is blank; a supplier shown as 内税 (tax-inclusive) keeps the box disabled whatever its
        ' category.
        If 0 < gintTAXKUBN And lblSOUGAKU.Text = "" Then
            txtTAX.Enabled = True
        Else
            txtTAX.Enabled = False
        End If

        Select Case genmMode
            Case 処理Mode.新規
                ' Only when the grid has rows are the store and supplier boxes and combos
                ' disabled, so the header key stays fixed while detail rows are entered.
                If 0 < mrsMEISAI.MaxMRows Then
                    sub処理区分Fkey設定(genmMode)
                    txtTenpo.Enabled = False
                    cboTenpo.Enabled = False
                    txtSiire.Enabled = False
                    cboSiire.Enabled = False
                    mrsMEISAI.Focus()
                    ' The pair of key actions leaves the grid's active cell at its Home position.
                    mrsMEISAI.KeyAction(GrapeCity.Win.ElTabelle.MKeyAction.BottomRight)     '1.0.3.6
                    mrsMEISAI.KeyAction(GrapeCity.Win.ElTabelle.MKeyAction.Home)
                End If
            Case 処理Mode.変更, 処理Mode.削除
                ' In change or delete mode the slip is fetched and shown only into an empty grid;
                ' a grid that already holds rows just gets focus, so those rows are not reloaded.
                If mrsMEISAI.MaxMRows = 0 Then
                    If fncGet_1仕入伝票(False) = True Then
                        Call sub表示_1仕入伝票()
                    End If
                Else     '1.0.3.5
                    mrsMEISAI.Focus()
                End If
        End Select
    End Sub

#End Region

#Region "Validated Event"

    Private Sub txtTenpo_Validated(sender As Object, e As EventArgs) Handles txtTenpo.Validated
        Me.lblTenpoNM.Text = fncGetNM_MyTable(gdtbTENPO, fncCheck_CInt(txtTenpo.Text))
        Me.lblTenpoNM.Refresh()
    End Sub


    Private Sub txtSiire_Validated(sender As Object, e As EventArgs) Handles txtSiire.Validated
        ' On success fncGetSiireInfo has already filled the name and total labels, so only the
        ' failure case is handled here.
        If Me.fncGetSiireInfo(fncCheck_CInt(txtSiire.Text)) = False Then
            Me.lblSiireNM.Text = "未登録"
            Me.lblSOUGAKU.Text = ""
        End If
    End Sub

    Private Sub txtTanto_Validated(sender As Object, e As EventArgs) Handles txtTanto.Validated
        Me.lblTantoNM.Text = fncGetNM_MyTable(gdtbTANTO, fncCheck_CInt(txtTanto.Text))
        Me.lblTantoNM.Refresh()
    End Sub

    Private Sub txtSDate_Validated(sender As Object, e As EventArgs) Handles txtSDate.Validated


    End Sub

    Private Sub txtDDate_Validated(sender As Object, e As EventArgs) Handles txtDDate.Validated


    End Sub
#End Region

    ''' <summary>
    ''' Looks up one supplier by company and code and returns whether it was found. On success it
    ''' fills the name and 内税 labels and copies the tax category, tax rounding setting, order
    ''' category and order method into globals read elsewhere; on failure those globals keep their
    ''' earlier values. The tax box state is recomputed on both outcomes.
    ''' </summary>
    Private Function fncGetSiireInfo(ByVal intSiire As Integer) As Boolean
        Dim blnRet As Boolean = False

        ' Data(0) declares a one-element array, so index 0 is the only key slot passed to
        ' fnc仕入先_get.
        gobjSiire.mudtSIIRE = New clsSIIRE.mclsSIIRE.Data(0) {}     '1.0.2.4
        gobjSiire.mudtSIIRE(0).mintKAISYA = gintIni会社
        gobjSiire.mudtSIIRE(0).mintCD = intSiire

        blnRet = gobjSiire.fnc仕入先_get()

        If blnRet = True Then
            Me.lblSiireNM.Text = gobjSiire.mudtSIIRE(0).mstrNM.TrimEnd     '1.0.2.4
            Me.lblSOUGAKU.Text = ""
            ' Example: mintSOUGAKU = 1 sets the label to 内税, which later disables txtTAX even when
            ' mintTAXKUBN is positive.
            If gobjSiire.mudtSIIRE(0).mintSOUGAKU = 1 Then Me.lblSOUGAKU.Text = "内税"

            gintTAXKUBN = gobjSiire.mudtSIIRE(0).mintTAXKUBN
            gintTAXCOMP = gobjSiire.mudtSIIRE(0).mintTAXCOMP
            gint発注区分 = gobjSiire.mudtSIIRE(0).mintHAKUBN
            gint発注方法 = gobjSiire.mudtSIIRE(0).mintHAHOU

        End If

        If 0 < gintTAXKUBN And lblSOUGAKU.Text = "" Then
            txtTAX.Enabled = True
        Else
            txtTAX.Enabled = False
        End If

        Me.lblSiireNM.Refresh()
        Me.lblSOUGAKU.Refresh()

        Return blnRet
    End Function

    ''' <summary>
    ''' Returns -1 when the code is not in dtb, 0 when the lookup is skipped or the box is empty,
    ''' and 1 when the name is found, in which case only then is strNM written. mblnERR_On ends True
    ''' unless the name was found or a missing code is allowed by bln未登録_許可. mblnChk_Cancel is
    ''' always reset on exit, so a raised cancel flag suppresses only one call.
    ''' </summary>
    Private Function fncGetNM(ByVal bln未登録_許可 As Boolean, ByVal sender As Object, ByRef strNM As String, _
                              ByVal dtb As DataTable) As Integer
        Dim ctrlSender As NnsTextBox.NnsTextBox
        Dim strNM1 As String
        Dim intKey As Object

        '未登録=-1 / キャンセル=0 /　正常=1

        ctrlSender = sender
        strNM1 = ""
        fncGetNM = 0

        mblnERR_On = True
        ' When the cancel flag or the box's own error flag is set, no lookup is done: the result
        ' stays 0 and mblnERR_On stays True.
        If mblnChk_Cancel = True Or ctrlSender.NnsErrValue = True Then     '1.0.3.5 / エラーの場合

        ElseIf ctrlSender.Text = "" Then
            ctrlSender.Focus()
            mblnERR_On = True
        Else
            intKey = ctrlSender.Text
            strNM1 = fncGetNM_MyTable(dtb, intKey)

            ' fncGetNM_MyTable signals a missing code by returning the text 未登録, so that string is
            ' the not-found test.
            If strNM1 <> "未登録" Then      '正常
                ctrlSender.Text = intKey.ToString
                mblnERR_On = False      '1.0.3.1
                strNM = strNM1
                fncGetNM = 1
            Else       '未登録
                fncGetNM = -1
                If bln未登録_許可 = True Then
                    mblnERR_On = False      '1.0.3.1
                Else
                    ctrlSender.SelectAll()
                    ctrlSender.Focus()
                    mblnERR_On = True
                End If
            End If
        End If
        mblnChk_Cancel = False      '1.0.3.5
    End Function

    ''' <summary>
    ''' Refills the header controls from 赤伝番号 through 伝票番号 with their start values; with bln初期化
    ''' False only items whose intInit is positive are reset. The cancel flag is held up for the
    ''' whole loop so fncGetNM skips its lookup while text is set in code.
    ''' </summary>
    Private Sub subInit_KeyControl(ByVal bln初期化 As Boolean)
        Dim ii As Integer

        For ii = KeyCtrl.赤伝番号 To KeyCtrl.伝票番号
            If 0 < gudt項目(ii).intInit Or bln初期化 = True Then
                mblnChk_Cancel = True                           '1.0.3.5
                Select Case ii
                    Case KeyCtrl.伝票印刷

                        ' The stored default is a string, so this relies on VB's implicit
                        ' String-to-Boolean conversion.
                        Me.chkPrint.Checked = gudt項目(ii).strNewSet

                    Case KeyCtrl.店舗                '1.1.3.1
                        ' A processing store other than head office is forced into the store box
                        ' with its name; for head office the box ends up holding gintIni店舗 and its
                        ' name.
                        If gintIni処理店舗 <> C_本部店舗 Then
                            mctrlKey(ii).Text = gintIni処理店舗.ToString

                            Me.lblTenpoNM.Text = fncGetNM_MyTable(gdtbTENPO, gintIni処理店舗)
                        Else
                            mctrlKey(ii).Text = ""
                            Me.lblTenpoNM.Text = ""                  '1.1.4.3


                            mctrlKey(ii).Text = gintIni店舗.ToString
                            Me.lblTenpoNM.Text = fncGetNM_MyTable(gdtbTENPO, gintIni店舗)
                        End If

                    Case KeyCtrl.仕入先
                        mctrlKey(ii).Text = gudt項目(ii).strNewSet
                        Me.lblSiireNM.Text = ""
                        Me.lblSOUGAKU.Text = ""

                    Case KeyCtrl.担当者              '1.0.4.6
                        mctrlKey(ii).Text = glngIni担当者.ToString
                        Me.lblTantoNM.Text = fncGetNM_MyTable(gdtbTANTO, glngIni担当者)

                    Case KeyCtrl.処理日付, KeyCtrl.伝票日付

                        ' A start value of zero leaves the date blank; any other value fills
                        ' today's date as yyyy/MM/dd.
                        If fncCheck_CInt(gudt項目(ii).strNewSet) = 0 Then  '1.0.3.1
                            mctrlKey(ii).Text = ""      '1.0.3.1
                        Else
                            mctrlKey(ii).Text = Format(Today, "yyyy/MM/dd")
                        End If

                    Case Else
                        mctrlKey(ii).Text = gudt項目(ii).strNewSet
                End Select
            End If

        Next
        mblnChk_Cancel = False      '1.0.3.5
    End Sub

    ''' <summary>
    ''' Gives focus to the first header control whose intFocus is positive, or to the supplier box
    ''' if that control is disabled; with no such item the red-slip number box gets focus.
    ''' </summary>
    Private Sub subSetFocus_KeyControl()
        Dim ii As Integer

        mblnChk_Cancel = True           '1.0.3.5
        For ii = KeyCtrl.赤伝番号 To KeyCtrl.伝票番号
            If 0 < gudt項目(ii).intFocus Then
                If mctrlKey(ii).Enabled = True Then
                    mctrlKey(ii).Focus()
                Else
                    mctrlKey(KeyCtrl.仕入先).Focus()      '1.1.3.4
                End If
                mblnChk_Cancel = False      '1.0.3.5
                Exit Sub
            End If

        Next
        mctrlKey(KeyCtrl.赤伝番号).Focus()
        mblnChk_Cancel = False      '1.0.3.5
    End Sub

    ''' <summary>
    ''' Returns True only when the store through slip number boxes, except the remark, are filled,
    ''' the store, supplier and staff codes exist in their masters, and the slip number is not zero.
    ''' Each failure shows a message and focuses the control found at fault, except a zero slip
    ''' number, which returns False silently.
    ''' </summary>
    Private Function fncCheck_HeddaKeyValue() As Boolean
        Dim ii As Integer
        Dim strMsg As String = ""

        For ii = KeyCtrl.店舗 To KeyCtrl.伝票番号
            ' The remark box is never required, so it is skipped in the blank check.
            If ii = KeyCtrl.備考 Then Continue For                               '1.1.1.4 (SQL Error 1856)

            If mctrlKey(ii).Text = "" Then
                Select Case ii
                    Case KeyCtrl.店舗
                        strMsg = "店舗番号の入力がありません"
                    Case KeyCtrl.仕入先
                        strMsg = "仕入先の入力がありません"
                    Case KeyCtrl.担当者
                        strMsg = "担当者の入力がありません"
                    Case KeyCtrl.処理日付
                        strMsg = "処理日の入力がありません"
                    Case KeyCtrl.伝票日付
                        strMsg = "伝票日付の入力がありません"
                    Case KeyCtrl.伝票番号    '1.0.3.1
                        strMsg = "伝票番号の入力がありません"
                End Select
                ' Exiting here leaves ii on the first blank control, which is the one focused
                ' below.
                Exit For
            End If
        Next

        If strMsg <> "" Then
            MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            mctrlKey(ii).Focus()
            fncCheck_HeddaKeyValue = False

            Exit Function
        End If

        If fncGetNM_MyTable(gdtbTENPO, CInt(txtTenpo.Text)) = "未登録" Then
            strMsg = "店舗番号の登録がありません"
            ii = KeyCtrl.店舗
        End If
        If strMsg = "" Then
            If fncGetNM_MyTable(gdtbSIIRE, CInt(txtSiire.Text)) = "未登録" Then
                strMsg = "仕入先の登録がありません"
                ii = KeyCtrl.仕入先
            End If
        End If
        ' This check runs even when an earlier message is set: with gintJan1Type = 1, an
        ' unregistered store and supplier 1000, the three-digit message replaces the store one and
        ' focus goes to the supplier box.
        If gintJan1Type = 1 Then
            If Val(txtSiire.Text) > 999 Then
                strMsg = "仕入先は ３桁 までです"
                ii = KeyCtrl.仕入先
            End If
        End If

        If strMsg = "" Then
            If fncGetNM_MyTable(gdtbTANTO, CInt(txtTanto.Text)) = "未登録" Then
                strMsg = "担当者番号の登録がありません"
                ii = KeyCtrl.担当者
            End If
        End If

        If strMsg <> "" Then
            MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            mctrlKey(ii).Focus()
            fncCheck_HeddaKeyValue = False

            Exit Function
        End If

        ' Example: a slip number of "0" or " 0" passes the blank and master checks but still fails
        ' here, with no message.
        If CInt(mctrlKey(KeyCtrl.伝票番号).Text.Trim) = 0 Then Return False               '1.0.3.5

        fncCheck_HeddaKeyValue = True
    End Function

    ''' <summary>
    ''' Finds a return slip (category 2) by original slip number with a zero slip date. A positive
    ''' intS_DATE also narrows by date, store and supplier; otherwise those keys are zero. The
    ''' record is read only when exactly one match is counted, and the result is True only if both
    ''' the sequence read and the data read succeed.
    ''' </summary>
    Private Function fncGet_1返品伝票(ByVal intS_DATE As Integer) As Boolean
        Dim blnFound As Boolean 'ヘッダレコードの有無
        Dim intCnt As Integer
        Dim intTenpo As Integer
        Dim intSiire As Integer
        Dim strMsg As String = ""

        intCnt = 0
        fncGet_1返品伝票 = False

        intTenpo = fncCheck_CInt(txtTenpo.Text)
        intSiire = fncCheck_CInt(txtSiire.Text)

        With gobjSITZ
            .mintKaisya = gintIni会社                                       '2014/02/06
            With .mudtKey
                .intKAISYA = gintIni会社
                .intS_DATE = IIf(intS_DATE > 0, intS_DATE, 0)
                .intTENPO = IIf(intS_DATE > 0, intTenpo, 0)
                .intKUBN = 2                                                '返品
                .intSIIRE = IIf(intS_DATE > 0, intSiire, 0)
                .intDDATE = 0       '---> Where 伝票日付 = 0
                .intDENP = fncCheck_CInt(txtH_Denp.Text)                     '原伝票番号
            End With

            ' A negative count is a check error, zero means no such slip and more than one means
            ' the user must pick with F11; each case shows a message ending in the abort line and
            ' returns False.
            intCnt = gobjSITZ.FncSITZ_Check_SEQ()
            If 0 > intCnt Then
                strMsg = "伝票番号のチェック エラー。"
            End If
            If intCnt = 0 Then
                strMsg = "この返品伝票はありません。"
            End If
            If 1 < intCnt Then
                strMsg = "この返品伝票は複数あります。  F11 検索 で選択して下さい。"
            End If
            If strMsg <> "" Then
                strMsg = strMsg & vbCrLf & _
                         "     処理を中止します"
                MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Function
            End If

            'それぞれのパラメータで１レコードに絞れる場合。
            blnFound = gobjSITZ.FncSITZ_SEQ_Get()       '2014/02/06
            If blnFound = True Then
                blnFound = gobjSITZ.FncSITZ_DATA_Get()
            End If

            fncGet_1返品伝票 = blnFound
        End With
    End Function

    ''' <summary>
    ''' Shows the guidance text for the focused header control in the function panel; each control's
    ''' Tag must hold its numeric index into gudt項目. When gblnFlgGuidMsg残す is set, the current
    ''' message is kept for this one focus change and the flag is cleared. Check boxes turn orange
    ''' here and chk_Leave clears the colour.
    ''' </summary>
    Private Sub HeddaControl_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles txtSDate.GotFocus, txtDDate.GotFocus, txtDenp.GotFocus, txtTenpo.GotFocus, _
                txtSiire.GotFocus, txtTanto.GotFocus, txtBiko.GotFocus, chkPrint.GotFocus, txtH_Denp.GotFocus
        Dim cntl As Control
        Dim intTag As Integer

        If gblnFlgGuidMsg残す Then
            gblnFlgGuidMsg残す = False
            Exit Sub
        End If

        cntl = CType(sender, Control)
        intTag = CInt(cntl.Tag)

        CntFP.mcntFPstrMsg = gudt項目(intTag).strMemo1
        Call CntFP.cntsubFP_Disp(5)
        If cntl.GetType Is GetType(Windows.Forms.CheckBox) Then                                '1.0.4.3
            cntl.BackColor = Color.Orange
        End If
    End Sub

    '1.0.4.3
    Private Sub chk_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPrint.Leave
        CType(sender, Control).BackColor = Color.Transparent
    End Sub

    ''' <summary>
    ''' Home opens the store search (key 3); a result of -1 means nothing was chosen, so the name is
    ''' looked up again from the code already typed.
    ''' </summary>
    Private Sub txtTenpo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTenpo.KeyDown
        Dim lngNo As Long
        Dim intKey As Integer

        If e.KeyCode = Keys.Home Then
            intKey = 3
            lngNo = fnc検索ByMasterGet(intKey, Me.lblTenpoNM)
            If -1 < lngNo Then
                txtTenpo.Text = lngNo.ToString
            Else
                Me.lblTenpoNM.Text = fncGetNM_MyTable(gdtbTENPO, fncCheck_CInt(txtTenpo.Text))
            End If
        End If
        Me.lblTenpoNM.Refresh()
    End Sub
    ''' <summary>
    ''' Runs only when the store box is enabled; a chosen store moves focus on to the supplier,
    ''' otherwise focus stays on the store box.
    ''' </summary>
    Private Sub txtTenpo_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblTenpoCD.Click, txtTenpo.DoubleClick
        Dim lngNo As Long
        Dim intKey As Integer

        intKey = 3
        If txtTenpo.Enabled = True Then
            lngNo = fnc検索ByMasterGet(intKey, Me.lblTenpoNM)
            If -1 < lngNo Then
                txtTenpo.Text = lngNo.ToString
                txtSiire.Focus()
            Else
                Me.lblTenpoNM.Text = fncGetNM_MyTable(gdtbTENPO, fncCheck_CInt(txtTenpo.Text))
                txtTenpo.Focus()
            End If
            Me.lblTenpoNM.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Unlike the store box, the supplier details are reloaded after Home whether or not a supplier
    ''' was chosen, so the tax globals and tax box follow the code now in the box.
    ''' </summary>
    Private Sub txtSiire_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSiire.KeyDown
        Dim lngNo As Long
        Dim intKey As Integer

        If e.KeyCode = Keys.Home Then
            intKey = 8
            lngNo = fnc検索ByMasterGet(intKey, Me.lblSiireNM)
            If -1 < lngNo Then
                txtSiire.Text = lngNo.ToString
            End If

            If Me.fncGetSiireInfo(fncCheck_CInt(txtSiire.Text)) = False Then
                Me.lblSiireNM.Text = "未登録"               '1.1.1.9
                Me.lblSOUGAKU.Text = ""
            End If
        End If
    End Sub
    ''' <summary>
    ''' A found supplier moves focus on to the staff box; an unknown code keeps focus on the
    ''' supplier box with 未登録 shown.
    ''' </summary>
    Private Sub txtSiire_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblSiireCD.Click, txtSiire.DoubleClick
        Dim lngNo As Long
        Dim intKey As Integer

        intKey = 8
        If txtSiire.Enabled = True Then

            lngNo = fnc検索ByMasterGet(intKey, Me.lblSiireNM)
            If -1 < lngNo Then
                txtSiire.Text = lngNo.ToString
            End If

            If Me.fncGetSiireInfo(fncCheck_CInt(txtSiire.Text)) = False Then
                Me.lblSiireNM.Text = "未登録"               '1.1.1.9
                Me.lblSOUGAKU.Text = ""
                txtSiire.Focus()                                  '1.0.3.9
            Else
                txtTanto.Focus()                                  '1.0.3.9
            End If

        End If
    End Sub

    ''' <summary>
    ''' Home opens the staff search (key 14) and falls back to a name lookup on the typed code when
    ''' nothing is chosen.
    ''' </summary>
    Private Sub txtTanto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTanto.KeyDown
        Dim lngNo As Long
        Dim intKey As Integer

        If e.KeyCode = Keys.Home Then
            intKey = 14
            lngNo = fnc検索ByMasterGet(intKey, Me.lblTantoNM)
            If -1 < lngNo Then
                txtTanto.Text = lngNo.ToString
            Else
                Me.lblTantoNM.Text = fncGetNM_MyTable(gdtbTANTO, fncCheck_CInt(txtTanto.Text))
            End If
            Me.lblTantoNM.Refresh()
        End If
    End Sub
    ''' <summary>
    ''' Runs only when the staff box is enabled; a chosen staff member moves focus to the remark
    ''' box.
    ''' </summary>
    Private Sub txtTanto_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblTantoCD.Click, txtTanto.DoubleClick
        Dim lngNo As Long
        Dim intKey As Integer

        intKey = 14
        If txtTanto.Enabled = True Then

            lngNo = fnc検索ByMasterGet(intKey, Me.lblTantoNM)
            If -1 < lngNo Then
                txtTanto.Text = lngNo.ToString
                txtBiko.Focus()
            Else
                Me.lblTantoNM.Text = fncGetNM_MyTable(gdtbTANTO, fncCheck_CInt(txtTanto.Text))
                txtTanto.Focus()
            End If
            Me.lblTantoNM.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' The combo is widened by the name label's width while open and narrowed by the same width on
    ''' close, so each open must be paired with a close to keep its size.
    ''' </summary>
    Private Sub cboTenpo_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTenpo.DropDown
        cboTenpo.Width += Me.lblTenpoNM.Width
    End Sub
    Private Sub cboTenpo_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTenpo.DropDownClosed
        cboTenpo.Width -= Me.lblTenpoNM.Width
        txtSiire.Focus()
    End Sub
    ''' <summary>
    ''' The combo's SelectedIndex is used as a row index into gdtbTENPO, so the combo items must be
    ''' in the same order as the table rows.
    ''' </summary>
    Private Sub cboTenpo_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTenpo.SelectionChangeCommitted
        txtTenpo.Text = gdtbTENPO.Rows(cboTenpo.SelectedIndex).Item("CD").ToString
        Me.lblTenpoNM.Text = gdtbTENPO.Rows(cboTenpo.SelectedIndex).Item("NM").ToString
        txtSiire.Focus()
    End Sub

    Private Sub cboSiire_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSiire.DropDown
        cboSiire.Width += Me.lblSiireNM.Width
    End Sub
    Private Sub cboSiire_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSiire.DropDownClosed
        cboSiire.Width -= Me.lblSiireNM.Width
        txtTanto.Focus()
    End Sub
    ''' <summary>
    ''' fncGetSiireInfo then overwrites the name label from the supplier master and refreshes the
    ''' tax settings and tax box.
    ''' </summary>
    Private Sub cboSiire_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSiire.SelectionChangeCommitted
        txtSiire.Text = gdtbSIIRE.Rows(cboSiire.SelectedIndex).Item("CD").ToString
        Me.lblSiireNM.Text = gdtbSIIRE.Rows(cboSiire.SelectedIndex).Item("NM").ToString
        If Me.fncGetSiireInfo(fncCheck_CInt(txtSiire.Text)) = False Then
            Me.lblSiireNM.Text = "未登録"               '1.1.1.9
            Me.lblSOUGAKU.Text = ""
        End If
    End Sub

    Private Sub cboTanto_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTanto.DropDown
        cboTanto.Width += Me.lblTantoNM.Width
    End Sub
    Private Sub cboTanto_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTanto.DropDownClosed
        cboTanto.Width -= Me.lblTantoNM.Width
        txtBiko.Focus()
    End Sub
    Private Sub cboTanto_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTanto.SelectionChangeCommitted
        txtTanto.Text = gdtbTANTO.Rows(cboTanto.SelectedIndex).Item("CD").ToString
        Me.lblTantoNM.Text = gdtbTANTO.Rows(cboTanto.SelectedIndex).Item("NM").ToString
        txtBiko.Focus()
    End Sub


    ''' <summary>
    ''' Focus moves on to the slip date only when the calendar reports a date was taken through
    ''' mblnOutFlag.
    ''' </summary>
    Private Sub txtSDate_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSDate.DoubleClick
        Call subShowCalendar(sender)
        If mFrmMCalender.mblnOutFlag = True Then txtDDate.Focus()
    End Sub
    Private Sub lblSDate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblSDate.Click
        Call subShowCalendar(Me.txtSDate)
        If mFrmMCalender.mblnOutFlag = True Then txtDDate.Focus()
    End Sub
    Private Sub txtSDate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSDate.KeyDown
        If e.KeyCode = Keys.Home Then
            Call subShowCalendar(sender)
            If mFrmMCalender.mblnOutFlag = True Then txtDDate.Focus()
        End If
    End Sub
    ''' <summary>
    ''' The slip date leads on to the slip number box in each calendar path.
    ''' </summary>
    Private Sub txtDDate_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDDate.DoubleClick
        Call subShowCalendar(sender)
        If mFrmMCalender.mblnOutFlag = True Then txtDenp.Focus()
    End Sub
    Private Sub lblDDate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblDDate.Click
        Call subShowCalendar(Me.txtDDate)
        If mFrmMCalender.mblnOutFlag = True Then txtDenp.Focus()
    End Sub
    Private Sub txtDDate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtDDate.KeyDown
        If e.KeyCode = Keys.Home Then
            Call subShowCalendar(sender)
            If mFrmMCalender.mblnOutFlag = True Then txtDenp.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Grid row intRow maps to gudtMeisai(intRow + 1). A click on a button cell opens the tag
    ''' comment dialog with that row's two comment codes, writes them back only when the dialog
    ''' returns Yes, and disposes the dialog either way.
    ''' </summary>
    Private Sub mrsMEISAI_CellNotify(ByVal sender As Object, ByVal e As GrapeCity.Win.ElTabelle.MCellNotifyEventArgs) Handles mrsMEISAI.CellNotify
        Dim intRow As Integer

        intRow = mrsMEISAI.ActiveMRowIndex

        Select Case e.Name
            Case GrapeCity.Win.ElTabelle.CellNotifyEvents.Clicked
                If TypeOf mrsMEISAI.ActiveCell.Editor Is GrapeCity.Win.ElTabelle.Editors.ButtonEditor Then
                    Dim frmCM As New frmCM(gdtbCM)

                    frmCM.txtCM1.Text = gudtMeisai(intRow + 1).intCM1.ToString
                    frmCM.txtCM2.Text = gudtMeisai(intRow + 1).intCM2.ToString
                    frmCM.ShowDialog()

                    If frmCM.DialogResult = DialogResult.Yes Then
                        gudtMeisai(intRow + 1).intCM1 = fncCheck_CInt(frmCM.txtCM1.Text)
                        gudtMeisai(intRow + 1).intCM2 = fncCheck_CInt(frmCM.txtCM2.Text)
                    End If
                    frmCM.Dispose()
                End If

            ' Toggles the row's delete mark in both the grid cell and gudtMeisai, for example 0 to
            ' 1, then recomputes the totals so a marked row is reflected at once.
            Case GrapeCity.Win.ElTabelle.CellNotifyEvents.ChangeImage
                If CInt(mrsMEISAI.Item(intRow, "chkDelete").Value) = 0 Then   '1.0.2.4
                    mrsMEISAI.Item(intRow, "chkDelete").Value = 1
                    gudtMeisai(intRow + 1).intchkDelete = 1
                Else
                    mrsMEISAI.Item(intRow, "chkDelete").Value = 0
                    gudtMeisai(intRow + 1).intchkDelete = 0
                End If
                Call subTotal_Mrs(True)
        End Select
    End Sub

    ''' <summary>
    ''' Clears mblnFlgMrsNG and, when a pending cell key is stored in mstrNextFocus, jumps there
    ''' once and clears it. The guidance text is chosen by column key; an unlisted key leaves the
    ''' previous text, which is still redisplayed.
    ''' </summary>
    Private Sub mrsMEISAI_EnterEdit(ByVal sender As Object, ByVal e As GrapeCity.Win.ElTabelle.MEnterEditEventArgs) Handles mrsMEISAI.EnterEdit
        Dim strKey As String
        mblnFlgMrsNG = False
        If mstrNextFocus <> "" Then
            mrsMEISAI.ActiveCellKey = mstrNextFocus
            mstrNextFocus = ""
        End If
        strKey = mrsMEISAI.ActiveCellKey
        Select Case strKey
            Case "CM"
                CntFP.mcntFPstrMsg = "タグのコメント文を登録します。"
            Case "KOSU"
                CntFP.mcntFPstrMsg = "数量を入力して下さい。"
            Case "DKIN"
                CntFP.mcntFPstrMsg = "税抜の原単価を確認、入力して下さい。"
            Case "UKIN"
                CntFP.mcntFPstrMsg = "税抜の売単価を確認、入力して下さい。"
            Case "UKINS"
                CntFP.mcntFPstrMsg = "税込の売単価を確認、入力して下さい。"           '1.1.1.4
            Case "TAG"
                CntFP.mcntFPstrMsg = "タグ種別コードを入力して下さい。 Homeｷｰ 又は ﾀﾞﾌﾞﾙｸﾘｯｸ で一覧"
            Case "MAISU"
                CntFP.mcntFPstrMsg = "タグの印刷枚数を確認、入力して下さい。"
            Case "chkDelete"
                If genmMode = 処理Mode.新規 Then
                    CntFP.mcntFPstrMsg = "この行を取り消す（登録しない）場合、チェックして下さい"
                Else
                    CntFP.mcntFPstrMsg = "この行を削除する場合、チェックして下さい"
                End If
        End Select
        Call CntFP.cntsubFP_Disp(5)
    End Sub

    Private Sub mrsMEISAI_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles mrsMEISAI.KeyDown
        Dim lngNo As Long
        Dim intRow As Integer


        intRow = mrsMEISAI.ActiveMRowIndex
        ' A negative active row index means no row is active, so no key is handled.
        If intRow < 0 Then Exit Sub

        Select Case e.KeyCode
            Case Keys.Left
            Case Keys.Right
            Case Keys.Up
            Case Keys.Down
            Case Keys.Home
                ' When the master search returns a value of zero or more, the key is marked
                ' handled so the grid does not also act on Home.
                lngNo = fncShowMaster(False)
                If -1 < lngNo Then e.Handled = True
        End Select
    End Sub

    Private Sub mrsMEISAI_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles mrsMEISAI.DoubleClick
        Dim lngNo As Long

        ' Double-click opens the same master search as Home, passing True instead of False.
        lngNo = fncShowMaster(True)
    End Sub
End Class
