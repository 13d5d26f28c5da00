''' <summary>
''' As a MarshalByRefObject, other processes reach it through a proxy, and every event is raised in
''' the process that hosts it.
''' </summary>
Public Class EventRetranslator
    Inherits MarshalByRefObject

    Public Overrides Function InitializeLifetimeService() As Object
        'The following line blocks the MBR object (in this instance its lease to expire after a given time
        'Returning Nothing forces the lease for the life of the application
        'To allow for leased based lifetime management, the class should inherit MarshalByRefObject, and the
        ' InitializeLifetimeService() method should be overridden to return an ILease object.
        Common.WriteLog("AddIn.InitializeLifetimeService", 255, "log.txt", True)
        Return Nothing
    End Function

    Public Event TransEvent_AddIn_PingRemoteServer(ByRef bolPong As Boolean)

    ''' <summary>
    ''' With no handler attached, bolPong goes back to the caller unchanged. A handler that sets it
    ''' changes the caller's variable.
    ''' </summary>
    Public Sub Handler_AddIn_PingRemoteServer(ByRef bolPong As Boolean)
        RaiseEvent TransEvent_AddIn_PingRemoteServer(bolPong)
    End Sub

    Public Event TransEvent_AddIn_DiscScan_InProgress(ByRef bolInProgress As Boolean)

    Public Sub Handler_AddIn_DiscScan_InProgress(ByRef bolInProgress As Boolean)
        RaiseEvent TransEvent_AddIn_DiscScan_InProgress(bolInProgress)
    End Sub

    Public Event TransEvent_AddIn_DiscScan_ProgressDetails(ByRef intPercentComplete As Integer)

    Public Sub Handler_AddIn_DiscScan_ProgressDetails(ByRef intPercentComplete As Integer)
        RaiseEvent TransEvent_AddIn_DiscScan_ProgressDetails(intPercentComplete)
    End Sub

    Public Event TransEvent_AddIn_PlayDVD(ByVal strPath As String, ByVal intTitle As Integer, ByVal intChapter As Integer, ByRef bolSuccess As Boolean, ByRef strMessage As String)
    ''' <summary>
    ''' bolSuccess and strMessage are outputs. With several handlers attached, each sees the earlier
    ''' handler's values and the last one to write wins.
    ''' </summary>
    Public Sub Handler_AddIn_PlayDVD(ByVal strPath As String, ByVal intTitle As Integer, ByVal intChapter As Integer, ByRef bolSuccess As Boolean, ByRef strMessage As String)
        RaiseEvent TransEvent_AddIn_PlayDVD(strPath, intTitle, intChapter, bolSuccess, strMessage)
    End Sub
End Class
