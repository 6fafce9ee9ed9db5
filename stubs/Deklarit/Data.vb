' Stand-in for the data-layer runtime's store and connection (Deklarit.Data): it hands the SQL to
' a SQLite database file through Microsoft.Data.Sqlite, which stands in for SQL Server here.

Imports System.Data.Common
Imports Microsoft.Data.Sqlite

Namespace Deklarit.Data

    Public Class SqlServer2005Handler
    End Class

    ''' <summary>One per adapter or reader. A disposed store opens a new connection on its next call.</summary>
    Public Class DataStore
        Implements IDisposable

        Private ReadOnly connectionString As String
        Private own As ReadWriteConnection

        Shared Sub New()
            If Not DbProviderFactories.GetProviderInvariantNames().Contains("System.Data.SqlClient") Then DbProviderFactories.RegisterFactory("System.Data.SqlClient", SqliteFactory.Instance)
        End Sub

        Public Sub New(handler As SqlServer2005Handler, providerName As String, connectionString As String, transactionSlotName As String)
            Me.connectionString = New SqliteConnectionStringBuilder(connectionString) With {.ForeignKeys = True}.ToString()
        End Sub

        Public ReadOnly Property Db As New Db

        Public Function GetDbParameter(name As String, type As DbType, Optional size As Integer = 0) As DbParameter
            Dim p = DbProviderFactories.GetFactory("System.Data.SqlClient").CreateParameter()
            p.ParameterName = name
            p.DbType = type
            If size > 0 Then p.Size = size
            Return p
        End Function

        ''' <summary>Joins the given transaction's connection when it is still open, else uses the store's own.</summary>
        Public Function GetReadWriteConnection(transaction As IDbTransaction) As ReadWriteConnection
            If transaction IsNot Nothing AndAlso transaction.Connection IsNot Nothing Then Return New ReadWriteConnection(transaction.Connection, transaction)
            If own Is Nothing Then own = New ReadWriteConnection(New SqliteConnection(connectionString), Nothing)
            Return own
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            If own IsNot Nothing Then own.Close()
            own = Nothing
        End Sub

    End Class

    ''' <summary>Column readers: a NULL gives the type's default value and sets isNull.</summary>
    Public Class Db

        Public Function GetInt64(reader As IDataReader, ordinal As Integer, Optional ByRef isNull As Boolean = False) As Long
            isNull = reader.IsDBNull(ordinal)
            Return If(isNull, 0, reader.GetInt64(ordinal))
        End Function

        Public Function GetInt32(reader As IDataReader, ordinal As Integer, Optional ByRef isNull As Boolean = False) As Integer
            isNull = reader.IsDBNull(ordinal)
            Return If(isNull, 0, reader.GetInt32(ordinal))
        End Function

        Public Function GetString(reader As IDataReader, ordinal As Integer, Optional ByRef isNull As Boolean = False) As String
            isNull = reader.IsDBNull(ordinal)
            Return If(isNull, Nothing, reader.GetString(ordinal))
        End Function

        Public Function GetDateTime(reader As IDataReader, ordinal As Integer, Optional ByRef isNull As Boolean = False) As Date
            isNull = reader.IsDBNull(ordinal)
            Return If(isNull, Nothing, reader.GetDateTime(ordinal))
        End Function

        Public Function GetBoolean(reader As IDataReader, ordinal As Integer, Optional ByRef isNull As Boolean = False) As Boolean
            isNull = reader.IsDBNull(ordinal)
            Return Not isNull AndAlso reader.GetBoolean(ordinal)
        End Function

        Public Function GetDecimal(reader As IDataReader, ordinal As Integer, Optional ByRef isNull As Boolean = False) As Decimal
            isNull = reader.IsDBNull(ordinal)
            Return If(isNull, 0, reader.GetDecimal(ordinal))
        End Function

    End Class

    Public Class Connection

        Friend ReadOnly Db As IDbConnection
        Friend ReadOnly Outer As IDbTransaction
        Friend Local As IDbTransaction

        Friend Sub New(db As IDbConnection, outer As IDbTransaction)
            Me.Db = db
            Me.Outer = outer
        End Sub

        ''' <summary>Opens the connection if it is closed and gives the transaction a command must run in.</summary>
        Friend Function Current() As IDbTransaction
            If Db.State <> ConnectionState.Open Then Db.Open()
            Return If(Local, Outer)
        End Function

        ''' <summary>Leaves a joined transaction's connection open; closing rolls back an uncommitted own transaction.</summary>
        Public Sub Close()
            If Outer Is Nothing Then Db.Close()
            Local = Nothing
        End Sub

    End Class

    ''' <summary>Caches its commands by SQL text. Inside a joined transaction its own Begin/Commit/Rollback do nothing.</summary>
    Public Class ReadWriteConnection
        Inherits Connection

        Private ReadOnly commands As New Dictionary(Of String, ReadWriteCommand)

        Friend Sub New(db As IDbConnection, outer As IDbTransaction)
            MyBase.New(db, outer)
        End Sub

        Public Function GetCommand(sql As String, prepared As Boolean) As ReadWriteCommand
            Dim cmd As ReadWriteCommand = Nothing
            If Not commands.TryGetValue(sql, cmd) Then cmd = New ReadWriteCommand(Me, sql) : commands(sql) = cmd
            Return cmd
        End Function

        Public Function BeginTransaction(Optional level As IsolationLevel = IsolationLevel.Unspecified) As IDbTransaction
            If Outer Is Nothing AndAlso Current() Is Nothing Then Local = Db.BeginTransaction(level)
            Return If(Local, Outer)
        End Function

        Public Sub Commit()
            If Local IsNot Nothing Then Local.Commit() : Local = Nothing
        End Sub

        Public Sub Rollback()
            If Local IsNot Nothing Then Local.Rollback() : Local = Nothing
        End Sub

    End Class

End Namespace
