' J8: image files attached to the result.
Public Class AttachmentTests
    Inherits BrowserTest

    <Fact>
    Public Sub UploadedImagesAreListedWithTheirThumbnails()
        Dim bill As Long = NewOrder()
        OpenForm(Browser, bill)
        Script(Browser, "CKEDITOR.instances.ckFormContent.setData('<p>Typed before the upload</p>')")
        Browser.FindElement(By.Id("txtRemarks")).SendKeys("kept too")
        Attach(Browser, bill & "-scan-a.png", Convert.FromBase64String(Png))
        WaitUntil(Browser, "return document.querySelectorAll('#tblAttachments td.AttachName').length === 1")
        Attach(Browser, bill & "-scan-b.png", Convert.FromBase64String(Png))
        WaitUntil(Browser, "return document.querySelectorAll('#tblAttachments td.AttachName').length === 2")
        WaitForEditors(Browser)

        Dim rows As IList(Of IWebElement) = Browser.FindElements(By.XPath("//table[@id='tblAttachments']//tr[td]"))
        Assert.Equal({"1|" & bill & "-scan-a.png", "2|" & bill & "-scan-b.png"},
                     rows.Select(Function(r) r.FindElement(By.XPath("td[1]")).Text & "|" & r.FindElement(By.XPath("td[3]")).Text))
        WaitUntil(Browser, "return [].every.call(document.querySelectorAll('img.RadAttachImage'), function (i) { return i.complete && i.naturalWidth === 1; })")
        Assert.Contains("Typed before the upload", CStr(Script(Browser, "return CKEDITOR.instances.ckFormContent.getData()")))
        Assert.Equal("kept too", Value(Browser, "txtRemarks"))
    End Sub

    <Fact>
    Public Sub AFileOfAnotherTypeIsRefused()
        Dim bill As Long = NewOrder()
        OpenForm(Browser, bill)
        Attach(Browser, bill & "-notes.txt", System.Text.Encoding.ASCII.GetBytes("not an image"))
        Assert.Equal("Only jpg,jpeg,png,gif,bmp files can be attached.", Text(Browser, "spfile"))
        Assert.Empty(Browser.FindElements(By.CssSelector("#tblAttachments td.AttachName")))
    End Sub
End Class
