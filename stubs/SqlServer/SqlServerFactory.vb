' SQL Server stand-in (not SQL Server): an ADO.NET provider, registered in machine.config under the
' name the settings give (DatabaseProvider), that hands the program's T-SQL statements on to
' PostgreSQL through Npgsql. It takes SQL Server connection strings, turns TOP n into LIMIT n, and
' reads the 0/1 flag columns with GetBoolean; tsql.sql defines ISNULL, CHARINDEX and + on text.
Imports System.Data.Common
Imports Npgsql

Public NotInheritable Class SqlServerFactory
    Inherits DbProviderFactory

    Public Shared ReadOnly Instance As New SqlServerFactory()

    Public Overrides Function CreateConnection() As DbConnection
        Return New StandInConnection()
    End Function

    Public Overrides Function CreateCommand() As DbCommand
        Return New StandInCommand()
    End Function

    Public Overrides Function CreateParameter() As DbParameter
        Return New NpgsqlParameter()
    End Function

End Class
