' Stand-in for the wider program's sign-in, which puts the hospital and user codes that the nurse
' station's pages read into the session. It asks no password: it only lets the page run here.
'   SignIn.axd?HoCode=H01&UserCode=U01&ReturnUrl=%2FNS%2FBloodReturn.aspx%3FPt_No%3DP1001
Imports System.Web
Imports System.Web.SessionState

Public Class SignIn
    Implements IHttpHandler, IRequiresSessionState

    Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
        Get
            Return True
        End Get
    End Property

    Public Sub ProcessRequest(context As HttpContext) Implements IHttpHandler.ProcessRequest
        context.Session("HoCode") = context.Request.QueryString("HoCode")
        context.Session("UserCode") = context.Request.QueryString("UserCode")
        context.Response.Redirect(context.Request.QueryString("ReturnUrl"))
    End Sub
End Class
