' Stand-in for the OleDb provider over the Access (Jet) engine, which Mono does not have. It keeps the
' names of System.Data.OleDb and only the members the program calls, and hands the work to SQLite
' through Mono.Data.Sqlite. Compiled into ShortCut, these classes are bound over System.Data's.
Imports System.Collections.Generic
Imports System.Data.Common
Imports System.IO
Imports System.Reflection
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Enum OleDbType
        [Integer] = 3
    End Enum

    Public Class OleDbConnection
        Implements IDisposable
        Friend Inner As SqliteConnection
        Private ReadOnly commands As New List(Of SqliteCommand)

        ''' <summary>
        ''' Opens the file named by the connection string's Data Source, its \ taken as the path
        ''' separator. A file that is not there fails to open, as with Jet.
        ''' </summary>
        Public Sub New(ByVal connectionString As String)
            Dim builder As New DbConnectionStringBuilder()
            builder.ConnectionString = connectionString
            Dim file As String = CStr(builder("Data Source")).Replace("\"c, Path.DirectorySeparatorChar)
            Inner = New SqliteConnection("Data Source=" & file & ";FailIfMissing=True;Journal Mode=Wal")
        End Sub

        ''' <summary>
        ''' Foreign keys are enforced on every opening, as the schema's cascades need.
        ''' </summary>
        Public Sub Open()
            Inner.Open()
            Using pragma As New SqliteCommand("PRAGMA foreign_keys=ON", Inner)
                pragma.ExecuteNonQuery()
            End Using
        End Sub

        ''' <summary>
        ''' Mono.Data.Sqlite frees a connection twice, and crashes, when a statement outlives the
        ''' connection it was prepared on. So every command lets go of its statements once it has
        ''' run, and again before its connection closes.
        ''' </summary>
        Friend Sub Track(ByVal command As SqliteCommand)
            If Not commands.Contains(command) Then commands.Add(command)
        End Sub

        Friend Shared Sub Release(ByVal command As SqliteCommand)
            GetType(SqliteCommand).GetMethod("ClearCommands", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(command, Nothing)
        End Sub

        ''' <summary>
        ''' Does the work on the open connection, opening and closing it around the work when it is
        ''' closed, as an adapter does.
        ''' </summary>
        Friend Function Run(Of T)(ByVal work As Func(Of T)) As T
            Dim wasClosed As Boolean = Inner.State = ConnectionState.Closed
            If wasClosed Then Open()
            Try
                Return work()
            Finally
                If wasClosed Then Close() Else ReleaseAll()
            End Try
        End Function

        Private Sub ReleaseAll()
            For Each command As SqliteCommand In commands
                Release(command)
            Next
        End Sub

        Public Sub Close()
            ReleaseAll()
            Inner.Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
            Inner.Dispose()
        End Sub
    End Class

    Public Class OleDbParameter
        Friend Inner As New SqliteParameter()

        ''' <summary>
        ''' The name is not kept: parameters fill the ? marks by position, as with OleDb.
        ''' </summary>
        Public Sub New(ByVal name As String, ByVal value As Object)
            Inner.Value = value
        End Sub

        Public Property Value() As Object
            Get
                Return Inner.Value
            End Get
            Set(ByVal v As Object)
                Inner.Value = v
            End Set
        End Property
    End Class

    Public Class OleDbParameterCollection
        Private ReadOnly command As SqliteCommand

        Friend Sub New(ByVal command As SqliteCommand)
            Me.command = command
        End Sub

        Public Function Add(ByVal parameter As OleDbParameter) As OleDbParameter
            command.Parameters.Add(parameter.Inner)
            Return parameter
        End Function

        Public Function Add(ByVal name As String, ByVal type As OleDbType) As OleDbParameter
            Return Add(New OleDbParameter(name, Nothing))
        End Function

        Public Function AddWithValue(ByVal name As String, ByVal value As Object) As OleDbParameter
            Return Add(New OleDbParameter(name, value))
        End Function
    End Class

    Public Class OleDbCommand
        Friend Inner As SqliteCommand
        Friend Connection As OleDbConnection
        Public ReadOnly Parameters As OleDbParameterCollection

        Public Sub New(ByVal sql As String, ByVal connection As OleDbConnection)
            Inner = New SqliteCommand(sql, connection.Inner)
            Me.Connection = connection
            connection.Track(Inner)
            Parameters = New OleDbParameterCollection(Inner)
        End Sub

        ''' <summary>
        ''' The command for one that SQLite's adapter made.
        ''' </summary>
        Friend Sub New(ByVal connection As OleDbConnection, ByVal inner As SqliteCommand)
            Me.Inner = inner
            Me.Connection = connection
            connection.Track(inner)
            Parameters = New OleDbParameterCollection(inner)
        End Sub

        Public Function ExecuteScalar() As Object
            Try
                Return Inner.ExecuteScalar()
            Finally
                OleDbConnection.Release(Inner)
            End Try
        End Function

        Public Function ExecuteNonQuery() As Integer
            Try
                Return Inner.ExecuteNonQuery()
            Finally
                OleDbConnection.Release(Inner)
            End Try
        End Function

        Public Function ExecuteReader() As OleDbDataReader
            Return New OleDbDataReader(Inner.ExecuteReader(), Inner)
        End Function
    End Class

    Public Class OleDbDataReader
        Private ReadOnly reader As SqliteDataReader
        Private ReadOnly command As SqliteCommand

        Friend Sub New(ByVal reader As SqliteDataReader, ByVal command As SqliteCommand)
            Me.reader = reader
            Me.command = command
        End Sub

        Public Function Read() As Boolean
            Return reader.Read()
        End Function

        Public ReadOnly Property HasRows() As Boolean
            Get
                Return reader.HasRows
            End Get
        End Property

        Public Function IsDBNull(ByVal i As Integer) As Boolean
            Return reader.IsDBNull(i)
        End Function

        Public Function GetString(ByVal i As Integer) As String
            Return reader.GetString(i)
        End Function

        Public Function GetInt32(ByVal i As Integer) As Integer
            Return CInt(reader.GetValue(i))
        End Function

        Default Public ReadOnly Property Item(ByVal i As Integer) As Object
            Get
                Return reader.GetValue(i)
            End Get
        End Property

        Public Sub Close()
            reader.Close()
            OleDbConnection.Release(command)
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Friend Inner As SqliteDataAdapter
        Friend Connection As OleDbConnection

        Public Sub New(ByVal selectCommand As OleDbCommand)
            Inner = New SqliteDataAdapter(selectCommand.Inner)
            Connection = selectCommand.Connection
        End Sub

        Public Property UpdateCommand() As OleDbCommand
            Get
                Return New OleDbCommand(Connection, Inner.UpdateCommand)
            End Get
            Set(ByVal command As OleDbCommand)
                Inner.UpdateCommand = command.Inner
            End Set
        End Property

        Public Function Fill(ByVal dataSet As DataSet, ByVal tableName As String) As Integer
            Return Connection.Run(Function() Inner.Fill(dataSet, tableName))
        End Function

        Public Function Fill(ByVal table As DataTable) As Integer
            Return Connection.Run(Function() Inner.Fill(table))
        End Function

        ''' <summary>
        ''' While a command builder is attached, added and deleted rows are inserted and deleted too.
        ''' </summary>
        Public Function Update(ByVal table As DataTable) As Integer
            Return Connection.Run(Function() Inner.Update(table))
        End Function
    End Class

    ''' <summary>
    ''' The commands it makes for the adapter (update, insert, delete) are made at once, so that
    ''' their connection lets go of their statements too.
    ''' </summary>
    Public Class OleDbCommandBuilder
        Private ReadOnly builder As SqliteCommandBuilder
        Private ReadOnly connection As OleDbConnection

        Public Sub New(ByVal adapter As OleDbDataAdapter)
            builder = New SqliteCommandBuilder(adapter.Inner)
            connection = adapter.Connection
        End Sub

        Public Function GetUpdateCommand() As OleDbCommand
            Return connection.Run(Function()
                                      connection.Track(builder.GetInsertCommand())
                                      connection.Track(builder.GetDeleteCommand())
                                      Return New OleDbCommand(connection, builder.GetUpdateCommand())
                                  End Function)
        End Function
    End Class

End Namespace
