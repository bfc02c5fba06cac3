''' <summary>
''' End-to-end tests that drive the login page over HTTP against a running site, keeping cookies and
''' not following redirects, so Location headers can be asserted. Post replays the page's hidden
''' fields to fake a postback, and sent mail is checked by reading the pickup folder's files. Each
''' test instance has its own cookie jar.
''' </summary>
Public Class LoginPageTests
    Private Shared ReadOnly Url As String = If(Environment.GetEnvironmentVariable("SITE_URL"), "http://127.0.0.1:8080") & "/CydeTec/Login.aspx"
    Private ReadOnly cookies As New CookieContainer
    Private ReadOnly client As New HttpClient(New HttpClientHandler With {.CookieContainer = cookies, .AllowAutoRedirect = False})

    Private Function Open(Optional query As String = "") As HttpResponseMessage
        Return client.GetAsync(Url & query).Result
    End Function

    Private Function Post(page As String, ParamArray fields As String()) As HttpResponseMessage
        ' Collects the double-underscore hidden fields, such as __VIEWSTATE, from their rendered
        ' name, id, value order; the name and value pairs in fields then overwrite or add entries.
        Dim form = Regex.Matches(page, "name=""(__\w+)"" id=""\w+"" value=""([^""]*)").Cast(Of Match).ToDictionary(Function(m) m.Groups(1).Value, Function(m) m.Groups(2).Value)
        For i = 0 To fields.Length - 1 Step 2
            form(fields(i)) = fields(i + 1)
        Next
        Return client.PostAsync(Url, New FormUrlEncodedContent(form)).Result
    End Function

    Private Function Login(email As String, password As String) As HttpResponseMessage
        ' Image-button clicks post the x and y click coordinates, which is how the page knows
        ' btnLogin was pressed.
        Return Post(Text(Open()), "txtEmail", email, "txtPassword", password, "btnLogin.x", "1", "btnLogin.y", "1")
    End Function

    Private Function ForgotPassword(email As String) As String
        ' Setting __EVENTTARGET imitates the __doPostBack call that a LinkButton makes.
        Return Text(Post(Text(Open()), "txtEmail", email, "__EVENTTARGET", "lbtnForgotPassword"))
    End Function

    Private Shared Function Text(response As HttpResponseMessage) As String
        Return response.Content.ReadAsStringAsync().Result
    End Function

    Private Shared Function Mails(Optional address As String = "") As String()
        ' Each file holds one message; matching "To: " plus a prefix picks its recipient, and the
        ' empty default matches every mail.
        Return Directory.GetFiles("/tmp/cydetec-mail").Select(AddressOf File.ReadAllText).Where(Function(m) m.Contains("To: " & address)).ToArray()
    End Function

    Private Function SignedIn() As Boolean
        ' The forms-auth cookie is recognised only by its name ending in AUTH.
        Return cookies.GetCookies(New Uri(Url)).Cast(Of Cookie).Any(Function(c) c.Name.EndsWith("AUTH"))
    End Function

    <Fact>
    Public Sub ShowsTheForm()
        Dim page = Text(Open())
        Assert.Matches("<title>\s*CydeTec - Login\s*</title>", page)
        Assert.Matches("txtEmail"" placeholder=""Email""[\s\S]*txtPassword"" placeholder=""Password""", page)
        Assert.DoesNotContain("lblLoginError", page)
    End Sub

    <Fact>
    Public Sub TypSaysTheUserIsNotFound()
        Assert.Contains("unable to locate your information", Text(Open("?typ=1")))
    End Sub

    <Fact>
    Public Sub PhonesGoToTheMobilePage()
        client.DefaultRequestHeaders.Add("User-Agent", "Mozilla/5.0 (Linux; Android 14; Pixel 8) Mobile Safari/537.36")
        ' A phone user agent is redirected to the mobile page, while ?mobile=1 yields 200 with no
        ' redirect.
        Assert.EndsWith("/mobile/cydetec/login.aspx", Open().Headers.Location.ToString())
        Assert.Equal(HttpStatusCode.OK, Open("?mobile=1").StatusCode)
    End Sub

    <Fact>
    Public Sub AnErrorIsEmailed()
        Dim before = Mails("errors@")
        ' An empty page gives no hidden fields, so only the broken view state is posted; it fails
        ' to decode and triggers the error mail.
        Post("", "__VIEWSTATE", "broken")
        Assert.Matches("CydeTec/Login.aspx\s+System.FormatException", Assert.Single(Mails("errors@").Except(before)))
    End Sub

    <Fact>
    Public Sub KnownAccountGoesToTheDashboard()
        ' Spaces around the email and password are expected to be trimmed by the page.
        Assert.Equal("/CydeTec/User/Dashboard.aspx", Login(" user@example.com ", " Secret#1 ").Headers.Location.ToString())
        Assert.True(SignedIn())
    End Sub

    <Fact>
    Public Sub WrongPasswordOrUnknownEmailShowsTheError()
        Assert.Contains("password is incorrect", Text(Login("reset@example.com", "wrong")))
        Assert.Contains("password is incorrect", Text(Login("nobody@example.com", "Secret#1")))
        Assert.False(SignedIn())
    End Sub

    <Fact>
    Public Sub TooManyWrongPasswordsLockTheAccount()
        Assert.Contains("incorrect", Text(Login("locked@example.com", "wrong")))
        Assert.Contains("incorrect", Text(Login("locked@example.com", "wrong")))
        ' The third wrong password already reports the lock, and the right password then fails too
        ' while the account is locked.
        Assert.Contains("You have exceeded", Text(Login("locked@example.com", "wrong")))
        Assert.Contains("You have exceeded", Text(Login("locked@example.com", "Secret#2")))
        Assert.False(SignedIn())
    End Sub

    <Fact>
    Public Sub ForgotPasswordEmailsATicket()
        Dim before = Mails("reset@")
        Dim page = ForgotPassword("reset@example.com")
        Assert.Matches("Email Sent[\s\S]*sent to reset@example.com\.", page)
        Assert.Contains("/CydeTec/ResetPassword.aspx?ticket=", Assert.Single(Mails("reset@").Except(before)))
        ' Posting the popup's OK button hides the panel, so the message disappears.
        Assert.DoesNotContain("Email Sent", Text(Post(page, "msgBox$btnOK", "OK")))
    End Sub

    <Fact>
    Public Sub ForgotPasswordNeedsAValidEmail()
        Dim before = Mails().Length
        Assert.Contains("A valid email address is required.", ForgotPassword(""))
        Assert.Contains("A valid email address is required.", ForgotPassword("reset@example"))
        Assert.Equal(before, Mails().Length)
    End Sub

    <Fact>
    Public Sub ForgotPasswordOfAnUnknownEmailShowsNothing()
        Dim before = Mails().Length
        ' Neither a popup nor the error label appears, so an unknown address gets no feedback and
        ' no mail.
        Assert.DoesNotMatch("pnlPopup|lblLoginError", ForgotPassword("nobody@example.com"))
        Assert.Equal(before, Mails().Length)
    End Sub
End Class
