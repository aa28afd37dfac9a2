' Stand-in for System.Data.OleDb, which Mono does not implement: the OleDb classes that
' Genealogy names, compiled into it and handing their work on to Mono.Data.Sqlite. The SQL
' runs as it is written, its ? placeholders taking the parameters' values in order and
' @@IDENTITY read as the connection's last inserted row id. The connection opens the file of
' its Data Source (|DataDirectory| is the exe's folder unless the application domain names
' another) and makes the tables that the .sql file of the same name, beside the exe, creates.
Imports System.Collections
Imports System.Collections.Generic
Imports System.Data.Common
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    ''' <summary>The column types the commands name; SQLite takes the type from the value.</summary>
    Public Enum OleDbType
        [Boolean]
        DBDate
        [Integer]
        VarBinary
        VarWChar
    End Enum

    Public Class OleDbConnection
        Inherits DbConnection

        Private sqlite As SqliteConnection

        Public Overrides Property ConnectionString() As String = ""

        Public Overrides ReadOnly Property DataSource() As String
            Get
                Dim builder As New DbConnectionStringBuilder()
                builder.ConnectionString = ConnectionString
                Return CStr(builder("Data Source"))
            End Get
        End Property

        Public Overrides ReadOnly Property Database() As String
            Get
                Return ""
            End Get
        End Property

        Public Overrides ReadOnly Property ServerVersion() As String
            Get
                ' Reads SQLite's version; before Open this fails on the null field, whereas the
                ' real class throws InvalidOperationException for a closed connection.
                Return sqlite.ServerVersion
            End Get
        End Property

        Public Overrides ReadOnly Property State() As ConnectionState
            Get
                If sqlite Is Nothing Then Return ConnectionState.Closed
                Return sqlite.State
            End Get
        End Property

        Friend ReadOnly Property Connection() As SqliteConnection
            Get
                Return sqlite
            End Get
        End Property

        Public Overrides Sub Open()
            ' A second Open replaces the connection without closing the first, where the real
            ' class throws InvalidOperationException; keys other than Data Source are ignored.
            sqlite = New SqliteConnection("Data Source=" & DataSource)
            sqlite.Open()
            Dim schema As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory,
                IO.Path.ChangeExtension(IO.Path.GetFileName(DataSource), ".sql"))
            Using command As New SqliteCommand(IO.File.ReadAllText(schema), sqlite)
                command.ExecuteNonQuery()
            End Using
        End Sub

        Public Overrides Sub Close()
            If Not sqlite Is Nothing Then sqlite.Close()
        End Sub

        ''' <summary>
        ''' ChangeDatabase and transactions are refused here; the real class supports both.
        ''' </summary>
        Public Overrides Sub ChangeDatabase(ByVal databaseName As String)
            Throw New NotSupportedException()
        End Sub

        Protected Overrides Function BeginDbTransaction(ByVal isolationLevel As IsolationLevel) As DbTransaction
            Throw New NotSupportedException()
        End Function

        Protected Overrides Function CreateDbCommand() As DbCommand
            Return New OleDbCommand("", Me)
        End Function
    End Class

    Public Class OleDbCommand
        Inherits DbCommand

        Private ReadOnly commandParameters As New OleDbParameterCollection()

        Public Sub New()
        End Sub

        Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection)
            CommandText = cmdText
            Me.Connection = connection
        End Sub

        Public Overrides Property CommandText() As String = ""
        ''' <summary>
        ''' Stored but never used, and 0 by default, where the real command waits 30 seconds.
        ''' </summary>
        Public Overrides Property CommandTimeout() As Integer
        ''' <summary>
        ''' ToSqlite ignores this and runs the text as SQL, unlike the real command, which honours
        ''' StoredProcedure and TableDirect.
        ''' </summary>
        Public Overrides Property CommandType() As CommandType = CommandType.Text
        Public Overrides Property DesignTimeVisible() As Boolean
        Public Overrides Property UpdatedRowSource() As UpdateRowSource = UpdateRowSource.None
        Protected Overrides Property DbConnection() As DbConnection
        Protected Overrides Property DbTransaction() As DbTransaction

        Public Shadows ReadOnly Property Parameters() As OleDbParameterCollection
            Get
                Return commandParameters
            End Get
        End Property

        Protected Overrides ReadOnly Property DbParameterCollection() As DbParameterCollection
            Get
                Return commandParameters
            End Get
        End Property

        ''' <summary>
        ''' Empty here; the real command tries to cancel a running execution.
        ''' </summary>
        Public Overrides Sub Cancel()
        End Sub

        Public Overrides Sub Prepare()
        End Sub

        Protected Overrides Function CreateDbParameter() As DbParameter
            Return New OleDbParameter()
        End Function

        Public Overrides Function ExecuteNonQuery() As Integer
            Using command As SqliteCommand = ToSqlite()
                Return command.ExecuteNonQuery()
            End Using
        End Function

        Public Overrides Function ExecuteScalar() As Object
            Using command As SqliteCommand = ToSqlite()
                Return command.ExecuteScalar()
            End Using
        End Function

        Protected Overrides Function ExecuteDbDataReader(ByVal behavior As CommandBehavior) As DbDataReader
            Return ToSqlite().ExecuteReader(behavior)
        End Function

        ''' <summary>
        ''' The command as SQLite runs it: the n-th ? becomes @pn, bound to the n-th parameter's
        ''' value.
        ''' </summary>
        Private Function ToSqlite() As SqliteCommand
            Dim parts() As String = CommandText.Replace("@@IDENTITY", "last_insert_rowid()").Split("?"c)
            Dim command As New SqliteCommand(parts(0), CType(Connection, OleDbConnection).Connection)
            For i As Integer = 1 To parts.Length - 1
                command.CommandText &= "@p" & i & parts(i)
                ' Only Value is passed on; Direction, DbType and Size are dropped, so output
                ' parameters never receive values as they do in the real provider.
                command.Parameters.AddWithValue("@p" & i, commandParameters(i - 1).Value)
            Next
            Return command
        End Function
    End Class

    Public Class OleDbParameter
        Inherits DbParameter

        Public Sub New()
        End Sub

        ''' <summary>
        ''' dataType is ignored, so DbType stays Object, while the real constructor sets the
        ''' parameter's type from it.
        ''' </summary>
        Public Sub New(ByVal name As String, ByVal dataType As OleDbType, ByVal size As Integer, ByVal srcColumn As String)
            ParameterName = name
            Me.Size = size
            SourceColumn = srcColumn
        End Sub

        ''' <summary>
        ''' precision and scale are dropped here; the real parameter keeps them.
        ''' </summary>
        Public Sub New(ByVal parameterName As String, ByVal dbType As OleDbType, ByVal size As Integer,
            ByVal direction As ParameterDirection, ByVal isNullable As Boolean, ByVal precision As Byte,
            ByVal scale As Byte, ByVal srcColumn As String, ByVal srcVersion As DataRowVersion, ByVal value As Object)
            Me.New(parameterName, dbType, size, srcColumn)
            Me.Direction = direction
            Me.IsNullable = isNullable
            SourceVersion = srcVersion
            Me.Value = value
        End Sub

        Public Overrides Property DbType() As DbType = DbType.Object
        Public Overrides Property Direction() As ParameterDirection = ParameterDirection.Input
        Public Overrides Property IsNullable() As Boolean
        Public Overrides Property ParameterName() As String = ""
        Public Overrides Property Size() As Integer
        Public Overrides Property SourceColumn() As String = ""
        Public Overrides Property SourceColumnNullMapping() As Boolean
        Public Overrides Property SourceVersion() As DataRowVersion = DataRowVersion.Current
        Public Overrides Property Value() As Object

        Public Overrides Sub ResetDbType()
            DbType = DbType.Object
        End Sub
    End Class

    Public Class OleDbParameterCollection
        Inherits DbParameterCollection

        Private ReadOnly items As New List(Of OleDbParameter)()

        Public Overloads Function Add(ByVal parameterName As String, ByVal value As Object) As OleDbParameter
            Dim parameter As New OleDbParameter()
            parameter.ParameterName = parameterName
            parameter.Value = value
            items.Add(parameter)
            Return parameter
        End Function

        Public Overrides Function Add(ByVal value As Object) As Integer
            items.Add(CType(value, OleDbParameter))
            Return items.Count - 1
        End Function

        Public Overrides Sub AddRange(ByVal values As Array)
            For Each value As OleDbParameter In values
                items.Add(value)
            Next
        End Sub

        Public Overrides Sub Clear()
            items.Clear()
        End Sub

        Public Overrides Function Contains(ByVal value As Object) As Boolean
            Return IndexOf(value) >= 0
        End Function

        Public Overrides Function Contains(ByVal value As String) As Boolean
            Return IndexOf(value) >= 0
        End Function

        Public Overrides Sub CopyTo(ByVal array As Array, ByVal index As Integer)
            CType(items, ICollection).CopyTo(array, index)
        End Sub

        Public Overrides ReadOnly Property Count() As Integer
            Get
                Return items.Count
            End Get
        End Property

        Public Overrides ReadOnly Property SyncRoot() As Object
            Get
                Return items
            End Get
        End Property

        Public Overrides Function GetEnumerator() As IEnumerator
            Return items.GetEnumerator()
        End Function

        Protected Overrides Function GetParameter(ByVal index As Integer) As DbParameter
            Return items(index)
        End Function

        Protected Overrides Function GetParameter(ByVal parameterName As String) As DbParameter
            ' A name not in the collection gives -1 and so ArgumentOutOfRangeException, where the
            ' real collection throws IndexOutOfRangeException.
            Return items(IndexOf(parameterName))
        End Function

        Public Overrides Function IndexOf(ByVal value As Object) As Integer
            Return items.IndexOf(TryCast(value, OleDbParameter))
        End Function

        Public Overrides Function IndexOf(ByVal parameterName As String) As Integer
            Return items.FindIndex(Function(p) p.ParameterName = parameterName)
        End Function

        Public Overrides Sub Insert(ByVal index As Integer, ByVal value As Object)
            items.Insert(index, CType(value, OleDbParameter))
        End Sub

        Public Overrides Sub Remove(ByVal value As Object)
            items.Remove(CType(value, OleDbParameter))
        End Sub

        Public Overrides Sub RemoveAt(ByVal index As Integer)
            items.RemoveAt(index)
        End Sub

        Public Overrides Sub RemoveAt(ByVal parameterName As String)
            items.RemoveAt(IndexOf(parameterName))
        End Sub

        Protected Overrides Sub SetParameter(ByVal index As Integer, ByVal value As DbParameter)
            items(index) = CType(value, OleDbParameter)
        End Sub

        Protected Overrides Sub SetParameter(ByVal parameterName As String, ByVal value As DbParameter)
            items(IndexOf(parameterName)) = CType(value, OleDbParameter)
        End Sub
    End Class

    ''' <summary>
    ''' Fills and updates through the base adapter, which binds the rows' values to the commands'
    ''' parameters; tells of each updated row by RowUpdated.
    ''' </summary>
    Public Class OleDbDataAdapter
        Inherits DbDataAdapter

        Public Event RowUpdated As OleDbRowUpdatedEventHandler

        ''' <summary>
        ''' Only InsertCommand is retyped; the other three keep DbDataAdapter's DbCommand type,
        ''' while the real adapter retypes all four.
        ''' </summary>
        Public Shadows Property InsertCommand() As OleDbCommand
            Get
                Return CType(MyBase.InsertCommand, OleDbCommand)
            End Get
            Set(ByVal value As OleDbCommand)
                MyBase.InsertCommand = value
            End Set
        End Property

        Protected Overrides Function CreateRowUpdatedEvent(ByVal dataRow As DataRow, ByVal command As IDbCommand,
            ByVal statementType As StatementType, ByVal tableMapping As DataTableMapping) As RowUpdatedEventArgs
            Return New OleDbRowUpdatedEventArgs(dataRow, command, statementType, tableMapping)
        End Function

        Protected Overrides Sub OnRowUpdated(ByVal value As RowUpdatedEventArgs)
            RaiseEvent RowUpdated(Me, CType(value, OleDbRowUpdatedEventArgs))
        End Sub
    End Class

    Public Delegate Sub OleDbRowUpdatedEventHandler(ByVal sender As Object, ByVal e As OleDbRowUpdatedEventArgs)

    Public Class OleDbRowUpdatedEventArgs
        Inherits RowUpdatedEventArgs

        Public Sub New(ByVal dataRow As DataRow, ByVal command As IDbCommand, ByVal statementType As StatementType,
            ByVal tableMapping As DataTableMapping)
            MyBase.New(dataRow, command, statementType, tableMapping)
        End Sub
    End Class

End Namespace
