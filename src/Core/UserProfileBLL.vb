Namespace Cylaza.Sysatro.CAS.Core
    Public Class UserProfileBLL
        ''' <summary>
        ''' The hospitals the user belongs to (MH_CODE, MHC_DESC); none for an unknown user.
        ''' </summary>
        Public Function GetUserGroups(ByVal userCode As String) As DataTable
            Return GetTable("SELECT h.MH_CODE, h.MHC_DESC FROM CRM_USER_GROUP g JOIN CRM_HOSPITAL h ON h.MH_CODE = g.MH_CODE " &
                            "WHERE g.US_CODE = @user ORDER BY h.MH_CODE", "@user", userCode)
        End Function
    End Class
End Namespace
