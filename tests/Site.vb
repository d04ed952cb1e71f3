Imports OpenQA.Selenium.Chrome
Imports OpenQA.Selenium.Support.UI

' What the browser tests share: the form served by ./start on 127.0.0.1:8080, its database, and
' headless Chromium. Each test inserts its own order line under a new bill number.
Public Module Site
    Public Const BaseUrl As String = "http://127.0.0.1:8080"
    Private Const ConnectionString As String = "Host=127.0.0.1;Database=radiology;Username=radiology;Password=radiology"
    Private ReadOnly Numbers As New Random()

    Public Function Scalar(sql As String, ParamArray values() As Object) As Object
        Using conn As New NpgsqlConnection(ConnectionString), cmd As New NpgsqlCommand(sql, conn)
            conn.Open()
            For i As Integer = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("p" & i, values(i))
            Next
            Return cmd.ExecuteScalar()
        End Using
    End Function

    ' A patient with a bill of one radiology order line (line 1, procedure "PD" & bill number).
    Public Function NewOrder(Optional mlc As String = "N") As Long
        Dim bill As Long = Numbers.Next(100000, Integer.MaxValue)
        Scalar("INSERT INTO patient VALUES (@p0, 'Mrs.', 'Leela Nair', 'F', '1990-03-10')", "P" & bill)
        Scalar("INSERT INTO doctor VALUES (@p0, 'Dr. Ref " & bill & "', 'D')", "RD" & bill)
        Scalar("INSERT INTO procedure VALUES (@p0, @p1, 'R')", "PD" & bill, "CT Brain " & bill)
        Scalar("INSERT INTO bill VALUES (@p0, @p1, '2026-12-15', @p2, @p3, 'W3-07', @p4, @p5)",
               bill, "B" & bill, "P" & bill, "IP" & bill, "RD" & bill, mlc)
        Scalar("INSERT INTO bill_line VALUES (@p0, 1, @p1, @p2, 'Headache since a week', 'Plain and contrast')",
               bill, "PD" & bill, "ORD" & bill)
        Return bill
    End Function

    Public Function NewBrowser() As ChromeDriver
        Dim service As ChromeDriverService = ChromeDriverService.CreateDefaultService("/usr/bin", "chromedriver")
        Dim options As New ChromeOptions() With {.BinaryLocation = "/usr/bin/chromium"}
        options.AddArguments("--headless", "--no-sandbox", "--disable-gpu", "--disable-background-networking",
                             "--disable-component-update", "--disable-sync", "--no-first-run", "--window-size=1300,1400")
        Return New ChromeDriver(service, options)
    End Function

    Public Function FormUrl(bill As Long, Optional query As String = "") As String
        Return "/Radiology/RadiologyResultEntryForm.aspx?BmcSlno=" & bill & "&bmcCnt=1&PdCode=PD" & bill & query
    End Function

    ' Signs in through the stand-in and opens the form, waiting until both editors are up.
    Public Sub OpenForm(driver As IWebDriver, bill As Long, Optional query As String = "")
        driver.Navigate().GoToUrl(BaseUrl & "/SignIn.ashx?usercode=U7&ReturnUrl=" & Uri.EscapeDataString(FormUrl(bill, query)))
        WaitForEditors(driver)
    End Sub

    Public Sub WaitForEditors(driver As IWebDriver)
        WaitUntil(driver, "return !!(window.CKEDITOR && ['ckFormContent', 'txtImpression'].every(function (n) {" &
                          " var e = CKEDITOR.instances[n]; return e && e.status === 'ready'; }))")
    End Sub

    Public Function Script(driver As IWebDriver, code As String, ParamArray args() As Object) As Object
        Return CType(driver, IJavaScriptExecutor).ExecuteScript(code, args)
    End Function

    Public Sub WaitUntil(driver As IWebDriver, condition As String)
        Dim wait As New WebDriverWait(driver, TimeSpan.FromSeconds(20))
        wait.Until(Function(d) CBool(Script(d, condition)))
    End Sub

    ' A box by the last part of its posted name, so that entry rows' boxes are found too.
    Public Function Box(driver As IWebDriver, name As String) As IWebElement
        Return driver.FindElement(By.CssSelector("[name$='" & name & "']"))
    End Function

    ' Types into a lookup box, picks the entry called entry from the list that comes up, and
    ' returns how many entries the list held.
    Public Function Choose(driver As IWebDriver, name As String, typed As String, entry As String) As Integer
        Box(driver, name).SendKeys(typed)
        Dim wait As New WebDriverWait(driver, TimeSpan.FromSeconds(10))
        Dim found As IWebElement = wait.Until(Function(d) d.FindElements(By.XPath("//div[@id='lookupList']/div[.='" & entry & "']")).FirstOrDefault(Function(e) e.Displayed))
        Dim count As Integer = driver.FindElements(By.CssSelector("#lookupList div")).Count
        found.Click()
        Return count
    End Function

    ' Runs click, an asynchronous postback of Upd1, and waits until the panel is drawn again.
    Public Sub AfterPostback(driver As IWebDriver, click As Action)
        Script(driver, "document.getElementById('HidBmcSlno').setAttribute('data-stale', '1')")
        click()
        WaitUntil(driver, "var h = document.getElementById('HidBmcSlno'); return h && !h.hasAttribute('data-stale')" &
                          " && !Sys.WebForms.PageRequestManager.getInstance().get_isInAsyncPostBack()")
    End Sub

    ' The item rows of a list table as they show: the cells' text joined by "|".
    Public Function Rows(driver As IWebDriver, table As String) As String()
        Return driver.FindElements(By.XPath("//table[@id='" & table & "']//tr[.//input[contains(@name, 'hidItemSlno')]]")) _
            .Select(Function(r) String.Join("|", r.FindElements(By.TagName("td")).Select(Function(c) c.Text.Trim()))).ToArray()
    End Function

    ' Clicks the button with the given tooltip in the n-th item row (from 1) or, with 0, the entry row.
    Public Sub RowButton(driver As IWebDriver, table As String, title As String, Optional n As Integer = 0)
        Dim path As String = If(n = 0, "//table[@id='" & table & "']//tr[.//input[@type='text']]",
                                 "(//table[@id='" & table & "']//tr[.//input[contains(@name, 'hidItemSlno')]])[" & n & "]")
        AfterPostback(driver, Sub() driver.FindElement(By.XPath(path & "//input[@title='" & title & "']")).Click())
    End Sub

    ' A PNG image of one pixel.
    Public Const Png As String = "iVBORw0KGgoAAAANSUhEUgAAAAEAAAABCAYAAAAfFcSJAAAADUlEQVR42mNk+M9QDwADhgGAWjR9awAAAABJRU5ErkJggg=="

    ' "Attach Files", then a file of this name and content chosen in the upload row.
    Public Sub Attach(driver As IWebDriver, fileName As String, content As Byte())
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), fileName)
        IO.File.WriteAllBytes(path, content)
        driver.FindElement(By.Id("btnAttach")).Click()
        driver.FindElement(By.Id("FupFname")).SendKeys(path)
    End Sub

    ' Waits for the page's alert, accepts it and returns its text.
    Public Function AcceptAlert(driver As IWebDriver) As String
        Dim wait As New WebDriverWait(driver, TimeSpan.FromSeconds(10))
        wait.IgnoreExceptionTypes(GetType(NoAlertPresentException))
        Dim alert As IAlert = wait.Until(Function(d) d.SwitchTo().Alert())
        Dim message As String = alert.Text
        alert.Accept()
        Return message
    End Function

    Public Function Text(driver As IWebDriver, id As String) As String
        Return driver.FindElement(By.Id(id)).Text
    End Function

    Public Function Value(driver As IWebDriver, id As String) As String
        Return driver.FindElement(By.Id(id)).GetAttribute("value")
    End Function
End Module

' A test class with its own headless Chromium, closed when its tests are done.
Public MustInherit Class BrowserTest
    Implements IDisposable

    Protected ReadOnly Browser As IWebDriver = NewBrowser()

    Public Sub Dispose() Implements IDisposable.Dispose
        Browser.Quit()
    End Sub
End Class
