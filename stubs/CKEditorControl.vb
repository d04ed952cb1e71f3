' Stand-in for CKEditor.NET's CKEditorControl, which no package registry serves. It renders a
' textarea under the control's posted name and turns it into a CKEditor 4 editor loaded from
' BasePath, with ExtraPlugins and Height. The editor posts its text HTML-encoded, so request
' validation lets it through; the posted text is decoded back into Text.
Imports System.Collections.Specialized

Namespace CKEditor.NET
    Public Class CKEditorControl
        Inherits TextBox

        Public Property BasePath As String = "~/ckeditor"
        Public Property ExtraPlugins As String = ""

        Public Sub New()
            TextMode = TextBoxMode.MultiLine
        End Sub

        Protected Overrides Function LoadPostData(postDataKey As String, postCollection As NameValueCollection) As Boolean
            Dim posted As String = postCollection(postDataKey)
            If posted Is Nothing Then Return False
            Text = HttpUtility.HtmlDecode(posted)
            Return False
        End Function

        Protected Overrides Sub OnPreRender(e As EventArgs)
            MyBase.OnPreRender(e)
            Dim root As String = ResolveUrl(BasePath).TrimEnd("/"c) & "/"
            ScriptManager.RegisterClientScriptInclude(Me, GetType(CKEditorControl), "ckeditor", root & "ckeditor.js")
            Dim script As String = String.Format(
                "if (CKEDITOR.instances['{0}']) CKEDITOR.instances['{0}'].destroy(true);" &
                "CKEDITOR.replace('{0}', {{ extraPlugins: '{1}', height: '{2}', htmlEncodeOutput: true }});",
                ClientID, ExtraPlugins, Height)
            ScriptManager.RegisterStartupScript(Me, GetType(CKEditorControl), ClientID, script, True)
            ' An editor writes its text back into the textarea on a form submit only; an asynchronous
            ' postback is not one, so the editors are told to before any postback reads the form.
            ScriptManager.RegisterOnSubmitStatement(Me, GetType(CKEditorControl), "update",
                "for (var n in CKEDITOR.instances) CKEDITOR.instances[n].updateElement();")
        End Sub
    End Class
End Namespace
