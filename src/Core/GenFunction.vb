Namespace Cylaza.Mediware.CAS.Core
    ''' <summary>Functions every EMR page uses: the session check, dates and the log file.</summary>
    Public Class GenFunction
        ''' <summary>The sign-in page a browser with nobody signed in is sent to.</summary>
        Public Const SignInPage As String = "~/Login.aspx"
        ''' <summary>The session value that holds the signed-in user.</summary>
        Public Const UserKey As String = "UserID"

        ''' <summary>
        ''' Sends a browser with nobody signed in to the sign-in page, which brings it back to the
        ''' address it asked for.
        ''' </summary>
        Public Sub CheckSession()
            Dim context As HttpContext = HttpContext.Current
            If context.Session Is Nothing OrElse context.Session(UserKey) Is Nothing Then
                context.Response.Redirect(SignInPage & "?ReturnUrl=" & HttpUtility.UrlEncode(context.Request.RawUrl))
            End If
        End Sub

        ''' <summary>Reads text in the given format; False, and the date left as it was, when it isn't one.</summary>
        Public Function ConvertToDate(text As String, ByRef value As Date, format As String) As Boolean
            Dim parsed As Date
            If Not Date.TryParseExact(text, format, CultureInfo.InvariantCulture, DateTimeStyles.None, parsed) Then Return False
            value = parsed
            Return True
        End Function

        ''' <summary>The file that AddToLogFile writes to.</summary>
        Private Shared ReadOnly Property LogFile As String
            Get
                Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Logs", "ErrorLog.txt")
            End Get
        End Property

        ''' <summary>Appends the message, the details and the exception to the log file.</summary>
        Public Sub AddToLogFile(message As String, ex As Exception, detail1 As String, detail2 As String)
            Directory.CreateDirectory(Path.GetDirectoryName(LogFile))
            Dim entry As String = Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & message & vbCrLf
            If detail1 <> "" Then entry &= detail1 & vbCrLf
            If detail2 <> "" Then entry &= detail2 & vbCrLf
            If ex IsNot Nothing Then entry &= ex.ToString() & vbCrLf
            SyncLock GetType(GenFunction)
                File.AppendAllText(LogFile, entry & vbCrLf)
            End SyncLock
        End Sub
    End Class
End Namespace
