Public Class SessionTests
    <Fact>
    Public Sub SignedInUserSeesTheirHospitalsAndTheCurrentYear()
        Dim browser As Browser = Browser.SignIn("ADMIN")
        Assert.Equal("/CRMHoliday.aspx", browser.Address.AbsolutePath)
        Assert.Contains(">Central Hospital</option>", browser.Html)
        Assert.Contains(">North Clinic</option>", browser.Html)
        Assert.Contains("<option selected=""selected"" value=""" & Date.Now.Year & """>", browser.Html)
    End Sub
End Class
