' Stands in for the OLE DB data provider (System.Data.OleDb) of the .NET Framework. Mono's
' System.Data holds only a shell of it: OleDbConnection and OleDbCommandBuilder throw
' NotImplementedException when created and a finalized OleDbCommand ends the process, so the
' forms and Module1, which create them as fields, could not even be constructed. Types declared
' in this project take precedence over System.Data's, so every OleDb name in the project binds
' to these classes. The work is done by ADO.NET, as in the ADODB stand-in: the Jet/ACE provider
' on a database file (accounts.brd, an account .brd) opens that file as a SQLite database
' (Mono.Data.Sqlite); the Jet text driver and other providers are refused.
Namespace Global.System.Data.OleDb

    ''' <summary>
    ''' Wraps one SQLite connection in Inner, which is created by Open and dropped by Close. State
    ''' is read from Inner, so commands made on this connection can run only between Open and Close.
    ''' </summary>
    Public NotInheritable Class OleDbConnection
        Inherits Common.DbConnection

        ''' <summary>
        ''' The setter turns Nothing into "", so Setting always gets a string to parse after a
        ''' property assignment.
        ''' </summary>
        Private _connectionString As String = ""
        ''' <summary>
        ''' Nothing means closed. Open assigns it only after the SQLite connection has opened, so a
        ''' failed Open leaves the connection closed and Open can be tried again.
        ''' </summary>
        Friend Inner As Common.DbConnection

        Public Sub New()
        End Sub

        Public Sub New(ByVal connectionString As String)
            _connectionString = connectionString
        End Sub

        Public Overrides Property ConnectionString As String
            Get
                Return _connectionString
            End Get
            Set(ByVal value As String)
                _connectionString = If(value, "")
            End Set
        End Property

        Public Overrides ReadOnly Property Database As String
            Get
                Return ""
            End Get
        End Property

        Public Overrides ReadOnly Property DataSource As String
            Get
                ' Read from the connection string on each call, with the path exactly as written
                ' there (backslashes kept); the separator rewrite happens only inside Open.
                Return Setting("Data Source")
            End Get
        End Property

        Public Overrides ReadOnly Property ServerVersion As String
            Get
                ' Empty while closed; once open, it is whatever version the SQLite connection
                ' reports.
                Return If(Inner Is Nothing, "", Inner.ServerVersion)
            End Get
        End Property

        Public Overrides ReadOnly Property State As ConnectionState
            Get
                ' Closed whenever Inner is Nothing; otherwise it reports the SQLite connection's
                ' own state.
                Return If(Inner Is Nothing, ConnectionState.Closed, Inner.State)
            End Get
        End Property

        ''' <summary>
        ''' Parses the connection string afresh on each call. DbConnectionStringBuilder matches keys
        ''' without regard to case, and a missing key gives "". Example: for
        ''' "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=C:\a\accounts.brd", Setting("data source")
        ''' returns "C:\a\accounts.brd".
        ''' </summary>
        Private Function Setting(ByVal key As String) As String
            Dim b As New Common.DbConnectionStringBuilder()
            b.ConnectionString = _connectionString
            Dim v As Object = Nothing
            Return If(b.TryGetValue(key, v), CStr(v), "")
        End Function

        ''' <summary>
        ''' The checks run in order: already open, provider, text driver, file present. Inner is set
        ''' last, so any of these exceptions leaves the connection closed.
        ''' </summary>
        Public Overrides Sub Open()
            If Inner IsNot Nothing Then Throw New InvalidOperationException("The connection is already open.")
            Dim strProvider As String = Setting("Provider")
            ' Backslashes become the platform's separator, so a Windows-style path also resolves
            ' where the separator is "/". Where the separator is already "\", the path is
            ' unchanged.
            Dim strPath As String = Setting("Data Source").Replace("\"c, IO.Path.DirectorySeparatorChar)
            ' The provider passes if it contains "Jet" or "ACE.OLEDB" anywhere, ignoring case.
            ' "Microsoft.Jet.OLEDB.4.0" and "Microsoft.ACE.OLEDB.12.0" pass; "SQLOLEDB" or a
            ' missing Provider (empty string) is refused.
            If strProvider.IndexOf("Jet", StringComparison.OrdinalIgnoreCase) < 0 And strProvider.IndexOf("ACE.OLEDB", StringComparison.OrdinalIgnoreCase) < 0 Then
                Throw New NotSupportedException("The OLE DB provider '" & strProvider & "' is not available on this platform.")
            End If
            ' The text driver is recognised in two ways: by "text" in Extended Properties (for
            ' example "text;HDR=Yes"), or by Data Source naming a folder rather than a file.
            If Setting("Extended Properties").IndexOf("text", StringComparison.OrdinalIgnoreCase) >= 0 OrElse IO.Directory.Exists(strPath) Then
                Throw New NotSupportedException("The Jet text driver is not available on this platform.")
            End If
            ' Checking first gives a FileNotFoundException that carries the path, rather than an
            ' error from SQLite.
            If Not IO.File.Exists(strPath) Then Throw New IO.FileNotFoundException("Could not find file '" & strPath & "'.", strPath)
            Dim b As New Mono.Data.Sqlite.SqliteConnectionStringBuilder()
            b.DataSource = strPath
            ' FailIfMissing stops SQLite from creating a new, empty database when the file
            ' disappears between the check above and the open.
            b.FailIfMissing = True
            Dim cn As New Mono.Data.Sqlite.SqliteConnection(b.ConnectionString)
            cn.Open()
            Inner = cn
        End Sub

        ''' <summary>
        ''' Can be called any number of times. It disposes the SQLite connection and clears Inner,
        ''' so State returns to Closed and Open works again.
        ''' </summary>
        Public Overrides Sub Close()
            If Inner IsNot Nothing Then Inner.Dispose()
            Inner = Nothing
        End Sub

        Public Overrides Sub ChangeDatabase(ByVal databaseName As String)
            Throw New NotSupportedException()
        End Sub

        ''' <summary>
        ''' The cast always holds, because BeginDbTransaction only ever returns an OleDbTransaction.
        ''' </summary>
        Public Shadows Function BeginTransaction() As OleDbTransaction
            Return CType(BeginDbTransaction(IsolationLevel.Unspecified), OleDbTransaction)
        End Function

        ''' <summary>
        ''' Needs an open connection. The SQLite transaction is wrapped so that OleDbCommand can
        ''' later take it back out through Transaction.Inner.
        ''' </summary>
        Protected Overrides Function BeginDbTransaction(ByVal isolationLevel As IsolationLevel) As Common.DbTransaction
            If Inner Is Nothing Then Throw New InvalidOperationException("The connection is not open.")
            Return New OleDbTransaction(Me, Inner.BeginTransaction())
        End Function

        ''' <summary>
        ''' Both this typed overload and the base CreateDbCommand (which calls it) give a command
        ''' already bound to this connection, with empty text.
        ''' </summary>
        Public Shadows Function CreateCommand() As OleDbCommand
            Return New OleDbCommand("", Me)
        End Function

        Protected Overrides Function CreateDbCommand() As Common.DbCommand
            Return CreateCommand()
        End Function

        ''' <summary>
        ''' Dispose(True) closes the connection, so a Using block releases the database file.
        ''' </summary>
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then Close()
            MyBase.Dispose(disposing)
        End Sub
    End Class

    ''' <summary>
    ''' Pairs the wrapper connection with the SQLite transaction. Commit and Rollback go straight to
    ''' that transaction, and each OleDbCommand enlists its statement through Inner.
    ''' </summary>
    Public NotInheritable Class OleDbTransaction
        Inherits Common.DbTransaction

        ''' <summary>
        ''' Holds the wrapper rather than the SQLite connection, so Connection on a transaction
        ''' returns the OleDb type.
        ''' </summary>
        Private ReadOnly _connection As OleDbConnection
        Friend ReadOnly Inner As Common.DbTransaction

        Friend Sub New(ByVal connection As OleDbConnection, ByVal inner As Common.DbTransaction)
            _connection = connection
            Me.Inner = inner
        End Sub

        Public Overrides ReadOnly Property IsolationLevel As IsolationLevel
            Get
                ' Whatever level the SQLite transaction reports.
                Return Inner.IsolationLevel
            End Get
        End Property

        Protected Overrides ReadOnly Property DbConnection As Common.DbConnection
            Get
                Return _connection
            End Get
        End Property

        Public Overrides Sub Commit()
            Inner.Commit()
        End Sub

        Public Overrides Sub Rollback()
            Inner.Rollback()
        End Sub
    End Class

    ''' <summary>
    ''' Runs its text on the connection's database file. Parameters bind by position ("?"), as in
    ''' OLE DB; Jet's #date# literals and "DELETE t.* FROM t" are given in SQLite's form.
    ''' </summary>
    Public NotInheritable Class OleDbCommand
        Inherits Common.DbCommand
        Implements ICloneable

        ''' <summary>
        ''' These parameters are kept here and copied into a fresh SQLite command on every
        ''' execution, so a change between runs takes effect on the next run.
        ''' </summary>
        Private _parameters As New OleDbParameterCollection()

        Public Sub New()
        End Sub

        Public Sub New(ByVal cmdText As String)
            CommandText = cmdText
        End Sub

        Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection)
            CommandText = cmdText
            Me.Connection = connection
        End Sub

        Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection, ByVal transaction As OleDbTransaction)
            Me.New(cmdText, connection)
            Me.Transaction = transaction
        End Sub

        Public Overrides Property CommandText As String = ""
        Public Overrides Property CommandTimeout As Integer = 30
        Public Overrides Property CommandType As CommandType = CommandType.Text
        Public Overrides Property DesignTimeVisible As Boolean
        Public Overrides Property UpdatedRowSource As UpdateRowSource = UpdateRowSource.Both
        ''' <summary>
        ''' Connection and Transaction hold the values. The protected DbConnection and DbTransaction
        ''' overrides read and write through them, so typed and base-typed access share one value.
        ''' Assigning another provider's object through the base throws InvalidCastException.
        ''' </summary>
        Public Shadows Property Connection As OleDbConnection
        Public Shadows Property Transaction As OleDbTransaction

        Public Shadows ReadOnly Property Parameters As OleDbParameterCollection
            Get
                Return _parameters
            End Get
        End Property

        Protected Overrides Property DbConnection As Common.DbConnection
            Get
                Return Connection
            End Get
            Set(ByVal value As Common.DbConnection)
                Connection = CType(value, OleDbConnection)
            End Set
        End Property

        Protected Overrides Property DbTransaction As Common.DbTransaction
            Get
                Return Transaction
            End Get
            Set(ByVal value As Common.DbTransaction)
                Transaction = CType(value, OleDbTransaction)
            End Set
        End Property

        Protected Overrides ReadOnly Property DbParameterCollection As Common.DbParameterCollection
            Get
                Return _parameters
            End Get
        End Property

        Protected Overrides Function CreateDbParameter() As Common.DbParameter
            Return New OleDbParameter()
        End Function

        ''' <summary>
        ''' Cancel and Prepare do nothing; each execution builds and runs its own SQLite command.
        ''' </summary>
        Public Overrides Sub Cancel()
        End Sub

        Public Overrides Sub Prepare()
        End Sub

        ''' <summary>
        ''' Builds a new SQLite command on every call: it checks the connection is open, rewrites
        ''' the text, then copies the timeout, transaction and parameters. The caller owns the
        ''' command it returns.
        ''' </summary>
        Private Function Inner() As Common.DbCommand
            If Connection Is Nothing OrElse Connection.Inner Is Nothing Then
                Throw New InvalidOperationException("The command needs an open and available Connection.")
            End If
            Dim c As Common.DbCommand = Connection.Inner.CreateCommand()
            Dim strSQL As String = CommandText
            ' Any run of digits, "/", ":", "-", spaces and the letters A, P, M between two "#" is
            ' read with CDate (current culture) and written as a quoted 'yyyy-MM-dd HH:mm:ss'
            ' string. This applies anywhere in the text, including inside quoted strings, and a
            ' match CDate cannot read throws InvalidCastException.
            strSQL = Text.RegularExpressions.Regex.Replace(strSQL, "#([0-9/:\- APMapm]+)#", Function(m) "'" & Format(CDate(m.Groups(1).Value), "yyyy-MM-dd HH:mm:ss") & "'")
            ' Only at the start of the text, ignoring case. "DELETE t.* FROM t WHERE x = ?"
            ' becomes "DELETE FROM t WHERE x = ?", and bracketed names or further comma-separated
            ' columns after "t.*" are dropped too. A plain "DELETE FROM t" has no ".*", so it
            ' passes unchanged.
            strSQL = Text.RegularExpressions.Regex.Replace(strSQL, "^\s*DELETE\s+[\w\[\]]+\.\*(\s*,\s*[\w\[\]\.]+)*\s+FROM", "DELETE FROM", Text.RegularExpressions.RegexOptions.IgnoreCase)
            c.CommandText = strSQL
            c.CommandTimeout = CommandTimeout
            If Transaction IsNot Nothing Then c.Transaction = Transaction.Inner
            ' Parameters are copied in collection order, and their names are not passed on, so
            ' they bind by position to the "?" markers. Nothing becomes DBNull.
            For Each p As OleDbParameter In _parameters
                Dim ip As Common.DbParameter = c.CreateParameter()
                ' DbType.Object is the default and means no type was chosen, so SQLite takes the
                ' type from the value itself.
                If p.DbType <> DbType.Object Then ip.DbType = p.DbType
                ip.Value = If(p.Value, DBNull.Value)
                c.Parameters.Add(ip)
            Next
            Return c
        End Function

        Public Overrides Function ExecuteNonQuery() As Integer
            ' The Using disposes the SQLite command once the count has been returned.
            Using c As Common.DbCommand = Inner()
                Return c.ExecuteNonQuery()
            End Using
        End Function

        Public Overrides Function ExecuteScalar() As Object
            Using c As Common.DbCommand = Inner()
                Return c.ExecuteScalar()
            End Using
        End Function

        ''' <summary>
        ''' Unlike the two methods above, this one does not dispose the SQLite command, because the
        ''' reader it returns is still in use.
        ''' </summary>
        Protected Overrides Function ExecuteDbDataReader(ByVal behavior As CommandBehavior) As Common.DbDataReader
            Return Inner().ExecuteReader(behavior)
        End Function

        ''' <summary>
        ''' The copy shares the connection and transaction but gets its own parameter objects. Each
        ''' is a MemberwiseClone, so the Value objects inside them are shared.
        ''' </summary>
        Public Function Clone() As Object Implements ICloneable.Clone
            Dim c As New OleDbCommand(CommandText, Connection, Transaction)
            c.CommandType = CommandType
            c.CommandTimeout = CommandTimeout
            For Each p As OleDbParameter In _parameters
                c.Parameters.Add(CType(p.Clone(), OleDbParameter))
            Next
            Return c
        End Function
    End Class

    ''' <summary>
    ''' Holds a parameter's settings; only Value and DbType reach the SQLite command.
    ''' </summary>
    Public NotInheritable Class OleDbParameter
        Inherits Common.DbParameter
        Implements ICloneable

        Public Sub New()
        End Sub

        Public Sub New(ByVal name As String, ByVal value As Object)
            ParameterName = name
            Me.Value = value
        End Sub

        ''' <summary>
        ''' Goes through the OleDbType setter, so DbType follows the given type.
        ''' </summary>
        Public Sub New(ByVal name As String, ByVal dataType As OleDbType)
            ParameterName = name
            OleDbType = dataType
        End Sub

        ''' <summary>
        ''' Variant, together with the DbType default of Object, means no type is forwarded until
        ''' one of them is set.
        ''' </summary>
        Private _oleDbType As OleDbType = OleDbType.Variant

        Public Property OleDbType As OleDbType
            Get
                Return _oleDbType
            End Get
            Set(ByVal value As OleDbType)
                _oleDbType = value
                ' Only the listed types change DbType; for example, Integer gives Int32 and
                ' VarWChar gives String. Any other type leaves DbType as it was. Setting DbType
                ' directly never changes OleDbType.
                Select Case value
                    Case OleDbType.Date, OleDbType.DBDate, OleDbType.DBTimeStamp : DbType = DbType.DateTime
                    Case OleDbType.Integer : DbType = DbType.Int32
                    Case OleDbType.Double : DbType = DbType.Double
                    Case OleDbType.Currency, OleDbType.Decimal, OleDbType.Numeric : DbType = DbType.Decimal
                    Case OleDbType.Boolean : DbType = DbType.Boolean
                    Case OleDbType.VarChar, OleDbType.VarWChar, OleDbType.Char, OleDbType.WChar, OleDbType.LongVarChar, OleDbType.LongVarWChar : DbType = DbType.String
                End Select
            End Set
        End Property

        Public Overrides Property DbType As DbType = DbType.Object
        Public Overrides Property Direction As ParameterDirection = ParameterDirection.Input
        Public Overrides Property IsNullable As Boolean
        Public Overrides Property ParameterName As String = ""
        Public Overrides Property Size As Integer
        Public Overrides Property SourceColumn As String = ""
        Public Overrides Property SourceColumnNullMapping As Boolean
        Public Overrides Property SourceVersion As DataRowVersion = DataRowVersion.Current
        Public Overrides Property Value As Object

        Public Overrides Sub ResetDbType()
            ' Back to Object, so the next execution forwards no type; OleDbType keeps its value.
            DbType = DbType.Object
        End Sub

        Public Function Clone() As Object Implements ICloneable.Clone
            Return MemberwiseClone()
        End Function
    End Class

    ''' <summary>
    ''' A list in binding order that allows duplicates. Name lookups ignore case and take the first
    ''' match. A missing name gives IndexOf -1, so the name indexers and RemoveAt(name) throw
    ''' ArgumentOutOfRangeException.
    ''' </summary>
    Public NotInheritable Class OleDbParameterCollection
        Inherits Common.DbParameterCollection

        Private ReadOnly _items As New List(Of OleDbParameter)

        ''' <summary>
        ''' Returns the same object it was given, so a caller can write Add(...).Value = x.
        ''' </summary>
        Public Overloads Function Add(ByVal value As OleDbParameter) As OleDbParameter
            _items.Add(value)
            Return value
        End Function

        Public Overloads Function Add(ByVal parameterName As String, ByVal oleDbType As OleDbType) As OleDbParameter
            Return Add(New OleDbParameter(parameterName, oleDbType))
        End Function

        Public Function AddWithValue(ByVal parameterName As String, ByVal value As Object) As OleDbParameter
            Return Add(New OleDbParameter(parameterName, value))
        End Function

        Default Public Shadows Property Item(ByVal index As Integer) As OleDbParameter
            Get
                Return _items(index)
            End Get
            Set(ByVal value As OleDbParameter)
                _items(index) = value
            End Set
        End Property

        Default Public Shadows Property Item(ByVal parameterName As String) As OleDbParameter
            Get
                Return _items(IndexOf(parameterName))
            End Get
            Set(ByVal value As OleDbParameter)
                _items(IndexOf(parameterName)) = value
            End Set
        End Property

        Public Overrides ReadOnly Property Count As Integer
            Get
                Return _items.Count
            End Get
        End Property

        Public Overrides ReadOnly Property SyncRoot As Object
            Get
                Return _items
            End Get
        End Property

        Public Overrides ReadOnly Property IsFixedSize As Boolean
            Get
                Return False
            End Get
        End Property

        Public Overrides ReadOnly Property IsReadOnly As Boolean
            Get
                Return False
            End Get
        End Property

        Public Overrides ReadOnly Property IsSynchronized As Boolean
            Get
                Return False
            End Get
        End Property

        Public Overloads Overrides Function Add(ByVal value As Object) As Integer
            ' A value that is not an OleDbParameter throws InvalidCastException. The result is the
            ' new item's index, for example 0 for the first.
            _items.Add(CType(value, OleDbParameter))
            Return _items.Count - 1
        End Function

        Public Overrides Sub AddRange(ByVal values As Array)
            ' Added one by one in array order through Add(Object), so each element must be an
            ' OleDbParameter.
            For Each v As Object In values
                Add(v)
            Next
        End Sub

        Public Overrides Sub Clear()
            _items.Clear()
        End Sub

        Public Overrides Function Contains(ByVal value As Object) As Boolean
            Return _items.Contains(TryCast(value, OleDbParameter))
        End Function

        Public Overrides Function Contains(ByVal value As String) As Boolean
            Return IndexOf(value) >= 0
        End Function

        Public Overrides Sub CopyTo(ByVal array As Array, ByVal index As Integer)
            CType(_items, ICollection).CopyTo(array, index)
        End Sub

        Public Overrides Function GetEnumerator() As IEnumerator
            Return _items.GetEnumerator()
        End Function

        Public Overrides Function IndexOf(ByVal value As Object) As Integer
            Return _items.IndexOf(TryCast(value, OleDbParameter))
        End Function

        Public Overrides Function IndexOf(ByVal parameterName As String) As Integer
            ' "@ID" finds a parameter named "@id"; if two share a name, the first one wins.
            Return _items.FindIndex(Function(p) String.Equals(p.ParameterName, parameterName, StringComparison.OrdinalIgnoreCase))
        End Function

        Public Overrides Sub Insert(ByVal index As Integer, ByVal value As Object)
            _items.Insert(index, CType(value, OleDbParameter))
        End Sub

        Public Overrides Sub Remove(ByVal value As Object)
            ' Removing a parameter that is not in the list does nothing.
            _items.Remove(CType(value, OleDbParameter))
        End Sub

        Public Overrides Sub RemoveAt(ByVal index As Integer)
            _items.RemoveAt(index)
        End Sub

        Public Overrides Sub RemoveAt(ByVal parameterName As String)
            _items.RemoveAt(IndexOf(parameterName))
        End Sub

        Protected Overrides Function GetParameter(ByVal index As Integer) As Common.DbParameter
            Return _items(index)
        End Function

        Protected Overrides Function GetParameter(ByVal parameterName As String) As Common.DbParameter
            Return _items(IndexOf(parameterName))
        End Function

        Protected Overrides Sub SetParameter(ByVal index As Integer, ByVal value As Common.DbParameter)
            _items(index) = CType(value, OleDbParameter)
        End Sub

        Protected Overrides Sub SetParameter(ByVal parameterName As String, ByVal value As Common.DbParameter)
            _items(IndexOf(parameterName)) = CType(value, OleDbParameter)
        End Sub
    End Class

    Public Delegate Sub OleDbRowUpdatedEventHandler(ByVal sender As Object, ByVal e As OleDbRowUpdatedEventArgs)
    ''' <summary>
    ''' RowUpdating carries the base RowUpdatingEventArgs, since no OleDb-specific type is declared
    ''' for it.
    ''' </summary>
    Public Delegate Sub OleDbRowUpdatingEventHandler(ByVal sender As Object, ByVal e As Common.RowUpdatingEventArgs)

    Public NotInheritable Class OleDbRowUpdatedEventArgs
        Inherits Common.RowUpdatedEventArgs

        Public Sub New(ByVal dataRow As DataRow, ByVal command As IDbCommand, ByVal statementType As StatementType, ByVal tableMapping As Common.DataTableMapping)
            MyBase.New(dataRow, command, statementType, tableMapping)
        End Sub

        ''' <summary>
        ''' The cast holds as long as the adapter's commands are OleDbCommands.
        ''' </summary>
        Public Shadows ReadOnly Property Command As OleDbCommand
            Get
                Return CType(MyBase.Command, OleDbCommand)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' DbDataAdapter does the filling and updating. The shadowed command properties store their
    ''' values in the base, so the base code sees the OleDb commands that are assigned here.
    ''' </summary>
    Public NotInheritable Class OleDbDataAdapter
        Inherits Common.DbDataAdapter

        Public Event RowUpdated As OleDbRowUpdatedEventHandler
        Public Event RowUpdating As OleDbRowUpdatingEventHandler

        Public Sub New()
        End Sub

        Public Sub New(ByVal selectCommand As OleDbCommand)
            Me.SelectCommand = selectCommand
        End Sub

        Public Sub New(ByVal selectCommandText As String, ByVal selectConnection As OleDbConnection)
            SelectCommand = New OleDbCommand(selectCommandText, selectConnection)
        End Sub

        Public Sub New(ByVal selectCommandText As String, ByVal selectConnectionString As String)
            ' The new connection is not opened here; DbDataAdapter.Fill opens a closed connection
            ' itself and closes it again afterwards.
            SelectCommand = New OleDbCommand(selectCommandText, New OleDbConnection(selectConnectionString))
        End Sub

        Public Shadows Property SelectCommand As OleDbCommand
            Get
                Return CType(MyBase.SelectCommand, OleDbCommand)
            End Get
            Set(ByVal value As OleDbCommand)
                MyBase.SelectCommand = value
            End Set
        End Property

        Public Shadows Property InsertCommand As OleDbCommand
            Get
                Return CType(MyBase.InsertCommand, OleDbCommand)
            End Get
            Set(ByVal value As OleDbCommand)
                MyBase.InsertCommand = value
            End Set
        End Property

        Public Shadows Property UpdateCommand As OleDbCommand
            Get
                Return CType(MyBase.UpdateCommand, OleDbCommand)
            End Get
            Set(ByVal value As OleDbCommand)
                MyBase.UpdateCommand = value
            End Set
        End Property

        Public Shadows Property DeleteCommand As OleDbCommand
            Get
                Return CType(MyBase.DeleteCommand, OleDbCommand)
            End Get
            Set(ByVal value As OleDbCommand)
                MyBase.DeleteCommand = value
            End Set
        End Property

        ''' <summary>
        ''' Copies the rows of an ADO (ADODB) recordset, from its current row to the end, into the
        ''' table srcTable of dataSet; the columns are the recordset's fields.
        ''' </summary>
        Public Overloads Function Fill(ByVal dataSet As DataSet, ByVal ADODBRecordSet As Object, ByVal srcTable As String) As Integer
            ' An existing table of that name is reused, otherwise a new one is added. Columns of
            ' type Object are added only for field names not already present.
            Dim t As DataTable = If(dataSet.Tables.Contains(srcTable), dataSet.Tables(srcTable), dataSet.Tables.Add(srcTable))
            Dim intFields As Integer = ADODBRecordSet.Fields.Count
            For i As Integer = 0 To intFields - 1
                Dim strName As String = ADODBRecordSet.Fields(i).Name
                If Not t.Columns.Contains(strName) Then t.Columns.Add(strName, GetType(Object))
            Next
            Dim intRows As Integer = 0
            ' Reads from the current row onward and leaves the recordset at EOF. If it is already
            ' at EOF, only the columns are ensured and 0 is returned.
            Do While Not ADODBRecordSet.EOF
                Dim r As DataRow = t.NewRow()
                For i As Integer = 0 To intFields - 1
                    Dim v As Object = ADODBRecordSet.Fields(i).Value
                    ' A field value of Nothing becomes DBNull.
                    r(CStr(ADODBRecordSet.Fields(i).Name)) = If(v, DBNull.Value)
                Next
                t.Rows.Add(r)
                intRows += 1
                ADODBRecordSet.MoveNext()
            Loop
            Return intRows
        End Function

        Protected Overrides Function CreateRowUpdatedEvent(ByVal dataRow As DataRow, ByVal command As IDbCommand, ByVal statementType As StatementType, ByVal tableMapping As Common.DataTableMapping) As Common.RowUpdatedEventArgs
            ' Creating OleDb arguments here is what lets OnRowUpdated cast them.
            Return New OleDbRowUpdatedEventArgs(dataRow, command, statementType, tableMapping)
        End Function

        Protected Overrides Sub OnRowUpdated(ByVal value As Common.RowUpdatedEventArgs)
            RaiseEvent RowUpdated(Me, CType(value, OleDbRowUpdatedEventArgs))
        End Sub

        Protected Overrides Sub OnRowUpdating(ByVal value As Common.RowUpdatingEventArgs)
            ' Raised so that the command builder's handler, subscribed in SetRowUpdatingHandler,
            ' sees each row before it is sent.
            RaiseEvent RowUpdating(Me, value)
        End Sub
    End Class

    ''' <summary>
    ''' Builds the insert, update and delete commands of an adapter from its single-table select,
    ''' with "?" placeholders.
    ''' </summary>
    Public NotInheritable Class OleDbCommandBuilder
        Inherits Common.DbCommandBuilder

        Public Sub New()
        End Sub

        Public Sub New(ByVal adapter As OleDbDataAdapter)
            ' Setting DataAdapter makes the base builder call SetRowUpdatingHandler.
            DataAdapter = adapter
        End Sub

        Public Shadows Property DataAdapter As OleDbDataAdapter
            Get
                Return CType(MyBase.DataAdapter, OleDbDataAdapter)
            End Get
            Set(ByVal value As OleDbDataAdapter)
                MyBase.DataAdapter = value
            End Set
        End Property

        ''' <summary>
        ''' Left empty, so generated parameters keep the settings the base builder gives them.
        ''' </summary>
        Protected Overrides Sub ApplyParameterInfo(ByVal parameter As Common.DbParameter, ByVal datarow As DataRow, ByVal statementType As StatementType, ByVal whereClause As Boolean)
        End Sub

        ''' <summary>
        ''' Gives names such as "p1". They are not used for binding, because OleDbCommand binds by
        ''' position.
        ''' </summary>
        Protected Overrides Function GetParameterName(ByVal parameterOrdinal As Integer) As String
            Return "p" & parameterOrdinal
        End Function

        Protected Overrides Function GetParameterName(ByVal parameterName As String) As String
            Return parameterName
        End Function

        Protected Overrides Function GetParameterPlaceholder(ByVal parameterOrdinal As Integer) As String
            ' Always "?", matching positional binding. An update is built like "UPDATE t SET a = ?
            ' WHERE ((k = ?))".
            Return "?"
        End Function

        ''' <summary>
        ''' The base calls this with the new adapter, which equals MyBase.DataAdapter and gets the
        ''' handler, and with the old adapter, which loses it. The builder therefore listens to one
        ''' adapter at a time.
        ''' </summary>
        Protected Overrides Sub SetRowUpdatingHandler(ByVal adapter As Common.DbDataAdapter)
            Dim a As OleDbDataAdapter = CType(adapter, OleDbDataAdapter)
            If adapter Is MyBase.DataAdapter Then
                AddHandler a.RowUpdating, AddressOf OnAdapterRowUpdating
            Else
                RemoveHandler a.RowUpdating, AddressOf OnAdapterRowUpdating
            End If
        End Sub

        Private Sub OnAdapterRowUpdating(ByVal sender As Object, ByVal e As Common.RowUpdatingEventArgs)
            ' Hands the event to the base builder, which supplies the generated insert, update or
            ' delete command for the row.
            RowUpdatingHandler(e)
        End Sub
    End Class

End Namespace
