Namespace Cylaza.Sysatro.CAS.Domain
    ''' <summary>
    ''' One hospital holiday, keyed by date and hospital code, as the holiday page hands it to CrmBLL.
    ''' </summary>
    Public Class CrmHolidayDto
        Public Property US_CODE As String
        Public Property HOC_MHCODE As String
        Public Property year As String
        ''' <summary>Text in the session's culture (day first) is read into the date.</summary>
        Public Property HOD_DATE As Date
        Public Property HOC_DESC As String
        ''' <summary>0 insert, 1 update, 2 delete.</summary>
        Public Property flag As Integer
    End Class
End Namespace
