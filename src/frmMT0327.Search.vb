' Lets the form pick a purchase slip or a master code through modal lookup dialogs, then copies
' the chosen values back into its text boxes and into the shared key of gobjSITZ.
' fnc検索_FrmDENP_GET drives mobjDENP_Get and, outside new mode, loads every key field of
' gobjSITZ.mudtKey from the chosen slip. fncGetDenpCount rebuilds that same key from the text
' boxes and asks gobjSITZ for its count. fnc検索ByMasterGet configures gFrmMs_Get, shows it, and
' returns the picked code or -1. Each dialog gets its input members before ShowDialog and is read
' through its output members afterwards.
Imports System.Xml.Serialization

Partial Public Class frmMT0327
    Inherits System.Windows.Forms.Form

    '================================================
    '外部画面呼び出し中フラグ
    '================================================

    Public Structure XmlData
        ''' <summary>
        ''' Every member is a String, so codes, dates and numbers are held as text in this
        ''' structure.
        ''' </summary>
        Public Xml名称 As String
        Public XmlTitle As String
        Public XmlMyPrinter As String
        Public Xml赤伝番号 As String
        Public Xml伝票印刷 As String
        Public Xml店舗 As String
        Public Xml仕入先 As String
        Public Xml備考 As String
        Public Xml担当者 As String
        Public Xml掛率 As String
        Public Xml処理日付 As String
        Public Xml伝票日付 As String
        Public Xml伝票番号 As String
        Public XmlMAKER As String
    End Structure

    Private Function fnc検索_FrmDENP_GET(ByVal genmMode As 処理Mode, ByRef intS_DATE As Integer) As Boolean

        Dim strMsg As String
        Dim blnFlg As Boolean = False
        Dim intFLG As Integer
        Dim strMsg_S As String

        ' New mode asks the slip dialog for category 2 slips, while modify and delete ask for
        ' category 1. The same numbers are checked again against the slip actually chosen below.
        intFLG = IIf(genmMode = 処理Mode.新規, 2, 1)

        With mobjDENP_Get
            .mcnnMate = gobjCommDB.mcnnMate
            .gintInMode = 1
            .gintInDenpNo = 37                          '商品返品
            .gintInIKaisya = gintIni会社

            .gintIn区分 = intFLG                        '01:通常仕入、02：返品仕入
            .gintIn処理日付 = 0
            .gintIn伝票日付 = 0
            ' Store and supplier come from whatever is already typed, so a partly filled form
            ' narrows the slip list.
            .gintIn店舗 = fncCheck_CInt(txtTenpo.Text)
            .glngIn担当者 = 0
            .gintIn伝票番号 = 0
            .gintIn仕入先 = fncCheck_CInt(txtSiire.Text)
        End With

        mobjDENP_Get.ShowDialog()       '伝票選択画面の表示

        Me.Refresh()

        ' When the dialog was not confirmed, blnFlg stays False and no field is touched.
        If mobjDENP_Get.gblnOutFlag = True Then
            With mobjDENP_Get
                If genmMode = 処理Mode.新規 Then
                    '選択された伝票の区分が返品でない場合
                    If .gintOut区分 <> 2 Then
                        strMsg = "新規登録処理は 返品伝票(区分02）を対象とします。" & vbCrLf & _
                                    "この伝票は処理対象外です。"
                        MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        ' Exiting here returns the Boolean default False, so the caller treats a
                        ' wrong category the same as a cancel.
                        Exit Function
                    End If

                    txtTenpo.Text = .gintOut店舗.ToString                       '店舗
                    txtSiire.Text = .gintOut仕入先.ToString                     '仕入先
                    txtH_Denp.Text = .gintOut伝票番号.ToString                  '伝票番号
                    ' In new mode the processing date goes back only through the ByRef argument,
                    ' not into a text box, and the slip number goes to txtH_Denp rather than
                    ' txtDenp.
                    intS_DATE = .gintOut処理日付                                '処理日付

                Else        '修正 or 削除の場合
                    If .gintOut区分 <> 1 Then
                        strMsg_S = "通常仕入（区分01）以外の伝票は処理対象ではありません。" & vbCrLf & "　　　　　　　　　処理を中止します。"
                        MessageBox.Show(strMsg_S, "確認", MessageBoxButtons.OK, MessageBoxIcon.Information)

                        Exit Function
                    End If

                    txtTenpo.Text = .gintOut店舗.ToString                                           '店舗
                    txtSiire.Text = .gintOut仕入先.ToString                                         '仕入先
                    txtDenp.Text = .gintOut伝票番号.ToString                                        '伝票番号
                    ' Dates arrive as eight-digit integers, and the custom format inserts slashes,
                    ' so 12345678 becomes "1234/56/78".
                    txtSDate.Text = Format(.gintOut処理日付, "0000/00/00")                           '処理日付
                    txtDDate.Text = Format(.gintOut伝票日付, "0000/00/00")                           '伝票日付
                    ' The whole key of the chosen row, including its sequence number, is written
                    ' into gobjSITZ, so later calls on that object address this exact row.
                    gobjSITZ.mintKaisya = gintIni会社
                    gobjSITZ.mudtKey.intKAISYA = gintIni会社
                    gobjSITZ.mudtKey.intS_DATE = .gintOut処理日付
                    gobjSITZ.mudtKey.intTENPO = .gintOut店舗
                    gobjSITZ.mudtKey.intKUBN = .gintOut区分
                    gobjSITZ.mudtKey.intSIIRE = .gintOut仕入先
                    gobjSITZ.mudtKey.intDDATE = .gintOut伝票日付
                    gobjSITZ.mudtKey.intDENP = .gintOut伝票番号
                    gobjSITZ.mudtKey.intSEQ = .gintOut連番                                           '連番
                End If
            End With
            blnFlg = True
        End If

        Return blnFlg

    End Function


    ''' <summary>
    ''' Shows the master lookup dialog and returns the chosen code, or -1 when it is cancelled. If
    ''' lblNM is given, it also receives the chosen name with trailing spaces removed. A negative
    ''' intMaster selects the master by its absolute value but stays negative for the after-dialog
    ''' handling, as with -14.
    ''' </summary>
    Private Function fnc検索ByMasterGet(ByVal intMaster As Integer, Optional ByVal lblNM As Label = Nothing) As Long

        Dim lngBuf As Long = -1

        'マスタ検索クラスの変数にパラメータを設定
        With gFrmMs_Get
            ' Both condition blocks are reset on every call because gFrmMs_Get is shared, so
            ' settings from an earlier lookup would otherwise carry over.
            .mblnInCond1_Flag = False
            .mstrInCond1_Name = ""
            .mlngInCond1_From = 0
            .mlngInCond1_To = 0

            .mblnInCond2_Flag = False
            .mstrInCond2_Name = ""
            .mlngInCond2_From = 0
            .mlngInCond2_To = 0

            '******2005.09.29 Masterが負数の時、絶対値の正数にする ↓
            '負の場合、マスタ返されるコードを検索条件にする（Masterは絶対値に）
            If intMaster < 0 Then
                .mintInMaster = intMaster * -1
            Else
                .mintInMaster = intMaster
            End If
            '******2005.09.29 ↑

            .mintInKaisya = gintIni会社

            ' The switch uses the absolute value. Codes 3, 5 and 8 each open one labelled range
            ' condition for store, department or supplier. Codes 131, 133, 136 and 138 are all
            ' sent as master 13 with a different sub-master, and 131 also sets a range of 100 to
            ' 199 without enabling its condition row.
            Select Case .mintInMaster
                Case 3
                    .mblnInCond1_Flag = True
                    .mstrInCond1_Name = "店舗:"
                    .mlngInCond1_From = 0
                    .mlngInCond1_To = 999

                Case 5
                    .mblnInCond1_Flag = True
                    .mstrInCond1_Name = "部門:"
                    .mlngInCond1_From = 0
                    .mlngInCond1_To = 9999

                Case 8
                    .mblnInCond1_Flag = True
                    .mstrInCond1_Name = "仕入先:"
                    .mlngInCond1_From = 1
                    .mlngInCond1_To = 999999

                Case 131
                    .mintInMaster = 13
                    .mintInMasterSub = 0
                    .mlngInCond1_From = 100
                    .mlngInCond1_To = 199
                    .mlngInCond2_From = 0
                    .mlngInCond2_To = 0

                Case 136
                    .mintInMaster = 13
                    .mintInMasterSub = 6
                Case 133
                    .mintInMaster = 13
                    .mintInMasterSub = 3
                Case 138
                    .mintInMaster = 13
                    .mintInMasterSub = 8
            End Select

            ' The dialog is made taller only when a condition row is shown, and taller still when
            ' the second row is also on.
            If .mblnInCond1_Flag = True Then
                .Height = 500
                If .mblnInCond2_Flag = True Then
                    .Height = 525
                End If
            End If

        End With

        ' mblnChk_Cancel is True only while the modal dialog is open and is cleared right after it
        ' closes.
        mblnChk_Cancel = True           '2005.09.20

        gFrmMs_Get.ShowDialog()

        mblnChk_Cancel = False          '2005.09.20

        With gFrmMs_Get
            If .mblnOutFlag Then
                ' Here the original signed value is tested. -14 stores the code in CntHP and calls
                ' subTANTO_Get, the listed codes leave focus in place, and every other code moves
                ' focus to the next control.
                Select Case intMaster
                    Case -14                                '2006.09.22
                        CntHP.mcntHP_NAME(8) = .mlngOutCD.ToString
                        Call subTANTO_Get(True)
                    Case 5, 9, 133, 136, 138
                        '何もしない
                    Case Else
                        SelectNextControl(Me.ActiveControl, True, True, True, True)        '次項目へ
                End Select

                lngBuf = .mlngOutCD
                If Not lblNM Is Nothing Then
                    lblNM.Text = .mstrOutNM.TrimEnd
                End If

            End If
        End With

        Return lngBuf

    End Function


    '----------------------------------------------------------------------
    '　機能：枝番数を返すだけ。
    '　引数：[IN ] blnFullKey : ＰＫすべてのフィールドに入力がある場合、True
    '----------------------------------------------------------------------
    Private Function fncGetDenpCount(ByVal blnFullKey As Boolean) As Integer
        ' Builds the slip key from the text boxes, with category fixed at 1 and processing date 0,
        ' and returns gobjSITZ.FncSITZ_Check_SEQ for that key.
        Dim intKUBN As Integer, intS_DATE As Integer, intDDATE As Integer

        intKUBN = 1
        intS_DATE = fncCheck_CInt(txtSDate.Text)
        intDDATE = fncCheck_CInt(txtDDate.Text)

        gobjSITZ.mintKaisya = gintIni会社
        With gobjSITZ.mudtKey
            .intKAISYA = gintIni会社
            .intS_DATE = 0
            .intTENPO = fncCheck_CInt(txtTenpo.Text)
            .intKUBN = intKUBN
            .intSIIRE = fncCheck_CInt(txtSiire.Text)
            ' With blnFullKey False the slip date is sent as 0, so the key carries only store,
            ' supplier and slip number. True adds the date from txtDDate.
            .intDDATE = IIf(blnFullKey = True, intDDATE, 0)
            .intDENP = fncCheck_CInt(txtDenp.Text)
        End With
        Return gobjSITZ.FncSITZ_Check_SEQ()
    End Function

End Class
