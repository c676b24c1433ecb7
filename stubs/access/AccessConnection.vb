Imports System.Data
Imports System.Data.Common
Imports Mono.Data.Sqlite

' Stand-in for the Access database engine (the OleDb connection with
' "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=<file>"), which this machine can't have: the
' .accdb and .mdb files are SQLite files, and the commands take the Access SQL the program sends.
Public Class AccessConnection
    Inherits DbConnection
    Private ReadOnly sqlite As SqliteConnection

    ''' <summary>Takes the Access connection string; its Data Source names the file.</summary>
    Public Sub New(ByVal connectionString As String)
        Dim file As String = connectionString.Split(";"c).First(Function(p) p.Trim().StartsWith("Data Source=", StringComparison.OrdinalIgnoreCase)).Split("="c)(1)
        ' OleDbConnection fails only on Open when the file is missing; this stub throws
        ' FileNotFoundException as soon as it is constructed.
        If Not IO.File.Exists(file) Then Throw New IO.FileNotFoundException("Не удается найти файл базы данных.", file)
        sqlite = New SqliteConnection("Data Source=" & file)
    End Sub

    Public Overrides Property ConnectionString As String
        Get
            ' OleDbConnection gives back the Access string it was given; this returns the SQLite
            ' connection string built from Data Source.
            Return sqlite.ConnectionString
        End Get
        Set(ByVal value As String)
            sqlite.ConnectionString = value
        End Set
    End Property

    Public Overrides ReadOnly Property Database As String
        Get
            Return sqlite.Database
        End Get
    End Property

    Public Overrides ReadOnly Property DataSource As String
        Get
            Return sqlite.DataSource
        End Get
    End Property

    Public Overrides ReadOnly Property ServerVersion As String
        Get
            ' Reports the SQLite version, not a version of the Access engine.
            Return sqlite.ServerVersion
        End Get
    End Property

    Public Overrides ReadOnly Property State As ConnectionState
        Get
            Return sqlite.State
        End Get
    End Property

    Public Overrides Sub ChangeDatabase(ByVal databaseName As String)
        sqlite.ChangeDatabase(databaseName)
    End Sub

    Public Overrides Sub Close()
        sqlite.Close()
    End Sub

    Public Overrides Sub Open()
        sqlite.Open()
    End Sub

    Protected Overrides Function BeginDbTransaction(ByVal isolationLevel As IsolationLevel) As DbTransaction
        Return sqlite.BeginTransaction(isolationLevel)
    End Function

    Protected Overrides Function CreateDbCommand() As DbCommand
        Return New AccessCommand(sqlite.CreateCommand())
    End Function

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then sqlite.Dispose()
        MyBase.Dispose(disposing)
    End Sub
End Class

''' <summary>A command in Access SQL: "DELETE * FROM" and double-quoted literals are read as Access reads them.</summary>
Public Class AccessCommand
    Inherits DbCommand
    Private ReadOnly command As SqliteCommand

    Public Sub New(ByVal command As SqliteCommand)
        Me.command = command
    End Sub

    ''' <summary>The statement in SQLite's words: DELETE * FROM is DELETE FROM, "text" is 'text'.</summary>
    Public Shared Function Translate(ByVal sql As String) As String
        Dim translated As New System.Text.StringBuilder()
        Dim quote As Char = Nothing
        For Each c As Char In System.Text.RegularExpressions.Regex.Replace(sql, "^\s*DELETE\s+\*\s+FROM\b", "DELETE FROM", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            If quote = Nothing AndAlso (c = """"c OrElse c = "'"c) Then
                quote = c
                translated.Append("'"c)
            ElseIf c = quote Then
                quote = Nothing
                translated.Append("'"c)
            ElseIf quote = """"c AndAlso c = "'"c Then
                translated.Append("''")
            Else
                translated.Append(c)
            End If
        Next
        Return translated.ToString()
    End Function

    Public Overrides Property CommandText As String
        Get
            Return command.CommandText
        End Get
        Set(ByVal value As String)
            command.CommandText = Translate(value)
        End Set
    End Property

    Public Overrides Property CommandTimeout As Integer
        Get
            Return command.CommandTimeout
        End Get
        Set(ByVal value As Integer)
            command.CommandTimeout = value
        End Set
    End Property

    Public Overrides Property CommandType As CommandType
        Get
            Return command.CommandType
        End Get
        Set(ByVal value As CommandType)
            command.CommandType = value
        End Set
    End Property

    Public Overrides Property DesignTimeVisible As Boolean

    Public Overrides Property UpdatedRowSource As UpdateRowSource
        Get
            Return command.UpdatedRowSource
        End Get
        Set(ByVal value As UpdateRowSource)
            command.UpdatedRowSource = value
        End Set
    End Property

    Protected Overrides Property DbConnection As DbConnection
        Get
            Return command.Connection
        End Get
        Set(ByVal value As DbConnection)
            command.Connection = CType(value, SqliteConnection)
        End Set
    End Property

    Protected Overrides ReadOnly Property DbParameterCollection As DbParameterCollection
        Get
            Return command.Parameters
        End Get
    End Property

    Protected Overrides Property DbTransaction As DbTransaction
        Get
            Return command.Transaction
        End Get
        Set(ByVal value As DbTransaction)
            command.Transaction = CType(value, SqliteTransaction)
        End Set
    End Property

    Public Overrides Sub Cancel()
        command.Cancel()
    End Sub

    Public Overrides Sub Prepare()
        command.Prepare()
    End Sub

    Protected Overrides Function CreateDbParameter() As DbParameter
        Return command.CreateParameter()
    End Function

    Protected Overrides Function ExecuteDbDataReader(ByVal behavior As CommandBehavior) As DbDataReader
        Return command.ExecuteReader(behavior)
    End Function

    Public Overrides Function ExecuteNonQuery() As Integer
        Return command.ExecuteNonQuery()
    End Function

    Public Overrides Function ExecuteScalar() As Object
        Return command.ExecuteScalar()
    End Function
End Class
