Imports System.Net
Imports System.Net.Http
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Web.Script.Serialization

' A browser's session with the started site (SITE_URL): signs in through the sign-in stand-in
' (none for an empty user), opens the page, posts it back as its buttons do and calls its page method.
Public Class SiteSession
    Public Shared ReadOnly BaseUrl As String = If(Environment.GetEnvironmentVariable("SITE_URL"), "http://127.0.0.1:8090")
    Public Const PageUrl As String = "/PharmacyStore/PendingTranferredStockList.aspx"
    Public ReadOnly Client As New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer()}) With {.BaseAddress = New Uri(BaseUrl)}
    Public Html As String

    Public Sub New(Optional ByVal userCode As String = "U01", Optional ByVal store As String = "OP")
        If userCode = "" Then Return
        Client.GetStringAsync("/Login.aspx?UserCode=" & userCode & "&StoreCounter=" & store).Wait()
        Html = Client.GetStringAsync(PageUrl).Result
    End Sub

    ' Posts the page back as __doPostBack(button) does, with its text and hidden inputs and the
    ' given name, value pairs.
    Public Function PostBack(ByVal button As String, ByVal ParamArray fields As String()) As String
        Dim form As New Dictionary(Of String, String)
        For Each input As Match In Regex.Matches(Html, "<input [^>]*type=""(?:text|hidden)""[^>]*>")
            Dim name As Match = Regex.Match(input.Value, "name=""([^""]*)""")
            Dim value As Match = Regex.Match(input.Value, "value=""([^""]*)""")
            form(name.Groups(1).Value) = WebUtility.HtmlDecode(value.Groups(1).Value)
        Next
        For i As Integer = 0 To fields.Length - 1 Step 2
            form(fields(i)) = fields(i + 1)
        Next
        form("__EVENTTARGET") = button
        form("__EVENTARGUMENT") = ""
        Html = Client.PostAsync(PageUrl, New FormUrlEncodedContent(form)).Result.Content.ReadAsStringAsync().Result
        Return Html
    End Function

    ' The reply of the LoadAjax page method to the given JSON body.
    Public Function LoadAjax(ByVal json As String) As String
        Dim reply As HttpResponseMessage = Client.PostAsync(PageUrl & "/LoadAjax", New StringContent(json, Encoding.UTF8, "application/json")).Result
        Return CStr(New JavaScriptSerializer().Deserialize(Of Dictionary(Of String, Object))(reply.Content.ReadAsStringAsync().Result)("d"))
    End Function

    ' The SI numbers listed, in order.
    Public Function ListedTransfers() As String()
        Return Regex.Matches(Html, "SI/\d+").Cast(Of Match)().Select(Function(m) m.Value).ToArray()
    End Function
End Class
