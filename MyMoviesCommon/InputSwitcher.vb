Namespace BelneBex

    ''' <summary>
    ''' An input switcher plug-in (an AV receiver): loaded by the changer handlers from the input-switchers folder.
    ''' </summary>
    Public Interface InputSwitcher
        ReadOnly Property Name() As String
        ReadOnly Property Version() As Double
        ReadOnly Property Description() As String
        ReadOnly Property InputNames() As System.Collections.ArrayList
        Sub SwitchInput(ByVal InputName As String)
        WriteOnly Property IP() As String
        ReadOnly Property IsRS232() As Boolean
        ReadOnly Property IsTCPIP() As Boolean
        WriteOnly Property Port() As Integer
    End Interface

End Namespace
