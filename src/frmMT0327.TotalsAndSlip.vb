' Computes the purchase slip's totals from the detail rows, shows them on the form, and builds the
' data used to save the slip. It also re-checks rows flagged with errors, loads and displays one
' stored slip, and looks up the linked return slip's number in Oracle. fncMake仕入Data calls
' subTotal_Mrs, which calls subTotal_ALL. sub表示_1仕入伝票 copies gobjSITZ.mudtM into gudtMeisai, draws
' the grid and the stored totals, then calls subTotal_Mrs(False). Shared state is the 1-based
' gudtMeisai array (grid row i is element i + 1), the gudtGoukei totals record and mdecOldTax, the
' last computed tax.
Option Strict Off
Option Explicit On

Imports GrapeCity.Win.ElTabelle

Partial Public Class frmMT0327
    Inherits System.Windows.Forms.Form

    '更新用


#Region "Subroutine"
    '小計ROW(1)
    Private Sub subTotal_Mrs(Optional ByVal blnDsp As Boolean = True)
        ' Running sums over the non-deleted rows; they are Decimal so fractional quantities and
        ' amounts keep their precision.
        Dim dblkosu As Decimal
        Dim lngdkei As Decimal
        Dim lngdkeis As Decimal
        Dim lngdkein As Decimal
        Dim lngukei As Decimal
        Dim lngukeis As Decimal
        Dim lngukein As Decimal
        Dim decOldT As Decimal

        dblkosu = 0
        lngdkei = 0
        lngdkeis = 0
        lngdkein = 0
        lngukei = 0
        lngukeis = 0
        lngukein = 0
        decOldT = 0

        '集計クリア
        Call subClearT(gudtGoukei)

        ' Grid row i maps to gudtMeisai(i + 1). Rows whose intchkDelete is not 0 add nothing to
        ' the sums or to the tax buckets.
        For i As Integer = 0 To mrsMEISAI.MaxMRows - 1
            With gudtMeisai(i + 1)
                If .intchkDelete = 0 Then

                    dblkosu = dblkosu + .decKOSU
                    lngdkei = lngdkei + .decDKEI
                    lngdkeis = lngdkeis + .decDKEIS
                    lngdkein = lngdkein + .decDKEIN
                    lngukei = lngukei + .decUKEI
                    lngukeis = lngukeis + .decUKEIS
                    lngukein = lngukein + .decUKEIN

                    '課税区分別に、項目集計
                    Select Case .intTAXKUBN
                        ' Each row's cost and retail amounts go into one of three buckets by
                        ' intTAXKUBN 0, 1 or 2. A row with any other value still counts in the
                        ' overall sums but lands in no bucket.
                        Case 0
                            gudtGoukei.decSZEI_TAISYO_D += .decDKEI
                            gudtGoukei.decSZEI_TAISYO_U += .decUKEI
                        Case 1
                            gudtGoukei.decUZEI_TAISYO_D += .decDKEI
                            gudtGoukei.decUZEI_TAISYO_U += .decUKEI
                        Case 2
                            gudtGoukei.decHZEI_TAISYO_D += .decDKEI
                            gudtGoukei.decHZEI_TAISYO_U += .decUKEI
                    End Select

                End If

            End With
        Next

        ' Tax is the tax-inclusive amount of the SZEI_TAISYO_D bucket minus the bucket itself. For
        ' example, if fncGet税込額 returns 1,080 for a bucket of 1,000, decOldT becomes 80.
        decOldT = fncGet税込額(gudtGoukei.decSZEI_TAISYO_D, gintTAXCOMP, 0)
        decOldT -= gudtGoukei.decSZEI_TAISYO_D

        '外税以外はゼロとする
        If gintTAXKUBN <> 1 Then decOldT = 0

        ' With blnDsp False, the labels keep what sub表示_合計項目 put there. The labels show the
        ' N-suffixed totals (DKEIN, UKEIN), not the plain DKEI and UKEI sums.
        If blnDsp Then
            With Me
                If gbln数量小数桁 = True Then
                    .lblTkosu.Text = Format(dblkosu, "##,###,###,##0.00")
                Else
                    .lblTkosu.Text = Format(dblkosu, "##,###,###,##0")
                End If

                .lblTDkei.Text = Format(lngdkein, "##,###,###,##0")
                .lblTUkei.Text = Format(lngukein, "##,###,###,##0")
                '課税がある時自動計算（再計算）
                If mdecOldTax <> decOldT Then
                    .txtTAX.Text = Format(decOldT, "##,###,###,##0")
                End If

            End With
        End If

        ' Saved even when nothing is displayed. After a slip is loaded, the next recalculation
        ' rewrites txtTAX only if the computed tax actually changes.
        mdecOldTax = decOldT

        '更新用
        gudtGoukei.lngTANTO = fncCheck_CLng(Me.txtTanto.Text)
        gudtGoukei.decTKOSU = dblkosu
        gudtGoukei.decTDKEI = lngdkei
        gudtGoukei.decTDKEIS = lngdkeis
        gudtGoukei.decTDKEIN = lngdkein
        gudtGoukei.decTUKEI = lngukei
        gudtGoukei.decTUKEIS = lngukeis
        gudtGoukei.decTUKEIN = lngukein
        gudtGoukei.decNEBIKI = 0
        ' A blank txtUnsou (cleared, then F12) counts as 0, like the tax below.
        gudtGoukei.decSORYO = fncCheck_CLng(Me.txtUnsou.Text)
        ' The tax saved is parsed from the txtTAX text. It can be a user edit or the value just
        ' written above, so it need not equal decOldT.
        gudtGoukei.decTAXKIN = fncCheck_CLng(Me.txtTAX.Text)

        ' The K totals mirror the D totals. The discount and the P total are fixed at zero, so
        ' nothing later subtracts a discount from this record.
        gudtGoukei.decTKKEI = gudtGoukei.decTDKEI
        gudtGoukei.decTKKEIS = gudtGoukei.decTDKEIS
        gudtGoukei.decTKKEIN = gudtGoukei.decTDKEIN
        gudtGoukei.decSZEI_TAISYO_K = gudtGoukei.decSZEI_TAISYO_D

        gudtGoukei.decTPKEIN = 0

        gudtGoukei.decTAXKKIN = gudtGoukei.decTAXKIN
        '現状はMeisaiを読んでいるが、
        '消費税計算によってはMeisaiとは合わない
        '消費税計算後、既に計算済みの消費税と異なる場合
        '再計算する必要がある。
        '一度０を代入してから再計算

        ''それぞれの計算部門で計算のし直し
        subTotal_ALL()

    End Sub
    '小計ROW(1)
    Private Sub subTotal_ALL()
        ' Rebuilds the grand total from the texts of lblTDkei, txtUnsou and txtTAX, so it must run
        ' after subTotal_Mrs has written those controls.
        Dim intTDKEI As Integer
        Dim intTAX As Integer
        Dim intGOUKEI As Integer

        Dim intUNCHIN As Integer

        intTDKEI = 0
        intTAX = 0

        intUNCHIN = 0

        With Me
            ' Blank fields are set to "0" in the controls themselves, so after this call they
            ' visibly show 0 rather than staying empty.
            If .lblTDkei.Text = "" Then
                .lblTDkei.Text = "0"
            End If

            If .txtUnsou.Text = "" Then
                .txtUnsou.Text = "0"
            End If

            If .txtTAX.Text = "" Then
                .txtTAX.Text = "0"
            End If

            intTDKEI = fncCheck_CInt(.lblTDkei.Text)
            intUNCHIN = fncCheck_CInt(.txtUnsou.Text)
            intTAX = fncCheck_CInt(.txtTAX.Text)

            ' The grand total is the cost total read from lblTDkei plus tax plus shipping.
            intGOUKEI = intTDKEI + intTAX + intUNCHIN

            ' txtGoukei is written only when gblnUse is True or the mode is not new. mint総合計額 is
            ' updated in every case.
            If gblnUse = True Or genmMode <> 処理Mode.新規 Then
                .txtGoukei.Text = Format(intGOUKEI, "##,###,###,##0")
            End If

        End With

        mint総合計額 = intGOUKEI

    End Sub

    ''' <summary>
    ''' Shows the totals stored with a loaded slip. The grand total is TDKEIN + TAXKIN + SORYO -
    ''' NEBIKI; for example, 10,000 + 800 + 500 - 0 gives 11,300. In new mode only shipping and
    ''' quantity are shown before the early exit.
    ''' </summary>
    Private Sub sub表示_合計項目(ByVal mudtT As clsSITZ.ClsSITZ.Data_T)
        Dim intGOUKEI As Decimal

        txtUnsou.Text = Format(mudtT.decSORYO, "##,###,###,##0")

        intGOUKEI = mudtT.decTDKEIN + mudtT.decTAXKIN + mudtT.decSORYO - mudtT.decNEBIKI

        If gbln数量小数桁 = True Then
            lblTkosu.Text = Format(mudtT.decTKOSU, "##,###,###,##0.00")
        Else
            lblTkosu.Text = Format(mudtT.decTKOSU, "##,###,###,##0")
        End If

        ' In new mode the cost, retail, tax and grand-total fields are left for subTotal_Mrs and
        ' subTotal_ALL to fill.
        If genmMode = 処理Mode.新規 Then Exit Sub

        lblTDkei.Text = Format(mudtT.decTDKEIN, "##,###,###,##0")
        lblTUkei.Text = Format(mudtT.decTUKEIN, "##,###,###,##0")
        Me.txtGoukei.Text = Format(intGOUKEI, "##,###,###,##0")
        Me.txtTAX.Text = Format(mudtT.decTAXKIN, "##,###,###,##0")

    End Sub

    ''' <summary>
    ''' Recomputes the totals, stamps header and per-row fields, fills gobjSITZ's key and hands it
    ''' the row arrays. The result is the last count returned by fncAdd仕入バラ: 0 if no row qualified,
    ''' or negative when that call failed.
    ''' </summary>
    Private Function fncMake仕入Data(ByVal enmMode As 処理Mode) As Integer
        Dim I As Integer
        Dim intTenpo As Integer
        Dim lng仕入_Cnt As Integer = 0

        Dim lis仕入M As New List(Of clsSITZ.ClsSITZ.Data_M)
        ' This constant becomes mudtKey.intKUBN. GetHenpinDenpNo looks for the linked slip under
        ' KUBN 2.
        Dim int仕入区分 As Integer = 1    '判別用、後の内容は無い

        intTenpo = fncCheck_CInt(Me.txtTenpo.Text)
        ' Must run first because it clears and refills gudtGoukei, which the following lines
        ' extend.
        Call subTotal_Mrs()

        gudtGoukei.intITAK = gudtMeisai(1).intITAK          '取引先はMeisaiどれでもよい
        ' Stored as 2 when the print box is checked, else 0. sub表示_1仕入伝票 reads any nonzero value
        ' back as checked.
        gudtGoukei.intDENPR = IIf(chkPrint.Checked = True, 2, 0)

        ' Only a new slip has its payment-related fields reset. In other modes they keep the
        ' values loaded with the slip.
        If genmMode = 処理Mode.新規 Then
            gudtGoukei.decSKEI = 0
            gudtGoukei.lngTEGATA = 0
            gudtGoukei.intTEDATE = 0
            gudtGoukei.decTESURYO = 0
            gudtGoukei.lngZAN = 0
        End If
        gudtGoukei.strMEMO = Trim(txtBiko.Text)

        '履歴はSITZから作る
        With gobjSITZ
            .mudtKey.intS_DATE = fncCheck_CInt(txtSDate.Text)
            .mudtKey.intTENPO = intTenpo
            .mudtKey.intKUBN = int仕入区分
            .mudtKey.intSIIRE = fncCheck_CInt(txtSiire.Text)
            .mudtKey.intDDATE = fncCheck_CInt(txtDDate.Text)
            .mudtKey.intDENP = fncCheck_CInt(txtDenp.Text)

        End With

        ' Every grid row is stamped, including deleted and error rows. Only the purchase breakdown
        ' is limited to non-deleted, error-free rows whose intMKUBN is 1.
        For I = 0 To mrsMEISAI.MaxMRows - 1
            gudtMeisai(I + 1).intJAN_Flag = 0
            If gblnSyohnFlag = False Then
                '返品伝票は常に商品マスに一度登録
                gudtMeisai(I + 1).intJAN_Flag = 1
            End If

            '仕入のバラつくり
            If gudtMeisai(I + 1).intMKUBN = 1 AndAlso gudtMeisai(I + 1).intchkDelete = 0 _
                    AndAlso gudtMeisai(I + 1).intERR = 0 Then
                lng仕入_Cnt = fncAdd仕入バラ(gudtMeisai(I + 1), lis仕入M, intTenpo)
                ' A negative count stops the loop, so rows after the failing one are not stamped,
                ' and the negative value is returned to the caller.
                If lng仕入_Cnt < 0 Then
                    Exit For
                End If
            End If

            gudtMeisai(I + 1).lngTANTO = fncCheck_CInt(txtTanto.Text)
            gudtMeisai(I + 1).intITAK = gudtGoukei.intITAK          '取引先はMeisaiどれでもよい

            gudtMeisai(I + 1).intSIRTAX = gudtMeisai(I + 1).intTAXKUBN

            gudtMeisai(I + 1).decKKEI = gudtMeisai(I + 1).decDKEI
            gudtMeisai(I + 1).decKKEIS = gudtMeisai(I + 1).decDKEIS
            ' With intTAXKUBN 1 the N amount takes the S-suffixed value; otherwise it takes the
            ' plain one. For example, with DKEI 1,000, DKEIS 1,080 and class 1, KKEIN becomes
            ' 1,080.
            If gudtMeisai(I + 1).intTAXKUBN = 1 Then
                gudtMeisai(I + 1).decKKEIN = gudtMeisai(I + 1).decKKEIS
            Else
                gudtMeisai(I + 1).decKKEIN = gudtMeisai(I + 1).decKKEI
            End If
            gudtMeisai(I + 1).decPKEIN = 0
            gudtMeisai(I + 1).intGENKA = gudtMeisai(I + 1).decDKIN
            ' Names are cut by byte size: the item name to 30 bytes, and the name looked up from
            ' the maker table to 20 bytes.
            gudtMeisai(I + 1).strName = fncTrimByteSize(gudtMeisai(I + 1).strName, 30)
            gudtMeisai(I + 1).strHINKUBNNM = fncGetNM_MyTable(gdtbMAKER, gudtMeisai(I + 1).intMAKER)
            gudtMeisai(I + 1).strHINKUBNNM = fncTrimByteSize(gudtMeisai(I + 1).strHINKUBNNM, 20)
            gudtMeisai(I + 1).strKISETUNM = fncGetNM_MyTable(gdtb季節, gudtMeisai(I + 1).intKISETU)
            gudtMeisai(I + 1).strBUMONNM = fncGetNM_MyTable(gdtbBUMON, gudtMeisai(I + 1).intBUMON)
            If gintTagNDATE = 1 Then
                gudtMeisai(I + 1).intNDATE = fncCheck_CInt(txtDDate.Text)

            End If

            'タグFlag
            gudtMeisai(I + 1).intTAG_Flag = 0
            ' Flag 2 needs both a positive tag quantity and a positive label number. The next
            ' check forces it back to 0 in delete mode or for a deleted row.
            If 0 < gudtMeisai(I + 1).decTAGKOSU And 0 < gudtMeisai(I + 1).intLABELNO Then
                gudtMeisai(I + 1).intTAG_Flag = 2
            End If

            If genmMode = 処理Mode.削除 Or gudtMeisai(I + 1).intchkDelete = 1 Then
                gudtMeisai(I + 1).intTAG_Flag = 0
            End If

            ' Rows whose intGYO is 0 get their "old" comparison values cleared.
            If gudtMeisai(I + 1).intGYO = 0 Then
                gudtMeisai(I + 1).intZKOSIN = 0
                gudtMeisai(I + 1).lngJan_Old = 0
                gudtMeisai(I + 1).decZKOSU_Old = 0
                gudtMeisai(I + 1).decZDKEI_Old = 0
                gudtMeisai(I + 1).decZUKEI_Old = 0
            End If

            gudtMeisai(I + 1).intALL_DKIN_Chg = 0
            gudtMeisai(I + 1).intHINBAN_Flag = 0
        Next
        ' After the assignment below, mudtM refers to the same array as gudtMeisai, so later
        ' changes to either show in both.
        ReDim gobjSITZ.mudtM(gudtMeisai.Length)
        ReDim gobjSITZ.mudtMB(lis仕入M.Count)

        '仕入品目
        gobjSITZ.mudtM = gudtMeisai

        ' mudtMB has Count + 1 slots and the copy starts at index 1, so the breakdown is 1-based.
        ' With 3 items the array has 4 slots, items sit in 1..3 and slot 0 keeps its default.
        lis仕入M.CopyTo(gobjSITZ.mudtMB, 1)
        fncMake仕入Data = lng仕入_Cnt
    End Function

    ''' <summary>
    ''' Re-checks rows whose intERR holds the marker value. A row passes when its product exists
    ''' with DELDATE 0, or has no positive JAN, and its department exists. A passing row has its
    ''' error cleared and its grid row coloured GreenYellow.
    ''' </summary>
    Private Sub subCheckUpdateMeisaiErr()

        Dim intCnt As Integer
        Dim bln商品存在 As Boolean
        Dim intT As Integer

        intT = fncCheck_CInt(txtTenpo.Text)

        ' Slot 0 of each master array serves as both lookup key and result buffer for fnc商品_Get
        ' and fnc部門_Get.
        ReDim gobjSYOHN.mudtSYOHN(0)
        ReDim gobjBumon.mudtBUMON(0)

        For intCnt = 1 To mrsMEISAI.MaxMRows

            If gudtMeisai(intCnt).intERR = 99999999 And gudtMeisai(intCnt).intchkDelete = 0 Then

                If gudtMeisai(intCnt).lngJAN > 0 Then
                    gobjSYOHN.mudtSYOHN(0).mintKAISYA = gintIni会社
                    gobjSYOHN.mudtSYOHN(0).mintTENPO = intT
                    gobjSYOHN.mudtSYOHN(0).mlngCD = gudtMeisai(intCnt).lngJAN

                    bln商品存在 = gobjSYOHN.fnc商品_Get

                    If bln商品存在 Then
                        '有効期間外の商品を存在しないとする
                        If 0 <> gobjSYOHN.mudtSYOHN(0).mintDELDATE Then
                            bln商品存在 = False
                        End If
                    End If

                Else

                    bln商品存在 = True

                End If

                If bln商品存在 Then

                    gobjBumon.mudtBUMON(0).mintKAISYA = gintIni会社
                    gobjBumon.mudtBUMON(0).mintCD = gudtMeisai(intCnt).intBUMON

                    bln商品存在 = gobjBumon.fnc部門_Get
                    If bln商品存在 Then

                        gudtMeisai(intCnt).intERR = 0

                        ' The grid is 0-based while gudtMeisai is 1-based, hence intCnt - 1.
                        mrsMEISAI.MRows(intCnt - 1).BackColor = Color.GreenYellow

                    End If

                End If

            End If

        Next

    End Sub
    ''' <summary>
    ''' Returns the 1-based index of the first non-deleted row that has a tag quantity but no label
    ''' number, or 0 when no such row exists.
    ''' </summary>
    Private Function CheckTagValue() As Integer
        Dim I As Integer
        Dim intMeisai As Integer = 0

        For I = 0 To mrsMEISAI.MaxMRows - 1
            intMeisai = I + 1
            If gudtMeisai(intMeisai).intLABELNO = 0 _
            AndAlso gudtMeisai(intMeisai).decTAGKOSU > 0 _
                AndAlso gudtMeisai(intMeisai).intchkDelete = 0 Then
                Return intMeisai
            End If
        Next
        Return 0

    End Function
#End Region

#Region " 明細用Event "
    Private Sub mrsMEISAI_MouseDown(sender As Object, e As Windows.Forms.MouseEventArgs) Handles mrsMEISAI.MouseDown
        ' Records the pointer's X position at the last mouse press on the grid.
        mintMouseX = e.X
    End Sub

#End Region

#Region "Function"
    '明細品目数ＯＶＥＲ用レコード追加
    Private Sub subSet_MeisaiArray(ByVal intMRow As Integer, _
                                    ByVal udtSYOHN As clsSYOHN.mclsSYOHN.Data)

        ' Fills gudtMeisai(intMRow + 1) from a product master record. The K amounts are copied
        ' from the D amounts already in the row, so they reflect whatever was computed before this
        ' call.
        Dim intMeisaiRow As Integer

        intMeisaiRow = intMRow + 1

        gudtMeisai(intMeisaiRow).intLine = intMRow + 1

        gudtMeisai(intMeisaiRow).intMKUBN = udtSYOHN.mintSETKUB
        '黒伝票は２のデータを読む
        gudtMeisai(intMeisaiRow).intBGYO = 0
        gudtMeisai(intMeisaiRow).lngTANTO = fncCheck_CInt(txtTanto.Text)
        gudtMeisai(intMeisaiRow).intMAKER = udtSYOHN.mintMAKER
        gudtMeisai(intMeisaiRow).intBUMON = udtSYOHN.mintBUMON
        gudtMeisai(intMeisaiRow).lngJAN = udtSYOHN.mlngCD
        ' Special-sale and ZKOSIN values are reset only for rows whose intGYO is 0.
        If gudtMeisai(intMeisaiRow).intGYO = 0 Then
            gudtMeisai(intMeisaiRow).intTOKUBAI = 0
            gudtMeisai(intMeisaiRow).intZKOSIN = 0
        End If
        gudtMeisai(intMeisaiRow).intHAHOU = gint発注方法
        gudtMeisai(intMeisaiRow).intITAK = udtSYOHN.mintITAK
        gudtMeisai(intMeisaiRow).intTAXKUBN = udtSYOHN.mintSIRTAX


        gudtMeisai(intMeisaiRow).decDKIN = udtSYOHN.mdecDKIN
        gudtMeisai(intMeisaiRow).decDKINS = udtSYOHN.mdecDKINS
        gudtMeisai(intMeisaiRow).decUKIN = udtSYOHN.mdecUKIN
        gudtMeisai(intMeisaiRow).decUKINS = udtSYOHN.mdecUKINS

        gudtMeisai(intMeisaiRow).strHINBAN = udtSYOHN.mstrHINBAN
        gudtMeisai(intMeisaiRow).intCOLONO = udtSYOHN.mintCOLONO
        gudtMeisai(intMeisaiRow).intSIZENO = udtSYOHN.mintSIZENO
        gudtMeisai(intMeisaiRow).intKISETU = udtSYOHN.mintKISETU

        gudtMeisai(intMeisaiRow).decKKEI = gudtMeisai(intMeisaiRow).decDKEI
        gudtMeisai(intMeisaiRow).decKKEIS = gudtMeisai(intMeisaiRow).decDKEIS
        gudtMeisai(intMeisaiRow).decKKEIN = gudtMeisai(intMeisaiRow).decDKEIN
        gudtMeisai(intMeisaiRow).decPKEIN = 0
        gudtMeisai(intMeisaiRow).intKIKAKCD1 = udtSYOHN.mintKIKAKCD1
        gudtMeisai(intMeisaiRow).intKIKAKCD2 = udtSYOHN.mintKIKAKCD2
        gudtMeisai(intMeisaiRow).intKIKAKCD3 = udtSYOHN.mintKIKAKCD3
        gudtMeisai(intMeisaiRow).intKIKAKCD4 = udtSYOHN.mintKIKAKCD4
        gudtMeisai(intMeisaiRow).intKIKAKCD5 = udtSYOHN.mintKIKAKCD5
        gudtMeisai(intMeisaiRow).intKIKAKCD6 = udtSYOHN.mintKIKAKCD6
        gudtMeisai(intMeisaiRow).intHINKUBN1 = udtSYOHN.mintHINKUBN1
        gudtMeisai(intMeisaiRow).intHINKUBN2 = udtSYOHN.mintHINKUBN2
        gudtMeisai(intMeisaiRow).intGENKA = udtSYOHN.mintGENKA
        gudtMeisai(intMeisaiRow).intPRES = udtSYOHN.mintPRES
        gudtMeisai(intMeisaiRow).intMGyo = 0
        gudtMeisai(intMeisaiRow).intJAN_Flag = 1
        gudtMeisai(intMeisaiRow).strName = udtSYOHN.mstrNM
        gudtMeisai(intMeisaiRow).strCOLONAME = udtSYOHN.mstrCOLOR
        gudtMeisai(intMeisaiRow).strSIZENAME = udtSYOHN.mstrSSIZE
        gudtMeisai(intMeisaiRow).strKISETUNM = fncGetNM_MyTable(gdtb季節, udtSYOHN.mintKISETU)
        gudtMeisai(intMeisaiRow).intSIRTAX = udtSYOHN.mintSIRTAX
        gudtMeisai(intMeisaiRow).decTAGTEIKA = udtSYOHN.mdecTEIKA
        gudtMeisai(intMeisaiRow).decTEIKA = udtSYOHN.mdecTEIKA

    End Sub

    '伝票全体を使い２伝票取得
    Private Function fncGet_1仕入伝票(ByVal blnFullKey As Boolean) As Boolean
        ' Loads the slip only when fncGetDenpCount finds exactly one match. A negative count, zero
        ' or several matches show a message and return False.
        Dim intReadCnt As Integer
        Dim strMSG As String

        strMSG = ""

        fncGet_1仕入伝票 = False

        intReadCnt = fncGetDenpCount(blnFullKey)

        If 0 > intReadCnt Then
            strMSG = "伝票番号のチェック エラー。"
        End If

        If 0 = intReadCnt Then
            strMSG = "この仕入伝票はありません。"
        End If

        If 1 < intReadCnt Then
            strMSG = "この仕入伝票は複数あります。  F11 検索 で選択して下さい。"
        End If

        If strMSG <> "" Then
            strMSG = strMSG & vbCrLf & "     処理を中止します"
            MessageBox.Show(strMSG, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Function
        End If

        ' The data read runs only if the SEQ read succeeded; either failure returns False.
        fncGet_1仕入伝票 = gobjSITZ.FncSITZ_SEQ_Get
        If fncGet_1仕入伝票 = True Then
            fncGet_1仕入伝票 = gobjSITZ.FncSITZ_DATA_Get
        End If
        Exit Function


    End Function

    ''' <summary>
    ''' Shows the slip just read into gobjSITZ. In new mode it stops if the first row shows a
    ''' purchase slip was already made. Otherwise the first row must carry the return date, return
    ''' number and intMGyo, and the return slip's number must be found. After the checks it fills
    ''' the header, grid and totals, locks the store and supplier fields, and sets focus by mode.
    ''' </summary>
    Private Sub sub表示_1仕入伝票()
        Dim strMSG As String
        Dim int赤伝番 As Integer

        strMSG = ""

        '２付き商品コード表示
        gintReadMax = gobjSITZ.mintM_Raed_Max
        ' The array is sized from the read maximum plus 5; CopyTo throws if mudtM is longer than
        ' that.
        ReDim gudtMeisai(gintReadMax + 5)

        gobjSITZ.mudtM.CopyTo(gudtMeisai, 0)

        If genmMode = 処理Mode.新規 Then
            If gudtMeisai(1).intMGyo = 1 Then
                strMSG = "この返品伝票は既に 処理日：" & gudtMeisai(1).intHSDate.ToString("0000/00/00") & " に黒伝票が作成されています。"
                strMSG = strMSG & vbCrLf & "                   処理を中止します。"
                MessageBox.Show(strMSG, "確認", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
        Else
            If gudtMeisai(1).intHSDate = 0 _
                    Or gudtMeisai(1).intHDenp = 0 _
                    Or gudtMeisai(1).intMGyo = 0 Then
                strMSG = "この伝票は 黒伝票（返品伝票に対する仕入伝票）ではありません。"
                strMSG = strMSG & vbCrLf & "                   処理を中止します"
                MessageBox.Show(strMSG, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            int赤伝番 = GetHenpinDenpNo(gudtMeisai(1))
            ' GetHenpinDenpNo returns -1 when nothing is found or the query fails; 0 is treated as
            ' failure too.
            If int赤伝番 > 0 Then
                txtH_Denp.Text = int赤伝番.ToString
            Else
                strMSG = "この伝票の赤伝票（返品伝票）のデータ取得に失敗しました。"
                strMSG = strMSG & vbCrLf & "                   処理を中止します"
                MessageBox.Show(strMSG, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub

            End If

            txtSDate.Text = Format(gobjSITZ.mudtKey.intS_DATE, "0000/00/00")
            txtDDate.Text = Format(gobjSITZ.mudtKey.intDDATE, "0000/00/00")
            txtTanto.Text = gudtMeisai(1).lngTANTO.ToString()
            lblTantoNM.Text = fncGetNM_MyTable(gdtbTANTO, gudtMeisai(1).lngTANTO)
        End If

        With Me
            .chkPrint.Checked = (gobjSITZ.mudtT.intDENPR <> 0)
            .txtBiko.Text = gobjSITZ.mudtT.strMEMO

            .txtSiire.Text = gobjSITZ.mudtKey.intSIIRE.ToString

            If fncGetSiireInfo(gobjSITZ.mudtKey.intSIIRE) = False Then
                .lblSiireNM.Text = "未登録"
                .lblSiireNM.BackColor = Color.Red
            End If

        End With

        '明細表示
        Call subDisp_MrsGrid(gintReadMax)


        '合計項目表示
        Call sub表示_合計項目(gobjSITZ.mudtT)

        ' Passing False rebuilds gudtGoukei from the rows without overwriting the stored totals
        ' just shown, and primes mdecOldTax.
        Call subTotal_Mrs(False)


        With Me
            '店舗
            .txtTenpo.Enabled = False
            .cboTenpo.Enabled = False

            '仕入先
            .txtSiire.Enabled = False
            .cboSiire.Enabled = False

            '赤伝票
            .txtH_Denp.Enabled = False
        End With

        'ファンクションキー表示・表記変更
        Call sub処理区分Fkey設定(genmMode)
        '
        lblTDkei.ForeColor = Color.Black
        lblTDkei.Refresh()

        'フォーカス設定
        If genmMode = 処理Mode.新規 Then
            Me.ActiveControl = Me.txtTanto

        ElseIf genmMode = 処理Mode.変更 Then

            Me.txtSDate.Enabled = False

            ' In change mode, focus moves to the last grid row and the grid stays in data-entry
            ' mode.
            Me.ActiveControl = Me.mrsMEISAI
            mrsMEISAI.KeyAction(MKeyAction.RowLast)
            mrsMEISAI.KeyAction(MKeyAction.RowDataEntryModeKeep)

        ElseIf genmMode = 処理Mode.削除 Then
            Me.txtSDate.Enabled = False
            Me.txtDDate.Enabled = False
            Me.txtDenp.Enabled = False

            CntFP.mcntFPstrMsg = " F12実行で、この伝票を削除します。"
            CntFP.cntsubFP_Disp(5)
            CntFP.cntsubFP_Focus(F12_実行)
        End If

    End Sub
    ''' <summary>
    ''' Reads DENP (0 when null) from the SITZM row with KUBN 2 whose S_DATE and SEQ equal the row's
    ''' intHSDate and intHDenp. Returns -1 when no row matches or when the query throws, in which
    ''' case the SQL is logged.
    ''' </summary>
    Private Function GetHenpinDenpNo(ByVal udtMeisai As clsSITZ.ClsSITZ.Data_M) As Integer
        Dim dbCommand As OracleClient.OracleCommand
        Dim dbReader As OracleClient.OracleDataReader
        Dim intRtn As Integer = -1
        Dim strSQL As String = ""

        dbReader = Nothing
        dbCommand = New OracleClient.OracleCommand

        strSQL = "select "
        strSQL = strSQL & "  nvl(DENP , 0 ) as DENP  "
        strSQL = strSQL & " from SITZM "
        strSQL = strSQL & " where "
        strSQL = strSQL & "      KAISYA = " & gintIni会社.ToString
        strSQL = strSQL & "  and KUBN   = 2 "
        strSQL = strSQL & "  and S_DATE  = " & udtMeisai.intHSDate.ToString
        strSQL = strSQL & "  and SEQ     = " & udtMeisai.intHDenp.ToString
        Try

            With dbCommand
                .CommandText = strSQL
                .Connection = gobjCommDB.mcnnMate
            End With
            dbReader = dbCommand.ExecuteReader
            If dbReader.Read Then
                intRtn = CType(dbReader.Item(0), Integer)
            End If
        Catch excp As Exception
            gobjCommDB.psbログ出力ERR(gstrPGMID, strSQL, Nothing)
            intRtn = -1
        End Try
        ' The reader is closed on both the success path and the error path, provided it was
        ' created.
        If Not dbReader Is Nothing Then dbReader.Close()
        Return intRtn
    End Function

#End Region

End Class
