' Stand-in for Windows Media Center's add-in API (Microsoft.MediaCenter), not the real one: what an
' add-in asks of Media Center. Dialogs are printed with their buttons and answered by a line the user
' types; played media are printed and recorded; the changers are the host's.
Imports System.Collections.Concurrent
Imports System.Collections.ObjectModel

Namespace Microsoft.MediaCenter

    <Flags>
    Public Enum DialogButtons
        Ok = 1
        Cancel = 2
        Yes = 4
        No = 8
    End Enum

    ''' <summary>The button a dialog was closed with; custom buttons are 100, 101, ... in the order given.</summary>
    Public Enum DialogResult
        Ok = 1
        Yes = 2
        No = 3
        Cancel = 4
        Button1 = 100
        Button2 = 101
        CustomButton1 = 100
        CustomButton2 = 101
        CustomButton3 = 102
    End Enum

    Public Delegate Sub DialogClosedCallback(ByVal result As DialogResult)

    Public Enum MediaType
        Dvd
        Video
    End Enum

    ''' <summary>What the disc in a drive or slot is.</summary>
    Public Enum DiscType
        Empty
        Unknown
        MoviePackage
        None = Empty
        UnknownType = Unknown
    End Enum

    ''' <summary>The disc in a changer's drive or slot.</summary>
    <Serializable>
    Public Class DiscData
        Public Property DiscType As DiscType
        Public Property DiscId As String = ""
        Public Property VolumeLabel As String = ""
        Public Property DrivePath As String = ""
        ''' <summary>The slot the disc came from while it is in the drive (-1: none).</summary>
        Friend Slot As Integer = -1
    End Class

    ''' <summary>
    ''' A disc changer attached to Media Center: one drive and its slots. Loading moves a slot's disc
    ''' into the drive, unloading moves it back, and a rescan identifies an unknown disc in the drive.
    ''' </summary>
    Public Class MediaChanger
        Inherits MarshalByRefObject

        Private ReadOnly colDrive As New Collection(Of DiscData)
        Private ReadOnly colSlots As New Collection(Of DiscData)
        Private bolLocked As Boolean

        Public Sub New(ByVal drive As DiscData, ByVal slots As IEnumerable(Of DiscData))
            colDrive.Add(drive)
            For Each objSlot As DiscData In slots
                colSlots.Add(objSlot)
            Next
        End Sub

        Public Function GetDriveDiscData() As Collection(Of DiscData)
            Return colDrive
        End Function

        Public Function GetSlotDiscData() As Collection(Of DiscData)
            Return colSlots
        End Function

        Public Sub Lock()
            bolLocked = True
        End Sub

        Public Sub Unlock()
            bolLocked = False
        End Sub

        Public Sub LoadDisc(ByVal intSlot As Integer, ByVal intDrive As Integer)
            If colDrive(intDrive).DiscType <> DiscType.Empty Then Throw New InvalidOperationException("The drive is not empty.")
            Dim objDisc As DiscData = colSlots(intSlot)
            If objDisc.DiscType = DiscType.Empty Then Throw New InvalidOperationException("Slot " & intSlot & " is empty.")
            colSlots(intSlot) = New DiscData()
            objDisc.Slot = intSlot
            objDisc.DrivePath = colDrive(intDrive).DrivePath
            colDrive(intDrive) = objDisc
        End Sub

        ''' <summary>Puts the disc in the drive back in its slot, and returns that slot (-1 when the drive is empty).</summary>
        Public Function UnloadDisc(ByVal intDrive As Integer) As Integer
            Dim objDisc As DiscData = colDrive(intDrive)
            If objDisc.DiscType = DiscType.Empty OrElse objDisc.Slot < 0 Then Return -1
            Dim intSlot As Integer = objDisc.Slot
            colDrive(intDrive) = New DiscData() With {.DrivePath = objDisc.DrivePath}
            objDisc.Slot = -1
            objDisc.DrivePath = ""
            colSlots(intSlot) = objDisc
            Return intSlot
        End Function

        ''' <summary>Reads the disc in the drive again: a disc with an id is a movie.</summary>
        Public Sub RescanDisc(ByVal intDrive As Integer)
            Dim objDisc As DiscData = colDrive(intDrive)
            If objDisc.DiscType = DiscType.Unknown AndAlso objDisc.DiscId <> "" Then objDisc.DiscType = DiscType.MoviePackage
        End Sub

    End Class

    ''' <summary>The playback experience.</summary>
    Public Class MediaExperience
        Inherits MarshalByRefObject

        Public Sub GoToFullScreen()
            Console.WriteLine("[Media Center] Full screen")
        End Sub
    End Class

    ''' <summary>Media Center as an add-in sees it.</summary>
    Public Class MediaCenterEnvironment
        Inherits MarshalByRefObject

        Private ReadOnly dicCapabilities As New Dictionary(Of String, Object) From {{"console", True}, {"video", True}}
        Private ReadOnly objMediaExperience As New MediaExperience
        Private bolDialogOpen As Boolean

        ''' <summary>Lines the user typed, taken by the dialogs as their answers (filled by the host).</summary>
        Public ReadOnly Answers As New BlockingCollection(Of String)
        ''' <summary>Everything PlayMedia was asked to play, as "TYPE address".</summary>
        Public ReadOnly PlayedMedia As New List(Of String)
        ''' <summary>The changers attached (set by the host).</summary>
        Public Property MediaChangers As New Collection(Of MediaChanger)
        ''' <summary>Starts a registered entry point (set by the host).</summary>
        Public Property EntryPointLauncher As Action(Of Guid, Guid, Object())

        Public ReadOnly Property Capabilities As Dictionary(Of String, Object)
            Get
                Return dicCapabilities
            End Get
        End Property

        Public ReadOnly Property Version As Version
            Get
                Return New Version(6, 1)
            End Get
        End Property

        Public ReadOnly Property MediaExperience As MediaExperience
            Get
                Return objMediaExperience
            End Get
        End Property

        ''' <summary>Whether a dialog waits for its answer.</summary>
        Public ReadOnly Property IsDialogOpen As Boolean
            Get
                Return bolDialogOpen
            End Get
        End Property

        Public Function Dialog(ByVal text As String, ByVal caption As String, ByVal buttons As DialogButtons, ByVal timeout As Integer, ByVal isModal As Boolean) As DialogResult
            Dim lstButtons As New ArrayList
            For Each enuButton As DialogButtons In {DialogButtons.Ok, DialogButtons.Yes, DialogButtons.No, DialogButtons.Cancel}
                If (buttons And enuButton) = enuButton Then lstButtons.Add(enuButton)
            Next
            Return Dialog(text, caption, lstButtons, timeout, isModal, Nothing)
        End Function

        ''' <summary>
        ''' Shows a dialog whose buttons are standard buttons (DialogButtons values) or custom ones (texts),
        ''' and waits for the user's answer: a button's text or its number. The callback, when given, gets
        ''' the answer on the application thread too.
        ''' </summary>
        Public Function Dialog(ByVal text As String, ByVal caption As String, ByVal buttons As IEnumerable, ByVal timeout As Integer, ByVal isModal As Boolean, ByVal imagePath As String, Optional ByVal callback As DialogClosedCallback = Nothing) As DialogResult
            Dim lstLabels As New List(Of String)
            Dim lstResults As New List(Of DialogResult)
            Dim intCustom As Integer = 0
            For Each objButton As Object In buttons
                If TypeOf objButton Is String Then
                    lstResults.Add(CType(DialogResult.CustomButton1 + intCustom, DialogResult))
                    intCustom += 1
                    lstLabels.Add(CStr(objButton))
                Else
                    Dim enuButton As DialogButtons = CType(objButton, DialogButtons)
                    lstLabels.Add(enuButton.ToString())
                    lstResults.Add(If(enuButton = DialogButtons.Ok, DialogResult.Ok, If(enuButton = DialogButtons.Yes, DialogResult.Yes, If(enuButton = DialogButtons.No, DialogResult.No, DialogResult.Cancel))))
                End If
            Next
            Dim enuResult As DialogResult
            SyncLock Answers
                ' Open before it is shown, so that a line typed as soon as it shows answers it.
                bolDialogOpen = True
                Console.WriteLine("[Dialog] " & caption & ": " & text)
                Console.WriteLine("  buttons: " & String.Join("  ", lstLabels.Select(Function(s, i) (i + 1) & "=" & s)))
                Do
                    Dim strAnswer As String = Answers.Take().Trim()
                    Dim intIndex As Integer = lstLabels.FindIndex(Function(s) String.Equals(s, strAnswer, StringComparison.OrdinalIgnoreCase))
                    Dim intNumber As Integer
                    If intIndex < 0 AndAlso Integer.TryParse(strAnswer, intNumber) Then intIndex = intNumber - 1
                    If intIndex >= 0 AndAlso intIndex < lstLabels.Count Then
                        enuResult = lstResults(intIndex)
                        Console.WriteLine("  answered: " & lstLabels(intIndex))
                        Exit Do
                    End If
                    Console.WriteLine("  no such button: " & strAnswer)
                Loop
                bolDialogOpen = False
            End SyncLock
            If callback IsNot Nothing Then UI.Application.DeferredInvoke(Sub() callback(enuResult))
            Return enuResult
        End Function

        Public Function PlayMedia(ByVal mediaType As MediaType, ByVal media As Object, ByVal addToQueue As Boolean) As Boolean
            SyncLock PlayedMedia
                PlayedMedia.Add(mediaType.ToString() & " " & CStr(media))
            End SyncLock
            Console.WriteLine("[PlayMedia] " & mediaType.ToString() & " " & CStr(media))
            Return True
        End Function

        Public Sub LaunchEntryPoint(ByVal applicationId As Guid, ByVal entryPointId As Guid, ByVal parameters As Object())
            Console.WriteLine("[LaunchEntryPoint] " & applicationId.ToString("B") & " " & entryPointId.ToString("B") & " " & String.Join(" ", parameters))
            If EntryPointLauncher Is Nothing Then Throw New InvalidOperationException("No such entry point.")
            EntryPointLauncher.Invoke(applicationId, entryPointId, parameters)
        End Sub

    End Class

End Namespace
