' The contrast, film and medication lists of the Other Details tab, and anaesthesia.
Public Class ListTests
    Inherits BrowserTest

    ''' <summary>
    ''' Opens a new order and switches to Other Details, where the list boxes are displayed; Choose
    ''' only picks entries that are shown. Returns the bill so inserted rows can be named after it.
    ''' </summary>
    Private Function OpenOtherDetails() As Long
        Dim bill As Long = NewOrder()
        OpenForm(Browser, bill)
        Browser.FindElement(By.LinkText("Other Details")).Click()
        Return bill
    End Function

    <Fact>
    Public Sub ContrastRowsAreAddedEditedDeletedAndCleared()
        Dim bill As Long = OpenOtherDetails()
        ' The agents are inserted after the form has opened and are still found, so the lookup
        ' reads the table as the user types.
        Scalar("INSERT INTO procedure VALUES (@p0, @p1, 'C'), (@p2, @p3, 'C')", "CA" & bill, "Iohexol " & bill, "CB" & bill, "Gadolinium " & bill)
        Choose(Browser, "txtContrastAgent", "Iohexol " & bill, "Iohexol " & bill)
        ' Only the first row gets reaction Yes; the second keeps the default, which lists as No.
        Box(Browser, "CmbReaction").FindElement(By.XPath("option[.='Yes']")).Click()
        ' With no row number RowButton clicks the button in the entry row, the row holding a text
        ' box, and waits for the postback.
        RowButton(Browser, "tblContrast", "Add Item")
        Choose(Browser, "txtContrastAgent", "Gadolinium " & bill, "Gadolinium " & bill)
        RowButton(Browser, "tblContrast", "Add Item")
        ' Rows joins each item row's cell text with "|"; the trailing empty parts are cells with
        ' no text.
        Assert.Equal({"Iohexol " & bill & "|Yes||", "Gadolinium " & bill & "|No||"}, Rows(Browser, "tblContrast"))

        RowButton(Browser, "tblContrast", "Edit Item", 1)
        Assert.Equal("Iohexol " & bill, Box(Browser, "txtContrastAgent").GetAttribute("value"))
        ' The combo's value is Y while its shown text is Yes.
        Assert.Equal("Y", Box(Browser, "CmbReaction").GetAttribute("value"))
        Box(Browser, "CmbReaction").FindElement(By.XPath("option[.='No']")).Click()
        RowButton(Browser, "tblContrast", "Add Item")
        ' Edit then Add moves the edited row to the end instead of keeping its place: Iohexol now
        ' follows Gadolinium.
        Assert.Equal({"Gadolinium " & bill & "|No||", "Iohexol " & bill & "|No||"}, Rows(Browser, "tblContrast"))

        ' Row 2 is now Iohexol; after the delete, Clear Item empties the entry row without
        ' touching the remaining item or leaving the tab.
        RowButton(Browser, "tblContrast", "Delete Item", 2)
        Box(Browser, "txtContrastAgent").SendKeys("half typed")
        RowButton(Browser, "tblContrast", "Clear Item")
        Assert.Equal({"Gadolinium " & bill & "|No||"}, Rows(Browser, "tblContrast"))
        Assert.Equal("", Box(Browser, "txtContrastAgent").GetAttribute("value"))
        Assert.True(Browser.FindElement(By.Id("DivContarastAndFilim")).Displayed)
    End Sub

    <Fact>
    Public Sub FilmRowsAreAddedEditedDeletedAndCleared()
        Dim bill As Long = OpenOtherDetails()
        Scalar("INSERT INTO film VALUES (@p0, @p1), (@p2, @p3)", "FA" & bill, "14x17 film " & bill, "FB" & bill, "10x12 film " & bill)
        Choose(Browser, "txtFilim", "14x17 film " & bill, "14x17 film " & bill)
        Box(Browser, "txtnoFilmUsed").SendKeys("2")
        Box(Browser, "txtnoFilmWasted").SendKeys("1")
        RowButton(Browser, "tblFilim", "Add Item")
        Choose(Browser, "txtFilim", "10x12 film " & bill, "10x12 film " & bill)
        Box(Browser, "txtnoFilmUsed").SendKeys("3")
        RowButton(Browser, "tblFilim", "Add Item")
        ' A count left empty lists as an empty cell.
        Assert.Equal({"14x17 film " & bill & "|2|1||", "10x12 film " & bill & "|3|||"}, Rows(Browser, "tblFilim"))

        RowButton(Browser, "tblFilim", "Edit Item", 1)
        Assert.Equal("2", Box(Browser, "txtnoFilmUsed").GetAttribute("value"))
        ' SendKeys appends, so "2" becomes "20"; after Add the edited row moves behind the 10x12
        ' row, which Delete Item 1 then removes.
        Box(Browser, "txtnoFilmUsed").SendKeys("0")
        RowButton(Browser, "tblFilim", "Add Item")
        RowButton(Browser, "tblFilim", "Delete Item", 1)
        Box(Browser, "txtnoFilmWasted").SendKeys("9")
        RowButton(Browser, "tblFilim", "Clear Item")
        Assert.Equal({"14x17 film " & bill & "|20|1||"}, Rows(Browser, "tblFilim"))
        Assert.Equal("", Box(Browser, "txtnoFilmWasted").GetAttribute("value"))
    End Sub

    <Fact>
    Public Sub MedicationRowsAreAddedEditedDeletedAndCleared()
        Dim bill As Long = OpenOtherDetails()
        Scalar("INSERT INTO medicine VALUES (@p0, @p1), (@p2, @p3)", "MA" & bill, "Midazolam " & bill, "MB" & bill, "Atropine " & bill)
        Choose(Browser, "txtMedicineName", "Midazolam " & bill, "Midazolam " & bill)
        Box(Browser, "txtMedremarks").SendKeys("2 mg IV")
        Box(Browser, "chkMedGiven").Click()
        RowButton(Browser, "tblMedication", "Add Item")
        Choose(Browser, "txtMedicineName", "Atropine " & bill, "Atropine " & bill)
        RowButton(Browser, "tblMedication", "Add Item")
        Assert.Equal({"Midazolam " & bill & "|2 mg IV|||", "Atropine " & bill & "||||"}, Rows(Browser, "tblMedication"))
        ' The given tick shows as a check box in each row, not as cell text, so it is read by
        ' Selected.
        Assert.Equal({True, False}, Browser.FindElements(By.CssSelector("[name$='chkITMedGiven']")).Select(Function(c) c.Selected))

        RowButton(Browser, "tblMedication", "Edit Item", 1)
        Assert.True(Box(Browser, "chkMedGiven").Selected)
        Box(Browser, "txtMedremarks").SendKeys(", repeated")
        RowButton(Browser, "tblMedication", "Add Item")
        ' Row 1 is Atropine by now, since the edited Midazolam row moved to the end.
        RowButton(Browser, "tblMedication", "Delete Item", 1)
        Box(Browser, "txtMedremarks").SendKeys("stray")
        RowButton(Browser, "tblMedication", "Clear Item")
        Assert.Equal({"Midazolam " & bill & "|2 mg IV, repeated|||"}, Rows(Browser, "tblMedication"))
        Assert.Equal("", Box(Browser, "txtMedremarks").GetAttribute("value"))
    End Sub

    <Fact>
    Public Sub AddWithNoItemChosenAddsNothingAndSaysWhy()
        OpenOtherDetails()
        Box(Browser, "txtContrastAgent").SendKeys("not from the list")
        ' The Add click raises an alert instead of a postback, so the button is clicked directly
        ' rather than through RowButton, whose postback wait would not end.
        Browser.FindElement(By.XPath("//table[@id='tblContrast']//input[@title='Add Item']")).Click()
        Assert.Equal("Choose the contrast agent from the list.", AcceptAlert(Browser))
        Assert.Empty(Rows(Browser, "tblContrast"))
    End Sub

    <Fact>
    Public Sub AnaesthesiaFieldsAreOpenOnlyWhileRequired()
        Dim bill As Long = OpenOtherDetails()
        Scalar("INSERT INTO anaesthesia_type VALUES (@p0, @p1)", "AN" & bill, "General " & bill)
        Dim fields As String() = {"txtAneasTypes", "txtAnesthesiologist", "txtAnaesRemarks"}
        ' The three anaesthesia fields stay disabled until chkAnaesReq is ticked.
        Assert.All(fields, Sub(f) Assert.False(Browser.FindElement(By.Id(f)).Enabled))
        Browser.FindElement(By.Id("chkAnaesReq")).Click()
        Assert.All(fields, Sub(f) Assert.True(Browser.FindElement(By.Id(f)).Enabled))
        Choose(Browser, "txtAneasTypes", "General " & bill, "General " & bill)
        Browser.FindElement(By.Id("txtAnaesRemarks")).SendKeys("Fasting 6 h")
        ' A postback from another table must keep the fields open and keep the chosen type's code
        ' and the typed remarks.
        RowButton(Browser, "tblContrast", "Clear Item")
        Assert.All(fields, Sub(f) Assert.True(Browser.FindElement(By.Id(f)).Enabled))
        Assert.Equal("AN" & bill, Value(Browser, "hidAnTypeCode"))
        Assert.Equal("Fasting 6 h", Value(Browser, "txtAnaesRemarks"))
        Browser.FindElement(By.Id("chkAnaesReq")).Click()
        Assert.All(fields, Sub(f) Assert.False(Browser.FindElement(By.Id(f)).Enabled))
    End Sub

    <Fact>
    Public Sub CountsTakeDigitsOnlyAndMedicationRemarksStopAt500()
        OpenOtherDetails()
        Box(Browser, "txtnoFilmUsed").SendKeys("1a2-b")
        ' Non-digits are dropped as typed: "1a2-b" leaves "12".
        Assert.Equal("12", Box(Browser, "txtnoFilmUsed").GetAttribute("value"))
        Box(Browser, "txtMedremarks").SendKeys(New String("x"c, 510))
        ' 510 characters are sent and 500 remain.
        Assert.Equal(500, Box(Browser, "txtMedremarks").GetAttribute("value").Length)
    End Sub
End Class
