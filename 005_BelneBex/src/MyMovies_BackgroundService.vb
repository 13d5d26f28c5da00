' Watches the machine's optical drives through WMI and passes each newly readable disc on to
' DiscInserted. RegisterDiscDriveListener subscribes to logical-disk modification events, and WMI
' raises DiscDriveEventArrived for each matching change. The handler logs the drive's properties,
' then forwards the drive's DeviceID only when a volume name is present. Both methods catch their
' own errors and write them to log.txt, so a failed subscription or a bad event never reaches the
' caller.
Imports System
Imports System.Runtime.Remoting
Imports System.Security
Imports System.Timers
Imports System.Web.Services.Protocols
Imports System.Diagnostics.CodeAnalysis
Imports System.Management

Imports Microsoft.MediaCenter
Imports MyMovies.MyMoviesCommon

Partial Public Class BelneBex_BackgroundService
    Inherits System.MarshalByRefObject

    Partial Private Class ThreadDefault

#Region "Disc Drive Methods"

        Private Sub RegisterDiscDriveListener()
            Common.WriteLog("AddIn.RegisterDiscDriveListener", 255, "log.txt", True)

            Try
                Dim TheWatcher As ManagementEventWatcher = Nothing
                Dim Observer As New ManagementOperationObserver
                Dim Options As New ConnectionOptions()
                ' Enabling privileges lets the WMI connection use the process token's privileges,
                ' which some CIMV2 queries need.
                Options.EnablePrivileges = True
                Dim DriveScope As New ManagementScope("root\CIMV2", Options)

                Try
                    Dim Query As New WqlEventQuery
                    Query.EventClassName = "__InstanceModificationEvent"
                    ' WMI has no native provider for these modification events, so it polls the
                    ' disks at this one-second interval, and a change can be reported up to a
                    ' second late.
                    Query.WithinInterval = New TimeSpan(0, 0, 1)
                    ' DriveType 5 is the Win32_LogicalDisk value for compact-disc drives, so
                    ' changes on hard, removable or network disks are filtered out by WMI.
                    Query.Condition = "TargetInstance ISA 'Win32_LogicalDisk' and TargetInstance.DriveType = 5"

                    TheWatcher = New ManagementEventWatcher(DriveScope, Query)
                    ' The handler is attached before Start so that no event arriving right after
                    ' the subscription begins is missed.
                    AddHandler TheWatcher.EventArrived, AddressOf DiscDriveEventArrived

                    TheWatcher.Start()
                Catch ex As Exception
                    Common.WriteLog("AddIn.RegisterDiscDriveListener - Error '" & ex.Message & "'", 255, "log.txt", True)
                End Try
            Catch ex As Exception
                'Do nothing
            End Try
        End Sub

        Public Sub DiscDriveEventArrived(ByVal sender As Object, ByVal e As System.Management.EventArrivedEventArgs)
            Common.WriteLog("AddIn.DiscDriveEventArrived", 255, "log.txt", True)

            Try
                ' TargetInstance carries the drive's state after the change, not before it.
                Dim binaryData As PropertyData = e.NewEvent.Properties("TargetInstance")
                If binaryData IsNot Nothing Then
                    ' If the value is not a ManagementBaseObject, the cast throws and the error is
                    ' logged in the Catch below.
                    Dim mbo As ManagementBaseObject = DirectCast(binaryData.Value, ManagementBaseObject)
                    ' Each property is checked for Nothing before ToString, because an empty drive
                    ' leaves values such as Size and VolumeName unset.
                    If mbo.Properties("Description").Value IsNot Nothing Then Common.WriteLog("AddIn.DiscDriveEventArrived - Description: " & mbo.Properties("Description").Value.ToString, 255, "log.txt", True)
                    If mbo.Properties("DeviceId").Value IsNot Nothing Then Common.WriteLog("AddIn.DiscDriveEventArrived - DeviceId: " & mbo.Properties("DeviceId").Value.ToString, 255, "log.txt", True)
                    If mbo.Properties("DriveType").Value IsNot Nothing Then Common.WriteLog("AddIn.DiscDriveEventArrived - DriveType: " & mbo.Properties("DriveType").Value.ToString, 255, "log.txt", True)
                    If mbo.Properties("MediaType").Value IsNot Nothing Then Common.WriteLog("AddIn.DiscDriveEventArrived - MediaType: " & mbo.Properties("MediaType").Value.ToString, 255, "log.txt", True)
                    If mbo.Properties("Name").Value IsNot Nothing Then Common.WriteLog("AddIn.DiscDriveEventArrived - Name: " & mbo.Properties("Name").Value.ToString, 255, "log.txt", True)
                    If mbo.Properties("Size").Value IsNot Nothing Then Common.WriteLog("AddIn.DiscDriveEventArrived - Size: " & mbo.Properties("Size").Value.ToString, 255, "log.txt", True)
                    If mbo.Properties("Status").Value IsNot Nothing Then Common.WriteLog("AddIn.DiscDriveEventArrived - Status: " & mbo.Properties("Status").Value.ToString, 255, "log.txt", True)
                    If mbo.Properties("VolumeName").Value IsNot Nothing Then Common.WriteLog("AddIn.DiscDriveEventArrived - VolumeName: " & mbo.Properties("VolumeName").Value.ToString, 255, "log.txt", True)
                    If mbo.Properties("VolumeSerialNumber").Value IsNot Nothing Then Common.WriteLog("AddIn.DiscDriveEventArrived - VolumeSerialNumber: " & mbo.Properties("VolumeSerialNumber").Value.ToString, 255, "log.txt", True)

                    ' A volume name is taken to mean a disc is mounted. Changes that leave the
                    ' drive without a volume, such as ejecting the disc, are only logged.
                    If mbo.Properties("VolumeName").Value IsNot Nothing Then
                        Common.WriteLog("AddIn.DiscDriveEventArrived - Calling 'DiscInserted'", 255, "log.txt", True)
                        ' DeviceID holds the drive's letter form, for example "D:", and that is
                        ' what DiscInserted receives.
                        DiscInserted(mbo.Properties("DeviceID").Value.ToString)
                        Common.WriteLog("AddIn.DiscDriveEventArrived - 'DiscInserted' called.", 255, "log.txt", True)
                    End If
                End If
            Catch ex As Exception
                ' Errors, including any thrown inside DiscInserted, end here, so a single bad
                ' event does not stop the watcher.
                Common.WriteLog("AddIn.DiscDriveEventArrived - Error '" & ex.Message & "'", 255, "log.txt", True)
            End Try
        End Sub

#End Region

    End Class

End Class
