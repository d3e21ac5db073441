Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions
Imports Npgsql
Imports Xunit

' The page's jobs, through the site as host/start serves it (nginx, fastcgi-mono-server4, PostgreSQL).
Public Class PatientBillDetailsTests
    ''' <summary>
    ''' Address where the site under test is served; every request below is relative to it.
    ''' </summary>
    Private Const Site As String = "http://127.0.0.1:8080"
    ''' <summary>
    ''' Invariant-culture pattern matching how the page shows bill times; a bill 10.5 hours after
    ''' midnight shows as 10:30:00 AM.
    ''' </summary>
    Private Const BillTime As String = "dd/MM/yyyy hh:mm:ss tt"
    ''' <summary>
    ''' Uses the same "CAS" connection string as the site, read from the web.config beside the test
    ''' binaries.
    ''' </summary>
    Private Shared ReadOnly ConnectionString As String =
        XDocument.Load(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "web.config"))...<add>.First(Function(a) a.@name = "CAS").@connectionString
    ''' <summary>
    ''' xUnit makes a new instance per test, so each test has its own patient number and sees only
    ''' its own bills.
    ''' </summary>
    Private ReadOnly patient As String = "T" & Guid.NewGuid().ToString("N").Substring(0, 12)

    Private Shared Function PageUrl(ByVal ptNo As String) As String
        Return "/OP/PatientBillDetails.aspx?PT_NO=" & ptNo
    End Function

    Private Shared Sub AddBill(ByVal ptNo As String, ByVal billed As Date, ByVal test As String)
        Using con As New NpgsqlConnection(ConnectionString)
            con.Open()
            Using cmd As New NpgsqlCommand("INSERT INTO testbill (pt_no, prddate, pdcdesc, prnqty, docname, mark) VALUES (@pt_no, @prddate, @pdcdesc, 1, 'Dr Test', 'Y')", con)
                cmd.Parameters.AddWithValue("pt_no", ptNo)
                cmd.Parameters.AddWithValue("prddate", billed)
                cmd.Parameters.AddWithValue("pdcdesc", test)
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Each client keeps its own cookies, which carry the sign-in session into later requests; with
    ''' redirects off, a test sees the 302 itself.
    ''' </summary>
    Private Shared Function NewClient(ByVal followRedirects As Boolean) As HttpClient
        Return New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer, .AllowAutoRedirect = followRedirects}) With {.BaseAddress = New Uri(Site)}
    End Function

    ' Signs in through the sign-in stand-in, which brings the user back to the page.
    Private Shared Function SignInAndOpen(ByVal client As HttpClient, ByVal url As String) As HttpResponseMessage
        Return client.GetAsync("/Login.aspx?UserID=tester&ReturnUrl=" & Uri.EscapeDataString(url)).Result
    End Function

    Private Shared Function Field(ByVal html As String, ByVal name As String) As String
        ' Reads the HTML-decoded value of the named input, expecting name to come before value in
        ' the tag; it yields an empty string when there is no match.
        Return WebUtility.HtmlDecode(Regex.Match(html, "name=""" & name & """[^>]*?value=""([^""]*)""").Groups(1).Value)
    End Function

    Private Shared Function Search(ByVal client As HttpClient, ByVal url As String, ByVal fromText As String, ByVal toText As String) As HttpResponseMessage
        ' The page is loaded first because a WebForms postback must send back the __VIEWSTATE and
        ' __EVENTVALIDATION it was rendered with.
        Dim html = SignInAndOpen(client, url).Content.ReadAsStringAsync().Result
        Dim form As New Dictionary(Of String, String) From {
            {"__VIEWSTATE", Field(html, "__VIEWSTATE")}, {"__EVENTVALIDATION", Field(html, "__EVENTVALIDATION")},
            {"txtfrom", fromText}, {"txtto", toText}, {"butsearch", "Search"}}
        Return client.PostAsync(url, New FormUrlEncodedContent(form)).Result
    End Function

    <Fact>
    Public Sub WithoutSessionRedirectsToSignInAndShowsNoBills()
        AddBill(patient, Date.Today.AddHours(9), "Hidden test")
        Dim response = NewClient(False).GetAsync(PageUrl(patient)).Result
        Assert.Equal(HttpStatusCode.Found, response.StatusCode)
        Assert.StartsWith("/Login.aspx?ReturnUrl=", response.Headers.Location.OriginalString)
        ' The 302 body must hold neither the bill nor the date form, so the page has to redirect
        ' before rendering any data.
        Dim body = response.Content.ReadAsStringAsync().Result
        Assert.DoesNotContain("Hidden test", body)
        Assert.DoesNotContain("txtfrom", body)
    End Sub

    <Fact>
    Public Sub ViewListsThePatientsBillsOfTheLast90Days()
        Dim recent = Date.Today.AddDays(-2).AddHours(10.5)
        AddBill(patient, recent, "Recent test")
        ' Ninety-one days ago at 23:00 is before the default From of today minus 90; the other
        ' patient's number differs only by a trailing X, which catches inexact matches.
        AddBill(patient, Date.Today.AddDays(-91).AddHours(23), "Old test")
        AddBill(patient & "X", Date.Today.AddHours(1), "Other patient's test")
        Dim response = SignInAndOpen(NewClient(True), PageUrl(patient))
        Dim html = response.Content.ReadAsStringAsync().Result
        Assert.Equal(HttpStatusCode.OK, response.StatusCode)
        Assert.Equal(Date.Today.AddDays(-90).ToString("dd/MM/yyyy", CultureInfo.InvariantCulture), Field(html, "txtfrom"))
        Assert.Equal(Date.Today.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture), Field(html, "txtto"))
        Assert.Contains(recent.ToString(BillTime, CultureInfo.InvariantCulture), html)
        Assert.Contains("Recent test", html)
        Assert.Contains("setPageNation();dateload();", html)
        Assert.DoesNotContain("Old test", html)
        Assert.DoesNotContain("Other patient's test", html)
    End Sub

    <Fact>
    Public Sub SearchListsTheNewRangeWithTheWholeToDay()
        ' Edge cases: 9:00 on 1 March is before From, midnight on 11 March is after To, and 15:00
        ' on 10 March shows only because the whole To day counts.
        AddBill(patient, New Date(2025, 3, 1, 9, 0, 0), "Before range")
        AddBill(patient, New Date(2025, 3, 2, 0, 0, 0), "On From day")
        AddBill(patient, New Date(2025, 3, 10, 15, 0, 0), "On To day")
        AddBill(patient, New Date(2025, 3, 11, 0, 0, 0), "After range")
        Dim html = Search(NewClient(True), PageUrl(patient), "02/03/2025", "10/03/2025").Content.ReadAsStringAsync().Result
        Assert.Contains("On From day", html)
        Assert.Contains("On To day", html)
        Assert.DoesNotContain("Before range", html)
        Assert.DoesNotContain("After range", html)
    End Sub

    <Fact>
    Public Sub EmptyFromOnSearchGivesNoErrorPage()
        AddBill(patient, New Date(2020, 1, 1, 8, 0, 0), "Early test")
        ' With From left empty, the search must still answer 200 and include a 2020 bill.
        Dim response = Search(NewClient(True), PageUrl(patient), "", "10/03/2025")
        Assert.Equal(HttpStatusCode.OK, response.StatusCode)
        Assert.Contains("Early test", response.Content.ReadAsStringAsync().Result)
    End Sub

    <Fact>
    Public Sub ErrorWhileLoadingDataIsLoggedAndThePageStillAnswers()
        ' PostgreSQL refuses a NUL character, so the patient number makes the query fail.
        Dim log = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "src", "App_Data", "ErrorLog.txt")
        ' %00 reaches the page as a NUL inside PT_NO.
        Dim response = SignInAndOpen(NewClient(True), PageUrl("%00" & patient))
        Assert.Equal(HttpStatusCode.OK, response.StatusCode)
        Assert.Contains("txtfrom", response.Content.ReadAsStringAsync().Result)
        ' The log path climbs four folders from the test output to src/App_Data, where
        ' AddToLogFile appends under the site root; the entry must name GetData and the failing
        ' request path.
        Assert.Matches("Method : GetData , Exception: .* Exception Path : " & Regex.Escape(PageUrl("%00" & patient)), File.ReadAllText(log))
    End Sub
End Class
