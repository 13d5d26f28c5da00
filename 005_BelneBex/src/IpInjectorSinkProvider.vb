Imports System.Collections
Imports System.Runtime.Remoting.Channels

Class IpInjectorSinkProvider
    Implements IServerChannelSinkProvider

    Private _nextProvider As IServerChannelSinkProvider

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Remoting calls this signature when the provider is listed in a configuration file, so it
    ''' stays even though both arguments go unused.
    ''' </summary>
    Public Sub New(ByVal properties As IDictionary, ByVal providerData As ICollection)
        ' Note: Do nothing
    End Sub

#Region "IServerChannelSinkProvider Members"

    ''' <summary>
    ''' Next must be set before this runs, or _nextProvider is Nothing and this throws. The new sink
    ''' is built over the rest of the chain.
    ''' </summary>
    Public Function CreateSink(ByVal channel As IChannelReceiver) As IServerChannelSink Implements IServerChannelSinkProvider.CreateSink
        ' Get the rest of the chain
        Dim nextSink As IServerChannelSink = _nextProvider.CreateSink(channel)

        ' Create our own sink
        Dim mySink As New IpInjectorSink(nextSink)

        ' Return our own sink or possibly
        ' the start of our chain of sinks
        Return mySink
    End Function

    Public Property [Next]() As IServerChannelSinkProvider Implements IServerChannelSinkProvider.Next
        Get
            Return _nextProvider
        End Get
        Set(ByVal Value As IServerChannelSinkProvider)
            _nextProvider = Value
        End Set
    End Property

    Public Sub GetChannelData(ByVal channelData As IChannelDataStore) Implements IServerChannelSinkProvider.GetChannelData
        ' Note: Do nothing
    End Sub

#End Region

End Class
