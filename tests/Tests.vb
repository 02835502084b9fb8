' Runs against the page as ./start test serves it, on a fresh database with a row "copy" holding admin's stored value.
Module Tests
    Const Url = "http://127.0.0.1:8080/upgrades/auth/forms.aspx"
    ''' <summary>
    ''' Check updates these counters, and Main's exit code depends on Failed.
    ''' </summary>
    Dim Passed, Failed As Integer

    Sub Check(Name As String, Ok As Boolean)
        ' On a single-line If, every statement after Else up to the end of the line belongs to the
        ' Else branch, so only failures are printed.
        If Ok Then Passed += 1 Else Failed += 1 : Console.WriteLine("FAIL " & Name)
    End Sub

    Function Logon(UserName As String, Password As String) As Net.Http.HttpResponseMessage
        ' Redirects stay off so the 302 to step2 reaches the logon check. The same client carries
        ' cookies from the GET to the POST.
        Dim Client As New Net.Http.HttpClient(New Net.Http.HttpClientHandler With {.AllowAutoRedirect = False})
        Dim Page = Client.GetStringAsync(Url).Result
        Dim Form As New Dictionary(Of String, String) From {{"__EVENTTARGET", "LogonButton"}, {"UserID", UserName}, {"Password", Password}}
        For Each Field In {"__VIEWSTATE", "__EVENTVALIDATION"}
            ' The POST must echo the hidden fields the page just issued; a field that is not found
            ' yields an empty string.
            Form(Field) = Text.RegularExpressions.Regex.Match(Page, "id=""" & Field & """ value=""([^""]*)").Groups(1).Value
        Next
        Return Client.PostAsync(Url, New Net.Http.FormUrlEncodedContent(Form)).Result
    End Function

    Function Refused(Response As Net.Http.HttpResponseMessage) As Boolean
        ' A refusal is a 200 page showing the red status text rather than a redirect.
        Return Response.StatusCode = 200 AndAlso Response.Content.ReadAsStringAsync().Result.Contains("color:Red;"">Status: Incorrect UserName or Password")
    End Function

    Function Main() As Integer
        Dim Page = New Net.Http.HttpClient().GetStringAsync(Url).Result
        Dim Form = Page.Substring(Page.IndexOf("<form"))
        Check("page", Page.Substring(0, Page.IndexOf("</head>")).Contains("<style>body{font-family:sans-serif}</style>") AndAlso {"name=""UserID""", "name=""Password""", "id=""LogonButton"""}.All(Function(Part) Form.Contains(Part)))

        ' A name padded with spaces and in mixed case is expected to log on as admin.
        Dim Response = Logon(" ADMin ", "secret")
        Check("logon", Response.StatusCode = 302 AndAlso Response.Headers.Location.ToString() = "/upgrades/step2.aspx")

        Check("wrong password", Refused(Logon("admin", "wrong")))
        Check("empty fields", Refused(Logon("", "")))

        ' Before holds the log length before this logon, or 0 when there is no log yet, so only
        ' new entries are searched.
        Dim Log = "src/App_Data/debug.log", Before = If(IO.File.Exists(Log), IO.File.ReadAllText(Log).Length, 0)
        Check("value stored for another user", Refused(Logon("copy", "secret")) AndAlso IO.File.ReadAllText(Log).Substring(Before).Contains("Stored value is not for UserAccounts|UserID|copy|Password|"))
        ' The delete succeeds only if the page released the database after the failed logon; a
        ' lock still held makes sqlite3 exit nonzero.
        Dim Sqlite = Diagnostics.Process.Start("sqlite3", {"src/App_Data/users.db", "DELETE FROM UserAccounts WHERE UserID='copy'"})
        Sqlite.WaitForExit()
        Check("database released after a failed logon", Sqlite.ExitCode = 0)

        Console.WriteLine(Passed & " passed, " & Failed & " failed")
        Return If(Failed = 0, 0, 1)
    End Function
End Module
