Imports System.Web
Imports System.Web.SessionState

' Stand-in for the hospital system's sign-in, which is not part of this project: it signs in
' whoever asks, with no password check. /Login.aspx?UserCode=U1&StoreCounter=OP sets the
' session's user and store, then returns to the Pending Transferred Stock List.
Public Class SignIn
    Implements IHttpHandler, IRequiresSessionState

    Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
        Get
            Return True
        End Get
    End Property

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        context.Session("UserCode") = context.Request("UserCode")
        context.Session("StoreCounter") = context.Request("StoreCounter")
        context.Response.Redirect("~/PharmacyStore/PendingTranferredStockList.aspx")
    End Sub

End Class
