''' <summary>The kinds of database connection the add-in makes.</summary>
Public Class ClsConnectionString

    ''' <summary>Each kind is valued by the seconds it waits to connect (GetConnectionString's first argument).</summary>
    Public Enum ConnectionType
        PI = 3
        Playback = 5
        Frontend = 10
    End Enum

End Class
