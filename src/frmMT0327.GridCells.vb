' Keeps the detail grid mrsMEISAI and the row array gudtMeisai in step, with grid row n always
' held in gudtMeisai(n + 1). subDisp_MrsGrid fills the grid from the array, pulling tag and
' product-master data for each row that has a JAN. When a cell is left or the grid is validated,
' fncCheckSet_MrsValue copies the edited cell into the array, and the subCell_ helpers derive the
' paired tax amounts. subDisp_MeisaiArray then recomputes the row's display prices and line totals
' and writes the row back, and subTotal_Mrs refreshes the totals. fncShowMaster opens the label
' list for the TAG column, and its result is checked by the same LeaveCell path.
Option Strict Off
Option Explicit On

Partial Public Class frmMT0327
    Inherits System.Windows.Forms.Form

    '------------------------------------------------------------------------------------
    ' メンバー変数
    '------------------------------------------------------------------------------------
    '編集中行で移動不可の際の復帰用

#Region "[FNC]SetMultiBox"
    ''' <summary>
    ''' Returns -1 for any column other than TAG, or on a double-click whose X position lies outside
    ''' mintPosX1_mrsTAG..mintPosX2_mrsTAG; otherwise it returns the dialog's gintOutLabel. With no
    ''' grid rows it exits with the Integer default 0.
    ''' </summary>
    Private Function fncShowMaster(ByVal blnDoubleClick As Boolean) As Integer

        ''Check A
        If mrsMEISAI.MaxMRows <= 0 Then Exit Function

        ''Get ActiveCellKey
        Select Case mrsMEISAI.ActiveCellKey
            Case "TAG"
                If blnDoubleClick = True Then
                    ' Example: with bounds 100 and 180, a double-click at X = 200 returns -1 and
                    ' the dialog is not shown.
                    If mintPosX1_mrsTAG > mintMouseX Or mintPosX2_mrsTAG < mintMouseX Then
                        Return -1
                    End If
                End If

                'ﾗﾍﾞﾙｺｰﾄﾞ
                frmLabelList.ShowDialog()
                Me.Refresh()
                ' Only a positive label code is written into the cell and the cursor advanced; 0
                ' or less leaves the cell unchanged but is still returned.
                If frmLabelList.gintOutLabel > 0 Then
                    mrsMEISAI.ActiveCell.Text = frmLabelList.gintOutLabel.ToString
                    mrsMEISAI.KeyAction(GrapeCity.Win.ElTabelle.MKeyAction.NextCell)
                End If
                fncShowMaster = frmLabelList.gintOutLabel

            Case Else
                Return -1
        End Select

    End Function



    ''' <summary>
    ''' Mrsの移動前チェック
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub mrsMEISAI_LeaveCell(ByVal sender As Object, ByVal e As GrapeCity.Win.ElTabelle.MLeaveCellEventArgs) Handles mrsMEISAI.LeaveCell
        Dim intCMR As Integer
        Dim blnSyncro矢印key As Boolean
        Dim intRet移動可 As Integer

        '処理中のMRow
        intCMR = mrsMEISAI.ActiveMRowIndex
        ' A mouse click leaves the flag False, and every other move status sets it True before it
        ' is handed to fncCheckSet_MrsValue.
        blnSyncro矢印key = False

        If e.MoveStatus <> GrapeCity.Win.ElTabelle.MMoveStatus.MouseClick Then
            blnSyncro矢印key = True
        End If

        ' <Mrsの値をMyTableにセットする>
        intRet移動可 = fncCheckSet_MrsValue(sender, blnSyncro矢印key)
        ' Only 0 accepts the move; intCMR was read before the check, so the row rebuilt from the
        ' array is the row being left.
        If intRet移動可 = 0 Then
            '明細配列の値をmrsへセットする
            '   .Value --> Mrs
            subDisp_MeisaiArray(intCMR)

            subTotal_Mrs(True)
        Else
            ' Cancelling keeps the active cell where it is; only a result of 1 also sends focus to
            ' txtGoukei, while -1 leaves the cursor in the cell.
            e.Cancel = True 'キャンセル
            'Mrsの移動処理を無効にする
            If intRet移動可 = 1 Then
                Me.txtGoukei.Focus()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Mrsの変更後処理
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Private Sub mrsMEISAI_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles mrsMEISAI.Validated
        Dim blnHanni内 As Boolean = True
        Dim intCMR As Integer
        Dim intRet移動可 As Integer

        intCMR = mrsMEISAI.ActiveMRowIndex

        ' A negative ActiveMRowIndex means there is no current row, so there is nothing to copy.
        If intCMR < 0 Then Exit Sub

        intRet移動可 = fncCheckSet_MrsValue(sender, blnHanni内)
        ' Unlike LeaveCell, any result of zero or more counts as accepted here.
        If intRet移動可 >= 0 Then
            subDisp_MeisaiArray(intCMR)

            subTotal_Mrs(True)

        Else
            'KEY_Previewが効かないため、該当のテキストへ戻る
            If intCMR + 1 < mrsMEISAI.MaxMRows Then
                Me.mrsMEISAI.Focus()
                '編集中行で移動不可と判定
                Me.mblnFlgMrsNG = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies the active cell into gudtMeisai(ActiveMRowIndex + 1) by column key and returns 0, or
    ''' -1 when a TAG code is not in glstLayOut; columns not listed are ignored and also return 0.
    ''' </summary>
    Private Function fncCheckSet_MrsValue(ByVal sender As Object, ByVal bln矢印key As Boolean) As Integer
        Dim intIndex As Integer
        Dim strMsg As String

        Dim intTAG As Integer
        Dim strTAGl As String


        ''Check A 設定すべき行がないので処理終了
        intIndex = Me.mrsMEISAI.ActiveMRowIndex

        '初期処理        
        strMsg = ""

        ' Grows the array while keeping its contents so the +1 index stays in range; e.g. MaxMRows
        ' 10 with Length 10 becomes upper bound 15, Length 16.
        If gudtMeisai.Length <= mrsMEISAI.MaxMRows Then
            ReDim Preserve gudtMeisai(mrsMEISAI.MaxMRows + 5)
        End If

        Select Case mrsMEISAI.ActiveCellKey
            Case "KOSU"
                gudtMeisai(intIndex + 1).decKOSU = mrsMEISAI.ActiveCell.Value
                ' In new mode the label quantity copies the item count only while it is still 0,
                ' so a MAISU value already set is not overwritten by a later KOSU edit.
                If gudtMeisai(intIndex + 1).decTAGKOSU = 0 And genmMode = 処理Mode.新規 Then
                    gudtMeisai(intIndex + 1).decTAGKOSU = gudtMeisai(intIndex + 1).decKOSU
                End If

            Case "DKIN"
                subCell_DKIN(intIndex, mrsMEISAI.ActiveCell.Value)

            Case "UKIN"
                subCell_UKIN(intIndex, mrsMEISAI.ActiveCell.Value)

            Case "UKINS"
                subCell_UKINS(intIndex, mrsMEISAI.ActiveCell.Value)

            Case "TAG"
                intTAG = mrsMEISAI.ActiveCell.Value

                ' Zero clears the label and is accepted without a list lookup.
                If intTAG = 0 Then
                    gudtMeisai(intIndex + 1).intLABELNO = 0
                    Return 0
                End If

                For Each strTAGl In glstLayOut
                    ' Entries are trimmed and parsed with Val, so " 12 " matches 12; a negative
                    ' code never matches and falls through to the error.
                    If 0 < intTAG AndAlso intTAG = CInt(Val(Trim(strTAGl))) Then
                        gudtMeisai(intIndex + 1).intLABELNO = intTAG
                        fncCheckSet_MrsValue = 0
                        Exit Function
                    End If
                Next

                strMsg = "このラベルコードは登録にありません。"
                ' With mblnChk_Cancel set the message is suppressed, but -1 is still returned and
                ' the move is still refused.
                If Me.mblnChk_Cancel = False Then
                    System.Windows.Forms.MessageBox.Show(strMsg, "確認", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
                End If
                Return -1

                'MAISU
            Case "MAISU"
                gudtMeisai(intIndex + 1).decTAGKOSU = mrsMEISAI.ActiveCell.Value

            Case Else
                'Nothing

        End Select

        Return 0

    End Function

    ''' <summary>
    ''' Applies an entered DKIN-column value according to intTAXKUBN: kind 0 stores it in decDKIN
    ''' and derives decDKINS with fncGet税込額, kind 1 stores decDKINS and derives decDKIN with
    ''' fncGet税抜額, kind 2 sets both. An unchanged value returns early, so the derived field is not
    ''' recomputed; an unknown kind warns and leaves the row as it was.
    ''' </summary>
    Private Sub subCell_DKIN(ByVal intMRow As Integer, ByVal decDKINN As Decimal)
        Dim strMsg As String
        Dim Index As Integer

        Index = intMRow + 1
        Select Case gudtMeisai(Index).intTAXKUBN '0:内税、1:外税
            Case 0 '0:内税
                ' The value compared is the field that subDisp_MeisaiArray showed in the DKIN
                ' column (decDKINN), so redisplaying without an edit changes nothing.
                If gudtMeisai(Index).decDKIN = decDKINN Then
                    Exit Sub
                End If

                gudtMeisai(Index).decDKIN = decDKINN
                gudtMeisai(Index).decDKINS = fncGet税込額(gudtMeisai(Index).decDKIN, gint端数処理, gudtMeisai(Index).intBUMON)

            Case 1 '1:外税
                If gudtMeisai(Index).decDKINS = decDKINN Then
                    Exit Sub
                End If
                gudtMeisai(Index).decDKINS = decDKINN
                gudtMeisai(Index).decDKIN = fncGet税抜額(gudtMeisai(Index).decDKINS, gint端数処理, gudtMeisai(Index).intBUMON)

            Case 2 '2:非課税
                gudtMeisai(Index).decDKINS = decDKINN
                gudtMeisai(Index).decDKIN = decDKINN

            Case Else
                strMsg = "税区分データが不正です。  TAXKUBN = " + gudtMeisai(Index).intTAXKUBN.ToString
                MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub

        End Select
    End Sub

    ''' <summary>
    ''' Stores decUKIN and, if the row's display price decDKINN is still 0, derives decDKIN as UKIN
    ''' × txtRatio% (e.g. 1000 at ratio 60 gives 600) rounded to 0 places, then decDKINS from it.
    ''' </summary>
    Private Sub subCell_UKIN(ByVal intMRow As Integer, ByVal decUKIN As Decimal)
        Dim strMsg As String
        Dim decInp_UKIN As Decimal
        Dim Index As Integer

        Index = intMRow + 1
        gudtMeisai(Index).decUKIN = decUKIN

        '内：課税区分、税率時、標準単価変更時、出荷額算出
        If gudtMeisai(Index).decDKINN = 0 Then
            gudtMeisai(Index).decDKIN = gudtMeisai(Index).decUKIN * fncCheck_CInt(Me.txtRatio.Text) / 100
            gudtMeisai(Index).decDKIN = fncRound(gudtMeisai(Index).decDKIN, 0, gint小数端数計算)
            gudtMeisai(Index).decDKINS = fncGet税込額(gudtMeisai(Index).decDKIN, gint端数処理, gudtMeisai(Index).intBUMON)
        End If

        ' Works out decInp_UKIN, the UKINS value implied by the new UKIN; kinds 0 and 1 compute it
        ' the same way and differ only in which price becomes decDKINN.
        Select Case gudtMeisai(Index).intTAXKUBN '0:内税、1:外税
            Case 0 '0:内税
                decInp_UKIN = fncGet税込額(gudtMeisai(Index).decUKIN, gint端数処理, gudtMeisai(Index).intBUMON)
                gudtMeisai(Index).decDKINN = gudtMeisai(Index).decDKIN
            Case 1 '1:外税
                decInp_UKIN = fncGet税込額(gudtMeisai(Index).decUKIN, gint端数処理, gudtMeisai(Index).intBUMON)
                gudtMeisai(Index).decDKINN = gudtMeisai(Index).decDKINS
            Case 2 '2:非課税
                decInp_UKIN = decUKIN
                gudtMeisai(Index).decDKINN = gudtMeisai(Index).decDKIN
            Case Else
                strMsg = "税区分データが不正です。  TAXKUBN = " + gudtMeisai(Index).intTAXKUBN.ToString
                MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
        End Select

        ' An empty (0) UKINS is filled from the computed value; otherwise UKINS is kept and, when
        ' gintCheck差額 is positive, a gap at or above it warns, e.g. 1100 against 1080 with
        ' threshold 10.
        If gudtMeisai(Index).decUKINS = 0 Then
            gudtMeisai(Index).decUKINS = decInp_UKIN
        ElseIf gintCheck差額 > 0 Then
            If Math.Abs(gudtMeisai(Index).decUKINS - decInp_UKIN) >= gintCheck差額 Then
                strMsg = "計算上の税込金額は  " + decInp_UKIN.ToString("#,##0") + "  です。" + vbCrLf _
                            + "　　　　ご確認ください。"
                MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Mirrors subCell_UKIN in the other direction: kinds 0 and 1 derive the UKIN value with
    ''' fncGet税抜額, kind 2 copies it, and UKIN is filled only when it is 0, otherwise compared
    ''' against the same threshold.
    ''' </summary>
    Private Sub subCell_UKINS(ByVal intMRow As Integer, ByVal decUKINS As Decimal)
        Dim strMsg As String
        Dim decInp_UKIN As Decimal
        Dim Index As Integer

        Index = intMRow + 1
        gudtMeisai(Index).decUKINS = decUKINS

        Select Case gudtMeisai(Index).intTAXKUBN '0:内税、1:外税
            Case 0, 1 '0:内税、1:外税
                decInp_UKIN = fncGet税抜額(gudtMeisai(Index).decUKINS, gint端数処理, gudtMeisai(Index).intBUMON)

            Case 2 '2:非課税
                decInp_UKIN = decUKINS

            Case Else
                strMsg = "税区分データが不正です。  TAXKUBN = " + gudtMeisai(Index).intTAXKUBN.ToString
                MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
        End Select

        If gudtMeisai(Index).decUKIN = 0 Then
            gudtMeisai(Index).decUKIN = decInp_UKIN
        ElseIf gintCheck差額 > 0 Then
            If Math.Abs(gudtMeisai(Index).decUKIN - decInp_UKIN) >= gintCheck差額 Then
                strMsg = "計算上の税抜金額は  " + decInp_UKIN.ToString("#,##0") + "  です。" + vbCrLf _
                & "　　　　ご確認ください。"
                MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds grid row intMRow from gudtMeisai(intMRow + 1) and also writes back into the array:
    ''' looked-up colour and size names, the display prices decDKINN and decUKINN, and six line
    ''' totals.
    ''' </summary>
    Private Sub subDisp_MeisaiArray(ByVal intMRow As Integer)
        Dim strNM As String
        Dim Index As Integer

        strNM = ""
        Index = intMRow + 1
        With Me.mrsMEISAI
            .Item(intMRow, "JAN").Value = gudtMeisai(Index).lngJAN
            .Item(intMRow, "MAKER").Value = gudtMeisai(Index).intMAKER
            .Item(intMRow, "HINBAN").Value = gudtMeisai(Index).strHINBAN
            .Item(intMRow, "BUMON").Value = gudtMeisai(Index).intBUMON

            .Item(intMRow, "JAN_NM").Value = gudtMeisai(Index).strNAME

            ' When names are not kept on the row, the name looked up by number is also cached in
            ' strCOLONAME, and the same is done for size below.
            If gblnColorNameType = True Then
                .Item(intMRow, "COLOR").Value = gudtMeisai(Index).strCOLONAME
            Else
                strNM = fncGetNM_MyTable(gdtbColor, gudtMeisai(Index).intCOLONO)
                .Item(intMRow, "COLOR").Value = strNM
                gudtMeisai(Index).strCOLONAME = strNM
            End If

            If gblnSizeNameType = True Then
                .Item(intMRow, "SIZE").Value = gudtMeisai(Index).strSIZENAME
            Else
                strNM = fncGetNM_MyTable(gdtbSIZE, gudtMeisai(Index).intSIZENO)
                .Item(intMRow, "SIZE").Value = strNM
                gudtMeisai(Index).strSIZENAME = strNM
            End If

            ' Kind 1 shows the S prices and every other kind the plain ones; this is the same
            ' choice subCell_DKIN relies on when it compares the entered value.
            If gudtMeisai(Index).intTAXKUBN = 1 Then '0:内税、1:外税, 2:非課税
                gudtMeisai(Index).decDKINN = gudtMeisai(Index).decDKINS
                gudtMeisai(Index).decUKINN = gudtMeisai(Index).decUKINS
            Else
                gudtMeisai(Index).decDKINN = gudtMeisai(Index).decDKIN
                gudtMeisai(Index).decUKINN = gudtMeisai(Index).decUKIN
            End If

            ' Each total is price × KOSU rounded to 0 places with gint小数端数計算, e.g. DKIN 500 × KOSU
            ' 3 gives 1500.
            gudtMeisai(Index).decDKEI = fncRound(gudtMeisai(Index).decDKIN * gudtMeisai(Index).decKOSU, 0, gint小数端数計算)
            gudtMeisai(Index).decDKEIS = fncRound(gudtMeisai(Index).decDKINS * gudtMeisai(Index).decKOSU, 0, gint小数端数計算)
            gudtMeisai(Index).decUKEI = fncRound(gudtMeisai(Index).decUKIN * gudtMeisai(Index).decKOSU, 0, gint小数端数計算)
            gudtMeisai(Index).decUKEIS = fncRound(gudtMeisai(Index).decUKINS * gudtMeisai(Index).decKOSU, 0, gint小数端数計算)
            gudtMeisai(Index).decDKEIN = fncRound(gudtMeisai(Index).decDKINN * gudtMeisai(Index).decKOSU, 0, gint小数端数計算)
            gudtMeisai(Index).decUKEIN = fncRound(gudtMeisai(Index).decUKINN * gudtMeisai(Index).decKOSU, 0, gint小数端数計算)

            .Item(intMRow, "TEIKA").Value = gudtMeisai(Index).decTEIKA
            .Item(intMRow, "KOSU").Value = gudtMeisai(Index).decKOSU
            ' The DKIN and DKEI columns show the N fields chosen above, while UKIN and UKEI show
            ' the plain fields whatever the tax kind; UKINN and UKEIN are computed but not put in
            ' the grid here.
            .Item(intMRow, "DKIN").Value = gudtMeisai(Index).decDKINN
            .Item(intMRow, "DKEI").Value = gudtMeisai(Index).decDKEIN
            .Item(intMRow, "UKIN").Value = gudtMeisai(Index).decUKIN
            .Item(intMRow, "UKEI").Value = gudtMeisai(Index).decUKEI
            .Item(intMRow, "UKINS").Value = gudtMeisai(Index).decUKINS

            .Item(intMRow, "TAG").Value = gudtMeisai(Index).intLABELNO
            .Item(intMRow, "MAISU").Value = gudtMeisai(Index).decTAGKOSU

        End With
    End Sub

    ''' <summary>
    ''' Loads gobjTag's key from gobjSITZ.mudtKey, the fixed values 36 and 1, and the row's GYO,
    ''' then runs FncTAG_KOSU_Check. On True it copies the label number, quantity, CM1, CM2 and list
    ''' price into row intIndex, which is an array index and not a grid row. It returns the check's
    ''' result.
    ''' </summary>
    Private Function SetTagInfo(ByVal intIndex As Integer) As Boolean

        ' Cleared before each check; mintHDATE is read after the call to decide whether the copied
        ' quantity is kept.
        gobjTag.mdecKOSU = 0
        gobjTag.mintHDATE = 0
        With gobjTag
            .mintKAISYA = gobjSITZ.mudtKey.intKAISYA
            .mintS_DATE = gobjSITZ.mudtKey.intS_DATE
            .mintTENPO = gobjSITZ.mudtKey.intTENPO
            .mintDENPNO = 36
            .mintKUBN = 1
            .mintSIIRE = gobjSITZ.mudtKey.intSIIRE
            .mintDENP = gobjSITZ.mudtKey.intDENP
            .mintSEQ = gobjSITZ.mudtKey.intSEQ
            .mintGYO = gudtMeisai(intIndex).intGYO
            .mintMGYO = 0
        End With    'gobjTag
        gudtMeisai(intIndex).intTAG_Flag = 0
        SetTagInfo = gobjTag.FncTAG_KOSU_Check

        If SetTagInfo = True Then
            gudtMeisai(intIndex).intLABELNO = gobjTag.mintLABELNO
            gudtMeisai(intIndex).decTAGKOSU = gobjTag.mdecKOSU
            gudtMeisai(intIndex).intCM1 = gobjTag.mintCM1
            gudtMeisai(intIndex).intCM2 = gobjTag.mintCM2

            '新規の場合取得単価
            gudtMeisai(intIndex).decTAGTEIKA = gobjTag.mdecTEIKA            '定価(ﾀｸﾞ)
            gudtMeisai(intIndex).decTEIKA = gobjTag.mdecTEIKA               '定価 更新

            ' A positive HDATE zeroes the tag quantity that was just copied.
            If gobjTag.mintHDATE > 0 Then
                gudtMeisai(intIndex).decTAGKOSU = 0                         '数量
            End If
        End If
    End Function
    '[Sub]EditMultiBox
#End Region

#Region "[SUB]GRID_OPERATION"
    ''' <summary>
    ''' Fills grid rows 0..intReadMax-1 from gudtMeisai(1..intReadMax). In modes other than new, the
    ''' matching return-slip rows are first read into dtbData; on failure a warning is shown and
    ''' loading carries on.
    ''' </summary>
    Private Sub subDisp_MrsGrid(ByVal intReadMax As Integer)
        Dim lngCnt As Integer, lngIndex As Integer
        Dim strNM As String
        Dim datRow As DataRow
        Dim dtbData As DataTable

        strNM = ""
        dtbData = New DataTable

        If genmMode <> 処理Mode.新規 Then
            If GetHenpinDenp(gudtMeisai(1), dtbData) <= 0 Then
                Dim strMsg As String = "この仕入伝票（黒伝）の返品伝票（赤伝）の取得に失敗しました。"
                MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End If
        ' The row count is set before the loop so every mrsMEISAI.Item(lngIndex, …) target exists.
        Me.mrsMEISAI.MaxMRows = intReadMax

        For lngCnt = 1 To intReadMax
            lngIndex = lngCnt - 1
            With gudtMeisai(lngCnt)
                .intLine = lngCnt

                mrsMEISAI.Item(lngIndex, "JAN").Value = .lngJAN
                mrsMEISAI.Item(lngIndex, "HINBAN").Value = .strHINBAN
                mrsMEISAI.Item(lngIndex, "MAKER").Value = .intMAKER
                mrsMEISAI.Item(lngIndex, "BUMON").Value = .intBUMON
                ' The name is cleared first, so a row without a JAN or without a usable master
                ' record shows an empty name.
                .strNAME = ""

                If .lngJAN > 0 Then
                    SetTagInfo(lngCnt)
                    '▼---------
                    ReDim gobjSYOHN.mudtSYOHN(0)
                    gobjSYOHN.mudtSYOHN(0).mintKAISYA = gintIni会社
                    gobjSYOHN.mudtSYOHN(0).mintTENPO = fncCheck_CInt(Me.txtTenpo.Text)
                    gobjSYOHN.mudtSYOHN(0).mlngCD = .lngJAN

                    ' And evaluates both sides, so fnc商品_get always runs, and the master data is
                    ' taken only when it succeeds and DELDATE is 0.
                    If gobjSYOHN.fnc商品_get And (gobjSYOHN.mudtSYOHN(0).mintDELDATE = 0) Then
                        .strNAME = gobjSYOHN.mudtSYOHN(0).mstrNM
                        .decTAGTEIKA = gobjSYOHN.mudtSYOHN(0).mdecTEIKA
                        .decTEIKA = gobjSYOHN.mudtSYOHN(0).mdecTEIKA
                        ' The master's SSDATE becomes intNDATE only when gintTagNDATE is 2.
                        If gintTagNDATE = 2 Then
                            .intNDATE = gobjSYOHN.mudtSYOHN(0).mintSSDATE
                        End If
                    End If
                    ' Set for every row with a JAN, even when the master lookup failed.
                    .intJAN_Flag = 1
                End If


                '▲---------
                mrsMEISAI.Item(lngIndex, "JAN_NM").Value = .strNAME

                If gblnColorNameType = True Then
                    mrsMEISAI.Item(lngIndex, "COLOR").Value = .strCOLONAME
                Else
                    strNM = fncGetNM_MyTable(gdtbColor, .intCOLONO)
                    mrsMEISAI.Item(lngIndex, "COLOR").Value = strNM
                End If

                If gblnSizeNameType = True Then
                    mrsMEISAI.Item(lngIndex, "SIZE").Value = .strSIZENAME
                Else
                    strNM = fncGetNM_MyTable(gdtbSIZE, .intSIZENO)
                    mrsMEISAI.Item(lngIndex, "SIZE").Value = strNM
                End If

                ' In new mode the H_ columns show the source slip's amounts before they are
                ' zeroed; the source date, SEQ and line go into intHSDate/intHDenp/intHGyo, intGYO
                ' is reset to 0, and the purchase price fields start at 0.
                If genmMode = 処理Mode.新規 Then
                    mrsMEISAI.Item(lngIndex, "H_DKINN").Value = .decDKINN
                    mrsMEISAI.Item(lngIndex, "H_DKEIN").Value = .decDKEIN
                    .intHSDate = gobjSITZ.mudtKey.intS_DATE
                    .intHDenp = gobjSITZ.mudtKey.intSEQ
                    .intHGyo = .intGYO
                    .intMGyo = 1
                    .intGYO = 0
                    .decDKINN = 0
                    .decDKIN = 0
                    .decDKINS = 0
                    .decDKEIN = 0
                    .decDKEI = 0
                    .decDKEIS = 0
                Else
                    ' Rows are matched on GYO against intHGyo, and only the first match is used.
                    For Each datRow In dtbData.Rows
                        If .intHGyo = CInt(datRow("GYO")) Then
                            Me.mrsMEISAI.Item(lngIndex, "H_DKINN").Value = datRow("DKINN")
                            ' DKEIN is shown with its sign flipped, so a stored -1500 appears as
                            ' 1500, while DKINN is shown as stored.
                            Me.mrsMEISAI.Item(lngIndex, "H_DKEIN").Value = -1 * CDec(datRow("DKEIN"))
                            Exit For
                        End If
                    Next

                    ' Keeps the loaded JAN, count and totals as *_Old values so they remain
                    ' available after the user edits the row.
                    .lngJan_Old = .lngJAN
                    .decZKOSU_Old = gudtMeisai(lngCnt).decKOSU
                    .decZDKEI_Old = gudtMeisai(lngCnt).decDKEI
                    .decZUKEI_Old = gudtMeisai(lngCnt).decUKEI
                End If

                mrsMEISAI.Item(lngIndex, "TEIKA").Value = .decTEIKA
                mrsMEISAI.Item(lngIndex, "KOSU").Value = .decKOSU
                mrsMEISAI.Item(lngIndex, "DKIN").Value = .decDKINN
                mrsMEISAI.Item(lngIndex, "DKEI").Value = .decDKEIN
                mrsMEISAI.Item(lngIndex, "UKIN").Value = .decUKIN
                mrsMEISAI.Item(lngIndex, "UKEI").Value = .decUKEI
                mrsMEISAI.Item(lngIndex, "UKINS").Value = .decUKINS

                mrsMEISAI.Item(lngIndex, "TAG").Value = .intLABELNO
                mrsMEISAI.Item(lngIndex, "MAISU").Value = .decTAGKOSU
                ' A row whose intERR is 99999999 is highlighted orange.
                If .intERR = 99999999 Then
                    Me.mrsMEISAI.MRows(lngIndex).BackColor = Color.Orange
                End If
            End With    'gudtMeisai(lngCnt)
        Next    'lngCnt

        ' txtUnsou is enabled once all rows are loaded.
        Me.txtUnsou.Enabled = True
    End Sub
    '[Sub]NAMEの設定

#End Region

End Class
