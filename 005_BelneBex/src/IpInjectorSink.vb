Imports System.Collections
Imports System.IO
Imports System.Runtime.Remoting.Channels
Imports System.Runtime.Remoting.Messaging

''' <summary>
''' The server channel sink that hands each remote call the address of the client that made it (in the
''' call context, as "ClientIPAddress"), and passes the call on to the next sink.
''' </summary>
Class IpInjectorSink
    Implements IServerChannelSink

    Private ReadOnly _nextSink As IServerChannelSink
    Private ReadOnly _properties As New Hashtable

    Public Sub New(ByVal nextSink As IServerChannelSink)
        _nextSink = nextSink
    End Sub

    Public ReadOnly Property NextChannelSink() As IServerChannelSink Implements IServerChannelSink.NextChannelSink
        Get
            Return _nextSink
        End Get
    End Property

    Public ReadOnly Property Properties() As IDictionary Implements IChannelSinkBase.Properties
        Get
            Return _properties
        End Get
    End Property

    Public Function ProcessMessage(ByVal sinkStack As IServerChannelSinkStack, ByVal requestMsg As IMessage, ByVal requestHeaders As ITransportHeaders, ByVal requestStream As Stream, ByRef responseMsg As IMessage, ByRef responseHeaders As ITransportHeaders, ByRef responseStream As Stream) As ServerProcessing Implements IServerChannelSink.ProcessMessage
        ' The client's address is read from the transport headers and stored in the call context,
        ' so code that handles this call can fetch it with CallContext.GetData("ClientIPAddress").
        CallContext.SetData("ClientIPAddress", requestHeaders(CommonTransportKeys.IPAddress))
        ' This sink is pushed before forwarding so that an asynchronous reply can be routed back
        ' through AsyncProcessResponse; no state is needed.
        sinkStack.Push(Me, Nothing)
        Dim objProcessing As ServerProcessing = _nextSink.ProcessMessage(sinkStack, requestMsg, requestHeaders, requestStream, responseMsg, responseHeaders, responseStream)
        ' An Async call must stay on the stack until its reply arrives, so only a call that is
        ' complete or one-way is popped here.
        If objProcessing <> ServerProcessing.Async Then sinkStack.Pop(Me)
        Return objProcessing
    End Function

    Public Sub AsyncProcessResponse(ByVal sinkStack As IServerResponseChannelSinkStack, ByVal state As Object, ByVal msg As IMessage, ByVal headers As ITransportHeaders, ByVal stream As Stream) Implements IServerChannelSink.AsyncProcessResponse
        ' The reply is passed up the stack unchanged, since this sink only adds data on the way
        ' in.
        sinkStack.AsyncProcessResponse(msg, headers, stream)
    End Sub

    Public Function GetResponseStream(ByVal sinkStack As IServerResponseChannelSinkStack, ByVal state As Object, ByVal msg As IMessage, ByVal headers As ITransportHeaders) As Stream Implements IServerChannelSink.GetResponseStream
        ' Returning Nothing leaves the channel to create the response stream itself.
        Return Nothing
    End Function

End Class
