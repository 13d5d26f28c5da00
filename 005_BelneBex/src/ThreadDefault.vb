' Retires changer-held discs once they can no longer be reached: it selects discs whose side A or
' side B location code is 5, optionally narrowed to one disc id, and decides per row whether to
' delete the title, reset all of the title's discs, or reset just that disc. The decisions go into
' three lists while a reader is open on the main connection. A second connection runs the per-row
' check query meanwhile. Only after the reader closes are deletes and updates applied through the
' main connection.
Imports Microsoft.MediaCenter.Hosting

Partial Public Class BelneBex_BackgroundService
    Inherits MarshalByRefObject
    Implements IAddInModule
    Implements IAddInEntryPoint

    Partial Private Class ThreadDefault

#Region "Media changer polling functions"

        ''' <summary>
        ''' An empty strDiscId, which is the default, processes every disc at location 5. A
        ''' non-empty value matches it against the side A, side B or stored disc id columns.
        ''' </summary>
        Private Sub MediaChangerFirewire_MakeDiscsUnavailable(Optional ByVal strDiscId As String = "")

            Common.WriteLog("AddIn.MediaChangerFirewire_MakeDiscsUnavailable." & strUserName & "." & System.Threading.Thread.CurrentThread.Name & " - " & strDiscId)

            Dim objConn As System.Data.Common.DbConnection = System.Data.Common.DbProviderFactories.GetFactory(GetDatabaseProviderName()).CreateConnection()
            objConn.ConnectionString = Common.GetConnectionString(30)
            Common.WriteLog("AddIn.MediaChangerFirewire_MakeDiscsUnavailable- Open objConn")
            objConn.Open()

            ' A second connection is needed because objConn stays busy with the open reader until
            ' the loop ends. It is opened and closed once per row.
            Dim objUpdateConn As Object = System.Data.Common.DbProviderFactories.GetFactory(GetDatabaseProviderName()).CreateConnection()
            objUpdateConn.ConnectionString = Common.GetConnectionString(30)
            Dim objCmd As Object = objConn.CreateCommand
            If strDiscId <> "" Then
                objCmd.CommandText = "SELECT tblDiscs.intId, tblTitles.intId As intTitleId, tblTitles.intAddType FROM tblTitles, tblDiscs WHERE tblTitles.intId = tblDiscs.intTitle AND (tblDiscs.intLocation = 5 OR tblDiscs.intLocationSideB = 5) AND (tblDiscs.nvcDiscIdSideA = @DiscId OR tblDiscs.nvcDiscIdSideB = @DiscId OR tblDiscs.nvcDiscIdStored = @DiscId)"
                objCmd.Parameters.AddWithValue("@DiscId", strDiscId)
            Else
                objCmd.CommandText = "SELECT tblDiscs.intId, tblTitles.intId As intTitleId, tblTitles.intAddType FROM tblTitles, tblDiscs WHERE tblTitles.intId = tblDiscs.intTitle AND (tblDiscs.intLocation = 5 OR tblDiscs.intLocationSideB = 5)"
            End If
            ' Entries are added once per matching row. When a title has several discs at location
            ' 5 and no disc id is given, its id can be queued more than once.
            Dim arlTitlesToDelete As New ArrayList
            Dim arlTitlesToOffline As New ArrayList
            Dim arlDiscsToOffline As New ArrayList
            Common.WriteLog("AddIn." & strUserName & "." & objCmd.CommandText)
            Dim objDataReader As System.Data.Common.DbDataReader = Database.ExecuteReader(objCmd)
            objCmd.Dispose()
            Do While objDataReader.Read

                Common.WriteLog("AddIn.MediaChangerFirewire_MakeDiscsUnavailable- Open objUpdateConn")
                objUpdateConn.Open()

                ' Each of the three columns falls back to 0 when it is DBNull, so a null title id
                ' is queued as title 0.
                Dim intDiscId As Integer = 0
                If Not objDataReader.IsDBNull(0) Then
                    intDiscId = objDataReader.GetValue(0)
                End If

                Dim intTitleId As Integer = 0
                If Not objDataReader.IsDBNull(1) Then
                    intTitleId = objDataReader.GetValue(1)
                End If

                Dim intAddType As Integer = 0
                If Not objDataReader.IsDBNull(2) Then
                    intAddType = objDataReader.GetValue(2)
                End If

                ' Titles not added from a changer are never deleted. Their discs are only reset to
                ' location 3 below.
                If intAddType = AddType.Changer Then

                    Dim blnContainsNoOtherDiscsInOtherChangers As Boolean = True

                    ' The sibling check runs only for a single disc id. A full scan treats every
                    ' changer title as having no other discs at location 5.
                    If strDiscId <> "" Then

                        Dim objCmd2 As Object = objUpdateConn.CreateCommand
                        ' The query excludes the current disc, so any returned row means another
                        ' disc of the same title is still at location 5. For example, title 7 has
                        ' discs 20 and 21 at location 5, and the call is for disc 20. Disc 21 is
                        ' returned, and only disc 20 is queued for reset.
                        objCmd2.CommandText = "SELECT tblDiscs.intId, tblTitles.intId As intTitleId, tblTitles.intAddType FROM tblTitles, tblDiscs WHERE tblTitles.intId = tblDiscs.intTitle AND (tblDiscs.intLocation = 5 OR tblDiscs.intLocationSideB = 5) AND tblTitles.intId = @TitleId AND tblDiscs.intId <> " & intDiscId
                        objCmd2.Parameters.AddWithValue("@TitleId", intTitleId)
                        Dim objDataReader2 As Object = objCmd2.ExecuteReader
                        If objDataReader2.Read Then
                            'More than one disc added from a changer, so stop looking for any of them and leave it in peace.
                            Common.WriteLog("AddIn.MediaChangerFirewire_MakeDiscsUnavailable." & strUserName & "." & System.Threading.Thread.CurrentThread.Name & " - Title with id '" & intTitleId & "' was originally added from a changer, but holds other discs in changers than the one in question.")
                            blnContainsNoOtherDiscsInOtherChangers = False
                        End If
                        objDataReader2.Close()

                    End If

                    If blnContainsNoOtherDiscsInOtherChangers Then

                        ' The setting defaults to "Remove" when absent. Only the exact value
                        ' "Keep" preserves the title. Any other value deletes it.
                        If Common.GetUserConfiguration("ChangerRemovedTitle", "Background Service", "Remove") = "Keep" Then
                            Common.WriteLog("AddIn.MediaChangerFirewire_MakeDiscsUnavailable." & strUserName & "." & System.Threading.Thread.CurrentThread.Name & " - Title with id '" & intTitleId & "' was originally added from a changer, user setting says to keep titles. Queing it to be kept.")
                            arlTitlesToOffline.Add(intTitleId)
                        Else
                            Common.WriteLog("AddIn.MediaChangerFirewire_MakeDiscsUnavailable." & strUserName & "." & System.Threading.Thread.CurrentThread.Name & " - Title with id '" & intTitleId & "' was originally added from a changer, user setting says to remove titles. Queing it to be deleted.")
                            arlTitlesToDelete.Add(intTitleId)
                        End If

                    Else

                        arlDiscsToOffline.Add(intDiscId)

                    End If

                Else
                    Common.WriteLog("AddIn.MediaChangerFirewire_MakeDiscsUnavailable." & strUserName & "." & System.Threading.Thread.CurrentThread.Name & " - Title with id '" & intTitleId & "' was originally added from as offline title. Queing it to be kept.")
                    arlTitlesToOffline.Add(intTitleId)
                End If

                Common.WriteLog("AddIn.MediaChangerFirewire_MakeDiscsUnavailable- Close objUpdateConn")
                objUpdateConn.Close()

            Loop

            ' Closing the reader frees objConn, so the delete and update loops below can run their
            ' own commands on it.
            objDataReader.Close()

            ' Deletes run before the two reset loops. A title queued both for deletion and for a
            ' reset would already be gone when its update runs.
            For Each intTitleId As Integer In arlTitlesToDelete
                Common.WriteLog("AddIn.MediaChangerFirewire_MakeDiscsUnavailable." & strUserName & "." & System.Threading.Thread.CurrentThread.Name & " - Deleting title with id '" & intTitleId & "'.")
                ' The open main connection is passed in, so the deletion runs on objConn rather
                ' than on a connection of its own.
                Common.DeleteTitle(intTitleId, True, objConn)
            Next

            For Each intTitleId As Integer In arlTitlesToOffline
                Common.WriteLog("AddIn.MediaChangerFirewire_MakeDiscsUnavailable." & strUserName & "." & System.Threading.Thread.CurrentThread.Name & " - Setting title with id '" & intTitleId & "' to offline.")
                Dim objCmd2 As System.Data.Common.DbCommand = objConn.CreateCommand
                ' This resets both sides of every disc belonging to the title, not only the disc
                ' that matched, and blanks both location texts.
                objCmd2.CommandText = "UPDATE tblDiscs SET intLocation = 3, nvcLocation = N'', intLocationSideB = 3, nvcLocationSideB = N'' WHERE intTitle = " & intTitleId
                Common.WriteLog("AddIn." & strUserName & "." & objCmd2.CommandText)
                Database.ExecuteNonQuery(objCmd2)
                objCmd2.Dispose()
            Next

            For Each intDiscId As Integer In arlDiscsToOffline
                Common.WriteLog("AddIn.MediaChangerFirewire_MakeDiscsUnavailable." & strUserName & "." & System.Threading.Thread.CurrentThread.Name & " - Setting disc with id '" & intDiscId & "' to offline.")
                Dim objCmd2 As System.Data.Common.DbCommand = objConn.CreateCommand
                ' Only the single disc row is reset here. The title's other discs, still at
                ' location 5, keep their locations.
                objCmd2.CommandText = "UPDATE tblDiscs SET intLocation = 3, nvcLocation = N'', intLocationSideB = 3, nvcLocationSideB = N'' WHERE intId = " & intDiscId
                Common.WriteLog("AddIn." & strUserName & "." & objCmd2.CommandText)
                Database.ExecuteNonQuery(objCmd2)
                objCmd2.Dispose()
            Next

            Common.WriteLog("AddIn.MediaChangerFirewire_MakeDiscsUnavailable- Close objConn")
            ' objConn is closed only after all three queues are processed, so every deletion and
            ' update above shares this one connection.
            objConn.Close()

        End Sub

#End Region

    End Class

End Class
