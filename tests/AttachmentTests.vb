' Image files attached to the result.
Public Class AttachmentTests
    Inherits BrowserTest

    <Fact>
    Public Sub UploadedImagesAreListedWithTheirThumbnails()
        ' The random bill number also names the file, so the listed names can be matched exactly.
        Dim bill As Long = NewOrder()
        OpenForm(Browser, bill)
        ' Editor text and remarks entered before any upload are read back at the end, which shows
        ' the upload round trips leave them as typed.
        Script(Browser, "CKEDITOR.instances.ckFormContent.setData('<p>Typed before the upload</p>')")
        Browser.FindElement(By.Id("txtRemarks")).SendKeys("kept too")
        Dim image As Byte() = Convert.FromBase64String(Png)
        Attach(Browser, bill & " scan #1.png", image)
        WaitUntil(Browser, "return document.querySelectorAll('#tblAttachments td.AttachName').length === 1")
        ' A second file of the same name, a camera-sized one, keeps the first file as it was.
        Attach(Browser, bill & " scan #1.png", image.Concat(New Byte(5000000) {}).ToArray())
        WaitUntil(Browser, "return document.querySelectorAll('#tblAttachments td.AttachName').length === 2")
        ' Both editors must be ready again before getData is read below.
        WaitForEditors(Browser)

        Dim rows As IList(Of IWebElement) = Browser.FindElements(By.XPath("//table[@id='tblAttachments']//tr[td]"))
        ' Column 1 holds the running number and column 3 the name; the same name listed twice is
        ' numbered 1 and 2.
        Assert.Equal({"1|" & bill & " scan #1.png", "2|" & bill & " scan #1.png"},
                     rows.Select(Function(r) r.FindElement(By.XPath("td[1]")).Text & "|" & r.FindElement(By.XPath("td[3]")).Text))
        WaitUntil(Browser, "return [].every.call(document.querySelectorAll('img.RadAttachImage'), function (i) { return i.complete && i.naturalWidth === 1; })")
        ' A synchronous XHR with the x-user-defined charset yields one character per byte, so each
        ' length is the stored file size; New Byte(5000000) has upper bound 5000000, hence 5000001
        ' extra bytes. ExecuteScript returns numbers as Long, so they are converted for the
        ' comparison.
        Assert.Equal({image.Length, image.Length + 5000001},
                     CType(Script(Browser, "return [].map.call(document.querySelectorAll('img.RadAttachImage'), function (i) {" &
                                           " var x = new XMLHttpRequest(); x.open('GET', i.src, false);" &
                                           " x.overrideMimeType('text/plain; charset=x-user-defined'); x.send(); return x.responseText.length; })"),
                           IEnumerable(Of Object)).Select(Function(n) CInt(n)))
        Assert.Contains("Typed before the upload", CStr(Script(Browser, "return CKEDITOR.instances.ckFormContent.getData()")))
        Assert.Equal("kept too", Value(Browser, "txtRemarks"))
    End Sub

    <Fact>
    Public Sub AFileOfAnotherTypeIsRefused()
        Dim bill As Long = NewOrder()
        OpenForm(Browser, bill)
        Attach(Browser, bill & "-notes.txt", System.Text.Encoding.ASCII.GetBytes("not an image"))
        Assert.Equal("Only jpg,jpeg,png,gif,bmp files can be attached.", Text(Browser, "spfile"))
        ' The refused file gets no row in the attachment list.
        Assert.Empty(Browser.FindElements(By.CssSelector("#tblAttachments td.AttachName")))
    End Sub
End Class
