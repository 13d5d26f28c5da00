' SQL Server stand-in: a connection that takes a SQL Server connection string and opens PostgreSQL.
Imports System.Data
Imports System.Data.Common
Imports Npgsql

''' <summary>
''' Unlike SqlConnection, it keeps the SQL Server connection string only so it can return it, and
''' opens an NpgsqlConnection built from the keywords it maps. Any other keyword, Integrated
''' Security for one, is ignored, where SqlConnection would apply it or reject an unknown one.
''' </summary>
Public Class StandInConnection
    Inherits DbConnection

    Friend ReadOnly Inner As New NpgsqlConnection()
    Private strConnectionString As String = ""

    ''' <summary>SQL Server keywords (Data Source, Initial Catalog, User ID, Password, Connect Timeout) become Npgsql ones.</summary>
    Public Overrides Property ConnectionString As String
        Get
            Return strConnectionString
        End Get
        Set(ByVal Value As String)
            strConnectionString = Value
            Dim objSqlServer As New DbConnectionStringBuilder() With {.ConnectionString = Value}
            Dim objPostgres As New NpgsqlConnectionStringBuilder()
            For Each strKey As String In objSqlServer.Keys
                Dim strValue As String = CStr(objSqlServer(strKey))
                Select Case strKey.ToLowerInvariant()
                    Case "data source", "server"
                        objPostgres.Host = strValue.Split(","c)(0)
                        If strValue.Contains(",") Then objPostgres.Port = CInt(strValue.Split(","c)(1))
                    Case "initial catalog", "database"
                        objPostgres.Database = strValue
                    Case "user id"
                        objPostgres.Username = strValue
                    Case "password"
                        objPostgres.Password = strValue
                    Case "connect timeout"
                        objPostgres.Timeout = CInt(strValue)
                End Select
            Next
            Inner.ConnectionString = objPostgres.ConnectionString
        End Set
    End Property

    Public Overrides ReadOnly Property Database As String
        Get
            Return Inner.Database
        End Get
    End Property

    Public Overrides ReadOnly Property DataSource As String
        Get
            Return Inner.DataSource
        End Get
    End Property

    Public Overrides ReadOnly Property ServerVersion As String
        Get
            Return Inner.ServerVersion
        End Get
    End Property

    Public Overrides ReadOnly Property State As ConnectionState
        Get
            Return Inner.State
        End Get
    End Property

    Public Overrides Sub ChangeDatabase(ByVal databaseName As String)
        Inner.ChangeDatabase(databaseName)
    End Sub

    Public Overrides Sub Open()
        Inner.Open()
    End Sub

    Public Overrides Sub Close()
        Inner.Close()
    End Sub

    Protected Overrides Function BeginDbTransaction(ByVal isolationLevel As IsolationLevel) As DbTransaction
        Return Inner.BeginTransaction(isolationLevel)
    End Function

    Protected Overrides Function CreateDbCommand() As DbCommand
        Return New StandInCommand() With {.Connection = Me}
    End Function

End Class
