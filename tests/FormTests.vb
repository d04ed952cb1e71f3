' The form opens for an order line, refuses markup in the query, and its tabs and
' editors work.
Public Class FormTests
    Inherits BrowserTest

    <Fact>
    Public Sub OpeningAnOrderLineFillsTheHeaderExamBoxAndKeys()
        ' "Y" is stored as the bill's MLC flag, which makes the MLC marker appear; the second
        ' order, opened with "N", has no marker element at all.
        Dim bill As Long = NewOrder("Y")
        ' The extra query value ScanNo comes back in hidScanNo.
        OpenForm(Browser, bill, "&ScanNo=S42")
        Assert.Equal("P" & bill, Text(Browser, "DivPtNo"))
        Assert.Equal("Mrs. Leela Nair", Text(Browser, "DivPtName"))
        Assert.Equal("MLC", Text(Browser, "SpnMlcIndication"))
        ' The age is a fixed expected value matching the span from the birth date to the bill date
        ' that NewOrder stores, while the report date below is today's.
        Assert.Equal("F / 36Y 9M 5D", Text(Browser, "DivGenderAge"))
        Assert.Equal("Dr. Ref " & bill, Text(Browser, "DivDoctor"))
        Assert.Equal("IP" & bill, Text(Browser, "DivIPNo"))
        Assert.Equal("W3-07", Text(Browser, "divRoomNo"))
        Assert.Equal("ORD" & bill, Text(Browser, "DivOrder"))
        Assert.Equal("B" & bill, Text(Browser, "DivBillNo"))
        Assert.Equal("15/12/2026", Text(Browser, "DivBillDate"))
        Assert.Equal(Date.Today.ToString("dd/MM/yyyy"), Text(Browser, "DivReportDate"))
        Assert.Equal("Headache since a week", Text(Browser, "lblClinicalInfo"))
        Assert.Equal("Plain and contrast", Text(Browser, "lblTechInstn"))
        Assert.Equal("CT Brain " & bill, Text(Browser, "lblProcedure"))
        ' The hidden keys are filled from the query (bmcCnt is always 1 from FormUrl, ScanNo from
        ' the extra query) and from the order rows NewOrder inserted.
        Dim keys As New Dictionary(Of String, String) From {
            {"HidBmcSlno", bill.ToString()}, {"HidBmcCnt", "1"}, {"HidPD_CODE", "PD" & bill}, {"hidOrderNo", "ORD" & bill},
            {"hidSex", "F"}, {"hidYearAge", "36"}, {"hidMothAge", "9"}, {"hidDayAge", "5"}, {"RefDoctor", "RD" & bill},
            {"hidSalutation", "Mrs."}, {"hidScanNo", "S42"}, {"HidBillDate", "15/12/2026"}, {"hidIpno", "IP" & bill}}
        For Each key As KeyValuePair(Of String, String) In keys
            Assert.Equal(key.Value, Value(Browser, key.Key))
        Next
        ' Posted names end in "$" and the box id, so each entry box of the Other Details lists
        ' must occur exactly once.
        For Each entry As String In {"txtContrastAgent", "txtFilim", "txtMedicineName"}
            Assert.Single(Browser.FindElements(By.CssSelector("input[name$='$" & entry & "']")))
        Next

        OpenForm(Browser, NewOrder("N"))
        Assert.Empty(Browser.FindElements(By.Id("SpnMlcIndication")))
    End Sub

    <Fact>
    Public Sub AQueryValueThatLooksLikeMarkupIsRefused()
        Dim bill As Long = NewOrder()
        ' The markup is escaped for the URL but arrives unescaped on the server, which rejects the
        ' request before rendering, so no form1 element exists.
        Browser.Navigate().GoToUrl(BaseUrl & FormUrl(bill) & "&ScanNo=" & Uri.EscapeDataString("<script>alert(1)</script>"))
        Assert.Empty(Browser.FindElements(By.Id("form1")))
        Assert.Contains("potentially dangerous", Browser.PageSource)
    End Sub

    <Fact>
    Public Sub TabsSwitchPanelsAndBothEditorsComeUp()
        OpenForm(Browser, NewOrder())
        Dim result As IWebElement = Browser.FindElement(By.Id("DivResult"))
        Dim other As IWebElement = Browser.FindElement(By.Id("DivContarastAndFilim"))
        Assert.True(result.Displayed)
        Assert.False(other.Displayed)
        Browser.FindElement(By.LinkText("Other Details")).Click()
        Assert.False(result.Displayed)
        Assert.True(other.Displayed)
        Browser.FindElement(By.LinkText("Result")).Click()
        Assert.True(result.Displayed)
        ' The impression editor's extraPlugins setting is compared as an exact string; !! below
        ' turns the plugin lookup into a Boolean for the comparison.
        Assert.Equal("font,justify,indentblock", Script(Browser, "return CKEDITOR.instances.txtImpression.config.extraPlugins"))
        Assert.Equal(True, Script(Browser, "return !!CKEDITOR.instances.ckFormContent.plugins.indentblock"))
    End Sub
End Class
