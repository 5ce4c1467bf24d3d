''' <summary>
''' Page helpers: CheckSession sends the user to the login page when the session's HoCode is missing
''' or empty, and RunScript registers a script block under a time-plus-random key, optionally
''' wrapped in a jQuery ready handler.
''' </summary>
Public Class GenFunction

    Public Sub CheckSession()
        If CStr(HttpContext.Current.Session("HoCode")) = "" Then
            HttpContext.Current.Response.Redirect("~/Login.aspx")
        End If
    End Sub

    Public Sub RunScript(ByVal objPage As Page, ByVal Script As String, Optional ByVal addScriptTag As Boolean = False)
        If addScriptTag Then Script = "$(document).ready(function() {   " & Script & "});"
        ScriptManager.RegisterClientScriptBlock(objPage, objPage.GetType(), DateTime.Now.ToString("yyyyMMddHHmmss") & Rnd(1500), Script, True)
    End Sub

End Class
