Imports System.Threading
Imports OpenQA.Selenium
Imports OpenQA.Selenium.Chrome
Imports Xunit

' The jobs by hand in headless Chromium (Debian's chromium and chromium-driver).
Public Class BrowserTests

    ' Waits for the condition; an element that a postback replaced or has not yet rendered counts as not yet.
    Private Shared Sub WaitFor(ByVal condition As Func(Of Boolean))
        ' Polls up to 100 times at 100 ms intervals, about ten seconds in all. Stale-element and
        ' element-not-found errors derive from WebDriverException, so they count as "not yet".
        For i As Integer = 1 To 100
            Try
                If condition() Then Return
            Catch ex As WebDriverException
            End Try
            Thread.Sleep(100)
        Next
        ' A last check after the timeout makes a slow page fail here. An exception thrown by this
        ' check is not caught.
        Assert.True(condition())
    End Sub

    <Fact>
    Public Sub PickSupplierSearchViewItemsAndConvert()
        Dim options As New ChromeOptions With {.BinaryLocation = "/usr/bin/chromium"}
        ' These flags run the browser without a window and turn off first-run setup and background
        ' traffic such as sync and component updates.
        options.AddArguments("--headless", "--no-sandbox", "--disable-gpu", "--disable-quic", "--no-first-run", "--disable-background-networking", "--disable-component-update", "--disable-sync")
        Using driver As New ChromeDriver(ChromeDriverService.CreateDefaultService("/usr/bin", "chromedriver"), options)
            ' The sign-in handler stores the user and the store in the session, then redirects to
            ' the list page.
            driver.Navigate().GoToUrl(SiteSession.BaseUrl & "/Login.aspx?UserCode=U01&StoreCounter=OP")
            driver.FindElement(By.Id("txtSupplierName")).SendKeys("care")
            ' Typing a partial name starts the supplier look-up; the test waits until exactly one
            ' clickable match has been rendered.
            WaitFor(Function() driver.FindElements(By.CssSelector("#divSupplierList a[onclick]")).Count = 1)
            driver.FindElement(By.CssSelector("#divSupplierList a[onclick]")).Click()
            ' Picking a match fills both the hidden supplier code and the visible name box.
            Assert.Equal("S003", driver.FindElement(By.Id("hidSupplierCode")).GetAttribute("value"))
            Assert.Equal("Care Surgicals", driver.FindElement(By.Id("txtSupplierName")).GetAttribute("value"))

            ' Sets the from date through the datepicker's jQuery API instead of by keystrokes.
            CType(driver, IJavaScriptExecutor).ExecuteScript("$('#txtFrmDate').datepicker('setDate', '04/12/2026');")
            driver.FindElement(By.Id("btnSearch")).Click()
            ' An earlier transfer disappearing from the grid shows that the filtered search has
            ' replaced the results.
            WaitFor(Function() Not driver.FindElement(By.Id("dvRepeaterGRNSearch")).Text.Contains("SI/1002"))
            Assert.Contains("SI/1004", driver.FindElement(By.Id("dvRepeaterGRNSearch")).Text)

            driver.FindElement(By.CssSelector("#dvRepeaterGRNSearch img")).Click()
            WaitFor(Function() driver.FindElement(By.Id("divPopup")).Displayed)
            Assert.Contains("SURGICAL GLOVES 7.5", driver.FindElement(By.Id("divPopup")).Text)
            ' The items popup is a page element, not a jQuery UI dialog, so no .ui-dialog should
            ' exist yet.
            Assert.Empty(driver.FindElements(By.CssSelector(".ui-dialog")))
            driver.FindElement(By.CssSelector("#divPopup .PopupClose")).Click()
            Assert.False(driver.FindElement(By.Id("divPopup")).Displayed)

            ' Clicking the row converts the transfer. The resulting message dialog names the new
            ' key, and the row then drops out of the list.
            driver.FindElement(By.XPath("//td[contains(., 'SI/1004')]")).Click()
            WaitFor(Function() driver.FindElements(By.CssSelector(".ui-dialog")).Count > 0)
            Assert.Matches("GRN GR\d{8} has been created", driver.FindElement(By.CssSelector(".ui-dialog")).Text)
            WaitFor(Function() Not driver.FindElement(By.Id("dvRepeaterGRNSearch")).Text.Contains("SI/1004"))
        End Using
    End Sub

End Class
