' A plain stand-in for the hospital's sign-in service, which is not part of this project: it asks
' for a user name only, checks nothing, puts that user into the session and returns the browser
' to the address it was given (ReturnUrl). Web.config serves it at the address that
' GenFunction.CheckSession sends a browser with nobody signed in to.
Namespace Stubs
    Public Class SignInPage
        Implements IHttpHandler, IRequiresSessionState

        Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
            Get
                Return True
            End Get
        End Property

        Public Sub ProcessRequest(context As HttpContext) Implements IHttpHandler.ProcessRequest
            Dim user As String = context.Request.Form("UserID")
            If context.Request.HttpMethod = "POST" AndAlso Not String.IsNullOrEmpty(user) Then
                context.Session(GenFunction.UserKey) = user
                context.Response.Redirect(If(context.Request.QueryString("ReturnUrl"), "~/"))
                Return
            End If
            context.Response.ContentType = "text/html"
            context.Response.Write("<!DOCTYPE html><html><head><title>Sign in</title></head><body>" &
                "<form method=""post""><label>User <input id=""UserID"" name=""UserID"" /></label> " &
                "<input id=""btnSignIn"" type=""submit"" value=""Sign in"" /></form></body></html>")
        End Sub
    End Class
End Namespace
