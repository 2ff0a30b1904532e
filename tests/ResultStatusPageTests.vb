''' <summary>The Radiology Result Status page, through HTTP against the started site (run.sh test) and the tests' data.</summary>
Public Class ResultStatusPageTests
    ''' <summary>
    ''' The page is requested here by GET and postback, and its LoadAjax page method is reached by
    ''' appending "/LoadAjax".
    ''' </summary>
    Private Const PagePath As String = "/Radiology/RadiologyResultStatus.aspx"
    ''' <summary>
    ''' Controls inside the master page's content placeholder post under this prefixed name, so
    ''' every form key and FieldValue lookup adds it.
    ''' </summary>
    Private Const Field As String = "ctl00$ContentPlaceHolder1$"

    Private Shared Function NewBrowser() As HttpClient
        ' Each client keeps its own cookie container, so the session cookie from SignIn travels
        ' with that client's later requests.
        Return New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer}) With {.BaseAddress = New Uri("http://127.0.0.1:8080")}
    End Function

    ''' <summary>Signs user U1 of head office HO1 in through the sign-in stand-in, which returns to the page.</summary>
    Private Shared Function SignIn(ByVal browser As HttpClient, Optional ByVal outletCode As String = "OC1") As String
        Dim form As New Dictionary(Of String, String) From {{"UserCode", "U1"}, {"HoCode", "HO1"}, {"OutletCode", outletCode}}
        ' The client follows the sign-in redirect back to ReturnUrl. The string returned is
        ' therefore the page's first HTML, which PostBack then posts back.
        Return browser.PostAsync("/Login.aspx?ReturnUrl=" & Uri.EscapeDataString(PagePath), New FormUrlEncodedContent(form)).Result.Content.ReadAsStringAsync().Result
    End Function

    ''' <summary>Posts the page back as a browser does when a button is clicked: every input but the buttons, with the given fields changed.</summary>
    Private Shared Function PostBack(ByVal browser As HttpClient, ByVal html As String, ByVal button As String, ByVal ParamArray fields() As String) As String
        ' Select elements are not matched by the input pattern below, so both dropdowns get these
        ' values unless a field pair overrides them.
        Dim form As New Dictionary(Of String, String) From {{Field & "cmbSearch", "AW"}, {Field & "cmbStatus", "ALL"}}
        ' Copies every named input, hidden view state and event validation included, so the server
        ' accepts the postback. Inputs with type="button" are left out.
        For Each input As Match In Regex.Matches(html, "<input[^>]*>")
            Dim name As Match = Regex.Match(input.Value, "name=""([^""]*)""")
            If name.Success AndAlso Not input.Value.Contains("type=""button""") Then form(name.Groups(1).Value) = InputValue(input.Value)
        Next
        ' fields is read as name/value pairs, for example ("txtPtNo", "123"). An odd count would
        ' make fields(i + 1) run past the end.
        For i As Integer = 0 To fields.Length - 1 Step 2
            form(Field & fields(i)) = fields(i + 1)
        Next
        ' Setting __EVENTTARGET to the button's name is how ASP.NET learns which control raised
        ' the postback, so that button's click handler runs.
        form("__EVENTTARGET") = Field & button
        Return browser.PostAsync(PagePath, New FormUrlEncodedContent(form)).Result.Content.ReadAsStringAsync().Result
    End Function

    Private Shared Function FieldValue(ByVal html As String, ByVal name As String) As String
        ' Takes the first input whose name matches exactly, because Regex.Escape stops the $ signs
        ' acting as anchors. If none matches, the result is an empty string.
        Return InputValue(Regex.Match(html, "<input[^>]*name=""" & Regex.Escape(name) & """[^>]*>").Value)
    End Function

    Private Shared Function InputValue(ByVal input As String) As String
        ' An input with no value attribute gives an empty string. HTML entities such as &#39; are
        ' decoded back to characters.
        Return WebUtility.HtmlDecode(Regex.Match(input, "value=""([^""]*)""").Groups(1).Value)
    End Function

    Private Shared Function Day(ByVal daysFromToday As Integer) As String
        ' The day is written in the dd/MM/yyyy form the page's date fields use, so it can be
        ' compared with their values or posted into them.
        Return Date.Today.AddDays(daysFromToday).ToString("dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture)
    End Function

    Private Shared Function LoadAjax(ByVal browser As HttpClient, ByVal type As String, ByVal filter As String) As String
        ' The JSON is built by concatenation with no escaping, so type and filter must not contain
        ' quotes or backslashes.
        Dim body As New StringContent("{""paramData"":{""Type"":""" & type & """,""sFilter"":""" & filter & """}}", Text.Encoding.UTF8, "application/json")
        ' Regex.Unescape removes one level of backslash escaping from the JSON reply, so the
        ' returned HTML can be matched much as the page writes it.
        Return Regex.Unescape(browser.PostAsync(PagePath & "/LoadAjax", body).Result.Content.ReadAsStringAsync().Result)
    End Function

    <Fact>
    Public Sub SignedOutRequestIsSentToSignIn()
        Dim response As HttpResponseMessage = NewBrowser().GetAsync(PagePath).Result
        ' RequestUri is the address after redirects are followed. The case is ignored because
        ' HttpUtility.UrlEncode writes lowercase hex (%2f) where Uri.EscapeDataString writes
        ' uppercase.
        Assert.Equal("/Login.aspx?ReturnUrl=" & Uri.EscapeDataString(PagePath), response.RequestMessage.RequestUri.PathAndQuery, ignoreCase:=True)
    End Sub

    <Theory>
    <InlineData("OC1", "JOHN SMITH", "OTHER OUTLET", True)>
    <InlineData("OC2", "OTHER OUTLET", "JOHN SMITH", False)>
    Public Sub OpenListsTodaysRadiologyLinesOfTheOutlet(ByVal outletCode As String, ByVal shown As String, ByVal otherOutlet As String, ByVal orderColumnsHidden As Boolean)
        ' Each outlet code signs in with its own session, and the page opens with today in both
        ' date fields.
        Dim html As String = SignIn(NewBrowser(), outletCode)
        Assert.Equal(Day(0), FieldValue(html, Field & "txtFromDate"))
        Assert.Equal(Day(0), FieldValue(html, Field & "txtToDate"))
        Assert.Contains(shown, html)
        Assert.DoesNotContain(otherOutlet, html)
        Assert.DoesNotContain("OLD CASE", html)
        Assert.DoesNotContain("LAB ONLY", html)
        ' All 19 header cells are rendered whichever outlet is used, because hiding the order
        ' columns is done afterwards by client script.
        Assert.Equal(19, Regex.Matches(html, "<th ").Count)
        ' The hiding script appears only for the outlet whose parameter turns order columns off,
        ' here OC1.
        Assert.Equal(orderColumnsHidden, html.Contains("$('.HidOrder').hide();"))
    End Sub

    ''' <summary>
    ''' Each row gives a name that must appear, a name that must not, and then the field name/value
    ''' pairs to post before clicking Search.
    ''' </summary>
    <Theory>
    <InlineData("JOHN SMITH", "MARY JONES", "txtPtNo", "0012")>
    <InlineData("JOHN SMITH", "MARY JONES", "txtPtNo", "123", "cmbSearch", "ED")>
    <InlineData("JOHN SMITH", "MARY JONES", "txtPtNo", "123", "cmbSearch", "EX")>
    <InlineData("MARY JONES", "JOHN SMITH", "txtPtNo", "123", "cmbSearch", "ST")>
    <InlineData("ALAN PRINT", "JOHN SMITH", "txtBillNo", "2000")>
    <InlineData("MARY JONES", "JOHN SMITH", "txtPtName", "jones")>
    <InlineData("ALAN PRINT", "JOHN SMITH", "txtPtAddress", "lake")>
    <InlineData("JOHN SMITH", "MARY JONES", "txtMobile", "98765")>
    <InlineData("JOHN SMITH", "MARY JONES", "txtTest", "Chest", "hdnTest", "XR01")>
    <InlineData("MARY JONES", "JOHN SMITH", "txtProGroup", "Ultra", "hdnProGroup", "PG2")>
    <InlineData("ALAN PRINT", "JOHN SMITH", "txtCategory", "Tomo", "hdncatcode", "C3")>
    <InlineData("MARY JONES", "JOHN SMITH", "txtAssignedDr", "Anil", "hdnAssignedDr", "D1")>
    <InlineData("ALAN PRINT", "JOHN SMITH", "txtOrderNo", "7003")>
    <InlineData("JOHN SMITH", "MARY JONES", "txtKeyword", "FRACTURE")>
    <InlineData("JOHN SMITH", "NO RESULT", "cmbStatus", "E")>
    <InlineData("MARY JONES", "JOHN SMITH", "cmbStatus", "C")>
    <InlineData("ALAN PRINT", "MARY JONES", "cmbStatus", "P")>
    Public Sub SearchListsOnlyTheMatchingLines(ByVal shown As String, ByVal hidden As String, ByVal ParamArray fields() As String)
        Dim browser As HttpClient = NewBrowser()
        ' Posting back over the sign-in HTML reuses that page's view state and session.
        Dim html As String = PostBack(browser, SignIn(browser), "btnSearch", fields)
        Assert.Contains(shown, html)
        Assert.DoesNotContain(hidden, html)
    End Sub

    <Fact>
    Public Sub SearchOfOtherDaysListsTheirLinesWithFlagsUnset()
        Dim browser As HttpClient = NewBrowser()
        ' Setting both dates to three days ago must list only that day's lines.
        Dim html As String = PostBack(browser, SignIn(browser), "btnSearch", "txtFromDate", Day(-3), "txtToDate", Day(-3))
        Assert.Contains("OLD CASE", html)
        Assert.DoesNotContain("JOHN SMITH", html)
        ' No checkmark image appears, because none of that day's lines has a set flag.
        Assert.DoesNotContain("checkmark.png", html)
    End Sub

    <Fact>
    Public Sub FromDateAfterToDateIsWarnedOf()
        Dim browser As HttpClient = NewBrowser()
        ' In dd/MM/yyyy the first date falls one day after the second. The warning is expected as
        ' a ShowError call written into the page's script.
        Dim html As String = PostBack(browser, SignIn(browser), "btnSearch", "txtFromDate", "02/01/2026", "txtToDate", "01/01/2026")
        Assert.Contains("ShowError('Warning','From date cannot be greater than To date');", html)
    End Sub

    <Fact>
    Public Sub UnreadableDateIsLoggedAndShownAsError()
        ' The log sits under src/App_Data, two folders above the test binaries' folder.
        Dim log As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "src", "App_Data", "ErrorLog.txt")
        ' The current length marks where new text will start, so text logged by earlier runs is
        ' skipped. A missing file counts as length 0.
        Dim logged As Long = If(File.Exists(log), New FileInfo(log).Length, 0)
        Dim browser As HttpClient = NewBrowser()
        ' 31/02 is no real date, so the exact-format parse fails on the From date.
        Dim html As String = PostBack(browser, SignIn(browser), "btnSearch", "txtFromDate", "31/02/2026")
        Assert.Contains("ShowError('Error','Error on loading results ');", html)
        Using reader As New StreamReader(log)
            ' The position is set before anything is read, so the reader starts at the first byte
            ' appended by this request.
            reader.BaseStream.Position = logged
            Assert.Contains("Invalid From Date Format", reader.ReadToEnd())
        End Using
    End Sub

    <Fact>
    Public Sub ClearResetsTheFieldsAndListsTodaysLines()
        Dim browser As HttpClient = NewBrowser()
        ' The changed fields are posted along with the Clear button, so the test shows they are
        ' discarded, not just left empty.
        Dim html As String = PostBack(browser, SignIn(browser), "btnClear", "txtPtName", "jones", "cmbStatus", "P", "txtFromDate", "01/01/2026")
        Assert.Equal("", FieldValue(html, Field & "txtPtName"))
        Assert.Equal(Day(0), FieldValue(html, Field & "txtFromDate"))
        ' The status dropdown returns to ALL.
        Assert.Contains("<option selected=""selected"" value=""ALL"">", html)
        Assert.Contains("JOHN SMITH", html)
    End Sub

    <Theory>
    <InlineData("Test", "chest", "InsertProc('Chest X-Ray PA View','XR01')")>
    <InlineData("Progroup", "ultra", "InsertProGroup('Ultrasound','PG2')")>
    <InlineData("ProCategory", "", "InsertProCategory('Tomography','C3')")>
    <InlineData("Radiologist", "anil", "InsertRadiologist('Dr Anil Kumar','D1')")>
    <InlineData("Radiologist", "souza", "InsertRadiologist('Dr D\u0027Souza','D3');"">Dr D&#39;<span style='color:red'>souza</span>")>
    <InlineData("Test", "blood", "No Data Found")>
    <InlineData("Radiologist", "beena", "No Data Found")>
    Public Sub LookupListsWhatMatches(ByVal type As String, ByVal filter As String, ByVal expected As String)
        Dim browser As HttpClient = NewBrowser()
        ' Signing in first lets the LoadAjax call carry the session cookie.
        SignIn(browser)
        ' Each expected string is a fragment of the HTML list the page method returns, or its "No
        ' Data Found" text when nothing matches.
        Assert.Contains(expected, LoadAjax(browser, type, filter))
    End Sub
End Class
