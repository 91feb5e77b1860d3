Imports System.Configuration
Imports System.IO
Imports System.Web
Namespace Cylaza.Mediware.CAS.Core
    Public Class GenFunction
        ''' <summary>
        ''' Redirects to the LoginUrl setting when the session has no UserCode, passing the encoded
        ''' raw URL, e.g. /src/A.aspx?x=1 becomes ReturnUrl=%2fsrc%2fA.aspx%3fx%3d1.
        ''' </summary>
        Public Sub CheckSession()
            Dim context As HttpContext = HttpContext.Current
            If context.Session("UserCode") Is Nothing Then
                context.Response.Redirect(ConfigurationManager.AppSettings("LoginUrl") & "?ReturnUrl=" & HttpUtility.UrlEncode(context.Request.RawUrl))
            End If
        End Sub
        ''' <summary>
        ''' Appends one line to the file that the LogFile setting maps to: a timestamp, the message,
        ''' then the exception's full text.
        ''' </summary>
        Public Sub AddToLogFile(ByVal message As String, ByVal ex As Exception, ByVal s1 As String, ByVal s2 As String)
            File.AppendAllText(HttpContext.Current.Server.MapPath(ConfigurationManager.AppSettings("LogFile")), Now.ToString("yyyy-MM-dd HH:mm:ss ") & message & " " & ex.ToString() & vbCrLf)
        End Sub
    End Class
End Namespace
