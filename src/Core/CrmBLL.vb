Namespace Cylaza.Sysatro.CAS.Core
    Public Class CrmBLL
        ''' <summary>
        ''' The holidays of hospital HOC_MHCODE in year, by date, with the name of the user who saved each.
        ''' </summary>
        Public Function GetHoliday(ByVal dto As CrmHolidayDto) As DataTable
            Return GetTable("SELECT h.HOD_DATE, h.HOC_DESC, h.HOC_MHCODE, u.USC_NAME FROM CRM_HOLIDAY h " &
                            "LEFT JOIN CRM_USER u ON u.US_CODE = h.US_CODE " &
                            "WHERE h.HOC_MHCODE = @hospital AND strftime('%Y', h.HOD_DATE) = @year ORDER BY h.HOD_DATE",
                            "@hospital", dto.HOC_MHCODE, "@year", dto.year)
        End Function

        ''' <summary>
        ''' The holiday of HOD_DATE and HOC_MHCODE, if there is one.
        ''' </summary>
        Public Function GetHolidayDetails(ByVal dto As CrmHolidayDto) As DataTable
            Return GetTable("SELECT HOD_DATE, HOC_DESC, HOC_MHCODE FROM CRM_HOLIDAY WHERE HOD_DATE = @date AND HOC_MHCODE = @hospital",
                            "@date", dto.HOD_DATE, "@hospital", dto.HOC_MHCODE)
        End Function

        ''' <summary>
        ''' flag 0 inserts the holiday, 1 updates its description, 2 deletes it; True when a row changed.
        ''' </summary>
        Public Function SaveHoliday(ByVal dto As CrmHolidayDto) As Boolean
            Dim sql As String
            Select Case dto.flag
                Case 0
                    sql = "INSERT INTO CRM_HOLIDAY (HOD_DATE, HOC_MHCODE, HOC_DESC, US_CODE) VALUES (@date, @hospital, @desc, @user)"
                Case 1
                    sql = "UPDATE CRM_HOLIDAY SET HOC_DESC = @desc, US_CODE = @user WHERE HOD_DATE = @date AND HOC_MHCODE = @hospital"
                Case Else
                    sql = "DELETE FROM CRM_HOLIDAY WHERE HOD_DATE = @date AND HOC_MHCODE = @hospital"
            End Select
            Return Execute(sql, "@date", dto.HOD_DATE, "@hospital", dto.HOC_MHCODE, "@desc", dto.HOC_DESC, "@user", dto.US_CODE) > 0
        End Function
    End Class
End Namespace
