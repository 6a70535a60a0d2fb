''' <summary>
''' These tests drive the running site over HTTP and check text in the returned HTML, so the site
''' and its seeded data must be up at BASE_URL or at the local fallback address. Most tests sign in
''' as U1 through SignIn.ashx with a hospital code, and the sign-in redirects back to the lab print
''' preview page carrying the session cookie. They cover the normal-value print for two hospitals,
''' the lab result alert for each flag, an empty date range and an invalid date. A final test sends
''' no session and checks for the redirect to sign-in.
''' </summary>
Public Class PrintPreviewTests
    Private Shared ReadOnly BaseUrl As New Uri(If(Environment.GetEnvironmentVariable("BASE_URL"), "http://127.0.0.1:8080/"))
    Private Const Page As String = "/LabResult/LabResultPrintPreview.aspx"
    ''' <summary>
    ''' These test names must be absent from every alert page, whatever the flag.
    ''' </summary>
    Private Shared ReadOnly Hidden As String() = {"Glucose", "Calcium", "Hemoglobin"}

    ' Signs in through the sign-in page, which goes back to the print preview with the session cookie.
    Private Shared Function SignInAndOpen(ByVal HoCode As String, ByVal Query As String) As String
        ' Each call gets a new client and cookie container, so every test has its own session, and
        ' the cookie set during sign-in is sent when the client follows the redirect.
        Dim Client As New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer()}) With {.BaseAddress = BaseUrl}
        ' ReturnUrl is escaped so that the ? and & of the preview query stay inside that one
        ' parameter instead of splitting the sign-in query.
        Return Client.GetStringAsync("SignIn.ashx?UserCode=U1&HoCode=" & HoCode & "&ReturnUrl=" & Uri.EscapeDataString(Page & Query)).Result
    End Function

    <Fact>
    Public Sub NormalValuePrint_ShowsUserHospitalAndAssessmentHeader()
        Dim Html As String = SignInAndOpen("H1", "?ResultType=NORMAL")
        Assert.Contains("Normal Value Result Entry", Html)
        Assert.Contains("Anna Kumar", Html)
        Assert.Contains("City General Hospital", Html)
        Assert.Contains("Current Approximate Amount", Html)
    End Sub

    <Fact>
    Public Sub NormalValuePrint_HospitalWithoutLIAssessment_ShowsNoTable()
        Dim Html As String = SignInAndOpen("H2", "?ResultType=NORMAL")
        Assert.Contains("Lakeside Clinic", Html)
        Assert.DoesNotContain("Current Approximate Amount", Html)
    End Sub

    ''' <summary>
    ''' Each row gives a flag, its exact page heading (some with two spaces), a test expected to
    ''' show and one expected to be absent. For example, flag 0 shows Potassium but not Sodium, so
    ''' the data must hold Potassium as a panic row and Sodium as an abnormal one.
    ''' </summary>
    <Theory>
    <InlineData("0", "Panic  Results", "Potassium", "Sodium")>
    <InlineData("1", "Abnormal Results", "Sodium", "Potassium")>
    <InlineData("2", "Abnormal/Panic  Results", "Potassium", "Glucose")>
    Public Sub LabResultAlert_ShowsJustTheRowsOfTheFlag(ByVal Flag As String, ByVal Heading As String, ByVal Shown As String, ByVal Absent As String)
        Dim Html As String = SignInAndOpen("H1", "?ResultType=LABRESULTALERT&flag=" & Flag & "&fdate=01/12/2026&todate=31/12/2026")
        Assert.Contains(Heading, Html)
        Assert.Contains(Shown, Html)
        Assert.DoesNotContain(Absent, Html)
        For Each Test As String In Hidden
            Assert.DoesNotContain(Test, Html)
        Next
        ' The Status column header must appear for flag 2 and only then.
        Assert.Equal(Flag = "2", Html.Contains("<b>Status</b>"))
        If Flag = "2" Then
            Assert.Contains("Sodium", Html)
            ' The ampersand appears encoded because the page writes the procedure name
            ' HTML-encoded.
            Assert.Contains("Urea &amp; Electrolytes", Html)
            ' The (.|\n)* parts let the match run across lines, requiring the Potassium panic row
            ' to come before the Sodium abnormal row in the page.
            Assert.Matches("Potassium(.|\n)*Panic(.|\n)*Sodium(.|\n)*Abnormal", Html)
        End If
        Assert.Contains("From 01/12/2026 To 31/12/2026", Html)
        ' The expected date is today in dd-MMM-yyyy with an upper-cased month abbreviation,
        ' formatted with the invariant culture to match the page.
        Assert.Contains("Printed by Anna Kumar on " & DateTime.Now.ToString("dd-MMM-yyyy", Globalization.CultureInfo.InvariantCulture).ToUpperInvariant(), Html)
    End Sub

    <Fact>
    Public Sub LabResultAlert_RangeWithoutResults_SaysNoDataFound()
        ' The January range holds no alert rows for this hospital.
        Assert.Contains("NO DATA FOUND", SignInAndOpen("H1", "?ResultType=LABRESULTALERT&flag=2&fdate=01/01/2026&todate=31/01/2026"))
    End Sub

    <Fact>
    Public Sub LabResultAlert_InvalidDate_GivesPrintFailed()
        ' The 31st of February does not exist, so the date cannot be parsed and the page reports
        ' that printing failed.
        Assert.Contains("ShowError('Error','Print failed ')", SignInAndOpen("H1", "?ResultType=LABRESULTALERT&flag=2&fdate=31/02/2026&todate=31/12/2026"))
    End Sub

    <Fact>
    Public Sub NoSession_SendsTheBrowserToSignIn()
        ' Redirects are not followed, so the 302 itself can be inspected, and with no cookie
        ' container there is no session.
        Dim Client As New HttpClient(New HttpClientHandler With {.AllowAutoRedirect = False}) With {.BaseAddress = BaseUrl}
        ' Dropping the leading slash makes the path resolve under BaseUrl's path rather than at
        ' the host root.
        Dim Response As HttpResponseMessage = Client.GetAsync(Page.Substring(1) & "?ResultType=NORMAL").Result
        Assert.Equal(HttpStatusCode.Found, Response.StatusCode)
        ' The comparison ignores case because HttpUtility.UrlEncode writes lower-case hex escapes
        ' such as %2f, while Uri.EscapeDataString writes upper-case ones such as %2F.
        Assert.StartsWith("/SignIn.ashx?ReturnUrl=" & Uri.EscapeDataString(Page), Response.Headers.Location.OriginalString, StringComparison.OrdinalIgnoreCase)
    End Sub
End Class
