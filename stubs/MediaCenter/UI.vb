' Stand-in for Windows Media Center's UI library (Microsoft.MediaCenter.UI), not the real one: the
' model objects the add-ins' pages bind to, and the one application thread that runs deferred work.
' Only the types and members that the add-ins call, and what the stand-in host needs to show them.
Imports System.Collections.Concurrent
Imports System.Collections.ObjectModel
Imports System.Threading

Namespace Microsoft.MediaCenter.UI

    ''' <summary>An object that model items may belong to.</summary>
    Public Interface IModelItemOwner
    End Interface

    ''' <summary>
    ''' A model object that a page binds to: it tells the page of each property that changed.
    ''' </summary>
    Public Class ModelItem
        Implements IModelItemOwner, IDisposable

        Private objOwner As IModelItemOwner

        Public Event PropertyChanged(ByVal sender As Object, ByVal strProperty As String)

        Public Sub New()
        End Sub

        Public Sub New(ByVal owner As IModelItemOwner)
            objOwner = owner
        End Sub

        Public ReadOnly Property Owner As IModelItemOwner
            Get
                Return objOwner
            End Get
        End Property

        Protected Sub FirePropertyChanged(ByVal strProperty As String)
            RaiseEvent PropertyChanged(Me, strProperty)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            objOwner = Nothing
        End Sub

    End Class

    ''' <summary>A model item the user can invoke (a button, a tile, a menu entry).</summary>
    Public Class Command
        Inherits ModelItem

        Public Event Invoked As EventHandler

        Public Sub New()
        End Sub

        Public Sub New(ByVal owner As IModelItemOwner)
            MyBase.New(owner)
        End Sub

        Public Sub New(ByVal owner As IModelItemOwner, ByVal handler As EventHandler)
            MyBase.New(owner)
            AddHandler Invoked, handler
        End Sub

        ''' <summary>What the page does when the user selects the command.</summary>
        Public Sub Invoke()
            RaiseEvent Invoked(Me, EventArgs.Empty)
        End Sub

    End Class

    Public Delegate Sub RequestSlowDataHandler(ByVal list As VirtualList, ByVal index As Integer)

    ''' <summary>
    ''' A list whose items a page shows as they come into view; for each item shown it first asks
    ''' for the item's slow data (images, details) once, when that is switched on.
    ''' </summary>
    Public Class VirtualList
        Inherits Collection(Of Object)

        Private ReadOnly lstRequested As New HashSet(Of Integer)

        Public Sub New()
        End Sub

        Public Sub New(ByVal owner As IModelItemOwner, ByVal objItemHandler As Object)
        End Sub

        Public Property EnableSlowDataRequests As Boolean
        Public Property RequestSlowDataHandler As RequestSlowDataHandler

        ''' <summary>Called by the host as it shows the item at an index.</summary>
        Public Sub ShowItem(ByVal intIndex As Integer)
            If EnableSlowDataRequests AndAlso RequestSlowDataHandler IsNot Nothing AndAlso lstRequested.Add(intIndex) Then RequestSlowDataHandler.Invoke(Me, intIndex)
        End Sub

    End Class

    ''' <summary>A choice among options (a radio group, a spinner).</summary>
    Public Class Choice
        Inherits ModelItem

        Public Property Options As IList
        Public Property Chosen As Object
    End Class

    ''' <summary>An image by its address (file://, http:// or resx://assembly/resources/name).</summary>
    Public Class Image

        Private ReadOnly strSource As String

        Public Sub New(ByVal source As String)
            strSource = source
        End Sub

        Public Overrides Function ToString() As String
            Return strSource
        End Function

    End Class

    ''' <summary>Turns a bound value into the value a page shows.</summary>
    Public Interface ITransformer
        Function Transform(ByVal value As Object) As Object
    End Interface

    Public Structure Size
        Public Width As Integer
        Public Height As Integer

        Public Sub New(ByVal intWidth As Integer, ByVal intHeight As Integer)
            Width = intWidth
            Height = intHeight
        End Sub

        Public Overrides Function ToString() As String
            Return Width & "x" & Height
        End Function
    End Structure

    ''' <summary>Margins on the four sides of a view.</summary>
    Public Structure Inset
        Public Left As Integer
        Public Top As Integer
        Public Right As Integer
        Public Bottom As Integer

        Public Shared ReadOnly Zero As New Inset(0, 0, 0, 0)

        Public Sub New(ByVal intLeft As Integer, ByVal intTop As Integer, ByVal intRight As Integer, ByVal intBottom As Integer)
            Left = intLeft
            Top = intTop
            Right = intRight
            Bottom = intBottom
        End Sub

        Public Overrides Function ToString() As String
            Return Left & "," & Top & "," & Right & "," & Bottom
        End Function
    End Structure

    Public Delegate Sub DeferredHandler(ByVal args As Object)

    ''' <summary>
    ''' The application thread: pages and model items are used on it alone, and other threads hand
    ''' it work with DeferredInvoke. Work runs in the order it was handed in.
    ''' </summary>
    Public NotInheritable Class Application

        Private Shared ReadOnly colWork As New BlockingCollection(Of Action)
        Private Shared ReadOnly objStartLock As New Object
        Private Shared thrApplication As Thread
        Private Shared intPending As Integer

        Private Sub New()
        End Sub

        Public Shared ReadOnly Property IsApplicationThread As Boolean
            Get
                Return Thread.CurrentThread Is thrApplication
            End Get
        End Property

        Public Shared Sub DeferredInvoke(ByVal handler As DeferredHandler)
            DeferredInvoke(handler, Nothing, TimeSpan.Zero)
        End Sub

        ''' <summary>The form for a handler without arguments (callers with Option Strict On).</summary>
        Public Shared Sub DeferredInvoke(ByVal handler As Action)
            DeferredInvoke(Sub(args As Object) handler(), Nothing, TimeSpan.Zero)
        End Sub

        Public Shared Sub DeferredInvoke(ByVal handler As DeferredHandler, ByVal delay As TimeSpan)
            DeferredInvoke(handler, Nothing, delay)
        End Sub

        ''' <summary>Runs the handler on the application thread after the delay (the add-ins ask for one tick).</summary>
        Public Shared Sub DeferredInvoke(ByVal handler As DeferredHandler, ByVal args As Object, ByVal delay As TimeSpan)
            SyncLock objStartLock
                If thrApplication Is Nothing Then
                    thrApplication = New Thread(AddressOf Run) With {.Name = "Application", .IsBackground = True}
                    thrApplication.Start()
                End If
                intPending += 1
            End SyncLock
            colWork.Add(Sub() handler(args))
        End Sub

        Private Shared Sub Run()
            For Each actWork As Action In colWork.GetConsumingEnumerable()
                Try
                    actWork()
                Catch ex As Exception
                    Console.WriteLine("Unhandled exception on the application thread: " & ex.ToString())
                End Try
                SyncLock objStartLock
                    intPending -= 1
                End SyncLock
            Next
        End Sub

        ''' <summary>Whether the application thread has no work waiting or running (for the host).</summary>
        Public Shared ReadOnly Property IsIdle As Boolean
            Get
                SyncLock objStartLock
                    Return intPending = 0
                End SyncLock
            End Get
        End Property

    End Class

End Namespace
