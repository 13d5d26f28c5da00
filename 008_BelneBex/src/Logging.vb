Namespace Logging

    ''' <summary>How often a log line is written: its level in WriteLog's scale.</summary>
    Public Class Log

        Public Enum Frequency
            Verbose = 255
        End Enum

    End Class

End Namespace
