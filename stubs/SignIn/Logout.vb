'Stand-in for the sign-in of the larger program, which is not here: not a real sign-in.
'It asks for a staff id, keeps it in Session("StaffID") and sends the visitor to News_Add.aspx.
Public Class Logout
    Implements IHttpHandler, SessionState.IRequiresSessionState

    Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
        Get
            Return True
        End Get
    End Property

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        Dim staffID As Integer
        If Integer.TryParse(context.Request.Form("StaffID"), staffID) Then
            context.Session("StaffID") = staffID
            context.Response.Redirect("News_Add.aspx")
        End If
        context.Response.Write("<html><body><form method=""post"">Staff ID <input name=""StaffID"" /> <input type=""submit"" value=""Sign in"" /></form></body></html>")
    End Sub
End Class
