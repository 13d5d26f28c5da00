Imports System.Data.Common

Namespace MyMoviesCommon

    ''' <summary>
    ''' The first configuration of an installation that holds its own database (Standalone or
    ''' ServerAndClient): the database server is this machine.
    ''' </summary>
    Public Module InitialConfiguration

        ''' <summary>
        ''' Sets this machine as the database server (machine setting Server) once the database can be
        ''' reached; else False, with the reason in strErrorMessage.
        ''' </summary>
        Public Function SetDefaultConnection(ByRef strErrorMessage As String) As Boolean
            Dim conn As DbConnection = DbProviderFactories.GetFactory(GetDatabaseProviderName()).CreateConnection()
            conn.ConnectionString = GetConnectionString(30, Nothing)
            Try
                BelneBex.Database.OpenConn(conn)
            Catch ex As Exception
                strErrorMessage = String.Format(LocalizationString(52802), ex.Message)
                Return False
            Finally
                BelneBex.Database.CloseConn(conn)
            End Try
            SetMachineConfiguration("Server", Environment.MachineName)
            Return True
        End Function

    End Module

    ''' <summary>
    ''' The decryption of the passwords the program stores encrypted (machine setting PasswordCrypted).
    ''' Its key is not in the code and no decoder is written here: an encrypted password counts as none.
    ''' </summary>
    Public Module EncDec

        Public Function Decrypt(ByVal strCipherText As String, ByVal strKey As String) As String
            Return ""
        End Function

    End Module

End Namespace
