Imports System.Configuration
Imports System.Globalization
Imports System.IO
Imports System.Web
Imports System.Web.UI

' Shared helpers of the pharmacy-store pages: session check, startup scripts, error log and dates.
Public Class GenFunction

    ' Sends a request with no signed-in user to the sign-in page set in web.config.
    Public Sub CheckSession()
        If Len(HttpContext.Current.Session("UserCode")) <= 0 Then
            HttpContext.Current.Response.Redirect(ConfigurationManager.AppSettings("SignInUrl"))
        End If
    End Sub

    ' Registers a startup script; the script itself is the key, so several scripts can run in one request.
    Public Sub RunScript(ByVal page As Page, ByVal script As String, ByVal addScriptTags As Boolean)
        ScriptManager.RegisterStartupScript(page, page.GetType(), script, script, addScriptTags)
    End Sub

    ' Appends the message and the exception to App_Data/ErrorLog.txt.
    Public Sub AddToLogFile(ByVal message As String, ByVal ex As Exception, ByVal sModule As String, ByVal sUser As String)
        Dim folder As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "App_Data")
        Directory.CreateDirectory(folder)
        File.AppendAllText(Path.Combine(folder, "ErrorLog.txt"), Now.ToString("dd/MM/yyyy HH:mm:ss", CultureInfo.InvariantCulture) & " " & message & vbCrLf & ex.ToString() & vbCrLf)
    End Sub

    Public Function ConvertToDate(ByVal text As String, ByRef value As Date, ByVal format As String) As Boolean
        Return Date.TryParseExact(text, format, CultureInfo.InvariantCulture, DateTimeStyles.None, value)
    End Function

    Public Function GetDateString(ByVal value As Date, ByVal format As String) As String
        Return value.ToString(format, CultureInfo.InvariantCulture)
    End Function

End Class
