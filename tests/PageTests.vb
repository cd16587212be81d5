''' <summary>What the page does, over HTTP, against the site that ./run.sh test starts with TestData.sql loaded.</summary>
Public Class PageTests
    Private Shared ReadOnly Site As String = If(Environment.GetEnvironmentVariable("SITE_URL"), "http://127.0.0.1:8085/")
    Private Const PagePath As String = "EMR/LabResultTreeView.aspx"
    ''' <summary>
    ''' Redirects are not followed, so tests can see the 302 itself. The cookie container carries
    ''' the session cookie between requests. xUnit builds a new instance for each test, so each test
    ''' starts signed out.
    ''' </summary>
    Private ReadOnly Client As New HttpClient(New HttpClientHandler With {.AllowAutoRedirect = False, .CookieContainer = New CookieContainer()}) With {.BaseAddress = New Uri(Site)}
    ''' <summary>
    ''' Holds the page returned by the last Search postback, so the next Search posts from it. It is
    ''' Nothing until a test's first search.
    ''' </summary>
    Private LastPage As String

    Private Function Send(path As String, Optional form As Dictionary(Of String, String) = Nothing) As HttpResponseMessage
        If form Is Nothing Then Return Client.GetAsync(path).Result
        Return Client.PostAsync(path, New FormUrlEncodedContent(form)).Result
    End Function

    Private Function Text(path As String, Optional form As Dictionary(Of String, String) = Nothing) As String
        Return Send(path, form).Content.ReadAsStringAsync().Result
    End Function

    Private Sub SignIn()
        ' Posting the sign-in form fills the session. Only the session cookie matters here,
        ' because the redirect back is not followed.
        Send("SignIn.aspx?ReturnUrl=%2f" & PagePath, New Dictionary(Of String, String) From {{"UserCode", "U1"}, {"UserName", "Doctor"}, {"HoCode", "TH1"}})
    End Sub

    ''' <summary>Search (the BtnShow postback) at that address with these fields, from the page that the last search answered, else a new one.</summary>
    Private Function Search(path As String, ParamArray fields() As String) As String
        ' Chaining from the last answered page keeps view state and event validation consistent
        ' across postbacks.
        Dim page As String = If(LastPage, Text(path))
        Dim form As New Dictionary(Of String, String) From {{"__EVENTTARGET", "BtnShow"}, {"__EVENTARGUMENT", ""}}
        For Each name As String In {"__VIEWSTATE", "__EVENTVALIDATION"}
            ' Copies each hidden field's value out of the page HTML. A missing field is posted as
            ' an empty string.
            form(name) = Regex.Match(page, "id=""" & name & """ value=""([^""]*)""").Groups(1).Value
        Next
        ' fields holds name/value pairs, so a call needs an even count, or fields(i + 1) runs past
        ' the end.
        For i As Integer = 0 To fields.Length - 1 Step 2
            form(fields(i)) = fields(i + 1)
        Next
        LastPage = Text(path, form)
        Return LastPage
    End Function

    ''' <summary>The page method's chart XML for TEST1's Total Cholesterol between these dates.</summary>
    Private Function ChartXml(fromDate As String, toDate As String) As String
        Dim body As String = "{""paramData"":{""pt_no"":""TEST1"",""FromDate"":""" & fromDate & """,""ToDate"":""" & toDate & """,""PdCodesub"":""TPD1.1"",""Desc"":""Total Cholesterol""}}"
        ' Turns the escape sequences in the page method's JSON reply back into characters, so the
        ' XML pieces can be matched as written.
        Return Regex.Unescape(Client.PostAsync(PagePath & "/LabResultChart", New StringContent(body, Encoding.UTF8, "application/json")).Result.Content.ReadAsStringAsync().Result)
    End Function

    <Fact>
    Public Sub OpenPageSendsToSignInThenShowsTheSearchForm()
        Dim response As HttpResponseMessage = Send(PagePath)
        ' Without a session, the page answers 302 to the sign-in page and passes its own address
        ' as ReturnUrl.
        Assert.Equal(HttpStatusCode.Found, response.StatusCode)
        Assert.StartsWith("/SignIn.aspx?ReturnUrl=", response.Headers.Location.OriginalString)
        SignIn()
        Dim page As String = Text(PagePath)
        For Each id As String In {"txtPatientID", "chkDatewise", "TxtFromDate", "TxttoDate", "BtnShow", "btnPrint", "divTools", "divData"}
            Assert.Contains("id=""" & id & """", page)
        Next
        Assert.Contains("Patient ID", page)
        Assert.Contains("InitPage('" & Date.Today.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture) & "')", page)
    End Sub

    <Fact>
    Public Sub SearchShowsThePatientAllergiesAndResultTree()
        SignIn()
        ' The leading space and lower case in " test1" still find the patient, and the page shows
        ' TEST1.
        Dim page As String = Search(PagePath, "txtPatientID", " test1")
        For Each part As String In {">TEST1</div>", "John Smith", "Male/ 45Y 2M", "Contacts : 9876543210", "Star Health", "12 Main Road, Kochi, 682001", "Teacher",
                                    "src=""../Img\PatientPhoto\test1.jpg""", "id=""imgVIP""", "Allergies ( 3 Nos. )", "Amoxicillin (Amoxil 500)", "Food (Peanuts &amp; Cashews)",
                                    "LAB RESULTS", "Biochemistry", "Haematology", "data-pdcodesub='TPD1.2'", "Triglycerides", "PdCodeSub=TPD2.1",
                                    "RADIOLOGY RESULTS", "X-Ray", "data-scanpdcode='TPD3'", "RadiologyResults.aspx?PT_NO=TEST1&amp;PdCode=TPD3"}
            Assert.Contains(part, page)
        Next
        Assert.DoesNotContain("imgVVIP", page)
    End Sub

    <Fact>
    Public Sub SearchWarnsOfAMissingIdWrongDatesAndNoResults()
        SignIn()
        Assert.Contains("ShowError('Warning', 'Enter Patient ID')", Search(PagePath, "txtPatientID", " "))
        Assert.Contains("ShowError('Warning', 'From date cannot be greater than To date')", Search(PagePath, "txtPatientID", "TEST1", "chkDatewise", "on", "TxtFromDate", "02/03/2026", "TxttoDate", "01/03/2026"))
        ' This window keeps TPD2.1 and drops TPD1.1, whose results fall outside it.
        Dim dated As String = Search(PagePath, "txtPatientID", "TEST1", "chkDatewise", "on", "TxtFromDate", "01/02/2026", "TxttoDate", "28/02/2026")
        Assert.Contains("data-pdcodesub='TPD2.1'", dated)
        Assert.DoesNotContain("data-pdcodesub='TPD1.1'", dated)
        Dim unknown As String = Search(PagePath, "txtPatientID", "NOSUCH")
        Assert.DoesNotContain("John Smith", unknown)
        Assert.DoesNotContain("imgVIP", unknown)
        ' TEST2 has no results and only a no-known-allergy note, and the previous patient's photo
        ' must not carry over.
        Dim none As String = Search(PagePath, "txtPatientID", "TEST2")
        Assert.Contains("Results not found", none)
        Assert.Contains("No Known Allergies", none)
        Assert.DoesNotContain("test1.jpg", none)
    End Sub

    <Fact>
    Public Sub ChartDataHoldsOnlyThatTestsResultsAndRanges()
        ' Before sign-in, the page method returns no chart.
        Assert.DoesNotContain("<chart", ChartXml("", ""))
        SignIn()
        Dim chart As String = ChartXml("", "")
        ' The chart lists only TPD1.1 results, oldest first, with trend lines for the normal-range
        ' end and the upper panic limit only.
        For Each part As String In {"caption='Total Cholesterol'", "<category Label='10/01/2026 09:15 AM'/><category Label='05/03/2026 08:00 AM'/>",
                                    "<set value='180' /> <set value='240' />", "endValue='200' color='#ffa500' displayValue='NR'", "startValue='300'  color='#ff0000' displayvalue='  PR(Max)'"}
            Assert.Contains(part, chart)
        Next
        Assert.DoesNotContain("PR(Min)", chart)
        ' 150 is another sub-test's result, so it must not appear in this chart.
        Assert.DoesNotContain("'150'", chart)
        chart = ChartXml("01/03/2026", "31/03/2026")
        Assert.Contains("<set value='240' /> </dataset>", chart)
        Assert.DoesNotContain("'180'", chart)
    End Sub

    <Fact>
    Public Sub PortalLinkSignsInOnlyWithTheRightSessionAndPortalSettings()
        Dim link As String = PagePath & "?Page=LabResultView&Pt_No=TEST1&Fdate=&Tdate=&Session="
        ' The Session parameter is the hex HMAC of the patient number under the key the site
        ' checks against.
        Dim session As String = New GenFunction().GetHMACSHA256("TEST1", "HMAC_KEY_PLACEHOLDER", True)
        Dim page As String = Text(link & session & "&HoCode=TH1")
        Assert.Contains("$('#divTools').hide();", page)
        Assert.Contains("$(""#txtPatientID"").val('TEST1');", page)
        ' The same client now gets the page without a redirect, which shows the link signed the
        ' session in.
        Assert.Equal(HttpStatusCode.OK, Send(PagePath).StatusCode)
        Assert.Contains("John Smith", Search(link & session & "&HoCode=TH1"))
        ' Replacing the first character of the digest must fail authentication and hide the form.
        Dim wrong As String = Text(link & "0" & session.Substring(1) & "&HoCode=TH1")
        Assert.StartsWith("Authentication failed", wrong)
        Assert.Contains("$('form').hide();", wrong)
        ' A hospital code with no portal settings also hides the form and never reaches the
        ' signed-in view.
        Dim noPortal As String = Text(link & session & "&HoCode=NOSUCH")
        Assert.Contains("$('form').hide();", noPortal)
        Assert.DoesNotContain("$('#divTools').hide();", noPortal)
    End Sub
End Class
