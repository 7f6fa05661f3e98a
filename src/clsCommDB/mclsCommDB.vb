Imports System.IO
Imports System.Text
Imports System.Xml.Serialization

Namespace clsCommDB

    '===============================================================================
    ' 共通ＤＢクラス : 初期設定ファイル(INI\初期設定.xml)・ＤＢ接続・日付・伝票採番・ログ
    '===============================================================================
    Public Class mclsCommDB

        ''' <summary>
        ''' Loads the settings XML under mstrPATH\INI into Xml初期設定 and writes it back. It opens the
        ''' shared Oracle connection mcnnMate from the connection string in those settings, stamps
        ''' the clock as yyyymmdd and hhmmss integers, draws the next purchase slip number from
        ''' SAIBAN, and appends lines to a log file. pfc共通開始 must run before pfcDBOpen and before
        ''' any logging, because both take their paths and connection string from Xml初期設定.
        ''' pfcGetSirtzSEQ_999 needs mcnnMate already open. Failures come back as a False return or
        ''' an error log line, not as an exception.
        ''' </summary>
        Private Const C_FILE_INI As String = "初期設定.xml"      'INI フォルダの初期設定ファイル
        Private Const C_SAIBAN_仕入 As Integer = 999             '採番テーブルの仕入伝票番号キー

        ''' <summary>初期設定ファイルの内容 (全て文字列)</summary>
        Public Class XmlData
            ''' <summary>
            ''' XmlSerializer maps each public field to an XML element of the same name. Renaming a
            ''' field stops it from being read from existing files, and an element missing from the
            ''' file leaves its field Nothing.
            ''' </summary>
            Public Xml会社 As String
            Public Xml店舗 As String
            Public Xml名称 As String
            Public Xml端末 As String
            Public Xml端末名称 As String
            Public Xml担当者 As String
            Public Xml複数起動 As String
            Public Xmlオラクル As String
            Public XmlCSV_READ_PATH As String
            Public XmlCSV_READ_PATHLast As String
            Public XmlCSV_READ_Last As String
            Public XmlCSV_WRITE_PATH As String
            Public XmlCSV_WRITE_PATHLast As String
            Public XmlCSV_WRITE_Last As String
            Public XmlEXCEL_PATH As String
            Public XmlPDF_PATH As String
            Public XmlLOG_PATH As String
            Public XmlLOG As String
            Public Xml端末Level As String
            Public Xml担当Level As String
            Public XmlメンテMode As String
            Public Xml実行チェック As String
            Public XmlSuperPassWord As String
            Public XmlPrintNo As String
            Public Xml検索 As String
            Public Xml処理店舗 As String
            Public Xml週開始曜日 As String
            Public Xmlプリンター As String
            Public Xml合計検証 As String
            Public Xml複数実行 As String
            Public Xml履歴実行 As String
            Public XmlMATE As String
            Public Xml発仕分配 As String
            Public Xml伝票変更Pass As String
            Public Xml伝票削除Pass As String
            Public Xml下代表示 As String
        End Class

        ''' <summary>
        ''' pfc共通開始 replaces this object as a whole. Until then every field is Nothing, so pfcDBOpen
        ''' and psbログ出力 cannot work.
        ''' </summary>
        Public Xml初期設定 As New XmlData
        Public mcnnMate As New OracleClient.OracleConnection    '共通コネクション
        Public mcmdMate As New OracleClient.OracleCommand       '共通コマンド
        Public mstrPATH As String = ""          'アプリケーションパス
        Public mstrPGMID As String = ""         'プログラムＩＤ
        Public gintSYS_TYPE As Integer = 0      '1 : ASP(リモートデスクトップ)
        ''' <summary>
        ''' Only pfcGetSysdate sets these two values; they stay 0 until it runs.
        ''' </summary>
        Public mintSYSDATE As Integer           '日付 yyyymmdd
        Public mintSYSDATE_Time As Integer      '時刻 hhmmss
        Public mintSirtzSEQ_999 As Integer      '仕入伝票 採番結果

        ''' <summary>初期設定ファイルを Xml初期設定 に読み込む。読めなければ False</summary>
        Public Function pfc共通開始(ByVal objArg As Object) As Boolean
            Try
                ' The file is read as UTF-8 from mstrPATH\INI\初期設定.xml, so mstrPATH must be set
                ' first.
                Using sr As New StreamReader(Path.Combine(mstrPATH, "INI", C_FILE_INI), Encoding.UTF8)
                    Xml初期設定 = CType(New XmlSerializer(GetType(XmlData)).Deserialize(sr), XmlData)
                End Using
                Return True
            Catch ex As Exception
                ' On any failure (missing file, malformed XML) the earlier Xml初期設定 is kept
                ' unchanged.
                Return False
            End Try
        End Function

        ''' <summary>Xml初期設定 を初期設定ファイルに書き戻す</summary>
        Public Sub psb共通終了()
            Try
                ' False means overwrite rather than append, so every field, including values
                ' changed during the run, is saved.
                Using sw As New StreamWriter(Path.Combine(mstrPATH, "INI", C_FILE_INI), False, Encoding.UTF8)
                    Dim objXml As New XmlSerializer(GetType(XmlData))
                    objXml.Serialize(sw, Xml初期設定)
                End Using
            Catch ex As Exception
                ' If writing fails, the error is logged through the log path taken from these same
                ' settings.
                psbログ出力ERR(mstrPGMID, "初期設定書込", ex)
            End Try
        End Sub

        ''' <summary>mcnnMate を Xmlオラクル の接続文字列で開く</summary>
        Public Function pfcDBOpen() As Boolean
            Try
                ' ADO.NET refuses to set ConnectionString or to Open while the connection is
                ' already open, so a second call fails and is logged.
                mcnnMate.ConnectionString = Xml初期設定.Xmlオラクル
                mcnnMate.Open()
                Return True
            Catch ex As Exception
                psbログ出力ERR(mstrPGMID, "DB OPEN " & Xml初期設定.Xmlオラクル, ex)
                Return False
            End Try
        End Function

        ''' <summary>時計から mintSYSDATE (yyyymmdd) と mintSYSDATE_Time (hhmmss) を取る</summary>
        Public Function pfcGetSysdate() As Boolean
            Dim dtmNow As DateTime = DateTime.Now
            ' Packs the parts as decimal digits: year×10000 shifts it four places and month×100
            ' two places, so month 3, day 5 end in …0305. A time of 14:07:09 likewise becomes
            ' 140709.
            mintSYSDATE = dtmNow.Year * 10000 + dtmNow.Month * 100 + dtmNow.Day
            mintSYSDATE_Time = dtmNow.Hour * 10000 + dtmNow.Minute * 100 + dtmNow.Second
            Return True
        End Function

        ''' <summary>採番テーブル SAIBAN から次の仕入伝票番号を mintSirtzSEQ_999 に取る</summary>
        Public Function pfcGetSirtzSEQ_999() As Boolean
            ' The UPDATE comes before the SELECT so that the SAIBAN row is locked until commit. A
            ' concurrent caller then waits instead of reading the same number. C_SAIBAN_仕入 (999)
            ' is the CD key.
            Dim cmd As New OracleClient.OracleCommand("UPDATE SAIBAN SET SEQ = SEQ + 1 WHERE KAISYA = :KAISYA AND CD = :CD", mcnnMate)
            Dim trn As OracleClient.OracleTransaction = Nothing
            Try
                trn = mcnnMate.BeginTransaction()
                cmd.Transaction = trn
                ' CInt throws on non-numeric company text. The Catch then rolls back the
                ' transaction already begun.
                cmd.Parameters.AddWithValue(":KAISYA", CInt(Xml初期設定.Xml会社))
                cmd.Parameters.AddWithValue(":CD", C_SAIBAN_仕入)
                cmd.ExecuteNonQuery()
                ' The parameters stay on cmd, so the SELECT reuses :KAISYA and :CD.
                cmd.CommandText = "SELECT SEQ FROM SAIBAN WHERE KAISYA = :KAISYA AND CD = :CD"
                ' If no SAIBAN row exists for this company and 999, the UPDATE touches nothing and
                ' ExecuteScalar yields Nothing. CInt turns that into 0, so the transaction commits
                ' and the function returns False.
                mintSirtzSEQ_999 = CInt(cmd.ExecuteScalar())
                trn.Commit()
                Return mintSirtzSEQ_999 > 0
            Catch ex As Exception
                If trn IsNot Nothing Then trn.Rollback()
                ' The logged SQL is whichever of the two statements was set last.
                psbログ出力ERR(mstrPGMID, cmd.CommandText, ex)
                Return False
            End Try
        End Function

        ''' <summary>ログファイル (XmlLOG_PATH\XmlLOG) に一行追記する</summary>
        Public Sub psbログ出力(ByVal strText As String)
            Try
                ' Backslashes in the setting become the platform separator, so a relative
                ' Windows-style path such as LOG\sub also works where '/' is used. An absolute
                ' XmlLOG_PATH makes Path.Combine ignore mstrPATH.
                Dim strDir As String = Path.Combine(mstrPATH, Xml初期設定.XmlLOG_PATH.Replace("\"c, Path.DirectorySeparatorChar))
                Directory.CreateDirectory(strDir)
                ' Each line is prefixed with the local time as "yyyy/MM/dd HH:mm:ss ".
                File.AppendAllText(Path.Combine(strDir, Xml初期設定.XmlLOG),
                                   DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss ") & strText & Environment.NewLine, Encoding.UTF8)
            Catch ex As Exception
                'ログが書けなくても処理は続ける
            End Try
        End Sub

        ''' <summary>エラーログ : プログラム, SQL, 例外の内容</summary>
        Public Sub psbログ出力ERR(ByVal strPGM As String, ByVal strSQL As String, ByVal ex As Exception)
            ' Produces "PGM ,ERR ,SQL ,message"; when ex is Nothing the message part is left off.
            psbログ出力(strPGM & " ,ERR ," & strSQL & If(ex Is Nothing, "", " ," & ex.Message))
        End Sub

        ''' <summary>エラーログ (名称付き) : 名称, SQL, 例外の内容</summary>
        Public Sub psbログ出力ERR_LOG(ByVal strName As String, ByVal strSQL As String, ByVal ex As Exception)
            ' The name simply takes the program field's place in the line.
            psbログ出力ERR(strName, strSQL, ex)
        End Sub

    End Class

End Namespace
