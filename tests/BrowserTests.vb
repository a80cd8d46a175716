Imports System.Configuration
Imports System.IO
Imports OpenQA.Selenium
Imports OpenQA.Selenium.Chrome
Imports OpenQA.Selenium.Support.UI

''' <summary>
''' The whole flow in headless Chromium, with the page's own script, as a nurse runs it.
''' </summary>
Public Class BrowserTests
    ''' <summary>
    ''' Needs Chromium and chromedriver under /usr/bin, and the site running at SiteUrl over the
    ''' sample data.
    ''' </summary>
    <Fact>
    Public Sub NurseReturnsABagInTheBrowser()
        ' Empties bag_return so that BAG0001 is listed as returnable again.
        Database.Execute("DELETE FROM bag_return")
        ' A fresh profile directory for each run keeps no browser state between runs, and the
        ' Finally deletes it even when the test fails.
        Dim profile As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())
        Dim options As New ChromeOptions With {.BinaryLocation = "/usr/bin/chromium"}
        options.AddArguments("--headless", "--no-sandbox", "--disable-gpu", "--disable-background-networking", "--disable-component-update",
                             "--disable-sync", "--no-first-run", "--user-data-dir=" & profile)
        Try
            Using driver As New ChromeDriver(ChromeDriverService.CreateDefaultService("/usr/bin", "chromedriver"), options)
                Dim wait As New WebDriverWait(driver, TimeSpan.FromSeconds(30))
                driver.Navigate().GoToUrl(New Uri(New Uri(ConfigurationManager.AppSettings("SiteUrl")),
                    "SignIn.axd?HoCode=H01&UserCode=U01&ReturnUrl=" & Uri.EscapeDataString("/NS/BloodReturn.aspx?Pt_No=P1001")))
                ' Clicks the request row that shows PRBC - 2, and the page's own script then loads
                ' that request's bags.
                driver.FindElement(By.XPath("//td[contains(., 'PRBC - 2')]")).Click()

                ' Waits up to 30 seconds for the first bag row's tick box, since the bag list
                ' appears only after the click is handled.
                wait.Until(Function(d) d.FindElement(By.Id("rptReturnedBags_ctl01_cbSelRerturnBags_0"))).Click()
                ' Chooses the SC condition, which is the status the final assertion expects back.
                driver.FindElement(By.CssSelector("#rptReturnedBags_ctl01_cmbBagCondition_0 option[value='SC']")).Click()
                driver.FindElement(By.Id("rptReturnedBags_ctl01_txtWastageQty_0")).SendKeys("3")
                driver.FindElement(By.Id("rptReturnedBags_ctl01_txtReturnedDate_0")).Click()
                ' The picker redraws its days as it opens, so the day is looked up again until a click lands.
                wait.IgnoreExceptionTypes(GetType(StaleElementReferenceException))
                ' Picks day 10 of the month on show and skips cells from neighbouring months. The
                ' assertion assumes the picker opens on the current month, so the expected return
                ' date is the 10th of the month in which the test runs.
                wait.Until(Function(d)
                               Dim day As IWebElement = d.FindElements(By.CssSelector("td.xdsoft_date[data-date='10']:not(.xdsoft_other_month)")).FirstOrDefault(Function(cell) cell.Displayed)
                               day?.Click()
                               Return day IsNot Nothing
                           End Function)
                driver.FindElement(By.Id("btSave")).Click()

                ' The Info dialog title appears only after the save has answered, so the database
                ' is read after that point.
                wait.Until(Function(d) d.FindElements(By.CssSelector(".ui-dialog-title")).Any(Function(title) title.Text = "Info"))
                ' The wastage typed as 3 comes back from the column as 3.00, and the date comes
                ' back in yyyy-MM-dd form.
                Assert.Equal("BR001|SC|3.00|" & New Date(Date.Today.Year, Date.Today.Month, 10).ToString("yyyy-MM-dd"), Database.Scalar(
                    "SELECT concat_ws('|', br_code, status, wastage_qty, return_date) FROM bag_return WHERE bag_no = 'BAG0001'"))
            End Using
        Finally
            If Directory.Exists(profile) Then Directory.Delete(profile, True)
        End Try
    End Sub
End Class
