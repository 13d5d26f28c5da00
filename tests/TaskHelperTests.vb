Imports System.IO
Imports System.Xml
Imports Microsoft.Win32
Imports MyMoviesCommon.Common
Imports Xunit

''' <summary>
''' The task helper (004) as its callers start it: the task and its inputs as shared variables, the
''' program started from the install folder, the result read after it ends.
''' </summary>
Public Class TaskHelperTests

    ''' <summary>
    ''' Goes four folders up from the test output folder to the install folder. The trailing
    ''' separator lets file names be appended directly.
    ''' </summary>
    Private Shared ReadOnly strInstallPath As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "install")) & Path.DirectorySeparatorChar
    ''' <summary>
    ''' One temporary folder per test instance, created by the constructor.
    ''' </summary>
    Private ReadOnly strFolder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())

    Public Sub New()
        Directory.CreateDirectory(strFolder)
    End Sub

    ''' <summary>
    ''' Hands the helper its task the way its callers do: shared variables first, then a run of the
    ''' program, then the answer read from the return variable.
    ''' </summary>
    Private Shared Function RunTask(ByVal strTask As String, ParamArray aryInputs() As String) As String
        SetMyMoviesVariable("MyMovies-UAC-Task", strTask)
        ' Inputs come in name/value pairs. For example, ("DriveLetter", "E") sets
        ' MyMovies-UAC-Task-DriveLetter to "E". An array of odd length would index past its end.
        For intInput As Integer = 0 To aryInputs.Length - 1 Step 2
            SetMyMoviesVariable("MyMovies-UAC-Task-" & aryInputs(intInput), aryInputs(intInput + 1))
        Next
        ' Cleared first so that the answer read afterwards comes from this run and not from an
        ' earlier one.
        SetMyMoviesVariable("MyMovies-UAC-Task-Return", "")
        ' Starts the helper under mono with its path quoted, because the name holds spaces.
        ' WaitForExit blocks until the helper ends, so its answer is already written.
        Using objProcess As Process = Process.Start(New ProcessStartInfo("mono", """" & strInstallPath & "My Movies UAC.exe""") With {.UseShellExecute = False})
            objProcess.WaitForExit()
        End Using
        Return GetMyMoviesVariable("MyMovies-UAC-Task-Return")
    End Function

    ''' <summary>
    ''' The file's content is its own name, so reading a copy's target shows which source was
    ''' copied.
    ''' </summary>
    Private Function NewFile(ByVal strName As String) As String
        File.WriteAllText(Path.Combine(strFolder, strName), strName)
        Return Path.Combine(strFolder, strName)
    End Function

    Private Shared Sub SetRegistryValue(ByVal regRoot As RegistryKey, ByVal strKey As String, ByVal strName As String, ByVal objValue As Object)
        ' CreateSubKey opens the key, creating any missing part of the path.
        Using regKey As RegistryKey = regRoot.CreateSubKey(strKey)
            regKey.SetValue(strName, objValue)
        End Using
    End Sub

    Private Shared Function GetRegistryValue(ByVal regRoot As RegistryKey, ByVal strKey As String, ByVal strName As String) As Object
        ' Expects the key to exist: OpenSubKey gives Nothing for a missing key.
        Using regKey As RegistryKey = regRoot.OpenSubKey(strKey)
            Return regKey.GetValue(strName)
        End Using
    End Function

    <Fact>
    Public Sub NoTaskAnswersNoTask()
        ' With no task set, the helper answers "NoTask".
        Assert.Equal("NoTask", RunTask(Nothing))
    End Sub

    <Fact>
    Public Sub SetNoDriveAutoRunSetsTheBitOfTheDriveAsADWord()
        Const strExplorer As String = "Software\Microsoft\Windows\CurrentVersion\Policies\Explorer"
        ' Starts with bit 1 already set, to show that the helper adds the drive's bit without
        ' clearing the others.
        SetRegistryValue(Registry.LocalMachine, strExplorer, "NoDriveAutoRun", 1)
        Assert.Equal("Success", RunTask("SetNoDriveAutoRun", "DriveLetter", "E"))
        Using regKey As RegistryKey = Registry.LocalMachine.OpenSubKey(strExplorer)
            Assert.Equal(RegistryValueKind.DWord, regKey.GetValueKind("NoDriveAutoRun"))
            ' The prior 1 is kept and E's bit, &H10, is added, which gives &H11. The value must
            ' also stay a DWORD.
            Assert.Equal(&H11, regKey.GetValue("NoDriveAutoRun"))
        End Using
    End Sub

    <Fact>
    Public Sub CopyAnyDVDCloneAPICopiesIntoTheAnyDVDFolderOrFails()
        ' Source file written into the install folder, where the task copies from. Finally removes
        ' it even when an assertion fails.
        File.WriteAllText(strInstallPath & "tcclone.exe", "clone api")
        Try
            NewFile("AnyDVD.exe")
            ' The registry Path names the folder that holds the executable the test just wrote, so
            ' the copy lands next to it.
            SetRegistryValue(Registry.LocalMachine, "SOFTWARE\SlySoft\AnyDVD", "Path", strFolder)
            Assert.Equal("Success", RunTask("CopyAnyDVDCloneAPI"))
            Assert.Equal("clone api", File.ReadAllText(Path.Combine(strFolder, "tcclone.exe")))

            ' Once Path names a folder that does not exist, the same task answers "Failed".
            SetRegistryValue(Registry.LocalMachine, "SOFTWARE\SlySoft\AnyDVD", "Path", Path.Combine(strFolder, "missing"))
            Assert.Equal("Failed", RunTask("CopyAnyDVDCloneAPI"))
        Finally
            File.Delete(strInstallPath & "tcclone.exe")
        End Try
    End Sub

    <Fact>
    Public Sub EnableAutorunClearsTheCdromBitsAndTheServiceSetting()
        Const strExplorer As String = "Software\Microsoft\Windows\CurrentVersion\Policies\Explorer"
        SetRegistryValue(Registry.LocalMachine, "SYSTEM\CurrentControlSet\Services\cdrom", "AutoRun", 0)
        ' &HB5 has the CD-ROM bit &H20 set, among others.
        SetRegistryValue(Registry.LocalMachine, strExplorer, "NoDriveTypeAutoRun", &HB5)
        SetRegistryValue(Registry.CurrentUser, strExplorer, "NoDriveTypeAutoRun", &H20)
        Assert.Equal("Success", RunTask("EnableAutorun"))
        ' The cdrom service's AutoRun goes from 0 to 1.
        Assert.Equal(1, GetRegistryValue(Registry.LocalMachine, "SYSTEM\CurrentControlSet\Services\cdrom", "AutoRun"))
        ' Only &H20 is cleared: &HB5 minus &H20 is &H95, so the other drive-type bits stay.
        Assert.Equal(&H95, GetRegistryValue(Registry.LocalMachine, strExplorer, "NoDriveTypeAutoRun"))
        ' The per-user value &H20 held only that bit, so it ends at 0.
        Assert.Equal(0, GetRegistryValue(Registry.CurrentUser, strExplorer, "NoDriveTypeAutoRun"))
    End Sub

    <Fact>
    Public Sub PowerDVDRemoveAutoPlayTurnsItOffOnceAndNeedsItsKey()
        SetRegistryValue(Registry.LocalMachine, "SOFTWARE\CyberLink\PowerDVD", "PDVDServ_AutoPlay", 1)
        ' The first run turns the value from 1 to 0 and answers "Success".
        Assert.Equal("Success", RunTask("PowerDVD-RemoveAutoPlay"))
        Assert.Equal(0, GetRegistryValue(Registry.LocalMachine, "SOFTWARE\CyberLink\PowerDVD", "PDVDServ_AutoPlay"))
        ' A second run finds 0 already set and answers "AlreadySet" without writing.
        Assert.Equal("AlreadySet", RunTask("PowerDVD-RemoveAutoPlay"))
        Registry.LocalMachine.DeleteSubKeyTree("SOFTWARE\CyberLink")
        ' Once the vendor's key tree is deleted, the task answers "RegistryKeyNotFound".
        Assert.Equal("RegistryKeyNotFound", RunTask("PowerDVD-RemoveAutoPlay"))
    End Sub

    <Fact>
    Public Sub CopyDatabaseCopiesBothFilesOrNamesTheMissingSource()
        Dim strTarget1 As String = Path.Combine(strFolder, "copy.mdf")
        Dim strTarget2 As String = Path.Combine(strFolder, "copy.ldf")
        ' Two source/target pairs. Each target's content shows which source reached it.
        Assert.Equal("Success", RunTask("CopyDatabase", "CopyFile1Source", NewFile("db.mdf"), "CopyFile1Target", strTarget1, "CopyFile2Source", NewFile("db.ldf"), "CopyFile2Target", strTarget2))
        Assert.Equal("db.mdf", File.ReadAllText(strTarget1))
        Assert.Equal("db.ldf", File.ReadAllText(strTarget2))
        ' After the run, reading the first source input gives Nothing: the helper removes the
        ' inputs it was given.
        Assert.Null(GetMyMoviesVariable("MyMovies-UAC-Task-CopyFile1Source"))

        ' A missing first source makes the whole task answer "File1SourceNotFound".
        Assert.Equal("File1SourceNotFound", RunTask("CopyDatabase", "CopyFile1Source", Path.Combine(strFolder, "missing.mdf"), "CopyFile1Target", strTarget1,
                                                    "CopyFile2Source", NewFile("db.ldf"), "CopyFile2Target", strTarget2))
    End Sub

    <Fact>
    Public Sub RestoreDatabaseDeletesCopiesAndDeletesOrNamesTheMissingSource()
        Dim strTarget1 As String = NewFile("live.mdf")
        Dim strTarget2 As String = NewFile("live.ldf")
        Dim strPrior As String = NewFile("prior.tmp")
        Dim strAfter As String = NewFile("after.bak")
        ' Prior deletes, two copies and after deletes in a single task. The checks below cover the
        ' copies and the first file of each delete pair.
        Assert.Equal("Success", RunTask("RestoreDatabase", "PriorDeleteFile1", strPrior, "PriorDeleteFile2", NewFile("prior2.tmp"),
                                        "CopyFile1Source", NewFile("backup.mdf"), "CopyFile1Target", strTarget1, "CopyFile2Source", NewFile("backup.ldf"), "CopyFile2Target", strTarget2,
                                        "AfterDeleteFile1", strAfter, "AfterDeleteFile2", NewFile("after2.bak")))
        Assert.Equal("backup.mdf", File.ReadAllText(strTarget1))
        Assert.Equal("backup.ldf", File.ReadAllText(strTarget2))
        Assert.False(File.Exists(strPrior))
        Assert.False(File.Exists(strAfter))

        ' With the first backup missing, the answer names that source. The other files are
        ' recreated so that only this input differs.
        Assert.Equal("File1SourceNotFound", RunTask("RestoreDatabase", "PriorDeleteFile1", NewFile("prior.tmp"), "PriorDeleteFile2", NewFile("prior2.tmp"),
                                                    "CopyFile1Source", Path.Combine(strFolder, "missing.mdf"), "CopyFile1Target", strTarget1, "CopyFile2Source", NewFile("backup.ldf"), "CopyFile2Target", strTarget2,
                                                    "AfterDeleteFile1", NewFile("after.bak"), "AfterDeleteFile2", NewFile("after2.bak")))
    End Sub

    <Fact>
    Public Sub RegisterMCELocalisesAndRegistersTheRegistrationFilesAndRemovesTheCopyPrompt()
        Const strHandler As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\Media Center\AutoPlayHandlers\Handlers\MyMoviesCopyDisc"
        Dim strRegistrations As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "Media Center", "Registrations.xml")
        ' Deleted so that any registrations found later must come from this run.
        If File.Exists(strRegistrations) Then File.Delete(strRegistrations)
        ' The copy-prompt handler key exists beforehand, so its removal can be checked.
        SetRegistryValue(Registry.LocalMachine, strHandler, "Action", "Copy")
        ' 1031 is the Windows LCID for German, which is why the descriptions below are German.
        Assert.Equal("Success", RunTask("RegisterMCE", "Language", "1031"))
        Dim xmlMovies As New XmlDocument()
        xmlMovies.Load(strInstallPath & "MyMovies.xml")
        ' The task writes the localised description into the install folder's registration file
        ' for the main program.
        Assert.Equal("Ihre Filmsammlung durchsuchen und abspielen", xmlMovies.SelectSingleNode("application/entrypoint/@description").Value)
        Dim xmlService As New XmlDocument()
        xmlService.Load(strInstallPath & "MyMoviesBackgroundService.xml")
        Assert.Equal("Überwacht Discs, Wechsler und die Filmbibliothek im Hintergrund", xmlService.SelectSingleNode("application/entrypoint/@description").Value)
        ' The handler key is removed as a whole, not just its Action value.
        Assert.Null(Registry.LocalMachine.OpenSubKey(strHandler))
        ' Media Center's registrations (its registration tool's store) now hold the add-in.
        Dim xmlRegistrations As New XmlDocument()
        xmlRegistrations.Load(strRegistrations)
        ' The add-in's entry point is found under the application id, with the Movies context.
        Assert.Equal("BelneBex.MyAddIn, MyMovies", xmlRegistrations.SelectSingleNode("registrations/application[@id='{8cab995a-5eef-4ea3-8b77-5c2e1c537c71}']/entrypoint[@context='Movies']/@addin").Value)
        ' Without Media Center's registration tool, the registration fails.
        File.Move("/eHome/RegisterMCEApp.exe", "/eHome/RegisterMCEApp.exe.away")
        Try
            Assert.Equal("Failed", RunTask("RegisterMCE", "Language", "1031"))
        Finally
            File.Move("/eHome/RegisterMCEApp.exe.away", "/eHome/RegisterMCEApp.exe")
        End Try
    End Sub

End Class
