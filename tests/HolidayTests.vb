''' <summary>
''' Drives the holiday page through Browser as a signed-in user and checks the list text and the
''' ShowError scripts the page writes back. The tests cover listing by hospital and year, adding,
''' refusing an empty or repeated date, editing and deleting. Each test signs in anew and uses its
''' own dates, so rows that other tests add to the shared database don't change its checks. Add and
''' RowButton build the postbacks that the form's save button and a row's buttons send.
''' </summary>
Public Class HolidayTests
    ''' <summary>
    ''' Dates are built on the current year, which the year list selects when the page first loads.
    ''' </summary>
    Private Shared ReadOnly Year As Integer = Date.Now.Year

    ''' <summary>Fills the form as the add button leaves it (flag 0) and saves it.</summary>
    Private Shared Function Add(ByVal browser As Browser, ByVal hospital As String, ByVal day As String, ByVal description As String) As String
        ' Dates are typed day first; the button's value " Save " is what marks btnSave as the
        ' control that submitted the form.
        Return browser.Post(Browser.Field & "hdflag", "0", Browser.Field & "ddlhospital", hospital, Browser.Field & "txtdate", day,
                            Browser.Field & "txtHolidayDesc", description, Browser.Field & "btnSave", " Save ")
    End Function

    Private Shared Function RowButton(ByVal browser As Browser, ByVal button As String, ByVal day As String) As String
        ' A row button posts through __EVENTTARGET, with the row's date in hdnhocdatemode and the
        ' hospital fixed to H01, so only H01 rows can be targeted.
        Return browser.Post("__EVENTTARGET", Browser.Field & button, Browser.Field & "hdnhocdatemode", day, Browser.Field & "hdhocdescmode", "H01")
    End Function

    <Fact>
    Public Sub HolidayIsListedUnderItsHospitalAndYearOnly()
        Dim browser As Browser = Browser.SignIn("ADMIN")
        ' "+" binds before "&", so Year + 1 is added first and the date ends in the next year's
        ' digits rather than Year followed by 1.
        Add(browser, "H02", "05/05/" & Year + 1, "Labour Day")
        ' Naming the list as __EVENTTARGET does what its automatic postback on change does.
        browser.Post("__EVENTTARGET", Browser.Field & "ddlyear", Browser.Field & "ddlyear", Year + 1)
        Assert.Equal("Sl# Date Holiday USER 1 05/05/" & Year + 1 & " Labour Day Administrator", browser.Holidays())
        ' H01 has no holiday that year, so the list is empty and the page also warns by script.
        browser.Post("__EVENTTARGET", Browser.Field & "ddlClinic", Browser.Field & "ddlClinic", "H01")
        Assert.Equal("No Data Found", browser.Holidays())
        Assert.Contains("ShowError('Warning','No Data Found')", browser.Html)
        browser.Post("__EVENTTARGET", Browser.Field & "ddlClinic", Browser.Field & "ddlClinic", "H02")
        ' Back on H02, the year after shows nothing, so the list is filtered by year as well as by
        ' hospital.
        browser.Post("__EVENTTARGET", Browser.Field & "ddlyear", Browser.Field & "ddlyear", Year + 2)
        Assert.Equal("No Data Found", browser.Holidays())
    End Sub

    <Fact>
    Public Sub NewDateIsSavedOnceAndAnEmptyDateIsRefused()
        Dim browser As Browser = Browser.SignIn("ADMIN")
        Add(browser, "H02", "14/02/" & Year, "Founders Day")
        Assert.Contains("ShowError('Info','Data Saved Successfully')", browser.Html)
        Dim listed As String = browser.Holidays()
        Assert.Contains("14/02/" & Year & " Founders Day Administrator", listed)
        ' An empty date is refused before anything is saved.
        Add(browser, "H02", "", "No date")
        Assert.Contains("ShowError('Warning','Please Select Date')", browser.Html)
        ' The same date for the same hospital is refused as a duplicate.
        Add(browser, "H02", "14/02/" & Year, "Again")
        Assert.Contains("ShowError('Warning','Date Already Exist')", browser.Html)
        browser.Post("__EVENTTARGET", Browser.Field & "ddlyear", Browser.Field & "ddlyear", Year)
        ' The reloaded year must match the earlier list, so neither refused post added a row.
        Assert.Equal(listed, browser.Holidays())
    End Sub

    <Fact>
    Public Sub EditLoadsTheRowAndSavesANewDescriptionUnderTheSameDate()
        Dim browser As Browser = Browser.SignIn("ADMIN")
        Add(browser, "H01", "10/03/" & Year, "Spring")
        RowButton(browser, "BTedit", "10/03/" & Year)
        ' Edit fills the date and description from the row and sets hdflag to 1, so the next save
        ' updates instead of inserting.
        Assert.Matches("id=""ContentPlaceHolder1_txtdate""[^>]* value=""10/03/" & Year & """", browser.Html)
        Assert.Matches("id=""ContentPlaceHolder1_txtHolidayDesc""[^>]*>\s*Spring</textarea>", browser.Html)
        Assert.Matches("id=""ContentPlaceHolder1_hdflag"" type=""hidden"" value=""1""", browser.Html)
        ' Only the description changes; the date and flag come from the fields that edit left in
        ' the form.
        browser.Post(Browser.Field & "txtHolidayDesc", "Spring Day", Browser.Field & "btnSave", " Save ")
        Assert.Contains("10/03/" & Year & " Spring Day Administrator", browser.Holidays())
        ' The old description must be gone, not listed beside the new one.
        Assert.DoesNotContain(" Spring Administrator", browser.Holidays())
    End Sub

    <Fact>
    Public Sub DeleteRemovesThatRowOnly()
        Dim browser As Browser = Browser.SignIn("ADMIN")
        Add(browser, "H01", "01/06/" & Year, "Keep me")
        Add(browser, "H01", "02/06/" & Year, "Remove me")
        ' Only the second date is posted, and the first row must stay.
        RowButton(browser, "BTdelete", "02/06/" & Year)
        Assert.Contains("ShowError('Info','Data Deleted Successfully')", browser.Html)
        Assert.Contains("01/06/" & Year & " Keep me", browser.Holidays())
        Assert.DoesNotContain("Remove me", browser.Holidays())
    End Sub
End Class
