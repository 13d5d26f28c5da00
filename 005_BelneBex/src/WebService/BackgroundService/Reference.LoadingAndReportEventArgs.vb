' Carries the outcome of asynchronous XML web service calls to completion handlers, with one
' event-args class per operation. Each class keeps the raw result array handed to its Friend
' constructor and passes the error, the cancellation flag and the caller's token up to
' AsyncCompletedEventArgs. Its Result property first calls RaiseExceptionIfNecessary, so a failed
' or cancelled call throws instead of returning. Only after that check does it cast element 0 of
' the array to XmlNode, so handlers should test Error and Cancelled before reading Result. Option
' Strict Off lets each CType narrowing from Object compile without a warning.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace WebService.BackgroundService

    ''' <summary>
    ''' Holds the finished state of a SearchPoster call: Error, Cancelled and UserState come from
    ''' the base class, and the XML reply comes from Result.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class SearchPosterCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Kept exactly as the constructor received it, without a copy, so a later write to element
        ''' 0 by whoever built the array changes what Result returns.
        ''' </summary>
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                ' If Error is set, this throws TargetInvocationException with the original
                ' exception as InnerException; if Cancelled is True, it throws
                ' InvalidOperationException; in both cases the array is never read.
                Me.RaiseExceptionIfNecessary
                ' Example: results = {node}, no error and not cancelled gives node; only index 0
                ' is read, so {node, extra} also gives node.
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion data for SearchPosterForCountry, built the same way as its neighbours: Result
    ''' throws on a failed or cancelled call and otherwise returns element 0 as an XmlNode.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class SearchPosterForCountryCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        ''' <summary>
        ''' Friend scope means only code in this assembly can create an instance; handlers elsewhere
        ''' receive one but cannot supply their own results.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                Me.RaiseExceptionIfNecessary
                ' With Option Strict Off, the CType from Object compiles implicitly; an element
                ' that is Nothing yields Nothing, and an element of any non-XmlNode type raises
                ' InvalidCastException.
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Event arguments for a SendDiscDetails completion, pairing the base-class outcome flags with
    ''' the reply array.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class SendDiscDetailsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        ''' <summary>
        ''' The base constructor runs first and records exception, cancelled and userState, which
        ''' back the Error, Cancelled and UserState properties that RaiseExceptionIfNecessary
        ''' consults.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                ' The check comes before the index, so a cancelled call whose results array is
                ' Nothing throws InvalidOperationException rather than NullReferenceException.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Result of SendDiscDetailsV2 as an XmlNode; a handler that only needs to know the call
    ''' finished can inspect Error without touching Result.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class SendDiscDetailsV2CompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                ' Nothing is cached, so this check repeats on every read, and each read of a
                ' failed call raises the exception again.
                Me.RaiseExceptionIfNecessary
                ' An empty results array passes the check but fails here with
                ' IndexOutOfRangeException, because index 0 does not exist.
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion arguments for SendDiscDetailsV3; the instance has no setters, so its outcome is
    ''' fixed once constructed.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class SendDiscDetailsV3CompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Assigned once in the constructor and never reassigned anywhere in this class.
        ''' </summary>
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                Me.RaiseExceptionIfNecessary
                ' Returns the same XmlNode reference on every read, with no copy made, so changes
                ' one handler makes to the node are visible to any other reader.
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' UserState from the base class lets a handler match this completion to the SendDiscDetailsV4
    ''' request that started it when several calls are outstanding.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class SendDiscDetailsV4CompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                ' When an error is recorded and cancelled is also True, the error wins, because
                ' RaiseExceptionIfNecessary tests Error before Cancelled.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion record for SendDiscDetailsV5; the exception passed in stays available unwrapped
    ''' through Error but surfaces wrapped when Result is read.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class SendDiscDetailsV5CompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                ' For example, a SoapException passed as exception reaches a Result reader as a
                ' TargetInvocationException whose InnerException is that SoapException.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Wraps a SendDiscInfo completion; DebuggerStepThrough makes the debugger step over these
    ''' members rather than into them.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class SendDiscInfoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        ''' <summary>
        ''' Every parameter except results goes straight to the base constructor; results is the
        ''' only state this class adds.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                Me.RaiseExceptionIfNecessary
                ' Element 0 is treated as the whole reply, so whoever builds the array must put
                ' the XmlNode there.
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Event data for ListTrailers; DesignerCategory "code" makes Visual Studio open the class in
    ''' the code editor instead of a designer surface.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ListTrailersCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Typed as Object so the same storage shape serves every operation; the conversion to
        ''' XmlNode happens only when Result is read.
        ''' </summary>
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                ' The guard runs before any access: with cancelled True and results {node}, Result
                ' still throws, and the node cannot be reached through this property.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Same pattern for ListTrailersV2: outcome flags live in the base class, and the reply node
    ''' sits in element 0 of the stored array.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ListTrailersV2CompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        ''' <summary>
        ''' A results argument of Nothing is accepted here without a check; it fails only later,
        ''' when Result is read on a call recorded as successful.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                Me.RaiseExceptionIfNecessary
                ' Worked case: results {Nothing}, with no error and not cancelled, gives Result =
                ' Nothing, so handlers should test for Nothing before walking child nodes.
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion arguments for SearchTrailers; the reply is exposed only through the checked
    ''' Result getter.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class SearchTrailersCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Private, with no other accessor, so the checked Result getter is the only way to reach
        ''' the stored values.
        ''' </summary>
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                ' When Error is set, the exception raised is a wrapper rather than the original,
                ' so handlers catching a specific fault must look at InnerException.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds a SearchTrailersV2 completion; this class is the only holder of its results array.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class SearchTrailersV2CompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        ''' <summary>
        ''' The reference is stored as given, and the array length is not checked; Result ignores
        ''' any element beyond index 0.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                Me.RaiseExceptionIfNecessary
                ' XmlElement and XmlDocument both derive from XmlNode, so either one in element 0
                ' passes this cast unchanged.
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Reply holder for LoadTrailerFeeds; handlers check Error and Cancelled, then read Result for
    ''' the XML.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class LoadTrailerFeedsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                ' Because this runs first, no value from the array is returned for a call recorded
                ' as failed or cancelled, whatever the array holds.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion arguments for LoadTrailer, following the same check-then-cast read path.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class LoadTrailerCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        ''' <summary>
        ''' exception, cancelled and userState reach the base in that order; cancelled is a plain
        ''' Boolean, and False means not cancelled.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                Me.RaiseExceptionIfNecessary
                ' A String or other non-node value in element 0 would pass the check above and
                ' then raise InvalidCastException here.
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Event arguments for LoadTitle; this constructor, which takes four parameters, is the only
    ''' one, so there is no way to build an instance without supplying them.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class LoadTitleCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        ''' <summary>
        ''' userState may be Nothing; the base stores it as is, and it has no effect on what Result
        ''' returns.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                Me.RaiseExceptionIfNecessary
                ' Example: exception Nothing, cancelled False and results {node} returns node; set
                ' cancelled True and the same call throws instead.
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion data for LoadTitleV2, carrying its reply as an untyped array until Result casts
    ''' it.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class LoadTitleV2CompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                ' A handler that catches the exception raised here can still read Error and
                ' Cancelled directly, because those base properties do not throw.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds the LoadTitleV3 outcome; the reply is read only through Result.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class LoadTitleV3CompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        ''' <summary>
        ''' No validation happens at construction, so an invalid combination such as exception set
        ''' with a usable results array is stored unchanged and sorted out by Result.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                Me.RaiseExceptionIfNecessary
                ' In that combination the recorded exception takes precedence: results {node} with
                ' an exception set never yields node from this line.
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion record for a LoadPerson call, with outcome flags in the base class and reply
    ''' storage here.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class LoadPersonCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Holds whatever the creator assembled; this class never resizes or replaces the array
        ''' after construction.
        ''' </summary>
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                ' A cancelled call raises InvalidOperationException here even when Error is
                ' Nothing, so a handler must check Cancelled as well as Error.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Event arguments for LoadLanguageFileVersions; Result is the only member this class adds to
    ''' AsyncCompletedEventArgs.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class LoadLanguageFileVersionsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                ' Throwing from a property getter means that even inspecting Result in a watch
                ' window or a log statement can raise the exception.
                Me.RaiseExceptionIfNecessary
                ' Only the first slot matters here: results {node1, node2} returns node1, and
                ' node2 is never exposed.
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion arguments for LoadContributionHistory; the base class supplies the error and
    ''' cancel state, and this class supplies the reply.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class LoadContributionHistoryCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        ''' <summary>
        ''' Friend access keeps construction inside this assembly, and the only constructor requires
        ''' all four values at once.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                Me.RaiseExceptionIfNecessary
                ' The returned node is typed XmlNode, so callers reach its content through the
                ' System.Xml node API rather than a typed object.
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds the LoadHistoryData completion state; its read path matches the other classes in this
    ''' namespace.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class LoadHistoryDataCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' The base constructor must be called first in Visual Basic, so the outcome flags are
            ' set before the results field is assigned.
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                ' Exceptions from this check propagate out of the getter to whoever reads Result;
                ' nothing here catches them.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Event data for LoadHistoryCovers; the single results field is the class's only state beyond
    ''' its base.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class LoadHistoryCoversCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' After this assignment the instance and its creator share the same array object.
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                Me.RaiseExceptionIfNecessary
                ' For a Nothing array with a successful outcome, reading index 0 throws
                ' NullReferenceException instead of returning Nothing.
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion arguments for LoadTitleCompletePercentage; the reply arrives as an XmlNode, and
    ''' any parsing of it happens in code that reads Result.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class LoadTitleCompletePercentageCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' Kept verbatim for Result to read on demand; the constructor inspects none of its
            ' contents.
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                ' The error check depends only on the base state, so two instances with identical
                ' results can behave differently when one was built with an exception.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds a LoadTitleCompletePercentageExtended completion, with the same shape as its
    ''' non-extended neighbour.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class LoadTitleCompletePercentageExtendedCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                ' On a success this call returns without effect, and execution falls through to
                ' the index.
                Me.RaiseExceptionIfNecessary
                ' With results {node} and no error, this returns node; with results {} it throws
                ' IndexOutOfRangeException despite the successful outcome.
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Event arguments for RevertHistory; reading Result is the only way this class exposes the
    ''' reply node.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class RevertHistoryCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        ''' <summary>
        ''' results is stored before any handler sees the instance, so Result is consistent from the
        ''' first read.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                Me.RaiseExceptionIfNecessary
                ' The reply is returned as a node, not parsed; deciding whether it reports success
                ' is left to the reader.
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion data for ReportIncorrectData; outcome and reply are kept apart until Result
    ''' combines them.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ReportIncorrectDataCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                ' If Error is set, the wrapping exception's InnerException is the exact object
                ' passed to the constructor as exception.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds the result of a ReportException call; Error on this instance reflects a failure of
    ''' that call, not of whatever was being reported.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ReportExceptionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        ''' <summary>
        ''' The exception parameter is the call's own failure, if any, and it alone decides whether
        ''' Result throws.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                Me.RaiseExceptionIfNecessary
                ' For results {node}, exception Nothing and cancelled False, the handler receives
                ' node unchanged.
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion arguments for ReportExceptionExtended; the reply is read from the array's first
    ''' element as in the other classes.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ReportExceptionExtendedCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        ''' <summary>
        ''' There are no default values: the creator must pass cancelled explicitly, even when a
        ''' call simply completed.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                Me.RaiseExceptionIfNecessary
                ' Returns Nothing without throwing when the first element was Nothing, so a
                ' successful call can still leave Result empty.
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Event arguments for ReportExceptionV2; the base class carries the outcome, and this class
    ''' carries the reply array.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ReportExceptionV2CompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                ' A cancel recorded without an error still blocks the reply, because Cancelled
                ' alone is enough to throw.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds the completion state of IssueUserWarning; Result throws or returns with the same rules
    ''' as the other classes here.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class IssueUserWarningCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        ''' <summary>
        ''' Error and UserState exposed by the base reflect exactly what was passed here; nothing is
        ''' adjusted on the way.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                Me.RaiseExceptionIfNecessary
                ' This cast does not convert between types: element 0 must already be an XmlNode
                ' or Nothing, or the read fails.
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion arguments for OnlineCollection_GetSettings; the underscore name is used as it
    ''' stands.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class OnlineCollection_GetSettingsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        ''' <summary>
        ''' All four arguments are stored on construction, three in the base and one here.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                Me.RaiseExceptionIfNecessary
                ' For results {settingsNode}, with no error and not cancelled, Result returns
                ' settingsNode, and repeated reads return that same reference.
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Event data for OnlineCollection_Update, with one reply slot read through Result.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class OnlineCollection_UpdateCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                ' A handler that reads Result inside Try can treat TargetInvocationException as a
                ' failed call and InvalidOperationException as a cancelled one.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds the OnlineCollection_Syncronize completion; the name is used here as spelled in the
    ''' code.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class OnlineCollection_SyncronizeCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        ''' <summary>
        ''' Unlike the base, this constructor is not public, so only code in the same assembly can
        ''' build one.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                Me.RaiseExceptionIfNecessary
                ' Extra elements after index 0 stay in the array but are never reachable through
                ' this class.
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion arguments for OnlineCollection_GetTitles; the reply node arrives in element 0.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class OnlineCollection_GetTitlesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                ' The state checked here is fixed at construction, so a given instance either
                ' always throws or never throws from this check.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds the outcome of OnlineCollection_UploadTitles, including any error raised by that call.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class OnlineCollection_UploadTitlesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        ''' <summary>
        ''' The results array may be Nothing when exception is set, since Result throws before it
        ''' would index into the array.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                Me.RaiseExceptionIfNecessary
                ' On success this returns the raw node; an empty reply can arrive as Nothing and
                ' should be tested for before use.
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Event arguments for OnlineCollection_Configure, with the same guarded Result as every other
    ''' class here.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class OnlineCollection_ConfigureCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                ' No element of the array is read until this check passes, so a malformed array on
                ' a failed call never adds a second error.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion record for OnlineCollection_RemoveTitle, with the reply node stored untyped until
    ''' it is read.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class OnlineCollection_RemoveTitleCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        ''' <summary>
        ''' The array is not cloned, so an instance and its creator both refer to the same storage.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                Me.RaiseExceptionIfNecessary
                ' Example: cancelled True with results {node} throws InvalidOperationException;
                ' cancelled False returns node.
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Event arguments for OnlineCollection_ChangeTitle; success and failure are distinguished only
    ''' through the base-class state.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class OnlineCollection_ChangeTitleCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                ' An exception passed to the constructor is wrapped here on every read, so its
                ' stack trace stays reachable through InnerException.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds the OnlineCollection_AddTitle completion; Result is read-only, and the class adds no
    ''' other members.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class OnlineCollection_AddTitleCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                Me.RaiseExceptionIfNecessary
                ' The result is typed XmlNode, so assigning it to an XmlElement variable needs a
                ' further cast, which compiles implicitly under Option Strict Off.
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion arguments for RequestLicense, storing the reply until a handler asks for it.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class RequestLicenseCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        ''' <summary>
        ''' The exception and cancellation state given here are the only inputs to the check
        ''' performed by Result.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                Me.RaiseExceptionIfNecessary
                ' A first element that is Nothing yields Nothing here, so a successful call does
                ' not guarantee a non-empty reply.
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Event data for RequestPriorPurchaseLicense, built and read exactly like its neighbours.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class RequestPriorPurchaseLicenseCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                ' For exception set and cancelled False, this throws TargetInvocationException;
                ' for exception Nothing and cancelled True, it throws InvalidOperationException.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds the completion of PurchaseLicense, the last operation in this set, following the same
    ''' check-then-cast rule.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class PurchaseLicenseCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        ''' <summary>
        ''' After this line the instance is complete, and every later read of Result depends only on
        ''' the state set here.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                Me.RaiseExceptionIfNecessary
                ' The stored Object is cast once per read; when the call succeeded and element 0
                ' holds a node, that node is what the handler receives.
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class

End Namespace
