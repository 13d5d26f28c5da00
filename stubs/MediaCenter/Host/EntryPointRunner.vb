' Stand-in for Windows Media Center's shell, not the real one: runs one add-in entry point in the
' add-in's own application domain (its own configuration file, application thread and pages), prints
' its pages and reads or calls the members the user types, as the absent markup would.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Configuration
Imports System.Globalization
Imports System.Reflection
Imports System.Threading
Imports Microsoft.MediaCenter
Imports Microsoft.MediaCenter.Hosting

Public Class EntryPointRunner
    Inherits MarshalByRefObject

    Private ReadOnly objEnvironment As New MediaCenterEnvironment
    Private objModule As IAddInModule
    Private objPage As Page
    Private bolBackground As Boolean
    Private bolUninitialized As Boolean

    ''' <summary>The runner lives as long as the host (no remoting lease).</summary>
    Public Overrides Function InitializeLifetimeService() As Object
        Return Nothing
    End Function

    ''' <summary>
    ''' Creates the add-in class from its assembly in the install folder, initializes it and launches it:
    ''' a background entry point on its own thread, any other on the application thread.
    ''' </summary>
    Public Sub Launch(ByVal strTypeName As String, ByVal strAssemblyName As String, ByVal dicAppInfo As Dictionary(Of String, Object), ByVal dicEntryPointInfo As Dictionary(Of String, Object), ByVal colChangers As Collection(Of MediaChanger), ByVal objShell As Shell)
        bolBackground = String.Equals(CStr(dicEntryPointInfo("category")), "Background", StringComparison.OrdinalIgnoreCase)
        objEnvironment.MediaChangers = colChangers
        objEnvironment.EntryPointLauncher = Sub(gidApplication, gidEntryPoint, arrParameters) objShell.LaunchEntryPoint(gidApplication, gidEntryPoint, arrParameters)
        AddHandler PageSession.PageShown, AddressOf ShowPage

        Dim asmAddIn As Assembly = Assembly.Load(strAssemblyName)
        LoadSettings(asmAddIn.GetType(strTypeName.Substring(0, strTypeName.LastIndexOf("."c) + 1) & "My.MySettings"))
        objModule = CType(Activator.CreateInstance(asmAddIn.GetType(strTypeName, True)), IAddInModule)
        objModule.Initialize(dicAppInfo, dicEntryPointInfo)
        Dim objHost As New AddInHost(objEnvironment)
        Dim objEntryPoint As IAddInEntryPoint = CType(objModule, IAddInEntryPoint)
        If bolBackground Then
            Dim thrLaunch As New Thread(Sub()
                                            Try
                                                objEntryPoint.Launch(objHost)
                                            Catch ex As Exception
                                                Console.WriteLine("Unhandled exception on the background thread: " & ex.ToString())
                                            End Try
                                        End Sub) With {.Name = "Background", .IsBackground = True}
            thrLaunch.Start()
        Else
            UI.Application.DeferredInvoke(Sub(args) objEntryPoint.Launch(objHost))
        End If
    End Sub

    ''' <summary>
    ''' Gives the add-in's My.Settings the application settings of this domain's configuration file (the
    ''' add-in's own .dll.config), as .NET does: Mono's settings provider reads the entry assembly's only.
    ''' </summary>
    Private Sub LoadSettings(ByVal typSettings As Type)
        If typSettings Is Nothing Then Exit Sub
        Dim secSettings As ClientSettingsSection = TryCast(ConfigurationManager.GetSection("applicationSettings/" & typSettings.FullName), ClientSettingsSection)
        If secSettings Is Nothing Then Exit Sub
        Dim objSettings As ApplicationSettingsBase = CType(typSettings.GetProperty("Default", BindingFlags.Public Or BindingFlags.Static).GetValue(Nothing, Nothing), ApplicationSettingsBase)
        For Each elmSetting As SettingElement In secSettings.Settings
            Dim prpSetting As SettingsProperty = objSettings.Properties(elmSetting.Name)
            If prpSetting IsNot Nothing Then objSettings(elmSetting.Name) = TypeDescriptor.GetConverter(prpSetting.PropertyType).ConvertFromInvariantString(elmSetting.Value.ValueXml.InnerText)
        Next
    End Sub

    Public Sub Uninitialize()
        If bolUninitialized Then Exit Sub
        bolUninitialized = True
        Try
            objModule.Uninitialize()
        Catch ex As Exception
            Console.WriteLine("Uninitialize: " & ex.ToString())
        End Try
    End Sub

    Public ReadOnly Property IsIdle As Boolean
        Get
            Return UI.Application.IsIdle
        End Get
    End Property

    Public ReadOnly Property IsDialogOpen As Boolean
        Get
            Return objEnvironment.IsDialogOpen
        End Get
    End Property

    Public ReadOnly Property HasPage As Boolean
        Get
            Return objPage IsNot Nothing
        End Get
    End Property

    ''' <summary>
    ''' Gives the open dialog a typed line and waits until the dialog has closed with it (the dialog
    ''' holds the lock on Answers while it is open) or, for a line that is no button, has asked again.
    ''' </summary>
    Public Sub Answer(ByVal strLine As String)
        objEnvironment.Answers.Add(strLine)
        Dim datTaken As Date = Date.MaxValue
        Do Until Monitor.TryEnter(objEnvironment.Answers, 10)
            If objEnvironment.Answers.Count > 0 Then Continue Do
            If datTaken = Date.MaxValue Then datTaken = Date.Now
            If Date.Now - datTaken > TimeSpan.FromMilliseconds(200) Then Exit Sub
        Loop
        Monitor.Exit(objEnvironment.Answers)
    End Sub

    ''' <summary>Reads or calls a member path on the page's objects, on the application thread, and prints what comes back.</summary>
    Public Sub RunCommand(ByVal strLine As String)
        UI.Application.DeferredInvoke(Sub(args)
                                          Try
                                              If objPage Is Nothing Then
                                                  Console.WriteLine("No page is shown.")
                                              Else
                                                  PrintValue(Evaluate(strLine))
                                              End If
                                          Catch ex As Exception
                                              If TypeOf ex Is TargetInvocationException AndAlso ex.InnerException IsNot Nothing Then ex = ex.InnerException
                                              Console.WriteLine("Error: " & ex.Message)
                                          End Try
                                      End Sub)
    End Sub

    Private Sub ShowPage(ByVal session As PageSession, ByVal page As Page)
        objPage = page
        If page Is Nothing Then
            Console.WriteLine("[Closed]")
            If Not bolBackground Then UI.Application.DeferredInvoke(Sub(args) Uninitialize())
            Exit Sub
        End If
        Console.WriteLine("[Page] " & page.Source)
        For Each kvpProperty As KeyValuePair(Of String, Object) In page.Properties
            Console.WriteLine("  " & kvpProperty.Key & ": " & If(kvpProperty.Value Is Nothing, "Nothing", kvpProperty.Value.GetType().FullName))
        Next
    End Sub

    ''' <summary>
    ''' Follows a path such as Application.GoToMovies("AllTitles", 0, "") or Items[0].Command.Invoke():
    ''' names separated by dots, each with optional arguments in parentheses and indexes in brackets.
    ''' </summary>
    Private Function Evaluate(ByVal strPath As String) As Object
        Dim intPos As Integer = 0
        Dim objValue As Object = Nothing
        Do
            Dim intStart As Integer = intPos
            While intPos < strPath.Length AndAlso (Char.IsLetterOrDigit(strPath(intPos)) OrElse strPath(intPos) = "_"c)
                intPos += 1
            End While
            Dim strName As String = strPath.Substring(intStart, intPos - intStart)
            If strName = "" Then Throw New FormatException("A name is expected at " & (intPos + 1) & ".")
            Dim lstArguments As List(Of Object) = Nothing
            If intPos < strPath.Length AndAlso strPath(intPos) = "("c Then lstArguments = ReadArguments(strPath, intPos)
            If intStart = 0 Then
                Dim strKey As String = objPage.Properties.Keys.FirstOrDefault(Function(s) String.Equals(s, strName, StringComparison.OrdinalIgnoreCase))
                If strKey Is Nothing Then Throw New KeyNotFoundException("The page has no object " & strName & ".")
                objValue = objPage.Properties(strKey)
            Else
                objValue = GetMember(objValue, strName, lstArguments)
            End If
            While intPos < strPath.Length AndAlso strPath(intPos) = "["c
                Dim intEnd As Integer = strPath.IndexOf("]"c, intPos)
                If intEnd < 0 Then Throw New FormatException("] is missing.")
                objValue = GetItem(objValue, Integer.Parse(strPath.Substring(intPos + 1, intEnd - intPos - 1).Trim()))
                intPos = intEnd + 1
            End While
            If intPos = strPath.Length Then Return objValue
            If strPath(intPos) <> "."c Then Throw New FormatException("Unexpected '" & strPath(intPos) & "' at " & (intPos + 1) & ".")
            intPos += 1
        Loop
    End Function

    ''' <summary>Reads the arguments from the "(" at intPos to its ")": quoted strings, numbers, True, False, Nothing.</summary>
    Private Function ReadArguments(ByVal strPath As String, ByRef intPos As Integer) As List(Of Object)
        Dim lstArguments As New List(Of Object)
        intPos += 1
        If strPath.Substring(intPos).TrimStart().StartsWith(")") Then
            intPos = strPath.IndexOf(")"c, intPos) + 1
            Return lstArguments
        End If
        Do
            While strPath(intPos) = " "c
                intPos += 1
            End While
            If strPath(intPos) = """"c Then
                Dim strText As String = ""
                Do
                    Dim intEnd As Integer = strPath.IndexOf(""""c, intPos + 1)
                    If intEnd < 0 Then Throw New FormatException("A closing quote is missing.")
                    strText &= strPath.Substring(intPos + 1, intEnd - intPos - 1)
                    intPos = intEnd + 1
                    If intPos < strPath.Length AndAlso strPath(intPos) = """"c Then strText &= """" Else Exit Do
                Loop
                lstArguments.Add(strText)
            Else
                Dim intEnd As Integer = strPath.IndexOfAny({","c, ")"c}, intPos)
                If intEnd < 0 Then Throw New FormatException(") is missing.")
                lstArguments.Add(ParseValue(strPath.Substring(intPos, intEnd - intPos).Trim()))
                intPos = intEnd
            End If
            While intPos < strPath.Length AndAlso strPath(intPos) = " "c
                intPos += 1
            End While
            If intPos >= strPath.Length Then Throw New FormatException(") is missing.")
            intPos += 1
            If strPath(intPos - 1) = ")"c Then Return lstArguments
            If strPath(intPos - 1) <> ","c Then Throw New FormatException("Unexpected '" & strPath(intPos - 1) & "' at " & intPos & ".")
        Loop
    End Function

    Private Function ParseValue(ByVal strToken As String) As Object
        Dim intValue As Integer
        Dim dblValue As Double
        If strToken.Equals("Nothing", StringComparison.OrdinalIgnoreCase) Then Return Nothing
        If strToken.Equals("True", StringComparison.OrdinalIgnoreCase) Then Return True
        If strToken.Equals("False", StringComparison.OrdinalIgnoreCase) Then Return False
        If Integer.TryParse(strToken, NumberStyles.Integer, CultureInfo.InvariantCulture, intValue) Then Return intValue
        If Double.TryParse(strToken, NumberStyles.Float, CultureInfo.InvariantCulture, dblValue) Then Return dblValue
        Throw New FormatException("Not a value: " & strToken)
    End Function

    ''' <summary>A property or field (without arguments), else the method with as many parameters as there are arguments.</summary>
    Private Function GetMember(ByVal objValue As Object, ByVal strName As String, ByVal lstArguments As List(Of Object)) As Object
        If objValue Is Nothing Then Throw New NullReferenceException("Nothing has no member " & strName & ".")
        Dim typValue As Type = objValue.GetType()
        Dim enuFlags As BindingFlags = BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.IgnoreCase
        If lstArguments Is Nothing Then
            Dim prpMember As PropertyInfo = typValue.GetProperties(enuFlags).FirstOrDefault(Function(p) p.Name.Equals(strName, StringComparison.OrdinalIgnoreCase) AndAlso p.GetIndexParameters().Length = 0)
            If prpMember IsNot Nothing Then Return prpMember.GetValue(objValue, Nothing)
            Dim fldMember As FieldInfo = typValue.GetField(strName, enuFlags)
            If fldMember IsNot Nothing Then Return fldMember.GetValue(objValue)
            lstArguments = New List(Of Object)
        End If
        Dim mthMember As MethodInfo = typValue.GetMethods(enuFlags).FirstOrDefault(Function(m) m.Name.Equals(strName, StringComparison.OrdinalIgnoreCase) AndAlso m.GetParameters().Length = lstArguments.Count)
        If mthMember Is Nothing Then Throw New MissingMemberException(typValue.FullName & " has no member " & strName & " with " & lstArguments.Count & " arguments.")
        Dim arrParameters() As ParameterInfo = mthMember.GetParameters()
        For intIndex As Integer = 0 To lstArguments.Count - 1
            Dim typParameter As Type = arrParameters(intIndex).ParameterType
            If lstArguments(intIndex) Is Nothing OrElse typParameter.IsInstanceOfType(lstArguments(intIndex)) Then Continue For
            If typParameter.IsEnum Then
                lstArguments(intIndex) = [Enum].ToObject(typParameter, lstArguments(intIndex))
            Else
                lstArguments(intIndex) = Convert.ChangeType(lstArguments(intIndex), typParameter, CultureInfo.InvariantCulture)
            End If
        Next
        Return mthMember.Invoke(objValue, lstArguments.ToArray())
    End Function

    ''' <summary>The item at an index of a list, or of the object's default indexed property.</summary>
    Private Function GetItem(ByVal objValue As Object, ByVal intIndex As Integer) As Object
        If TypeOf objValue Is IList Then Return CType(objValue, IList)(intIndex)
        If objValue Is Nothing Then Throw New NullReferenceException("Nothing has no items.")
        For Each prpDefault As PropertyInfo In objValue.GetType().GetDefaultMembers().OfType(Of PropertyInfo)()
            If prpDefault.GetIndexParameters().Length = 1 Then Return prpDefault.GetValue(objValue, {Convert.ChangeType(intIndex, prpDefault.GetIndexParameters()(0).ParameterType)})
        Next
        Throw New MissingMemberException(objValue.GetType().FullName & " has no items.")
    End Function

    Private Sub PrintValue(ByVal objValue As Object)
        If IsSimple(objValue) Then
            Console.WriteLine(If(objValue Is Nothing, "Nothing", objValue.ToString()))
        ElseIf TypeOf objValue Is IEnumerable Then
            Dim lstVirtual As UI.VirtualList = TryCast(objValue, UI.VirtualList)
            Dim intIndex As Integer = 0
            For Each objItem As Object In CType(objValue, IEnumerable)
                If lstVirtual IsNot Nothing Then lstVirtual.ShowItem(intIndex)
                Console.WriteLine("[" & intIndex & "] " & ItemText(objItem))
                intIndex += 1
            Next
            If intIndex = 0 Then Console.WriteLine("(no items)")
        Else
            Console.WriteLine(objValue.GetType().FullName & ": " & objValue.ToString())
        End If
    End Sub

    Private Function IsSimple(ByVal objValue As Object) As Boolean
        Return objValue Is Nothing OrElse TypeOf objValue Is String OrElse objValue.GetType().IsPrimitive OrElse TypeOf objValue Is Decimal OrElse TypeOf objValue Is [Enum] OrElse TypeOf objValue Is Date
    End Function

    ''' <summary>An item's title or other text property, else its text.</summary>
    Private Function ItemText(ByVal objItem As Object) As String
        If IsSimple(objItem) Then Return If(objItem Is Nothing, "Nothing", objItem.ToString())
        For Each strName As String In {"Title", "Text", "Label", "Caption", "Description", "Name"}
            Dim prpText As PropertyInfo = objItem.GetType().GetProperties().FirstOrDefault(Function(p) p.Name = strName AndAlso p.GetIndexParameters().Length = 0)
            If prpText IsNot Nothing AndAlso prpText.GetValue(objItem, Nothing) IsNot Nothing Then Return prpText.GetValue(objItem, Nothing).ToString()
        Next
        Return objItem.ToString()
    End Function

End Class
