Imports System.Web

Public Class GenFunction

    ''' <summary>
    ''' Without UserCode in session the redirect ends the response, so the caller's later code does
    ''' not run.
    ''' </summary>
    Public Sub CheckSession()
        If HttpContext.Current.Session("UserCode") Is Nothing Then
            HttpContext.Current.Response.Redirect("~/Login.aspx")
        End If
    End Sub

    ''' <summary>
    ''' Appends the timestamp and message, the exception text, then the form and remarks; ex must be
    ''' set.
    ''' </summary>
    Public Sub AddToLogFile(ByVal Message As String, ByVal ex As Exception, ByVal FormName As String, ByVal Remarks As String)
        IO.File.AppendAllText(HttpContext.Current.Server.MapPath("~/App_Data/ErrorLog.txt"),
            DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & Message & vbCrLf & ex.ToString() & vbCrLf & FormName & " " & Remarks & vbCrLf)
    End Sub

End Class
