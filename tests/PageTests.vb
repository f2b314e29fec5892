Imports System.Net.Http
Imports Xunit

' The page's jobs, end to end through the started site and its sample data.
Public Class PageTests

    <Fact>
    Public Sub OpenListShowsTheStoresPendingTransfersOnly()
        Dim site As New SiteSession("U01", "OP")
        Assert.Contains("SI/1002", site.ListedTransfers())
        Assert.Contains("SI/1003", site.ListedTransfers())
        Assert.DoesNotContain("SI/2001", site.ListedTransfers())
        Assert.Contains("03/12/2026", site.Html)
        Assert.Contains("Main Store", site.Html)
        Assert.Equal(New String() {"SI/2001"}, New SiteSession("U02", "MS").ListedTransfers())
    End Sub

    <Fact>
    Public Sub OpenListWithoutSignInGoesToSignIn()
        Dim client As New HttpClient(New HttpClientHandler With {.AllowAutoRedirect = False}) With {.BaseAddress = New Uri(SiteSession.BaseUrl)}
        Dim reply As HttpResponseMessage = client.GetAsync(SiteSession.PageUrl).Result
        Assert.Equal(Net.HttpStatusCode.Found, reply.StatusCode)
        Assert.Equal("/Login.aspx", reply.Headers.Location.OriginalString)
    End Sub

End Class
