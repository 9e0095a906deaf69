' Stand-in for the CRM's sign-in, which is not part of these files: a known user code signs in, with no password.
Public Class Login
    Inherits System.Web.UI.Page
    Protected WithEvents txtUserCode As TextBox
    Protected WithEvents btnSignIn As Button
    Protected WithEvents lblMessage As Label

    ''' <summary>
    ''' A user of at least one hospital gets a CRM session, with the first of them as its hospital.
    ''' </summary>
    Protected Sub btnSignIn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSignIn.Click
        Dim userCode As String = txtUserCode.Text.Trim()
        Dim groups As DataTable = New UserProfileBLL().GetUserGroups(userCode)
        If groups.Rows.Count = 0 Then
            lblMessage.Text = "Unknown user code"
            Exit Sub
        End If
        Session("UserCode") = userCode
        Session("HoCode") = groups.Rows(0)("MH_CODE")
        Response.Redirect("~/CRMHoliday.aspx")
    End Sub
End Class
