''' <summary>Headless Chromium, signed in, for the tests that run the page's scripts.</summary>
Public Class Browser
    Implements IDisposable

    ''' <summary>
    ''' One signed-in Chromium shared by every test of BrowserTests, which receives this instance as
    ''' its class fixture.
    ''' </summary>
    Public ReadOnly Driver As ChromeDriver

    Public Sub New()
        Dim options As New ChromeOptions With {.BinaryLocation = "/usr/bin/chromium"}
        ' Headless with a fixed 1280 by 900 window, so layout and visibility checks see the same
        ' page on each run.
        options.AddArguments("--headless=new", "--no-sandbox", "--disable-gpu", "--disable-background-networking",
                             "--disable-component-update", "--disable-sync", "--no-first-run", "--window-size=1280,900")
        ' The browser log is kept at every level, so tests can read console entries back and
        ' filter out the Severe ones.
        options.SetLoggingPreference(LogType.Browser, LogLevel.All)
        Driver = New ChromeDriver(ChromeDriverService.CreateDefaultService("/usr/bin", "chromedriver"), options)
        ' ReturnUrl names a stylesheet, so after signing in the browser lands on a static file;
        ' the session cookie then stays with the driver for all tests.
        Driver.Navigate().GoToUrl(BaseUrl & "/Login.aspx?ReturnUrl=%2fcss%2fEMRStyle.css")
        Driver.FindElement(By.Id("UserID")).SendKeys("tester")
        ' The sign-in page takes any non-empty UserID on POST and stores it in the session.
        Driver.FindElement(By.Id("btnSignIn")).Click()
    End Sub

    ''' <summary>Opens the form of a new OP visit whose consulting doctor exists; returns its query.</summary>
    Public Function OpenNewVisit() As String
        Dim query As String = "Pt_No=" & NewId("P") & "&VisitNo=V1&DoCode=" & AddDoctor("Dr. Browser") & "&OPIP=OP&visitDate=01/02/2026"
        Driver.Navigate().GoToUrl(PageUrl(query))
        Return query
    End Function

    Public Function Until(Of T)(condition As Func(Of IWebDriver, T)) As T
        ' Polls the condition until it returns a non-null value, or True for a Boolean, and throws
        ' WebDriverTimeoutException after ten seconds.
        Return New WebDriverWait(Driver, TimeSpan.FromSeconds(10)).Until(condition)
    End Function

    ''' <summary>The text of the dialog that ShowError opened, and its title.</summary>
    Public Function Dialog() As String
        ' FirstOrDefault yields Nothing while no dialog is displayed, so Until keeps polling until
        ' one shows.
        Dim shown As IWebElement = Until(Function(d) d.FindElements(By.CssSelector(".ui-dialog")).FirstOrDefault(Function(e) e.Displayed))
        ' The title, a colon and the text are joined, e.g. "Warning: Present Complaints cannot be
        ' empty".
        Dim text As String = shown.FindElement(By.CssSelector(".ui-dialog-title")).Text & ": " & shown.FindElement(By.CssSelector(".ui-dialog-content")).Text
        ' Closing it hides the dialog, so a later call waits for a new one instead of reading this
        ' one again.
        shown.FindElement(By.CssSelector(".ui-dialog-buttonpane button")).Click()
        Return text
    End Function

    Public Sub Keys(keysWithAlt As String)
        Call New Actions(Driver).KeyDown(OpenQA.Selenium.Keys.Alt).SendKeys(keysWithAlt).KeyUp(OpenQA.Selenium.Keys.Alt).Perform()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Quit closes every window and ends the driver session once the fixture is disposed after
        ' the class's tests.
        Driver.Quit()
    End Sub
End Class

''' <summary>The page's scripts in headless Chromium, on the hosted page.</summary>
Public Class BrowserTests
    Implements IClassFixture(Of Browser)

    Private ReadOnly browser As Browser
    Private ReadOnly driver As ChromeDriver

    Public Sub New(browser As Browser)
        Me.browser = browser
        driver = browser.Driver
    End Sub

    <Fact>
    Public Sub ThePageLoadsWithNoScriptErrorAndNoMissingFile()
        ' Reading the browser log empties it, so the later read holds only entries from this page
        ' load.
        driver.Manage().Logs.GetLog(LogType.Browser)
        browser.OpenNewVisit()
        ' Waits until jQuery UI's autocomplete exists and the document is complete, so scripts and
        ' files have loaded before the log is read.
        browser.Until(Function(d) CType(d, IJavaScriptExecutor).ExecuteScript("return typeof $.ui.autocomplete === 'function' && document.readyState === 'complete'"))

        Assert.Empty(driver.Manage().Logs.GetLog(LogType.Browser).Where(Function(entry) entry.Level = LogLevel.Severe).Select(Function(entry) entry.Message))
        Assert.Equal("rgba(46, 110, 158, 1)", driver.FindElement(By.CssSelector(".TitleDisplay")).GetCssValue("background-color"))
    End Sub

    <Fact>
    Public Sub PreparedByOffersTheMatchingDoctorsAndKeepsTheChosenCode()
        Dim name As String = NewId("Dr. Picker ")
        Dim code As String = NewId("D")
        Sql("INSERT INTO DOCTOR (DOCODE, DOCNAME) VALUES (@p0, @p1)", code, name)
        browser.OpenNewVisit()

        ' Substring(4) drops the leading "Dr. ", so the lookup must match the term inside the
        ' name, as the LIKE %term% of EMR_DoctorLookup does.
        driver.FindElement(By.Id("txtPrepared")).SendKeys(name.Substring(4))
        browser.Until(Function(d) d.FindElements(By.CssSelector(".ui-menu-item")).FirstOrDefault(Function(e) e.Displayed AndAlso e.Text = name)).Click()

        Assert.Equal(name, driver.FindElement(By.Id("txtPrepared")).GetAttribute("value"))
        Assert.Equal(code, driver.FindElement(By.Id("hdnPreparedDocode")).GetAttribute("value"))
    End Sub

    <Fact>
    Public Sub AltSWarnsOrSavesAndEnablesPrint()
        Dim preparer As String = AddDoctor("Dr. Keys")
        Dim query As String = browser.OpenNewVisit()
        browser.Keys("s")
        Assert.Equal("Warning: Present Complaints cannot be empty", browser.Dialog())

        driver.FindElement(By.Id("txtComplaints")).SendKeys("Fever")
        driver.FindElement(By.Id("txtDiagnosis")).SendKeys("Malaria")
        driver.FindElement(By.Id("txtApprCost")).SendKeys("900")
        ' Sets the hidden doctor code by script, bypassing the autocomplete.
        CType(driver, IJavaScriptExecutor).ExecuteScript("$('#hdnPreparedDocode').val(arguments[0])", preparer)
        browser.Keys("s")

        Assert.Equal("Info: Data saved successfully", browser.Dialog())
        Assert.True(driver.FindElement(By.Id("btnShowPrint")).Enabled)
        ' A separate signed-in GET of the same visit shows the diagnosis came from the database,
        ' not from the form in this window.
        Assert.Equal("Malaria", Field(SignedInClient().GetStringAsync(PageUrl(query)).Result, "txtDiagnosis"))
    End Sub

    <Fact>
    Public Sub PrintOpensTheSavedHistoryInAPopupWithoutFooter()
        Dim patient As String = NewId("P"), doctor As String = AddDoctor("Dr. Print")
        Sql("INSERT INTO ADMISSIONHISTORY (PT_NO, VSC_SLNO, AHC_PTYPE, AHC_COMPLAINTS, AHC_PDOCODE) VALUES (@p0, 'V7', 'IP', 'Vomiting', @p1)", patient, doctor)
        driver.Navigate().GoToUrl(PageUrl("Pt_No=" & patient & "&VisitNo=V7&DoCode=" & doctor & "&OPIP=IP&IPno=X"))
        Dim form As String = driver.CurrentWindowHandle

        ' The Print button and Alt+P must each open the same popup; the loop runs the checks once
        ' for each way.
        For Each press As Action In {Sub() driver.FindElement(By.Id("btnShowPrint")).Click(), Sub() browser.Keys("p")}
            press()
            driver.SwitchTo().Window(browser.Until(Function(d) d.WindowHandles.FirstOrDefault(Function(handle) handle <> form)))
            Assert.Equal(PageUrl("PT_NO=" & patient & "&DoCode=" & doctor & "&Popup=Y&VisitNo=V7&OPIP=IP"), driver.Url)
            Assert.Equal("Vomiting", driver.FindElement(By.Id("txtComplaints")).GetAttribute("value"))
            browser.Until(Function(d) Not d.FindElement(By.Id("divFooterTools")).Displayed)
            driver.Close()
            ' Closing the popup and returning to the form leaves one other window for the next
            ' pass to find.
            driver.SwitchTo().Window(form)
        Next
    End Sub

    <Fact>
    Public Sub PreviousAndNextMoveThroughTheHistoryWithoutPosting()
        Dim before As String = BaseUrl & "/css/EMRStyle.css", after As String = BaseUrl & "/css/EMRPatientRecord.css"
        driver.Navigate().GoToUrl(before)
        Dim form As String = PageUrl(browser.OpenNewVisit())
        ' History now holds before, the form and after, and the loop moves between them.
        driver.Navigate().GoToUrl(after)

        For Each pair In {(Sub() driver.FindElement(By.Id("btnPrev")).Click(), Sub() driver.FindElement(By.Id("btnSkip")).Click()),
                          (Sub() browser.Keys("z"), Sub() browser.Keys("x"))}
            driver.Navigate().Back()
            browser.Until(Function(d) d.Url = form AndAlso d.FindElements(By.Id("btnPrev")).Count = 1)
            ' Reaching before shows that Previous went back in history; a post would have stayed
            ' at the form's address.
            pair.Item1()
            browser.Until(Function(d) d.Url = before)
            driver.Navigate().Forward()
            browser.Until(Function(d) d.Url = form AndAlso d.FindElements(By.Id("btnSkip")).Count = 1)
            pair.Item2()
            browser.Until(Function(d) d.Url = after)
        Next
    End Sub

    <Fact>
    Public Sub NumberBoxesTakeDigitsAndOneDotOnly()
        browser.OpenNewVisit()

        For Each id As String In {"txtTEMP", "txtApprCost"}
            driver.FindElement(By.Id(id)).SendKeys("9a8.-6.5")
            ' "9a8.-6.5" keeps 9, 8, the first dot, 6 and 5; the letter, the minus and the second
            ' dot are dropped, giving "98.65".
            Assert.Equal("98.65", driver.FindElement(By.Id(id)).GetAttribute("value"))
        Next
    End Sub
End Class
