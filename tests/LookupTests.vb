Imports OpenQA.Selenium.Support.UI

' The lookup boxes, the report template load and the assigned radiologist.
Public Class LookupTests
    Inherits BrowserTest

    <Fact>
    Public Sub ChoosingATemplateOfTheProcedureLoadsItsTextIntoTheReport()
        Dim bill As Long = NewOrder()
        ' Two templates share a name; only one carries the order's procedure code, and RETURNING
        ' gives its id for the hdnReportId check.
        Dim id As Object = Scalar("INSERT INTO report_template (pd_code, rt_name, rt_text) VALUES (@p0, @p1, '<p>No focal lesion.</p>') RETURNING rt_id",
                                  "PD" & bill, "Normal brain " & bill)
        Scalar("INSERT INTO report_template (pd_code, rt_name, rt_text) VALUES ('OTHER', @p0, '<p>Other</p>')", "Normal brain " & bill)
        OpenForm(Browser, bill)
        ' The typed text is from the middle of the name, and the list holds 1 entry, so the
        ' template under the other procedure code is not offered.
        Assert.Equal(1, Choose(Browser, "txtReportNameEdit", "brain " & bill, "Normal brain " & bill))
        ' Choosing loads the template text into the editor after the pick, so the test polls for
        ' it.
        WaitUntil(Browser, "var e = CKEDITOR.instances.ckFormContent; return e && e.status === 'ready' && e.getData().indexOf('No focal lesion.') >= 0")
        Assert.Equal(id.ToString(), Value(Browser, "hdnReportId"))
        Assert.Equal("Normal brain " & bill, Value(Browser, "txtReportNameEdit"))
    End Sub

    <Fact>
    Public Sub ChoosingARadiologistAndAMachineFillsTheirCodes()
        Dim bill As Long = NewOrder()
        Scalar("INSERT INTO doctor VALUES (@p0, @p1, 'R')", "RAD" & bill, "Dr. Rad " & bill)
        Scalar("INSERT INTO machine VALUES (@p0, @p1)", "MC" & bill, "CT Scanner " & bill)
        OpenForm(Browser, bill)
        ' Lowercase "rad" still finds "Dr. Rad", so the match ignores case.
        Choose(Browser, "txtRadiolgist", "rad " & bill, "Dr. Rad " & bill)
        Choose(Browser, "txtMachineName", "Scanner " & bill, "CT Scanner " & bill)
        Assert.Equal("RAD" & bill, Value(Browser, "hidRadiologist"))
        Assert.Equal("MC" & bill, Value(Browser, "hidMachineCode"))
    End Sub

    <Fact>
    Public Sub TypedTextThatMatchesNothingListsNothing()
        OpenForm(Browser, NewOrder())
        Box(Browser, "txtRadiolgist").SendKeys("no such radiologist")
        ' The list element is waited for first so that checking for its entries does not pass
        ' merely because it does not exist yet.
        WaitUntil(Browser, "return !!document.getElementById('lookupList')")
        Assert.Empty(Browser.FindElements(By.CssSelector("#lookupList div")))
        Assert.False(Browser.FindElement(By.Id("lookupList")).Displayed)
    End Sub

    <Fact>
    Public Sub AssigningARadiologistSetsItsCode()
        Dim bill As Long = NewOrder()
        Scalar("INSERT INTO doctor VALUES (@p0, @p1, 'R')", "ASG" & bill, "Dr. Assigned " & bill)
        OpenForm(Browser, bill)
        Browser.FindElement(By.Id("btnAssign")).Click()
        Dim wait As New WebDriverWait(Browser, TimeSpan.FromSeconds(10))
        ' FirstOrDefault yields Nothing until the entry is listed, which keeps the wait polling.
        wait.Until(Function(d) d.FindElements(By.XPath("//div[@id='divRadiologist']/div[.='Dr. Assigned " & bill & "']")).FirstOrDefault()).Click()
        Assert.Equal("ASG" & bill, Value(Browser, "hdnAssignedDocode"))
        Assert.Equal("Dr. Assigned " & bill, Text(Browser, "spnAssigned"))
        ' Picking fills the code and shown name and hides the list again.
        Assert.False(Browser.FindElement(By.Id("divRadiologist")).Displayed)
    End Sub
End Class
