Namespace WebService

    ''' <summary>
    ''' The web service client (005's WebServiceV3) under the name this add-in uses, at the address of
    ''' this add-in's own setting.
    ''' </summary>
    Public Class WebServiceV3
        Inherits Global.BelneBex.WebService.BackgroundService.WebServiceV3

        Public Sub New()
            Me.Url = Global.BelneBex.My.MySettings.Default.BelneBex_WebService_WebServiceV3
        End Sub

    End Class

End Namespace
