Imports System.Configuration
Imports OpenQA.Selenium
Imports OpenQA.Selenium.Chrome
Imports OpenQA.Selenium.Support.UI
Imports Xunit

''' <summary>The page's client-side jobs, in headless Chromium.</summary>
Public Class BrowserTests
    ''' <summary>
    ''' Both clicks go through the real page scripts, so this test needs the site at SiteUrl and
    ''' Chromium with chromedriver installed under /usr/bin.
    ''' </summary>
    <Fact>
    Public Sub CheckAllTicksEveryRowAndCloseClosesTheWindow()
        Dim site As String = ConfigurationManager.AppSettings("SiteUrl")
        Dim options As New ChromeOptions With {.BinaryLocation = "/usr/bin/chromium"}
        options.AddArguments("--headless", "--no-sandbox", "--disable-gpu", "--disable-quic", "--no-first-run", "--disable-background-networking", "--disable-component-update", "--disable-sync")
        ' The Using block disposes the driver even when an assertion fails, which closes every
        ' window it opened.
        Using driver As New ChromeDriver(ChromeDriverService.CreateDefaultService("/usr/bin", "chromedriver"), options)
            driver.Navigate().GoToUrl(site & PageClient.PageUrl)
            Dim wait As New WebDriverWait(driver, TimeSpan.FromSeconds(30))
            wait.IgnoreExceptionTypes(GetType(StaleElementReferenceException))
            ' Enter submits the sign-in form that the gate redirected to, and the wait holds until
            ' the redirect lands back on the page.
            driver.FindElement(By.Name("UserName")).SendKeys("tester" & Keys.Enter)
            wait.Until(Function(d) d.Url.EndsWith(PageClient.PageUrl))
            ' A window that a script opened is one that a script may close.
            driver.ExecuteScript("window.open(arguments[0])", site & PageClient.PageUrl)
            ' Handle 1 is the window the script just opened, so the clicks below and the final
            ' close all act on it.
            driver.SwitchTo().Window(driver.WindowHandles(1))
            driver.FindElement(By.CssSelector("#cmbUsers option[value='1']")).Click()
            ' The grid shows only after a group is chosen, so chkAll is looked up once displayed;
            ' the ignored stale-element exceptions cover elements the page replaces while it
            ' renders.
            Dim chkAll As IWebElement = wait.Until(Function(d) d.FindElements(By.Id("chkAll")).FirstOrDefault(Function(c) c.Displayed))
            chkAll.Click()
            Assert.All(driver.FindElements(By.ClassName("chkclass")), Sub(c) Assert.True(c.Selected))
            chkAll.Click()
            Assert.All(driver.FindElements(By.ClassName("chkclass")), Sub(c) Assert.False(c.Selected))
            driver.FindElement(By.Id("btnClose")).Click()
            ' Only the first window should remain, which proves btnClose closed the script-opened
            ' one.
            Assert.Single(driver.WindowHandles)
        End Using
    End Sub
End Class
