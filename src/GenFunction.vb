Imports System.IO
Imports System.Web
Imports System.Web.Security
Imports System.Web.UI

Namespace Cylaza.Mediware.CAS.Core
    Public Class GenFunction
        ''' <summary>Sends a request with no signed-in user to the sign-in page, with the way back.</summary>
        Public Sub CheckSession()
            Dim context As HttpContext = HttpContext.Current
            If context.Session("UserName") Is Nothing Then
                context.Response.Redirect(FormsAuthentication.LoginUrl & "?ReturnUrl=" & HttpUtility.UrlEncode(context.Request.RawUrl), True)
            End If
        End Sub

        ''' <summary>Runs the script in the browser once the page, or an UpdatePanel's partial postback, has loaded.</summary>
        Public Sub RunScript(page As Page, script As String, flag As Boolean)
            ScriptManager.RegisterStartupScript(page, page.GetType(), script, script, True)
        End Sub

        ''' <summary>Appends the message and the exception to App_Data/ErrorLog.txt.</summary>
        Public Sub AddToLogFile(message As String, ex As Exception, source As String, details As String)
            Dim folder As String = HttpContext.Current.Server.MapPath("~/App_Data")
            Directory.CreateDirectory(folder)
            File.AppendAllText(Path.Combine(folder, "ErrorLog.txt"), String.Join(" | ", DateTime.Now, message, source, details, ex) & Environment.NewLine)
        End Sub
    End Class
End Namespace
