Namespace Cylaza.Mediware.CAS.Core

    Public Class GenFunction

        ' Registers a script as the page's ShowMessage does: a startup script runs once the form's elements exist,
        ' a client script block before them. Each script ends in its own ";", as Mono writes a response's scripts
        ' one after another.
        Public Sub RunScript(ByVal oPage As Page, ByVal sScript As String, ByVal bStartup As Boolean)
            Dim sKey As String = DateTime.Now.ToString("yyyyMMddHHmmss") & Rnd(500)
            If bStartup Then
                ScriptManager.RegisterStartupScript(oPage, oPage.GetType(), sKey, sScript & ";", True)
            Else
                ScriptManager.RegisterClientScriptBlock(oPage, oPage.GetType(), sKey, sScript & ";", True)
            End If
        End Sub

        Public Function ConvertToDate(ByVal sDate As String, ByRef dtDate As DateTime, ByVal sFormat As String) As Boolean
            Return DateTime.TryParseExact(sDate, sFormat, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, dtDate)
        End Function

        ' Sends a visitor whose session has no signed-in user to sign in, and back to this page after.
        Public Sub CheckSession()
            Dim oContext As HttpContext = HttpContext.Current
            If oContext.Session("UserName") Is Nothing Then
                oContext.Response.Redirect("~/Login.aspx?ReturnUrl=" & HttpUtility.UrlEncode(oContext.Request.RawUrl))
            End If
        End Sub

    End Class

End Namespace
