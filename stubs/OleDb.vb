' Stand-in for the Jet OLE DB provider (System.Data.OleDb), whose Mono version is not implemented.
' Compiled into each program as source, where it wins over System.Data's own types. Each .mdb path
' is an SQLite database file opened through Mono.Data.Sqlite; the Jet SQL the programs send is
' rewritten to SQLite's (see JetSql), and Jet's linked tables (MSysObjects rows of Type 6) become
' views of the tables in the other file. Fill, Update and their open/close rules are System.Data's.
Imports System.Collections.Generic
Imports System.Data.Common
Imports System.Globalization
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Enum OleDbType
        [Date] = 7
        Numeric = 131
        VarChar = 200
    End Enum

    Public Class OleDbConnection
        Inherits DbConnection

        Private connectionText As String = ""
        Private fileName As String = ""
        Private inner As SqliteConnection

        Public Sub New()
        End Sub

        Public Sub New(ByVal connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        ''' <summary>
        ''' Provider and Persist Security Info are accepted; Data Source is the file, spaces trimmed.
        ''' </summary>
        Public Overrides Property ConnectionString() As String
            Get
                Return connectionText
            End Get
            Set(ByVal value As String)
                connectionText = value
                Dim builder As New DbConnectionStringBuilder()
                builder.ConnectionString = value
                fileName = If(builder.ContainsKey("Data Source"), builder("Data Source").ToString().Trim(), "")
            End Set
        End Property

        Public Overrides ReadOnly Property Database() As String
            Get
                Return fileName
            End Get
        End Property

        Public Overrides ReadOnly Property DataSource() As String
            Get
                Return fileName
            End Get
        End Property

        Public Overrides ReadOnly Property ServerVersion() As String
            Get
                ' This is a fixed text, returned even while the connection is closed.
                ' OleDbConnection throws InvalidOperationException when closed and otherwise
                ' reports the provider's version.
                Return "04.00.0000"
            End Get
        End Property

        Public Overrides ReadOnly Property State() As ConnectionState
            Get
                Return If(inner Is Nothing, ConnectionState.Closed, ConnectionState.Open)
            End Get
        End Property

        Friend ReadOnly Property Sqlite() As SqliteConnection
            Get
                If inner Is Nothing Then
                    Throw New InvalidOperationException("接続が開かれていません。")
                End If
                Return inner
            End Get
        End Property

        Public Overrides Sub Open()
            If inner IsNot Nothing Then
                Throw New InvalidOperationException("接続は既に開かれています。")
            End If
            ' A missing file raises FileNotFoundException here, where the Jet provider raises
            ' OleDbException, so code that catches OleDbException does not see it.
            inner = OpenFile(fileName)
            AttachLinkedTables(inner)
        End Sub

        Public Overrides Sub Close()
            If inner IsNot Nothing Then
                inner.Dispose()
                inner = Nothing
            End If
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then Close()
            MyBase.Dispose(disposing)
        End Sub

        Public Overrides Sub ChangeDatabase(ByVal databaseName As String)
            Throw New NotSupportedException()
        End Sub

        ''' <summary>
        ''' The isolation level is ignored, and the transaction returned is Mono.Data.Sqlite's
        ''' rather than an OleDbTransaction.
        ''' </summary>
        Protected Overrides Function BeginDbTransaction(ByVal isolationLevel As IsolationLevel) As DbTransaction
            Return Sqlite.BeginTransaction()
        End Function

        Protected Overrides Function CreateDbCommand() As DbCommand
            Return New OleDbCommand("", Me)
        End Function

        ''' <summary>
        ''' Opens an existing SQLite file under the name the code gives; a missing file fails, as
        ''' with Jet, instead of being created.
        ''' </summary>
        Friend Shared Function OpenFile(ByVal path As String) As SqliteConnection
            If Not IO.File.Exists(path) Then
                Throw New IO.FileNotFoundException("ファイル '" & path & "' が見つかりませんでした。", path)
            End If
            Dim builder As New SqliteConnectionStringBuilder()
            builder.DataSource = path
            builder.FailIfMissing = True
            Dim con As New SqliteConnection(builder.ConnectionString)
            con.Open()
            Return con
        End Function

        ''' <summary>
        ''' Each linked table (MSysObjects, Type 6) becomes a view of ForeignName in the file named by
        ''' Database. A link whose file is missing is left out, so a statement using it fails.
        ''' </summary>
        Private Shared Sub AttachLinkedTables(ByVal con As SqliteConnection)
            Dim links As New List(Of String())
            Using cmd As New SqliteCommand("SELECT name FROM sqlite_master WHERE type = 'table' AND name = 'MSysObjects'", con)
                If cmd.ExecuteScalar() Is Nothing Then Return
            End Using
            Using cmd As New SqliteCommand("SELECT Name, Database, ForeignName FROM MSysObjects WHERE Type = 6", con)
                Using rd As SqliteDataReader = cmd.ExecuteReader()
                    While rd.Read()
                        links.Add(New String() {rd.GetString(0), rd.GetString(1), rd.GetString(2)})
                    End While
                End Using
            End Using
            For i As Integer = 0 To links.Count - 1
                If IO.File.Exists(links(i)(1)) Then
                    Using cmd As New SqliteCommand("ATTACH DATABASE ? AS [link" & i & "]", con)
                        cmd.Parameters.Add(New SqliteParameter With {.Value = links(i)(1)})
                        cmd.ExecuteNonQuery()
                    End Using
                    ' SQLite views are read-only, so INSERT, UPDATE or DELETE on a linked table
                    ' fails here, whereas Jet's linked tables can be written. A TEMP view lasts
                    ' only for this connection, which is why each Open builds the views again.
                    Using cmd As New SqliteCommand("CREATE TEMP VIEW [" & links(i)(0) & "] AS SELECT * FROM [link" & i & "].[" & links(i)(2) & "]", con)
                        cmd.ExecuteNonQuery()
                    End Using
                End If
            Next
        End Sub
    End Class

    Public Class OleDbCommand
        Inherits DbCommand

        Private text As String = ""
        Private con As OleDbConnection
        Private transactionValue As DbTransaction
        Private parameterList As New OleDbParameterCollection()

        Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection)
            text = cmdText
            con = connection
        End Sub

        Public Overrides Property CommandText() As String
            Get
                Return text
            End Get
            Set(ByVal value As String)
                text = value
            End Set
        End Property

        Public Overrides Property CommandTimeout() As Integer = 30
        ''' <summary>
        ''' CommandTimeout and CommandType are only stored, so the text is always run as SQL, with
        ''' none of OleDbCommand's StoredProcedure or TableDirect handling.
        ''' </summary>
        Public Overrides Property CommandType() As CommandType = CommandType.Text
        Public Overrides Property DesignTimeVisible() As Boolean
        Public Overrides Property UpdatedRowSource() As UpdateRowSource = UpdateRowSource.Both

        Protected Overrides Property DbConnection() As DbConnection
            Get
                Return con
            End Get
            Set(ByVal value As DbConnection)
                con = CType(value, OleDbConnection)
            End Set
        End Property

        Public Shadows ReadOnly Property Parameters() As OleDbParameterCollection
            Get
                Return parameterList
            End Get
        End Property

        Protected Overrides ReadOnly Property DbParameterCollection() As DbParameterCollection
            Get
                Return parameterList
            End Get
        End Property

        ''' <summary>
        ''' This is stored but never handed to SQLite, so no InvalidOperationException is raised
        ''' when it is unset, as OleDbCommand raises during a pending transaction.
        ''' </summary>
        Protected Overrides Property DbTransaction() As DbTransaction
            Get
                Return transactionValue
            End Get
            Set(ByVal value As DbTransaction)
                transactionValue = value
            End Set
        End Property

        ''' <summary>
        ''' Cancel and Prepare do nothing in this stub, whereas OleDbCommand.Cancel tries to stop a
        ''' running statement and Prepare prepares it on the provider.
        ''' </summary>
        Public Overrides Sub Cancel()
        End Sub

        Public Overrides Sub Prepare()
        End Sub

        Protected Overrides Function CreateDbParameter() As DbParameter
            Return New OleDbParameter()
        End Function

        ''' <summary>
        ''' Jet's statements that SQLite has no single statement for run here whole; the rest are
        ''' rewritten and run with the ? parameters bound by position.
        ''' </summary>
        Public Overrides Function ExecuteNonQuery() As Integer
            ' With no Connection set, this fails with NullReferenceException, where OleDbCommand
            ' raises InvalidOperationException. A closed connection gives
            ' InvalidOperationException from Sqlite, as with OleDb.
            Dim sqliteCon As SqliteConnection = con.Sqlite
            Dim sql As String = JetSql.TranslateWords(text)
            Dim count As Integer
            If JetSql.RunSpecial(sqliteCon, sql, count) Then Return count
            Using cmd As SqliteCommand = CreateSqliteCommand(sqliteCon, sql)
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        Public Overrides Function ExecuteScalar() As Object
            Using rd As DbDataReader = ExecuteDbDataReader(CommandBehavior.Default)
                If rd.Read() AndAlso rd.FieldCount > 0 Then Return rd.GetValue(0)
            End Using
            Return Nothing
        End Function

        Protected Overrides Function ExecuteDbDataReader(ByVal behavior As CommandBehavior) As DbDataReader
            Dim sqliteCon As SqliteConnection = con.Sqlite
            Dim sql As String = JetSql.TranslateWords(text)
            Dim count As Integer
            If JetSql.RunSpecial(sqliteCon, sql, count) Then
                Return New DataTable().CreateDataReader()
            End If
            Dim cmd As SqliteCommand = CreateSqliteCommand(sqliteCon, sql)
            ' CloseConnection is removed, so closing this reader leaves the connection open,
            ' unlike OleDbCommand, which closes it. If SQLite's reader closed the inner
            ' connection, inner would stay set and State would still report Open.
            Return cmd.ExecuteReader(behavior And Not CommandBehavior.CloseConnection)
        End Function

        Private Function CreateSqliteCommand(ByVal sqliteCon As SqliteConnection, ByVal sql As String) As SqliteCommand
            ' Only Value is passed, by position. OleDbType, Size and Direction are ignored, so no
            ' conversion is made and output parameters get nothing back. A Nothing value is bound
            ' as DBNull, where OleDb fails with a "no default value" error.
            Dim cmd As New SqliteCommand(JetSql.Translate(sql), sqliteCon)
            For Each p As OleDbParameter In parameterList
                cmd.Parameters.Add(New SqliteParameter With {.Value = If(p.Value, DBNull.Value)})
            Next
            Return cmd
        End Function
    End Class

    Public Class OleDbParameter
        Inherits DbParameter

        ''' <summary>
        ''' OleDbType and DbType are independent here, whereas in OleDbParameter setting one also
        ''' sets the other.
        ''' </summary>
        Public Property OleDbType() As OleDbType = OleDbType.VarChar
        Public Overrides Property DbType() As DbType = DbType.String
        Public Overrides Property Direction() As ParameterDirection = ParameterDirection.Input
        Public Overrides Property IsNullable() As Boolean
        Public Overrides Property ParameterName() As String = ""
        Public Overrides Property Size() As Integer
        Public Overrides Property SourceColumn() As String = ""
        Public Overrides Property SourceColumnNullMapping() As Boolean
        Public Overrides Property Value() As Object

        Public Overrides Sub ResetDbType()
            DbType = DbType.String
        End Sub
    End Class

    Public Class OleDbParameterCollection
        Inherits DbParameterCollection

        Private list As New List(Of OleDbParameter)

        Public Function AddWithValue(ByVal parameterName As String, ByVal value As Object) As OleDbParameter
            Return Add(New OleDbParameter With {.ParameterName = parameterName, .Value = value})
        End Function

        Public Overloads Function Add(ByVal parameterName As String, ByVal oleDbType As OleDbType) As OleDbParameter
            Return Add(New OleDbParameter With {.ParameterName = parameterName, .OleDbType = oleDbType})
        End Function

        Public Overloads Function Add(ByVal parameterName As String, ByVal oleDbType As OleDbType, ByVal size As Integer, ByVal sourceColumn As String) As OleDbParameter
            Return Add(New OleDbParameter With {.ParameterName = parameterName, .OleDbType = oleDbType, .Size = size, .SourceColumn = sourceColumn})
        End Function

        ''' <summary>
        ''' No check is made here, so Nothing or a parameter already held by another collection is
        ''' added. OleDbParameterCollection throws ArgumentNullException or ArgumentException in
        ''' those cases.
        ''' </summary>
        Public Overloads Function Add(ByVal parameter As OleDbParameter) As OleDbParameter
            list.Add(parameter)
            Return parameter
        End Function

        Public Overloads Overrides Function Add(ByVal value As Object) As Integer
            list.Add(CType(value, OleDbParameter))
            Return list.Count - 1
        End Function

        Public Overrides Sub AddRange(ByVal values As Array)
            For Each value As Object In values
                Add(value)
            Next
        End Sub

        Public Overrides Sub Clear()
            list.Clear()
        End Sub

        Public Overloads Overrides Function Contains(ByVal value As Object) As Boolean
            Return IndexOf(value) >= 0
        End Function

        Public Overloads Overrides Function Contains(ByVal value As String) As Boolean
            Return IndexOf(value) >= 0
        End Function

        Public Overrides Sub CopyTo(ByVal array As Array, ByVal index As Integer)
            CType(list, ICollection).CopyTo(array, index)
        End Sub

        Public Overrides ReadOnly Property Count() As Integer
            Get
                Return list.Count
            End Get
        End Property

        Public Overrides ReadOnly Property SyncRoot() As Object
            Get
                Return CType(list, ICollection).SyncRoot
            End Get
        End Property

        Public Overrides Function GetEnumerator() As IEnumerator
            Return list.GetEnumerator()
        End Function

        Protected Overloads Overrides Function GetParameter(ByVal index As Integer) As DbParameter
            Return list(index)
        End Function

        Protected Overloads Overrides Function GetParameter(ByVal parameterName As String) As DbParameter
            ' An unknown name makes IndexOf return -1, so this and the other by-name members throw
            ' ArgumentOutOfRangeException rather than the IndexOutOfRangeException that
            ' OleDbParameterCollection throws.
            Return list(IndexOf(parameterName))
        End Function

        Public Overloads Overrides Function IndexOf(ByVal value As Object) As Integer
            Return list.IndexOf(TryCast(value, OleDbParameter))
        End Function

        Public Overloads Overrides Function IndexOf(ByVal parameterName As String) As Integer
            Return list.FindIndex(Function(p) String.Equals(p.ParameterName, parameterName, StringComparison.OrdinalIgnoreCase))
        End Function

        Public Overrides Sub Insert(ByVal index As Integer, ByVal value As Object)
            list.Insert(index, CType(value, OleDbParameter))
        End Sub

        Public Overrides Sub Remove(ByVal value As Object)
            list.Remove(CType(value, OleDbParameter))
        End Sub

        Public Overloads Overrides Sub RemoveAt(ByVal index As Integer)
            list.RemoveAt(index)
        End Sub

        Public Overloads Overrides Sub RemoveAt(ByVal parameterName As String)
            list.RemoveAt(IndexOf(parameterName))
        End Sub

        Protected Overloads Overrides Sub SetParameter(ByVal index As Integer, ByVal value As DbParameter)
            list(index) = CType(value, OleDbParameter)
        End Sub

        Protected Overloads Overrides Sub SetParameter(ByVal parameterName As String, ByVal value As DbParameter)
            list(IndexOf(parameterName)) = CType(value, OleDbParameter)
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Inherits DbDataAdapter

        Public Sub New()
        End Sub

        Public Sub New(ByVal selectCommandText As String, ByVal selectConnection As OleDbConnection)
            SelectCommand = New OleDbCommand(selectCommandText, selectConnection)
        End Sub

        Public Shadows Property SelectCommand() As OleDbCommand
            Get
                Return CType(MyBase.SelectCommand, OleDbCommand)
            End Get
            Set(ByVal value As OleDbCommand)
                MyBase.SelectCommand = value
            End Set
        End Property

        Public Shadows Property InsertCommand() As OleDbCommand
            Get
                Return CType(MyBase.InsertCommand, OleDbCommand)
            End Get
            Set(ByVal value As OleDbCommand)
                MyBase.InsertCommand = value
            End Set
        End Property

        Public Shadows Property UpdateCommand() As OleDbCommand
            Get
                Return CType(MyBase.UpdateCommand, OleDbCommand)
            End Get
            Set(ByVal value As OleDbCommand)
                MyBase.UpdateCommand = value
            End Set
        End Property

        Public Shadows Property DeleteCommand() As OleDbCommand
            Get
                Return CType(MyBase.DeleteCommand, OleDbCommand)
            End Get
            Set(ByVal value As OleDbCommand)
                MyBase.DeleteCommand = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Rewrites the Jet SQL the programs send into SQLite's. Only text outside quotes and brackets
    ''' is touched, so values and names keep their characters.
    ''' </summary>
    Friend NotInheritable Class JetSql

        Private Const Name As String = "(?:\[[^\]]+\]|\w+)"

        Private Shared ReadOnly AlterAdd As New Regex("^\s*ALTER\s+TABLE\s+(" & Name & ")\s+ADD\s+(?:COLUMN\s+)?(.+?);?\s*$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        Private Shared ReadOnly AlterColumn As New Regex("^\s*ALTER\s+TABLE\s+(" & Name & ")\s+ALTER\s+COLUMN\s+(" & Name & ")\s+(.+?);?\s*$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        Private Shared ReadOnly SelectInto As New Regex("^\s*SELECT\s+\*\s+INTO\s+(" & Name & ")\s+FROM\s+\[;\s*Database\s*=\s*([^\]]+)\]\.(" & Name & ")\s*;?\s*$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        Private Shared ReadOnly UpdateJoin As New Regex("^\s*UPDATE\s+(" & Name & ")\s+LEFT\s+JOIN\s+(" & Name & ")\s+ON\s+(.+?)\s+SET\s+(.+?)(?:\s+WHERE\s+(.+?))?\s*;?\s*$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        Private Shared ReadOnly UpdateSet As New Regex("^(\s*UPDATE\s+" & Name & "\s+SET\s+)(.+?)(\s+WHERE\s+.*)?$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        Private Shared ReadOnly Qualified As New Regex("^\s*" & Name & "\s*\.\s*(" & Name & "\s*=)", RegexOptions.Singleline)
        Private Shared ReadOnly Words As New Regex("\b(True|False)\b|\s+WITH\s+COMPRESSION\b|#([^#]+)#", RegexOptions.IgnoreCase)

        Private Sub New()
        End Sub

        ''' <summary>
        ''' For UPDATE, Table.Column on the left of SET and Jet's UPDATE a LEFT JOIN b ON ... SET, in
        ''' a statement whose words are already translated.
        ''' </summary>
        Friend Shared Function Translate(ByVal sql As String) As String
            Dim m As Match = UpdateJoin.Match(sql)
            If m.Success Then
                Dim sets As New List(Of String)
                For Each item As String In SplitTopLevel(m.Groups(4).Value)
                    Dim eq As Integer = item.IndexOf("="c)
                    sets.Add(Unqualify(item.Substring(0, eq + 1)) & " (SELECT " & item.Substring(eq + 1).Trim() & " FROM " & m.Groups(2).Value & " WHERE " & m.Groups(3).Value & " LIMIT 1)")
                Next
                Return "UPDATE " & m.Groups(1).Value & " SET " & String.Join(", ", sets) & If(m.Groups(5).Success, " WHERE " & m.Groups(5).Value, "")
            End If
            m = UpdateSet.Match(sql)
            If m.Success Then
                Dim sets As New List(Of String)
                For Each item As String In SplitTopLevel(m.Groups(2).Value)
                    sets.Add(Unqualify(item))
                Next
                Return m.Groups(1).Value & String.Join(",", sets) & m.Groups(3).Value
            End If
            Return sql
        End Function

        ''' <summary>
        ''' Runs the statements SQLite cannot take as one: ALTER TABLE ADD of several columns (all or
        ''' none, failing when one exists), ALTER COLUMN and SELECT * INTO from another file.
        ''' Returns False for any other statement. Its words are already translated.
        ''' </summary>
        Friend Shared Function RunSpecial(ByVal con As SqliteConnection, ByVal sql As String, ByRef count As Integer) As Boolean
            count = 0
            Dim m As Match = AlterAdd.Match(sql)
            If m.Success Then
                Dim statements As New List(Of String)
                For Each column As String In SplitTopLevel(m.Groups(2).Value)
                    statements.Add("ALTER TABLE " & m.Groups(1).Value & " ADD COLUMN " & column.Trim())
                Next
                RunAll(con, statements)
                Return True
            End If
            m = AlterColumn.Match(sql)
            If m.Success Then
                AlterColumnType(con, Unbracket(m.Groups(1).Value), Unbracket(m.Groups(2).Value), m.Groups(3).Value.Trim())
                Return True
            End If
            m = SelectInto.Match(sql)
            If m.Success Then
                count = CopyTable(con, Unbracket(m.Groups(1).Value), m.Groups(2).Value.Trim(), Unbracket(m.Groups(3).Value))
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Jet's ALTER COLUMN: the table is built again with the column's new type (and key), its
        ''' rows copied across; a duplicate key makes the whole change fail.
        ''' </summary>
        Private Shared Sub AlterColumnType(ByVal con As SqliteConnection, ByVal table As String, ByVal column As String, ByVal definition As String)
            Dim columns As New List(Of String)
            Dim found As Boolean = False
            Using cmd As New SqliteCommand("PRAGMA table_info([" & table & "])", con)
                Using rd As SqliteDataReader = cmd.ExecuteReader()
                    While rd.Read()
                        Dim columnName As String = rd("name").ToString()
                        If String.Equals(columnName, column, StringComparison.OrdinalIgnoreCase) Then
                            columns.Add("[" & columnName & "] " & definition)
                            found = True
                        Else
                            columns.Add("[" & columnName & "] " & rd("type").ToString())
                        End If
                    End While
                End Using
            End Using
            If Not found Then
                Throw New InvalidOperationException("フィールド '" & column & "' がテーブル '" & table & "' にありません。")
            End If
            ' Only each column's name and declared type are carried over, so the other columns'
            ' NOT NULL, DEFAULT and key clauses and the table's indexes are lost. Jet's ALTER
            ' COLUMN, by contrast, changes only the named column.
            RunAll(con, New String() {
                "CREATE TABLE [jet_new] (" & String.Join(", ", columns) & ")",
                "INSERT INTO [jet_new] SELECT * FROM [" & table & "]",
                "DROP TABLE [" & table & "]",
                "ALTER TABLE [jet_new] RENAME TO [" & table & "]"})
        End Sub

        ''' <summary>
        ''' SELECT * INTO table FROM [;Database=path].[source]: the table is made with the source's
        ''' declared columns and filled with its rows; it fails when the table exists already.
        ''' </summary>
        Private Shared Function CopyTable(ByVal con As SqliteConnection, ByVal table As String, ByVal path As String, ByVal source As String) As Integer
            Dim definition As String
            Using other As SqliteConnection = OleDbConnection.OpenFile(path)
                Using cmd As New SqliteCommand("SELECT sql FROM sqlite_master WHERE type = 'table' AND name = ? COLLATE NOCASE", other)
                    cmd.Parameters.Add(New SqliteParameter With {.Value = source})
                    definition = TryCast(cmd.ExecuteScalar(), String)
                End Using
            End Using
            If definition Is Nothing Then
                Throw New InvalidOperationException("テーブル '" & source & "' が見つかりません。")
            End If
            ' The source's whole column list is copied, along with any key and constraint clauses,
            ' whereas Jet's SELECT INTO makes a table with no primary key or indexes.
            definition = "CREATE TABLE [" & table & "]" & definition.Substring(definition.IndexOf("("c))
            Using cmd As New SqliteCommand("ATTACH DATABASE ? AS [jet_source]", con)
                cmd.Parameters.Add(New SqliteParameter With {.Value = path})
                cmd.ExecuteNonQuery()
            End Using
            Try
                Using tr As SqliteTransaction = con.BeginTransaction()
                    Using cmd As New SqliteCommand(definition, con, tr)
                        cmd.ExecuteNonQuery()
                    End Using
                    Dim count As Integer
                    Using cmd As New SqliteCommand("INSERT INTO [" & table & "] SELECT * FROM [jet_source].[" & source & "]", con, tr)
                        count = cmd.ExecuteNonQuery()
                    End Using
                    tr.Commit()
                    Return count
                End Using
            Finally
                Using cmd As New SqliteCommand("DETACH DATABASE [jet_source]", con)
                    cmd.ExecuteNonQuery()
                End Using
            End Try
        End Function

        Private Shared Sub RunAll(ByVal con As SqliteConnection, ByVal statements As IEnumerable(Of String))
            Using tr As SqliteTransaction = con.BeginTransaction()
                For Each statement As String In statements
                    Using cmd As New SqliteCommand(statement, con, tr)
                        cmd.ExecuteNonQuery()
                    End Using
                Next
                tr.Commit()
            End Using
        End Sub

        ''' <summary>
        ''' #date# literals, True and False, and TEXT(n) WITH COMPRESSION, outside quotes: what every
        ''' statement needs.
        ''' </summary>
        Friend Shared Function TranslateWords(ByVal sql As String) As String
            Return OutsideQuotes(sql, Function(part) Words.Replace(part, AddressOf TranslateWord))
        End Function

        Private Shared Function TranslateWord(ByVal m As Match) As String
            If m.Groups(2).Success Then Return "'" & JetDate(m.Groups(2).Value) & "'"
            ' True becomes 1 here, where Jet stores True as -1, so a comparison of a yes/no value
            ' with -1 finds no match.
            If m.Groups(1).Success Then Return If(String.Equals(m.Value, "True", StringComparison.OrdinalIgnoreCase), "1", "0")
            Return ""
        End Function

        ''' <summary>
        ''' A #date# literal as Jet reads it: year first (2024/03/01, as ja-JP writes dates) or
        ''' month first (03/01/2024, the U.S. order), with an optional time. The result is the text
        ''' Mono.Data.Sqlite stores for a DateTime.
        ''' </summary>
        Friend Shared Function JetDate(ByVal text As String) As String
            ' Only these patterns are read, so forms Jet also accepts, such as month names or
            ' two-digit years, raise FormatException here.
            Dim formats As String() = {"yyyy/M/d", "yyyy/M/d H:mm:ss", "yyyy/M/d H:mm", "yyyy-M-d", "yyyy-M-d H:mm:ss",
                                       "M/d/yyyy", "M/d/yyyy H:mm:ss", "M/d/yyyy H:mm", "M/d/yyyy h:mm:ss tt"}
            Dim value As DateTime
            If Not DateTime.TryParseExact(text.Trim(), formats, CultureInfo.InvariantCulture, DateTimeStyles.None, value) Then
                Throw New FormatException("日付 #" & text & "# の構文エラーです。")
            End If
            Return value.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
        End Function

        ''' <summary>
        ''' Applies rewrite to each stretch of sql outside '...', "..." and [...].
        ''' </summary>
        Private Shared Function OutsideQuotes(ByVal sql As String, ByVal rewrite As Func(Of String, String)) As String
            Dim result As New Text.StringBuilder()
            Dim start As Integer = 0
            Dim i As Integer = 0
            While i < sql.Length
                Dim c As Char = sql(i)
                Dim closing As Char = If(c = "'"c, "'"c, If(c = """"c, """"c, If(c = "["c, "]"c, ChrW(0))))
                If closing <> ChrW(0) Then
                    result.Append(rewrite(sql.Substring(start, i - start)))
                    Dim j As Integer = sql.IndexOf(closing, i + 1)
                    While j >= 0 AndAlso closing <> "]"c AndAlso j + 1 < sql.Length AndAlso sql(j + 1) = closing
                        j = sql.IndexOf(closing, j + 2)
                    End While
                    If j < 0 Then j = sql.Length - 1
                    result.Append(sql, i, j - i + 1)
                    i = j + 1
                    start = i
                Else
                    i += 1
                End If
            End While
            result.Append(rewrite(sql.Substring(start)))
            Return result.ToString()
        End Function

        ''' <summary>
        ''' Splits at the commas that are outside parentheses and quotes.
        ''' </summary>
        Private Shared Function SplitTopLevel(ByVal text As String) As List(Of String)
            Dim parts As New List(Of String)
            Dim depth As Integer = 0
            Dim quote As Char = ChrW(0)
            Dim start As Integer = 0
            For i As Integer = 0 To text.Length - 1
                Dim c As Char = text(i)
                If quote <> ChrW(0) Then
                    If c = quote Then quote = ChrW(0)
                ElseIf c = "'"c OrElse c = """"c Then
                    quote = c
                ElseIf c = "["c Then
                    quote = "]"c
                ElseIf c = "("c Then
                    depth += 1
                ElseIf c = ")"c Then
                    depth -= 1
                ElseIf c = ","c AndAlso depth = 0 Then
                    parts.Add(text.Substring(start, i - start))
                    start = i + 1
                End If
            Next
            parts.Add(text.Substring(start))
            Return parts
        End Function

        Private Shared Function Unqualify(ByVal assignment As String) As String
            Return Qualified.Replace(assignment, " $1")
        End Function

        Private Shared Function Unbracket(ByVal name As String) As String
            Return name.Trim("["c, "]"c)
        End Function
    End Class

End Namespace
