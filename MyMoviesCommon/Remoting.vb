Namespace MyMoviesCommon

    ''' <summary>
    ''' The remote object the background service serves (tcp://127.0.0.1:1408+n) and the add-in calls:
    ''' each call raises the event the service handles, and returns what the handler gave back.
    ''' </summary>
    Public Class Remoting
        Inherits MarshalByRefObject

        ''' <summary>
        ''' The ByRef parameter of each event carries the reply: the method that raises it passes a
        ''' local, the service's handler assigns it, and the method returns it after RaiseEvent.
        ''' </summary>
        Public Event AddIn_PingRemoteServer(ByRef bolPong As Boolean)
        Public Event AddIn_CopyDVD_Start(ByVal strSourceDrive As String, ByVal strTargetFolder As String, ByVal strMovieId As String, ByVal strMovieTitle As String, ByRef bolStarted As Boolean)
        Public Event AddIn_CopyDVD_Cancel()
        Public Event AddIn_CopyDVD_ReturnStatus(ByRef intReturnStatus As Integer)
        Public Event AddIn_CopyDVD_InProgress(ByRef bolInProgress As Boolean)
        Public Event AddIn_CopyDVD_ProgressDetails(ByRef intPercentComplete As Integer, ByRef intTotalSizeKB As Integer, ByRef intTransferredKB As Integer, ByRef intTimeElapsed As Integer, ByRef intTimeRemaining As Integer, ByRef intReadRateKB As Integer)
        Public Event AddIn_DiscScan_InProgress(ByRef bolInProgress As Boolean)
        Public Event AddIn_DiscScan_ProgressDetails(ByRef intPercentComplete As Integer)
        Public Event AddIn_PlayDVD(ByVal strPath As String, ByVal intTitle As Integer, ByVal intChapter As Integer, ByRef bolSuccess As Boolean, ByRef strMessage As String)

        ''' <summary>The one object lives as long as the service, so its handlers stay.</summary>
        Public Overrides Function InitializeLifetimeService() As Object
            ' Returning Nothing as the lease means the remoting runtime never collects this object
            ' for lack of renewals.
            Return Nothing
        End Function

        Public Function PingRemoteServer() As Boolean
            ' Starts False, so with no handler attached RaiseEvent does nothing and the add-in
            ' gets False, the same as no pong.
            Dim bolPong As Boolean = False
            RaiseEvent AddIn_PingRemoteServer(bolPong)
            Return bolPong
        End Function

        Public Function CopyDVD_Start(ByVal strSourceDrive As String, ByVal strTargetFolder As String, ByVal strMovieId As String, ByVal strMovieTitle As String) As Boolean
            ' The result is False unless a handler sets bolStarted to True.
            Dim bolStarted As Boolean = False
            RaiseEvent AddIn_CopyDVD_Start(strSourceDrive, strTargetFolder, strMovieId, strMovieTitle, bolStarted)
            Return bolStarted
        End Function

        Public Function CopyDVD_Cancel() As Boolean
            RaiseEvent AddIn_CopyDVD_Cancel()
            ' The result is True whatever the handler does, so it only tells the caller that the
            ' call reached this object.
            Return True
        End Function

        Public Function CopyDVD_InProgress() As Boolean
            Dim bolInProgress As Boolean = False
            RaiseEvent AddIn_CopyDVD_InProgress(bolInProgress)
            Return bolInProgress
        End Function

        Public Sub CopyDVD_ProgressDetails(ByRef intPercentComplete As Integer, ByRef intTotalSizeKB As Integer, ByRef intTransferredKB As Integer, ByRef intTimeElapsed As Integer, ByRef intTimeRemaining As Integer, ByRef intReadRateKB As Integer)
            ' The caller's own variables go to the handler, which may overwrite any of them; those
            ' it leaves alone keep the values the caller sent, and with no handler all six come
            ' back unchanged.
            RaiseEvent AddIn_CopyDVD_ProgressDetails(intPercentComplete, intTotalSizeKB, intTransferredKB, intTimeElapsed, intTimeRemaining, intReadRateKB)
        End Sub

    End Class

End Namespace
