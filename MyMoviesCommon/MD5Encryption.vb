Imports System.Security.Cryptography
Imports System.Text

Namespace MyMoviesCommon

    ''' <summary>
    ''' MD5 hashes as lowercase hexadecimal text: the web service handshake token, and the check of
    ''' installer licence keys.
    ''' </summary>
    Public Class MD5Encryption

        Public Function Encrypt(ByVal strText As String) As String
            Using objMD5 As MD5 = MD5.Create()
                Return String.Concat(objMD5.ComputeHash(Encoding.UTF8.GetBytes(strText)).Select(Function(bytHash) bytHash.ToString("x2")))
            End Using
        End Function

        ''' <summary>Whether a hash is the hash of a text.</summary>
        Public Function Verify(ByVal strText As String, ByVal strHash As String) As Boolean
            Return String.Equals(Encrypt(strText), strHash, StringComparison.OrdinalIgnoreCase)
        End Function

    End Class

End Namespace
