' Stand-in for Windows Media Center's shell, not the real one: starts the entry points of registration
' files, each in an application domain of its own, and holds the changers they share.
Imports System.Collections.ObjectModel
Imports System.IO
Imports System.Threading
Imports System.Xml
Imports Microsoft.MediaCenter

Public Class Shell
    Inherits MarshalByRefObject

    Private ReadOnly lstRunners As New List(Of EntryPointRunner)
    Private ReadOnly colChangers As New Collection(Of MediaChanger)

    ''' <summary>Reads the changers from MediaChangers.xml in the host's folder, when it is there.</summary>
    Public Sub New()
        Dim strFile As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "MediaChangers.xml")
        If Not File.Exists(strFile) Then Exit Sub
        Dim xmlChangers As New XmlDocument
        xmlChangers.Load(strFile)
        For Each xmlChanger As XmlElement In xmlChangers.SelectNodes("MediaChangers/MediaChanger")
            Dim arrSlots(199) As DiscData
            For intSlot As Integer = 0 To 199
                arrSlots(intSlot) = New DiscData
            Next
            For Each xmlSlot As XmlElement In xmlChanger.SelectNodes("Slot")
                arrSlots(CInt(xmlSlot.GetAttribute("Number")) - 1) = ReadDisc(xmlSlot)
            Next
            colChangers.Add(New MediaChanger(ReadDisc(CType(xmlChanger.SelectSingleNode("Drive"), XmlElement)), arrSlots))
        Next
    End Sub

    Private Function ReadDisc(ByVal xmlDisc As XmlElement) As DiscData
        Return New DiscData With {
            .DiscType = CType([Enum].Parse(GetType(DiscType), If(xmlDisc.GetAttribute("DiscType") = "", "Empty", xmlDisc.GetAttribute("DiscType"))), DiscType),
            .DiscId = xmlDisc.GetAttribute("DiscId"),
            .VolumeLabel = xmlDisc.GetAttribute("VolumeLabel"),
            .DrivePath = xmlDisc.GetAttribute("DrivePath")}
    End Function

    Public Overrides Function InitializeLifetimeService() As Object
        Return Nothing
    End Function

    ''' <summary>
    ''' Starts the entry point of a registration file picked by its id, context or title (Nothing: the
    ''' first), in a new application domain whose base is the install folder and whose configuration is
    ''' the add-in assembly's own .dll.config.
    ''' </summary>
    Public Sub Launch(ByVal strFile As String, ByVal strEntryPoint As String, ByVal arrParameters As Object())
        Dim xmlRegistration As New XmlDocument
        xmlRegistration.Load(strFile)
        Dim xmlApplication As XmlElement = xmlRegistration.DocumentElement
        Dim xmlEntryPoint As XmlElement = xmlApplication.SelectNodes("entrypoint").Cast(Of XmlElement)().FirstOrDefault(Function(x) strEntryPoint Is Nothing OrElse {"id", "context", "title"}.Any(Function(s) String.Equals(x.GetAttribute(s), strEntryPoint, StringComparison.OrdinalIgnoreCase)))
        If xmlEntryPoint Is Nothing Then Throw New ArgumentException("There is no entry point " & strEntryPoint & " in " & strFile & ".")

        Dim dicAppInfo As New Dictionary(Of String, Object)
        For Each xmlAttribute As XmlAttribute In xmlApplication.Attributes
            dicAppInfo(xmlAttribute.Name) = xmlAttribute.Value
        Next
        Dim dicEntryPointInfo As New Dictionary(Of String, Object)
        For Each xmlAttribute As XmlAttribute In xmlEntryPoint.Attributes
            dicEntryPointInfo(xmlAttribute.Name) = xmlAttribute.Value
        Next
        Dim xmlCategory As XmlElement = CType(xmlEntryPoint.SelectSingleNode("category"), XmlElement)
        dicEntryPointInfo("category") = If(xmlCategory Is Nothing, "", xmlCategory.GetAttribute("category"))
        If arrParameters IsNot Nothing Then dicEntryPointInfo("params") = arrParameters

        ' "Namespace.Class, Assembly[, Version=..., PublicKeyToken=...]": only the simple name is used.
        Dim arrAddIn() As String = xmlEntryPoint.GetAttribute("addin").Split(","c)
        Dim strAssembly As String = arrAddIn(1).Trim()
        Dim strFolder As String = Path.GetDirectoryName(Path.GetFullPath(strFile))
        Dim objSetup As New AppDomainSetup With {.ApplicationBase = strFolder, .ConfigurationFile = Path.Combine(strFolder, strAssembly & ".dll.config")}
        Dim domAddIn As AppDomain = AppDomain.CreateDomain(strAssembly, Nothing, objSetup)
        Dim objRunner As EntryPointRunner = CType(domAddIn.CreateInstanceFromAndUnwrap(GetType(EntryPointRunner).Assembly.Location, GetType(EntryPointRunner).FullName), EntryPointRunner)
        Console.WriteLine("[Launch] " & xmlApplication.GetAttribute("title") & ": " & xmlEntryPoint.GetAttribute("title") & " (" & xmlEntryPoint.GetAttribute("context") & ")")
        objRunner.Launch(arrAddIn(0).Trim(), strAssembly, dicAppInfo, dicEntryPointInfo, colChangers, Me)
        SyncLock lstRunners
            lstRunners.Add(objRunner)
        End SyncLock
    End Sub

    ''' <summary>Starts an entry point registered by RegisterMCEApp, from the registration file that holds it.</summary>
    Public Sub LaunchEntryPoint(ByVal gidApplication As Guid, ByVal gidEntryPoint As Guid, ByVal arrParameters As Object())
        Dim xmlRegistrations As New XmlDocument
        xmlRegistrations.Load(RegistrationsFile)
        For Each xmlApplication As XmlElement In xmlRegistrations.SelectNodes("registrations/application")
            If New Guid(xmlApplication.GetAttribute("id")) <> gidApplication Then Continue For
            For Each xmlEntryPoint As XmlElement In xmlApplication.SelectNodes("entrypoint")
                If New Guid(xmlEntryPoint.GetAttribute("id")) = gidEntryPoint Then
                    Launch(xmlApplication.GetAttribute("registrationFile"), xmlEntryPoint.GetAttribute("id"), arrParameters)
                    Exit Sub
                End If
            Next
        Next
        Throw New ArgumentException("No entry point " & gidEntryPoint.ToString("B") & " of application " & gidApplication.ToString("B") & " is registered.")
    End Sub

    ''' <summary>The registrations store that RegisterMCEApp writes.</summary>
    Public Shared ReadOnly Property RegistrationsFile As String
        Get
            Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "Media Center", "Registrations.xml")
        End Get
    End Property

    Private ReadOnly Property Runners As EntryPointRunner()
        Get
            SyncLock lstRunners
                Return lstRunners.ToArray()
            End SyncLock
        End Get
    End Property

    ''' <summary>The entry point whose dialog waits for an answer, if any.</summary>
    Public Function DialogRunner() As EntryPointRunner
        Return Runners.FirstOrDefault(Function(r) r.IsDialogOpen)
    End Function

    ''' <summary>The entry point that typed commands go to: the last one launched that shows a page.</summary>
    Public Function CommandRunner() As EntryPointRunner
        Return If(Runners.LastOrDefault(Function(r) r.HasPage), Runners.LastOrDefault())
    End Function

    ''' <summary>Waits until a dialog is open or every application thread is idle.</summary>
    Public Sub WaitUntilReady()
        Do Until DialogRunner() IsNot Nothing OrElse Runners.All(Function(r) r.IsIdle)
            Thread.Sleep(20)
        Loop
    End Sub

    Public Sub Uninitialize()
        For Each objRunner As EntryPointRunner In Runners
            objRunner.Uninitialize()
        Next
    End Sub

End Class
