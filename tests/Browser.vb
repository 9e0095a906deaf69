''' <summary>
''' What a browser does for the tests: keeps the session cookie and posts a page's form back with the
''' fields it shows, the way the page's buttons and lists post it, against the site that run.sh serves.
''' </summary>
Public Class Browser
    Public Const Field As String = "ctl00$ContentPlaceHolder1$"
    Private ReadOnly _client As New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer()}) With {
        .BaseAddress = New Uri("http://127.0.0.1:8080/")}
    Public Property Address As Uri
    Public Property Html As String

    Public Shared Function SignIn(ByVal userCode As String) As Browser
        Dim browser As New Browser()
        browser.Open("Login.aspx")
        browser.Post("txtUserCode", userCode, "btnSignIn", "Sign in")
        Return browser
    End Function

    Public Function Open(ByVal path As String) As String
        Return Keep(_client.GetAsync(path).Result)
    End Function

    ''' <summary>Posts the form of the page last shown, with the given name, value pairs put over its fields.</summary>
    Public Function Post(ByVal ParamArray changes() As String) As String
        Dim fields As New Dictionary(Of String, String)
        For Each input As Match In Regex.Matches(Html, "<input [^>]*>")
            Dim name As String = Attribute(input.Value, "name")
            If name <> "" AndAlso Not Regex.IsMatch(input.Value, "type=""(submit|button|image)""") Then
                fields(name) = Attribute(input.Value, "value")
            End If
        Next
        For Each list As Match In Regex.Matches(Html, "<select name=""([^""]*)""[^>]*>(.*?)</select>", RegexOptions.Singleline)
            Dim options As MatchCollection = Regex.Matches(list.Groups(2).Value, "<option (selected=""selected"" )?value=""([^""]*)""")
            Dim chosen As Match = If(options.FirstOrDefault(Function(o) o.Groups(1).Success), options(0))
            fields(list.Groups(1).Value) = WebUtility.HtmlDecode(chosen.Groups(2).Value)
        Next
        For Each area As Match In Regex.Matches(Html, "<textarea name=""([^""]*)""[^>]*>\r?\n?(.*?)</textarea>", RegexOptions.Singleline)
            fields(area.Groups(1).Value) = WebUtility.HtmlDecode(area.Groups(2).Value)
        Next
        For i As Integer = 0 To changes.Length - 1 Step 2
            fields(changes(i)) = changes(i + 1)
        Next
        Return Keep(_client.PostAsync(Address, New FormUrlEncodedContent(fields)).Result)
    End Function

    ''' <summary>The text of the holiday list as the page last showed it, tags left out.</summary>
    Public Function Holidays() As String
        Dim list As String = Regex.Match(Html, "CRMHolidayDtls"" [^>]*>(.*?)<div id=""ContentPlaceHolder1_divBackground""", RegexOptions.Singleline).Groups(1).Value
        Return Regex.Replace(WebUtility.HtmlDecode(Regex.Replace(list, "<[^>]*>", " ")), "\s+", " ").Trim()
    End Function

    Private Function Keep(ByVal response As HttpResponseMessage) As String
        response.EnsureSuccessStatusCode()
        Address = response.RequestMessage.RequestUri
        Html = response.Content.ReadAsStringAsync().Result
        Return Html
    End Function

    Private Shared Function Attribute(ByVal tag As String, ByVal name As String) As String
        Return WebUtility.HtmlDecode(Regex.Match(tag, " " & name & "=""([^""]*)""").Groups(1).Value)
    End Function
End Class
