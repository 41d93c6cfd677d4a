''' <summary>
''' Runs the page in headless Chromium to check its browser scripts: the date field's input mask,
''' the paging of a long grid and the alert after saving. The test signs in through the login form,
''' searches ten days, clicks the second paging link and saves. It then fails on any severe console
''' error.
''' </summary>
Public Class ScriptTests

    <Fact>
    Public Sub PageScriptsRunInTheBrowser()
        Dim options As New ChromeOptions With {.BinaryLocation = "/usr/bin/chromium"}
        options.AddArguments("--headless", "--no-sandbox", "--disable-gpu", "--disable-quic", "--no-first-run",
                             "--disable-background-networking", "--disable-component-update", "--disable-sync")
        options.SetLoggingPreference(LogType.Browser, LogLevel.All)
        Using driver As New ChromeDriver(ChromeDriverService.CreateDefaultService("/usr/bin", "chromedriver"), options)
            Dim wait As New WebDriverWait(driver, TimeSpan.FromSeconds(60))
            driver.Navigate().GoToUrl(Site.Url & Site.PagePath)
            driver.FindElement(By.Name("HoCode")).SendKeys("H1")
            driver.FindElement(By.Name("UserCode")).SendKeys("U1")
            driver.FindElement(By.Id("butlogin")).Click()

            Dim fromField = wait.Until(Function(d) d.FindElement(By.Id("txtfrom")))
            fromField.Clear()
            fromField.SendKeys("ab")
            ' The mask drops letters and inserts the slashes as eight digits are typed.
            Assert.Equal("", fromField.GetDomProperty("value"))
            fromField.SendKeys("01012041")
            Assert.Equal("01/01/2041", fromField.GetDomProperty("value"))
            Dim toField = driver.FindElement(By.Id("txtto"))
            toField.Clear()
            toField.SendKeys("10012041")
            driver.FindElement(By.Id("butsearch")).Click()

            ' Ten days of the two test doctors make more rows than one page.
            Dim links = wait.Until(Function(d) If(d.FindElements(By.CssSelector("#pageNation a")).Count > 1, d.FindElements(By.CssSelector("#pageNation a")), Nothing))
            ' Skips the header row and takes the first row still displayed, which changes when
            ' another page is shown.
            Dim firstShown = Function() driver.FindElements(By.CssSelector("#datTb tr")).Skip(1).First(Function(r) r.Displayed).Text
            Dim firstPage As String = firstShown()
            links(1).Click()
            Assert.NotEqual(firstPage, firstShown())

            driver.FindElement(By.Id("btnsave")).Click()
            ' The alert opens only after the save postback returns, so the wait keeps retrying
            ' until it appears.
            wait.IgnoreExceptionTypes(GetType(NoAlertPresentException))
            Dim message = wait.Until(Function(d) d.SwitchTo().Alert())
            Assert.Contains("Saved Successfully", message.Text)
            message.Accept()

            ' Errors for resources that fail to load are excluded; any other severe console
            ' message fails the test.
            Assert.Empty(driver.Manage().Logs.GetLog(LogType.Browser).Where(Function(entry) entry.Level = LogLevel.Severe AndAlso Not entry.Message.Contains("Failed to load resource")))
        End Using
    End Sub

End Class
