' Synchronises the title database with the discs loaded in every media changer that the Media
' Center host reports. One pass reads drive 0 and slots 1 to 200 of each changer, and sorts movie
' discs into those the tblDiscs table already knows (objCurrentList) and those it does not
' (objEmptyList). Titles whose changer discs are gone are then deleted or set offline, and known
' discs get their changer and slot written back. Each unknown disc is attached to an offline disc
' row if one matches, or else saved as a new title built from a cached XML file or a web service
' search. The intEmptySlots field carries the empty-slot count from one call to the next, the
' single connection is closed and reopened for each new disc, and the user may see one dialog
' before the additions and another after them.
Imports System
Imports System.CodeDom
Imports System.Xml
Imports System.IO
Imports System.Drawing
Imports System.Collections
Imports System.Collections.Generic
Imports System.Collections.ObjectModel
Imports System.Text
Imports System.Runtime
Imports System.Linq
Imports System.Runtime.CompilerServices
Imports System.Threading
Imports System.Web.Services
Imports System.Web.Security
Imports System.Security.Cryptography
Imports System.Security.Cryptography.Xml
Imports System.Threading.Thread
Imports System.Timers
Imports System.Data.SqlClient
Imports System.Data.SqlTypes

Imports System.ServiceModel
Imports System.ServiceModel.Description
Imports System.Runtime.Serialization.Formatters.Binary

Imports Microsoft.VisualBasic
Imports Microsoft.MediaCenter
Imports Microsoft.MediaCenter.UI
Imports Microsoft.MediaCenter.Data
Imports Microsoft.MediaCenter.Hosting
Imports Microsoft.Win32

Imports MyMoviesCommonCSharp

Imports MyMovies.Common.Ripper

Imports MyMovies.Common

Imports MediaInfoLib

Imports System.Configuration
Imports MyMovies.My.Resources
Imports MyMovies.MyMovies_SharedClasses


Imports System.Web
Imports System.Net.Mail


Imports System.Threading.Timer
Imports System.Management

Partial Public Class BelneBex_BackgroundService
	Inherits MarshalByRefObject
	Implements IAddInModule, IAddInEntryPoint

	Partial Private Class ThreadDefault

		''' <summary>
		''' Media Changer Firewire Add Items
		''' </summary>
		''' <remarks></remarks>
		Private Sub MediaChangerFirewire_AddItems(Optional ByVal bolInform As Boolean = True)
			'bolInform = whether to inform the user about the update. (False e.g. if we are only removing discs)
			Common.WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & System.Threading.Thread.CurrentThread.Name, 255, "log.txt")
			' The whole pass runs only when the host exposes a changer collection; otherwise only
			' a log line is written and the database is not touched.
			If Not objHost.MediaCenterEnvironment.MediaChangers Is Nothing Then
				Common.WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & System.Threading.Thread.CurrentThread.Name & " - Attached Media Changers found: " & objHost.MediaCenterEnvironment.MediaChangers.Count, 255, "log.txt")

				Dim objConn As System.Data.Common.DbConnection
				' The provider comes from GetDatabaseProviderName, and the commands below are
				' typed as Object with parameters added through late binding. The provider's
				' parameter collection must therefore offer an AddWithValue method, as the
				' SqlClient one does.
				objConn = System.Data.Common.DbProviderFactories.GetFactory(GetDatabaseProviderName()).CreateConnection()
				objConn.ConnectionString = Common.GetConnectionString(30)

				'Collect all discs that need to be added to the database (or ignored if in the database allready)
				Dim objEmptyList As New ArrayList()
				' objCurrentList holds ChangerDisc entries for movie discs already in tblDiscs and
				' objEmptyList holds those that are not. Both lists are compared against the
				' database later to decide removals, location updates and additions.
				Dim objCurrentList As New ArrayList()
				Dim objSqlCmd As Object
				Dim objSqlR As System.Data.Common.DbDataReader
				Dim intThisChanger As Integer
				Dim objChanger As Microsoft.MediaCenter.MediaChanger
				Dim objDriveDiscData As Collection(Of DiscData)
				Dim objSlotDiscData As Collection(Of DiscData)

				Common.WriteLog("AddIn.MediaChangerFirewire_AddItems- Open objConn", 255, "log.txt")
				' The connection is opened before the Try, so a failure to open skips the Finally
				' block and goes straight to the caller.
				objConn.Open()
				Try

				Dim objMySlotDisc As DiscData

				Dim intEmptySlotsTMP As Integer
				' The previous run's empty-slot count is set aside and the field is reset so it
				' can be recounted across all changers. Example: if the last run counted 3 empty
				' slots and this run counts 5, the user is told the library will change. If the
				' stored value is -1, a rise in empty slots alone never triggers that notice.
				intEmptySlotsTMP = intEmptySlots
				intEmptySlots = 0
				' Each changer is addressed by its zero-based index, and that index is what later
				' goes into nvcLocation as the disc's location text.
				For intThisChanger = 0 To objHost.MediaCenterEnvironment.MediaChangers.Count - 1
					objChanger = objHost.MediaCenterEnvironment.MediaChangers(intThisChanger)

					'Loop through drive discs and check whether they exist.
					'The drive is always the first disc in the array
					Try
						' A failure reading the drive leaves the method at once. The Finally block
						' still closes the connection, but no removal, update or addition happens
						' for any changer, including changers already scanned.
						objDriveDiscData = objChanger.GetDriveDiscData()
					Catch exp As Exception
						Common.WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & System.Threading.Thread.CurrentThread.Name & " - Exception occured getting DriveDiscData.", 255, "log.txt")
						Exit Sub
					End Try
					' Only entry 0 of the drive collection is inspected. Empty, unidentified and
					' non-movie drive contents are only logged; a MoviePackage is the one type
					' that is looked up in the database.
					Select Case objDriveDiscData(0).DiscType
						Case DiscType.None
							Common.WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & System.Threading.Thread.CurrentThread.Name & " - Changer '" & intThisChanger & "', drive number 0 is empty.", 255, "log.txt")
						Case DiscType.UnknownType
							Common.WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & System.Threading.Thread.CurrentThread.Name & " - Changer '" & intThisChanger & "', drive number 0 has not been identified.", 255, "log.txt")
						Case DiscType.MoviePackage
							objSqlCmd = objConn.CreateCommand()
							' A disc counts as known if any of the three id columns matches on a
							' row whose location is 5 or 3, the two location codes this method
							' writes for changer and offline discs. Side A is matched against the
							' id with pipes turned into dashes in its original case; the other two
							' columns are matched against the upper-cased form.
							objSqlCmd.CommandText = "SELECT intId FROM tblDiscs WHERE (intLocation = 5 Or intLocation = 3) AND (nvcDiscIdSideA = @DiscIdSideA OR nvcDiscIdSideB = @DiscIdSideB OR nvcDiscIdStored = @DiscIdStored)"
							objSqlCmd.Parameters.AddWithValue("@DiscIdSideA", Replace(objDriveDiscData(0).DiscId, "|", "-"))
							objSqlCmd.Parameters.AddWithValue("@DiscIdSideB", Replace(objDriveDiscData(0).DiscId, "|", "-").ToUpper)
							objSqlCmd.Parameters.AddWithValue("@DiscIdStored", Replace(objDriveDiscData(0).DiscId, "|", "-").ToUpper)
							Common.WriteLog("AddIn." & strUserName & "." & objSqlCmd.CommandText, 255, "log.txt")
							objSqlR = Database.ExecuteReader(objSqlCmd)
							objSqlCmd.Dispose()
							' One matching row is enough. The reader is closed after the check so
							' the next command can run on the same connection.
							If objSqlR.Read() Then
								Common.WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & System.Threading.Thread.CurrentThread.Name & " - The DiscId '" & Replace(objDriveDiscData(0).DiscId, "|", "-").ToUpper & "' with volumne label '" & objDriveDiscData(0).VolumeLabel & "' in changer '" & intThisChanger & "', drive number 0 is already known by the database.", 255, "log.txt")
								' The drive is recorded with slot number 0, which keeps it apart
								' from the real slots numbered from 1. Ids are stored upper-cased
								' with pipes replaced, so "ab|cd" becomes "AB-CD", and the later
								' string comparisons and the cache folder name agree.
								objCurrentList.Add(New ChangerDisc(intThisChanger, 0, -1, Replace(objDriveDiscData(0).DiscId, "|", "-").ToUpper, objDriveDiscData(0).VolumeLabel))
							Else
								Common.WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & System.Threading.Thread.CurrentThread.Name & " - The DiscId '" & Replace(objDriveDiscData(0).DiscId, "|", "-").ToUpper & "' with volumne label '" & objDriveDiscData(0).VolumeLabel & "' in changer '" & intThisChanger & "', drive number 0 is not known by the database. Queueing it up to be added.", 255, "log.txt")
								objEmptyList.Add(New ChangerDisc(intThisChanger, 0, -1, Replace(objDriveDiscData(0).DiscId, "|", "-").ToUpper, objDriveDiscData(0).VolumeLabel))
							End If
							objSqlR.Close()
						Case Else
							Common.WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & System.Threading.Thread.CurrentThread.Name & " - Changer '" & intThisChanger & "', drive number 0 is is of type '" & objDriveDiscData(0).DiscType & "'.", 255, "log.txt")
					End Select

					'Loop through all discs in the changer.
					Try
						' A failure reading the slots also ends the method, even though the drive
						' of this changer was already classified, and every later phase is
						' skipped.
						objSlotDiscData = objChanger.GetSlotDiscData()
					Catch exp As Exception
						Common.WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & System.Threading.Thread.CurrentThread.Name & " - Exception occured getting SlotDiscData.", 255, "log.txt")
						Exit Sub
					End Try
					' Slots are numbered from 1 to 200 while the slot collection is zero-based, so
					' slot 1 reads index 0 and slot 200 reads index 199. The collection must hold
					' at least 200 entries, or the indexer throws.
					For intThisSlot As Integer = 1 To 200

						objMySlotDisc = objSlotDiscData(intThisSlot - 1)
						Select Case objMySlotDisc.DiscType
							Case DiscType.None
								Common.WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & System.Threading.Thread.CurrentThread.Name & " - Changer '" & intThisChanger & "', slot number " & intThisSlot & " is empty.", 255, "log.txt")
								' Only slots that report DiscType.None count as empty. The drive
								' is never counted, and the total is summed over all changers.
								intEmptySlots = intEmptySlots + 1
							Case DiscType.UnknownType
								Common.WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & System.Threading.Thread.CurrentThread.Name & " - Changer '" & intThisChanger & "', slot number " & intThisSlot & " has not been identified.", 255, "log.txt")
							Case DiscType.MoviePackage
								objSqlCmd = objConn.CreateCommand()
								objSqlCmd.CommandText = "SELECT intId FROM tblDiscs WHERE (intLocation = 5 Or intLocation = 3) AND (nvcDiscIdSideA = @DiscIdSideA OR nvcDiscIdSideB = @DiscIdSideB OR nvcDiscIdStored = @DiscIdStored)"
								objSqlCmd.Parameters.AddWithValue("@DiscIdSideA", Replace(objMySlotDisc.DiscId, "|", "-"))
								objSqlCmd.Parameters.AddWithValue("@DiscIdSideB", Replace(objMySlotDisc.DiscId, "|", "-").ToUpper)
								objSqlCmd.Parameters.AddWithValue("@DiscIdStored", Replace(objMySlotDisc.DiscId, "|", "-").ToUpper)
								Common.WriteLog("AddIn." & strUserName & "." & objSqlCmd.CommandText, 255, "log.txt")
								objSqlR = Database.ExecuteReader(objSqlCmd)
								objSqlCmd.Dispose()
								If objSqlR.Read() Then
									Common.WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & System.Threading.Thread.CurrentThread.Name & " - The DiscId '" & Replace(objMySlotDisc.DiscId, "|", "-").ToUpper & "' with volumne label '" & objMySlotDisc.VolumeLabel & "' in changer '" & intThisChanger & "', slot number " & intThisSlot & " is already known by the database.", 255, "log.txt")
									objCurrentList.Add(New ChangerDisc(intThisChanger, intThisSlot, -1, Replace(objMySlotDisc.DiscId, "|", "-").ToUpper, objMySlotDisc.VolumeLabel))
								Else
									Common.WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & System.Threading.Thread.CurrentThread.Name & " - The DiscId '" & Replace(objMySlotDisc.DiscId, "|", "-").ToUpper & "' with volumne label '" & objMySlotDisc.VolumeLabel & "' in changer '" & intThisChanger & "', slot number " & intThisSlot & " is not known by the database. Queueing it up to be added.", 255, "log.txt")
									objEmptyList.Add(New ChangerDisc(intThisChanger, intThisSlot, -1, Replace(objMySlotDisc.DiscId, "|", "-").ToUpper, objMySlotDisc.VolumeLabel))
								End If
								objSqlR.Close()
							Case Else
								Common.WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & System.Threading.Thread.CurrentThread.Name & " - Changer '" & intThisChanger & "', slot number " & intThisSlot & " is is of type '" & objMySlotDisc.DiscType & "'.", 255, "log.txt")
						End Select
					Next
				Next

				' The notice is raised when there are unknown discs to add, or when the empty-slot
				' count grew since the last run and the previous count was not -1. Example:
				' previous 2 and now 4 with no new discs gives true. Previous 4 and now 2 gives
				' false unless one of the inserted discs is unknown.
				If objEmptyList.Count > 0 Or (intEmptySlots > intEmptySlotsTMP And intEmptySlots > 0 And intEmptySlotsTMP > -1) Then
					If objEmptyList.Count > 0 Then
						If bolInform = True Then
							Common.WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & System.Threading.Thread.CurrentThread.Name & " - There were " & objEmptyList.Count & " unknown discs in the changer, alerting the user that the library will be updated.", 255, "log.txt")
						Else
							Common.WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & System.Threading.Thread.CurrentThread.Name & " - There were " & objEmptyList.Count & " unknown discs in the changer.", 255, "log.txt")
						End If
					Else
						Common.WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & System.Threading.Thread.CurrentThread.Name & " - There were " & intEmptySlots & " empty slots, against previously " & intEmptySlotsTMP & " empty slots, alerting the user that the library will be updated.", 255, "log.txt")
					End If
					' When bolInform is False the log lines still run but no dialog is shown. The
					' dialog has a single OK button and shows a localized message with the granted
					' installer product name and image.
					If bolInform = True Then
						objHost.MediaCenterEnvironment.Dialog(Common.LocalizationString(22451), Common.GrantedInstallerProductName(), New Integer() {DialogButtons.Ok}, 0, True, Common.GetInstallPath & Common.GrantedInstallerWindowsMediaCenterImage, Nothing)
					End If
				End If

				Common.WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & System.Threading.Thread.CurrentThread.Name & " - Removing discs that are no longer in changer.", 255, "log.txt")

				'Get a list of all titletypes==Disc that have discs in changers
				If True Then
					Dim objRemoveList As New ArrayList()
					Dim objMoveList As New ArrayList()
					' objRemoveList collects titles to delete, objMoveList collects titles to set
					' offline, and objThisDeleteList collects titles that still have at least one
					' disc present in a changer. Despite its name, membership in objThisDeleteList
					' protects a title from both of the other lists.
					Dim objThisDeleteList As New ArrayList()
					Dim intTitleId As Integer
					Dim intAddType As Integer
					Dim strDiscIdSideA As String
					Dim strDiscIdSideB As String
					Dim strDiscIdStored As String

					objSqlCmd = objConn.CreateCommand()
					' Each row is one disc of a title whose side A or side B is recorded at
					' location 5, the changer location this method writes. A title with several
					' such discs returns several rows, which is why the lists below guard against
					' duplicates.
					objSqlCmd.CommandText = "SELECT tblTitles.intId As intTitleId, tblTitles.intAddType, tblDiscs.nvcDiscIdSideA, tblDiscs.nvcDiscIdSideB, tblDiscs.nvcDiscIdStored FROM tblTitles, tblDiscs WHERE tblTitles.intId = tblDiscs.intTitle AND (tblDiscs.intLocation = 5 OR tblDiscs.intLocationSideB = 5)"
					Common.WriteLog("AddIn." & strUserName & "." & objSqlCmd.CommandText, 255, "log.txt")
					objSqlR = Database.ExecuteReader(objSqlCmd)
					objSqlCmd.Dispose()
					While objSqlR.Read()

						' Nulls are read as 0 or as an empty string, so the ToUpper comparisons
						' below never meet a null value.
						intTitleId = 0
						If Not objSqlR.IsDBNull(0) Then
							intTitleId = objSqlR.GetValue(0)
						End If
						intAddType = 0
						If Not objSqlR.IsDBNull(1) Then
							intAddType = objSqlR.GetValue(1)
						End If
						strDiscIdSideA = ""
						If Not objSqlR.IsDBNull(2) Then
							strDiscIdSideA = objSqlR.GetValue(2)
						End If
						strDiscIdSideB = ""
						If Not objSqlR.IsDBNull(3) Then
							strDiscIdSideB = objSqlR.GetValue(3)
						End If
						strDiscIdStored = ""
						If Not objSqlR.IsDBNull(4) Then
							strDiscIdStored = objSqlR.GetValue(4)
						End If

						'Check whether we found the title in the current list of colleceted data
						'Else we remove the title ie add it to a to be removed list
						Dim bolIsFound As Boolean = False
						' A stored disc counts as present if any of its three ids equals the id of
						' any disc seen in this scan, known or unknown. The comparison ignores
						' case because both sides are upper-cased.
						For Each objChangerDisc As ChangerDisc In objCurrentList
							If objChangerDisc.DiscId.ToUpper = strDiscIdSideA.ToUpper Or objChangerDisc.DiscId.ToUpper = strDiscIdSideB.ToUpper Or objChangerDisc.DiscId.ToUpper = strDiscIdStored.ToUpper Then
								bolIsFound = True
							End If
						Next
						For Each objChangerDisc As ChangerDisc In objEmptyList
							If objChangerDisc.DiscId.ToUpper = strDiscIdSideA.ToUpper Or objChangerDisc.DiscId.ToUpper = strDiscIdSideB.ToUpper Or objChangerDisc.DiscId.ToUpper = strDiscIdStored.ToUpper Then
								bolIsFound = True
							End If
						Next

						' Example of the guard logic: a title with two changer discs, one still
						' loaded and one removed, is never queued for action. If the missing
						' disc's row comes first, the title is queued and then taken out again
						' when the present disc's row arrives. If the present disc's row comes
						' first, the title is already in objThisDeleteList and the missing row
						' cannot queue it.
						If bolIsFound = False Then

							Common.WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & System.Threading.Thread.CurrentThread.Name & " - Disc with disc id's '" & strDiscIdSideA & "', '" & strDiscIdSideB & "', '" & strDiscIdStored & "' is no longer in a Media Changer.", 255, "log.txt")
							'Adding type changer --> check setting whether to remove or keep am entry
							If intAddType = AddType.Changer Then
								' Titles originally added from a changer are deleted unless the
								' user setting ChangerRemovedTitle is exactly "Keep"; any other
								' value, including the default "Remove", queues deletion. Titles
								' of every other add type are kept and set offline.
								If GetUserConfiguration("ChangerRemovedTitle", "Background Service", "Remove") = "Keep" Then
									Common.WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & System.Threading.Thread.CurrentThread.Name & " - Title with id '" & intTitleId & "' was originally added from a changer, user setting says to keep titles. Queing it to be kept.", 255, "log.txt")
									' A title is queued only once, and never while it is protected
									' by objThisDeleteList; the same guard applies to both queues.
									If Not objThisDeleteList.Contains(intTitleId) And Not objMoveList.Contains(intTitleId) Then
										objMoveList.Add(intTitleId)
									End If
								Else
									Common.WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & System.Threading.Thread.CurrentThread.Name & " - Title with id '" & intTitleId & "' was originally added from a changer, user setting says to remove titles. Queing it to be deleted.", 255, "log.txt")
									If Not objThisDeleteList.Contains(intTitleId) And Not objRemoveList.Contains(intTitleId) Then
										objRemoveList.Add(intTitleId)
									End If
								End If
								'Adding type offline --> keep the title and move it to offline section
							Else
								Common.WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & System.Threading.Thread.CurrentThread.Name & " - Title with id '" & intTitleId & "' was originally added from as offline title. Queing it to be kept.", 255, "log.txt")
								If Not objThisDeleteList.Contains(intTitleId) And Not objMoveList.Contains(intTitleId) Then
									objMoveList.Add(intTitleId)
								End If
							End If
						Else
							If Not objThisDeleteList.Contains(intTitleId) Then
								objThisDeleteList.Add(intTitleId)
							End If
							If objRemoveList.Contains(intTitleId) Then
								objRemoveList.Remove(intTitleId)
							End If
							If objMoveList.Contains(intTitleId) Then
								objMoveList.Remove(intTitleId)
							End If
						End If
					End While
					objSqlR.Close()

					'Take action
					'Entries to be removed
					For Each intTitleId In objRemoveList
						' Deletion goes through Common.DeleteTitle on the shared connection, which
						' is still open at this point.
						Common.WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & System.Threading.Thread.CurrentThread.Name & " - Deleting title with id '" & intTitleId & "'.", 255, "log.txt")
						Common.DeleteTitle(intTitleId, True, objConn)
					Next
					'Entries to be moved to offline section
					For Each intTitleId In objMoveList
						Common.WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & System.Threading.Thread.CurrentThread.Name & " - Setting title with id '" & intTitleId & "' to offline.", 255, "log.txt")
						objSqlCmd = objConn.CreateCommand()
						' Setting a title offline clears the location text of both sides and sets
						' both location types to 3 for every disc row of the title, not only for
						' the disc that left the changer.
						objSqlCmd.CommandText = "UPDATE tblDiscs SET intLocation = 3, nvcLocation = N'', intLocationSideB = 3, nvcLocationSideB = N'' WHERE intTitle = @TitleId"
						objSqlCmd.Parameters.AddWithValue("@TitleId", intTitleId)
						Common.WriteLog("AddIn." & strUserName & "." & objSqlCmd.CommandText, 255, "log.txt")
						Database.ExecuteNonQuery(objSqlCmd)
						objSqlCmd.Dispose()
					Next

				End If

				'Any old changers that checks out against discs in database we update the location
				If objCurrentList.Count > 0 Then

					' Known discs get their current changer and slot written back, so a disc moved
					' to another slot or changer is tracked without its title being added again.
					For Each objMyNormalDisc As ChangerDisc In objCurrentList

						'Change the locations of the title in tblDiscs
						Common.WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & System.Threading.Thread.CurrentThread.Name & " - Updating disc location for disc in slot '" & objMyNormalDisc.Slot & "'", 255, "log.txt")

						objSqlCmd = objConn.CreateCommand()
						' Three updates are needed because the scanned id may sit in any of the
						' three id columns. A match on side A or side B also stores the scanned id
						' in nvcDiscIdStored. The changer index and slot are written as strings,
						' so changer 0 and slot 17 give "0" and "17".
						objSqlCmd.CommandText = "UPDATE tblDiscs SET nvcLocation = @Location, nvcSlot = @Slot, intLocation = 5, nvcDiscIdStored = @DiscIdStored WHERE nvcDiscIdSideA = @DiscId"
						objSqlCmd.Parameters.AddWithValue("@Location", CStr(objMyNormalDisc.Changer))
						objSqlCmd.Parameters.AddWithValue("@Slot", CStr(objMyNormalDisc.Slot))
						objSqlCmd.Parameters.AddWithValue("@DiscIdStored", objMyNormalDisc.DiscId.ToUpper)
						objSqlCmd.Parameters.AddWithValue("@DiscId", objMyNormalDisc.DiscId.ToUpper)
						Common.WriteLog("AddIn." & strUserName & "." & objSqlCmd.CommandText, 255, "log.txt")
						Database.ExecuteNonQuery(objSqlCmd)
						objSqlCmd.Dispose()

						objSqlCmd = objConn.CreateCommand()
						objSqlCmd.CommandText = "UPDATE tblDiscs SET nvcLocation = @Location, nvcSlot = @Slot, intLocation = 5, nvcDiscIdStored = @DiscIdStored WHERE nvcDiscIdSideB = @DiscId"
						objSqlCmd.Parameters.AddWithValue("@Location", CStr(objMyNormalDisc.Changer))
						objSqlCmd.Parameters.AddWithValue("@Slot", CStr(objMyNormalDisc.Slot))
						objSqlCmd.Parameters.AddWithValue("@DiscIdStored", objMyNormalDisc.DiscId.ToUpper)
						objSqlCmd.Parameters.AddWithValue("@DiscId", objMyNormalDisc.DiscId.ToUpper)
						Common.WriteLog("AddIn." & strUserName & "." & objSqlCmd.CommandText, 255, "log.txt")
						Database.ExecuteNonQuery(objSqlCmd)
						objSqlCmd.Dispose()

						objSqlCmd = objConn.CreateCommand()
						' This update matches on nvcDiscIdStored itself, so it leaves that column
						' alone and catches rows whose side ids differ from the scanned id but
						' whose stored id matches it.
						objSqlCmd.CommandText = "UPDATE tblDiscs SET nvcLocation = @Location, nvcSlot = @Slot, intLocation = 5 WHERE nvcDiscIdStored = @DiscId"
						objSqlCmd.Parameters.AddWithValue("@Location", CStr(objMyNormalDisc.Changer))
						objSqlCmd.Parameters.AddWithValue("@Slot", CStr(objMyNormalDisc.Slot))
						objSqlCmd.Parameters.AddWithValue("@DiscId", objMyNormalDisc.DiscId.ToUpper)
						Common.WriteLog("AddIn." & strUserName & "." & objSqlCmd.CommandText, 255, "log.txt")
						Database.ExecuteNonQuery(objSqlCmd)
						objSqlCmd.Dispose()
					Next

				End If
				Common.WriteLog("AddIn.MediaChangerFirewire_AddItems- Close objConn", 255, "log.txt")
				' The connection is closed here because each unknown disc below opens it for its
				' own lookup. The new-title path closes it again before the file and web service
				' work.
				objConn.Close()

				'Action on all objEmptyList
				Dim intId As Integer
				Dim strSideA As String
				Dim strSideB As String
				If objEmptyList.Count > 0 Then

					For Each objMyNormalDisc As ChangerDisc In objEmptyList

						'Adding the discs as new titles
						Common.WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & System.Threading.Thread.CurrentThread.Name & " - Adding disc with id '" & objMyNormalDisc.DiscId.ToUpper & "' and label '" & objMyNormalDisc.VolumneLabel & "' in slot '" & objMyNormalDisc.Slot & "' to database.", 255, "log.txt")

						'Check whether one of the discs in the changer was part of a title profile already added
						Common.WriteLog("AddIn.MediaChangerFirewire_AddItems- Open objConn", 255, "log.txt")
						' Each pass reopens the connection, and both branches below close it
						' before the next disc, so the next Open finds it closed.
						objConn.Open()

						objSqlCmd = objConn.CreateCommand()
						' This looks for a disc row set offline (location 3 on the matching side)
						' whose side A or side B id equals the scanned id. A disc that was removed
						' and later inserted again then rejoins its existing title instead of
						' creating a second one. Only the first row returned is used.
						objSqlCmd.CommandText = "SELECT intId, nvcDiscIdSideA, nvcDiscIdSideB FROM tblDiscs WHERE (intLocation = 3 And nvcDiscIdSideA = @DiscId) OR (intLocationSideB = 3 And nvcDiscIdSideB = @DiscId)"
						objSqlCmd.Parameters.AddWithValue("@DiscId", Replace(objMyNormalDisc.DiscId, "|", "-").ToUpper)
						Common.WriteLog("AddIn." & strUserName & "." & objSqlCmd.CommandText, 255, "log.txt")
						objSqlR = Database.ExecuteReader(objSqlCmd)
						objSqlCmd.Dispose()
						If objSqlR.Read() Then

							intId = objSqlR.GetValue(0)
							strSideA = ""
							If Not objSqlR.IsDBNull(1) Then
								strSideA = objSqlR.GetValue(1)
							End If
							strSideB = ""
							If Not objSqlR.IsDBNull(2) Then
								strSideB = objSqlR.GetValue(2)
							End If

							objSqlR.Close()

							'Add the disk to the location in the table
							Common.WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & System.Threading.Thread.CurrentThread.Name & " - The disc with id '" & Replace(objMyNormalDisc.DiscId, "|", "-").ToUpper & "' and label '" & objMyNormalDisc.VolumneLabel & "' was a part of one of already added title profiles, adding the disc to that title.", 255, "log.txt")

							'the side A is always spinned up to add discs
							If strSideA.ToUpper = Replace(objMyNormalDisc.DiscId, "|", "-").ToUpper Then
								' If the id equals side A, the row's location, slot and stored id
								' are set to this changer. Both sides are checked separately, so
								' both updates run only when both ids equal the scanned id.
								objSqlCmd = objConn.CreateCommand()
								objSqlCmd.CommandText = "UPDATE tblDiscs SET nvcLocation = @Location, nvcSlot = @Slot, intLocation = 5, nvcDiscIdStored = @DiscIdStored WHERE intId = @Id"
								objSqlCmd.Parameters.AddWithValue("@Location", CStr(objMyNormalDisc.Changer))
								objSqlCmd.Parameters.AddWithValue("@Slot", CStr(objMyNormalDisc.Slot))
								objSqlCmd.Parameters.AddWithValue("@DiscIdStored", Replace(objMyNormalDisc.DiscId, "|", "-").ToUpper)
								objSqlCmd.Parameters.AddWithValue("@Id", intId)
								Common.WriteLog("AddIn." & strUserName & "." & objSqlCmd.CommandText, 255, "log.txt")
								Database.ExecuteNonQuery(objSqlCmd)
								objSqlCmd.Dispose()
							End If

							'the side B is always spinned up to add discs
							If strSideB.ToUpper = Replace(objMyNormalDisc.DiscId, "|", "-").ToUpper Then
								' Side B writes its own location columns but shares nvcSlot and
								' nvcDiscIdStored with side A.
								objSqlCmd = objConn.CreateCommand()
								objSqlCmd.CommandText = "UPDATE tblDiscs SET nvcLocationSideB = @Location, nvcSlot = @Slot, intLocationSideB = 5, nvcDiscIdStored = @DiscIdStored WHERE intId = @Id"
								objSqlCmd.Parameters.AddWithValue("@Location", CStr(objMyNormalDisc.Changer))
								objSqlCmd.Parameters.AddWithValue("@Slot", CStr(objMyNormalDisc.Slot))
								objSqlCmd.Parameters.AddWithValue("@DiscIdStored", Replace(objMyNormalDisc.DiscId, "|", "-").ToUpper)
								objSqlCmd.Parameters.AddWithValue("@Id", intId)
								Common.WriteLog("AddIn." & strUserName & "." & objSqlCmd.CommandText, 255, "log.txt")
								Database.ExecuteNonQuery(objSqlCmd)
								objSqlCmd.Dispose()
							End If

							Common.WriteLog("AddIn.MediaChangerFirewire_AddItems- Close objConn", 255, "log.txt")
							objConn.Close()

						Else
							' No offline row matched, so the disc becomes a new title. The reader
							' and connection are closed before the file and network work below.
							objSqlR.Close()

							Common.WriteLog("AddIn.MediaChangerFirewire_AddItems- Close objConn", 255, "log.txt")
							objConn.Close()

							Common.WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & System.Threading.Thread.CurrentThread.Name & " - The disc with id '" & Replace(objMyNormalDisc.DiscId, "|", "-").ToUpper & "' and label '" & objMyNormalDisc.VolumneLabel & "' is not part of any other profiles in the database. Adding the disc as a new title.", 255, "log.txt")

							' The cache lives under the common application data folder in
							' DvdInfoCache, with one subfolder per disc named by the dashed,
							' upper-cased id; a pipe is not allowed in Windows file names. Both
							' folders are created if missing, so the cover checks below run on a
							' path that exists.
							If System.IO.Directory.Exists(System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData) & "\My Movies\DvdInfoCache") = False Then
								System.IO.Directory.CreateDirectory(System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData) & "\My Movies\DvdInfoCache")
							End If

							Dim strFolderLocalCache As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData) & "\My Movies\DvdInfoCache\" & Replace(objMyNormalDisc.DiscId, "|", "-").ToUpper
							If System.IO.Directory.Exists(strFolderLocalCache) = False Then
								'No cached IDs
								System.IO.Directory.CreateDirectory(strFolderLocalCache)
							End If

							'Invoke the disc id in the webservice
							Dim intId2 As Integer = 0
							Dim intResult As Integer = 0
							Dim strDiscId As String = ""
							Dim xmlTemp As XmlDocument = New XmlDocument()
							Dim xmlTempTitle As AddQueueItem = Nothing
							Dim bolCachedIdFound As Boolean = False

							' A cached mymovies.xml for this disc id avoids the web service
							' lookup, but only if it carries a non-empty Title/WebServiceID.
							' Otherwise the file is still loaded and the web service is asked as
							' well.
							If System.IO.File.Exists(strFolderLocalCache & "\mymovies.xml") = True Then

								'Check whether XML is decrypted or not
								Common.WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & System.Threading.Thread.CurrentThread.Name & " - There is already an XML document for thid disc id in the DvdInfoCache folder '" & strFolderLocalCache & "'.", 255, "log.txt")
								Common.WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & System.Threading.Thread.CurrentThread.Name & " - Loading title XML from folder '" & strFolderLocalCache & "'.", 255, "log.txt")

								'Load the XML document
								xmlTemp.XmlResolver = Nothing
								' XmlResolver is set to Nothing so that loading the file does not
								' resolve external resources the file refers to.
								xmlTemp.Load(strFolderLocalCache & "\mymovies.xml")
								' Only the first EncryptedData element is decrypted; a plain file
								' skips this block and is used as loaded.
								If Not xmlTemp.GetElementsByTagName("EncryptedData")(0) Is Nothing Then

									Dim objMD5 As MD5CryptoServiceProvider
									Dim objTripleDES As TripleDESCryptoServiceProvider
									Dim objKeyHash As Byte()
									Dim objEncryptedXML As EncryptedXml

									'Encrypted
									objMD5 = New MD5CryptoServiceProvider()
									objTripleDES = New TripleDESCryptoServiceProvider()
									' The TripleDES key is the MD5 hash of a fixed ASCII string.
									' MD5 gives 16 bytes, which is a valid two-part TripleDES key,
									' so decryption succeeds only for files encrypted with a key
									' derived the same way.
									objTripleDES.Key = objMD5.ComputeHash(Encoding.ASCII.GetBytes("<CACHE_ENCRYPTION_KEY>"))

									Dim objEncryptedElement As XmlElement = xmlTemp.GetElementsByTagName("EncryptedData")(0)
									Dim objEncryptedData As EncryptedData = New EncryptedData()
									objEncryptedData.LoadXml(objEncryptedElement)

									objEncryptedXML = New EncryptedXml()
									' DecryptData returns the plaintext bytes, held in objKeyHash.
									' ReplaceData then puts the decrypted XML in place of the
									' EncryptedData element, so the XPath queries below see
									' ordinary Title nodes.
									objKeyHash = objEncryptedXML.DecryptData(objEncryptedData, objTripleDES)
									objEncryptedXML.ReplaceData(objEncryptedElement, objKeyHash)

								End If


								' A non-empty WebServiceID marks the cached document as usable.
								' From here on xmlTempTitle stays Nothing, so CollectTitleXml is
								' skipped and this cached document is saved as the title.
								If Not xmlTemp.SelectSingleNode("Title/WebServiceID").InnerText = "" Then
									bolCachedIdFound = True
									intResult = 1
									strDiscId = Replace(objMyNormalDisc.DiscId, "|", "-").ToUpper

									Common.WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & System.Threading.Thread.CurrentThread.Name & " - Cache file is being used, updating all locations of the discs.", 255, "log.txt")

									Dim objNodeList As XmlNodeList
									' The location data of each Disc node in the cached title is
									' rewritten. The disc whose side matches the scanned disc is
									' placed in this changer and slot, and every other disc is
									' written with the defaults set below.
									objNodeList = xmlTemp.SelectNodes("Title/Discs/Disc")
									Dim i4 As Integer = 0
									For Each objTempNode As XmlNode In objNodeList

										i4 = i4 + 1

										'init
										Dim bolDisc1 As Boolean = False
										Dim bolDisc2 As Boolean = False

										Dim strLocation As String = ""
										' Defaults for a disc that does not match: side A gets an
										' empty location with type 3, and side B gets an empty
										' location with type -1.
										Dim intLocationType As Integer = 3
										Dim strLocation2 As String = ""
										Dim intLocationType2 As Integer = -1

										Dim objChangerDisc As ChangerDisc = objMyNormalDisc

										Dim xmlElementDiscIdSideA As XmlNode = Nothing
										Dim xmlElementDiscIdSideB As XmlNode = Nothing
										xmlElementDiscIdSideA = objTempNode.SelectSingleNode("DiscIdSideA")
										xmlElementDiscIdSideB = objTempNode.SelectSingleNode("DiscIdSideB")

										'DiscSide A bears the same disc id as the changer disc
										Dim bolIsDoubleSided As Boolean = False
										If Not objTempNode.SelectSingleNode("DoubleSided") Is Nothing Then
											bolIsDoubleSided = CType(objTempNode.SelectSingleNode("DoubleSided").InnerText, Boolean)
										End If
										' A side A match puts side A at type 5 with the changer
										' index as its location. Side B then becomes type 3 for a
										' double-sided disc, or -1 for a disc that is not double
										' sided.
										If xmlElementDiscIdSideA.InnerText.ToUpper = objChangerDisc.DiscId.Replace("|", "-").ToUpper Then

											Common.WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & System.Threading.Thread.CurrentThread.Name & " - Disc number " & i4 & "'s Side A matches our changer disc. Setting this discs side A to location type 5, changer " & objChangerDisc.Changer & ", slot " & objChangerDisc.Slot & ".", 255, "log.txt")
											strLocation = objChangerDisc.Changer
											intLocationType = 5

											If bolIsDoubleSided = True Then
												Common.WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & System.Threading.Thread.CurrentThread.Name & " - Disc number " & i4 & "'s Side B is set to locationtype 3 as the disc id double sided.", 255, "log.txt")
												strLocation2 = ""
												intLocationType2 = 3
											Else
												Common.WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & System.Threading.Thread.CurrentThread.Name & " - Disc number " & i4 & "'s Side B is set to locationtype -1 as the disc is not double sided.", 255, "log.txt")
												strLocation2 = ""
												intLocationType2 = -1
											End If
											bolDisc1 = True

										Else
											'Could also be that this disc is noSide and only bears a id for side A!!
										End If


										'When using this method only disctype 5 can be found, not type 5 can be found on side B! Can not have No Side B by design!
										Dim intSlotSide As Integer = 0
										' A side B match is looked for only on double-sided discs,
										' and it overrides a side A match on the same node.
										' Example: a double-sided disc whose DiscIdSideB equals
										' the scanned id ends up with LocationTypeSideA 3,
										' LocationTypeSideB 5 and SlotSide 1.
										If bolIsDoubleSided = True Then
											'Disc side A bears the Id of the changer disc
											If Not xmlElementDiscIdSideB Is Nothing Then
												'Disc side B bears the Id of the changer disc
												If xmlElementDiscIdSideB.InnerText.ToUpper = objChangerDisc.DiscId.Replace("|", "-").ToUpper Then

													Common.WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & System.Threading.Thread.CurrentThread.Name & " - Disc number " & i4 & "'s Side B matches our changer disc. Setting this discs side B to location type 5, changer " & objChangerDisc.Changer & ", slot " & objChangerDisc.Slot & ".", 255, "log.txt")

													Common.WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & System.Threading.Thread.CurrentThread.Name & " - Disc number " & i4 & "'s Side A is set to locationtype 3 as the disc id double sided.", 255, "log.txt")
													intSlotSide = 1
													strLocation = ""
													intLocationType = 3

													strLocation2 = objChangerDisc.Changer
													intLocationType2 = 5
													bolDisc2 = True

												End If
											End If
										End If

										'If any of the Id sides matches the changer disc then the title-disc location can be updated.
										If bolDisc1 = True Or bolDisc2 = True Then
											' Slot and SlotSide are added as new child elements
											' only for the matching disc, and SlotSide is 0 for
											' side A and 1 for side B.
											Dim xmlElementSlot As XmlElement = xmlTemp.CreateElement("Slot")
											xmlElementSlot.InnerText = objChangerDisc.Slot
											objTempNode.AppendChild(xmlElementSlot)

										End If

										If bolDisc1 = True Or bolDisc2 = True Then

											Dim xmlElementSlotSide As XmlElement = xmlTemp.CreateElement("SlotSide")
											xmlElementSlotSide.InnerText = intSlotSide
											objTempNode.AppendChild(xmlElementSlotSide)
										End If

										'Update the location of the DiscIdStored
										If bolDisc1 = True Or bolDisc2 = True Then
											Dim xmlElementDiscIdStored As XmlElement
											If objTempNode.SelectSingleNode("DiscIdStored") Is Nothing Then
												xmlElementDiscIdStored = xmlTemp.CreateElement("DiscIdStored")
												objTempNode.AppendChild(xmlElementDiscIdStored)
											Else
												xmlElementDiscIdStored = objTempNode.SelectSingleNode("DiscIdStored")
											End If
											xmlElementDiscIdStored.InnerText = objChangerDisc.DiscId.Replace("|", "-").ToUpper
										End If

										' The four location elements are created when absent and
										' overwritten otherwise. Every Disc node therefore leaves
										' this loop with LocationSideA, LocationTypeSideA,
										' LocationSideB and LocationTypeSideB set.
										Dim xmlNodeLocationSideA As XmlNode
										If objTempNode.SelectSingleNode("LocationSideA") Is Nothing Then
											xmlNodeLocationSideA = xmlTemp.CreateElement("LocationSideA")
											objTempNode.AppendChild(xmlNodeLocationSideA)
										Else
											xmlNodeLocationSideA = objTempNode.SelectSingleNode("LocationSideA")
										End If
										xmlNodeLocationSideA.InnerText = strLocation

										Dim xmlNodeLocationTypeSideA As XmlNode
										If objTempNode.SelectSingleNode("LocationTypeSideA") Is Nothing Then
											xmlNodeLocationTypeSideA = xmlTemp.CreateElement("LocationTypeSideA")
											objTempNode.AppendChild(xmlNodeLocationTypeSideA)
										Else
											xmlNodeLocationTypeSideA = objTempNode.SelectSingleNode("LocationTypeSideA")
										End If
										xmlNodeLocationTypeSideA.InnerText = intLocationType.ToString

										Dim xmlNodeLocationSideB As XmlNode
										If objTempNode.SelectSingleNode("LocationSideB") Is Nothing Then
											xmlNodeLocationSideB = xmlTemp.CreateElement("LocationSideB")
											objTempNode.AppendChild(xmlNodeLocationSideB)
										Else
											xmlNodeLocationSideB = objTempNode.SelectSingleNode("LocationSideB")
										End If
										xmlNodeLocationSideB.InnerText = strLocation2

										Dim xmlNodeLocationTypeSideB As XmlNode
										If objTempNode.SelectSingleNode("LocationTypeSideB") Is Nothing Then
											xmlNodeLocationTypeSideB = xmlTemp.CreateElement("LocationTypeSideB")
											objTempNode.AppendChild(xmlNodeLocationTypeSideB)
										Else
											xmlNodeLocationTypeSideB = objTempNode.SelectSingleNode("LocationTypeSideB")
										End If
										xmlNodeLocationTypeSideB.InnerText = intLocationType2.ToString

									Next
									' A cached title with no Disc nodes gets one single-sided disc
									' built from the scanned disc. Side A holds its id at type 5
									' with the changer and slot, and side B is empty with type -1.
									If objNodeList.Count = 0 Then
										'There are no disc sides, only a single disc

										Dim xmlElementDiscsSides As XmlElement = xmlTemp.CreateElement("Discs")
										Dim xmlElementDiscSide1 As XmlElement = xmlTemp.CreateElement("Disc")
										Dim xmlElementDiscIdSideA As XmlElement
										Dim xmlElementDiscIdSideB As XmlElement
										Dim xmlElementName As XmlElement
										xmlElementName = xmlTemp.CreateElement("Name")
										' The disc name is a localized string followed by " 1",
										' because this is the title's only disc.
										xmlElementName.InnerText = LocalizationString(20366) & " 1"
										xmlElementDiscIdSideA = xmlTemp.CreateElement("DiscIdSideA")
										xmlElementDiscIdSideA.InnerText = ""
										xmlElementDiscIdSideB = xmlTemp.CreateElement("DiscIdSideB")
										xmlElementDiscIdSideB.InnerText = ""

										'This disc is a single sided disc, If a disc from the changer matches this id then we ahve to update tblDiscs
										Dim xmlElementLocationTypeSideB As XmlElement
										Dim xmlElementLocationTypeSideA As XmlElement
										xmlElementLocationTypeSideA = xmlTemp.CreateElement("LocationTypeSideA")
										Dim xmlElementLocationSideA As XmlElement = xmlTemp.CreateElement("LocationSideA")

										Dim objChangerDisc As ChangerDisc = objMyNormalDisc

										'Location Slot and SlotSide
										Dim xmlElementDiscIdStored As XmlElement
										xmlElementDiscIdStored = xmlTemp.CreateElement("DiscIdStored")
										xmlElementDiscIdStored.InnerText = objChangerDisc.DiscId.Replace("|", "-").ToUpper
										xmlElementDiscSide1.AppendChild(xmlElementDiscIdStored)

										'init
										xmlElementDiscIdSideA.InnerText = objChangerDisc.DiscId.Replace("|", "-").ToUpper
										xmlElementLocationSideA.InnerText = objChangerDisc.Changer
										xmlElementLocationTypeSideA.InnerText = "5"

										Dim xmlElementSlot As XmlElement = xmlTemp.CreateElement("Slot")
										xmlElementSlot.InnerText = objChangerDisc.Slot
										xmlElementDiscSide1.AppendChild(xmlElementSlot)

										xmlElementLocationTypeSideB = xmlTemp.CreateElement("LocationTypeSideB")
										xmlElementLocationTypeSideB.InnerText = "-1"
										Dim xmlElementLocationSideB As XmlElement = xmlTemp.CreateElement("LocationSideB")
										xmlElementLocationSideB.InnerText = ""

										xmlElementDiscSide1.AppendChild(xmlElementLocationSideA)
										xmlElementDiscSide1.AppendChild(xmlElementLocationTypeSideA)
										xmlElementDiscSide1.AppendChild(xmlElementLocationSideB)
										xmlElementDiscSide1.AppendChild(xmlElementLocationTypeSideB)


										xmlElementDiscSide1.AppendChild(xmlElementDiscIdSideA)
										xmlElementDiscSide1.AppendChild(xmlElementDiscIdSideB)
										xmlElementDiscSide1.AppendChild(xmlElementName)

										' The new Disc goes under an existing Title/Discs element,
										' or under a new Discs element added to Title when the
										' document has none.
										If Not xmlTemp.SelectSingleNode("Title/Discs") Is Nothing Then
											xmlTemp.SelectSingleNode("Title/Discs").AppendChild(xmlElementDiscSide1)
										Else
											xmlElementDiscsSides.AppendChild(xmlElementDiscSide1)
											xmlTemp.SelectSingleNode("Title").AppendChild(xmlElementDiscsSides)
										End If


									End If

								End If

							End If

							' Reached when there is no cache file, or when the file had no
							' WebServiceID; in the second case xmlTemp still holds the loaded
							' document.
							If bolCachedIdFound = False Then
								Common.WriteLog("AddIn.MediaChangerFirewire_AddItems - There was no XML document found in DvdInfoCache folder, or the XML document was too old.", 255, "log.txt")

								'Perform a webservice operation of searching for the title (disc id lookup forced)
								'Add the title to the title list via the XML way.

								Dim strLicenseKeySearch As String = ""
								' Web service credentials come from the machine configuration, and
								' the stored password is decrypted with EncDec.Decrypt.
								strLicenseKeySearch = CType(GetMachineConfiguration("UserName", "WebService", ""), String)
								Dim strPasswordSearch As String = ""
								strPasswordSearch = CType(If(GetMachineConfiguration("PasswordCrypted", "WebService", "") = "", "", EncDec.Decrypt(GetMachineConfiguration("PasswordCrypted", "WebService", ""), "<PASSWORD_DECRYPTION_KEY>")), String)
								' The granted installer's licence key and key are used only when
								' both the user name and the password came back empty and
								' GrantedInstaller returns True.
								If strLicenseKeySearch = "" And strPasswordSearch = "" Then
									If GrantedInstaller() = True Then
										strLicenseKeySearch = GrantedInstallerLicenseKey()
										strPasswordSearch = GrantedInstallerKey()
									End If
								End If
								Dim objWebService As WebService.BackgroundService.WebServiceV3
								objWebService = New WebService.BackgroundService.WebServiceV3()
								EnsureWebServiceHandShake(objWebService)
								' The timeout is in milliseconds, so a lookup waits at most 20
								' seconds.
								objWebService.Timeout = 20000
								Dim strManualLookupCountry As String
								Dim bolAcceptEnglish As Boolean
								strManualLookupCountry = GetMachineConfiguration("Country", "", "")
								bolAcceptEnglish = CType(GetMachineConfiguration("AcceptUSorUK", "", Boolean.FalseString), Boolean)
								Dim xmlNodeListTitlesFound As XmlNode = Nothing
								Try
									Common.WriteLog("AddIn.MediaChangerFirewire_AddItems - Searching WebService for Disc Id '" & Replace(objMyNormalDisc.DiscId, "|", "-").ToUpper & "' on country '" & strManualLookupCountry & "'.", 255, "log.txt")
									' Any exception from the search, including a timeout, is
									' caught with no action, leaving xmlNodeListTitlesFound as
									' Nothing so the disc is added under its volume label below.
									' Adult titles are included only when the IncludeAdultTitles
									' setting is 1, and the language setting defaults to "1033".
									xmlNodeListTitlesFound = objWebService.SearchDiscV2(strWebServiceHandShake, strLicenseKeySearch, strPasswordSearch, Replace(objMyNormalDisc.DiscId, "|", "-").ToUpper, "", strManualLookupCountry, bolAcceptEnglish, IIf(GetMachineConfiguration("IncludeAdultTitles", "Parental Controls", 0) = 1, True, False), GetUserConfiguration("Language", "", "1033"))
									intResult = 2


									strDiscId = Replace(objMyNormalDisc.DiscId, "|", "-").ToUpper & "|" & strManualLookupCountry

								Catch ex As Exception
								End Try
								' There are three outcomes. Status "ok" builds a queue item from
								' the first title returned. Status "none", or no response at all,
								' builds one from the volume label alone. Any other status leaves
								' xmlTempTitle as Nothing.
								If Not xmlNodeListTitlesFound Is Nothing Then
									If GetNodeAttribute(xmlNodeListTitlesFound, "status") = "ok" Then

										Dim xmlNodeTitle As XmlNode
										' Only the first titles/title element is used, even if the
										' search returned several.
										xmlNodeTitle = xmlNodeListTitlesFound.SelectSingleNode("titles/title")

										Dim strTitle As String
										Dim strId As String
										Dim strRegion As String
										Dim strCountry As String
										Dim strDataProviderId As String
										Dim strDataProvider As String

										'Result found
										strId = GetNodeAttribute(xmlNodeTitle, "id")
										strTitle = GetNodeAttribute(xmlNodeTitle, "title")
										strRegion = GetNodeAttribute(xmlNodeTitle, "region")
										strCountry = GetNodeAttribute(xmlNodeTitle, "country")

										strDataProvider = GetNodeAttribute(xmlNodeTitle, "dataprovider")
										strDataProviderId = GetNodeAttribute(xmlNodeTitle, "dataproviderid")

										' The queue item carries the matched id, title, region,
										' country and data provider together with the ChangerDisc.
										' It uses AddType.Changer, so a later removal from the
										' changer follows the ChangerRemovedTitle setting.
										xmlTempTitle = New AddQueueItem(-1, strId, "", "", strTitle, strRegion, strCountry, "", objMyNormalDisc, strDataProvider, strDataProviderId, AddType.Changer, "Owned")

									ElseIf GetNodeAttribute(xmlNodeListTitlesFound, "status") = "none" Then
										'No result found bsaed on the disc id
										Common.WriteLog("AddIn.MediaChangerFirewire_AddItems - No results found, adding without meta data but instead with volumnename '" & objMyNormalDisc.VolumneLabel & "'.", 255, "log.txt")

										intResult = 3
										strDiscId = ""

										xmlTempTitle = New AddQueueItem(-1, "", "", "", objMyNormalDisc.VolumneLabel, "", "", "", objMyNormalDisc, "", "", AddType.Changer, "Owned")
									End If
								Else
									Common.WriteLog("AddIn.MediaChangerFirewire_AddItems - WebService responded in incorrect way, adding without meta data but instead with volumnename '" & objMyNormalDisc.VolumneLabel & "'.", 255, "log.txt")

									intResult = 3
									strDiscId = ""

									xmlTempTitle = New AddQueueItem(-1, "", "", "", objMyNormalDisc.VolumneLabel, "", "", "", objMyNormalDisc, "", "", AddType.Changer, "Owned")
								End If
							End If
							' CollectTitleXml builds the full title document from the queue item
							' and replaces xmlTemp. When xmlTempTitle is Nothing, xmlTemp keeps
							' what it held: the usable cached document, a cached document without
							' WebServiceID, or the new empty XmlDocument.
							If Not xmlTempTitle Is Nothing Then

								Common.WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & System.Threading.Thread.CurrentThread.Name & " - Collecting title XML, from sources.", 255, "log.txt")
								xmlTemp = CollectTitleXml(xmlTempTitle, New ArrayList, True)
							End If
							' An empty XmlDocument has no DocumentElement. A disc that had no
							' cache file and got an unexpected web service status is therefore
							' logged and not saved.
							If Not xmlTemp Is Nothing Then

								If Not xmlTemp.DocumentElement Is Nothing Then


									Dim bolExternalCoverPath As Boolean = False
									Dim xmlNodeCovers As XmlNode
									Dim xmlNodeFront As XmlNode
									Dim xmlNodeBack As XmlNode
									' Cover paths already in the document win if the front or back
									' file exists on disk; only otherwise are covers taken from
									' the disc's cache folder. A missing Covers, Front or Back
									' element is created so the assignments below have a target.
									xmlNodeCovers = xmlTemp.SelectSingleNode("Title/Covers")
									If xmlNodeCovers Is Nothing Then
										xmlNodeCovers = xmlTemp.CreateElement("Covers")
										xmlTemp.SelectSingleNode("Title").AppendChild(xmlNodeCovers)
									End If
									xmlNodeFront = xmlNodeCovers.SelectSingleNode("Front")
									If Not xmlNodeFront Is Nothing Then
										If xmlNodeFront.InnerText <> "" Then
											If System.IO.File.Exists(xmlNodeFront.InnerText) = True Then
												bolExternalCoverPath = True
											End If
										End If
									End If
									xmlNodeBack = xmlNodeCovers.SelectSingleNode("Back")
									If Not xmlNodeBack Is Nothing Then
										If xmlNodeBack.InnerText <> "" Then
											If System.IO.File.Exists(xmlNodeBack.InnerText) = True Then
												bolExternalCoverPath = True
											End If
										End If
									End If

									If bolExternalCoverPath = False Then
										If xmlNodeFront Is Nothing Then
											xmlNodeFront = xmlTemp.CreateElement("Front")
											xmlNodeCovers.AppendChild(xmlNodeFront)
										End If
										If xmlNodeBack Is Nothing Then
											xmlNodeBack = xmlTemp.CreateElement("Back")
											xmlNodeCovers.AppendChild(xmlNodeBack)
										End If

										' With TViX-Store set to 1 the cached covers are kept with
										' an .mmc extension, and otherwise with .jpg. Existing
										' files are first renamed to the chosen extension, so both
										' settings read from the same cache folder.
										If GetMachineConfiguration("TViX-Store", "", 0) = 1 Then
											'The front title name priorty A-B-D-Z
											'Priority A
											If System.IO.File.Exists(strFolderLocalCache & "\mymovies-front.jpg") = True Then
												System.IO.File.Move(strFolderLocalCache & "\mymovies-front.jpg", strFolderLocalCache & "\mymovies-front.mmc")
											End If
											If System.IO.File.Exists(strFolderLocalCache & "\mymovies-back.jpg") = True Then
												System.IO.File.Move(strFolderLocalCache & "\mymovies-back.jpg", strFolderLocalCache & "\mymovies-back.mmc")
											End If
											' Priority order: the pair mymovies-front and
											' mymovies-back first, then the pair Front.jpg and
											' Back.jpg, then a front image alone from Front.jpg or
											' else Folder.jpg, which leaves the back unchanged.
											' This branch has no step that pairs Folder.jpg with
											' Back.jpg.
											If System.IO.File.Exists(strFolderLocalCache & "\mymovies-front.mmc") = True And System.IO.File.Exists(strFolderLocalCache & "\mymovies-back.mmc") = True Then
												xmlNodeFront.InnerText = strFolderLocalCache & "\mymovies-front.mmc"
												xmlNodeBack.InnerText = strFolderLocalCache & "\mymovies-back.mmc"
											Else
												'Priority B
												If System.IO.File.Exists(strFolderLocalCache & "\Front.jpg") = True And System.IO.File.Exists(strFolderLocalCache & "\Back.jpg") = True Then
													xmlNodeFront.InnerText = strFolderLocalCache & "\Front.jpg"
													xmlNodeBack.InnerText = strFolderLocalCache & "\Back.jpg"
												Else
													'Priority D
													If System.IO.File.Exists(strFolderLocalCache & "\Front.jpg") = True Then
														xmlNodeFront.InnerText = strFolderLocalCache & "\Front.jpg"
													ElseIf System.IO.File.Exists(strFolderLocalCache & "\Folder.jpg") = True Then
														xmlNodeFront.InnerText = strFolderLocalCache & "\Folder.jpg"
													End If
												End If
											End If
										Else
											'The front title name priorty A-B-D-Z
											'Priority A
											If System.IO.File.Exists(strFolderLocalCache & "\mymovies-front.mmc") = True Then
												System.IO.File.Move(strFolderLocalCache & "\mymovies-front.mmc", strFolderLocalCache & "\mymovies-front.jpg")
											End If
											If System.IO.File.Exists(strFolderLocalCache & "\mymovies-back.mmc") = True Then
												System.IO.File.Move(strFolderLocalCache & "\mymovies-back.mmc", strFolderLocalCache & "\mymovies-back.jpg")
											End If
											If System.IO.File.Exists(strFolderLocalCache & "\mymovies-front.jpg") = True And System.IO.File.Exists(strFolderLocalCache & "\mymovies-back.jpg") = True Then
												xmlNodeFront.InnerText = strFolderLocalCache & "\mymovies-front.jpg"
												xmlNodeBack.InnerText = strFolderLocalCache & "\mymovies-back.jpg"
											Else
												'Priority B
												If System.IO.File.Exists(strFolderLocalCache & "\Front.jpg") = True And System.IO.File.Exists(strFolderLocalCache & "\Back.jpg") = True Then
													xmlNodeFront.InnerText = strFolderLocalCache & "\Front.jpg"
													xmlNodeBack.InnerText = strFolderLocalCache & "\Back.jpg"
												Else
													'Priority C
													If System.IO.File.Exists(strFolderLocalCache & "\Folder.jpg") = True And System.IO.File.Exists(strFolderLocalCache & "\Back.jpg") = True Then
														' Priority C pairs Folder.jpg as the front with
														' Back.jpg, which is reached only when Back.jpg
														' exists but Front.jpg does not.
														xmlNodeFront.InnerText = strFolderLocalCache & "\Folder.jpg"
														xmlNodeBack.InnerText = strFolderLocalCache & "\Back.jpg"
													Else
														'Priority D
														If System.IO.File.Exists(strFolderLocalCache & "\Front.jpg") = True Then
															xmlNodeFront.InnerText = strFolderLocalCache & "\Front.jpg"
														ElseIf System.IO.File.Exists(strFolderLocalCache & "\Folder.jpg") = True Then
															xmlNodeFront.InnerText = strFolderLocalCache & "\Folder.jpg"
														End If
													End If
												End If
											End If
										End If
									End If

									'Handle the contents of the xml file if there is any at all
									Common.WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & System.Threading.Thread.CurrentThread.Name & " - Adding title to database.", 255, "log.txt")
									Dim intNewCollectionNumber As Integer
									intNewCollectionNumber = GetNextCollectionNumber()
									' SaveTitleToDatabase writes the document as a changer-added
									' title and returns the new id, and CreateTitleEvent records
									' that id as an add.
									intId2 = SaveTitleToDatabase(xmlTemp, False, True, True, AddType.Changer, Nothing, 0, True, GetNextCollectionNumber(), 0, Nothing, -1, True, 0, 1)
									CreateTitleEvent(intId2, 1, 4) 'Add

								Else
									Common.WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & System.Threading.Thread.CurrentThread.Name & " - XML document was empty, title not created or updated.", 255, "log.txt")
								End If

							Else
								Common.WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & System.Threading.Thread.CurrentThread.Name & " - XML was nothing, title not created or updated.", 255, "log.txt")
							End If

						End If

					Next

				End If

				' This is the same condition as before the additions, and neither the list nor the
				' count has changed since. If the method gets here, the closing dialog therefore
				' appears whenever the opening one did, with its own localized text.
				If objEmptyList.Count > 0 Or (intEmptySlots > intEmptySlotsTMP And intEmptySlots > 0 And intEmptySlotsTMP > -1) Then
					If bolInform = True Then
						objHost.MediaCenterEnvironment.Dialog(Common.LocalizationString(22452), Common.GrantedInstallerProductName(), New Integer() {DialogButtons.Ok}, 0, True, Common.GetInstallPath & Common.GrantedInstallerWindowsMediaCenterImage, Nothing)
					End If
				End If
				Finally
					' This runs also after the Exit Sub in the changer loop and after any
					' exception, so the reader and connection are closed on every path out of the
					' Try. Closing an already closed connection has no effect.
					If Not objSqlR Is Nothing Then objSqlR.Close()
					objConn.Close()
				End Try
			Else
				Common.WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & System.Threading.Thread.CurrentThread.Name & " - There are no attached Media Changers", 255, "log.txt")
			End If
			Common.WriteLog("AddIn.MediaChangerFirewire_AddItems." & strUserName & "." & System.Threading.Thread.CurrentThread.Name & " - Finished updating changers.", 255, "log.txt")
		End Sub

	End Class

End Class
