' Replacement for SQL Server Compact's ADO.NET provider (System.Data.SqlServerCe), whose engine
' runs on Windows only. Each call is handed on to SQLite through Mono.Data.Sqlite, so the compact
' database file is an SQLite database. Only the members that the program calls are here.
Imports System.Data
Imports System.Data.Common
Imports Mono.Data.Sqlite

''' <summary>
''' Each wrapper keeps the SQLite object it forwards to, and commands and adapters reach SQLite
''' through those fields.
''' </summary>
Public Class SqlCeConnection
    Friend ReadOnly Connection As New SqliteConnection
    Private _connectionString As String = ""

    ''' <summary>
    ''' SQL Server Compact names its file with "Data Source" or "DataSource"; SQLite reads only the
    ''' first. As with SQL Server Compact, opening a file that is not there fails.
    ''' </summary>
    Public Property ConnectionString() As String
        Get
            Return _connectionString
        End Get
        Set(ByVal value As String)
            _connectionString = value
            Dim given As New DbConnectionStringBuilder With {.ConnectionString = value}
            Dim file As Object = Nothing
            If Not given.TryGetValue("Data Source", file) Then given.TryGetValue("DataSource", file)
            Dim sqlite As New SqliteConnectionStringBuilder With {.DataSource = CStr(file), .FailIfMissing = True}
            Connection.ConnectionString = sqlite.ConnectionString
        End Set
    End Property

    Public ReadOnly Property State() As ConnectionState
        Get
            Return Connection.State
        End Get
    End Property

    Public Sub Open()
        Connection.Open()
    End Sub

    Public Sub Close()
        Connection.Close()
    End Sub

    Public Function BeginTransaction() As SqlCeTransaction
        Return New SqlCeTransaction(Connection.BeginTransaction())
    End Function
End Class

Public Class SqlCeTransaction
    Friend ReadOnly Transaction As SqliteTransaction

    Friend Sub New(ByVal transaction As SqliteTransaction)
        Me.Transaction = transaction
    End Sub

    Public Sub Commit()
        Transaction.Commit()
    End Sub

    Public Sub Rollback()
        Transaction.Rollback()
    End Sub
End Class

Public Class SqlCeCommand
    Implements IDisposable

    Friend ReadOnly Command As New SqliteCommand
    Private _connection As SqlCeConnection

    Public Sub New(ByVal commandText As String)
        Command.CommandText = commandText
    End Sub

    Public Property CommandText() As String
        Get
            Return Command.CommandText
        End Get
        Set(ByVal value As String)
            Command.CommandText = value
        End Set
    End Property

    ''' <summary>
    ''' Assigning Nothing throws here because value.Connection is read, while SQL Server Compact's
    ''' command accepts a null connection.
    ''' </summary>
    Public Property Connection() As SqlCeConnection
        Get
            Return _connection
        End Get
        Set(ByVal value As SqlCeConnection)
            _connection = value
            Command.Connection = value.Connection
        End Set
    End Property

    ''' <summary>
    ''' This property can only be set here, while the provider's Transaction property can also be
    ''' read.
    ''' </summary>
    Public WriteOnly Property Transaction() As SqlCeTransaction
        Set(ByVal value As SqlCeTransaction)
            Command.Transaction = value.Transaction
        End Set
    End Property

    Public ReadOnly Property Parameters() As SqlCeParameterCollection
        Get
            Return New SqlCeParameterCollection(Command.Parameters)
        End Get
    End Property

    Public Function ExecuteNonQuery() As Integer
        Return Command.ExecuteNonQuery()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Command.Dispose()
    End Sub
End Class

Public Class SqlCeParameterCollection
    Private ReadOnly _parameters As SqliteParameterCollection

    Friend Sub New(ByVal parameters As SqliteParameterCollection)
        _parameters = parameters
    End Sub

    Public Sub AddWithValue(ByVal parameterName As String, ByVal value As Object)
        _parameters.AddWithValue(parameterName, value)
    End Sub
End Class

Public Class SqlCeDataAdapter
    Implements IDisposable

    Private ReadOnly _adapter As SqliteDataAdapter

    Public Sub New(ByVal selectCommand As SqlCeCommand)
        _adapter = New SqliteDataAdapter(selectCommand.Command)
    End Sub

    Public Function Fill(ByVal dataSet As DataSet, ByVal srcTable As String) As Integer
        Return _adapter.Fill(dataSet, srcTable)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        _adapter.Dispose()
    End Sub
End Class
