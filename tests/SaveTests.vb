' Saving the result, opening it again, verifying, linking and previewing it.
Public Class SaveTests
    Inherits BrowserTest

    ' A template (its text is "Normal study."), a radiologist and a machine, all named after the
    ' bill so that the lookups find only these.
    Private Sub AddMandatoryLists(bill As Long)
        Scalar("INSERT INTO report_template (pd_code, rt_name, rt_text) VALUES (@p0, @p1, '<p>Normal study.</p>')", "PD" & bill, "Plain " & bill)
        Scalar("INSERT INTO doctor VALUES (@p0, @p1, 'R')", "RAD" & bill, "Dr. Rad " & bill)
        Scalar("INSERT INTO machine VALUES (@p0, @p1)", "MC" & bill, "Scanner " & bill)
    End Sub

    ' Chooses the template (its text fills the report), the radiologist and the machine.
    Private Sub FillMandatory(bill As Long)
        ' The lists are inserted after the form opened, so this must run after OpenForm; the
        ' template is chosen first and its text awaited before the radiologist and machine.
        AddMandatoryLists(bill)
        Choose(Browser, "txtReportNameEdit", "Plain " & bill, "Plain " & bill)
        WaitUntil(Browser, "var e = CKEDITOR.instances.ckFormContent; return e && e.status === 'ready' && e.getData().indexOf('Normal study.') >= 0")
        Choose(Browser, "txtRadiolgist", "Rad " & bill, "Dr. Rad " & bill)
        Choose(Browser, "txtMachineName", "Scanner " & bill, "Scanner " & bill)
    End Sub

    Private Sub Save()
        ' Save relies on the click causing a postback; where an alert refuses the save, tests
        ' click btnSave directly instead.
        AfterPostback(Browser, Sub() Browser.FindElement(By.Id("btnSave")).Click())
        WaitForEditors(Browser)
    End Sub

    Private Function Editor(name As String) As String
        ' The name goes straight into the script, so it must be a CKEditor instance name.
        Return CStr(Script(Browser, "return CKEDITOR.instances." & name & ".getData()"))
    End Function

    Private Function Ticked(id As String) As Boolean
        Return Browser.FindElement(By.Id(id)).Selected
    End Function

    <Fact>
    Public Sub ASavedResultIsStoredOnceAndComesBackWhole()
        Dim bill As Long = NewOrder()
        ' Every list the result can hold gets an entry named after the bill; the anaesthetist is a
        ' doctor of type 'A', the radiologist one of type 'R'.
        Scalar("INSERT INTO procedure VALUES (@p0, @p1, 'C')", "CA" & bill, "Iohexol " & bill)
        Scalar("INSERT INTO film VALUES (@p0, @p1)", "FA" & bill, "14x17 film " & bill)
        Scalar("INSERT INTO medicine VALUES (@p0, @p1)", "MA" & bill, "Midazolam " & bill)
        Scalar("INSERT INTO anaesthesia_type VALUES (@p0, @p1)", "AN" & bill, "General " & bill)
        Scalar("INSERT INTO doctor VALUES (@p0, @p1, 'A')", "ANS" & bill, "Dr. Anaes " & bill)
        OpenForm(Browser, bill)
        ' The attachment goes in before the mandatory fields, with waits for its row and for the
        ' editors, so the later steps act on ready editors.
        Attach(Browser, bill & ".png", Convert.FromBase64String(Png))
        WaitUntil(Browser, "return document.querySelectorAll('#tblAttachments td.AttachName').length === 1")
        WaitForEditors(Browser)
        FillMandatory(bill)
        Script(Browser, "CKEDITOR.instances.txtImpression.setData('<p>No acute findings.</p>')")
        Browser.FindElement(By.Id("chkProvResult")).Click()
        Browser.FindElement(By.Id("chkOnCall")).Click()
        Browser.FindElement(By.Id("txtCount")).SendKeys("3")
        Browser.FindElement(By.Id("txtRemarks")).SendKeys("Repeat in 6 weeks")
        Browser.FindElement(By.LinkText("Other Details")).Click()
        Choose(Browser, "txtContrastAgent", "Iohexol " & bill, "Iohexol " & bill)
        RowButton(Browser, "tblContrast", "Add Item")
        Choose(Browser, "txtFilim", "14x17 film " & bill, "14x17 film " & bill)
        Box(Browser, "txtnoFilmUsed").SendKeys("2")
        RowButton(Browser, "tblFilim", "Add Item")
        Choose(Browser, "txtMedicineName", "Midazolam " & bill, "Midazolam " & bill)
        Box(Browser, "txtMedremarks").SendKeys("1 mg")
        Box(Browser, "chkMedGiven").Click()
        RowButton(Browser, "tblMedication", "Add Item")
        Browser.FindElement(By.Id("chkAnaesReq")).Click()
        Choose(Browser, "txtAneasTypes", "General " & bill, "General " & bill)
        Choose(Browser, "txtAnesthesiologist", "Anaes " & bill, "Dr. Anaes " & bill)
        Browser.FindElement(By.Id("txtAnaesRemarks")).SendKeys("NPO 6 h")
        Save()

        Assert.True(Browser.FindElement(By.Id("btnPrint")).Enabled)
        ' Verification and preliminary blocks appear once a result is saved.
        Assert.True(Browser.FindElement(By.Id("DivVerification")).Displayed)
        Assert.True(Browser.FindElement(By.Id("DivPreliminary")).Displayed)
        ' After the first save every item row's hidSaved holds Y.
        Assert.All(Browser.FindElements(By.CssSelector("input[name$='hidSaved']")), Sub(f) Assert.Equal("Y", f.GetAttribute("value")))
        ' The stored id is kept to show the second save updates this row.
        Dim id As Object = Scalar("SELECT rr_id FROM radiology_result WHERE bmc_slno = @p0 AND bmc_cnt = 1", bill)
        Script(Browser, "CKEDITOR.instances.ckFormContent.setData('<p>Normal study, revised.</p>')")
        Save()
        ' One result row, the same id, and one medication row after two saves: the second save
        ' updates rather than inserts, and U7 is the user code OpenForm signed in with.
        Assert.Equal(1L, Scalar("SELECT count(*) FROM radiology_result WHERE bmc_slno = @p0", bill))
        Assert.Equal(id, Scalar("SELECT rr_id FROM radiology_result WHERE bmc_slno = @p0 AND rr_usercode = 'U7'", bill))
        Assert.Equal(1L, Scalar("SELECT count(*) FROM result_medication WHERE rr_id = @p0", id))

        ' Reopening loads everything from the database, so each field below must have been stored.
        OpenForm(Browser, bill)
        Assert.Equal("Plain " & bill, Value(Browser, "txtReportNameEdit"))
        Assert.Contains("Normal study, revised.", Editor("ckFormContent"))
        Assert.Contains("No acute findings.", Editor("txtImpression"))
        ' Each id's value is read in turn and compared with the expected array in the same order.
        Assert.Equal({"Dr. Rad " & bill, "RAD" & bill, "Scanner " & bill, "MC" & bill, "3", "Repeat in 6 weeks"},
                     {"txtRadiolgist", "hidRadiologist", "txtMachineName", "hidMachineCode", "txtCount", "txtRemarks"}.Select(Function(f) Value(Browser, f)))
        Assert.Equal({"General " & bill, "AN" & bill, "Dr. Anaes " & bill, "ANS" & bill, "NPO 6 h"},
                     {"txtAneasTypes", "hidAnTypeCode", "txtAnesthesiologist", "hdnAnesthesiologist", "txtAnaesRemarks"}.Select(Function(f) Value(Browser, f)))
        ' And evaluates all three; each tick must come back.
        Assert.True(Ticked("chkProvResult") And Ticked("chkOnCall") And Ticked("chkAnaesReq"))
        Browser.FindElement(By.LinkText("Other Details")).Click()
        ' The anaesthesia boxes are open again because chkAnaesReq came back ticked.
        Assert.True(Browser.FindElement(By.Id("txtAneasTypes")).Enabled)
        Assert.Equal({"Iohexol " & bill & "|No||"}, Rows(Browser, "tblContrast"))
        Assert.Equal({"14x17 film " & bill & "|2|||"}, Rows(Browser, "tblFilim"))
        Assert.Equal({"Midazolam " & bill & "|1 mg|||"}, Rows(Browser, "tblMedication"))
        Assert.True(Box(Browser, "chkITMedGiven").Selected)
        ' The saved medication row carries a non-empty hidrmnslno.
        Assert.NotEqual("", Box(Browser, "hidrmnslno").GetAttribute("value"))
        Assert.Equal(bill & ".png", Browser.FindElement(By.CssSelector("#tblAttachments td.AttachName")).Text)
        Assert.True(Browser.FindElement(By.Id("btnPrint")).Enabled)
    End Sub

    <Fact>
    Public Sub SaveRefusesEachMissingPartByName()
        Dim bill As Long = NewOrder()
        OpenForm(Browser, bill)
        Dim refused As New List(Of String)
        ' The click raises an alert instead of a postback, so no postback wait is used; the alert
        ' text is collected and the editors awaited again.
        Dim trySave As Action = Sub()
                                    Browser.FindElement(By.Id("btnSave")).Click()
                                    refused.Add(AcceptAlert(Browser))
                                    WaitForEditors(Browser)
                                End Sub
        ' With nothing chosen, only the first missing part, the report name, is reported; each
        ' later try adds one more part.
        trySave()
        AddMandatoryLists(bill)
        Choose(Browser, "txtReportNameEdit", "Plain " & bill, "Plain " & bill)
        ' Waits until the template text is in the editor, so this try fails on the radiologist.
        WaitUntil(Browser, "var e = CKEDITOR.instances.ckFormContent; return e && e.status === 'ready' && e.getData() !== ''")
        trySave()
        Choose(Browser, "txtRadiolgist", "Rad " & bill, "Dr. Rad " & bill)
        trySave()
        Choose(Browser, "txtMachineName", "Scanner " & bill, "Scanner " & bill)
        ' With every list chosen the emptied editor leaves only the report text missing.
        Script(Browser, "CKEDITOR.instances.ckFormContent.setData('')")
        trySave()
        Assert.Equal({"Choose the report name from the list.", "Choose the radiologist from the list.",
                      "Choose the machine from the list.", "Enter the report."}, refused)
        ' No refused attempt stored a row, and printing stays disabled.
        Assert.Equal(0L, Scalar("SELECT count(*) FROM radiology_result WHERE bmc_slno = @p0", bill))
        Assert.False(Browser.FindElement(By.Id("btnPrint")).Enabled)
    End Sub

    <Fact>
    Public Sub ADeletedSavedRowIsDeletedByTheNextSave()
        Dim bill As Long = NewOrder()
        Scalar("INSERT INTO procedure VALUES (@p0, @p1, 'C')", "CA" & bill, "Iohexol " & bill)
        Scalar("INSERT INTO film VALUES (@p0, @p1)", "FA" & bill, "14x17 film " & bill)
        OpenForm(Browser, bill)
        FillMandatory(bill)
        Browser.FindElement(By.LinkText("Other Details")).Click()
        Choose(Browser, "txtContrastAgent", "Iohexol " & bill, "Iohexol " & bill)
        RowButton(Browser, "tblContrast", "Add Item")
        ' The same film twice: deleting one of them keeps the other.
        For Each used As String In {"2", "3"}
            Choose(Browser, "txtFilim", "14x17 film " & bill, "14x17 film " & bill)
            Box(Browser, "txtnoFilmUsed").SendKeys(used)
            RowButton(Browser, "tblFilim", "Add Item")
        Next
        Save()
        ' Counts stored contrast rows through their result row for this bill.
        Const Stored As String = "SELECT count(*) FROM result_contrast c JOIN radiology_result r USING (rr_id) WHERE r.bmc_slno = @p0"
        Assert.Equal(1L, Scalar(Stored, bill))
        ' Film row 1 deleted next is the one with 2 used.
        RowButton(Browser, "tblContrast", "Delete Item", 1)
        RowButton(Browser, "tblFilim", "Delete Item", 1)
        Assert.Empty(Rows(Browser, "tblContrast"))
        ' Deleting on the form leaves the stored row until the next save.
        Assert.Equal(1L, Scalar(Stored, bill))
        Save()
        Assert.Equal(0L, Scalar(Stored, bill))
        Assert.Empty(Rows(Browser, "tblContrast"))
        ' Only the row with 3 used is stored, so the delete hits the row rather than every row of
        ' that film; one value means no comma.
        Assert.Equal("3", Scalar("SELECT string_agg(f.fln_used, ',') FROM result_film f JOIN radiology_result r USING (rr_id) WHERE r.bmc_slno = @p0", bill))
        Assert.Equal({"14x17 film " & bill & "|3|||"}, Rows(Browser, "tblFilim"))
    End Sub

    <Fact>
    Public Sub VerificationTicksAreStoredAndComeBackTicked()
        Dim bill As Long = NewOrder()
        OpenForm(Browser, bill)
        ' FindElements is used because the verification block is absent, not just hidden, before
        ' the first save.
        Assert.Empty(Browser.FindElements(By.Id("DivVerification")))
        FillMandatory(bill)
        Save()
        Browser.FindElement(By.Id("chkVerified")).Click()
        Browser.FindElement(By.Id("chkPreliminary")).Click()
        Save()
        ' Both flags are joined with a space, so "Y Y" means both were stored as Y.
        Assert.Equal("Y Y", Scalar("SELECT rr_verified || ' ' || rr_preliminary FROM radiology_result WHERE bmc_slno = @p0", bill))
        OpenForm(Browser, bill)
        Assert.True(Ticked("chkVerified") And Ticked("chkPreliminary"))
    End Sub

    <Fact>
    Public Sub ALinkedOrderLineGetsTheSameResult()
        Dim bill As Long = NewOrder()
        Scalar("INSERT INTO procedure VALUES (@p0, @p1, 'R'), (@p2, 'Iohexol', 'C')", "PX" & bill, "CT Neck " & bill, "CX" & bill)
        Scalar("INSERT INTO bill_line (bmc_slno, bmc_cnt, pd_code) VALUES (@p0, 2, @p1), (@p0, 3, @p2)", bill, "PX" & bill, "CX" & bill)
        OpenForm(Browser, bill)
        Assert.Equal({"", "CT Neck " & bill}, Browser.FindElements(By.CssSelector("#cmbLinkProcedure option")).Select(Function(o) o.Text))
        ' Picking the linked procedure posts back and fills the link keys with the bill and line
        ' count 2.
        AfterPostback(Browser, Sub() Browser.FindElement(By.XPath("//select[@id='cmbLinkProcedure']/option[.='CT Neck " & bill & "']")).Click())
        Assert.Equal(bill.ToString(), Value(Browser, "hdnLinkBmcSlno"))
        Assert.Equal("2", Value(Browser, "hdnLinkBmcCnt"))
        WaitForEditors(Browser)
        FillMandatory(bill)
        Save()
        Browser.Navigate().GoToUrl(BaseUrl & "/Radiology/RadiologyResultEntryForm.aspx?BmcSlno=" & bill & "&bmcCnt=2&PdCode=PX" & bill)
        WaitForEditors(Browser)
        Assert.Equal("CT Neck " & bill, Text(Browser, "lblProcedure"))
        Assert.Equal("Plain " & bill, Value(Browser, "txtReportNameEdit"))
        Assert.Contains("Normal study.", Editor("ckFormContent"))
    End Sub

    <Fact>
    Public Sub PreviewShowsTheSavedReport()
        Dim bill As Long = NewOrder()
        OpenForm(Browser, bill)
        ' Print is disabled until a result is saved.
        Assert.False(Browser.FindElement(By.Id("btnPrint")).Enabled)
        FillMandatory(bill)
        Script(Browser, "CKEDITOR.instances.txtImpression.setData('<p>No acute findings.</p>')")
        Save()
        Dim form As String = Browser.CurrentWindowHandle
        Browser.FindElement(By.Id("btnPrint")).Click()
        ' The preview opens in a new window, taken as any handle other than the form's.
        Browser.SwitchTo().Window(Browser.WindowHandles.First(Function(w) w <> form))
        Assert.Contains("Mrs. Leela Nair", Text(Browser, "header"))
        Assert.Equal("Normal study.", Text(Browser, "report"))
        Assert.Equal("No acute findings.", Text(Browser, "impression"))
        Assert.Equal("Dr. Rad " & bill, Text(Browser, "radiologist"))
        ' The preview names U7, the user code OpenForm signs in with.
        Assert.Equal("Entered by U7", Text(Browser, "entered"))
    End Sub
End Class
