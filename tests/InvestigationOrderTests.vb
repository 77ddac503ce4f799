Imports OpenQA.Selenium
Imports OpenQA.Selenium.Chrome
Imports OpenQA.Selenium.Support.UI
Imports Xunit

' Drives Debian's chromium through the Investigation Order page of the site that run.sh serves at SITE_URL,
' on the sample data loaded that day.
Public Class InvestigationOrderTests
    Implements IDisposable

    ''' <summary>
    ''' SITE_URL, when set, overrides the local address, because If returns the second operand only
    ''' when the variable is Nothing.
    ''' </summary>
    Private ReadOnly Site As String = If(Environment.GetEnvironmentVariable("SITE_URL"), "http://127.0.0.1:8080")
    ''' <summary>
    ''' xUnit builds a fresh instance for each test and disposes it afterwards, so each test gets
    ''' its own browser.
    ''' </summary>
    Private ReadOnly Driver As ChromeDriver

    Public Sub New()
        Dim options As New ChromeOptions With {.BinaryLocation = "/usr/bin/chromium"}
        ' Headless runs with no display, and the other flags keep the browser from background
        ' traffic and first-run screens.
        options.AddArguments("--headless", "--no-sandbox", "--disable-gpu", "--disable-background-networking",
                             "--disable-component-update", "--disable-sync", "--no-first-run")
        ' chromedriver gets a port that Selenium found free, and stops at once where another process took it since.
        Try
            Driver = New ChromeDriver(ChromeDriverService.CreateDefaultService("/usr/bin", "chromedriver"), options)
        Catch ex As WebDriverException When ex.Message.StartsWith("Cannot start the driver service")
            ' There is one retry only, and only after a failed service start; a second failure, or
            ' any other error, fails the test.
            Driver = New ChromeDriver(ChromeDriverService.CreateDefaultService("/usr/bin", "chromedriver"), options)
        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Quit ends both the browser and the chromedriver process, so neither outlives the test.
        Driver.Quit()
    End Sub

    Private Shared Function Day(ByVal daysAgo As Integer) As String
        ' Dates are written dd/MM/yyyy in invariant culture, the form the page's date boxes hold;
        ' for example, Day(1) is yesterday.
        Return DateTime.Today.AddDays(-daysAgo).ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
    End Function

    ' Opens the page at that query, signing in on the way, and waits for the Search that it starts.
    Private Sub Open(ByVal query As String)
        Driver.Navigate().GoToUrl(Site & "/InvestigationOrder.aspx" & query)
        ' Without a session the page redirects to sign-in, where only the user name is typed
        ' before clicking.
        If Driver.Url.Contains("/Login.aspx") Then
            Driver.FindElement(By.Id("txtUserName")).SendKeys("clerk")
            Driver.FindElement(By.Id("btnSignIn")).Click()
        End If
        WaitForPostBack()
    End Sub

    Private Function Js(ByVal script As String) As Object
        Return Driver.ExecuteScript(script)
    End Function

    Private Sub WaitFor(ByVal condition As Func(Of Boolean))
        Dim wait As New WebDriverWait(Driver, TimeSpan.FromSeconds(60))
        ' Polls the condition until it returns True, and throws WebDriverTimeoutException after 60
        ' seconds.
        wait.Until(Function(d) condition())
    End Sub

    ' Waits for the page (a new one, where the old was marked as left) and its postback.
    Private Sub WaitForPostBack()
        ' window.left is set on the page being left, so a stale document cannot pass. Sys exists
        ' once the AJAX library has loaded, and the last check waits out any partial postback.
        WaitFor(Function() CBool(Js("return !window.left && document.readyState == 'complete' && typeof Sys != 'undefined' && " &
                                    "!Sys.WebForms.PageRequestManager.getInstance().get_isInAsyncPostBack();")))
    End Sub

    ' Sets the filter (the dates are read-only: set as the date picker sets them) and clicks a button.
    Private Sub Filter(ByVal fromDate As String, ByVal toDate As String, ByVal patient As String, ByVal doctor As String,
                       Optional ByVal button As String = "btnSearch")
        ' Values go into single-quoted script strings as they are, so none may hold a quote; the
        ' doctor is selected by its code value.
        Js(String.Format("$('#txtFDate').val('{0}'); $('#txtTDate').val('{1}'); $('#cmbDoctor').val('{2}');",
                         fromDate, toDate, doctor))
        ' Clearing first keeps the last search's number from staying in front of the new one.
        Driver.FindElement(By.Id("txtPatNo")).Clear()
        Driver.FindElement(By.Id("txtPatNo")).SendKeys(patient)
        ' Clicks btnSearch by default; passing btnClear still sets the filter first, so Clear is
        ' seen resetting it.
        Driver.FindElement(By.Id(button)).Click()
        WaitForPostBack()
    End Sub

    ' Runs a statement on the database that run.sh makes.
    Private Shared Sub Database(ByVal statement As String)
        ' UseShellExecute must be False for ArgumentList and Environment to take effect.
        Dim info As New ProcessStartInfo("psql") With {.UseShellExecute = False}
        ' ON_ERROR_STOP=1 makes psql exit non-zero on a failed statement, which the ExitCode
        ' assertion then catches.
        For Each argument In {"-q", "-v", "ON_ERROR_STOP=1", "-h", "127.0.0.1", "-U", "hospital", "-d", "hospital", "-c", statement}
            info.ArgumentList.Add(argument)
        Next
        info.Environment("PGPASSWORD") = "hospital"
        Using psql As Process = Process.Start(info)
            psql.WaitForExit()
            Assert.Equal(0, psql.ExitCode)
        End Using
    End Sub

    Private Function Value(ByVal id As String) As String
        ' The DOM property gives the current value, including what script set, not the markup's
        ' attribute.
        Return Driver.FindElement(By.Id(id)).GetDomProperty("value")
    End Function

    Private Function Rows() As String()
        ' Each row's visible text is returned; an empty grid gives an empty array.
        Return Driver.FindElements(By.CssSelector("#outergrdInvestigation tr")).Select(Function(r) r.Text).ToArray()
    End Function

    <Fact>
    Public Sub OpenSignsInAndListsTodaysOrders()
        Driver.Navigate().GoToUrl(Site & "/InvestigationOrder.aspx")
        Assert.Contains("/Login.aspx", Driver.Url)
        Open("")
        Assert.EndsWith("/InvestigationOrder.aspx", Driver.Url)
        Assert.Equal(Day(0), Value("txtFDate"))
        Assert.Equal(Day(0), Value("txtTDate"))
        ' The empty first option means no doctor filter.
        Assert.Equal({"", "Dr. Anil Kumar", "Dr. John Mathew", "Dr. Sara Thomas"},
                     Driver.FindElements(By.CssSelector("#cmbDoctor option")).Select(Function(o) o.Text).ToArray())
        Dim list As String() = Rows()
        Assert.Equal(3, list.Length)
        ' Row text runs serial, date and time, number, name, age, gender code and name, then
        ' doctor. The age is matched as digits because it grows with time.
        Assert.Matches("^1 " & Day(0) & " 09:00:00 PT000001 Mr. Ravi Menon \d+/ M Male Dr. Anil Kumar$", list(0))
        Assert.Contains("PT000002 Mrs. Lakshmi Nair", list(1))
        Assert.Contains("PT000003 Ms. Anna Joseph", list(2))
    End Sub

    <Fact>
    Public Sub SearchByDatesPatientAndDoctor()
        Open("")
        ' The To date counts to its last second: yesterday's order at 14:00 is in.
        Filter(Day(3), Day(1), "", "")
        ' Rows come oldest first, since the order query sorts by ordered date.
        Assert.Equal(2, Rows().Length)
        Assert.Contains("PT000003", Rows()(0))
        Assert.Contains("PT000001", Rows()(1))
        ' Digits alone become the prefix plus zero padding, so "3" is shown as PT000003.
        Filter(Day(3), Day(0), "3", "")
        Assert.Equal("PT000003", Value("txtPatNo"))
        Assert.Equal(2, Rows().Length)
        ' Other entries are upper-cased, so "pt000003" also ends as PT000003, and D003 narrows the
        ' result to one doctor.
        Filter(Day(3), Day(0), "pt000003", "D003")
        Assert.Equal("PT000003", Value("txtPatNo"))
        Assert.Single(Rows())
        Assert.Contains("Dr. John Mathew", Rows()(0))
        ' A doctor alone is enough criteria, so empty dates raise no warning here.
        Filter("", "", "", "D002")
        Assert.Equal(2, Rows().Length)
    End Sub

    <Fact>
    Public Sub SearchWarnsOfMissingOrWrongCriteria()
        Open("")
        ' Each case is From, To and the expected warning, with no patient or doctor set.
        Dim cases = {({"", "", "Please select any search criteria"}),
                     ({Day(0), "", "Please select to date"}),
                     ({"", Day(0), "Please select From date"}),
                     ({Day(0), Day(1), "From date must be less than To date"})}
        For Each c In cases
            Filter(c(0), c(1), "", "")
            Dim dialog As IWebElement = Driver.FindElement(By.CssSelector(".ui-dialog"))
            Assert.True(dialog.Displayed)
            Assert.Equal("Warning", dialog.FindElement(By.CssSelector(".ui-dialog-title")).Text)
            Assert.Equal(c(2), dialog.FindElement(By.CssSelector(".ui-dialog-content")).Text)
            Assert.False(Driver.FindElement(By.Id("SearchListGridDiv")).Displayed)
            ' Closing the dialog lets the next case's clicks reach the page.
            Js("$('.ui-dialog-content').dialog('close');")
        Next
        ' A lookup that fails says so, and leaves none of the last search's rows.
        Filter(Day(0), Day(0), "", "")
        Assert.Equal(3, Rows().Length)
        ' Renaming the table makes the next lookup fail. Finally restores it even if Filter
        ' throws, so other tests still find the table.
        Database("ALTER TABLE PATPROCDREQMST RENAME TO PATPROCDREQMST_OFF")
        Try
            Filter(Day(0), Day(0), "", "")
        Finally
            Database("ALTER TABLE PATPROCDREQMST_OFF RENAME TO PATPROCDREQMST")
        End Try
        Assert.Equal("Error", Driver.FindElement(By.CssSelector(".ui-dialog .ui-dialog-title")).Text)
        Assert.Empty(Rows())
    End Sub

    <Fact>
    Public Sub ClearResetsTheFilterAndSearchesAgain()
        Open("")
        Filter(Day(3), Day(1), "PT000001", "D002")
        Assert.Single(Rows())
        Filter(Day(3), Day(1), "PT000001", "D002", "btnClear")
        ' Clear puts both dates back to today and empties patient and doctor, then searches again,
        ' which brings back all three of today's orders.
        Assert.Equal(Day(0), Value("txtFDate"))
        Assert.Equal(Day(0), Value("txtTDate"))
        Assert.Equal("", Value("txtPatNo"))
        Assert.Equal("", Value("cmbDoctor"))
        Assert.Equal(3, Rows().Length)
    End Sub

    <Fact>
    Public Sub BackFromPrintingKeepsTheFilter()
        ' This is the query string a print returns with: from=Print plus the filter, which the
        ' page loads into its boxes and searches on.
        Open("?from=Print&FDATE=" & Day(3) & "&EDATE=" & Day(0) & "&PT_NO=PT000003&DO_CODE=D003")
        Assert.Equal(Day(3), Value("txtFDate"))
        Assert.Equal(Day(0), Value("txtTDate"))
        Assert.Equal("PT000003", Value("txtPatNo"))
        Assert.Equal("D003", Value("cmbDoctor"))
        Assert.Single(Rows())
        Assert.Contains("Dr. John Mathew", Rows()(0))
    End Sub

    ' Checks what the report viewer in the page's dialog was asked for, then closes the dialog.
    Private Function ReportThenClose() As String
        ' A warning of the Search that the page starts may stand over it (with from=Print and no filter).
        Js("$('.ui-dialog-content').not('#CallingPageDiv').dialog('close');")
        ' Finds the dialog holding the report frame, CallingPageDiv.
        Dim dialog As IWebElement = Driver.FindElement(By.CssSelector(".ui-dialog:has(#CallingPageDiv)"))
        Assert.True(dialog.Displayed)
        ' The report text is readable only from inside the frame, and the wait lets the viewer
        ' load.
        Driver.SwitchTo().Frame("CallingPageDiv")
        WaitFor(Function() Driver.FindElement(By.TagName("body")).Text.StartsWith("Report:"))
        Dim report As String = Driver.FindElement(By.TagName("body")).Text
        Driver.SwitchTo().DefaultContent()
        ' Marks this page as left, so WaitForPostBack waits for the page that the close brings up.
        Js("window.left = true;")
        dialog.FindElement(By.CssSelector(".ui-dialog-titlebar-close")).Click()
        WaitForPostBack()
        Return report
    End Function

    <Fact>
    Public Sub DirectPrintOpensTheReportViewerAndComesBack()
        ' With or without from=Print, closing the viewer returns to the page with from=Print.
        For Each query In {"?DirectPrint=Y", "?DirectPrint=Y&from=Print"}
            Open(query)
            Dim report As String = ReportThenClose()
            Assert.Contains("Report: /EMR_Reports/CRMRptDesc/PrintModuleMapping.repx", report)
            Assert.Contains("Get_DataSet: SELECT FTIN.ID_NO", report)
            Assert.Contains("WHERE FTIN.PRD_FTIND_SEQ_NO = 'Y'", report)
            Assert.EndsWith("/InvestigationOrder.aspx?from=Print", Driver.Url)
        Next
    End Sub

    <Fact>
    Public Sub PrintOneOrderOpensTheReportViewerAndComesBackToTheList()
        Open("")
        ' "1" becomes PT000001, and that patient has two orders in the range.
        Filter(Day(3), Day(0), "1", "")
        Dim orderRows = Driver.FindElements(By.CssSelector("#outergrdInvestigation tr"))
        Assert.Equal(2, orderRows.Count)
        ' Only the first row has a future-order print link.
        Assert.Empty(orderRows(1).FindElements(By.CssSelector(".FutureInvestigaton")))
        orderRows(0).FindElement(By.CssSelector(".FutureInvestigaton")).Click()
        Dim report As String = ReportThenClose()
        ' The viewer's text puts each field's name and value on separate lines.
        Assert.Contains("PT_NO" & vbLf & "PT000001", report)
        Assert.Contains("DO_CODE" & vbLf & "D002", report)
        Assert.Contains("FUTUREREQ" & vbLf & "Y", report)
        ' EscapeDataString encodes the date's slashes, as the return URL carries them.
        Assert.Contains("from=Print&FDATE=" & Uri.EscapeDataString(Day(3)), Driver.Url)
        Assert.Equal(Day(3), Value("txtFDate"))
        Assert.Equal(Day(0), Value("txtTDate"))
        Assert.Equal("PT000001", Value("txtPatNo"))
        Assert.Equal(2, Rows().Length)
        ' The first ordinary print link sends FUTUREREQ as N.
        Driver.FindElement(By.CssSelector("#outergrdInvestigation .Investigaton")).Click()
        Assert.Contains("FUTUREREQ" & vbLf & "N", ReportThenClose())
    End Sub

End Class
