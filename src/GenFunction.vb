Imports System.Globalization
Imports System.IO
Imports System.Web
Imports System.Web.UI

' The pages' shared helpers: client script, the site's error log (App_Data/ErrorLog.txt) and date parsing.
Public Class GenFunction

    Public Sub RunScript(ByVal page As Page, ByVal Script As String, Optional addScriptTag As Boolean = False)
        If (addScriptTag = True) Then : Script = "$(document).ready(function() {   " + Script + "});" : End If
        ScriptManager.RegisterClientScriptBlock(page, page.GetType(), DateTime.Now.ToString("yyyyMMddHHmmss") + CStr(Rnd(1500)), Script, True)
    End Sub

    Public Sub AddToLogFile(message As String, ex As Exception, source As String, user As String)
        Dim folder = Path.Combine(HttpRuntime.AppDomainAppPath, "App_Data")
        Directory.CreateDirectory(folder)
        File.AppendAllText(Path.Combine(folder, "ErrorLog.txt"), DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss ") & message & vbCrLf & ex.ToString() & vbCrLf)
    End Sub

    ' Parses text written in the given format into value; False, and value left as DateTime.MinValue, when it does not fit.
    Public Function ConvertToDate(text As String, ByRef value As DateTime, format As String) As Boolean
        Return DateTime.TryParseExact(text, format, CultureInfo.InvariantCulture, DateTimeStyles.None, value)
    End Function

End Class
