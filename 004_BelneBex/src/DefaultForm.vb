Imports System.Runtime.InteropServices
Imports System.Reflection
Imports Microsoft.Win32
Imports System.IO
Imports System.Xml
Imports MyMoviesCommon
Imports MyMoviesCommon.Common
Imports System.Threading

''' <summary>
''' Form whose Shown handler works as a one-shot task runner. It reads a task name and its arguments
''' through GetMyMoviesVariable and does machine-wide registry, file or registration work for that
''' task. It reports an outcome string under MyMovies-UAC-Task-Return through SetMyMoviesVariable,
''' then ends the process with End instead of leaving the form open. The two private helpers run the
''' registration tool in the eHome folder and are called only by the RegisterMCE task.
''' </summary>
Public Class DefaultForm
	
	''' <summary>
	''' Runs once, when the form is first displayed. The task name is compared with each supported
	''' name in turn. Most finishing branches call End at once, so nothing after them runs.
	''' RegisterMCE, EnableAutorun, the success paths of CopyDatabase and RestoreDatabase, and the
	''' Catch path of the autoplay task instead fall through the later name checks, which don't
	''' match, to the End at the bottom. Since every exit is End, the caller learns the outcome only
	''' from the Return value written first.
	''' </summary>
	Private Sub Me_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

		' The header block is written before any task work, so each run in the shared log.txt is
		' marked off and names the machine and OS even if the task fails later.
		WriteLog("--------------------------------------------------", 255, "log.txt")
		WriteLog("My Movies - UACTaskProvider", 255, "log.txt")
		WriteLog("Machine Name: " & Environment.MachineName, 255, "log.txt")
		WriteLog("OS Version: " & Environment.OSVersion.VersionString, 255, "log.txt")

		Dim strTemp As String
		' The assembly version has four parts, major.minor.build.revision. strTemp keeps this raw
		' form because strVersion is rewritten below.
		strTemp = Assembly.GetExecutingAssembly.GetName.Version.ToString

		Dim strVersion As String = strTemp

		If Integer.Parse(strVersion.Split(".")(3)) > 0 Then
			strVersion = Integer.Parse(strVersion.Split(".")(0)).ToString & "." & strVersion.Split(".")(1) & Integer.Parse(strVersion.Split(".")(2)).ToString
		Else
			If Integer.Parse(strVersion.Split(".")(2)) > 0 Then
				strVersion = Integer.Parse(strVersion.Split(".")(0)).ToString & "." & strVersion.Split(".")(1) & (Integer.Parse(strVersion.Split(".")(2)) - 1).ToString
			Else
				strVersion = Integer.Parse(strVersion.Split(".")(0)).ToString & "." & (Integer.Parse(strVersion.Split(".")(1)) - 1).ToString & (Integer.Parse(strVersion.Split(".")(2)) + 9).ToString
			End If
		End If

		If Integer.Parse(strTemp.Split(".")(3)) > 0 Then
			strVersion = strVersion & " (Pre Release " & strTemp.Split(".")(3) & ")"
		End If

		strTemp = strVersion

		WriteLog("Version: " & strVersion, 255, "log.txt")
        WriteLog("--------------------------------------------------", 255, "log.txt")

		' Lets the newly shown form handle pending window messages before the handler starts
		' blocking registry, file and process work on the UI thread.
		Application.DoEvents()

        ' The task name selects which block below runs. Every task argument is read the same way,
        ' under a name starting with MyMovies-UAC-Task-.
        Dim strTask As String = GetMyMoviesVariable("MyMovies-UAC-Task")

        ' Null and empty names differ only in their log text. Both clear the task variable, report
        ' NoTask and end the process (see the Else branches at the bottom).
        If Not strTask Is Nothing Then
            If Not strTask = "" Then

                WriteLog("UACTaskProvider - Task received '" & strTask & "'", 255, "log.txt")

                ' Adds one drive to the machine-wide NoDriveAutoRun policy value under HKLM. A
                ' failure to open, read, create or write the key is logged, not rethrown. The task
                ' reports Failed unless the final write succeeds.
                If strTask = "SetNoDriveAutoRun" Then
                    Dim strDriveLetter As String
                    ' The drive letter goes unchanged to AutoRunValues.SetDriveAutorunDisabled; no
                    ' format check is made here.
                    strDriveLetter = GetMyMoviesVariable("MyMovies-UAC-Task-DriveLetter")

                    ' Starts at 0, so when the key can't be opened or read,
                    ' SetDriveAutorunDisabled is given 0 as the current value.
                    Dim intTemp As Long = 0
                    Dim objKey As RegistryKey = Nothing

                    Try
                        ' Opened writable because the same handle is used for the SetValue below.
                        ' On failure objKey stays Nothing and the create path is tried instead.
                        objKey = Registry.LocalMachine.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Policies\Explorer", True)
                    Catch ex As Exception
                        WriteLog(ex.Message, 255, "log.txt")
                    End Try

                    If Not objKey Is Nothing Then
                        Try
                            ' A missing NoDriveAutoRun value reads as the default 0.
                            intTemp = CInt(objKey.GetValue("NoDriveAutoRun", 0))
                        Catch ex As Exception
                            WriteLog(ex.Message, 255, "log.txt")
                        End Try
                    End If

                    ' The current value (0 if it couldn't be read) is passed with the drive letter
                    ' to AutoRunValues.SetDriveAutorunDisabled. Its return value is what gets
                    ' written.
                    intTemp = AutoRunValues.SetDriveAutorunDisabled(intTemp, strDriveLetter)

                    ' Reached with Nothing only when opening failed or the key doesn't exist.
                    ' CreateSubKey either creates the key or opens the existing one for writing.
                    If objKey Is Nothing Then
                        Try
                            objKey = Registry.LocalMachine.CreateSubKey("Software\Microsoft\Windows\CurrentVersion\Policies\Explorer", RegistryKeyPermissionCheck.Default)
                        Catch ex As Exception
                            WriteLog(ex.Message, 255, "log.txt")
                        End Try
                    End If


                    If Not objKey Is Nothing Then
                        Try
                            ' Passing an Integer makes SetValue store a DWORD. On success the
                            ' result is reported and End stops the process, so the Failed line
                            ' below runs only after a failed write or when no key could be
                            ' obtained.
                            objKey.SetValue("NoDriveAutoRun", CInt(intTemp))
                            SetMyMoviesVariable("MyMovies-UAC-Task-Return", "Success")
                            End
                        Catch ex As Exception
                            WriteLog(ex.Message, 255, "log.txt")
                        End Try
                    End If

                    SetMyMoviesVariable("MyMovies-UAC-Task-Return", "Failed")
                    End
                End If

                ' Copies the helper tcclone.exe from the install folder into the folder of an
                ' installed third-party disc program, found through that program's registry key.
                ' Every failure path is logged and ends with Failed.
                If strTask = "CopyAnyDVDCloneAPI" Then

                    ' The helper must already be in the install folder. The file name is appended
                    ' directly to GetInstallPath's result, with no separator added here.
                    If File.Exists(GetInstallPath() & "tcclone.exe") Then

                        Dim objKey As RegistryKey = Nothing

                        ' objKey was just set to Nothing, so this first lookup always runs. It
                        ' reads the key in the native registry view.
                        If objKey Is Nothing Then
                            objKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\SlySoft\AnyDVD", False)
                        End If

                        If objKey Is Nothing Then
                            ' Falls back to the Wow6432Node path, where 32-bit programs on 64-bit
                            ' Windows keep their HKLM\SOFTWARE entries.
                            objKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Wow6432Node\SlySoft\AnyDVD")
                        End If

                        If Not objKey Is Nothing Then
                            ' A "\" is added before each file name below, so the Path value is
                            ' used as a folder.
                            Dim strPath As String = CStr(objKey.GetValue("Path"))

                            ' Checking for the program's own executable confirms the folder named
                            ' in the registry still holds the program before anything is copied
                            ' into it.
                            If File.Exists(strPath & "\AnyDVD.exe") Then
                                Try
                                    ' File.Copy without the overwrite flag throws when tcclone.exe
                                    ' is already in the target folder. A repeated run therefore
                                    ' logs "Copy failed" and reports Failed.
                                    File.Copy(GetInstallPath() & "tcclone.exe", strPath & "\tcclone.exe")
                                    SetMyMoviesVariable("MyMovies-UAC-Task-Return", "Success")
                                    End
                                Catch ex As Exception
                                    WriteLog("UACTaskProvider - Copy failed '" & ex.Message & "'", 255, "log.txt")
                                End Try
                            Else
                                WriteLog("UACTaskProvider - AnyDVD does not exist", 255, "log.txt")
                            End If
                        Else
                            WriteLog("UACTaskProvider - AnyDVD not found", 255, "log.txt")
                        End If


                    Else
                        WriteLog("UACTaskProvider - AnyDVD Clone API not found", 255, "log.txt")
                    End If

                    SetMyMoviesVariable("MyMovies-UAC-Task-Return", "Failed")
                    End

                End If

                ' Localizes and re-registers the application manifests in the install folder,
                ' builds or localizes the start menu strip manifests, and sets Media Center
                ' registry keys from machine and user configuration. No step ends the process.
                ' Success is the And of every registration result, reported at the end of the
                ' block.
                If strTask = "RegisterMCE" Then

                    ' Culture passed to every LocalizationString call in this task except the copy
                    ' disc handler and manifest strings further down, which pass an empty culture.
                    Dim strCulture As String = GetMyMoviesVariable("MyMovies-UAC-Task-Language")
                    ' Starts True and is combined with And after each registration, so one failed
                    ' registration makes the final result Failed.
                    Dim blnRegistered As Boolean = True

                    WriteLog("UACTaskProvider - Language '" & strCulture & "'", 255, "log.txt")

                    ' Update the strings in the MCML files to match the client UI language
                    ' BackgroundService
                    Dim docBackgroundService As New XmlDocument
                    ' Each manifest is loaded, its entrypoint description replaced with localized
                    ' text, saved back to the same file, and only then registered. The
                    ' registration tool therefore reads the localized file.
                    docBackgroundService.Load(GetInstallPath() & "MyMoviesBackgroundService.xml")
                    Dim appEntry As XmlNode = docBackgroundService.SelectSingleNode("application/entrypoint")
                    SetNodeAttribute(appEntry, "description", LocalizationString(50317, strCulture, False))
                    docBackgroundService.Save(GetInstallPath() & "MyMoviesBackgroundService.xml")
                    ' The registration call sits on the left of And, and VB's And doesn't
                    ' short-circuit, so every manifest is registered even after an earlier one
                    ' failed.
                    blnRegistered = RegisterMCE(GetInstallPath() & "MyMoviesBackgroundService.xml") And blnRegistered

                    ' TVandMovies
                    Dim docTVandMovies As New XmlDocument
                    docTVandMovies.Load(GetInstallPath() & "MyMovies.xml")
                    appEntry = docTVandMovies.SelectSingleNode("application/entrypoint")
                    SetNodeAttribute(appEntry, "description", LocalizationString(50316, strCulture, False))
                    docTVandMovies.Save(GetInstallPath() & "MyMovies.xml")
                    blnRegistered = RegisterMCE(GetInstallPath() & "MyMovies.xml") And blnRegistered


                    ' The two strip manifests are generated from configuration only when no Vista
                    ' strip file exists and both strip files are present. Otherwise the Vista
                    ' strip file, if present, is localized and registered instead. All three
                    ' File.Exists calls run, since And doesn't short-circuit.
                    If Not File.Exists(GetInstallPath() & "MyMoviesStripVista.xml") And File.Exists(GetInstallPath() & "MyMoviesStrip.xml") And File.Exists(GetInstallPath() & "MyMoviesStrip2.xml") Then

                        ' Writable handle to the custom start menu category key. It may be
                        ' Nothing, which both deletions below check before use.
                        Dim objAppKey As RegistryKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Media Center\Extensibility\Categories\Custom Start Menu", True)

                        ' Both documents start empty and are filled entirely from code. Saving
                        ' them later replaces whatever MyMoviesStrip.xml and MyMoviesStrip2.xml
                        ' held before.
                        Dim docStrip As New XmlDocument
                        Dim docStrip2 As New XmlDocument

                        Dim appEntryStrip As XmlNode = docStrip.CreateElement("application")
                        docStrip.AppendChild(appEntryStrip)
                        SetNodeAttribute(appEntryStrip, "title", "My Movies Start Menu Strip 1")
                        SetNodeAttribute(appEntryStrip, "id", "{8984aed5-7c9d-42f0-b2ad-c39bbcf04a25}")
                        SetNodeAttribute(appEntryStrip, "companyname", "Tordetro Consult")
                        SetNodeAttribute(appEntryStrip, "description", "Browse and Play your DVD's and Blu-ray's")
                        ' The strip title is the Line1Label machine setting, falling back to
                        ' localized string 50959 when it isn't configured.
                        SetNodeAttribute(appEntryStrip, "StartMenuStripTitle", GetMachineConfiguration("Line1Label", "Media Center Strip", LocalizationString(50959, strCulture, False)))
                        SetNodeAttribute(appEntryStrip, "StartMenuStripCategory", "Custom Start Menu\MyMovies")

                        ' The existing category subtree is deleted before the new strip is
                        ' registered, so nothing left under it by an earlier run remains.
                        If Not objAppKey Is Nothing AndAlso Not objAppKey.OpenSubKey("MyMovies") Is Nothing Then
                            objAppKey.DeleteSubKeyTree("MyMovies")
                        End If

                        Dim appEntryStrip2 As XmlNode = docStrip2.CreateElement("application")
                        docStrip2.AppendChild(appEntryStrip2)
                        SetNodeAttribute(appEntryStrip2, "title", "My Movies Start Menu Strip 2")
                        SetNodeAttribute(appEntryStrip2, "id", "{19cdc1c8-cbb6-4678-bbd2-b727e01245ab}")
                        SetNodeAttribute(appEntryStrip2, "companyname", "Tordetro Consult")
                        SetNodeAttribute(appEntryStrip2, "description", "Browse and Play your DVD's and Blu-ray's")
                        SetNodeAttribute(appEntryStrip2, "StartMenuStripTitle", GetMachineConfiguration("Line2Label", "Media Center Strip", LocalizationString(50959, strCulture, False)))
                        SetNodeAttribute(appEntryStrip2, "StartMenuStripCategory", "Custom Start Menu\MyMovies2")

                        If Not objAppKey Is Nothing AndAlso Not objAppKey.OpenSubKey("MyMovies2") Is Nothing Then
                            objAppKey.DeleteSubKeyTree("MyMovies2")
                        End If

                        ' blnStrip and blnStrip2 record whether any entry was added, which decides
                        ' below whether each strip file is registered. The two limits count added
                        ' entries and supply each entry's order.
                        Dim blnStrip As Boolean = False
                        Dim blnStrip2 As Boolean = False
                        Dim intStripLimit As Integer = 0
                        Dim intStripLimit2 As Integer = 0

                        ' Five fixed slots. For strip 1, each slot's command name is the default
                        ' used when that slot isn't configured.
                        For i As Integer = 1 To 5
                            Dim strCommand As String = ""
                            Select Case i
                                Case 1
                                    strCommand = "movielibrary"
                                Case 2
                                    strCommand = "trailerlibrary"
                                Case 3
                                    strCommand = "search"
                                Case 4
                                    strCommand = "playdisc"
                                Case 5
                                    strCommand = "copydisc"
                            End Select

                            ' Only a configured empty value removes a slot from strip 1; an unset
                            ' slot keeps its default command. The order has no gaps: with slots 1,
                            ' 3 and 4 filled, their entries get orders 1, 2 and 3.
                            If GetMachineConfiguration("Strip1Item" & i.ToString, "Media Center Strip", strCommand) <> "" Then
                                blnStrip = True
                                intStripLimit = intStripLimit + 1

                                ' The entrypoint id is chosen by slot number, not by command. A
                                ' slot configured with a different command still carries the id of
                                ' its position.
                                Dim objItemNode As XmlNode = docStrip.CreateElement("entrypoint")
                                appEntryStrip.AppendChild(objItemNode)
                                Select Case i
                                    Case 1
                                        SetNodeAttribute(objItemNode, "id", "{810d7b87-1300-4aed-a700-1c6179f8f14b}")
                                    Case 2
                                        SetNodeAttribute(objItemNode, "id", "{9a17a3e4-12fd-43df-823e-34641b22f36f}")
                                    Case 3
                                        SetNodeAttribute(objItemNode, "id", "{be715f5c-a33b-4641-abf1-a22e750b01c8}")
                                    Case 4
                                        SetNodeAttribute(objItemNode, "id", "{b7602e3a-4bb8-4b77-b025-64a76fa47d33}")
                                    Case 5
                                        SetNodeAttribute(objItemNode, "id", "{949b3672-4c95-4dc4-b52e-430c30ec3ff3}")
                                End Select

                                Dim objCategoryNode As XmlNode = docStrip.CreateElement("category")
                                objItemNode.AppendChild(objCategoryNode)

                                ' intStripLimit was incremented just above, so the first entry
                                ' added gets order 1.
                                SetNodeAttribute(objCategoryNode, "order", intStripLimit.ToString)
                                SetNodeAttribute(objCategoryNode, "category", "Custom Start Menu\MyMovies")

                                If Not objItemNode.SelectSingleNode("capabilitiesRequired") Is Nothing Then
                                    objItemNode.RemoveChild(objItemNode.SelectSingleNode("capabilitiesRequired"))
                                End If

                                ' Re-reads the same setting with the same default. objItem is an
                                ' Object compared with strings through late binding. A value
                                ' matching none of the five commands leaves an entrypoint with
                                ' only its id and category.
                                Dim objItem As Object = GetMachineConfiguration("Strip1Item" & i.ToString, "Media Center Strip", strCommand)

                                ' Each known command sets the same add-in reference and takes its
                                ' title and description from a fixed pair of localization ids;
                                ' movielibrary, for example, uses 50323 and 50318. The context
                                ' value names the view for that entry.
                                If objItem = "movielibrary" Then

                                    SetNodeAttribute(objItemNode, "addin", "BelneBex.MyAddIn, MyMovies, Culture=Neutral, Version=3.2.7.0, PublicKeyToken=a1ebcdab681cfc9d")
                                    SetNodeAttribute(objItemNode, "title", LocalizationString(50323, strCulture, False))
                                    SetNodeAttribute(objItemNode, "description", LocalizationString(50318, strCulture, False))
                                    SetNodeAttribute(objItemNode, "imageUrl", ".\Movies.png")
                                    SetNodeAttribute(objItemNode, "inactiveImageUrl", ".\MoviesInactive.png")
                                    SetNodeAttribute(objItemNode, "context", "Movies")
                                    SetNodeAttribute(objItemNode, "UiFlags", "")

                                ElseIf objItem = "trailerlibrary" Then

                                    SetNodeAttribute(objItemNode, "addin", "BelneBex.MyAddIn, MyMovies, Culture=Neutral, Version=3.2.7.0, PublicKeyToken=a1ebcdab681cfc9d")
                                    SetNodeAttribute(objItemNode, "title", LocalizationString(50324, strCulture, False))
                                    SetNodeAttribute(objItemNode, "description", LocalizationString(50319, strCulture, False))
                                    SetNodeAttribute(objItemNode, "imageUrl", ".\Trailers.png")
                                    SetNodeAttribute(objItemNode, "inactiveImageUrl", ".\TrailersInactive.png")
                                    SetNodeAttribute(objItemNode, "context", "Trailers")
                                    SetNodeAttribute(objItemNode, "UiFlags", "")

                                ElseIf objItem = "search" Then

                                    SetNodeAttribute(objItemNode, "addin", "BelneBex.MyAddIn, MyMovies, Culture=Neutral, Version=3.2.7.0, PublicKeyToken=a1ebcdab681cfc9d")
                                    SetNodeAttribute(objItemNode, "title", LocalizationString(50325, strCulture, False))
                                    SetNodeAttribute(objItemNode, "description", LocalizationString(50320, strCulture, False))
                                    SetNodeAttribute(objItemNode, "imageUrl", ".\Search.png")
                                    SetNodeAttribute(objItemNode, "inactiveImageUrl", ".\SearchInactive.png")
                                    SetNodeAttribute(objItemNode, "context", "Search")
                                    SetNodeAttribute(objItemNode, "UiFlags", "")

                                ElseIf objItem = "playdisc" Then

                                    SetNodeAttribute(objItemNode, "addin", "BelneBex.MyAddIn, MyMovies, Culture=Neutral, Version=3.2.7.0, PublicKeyToken=a1ebcdab681cfc9d")
                                    SetNodeAttribute(objItemNode, "title", LocalizationString(50326, strCulture, False))
                                    SetNodeAttribute(objItemNode, "description", LocalizationString(50321, strCulture, False))
                                    SetNodeAttribute(objItemNode, "imageUrl", ".\PlayDisc.png")
                                    SetNodeAttribute(objItemNode, "inactiveImageUrl", ".\PlayDiscInactive.png")

                                    ' The disc play and copy entries add a capabilitiesRequired
                                    ' child with console set to true. The library and search
                                    ' entries get none.
                                    Dim objCapabilitiesRequired As XmlNode = docStrip.CreateElement("capabilitiesRequired")
                                    SetNodeAttribute(objCapabilitiesRequired, "console", "true")
                                    objItemNode.AppendChild(objCapabilitiesRequired)

                                    SetNodeAttribute(objItemNode, "context", "PlayDisc")
                                    SetNodeAttribute(objItemNode, "UiFlags", "")

                                ElseIf objItem = "copydisc" Then

                                    SetNodeAttribute(objItemNode, "addin", "BelneBex.MyAddIn, MyMovies, Culture=Neutral, Version=3.2.7.0, PublicKeyToken=a1ebcdab681cfc9d")
                                    SetNodeAttribute(objItemNode, "title", LocalizationString(50327, strCulture, False))
                                    SetNodeAttribute(objItemNode, "description", LocalizationString(50322, strCulture, False))
                                    SetNodeAttribute(objItemNode, "imageUrl", ".\CopyDisc.png")
                                    SetNodeAttribute(objItemNode, "inactiveImageUrl", ".\CopyDiscInactive.png")

                                    Dim objCapabilitiesRequired As XmlNode = docStrip.CreateElement("capabilitiesRequired")
                                    SetNodeAttribute(objCapabilitiesRequired, "console", "true")
                                    objItemNode.AppendChild(objCapabilitiesRequired)

                                    SetNodeAttribute(objItemNode, "context", "CopyDisc")
                                    ' Copy disc is the only entry with a non-empty UiFlags value,
                                    ' HideTransportToolbar; all others write it empty.
                                    SetNodeAttribute(objItemNode, "UiFlags", "HideTransportToolbar")

                                End If
                            End If

                            ' A strip 2 entry is added only when NumberOfStrips (default 1) equals
                            ' 2 and that slot's Strip2Item setting is non-empty. The default is
                            ' empty, so unlike strip 1 an unset slot is skipped. Both settings are
                            ' read on every pass, since And doesn't short-circuit.
                            If GetMachineConfiguration("NumberOfStrips", "Media Center Strip", 1) = 2 _
                            And GetMachineConfiguration("Strip2Item" & i.ToString, "Media Center Strip", "") <> "" Then  ' second strip added here

                                blnStrip2 = True
                                intStripLimit2 = intStripLimit2 + 1

                                ' Strip 2 uses its own five slot ids, different from strip 1's,
                                ' and its own category MyMovies2, so the same command can appear
                                ' on both strips.
                                Dim objItemNode As XmlNode = docStrip2.CreateElement("entrypoint")
                                appEntryStrip2.AppendChild(objItemNode)
                                Select Case i
                                    Case 1
                                        SetNodeAttribute(objItemNode, "id", "{5d006943-3c77-467b-afc2-6b01a1ba4ea2}")
                                    Case 2
                                        SetNodeAttribute(objItemNode, "id", "{d2ff4a65-d423-4dfc-9172-2950ce51d5d0}")
                                    Case 3
                                        SetNodeAttribute(objItemNode, "id", "{bc699b0d-47f7-419f-86c2-2d955ddaa621}")
                                    Case 4
                                        SetNodeAttribute(objItemNode, "id", "{b3af55e0-521d-4001-9787-8c7f41dc3adc}")
                                    Case 5
                                        SetNodeAttribute(objItemNode, "id", "{c6462556-984d-4c08-bf89-5ecc9a6105e9}")
                                End Select

                                Dim objCategoryNode As XmlNode = docStrip2.CreateElement("category")
                                objItemNode.AppendChild(objCategoryNode)

                                SetNodeAttribute(objCategoryNode, "order", intStripLimit2.ToString)
                                SetNodeAttribute(objCategoryNode, "category", "Custom Start Menu\MyMovies2")

                                If Not objItemNode.SelectSingleNode("capabilitiesRequired") Is Nothing Then
                                    objItemNode.RemoveChild(objItemNode.SelectSingleNode("capabilitiesRequired"))
                                End If

                                ' Same command dispatch as strip 1, with the same localization
                                ' ids, images, contexts and flags.
                                Dim objItem As Object = GetMachineConfiguration("Strip2Item" & i.ToString, "Media Center Strip", "")

                                If objItem = "movielibrary" Then

                                    SetNodeAttribute(objItemNode, "addin", "BelneBex.MyAddIn, MyMovies, Culture=Neutral, Version=3.2.7.0, PublicKeyToken=a1ebcdab681cfc9d")
                                    SetNodeAttribute(objItemNode, "title", LocalizationString(50323, strCulture, False))
                                    SetNodeAttribute(objItemNode, "description", LocalizationString(50318, strCulture, False))
                                    SetNodeAttribute(objItemNode, "imageUrl", ".\Movies.png")
                                    SetNodeAttribute(objItemNode, "inactiveImageUrl", ".\MoviesInactive.png")
                                    SetNodeAttribute(objItemNode, "context", "Movies")
                                    SetNodeAttribute(objItemNode, "UiFlags", "")

                                ElseIf objItem = "trailerlibrary" Then

                                    SetNodeAttribute(objItemNode, "addin", "BelneBex.MyAddIn, MyMovies, Culture=Neutral, Version=3.2.7.0, PublicKeyToken=a1ebcdab681cfc9d")
                                    SetNodeAttribute(objItemNode, "title", LocalizationString(50324, strCulture, False))
                                    SetNodeAttribute(objItemNode, "description", LocalizationString(50319, strCulture, False))
                                    SetNodeAttribute(objItemNode, "imageUrl", ".\Trailers.png")
                                    SetNodeAttribute(objItemNode, "inactiveImageUrl", ".\TrailersInactive.png")
                                    SetNodeAttribute(objItemNode, "context", "Trailers")
                                    SetNodeAttribute(objItemNode, "UiFlags", "")


                                ElseIf objItem = "search" Then

                                    SetNodeAttribute(objItemNode, "addin", "BelneBex.MyAddIn, MyMovies, Culture=Neutral, Version=3.2.7.0, PublicKeyToken=a1ebcdab681cfc9d")
                                    SetNodeAttribute(objItemNode, "title", LocalizationString(50325, strCulture, False))
                                    SetNodeAttribute(objItemNode, "description", LocalizationString(50320, strCulture, False))
                                    SetNodeAttribute(objItemNode, "imageUrl", ".\Search.png")
                                    SetNodeAttribute(objItemNode, "inactiveImageUrl", ".\SearchInactive.png")
                                    SetNodeAttribute(objItemNode, "context", "Search")
                                    SetNodeAttribute(objItemNode, "UiFlags", "")

                                ElseIf objItem = "playdisc" Then

                                    SetNodeAttribute(objItemNode, "addin", "BelneBex.MyAddIn, MyMovies, Culture=Neutral, Version=3.2.7.0, PublicKeyToken=a1ebcdab681cfc9d")
                                    SetNodeAttribute(objItemNode, "title", LocalizationString(50326, strCulture, False))
                                    SetNodeAttribute(objItemNode, "description", LocalizationString(50321, strCulture, False))
                                    SetNodeAttribute(objItemNode, "imageUrl", ".\PlayDisc.png")
                                    SetNodeAttribute(objItemNode, "inactiveImageUrl", ".\PlayDiscInactive.png")

                                    Dim objCapabilitiesRequired As XmlNode = docStrip2.CreateElement("capabilitiesRequired")
                                    SetNodeAttribute(objCapabilitiesRequired, "console", "true")
                                    objItemNode.AppendChild(objCapabilitiesRequired)

                                    SetNodeAttribute(objItemNode, "context", "PlayDisc")
                                    SetNodeAttribute(objItemNode, "UiFlags", "")


                                ElseIf objItem = "copydisc" Then

                                    SetNodeAttribute(objItemNode, "addin", "BelneBex.MyAddIn, MyMovies, Culture=Neutral, Version=3.2.7.0, PublicKeyToken=a1ebcdab681cfc9d")
                                    SetNodeAttribute(objItemNode, "title", LocalizationString(50327, strCulture, False))
                                    SetNodeAttribute(objItemNode, "description", LocalizationString(50322, strCulture, False))
                                    SetNodeAttribute(objItemNode, "imageUrl", ".\CopyDisc.png")
                                    SetNodeAttribute(objItemNode, "inactiveImageUrl", ".\CopyDiscInactive.png")

                                    Dim objCapabilitiesRequired As XmlNode = docStrip2.CreateElement("capabilitiesRequired")
                                    SetNodeAttribute(objCapabilitiesRequired, "console", "true")
                                    objItemNode.AppendChild(objCapabilitiesRequired)

                                    SetNodeAttribute(objItemNode, "context", "CopyDisc")
                                    SetNodeAttribute(objItemNode, "UiFlags", "HideTransportToolbar")

                                End If
                            End If
                        Next

                        ' Both files are saved even when a strip got no entries, leaving a file
                        ' that holds only the application element. Such a file isn't registered,
                        ' because its flag stays False.
                        docStrip.Save(GetInstallPath() & "MyMoviesStrip.xml")
                        docStrip2.Save(GetInstallPath() & "MyMoviesStrip2.xml")

                        If blnStrip Then
                            blnRegistered = RegisterMCE(GetInstallPath() & "MyMoviesStrip.xml") And blnRegistered
                        End If

                        ' Waits one second between the strip 1 and strip 2 steps. It runs whether
                        ' or not strip 1 was registered.
                        Thread.Sleep(1000)

                        If blnStrip2 Then
                            blnRegistered = RegisterMCE(GetInstallPath() & "MyMoviesStrip2.xml") And blnRegistered
                        End If

                        ' When HideMovieLibrary is 1, the internal start menu application key gets
                        ' OnStartMenu "False", and the key is created if missing. Any other value
                        ' deletes that key if it exists.
                        If GetMachineConfiguration("HideMovieLibrary", "Media Center Strip", 0) = 1 Then

                            Dim objKey As RegistryKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Media Center\Start Menu\Applications\Internal\{2139548f-cebe-4d4f-9319-4d4b93fc08f5}", True)

                            If objKey Is Nothing Then
                                objKey = Registry.LocalMachine.CreateSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Media Center\Start Menu\Applications\Internal\{2139548f-cebe-4d4f-9319-4d4b93fc08f5}")
                            End If

                            objKey.SetValue("OnStartMenu", "False")
                            ' TimeStamp is written as a DWORD 1, while OnStartMenu and Title are
                            ' strings.
                            objKey.SetValue("TimeStamp", 1)
                            objKey.SetValue("Title", "Movies")

                        Else
                            Dim objKey As RegistryKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Media Center\Start Menu\Applications\Internal\{2139548f-cebe-4d4f-9319-4d4b93fc08f5}", True)

                            If Not objKey Is Nothing Then
                                ' DeleteSubKeyTree removes a child of an opened key, so the parent
                                ' Internal key is opened writable to delete the application key
                                ' below it.
                                Dim objStartMenuKey As RegistryKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Media Center\Start Menu\Applications\Internal", True)
                                objStartMenuKey.DeleteSubKeyTree("{2139548f-cebe-4d4f-9319-4d4b93fc08f5}")
                            End If

                        End If

                    Else

                        ' Register Vista Strip
                        If File.Exists(GetInstallPath() & "MyMoviesStripVista.xml") Then

                            ' The Vista strip file is not generated. Its five entrypoints are
                            ' found by the same ids as strip 1's slots and get the same title and
                            ' description pairs the generated strip uses for the matching
                            ' commands.
                            Dim docVistaStrip As New XmlDocument
                            Dim strApp As String = Nothing
                            strApp = GetInstallPath() & "MyMoviesStripVista.xml"
                            docVistaStrip.Load(GetInstallPath() & "MyMoviesStripVista.xml")
                            appEntry = docVistaStrip.SelectSingleNode("application/entrypoint[@id = '{810d7b87-1300-4aed-a700-1c6179f8f14b}']")
                            SetNodeAttribute(appEntry, "title", LocalizationString(50323, strCulture, False))
                            SetNodeAttribute(appEntry, "description", LocalizationString(50318, strCulture, False))
                            appEntry = docVistaStrip.SelectSingleNode("application/entrypoint[@id = '{9a17a3e4-12fd-43df-823e-34641b22f36f}']")
                            SetNodeAttribute(appEntry, "title", LocalizationString(50324, strCulture, False))
                            SetNodeAttribute(appEntry, "description", LocalizationString(50319, strCulture, False))
                            appEntry = docVistaStrip.SelectSingleNode("application/entrypoint[@id = '{be715f5c-a33b-4641-abf1-a22e750b01c8}']")
                            SetNodeAttribute(appEntry, "title", LocalizationString(50325, strCulture, False))
                            SetNodeAttribute(appEntry, "description", LocalizationString(50320, strCulture, False))
                            appEntry = docVistaStrip.SelectSingleNode("application/entrypoint[@id = '{b7602e3a-4bb8-4b77-b025-64a76fa47d33}']")
                            SetNodeAttribute(appEntry, "title", LocalizationString(50326, strCulture, False))
                            SetNodeAttribute(appEntry, "description", LocalizationString(50321, strCulture, False))
                            appEntry = docVistaStrip.SelectSingleNode("application/entrypoint[@id = '{949b3672-4c95-4dc4-b52e-430c30ec3ff3}']")
                            SetNodeAttribute(appEntry, "title", LocalizationString(50327, strCulture, False))
                            SetNodeAttribute(appEntry, "description", LocalizationString(50322, strCulture, False))
                            docVistaStrip.Save(strApp)

                            ' The separate result is kept because the .reg import and copy disc
                            ' removal below run only after a successful registration, while the
                            ' overall flag still includes this result.
                            Dim blnVistaRegistered As Boolean = RegisterMCE(strApp)
                            blnRegistered = blnRegistered And blnVistaRegistered
                            If blnVistaRegistered Then

                                Dim processInfo As New ProcessStartInfo()

                                ' regedit.exe lives in the parent of the System folder. The /s
                                ' switch imports VistaRegistration.reg from the install folder
                                ' without prompting. Its exit code is only logged and doesn't
                                ' affect the result.
                                processInfo.FileName = Environment.GetFolderPath(Environment.SpecialFolder.System) & "\..\regedit.exe"
                                processInfo.Arguments = "/s """ & GetInstallPath() & "VistaRegistration.reg"""
                                processInfo.UseShellExecute = True
                                processInfo.CreateNoWindow = True
                                processInfo.WindowStyle = ProcessWindowStyle.Hidden

                                Try
                                    Dim Proc As Process = Process.Start(processInfo)
                                    ' Waits in ten-second steps until the process exits. There is
                                    ' no overall limit, so a child that never exits keeps this
                                    ' task waiting.
                                    While Not Proc.WaitForExit(10000)
                                    End While
                                    WriteLog("UACTaskProvider.RegisterVista - Exit Code '" & Proc.ExitCode & "'", 255, "log.txt")

                                Catch ex As Exception
                                    WriteLog("UACTaskProvider.RegisterVista - Exception '" & ex.Message & "'", 255, "log.txt")
                                End Try

                                ' When the user setting DiscCopyAccess is 0 (default 1), the copy
                                ' disc entry is removed from both the category key and the entry
                                ' point keys. Passing False makes DeleteSubKey skip a key that is
                                ' already missing.
                                If GetUserConfiguration("DiscCopyAccess", "MCML Interface", 1, Nothing) = 0 Then
                                    WriteLog("UACTaskProvider.RegisterVista - Removing Copy CD", 255, "log.txt")

                                    Registry.LocalMachine.DeleteSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Media Center\Extensibility\Categories\TordetroConsult\MyMovies\{949b3672-4c95-4dc4-b52e-430c30ec3ff3}", False)
                                    Registry.LocalMachine.DeleteSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Media Center\Extensibility\Entry Points\{949b3672-4c95-4dc4-b52e-430c30ec3ff3}", False)
                                End If

                            End If

                        End If

                    End If

                    ' Runs whether or not the strip branch did. If the file is present, its
                    ' description is localized with 50316 and it is registered like the other
                    ' manifests.
                    If File.Exists(GetInstallPath() & "MyMoviesTVandMoviesVista.xml") Then
                        Dim docVistaStrip As New XmlDocument
                        docVistaStrip.Load(GetInstallPath() & "MyMoviesTVandMoviesVista.xml")
                        appEntry = docVistaStrip.SelectSingleNode("application/entrypoint")
                        SetNodeAttribute(appEntry, "description", LocalizationString(50316, strCulture, False))
                        docVistaStrip.Save(GetInstallPath() & "MyMoviesTVandMoviesVista.xml")
                        blnRegistered = RegisterMCE(GetInstallPath() & "MyMoviesTVandMoviesVista.xml") And blnRegistered

                    End If

                    ' Both handles are opened writable before the branch. Either is Nothing when
                    ' its key doesn't exist yet.
                    Dim objMCEKey As RegistryKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Media Center\AutoPlayHandlers\EventHandlers\PlayDVDMovieOnArrival", True)
                    Dim objMCEKey2 As RegistryKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Media Center\AutoPlayHandlers\Handlers\MyMoviesCopyDisc", True)

                    ' Handle Vista/Windows 7 Copy DVd Prompt on DVD insertion
                    If GetUserConfiguration("DiscCopyPromptDVD", "MCML Interface", 0, Nothing) = 1 Then
                        ' DiscCopyPromptDVD (default 0) decides whether copying is offered when a
                        ' DVD arrives. When it is 1, the handler name is added under the DVD
                        ' arrival event, and the handler key is created with its action text and
                        ' the .mcl file to invoke.
                        If objMCEKey Is Nothing Then
                            objMCEKey = Registry.LocalMachine.CreateSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Media Center\AutoPlayHandlers\EventHandlers\PlayDVDMovieOnArrival")
                        End If

                        If Not objMCEKey Is Nothing Then
                            objMCEKey.SetValue("MyMoviesCopyDisc", "")
                        End If

                        If objMCEKey2 Is Nothing Then
                            objMCEKey2 = Registry.LocalMachine.CreateSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Media Center\AutoPlayHandlers\Handlers\MyMoviesCopyDisc")
                        End If

                        If Not objMCEKey2 Is Nothing Then
                            ' The action text uses localization id 50486 with an empty culture
                            ' rather than strCulture.
                            objMCEKey2.SetValue("Action", LocalizationString(50486, "", False))
                            objMCEKey2.SetValue("InvokeMCL", GetInstallPath() & "CopyDVD.mcl")
                        End If

                    Else
                        ' With the prompt off, the handler name is removed from the arrival event
                        ' and the handler key deleted. Both calls accept a value or key that is
                        ' already absent.
                        If Not objMCEKey Is Nothing Then
                            objMCEKey.DeleteValue("MyMoviesCopyDisc", False)
                        End If

                        Registry.LocalMachine.DeleteSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Media Center\AutoPlayHandlers\Handlers\MyMoviesCopyDisc", False)
                    End If

                    ' The same setting, read again, decides whether the HD copy disc manifest is
                    ' localized and registered, or unregistered.
                    If GetUserConfiguration("DiscCopyPromptDVD", "MCML Interface", 0, Nothing) = 1 Then
                        Dim docCopyDiscHD As New XmlDocument
                        docCopyDiscHD.Load(GetInstallPath() & "MyMoviesCopyDiscHD.xml")
                        appEntry = docCopyDiscHD.SelectSingleNode("application/entrypoint")
                        SetNodeAttribute(appEntry, "title", LocalizationString(50487, "", False))
                        SetNodeAttribute(appEntry, "description", LocalizationString(50486, "", False))
                        docCopyDiscHD.Save(GetInstallPath() & "MyMoviesCopyDiscHD.xml")
                        blnRegistered = RegisterMCE(GetInstallPath() & "MyMoviesCopyDiscHD.xml") And blnRegistered
                    Else
                        ' The unregister result isn't added to blnRegistered, so a failed
                        ' unregistration doesn't make the task fail.
                        UnregisterMCE(GetInstallPath() & "MyMoviesCopyDiscHD.xml")
                    End If

                    ' There is no End here. The process finishes at the End at the bottom of the
                    ' method, after the remaining task names fail to match.
                    If blnRegistered Then
                        WriteLog("UACTaskProvider - Success", 255, "log.txt")
                        SetMyMoviesVariable("MyMovies-UAC-Task-Return", "Success")
                    Else
                        WriteLog("UACTaskProvider - Failed, registration did not complete", 255, "log.txt")
                        SetMyMoviesVariable("MyMovies-UAC-Task-Return", "Failed")
                    End If

                End If

                ' Re-enables autorun for CD-ROM drives. It sets the cdrom service AutoRun value
                ' and clears the CD-ROM flag of the NoDriveTypeAutoRun policy under HKCU and HKLM.
                ' Any exception is caught, logged with its stack trace and reported as Failed,
                ' with the message in ReturnDetails.
                If strTask = "EnableAutorun" Then
                    Try

                        'Check if service setting is set to don't Allow
                        Dim serviceKey As RegistryKey = Registry.LocalMachine.OpenSubKey("SYSTEM\CurrentControlSet\Services\cdrom", True)
                        If Not serviceKey Is Nothing Then
                            ' Only an explicit 0 is changed. A missing value reads as the default
                            ' 1 and stays absent.
                            If (serviceKey.GetValue("AutoRun", 1) = 0) Then
                                serviceKey.SetValue("AutoRun", 1)
                            End If
                        End If

                        'Make some cleanup with old values set in HKEY_CURRENT_USER keys.
                        Dim objKey As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Policies\Explorer", True)

                        If Not objKey Is Nothing Then

                            ' &HFFFFFFFF is the Integer -1 in VB, so a missing value reads as -1
                            ' and is skipped by the check below. A stored DWORD with its top bit
                            ' set also reads as negative and is left unchanged.
                            Dim intTemp As Integer = CInt(objKey.GetValue("NoDriveTypeAutoRun", &HFFFFFFFF))

                            If intTemp > -1 Then

                                ' The stored value is decoded into an AutoRunValues object. Only
                                ' CdromDrives is changed on that object before it is re-encoded
                                ' with getAutoRunValueAsInt and written back.
                                Dim objAutoRunValue As AutoRunValues = AutoRunValues.getAutoRunValues(intTemp)

                                objAutoRunValue.CdromDrives = False

                                objKey.SetValue("NoDriveTypeAutoRun", objAutoRunValue.getAutoRunValueAsInt())

                            End If

                        End If


                        ' The same update is repeated for the machine-wide policy. It runs whether
                        ' or not the HKCU key existed.
                        objKey = Registry.LocalMachine.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Policies\Explorer", True)
                        If Not objKey Is Nothing Then

                            Dim intTemp As Integer = CInt(objKey.GetValue("NoDriveTypeAutoRun", &HFFFFFFFF))

                            If intTemp > -1 Then

                                Dim objAutoRunValue As AutoRunValues = AutoRunValues.getAutoRunValues(intTemp)

                                objAutoRunValue.CdromDrives = False

                                objKey.SetValue("NoDriveTypeAutoRun", objAutoRunValue.getAutoRunValueAsInt())

                            End If

                        End If

                        ' Success is reported even when none of the three keys existed and nothing
                        ' changed.
                        WriteLog("UACTaskProvider - Success", 255, "log.txt")
                        SetMyMoviesVariable("MyMovies-UAC-Task-Return", "Success")

                    Catch ex As Exception
                        WriteLog(ex.Message + ex.StackTrace, 255, "log.txt")
                        SetMyMoviesVariable("MyMovies-UAC-Task-Return", "Failed")
                        SetMyMoviesVariable("MyMovies-UAC-Task-ReturnDetails", ex.Message)
                    End Try
                End If

                ' Sets PDVDServ_AutoPlay to 0 in two third-party player keys. The first key is
                ' changed only when found and not already 0. The reported result depends on the
                ' second key alone: Success after writing, AlreadySet when it is already 0,
                ' RegistryKeyNotFound when absent, and Failed when the write throws.
                If strTask = "PowerDVD-RemoveAutoPlay" Then

                    'Check if service setting is set to don't start
                    Dim objKey As RegistryKey = Nothing

                    ' objKey was just set to Nothing, so the native path is always tried first,
                    ' read-only, just to inspect the value.
                    If objKey Is Nothing Then
                        objKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\CyberLink\PlayMovie")
                    End If

                    If objKey Is Nothing Then
                        objKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Wow6432Node\CyberLink\PlayMovie")
                    End If

                    If Not objKey Is Nothing Then
                        WriteLog("UACTaskProvider - Cyberlink PlayMovie also installed. Removing autoplay for this too", 255, "log.txt")

                        ' A missing value reads as -1, which counts as non-zero, so 0 gets
                        ' written.
                        If Not objKey.GetValue("PDVDServ_AutoPlay", -1) = 0 Then
                            ' Reopened writable for the write, again trying the native view first
                            ' and then Wow6432Node.
                            objKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\CyberLink\PlayMovie", True)

                            If objKey Is Nothing Then
                                objKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Wow6432Node\CyberLink\PlayMovie", True)
                            End If

                            objKey.SetValue("PDVDServ_AutoPlay", 0)
                        End If
                    End If

                    ' Cleared so the lookup of the second key starts fresh instead of reusing the
                    ' first key's handle.
                    objKey = Nothing

                    If objKey Is Nothing Then
                        objKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\CyberLink\PowerDVD")
                    End If

                    If objKey Is Nothing Then
                        objKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Wow6432Node\CyberLink\PowerDVD")
                    End If

                    If Not objKey Is Nothing Then

                        If Not objKey.GetValue("PDVDServ_AutoPlay", -1) = 0 Then
                            Try
                                objKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\CyberLink\PowerDVD", True)

                                If objKey Is Nothing Then
                                    objKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Wow6432Node\CyberLink\PowerDVD", True)
                                End If

                                objKey.SetValue("PDVDServ_AutoPlay", 0)

                                WriteLog("UACTaskProvider - Task Completed", 255, "log.txt")
                                ' End stops the process here. The Failed path in the Catch doesn't
                                ' end and reaches the End at the bottom of the method.
                                SetMyMoviesVariable("MyMovies-UAC-Task-Return", "Success")
                                End

                            Catch ex As Exception
                                WriteLog("UACTaskProvider - Task Failed '" & ex.Message & "'", 255, "log.txt")
                                SetMyMoviesVariable("MyMovies-UAC-Task-Return", "Failed")
                                SetMyMoviesVariable("MyMovies-UAC-Task-ReturnDetails", ex.Message)
                            End Try
                        Else
                            SetMyMoviesVariable("MyMovies-UAC-Task-Return", "AlreadySet")
                            End
                        End If
                    Else
                        SetMyMoviesVariable("MyMovies-UAC-Task-Return", "RegistryKeyNotFound")
                        End
                    End If
                End If

                ' Copies two files to given targets. Each of the four paths is read and its
                ' variable cleared at once, so the values serve this run only.
                If strTask = "CopyDatabase" Then
                    Dim strCopyFile1Source As String = GetMyMoviesVariable("MyMovies-UAC-Task-CopyFile1Source")
                    SetMyMoviesVariable("MyMovies-UAC-Task-CopyFile1Source", Nothing)
                    Dim strCopyFile1Target As String = GetMyMoviesVariable("MyMovies-UAC-Task-CopyFile1Target")
                    SetMyMoviesVariable("MyMovies-UAC-Task-CopyFile1Target", Nothing)
                    Dim strCopyFile2Source As String = GetMyMoviesVariable("MyMovies-UAC-Task-CopyFile2Source")
                    SetMyMoviesVariable("MyMovies-UAC-Task-CopyFile2Source", Nothing)
                    Dim strCopyFile2Target As String = GetMyMoviesVariable("MyMovies-UAC-Task-CopyFile2Target")
                    SetMyMoviesVariable("MyMovies-UAC-Task-CopyFile2Target", Nothing)

                    ' All four paths must be non-Nothing, otherwise the result is FilesNotSet. An
                    ' empty string passes this check, then fails the existence test below as a
                    ' missing source.
                    If Not strCopyFile1Source Is Nothing And Not strCopyFile1Target Is Nothing And Not strCopyFile2Source Is Nothing And Not strCopyFile2Target Is Nothing Then
                        ' Both sources are checked before any copy, so a missing second source
                        ' reports File2SourceNotFound with nothing copied.
                        If Not File.Exists(strCopyFile1Source) Then
                            SetMyMoviesVariable("MyMovies-UAC-Task-Return", "File1SourceNotFound")
                            End
                        End If

                        If Not File.Exists(strCopyFile2Source) Then
                            SetMyMoviesVariable("MyMovies-UAC-Task-Return", "File2SourceNotFound")
                            End
                        End If

                        Try
                            ' File.Copy doesn't overwrite, so an existing target fails with
                            ' File1NotCopied. When only the second copy fails, the first target
                            ' has already been written and stays in place.
                            File.Copy(strCopyFile1Source, strCopyFile1Target)
                        Catch ex As Exception
                            SetMyMoviesVariable("MyMovies-UAC-Task-Return", "File1NotCopied")
                            SetMyMoviesVariable("MyMovies-UAC-Task-ReturnDetails", ex.Message)
                            End
                        End Try

                        Try
                            File.Copy(strCopyFile2Source, strCopyFile2Target)
                        Catch ex As Exception
                            SetMyMoviesVariable("MyMovies-UAC-Task-Return", "File2NotCopied")
                            SetMyMoviesVariable("MyMovies-UAC-Task-ReturnDetails", ex.Message)
                            End
                        End Try

                        WriteLog("UACTaskProvider - Success", 255, "log.txt")
                        SetMyMoviesVariable("MyMovies-UAC-Task-Return", "Success")

                    Else
                        WriteLog("UACTaskProvider - Failed, files not set", 255, "log.txt")
                        SetMyMoviesVariable("MyMovies-UAC-Task-Return", "FilesNotSet")
                        End
                    End If
                End If

                ' Replaces two files in a fixed order. It checks that all six source and delete
                ' paths exist, deletes the two prior files, replaces each copy target, then
                ' deletes the two after files. Each variable is cleared right after reading, and
                ' each failing step ends the process with its own Return code.
                If strTask = "RestoreDatabase" Then
                    Dim strPriorDeleteFile1 As String = GetMyMoviesVariable("MyMovies-UAC-Task-PriorDeleteFile1")
                    SetMyMoviesVariable("MyMovies-UAC-Task-PriorDeleteFile1", Nothing)
                    Dim strPriorDeleteFile2 As String = GetMyMoviesVariable("MyMovies-UAC-Task-PriorDeleteFile2")
                    SetMyMoviesVariable("MyMovies-UAC-Task-PriorDeleteFile2", Nothing)

                    Dim strCopyFile1Source As String = GetMyMoviesVariable("MyMovies-UAC-Task-CopyFile1Source")
                    SetMyMoviesVariable("MyMovies-UAC-Task-CopyFile1Source", Nothing)
                    Dim strCopyFile1Target As String = GetMyMoviesVariable("MyMovies-UAC-Task-CopyFile1Target")
                    SetMyMoviesVariable("MyMovies-UAC-Task-CopyFile1Target", Nothing)
                    Dim strCopyFile2Source As String = GetMyMoviesVariable("MyMovies-UAC-Task-CopyFile2Source")
                    SetMyMoviesVariable("MyMovies-UAC-Task-CopyFile2Source", Nothing)
                    Dim strCopyFile2Target As String = GetMyMoviesVariable("MyMovies-UAC-Task-CopyFile2Target")
                    SetMyMoviesVariable("MyMovies-UAC-Task-CopyFile2Target", Nothing)

                    Dim strAfterDeleteFile1 As String = GetMyMoviesVariable("MyMovies-UAC-Task-AfterDeleteFile1")
                    SetMyMoviesVariable("MyMovies-UAC-Task-AfterDeleteFile1", Nothing)
                    Dim strAfterDeleteFile2 As String = GetMyMoviesVariable("MyMovies-UAC-Task-AfterDeleteFile2")
                    SetMyMoviesVariable("MyMovies-UAC-Task-AfterDeleteFile2", Nothing)

                    ' All eight paths must be non-Nothing. Any missing one reports FilesNotSet
                    ' before any file is touched.
                    If Not strPriorDeleteFile1 Is Nothing _
                        And Not strPriorDeleteFile2 Is Nothing _
                        And Not strCopyFile1Source Is Nothing _
                        And Not strCopyFile1Target Is Nothing _
                        And Not strCopyFile2Source Is Nothing _
                        And Not strCopyFile2Target Is Nothing _
                        And Not strAfterDeleteFile1 Is Nothing _
                        And Not strAfterDeleteFile2 Is Nothing Then

                        ' All six existence checks run before the first deletion, so a missing
                        ' file stops the task with no file changed. The copy targets aren't
                        ' checked, since they are deleted or created below.
                        If Not File.Exists(strPriorDeleteFile1) Then
                            SetMyMoviesVariable("MyMovies-UAC-Task-Return", "PriorDeleteFile1NotFound")
                            End
                        End If

                        If Not File.Exists(strPriorDeleteFile2) Then
                            SetMyMoviesVariable("MyMovies-UAC-Task-Return", "PriorDeleteFile2NotFound")
                            End
                        End If

                        If Not File.Exists(strCopyFile1Source) Then
                            SetMyMoviesVariable("MyMovies-UAC-Task-Return", "File1SourceNotFound")
                            End
                        End If

                        If Not File.Exists(strCopyFile2Source) Then
                            SetMyMoviesVariable("MyMovies-UAC-Task-Return", "File2SourceNotFound")
                            End
                        End If

                        If Not File.Exists(strAfterDeleteFile1) Then
                            SetMyMoviesVariable("MyMovies-UAC-Task-Return", "AfterDeleteFile1NotFound")
                            End
                        End If

                        If Not File.Exists(strAfterDeleteFile2) Then
                            SetMyMoviesVariable("MyMovies-UAC-Task-Return", "AfterDeleteFile2NotFound")
                            End
                        End If

                        Try
                            ' From here on, a failure leaves earlier steps done. If the second
                            ' prior delete fails, the first prior file is already gone.
                            File.Delete(strPriorDeleteFile1)
                        Catch ex As Exception
                            SetMyMoviesVariable("MyMovies-UAC-Task-Return", "PriorDeleteFile1NotDeleted")
                            SetMyMoviesVariable("MyMovies-UAC-Task-ReturnDetails", ex.Message)
                            End
                        End Try

                        Try
                            File.Delete(strPriorDeleteFile2)
                        Catch ex As Exception
                            SetMyMoviesVariable("MyMovies-UAC-Task-Return", "PriorDeleteFile2NotDeleted")
                            SetMyMoviesVariable("MyMovies-UAC-Task-ReturnDetails", ex.Message)
                            End
                        End Try


                        ' An existing target is deleted first because File.Copy doesn't overwrite.
                        ' A failed deletion is ignored; the copy then throws and the task reports
                        ' File1NotCopied.
                        If File.Exists(strCopyFile1Target) Then
                            Try
                                File.Delete(strCopyFile1Target)
                            Catch ex As Exception
                            End Try
                        End If

                        Try
                            File.Copy(strCopyFile1Source, strCopyFile1Target)
                        Catch ex As Exception
                            SetMyMoviesVariable("MyMovies-UAC-Task-Return", "File1NotCopied")
                            SetMyMoviesVariable("MyMovies-UAC-Task-ReturnDetails", ex.Message)
                            End
                        End Try


                        If File.Exists(strCopyFile2Target) Then
                            Try
                                File.Delete(strCopyFile2Target)
                            Catch ex As Exception
                            End Try
                        End If

                        Try
                            File.Copy(strCopyFile2Source, strCopyFile2Target)
                        Catch ex As Exception
                            SetMyMoviesVariable("MyMovies-UAC-Task-Return", "File2NotCopied")
                            SetMyMoviesVariable("MyMovies-UAC-Task-ReturnDetails", ex.Message)
                            End
                        End Try

                        ' The after files were confirmed to exist at the start. A failed delete
                        ' still reports its own code, after both copies have completed.
                        Try
                            File.Delete(strAfterDeleteFile1)
                        Catch ex As Exception
                            SetMyMoviesVariable("MyMovies-UAC-Task-Return", "AfterDeleteFile1NotDeleted")
                            SetMyMoviesVariable("MyMovies-UAC-Task-ReturnDetails", ex.Message)
                            End
                        End Try

                        Try
                            File.Delete(strAfterDeleteFile2)
                        Catch ex As Exception
                            SetMyMoviesVariable("MyMovies-UAC-Task-Return", "AfterDeleteFile2NotDeleted")
                            SetMyMoviesVariable("MyMovies-UAC-Task-ReturnDetails", ex.Message)
                            End
                        End Try

                        WriteLog("UACTaskProvider - Success", 255, "log.txt")
                        SetMyMoviesVariable("MyMovies-UAC-Task-Return", "Success")
                    Else
                        WriteLog("UACTaskProvider - Failed, files not set", 255, "log.txt")
                        SetMyMoviesVariable("MyMovies-UAC-Task-Return", "FilesNotSet")
                        End
                    End If
                End If
            Else
                ' The empty-name case. It clears the task variable and reports NoTask, the same as
                ' the null case below.
                WriteLog("UACTaskProvider - Task not received, task was empty", 255, "log.txt")
                SetMyMoviesVariable("MyMovies-UAC-Task", Nothing)
                SetMyMoviesVariable("MyMovies-UAC-Task-Return", "NoTask")
                End
            End If
        Else
            ' GetMyMoviesVariable returned Nothing, so no task name was supplied.
            WriteLog("UACTaskProvider - Task not received, task was null", 255, "log.txt")
            SetMyMoviesVariable("MyMovies-UAC-Task", Nothing)
            SetMyMoviesVariable("MyMovies-UAC-Task-Return", "NoTask")
            End
        End If

        End

    End Sub
	
    ''' <summary>
    ''' Re-registers one manifest by running the registration tool twice for all users: first with
    ''' /u to remove any earlier registration, then without it to register again. Each run is waited
    ''' for and its exit code logged but not checked. The result is False only when a process can't
    ''' be started or waited on; a non-zero exit code still returns True.
    ''' </summary>
    Private Function RegisterMCE(ByVal strFile As String) As Boolean
        WriteLog("UACTaskProvider.RegisterMCE - '" & strFile & "'", 255, "log.txt")

		Dim processInfo As New ProcessStartInfo()

		' RegisterMCEApp.exe is looked up in the eHome folder inside the parent of the System
		' folder.
		processInfo.FileName = Environment.GetFolderPath(Environment.SpecialFolder.System) & "\..\eHome\RegisterMCEApp.exe"
		' The path is wrapped in double quotes so an install folder containing spaces stays a
		' single argument.
		processInfo.Arguments = "/u /allusers """ & strFile & """"
		processInfo.UseShellExecute = True
		processInfo.CreateNoWindow = True
		processInfo.WindowStyle = ProcessWindowStyle.Hidden

		Try
			Dim Proc As Process = Process.Start(processInfo)
            ' Waits in ten-second steps until the tool exits, with no overall limit.
            While Not Proc.WaitForExit(10000)
            End While
            WriteLog("UACTaskProvider.RegisterMCE - Exit Code '" & Proc.ExitCode & "'", 255, "log.txt")

		Catch ex As Exception
            WriteLog("UACTaskProvider.RegisterMCE - Exception '" & ex.Message & "'", 255, "log.txt")
            ' Returning here skips the registration run, so an unregistration that couldn't start
            ' never leads to a fresh registration.
            Return False
        End Try

		' A new ProcessStartInfo for the second run. Only the arguments differ: /allusers without
		' /u.
		processInfo = New ProcessStartInfo()

		processInfo.FileName = Environment.GetFolderPath(Environment.SpecialFolder.System) & "\..\eHome\RegisterMCEApp.exe"
		processInfo.Arguments = "/allusers """ & strFile & """"
		processInfo.UseShellExecute = True
		processInfo.CreateNoWindow = True
		processInfo.WindowStyle = ProcessWindowStyle.Hidden

		Try
			Dim Proc As Process = Process.Start(processInfo)
            While Not Proc.WaitForExit(10000)
            End While
            WriteLog("UACTaskProvider.RegisterMCE - Exit Code '" & Proc.ExitCode & "'", 255, "log.txt")

        Catch ex As Exception
            WriteLog("UACTaskProvider.RegisterMCE - Exception '" & ex.Message & "'", 255, "log.txt")
            Return False
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Runs only the unregistration half of RegisterMCE, with the same tool and arguments. It
    ''' returns False only when the process can't be started or waited on; the exit code is logged
    ''' but not checked.
    ''' </summary>
    Private Function UnregisterMCE(ByVal strFile As String) As Boolean
        WriteLog("UACTaskProvider.UnregisterMCE - '" & strFile & "'", 255, "log.txt")

		Dim processInfo As New ProcessStartInfo()

		processInfo.FileName = Environment.GetFolderPath(Environment.SpecialFolder.System) & "\..\eHome\RegisterMCEApp.exe"
		processInfo.Arguments = "/u /allusers """ & strFile & """"
		processInfo.UseShellExecute = True
		processInfo.CreateNoWindow = True
		processInfo.WindowStyle = ProcessWindowStyle.Hidden

		Try
			Dim Proc As Process = Process.Start(processInfo)
            While Not Proc.WaitForExit(10000)
            End While
            WriteLog("UACTaskProvider.UnregisterMCE - Exit Code '" & Proc.ExitCode & "'", 255, "log.txt")

        Catch ex As Exception
            WriteLog("UACTaskProvider.UnregisterMCE - Exception '" & ex.Message & "'", 255, "log.txt")
            Return False
        End Try

        Return True


    End Function

End Class
