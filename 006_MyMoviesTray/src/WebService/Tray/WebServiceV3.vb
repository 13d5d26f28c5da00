Namespace WebService.Tray

    ''' <summary>
    ''' The web service client (005's WebServiceV3) under the name this program uses, at the address of
    ''' this program's setting WebServiceV3 (App.config).
    ''' </summary>
    Public Class WebServiceV3
        Inherits Global.BelneBex.WebService.BackgroundService.WebServiceV3

        Public Sub New()
            Me.Url = System.Configuration.ConfigurationManager.AppSettings("WebServiceV3")
        End Sub

    End Class

End Namespace
