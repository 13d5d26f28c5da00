' Acts as a client proxy for a SOAP web service. Each local call becomes a document/literal
' request whose wrapped element carries the arguments in parameter order, and the response body
' comes back as an XmlNode. Every operation can be called in blocking form through Invoke or as a
' Begin/End pair built on BeginInvoke and EndInvoke, and most also have an event-based Async pair
' built on InvokeAsync. The event-based path keeps one SendOrPostCallback field per operation,
' filled on first use. That callback sends each completion to the matching On...OperationCompleted
' handler, which wraps the base-class results in a typed argument and raises the Completed event.
' Each Begin call must be paired with End on the same IAsyncResult, and requests go to the Url and
' transport settings inherited from SoapHttpClientProtocol.
Imports System
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace WebService.BackgroundService

    Partial Public Class WebServiceV3
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        ''' <summary>
        ''' Holds the callback handed to InvokeAsync for SendDiscDetailsV3. It stays Nothing until
        ''' the first SendDiscDetailsV3Async call assigns it and is then reused for the life of the
        ''' proxy instance.
        ''' </summary>
        Private SendDiscDetailsV3OperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Cached completion callback for SendDiscDetailsV4Async. It is assigned lazily in the same
        ''' way and shared by every V4 call made on this instance.
        ''' </summary>
        Private SendDiscDetailsV4OperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Cached completion callback for SendDiscDetailsV5Async, assigned on the first
        ''' asynchronous V5 send.
        ''' </summary>
        Private SendDiscDetailsV5OperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Cached completion callback for SendDiscInfoAsync, assigned on first use.
        ''' </summary>
        Private SendDiscInfoOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Cached completion callback for ListTrailersAsync, assigned on first use.
        ''' </summary>
        Private ListTrailersOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Cached completion callback for ListTrailersV2Async, assigned on first use.
        ''' </summary>
        Private ListTrailersV2OperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Cached completion callback for SearchTrailersAsync, assigned on first use.
        ''' </summary>
        Private SearchTrailersOperationCompleted As System.Threading.SendOrPostCallback

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://service.example/WebServiceV3.aspx/SendDiscDetailsV3", RequestNamespace:="https://service.example/WebServiceV3.aspx", ResponseNamespace:="https://service.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function SendDiscDetailsV3(ByVal HandShake As String, ByVal DiscId As String, ByVal Label As String, ByVal XmlFile As String, ByVal UserNation As Integer, ByVal DVDIfoFile As String, ByVal Locale As Integer) As System.Xml.XmlNode
            ' Invoke serializes this array by position against the method's parameters, so its
            ' order must match the signature. Here there are seven values, with HandShake at index
            ' 0 and Locale at index 6. A reordered array would put values under the wrong element
            ' names in the request.
            Dim results() As Object = Me.Invoke("SendDiscDetailsV3", New Object() {HandShake, DiscId, Label, XmlFile, UserNation, DVDIfoFile, Locale})
            ' results(0) holds the deserialized return value, and any ByRef values would follow
            ' it. This operation has none, so only the first slot matters. A SOAP fault from the
            ' server surfaces as an exception from Invoke before this cast runs.
            Return CType(results(0), System.Xml.XmlNode)
        End Function

        '''<remarks/>
        Public Function BeginSendDiscDetailsV3(ByVal HandShake As String, ByVal DiscId As String, ByVal Label As String, ByVal XmlFile As String, ByVal UserNation As Integer, ByVal DVDIfoFile As String, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Starts the same request without blocking. The callback runs when the response
            ' arrives, and asyncState comes back through IAsyncResult.AsyncState so the caller can
            ' recognise the call.
            Return Me.BeginInvoke("SendDiscDetailsV3", New Object() {HandShake, DiscId, Label, XmlFile, UserNation, DVDIfoFile, Locale}, callback, asyncState)
        End Function

        '''<remarks/>
        Public Function EndSendDiscDetailsV3(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' EndInvoke waits if the request is still running and rethrows any error captured
            ' while it ran. Failures from BeginSendDiscDetailsV3 therefore appear here, and this
            ' method must receive the IAsyncResult returned by that Begin call.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), System.Xml.XmlNode)
        End Function

        '''<remarks/>
        Public Overloads Sub SendDiscDetailsV3Async(ByVal HandShake As String, ByVal DiscId As String, ByVal Label As String, ByVal XmlFile As String, ByVal UserNation As Integer, ByVal DVDIfoFile As String, ByVal Locale As Integer)
            ' Passes Nothing as userState, so completions cannot be told apart by state. The base
            ' class tracks outstanding calls by userState, so overlapping calls need the overload
            ' below with a distinct state for each.
            Me.SendDiscDetailsV3Async(HandShake, DiscId, Label, XmlFile, UserNation, DVDIfoFile, Locale, Nothing)
        End Sub

        '''<remarks/>
        Public Overloads Sub SendDiscDetailsV3Async(ByVal HandShake As String, ByVal DiscId As String, ByVal Label As String, ByVal XmlFile As String, ByVal UserNation As Integer, ByVal DVDIfoFile As String, ByVal Locale As Integer, ByVal userState As Object)
            ' The delegate is created once per proxy and reused, so every asynchronous
            ' SendDiscDetailsV3 request on this instance completes through the same handler.
            If (Me.SendDiscDetailsV3OperationCompleted Is Nothing) Then
                Me.SendDiscDetailsV3OperationCompleted = AddressOf Me.OnSendDiscDetailsV3OperationCompleted
            End If
            ' InvokeAsync captures the caller's synchronization context. The completion callback,
            ' and so the Completed event, is posted back to that context instead of running on
            ' whichever thread received the response.
            Me.InvokeAsync("SendDiscDetailsV3", New Object() {HandShake, DiscId, Label, XmlFile, UserNation, DVDIfoFile, Locale}, Me.SendDiscDetailsV3OperationCompleted, userState)
        End Sub

        Private Sub OnSendDiscDetailsV3OperationCompleted(ByVal arg As Object)
            ' SendDiscDetailsV3CompletedEvent is the hidden field Visual Basic generates for the
            ' event. Checking it first skips building the argument object when no handler is
            ' attached, because RaiseEvent would do nothing in that case.
            If (Not (Me.SendDiscDetailsV3CompletedEvent) Is Nothing) Then
                ' arg is the object the base class passes to the InvokeAsync callback. It carries
                ' the results array, any exception, the cancel flag and the userState.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Error and Cancelled are forwarded unchanged, so a failed or cancelled request
                ' still raises the event. Handlers must check them before reading a result from
                ' the Results array.
                RaiseEvent SendDiscDetailsV3Completed(Me, New SendDiscDetailsV3CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://service.example/WebServiceV3.aspx/SendDiscDetailsV4", RequestNamespace:="https://service.example/WebServiceV3.aspx", ResponseNamespace:="https://service.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function SendDiscDetailsV4(ByVal HandShake As String, ByVal DiscId As String, ByVal ChapterId As String, ByVal Label As String, ByVal XmlFile As String, ByVal UserNation As Integer, ByVal IndexFile As String, ByVal VideoFile As String, ByVal DetailVersion As Integer, ByVal Locale As Integer) As System.Xml.XmlNode
            ' Ten values in signature order. ChapterId sits at index 2 between DiscId and Label,
            ' and DetailVersion at index 8 sits just before Locale at index 9. Adding or moving a
            ' parameter means changing this array and the Begin and Async arrays together.
            Dim results() As Object = Me.Invoke("SendDiscDetailsV4", New Object() {HandShake, DiscId, ChapterId, Label, XmlFile, UserNation, IndexFile, VideoFile, DetailVersion, Locale})
            Return CType(results(0), System.Xml.XmlNode)
        End Function

        '''<remarks/>
        Public Function BeginSendDiscDetailsV4(ByVal HandShake As String, ByVal DiscId As String, ByVal ChapterId As String, ByVal Label As String, ByVal XmlFile As String, ByVal UserNation As Integer, ByVal IndexFile As String, ByVal VideoFile As String, ByVal DetailVersion As Integer, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Builds the same ten-element array as the blocking call. The two must stay identical,
            ' because the server receives the same request whichever path starts it.
            Return Me.BeginInvoke("SendDiscDetailsV4", New Object() {HandShake, DiscId, ChapterId, Label, XmlFile, UserNation, IndexFile, VideoFile, DetailVersion, Locale}, callback, asyncState)
        End Function

        '''<remarks/>
        Public Function EndSendDiscDetailsV4(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Returns the XmlNode straight to the caller and raises no event.
            ' SendDiscDetailsV4Completed fires only for calls started through
            ' SendDiscDetailsV4Async.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), System.Xml.XmlNode)
        End Function

        '''<remarks/>
        Public Overloads Sub SendDiscDetailsV4Async(ByVal HandShake As String, ByVal DiscId As String, ByVal ChapterId As String, ByVal Label As String, ByVal XmlFile As String, ByVal UserNation As Integer, ByVal IndexFile As String, ByVal VideoFile As String, ByVal DetailVersion As Integer, ByVal Locale As Integer)
            Me.SendDiscDetailsV4Async(HandShake, DiscId, ChapterId, Label, XmlFile, UserNation, IndexFile, VideoFile, DetailVersion, Locale, Nothing)
        End Sub

        '''<remarks/>
        Public Overloads Sub SendDiscDetailsV4Async(ByVal HandShake As String, ByVal DiscId As String, ByVal ChapterId As String, ByVal Label As String, ByVal XmlFile As String, ByVal UserNation As Integer, ByVal IndexFile As String, ByVal VideoFile As String, ByVal DetailVersion As Integer, ByVal Locale As Integer, ByVal userState As Object)
            ' The lazy assignment takes no lock. If two threads start the first V4 call together,
            ' each may assign the field, and both delegates point at the same handler.
            If (Me.SendDiscDetailsV4OperationCompleted Is Nothing) Then
                Me.SendDiscDetailsV4OperationCompleted = AddressOf Me.OnSendDiscDetailsV4OperationCompleted
            End If
            ' The userState given here comes back as the event's UserState. A handler uses it to
            ' match a completion to the request it belongs to when several V4 sends are
            ' outstanding.
            Me.InvokeAsync("SendDiscDetailsV4", New Object() {HandShake, DiscId, ChapterId, Label, XmlFile, UserNation, IndexFile, VideoFile, DetailVersion, Locale}, Me.SendDiscDetailsV4OperationCompleted, userState)
        End Sub

        Private Sub OnSendDiscDetailsV4OperationCompleted(ByVal arg As Object)
            ' Runs on the context captured when InvokeAsync was called. If the call started on a
            ' UI thread, handlers run back on that thread.
            If (Not (Me.SendDiscDetailsV4CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The typed argument receives the whole Results array, whose first element is the
                ' response XmlNode when the call succeeded.
                RaiseEvent SendDiscDetailsV4Completed(Me, New SendDiscDetailsV4CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://service.example/WebServiceV3.aspx/SendDiscDetailsV5", RequestNamespace:="https://service.example/WebServiceV3.aspx", ResponseNamespace:="https://service.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function SendDiscDetailsV5(ByVal HandShake As String, ByVal DiscId As String, ByVal ChapterId As String, ByVal Label As String, ByVal XmlFile As String, ByVal UserNation As Integer, ByVal IndexFile As String, ByVal VideoFile As String, ByVal CertificateFile As String, ByVal DetailVersion As Integer, ByVal Locale As Integer) As System.Xml.XmlNode
            ' Eleven values. CertificateFile at index 8 is the only addition over
            ' SendDiscDetailsV4, which moves DetailVersion to index 9 and Locale to index 10.
            ' UserNation, DetailVersion and Locale are sent as integers and the rest as strings.
            Dim results() As Object = Me.Invoke("SendDiscDetailsV5", New Object() {HandShake, DiscId, ChapterId, Label, XmlFile, UserNation, IndexFile, VideoFile, CertificateFile, DetailVersion, Locale})
            Return CType(results(0), System.Xml.XmlNode)
        End Function

        '''<remarks/>
        Public Function BeginSendDiscDetailsV5(ByVal HandShake As String, ByVal DiscId As String, ByVal ChapterId As String, ByVal Label As String, ByVal XmlFile As String, ByVal UserNation As Integer, ByVal IndexFile As String, ByVal VideoFile As String, ByVal CertificateFile As String, ByVal DetailVersion As Integer, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Uses the same eleven-element array as the blocking V5 call, with callback and
            ' asyncState added only for the local asynchronous machinery and never sent to the
            ' server.
            Return Me.BeginInvoke("SendDiscDetailsV5", New Object() {HandShake, DiscId, ChapterId, Label, XmlFile, UserNation, IndexFile, VideoFile, CertificateFile, DetailVersion, Locale}, callback, asyncState)
        End Function

        '''<remarks/>
        Public Function EndSendDiscDetailsV5(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Calling this before the request finishes blocks the calling thread until the
            ' response or error arrives.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), System.Xml.XmlNode)
        End Function

        '''<remarks/>
        Public Overloads Sub SendDiscDetailsV5Async(ByVal HandShake As String, ByVal DiscId As String, ByVal ChapterId As String, ByVal Label As String, ByVal XmlFile As String, ByVal UserNation As Integer, ByVal IndexFile As String, ByVal VideoFile As String, ByVal CertificateFile As String, ByVal DetailVersion As Integer, ByVal Locale As Integer)
            ' Forwards with a Nothing userState, so at most one V5 call started this way should be
            ' outstanding at a time.
            Me.SendDiscDetailsV5Async(HandShake, DiscId, ChapterId, Label, XmlFile, UserNation, IndexFile, VideoFile, CertificateFile, DetailVersion, Locale, Nothing)
        End Sub

        '''<remarks/>
        Public Overloads Sub SendDiscDetailsV5Async(ByVal HandShake As String, ByVal DiscId As String, ByVal ChapterId As String, ByVal Label As String, ByVal XmlFile As String, ByVal UserNation As Integer, ByVal IndexFile As String, ByVal VideoFile As String, ByVal CertificateFile As String, ByVal DetailVersion As Integer, ByVal Locale As Integer, ByVal userState As Object)
            ' Fills the V5 callback field on first use. Later calls skip this branch and reuse the
            ' same delegate.
            If (Me.SendDiscDetailsV5OperationCompleted Is Nothing) Then
                Me.SendDiscDetailsV5OperationCompleted = AddressOf Me.OnSendDiscDetailsV5OperationCompleted
            End If
            ' The argument order here must match the blocking and Begin forms, with
            ' CertificateFile between VideoFile and DetailVersion.
            Me.InvokeAsync("SendDiscDetailsV5", New Object() {HandShake, DiscId, ChapterId, Label, XmlFile, UserNation, IndexFile, VideoFile, CertificateFile, DetailVersion, Locale}, Me.SendDiscDetailsV5OperationCompleted, userState)
        End Sub

        Private Sub OnSendDiscDetailsV5OperationCompleted(ByVal arg As Object)
            ' With no SendDiscDetailsV5Completed handler attached, the completion is dropped
            ' silently, including any error the call produced.
            If (Not (Me.SendDiscDetailsV5CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Wraps the base-class completion data so handlers receive
                ' SendDiscDetailsV5CompletedEventArgs, with this proxy as the sender.
                RaiseEvent SendDiscDetailsV5Completed(Me, New SendDiscDetailsV5CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://service.example/WebServiceV3.aspx/SendDiscInfo", RequestNamespace:="https://service.example/WebServiceV3.aspx", ResponseNamespace:="https://service.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function SendDiscInfo(ByVal HandShake As String, ByVal UserName As String, ByVal DiscId As String, ByVal Barcode As String, ByVal Title As String, ByVal Type As Integer, ByVal Details As String, ByVal Locale As Integer) As System.Xml.XmlNode
            ' Eight values. Unlike the disc-detail operations, this one sends UserName at index 1,
            ' followed by Barcode, Title, the integer Type and Details, and ends with Locale at
            ' index 7.
            Dim results() As Object = Me.Invoke("SendDiscInfo", New Object() {HandShake, UserName, DiscId, Barcode, Title, Type, Details, Locale})
            Return CType(results(0), System.Xml.XmlNode)
        End Function

        '''<remarks/>
        Public Function BeginSendDiscInfo(ByVal HandShake As String, ByVal UserName As String, ByVal DiscId As String, ByVal Barcode As String, ByVal Title As String, ByVal Type As Integer, ByVal Details As String, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Sends the same eight values asynchronously. The callback given here is called
            ' directly by the base class and is separate from the SendDiscInfoCompleted event.
            Return Me.BeginInvoke("SendDiscInfo", New Object() {HandShake, UserName, DiscId, Barcode, Title, Type, Details, Locale}, callback, asyncState)
        End Function

        '''<remarks/>
        Public Function EndSendDiscInfo(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' The cast assumes the first result is an XmlNode, matching the declared return type
            ' of the blocking SendDiscInfo.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), System.Xml.XmlNode)
        End Function

        '''<remarks/>
        Public Overloads Sub SendDiscInfoAsync(ByVal HandShake As String, ByVal UserName As String, ByVal DiscId As String, ByVal Barcode As String, ByVal Title As String, ByVal Type As Integer, ByVal Details As String, ByVal Locale As Integer)
            ' Forwards to the full overload with no userState.
            Me.SendDiscInfoAsync(HandShake, UserName, DiscId, Barcode, Title, Type, Details, Locale, Nothing)
        End Sub

        '''<remarks/>
        Public Overloads Sub SendDiscInfoAsync(ByVal HandShake As String, ByVal UserName As String, ByVal DiscId As String, ByVal Barcode As String, ByVal Title As String, ByVal Type As Integer, ByVal Details As String, ByVal Locale As Integer, ByVal userState As Object)
            ' Assigns the SendDiscInfo callback field only when it is still Nothing.
            If (Me.SendDiscInfoOperationCompleted Is Nothing) Then
                Me.SendDiscInfoOperationCompleted = AddressOf Me.OnSendDiscInfoOperationCompleted
            End If
            ' The base class posts the completion to OnSendDiscInfoOperationCompleted through the
            ' cached delegate, passing userState along unchanged.
            Me.InvokeAsync("SendDiscInfo", New Object() {HandShake, UserName, DiscId, Barcode, Title, Type, Details, Locale}, Me.SendDiscInfoOperationCompleted, userState)
        End Sub

        Private Sub OnSendDiscInfoOperationCompleted(ByVal arg As Object)
            ' Tests the generated event field so the argument object is created only when someone
            ' listens.
            If (Not (Me.SendDiscInfoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Builds the typed argument from the base-class completion data and raises
                ' SendDiscInfoCompleted with this proxy as the sender.
                RaiseEvent SendDiscInfoCompleted(Me, New SendDiscInfoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://service.example/WebServiceV3.aspx/ListTrailers", RequestNamespace:="https://service.example/WebServiceV3.aspx", ResponseNamespace:="https://service.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function ListTrailers(ByVal HandShake As String, ByVal ListType As String, ByVal Sort As String, ByVal SortDirection As String, ByVal Results As Integer, ByVal Country As String, ByVal IncludeEnglish As Boolean, ByVal IncludeStreams As Boolean, ByVal MaxBitrate As Integer, ByVal Locale As Integer) As System.Xml.XmlNode
            ' The local is named invokeResults because Visual Basic names are case-insensitive,
            ' and the parameter Results, the requested result count, already uses that name.
            ' Calling it results would clash with the parameter.
            Dim invokeResults() As Object = Me.Invoke("ListTrailers", New Object() {HandShake, ListType, Sort, SortDirection, Results, Country, IncludeEnglish, IncludeStreams, MaxBitrate, Locale})
            ' Returns the response XmlNode from the first slot of the invoke results.
            Return CType(invokeResults(0), System.Xml.XmlNode)
        End Function

        '''<remarks/>
        Public Function BeginListTrailers(ByVal HandShake As String, ByVal ListType As String, ByVal Sort As String, ByVal SortDirection As String, ByVal Results As Integer, ByVal Country As String, ByVal IncludeEnglish As Boolean, ByVal IncludeStreams As Boolean, ByVal MaxBitrate As Integer, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Ten values. Results at index 4 is the integer count sent to the server, not a
            ' response array.
            Return Me.BeginInvoke("ListTrailers", New Object() {HandShake, ListType, Sort, SortDirection, Results, Country, IncludeEnglish, IncludeStreams, MaxBitrate, Locale}, callback, asyncState)
        End Function

        '''<remarks/>
        Public Function EndListTrailers(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' No parameter here is named Results, so the usual local name can be used.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), System.Xml.XmlNode)
        End Function

        '''<remarks/>
        Public Overloads Sub ListTrailersAsync(ByVal HandShake As String, ByVal ListType As String, ByVal Sort As String, ByVal SortDirection As String, ByVal Results As Integer, ByVal Country As String, ByVal IncludeEnglish As Boolean, ByVal IncludeStreams As Boolean, ByVal MaxBitrate As Integer, ByVal Locale As Integer)
            ' Forwards with a Nothing userState to the full overload.
            Me.ListTrailersAsync(HandShake, ListType, Sort, SortDirection, Results, Country, IncludeEnglish, IncludeStreams, MaxBitrate, Locale, Nothing)
        End Sub

        '''<remarks/>
        Public Overloads Sub ListTrailersAsync(ByVal HandShake As String, ByVal ListType As String, ByVal Sort As String, ByVal SortDirection As String, ByVal Results As Integer, ByVal Country As String, ByVal IncludeEnglish As Boolean, ByVal IncludeStreams As Boolean, ByVal MaxBitrate As Integer, ByVal Locale As Integer, ByVal userState As Object)
            ' Assigns the ListTrailers callback on the first asynchronous call only.
            If (Me.ListTrailersOperationCompleted Is Nothing) Then
                Me.ListTrailersOperationCompleted = AddressOf Me.OnListTrailersOperationCompleted
            End If
            ' Uses the same positional order as ListTrailers, from HandShake at index 0 to Locale
            ' at index 9.
            Me.InvokeAsync("ListTrailers", New Object() {HandShake, ListType, Sort, SortDirection, Results, Country, IncludeEnglish, IncludeStreams, MaxBitrate, Locale}, Me.ListTrailersOperationCompleted, userState)
        End Sub

        Private Sub OnListTrailersOperationCompleted(ByVal arg As Object)
            ' Skips building the argument when ListTrailersCompleted has no handlers.
            If (Not (Me.ListTrailersCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises ListTrailersCompleted with the forwarded results, error, cancel flag and
                ' userState.
                RaiseEvent ListTrailersCompleted(Me, New ListTrailersCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://service.example/WebServiceV3.aspx/ListTrailersV2", RequestNamespace:="https://service.example/WebServiceV3.aspx", ResponseNamespace:="https://service.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function ListTrailersV2(ByVal HandShake As String, ByVal ListType As String, ByVal Sort As String, ByVal SortDirection As String, ByVal Results As Integer, ByVal Country As String, ByVal IncludeEnglish As Boolean, ByVal IncludeStreams As Boolean, ByVal MaxBitrate As Integer, ByVal ParentalLevel As Integer, ByVal BlockUnrated As Boolean, ByVal Locale As Integer) As System.Xml.XmlNode
            ' Twelve values. ParentalLevel at index 9 and BlockUnrated at index 10 come between
            ' MaxBitrate and Locale, so Locale moves from index 9 in ListTrailers to index 11
            ' here.
            Dim invokeResults() As Object = Me.Invoke("ListTrailersV2", New Object() {HandShake, ListType, Sort, SortDirection, Results, Country, IncludeEnglish, IncludeStreams, MaxBitrate, ParentalLevel, BlockUnrated, Locale})
            Return CType(invokeResults(0), System.Xml.XmlNode)
        End Function

        '''<remarks/>
        Public Function BeginListTrailersV2(ByVal HandShake As String, ByVal ListType As String, ByVal Sort As String, ByVal SortDirection As String, ByVal Results As Integer, ByVal Country As String, ByVal IncludeEnglish As Boolean, ByVal IncludeStreams As Boolean, ByVal MaxBitrate As Integer, ByVal ParentalLevel As Integer, ByVal BlockUnrated As Boolean, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The Begin form must insert ParentalLevel and BlockUnrated at the same positions as
            ' the blocking call.
            Return Me.BeginInvoke("ListTrailersV2", New Object() {HandShake, ListType, Sort, SortDirection, Results, Country, IncludeEnglish, IncludeStreams, MaxBitrate, ParentalLevel, BlockUnrated, Locale}, callback, asyncState)
        End Function

        '''<remarks/>
        Public Function EndListTrailersV2(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Rethrows any error from the asynchronous ListTrailersV2 request before the cast
            ' runs.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), System.Xml.XmlNode)
        End Function

        '''<remarks/>
        Public Overloads Sub ListTrailersV2Async(ByVal HandShake As String, ByVal ListType As String, ByVal Sort As String, ByVal SortDirection As String, ByVal Results As Integer, ByVal Country As String, ByVal IncludeEnglish As Boolean, ByVal IncludeStreams As Boolean, ByVal MaxBitrate As Integer, ByVal ParentalLevel As Integer, ByVal BlockUnrated As Boolean, ByVal Locale As Integer)
            ' Forwards with a Nothing userState to the full overload.
            Me.ListTrailersV2Async(HandShake, ListType, Sort, SortDirection, Results, Country, IncludeEnglish, IncludeStreams, MaxBitrate, ParentalLevel, BlockUnrated, Locale, Nothing)
        End Sub

        '''<remarks/>
        Public Overloads Sub ListTrailersV2Async(ByVal HandShake As String, ByVal ListType As String, ByVal Sort As String, ByVal SortDirection As String, ByVal Results As Integer, ByVal Country As String, ByVal IncludeEnglish As Boolean, ByVal IncludeStreams As Boolean, ByVal MaxBitrate As Integer, ByVal ParentalLevel As Integer, ByVal BlockUnrated As Boolean, ByVal Locale As Integer, ByVal userState As Object)
            ' Assigns the ListTrailersV2 callback field on first use.
            If (Me.ListTrailersV2OperationCompleted Is Nothing) Then
                Me.ListTrailersV2OperationCompleted = AddressOf Me.OnListTrailersV2OperationCompleted
            End If
            ' The twelve-element array here mirrors the blocking call exactly, and the userState
            ' travels only locally.
            Me.InvokeAsync("ListTrailersV2", New Object() {HandShake, ListType, Sort, SortDirection, Results, Country, IncludeEnglish, IncludeStreams, MaxBitrate, ParentalLevel, BlockUnrated, Locale}, Me.ListTrailersV2OperationCompleted, userState)
        End Sub

        Private Sub OnListTrailersV2OperationCompleted(ByVal arg As Object)
            ' Checks the generated ListTrailersV2CompletedEvent field before building any
            ' argument.
            If (Not (Me.ListTrailersV2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises ListTrailersV2Completed with the base-class completion data wrapped in
                ' its typed argument.
                RaiseEvent ListTrailersV2Completed(Me, New ListTrailersV2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://service.example/WebServiceV3.aspx/SearchTrailers", RequestNamespace:="https://service.example/WebServiceV3.aspx", ResponseNamespace:="https://service.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function SearchTrailers(ByVal HandShake As String, ByVal SearchString As String, ByVal Results As Integer, ByVal Country As String, ByVal IncludeEnglish As Boolean, ByVal IncludeStreams As Boolean, ByVal MaxBitrate As Integer, ByVal Locale As Integer) As System.Xml.XmlNode
            ' Eight values. SearchString at index 1 takes the place of the ListType, Sort and
            ' SortDirection values of ListTrailers, so Results moves to index 2 and Locale to
            ' index 7. The local is named invokeResults to avoid clashing with Results.
            Dim invokeResults() As Object = Me.Invoke("SearchTrailers", New Object() {HandShake, SearchString, Results, Country, IncludeEnglish, IncludeStreams, MaxBitrate, Locale})
            Return CType(invokeResults(0), System.Xml.XmlNode)
        End Function

        '''<remarks/>
        Public Function BeginSearchTrailers(ByVal HandShake As String, ByVal SearchString As String, ByVal Results As Integer, ByVal Country As String, ByVal IncludeEnglish As Boolean, ByVal IncludeStreams As Boolean, ByVal MaxBitrate As Integer, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Sends the same eight values without blocking, and asyncState is returned through the
            ' IAsyncResult.
            Return Me.BeginInvoke("SearchTrailers", New Object() {HandShake, SearchString, Results, Country, IncludeEnglish, IncludeStreams, MaxBitrate, Locale}, callback, asyncState)
        End Function

        '''<remarks/>
        Public Function EndSearchTrailers(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Blocks until the search finishes if it has not already, then returns the response
            ' XmlNode.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), System.Xml.XmlNode)
        End Function

        '''<remarks/>
        Public Overloads Sub SearchTrailersAsync(ByVal HandShake As String, ByVal SearchString As String, ByVal Results As Integer, ByVal Country As String, ByVal IncludeEnglish As Boolean, ByVal IncludeStreams As Boolean, ByVal MaxBitrate As Integer, ByVal Locale As Integer)
            ' Forwards with no userState to the full overload.
            Me.SearchTrailersAsync(HandShake, SearchString, Results, Country, IncludeEnglish, IncludeStreams, MaxBitrate, Locale, Nothing)
        End Sub

        '''<remarks/>
        Public Overloads Sub SearchTrailersAsync(ByVal HandShake As String, ByVal SearchString As String, ByVal Results As Integer, ByVal Country As String, ByVal IncludeEnglish As Boolean, ByVal IncludeStreams As Boolean, ByVal MaxBitrate As Integer, ByVal Locale As Integer, ByVal userState As Object)
            ' Assigns the SearchTrailers callback the first time an asynchronous search starts.
            If (Me.SearchTrailersOperationCompleted Is Nothing) Then
                Me.SearchTrailersOperationCompleted = AddressOf Me.OnSearchTrailersOperationCompleted
            End If
            ' The base class calls OnSearchTrailersOperationCompleted through this delegate once
            ' the response or error is available.
            Me.InvokeAsync("SearchTrailers", New Object() {HandShake, SearchString, Results, Country, IncludeEnglish, IncludeStreams, MaxBitrate, Locale}, Me.SearchTrailersOperationCompleted, userState)
        End Sub

        Private Sub OnSearchTrailersOperationCompleted(ByVal arg As Object)
            ' Checks the generated event field so no argument is built without a listener.
            If (Not (Me.SearchTrailersCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises SearchTrailersCompleted with the forwarded completion data.
                RaiseEvent SearchTrailersCompleted(Me, New SearchTrailersCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://service.example/WebServiceV3.aspx/SearchTrailersV2", RequestNamespace:="https://service.example/WebServiceV3.aspx", ResponseNamespace:="https://service.example/WebServiceV3.aspx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function SearchTrailersV2(ByVal HandShake As String, ByVal SearchString As String, ByVal Results As Integer, ByVal Country As String, ByVal IncludeEnglish As Boolean, ByVal IncludeStreams As Boolean, ByVal MaxBitrate As Integer, ByVal ParentalLevel As Integer, ByVal BlockUnrated As Boolean, ByVal Locale As Integer) As System.Xml.XmlNode
            ' Ten values. ParentalLevel at index 7 and BlockUnrated at index 8 come just before
            ' Locale at index 9, the same insertion point ListTrailersV2 uses.
            Dim invokeResults() As Object = Me.Invoke("SearchTrailersV2", New Object() {HandShake, SearchString, Results, Country, IncludeEnglish, IncludeStreams, MaxBitrate, ParentalLevel, BlockUnrated, Locale})
            Return CType(invokeResults(0), System.Xml.XmlNode)
        End Function

        '''<remarks/>
        Public Function BeginSearchTrailersV2(ByVal HandShake As String, ByVal SearchString As String, ByVal Results As Integer, ByVal Country As String, ByVal IncludeEnglish As Boolean, ByVal IncludeStreams As Boolean, ByVal MaxBitrate As Integer, ByVal ParentalLevel As Integer, ByVal BlockUnrated As Boolean, ByVal Locale As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Only the blocking call and this Begin/End pair start SearchTrailersV2 requests. No
            ' completion event is raised for them, so callers get the result from
            ' EndSearchTrailersV2.
            Return Me.BeginInvoke("SearchTrailersV2", New Object() {HandShake, SearchString, Results, Country, IncludeEnglish, IncludeStreams, MaxBitrate, ParentalLevel, BlockUnrated, Locale}, callback, asyncState)
        End Function

        '''<remarks/>
        Public Function EndSearchTrailersV2(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
            ' Must receive the IAsyncResult from BeginSearchTrailersV2, and it rethrows any error
            ' from that request.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), System.Xml.XmlNode)
        End Function

    End Class

End Namespace
