''' <summary>
''' Drives the Transaction Lock page through the site that "./run.sh test" starts, as a browser
''' does: signed in through the sign-in stand-in, against the PostgreSQL database. Each test takes
''' a hospital code of its own, so that no other test's locks show.
''' </summary>
Public Class LockPageTests
    ''' <summary>
    ''' Base address of the running site. Paths beginning with a slash are appended to it, so it
    ''' must not end in one.
    ''' </summary>
    Private Shared ReadOnly SiteUrl As String = Environment.GetEnvironmentVariable("SITE_URL")
    ''' <summary>
    ''' Folder of the deployed site, used to read its Web.config and its error log.
    ''' </summary>
    Private Shared ReadOnly SiteDir As String = Environment.GetEnvironmentVariable("SITE_DIR")
    ''' <summary>
    ''' Takes the connection string of the first add element under connectionStrings in the site's
    ''' Web.config, so the tests write to the database the page reads.
    ''' </summary>
    Private Shared ReadOnly LockDb As String = XDocument.Load(Path.Combine(SiteDir, "Web.config")).<configuration>.<connectionStrings>.<add>.@connectionString

    ''' <summary>
    ''' A code such as "T3f9a0c12": "T" followed by the first 8 hex digits of a new GUID. The
    ''' ho_code filter in FetchLocks then keeps each test's rows apart from the rows of other tests
    ''' and runs.
    ''' </summary>
    Private Shared Function NewHospital() As String
        Return "T" & Guid.NewGuid().ToString("N").Substring(0, 8)
    End Function

    Private Shared Function Sql(ByVal text As String, ByVal ParamArray values() As Object) As Object
        Using con As New NpgsqlConnection(LockDb)
            con.Open()
            Using cmd As New NpgsqlCommand(text, con)
                For i As Integer = 0 To values.Length - 1
                    cmd.Parameters.AddWithValue("p" & i, values(i))
                Next
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function

    ''' <summary>A lock held by the database session with the process id orasid; returns its serial number.</summary>
    Private Shared Function AddLock(ByVal lockType As Integer, ByVal hoCode As String, ByVal machine As String, Optional ByVal orasid As Integer = 0) As String
        ' The fixed values (serial 7, do_code D1, screen BILLSCREEN, web session W1) are what
        ' Release later reads back from the rendered row, so a release posts exactly what
        ' ReleaseLock matches on. orasid defaults to 0.
        Return Sql("INSERT INTO trans_lock (lock_type, ho_code, opc_machine, opn_orasid, opn_oraserial, do_code, trc_screen, trc_websessionid) " &
                   "VALUES (@p0, @p1, @p2, @p3, 7, 'D1', 'BILLSCREEN', 'W1') RETURNING vsc_slnouniq", lockType, hoCode, machine, orasid).ToString()
    End Function

    ''' <summary>One browser: its cookies, and the page's hidden state between postbacks.</summary>
    Private Class Browser
        ''' <summary>
        ''' The cookie container keeps the session cookie, so a sign-in done by Open holds for the
        ''' later postbacks of the same Browser.
        ''' </summary>
        Private ReadOnly client As New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer()})
        ''' <summary>
        ''' Holds the hidden fields whose names start with "__", such as view state. They are read
        ''' from the full page, refreshed from each async reply, and sent back with every post.
        ''' </summary>
        Private ReadOnly state As New Dictionary(Of String, String)
        Private pageUrl As String
        ''' <summary>
        ''' The address the last Open ended on after redirects were followed. It tells the sign-in
        ''' page apart from the lock page.
        ''' </summary>
        Public LastUri As Uri

        ''' <summary>Opens a module's page; where the site asks for a sign-in, signs in with hoCode.</summary>
        Public Function Open(ByVal moduleName As String, Optional ByVal hoCode As String = Nothing) As String
            pageUrl = SiteUrl & "/OP/OPSysatroSessionLock.aspx?Module=" & moduleName
            Dim response As HttpResponseMessage = client.GetAsync(pageUrl).Result
            ' A GET without a session is redirected to /Login.aspx with a ReturnUrl. Posting
            ' HoCode to that same address makes the sign-in store it and redirect back, and
            ' HttpClient follows that to the lock page.
            If hoCode IsNot Nothing AndAlso response.RequestMessage.RequestUri.AbsolutePath = "/Login.aspx" Then
                response = client.PostAsync(response.RequestMessage.RequestUri, New FormUrlEncodedContent(New Dictionary(Of String, String) From {{"HoCode", hoCode}})).Result
            End If
            LastUri = response.RequestMessage.RequestUri
            Dim html As String = response.Content.ReadAsStringAsync().Result
            ' Matches only hidden inputs rendered with type, name, id and value in that order, and
            ' with name equal to id.
            For Each m As Match In Regex.Matches(html, "<input type=""hidden"" name=""(__\w+)"" id=""\1"" value=""([^""]*)""")
                state(m.Groups(1).Value) = m.Groups(2).Value
            Next
            Return html
        End Function

        ''' <summary>Picks a lock type, as the select's change does: an async postback of GetLockBtn.</summary>
        Public Function ListType(ByVal lockType As Integer) As String
            ' Posts no extra fields: the server reads only SessionSelect and runs
            ' GetLockBtn_Click.
            Return Post("GetLockBtn", lockType, New Dictionary(Of String, String))
        End Function

        ''' <summary>A row's Release button: the row's hidden values go into the server's fields, then KillBtn.</summary>
        Public Function Release(ByVal lockType As Integer, ByVal rowHtml As String) As String
            Dim fields As New Dictionary(Of String, String)
            ' Each pair maps a hidden field id in the rendered row to the page-level hidden field
            ' that KillSession reads. For example, the row's orasidHiddenRpt value goes into
            ' orasidHidden.
            For Each pair As String() In {({"vscHidden", "vscslnohidden"}), ({"orasidHiddenRpt", "orasidHidden"}), ({"oraSerialHiddenRpt", "oraSerialHidden"}),
                                          ({"docodeHiddenRpt", "docodeHidden"}), ({"tscrnHiddenRpt", "tscrnHidden"}), ({"tscwebsessidHiddenRpt", "tscwebsessionid"})}
                ' The row may render the id before or after a single-quoted value. Only one
                ' alternative matches, so "$1$2" yields that group's text while the other is
                ' empty.
                fields(pair(1)) = Regex.Match(rowHtml, "id=""" & pair(0) & """ value='([^']*)'|value='([^']*)' id=""" & pair(0) & """").Result("$1$2")
            Next
            Return Post("KillBtn", lockType, fields)
        End Function

        Private Function Post(ByVal button As String, ByVal lockType As Integer, ByVal fields As Dictionary(Of String, String)) As String
            ' Starts from a copy of the saved state, so fields posted once never carry into the
            ' next post.
            Dim form As New Dictionary(Of String, String)(state)
            For Each pair As KeyValuePair(Of String, String) In fields
                form(pair.Key) = pair.Value
            Next
            ' These fields make an UpdatePanel async postback. ScriptManager1 names panel updpnl2
            ' and the button, __ASYNCPOST and the X-MicrosoftAjax header ask for a delta reply,
            ' and the button's own form entry makes the page raise its Click.
            form("ScriptManager1") = "updpnl2|" & button
            form("__EVENTTARGET") = ""
            form("__EVENTARGUMENT") = ""
            form("__ASYNCPOST") = "true"
            form("SessionSelect") = lockType.ToString()
            form(button) = ""
            Dim request As New HttpRequestMessage(HttpMethod.Post, pageUrl) With {.Content = New FormUrlEncodedContent(form)}
            request.Headers.Add("X-MicrosoftAjax", "Delta=true")
            Dim delta As String = client.SendAsync(request).Result.Content.ReadAsStringAsync().Result
            ' A delta reply carries new view state as |hiddenField|name|value| records. Saving
            ' them keeps the next post acceptable to the page.
            For Each m As Match In Regex.Matches(delta, "\|hiddenField\|(__\w+)\|([^|]*)\|")
                state(m.Groups(1).Value) = m.Groups(2).Value
            Next
            Return delta
        End Function
    End Class

    ''' <summary>The rendered row of the lock on machine, from its first cell to the row's end.</summary>
    Private Shared Function RowOf(ByVal html As String, ByVal machine As String) As String
        ' Returns the text from the last <tr> before machine's text up to the next </tr>, across
        ' lines. machine goes into the pattern unescaped, so the names used hold only letters,
        ' digits and hyphens.
        Return Regex.Match(html, "<tr>(?:(?!<tr>).)*?" & machine & ".*?</tr>", RegexOptions.Singleline).Value
    End Function

    <Fact>
    Public Sub OpeningWithoutSessionGoesToSignInAndBackToTheHospitalsLocks()
        Dim ho As String = NewHospital()
        AddLock(1, ho, "SIGNIN-" & ho)
        Dim browser As New Browser()

        ' A fresh Browser has no session, so the page redirects to sign-in. ReturnUrl carries the
        ' page address, encoded with lowercase hex as HttpUtility.UrlEncode writes it.
        Dim signInForm As String = browser.Open("OP")
        Assert.Equal("/Login.aspx", browser.LastUri.AbsolutePath)
        Assert.Contains("ReturnUrl=%2fOP%2fOPSysatroSessionLock.aspx%3fModule%3dOP", browser.LastUri.Query)
        Assert.DoesNotContain("SIGNIN-", signInForm)

        ' This second Open is redirected again, signs in with ho, and is sent back to the OP page,
        ' which now lists ho's type 1 lock.
        Dim page As String = browser.Open("OP", ho)
        Assert.Equal("/OP/OPSysatroSessionLock.aspx", browser.LastUri.AbsolutePath)
        Assert.Contains("SIGNIN-" & ho, page)
    End Sub

    <Fact>
    Public Sub EachModuleOpensWholeOnItsFirstLockType()
        Dim ho As String = NewHospital()
        ' Each module's first-request set-up binds its preselected type: OP 1, BL 5, IP 7, PB 12.
        For Each entry As KeyValuePair(Of String, Integer) In New Dictionary(Of String, Integer) From {{"OP", 1}, {"BL", 5}, {"IP", 7}, {"PB", 12}}
            AddLock(entry.Value, ho, "FIRST-" & entry.Key)
            Dim page As String = New Browser().Open(entry.Key, ho)

            Assert.Contains("FIRST-" & entry.Key, page)
            Assert.Contains("document.getElementById('KillBtn').click();", page)
            Assert.Contains("document.getElementById('GetLockBtn').click();", page)
            Dim heading As String = Regex.Match(page, "<thead>.*?</thead>", RegexOptions.Singleline).Value
            ' The lock row must have as many td cells as the heading has th columns, and div tags
            ' must balance, so each module renders a whole table.
            Assert.Equal(Regex.Matches(RowOf(page, "FIRST-" & entry.Key), "<td").Count, Regex.Matches(heading, "<th ").Count)
            Assert.Equal(Regex.Matches(page, "<div").Count, Regex.Matches(page, "</div>").Count)
        Next
    End Sub

    <Fact>
    Public Sub ChosenLockTypeListsOnlyItsOwnHospitalsLocksButCashCloseListsAll()
        Dim ho As String = NewHospital(), other As String = NewHospital()
        AddLock(2, ho, "EDIT-" & ho)
        AddLock(3, ho, "REFUND-" & ho)
        AddLock(2, other, "EDIT-" & other)
        ' The other hospital's type 4 lock should still list for ho, since cash close locks skip
        ' the hospital filter.
        AddLock(4, other, "CLOSE-" & other)
        Dim browser As New Browser()
        browser.Open("OP", ho)

        ' Type 2 must show only ho's type 2 lock: neither ho's type 3 lock nor the other
        ' hospital's type 2 lock.
        Dim edits As String = browser.ListType(2)
        Assert.Contains("EDIT-" & ho, edits)
        Assert.DoesNotContain("REFUND-" & ho, edits)
        Assert.DoesNotContain("EDIT-" & other, edits)
        Assert.Contains("|ScriptContentNoTags|setPageNation()|", edits)

        Dim refunds As String = browser.ListType(3)
        Assert.Contains("REFUND-" & ho, refunds)
        Assert.DoesNotContain("EDIT-" & ho, refunds)

        Assert.Contains("CLOSE-" & other, browser.ListType(4))
    End Sub

    <Fact>
    Public Sub ReleaseEndsTheHoldingSessionAndRemovesTheLock()
        Dim ho As String = NewHospital()
        ' Pooling=false gives holder a server process of its own. Its ProcessID is stored as the
        ' lock's opn_orasid, so releasing the lock terminates exactly this connection.
        Using holder As New NpgsqlConnection(LockDb & ";Pooling=false")
            holder.Open()
            Dim vsc As String = AddLock(8, ho, "HELD-" & ho, holder.ProcessID)
            Dim browser As New Browser()
            browser.Open("IP", ho)

            ' Lock type 8 is the second IP case, and the row to release is taken from this listed
            ' reply.
            Dim listed As String = browser.ListType(8)
            Dim released As String = browser.Release(8, RowOf(listed, "HELD-" & ho))

            Assert.Contains("|ScriptContentNoTags|ShowError('Info','Lock released');|", released)
            Assert.DoesNotContain("HELD-" & ho, released)
            Assert.Equal(0L, Sql("SELECT count(*) FROM trans_lock WHERE vsc_slnouniq = @p0", CLng(vsc)))
            ' The server ended holder's process, so any further command on holder fails.
            Assert.ThrowsAny(Of Exception)(Sub() Call New NpgsqlCommand("SELECT 1", holder).ExecuteScalar())
        End Using
    End Sub

    <Fact>
    Public Sub ReleasingALockThatIsAlreadyGoneAsksToTryAgain()
        Dim ho As String = NewHospital()
        Dim vsc As String = AddLock(1, ho, "GONE-" & ho)
        Dim browser As New Browser()
        Dim page As String = browser.Open("OP", ho)
        ' The row is deleted after the page rendered it, so the release finds no match and
        ' ReleaseLock returns False.
        Sql("DELETE FROM trans_lock WHERE vsc_slnouniq = @p0", CLng(vsc))

        Assert.Contains("|ScriptContentNoTags|ShowError('Warning','Please try again');|", browser.Release(1, RowOf(page, "GONE-" & ho)))
    End Sub

    <Fact>
    Public Sub DatabaseFailureDuringLoadIsLogged()
        Dim logFile As String = Path.Combine(SiteDir, "App_Data", "Log", "ErrorLog.txt")
        ' Counts the existing lines so that only entries written during this test are checked.
        ' Each entry is a single line because AddToLogFile flattens line breaks.
        Dim before As Integer = If(File.Exists(logFile), File.ReadAllLines(logFile).Length, 0)
        Dim browser As New Browser()
        ' Renaming the table makes the BL page's first fetch fail inside Page_Load's Try. Finally
        ' restores the name even if Open throws.
        Sql("ALTER TABLE trans_lock RENAME TO trans_lock_away")
        Try
            browser.Open("BL", NewHospital())
        Finally
            Sql("ALTER TABLE trans_lock_away RENAME TO trans_lock")
        End Try

        Dim added As String = String.Join(Environment.NewLine, File.ReadAllLines(logFile).Skip(before))
        ' The new entry holds the request's raw URL and the database error, which names the
        ' missing relation.
        Assert.Contains("Exception Path : /OP/OPSysatroSessionLock.aspx?Module=BL", added)
        Assert.Contains("trans_lock", added)
    End Sub
End Class
