'=====================================================================================
' マスター参照クラス (担当者・店舗・商品・仕入先・部門・セット・税率・システム・メーカー・その他名称)
'   各クラスは fncInitDB で mcnnMate / mobjcommDB を受け取り、テーブルを読むだけ。
'   列名は Data 構造体の項目名から型接頭辞を除いたもの (mintSETKUB → SETKUB)。
'=====================================================================================

''' <summary>
''' マスター参照クラスの共通部 : DB接続、共通DB、パラメータ付き SELECT
''' </summary>
Public MustInherit Class mclsMasterBase
    ''' <summary>
    ''' Base class for read-only master lookups. Each subclass keeps its lookup keys in public
    ''' fields or in element (0) of a one-element array, runs a parameterised SELECT through
    ''' fncSelect or fncSelectRow, and copies columns back with fncN and fncS, which turn NULL into
    ''' 0 and "". mcnnMate must be assigned before any lookup. mobjcommDB may be left Nothing, in
    ''' which case errors are not logged. A missing row and a query error look the same to the
    ''' caller: a False or empty result.
    ''' </summary>
    Public mcnnMate As OracleClient.OracleConnection        'DB接続
    ''' <summary>
    ''' When Nothing, a failed query is not logged and simply yields Nothing.
    ''' </summary>
    Public mobjcommDB As clsCommDB.mclsCommDB               '共通DBクラス (ログ出力)

    ''' <summary>
    ''' SELECT を実行して結果表を返す。パラメータは (":名前", 値) の順に並べる。エラー時はログ出力して Nothing
    ''' </summary>
    Friend Function fncSelect(ByVal strSQL As String, ByVal ParamArray objPrm() As Object) As DataTable
        Dim dtb As New DataTable
        Dim objCmd As New OracleClient.OracleCommand(strSQL, mcnnMate)
        Try
            ' Reads the arguments as name/value pairs. With five elements, i runs 0 and 2, giving
            ' pairs (0,1) and (2,3); the fifth element is ignored.
            For i As Integer = 0 To objPrm.Length - 2 Step 2
                objCmd.Parameters.AddWithValue(CStr(objPrm(i)), objPrm(i + 1))
            Next
            Dim objAda As New OracleClient.OracleDataAdapter(objCmd)
            ' DataAdapter.Fill opens a closed connection and closes it again afterwards, but
            ' leaves an open one open.
            objAda.Fill(dtb)
        Catch ex As Exception
            If mobjcommDB IsNot Nothing Then mobjcommDB.psbログ出力ERR(mobjcommDB.mstrPGMID, strSQL, ex)    '接続前 (fncInitDB 失敗時) は共通DB未設定
            ' Nothing marks an error; an empty result is a DataTable with zero rows.
            Return Nothing
        End Try
        Return dtb
    End Function

    ''' <summary>1行目 (無し・エラー時 Nothing)</summary>
    Protected Function fncSelectRow(ByVal strSQL As String, ByVal ParamArray objPrm() As Object) As DataRow
        ' The ParamArray array is passed on as it is, so the name/value pairs keep their order.
        Dim dtb As DataTable = fncSelect(strSQL, objPrm)
        ' Both a missing row and an error end up as Nothing here.
        If dtb Is Nothing OrElse dtb.Rows.Count = 0 Then Return Nothing
        Return dtb.Rows(0)
    End Function

    ''' <summary>数値項目 (NULL は 0)</summary>
    Protected Shared Function fncN(ByVal row As DataRow, ByVal strCol As String) As Decimal
        ' row(strCol) throws if the column is not in the result, so the SELECT must include it.
        If IsDBNull(row(strCol)) Then Return 0
        Return CDec(row(strCol))
    End Function

    ''' <summary>文字項目 (NULL は "")</summary>
    Protected Shared Function fncS(ByVal row As DataRow, ByVal strCol As String) As String
        If IsDBNull(row(strCol)) Then Return ""
        Return CStr(row(strCol))
    End Function
End Class

Namespace Global.clsTANTO
    ''' <summary>担当者マスター (TANTO)</summary>
    Public Class mclsTANTO
        Inherits MT0327.mclsMasterBase
        Public mintKAISYA As Integer             '会社 (キー)
        Public mlngCD As Long                    '担当者コード (キー)
        Public mstrTANTO_Name As String = ""     '担当者名
        Public mintPassWord As Integer           'パスワード (0:なし)
        Public mintLevel As Integer              '担当レベル

        ''' <summary>担当者の存在チェック。あれば True で名前・パスワード・レベルをセット</summary>
        Public Function fncTANTO_Check() As Boolean
            Dim row As DataRow = fncSelectRow("SELECT NM, PASSWORD, TLEVEL FROM TANTO WHERE KAISYA = :KAISYA AND CD = :CD", _
                                              ":KAISYA", mintKAISYA, ":CD", mlngCD)
            ' Cleared first, so a failed lookup leaves blanks instead of the previous person's
            ' data.
            mstrTANTO_Name = "" : mintPassWord = 0 : mintLevel = 0
            If row Is Nothing Then Return False
            mstrTANTO_Name = fncS(row, "NM")
            ' fncN returns Decimal; assigning it to an Integer rounds half to even (2.5 → 2, 3.5 →
            ' 4). An out-of-range value throws, and nothing here catches it. The same holds for
            ' every Integer and Long field filled below.
            mintPassWord = fncN(row, "PASSWORD")
            mintLevel = fncN(row, "TLEVEL")
            Return True
        End Function
    End Class
End Namespace

Namespace Global.clsTENPO
    ''' <summary>店舗マスター (TENPO) : 一覧は modMyTool.subMF_Index_Get_Tenpo が fncSelect で読む</summary>
    Public Class mclsTENPO
        Inherits MT0327.mclsMasterBase
    End Class
End Namespace

Namespace Global.clsMAKER
    ''' <summary>メーカーマスター (MAKER) : 一覧は modMyTool.subMF_Index_Get_Maker が fncSelect で読む</summary>
    Public Class mclsMAKER
        Inherits MT0327.mclsMasterBase
    End Class
End Namespace

Namespace Global.clsSYOHN
    ''' <summary>商品マスター (SYOHN)</summary>
    Public Class mclsSYOHN
        Inherits MT0327.mclsMasterBase

        Public Structure Data
            Dim mintKAISYA As Integer
            Dim mintTENPO As Integer
            Dim mlngCD As Long              'JANコード
            Dim mstrNM As String
            Dim mintSETKUB As Integer       'セット区分
            Dim mintMAKER As Integer
            Dim mintBUMON As Integer
            Dim mintITAK As Integer         '委託区分
            Dim mintSIRTAX As Integer       '仕入税区分
            Dim mdecDKIN As Decimal         '原単価
            Dim mdecDKINS As Decimal        '原単価 (税込)
            Dim mdecUKIN As Decimal         '売単価
            Dim mdecUKINS As Decimal        '売単価 (税込)
            Dim mdecTEIKA As Decimal        '定価
            Dim mintDELDATE As Integer
            Dim mintSSDATE As Integer
            Dim mstrHINBAN As String
            Dim mintCOLONO As Integer
            Dim mintSIZENO As Integer
            Dim mintKISETU As Integer
            Dim mstrCOLOR As String
            Dim mstrSSIZE As String
            Dim mintGENKA As Integer
            Dim mintPRES As Integer
            Dim mintKIKAKCD1 As Integer
            Dim mintKIKAKCD2 As Integer
            Dim mintKIKAKCD3 As Integer
            Dim mintKIKAKCD4 As Integer
            Dim mintKIKAKCD5 As Integer
            Dim mintKIKAKCD6 As Integer
            Dim mintHINKUBN1 As Integer
            Dim mintHINKUBN2 As Integer
        End Structure

        ''' <summary>
        ''' Only element (0) is used. The caller writes KAISYA, TENPO and CD there, and fnc商品_get
        ''' replaces the whole element with the result.
        ''' </summary>
        Public mudtSYOHN(0) As Data                 '(0) にキーをセットして fnc商品_get
        ''' <summary>
        ''' When 1, both lookups query TENPO 0 whatever store the key names.
        ''' </summary>
        Public mintSyohnTenpoLock As Integer = 0    '1:店舗 0 の商品を読む
        Public mintKaisya As Integer                'fncSyohn_Check のキー
        Public mintTenpo As Integer
        Public mlngCd As Long

        ''' <summary>構造体クリア</summary>
        Public Sub sub商品_Clear_All()
            ' ReDim without Preserve gives a fresh element: numbers become 0 and strings become
            ' Nothing, not "".
            ReDim mudtSYOHN(0)
        End Sub

        Private Function fncTenpo(ByVal intTenpo As Integer) As Integer
            If mintSyohnTenpoLock = 1 Then Return 0
            Return intTenpo
        End Function

        ''' <summary>mudtSYOHN(0) のキーで商品を読み (0) にセット。あれば True</summary>
        Public Function fnc商品_get() As Boolean
            ' A new structure is built so that no field from an earlier product survives. On a
            ' miss, only the three keys are kept and every other field is zero or Nothing.
            Dim udt As New Data
            Dim row As DataRow
            udt.mintKAISYA = mudtSYOHN(0).mintKAISYA
            ' The caller's store number is kept in the result even when the query used store 0.
            udt.mintTENPO = mudtSYOHN(0).mintTENPO
            udt.mlngCD = mudtSYOHN(0).mlngCD
            row = fncSelectRow("SELECT * FROM SYOHN WHERE KAISYA = :KAISYA AND TENPO = :TENPO AND CD = :CD", _
                               ":KAISYA", udt.mintKAISYA, ":TENPO", fncTenpo(udt.mintTENPO), ":CD", udt.mlngCD)
            If row IsNot Nothing Then
                udt.mstrNM = fncS(row, "NM")
                udt.mintSETKUB = fncN(row, "SETKUB")
                udt.mintMAKER = fncN(row, "MAKER")
                udt.mintBUMON = fncN(row, "BUMON")
                udt.mintITAK = fncN(row, "ITAK")
                udt.mintSIRTAX = fncN(row, "SIRTAX")
                udt.mdecDKIN = fncN(row, "DKIN")
                udt.mdecDKINS = fncN(row, "DKINS")
                udt.mdecUKIN = fncN(row, "UKIN")
                udt.mdecUKINS = fncN(row, "UKINS")
                udt.mdecTEIKA = fncN(row, "TEIKA")
                udt.mintDELDATE = fncN(row, "DELDATE")
                udt.mintSSDATE = fncN(row, "SSDATE")
                udt.mstrHINBAN = fncS(row, "HINBAN")
                udt.mintCOLONO = fncN(row, "COLONO")
                udt.mintSIZENO = fncN(row, "SIZENO")
                udt.mintKISETU = fncN(row, "KISETU")
                udt.mstrCOLOR = fncS(row, "COLOR")
                udt.mstrSSIZE = fncS(row, "SSIZE")
                udt.mintGENKA = fncN(row, "GENKA")
                udt.mintPRES = fncN(row, "PRES")
                udt.mintKIKAKCD1 = fncN(row, "KIKAKCD1")
                udt.mintKIKAKCD2 = fncN(row, "KIKAKCD2")
                udt.mintKIKAKCD3 = fncN(row, "KIKAKCD3")
                udt.mintKIKAKCD4 = fncN(row, "KIKAKCD4")
                udt.mintKIKAKCD5 = fncN(row, "KIKAKCD5")
                udt.mintKIKAKCD6 = fncN(row, "KIKAKCD6")
                udt.mintHINKUBN1 = fncN(row, "HINKUBN1")
                udt.mintHINKUBN2 = fncN(row, "HINKUBN2")
            End If
            ' Data is a value type, so the element has to be written back as a whole.
            mudtSYOHN(0) = udt
            Return row IsNot Nothing
        End Function

        ''' <summary>mintKaisya / mintTenpo / mlngCd の商品があれば True</summary>
        Public Function fncSyohn_Check() As Boolean
            ' Uses the separate fields mintKaisya, mintTenpo and mlngCd, not mudtSYOHN(0), and
            ' still applies the store-0 rule.
            Return fncSelectRow("SELECT CD FROM SYOHN WHERE KAISYA = :KAISYA AND TENPO = :TENPO AND CD = :CD", _
                                ":KAISYA", mintKaisya, ":TENPO", fncTenpo(mintTenpo), ":CD", mlngCd) IsNot Nothing
        End Function
    End Class
End Namespace

Namespace Global.clsSIIRE
    ''' <summary>仕入先マスター (SIIRE)</summary>
    Public Class mclsSIIRE
        Inherits MT0327.mclsMasterBase

        Public Structure Data
            Dim mintKAISYA As Integer
            Dim mintCD As Integer
            Dim mstrNM As String
            Dim mintSOUGAKU As Integer      '1:内税 (総額)
            Dim mintTAXKUBN As Integer      '課税区分
            Dim mintTAXCOMP As Integer      '消費税端数処理
            Dim mintHAKUBN As Integer       '発注区分
            Dim mintHAHOU As Integer        '発注方法
        End Structure

        Public mudtSIIRE(0) As Data

        ''' <summary>mudtSIIRE(0) のキーで仕入先を読みセット。あれば True</summary>
        Public Function fnc仕入先_get() As Boolean
            Dim row As DataRow = fncSelectRow("SELECT * FROM SIIRE WHERE KAISYA = :KAISYA AND CD = :CD", _
                                              ":KAISYA", mudtSIIRE(0).mintKAISYA, ":CD", mudtSIIRE(0).mintCD)
            ' Unlike fnc商品_get, a miss leaves the old non-key values in mudtSIIRE(0).
            If row Is Nothing Then Return False
            ' With on an array element edits the element in place, so no copy-back is needed.
            With mudtSIIRE(0)
                .mstrNM = fncS(row, "NM")
                .mintSOUGAKU = fncN(row, "SOUGAKU")
                .mintTAXKUBN = fncN(row, "TAXKUBN")
                .mintTAXCOMP = fncN(row, "TAXCOMP")
                .mintHAKUBN = fncN(row, "HAKUBN")
                .mintHAHOU = fncN(row, "HAHOU")
            End With
            Return True
        End Function
    End Class
End Namespace

Namespace Global.clsBUMON
    ''' <summary>部門マスター (BUMON)</summary>
    Public Class mclsBUMON
        Inherits MT0327.mclsMasterBase

        Public Structure Data
            Dim mintKAISYA As Integer
            Dim mintCD As Integer
            Dim mstrNM As String
        End Structure

        Public mudtBUMON(0) As Data

        ''' <summary>mudtBUMON(0) のキーで部門を読む。あれば True</summary>
        Public Function fnc部門_Get() As Boolean
            Dim row As DataRow = fncSelectRow("SELECT NM FROM BUMON WHERE KAISYA = :KAISYA AND CD = :CD", _
                                              ":KAISYA", mudtBUMON(0).mintKAISYA, ":CD", mudtBUMON(0).mintCD)
            ' On a miss the previous name stays in mudtBUMON(0).mstrNM.
            If row Is Nothing Then Return False
            mudtBUMON(0).mstrNM = fncS(row, "NM")
            Return True
        End Function
    End Class
End Namespace

Namespace Global.clsSETMF
    ''' <summary>セットマスター (SETMF) : セット商品 CD の構成商品 JAN</summary>
    Public Class mclsSETMF
        Inherits MT0327.mclsMasterBase

        Public Structure Data
            Dim mlngJAN As Long             '構成商品JAN
            Dim mintGYO As Integer          '行
            Dim mdecKOSU As Decimal         'セット1つあたりの個数
            Dim mdecDKIN As Decimal
            Dim mdecDKINS As Decimal
            Dim mdecUKIN As Decimal
            Dim mdecUKINS As Decimal
        End Structure

        ''' <summary>
        ''' Index 0 is never filled; rows go to 1..n.
        ''' </summary>
        Public mudtSETMF(0) As Data         '(1..件数)
        Public mintKaisya As Integer
        Public mintTenpo As Integer
        Public mlngCd As Long               'セット商品JAN

        ''' <summary>セットの構成を GYO 順に mudtSETMF(1..) へ。件数を返す (エラー -1)</summary>
        Public Function fncGetAll() As Integer
            ' mintTenpo is used as given; the store-0 rule of the product master does not apply
            ' here.
            Dim dtb As DataTable = fncSelect("SELECT * FROM SETMF WHERE KAISYA = :KAISYA AND TENPO = :TENPO AND CD = :CD ORDER BY GYO", _
                                             ":KAISYA", mintKaisya, ":TENPO", mintTenpo, ":CD", mlngCd)
            ' On error the old array is kept. With zero rows the array has only index 0 and 0 is
            ' returned.
            If dtb Is Nothing Then Return -1
            ' ReDim(n) gives indexes 0..n, so the loop below fills 1..n from rows 0..n-1.
            ReDim mudtSETMF(dtb.Rows.Count)
            For i As Integer = 1 To dtb.Rows.Count
                Dim row As DataRow = dtb.Rows(i - 1)
                With mudtSETMF(i)
                    .mlngJAN = fncN(row, "JAN")
                    .mintGYO = fncN(row, "GYO")
                    .mdecKOSU = fncN(row, "KOSU")
                    .mdecDKIN = fncN(row, "DKIN")
                    .mdecDKINS = fncN(row, "DKINS")
                    .mdecUKIN = fncN(row, "UKIN")
                    .mdecUKINS = fncN(row, "UKINS")
                End With
            Next
            Return dtb.Rows.Count
        End Function
    End Class
End Namespace

Namespace Global.clsTAXMF
    ''' <summary>税率マスター (TAXMF) : CD = 部門 (0 は全部門共通)、TAX = 税率 %</summary>
    Public Class mclsTAXMF
        Inherits MT0327.mclsMasterBase

        ''' <summary>部門の税率 (%)。部門の行が無ければ CD 0 の行、どちらも無ければ 0</summary>
        Public Function fncGetTAX(ByVal intKaisya As Integer, ByVal intBumon As Integer) As Decimal
            ' CD IN (0, :CD) ORDER BY CD DESC puts the department row first when it exists. For
            ' department 5 with rows CD 0 = 8 and CD 5 = 10 the result is 10; with only the CD 0
            ' row it is 8.
            Dim row As DataRow = fncSelectRow("SELECT TAX FROM TAXMF WHERE KAISYA = :KAISYA AND CD IN (0, :CD) ORDER BY CD DESC", _
                                              ":KAISYA", intKaisya, ":CD", intBumon)
            If row Is Nothing Then Return 0
            Return fncN(row, "TAX")
        End Function
    End Class
End Namespace

Namespace Global.clsSYSTM
    ''' <summary>システムマスター (SYSTM) : 会社ごとに1行</summary>
    Public Class mclsSYSTM
        Inherits MT0327.mclsMasterBase

        Public Structure Data
            Dim mintKAISYA As Integer
            Dim mstrNM As String            '会社名
            Dim mintHASU As Integer         '端数処理 0:切捨 1:四捨五入 2:切上
            Dim mintSIDENGYO As Integer     '仕入伝票最大行数
        End Structure

        Public mudtSYSTM(0) As Data

        ''' <summary>構造体クリア</summary>
        Public Sub subシステム_Clear_All()
            ReDim mudtSYSTM(0)
        End Sub

        ''' <summary>mudtSYSTM(0).mintKAISYA の行を読みセット。あれば True</summary>
        Public Function fncシステム_get() As Boolean
            ' The company key is read from mudtSYSTM(0) itself, and the result fields are written
            ' into the same element.
            Dim row As DataRow = fncSelectRow("SELECT * FROM SYSTM WHERE KAISYA = :KAISYA", ":KAISYA", mudtSYSTM(0).mintKAISYA)
            ' On a miss the earlier name, HASU and SIDENGYO remain.
            If row Is Nothing Then Return False
            With mudtSYSTM(0)
                .mstrNM = fncS(row, "NM")
                .mintHASU = fncN(row, "HASU")
                .mintSIDENGYO = fncN(row, "SIDENGYO")
            End With
            Return True
        End Function
    End Class
End Namespace

Namespace Global.clsSNAME
    ''' <summary>その他名称マスター (SNAME) : キー MAIN (種別) / SUB (コード)</summary>
    Public Class mclsSNAME
        Inherits MT0327.mclsMasterBase

        Public Structure Data
            Dim mintKAISYA As Integer
            Dim mintMAIN As Integer
            Dim mlngSUB As Long
            Dim mstrNM As String
            Dim mdecVALUE1 As Decimal
        End Structure

        Public mudtSNAME(0) As Data
        Public mintKaisya As Integer            'fncSname_Check のキー
        Public mintMain As Integer
        Public mlngSub As Long
        Public mstrSname_Name As String = ""    'fncSname_Check の結果

        ''' <summary>mudtSNAME(0) のキーで読み、名称と VALUE1 をセット (無い時は空・0)。あれば True</summary>
        Public Function fncその他名_get() As Boolean
            Dim row As DataRow = fncSelectRow("SELECT NM, VALUE1 FROM SNAME WHERE KAISYA = :KAISYA AND MAIN = :MAIN AND SUB = :SUB", _
                                              ":KAISYA", mudtSNAME(0).mintKAISYA, ":MAIN", mudtSNAME(0).mintMAIN, ":SUB", mudtSNAME(0).mlngSUB)
            ' Reset before testing the row, so a miss leaves "" and 0 rather than the previous
            ' entry.
            mudtSNAME(0).mstrNM = ""
            mudtSNAME(0).mdecVALUE1 = 0
            If row Is Nothing Then Return False
            mudtSNAME(0).mstrNM = fncS(row, "NM")
            mudtSNAME(0).mdecVALUE1 = fncN(row, "VALUE1")
            Return True
        End Function

        ''' <summary>mintKaisya / mintMain / mlngSub の名称を mstrSname_Name へ。あれば True</summary>
        Public Function fncSname_Check() As Boolean
            Dim row As DataRow = fncSelectRow("SELECT NM FROM SNAME WHERE KAISYA = :KAISYA AND MAIN = :MAIN AND SUB = :SUB", _
                                              ":KAISYA", mintKaisya, ":MAIN", mintMain, ":SUB", mlngSub)
            ' Blanked first, so a miss never shows a stale name.
            mstrSname_Name = ""
            If row Is Nothing Then Return False
            mstrSname_Name = fncS(row, "NM")
            Return True
        End Function
    End Class
End Namespace

Namespace Global.cls共通
    ''' <summary>消費税算出 (生成のみ)</summary>
    Public Class mclsTAX
    End Class

    ''' <summary>ＪＡＮコード管理 (生成のみ)</summary>
    Public Class mClsＪＡＮ管理
    End Class

    ''' <summary>新入力フィールドセット (生成のみ)</summary>
    Public Class mcls4Out5in
    End Class
End Namespace
