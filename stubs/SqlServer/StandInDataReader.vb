' SQL Server stand-in: a data reader over Npgsql's that reads SQL Server's types from PostgreSQL's:
' the 0/1 flag columns with GetBoolean, and counts (bigint) with GetInt32.
Imports System.Data.Common

Public Class StandInDataReader
    Inherits DbDataReader

    Private ReadOnly objInner As DbDataReader

    Public Sub New(ByVal objReader As DbDataReader)
        objInner = objReader
    End Sub

    ''' <summary>
    ''' Converts whatever the inner column holds, so an integer 0 or 1 reads as False or True;
    ''' SqlDataReader does no such conversion and throws InvalidCastException unless the column is
    ''' bit.
    ''' </summary>
    Public Overrides Function GetBoolean(ByVal ordinal As Integer) As Boolean
        Return Convert.ToBoolean(objInner.GetValue(ordinal))
    End Function

    ''' <summary>
    ''' Converts the inner value, so a bigint within Integer's range reads as that number and a
    ''' larger one throws OverflowException; SqlDataReader throws InvalidCastException for any
    ''' column that is not int.
    ''' </summary>
    Public Overrides Function GetInt32(ByVal ordinal As Integer) As Integer
        Return Convert.ToInt32(objInner.GetValue(ordinal))
    End Function

    Public Overrides ReadOnly Property Depth As Integer
        Get
            Return objInner.Depth
        End Get
    End Property

    Public Overrides ReadOnly Property FieldCount As Integer
        Get
            Return objInner.FieldCount
        End Get
    End Property

    Public Overrides ReadOnly Property HasRows As Boolean
        Get
            Return objInner.HasRows
        End Get
    End Property

    Public Overrides ReadOnly Property IsClosed As Boolean
        Get
            Return objInner.IsClosed
        End Get
    End Property

    Public Overrides ReadOnly Property RecordsAffected As Integer
        Get
            Return objInner.RecordsAffected
        End Get
    End Property

    Default Public Overrides ReadOnly Property Item(ByVal ordinal As Integer) As Object
        Get
            Return objInner(ordinal)
        End Get
    End Property

    Default Public Overrides ReadOnly Property Item(ByVal name As String) As Object
        Get
            Return objInner(name)
        End Get
    End Property

    Public Overrides Sub Close()
        objInner.Close()
    End Sub

    Public Overrides Function Read() As Boolean
        Return objInner.Read()
    End Function

    Public Overrides Function NextResult() As Boolean
        Return objInner.NextResult()
    End Function

    Public Overrides Function GetByte(ByVal ordinal As Integer) As Byte
        Return objInner.GetByte(ordinal)
    End Function

    Public Overrides Function GetBytes(ByVal ordinal As Integer, ByVal dataOffset As Long, ByVal buffer() As Byte, ByVal bufferOffset As Integer, ByVal length As Integer) As Long
        Return objInner.GetBytes(ordinal, dataOffset, buffer, bufferOffset, length)
    End Function

    Public Overrides Function GetChar(ByVal ordinal As Integer) As Char
        Return objInner.GetChar(ordinal)
    End Function

    Public Overrides Function GetChars(ByVal ordinal As Integer, ByVal dataOffset As Long, ByVal buffer() As Char, ByVal bufferOffset As Integer, ByVal length As Integer) As Long
        Return objInner.GetChars(ordinal, dataOffset, buffer, bufferOffset, length)
    End Function

    Public Overrides Function GetDataTypeName(ByVal ordinal As Integer) As String
        Return objInner.GetDataTypeName(ordinal)
    End Function

    Public Overrides Function GetDateTime(ByVal ordinal As Integer) As DateTime
        Return objInner.GetDateTime(ordinal)
    End Function

    Public Overrides Function GetDecimal(ByVal ordinal As Integer) As Decimal
        Return objInner.GetDecimal(ordinal)
    End Function

    Public Overrides Function GetDouble(ByVal ordinal As Integer) As Double
        Return objInner.GetDouble(ordinal)
    End Function

    Public Overrides Function GetEnumerator() As IEnumerator
        Return objInner.GetEnumerator()
    End Function

    Public Overrides Function GetFieldType(ByVal ordinal As Integer) As Type
        Return objInner.GetFieldType(ordinal)
    End Function

    Public Overrides Function GetFloat(ByVal ordinal As Integer) As Single
        Return objInner.GetFloat(ordinal)
    End Function

    Public Overrides Function GetGuid(ByVal ordinal As Integer) As Guid
        Return objInner.GetGuid(ordinal)
    End Function

    Public Overrides Function GetInt16(ByVal ordinal As Integer) As Short
        Return objInner.GetInt16(ordinal)
    End Function

    Public Overrides Function GetInt64(ByVal ordinal As Integer) As Long
        Return objInner.GetInt64(ordinal)
    End Function

    Public Overrides Function GetName(ByVal ordinal As Integer) As String
        Return objInner.GetName(ordinal)
    End Function

    Public Overrides Function GetOrdinal(ByVal name As String) As Integer
        Return objInner.GetOrdinal(name)
    End Function

    Public Overrides Function GetString(ByVal ordinal As Integer) As String
        Return objInner.GetString(ordinal)
    End Function

    Public Overrides Function GetValue(ByVal ordinal As Integer) As Object
        Return objInner.GetValue(ordinal)
    End Function

    Public Overrides Function GetValues(ByVal values() As Object) As Integer
        Return objInner.GetValues(values)
    End Function

    Public Overrides Function IsDBNull(ByVal ordinal As Integer) As Boolean
        Return objInner.IsDBNull(ordinal)
    End Function

End Class
