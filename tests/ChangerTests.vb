Imports System.CodeDom.Compiler
Imports System.IO
Imports Microsoft.Win32
Imports MyMoviesChangerInterface
Imports Xunit

<Collection("Devices")>
Public Class ChangerTests

    Private ReadOnly objDevices As DeviceFixture

    Public Sub New(ByVal fixture As DeviceFixture)
        objDevices = fixture
    End Sub

    ''' <summary>A changer key whose Type names the other handler.</summary>
    Private Shared Sub AddWrongTypeChanger(ByVal strProduct As String, ByVal strType As String)
        Using regChanger As RegistryKey = Registry.LocalMachine.CreateSubKey("SOFTWARE\" & strProduct & "\DVD Changers\Wrong Type")
            regChanger.SetValue("Type", strType)
            regChanger.SetValue("COM", 1)
        End Using
    End Sub

    ''' <summary>
    ''' The changer and receiver belong to the shared fixture, so the changer's slot, playback
    ''' status and the receiver's input list carry over from earlier tests.
    ''' </summary>
    <Fact>
    Public Sub BDPLoadDiscPlaysTheSlotAndSwitchesTheReceiverUntilPlaybackStops()
        Dim objHandler As Changer = New BelneBex.BDPCX7000ES()
        Assert.Equal(0, objHandler.Initialize("Living Room"))
        Try
            ' A load is refused while a broadcast is unread; once the handler has read it, a load plays.
            objDevices.Changer.StopPlayback()
            ' The result of this first load is ignored because it may be refused while the stop
            ' broadcast is still unread. The 1.5 second pause gives the handler time to read it,
            ' so the second load is expected to succeed.
            objHandler.LoadDisc("10")
            Threading.Thread.Sleep(1500)
            Assert.Equal(0, objHandler.LoadDisc("10"))
            Assert.Equal(10, objDevices.Changer.CurrentSlot)
            Assert.Equal(DeviceStandIns.SonyChanger.DeviceStatus.Play, objDevices.Changer.Status)
            ' WaitForInput returns true once the receiver has been switched to the named input.
            Assert.True(objDevices.WaitForInput("DVD"))
            ' A play status that arrives in two pieces is read whole, and leaves the input as it is.
            objDevices.Changer.StartPlayback()
            ' The one second pause lets the split play status arrive and be handled before the
            ' test checks that it sent no new input.
            Threading.Thread.Sleep(1000)
            ' Last is read while holding a lock on the list, so the read does not overlap with any
            ' writer that takes the same lock.
            SyncLock objDevices.Receiver.Inputs
                Assert.Equal("DVD", objDevices.Receiver.Inputs.Last())
            End SyncLock
            objDevices.Changer.StopPlayback()
            ' Stopping playback is expected to switch the receiver back to its HDP input.
            Assert.True(objDevices.WaitForInput("HDP"))
        Finally
            ' The handler is closed in Finally, so it is closed even when an assertion fails.
            objHandler.Close()
        End Try
    End Sub

    <Fact>
    Public Sub LoadDiscReportsTheLoadedDiscWhenTheSwitcherFails()
        ' A switcher without the members the handlers set: it has only its name.
        Dim strSwitcher As String = Path.Combine(Path.GetTempPath(), "FailingSwitcher.dll")
        Using objCompiler As New Microsoft.CSharp.CSharpCodeProvider()
            ' The class is compiled at run time into the temp folder. Assert.Empty stops the test
            ' early if compilation failed, before the missing DLL could be copied.
            Dim objResults As CompilerResults = objCompiler.CompileAssemblyFromSource(New CompilerParameters() With {.OutputAssembly = strSwitcher},
                "public class FailingSwitcher { public string Name { get { return ""Failing""; } } }")
            Assert.Empty(objResults.Errors)
        End Using
        For Each objChanger As Changer In {New BelneBex.BDPCX7000ES(), New BelneBex.DVPCX777ES()}
            ' Each handler reads its settings from its own product key and folder, so both the DLL
            ' copy and the registry entry depend on the handler type.
            Dim strProduct As String = If(TypeOf objChanger Is BelneBex.BDPCX7000ES, "BelneBex", "My Movies")
            Dim strCopy As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), strProduct, "FileStorage", "User Customization", "Input Switchers", "FailingSwitcher.dll")
            ' Overwrite is true, so a copy left by an earlier run does not make File.Copy throw.
            File.Copy(strSwitcher, strCopy, True)
            Using regChanger As RegistryKey = Registry.LocalMachine.CreateSubKey("SOFTWARE\" & strProduct & "\DVD Changers\Failing Switcher")
                regChanger.SetValue("Type", objChanger.HandlerName)
                regChanger.SetValue("COM", 1)
                regChanger.SetValue("IP", "127.0.0.1")
                ' "Failing" matches the compiled class's Name property. This is how the handler
                ' finds a switcher that has none of the members it sets.
                regChanger.SetValue("Switcher", "Failing")
                regChanger.SetValue("ChangerInput", "DVD")
            End Using
            Try
                Assert.Equal(0, objChanger.Initialize("Failing Switcher"))
                ' A load must still report 0 even though switching the receiver fails.
                Assert.Equal(0, objChanger.LoadDisc("2"))
            Finally
                objChanger.Close()
                Registry.LocalMachine.DeleteSubKeyTree("SOFTWARE\" & strProduct & "\DVD Changers\Failing Switcher")
                File.Delete(strCopy)
            End Try
        Next
    End Sub

    <Fact>
    Public Sub BDPReportsOccupiedSlotsAndCollectsAnnouncedDiscIds()
        Dim objHandler As Changer = New BelneBex.BDPCX7000ES()
        Dim objReceived As New Threading.ManualResetEvent(False)
        Dim strType As String = Nothing
        Dim objId As Object = Nothing
        ' The event may be raised on another thread, so the lambda stores the values and then
        ' signals the ManualResetEvent that the test thread waits on.
        AddHandler objHandler.LoadDiscIdReceived, Sub(intSlot, strIdType, objData)
                                                      strType = strIdType
                                                      objId = objData
                                                      objReceived.Set()
                                                  End Sub
        Assert.Equal(0, objHandler.Initialize("Living Room"))
        Try
            Dim lstSlots As List(Of Boolean) = objHandler.SlotsOccupied
            Assert.Equal(400, lstSlots.Count)
            ' Index s - 1 maps slot numbers to list positions; for example, slot 400 is
            ' lstSlots(399).
            Assert.Equal({1, 2, 3, 10, 400}, Enumerable.Range(1, 400).Where(Function(s) lstSlots(s - 1)))
            objDevices.Changer.AnnounceDiscId(3)
            ' The test waits up to 10 seconds for the announced disc id.
            Assert.True(objReceived.WaitOne(10000))
            Assert.Equal("AACS", strType)
            Assert.Equal(DeviceStandIns.SonyChanger.DiscId(3), CType(objId, Byte()))
            ' The table is filled just after the event is raised.
            Assert.True(Threading.SpinWait.SpinUntil(Function() objHandler.ChangerContent.ContainsKey(3), 5000))
            Assert.Equal(DeviceStandIns.SonyChanger.DiscId(3), CType(objHandler.ChangerContent(3), Byte()))
        Finally
            objHandler.Close()
        End Try
    End Sub

    <Fact>
    Public Sub BDPInitializeRefusesUnknownChangersAndOtherTypes()
        AddWrongTypeChanger("BelneBex", "Sony DVP-CX777ES")
        Dim objHandler As Changer = New BelneBex.BDPCX7000ES()
        Assert.Equal(-2, objHandler.Initialize("No Such Changer"))
        Assert.Equal("Information about this changer was not found.", objHandler.LastError)
        ' A fresh instance is used so that nothing from the failed initialization carries into
        ' this check.
        objHandler = New BelneBex.BDPCX7000ES()
        Assert.Equal(-3, objHandler.Initialize("Wrong Type"))
        Assert.Equal("Incorrect changer type.", objHandler.LastError)
    End Sub

    <Fact>
    Public Sub DVPLoadDiscLoadsTheSlotAndSwitchesTheReceiver()
        Dim objHandler As Changer = New BelneBex.DVPCX777ES()
        Assert.Equal(0, objHandler.Initialize("Bedroom"))
        ' The input list is cleared so that WaitForInput can only see a switch made by this load.
        objDevices.Receiver.Inputs.Clear()
        Assert.Equal(0, objHandler.LoadDisc("250"))
        Assert.True(objDevices.WaitForInput("DVD"))
    End Sub

    <Fact>
    Public Sub DVPLoadDiscRefusesUnknownChangersOtherTypesAndMissingSlots()
        AddWrongTypeChanger("My Movies", "Sony BDP-CX7000ES")
        Dim objHandler As Changer = New BelneBex.DVPCX777ES()
        ' The DVP handler's Initialize result is not checked here. Its failure shows up in the
        ' codes LoadDisc returns: -2 for a missing changer and -3 for a wrong type.
        objHandler.Initialize("No Such Changer")
        Assert.Equal(-2, objHandler.LoadDisc("1"))
        objHandler.Initialize("Wrong Type")
        Assert.Equal(-3, objHandler.LoadDisc("1"))
        Assert.Equal("Incorrect changer type.", objHandler.LastError)
        objHandler.Initialize("Bedroom")
        ' Slot 401 is above the 400 slots the changer reports, so the disc change fails with -7.
        Assert.Equal(-7, objHandler.LoadDisc("401"))
        Assert.Equal("Disc change failed.", objHandler.LastError)
    End Sub

End Class
