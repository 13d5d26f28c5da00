' SQL Server stand-in: a command that turns the T-SQL forms PostgreSQL lacks into its own and runs
' them through Npgsql.
Imports System.Data
Imports System.Data.Common
Imports System.Text.RegularExpressions
Imports Npgsql

''' <summary>
''' Wraps an NpgsqlCommand that holds the connection, parameters, transaction, timeout and command
''' type. Each Execute call sets the inner command's text to Translate(CommandText), so a rewritten
''' statement is run, unlike SqlCommand, which sends its text as written. Parameters are
''' NpgsqlParameter objects rather than SqlParameter ones.
''' </summary>
Public Class StandInCommand
    Inherits DbCommand

    Private ReadOnly objInner As New NpgsqlCommand()
    Private objConnection As StandInConnection

    Public Overrides Property CommandText As String

    Public Overrides Property CommandTimeout As Integer
        Get
            Return objInner.CommandTimeout
        End Get
        Set(ByVal Value As Integer)
            objInner.CommandTimeout = Value
        End Set
    End Property

    Public Overrides Property CommandType As CommandType
        Get
            Return objInner.CommandType
        End Get
        Set(ByVal Value As CommandType)
            objInner.CommandType = Value
        End Set
    End Property

    Public Overrides Property DesignTimeVisible As Boolean

    Public Overrides Property UpdatedRowSource As UpdateRowSource

    Protected Overrides Property DbConnection As DbConnection
        Get
            Return objConnection
        End Get
        Set(ByVal Value As DbConnection)
            objConnection = CType(Value, StandInConnection)
            objInner.Connection = If(objConnection Is Nothing, Nothing, objConnection.Inner)
        End Set
    End Property

    Protected Overrides ReadOnly Property DbParameterCollection As DbParameterCollection
        Get
            Return objInner.Parameters
        End Get
    End Property

    Protected Overrides Property DbTransaction As DbTransaction
        Get
            Return objInner.Transaction
        End Get
        Set(ByVal Value As DbTransaction)
            objInner.Transaction = CType(Value, NpgsqlTransaction)
        End Set
    End Property

    Public Overrides Sub Cancel()
        objInner.Cancel()
    End Sub

    ''' <summary>
    ''' This does nothing, whereas SqlCommand.Prepare makes a prepared version of the command on the
    ''' server.
    ''' </summary>
    Public Overrides Sub Prepare()
    End Sub

    Protected Overrides Function CreateDbParameter() As DbParameter
        Return New NpgsqlParameter()
    End Function

    Public Overrides Function ExecuteNonQuery() As Integer
        objInner.CommandText = Translate(CommandText)
        Return objInner.ExecuteNonQuery()
    End Function

    Public Overrides Function ExecuteScalar() As Object
        objInner.CommandText = Translate(CommandText)
        Return objInner.ExecuteScalar()
    End Function

    Protected Overrides Function ExecuteDbDataReader(ByVal behavior As CommandBehavior) As DbDataReader
        objInner.CommandText = Translate(CommandText)
        Return New StandInDataReader(objInner.ExecuteReader(behavior))
    End Function

    ''' <summary>
    ''' Turns each "SELECT TOP n" and "SELECT TOP (n)" into a LIMIT n at the end of its own query: at the
    ''' closing parenthesis of the subquery it stands in, or at the end of the statement. LIKE becomes
    ''' ILIKE, as SQL Server compares text without regard to case.
    ''' </summary>
    Public Shared Function Translate(ByVal strSql As String) As String
        strSql = Regex.Replace(strSql, "\bLIKE\b", "ILIKE", RegexOptions.IgnoreCase)
        Dim objTop As New Regex("\bSELECT\s+TOP\s*(\(\s*(\d+)\s*\)|(\d+))\s*", RegexOptions.IgnoreCase)
        Dim objMatch As Match = objTop.Match(strSql)
        Do While objMatch.Success
            Dim strLimit As String = objMatch.Groups(2).Value & objMatch.Groups(3).Value
            strSql = strSql.Substring(0, objMatch.Index) & "SELECT " & strSql.Substring(objMatch.Index + objMatch.Length)
            Dim intEnd As Integer = objMatch.Index
            Dim intDepth As Integer = 0
            Dim bolQuoted As Boolean = False
            Do While intEnd < strSql.Length
                Dim chrSql As Char = strSql(intEnd)
                If chrSql = "'"c Then bolQuoted = Not bolQuoted
                If Not bolQuoted And chrSql = "("c Then intDepth += 1
                If Not bolQuoted And chrSql = ")"c Then intDepth -= 1
                If intDepth < 0 Then Exit Do
                intEnd += 1
            Loop
            strSql = strSql.Substring(0, intEnd).TrimEnd() & " LIMIT " & strLimit & strSql.Substring(intEnd)
            objMatch = objTop.Match(strSql)
        Loop
        Return strSql
    End Function

End Class
