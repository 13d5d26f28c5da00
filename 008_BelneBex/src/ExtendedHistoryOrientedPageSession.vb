' Exposes a public call that loads a page source with UI properties straight through the base
' session's LoadPage, passing Nothing as its second argument.
Imports Microsoft.MediaCenter.Hosting

Public Class ExtendedHistoryOrientedPageSession
    Inherits HistoryOrientedPageSession
    Public Sub GoToPageWithoutHistory(ByVal source As String, ByVal uiProperties As System.Collections.Generic.IDictionary(Of String, Object))
        MyBase.LoadPage(source, Nothing, uiProperties)
    End Sub

End Class
