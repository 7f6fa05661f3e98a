''' <summary>
''' Holds the shared state and helper routines for a purchase-slip program. Startup settings,
''' master-access objects, screen colours and key constants are module-level fields that every form
''' reads. Startup runs fncStartMain to copy the XML settings and then fncInitDB to open the
''' database. fncInitDB hands the connection and common object to each master object and loads
''' option flags from the system and other-name masters. fncAdd仕入バラ and fncCheck_Bara expand or
''' verify set items through the set and product masters. Printing builds an SQL string, fills the
''' shared gdtbPrint table, fixes names and signs row by row, shows a preview, and clears the
''' printed flag through oraWrite.
''' </summary>
Module modMT0327

#Region "共通宣言"

    ''' <summary>
    ''' One per-item settings record; gudt項目 keeps one of these for each item index from 0 to
    ''' C_MAX_項目.
    ''' </summary>
    Public Structure 項目
        Dim strName As String
        Dim intLevel As Integer
        Dim intInit As Integer
        Dim intIndex As Integer
        Dim intTabStop As Integer
        Dim intFocus As Integer
        Dim strNewSet As String
        Dim strMemo1 As String
        Dim strMemo2 As String
    End Structure
    ''' <summary>
    ''' The gIni fields from here on are set once by fncStartMain from the XML initial settings, and
    ''' the rest of the program only reads them afterwards.
    ''' </summary>
    Public gintIni会社 As Integer               '会社コード
    Public gintIni店舗 As Integer               '店舗
    Public gstrIni名称 As String                '名称
    Public gintIni端末 As Integer               '端末№
    Public gstrIni端末名称 As String            '端末名称
    ''' <summary>
    ''' Filled with CLng rather than CInt, unlike the code fields around it.
    ''' </summary>
    Public glngIni担当者 As Long                '担当者
    Public gintInt複数起動 As Integer           '複数起動許可
    Public gstrIniオラクル As String            'オラクル接続文字列
    '----------------------------------------------------------------------------
    Public gstrIniCSV_READ_PATH As String       'CSV読込パス
    ''' <summary>
    ''' Previous-run path and check value for CSV reading, alongside the matching pair for writing
    ''' below; all of them come from XML at startup.
    ''' </summary>
    Public gstrIniCSV_READ_PATHLast As String   '前回処理時パス
    Public gintIniCSV_READ_Last As Integer      '前回処理時入力チェック
    Public gstrIniCSV_WRITE_PATH As String      'CSV書込パス
    Public gstrIniCSV_WRITE_PATHLast As String  '前回処理時パス
    Public gintIniCSV_WRITE_Last As Integer     '前回処理時入力チェック
    '----------------------------------------------------------------------------
    Public gstrIniEXCEL_PATH As String          'EXCELファイルパス
    Public gstrIniPDF_PATH As String            'PDFファイルパス
    Public gstrIniLOG_PATH As String            'ログファイルパス
    Public gstrIniLOG As String                 'LOG出力ファイル名
    '----------------------------------------------------------------------------
    Public gintIni端末Level As Integer          '端末レベル
    Public gintIni担当Level As Integer          '担当レベル
    Public gintIniメンテMode As Integer         'メンテモード
    ''' <summary>
    ''' Filled with CBool, so the XML value has to convert to Boolean or fncStartMain raises an
    ''' exception.
    ''' </summary>
    Public gblnIni実行chk As Boolean            '実行処理時確認
    Public gintIniSuperPassWord As Integer      'スーパーパスワード
    Public gintIniPrintNo As Integer            'プリンターモード
    Public gintIni検索 As Integer               '検索パス
    Public gintIni処理店舗 As Integer           '処理店舗
    Public gintIni週開始曜日 As Integer         '週開始曜日
    Public gintIni合計検証 As Integer           '合計検証を行うか否か
    Public gintIni複数実行 As Integer           '複数実行を行うか否か
    Public gintIni履歴実行 As Integer           '履歴実行を行うか否か
    Public gintIniMATE As Integer               'MATE商品かそれ以外かを判断してもらう
    Public gintIni発仕分配 As Integer           '仕入伝票を発主の配下で管理するか否か
    Public gintIni伝票変更Pass As Integer           '伝票変更時PW
    Public gintIni伝票削除Pass As Integer           '伝票削除時PW
    Public gintIni下代表示 As Integer           '下代表示

    '----------------------------------------------------------------------------
    Public gstrAPL_PATH As String       'アプリケーションパス
    Public gstrName As String = "WELVOLOR_MATE"
    Public gstrVER As String = ""
    ''' <summary>
    ''' Both start values come from gobjCommDB after pfcGetSysdate in fncInitDB, not from the local
    ''' clock.
    ''' </summary>
    Public gintSTART_Date As Integer    'プログラム実行日付
    Public gintSTART_Time As Integer    '    〃      時間
    ''' <summary>
    ''' Passed to gobjCommDB as its program id, and written into PGMID when FncSITZ_Update_DENPR
    ''' clears the print flag.
    ''' </summary>
    Public gstrPGMID As String = "MT0327"
    ''' <summary>
    ''' Left as Nothing here; it has to be assigned before fncStartMain, which sets its path and
    ''' program id on its first lines.
    ''' </summary>
    Public gobjCommDB As clsCommDB.mclsCommDB = Nothing
    ''' <summary>
    ''' Each master object below is created at module load but has no connection until fncInitDB
    ''' copies gobjCommDB's connection and object into it.
    ''' </summary>
    Public gobjTanto As New clsTANTO.mclsTANTO               '担当者マスター操作用
    Public gobjTenpo As New clsTENPO.mclsTENPO               '店舗マスター操作用
    Public gobjSYOHN As New clsSYOHN.mclsSYOHN                '商品マスター 操作用
    Public gobjSiire As New clsSIIRE.mclsSIIRE                'サプライヤマスターアクセス用
    Public gobjBumon As New clsBUMON.mclsBUMON                '部門マスター操作用
    Public gobjSETMF As New clsSETMF.mclsSETMF             'セットマスター操作用
    Public gobjTaxmf As New clsTAXMF.mclsTAXMF             '税率マスター操作用
    Public gobjSystem As New clsSYSTM.mclsSYSTM            'システムマスターアクセス用
    Public gobjMaker As New clsMAKER.mclsMAKER             'メーカーマスター操作用
    Public gobjSName As New clsSNAME.mclsSNAME                'その他名称マスターアクセス用
    Public gobjTag As New clsTAGTR.mclsTAGTR                 'タグトランザクション
    Public gobjSITZ As New clsSITZ.ClsSITZ                  '仕入伝票

    ''' <summary>
    ''' Set by fncInitDB from the system master's HASU value.
    ''' </summary>
    Public gint端数処理 As Integer
    Public gint発注区分 As Integer
    Public gint発注方法 As Integer
    ''' <summary>
    ''' When True, subSetColorSizeNM keeps the colour text from the slip line; when False, it looks
    ''' up the name by colour number. The size flag below works the same way.
    ''' </summary>
    Public gblnColorNameType As Boolean     '文字型カラー名
    Public gblnSizeNameType As Boolean      '文字型サイズ名

    'マスター参照共通処理 ( frmMASTER_GET )
    Public gFrmMs_Get As New frmMASTER_GET.mfrmMASTER_GET

    'パスワード管理画面
    Public gobjPassWord As New cls共通.mFrmPassWord

    '消費税算出
    Public gobj共通TAX As New cls共通.mclsTAX

    'ＪＡＮコード管理＆データチェック
    Public gobj共通JAN As New cls共通.mClsＪＡＮ管理

    '新入力フィールドセット関数
    Public gobj共通4Out5in As New cls共通.mcls4Out5in

    'マスター参照共通処理 ( frmDENP_GET )
    Public mobjDENP_Get As New frmDENP_GET.mFrmDENP_GET

    Public gstrIniプリンター As String = ""      'プリンター

    ''' <summary>
    ''' Detail lines and totals of the slip being edited; subClearT resets a totals structure of
    ''' this type.
    ''' </summary>
    Public gudtMeisai() As clsSITZ.ClsSITZ.Data_M    '仕入伝票データ 明細部構造体
    Public gudtGoukei As clsSITZ.ClsSITZ.Data_T      '仕入伝票データ 合計部構造体

    Public gintTAXKUBN As Integer               '課税区分
    Public gintTAXCOMP As Integer               'システム外税内税区分

    ''' <summary>
    ''' Set to 50 by fncPrint just before the report is built.
    ''' </summary>
    Public gintReadMax As Integer


    ''' <summary>
    ''' The values are 新規 = 0, 変更 = 1 and 削除 = 2; in 削除 mode, fncAdd仕入バラ forces each tag flag to 0.
    ''' </summary>
    Public Enum 処理Mode                        '処理モード用
        新規 = 0
        変更
        削除
    End Enum

    Public genmMode As 処理Mode = 処理Mode.新規    '現在の処理モード

    ''' <summary>
    ''' Numbering starts at 2, so 伝票印刷 is 3 and 伝票番号 is 11, the same value as C_MAX_項目.
    ''' </summary>
    Public Enum KeyCtrl
        赤伝番号 = 2
        伝票印刷
        店舗
        仕入先
        備考
        担当者
        掛率
        処理日付
        伝票日付
        伝票番号
    End Enum

    '色の設定
    Public gcolFフリー As Color = Color.Black                               'Ｆｘ非選択時の色指定
    ''' <summary>
    ''' These foreground colours per mode pair with the background colours and the bracketed mode
    ''' titles that follow.
    ''' </summary>
    Public gcolF新規 As Color = System.Drawing.Color.FromArgb(40, 255, 40)
    Public gcolF変更 As Color = System.Drawing.Color.FromArgb(255, 130, 0)
    Public gcolF削除 As Color = System.Drawing.Color.FromArgb(255, 0, 130)
    Public gcolF印字 As Color = System.Drawing.Color.FromArgb(0, 130, 255)

    Public gcolBフリー As Color = System.Drawing.Color.FromArgb(235, 235, 235)
    Public gcolB新規 As Color = System.Drawing.Color.FromArgb(190, 255, 190)
    Public gcolB変更 As Color = System.Drawing.Color.FromArgb(255, 255, 190)
    Public gcolB削除 As Color = System.Drawing.Color.FromArgb(255, 190, 255)
    Public gcolB印字 As Color = System.Drawing.Color.FromArgb(190, 255, 255)

    '処理名称定義
    Public gstrフリー処理 As String = ""
    Public gstr新規処理 As String = "[ 新規処理 ]"
    Public gstr変更処理 As String = "[ 変更処理 ]"
    Public gstr削除処理 As String = "[ 削除処理 ]"
    Public gstr印字処理 As String = "[ 印字処理 ]"


    Public Const C_MAX_項目 As Integer = 11             '定数化
    ''' <summary>
    ''' Declared with upper bound C_MAX_項目, so the array has 12 elements, indexes 0 to 11.
    ''' </summary>
    Public gudt項目(C_MAX_項目) As 項目
    Public Const C_MAX_SUB As Integer = 10

    Public Const C_MAX_Fkey As Integer = 24

    Public Const C_SIZE_INIT As Integer = 5

    Public Const C_本部店舗 As Integer = 99999

    ''' <summary>
    ''' These function-key numbers run from 1 to 17, all within C_MAX_Fkey.
    ''' </summary>
    Public Const F終了 As Integer = 1
    Public Const F中止 As Integer = 3
    Public Const Fフリー As Integer = 5
    Public Const F新規 As Integer = 6
    Public Const F変更 As Integer = 7
    Public Const F削除 As Integer = 8
    Public Const F印刷 As Integer = 9
    Public Const F検索 As Integer = 11
    Public Const F実行 As Integer = 12
    Public Const F担当 As Integer = 13
    Public Const F印刷ｸﾘｱ As Integer = 15
    Public Const F設定 As Integer = 17

    ''' <summary>
    ''' Created on the first fncPrint call and then kept, so the columns it adds stay in place for
    ''' later print runs.
    ''' </summary>
    Public gdtbPrint As DataTable = Nothing

    Public gblnFlgGuidMsg残す As Boolean = False
    ''' <summary>
    ''' Default row limit; fncInitDB replaces it only with a positive value from the system master.
    ''' </summary>
    Public gintMAX仕入伝票行 As Integer = 100      '仕入伝票最大行数
    Public gblnUse As Boolean = True
    Public gbln数量小数桁 As Boolean = False
    ''' <summary>
    ''' When 1, the set lookups use store 0 instead of the given store, and both print queries join
    ''' products on store 0.
    ''' </summary>
    Public gintSyohnTenpoLock As Integer = 0
    Public gint小数端数計算 As Integer = 0
    Public gblnSyohnFlag As Boolean = False
    Public glstLayOut As New List(Of String)
    Public gintCheck差額 As Integer = 0
    Public gintTagNDATE As Integer = 0
    Public gstrCompany As String = ""
    Public gintJan1Type As Integer = 0
    Public gbln原価小数桁 As Boolean = False

    '発注伝票用(Key指定)
    Public gintDispSort_03 As Integer = 0
    Public gintDispSort_07 As Integer = 0
    Public gintDispSort_06 As Integer = 0
    Public gintDispSort_05 As Integer = 0
    Public gintDispSort_08 As Integer = 0
    Public gintDispSort_09 As Integer = 0
    Public gintDispSort_14 As Integer = 0
    Public gintDispSort_22 As Integer = 0
    Public gintDispSort_23 As Integer = 0
    Public gintDispSort_1308 As Integer = 0
    Public gintDispSort_1306 As Integer = 0
    Public gintDispSort_1303 As Integer = 0
    Public gintDispSort_10 As Integer = 0
    Public gintDispSort_04 As Integer = 0
#End Region

#Region "           初期処理"

    ''' <summary>
    ''' Has to run first: it points gobjCommDB at the startup folder and program id, runs the common
    ''' start, and copies each XML setting into the gIni fields. It returns False after a message
    ''' box only when the common start fails. A setting that CInt, CLng or CBool cannot convert
    ''' raises an exception instead of returning False.
    ''' </summary>
    Public Function fncStartMain() As Boolean
        Dim strMess As String = ""

        gstrAPL_PATH = System.Windows.Forms.Application.StartupPath  'アプリケーションパスセット 
        gobjCommDB.mstrPATH = gstrAPL_PATH
        gobjCommDB.mstrPGMID = gstrPGMID

        ' On failure nothing is read from the XML, so the gIni fields keep their declared
        ' defaults.
        If gobjCommDB.pfc共通開始(Nothing) = False Then                   '共通初期処理
            strMess = "プログラム開始できませんでした。強制終了いたします。"
            MessageBox.Show(strMess, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If
        '会社コード
        gintIni会社 = CInt(gobjCommDB.Xml初期設定.Xml会社)
        '店舗
        gintIni店舗 = CInt(gobjCommDB.Xml初期設定.Xml店舗)
        '名称
        gstrIni名称 = gobjCommDB.Xml初期設定.Xml名称
        '端末№
        gintIni端末 = CInt(gobjCommDB.Xml初期設定.Xml端末)
        '端末名称
        gstrIni端末名称 = gobjCommDB.Xml初期設定.Xml端末名称
        '担当者
        glngIni担当者 = CLng(gobjCommDB.Xml初期設定.Xml担当者)
        '複数起動
        gintInt複数起動 = CInt(gobjCommDB.Xml初期設定.Xml複数起動)
        'オラクル
        gstrIniオラクル = gobjCommDB.Xml初期設定.Xmlオラクル
        'CSVパス
        gstrIniCSV_READ_PATH = gobjCommDB.Xml初期設定.XmlCSV_READ_PATH
        gstrIniCSV_READ_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_READ_PATHLast
        gintIniCSV_READ_Last = CInt(gobjCommDB.Xml初期設定.XmlCSV_READ_Last)
        gstrIniCSV_WRITE_PATH = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATH
        gstrIniCSV_WRITE_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast
        gintIniCSV_WRITE_Last = CInt(gobjCommDB.Xml初期設定.XmlCSV_WRITE_Last)
        '-----------------------------------------------------------------
        'EXCELファイルパス
        gstrIniEXCEL_PATH = gobjCommDB.Xml初期設定.XmlEXCEL_PATH
        'PDFファイルパス
        gstrIniPDF_PATH = gobjCommDB.Xml初期設定.XmlPDF_PATH
        'LOGファイルパス
        gstrIniLOG_PATH = gobjCommDB.Xml初期設定.XmlLOG_PATH
        'LOGファイル名
        gstrIniLOG = gobjCommDB.Xml初期設定.XmlLOG
        '端末レベル
        gintIni端末Level = CInt(gobjCommDB.Xml初期設定.Xml端末Level)
        '担当レベル
        gintIni担当Level = CInt(gobjCommDB.Xml初期設定.Xml担当Level)
        'メンテモード
        gintIniメンテMode = CInt(gobjCommDB.Xml初期設定.XmlメンテMode)
        '実行処理時確認
        gblnIni実行chk = CBool(gobjCommDB.Xml初期設定.Xml実行チェック)
        'スーパーパスワード
        gintIniSuperPassWord = CInt(gobjCommDB.Xml初期設定.XmlSuperPassWord)
        'プリンターモード
        gintIniPrintNo = CInt(gobjCommDB.Xml初期設定.XmlPrintNo)
        '検索パス
        gintIni検索 = CInt(gobjCommDB.Xml初期設定.Xml検索)
        '処理店舗
        gintIni処理店舗 = CInt(gobjCommDB.Xml初期設定.Xml処理店舗)
        '週開始曜日
        gintIni週開始曜日 = CInt(gobjCommDB.Xml初期設定.Xml週開始曜日)

        gstrIniプリンター = gobjCommDB.Xml初期設定.Xmlプリンター

        '合計検証を行うか否か
        gintIni合計検証 = CInt(gobjCommDB.Xml初期設定.Xml合計検証)
        '複数実行を行うか否か
        gintIni複数実行 = CInt(gobjCommDB.Xml初期設定.Xml複数実行)
        '履歴実行を行うか否か
        gintIni履歴実行 = CInt(gobjCommDB.Xml初期設定.Xml履歴実行)
        'MATE処理かそうでないか
        gintIniMATE = CInt(gobjCommDB.Xml初期設定.XmlMATE)
        '仕入伝票を発主の配下で管理するか否か
        gintIni発仕分配 = CInt(gobjCommDB.Xml初期設定.Xml発仕分配)
        '伝票変更時PW
        gintIni伝票変更Pass = CInt(gobjCommDB.Xml初期設定.Xml伝票変更Pass)
        '伝票削除時PW
        gintIni伝票削除Pass = CInt(gobjCommDB.Xml初期設定.Xml伝票削除Pass)
        ' Reaching this line means every conversion above succeeded.
        gintIni下代表示 = CInt(gobjCommDB.Xml初期設定.Xml下代表示)
        Return True
    End Function
    ''' <summary>
    ''' Returns an empty string on success, or the message to show before ending. It relies on
    ''' fncStartMain having run, because every lookup is keyed on gintIni会社. After sharing the
    ''' connection it reads the system date, then the system master, then a series of other-name
    ''' settings under main key 999. Each setting is reset to its default before its read, so a
    ''' missing row leaves the default.
    ''' </summary>
    Public Function fncInitDB() As String

        ' DB接続状態確認   
        If gobjCommDB.mcnnMate.State = ConnectionState.Closed AndAlso Not gobjCommDB.pfcDBOpen Then
            Return "データベースに接続できませんでした。強制終了いたします。"
        End If

        ' Every master object and both lookup forms share this one connection, so none of them can
        ' query before this point.
        gobjTanto.mcnnMate = gobjCommDB.mcnnMate                '担当者マスター操作用
        gobjTenpo.mcnnMate = gobjCommDB.mcnnMate                '店舗マスター操作用
        gobjSYOHN.mcnnMate = gobjCommDB.mcnnMate                '商品マスター操作用
        gobjSiire.mcnnMate = gobjCommDB.mcnnMate                'サプライヤマスターアクセス用
        gobjBumon.mcnnMate = gobjCommDB.mcnnMate                '部門マスター操作用
        gobjSETMF.mcnnMate = gobjCommDB.mcnnMate             'セットマスター操作用
        gobjTaxmf.mcnnMate = gobjCommDB.mcnnMate             '税率マスター操作用
        gobjSystem.mcnnMate = gobjCommDB.mcnnMate            'システムマスターアクセス用
        gobjMaker.mcnnMate = gobjCommDB.mcnnMate             'メーカーマスター操作用
        gobjSName.mcnnMate = gobjCommDB.mcnnMate                'その他名称マスターアクセス用
        gobjTag.mcnnMate = gobjCommDB.mcnnMate                    'タグトランザクション
        gobjSITZ.mcnnMate = gobjCommDB.mcnnMate

        'マスター参照共通処理 ( frmMASTER_GET )
        gFrmMs_Get.mcnnMate = gobjCommDB.mcnnMate

        'マスター参照共通処理 ( frmDENP_GET )
        mobjDENP_Get.mcnnMate = gobjCommDB.mcnnMate

        ' The common object is handed over as well; the two lookup forms take it under different
        ' member names.
        gobjTanto.mobjcommDB = gobjCommDB        '担当者マスター操作用
        gobjTenpo.mobjcommDB = gobjCommDB        '店舗マスター操作用
        gobjSYOHN.mobjcommDB = gobjCommDB        '商品マスター操作用
        gobjSiire.mobjcommDB = gobjCommDB        'サプライヤマスターアクセス用
        gobjBumon.mobjcommDB = gobjCommDB        '部門マスター操作用
        gobjSETMF.mobjcommDB = gobjCommDB        'セットマスター操作用
        gobjTaxmf.mobjcommDB = gobjCommDB        '税率マスター操作用
        gobjSystem.mobjcommDB = gobjCommDB       'システムマスターアクセス用
        gobjMaker.mobjcommDB = gobjCommDB        'メーカーマスター操作用
        gobjSName.mobjcommDB = gobjCommDB        'その他名称マスターアクセス用
        gobjTag.mobjcommDB = gobjCommDB          'タグトランザクション
        gobjSITZ.mobjcommDB = gobjCommDB         '仕入伝票

        'マスター参照共通処理 ( frmMASTER_GET )
        gFrmMs_Get.mobjCmn = gobjCommDB

        'マスター参照共通処理 ( frmDENP_GET )
        mobjDENP_Get.gobjCommDB = gobjCommDB

        '日付取得
        gobjCommDB.pfcGetSysdate()
        gintSTART_Date = gobjCommDB.mintSYSDATE                 '開始日付
        gintSTART_Time = gobjCommDB.mintSYSDATE_Time            '開始時刻

        With gobjSystem
            '構造体クリア＆入力
            .subシステム_Clear_All()
            .mudtSYSTM(0).mintKAISYA = gintIni会社
            '共通に該当データがあった場合表示用変数にセット
            If .fncシステム_get() = True Then
                gint端数処理 = .mudtSYSTM(0).mintHASU
                'mintHASU  (0)：0捨て,(1)：四捨五入(2)：繰上げ
                gstrCompany = .mudtSYSTM(0).mstrNM
                'システムマスターからMAX行数を取得
                If 0 < .mudtSYSTM(0).mintSIDENGYO Then gintMAX仕入伝票行 = .mudtSYSTM(0).mintSIDENGYO
            Else
                'マスター取得失敗時処理
                Return "システムマスター情報の取得に失敗しました。強制終了します。"
            End If
        End With

        ' Each block below sets the company and main key 999 again before choosing its sub-key,
        ' because every read reuses the first entry of mudtSNAME.
        With gobjSName
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 23
            ' This flag works the other way round: it stays True unless the row exists with VALUE1
            ' above 0. A VALUE1 of 1 sets it False; a missing row or a value of 0 keeps it True.
            gblnUse = True
            If gobjSName.fncその他名_get() AndAlso 0 < gobjSName.mudtSNAME(0).mdecVALUE1 Then
                gblnUse = False
            End If
        End With

        With gobjSName
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 34
            ' True only when sub-key 34 exists and its VALUE1 is positive.
            gbln数量小数桁 = False
            If gobjSName.fncその他名_get() AndAlso 0 < gobjSName.mudtSNAME(0).mdecVALUE1 Then
                gbln数量小数桁 = True
            End If
        End With

        With gobjSName
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 40
            gintSyohnTenpoLock = 0
            ' The raw VALUE1 becomes the lock mode, and it is then copied into the product object
            ' so its own reads use the same mode.
            If gobjSName.fncその他名_get() Then
                gintSyohnTenpoLock = CInt(gobjSName.mudtSNAME(0).mdecVALUE1)
            End If
            gobjSYOHN.mintSyohnTenpoLock = gintSyohnTenpoLock
        End With

        With gobjSName
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 49
            gblnColorNameType = False
            ' And here evaluates both operands; the flag becomes True only when the read succeeds
            ' and VALUE1 is positive.
            If gobjSName.fncその他名_get() And 0 < gobjSName.mudtSNAME(0).mdecVALUE1 Then
                gblnColorNameType = True
            End If
        End With
        With gobjSName
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 50
            gblnSizeNameType = False
            If gobjSName.fncその他名_get() And 0 < gobjSName.mudtSNAME(0).mdecVALUE1 Then
                gblnSizeNameType = True
            End If
        End With

        With gobjSName
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 76  '小数端数処理
            gint小数端数計算 = 0
            If gobjSName.fncその他名_get() Then
                ' This value is the mode passed to fncRound for the line totals in fncAdd仕入バラ; a
                ' missing row means 0.
                gint小数端数計算 = CInt(gobjSName.mudtSNAME(0).mdecVALUE1)
            End If
        End With

        With gobjSName
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 94
            gblnSyohnFlag = False
            If gobjSName.fncその他名_get() And 0 < gobjSName.mudtSNAME(0).mdecVALUE1 Then
                gblnSyohnFlag = True
            End If
        End With

        With gobjSName
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 301
            gintCheck差額 = 0
            '0 : OFF (NOだけチェックする),1 : ON
            If gobjSName.fncその他名_get() And 0 < gobjSName.mudtSNAME(0).mdecVALUE1 Then
                ' Only a positive value is copied; 0 or a missing row leaves 0.
                gintCheck差額 = CInt(gobjSName.mudtSNAME(0).mdecVALUE1)
            End If
        End With

        With gobjSName
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 168
            gintTagNDATE = 0
            If gobjSName.fncその他名_get() Then
                ' Taken as it is whenever the row exists, including 0 or negative values;
                ' otherwise it stays 0.
                gintTagNDATE = CInt(gobjSName.mudtSNAME(0).mdecVALUE1)
            End If
        End With

        With gobjSName
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 171
            gintJan1Type = 0
            If gobjSName.fncその他名_get() Then
                gintJan1Type = CInt(gobjSName.mudtSNAME(0).mdecVALUE1)
            End If
        End With

        With gobjSName
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 212
            gbln原価小数桁 = False
            If gobjSName.fncその他名_get() AndAlso 0 < gobjSName.mudtSNAME(0).mdecVALUE1 Then
                gbln原価小数桁 = True
            End If
        End With

        '発注伝票用(Key指定)
        gintDispSort_03 = 0
        gintDispSort_07 = 0
        gintDispSort_06 = 0
        gintDispSort_05 = 0
        gintDispSort_08 = 0
        gintDispSort_09 = 0
        gintDispSort_14 = 0
        gintDispSort_22 = 0
        gintDispSort_23 = 0
        gintDispSort_1308 = 0
        gintDispSort_1306 = 0
        gintDispSort_1303 = 0
        gintDispSort_10 = 0
        gintDispSort_04 = 0
        With gobjSName
            'KEY=03
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            ' Inside this block only the sub-key changes between reads, and 101 to 114 map in
            ' order to the keys named in each comment.
            .mudtSNAME(0).mlngSUB = 101
            If .fncその他名_get() Then
                gintDispSort_03 = CInt(.mudtSNAME(0).mdecVALUE1)
            End If
            'KEY=07
            .mudtSNAME(0).mlngSUB = 102
            If .fncその他名_get() Then
                gintDispSort_07 = CInt(.mudtSNAME(0).mdecVALUE1)
            End If
            'KEY=06
            .mudtSNAME(0).mlngSUB = 103
            If .fncその他名_get() Then
                gintDispSort_06 = CInt(.mudtSNAME(0).mdecVALUE1)
            End If
            'KEY=05
            .mudtSNAME(0).mlngSUB = 104
            If .fncその他名_get() Then
                gintDispSort_05 = CInt(.mudtSNAME(0).mdecVALUE1)
            End If
            'KEY=08
            .mudtSNAME(0).mlngSUB = 105
            If .fncその他名_get() Then
                gintDispSort_08 = CInt(.mudtSNAME(0).mdecVALUE1)
            End If
            'KEY=09
            .mudtSNAME(0).mlngSUB = 106
            If .fncその他名_get() Then
                gintDispSort_09 = CInt(.mudtSNAME(0).mdecVALUE1)
            End If
            'KEY=14
            .mudtSNAME(0).mlngSUB = 107
            If .fncその他名_get() Then
                gintDispSort_14 = CInt(.mudtSNAME(0).mdecVALUE1)
            End If
            'KEY=22
            .mudtSNAME(0).mlngSUB = 108
            If .fncその他名_get() Then
                gintDispSort_22 = CInt(.mudtSNAME(0).mdecVALUE1)
            End If
            'KEY=23
            .mudtSNAME(0).mlngSUB = 109
            If .fncその他名_get() Then
                gintDispSort_23 = CInt(.mudtSNAME(0).mdecVALUE1)
            End If
            'KEY=1308
            .mudtSNAME(0).mlngSUB = 110
            If .fncその他名_get() Then
                gintDispSort_1308 = CInt(.mudtSNAME(0).mdecVALUE1)
            End If
            'KEY=1306
            .mudtSNAME(0).mlngSUB = 111
            If .fncその他名_get() Then
                gintDispSort_1306 = CInt(.mudtSNAME(0).mdecVALUE1)
            End If
            'KEY=1303
            .mudtSNAME(0).mlngSUB = 112
            If .fncその他名_get() Then
                gintDispSort_1303 = CInt(.mudtSNAME(0).mdecVALUE1)
            End If
            'KEY=10
            .mudtSNAME(0).mlngSUB = 113
            If .fncその他名_get() Then
                gintDispSort_10 = CInt(.mudtSNAME(0).mdecVALUE1)
            End If
            'KEY=04
            .mudtSNAME(0).mlngSUB = 114
            If .fncその他名_get() Then
                gintDispSort_04 = CInt(.mudtSNAME(0).mdecVALUE1)
            End If
        End With
        '共通側変数にセット
        With gFrmMs_Get
            If CInt(Replace(.ProductVersion, ".", "")) >= 2000 Then
                .intDispSort_03 = gintDispSort_03
                .intDispSort_07 = gintDispSort_07
                .intDispSort_06 = gintDispSort_06
                .intDispSort_05 = gintDispSort_05
                .intDispSort_08 = gintDispSort_08
                .intDispSort_09 = gintDispSort_09
                .intDispSort_14 = gintDispSort_14
                .intDispSort_22 = gintDispSort_22
                .intDispSort_23 = gintDispSort_23
                .intDispSort_1308 = gintDispSort_1308
                .intDispSort_1306 = gintDispSort_1306
                .intDispSort_1303 = gintDispSort_1303
                .intDispSort_10 = gintDispSort_10
                .intDispSort_04 = gintDispSort_04
            End If
        End With

        ' An empty string tells the caller that startup succeeded.
        Return ""
    End Function

    ''' <summary>
    ''' Resets a totals structure in place through ByRef: counts and amounts go to 0, and the memo
    ''' goes to a single space rather than an empty string.
    ''' </summary>
    Public Sub subClearT(ByRef udtT As clsSITZ.ClsSITZ.Data_T)
        udtT.intGYO = 0
        udtT.lngTANTO = 0
        udtT.decTKOSU = 0
        udtT.decTDKEI = 0
        udtT.decTDKEIS = 0
        udtT.decTDKEIN = 0
        udtT.decTUKEI = 0
        udtT.decTUKEIS = 0
        udtT.decTUKEIN = 0
        udtT.decSZEI_TAISYO_D = 0
        udtT.decSZEI_TAISYO_U = 0
        udtT.decUZEI_TAISYO_D = 0
        udtT.decUZEI_TAISYO_U = 0
        udtT.decHZEI_TAISYO_D = 0
        udtT.decHZEI_TAISYO_U = 0
        udtT.decNEBIKI = 0
        udtT.decSORYO = 0
        udtT.decTAXKIN = 0
        udtT.intITAK = 0
        udtT.decSKEI = 0
        udtT.lngTEGATA = 0
        udtT.intTEDATE = 0
        udtT.decTESURYO = 0
        udtT.lngZAN = 0
        udtT.strMEMO = " "
        udtT.intDENPR = 0
    End Sub
#End Region

#Region "           有効状態チェック"

    ''' <summary>
    ''' 事前にセットマスターにデータがあるので、常にセットマスターを基に明細を展開する
    ''' </summary>
    ''' <returns>入力された商品明細をバラ商品へ置き換えた一覧を戻す</returns>
    ''' <remarks></remarks>
    Public Function fncAdd仕入バラ(ByVal udtM As clsSITZ.ClsSITZ.Data_M, ByRef lstBara As List(Of clsSITZ.ClsSITZ.Data_M), ByVal intTenpo As Integer) As Integer

        Dim blnRc As Boolean
        Dim i As Integer
        Dim c As Integer
        Dim udtNextM As clsSITZ.ClsSITZ.Data_M

        udtNextM = New clsSITZ.ClsSITZ.Data_M
        c = 0
        i = 0

        With gobjSETMF
            .mintKaisya = gintIni会社       '会社
            .mintTenpo = intTenpo           '店舗コード
            .mlngCd = udtM.lngJAN           '表示JANコード
            ' With product lock 1, the set is looked up under store 0 whatever intTenpo is.
            If gintSyohnTenpoLock = 1 Then .mintTenpo = 0       '店舗0固定
        End With

        ' fncGetAll returns the number of set rows found; 0 or a negative result is passed
        ' straight back, and lstBara is left untouched.
        c = gobjSETMF.fncGetAll()
        If c <= 0 Then Return c

        For i = 1 To c              '弊社の場合は１つのはずだが万一複数レコードがあった場合に対応

            ' Components are read from mudtSETMF indexes 1 to c. The product key here uses
            ' intTenpo directly, without the store-0 rule applied to the set lookup.
            gobjSYOHN.sub商品_Clear_All()       '各構造体クリア
            With gobjSYOHN                      '商品マスター　キー項目セット
                .mudtSYOHN(0).mintKAISYA = gintIni会社
                .mudtSYOHN(0).mintTENPO = intTenpo
                .mudtSYOHN(0).mlngCD = gobjSETMF.mudtSETMF(i).mlngJAN
            End With

            ' A missing component product ends the loop with -1; rows already added for earlier
            ' components stay in lstBara.
            blnRc = gobjSYOHN.fnc商品_get()     '商品マスターから該当レコード読みこみ
            If blnRc = True Then
                udtNextM.intLine = udtM.intLine            '行№
                udtNextM.intMKUBN = gobjSYOHN.mudtSYOHN(0).mintSETKUB      '区分
                udtNextM.intBGYO = gobjSETMF.mudtSETMF(i).mintGYO         'No
                udtNextM.intMAKER = gobjSYOHN.mudtSYOHN(0).mintMAKER       'メーカー
                udtNextM.intBUMON = gobjSYOHN.mudtSYOHN(0).mintBUMON       '部門
                udtNextM.lngJAN = gobjSETMF.mudtSETMF(i).mlngJAN          'JANコード
                udtNextM.intTOKUBAI = 0                                     '特売区分
                udtNextM.intHAHOU = udtM.intHAHOU          '発番号
                udtNextM.intITAK = gobjSYOHN.mudtSYOHN(0).mintITAK        '委託区分
                udtNextM.intTAXKUBN = gobjSYOHN.mudtSYOHN(0).mintSIRTAX    '仕入税区分
                ' Component quantity times the line quantity: for example, 2 per set with 3 sets
                ' on the line gives 6.
                udtNextM.decKOSU = gobjSETMF.mudtSETMF(i).mdecKOSU * udtM.decKOSU           '個数
                udtNextM.decDKIN = gobjSETMF.mudtSETMF(i).mdecDKIN        '原単価
                udtNextM.decDKINS = gobjSETMF.mudtSETMF(i).mdecDKINS      '原単価（税抜）
                udtNextM.decUKIN = gobjSETMF.mudtSETMF(i).mdecUKIN       '売単価
                udtNextM.decUKINS = gobjSETMF.mudtSETMF(i).mdecUKINS     '売単価（税抜）
                ' Each total is unit price times the expanded quantity, passed to fncRound with 0
                ' digits and the gint小数端数計算 mode. For example, 150 × 6 = 900 before rounding.
                udtNextM.decDKEI = fncRound(udtNextM.decDKIN * udtNextM.decKOSU, 0, gint小数端数計算)        '原単価計
                udtNextM.decDKEIS = fncRound(udtNextM.decDKINS * udtNextM.decKOSU, 0, gint小数端数計算)      '原単価計（税抜）
                udtNextM.decUKEI = fncRound(udtNextM.decUKIN * udtNextM.decKOSU, 0, gint小数端数計算)        '売単価計
                udtNextM.decUKEIS = fncRound(udtNextM.decUKINS * udtNextM.decKOSU, 0, gint小数端数計算)      '売単価計（税抜）
                udtNextM.intZKOSIN = 0
                '税区分による内税項目のセット
                Select Case udtM.intTAXKUBN
                    Case 0
                        udtNextM.decDKINN = udtNextM.decDKIN            '内税単価
                        udtNextM.decUKINN = udtNextM.decUKIN

                        udtNextM.decDKEIN = udtNextM.decDKEI
                        udtNextM.decUKEIN = udtNextM.decUKEI

                    Case 1
                        udtNextM.decDKINN = udtNextM.decDKINS           '内税単価
                        udtNextM.decUKINN = udtNextM.decUKINS

                        udtNextM.decDKEIN = udtNextM.decDKEIS
                        udtNextM.decUKEIN = udtNextM.decUKEIS

                    Case 2
                        udtNextM.decDKINN = udtNextM.decDKINS           '内税単価
                        udtNextM.decUKINN = udtNextM.decUKINS

                        udtNextM.decDKEIN = udtNextM.decDKEIS
                        udtNextM.decUKEIN = udtNextM.decUKEIS
                End Select

                udtNextM.intchkDelete = 0
                udtNextM.decKKEI = udtNextM.decDKEI
                udtNextM.decKKEIS = udtNextM.decDKEIS
                ' This split follows the component's own purchase tax class from the product
                ' master instead; class 1 takes the tax-excluding cost total.
                If udtNextM.intTAXKUBN = 1 Then
                    udtNextM.decKKEIN = udtNextM.decKKEIS
                Else
                    udtNextM.decKKEIN = udtNextM.decKKEI
                End If
                udtNextM.decPKEIN = 0
                ' CInt rounds a fractional cost total to the nearest whole number, with halves
                ' going to the even value.
                udtNextM.intGENKA = CInt(udtNextM.decDKEI)        '原価
                ' Names are cut by byte size: 30 bytes for the product name and 20 for the maker
                ' name.
                udtNextM.strNAME = fncTrimByteSize(gobjSYOHN.mudtSYOHN(0).mstrNM, 30)      '名称
                udtNextM.strHINKUBNNM = fncGetNM_MyTable(gdtbMAKER, udtNextM.intMAKER)     'メーカー名称
                udtNextM.strHINKUBNNM = fncTrimByteSize(udtNextM.strHINKUBNNM, 20)         '20バイトを超えた場合TRIM
                udtNextM.strKISETUNM = fncGetNM_MyTable(gdtb季節, udtNextM.intKISETU)    '季節名称
                udtNextM.strBUMONNM = fncGetNM_MyTable(gdtbBUMON, udtNextM.intBUMON)  '部門名称
                udtNextM.intTAG_Flag = 0

                ' A positive tag count marks the line with flag 2; 削除 mode or a delete mark on the
                ' line forces the flag back to 0.
                If 0 < udtNextM.decTAGKOSU Then
                    udtNextM.intTAG_Flag = 2
                End If

                If genmMode = 処理Mode.削除 Or udtNextM.intchkDelete = 1 Then udtNextM.intTAG_Flag = 0

                '比較用データのクリアー
                If udtNextM.intGYO = 0 Then
                    udtNextM.intZKOSIN = 0      'ゼロクリア
                    udtNextM.lngJan_Old = 0
                    udtNextM.decZKOSU_Old = 0
                    udtNextM.decZDKEI_Old = 0
                    udtNextM.decZUKEI_Old = 0
                End If


                udtNextM.intALL_DKIN_Chg = 0

                lstBara.Add(udtNextM)
            Else
                c = -1 '失敗時
                Exit For
            End If
        Next

        ' A positive result is the number of set rows processed, -1 means a product lookup failed,
        ' and 0 or less also comes from the set lookup above.
        Return c


    End Function
#End Region

#Region "           印刷処理"

    ''' <summary>
    ''' 伝票印刷処理
    ''' </summary>
    ''' <param name="CntFP">プログレスバー制御用ユーザーコントロールオブジェクト</param>
    ''' <param name="strSQL">抽出用ＳＱＬ文字列</param>
    ''' <returns>True:成功 False:失敗</returns>
    ''' <remarks></remarks>

    Public Function fncPrint(ByVal CntFP As cntFkeyPanel.cntFkeyPanel, ByVal strSQL As String) As Boolean

        Dim intRtn As Integer = -1
        Dim rptPrint As rptSITZ
        Dim strMess As String = ""

        '印刷対象データを抽出 
        CntFP.mcntFPstrMsg = " 印刷データ収集中・・・"
        CntFP.cntsubFP_Disp(5)
        CntFP.Refresh()

        ' The bar's maximum is 100 and it starts at 0; it moves to 30 after the data is read and
        ' to 100 after the report runs.
        CntFP.mcntFPintPbar(0) = 100    'プログレスバー：ゲージＭＡＸセット
        CntFP.mcntFPintPbar(1) = 0      'プログレスバー：ゲージ０セット

        '印刷のデータテーブルを作成
        If gdtbPrint Is Nothing Then
            gdtbPrint = New DataTable
            gdtbPrint.Columns.Add("COLOR_NM", GetType(System.String))       'カラー名称
            gdtbPrint.Columns("COLOR_NM").MaxLength = 20
            gdtbPrint.Columns("COLOR_NM").DefaultValue = ""
            gdtbPrint.Columns.Add("SIZE_NM", GetType(System.String))        'サイズ名称
            gdtbPrint.Columns("SIZE_NM").MaxLength = 20
            gdtbPrint.Columns("SIZE_NM").DefaultValue = "                     "
        End If

        '印刷データを取得する
        intRtn = gobjSITZ.FncSQL_DataTable_EXEC(strSQL, gdtbPrint)

        ' FncSQL_DataTable_EXEC result: 0 means no rows and shows a notice, below 0 means failure
        ' with no message, and above 0 carries on.
        If intRtn = 0 Then
            '印刷するデータが無い
            strMess = "印刷する伝票はありません。"
            MessageBox.Show(strMess, "確認", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Return False
        ElseIf intRtn < 0 Then
            '取得失敗
            Return False
        Else
            'サイズ・カラーデータコード→文字列
            Call subSetColorSizeNM(gdtbPrint)
        End If

        CntFP.mcntFPintPbar(1) = 30     'プログレスバー：ゲージセット
        CntFP.cntsubFP_Disp(6)
        ' DoEvents lets the panel repaint before the report run takes over the thread.
        Application.DoEvents()

        '印刷データテーブルを設定
        rptPrint = New rptSITZ
        rptPrint.DataSource = gdtbPrint
        rptPrint.Document.Printer.Landscape = True
        gintReadMax = 50

        'プレビュー画面へ
        frmView.Viewer1.Document = rptPrint.Document
        ' Run builds the pages into the document that was already attached to the viewer.
        rptPrint.Run()

        CntFP.mcntFPintPbar(1) = 100    'プログレスバー：ゲージセット
        CntFP.cntsubFP_Disp(6)

        ' Returns True only when the preview dialog closes with Yes; any other result, including
        ' closing the window, gives False.
        If frmView.ShowDialog() = System.Windows.Forms.DialogResult.Yes Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' 印刷画面呼出時印刷データ抽出SQL文生成
    ''' </summary>
    ''' <param name="intTenpo">店舗</param>
    ''' <returns>SQL文</returns>
    ''' <remarks></remarks>
    Public Function fncMakePrintSQL(ByVal intTenpo As Integer) As String

        ' Builds an Oracle query for the print queue: each slip of the company, the given store
        ' and this terminal that has DENPR 2 and a delete date of 0 or 99999999.
        Dim strSQL As String = ""
        '印刷データ取得用SQL
        strSQL = strSQL & " SELECT "
        ' NVL gives each column a 0 or a space, so outer-joined rows without master data still
        ' fill the report.
        strSQL = strSQL & "   NVL(A.KUBN    ,0 ) AS KUBN    "
        strSQL = strSQL & "  ,NVL(A.TENPO   ,0 ) AS TENPO   "
        strSQL = strSQL & "  ,NVL(C.NM   ,' '  ) AS TENPO_NM "

        strSQL = strSQL & "  ,NVL(D.NM   ,' '  ) AS SIIRE_NM "
        strSQL = strSQL & "  ,NVL(A.DDATE   ,0 ) AS DDATE  "
        strSQL = strSQL & "  ,NVL(A.DENP    ,0 ) AS DENP   "
        strSQL = strSQL & "  ,NVL(G.MEMO  ,' ' ) AS MEMO "

        strSQL = strSQL & "  ,NVL(A.GYO     ,0 ) AS GYO    "
        strSQL = strSQL & "  ,NVL(A.TANTO   ,0 ) AS TANTO  "
        strSQL = strSQL & "  ,NVL(E.NM   ,' '  ) AS TANTO_NM "
        strSQL = strSQL & "  ,NVL(A.JAN     ,0 ) AS JAN    "
        strSQL = strSQL & "  ,NVL(A.BUMON   ,0 ) AS BUMON  "
        strSQL = strSQL & "  ,NVL(B.NM     ,' ') AS JAN_NM "
        strSQL = strSQL & "  ,NVL(F.NM     ,' ') AS BUMON_NM "

        strSQL = strSQL & "  ,NVL(A.KOSU    ,0 ) AS KOSU   "
        strSQL = strSQL & "  ,NVL(A.DKINN   ,0 ) AS DKINN  "
        strSQL = strSQL & "  ,NVL(A.UKINN   ,0 ) AS UKINN  "
        strSQL = strSQL & "  ,NVL(A.DKEIN   ,0 ) AS DKEIN  "
        strSQL = strSQL & "  ,NVL(A.UKEIN   ,0 ) AS UKEIN  "

        strSQL = strSQL & "  ,NVL(A.HINBAN ,' ') AS HINBAN "
        strSQL = strSQL & "  ,NVL(A.COLOR ,' ' ) AS COLOR_NM "
        strSQL = strSQL & "  ,NVL(A.SSIZE ,' ' ) AS SIZE_NM "
        strSQL = strSQL & "  ,NVL(A.COLONO  ,0 ) AS COLONO "
        strSQL = strSQL & "  ,NVL(A.SIZENO  ,0 ) AS SIZENO "

        strSQL = strSQL & "  ,NVL(A.HSDATE  ,0 ) AS HSDATE "
        strSQL = strSQL & "  ,NVL(A.HDENP   ,0 ) AS HDENP  "
        strSQL = strSQL & "  ,NVL(A.HGYO    ,0 ) AS HGYO   "
        ' The H_ columns start at 0 and are filled row by row in SetHenpinData, which keys on
        ' HSDATE, HDENP and HGYO.
        strSQL = strSQL & "  ,0  AS H_DKINN "
        strSQL = strSQL & "  ,0  AS H_DKEIN "
        strSQL = strSQL & "  ,0  AS H_DENP "

        strSQL = strSQL & "  ,NVL(G.TKOSU    ,0 ) AS TKOSU   "
        strSQL = strSQL & "  ,NVL(G.TDKEIN   ,0 ) AS TDKEIN  "
        strSQL = strSQL & "  ,NVL(G.TUKEIN   ,0 ) AS TUKEIN  "

        'Fromテーブル
        strSQL = strSQL & " FROM SITZM A, SYOHN B, TENPO C, SIIRE D, TANTO E, BUMON F, SITZT G"

        strSQL = strSQL & " WHERE "

        ' Detail rows A join header G on the full slip key, and only detail rows with BGYO 0 are
        ' taken.
        strSQL = strSQL & "      A.KAISYA  = G.KAISYA "
        strSQL = strSQL & "  AND A.S_DATE  = G.S_DATE "
        strSQL = strSQL & "  AND A.TENPO  = G.TENPO "
        strSQL = strSQL & "  AND A.KUBN  = G.KUBN "
        strSQL = strSQL & "  AND A.SIIRE  = G.SIIRE "
        strSQL = strSQL & "  AND A.SEQ  = G.SEQ "
        strSQL = strSQL & "  AND A.DDATE  = G.DDATE "
        strSQL = strSQL & "  AND A.DENP  = G.DENP "
        strSQL = strSQL & "  AND A.BGYO = 0 "

        strSQL = strSQL & "  AND G.KAISYA = " & gintIni会社.ToString
        strSQL = strSQL & "  AND G.TENPO = " & intTenpo.ToString

        strSQL = strSQL & "  AND G.DENPR = 2 "
        strSQL = strSQL & "  AND (G.DELDATE = 0 OR G.DELDATE = 99999999)"

        strSQL = strSQL & "  AND G.TNMTNO = " & gintIni端末.ToString

        ' (+) makes these Oracle outer joins, so a detail line with no matching product, store,
        ' supplier, staff or department row is still returned.
        strSQL = strSQL & "  AND A.KAISYA = B.KAISYA(+)"
        ' With product lock 1 the product join uses store 0, the same as the set lookups.
        If gintSyohnTenpoLock = 1 Then
            strSQL = strSQL & "  AND 0 = B.TENPO(+)"
        Else
            strSQL = strSQL & "  AND A.TENPO  = B.TENPO(+)"
        End If
        strSQL = strSQL & "  AND A.JAN    = B.CD(+)"

        strSQL = strSQL & "  AND A.KAISYA = C.KAISYA(+)"
        strSQL = strSQL & "  AND A.TENPO = C.CD(+)"
        strSQL = strSQL & "  AND A.KAISYA = D.KAISYA(+)"
        strSQL = strSQL & "  AND A.SIIRE = D.CD(+)"
        strSQL = strSQL & "  AND A.KAISYA = E.KAISYA(+)"
        strSQL = strSQL & "  AND A.TANTO = E.CD(+)"
        strSQL = strSQL & "  AND A.KAISYA = F.KAISYA(+)"
        strSQL = strSQL & "  AND A.BUMON  = F.CD(+)"
        strSQL = strSQL & " ORDER BY A.KUBN, A.TENPO, A.SIIRE, A.DDATE, A.DENP, A.GYO "
        Return strSQL

    End Function

    ''' <summary>
    ''' 印刷ボタン押下→確定ボタン押下時印刷データ抽出SQL文生成
    ''' </summary>
    ''' <returns>SQL文</returns>
    ''' <remarks></remarks>
    Public Function fncMakeNowSQL() As String

        ' Uses the same columns, joins and ordering as fncMakePrintSQL, but selects one slip by
        ' the key in gobjSITZ.mudtKey. It does not filter on DENPR or terminal, so that slip
        ' prints whatever its flag is.
        Dim strSQL As String = ""
        '印刷データ取得用SQL
        strSQL = strSQL & " SELECT "
        strSQL = strSQL & "   NVL(A.KUBN    ,0 ) AS KUBN    "
        strSQL = strSQL & "  ,NVL(A.TENPO   ,0 ) AS TENPO   "
        strSQL = strSQL & "  ,NVL(C.NM   ,' '  ) AS TENPO_NM "

        strSQL = strSQL & "  ,NVL(D.NM   ,' '  ) AS SIIRE_NM "
        strSQL = strSQL & "  ,NVL(A.DDATE   ,0 ) AS DDATE  "
        strSQL = strSQL & "  ,NVL(A.DENP    ,0 ) AS DENP   "
        strSQL = strSQL & "  ,NVL(G.MEMO  ,' ' ) AS MEMO "

        strSQL = strSQL & "  ,NVL(A.GYO     ,0 ) AS GYO    "
        strSQL = strSQL & "  ,NVL(A.TANTO   ,0 ) AS TANTO  "
        strSQL = strSQL & "  ,NVL(E.NM   ,' '  ) AS TANTO_NM "
        strSQL = strSQL & "  ,NVL(A.JAN     ,0 ) AS JAN    "
        strSQL = strSQL & "  ,NVL(A.BUMON   ,0 ) AS BUMON  "
        strSQL = strSQL & "  ,NVL(B.NM     ,' ') AS JAN_NM "
        strSQL = strSQL & "  ,NVL(F.NM     ,' ') AS BUMON_NM "

        strSQL = strSQL & "  ,NVL(A.KOSU    ,0 ) AS KOSU   "
        strSQL = strSQL & "  ,NVL(A.DKINN   ,0 ) AS DKINN  "
        strSQL = strSQL & "  ,NVL(A.UKINN   ,0 ) AS UKINN  "
        strSQL = strSQL & "  ,NVL(A.DKEIN   ,0 ) AS DKEIN  "
        strSQL = strSQL & "  ,NVL(A.UKEIN   ,0 ) AS UKEIN  "

        strSQL = strSQL & "  ,NVL(A.HINBAN ,' ') AS HINBAN "
        strSQL = strSQL & "  ,NVL(A.COLOR ,' ' ) AS COLOR_NM "
        strSQL = strSQL & "  ,NVL(A.SSIZE ,' ' ) AS SIZE_NM "
        strSQL = strSQL & "  ,NVL(A.COLONO  ,0 ) AS COLONO "
        strSQL = strSQL & "  ,NVL(A.SIZENO  ,0 ) AS SIZENO "

        strSQL = strSQL & "  ,NVL(A.HSDATE  ,0 ) AS HSDATE "
        strSQL = strSQL & "  ,NVL(A.HDENP   ,0 ) AS HDENP  "
        strSQL = strSQL & "  ,NVL(A.HGYO    ,0 ) AS HGYO   "
        strSQL = strSQL & "  ,0  AS H_DKINN "
        strSQL = strSQL & "  ,0  AS H_DKEIN "
        strSQL = strSQL & "  ,0  AS H_DENP "

        strSQL = strSQL & "  ,NVL(G.TKOSU    ,0 ) AS TKOSU   "
        strSQL = strSQL & "  ,NVL(G.TDKEIN   ,0 ) AS TDKEIN  "
        strSQL = strSQL & "  ,NVL(G.TUKEIN   ,0 ) AS TUKEIN  "

        'Fromテーブル
        strSQL = strSQL & " FROM SITZM A, SYOHN B, TENPO C, SIIRE D, TANTO E, BUMON F, SITZT G"

        strSQL = strSQL & " WHERE "

        strSQL = strSQL & "      A.KAISYA  = G.KAISYA "
        strSQL = strSQL & "  AND A.S_DATE  = G.S_DATE "
        strSQL = strSQL & "  AND A.TENPO  = G.TENPO "
        strSQL = strSQL & "  AND A.KUBN  = G.KUBN "
        strSQL = strSQL & "  AND A.SIIRE  = G.SIIRE "
        strSQL = strSQL & "  AND A.SEQ  = G.SEQ "
        strSQL = strSQL & "  AND A.DDATE  = G.DDATE "
        strSQL = strSQL & "  AND A.DENP  = G.DENP "
        strSQL = strSQL & "  AND A.BGYO = 0 "

        strSQL = strSQL & "  AND G.KAISYA = " & gintIni会社.ToString

        strSQL = strSQL & "  AND (G.DELDATE = 0 OR G.DELDATE = 99999999)"

        With gobjSITZ
            ' mudtKey must already hold the key of the confirmed slip; all seven key fields go
            ' into the filter.
            strSQL = strSQL & "  AND G.S_DATE   = " & .mudtKey.intS_DATE.ToString
            strSQL = strSQL & "  AND G.TENPO   = " & .mudtKey.intTENPO.ToString
            strSQL = strSQL & "  AND G.KUBN   = " & .mudtKey.intKUBN.ToString
            strSQL = strSQL & "  AND G.SIIRE   = " & .mudtKey.intSIIRE.ToString
            strSQL = strSQL & "  AND G.DDATE   = " & .mudtKey.intDDATE.ToString
            strSQL = strSQL & "  AND G.DENP   = " & .mudtKey.intDENP.ToString
            strSQL = strSQL & "  AND G.SEQ   = " & .mudtKey.intSEQ.ToString
        End With

        strSQL = strSQL & "  AND A.KAISYA = B.KAISYA(+)"
        If gintSyohnTenpoLock = 1 Then
            strSQL = strSQL & "  AND 0 = B.TENPO(+)"
        Else
            strSQL = strSQL & "  AND A.TENPO  = B.TENPO(+)"
        End If
        strSQL = strSQL & "  AND A.JAN    = B.CD(+)"

        strSQL = strSQL & "  AND A.KAISYA = C.KAISYA(+)"
        strSQL = strSQL & "  AND A.TENPO = C.CD(+)"
        strSQL = strSQL & "  AND A.KAISYA = D.KAISYA(+)"
        strSQL = strSQL & "  AND A.SIIRE = D.CD(+)"
        strSQL = strSQL & "  AND A.KAISYA = E.KAISYA(+)"
        strSQL = strSQL & "  AND A.TANTO = E.CD(+)"
        strSQL = strSQL & "  AND A.KAISYA = F.KAISYA(+)"
        strSQL = strSQL & "  AND A.BUMON  = F.CD(+)"
        strSQL = strSQL & " ORDER BY A.KUBN, A.TENPO, A.SIIRE, A.DDATE, A.DENP, A.GYO "
        Return strSQL

    End Function

    ''' <summary>
    ''' サイズNO・カラーNO→サイズNM、カラーNM設定処理
    ''' </summary>
    ''' <param name="dtbPrint">設定するデータテーブル</param>
    ''' <remarks>印刷用データテーブルのサイズNO・カラーNOからサイズ名称・カラー名称を設定する</remarks>
    Private Sub subSetColorSizeNM(ByRef dtbPrint As DataTable)

        Dim blnGetHenpin As Boolean = False
        Dim intKUBN As Integer
        Dim row As DataRow
        Dim strMessage As String

        ' For each row, return-source data is fetched, colour and size names are filled unless
        ' text names are in use, and minus slips have their quantities and amounts negated.
        For Each row In dtbPrint.Rows

            '返品元伝票情報の取得
            If SetHenpinData(row) <> 1 Then
                blnGetHenpin = True
            End If

            'カラー設定
            If gblnColorNameType = False Then
                ' Looked up by colour number in gdtbColor; when gblnColorNameType is True, the
                ' COLOR text from the query stays.
                row("COLOR_NM") = fncGetNM_MyTable(gdtbColor, row("COLONO"))
            End If

            'サイズ設定
            If gblnSizeNameType = False Then
                ' Size names come from the other-name master under main key 6, with the size
                ' number as the sub-key.
                row("SIZE_NM") = fncGetSIZE_NM(6, CInt(row("SIZENO")))
            End If

            intKUBN = CInt(row("KUBN"))
            'マイナス伝票の場合符号を反転する
            If intKUBN = 2 OrElse intKUBN = 12 Then
                ' For example, KUBN 2 with a KOSU of 5 and a DKEIN of 1000 prints as -5 and -1000.
                ' The header totals are flipped on each row because each row carries its own copy
                ' of them.
                row("KOSU") = -1 * CDec(row("KOSU"))
                row("DKEIN") = -1 * CDec(row("DKEIN"))
                row("UKEIN") = -1 * CDec(row("UKEIN"))
                row("TKOSU") = -1 * CDec(row("TKOSU"))
                row("TDKEIN") = -1 * CDec(row("TDKEIN"))
                row("TUKEIN") = -1 * CDec(row("TUKEIN"))
            End If

        Next

        If blnGetHenpin = True Then
            strMessage = "返品伝票情報の取得に失敗したものがあります。"
            MessageBox.Show(strMessage, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If

    End Sub

    ''' <summary>
    ''' 印刷済フラグ更新
    ''' </summary>
    ''' <param name="CntFP">プログレスバー制御用ユーザーコントロールオブジェクト</param>
    ''' <returns>True:成功 False:失敗</returns>
    ''' <remarks></remarks>
    Public Function fncUpdatePrintFlg(ByVal CntFP As cntFkeyPanel.cntFkeyPanel) As Boolean

        ' Switches the panel to stage 5 with its own message, then clears DENPR on this terminal's
        ' printed slips.
        CntFP.mcntFPstrMsg = " 印刷済フラグ更新中・・・"
        CntFP.cntsubFP_Disp(5)
        CntFP.Refresh()
        '印字フラグをゼロに更新する。
        With gobjSITZ
            .mintKaisya = gintIni会社                      '会社コード
            .mstrPGMID = gstrPGMID                              'プログラムＩＤ セット
        End With
        ' gintIni端末 is passed, so the reset is limited to this terminal whenever its number is
        ' above 0.
        Return FncSITZ_Update_DENPR(gintIni端末)

    End Function
    ''' --------------------------------------------------------------------------------
    '''<summary>
    '''     伝票のＤＢ処理
    '''</summary>
    ''' <param name="int端末No">　印字OKの端末番号</param>
    '''<returns>   </returns>
    '''<remarks></remarks>
    ''' ---------------------------------------------------------------------------------
    Public Function FncSITZ_Update_DENPR(ByVal int端末No As Integer) As Boolean

        ' Sets DENPR from 2 back to 0 on the company's slips, stamping the change date, update
        ' date and time, and program id from a freshly read system date.
        Dim blnRtn As Boolean = True
        Dim strBuff As String = ""

        ' The system date is read again so the stamps show when this update ran rather than when
        ' the program started.
        gobjCommDB.pfcGetSysdate()
        strBuff = ""
        strBuff = strBuff & " UPDATE SITZT SET "
        strBuff = strBuff & "  HENDATE = " & gobjCommDB.mintSYSDATE            '変更日付
        strBuff = strBuff & " ,KOSDATE = " & gobjCommDB.mintSYSDATE            '更新日付
        strBuff = strBuff & " ,KOSTIME = " & gobjCommDB.mintSYSDATE_Time       '更新時刻 (時間)
        strBuff = strBuff & " ,PGMID   = '" & gstrPGMID & "'"           '更新プログラムＩＤ
        strBuff = strBuff & " ,DENPR   = 0"                             '伝票印字
        strBuff = strBuff & " WHERE "
        strBuff = strBuff & "       KAISYA = " & gintIni会社                        '会社コード
        strBuff = strBuff & "   AND DENPR   = 2"                         ' 赤黒伝票 & 印字済
        ' A terminal number of 0 or less leaves out this filter, so slips with DENPR 2 from every
        ' terminal are reset.
        If int端末No > 0 Then strBuff = strBuff & "   AND TNMTNO  = " & int端末No.ToString      '端末No
        ' Both "not deleted" values that the print queries select are reset.
        strBuff = strBuff & "   AND (DELDATE = 0 OR DELDATE = 99999999) "          '削除日 = 0 or 99999999
        ' Zero affected rows still counts as success and is logged; only -1 from oraWrite gives
        ' False.
        If oraWrite(strBuff) >= 0 Then
            gobjCommDB.psbログ出力(gstrPGMID & " ,赤黒伝票印刷  ,印字フラグをゼロに更新しました。")
        Else
            blnRtn = False
        End If
        Return blnRtn
    End Function

#End Region

#Region "           存在チェック"

    ''' <summary>
    ''' バラ商品でサブ商品として登録されているかを調べる
    ''' </summary>
    ''' <returns>なし：NULL　あり：エラーメッセージを戻す</returns>
    ''' <remarks></remarks>
    Public Function fncCheck_Bara(ByVal intTenpo As Integer, ByVal lngJAN As Long) As String
        ' Returns an empty string when the set exists and each of its component products exists;
        ' otherwise it returns the first message that applies.
        Dim intPos As Integer = 0
        Dim c As Integer

        With gobjSETMF
            .mintKaisya = gintIni会社       '会社
            .mintTenpo = intTenpo           '店舗コード
            .mlngCd = lngJAN           '表示JANコード
            If gintSyohnTenpoLock = 1 Then .mintTenpo = 0       '店舗0固定
        End With

        ' No set rows and a failed read both return the set message.
        c = gobjSETMF.fncGetAll()
        If c <= 0 Then
            Return "セットマスターにバラ商品の登録がありません。"
        End If

        For intPos = 1 To c              '弊社の場合は１つのはずだが万一複数レコードがあった場合に対応
            ' Unlike fncAdd仕入バラ, this check uses fncSyohn_Check with the object's own key fields,
            ' and it stops at the first component that is not found.
            With gobjSYOHN                      '商品マスター　キー項目セット
                .mintKaisya = gintIni会社
                .mintTenpo = intTenpo
                .mlngCd = gobjSETMF.mudtSETMF(intPos).mlngJAN
            End With
            If gobjSYOHN.fncSyohn_Check = False Then
                '商品マスターに該当データなし
                Return "商品マスターに該当バラ商品の登録がありません。"
            End If
        Next

        Return ""

    End Function

#End Region

#Region "           文字列"

    ''' <summary>
    ''' サイズ名称取得
    ''' </summary>
    ''' <param name="intMainKey">メインキー</param>
    ''' <param name="intSIZENO">サブキー（サイズNO）</param>
    ''' <returns>サイズ名称</returns>
    ''' <remarks>その他名称マスタよりサイズ名称を取得して返す</remarks>
    Public Function fncGetSIZE_NM(ByVal intMainKey As Integer, ByVal intSIZENO As Integer) As String

        With gobjSName
            .mintKaisya = gintIni会社
            .mintMain = intMainKey
            .mlngSub = intSIZENO
        End With

        ' An empty string comes back when the name row is not found.
        If gobjSName.fncSname_Check() Then
            Return gobjSName.mstrSname_Name
        Else
            Return ""
        End If

    End Function

#End Region

#Region "           ＯＲＡＣＬＥ"

    ''' <summary>
    ''' Runs a non-query on the shared command and connection and returns the affected row count, or
    ''' -1 after logging the SQL if it throws. Each call overwrites the shared command's type, text
    ''' and connection.
    ''' </summary>
    Public Function oraWrite(ByVal strSQL As String) As Integer
        Dim lngRc As Integer = 0
        Try
            With gobjCommDB.mcmdMate
                .CommandType = CommandType.Text                         'タイプセット
                .CommandText = strSQL                                   '実行SQL
                .Connection = gobjCommDB.mcnnMate                           'コネクションセット
            End With
            lngRc = gobjCommDB.mcmdMate.ExecuteNonQuery             'SQL実行
        Catch ex As Exception
            gobjCommDB.psbログ出力ERR_LOG(Application.ProductName, strSQL, Nothing)
            lngRc = -1
        End Try
        Return lngRc
    End Function

#End Region

#Region "           返品取得処理"

    ''' <summary>
    ''' Reads the lines of the return-source slip with KUBN 2, whose S_DATE and SEQ match the
    ''' detail's HSDate and HDenp, into dtbHenpin. It returns FncSQL_DataTable_EXEC's result
    ''' unchanged.
    ''' </summary>
    Public Function GetHenpinDenp(ByVal udtMeisai As clsSITZ.ClsSITZ.Data_M, ByRef dtbHenpin As DataTable) As Integer

        Dim intRtn As Integer = 0
        Dim strSql As String = ""

        strSql = "select "
        strSql = strSql & "  nvl(GYO  , 0 ) as GYO "
        strSql = strSql & " ,nvl(HGYO , 0 ) as HGYO "
        strSql = strSql & " ,nvl(DKINN, 0 ) as DKINN "
        strSql = strSql & " ,nvl(DKEIN, 0 ) as DKEIN "
        strSql = strSql & " ,nvl(DENP , 0 ) as DENP  "
        strSql = strSql & " from SITZM "
        strSql = strSql & " where "
        strSql = strSql & "      KAISYA = " & gintIni会社.ToString
        strSql = strSql & "  and KUBN   = 2 "
        strSql = strSql & "  and S_DATE  = " & udtMeisai.intHSDate.ToString
        strSql = strSql & "  and SEQ     = " & udtMeisai.intHDenp.ToString
        intRtn = gobjSITZ.FncSQL_DataTable_EXEC(strSql, dtbHenpin)

        Return intRtn

    End Function
    ''' <summary>
    ''' Returns the DENP of the first matching KUBN 2 line, or -1 when none is found or the query
    ''' fails; the reader is closed in either case.
    ''' </summary>
    Public Function GetHenpinDenpNo(ByVal udtMeisai As clsSITZ.ClsSITZ.Data_M) As Integer

        Dim objCmd As OracleClient.OracleCommand
        Dim objRdr As OracleClient.OracleDataReader
        Dim intRtn As Integer = -1
        Dim strSql As String = ""

        objRdr = Nothing
        objCmd = New OracleClient.OracleCommand

        strSql = "select "
        strSql = strSql & "  nvl(DENP , 0 ) as DENP  "
        strSql = strSql & " from SITZM "
        strSql = strSql & " where "
        strSql = strSql & "      KAISYA = " & gintIni会社.ToString
        strSql = strSql & "  and KUBN   = 2 "
        strSql = strSql & "  and S_DATE  = " & udtMeisai.intHSDate.ToString
        strSql = strSql & "  and SEQ     = " & udtMeisai.intHDenp.ToString

        Try
            With objCmd
                .CommandText = strSql
                .Connection = gobjCommDB.mcnnMate
            End With

            objRdr = objCmd.ExecuteReader
            If objRdr.Read Then
                ' Only the first row is read, and its first column is converted with CInt.
                intRtn = CInt(objRdr.Item(0))
            End If

        Catch ex As Exception
            gobjCommDB.psbログ出力ERR(gstrPGMID, strSql, Nothing)
            intRtn = -1
        End Try

        If objRdr IsNot Nothing Then
            objRdr.Close()
        End If

        Return intRtn

    End Function

    ''' <summary>
    ''' Looks up the exact source line by HSDATE, HDENP and HGYO, and writes its cost unit price,
    ''' negated cost total and slip number into the row's H_ columns.
    ''' </summary>
    Public Function SetHenpinData(ByRef row As DataRow) As Integer

        Dim objCmd As OracleClient.OracleCommand
        Dim objRdr As OracleClient.OracleDataReader
        Dim intRtn As Integer = -1
        Dim strSql As String = ""

        objRdr = Nothing
        objCmd = New OracleClient.OracleCommand

        strSql = "select "
        strSql = strSql & "  nvl(DKINN, 0 ) as DKINN "
        strSql = strSql & " ,nvl(DKEIN, 0 ) as DKEIN "
        strSql = strSql & " ,nvl(DENP , 0 ) as DENP  "
        strSql = strSql & " from SITZM "
        strSql = strSql & " where "
        strSql = strSql & "      KAISYA = " & gintIni会社.ToString
        strSql = strSql & "  and KUBN   = 2 "
        strSql = strSql & "  and S_DATE  = " & row("HSDATE").ToString
        strSql = strSql & "  and SEQ     = " & row("HDENP").ToString
        strSql = strSql & "  and GYO     = " & row("HGYO").ToString

        Try
            With objCmd
                .CommandText = strSql
                .Connection = gobjCommDB.mcnnMate
            End With

            objRdr = objCmd.ExecuteReader
            If objRdr.Read Then
                row("H_DKINN") = objRdr.Item("DKINN")
                ' The cost total is stored negated: for example, 1200 becomes -1200.
                row("H_DKEIN") = -1 * CDec(objRdr.Item("DKEIN"))
                row("H_DENP") = objRdr.Item("DENP")
                ' 1 is returned only after all three columns are set; with no row, the H_ columns
                ' keep the 0 they got from the query.
                intRtn = 1
            End If

        Catch ex As Exception
            gobjCommDB.psbログ出力ERR(gstrPGMID, strSql, Nothing)
            intRtn = -1
        End Try

        ' The reader is closed whether the read succeeded, found nothing or failed after opening.
        If objRdr IsNot Nothing Then
            objRdr.Close()
        End If

        Return intRtn

    End Function

#End Region

End Module
