' Stand-in for the hospital system's sign-in, which is not part of this project. The real sign-in
' puts the signed-in user's code into Session("usercode"); this one takes it from the query string,
' /SignIn.ashx?usercode=U1&ReturnUrl=/Radiology/RadiologyResultEntryForm.aspx?..., and goes back.
Public Class HospitalSignIn
    Implements IHttpHandler, SessionState.IRequiresSessionState

    Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
        Get
            Return True
        End Get
    End Property

    Public Sub ProcessRequest(context As HttpContext) Implements IHttpHandler.ProcessRequest
        context.Session("usercode") = context.Request.QueryString("usercode")
        context.Response.Redirect(context.Request.QueryString("ReturnUrl"))
    End Sub
End Class
