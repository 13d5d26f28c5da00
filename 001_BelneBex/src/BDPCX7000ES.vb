' Drives a networked disc changer through a TcpControl connection on behalf of the Changer
' interface. Initialize reads the changer's registry settings and opens the connection. LoadDisc
' powers the device on and plays a slot. Events from the connection are relayed or stored, and
' stop or power-off status hands the display back to the PC. An optional input switcher, a plugin
' DLL loaded by reflection and called late-bound, moves the display to the changer input after a
' successful load and back to the PC input afterwards. Initialize must have created the connection
' before LoadDisc, ChangerContent or SlotsOccupied are used.
#Region "Imports"
Imports System
Imports System.IO
Imports System.Threading
Imports System.Collections.Generic
Imports System.Reflection
Imports Microsoft.Win32

#End Region

Public Class BDPCX7000ES
    Implements Changer
    ''' <summary>
    ''' Created once by Initialize and never replaced. WithEvents lets the handlers at the end of
    ''' the class receive its StatusChanged, DiscIdReceived, DiscsExistsReceived and WriteChangerLog
    ''' events.
    ''' </summary>
    Private WithEvents objBDP7000ES As TcpControl = Nothing

    Private strCurrentChangerName As String = Nothing
    ''' <summary>
    ''' Set by LoadDisc before any check runs, so it holds the last requested slot even when the
    ''' load fails.
    ''' </summary>
    Private strCurrentSlot As String = Nothing
    ''' <summary>
    ''' Filled by each failing path and returned unchanged by LastError; success never clears it.
    ''' </summary>
    Private strLastError As String = ""
    ''' <summary>
    ''' Together with bolStopInvoked this makes the switcher change inputs only once per play/stop
    ''' cycle. The pair flips only after SwitchInput returns without an exception.
    ''' </summary>
    Private bolPlayInvoked As Boolean = False
    ''' <summary>
    ''' Starts True so that the first successful load is allowed to switch to the changer input.
    ''' </summary>
    Private bolStopInvoked As Boolean = True
    ''' <summary>
    ''' Reset to Nothing by SlotsOccupied and filled asynchronously by DiscsExistsReceivedEvent;
    ''' Nothing means no answer has arrived yet.
    ''' </summary>
    Private lstSlotsOccupied As List(Of Boolean) = Nothing
    ''' <summary>
    ''' Maps each plugin's Name value to its instance. It is filled lazily by LoadInputSwitchers the
    ''' first time a switcher is needed and the table is empty.
    ''' </summary>
    Private hshInputSwitchers As New Hashtable

#Region "Events"
    ''' <summary>
    ''' Re-raised unchanged from the connection's DiscIdReceived event by DiscIdReceivedEvent.
    ''' </summary>
    Public Event LoadDiscIdReceived(ByVal Slot As Integer, ByVal Type As String, ByVal Data As Object) Implements Changer.LoadDiscIdReceived
#End Region

#Region "Constructors"
    Public Sub New()
        Common.WriteLog("BDPCX7000ES.New", 255, "log.txt")
    End Sub
#End Region

#Region "Functions"
    ' Name of the changer handler
    Public ReadOnly Property HandlerName() As String Implements Changer.HandlerName
        Get
            Return "Sony BDP-CX7000ES"
        End Get
    End Property

    ' Description of the changer handler
    Public ReadOnly Property HandlerDescription() As String Implements Changer.HandlerDescription
        Get
            Return "Sony BDP-CX7000ES DVD Changer Handler v1.00"
        End Get
    End Property

    ' Initialize the handler
    Public Function Initialize(ByVal strChangerName As String) As Integer Implements Changer.Initialize
        ' A second call, once the connection exists, only logs and returns 0. The changer name and
        ' registry settings are then kept from the first call.
        Common.WriteLog("BDPCX7000ES.Initialize", 255, "log.txt")
        ' Each failure path returns its own code: -1 no name, -2 no registry key, -3 wrong Type,
        ' -4 COM not positive, -5 exception while connecting, -6 Open returned False. On success
        ' no Return runs, so VB returns the Integer default 0.
        If objBDP7000ES Is Nothing Then
            strCurrentChangerName = strChangerName

            Dim strType As String
            Dim intCom As Integer

            Dim intSwitcherCom As Integer
            Dim strSwitcherIP As String
            Dim strSwitcher As String
            Dim strChangerInput As String
            Dim strPCInput As String

            ' check whether a changer is selected or not
            If strChangerName <> "" Then
                ' get information about the changer
                Dim regBelneBex As RegistryKey = Nothing
                Dim regBelneBex32 As RegistryKey = Nothing
                Dim regBelneBex6432 As RegistryKey = Nothing
                ' check if this is a 64bit machine that also has 32bit MM installed
                regBelneBex6432 = Registry.LocalMachine.OpenSubKey("SOFTWARE\Wow6432Node\BelneBex", False)
                ' The Wow6432Node key, when present, is used in preference to the plain
                ' SOFTWARE\BelneBex key.
                If Not regBelneBex6432 Is Nothing Then
                    regBelneBex32 = regBelneBex6432
                Else
                    regBelneBex32 = Registry.LocalMachine.OpenSubKey("SOFTWARE\BelneBex", False)
                End If
                ' Each changer has its own subkey under DVD Changers, named by the name passed in.
                regBelneBex = regBelneBex32.OpenSubKey("DVD Changers\" + strCurrentChangerName, False)

                If Not regBelneBex Is Nothing Then
                    ' Type
                    strType = CStr(regBelneBex.GetValue("Type", ""))

                    ' Check if it is the correct changer type
                    If strType = "Sony BDP-CX7000ES" Then
                        ' COM Port
                        intCom = CInt(regBelneBex.GetValue("COM", 0))

                        strSwitcher = CStr(regBelneBex.GetValue("Switcher"))
                        intSwitcherCom = CInt(regBelneBex.GetValue("SwitcherCOM"))
                        strSwitcherIP = CStr(regBelneBex.GetValue("SwitcherIP"))
                        strChangerInput = CStr(regBelneBex.GetValue("ChangerInput"))
                        strPCInput = CStr(regBelneBex.GetValue("PCInput"))

                        ' COM must be positive for the method to go on. The connection itself is
                        ' built from the registry IP value, not from COM.
                        If intCom > 0 Then
                            Try
                                ' The field is assigned before Open is tried. If Open fails or
                                ' throws, the object stays set, and a later Initialize call takes
                                ' the already-initialized branch and returns 0.
                                objBDP7000ES = New TcpControl(CStr(regBelneBex.GetValue("IP")))
                                If objBDP7000ES.Open = True Then
                                    Common.WriteLog("BDPCX7000ES.Initialize - Com Port Open", 255, "log.txt")
                                Else
                                    strLastError = "Could not open the COM port."
                                    Return -6
                                End If
                            Catch ex As Exception
                                strLastError = "Disc change exception: " & ex.Message
                                Common.WriteLog(ex.Message + ex.StackTrace, 255, "log.txt")
                                Return -5
                            End Try
                        Else
                            strLastError = "Invalid COM port specified."
                            Return -4
                        End If
                    Else
                        strLastError = "Incorrect changer type."
                        Return -3
                    End If
                Else
                    strLastError = "Information about this changer was not found."
                    Return -2
                End If
            Else
                strLastError = "No changer specified."
                Return -1
            End If
        Else
            Common.WriteLog("BDPCX7000ES.Initialize - Already initialized", 255, "log.txt")
        End If
    End Function

    ' Load a DVD
    Public Function LoadDisc(ByVal strSlot As String) As Integer Implements Changer.LoadDisc
        ' Returns 0 on success, -7 when the device rejects the disc change, and -6 for every
        ' earlier failure: not initialized, connection not open, or power-on failed. LastError
        ' tells these -6 cases apart.
        Common.WriteLog("BDPCX7000ES.LoadDisc", 255, "log.txt")
        ' save the information about the slot
        strCurrentSlot = strSlot
        If Not objBDP7000ES Is Nothing Then
            If objBDP7000ES.Open = True Then
                Common.WriteLog("BDPCX7000ES.LoadDisc - Com Port Open", 255, "log.txt")
                ' Set the power on to the desired tray/slot
                If objBDP7000ES.PowerSet(True) Then
                    Common.WriteLog("BDPCX7000ES.LoadDisc - Power Set", 255, "log.txt")
                    ' The slot string must parse as an integer. For example, "5" asks for disc 5,
                    ' while a non-numeric slot makes Integer.Parse throw out of LoadDisc. The two
                    ' trailing zeros are passed through to DirectDiscSet unchanged.
                    If objBDP7000ES.DirectDiscSet(Integer.Parse(strSlot), TcpControl.DiscDirectSetControl.Play, 0, 0) Then
                        Common.WriteLog("BDPCX7000ES.LoadDisc - Disc Loaded", 255, "log.txt")
                        ' The input switch runs only after the device has accepted the disc.
                        ' Switcher problems are logged inside PlayInvoked and never change this
                        ' method's 0 result.
                        PlayInvoked()
                        Return 0
                    Else
                        strLastError = "Disc change failed."
                        Return -7
                    End If
                Else
                    strLastError = "Could not power on the device."
                    Return -6
                End If
            Else
                strLastError = "Could not open the COM port."
                Return -6
            End If
        Else
            strLastError = "Device not initialized."
            Return -6
        End If
    End Function

    Public ReadOnly Property DiscLoadSupported() As Boolean Implements Changer.DiscLoadSupported
        Get
            Return True
        End Get
    End Property

    ' Get what is the content type of the changer (DVD or AACS)
    Public ReadOnly Property ChangerContentType() As String Implements Changer.ChangerContentType
        Get
            Return "AACS"
        End Get
    End Property

    ' Get the Changer Content
    Public ReadOnly Property ChangerContent() As Hashtable Implements Changer.ChangerContent
        Get
            ' Passes straight through to the connection, so Initialize must have created it first.
            Return objBDP7000ES.ChangerContentAACS
        End Get
    End Property

    ' Control if slot/tray has content or not
    Public ReadOnly Property SlotsOccupied() As List(Of Boolean) Implements Changer.SlotsOccupied
        Get
            Dim startTime As DateTime

            ' The list is cleared before the request is sent, so any earlier answer cannot be
            ' mistaken for the reply to this request.
            lstSlotsOccupied = Nothing
            startTime = Now
            ' DiscExistsBit only sends the request. The answer arrives later through
            ' DiscsExistsReceivedEvent, which stores it in lstSlotsOccupied.
            If objBDP7000ES.DiscExistsBit Then
                ' Polls for about 30 seconds. Sleep(0) gives up the time slice, and DoEvents keeps
                ' the caller's message loop running while it waits. If no answer arrives in time,
                ' the loop ends with the list still Nothing, and Nothing is returned, the same as
                ' when the request fails.
                Do While (lstSlotsOccupied Is Nothing) And (DateDiff(DateInterval.Second, startTime, Now) <= 30)
                    System.Threading.Thread.Sleep(0)
                    System.Windows.Forms.Application.DoEvents()
                Loop
                Return lstSlotsOccupied
            Else
                Return Nothing
            End If
        End Get
    End Property

    ' Close the handler
    Public Sub Close() Implements Changer.Close
        Common.WriteLog("BDPCX7000ES.Close", 255, "log.txt")
        ' Only closes the connection. The field stays set, so a later Initialize call returns 0
        ' without reopening it.
        If Not objBDP7000ES Is Nothing Then objBDP7000ES.Close()
    End Sub

    Private Sub PlayInvoked()
        Common.WriteLog("BDPCX7000ES.PlayInvoked", 255, "log.txt")
        ' Runs only after a stop (or at start-up). Repeated loads during one play therefore do not
        ' resend the input switch.
        If bolStopInvoked Then
            ' get information about the changer
            Dim regBelneBex As RegistryKey = Nothing
            Dim regBelneBex32 As RegistryKey = Nothing
            Dim regBelneBex6432 As RegistryKey = Nothing
            ' check if this is a 64bit machine that also has 32bit MM installed
            regBelneBex6432 = Registry.LocalMachine.OpenSubKey("SOFTWARE\Wow6432Node\BelneBex", False)
            If Not regBelneBex6432 Is Nothing Then
                regBelneBex32 = regBelneBex6432
            Else
                regBelneBex32 = Registry.LocalMachine.OpenSubKey("SOFTWARE\BelneBex", False)
            End If
            ' Settings are re-read from the registry on every call rather than kept from
            ' Initialize, so switcher settings edited in the registry apply at the next play.
            regBelneBex = regBelneBex32.OpenSubKey("DVD Changers\" + strCurrentChangerName, False)
            regBelneBex32.Close()
            If Not regBelneBex Is Nothing Then
                ' Type
                Dim strType As String = CStr(regBelneBex.GetValue("Type", ""))

                ' Check if it is the correct changer type
                If strType = "Sony BDP-CX7000ES" Then
                    Dim strSwitcher As String = CStr(regBelneBex.GetValue("Switcher"))
                    Dim intSwitcherCom As Integer = CInt(regBelneBex.GetValue("SwitcherCOM"))
                    Dim strSwitcherIP As String = CStr(regBelneBex.GetValue("SwitcherIP"))
                    Dim strChangerInput As String = CStr(regBelneBex.GetValue("ChangerInput"))
                    ' An empty Switcher value means no switcher is configured. The flags then stay
                    ' unchanged, and later StopInvoked calls just log that no switch was made.
                    If strSwitcher <> "" Then
                        Common.WriteLog("BDPCX7000ES.PlayInvoked - Input Switcher configured '" & strSwitcher & "'", 255, "log.txt")
                        ' Loading happens on first use only. If the folder yields no usable
                        ' plugin, the table stays empty and the folder is scanned again on the
                        ' next call.
                        If hshInputSwitchers.Count = 0 Then
                            Common.WriteLog("BDPCX7000ES.PlayInvoked - Loading switchers", 255, "log.txt")
                            LoadInputSwitchers()
                        End If
                        If hshInputSwitchers.ContainsKey(strSwitcher) Then
                            Common.WriteLog("BDPCX7000ES.PlayInvoked - Swicher found in handlers", 255, "log.txt")
                            Dim InputSwitcherObject As Object = hshInputSwitchers.Item(strSwitcher)
                            ' The switcher is late-bound through Object. IP, Port and SwitchInput
                            ' are looked up at run time, so a loaded class without them throws
                            ' here. The exception is only logged, as the disc has already been
                            ' loaded.
                            Try
                                InputSwitcherObject.IP = strSwitcherIP
                                InputSwitcherObject.Port = intSwitcherCom
                                Common.WriteLog("BDPCX7000ES.PlayInvoked - Sending request to switcher to switch to input '" & strChangerInput & "'", 255, "log.txt")
                                InputSwitcherObject.SwitchInput(strChangerInput)
                                bolStopInvoked = False
                                bolPlayInvoked = True
                            Catch ex As Exception
                                Common.WriteLog(ex.Message & ex.StackTrace, 255, "log.txt")
                            End Try
                        Else
                            Common.WriteLog("BDPCX7000ES.PlayInvoked - Swicher not found in handlers", 255, "log.txt")
                        End If
                    End If
                End If
                regBelneBex.Close()
            End If
        End If
    End Sub

    Private Sub StopInvoked()
        Common.WriteLog("BDPCX7000ES.StopInvoked", 255, "log.txt")
        ' Runs only if a play switch actually succeeded, so a stop without an earlier switch sends
        ' nothing to the switcher.
        If bolPlayInvoked Then
            ' get information about the changer
            Dim regBelneBex As RegistryKey = Nothing
            Dim regBelneBex32 As RegistryKey = Nothing
            Dim regBelneBex6432 As RegistryKey = Nothing
            ' check if this is a 64bit machine that also has 32bit MM installed
            regBelneBex6432 = Registry.LocalMachine.OpenSubKey("SOFTWARE\Wow6432Node\BelneBex", False)
            If Not regBelneBex6432 Is Nothing Then
                regBelneBex32 = regBelneBex6432
            Else
                regBelneBex32 = Registry.LocalMachine.OpenSubKey("SOFTWARE\BelneBex", False)
            End If
            ' Reads the same subkey as PlayInvoked, but sends the PCInput value instead of
            ' ChangerInput.
            regBelneBex = regBelneBex32.OpenSubKey("DVD Changers\" + strCurrentChangerName, False)
            regBelneBex32.Close()
            If Not regBelneBex Is Nothing Then
                ' Type
                Dim strType As String = CStr(regBelneBex.GetValue("Type", ""))

                ' Check if it is the correct changer type
                If strType = "Sony BDP-CX7000ES" Then
                    Dim strSwitcher As String = CStr(regBelneBex.GetValue("Switcher"))
                    Dim intSwitcherCom As Integer = CInt(regBelneBex.GetValue("SwitcherCOM"))
                    Dim strSwitcherIP As String = CStr(regBelneBex.GetValue("SwitcherIP"))
                    Dim strPCInput As String = CStr(regBelneBex.GetValue("PCInput"))
                    If strSwitcher <> "" Then
                        Common.WriteLog("BDPCX7000ES.StopInvoked - Input Switcher configured '" & strSwitcher & "'", 255, "log.txt")
                        If hshInputSwitchers.Count = 0 Then
                            Common.WriteLog("BDPCX7000ES.StopInvoked - Loading switchers", 255, "log.txt")
                            LoadInputSwitchers()
                        End If
                        If hshInputSwitchers.ContainsKey(strSwitcher) Then
                            Common.WriteLog("BDPCX7000ES.StopInvoked - Swicher found in handlers", 255, "log.txt")
                            Dim InputSwitcherObject As Object = hshInputSwitchers.Item(strSwitcher)
                            ' Calls are late-bound as in PlayInvoked. A failure is logged and the
                            ' flags stay as they were, so the next stop or power-off event tries
                            ' again.
                            Try
                                InputSwitcherObject.IP = strSwitcherIP
                                InputSwitcherObject.Port = intSwitcherCom
                                Common.WriteLog("BDPCX7000ES.StopInvoked - Sending request to switcher to switch to input '" & strPCInput & "'", 255, "log.txt")
                                InputSwitcherObject.SwitchInput(strPCInput)
                                ' Re-arms PlayInvoked, so the next successful load switches back
                                ' to the changer input.
                                bolStopInvoked = True
                                bolPlayInvoked = False
                            Catch ex As Exception
                                Common.WriteLog(ex.Message & ex.StackTrace, 255, "log.txt")
                            End Try
                        Else
                            Common.WriteLog("BDPCX7000ES.StopInvoked - Swicher not found in handlers", 255, "log.txt")
                        End If
                    End If
                End If
                regBelneBex.Close()
            End If
        Else
            Common.WriteLog("BDPCX7000ES.StopInvoked - Input have not been switched for play", 255, "log.txt")
        End If
    End Sub

    ' Get last error
    Public ReadOnly Property LastError() As String Implements Changer.LastError
        Get
            ' Holds the message from the most recent failure, even if later calls succeeded.
            Return strLastError
        End Get
    End Property
#End Region

#Region "Eventhandlers"
    ''' <summary>
    ''' Both Stop and PowerOff hand the display back to the PC input; every other status is ignored
    ''' here.
    ''' </summary>
    Private Sub StatusChanged(ByVal Status As TcpControl.Status) Handles objBDP7000ES.StatusChanged
        If (Status = TcpControl.Status.Stop) Or (Status = TcpControl.Status.PowerOff) Then
            StopInvoked()
        End If
    End Sub

    ''' <summary>
    ''' The slot, type and data are forwarded unchanged to whoever handles LoadDiscIdReceived.
    ''' </summary>
    Private Sub DiscIdReceivedEvent(ByVal Slot As Integer, ByVal Type As String, ByVal Data As Object) Handles objBDP7000ES.DiscIdReceived
        Common.WriteLog("BDPCX7000ES.DiscIdReceivedEvent", 255, "log.txt")
        Common.WriteLog("BDPCX7000ES.DiscIdReceivedEvent - Raising LoadDiscIdReceived Event", 255, "log.txt")
        RaiseEvent LoadDiscIdReceived(Slot, Type, Data)
    End Sub

    ''' <summary>
    ''' Storing the list is what ends the wait loop in SlotsOccupied.
    ''' </summary>
    Private Sub DiscsExistsReceivedEvent(ByVal List As List(Of Boolean)) Handles objBDP7000ES.DiscsExistsReceived
        Common.WriteLog("BDPCX7000ES.DiscsExistsReceived", 255, "log.txt")
        lstSlotsOccupied = List
    End Sub

    ''' <summary>
    ''' Sends the connection's own log text to the same log file as this class.
    ''' </summary>
    Private Sub WriteChangerLog(ByVal LogString As String) Handles objBDP7000ES.WriteChangerLog
        Common.WriteLog(LogString, 255, "log.txt")
    End Sub
#End Region

#Region "Input Switcher"

    ''' <summary>
    ''' Plugins come from the Input Switchers folder under the common application data folder. Every
    ''' exported type with a public parameterless constructor is instantiated and then registered
    ''' under the value of its Name member.
    ''' </summary>
    Private Sub LoadInputSwitchers()
        Dim strFilename As String
        Dim objAssembly As [Assembly]
        Dim objTypes() As System.Type
        Dim intCounter As Integer
        Dim tConstructor As ConstructorInfo
        Dim objInputSwitcher As Object
        Dim strInputSwitcherName As String

        Common.WriteLog("BDPCX7000ES.LoadInputSwitchers - Loading Input Switchers", 255, "log.txt")
        ' If the folder does not exist, nothing is loaded and the table stays empty.
        If Directory.Exists(Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData) & "\BelneBex\FileStorage\User Customization\Input Switchers") Then
            For Each strFilename In Directory.GetFiles(Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData) & "\BelneBex\FileStorage\User Customization\Input Switchers", "*.dll")
                ' Open as dll
                objAssembly = System.Reflection.Assembly.LoadFrom(strFilename)

                ' Get all exported types
                objTypes = objAssembly.GetExportedTypes()

                Common.WriteLog("BDPCX7000ES.LoadInputSwitchers - Found file '" & strFilename & "'", 255, "log.txt")
                Common.WriteLog("BDPCX7000ES.LoadInputSwitchers - Number of classes found for this switcher is '" & CStr(objTypes.Length) & "'", 255, "log.txt")

                ' Load all of them that is classes
                For intCounter = 0 To objTypes.Length - 1

                    ' Types without a public parameterless constructor return Nothing here and are
                    ' skipped without a log entry.
                    tConstructor = objTypes(intCounter).GetConstructor(System.Type.EmptyTypes)

                    If Not tConstructor Is Nothing Then

                        ' Create a new Object
                        objInputSwitcher = tConstructor.Invoke(Type.EmptyTypes)

                        ' Get Name
                        strInputSwitcherName = Nothing
                        Try
                            ' Name is read late-bound. A type without a Name member throws, is
                            ' logged, and is not registered.
                            strInputSwitcherName = objInputSwitcher.Name
                        Catch
                            ' strInputSwitcherName is still Nothing at this point, so the log shows
                            ' an empty name.
                            Common.WriteLog("BDPCX7000ES.LoadInputSwitchers - Exception loading name '" & strInputSwitcherName & "'", 255, "log.txt")
                        End Try

                        ' Insert Interface object into the hashtable
                        If Not strInputSwitcherName Is Nothing Then
                            Try
                                Common.WriteLog("BDPCX7000ES.LoadInputSwitchers - Trying to add switcher: " & strInputSwitcherName, 255, "log.txt")
                                ' Hashtable.Add throws on a key that is already present. When two
                                ' plugins report the same name, the first one loaded is kept and
                                ' the later one is only logged as failed.
                                hshInputSwitchers.Add(strInputSwitcherName, objInputSwitcher)
                                Common.WriteLog("BDPCX7000ES.LoadInputSwitchers - Added successfull", 255, "log.txt")
                            Catch ex As Exception
                                Common.WriteLog("BDPCX7000ES.LoadInputSwitchers - Adding failed.", 255, "log.txt")
                            End Try
                        Else
                            Common.WriteLog("BDPCX7000ES.LoadInputSwitchers - Name not found", 255, "log.txt")
                        End If

                    End If
                Next intCounter
            Next strFilename
        End If
    End Sub
#End Region

End Class
