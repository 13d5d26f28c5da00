Imports System.Data
Imports System.Data.Common

Namespace BelneBex

    ''' <summary>
    ''' The program's database calls, used with connections and commands of the configured provider.
    ''' </summary>
    Public Module Database

        ''' <summary>The database version (tblDatabaseVersion) this program works with.</summary>
        Public Const intCurrentDatabaseVersion As Integer = 1

        Public Sub OpenConn(ByVal conn As DbConnection)
            If conn.State <> ConnectionState.Open Then conn.Open()
        End Sub

        Public Sub CloseConn(ByVal conn As DbConnection)
            If conn IsNot Nothing AndAlso conn.State <> ConnectionState.Closed Then conn.Close()
        End Sub

        Public Function ExecuteReader(ByVal cmd As DbCommand) As DbDataReader
            Return cmd.ExecuteReader()
        End Function

        Public Function ExecuteNonQuery(ByVal cmd As DbCommand) As Integer
            Return cmd.ExecuteNonQuery()
        End Function

    End Module

End Namespace
