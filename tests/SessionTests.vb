''' <summary>
''' Checks sign-in and the session guard through Browser. A known user lands on the holiday page
''' with their hospitals listed. A request without a session, or with an unknown code, stays on
''' Login.aspx. A user of one hospital sees both hospital lists disabled and holding only that
''' hospital.
''' </summary>
Public Class SessionTests
    <Fact>
    Public Sub SignedInUserSeesTheirHospitalsAndTheCurrentYear()
        Dim browser As Browser = Browser.SignIn("ADMIN")
        Assert.Equal("/CRMHoliday.aspx", browser.Address.AbsolutePath)
        Assert.Contains(">Central Hospital</option>", browser.Html)
        Assert.Contains(">North Clinic</option>", browser.Html)
        ' The year list selects the current year on first load.
        Assert.Contains("<option selected=""selected"" value=""" & Date.Now.Year & """>", browser.Html)
    End Sub

    <Fact>
    Public Sub RequestWithoutSessionGoesToSignInAndUnknownCodeIsRefused()
        Dim browser As New Browser()
        browser.Open("CRMHoliday.aspx")
        Assert.Equal("/Login.aspx", browser.Address.AbsolutePath)
        browser.Post("txtUserCode", "NOBODY", "btnSignIn", "Sign in")
        Assert.Equal("/Login.aspx", browser.Address.AbsolutePath)
        Assert.Contains("Unknown user code", browser.Html)
        ' A refused sign-in leaves no session, so the page still redirects.
        browser.Open("CRMHoliday.aspx")
        Assert.Equal("/Login.aspx", browser.Address.AbsolutePath)
    End Sub

    <Fact>
    Public Sub UserOfOneHospitalGetsBothListsLockedToIt()
        Dim browser As Browser = Browser.SignIn("CLERK")
        For Each list As String In {"ddlClinic", "ddlhospital"}
            ' The aspNetDisabled class marks a disabled list, and its option values must be H02
            ' alone.
            Dim html As String = Regex.Match(browser.Html, "id=""ContentPlaceHolder1_" & list & """ class=""aspNetDisabled [^>]*>(.*?)</select>", RegexOptions.Singleline).Groups(1).Value
            Assert.Equal({"H02"}, Regex.Matches(html, "value=""(\w+)""").Select(Function(m) m.Groups(1).Value))
        Next
    End Sub
End Class
