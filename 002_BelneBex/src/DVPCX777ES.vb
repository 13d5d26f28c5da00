Imports MyMoviesChangerInterface
Imports MyMoviesCommon

''' <summary>
''' My Movies Changer Handler to communicate with the Sony DVP-CX777ES Changer.
''' </summary>
Public Class DVPCX777ES
    Implements MyMoviesChangerInterface.Changer

#Region "Declarations"
    Private strCurrentChangerName As String = Nothing 'Name of the changer
    Private strCurrentSlot As String = Nothing 'Current Slot loaded
    Private strLastError As String = "" 'Last error message
    ''' <summary>
    ''' Maps each switcher's Name to its instance. It is filled by LoadInputSwitchers.
    ''' </summary>
    Private hshInputSwitchers As New Hashtable()
#End Region

#Region "Interface members"
    Public Event LoadDiscIdReceived As MyMoviesChangerInterface.Changer.LoadDiscIdReceivedEventHandler Implements MyMoviesChangerInterface.Changer.LoadDiscIdReceived

    ''' <summary>Gets the handler name.</summary>
    ''' <returns>The handler name as string.</returns>
    Public ReadOnly Property HandlerName() As String Implements MyMoviesChangerInterface.Changer.HandlerName
        Get
            Return "Sony DVP-CX777ES"
        End Get
    End Property

    ''' <summary>Get the handler description.</summary>
    ''' <returns>The handler description as string.</returns>
    Public ReadOnly Property HandlerDescription() As String Implements MyMoviesChangerInterface.Changer.HandlerDescription
        Get
            Return "Sony DVP-CX777ES DVD Changer Handler v1.00"
        End Get
    End Property

    ''' <summary>
    ''' Constructor.
    ''' </summary>
    Public Sub New()
        Common.WriteLog("DVPCX777ES.New", 255, "log.txt")
    End Sub

    ''' <summary>
    ''' Closes the handler.
    ''' </summary>
    Public Sub Close() Implements MyMoviesChangerInterface.Changer.Close
    End Sub
    Public Function Initialize(strChangerName As String) As Integer Implements MyMoviesChangerInterface.Changer.Initialize
        Common.WriteLog("DVPCX777ES.Initialize", 255, "log.txt")
        ' Only the name is stored here and it is not checked. The registry is re-read on every
        ' LoadDisc, so settings changes apply without initializing again.
        strCurrentChangerName = strChangerName  'Get the current changer name
        Return 0

    End Function
    ''' <summary>
    ''' Connects to the changer and load a disc
    ''' </summary>
    ''' <param name="strSlot">Slot containing the disc to load (starting with 1)</param>
    ''' <returns>Zero is load is successfull, a negative error code otherwise</returns>
    Public Function LoadDisc(ByVal strSlot As String) As Integer Implements MyMoviesChangerInterface.Changer.LoadDisc
        Common.WriteLog("DVPCX777ES.LoadDisc", 255, "log.txt")
        ' Return codes: 0 loaded, -1 no changer name, -2 registry key missing, -3 wrong type, -4
        ' bad COM port, -5 exception, -6 power on failed, -7 slot load failed. The reason for
        ' every non-zero result is left in strLastError.
        If strCurrentChangerName <> "" Then
            Common.WriteLog("DVPCX777ES.LoadDisc - Changer Name '" & strCurrentChangerName & "'", 255, "log.txt")
            'Get registry info
            Dim oMyMovieskey As Microsoft.Win32.RegistryKey
            Dim oMyMoviesSubKey As Microsoft.Win32.RegistryKey
            Dim oChangerKey As Microsoft.Win32.RegistryKey
            'My Movies 3.2
            oMyMovieskey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Wow6432Node\My Movies", False)
            ' The Wow6432Node path is tried first. The native SOFTWARE\My Movies path is only used
            ' when it is absent.
            If Not oMyMovieskey Is Nothing Then
                Common.WriteLog("DVPCX777ES.LoadDisc - Wow6432Node found. X64 installation expected.", 255, "log.txt")
                oMyMoviesSubKey = oMyMovieskey
            Else
                Common.WriteLog("DVPCX777ES.LoadDisc - Wow6432Node not found. X86 installation expected.", 255, "log.txt")
                oMyMoviesSubKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\My Movies", False)
            End If
            Common.WriteLog("DVPCX777ES.LoadDisc - Opening key 'DVD Changers\" & strCurrentChangerName & "'.", 255, "log.txt")
            ' Each changer's settings live under DVD Changers\<name>, opened read-only. A missing
            ' key returns -2.
            oChangerKey = oMyMoviesSubKey.OpenSubKey("DVD Changers\" & strCurrentChangerName, False)
            oMyMoviesSubKey.Close()
            If Not oChangerKey Is Nothing Then
                Common.WriteLog("DVPCX777ES.LoadDisc - The changer was found.", 255, "log.txt")
                ' The default "" makes a missing Type fail the check below and return -3.
                Dim strType As String = CType(oChangerKey.GetValue("Type", ""), String)
                If strType = "Sony DVP-CX777ES" Then
                    'Load information about the changer
                    Dim iCom As Integer = CType(oChangerKey.GetValue("COM", 0), Integer)
                    ' GetValue with no default returns Nothing when a value is missing. A missing
                    ' Switcher compares equal to "" in VB, so the switch step is skipped.
                    Dim strSwitcher As String = CType(oChangerKey.GetValue("Switcher"), String)
                    ' A missing SwitcherCOM converts to 0.
                    Dim dwSwitcherCom As Integer = CType(oChangerKey.GetValue("SwitcherCOM"), Integer)
                    Dim strSwitcherIP As String = CType(oChangerKey.GetValue("SwitcherIP"), String)
                    Dim strChangerInput As String = CType(oChangerKey.GetValue("ChangerInput"), String)
                    Dim strPCInput As String = CType(oChangerKey.GetValue("PCInput"), String)
                    oChangerKey.Close()
                    ' Only a positive port number is tried. A missing COM value reads as 0 and
                    ' returns -4.
                    If iCom > 0 Then
                        ' Anything thrown inside this block returns -5. That includes
                        ' Integer.Parse on a slot that isn't numeric, errors from the control
                        ' library and DLL load failures in LoadInputSwitchers.
                        Try
                            'Create instance
                            Dim Changer As New Sony777ESControl.Sony777ES
                            'Power on the device
                            If Changer.Power_Command(iCom, 1) Then
                                'Send the Stop command since the changer goes in direct play mode...
                                Changer.Stop_Command(iCom)
                                'Load the disc
                                If Changer.LoadDisc_Command(iCom, Integer.Parse(strSlot), 0, 0) Then
                                    'Load an input switcher if configured
                                    If strSwitcher <> "" Then
                                        Common.WriteLog("DVPCX777ES.LoadDisc - Input Switcher configured '" & strSwitcher & "'", 255, "log.txt")
                                        'If this is the first call, we'll load the switchers
                                        If hshInputSwitchers.Count = 0 Then
                                            ' The switchers are loaded once and kept for the life
                                            ' of this handler. If none are found, the count stays
                                            ' 0 and the folder is scanned again on every call.
                                            Common.WriteLog("DVPCX777ES.LoadDisc - Loading switchers", 255, "log.txt")
                                            LoadInputSwitchers()
                                        End If
                                        If (hshInputSwitchers.ContainsKey(strSwitcher)) Then
                                            Common.WriteLog("DVPCX777ES.LoadDisc - Swicher found in handlers", 255, "log.txt")
                                            ' The switcher is late bound, so IP, Port and
                                            ' SwitchInput are resolved at run time. A switcher
                                            ' without them throws, which is only logged, as the
                                            ' disc has already been loaded.
                                            Dim oSwitcher As Object = hshInputSwitchers(strSwitcher)
                                            Try
                                                'Set config
                                                oSwitcher.IP = strSwitcherIP
                                                oSwitcher.Port = dwSwitcherCom
                                                'Get movie selector input
                                                Common.WriteLog("DVPCX777ES.LoadDisc - Sending request to switcher to switch to input '" & strChangerInput & "'", 255, "log.txt")
                                                oSwitcher.SwitchInput(strChangerInput)
                                            Catch ex As Exception
                                                Common.WriteLog(ex.Message & ex.StackTrace, 255, "log.txt")
                                            End Try
                                        Else
                                            Common.WriteLog("DVPCX777ES.LoadDisc - Swicher not found in handlers", 255, "log.txt")
                                        End If
                                    End If
                                    ' Success depends only on the changer. A switcher named in the
                                    ' registry but not found is only logged.
                                    Return 0
                                Else
                                    strLastError = "Disc change failed."
                                    Return -7
                                End If
                            Else
                                strLastError = "Could not power on the device."
                                Return -6
                            End If
                        Catch ex As Exception
                            strLastError = "Disc change exception: " & ex.Message
                            Common.WriteLog(ex.Message & ex.StackTrace, 255, "log.txt")
                            Return -5
                        End Try
                    Else
                        strLastError = "Invalid COM port specified."
                        Return -4
                    End If
                Else
                    oChangerKey.Close()
                    strLastError = "Incorrect changer type."
                    Return -3
                End If
            Else
                Common.WriteLog("DVPCX777ES.LoadDisc - The changer was not found.", 255, "log.txt")
                strLastError = "Information about this changer was not found."
                Return -2
            End If
        Else
            strLastError = "No changer specified."
            Return -1
        End If
    End Function
    ''' <summary>
    ''' Does this handler supports direct loading by dic name/id?
    ''' </summary>
    Public ReadOnly Property DiscLoadSupported() As Boolean Implements MyMoviesChangerInterface.Changer.DiscLoadSupported
        Get
            ' Loading by disc name or id is not available, so the host must always pass a slot
            ' number.
            Return False
        End Get
    End Property
    ''' <summary>
    ''' Gets the changer content type. Not supported by this handler.
    ''' </summary>
    Public ReadOnly Property ChangerContentType() As String Implements MyMoviesChangerInterface.Changer.ChangerContentType
        Get
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' Gets the changer disc list. Not supported by this handler.
    ''' </summary>
    Public ReadOnly Property ChangerContent() As Hashtable Implements MyMoviesChangerInterface.Changer.ChangerContent
        Get
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Gets the slot status list. Not supported by this handler.
    ''' </summary>
    Public ReadOnly Property SlotsOccupied() As List(Of Boolean) Implements MyMoviesChangerInterface.Changer.SlotsOccupied
        Get
            Return Nothing
        End Get
    End Property

    ''' <summary>Gets the last error message associated with the last command.</summary>
    ''' <returns>Returns the last error message.</returns>
    Public ReadOnly Property LastError() As String Implements MyMoviesChangerInterface.Changer.LastError
        Get
            Return strLastError
        End Get
    End Property

#End Region

#Region "Private methods"

    ''' <summary>
    ''' Looks in subfolders and loads the input switchers.
    ''' Very crude method, really...
    ''' </summary>
    Private Sub LoadInputSwitchers()

        Common.WriteLog("DVPCX777ES.LoadInputSwitchers - Loading Input Switchers", 255, "log.txt")
        If System.IO.Directory.Exists(System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\My Movies\FileStorage\User Customization\Input Switchers") Then
            Dim files() As String = System.IO.Directory.GetFiles(System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\My Movies\FileStorage\User Customization\Input Switchers", "*.dll")
            ' Every DLL in the folder is loaded. The file order decides which switcher wins a name
            ' clash.
            For Each file As String In files
                Dim FileAssembly As System.Reflection.Assembly
                FileAssembly = System.Reflection.Assembly.LoadFrom(file)
                Dim myTypes() As Type = FileAssembly.GetExportedTypes()
                Common.WriteLog("DVPCX777ES.LoadInputSwitchers - Found file '" & file & "'", 255, "log.txt")
                Common.WriteLog("DVPCX777ES.LoadInputSwitchers - Number of classes found for this switcher is '" & myTypes.Length & "'", 255, "log.txt")
                Dim i As Integer
                ' GetExportedTypes returns only public types. Those without a public parameterless
                ' constructor are skipped.
                For i = 0 To myTypes.Length - 1
                    Dim c As System.Reflection.ConstructorInfo = myTypes(i).GetConstructor(Type.EmptyTypes)
                    If (Not c Is Nothing) Then
                        Dim oSwitcher As Object = c.Invoke(Type.EmptyTypes)
                        Dim oName As String = Nothing
                        Try
                            ' Every exported type with a public parameterless constructor gets
                            ' instantiated. Types without a readable Name property leave oName as
                            ' Nothing and are dropped.
                            oName = CType(oSwitcher.Name, String)
                        Catch ex As Exception
                            Common.WriteLog("DVPCX777ES.LoadInputSwitchers - Exception loading name '" & oName & "'", 255, "log.txt")
                        End Try
                        If oName IsNot Nothing Then
                            Try
                                Common.WriteLog("DVPCX777ES.LoadInputSwitchers - Trying to add switcher: " & oName, 255, "log.txt")
                                ' Hashtable keys are case-sensitive strings. A duplicate name
                                ' makes Add throw, so the first one loaded is kept.
                                hshInputSwitchers.Add(oName, oSwitcher)
                                Common.WriteLog("DVPCX777ES.LoadInputSwitchers - Added successfull", 255, "log.txt")
                            Catch ex As Exception
                                Common.WriteLog("DVPCX777ES.LoadInputSwitchers - Adding failed.", 255, "log.txt")
                                'The name already exists. We could have several classes
                                'in the same assembly at some point
                            End Try
                        Else
                            Common.WriteLog("DVPCX777ES.LoadInputSwitchers - Name not found", 255, "log.txt")
                        End If
                    End If
                Next
            Next
        End If
    End Sub
#End Region

End Class
