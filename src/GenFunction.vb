' General helpers that the pages share.
Public Class GenFunction

    Public Function GetDateString(ByVal dtDate As DateTime, ByVal strFormat As String) As String
        Return dtDate.ToString(strFormat, CultureInfo.InvariantCulture)
    End Function

    ' Parses strDate exactly in strFormat; False when the text does not fit it.
    Public Function ConvertToDate(ByVal strDate As String, ByRef dtDate As DateTime, ByVal strFormat As String) As Boolean
        Return DateTime.TryParseExact(strDate, strFormat, CultureInfo.InvariantCulture, DateTimeStyles.None, dtDate)
    End Function

    ' Registers a startup script through the page's ScriptManager.
    Public Sub RunScript(ByVal objPage As Page, ByVal strScript As String, ByVal blnAddTags As Boolean)
        ScriptManager.RegisterStartupScript(objPage, objPage.GetType(), strScript, strScript, blnAddTags)
    End Sub

    ' Appends the message and the exception to the file that the LogFile setting names.
    Public Sub AddToLogFile(ByVal strMessage As String, ByVal ex As Exception, ByVal strUser As String, ByVal strModule As String)
        Dim strPath As String = HttpContext.Current.Server.MapPath(ConfigurationManager.AppSettings("LogFile"))
        System.IO.File.AppendAllText(strPath, DateTime.Now.ToString("dd/MM/yyyy HH:mm:ss ") & strMessage & " " & strUser & " " & strModule & Environment.NewLine & ex.ToString() & Environment.NewLine)
    End Sub

End Class
