'===============================================================================
' Stand-in for System.Data.OracleClient (the Oracle client library and the Oracle server).
' Written from its callers in src/: the work is handed on to SQLite (Mono.Data.Sqlite).
' What SQLite lacks for the given SQL is supplied here: the NVL function, Oracle's (+) outer
' join conditions (turned into LEFT JOINs) and NUMBER values read back as Decimal.
' Connection string: "Data Source=<file>", relative to the exe folder, backslashes allowed.
' A missing database file is created from the *.sql files of its folder (file-name order).
'===============================================================================
Imports System.IO
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace System.Data.OracleClient

    ''' <summary>NVL(a, b): b when a is NULL, else a.</summary>
    <SqliteFunction(Name:="NVL", Arguments:=2, FuncType:=FunctionType.Scalar)>
    Public Class NvlFunction
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If args(0) Is Nothing OrElse TypeOf args(0) Is DBNull Then Return args(1)
            Return args(0)
        End Function
    End Class

    Public Class OracleConnection
        Private Shared mblnNVL As Boolean = False
        Friend mcnnLite As SqliteConnection
        Public Property ConnectionString As String = ""

        Public ReadOnly Property State As ConnectionState
            Get
                If mcnnLite Is Nothing Then Return ConnectionState.Closed
                Return mcnnLite.State
            End Get
        End Property

        ''' <summary>Opens the database file of the connection string; creates it when missing.</summary>
        Public Sub Open()
            Dim m As Match = Regex.Match(ConnectionString, "Data Source\s*=\s*([^;]+)", RegexOptions.IgnoreCase)
            If Not m.Success Then Throw New ArgumentException("Data Source がありません: " & ConnectionString)
            Dim strFile As String = m.Groups(1).Value.Trim.Replace("\"c, Path.DirectorySeparatorChar)
            strFile = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, strFile))
            If Not mblnNVL Then
                SqliteFunction.RegisterFunction(GetType(NvlFunction))
                mblnNVL = True
            End If
            Dim blnNew As Boolean = Not File.Exists(strFile)
            mcnnLite = New SqliteConnection("Data Source=" & strFile)
            mcnnLite.Open()
            If blnNew Then subCreateDB(strFile)
        End Sub

        ''' <summary>Runs the *.sql files beside the new database file in file-name order.</summary>
        Private Sub subCreateDB(ByVal strFile As String)
            Dim strScripts() As String = Directory.GetFiles(Path.GetDirectoryName(strFile), "*.sql")
            Array.Sort(strScripts, StringComparer.Ordinal)
            Try
                Using trn As SqliteTransaction = mcnnLite.BeginTransaction()
                    For Each strScript As String In strScripts
                        Using cmd As New SqliteCommand(File.ReadAllText(strScript), mcnnLite, trn)
                            cmd.ExecuteNonQuery()
                        End Using
                    Next
                    trn.Commit()
                End Using
            Catch
                mcnnLite.Close()
                SqliteConnection.ClearAllPools()
                File.Delete(strFile)
                Throw
            End Try
        End Sub

        Public Sub Close()
            If mcnnLite IsNot Nothing Then mcnnLite.Close()
        End Sub

        Public Function BeginTransaction() As OracleTransaction
            Return New OracleTransaction(mcnnLite.BeginTransaction())
        End Function
    End Class

    Public Class OracleTransaction
        Friend mtrnLite As SqliteTransaction

        Friend Sub New(ByVal trn As SqliteTransaction)
            mtrnLite = trn
        End Sub

        Public Sub Commit()
            mtrnLite.Commit()
        End Sub

        Public Sub Rollback()
            mtrnLite.Rollback()
        End Sub
    End Class

    ''' <summary>The :NAME parameters of a command, handed on to SQLite as they are.</summary>
    Public Class OracleParameterCollection
        Friend mlstParam As New List(Of KeyValuePair(Of String, Object))

        Public Sub AddWithValue(ByVal strName As String, ByVal objValue As Object)
            mlstParam.Add(New KeyValuePair(Of String, Object)(strName, objValue))
        End Sub
    End Class

    Public Class OracleCommand
        Public Property CommandText As String = ""
        Public Property CommandType As CommandType = Data.CommandType.Text
        Public Property Connection As OracleConnection
        Public Property Transaction As OracleTransaction
        Public ReadOnly Property Parameters As New OracleParameterCollection

        Public Sub New()
        End Sub

        Public Sub New(ByVal strSQL As String, ByVal cnn As OracleConnection)
            CommandText = strSQL
            Connection = cnn
        End Sub

        Private Function fncLiteCommand() As SqliteCommand
            Dim cmd As New SqliteCommand(fncToSqlite(CommandText), Connection.mcnnLite)
            '終わったトランザクションは無視する (ADO.NET の常)
            If Transaction IsNot Nothing AndAlso Transaction.mtrnLite.Connection IsNot Nothing Then cmd.Transaction = Transaction.mtrnLite
            For Each kv As KeyValuePair(Of String, Object) In Parameters.mlstParam
                cmd.Parameters.AddWithValue(kv.Key, kv.Value)
            Next
            Return cmd
        End Function

        Public Function ExecuteNonQuery() As Integer
            Using cmd As SqliteCommand = fncLiteCommand()
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        Public Function ExecuteReader() As OracleDataReader
            Return New OracleDataReader(fncLiteCommand().ExecuteReader())
        End Function

        Public Function ExecuteScalar() As Object
            Using cmd As SqliteCommand = fncLiteCommand()
                Return OracleDataReader.fncOraValue(cmd.ExecuteScalar())
            End Using
        End Function

        ''' <summary>
        ''' Oracle's "(+)" outer joins: each table with a (+) condition leaves the FROM list and is
        ''' LEFT JOINed ON its (+) conditions (constants such as "0 = B.TENPO(+)" included).
        ''' </summary>
        Friend Shared Function fncToSqlite(ByVal strSQL As String) As String
            If strSQL.IndexOf("(+)") < 0 Then Return strSQL
            Dim m As Match = Regex.Match(strSQL, "^(?<head>.*?\bFROM\b)(?<from>.*?)\bWHERE\b(?<where>.*?)(?<tail>\b(?:ORDER|GROUP)\s+BY\b.*)?$",
                                         RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            Dim dicOn As New Dictionary(Of String, List(Of String))(StringComparer.OrdinalIgnoreCase)
            Dim lstWhere As New List(Of String)
            Dim strCond As String = ""
            For Each strPart As String In Regex.Split(m.Groups("where").Value, "\bAND\b", RegexOptions.IgnoreCase)
                strCond = If(strCond = "", strPart, strCond & "AND" & strPart)
                If strCond.Split("("c).Length <> strCond.Split(")"c).Length Then Continue For  '括弧内のAND
                Dim mOuter As Match = Regex.Match(strCond, "(\w+)\.\w+\s*\(\+\)")
                If mOuter.Success Then
                    Dim strAlias As String = mOuter.Groups(1).Value
                    If Not dicOn.ContainsKey(strAlias) Then dicOn(strAlias) = New List(Of String)
                    dicOn(strAlias).Add(strCond.Replace("(+)", "").Trim)
                Else
                    lstWhere.Add(strCond.Trim)
                End If
                strCond = ""
            Next
            Dim lstInner As New List(Of String)
            Dim strJoin As String = ""
            For Each strTable As String In m.Groups("from").Value.Split(","c)
                strTable = strTable.Trim
                Dim strAlias As String = strTable.Split(" "c).Last
                If dicOn.ContainsKey(strAlias) Then
                    strJoin &= " LEFT JOIN " & strTable & " ON " & String.Join(" AND ", dicOn(strAlias))
                Else
                    lstInner.Add(strTable)
                End If
            Next
            Return m.Groups("head").Value & " " & String.Join(", ", lstInner) & strJoin &
                   If(lstWhere.Count > 0, " WHERE " & String.Join(" AND ", lstWhere), "") & " " & m.Groups("tail").Value
        End Function
    End Class

    Public Class OracleDataReader
        Friend mrdrLite As SqliteDataReader

        Friend Sub New(ByVal rdr As SqliteDataReader)
            mrdrLite = rdr
        End Sub

        ''' <summary>Oracle gives NUMBER values as Decimal.</summary>
        Friend Shared Function fncOraValue(ByVal objValue As Object) As Object
            If TypeOf objValue Is Long OrElse TypeOf objValue Is Integer OrElse TypeOf objValue Is Double Then Return CDec(objValue)
            Return objValue
        End Function

        Public Function Read() As Boolean
            Return mrdrLite.Read()
        End Function

        Default Public ReadOnly Property Item(ByVal i As Integer) As Object
            Get
                Return fncOraValue(mrdrLite.GetValue(i))
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal strName As String) As Object
            Get
                Return fncOraValue(mrdrLite.GetValue(mrdrLite.GetOrdinal(strName)))
            End Get
        End Property

        Public Sub Close()
            mrdrLite.Close()
        End Sub
    End Class

    Public Class OracleDataAdapter
        Private mcmdSelect As OracleCommand

        Public Sub New(ByVal cmd As OracleCommand)
            mcmdSelect = cmd
        End Sub

        ''' <summary>
        ''' Adds the rows (and any missing columns) to the table: text columns as String, numbers as
        ''' Decimal (Oracle NUMBER); an expression column is text when any of its values is text (Object
        ''' when there are no rows, so a later fill of the same table keeps the values' types).
        ''' Returns the count of rows added.
        ''' </summary>
        Public Function Fill(ByVal dtb As DataTable) As Integer
            Dim rdr As OracleDataReader = mcmdSelect.ExecuteReader()
            Dim lstRow As New List(Of Object())
            Try
                While rdr.Read()
                    Dim objRow(rdr.mrdrLite.FieldCount - 1) As Object
                    For i As Integer = 0 To objRow.Length - 1
                        objRow(i) = rdr(i)
                    Next
                    lstRow.Add(objRow)
                End While
                For i As Integer = 0 To rdr.mrdrLite.FieldCount - 1
                    Dim strName As String = rdr.mrdrLite.GetName(i)
                    If dtb.Columns.Contains(strName) Then Continue For
                    Dim typColumn As Type = rdr.mrdrLite.GetFieldType(i)
                    If typColumn Is GetType(Object) Then            '式の列は値から (行が無ければ型は分からず Object のまま)
                        If lstRow.Count > 0 Then typColumn = GetType(String)
                        For Each objRow As Object() In lstRow
                            If TypeOf objRow(i) Is String Then typColumn = GetType(String) : Exit For
                            If TypeOf objRow(i) Is Decimal Then typColumn = GetType(Decimal)
                        Next
                    ElseIf typColumn IsNot GetType(String) Then
                        typColumn = GetType(Decimal)
                    End If
                    dtb.Columns.Add(strName, typColumn)
                Next
                For Each objRow As Object() In lstRow
                    Dim row As DataRow = dtb.NewRow()
                    For i As Integer = 0 To objRow.Length - 1
                        row(rdr.mrdrLite.GetName(i)) = objRow(i)
                    Next
                    dtb.Rows.Add(row)
                Next
            Finally
                rdr.Close()
            End Try
            Return lstRow.Count
        End Function
    End Class

End Namespace
