Imports System.Xml
Imports BelneBex.WebService.BackgroundService
Imports MyMoviesCommon
Imports Xunit

''' <summary>
''' The web service client against the stand-in the setup step starts, called as the programs call it.
''' </summary>
Public Class WebServiceTests

    Private ReadOnly wscWebService As New WebServiceV3() With {.Timeout = 5000}

    Public Sub New()
        ' The address of 005's App.config: under Mono the test runner does not hand a test assembly's
        ' application settings to the client, so it is set here.
        wscWebService.Url = "http://127.0.0.1:8481/WebServiceV3.asmx"
    End Sub

    Private Shared Function Status(ByVal nodResult As XmlNode) As String
        Return nodResult.Attributes("status").Value
    End Function

    ''' <summary>A handshake as 005 makes it: an MD5 token of its salt and a new check string.</summary>
    Private Function NewHandShake() As String
        Dim strText As String = Guid.NewGuid.ToString
        Dim strHash As String = New MD5Encryption().Encrypt("HANDSHAKE_KEY" & strText & "HANDSHAKE_KEY")
        Assert.Equal("ok", Status(wscWebService.CreateHandShake(strText, strHash)))
        Return strHash
    End Function

    <Fact>
    Public Sub AHandShakeIsCreatedAndConfirmedButNoOtherToken()
        Dim strHandShake As String = NewHandShake()
        Assert.Equal("ok", Status(wscWebService.ConfirmHandShake(strHandShake)))
        Assert.NotEqual("ok", Status(wscWebService.ConfirmHandShake(New MD5Encryption().Encrypt("another token"))))
        Assert.NotEqual("ok", Status(wscWebService.CreateHandShake("check", New MD5Encryption().Encrypt("check"))))
    End Sub

    <Fact>
    Public Sub SearchDiscFindsItsTitlesOrAnswersNone()
        Dim strHandShake As String = NewHandShake()
        Dim nodResult As XmlNode = wscWebService.SearchDiscV2(strHandShake, "", "", Replace("4e2a|81c3|77f0|1d2b", "|", "-").ToUpper, "", "", True, False, 1033)
        Assert.Equal("ok", Status(nodResult))
        Assert.Equal({"1001|The Matrix|United States"}, nodResult.SelectNodes("titles/title").Cast(Of XmlElement)().Select(Function(x) x.GetAttribute("id") & "|" & x.GetAttribute("title") & "|" & x.GetAttribute("country")))
        Assert.Equal("none", Status(wscWebService.SearchDiscV2(strHandShake, "", "", "0000-0000-0000-0000", "", "", True, False, 1033)))
    End Sub

    <Fact>
    Public Sub ALicenceRequestIsRefused()
        Assert.Equal("refused", Status(wscWebService.RequestLicense(NewHandShake(), "ACTIVATION-KEY", 1033)))
    End Sub

End Class
