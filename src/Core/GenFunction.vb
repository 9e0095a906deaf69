Namespace Cylaza.Sysatro.CAS.Core
    Public Class GenFunction
        ''' <summary>
        ''' A request without a CRM session goes to the sign-in page and ends here.
        ''' </summary>
        Public Sub CheckCRMSession()
            Dim context As HttpContext = HttpContext.Current
            If context.Session("UserCode") Is Nothing Then
                context.Response.Redirect("~/Login.aspx", True)
            End If
        End Sub

        ''' <summary>
        ''' Runs the script in the browser after this response. The ScriptManager serves full and
        ''' partial (UpdatePanel) postbacks alike, so every call runs, whatever isStartup says.
        ''' </summary>
        Public Sub RunScript(ByVal page As Page, ByVal script As String, ByVal isStartup As Boolean)
            ' Mono writes consecutive startup scripts into one block: each has to end its statement.
            ScriptManager.RegisterStartupScript(page, page.GetType(), Guid.NewGuid().ToString(), script & ";" & vbLf, True)
        End Sub

        ''' <summary>
        ''' Reads the text in the given format (such as dd/MM/yyyy) into the date; False when it doesn't fit.
        ''' </summary>
        Public Function ConvertToDate(ByVal text As String, ByRef value As Date, ByVal format As String) As Boolean
            Return Date.TryParseExact(text.Trim(), format, CultureInfo.InvariantCulture, DateTimeStyles.None, value)
        End Function
    End Class
End Namespace
