' Stand-in for Windows Media Center's hosting API (Microsoft.MediaCenter.Hosting), not the real one:
' the add-in interfaces, the host an add-in is launched with, and the page sessions. A page is the
' address of its markup and the objects it binds to; the markup itself is not read, the host prints
' the page and lets the user read and call those objects instead.
Namespace Microsoft.MediaCenter.Hosting

    Public Interface IAddInModule
        Sub Initialize(ByVal appInfo As Dictionary(Of String, Object), ByVal entryPointInfo As Dictionary(Of String, Object))
        Sub Uninitialize()
    End Interface

    Public Interface IAddInEntryPoint
        Sub Launch(ByVal host As AddInHost)
    End Interface

    ''' <summary>Media Center as it hosts an add-in; the last host made is the current one.</summary>
    Public Class AddInHost
        Inherits MarshalByRefObject

        Private Shared objCurrent As AddInHost
        Private ReadOnly objEnvironment As MediaCenterEnvironment

        Public Sub New(ByVal environment As MediaCenterEnvironment)
            objEnvironment = environment
            objCurrent = Me
        End Sub

        Public Shared ReadOnly Property Current As AddInHost
            Get
                Return objCurrent
            End Get
        End Property

        Public ReadOnly Property MediaCenterEnvironment As MediaCenterEnvironment
            Get
                Return objEnvironment
            End Get
        End Property

    End Class

    ''' <summary>A page: the address of its markup and the objects it binds to.</summary>
    Public Class Page
        Public ReadOnly Property Source As String
        Public ReadOnly Property Properties As IDictionary(Of String, Object)

        Public Sub New(ByVal strSource As String, ByVal dicProperties As IDictionary(Of String, Object))
            Source = strSource
            Properties = If(dicProperties, New Dictionary(Of String, Object))
        End Sub
    End Class

    ''' <summary>The pages an add-in shows, one at a time; the last session made is the current one.</summary>
    Public Class PageSession

        Private Shared objCurrent As PageSession
        Private objPage As Page
        Private bolClosed As Boolean

        ''' <summary>Tells the host of each page shown.</summary>
        Public Shared Event PageShown(ByVal session As PageSession, ByVal page As Page)

        Public Sub New()
            objCurrent = Me
        End Sub

        Public Shared ReadOnly Property Current As PageSession
            Get
                Return objCurrent
            End Get
        End Property

        Public ReadOnly Property CurrentPage As Page
            Get
                Return objPage
            End Get
        End Property

        Public ReadOnly Property IsClosed As Boolean
            Get
                Return bolClosed
            End Get
        End Property

        Public Overridable Sub GoToPage(ByVal source As String, ByVal uiProperties As IDictionary(Of String, Object))
            LoadPage(source, Nothing, uiProperties)
        End Sub

        Protected Sub LoadPage(ByVal source As String, ByVal sourceData As IDictionary, ByVal uiProperties As IDictionary(Of String, Object))
            ShowPage(New Page(source, uiProperties))
        End Sub

        Protected Sub ShowPage(ByVal page As Page)
            objPage = page
            RaiseEvent PageShown(Me, page)
        End Sub

        Public Sub Close()
            bolClosed = True
            objPage = Nothing
            RaiseEvent PageShown(Me, Nothing)
        End Sub

    End Class

    ''' <summary>A page session that remembers the pages it went to, so that the user can go back.</summary>
    Public Class HistoryOrientedPageSession
        Inherits PageSession

        Private ReadOnly stkHistory As New Stack(Of Page)

        Public Overrides Sub GoToPage(ByVal source As String, ByVal uiProperties As IDictionary(Of String, Object))
            If CurrentPage IsNot Nothing Then stkHistory.Push(CurrentPage)
            MyBase.GoToPage(source, uiProperties)
        End Sub

        ''' <summary>Goes back to the page before; with none, closes the session.</summary>
        Public Sub BackPage()
            If stkHistory.Count = 0 Then
                Close()
            Else
                ShowPage(stkHistory.Pop())
            End If
        End Sub

    End Class

End Namespace
