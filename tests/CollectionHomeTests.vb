' Drives the site started by ../start.sh over HTTP with cookies, the way a browser does.
Public Class CollectionHomeTests
    ''' <summary>
    ''' PORT picks the site's port, and 8080 is used when it is unset.
    ''' </summary>
    Private Shared ReadOnly Site As String = "http://127.0.0.1:" & If(Environment.GetEnvironmentVariable("PORT"), "8080")
    ''' <summary>
    ''' Four levels up from the test output folder to the site's App_Data, which the failure test
    ''' edits directly, so the site must run from this source tree.
    ''' </summary>
    Private Shared ReadOnly AppData As String = IO.Path.Combine(AppContext.BaseDirectory, "../../../../src/App_Data")
    Private Const Home As String = "/Collection/CollectionHome.aspx?pt_no=P100&IpNo=IP7&DoCode=D3&AdmitDate=2026-12-01"

    Private Shared Function SignIn(ByVal hoCode As String, ByVal userCode As String) As HttpClient
        ' The cookie container keeps the session cookie, so later requests from this client count
        ' as signed in.
        Dim client As New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer})
        client.GetAsync(Site & "/Login.aspx?HoCode=" & hoCode & "&UserCode=" & userCode & "&UserName=Asha").Result.EnsureSuccessStatusCode()
        Return client
    End Function

    <Fact>
    Public Sub MenuShowsTheUsersGroupsAndItemsWithThePatientInTheirUrls()
        Dim page As String = SignIn("H01", "U01").GetStringAsync(Site & Home).Result
        Assert.Contains("document.querySelector('.side_menu_box')", page)
        Assert.Contains("<iframe id=""contentFrame""", page)
        Assert.True(page.IndexOf(">Collection</label>") < page.IndexOf(">Reports</label>"), "groups in MenuGroupId order")
        ' Ampersands are HTML-encoded in the attribute, and a plain item has a trailing space in
        ' its class where an external one has ExtUrl.
        Assert.Contains("<div id='101' data-url='SampleCollection.aspx?Pt_No=P100&amp;IpNo=IP7&amp;DoCode=D3&amp;AdmitDate=2026-12-01' class='SMenu '>", page)
        Assert.Contains("data-url='BarcodePrint.aspx?Mode=P&amp;Pt_No=P100&amp;", page)
        ' An external item keeps its own query and gets the patient parameters appended after it.
        Assert.Contains("data-url='../LabReport/View.aspx?exturl=1&amp;PtNo=P100&amp;Ip=IP7&amp;Dr=D3&amp;Adm=2026-12-01&amp;User=U01&amp;Name=Asha&amp;Pt_No=P100&amp;IpNo=IP7&amp;DoCode=D3&amp;AdmitDate=2026-12-01' class='SMenu ExtUrl'>", page)
        ' Splitting on a marker and subtracting one counts its occurrences: four items in two
        ' groups.
        Assert.Equal(4, page.Split("class='SMenu").Length - 1)
        Assert.Equal(2, page.Split("class='divMenuGroup'").Length - 1)
    End Sub

    ''' <summary>
    ''' Rights are keyed by HoCode and UserCode together, so U02 has none at H01, and U01's rights
    ''' at H01 do not reach H02.
    ''' </summary>
    <Theory>
    <InlineData("H01", "U02")>
    <InlineData("H02", "U01")>
    Public Sub UserWithoutRightsAtTheHoCodeGetsNoMenu(ByVal hoCode As String, ByVal userCode As String)
        Dim page As String = SignIn(hoCode, userCode).GetStringAsync(Site & Home).Result
        Assert.Contains("There is no menu available for you. You have no rights !", page)
        Assert.DoesNotContain("class='SMenu", page)
    End Sub

    <Fact>
    Public Sub VisitorWithoutSessionIsSentToSignIn()
        ' With no cookies and no auto-redirect, the 302 to sign-in is seen as the site sends it.
        Dim client As New HttpClient(New HttpClientHandler With {.AllowAutoRedirect = False})
        Dim response As HttpResponseMessage = client.GetAsync(Site & Home).Result
        Assert.Equal(HttpStatusCode.Found, response.StatusCode)
        Assert.Equal("/Login.aspx", response.Headers.Location.OriginalString)
        Assert.DoesNotContain("SMenu", response.Content.ReadAsStringAsync().Result)
    End Sub

    <Fact>
    Public Sub MenuDataThatCannotBeReadIsLoggedAndThePageStillAnswers()
        Dim client As HttpClient = SignIn("H01", "U01")
        Dim menuFile As String = IO.Path.Combine(AppData, "Menu.xml"), logFile As String = IO.Path.Combine(AppData, "ErrorLog.txt")
        ' Deleting the log first leaves only this request's entry, and moving Menu.xml away makes
        ' the menu read fail.
        IO.File.Delete(logFile)
        IO.File.Move(menuFile, menuFile & ".away")
        Try
            Dim page As String = client.GetStringAsync(Site & Home).Result
            Assert.Contains("<iframe id=""contentFrame""", page)
            Assert.Contains("The menu could not be loaded. Please try again later.", page)
        Finally
            ' Finally puts Menu.xml back even when an assertion fails, so later tests still find
            ' their menu data.
            IO.File.Move(menuFile & ".away", menuFile)
        End Try
        Dim log As String = IO.File.ReadAllText(logFile)
        Assert.Contains("Method : LoadMenu , Exception: ", log)
        Assert.Contains("Menu.xml", log)
        Assert.Contains("Exception Path : " & Home, log)
    End Sub
End Class
