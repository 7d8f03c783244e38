Imports System.IO
Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

' Runs against the site that `bash site.sh test` starts: SITE_URL, PORTAL_URL (its PortalUrl setting), SITE_ROOT (its folder, with App_Data)
' and MAILDIR (the SMTP stand-in's).
Public Class ForgotPasswordPageTests

    ''' <summary>
    ''' Each field reads its environment variable once, when the class is first used; Path.Combine
    ''' throws if SITE_ROOT or MAILDIR is unset.
    ''' </summary>
    Private Shared ReadOnly SiteUrl As String = Environment.GetEnvironmentVariable("SITE_URL") & "/PP/Forgotpassword.aspx"
    Private Shared ReadOnly AppData As String = Path.Combine(Environment.GetEnvironmentVariable("SITE_ROOT"), "App_Data")
    ''' <summary>
    ''' MailsTo reads each file in this folder as one delivered message.
    ''' </summary>
    Private Shared ReadOnly MailDir As String = Path.Combine(Environment.GetEnvironmentVariable("MAILDIR"), "new")
    Private Const SentMessage As String = "Password reset link has been sent to your registered email id"

    ' One browser: keeps the cookies and the hidden fields of the last answer, and posts as the page's UpdatePanel does.
    Private Class Browser
        ''' <summary>
        ''' The cookie container keeps any cookies the site sets, so they carry over from Open to
        ''' later Reset posts.
        ''' </summary>
        Private ReadOnly Client As New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer()})
        Private Html As String

        Public Function Open() As String
            Html = Client.GetStringAsync(SiteUrl).Result
            Return Html
        End Function

        Private Function Hidden(name As String) As String
            ' Matches either the value attribute of a full page or the hiddenField entry of an
            ' UpdatePanel delta; RightToLeft takes the last occurrence, and a missing field gives
            ' "".
            Dim m As Match = Regex.Match(Html, "(?:id=""" & name & """ value=""|\|hiddenField\|" & name & "\|)([^""|]*)", RegexOptions.RightToLeft)
            Return If(m.Success, m.Groups(1).Value, "")
        End Function

        ' Clicks Reset Password with the address in the e-mail box; returns the message box's text when it is shown.
        Public Function Reset(email As String) As String
            ' A Reset without an earlier Open loads the page first, so there are hidden fields to
            ' send back.
            If Html Is Nothing Then Open()
            ' ScriptManager1 names the panel and the posting control; together with __ASYNCPOST
            ' and the X-MicrosoftAjax header, this asks for a partial answer rather than a full
            ' page.
            Dim form As New FormUrlEncodedContent(New Dictionary(Of String, String) From {
                {"ScriptManager1", "UpdatePanel1|btnreset"}, {"__EVENTTARGET", "btnreset"}, {"__EVENTARGUMENT", ""},
                {"__VIEWSTATE", Hidden("__VIEWSTATE")}, {"__EVENTVALIDATION", Hidden("__EVENTVALIDATION")},
                {"txtemail", email}, {"__ASYNCPOST", "true"}})
            Dim request As New HttpRequestMessage(HttpMethod.Post, SiteUrl) With {.Content = form}
            request.Headers.Add("X-MicrosoftAjax", "Delta=true")
            ' The delta answer replaces Html, so a second Reset on the same Browser posts the view
            ' state and event validation that this answer returned.
            Html = Client.SendAsync(request).Result.EnsureSuccessStatusCode().Content.ReadAsStringAsync().Result
            Assert.Contains("|updatePanel|UpdatePanel1|", Html) ' a partial-page answer, not a full reload
            ' Only a box rendered with display:block counts; its trimmed text is returned, and
            ' otherwise Nothing.
            Dim box As Match = Regex.Match(Html, "id=""divMessage""[^>]*style=""display:block;"">\s*([^<]*?)\s*</div>")
            Return If(box.Success, box.Groups(1).Value, Nothing)
        End Function
    End Class

    Private Shared Function Sql(text As String, ParamArray values As Object()) As Object
        Using con As New SqliteConnection("Data Source=" & Path.Combine(AppData, "Portal.db")), cmd As New SqliteCommand(text, con)
            For i As Integer = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            con.Open()
            Return cmd.ExecuteScalar()
        End Using
    End Function

    ' A hospital (unless none is wanted) and one user with a new address; returns that address.
    Private Shared Function NewUser(displayName As String, Optional hospital As String = "Test Hospital") As String
        ' A GUID in "N" form makes each address new, so mail left over from other runs never
        ' matches it.
        Dim email As String = Guid.NewGuid().ToString("N") & "@example.com"
        ' Clearing HOSPITAL first means the only hospital, if any, is the one this call inserts.
        Sql("DELETE FROM HOSPITAL")
        If hospital IsNot Nothing Then Sql("INSERT INTO HOSPITAL (HSC_NAME) VALUES (@p0)", hospital)
        ' The user is inserted without an activation ID, so a stored ID can only come from the
        ' page.
        Sql("INSERT INTO PORTALUSER (PUC_EMAIL, PUC_DISPLAYNAME) VALUES (@p0, @p1)", email, displayName)
        Return email
    End Function

    Private Shared Function MailsTo(email As String) As String()
        ' Before any mail arrives, the folder may not exist; that counts as no mail.
        If Not Directory.Exists(MailDir) Then Return New String() {}
        Return Directory.GetFiles(MailDir).Select(Function(f) File.ReadAllText(f)).Where(Function(m) m.Contains("To: " & email)).ToArray()
    End Function

    <Fact>
    Public Sub PageShowsTheEmailBoxAndResetPassword()
        ' The visible button calls ResetPass, which clicks the hidden btnreset; only the served
        ' HTML is checked, not script behaviour.
        Dim html As String = New Browser().Open()
        Assert.Contains("<input name=""txtemail"" id=""txtemail"" type=""text""", html)
        Assert.Contains("onclick=""ResetPass();""> Reset Password", html)
        Assert.Contains("id=""btnreset""", html)
        Assert.Matches("function ResetPass\(\) \{\s*document\.getElementById\('btnreset'\)\.click\(\);", html)
    End Sub

    <Fact>
    Public Sub KnownAddressGetsOneMailWithTheStoredResetLink()
        Dim email As String = NewUser("Ann Lee", "St. Mary Hospital")
        Assert.Equal(SentMessage, New Browser().Reset(email))
        Dim mails As String() = MailsTo(email)
        Assert.Single(mails)
        Assert.Contains("Dear Ann Lee", mails(0))
        Assert.Contains("St. Mary Hospital", mails(0))
        Dim link As String = Environment.GetEnvironmentVariable("PORTAL_URL") & "/pp/resetpassword.aspx?Id="
        ' Captures everything after "Id=" up to a quote, angle bracket or whitespace.
        Dim id As String = Regex.Match(mails(0), Regex.Escape(link) & "([^""<\s]+)").Groups(1).Value
        ' The ID sent in the mail must equal the value stored for that user.
        Assert.Equal(id, Sql("SELECT PUC_ACTIVATIONID FROM PORTALUSER WHERE PUC_EMAIL = @p0", email))
        Assert.DoesNotContain("|", id)
        Assert.True(Convert.FromBase64String(id).Length >= 32) ' IV and at least one block of cipher text
    End Sub

    <Fact>
    Public Sub UnknownAddressAndEmptyBoxGetTheirMessagesAndNoMail()
        NewUser("Ann Lee")
        Dim unknown As String = Guid.NewGuid().ToString("N") & "@example.com"
        Assert.Equal("There is No User in this Email ID", New Browser().Reset(unknown))
        ' Two spaces must count as an empty box.
        Assert.Equal("Please Enter Your Email ID", New Browser().Reset("  "))
        Assert.Empty(MailsTo(unknown))
    End Sub

    <Fact>
    Public Sub SentLinkAfterAnotherMessageShowsTheSentMessage()
        Dim email As String = NewUser("Ben Roy")
        Dim browser As New Browser()
        ' The first post leaves another message showing, and the second post on the same page must
        ' replace it.
        Assert.Equal("There is No User in this Email ID", browser.Reset("nobody@example.com"))
        Assert.Equal(SentMessage, browser.Reset(email))
    End Sub

    <Fact>
    Public Sub NoHospitalSendsNoMailAndLogsTheException()
        ' Passing Nothing inserts no hospital row, which leaves HOSPITAL empty.
        Dim email As String = NewUser("Cy Doe", Nothing)
        Dim log As String = Path.Combine(AppData, "ErrorLog.log")
        ' Only log text written after this length is searched, so older entries cannot satisfy the
        ' check.
        Dim before As Long = If(File.Exists(log), New FileInfo(log).Length, 0)
        Assert.Equal("Password reset link could not be sent, please try again later", New Browser().Reset(email))
        Assert.Empty(MailsTo(email))
        Assert.Contains("Exception", File.ReadAllText(log).Substring(CInt(before)))
        ' DBNull shows that no activation ID was stored when sending failed.
        Assert.IsType(Of DBNull)(Sql("SELECT PUC_ACTIVATIONID FROM PORTALUSER WHERE PUC_EMAIL = @p0", email))
    End Sub

End Class
