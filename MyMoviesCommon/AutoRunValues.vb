Namespace MyMoviesCommon

    ''' <summary>
    ''' The Windows autorun policy bit masks: NoDriveAutoRun has one bit per drive letter (A is bit 0),
    ''' NoDriveTypeAutoRun one bit per drive type (CD-ROM drives are &H20).
    ''' </summary>
    Public Class AutoRunValues

        Private Const CdromDrivesBit As Integer = &H20
        Private intValue As Integer

        ''' <summary>Sets the bit of a drive letter in a NoDriveAutoRun value; Nothing leaves it as it is.</summary>
        Public Shared Function SetDriveAutorunDisabled(ByVal lngValue As Long, ByVal strDriveLetter As String) As Long
            If String.IsNullOrEmpty(strDriveLetter) Then Return lngValue
            Return lngValue Or (1L << (AscW(Char.ToUpperInvariant(strDriveLetter(0))) - AscW("A"c)))
        End Function

        Public Shared Function getAutoRunValues(ByVal intNoDriveTypeAutoRun As Integer) As AutoRunValues
            Return New AutoRunValues With {.intValue = intNoDriveTypeAutoRun}
        End Function

        ''' <summary>Whether autorun is disabled for CD-ROM drives.</summary>
        Public Property CdromDrives() As Boolean
            Get
                Return (intValue And CdromDrivesBit) <> 0
            End Get
            Set(ByVal Value As Boolean)
                intValue = If(Value, intValue Or CdromDrivesBit, intValue And Not CdromDrivesBit)
            End Set
        End Property

        Public Function getAutoRunValueAsInt() As Integer
            Return intValue
        End Function

    End Class

End Namespace
