Imports System.Globalization
Imports System.IO
Imports System.Web
Imports System.Web.UI

Namespace Cylaza.Mediware.CAS.Domain

    ''' <summary>Helpers the page shares: startup scripts, the log file, dates, the client's address.</summary>
    Public Class GenFunction

        Private Shared ReadOnly LogLock As New Object

        ''' <summary>
        ''' Registers script to run when the page loads: through the page's ScriptManager when it
        ''' has one (so a partial postback carries it too), else through ClientScript. Every call
        ''' is kept, in order. The page also passes bare script with addScriptTags False, so the
        ''' script tags are added unless the script brings its own.
        ''' </summary>
        Public Sub RunScript(page As Page, script As String, addScriptTags As Boolean)
            Dim key As String = "RunScript" & Guid.NewGuid().ToString("N")
            Dim tags As Boolean = addScriptTags OrElse script.IndexOf("<script", StringComparison.OrdinalIgnoreCase) < 0
            If ScriptManager.GetCurrent(page) IsNot Nothing Then
                ScriptManager.RegisterStartupScript(page, page.GetType(), key, script, tags)
            Else
                page.ClientScript.RegisterStartupScript(page.GetType(), key, script, tags)
            End If
        End Sub

        ''' <summary>
        ''' Appends the message and the exception to the application's log file: App_Data/log.txt
        ''' under the web root, or log.txt in the current directory outside a web application.
        ''' userCode and source are added when given.
        ''' </summary>
        Public Sub AddToLogFile(message As String, ex As Exception, userCode As String, source As String)
            Dim file As String
            If HttpRuntime.AppDomainAppPath Is Nothing Then
                file = Path.Combine(Directory.GetCurrentDirectory(), "log.txt")
            Else
                file = Path.Combine(HttpRuntime.AppDomainAppPath, "App_Data", "log.txt")
            End If
            Dim entry As String = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture) & " " & message
            If Not String.IsNullOrEmpty(userCode) Then entry &= " User: " & userCode
            If Not String.IsNullOrEmpty(source) Then entry &= " Source: " & source
            If ex IsNot Nothing Then entry &= Environment.NewLine & ex.ToString()
            SyncLock LogLock
                Directory.CreateDirectory(Path.GetDirectoryName(file))
                System.IO.File.AppendAllText(file, entry & Environment.NewLine)
            End SyncLock
        End Sub

        ''' <summary>Reads text written in format (e.g. "dd/MM/yyyy") into value; False when it does not parse.</summary>
        Public Function ConvertToDate(text As String, ByRef value As Date, format As String) As Boolean
            Return Date.TryParseExact(text, format, CultureInfo.InvariantCulture, DateTimeStyles.None, value)
        End Function

        ''' <summary>The date written in format, e.g. "dd/MM/yyyy".</summary>
        Public Function GetDateString(value As Date, format As String) As String
            Return value.ToString(format, CultureInfo.InvariantCulture)
        End Function

        ''' <summary>The address of the browser that sent the request; the first forwarded address when a proxy passed it on.</summary>
        Public Function GetClientIPAddress() As String
            Dim request As HttpRequest = HttpContext.Current.Request
            Dim forwarded As String = request.ServerVariables("HTTP_X_FORWARDED_FOR")
            If Not String.IsNullOrEmpty(forwarded) Then Return forwarded.Split(","c)(0).Trim()
            Return request.UserHostAddress
        End Function

    End Class

End Namespace
