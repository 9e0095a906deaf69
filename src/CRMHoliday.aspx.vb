' Lets a CRM user list, add, edit and delete holidays for the clinics in their user groups,
' filtered by clinic and year. On the first request, Page_Load fills the clinic and year dropdowns
' before building the holiday table, because FillHolidayRepeater reads their selected values. The
' edit and delete handlers identify a holiday by its date and clinic code, which they read from
' the hidden fields hdnhocdatemode and hdhocdescmode. The hidden field hdflag carries the form
' mode across postbacks: the edit handler sets it to 1 and a successful save resets it to 0. Each
' save or delete ends by rebuilding the table, so the list always reflects the latest data.
Imports Cylaza.Sysatro.CAS.Domain
Imports Cylaza.Sysatro.CAS.Core
Imports System.Text
Imports System.Web.UI.WebControls

Partial Public Class CRM_CRMHoliday
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Helper used here for the session check, registering client scripts and parsing the entered
    ''' date.
    ''' </summary>
    Private _genFun As New GenFunction
    ''' <summary>
    ''' Business object shared by every holiday query and by save, update and delete.
    ''' </summary>
    Private _holidaybll As New CrmBLL
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Runs before anything else on every request, including postbacks.
        _genFun.CheckCRMSession()
        ' Lists are filled only on the first request, and postbacks keep their selections, so a
        ' changed clinic or year is not overwritten.
        If Not IsPostBack Then
            FillClinic()
            Fillyear()
            FillHolidayRepeater()
        End If
        ' Registered on every request rather than only the first, so Datepicker() runs again after
        ' each postback.
        _genFun.RunScript(Me, "Datepicker()", True)
    End Sub

    ''' <summary>
    ''' Lists eleven years: if the current year is Y, the items run from Y-5 to Y+5 and Y is
    ''' preselected.
    ''' </summary>
    Private Sub Fillyear()
        Dim year As String
        For i As Integer = -5 To 5
            year = Date.Now.AddYears(i).Year
            ddlyear.Items.Add(New ListItem(year, year))
        Next
        ddlyear.SelectedValue = Date.Now.Year
    End Sub
    ''' <summary>
    ''' Binds the same user-group table to two dropdowns: ddlClinic filters the list and ddlhospital
    ''' picks the clinic in the add/edit form. If the table is Nothing, both are left unbound.
    ''' </summary>
    Private Sub FillClinic()
        Dim _dtclinic As DataTable
        Dim _userprofBll As New UserProfileBLL
        _dtclinic = _userprofBll.GetUserGroups(Session("UserCode"))
        If IsNothing(_dtclinic) = False Then
            ddlClinic.Enabled = True
            ddlClinic.DataSource = _dtclinic
            ddlClinic.DataValueField = "MH_CODE"
            ddlClinic.DataTextField = "MHC_DESC"
            ddlClinic.DataBind()
            If IsNothing(Session("HoCode")) = False Then
                ddlClinic.SelectedValue = Session("HoCode").ToString.Trim
            End If
            ' With exactly one clinic there is nothing to choose, so the dropdown is locked.
            If _dtclinic.Rows.Count = 1 Then
                ddlClinic.Enabled = False
            End If
            ddlhospital.Enabled = True
            ddlhospital.DataSource = _dtclinic
            ddlhospital.DataValueField = "MH_CODE"
            ddlhospital.DataTextField = "MHC_DESC"
            ddlhospital.DataBind()
            If IsNothing(Session("HoCode")) = False Then
                ddlhospital.SelectedValue = Session("HoCode").ToString.Trim
                ' Also keeps the session's default clinic code in a hidden field on the page.
                hddefaulthocode.Value = Session("HoCode").ToString.Trim
            End If
            If _dtclinic.Rows.Count = 1 Then
                ddlhospital.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Queries holidays for the current user, the selected clinic and the selected year, then
    ''' writes an HTML table as a string into CRMHolidayDtls. Every database value passes through
    ''' EncodeCell before it enters the markup.
    ''' </summary>
    Sub FillHolidayRepeater()
        Dim CrmHolidaydto As CrmHolidayDto
        Dim _dtHoliday As DataTable

        CrmHolidaydto = New CrmHolidayDto()
        CrmHolidaydto.US_CODE = Session("UserCode")
        CrmHolidaydto.HOC_MHCODE = ddlClinic.SelectedValue
        CrmHolidaydto.year = ddlyear.SelectedValue
        _dtHoliday = _holidaybll.GetHoliday(CrmHolidaydto)
        If _dtHoliday.Rows.Count > 0 Then
            Dim strBuild As New StringBuilder()
            strBuild.AppendLine("<table id='tbDept' style ='width:100%;margin-top:0px;' class='table' >")
            strBuild.AppendLine("<thead class='theadstyle CRMColor' >")
            strBuild.AppendLine("<tr style='height:30px'>")
            strBuild.AppendLine("<td style='width:10% ;text-align:center '>")
            strBuild.AppendLine("Sl#")
            strBuild.AppendLine("</td>")
            strBuild.AppendLine("<td style='width:20% '>")
            strBuild.AppendLine("Date")
            strBuild.AppendLine("</td>")
            strBuild.AppendLine("<td style=' width:35% '>")
            strBuild.AppendLine("Holiday")
            strBuild.AppendLine("</td>")
            strBuild.AppendLine("<td style=' width:25% '>")
            strBuild.AppendLine("USER")
            strBuild.AppendLine("</td>")
            strBuild.AppendLine("<td  style='width:5% '>")
            strBuild.AppendLine("</td>")
            strBuild.AppendLine("<td style='width: 5%;'>")
            strBuild.AppendLine("</td>")
            strBuild.AppendLine("</tr>")
            strBuild.AppendLine("</thead>")
            ' Running serial number for the Sl# column, so the third row shows 3.
            Dim i As Integer = 0
            strBuild.AppendLine("<tbody>")
            For Each _drHoliday As DataRow In _dtHoliday.Rows
                strBuild.AppendLine("<tr >")
                strBuild.AppendLine("<td style='width:10%;' class='crmtd1 CrmTdBorder '>")
                i = i + 1
                strBuild.AppendLine(i)
                strBuild.AppendLine("</td>")
                strBuild.AppendLine("<td style='width: 20%;' class='CrmTdBorder'>")
                strBuild.AppendLine("<div class='crmtddiv CRMFontColor' >")
                strBuild.AppendLine(EncodeCell(_drHoliday("HOD_DATE")))
                strBuild.AppendLine("</div>")
                strBuild.AppendLine("</td>")
                strBuild.AppendLine("<td style='width: 25%;' class='CrmTdBorder'>")
                strBuild.AppendLine("<div class='crmtddiv CRMFontColor' >")

                ' A null description produces an empty cell.
                If Not IsDBNull(_drHoliday("HOC_DESC")) Then
                    strBuild.AppendLine(EncodeCell(_drHoliday("HOC_DESC")))
                Else
                    strBuild.AppendLine("")
                End If
                strBuild.AppendLine("</div>")
                strBuild.AppendLine("</td>")
                strBuild.AppendLine("<td style='width: 35%;' class='crmtddiv CRMFontColor CrmTdBorder' >")
                If Not IsDBNull(_drHoliday("USC_NAME")) Then
                    strBuild.AppendLine(EncodeCell(_drHoliday("USC_NAME")))
                Else
                    strBuild.AppendLine("")
                End If
                strBuild.AppendLine("</td>")
                strBuild.AppendLine("<td class='CrmTdBorder' style='width: 5%;' >")
                ' The edit image carries the holiday date in data-slno and the clinic code in
                ' data-desc, the same pair that BTedit and BTdelete later read from hidden fields.
                strBuild.AppendLine(" <img id='btnedit'  src='../Img/edit.png' alt='Edit img' style='padding: 1px; margin-top: 1px;'  class='NewButton editbtn' data-slno='" & EncodeCell(_drHoliday("HOD_DATE")) & "' data-desc='" & EncodeCell(_drHoliday("HOC_MHCODE")) & "'> <input type='hidden' runat='server' id='hdnhocdesc' value='" & EncodeCell(_drHoliday("HOC_MHCODE")) & "'  /> ")
                strBuild.AppendLine("</td>")
                strBuild.AppendLine("<td class='CrmTdBorder' style='width: 5%;' >")
                strBuild.AppendLine("<img id='btndelete'  src='../img/Clear.png' alt='Clear img' style='padding: 1px; margin-top: 1px;'  class='NewButton deletebtn ' data-slno='" & EncodeCell(_drHoliday("HOD_DATE")) & "' data-desc='" & EncodeCell(_drHoliday("HOC_MHCODE")) & "' > <input type='hidden' runat='server' id='hdnHoddate' value='" & EncodeCell(_drHoliday("HOC_MHCODE")) & "'  />   ")
                strBuild.AppendLine("</td>")
                strBuild.AppendLine("</tr>")
            Next
            strBuild.AppendLine("</tbody>")
            strBuild.AppendLine("</table>")
            CRMHolidayDtls.InnerHtml = strBuild.ToString()
        Else
            ' An empty result replaces any previous table and also raises a warning popup.
            CRMHolidayDtls.InnerHtml = "No Data Found"
            _genFun.RunScript(Me, "ShowError('Warning','No Data Found')", True)
        End If
    End Sub

    ''' <summary>
    ''' Returns an empty string for Nothing or DBNull. Otherwise it converts the value with CStr and
    ''' HTML-encodes it, so characters like &lt; and &amp; cannot break the generated markup.
    ''' </summary>
    Private Function EncodeCell(ByVal value As Object) As String
        If value Is Nothing OrElse IsDBNull(value) Then
            Return ""
        End If
        Return Server.HtmlEncode(CStr(value))
    End Function

    ''' <summary>
    ''' Loads a single holiday by date and clinic, copies it into the form, shows the popup and
    ''' switches to edit mode. If no row matches, nothing changes.
    ''' </summary>
    Protected Sub BTedit_ServerClick(ByVal sender As Object, ByVal e As EventArgs) Handles BTedit.ServerClick
        Dim CrmHolidaydto As CrmHolidayDto
        Dim _dtHoliday As DataTable
        CrmHolidaydto = New CrmHolidayDto()

        CrmHolidaydto.US_CODE = Session("UserCode")
        CrmHolidaydto.HOD_DATE = hdnhocdatemode.Value
        CrmHolidaydto.HOC_MHCODE = hdhocdescmode.Value
        _dtHoliday = _holidaybll.GetHolidayDetails(CrmHolidaydto)
        If _dtHoliday.Rows.Count > 0 Then
            _genFun.RunScript(Me, "   $('#ContentPlaceHolder1_AddHolidayDiv').show();", True)
            _genFun.RunScript(Me, "   $('#ContentPlaceHolder1_divBackground').show();", True)

            ddlhospital.SelectedValue = _dtHoliday.Rows(0)("HOC_MHCODE")
            txtdate.Value = _dtHoliday.Rows(0)("HOD_DATE")

            If Not IsDBNull(_dtHoliday.Rows(0)("HOC_DESC")) Then
                txtHolidayDesc.Value = _dtHoliday.Rows(0)("HOC_DESC")
            Else
                txtHolidayDesc.Value = ""
            End If
            ' Edit mode tells btnSave to skip the duplicate check and send flag 1.
            hdflag.Value = 1
            ' The date is locked while editing because date and clinic together identify the
            ' record.
            _genFun.RunScript(Me, "$('#ContentPlaceHolder1_txtdate').attr('disabled','disabled');", True)

        End If
    End Sub

    ''' <summary>
    ''' Validates the form, rejects duplicates when adding, converts the date and saves. Add or
    ''' update follows hdflag.
    ''' </summary>
    Protected Sub btnSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSave.Click
        Dim CrmHolidaydto As New CrmHolidayDto
        Dim _dtHoliday As DataTable
        Dim _HodDate As DateTime

        CrmHolidaydto.US_CODE = Session("UserCode")
        ' An empty date is rejected before any lookup or save.
        If txtdate.Value = "" Then
            _genFun.RunScript(Me, "ShowError('Warning','Please Select Date');", True)
            Exit Sub
        End If
        CrmHolidaydto.HOD_DATE = txtdate.Value
        CrmHolidaydto.HOC_MHCODE = ddlhospital.SelectedValue

        ' When adding, an existing holiday on the same date for the same clinic is refused. This
        ' check is skipped in edit mode, because the record being edited would always match
        ' itself.
        If hdflag.Value = 0 Then
            _dtHoliday = _holidaybll.GetHolidayDetails(CrmHolidaydto)
            If _dtHoliday.Rows.Count > 0 Then
                _genFun.RunScript(Me, "ShowError('Warning','Date Already Exist');", False)
                Exit Sub
            End If
        End If

        ' Parses the text as day-first dd/MM/yyyy. The result replaces the raw string assigned to
        ' HOD_DATE above.
        _genFun.ConvertToDate(txtdate.Value, _HodDate, "dd/MM/yyyy")
        CrmHolidaydto.HOD_DATE = _HodDate

        CrmHolidaydto.HOC_MHCODE = ddlhospital.SelectedValue
        CrmHolidaydto.HOC_DESC = txtHolidayDesc.Value
        CrmHolidaydto.US_CODE = Session("UserCode")
        ' The DTO flag mirrors the form mode: 0 when adding and 1 when editing, while the delete
        ' handler sends 2.
        If hdflag.Value = 0 Then
            CrmHolidaydto.flag = 0
        End If

        If hdflag.Value = 1 Then
            CrmHolidaydto.flag = 1
        End If
        ' On success, the filter switches to the saved clinic so the refreshed list includes the
        ' entry. The fields are cleared, the mode returns to add and the popup closes.
        If _holidaybll.SaveHoliday(CrmHolidaydto) Then
            ddlClinic.SelectedValue = ddlhospital.SelectedValue
            txtdate.Value = " "
            txtHolidayDesc.Value = " "
            hdflag.Value = 0
            _genFun.RunScript(Me, "   $('#ContentPlaceHolder1_AddHolidayDiv').hide();", True)
            _genFun.RunScript(Me, "   $('#ContentPlaceHolder1_divBackground').hide();", True)
            _genFun.RunScript(Me, "ShowError('Info','Data Saved Successfully');", False)
        Else
            _genFun.RunScript(Me, "ShowError('Error','Error on Saving');", True)
        End If

        ' The list is rebuilt whether or not the save succeeded.
        FillHolidayRepeater()
    End Sub
    ''' <summary>
    ''' Deletes the holiday named by the hidden date and clinic fields by calling SaveHoliday with
    ''' flag 2.
    ''' </summary>
    Protected Sub BTdelete_ServerClick(ByVal sender As Object, ByVal e As EventArgs) Handles BTdelete.ServerClick
        Dim CrmHolidaydto As New CrmHolidayDto
        CrmHolidaydto.US_CODE = Session("UserCode")

        CrmHolidaydto.HOD_DATE = hdnhocdatemode.Value
        CrmHolidaydto.HOC_MHCODE = hdhocdescmode.Value
        CrmHolidaydto.flag = 2
        ' This message is registered before SaveHoliday runs, so it is sent whatever the outcome.
        _genFun.RunScript(Me, "ShowError('Info','Deleted');", False)

        If _holidaybll.SaveHoliday(CrmHolidaydto) Then
            _genFun.RunScript(Me, "ShowError('Info','Data Deleted Successfully');", False)
        Else
            _genFun.RunScript(Me, "ShowError('Error','Error on Deleting');", True)
        End If

        FillHolidayRepeater()
    End Sub

    ''' <summary>
    ''' Changing the year rebuilds the list for the new filter.
    ''' </summary>
    Protected Sub ddlyear_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ddlyear.SelectedIndexChanged
        FillHolidayRepeater()

    End Sub
    ''' <summary>
    ''' Changing the clinic rebuilds the list for the new filter.
    ''' </summary>
    Protected Sub ddlClinic_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ddlClinic.SelectedIndexChanged
        FillHolidayRepeater()

    End Sub


End Class
