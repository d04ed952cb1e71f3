Imports CylazaFx40.Sysatro.CAS.Core
Imports CylazaFx40.Sysatro.CAS.Domain
Imports CKEditor.NET
Imports System.Globalization
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls


Namespace ASP
''' <summary>
''' Page class for ~/Radiology/RadiologyResultEntryForm.aspx. It builds the whole control tree in
''' code, from a single shared string resource plus named server controls. The page renders through
''' __Render__control1, which writes script text with request values around the form.
''' </summary>
<System.Runtime.CompilerServices.CompilerGlobalScope()>
Public Class radiology_radiologyresultentryform_aspx
    Inherits Global.Radiology_ResultEntryForm

    ''' <summary>
    ''' Shared by every instance in the application domain. The first page constructed fills these
    ''' fields; later instances reuse the loaded string resource and dependency list.
    ''' </summary>
    Private Shared __initialized As Boolean
    ''' <summary>
    ''' Holds the object returned by ReadStringResource. It is assigned only inside the
    ''' first-construction block below. After that, FrameworkInitialize hands this same object to
    ''' SetStringResourcePointer on every request, and every CreateResourceBasedLiteralControl and
    ''' WriteUTF8ResourceString call reads its markup out of it by offset and length.
    ''' </summary>
    Private Shared __stringResource As Object
    ''' <summary>
    ''' Typed as Object because GetWrappedFileDependencies returns a wrapper that this class never
    ''' looks inside. Its only reader is AddWrappedFileDependencies in FrameworkInitialize, which
    ''' receives the value unchanged on every request.
    ''' </summary>
    Private Shared __fileDependencies As Object

    ''' <summary>
    ''' The constructor runs once per request, because ASP.NET builds a fresh page instance each
    ''' time. Only the block guarded by __initialized is limited to the first instance; the path and
    ''' the script timeout are set on every construction.
    ''' </summary>
    <DebuggerNonUserCode()>
    Public Sub New()
        MyBase.New()
        ' The app-relative path sets the folder that relative URLs in this page, such as the
        ' "../Img/..." image paths, are resolved from.
        Me.AppRelativeVirtualPath = "~/Radiology/RadiologyResultEntryForm.aspx"
        ' The flag is tested here and set only after both shared fields are filled in. An instance
        ' that finds it True therefore finds the resource and the dependency list already stored,
        ' and skips re-reading them.
        If Not __initialized Then
            ' The string resource holds all the static markup. Every
            ' CreateResourceBasedLiteralControl and WriteUTF8ResourceString call in this class
            ' reads a slice of it by offset and length.
            __stringResource = Me.ReadStringResource()
            ' New String(1) {} gives the upper bound, not the length. This array therefore has two
            ' slots, indexes 0 and 1, exactly the two paths filled in below.
            Dim dependencies As String() = New String(1) {}
            dependencies(0) = "~/Radiology/RadiologyResultEntryForm.aspx"
            ' Adding a third dependency means raising the upper bound in the declaration above
            ' first. Writing to index 2 of this two-slot array would throw
            ' IndexOutOfRangeException during the first construction.
            dependencies(1) = "~/Radiology/RadiologyResultEntryForm.aspx.vb"
            ' These two paths are passed to AddWrappedFileDependencies in FrameworkInitialize.
            ' That adds them as file dependencies of the response, so a cached copy is dropped
            ' when either file changes.
            __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
            ' Set last, after both shared fields hold their values. Until this line runs, each new
            ' instance re-enters the block and reloads the resource.
            __initialized = True
        End If
        ' ScriptTimeout is in seconds: 30,000,000 s / 86,400 s per day is about 347 days. It is
        ' set on every construction, so every request to this page gets it. ASP.NET applies it
        ' only when debug compilation is off.
        Me.Server.ScriptTimeout = 30000000
    End Sub

    ''' <summary>
    ''' False means handlers named by convention, such as Page_Load, are not hooked up
    ''' automatically. A page event handler needs an explicit Handles clause or AddHandler to run.
    ''' </summary>
    Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
        Get
            Return False
        End Get
    End Property

    <DebuggerNonUserCode()>
    Private Function __BuildControlScriptManager1() As ScriptManager
        ' Storing the new control in the page field ScriptManager1 lets code-behind use the
        ' instance directly instead of searching for it with FindControl.
        Dim ctrl As New ScriptManager()
        ScriptManager1 = ctrl
        ' The UpdatePanels do not look the ScriptManager up by this ID. They find it through
        ' ScriptManager.GetCurrent on the page, which depends only on it being registered there,
        ' so renaming the ID does not affect them.
        ctrl.ID = "ScriptManager1"
        Return ctrl
    End Function

    ''' <summary>
    ''' Each builder creates one control, assigns it to the page field of the same name where there
    ''' is one, and returns it for the caller to place in the tree. The ID also sets the name the
    ''' value is posted under (prefixed inside naming containers), so renaming an ID changes the
    ''' posted field name.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlDivPtNo() As HtmlGenericControl
        ' HtmlGenericControl renders whatever tag name is passed to its constructor. This one is a
        ' div, so the patient number takes a block of its own inside its table cell.
        Dim ctrl As New HtmlGenericControl("div")
        DivPtNo = ctrl
        ' TemplateControl = Me makes this page the control's owning template. That owner is what
        ' relative URL resolution and template-level lookups consult during the request.
        ctrl.TemplateControl = Me
        ctrl.ID = "DivPtNo"
        ' The bold weight is an inline style attribute, so it outranks stylesheet rules for this
        ' element unless they use !important. Server code that fills the div keeps the style as
        ' long as it does not replace the attribute.
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "font-weight:bold;")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlDivPtName() As HtmlGenericControl
        ' Unlike its neighbours, this value holder is a span despite its ID. It stays inline, so
        ' the MLC badge built next can sit on the same line as the patient name inside the same
        ' cell.
        Dim ctrl As New HtmlGenericControl("span")
        DivPtName = ctrl
        ctrl.TemplateControl = Me
        ctrl.ID = "DivPtName"
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "font-weight:bold;")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlSpnMlcIndication() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("span")
        SpnMlcIndication = ctrl
        ctrl.TemplateControl = Me
        ' Both class names come from the site stylesheet. The inline float:none overrides any
        ' float those classes set, keeping the badge in the text flow after the name, and the
        ' negative top margin lifts it by 5 pixels.
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "Legend MLC")
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "margin-top: -5px;float:none")
        ctrl.ID = "SpnMlcIndication"
        Dim parser As IParserAccessor = ctrl
        ' The badge text is a fixed literal child, and no binding in this class changes it.
        ' Showing or hiding the badge therefore comes down to the span itself, not to its text.
        parser.AddParsedSubObject(New LiteralControl("<b>MLC</b>"))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlDivGenderAge() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("div")
        DivGenderAge = ctrl
        ctrl.TemplateControl = Me
        ctrl.ID = "DivGenderAge"
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "font-weight:bold;")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlDivDoctor() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("div")
        DivDoctor = ctrl
        ctrl.TemplateControl = Me
        ctrl.ID = "DivDoctor"
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "font-weight:bold;")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlDivIPNo() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("div")
        DivIPNo = ctrl
        ctrl.TemplateControl = Me
        ctrl.ID = "DivIPNo"
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "font-weight:bold;")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControldivRoomNo() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("div")
        ' The ID starts with a lower-case d, unlike the other value holders. The page field, the
        ' rendered id and any client lookup all use this exact spelling, divRoomNo.
        divRoomNo = ctrl
        ctrl.TemplateControl = Me
        ctrl.ID = "divRoomNo"
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "font-weight:bold;")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlDivOrder() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("div")
        DivOrder = ctrl
        ctrl.TemplateControl = Me
        ctrl.ID = "DivOrder"
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "font-weight:bold;")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlDivBillNo() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("div")
        DivBillNo = ctrl
        ctrl.TemplateControl = Me
        ctrl.ID = "DivBillNo"
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "font-weight:bold;")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlDivBillDate() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("div")
        DivBillDate = ctrl
        ctrl.TemplateControl = Me
        ctrl.ID = "DivBillDate"
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "font-weight:bold;")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlDivReportDate() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("div")
        DivReportDate = ctrl
        ctrl.TemplateControl = Me
        ctrl.ID = "DivReportDate"
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "font-weight:bold;")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlHidBmcCnt() As HtmlInputHidden
        ' HtmlInputHidden renders an input the browser posts back with the form. Its value never
        ' shows on screen but does appear in the page source.
        Dim ctrl As New HtmlInputHidden()
        HidBmcCnt = ctrl
        ctrl.TemplateControl = Me
        ' HtmlInputHidden already renders type="hidden". Setting the attribute again stores the
        ' same value in Attributes, which is where HtmlInputControl reads its Type from, so the
        ' output does not change.
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ' The ID is set after the attributes. The order does not change the output, because the id
        ' and name are written from ClientID and UniqueID at render time, not when the property is
        ' set.
        ctrl.ID = "HidBmcCnt"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlHidBmcSlno() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        HidBmcSlno = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "HidBmcSlno"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlhidOrderNo() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        hidOrderNo = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hidOrderNo"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlHidPD_CODE() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        HidPD_CODE = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "HidPD_CODE"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlhidSex() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        hidSex = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hidSex"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlhidDayAge() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        ' The age is held as three separate hidden values, built in the order day, month, year.
        ' Each one posts back on its own, so code reading them gets three independent strings, any
        ' of which may be empty.
        hidDayAge = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hidDayAge"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlhidMothAge() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        hidMothAge = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hidMothAge"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlhidYearAge() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        hidYearAge = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hidYearAge"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlRefDoctor() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        RefDoctor = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "RefDoctor"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlhidSalutation() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        hidSalutation = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hidSalutation"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlhidScanNo() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        ' This hidden field is separate from the ScanNo request value that __Render__control1
        ' writes into script. Nothing in this class copies one into the other.
        hidScanNo = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hidScanNo"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlHidBillDate() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        ' The bill date appears twice, once shown in DivBillDate and once here. Only this input is
        ' posted back, since the browser sends form inputs and not the text of a div.
        HidBillDate = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "HidBillDate"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlhidIpno() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        hidIpno = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hidIpno"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlhidPreUserCode() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        hidPreUserCode = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hidPreUserCode"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlhidPtcName() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        hidPtcName = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hidPtcName"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlhidpgCode() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        hidpgCode = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hidpgCode"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlhdnPageAutoSave() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        hdnPageAutoSave = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hdnPageAutoSave"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlhdnAssignedDocode() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        hdnAssignedDocode = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hdnAssignedDocode"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlhdnLinkBmcSlno() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        ' This pair mirrors HidBmcSlno and HidBmcCnt above, as a second slno and count pair held
        ' in its own two hidden inputs and posted back independently of the first pair.
        hdnLinkBmcSlno = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hdnLinkBmcSlno"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlhdnLinkBmcCnt() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        hdnLinkBmcCnt = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hdnLinkBmcCnt"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblClinicalInfo() As HtmlGenericControl
        ' Despite the lbl prefix, this renders a div. Unlike most controls in this class it gets
        ' no TemplateControl assignment, and it sits inside the exam-detail table framed by the
        ' resource slices in __BuildControldivExamDetail.
        Dim ctrl As New HtmlGenericControl("div")
        lblClinicalInfo = ctrl
        ctrl.ID = "lblClinicalInfo"
        ' Width and max-width are both 90 percent of the containing cell. With overflow hidden,
        ' content wider than that is clipped at the edge instead of stretching the table.
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 90%;font-weight: 100; max-width: 90%; overflow: hidden; text-overflow: ellipsis;")
        Dim parser As IParserAccessor = ctrl
        ' This whitespace literal is the div's only child. Setting InnerHtml or InnerText on the
        ' server clears the Controls collection and replaces it.
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblTechInstn() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("div")
        lblTechInstn = ctrl
        ctrl.ID = "lblTechInstn"
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 90%;font-weight: 100; max-width: 90%; overflow: hidden; text-overflow: ellipsis;")
        Dim parser As IParserAccessor = ctrl
        ' Same pattern as lblClinicalInfo: a whitespace-only child that server code replaces when
        ' it sets the div's inner content.
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "                                    "))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControldivExamDetail() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("div")
        divExamDetail = ctrl
        ctrl.TemplateControl = Me
        ctrl.ID = "divExamDetail"
        ' The background is yellow at 0.38 alpha, so the page behind shows through while the
        ' exam-detail block still stands apart. The 1 percent bottom margin is relative to the
        ' containing block's width.
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 100%; background-color: rgba(245, 205, 50, 0.38); position: relative; margin-top:5px; margin-bottom: 1%;")
        Dim parser As IParserAccessor = ctrl
        ' The resource slices around lblClinicalInfo and lblTechInstn hold the table markup that
        ' frames them: 0 to 399 before the first, and 399 to 727 between them. The literal after
        ' lblTechInstn closes that table.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(0, 399, True))
        Dim clinicalInfo As HtmlGenericControl = Me.__BuildControllblClinicalInfo()
        parser.AddParsedSubObject(clinicalInfo)
        ' 399 + 328 = 727, which is the offset where the Other Details header slice in
        ' __BuildControl__control4 starts.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(399, 328, True))
        Dim techInstn As HtmlGenericControl = Me.__BuildControllblTechInstn()
        parser.AddParsedSubObject(techInstn)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                </td>" & vbCrLf & "                            </tr>" & vbCrLf & "                        </table>" & vbCrLf & "                    "))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblProcedure() As HtmlGenericControl
        ' This renders a label element with no for attribute. It only holds text, and clicking it
        ' does not move focus to any input.
        Dim ctrl As New HtmlGenericControl("label")
        lblProcedure = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "font-size: 11px;")
        ctrl.ID = "lblProcedure"
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            "))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlcmbLinkProcedure() As DropDownList
        Dim ctrl As New DropDownList()
        cmbLinkProcedure = ctrl
        ' ApplyStyleSheetSkin applies the skin from the page's StyleSheetTheme before anything
        ' else is set. Properties assigned after this call, such as ID and AutoPostBack here,
        ' override whatever the skin sets.
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "cmbLinkProcedure"
        ' AutoPostBack posts back as soon as the selection changes. Because the list sits inside
        ' Upd1, that postback is asynchronous and refreshes the panel.
        ctrl.AutoPostBack = True
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControldivLinkProc() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("div")
        divLinkProc = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "float:left;margin-left:24px;")
        ctrl.ID = "divLinkProc"
        Dim parser As IParserAccessor = ctrl
        ' The Link Procedure caption is a literal with no ID and no page field. Server code has no
        ' direct handle on that text; only the drop-down after it is reachable.
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            <label style=""font-size: 11px;"" >Link Procedure</label> " & vbCrLf & "                            "))
        Dim linkProcedure As DropDownList = Me.__BuildControlcmbLinkProcedure()
        parser.AddParsedSubObject(linkProcedure)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlcmbDataType() As HtmlSelect
        ' No option children are added here, so the select renders empty unless items are added to
        ' it before render. Its posted value is whichever option the browser had selected.
        Dim ctrl As New HtmlSelect()
        cmbDataType = ctrl
        ctrl.TemplateControl = Me
        ctrl.ID = "cmbDataType"
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "float: right; margin-top: -1px;")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtReportNameEdit() As HtmlInputText
        Dim ctrl As New HtmlInputText()
        txtReportNameEdit = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
        ' Mandatory is only a CSS class. No validator is attached to this box in this class, so
        ' the class marks the field without enforcing anything on the server by itself.
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "Mandatory")
        ' An empty autofocus value is still the boolean attribute, so the browser focuses this box
        ' when the page loads.
        CType(ctrl, IAttributeAccessor).SetAttribute("autofocus", "")
        ' Tab order across the form: report name 1, Result tab 2, Other Details tab 3, radiologist
        ' 4, machine 5, provisional result 6, on call 7, count 8, remarks 9, report editor 10,
        ' impression editor 11, Attach Files 12, hidden btnLoad 13. Renumbering one field means
        ' checking the rest of this chain.
        CType(ctrl, IAttributeAccessor).SetAttribute("tabindex", "1")
        CType(ctrl, IAttributeAccessor).SetAttribute("placeholder", "Choose report name from the list")
        ctrl.ID = "txtReportNameEdit"
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 60%;")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlhdnReportId() As HtmlInputHidden
        ' This hidden field sits right after the report name box. The visible name and this id
        ' travel in separate inputs, so changing one on the client leaves the other unchanged.
        Dim ctrl As New HtmlInputHidden()
        hdnReportId = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hdnReportId"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltabResult() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("li")
        tabResult = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "tab")
        ctrl.ID = "tabResult"
        ' A tabindex on the li makes the list item itself focusable. The anchor inside has no
        ' tabindex, so it falls after all positively numbered elements in the tab order.
        CType(ctrl, IAttributeAccessor).SetAttribute("tabindex", "2")
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "margin-left: -40px;")
        Dim parser As IParserAccessor = ctrl
        ' The fragment #DivResult names its target element by id. The class active is on this
        ' anchor only; the Other Details anchor has none.
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            <a class=""active"" href='#DivResult'>Result</a>"))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltabContrast() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("li")
        tabContrast = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "tab")
        ctrl.ID = "tabContrast"
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "")
        CType(ctrl, IAttributeAccessor).SetAttribute("tabindex", "3")
        Dim parser As IParserAccessor = ctrl
        ' The &nbsp; keeps "Other" and "Details" together, so the tab caption does not wrap onto
        ' two lines.
        parser.AddParsedSubObject(New LiteralControl("<a href='#DivContarastAndFilim'>Other&nbsp;Details</a>"))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlhidFormCode() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        hidFormCode = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hidFormCode"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtRadiolgist() As HtmlInputText
        Dim ctrl As New HtmlInputText()
        ' The ID is spelled txtRadiolgist. The page field, the posted name and any client lookup
        ' all use this exact spelling.
        txtRadiolgist = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
        CType(ctrl, IAttributeAccessor).SetAttribute("tabindex", "4")
        ' Like the report name box, this carries the Mandatory class but no validator in this
        ' class. hidRadiologist is built right after it as a separate hidden input.
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "Mandatory")
        ctrl.ID = "txtRadiolgist"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlhidRadiologist() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        hidRadiologist = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hidRadiologist"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtMachineName() As HtmlInputText
        Dim ctrl As New HtmlInputText()
        txtMachineName = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
        CType(ctrl, IAttributeAccessor).SetAttribute("tabindex", "5")
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "Mandatory")
        ' The machine box is 59 percent wide, and its code is kept in hidMachineCode next to it,
        ' mirroring the radiologist pair above.
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 59%;")
        ctrl.ID = "txtMachineName"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlhidMachineCode() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        hidMachineCode = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hidMachineCode"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlckFormContent() As CKEditorControl
        Dim ctrl As New CKEditorControl()
        ckFormContent = ctrl
        ctrl.TemplateControl = Me
        ' The skin is applied before TabIndex, BasePath and the rest are set, so those later
        ' assignments win over any value the skin gives the same properties.
        ctrl.ApplyStyleSheetSkin(Me)
        ' TabIndex is set through the control's property, not as a raw attribute the way the HTML
        ' controls take it. The value 10 continues the chain after the remarks box at 9.
        ctrl.TabIndex = 10
        ctrl.ID = "ckFormContent"
        ' BasePath is where CKEditor.NET loads the editor scripts from, relative to the
        ' application root. The plugins named in ExtraPlugins have to exist under that folder.
        ctrl.BasePath = "~/ckeditor"
        ctrl.CssClass = "Mandatory"
        ' The three plugin names are joined with commas, the form CKEditor's extraPlugins setting
        ' takes. Both editors use the same list.
        ctrl.ExtraPlugins = "font,justify,indentblock"
        ' The report body editor is 200 pixels high; the impression editor below uses the same
        ' setup at 60 pixels.
        ctrl.Height = New Unit(200.0R, UnitType.Pixel)
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtImpression() As CKEditorControl
        Dim ctrl As New CKEditorControl()
        txtImpression = ctrl
        ctrl.TemplateControl = Me
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.TabIndex = 11
        ctrl.ID = "txtImpression"
        ctrl.BasePath = "~/ckeditor"
        ctrl.CssClass = "Mandatory"
        ctrl.ExtraPlugins = "font,justify,indentblock"
        ctrl.Height = New Unit(60.0R, UnitType.Pixel)
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control4(ByVal __ctrl As Control)
        Dim parser As IParserAccessor = __ctrl
        ' 727 + 1618 = 2345, the offset where the item template's first slice begins. The header
        ' holds only markup, so it has nothing to bind and nothing that posts back.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(727, 1618, True))
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control6() As DataBoundLiteralControl
        ' A DataBoundLiteralControl built with two static strings and one bound slot renders
        ' static 0, then bound 0, then static 1. Here that is the opening row and cell markup,
        ' then the pdc_desc text, then the whitespace before the hidden field.
        Dim ctrl As New DataBoundLiteralControl(2, 1)
        ctrl.TemplateControl = Me
        ctrl.SetStaticString(0, vbCrLf & "                                                                            <tr>" & vbCrLf & "                                                                                <td>" & vbCrLf & "                                                                                    ")
        ctrl.SetStaticString(1, vbCrLf & "                                                                                    ")
        ' AddHandler runs once per instance. The template builder runs once per RepeaterItem, so
        ' each row's copy of this literal gets its own subscription and its own bound text.
        AddHandler ctrl.DataBinding, AddressOf Me.__DataBind__control6
        Return ctrl
    End Function

    Public Sub __DataBind__control6(ByVal sender As Object, ByVal e As EventArgs)
        Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
        ' BindingContainer is a RepeaterItem only while this control sits in a Repeater item
        ' template. Placed anywhere else, this CType throws InvalidCastException during DataBind.
        Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
        ' Convert.ToString gives an empty string for Nothing and for DBNull.Value, so a null
        ' pdc_desc shows as an empty cell. These binding handlers run only when DataBind is
        ' called; on a postback without a rebind, the rows are restored from view state and the
        ' handlers do not run.
        target.SetDataBoundString(0, Convert.ToString(container.DataItem("pdc_desc"), CultureInfo.CurrentCulture))
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control7() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        ctrl.TemplateControl = Me
        ctrl.ID = "hidContrastName"
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control7
        Return ctrl
    End Function

    Public Sub __DataBinding__control7(ByVal sender As Object, ByVal e As EventArgs)
        Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
        Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
        ' Stores the same pdc_desc text the visible cell shows. The name is thus posted back with
        ' the row, while the cell text itself is not posted.
        target.Value = Convert.ToString(container.DataItem("pdc_desc"), CultureInfo.CurrentCulture)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control8() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        ctrl.TemplateControl = Me
        ctrl.ID = "hidContrastPdCode"
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control8
        Return ctrl
    End Function

    Public Sub __DataBinding__control8(ByVal sender As Object, ByVal e As EventArgs)
        Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
        Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
        ' Each column name is a string resolved late-bound on DataItem when the row binds. A name
        ' the item lacks fails only at bind time, not when the template is built. This column is
        ' spelled in lower case, unlike RCC_REACTION.
        target.Value = Convert.ToString(container.DataItem("rcc_contrastpdcode"), CultureInfo.CurrentCulture)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control9() As DataBoundLiteralControl
        Dim ctrl As New DataBoundLiteralControl(2, 1)
        ctrl.TemplateControl = Me
        ' This static part closes the description cell and opens a left-aligned cell. The Yes or
        ' No text from the handler below is written between the two static strings.
        ctrl.SetStaticString(0, vbCrLf & "                                                                                </td>" & vbCrLf & "                                                                               <td style=""text-align:left;"">" & vbCrLf & "                                                                                    ")
        ctrl.SetStaticString(1, vbCrLf & "                                                                                    ")
        AddHandler ctrl.DataBinding, AddressOf Me.__DataBind__control9
        Return ctrl
    End Function

    Public Sub __DataBind__control9(ByVal sender As Object, ByVal e As EventArgs)
        Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
        Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
        ' Only a value equal to "Y" shows "Yes"; "N", an empty string or anything else shows "No".
        ' The raw RCC_REACTION value is kept as-is in hidReaction next to it.
        target.SetDataBoundString(0, Convert.ToString(IIf(container.DataItem("RCC_REACTION") = "Y", "Yes", "No"), CultureInfo.CurrentCulture))
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control10() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        ctrl.TemplateControl = Me
        ' hidReaction keeps the raw RCC_REACTION value next to the Yes/No text, so the stored code
        ' survives a postback even though only the translated text is shown.
        ctrl.ID = "hidReaction"
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control10
        Return ctrl
    End Function

    Public Sub __DataBinding__control10(ByVal sender As Object, ByVal e As EventArgs)
        Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
        Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
        target.Value = Convert.ToString(container.DataItem("RCC_REACTION"), CultureInfo.CurrentCulture)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control11() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        ctrl.TemplateControl = Me
        ' Several item rows carry controls with the same ID: hidItemSlno, hidSaved, hidRemoved,
        ' imgEdit and imgDelete here, and again in the film and medication repeaters. This works
        ' because each RepeaterItem is its own naming container, so the rendered names get the
        ' repeater and item prefix and stay distinct. FindControl on a RepeaterItem returns that
        ' row's own copy.
        ctrl.ID = "hidItemSlno"
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control11
        Return ctrl
    End Function

    Public Sub __DataBinding__control11(ByVal sender As Object, ByVal e As EventArgs)
        Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
        Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
        ' ItemIndex starts at 0, so the first row gets "1" and the third gets "3". This is the
        ' row's position in the bound list, not a stored key; it shifts whenever the list is
        ' rebound with rows removed.
        target.Value = Convert.ToString(container.ItemIndex + 1, CultureInfo.CurrentCulture)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control12() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        ctrl.TemplateControl = Me
        ctrl.ID = "hidSaved"
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control12
        Return ctrl
    End Function

    Public Sub __DataBinding__control12(ByVal sender As Object, ByVal e As EventArgs)
        Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
        Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
        ' The Saved value is copied across as text, and nothing in the template compares or acts
        ' on it. What its values mean is up to whatever reads hidSaved.
        target.Value = Convert.ToString(container.DataItem("Saved"), CultureInfo.CurrentCulture)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control13() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        ctrl.TemplateControl = Me
        ctrl.ID = "hidRemoved"
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control13
        Return ctrl
    End Function

    Public Sub __DataBinding__control13(ByVal sender As Object, ByVal e As EventArgs)
        Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
        Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
        ' The template renders every bound row whatever its Removed value. A row flagged here is
        ' still rendered, so the flag only travels with the post data.
        target.Value = Convert.ToString(container.DataItem("Removed"), CultureInfo.CurrentCulture)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control14() As ImageButton
        Dim ctrl As New ImageButton()
        ctrl.TemplateControl = Me
        ctrl.ApplyStyleSheetSkin(Me)
        ' ImageUrl is resolved against this page's folder, so "../Img/Edit.png" from ~/Radiology
        ' points at ~/Img/Edit.png. Moving the page to another folder depth changes where these
        ' images resolve.
        ctrl.ImageUrl = "../Img/Edit.png"
        ' The attribute key is Style with a capital S. HTML attribute names are not
        ' case-sensitive, so the browser treats it as the style attribute.
        CType(ctrl, IAttributeAccessor).SetAttribute("Style", "padding: 2px; cursor: pointer; margin-top: 0px;")
        ' An ImageButton in a template bubbles its Command up to the Repeater's ItemCommand.
        ' There, CommandName "EditItem" tells this button apart from "DeleteItem", "AddRow" and
        ' "ClearItem", so any handler comparing CommandName has to use these exact strings.
        ctrl.CommandName = "EditItem"
        ctrl.CssClass = "NewButton Edit"
        ctrl.ID = "imgEdit"
        ' ToolTip renders as the title attribute, the hover text shown on the image.
        ctrl.ToolTip = "Edit Item"
        AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control14
        Return ctrl
    End Function

    Public Sub __DataBinding__control14(ByVal sender As Object, ByVal e As EventArgs)
        Dim target As ImageButton = CType(sender, ImageButton)
        Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
        ' CommandArgument holds the same 1-based position as hidItemSlno. A command from the third
        ' row carries "3" while that row's ItemIndex is 2, so subtract one to index the bound
        ' list.
        target.CommandArgument = Convert.ToString(container.ItemIndex + 1, CultureInfo.CurrentCulture)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control15() As ImageButton
        Dim ctrl As New ImageButton()
        ctrl.TemplateControl = Me
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ImageUrl = "../Img/Clear.png"
        CType(ctrl, IAttributeAccessor).SetAttribute("Style", "padding: 2px; cursor: pointer; margin-top: 0px;")
        ctrl.CommandName = "DeleteItem"
        ctrl.CssClass = "NewButton"
        ctrl.ID = "imgDelete"
        ctrl.ToolTip = "Delete Item"
        AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control15
        Return ctrl
    End Function

    Public Sub __DataBinding__control15(ByVal sender As Object, ByVal e As EventArgs)
        Dim target As ImageButton = CType(sender, ImageButton)
        Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
        ' The delete button gets the same 1-based row number as the edit button. In ItemCommand,
        ' the two differ only by CommandName.
        target.CommandArgument = Convert.ToString(container.ItemIndex + 1, CultureInfo.CurrentCulture)
    End Sub

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control5(ByVal __ctrl As Control)
        ' Children are added in render order: the description text, the hidden name and code, the
        ' reaction text and its hidden value, then the row keys and the two buttons.
        Dim contrastDescLiteral As DataBoundLiteralControl = Me.__BuildControl__control6()
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(contrastDescLiteral)
        Dim contrastNameField As HtmlInputHidden = Me.__BuildControl__control7()
        parser.AddParsedSubObject(contrastNameField)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                                                    "))
        Dim contrastPdCodeField As HtmlInputHidden = Me.__BuildControl__control8()
        parser.AddParsedSubObject(contrastPdCodeField)
        Dim reactionLiteral As DataBoundLiteralControl = Me.__BuildControl__control9()
        parser.AddParsedSubObject(reactionLiteral)
        Dim reactionField As HtmlInputHidden = Me.__BuildControl__control10()
        parser.AddParsedSubObject(reactionField)
        ' 2345 + 283 = 2628, the offset of the slice placed between the edit and delete buttons.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(2345, 283, True))
        Dim itemSlnoField As HtmlInputHidden = Me.__BuildControl__control11()
        parser.AddParsedSubObject(itemSlnoField)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                                                    "))
        Dim savedField As HtmlInputHidden = Me.__BuildControl__control12()
        parser.AddParsedSubObject(savedField)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                                                    "))
        Dim removedField As HtmlInputHidden = Me.__BuildControl__control13()
        parser.AddParsedSubObject(removedField)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                                                    "))
        Dim editButton As ImageButton = Me.__BuildControl__control14()
        parser.AddParsedSubObject(editButton)
        ' 2628 + 320 = 2948, where the footer template's first slice begins.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(2628, 320, True))
        Dim deleteButton As ImageButton = Me.__BuildControl__control15()
        parser.AddParsedSubObject(deleteButton)
        ' This literal ends the row. The repeater writes the next item's output straight after it,
        ' or the footer after the last one.
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                                                </td>" & vbCrLf & "                                                                            </tr>" & vbCrLf & "                                                                        "))
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control17() As HtmlInputText
        Dim ctrl As New HtmlInputText()
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
        ' This is a footer entry box with no data binding. Its value comes only from what the user
        ' types and what is posted back.
        ctrl.ID = "txtContrastAgent"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control18() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        ctrl.TemplateControl = Me
        ctrl.ID = "hidContrastAgent"
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ' This pairs with txtContrastAgent just as hidRadiologist pairs with txtRadiolgist:
        ' visible text in one input, a separate hidden value in the other.
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control20() As ListItem
        Dim item As New ListItem()
        item.Value = "N"
        item.Text = "No"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control21() As ListItem
        Dim item As New ListItem()
        item.Value = "Y"
        item.Text = "Yes"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control19() As HtmlSelect
        Dim ctrl As New HtmlSelect()
        ctrl.TemplateControl = Me
        ' CmbReaction exists only in the footer. Item rows show the reaction as Yes/No text with
        ' hidReaction beside it, not as a select.
        ctrl.ID = "CmbReaction"
        ' An HtmlSelect selects its first option when nothing else is chosen, so a new contrast
        ' line starts at "N" (No). The values "N" and "Y" match the "Y" test on RCC_REACTION in
        ' the item rows.
        Dim noItem As ListItem = Me.__BuildControl__control20()
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(noItem)
        Dim yesItem As ListItem = Me.__BuildControl__control21()
        parser.AddParsedSubObject(yesItem)
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control22() As ImageButton
        Dim ctrl As New ImageButton()
        ctrl.TemplateControl = Me
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ImageUrl = "../Img/OK.png"
        CType(ctrl, IAttributeAccessor).SetAttribute("Style", "padding: 2px;margin-top: 0px;")
        ' Footer buttons have no CommandArgument binding, so their commands arrive with an empty
        ' argument. Only the item-row buttons carry a row number.
        ctrl.CommandName = "AddRow"
        ctrl.CssClass = "NewButton ok"
        ctrl.ID = "imgAdd"
        ctrl.ToolTip = "Add Item"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control23() As ImageButton
        Dim ctrl As New ImageButton()
        ctrl.TemplateControl = Me
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ImageUrl = "../Img/Clear.png"
        CType(ctrl, IAttributeAccessor).SetAttribute("Style", "padding: 2px; cursor: pointer;margin-top: 0px;")
        ' ClearItem uses the same Clear.png image as the row delete button. In ItemCommand, only
        ' the CommandName tells the two apart.
        ctrl.CommandName = "ClearItem"
        ctrl.CssClass = "NewButton"
        ' The ID is imgclear, all in lower case, next to imgAdd. FindControl on the footer item
        ' has to use this exact spelling.
        ctrl.ID = "imgclear"
        ctrl.ToolTip = "Clear Item"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control16(ByVal __ctrl As Control)
        Dim parser As IParserAccessor = __ctrl
        ' 2948 + 279 = 3227, the offset of the slice that follows the agent fields.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(2948, 279, True))
        Dim contrastAgentText As HtmlInputText = Me.__BuildControl__control17()
        parser.AddParsedSubObject(contrastAgentText)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                                                    "))
        Dim contrastAgentField As HtmlInputHidden = Me.__BuildControl__control18()
        parser.AddParsedSubObject(contrastAgentField)
        ' 3227 + 284 = 3511. This slice sits between the hidden agent code and the reaction
        ' select.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(3227, 284, True))
        Dim reactionSelect As HtmlSelect = Me.__BuildControl__control19()
        parser.AddParsedSubObject(reactionSelect)
        ' 3511 + 283 = 3794, the offset of the slice between the add and clear buttons.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(3511, 283, True))
        Dim addButton As ImageButton = Me.__BuildControl__control22()
        parser.AddParsedSubObject(addButton)
        ' 3794 + 285 = 4079, the offset of the last slice in this footer.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(3794, 285, True))
        Dim clearItemButton As ImageButton = Me.__BuildControl__control23()
        parser.AddParsedSubObject(clearItemButton)
        ' 4079 + 416 = 4495, where the film header slice begins. This is the final piece of the
        ' contrast repeater's markup.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(4079, 416, True))
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControlrptContrastDetails() As Repeater
        Dim ctrl As New Repeater()
        rptContrastDetails = ctrl
        ctrl.TemplateControl = Me
        ' The header is static markup from the resource, the item rows are bound to the contrast
        ' data, and the footer row holds the entry controls for a new contrast line.
        ctrl.HeaderTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control4))
        ctrl.ItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control5))
        ctrl.FooterTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control16))
        ' The ID is set after the templates. The templates are only instantiated when the Repeater
        ' creates its items, so this order has no effect on them.
        ctrl.ID = "rptContrastDetails"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control3(ByVal __ctrl As Control)
        Dim parser As IParserAccessor = __ctrl
        ' divContrastOf is written as literal text, so it has no server field and no naming. Only
        ' client script can reach it, by that id.
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                                <div id=""divContrastOf"" style=""overflow-y: auto; overflow-x: hidden; width: 100%;"">" & vbCrLf & "                                                                    "))
        Dim contrastRepeater As Repeater = Me.__BuildControlrptContrastDetails()
        parser.AddParsedSubObject(contrastRepeater)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                                </div>" & vbCrLf & "                                                            "))
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControlupdContrastDetails() As UpdatePanel
        Dim ctrl As New UpdatePanel()
        updContrastDetails = ctrl
        ctrl.TemplateControl = Me
        ' UpdateMode is left at its default, Always, so this panel re-renders on every
        ' asynchronous postback, not only on those raised from its own contents.
        ctrl.ContentTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control3))
        ' This panel sits inside Upd1. UpdatePanel is not a naming container, so controls inside
        ' keep the same naming as if the panel were absent.
        ctrl.ID = "updContrastDetails"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control25(ByVal __ctrl As Control)
        Dim parser As IParserAccessor = __ctrl
        ' 4495 + 1812 = 6307, the offset of the first slice in the film item template.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(4495, 1812, True))
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control27() As DataBoundLiteralControl
        Dim ctrl As New DataBoundLiteralControl(2, 1)
        ctrl.TemplateControl = Me
        ctrl.SetStaticString(0, vbCrLf & "                                                                            <tr>" & vbCrLf & "                                                                                <td>" & vbCrLf & "                                                                                    ")
        ctrl.SetStaticString(1, vbCrLf & "                                                                                    ")
        AddHandler ctrl.DataBinding, AddressOf Me.__DataBind__control27
        Return ctrl
    End Function

    Public Sub __DataBind__control27(ByVal sender As Object, ByVal e As EventArgs)
        Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
        Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
        target.SetDataBoundString(0, Convert.ToString(container.DataItem("FLC_DESC"), CultureInfo.CurrentCulture))
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control28() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        ctrl.TemplateControl = Me
        ctrl.ID = "hidFilimName"
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control28
        Return ctrl
    End Function

    Public Sub __DataBinding__control28(ByVal sender As Object, ByVal e As EventArgs)
        Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
        Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
        ' The visible film text and hidFilimName both read FLC_DESC, the same pairing the contrast
        ' rows use for pdc_desc.
        target.Value = Convert.ToString(container.DataItem("FLC_DESC"), CultureInfo.CurrentCulture)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control29() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        ctrl.TemplateControl = Me
        ctrl.ID = "hidFilimCode"
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control29
        Return ctrl
    End Function

    Public Sub __DataBinding__control29(ByVal sender As Object, ByVal e As EventArgs)
        Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
        Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
        ' hidFilimCode reads FL_CODE, a different column from the FLC_DESC text beside it.
        target.Value = Convert.ToString(container.DataItem("FL_CODE"), CultureInfo.CurrentCulture)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control30() As DataBoundLiteralControl
        Dim ctrl As New DataBoundLiteralControl(2, 1)
        ctrl.TemplateControl = Me
        ctrl.SetStaticString(0, vbCrLf & "                                                                                </td>" & vbCrLf & "                                                                                <td>" & vbCrLf & "                                                                                    ")
        ctrl.SetStaticString(1, vbCrLf & "                                                                                    ")
        AddHandler ctrl.DataBinding, AddressOf Me.__DataBind__control30
        Return ctrl
    End Function

    Public Sub __DataBind__control30(ByVal sender As Object, ByVal e As EventArgs)
        Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
        Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
        ' If FLN_USED holds a number, CurrentCulture decides its text form, such as the decimal
        ' separator for a non-integer value.
        target.SetDataBoundString(0, Convert.ToString(container.DataItem("FLN_USED"), CultureInfo.CurrentCulture))
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control31() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        ctrl.TemplateControl = Me
        ctrl.ID = "hidFilimUsed"
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control31
        Return ctrl
    End Function

    Public Sub __DataBinding__control31(ByVal sender As Object, ByVal e As EventArgs)
        Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
        Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
        target.Value = Convert.ToString(container.DataItem("FLN_USED"), CultureInfo.CurrentCulture)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control32() As DataBoundLiteralControl
        Dim ctrl As New DataBoundLiteralControl(2, 1)
        ctrl.TemplateControl = Me
        ctrl.SetStaticString(0, vbCrLf & "                                                                                </td>" & vbCrLf & "                                                                                <td>" & vbCrLf & "                                                                                    ")
        ctrl.SetStaticString(1, vbCrLf & "                                                                                    ")
        AddHandler ctrl.DataBinding, AddressOf Me.__DataBind__control32
        Return ctrl
    End Function

    Public Sub __DataBind__control32(ByVal sender As Object, ByVal e As EventArgs)
        Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
        Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
        ' Handled the same way as FLN_USED: one column feeds both the visible cell and the hidden
        ' field after it.
        target.SetDataBoundString(0, Convert.ToString(container.DataItem("FLN_WASTED"), CultureInfo.CurrentCulture))
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control33() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        ctrl.TemplateControl = Me
        ctrl.ID = "hidFilimWasted"
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control33
        Return ctrl
    End Function

    Public Sub __DataBinding__control33(ByVal sender As Object, ByVal e As EventArgs)
        Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
        Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
        target.Value = Convert.ToString(container.DataItem("FLN_WASTED"), CultureInfo.CurrentCulture)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control34() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        ctrl.TemplateControl = Me
        ctrl.ID = "hidItemSlno"
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control34
        Return ctrl
    End Function

    Public Sub __DataBinding__control34(ByVal sender As Object, ByVal e As EventArgs)
        Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
        Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
        target.Value = Convert.ToString(container.ItemIndex + 1, CultureInfo.CurrentCulture)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control35() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        ctrl.TemplateControl = Me
        ctrl.ID = "hidSaved"
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control35
        Return ctrl
    End Function

    Public Sub __DataBinding__control35(ByVal sender As Object, ByVal e As EventArgs)
        Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
        Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
        target.Value = Convert.ToString(container.DataItem("Saved"), CultureInfo.CurrentCulture)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control36() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        ctrl.TemplateControl = Me
        ctrl.ID = "hidRemoved"
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control36
        Return ctrl
    End Function

    Public Sub __DataBinding__control36(ByVal sender As Object, ByVal e As EventArgs)
        Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
        Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
        target.Value = Convert.ToString(container.DataItem("Removed"), CultureInfo.CurrentCulture)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control37() As ImageButton
        Dim ctrl As New ImageButton()
        ctrl.TemplateControl = Me
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ImageUrl = "../Img/Edit.png"
        CType(ctrl, IAttributeAccessor).SetAttribute("Style", "padding: 2px; cursor: pointer; margin-top: 0px;")
        ctrl.CommandName = "EditItem"
        ctrl.CssClass = "NewButton Edit"
        ctrl.ID = "imgEdit"
        ctrl.ToolTip = "Edit Item"
        AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control37
        Return ctrl
    End Function

    Public Sub __DataBinding__control37(ByVal sender As Object, ByVal e As EventArgs)
        Dim target As ImageButton = CType(sender, ImageButton)
        Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
        target.CommandArgument = Convert.ToString(container.ItemIndex + 1, CultureInfo.CurrentCulture)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control38() As ImageButton
        Dim ctrl As New ImageButton()
        ctrl.TemplateControl = Me
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ImageUrl = "../Img/Clear.png"
        CType(ctrl, IAttributeAccessor).SetAttribute("Style", "padding: 2px; cursor: pointer; margin-top: 0px;")
        ctrl.CommandName = "DeleteItem"
        ctrl.CssClass = "NewButton"
        ctrl.ID = "imgDelete"
        ctrl.ToolTip = "Delete Item"
        AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control38
        Return ctrl
    End Function

    Public Sub __DataBinding__control38(ByVal sender As Object, ByVal e As EventArgs)
        Dim target As ImageButton = CType(sender, ImageButton)
        Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
        target.CommandArgument = Convert.ToString(container.ItemIndex + 1, CultureInfo.CurrentCulture)
    End Sub

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control26(ByVal __ctrl As Control)
        Dim filimDescLiteral As DataBoundLiteralControl = Me.__BuildControl__control27()
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(filimDescLiteral)
        Dim filimNameField As HtmlInputHidden = Me.__BuildControl__control28()
        parser.AddParsedSubObject(filimNameField)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                                                    "))
        Dim filimCodeField As HtmlInputHidden = Me.__BuildControl__control29()
        parser.AddParsedSubObject(filimCodeField)
        Dim usedLiteral As DataBoundLiteralControl = Me.__BuildControl__control30()
        parser.AddParsedSubObject(usedLiteral)
        Dim filimUsedField As HtmlInputHidden = Me.__BuildControl__control31()
        parser.AddParsedSubObject(filimUsedField)
        Dim wastedLiteral As DataBoundLiteralControl = Me.__BuildControl__control32()
        parser.AddParsedSubObject(wastedLiteral)
        Dim filimWastedField As HtmlInputHidden = Me.__BuildControl__control33()
        parser.AddParsedSubObject(filimWastedField)
        ' 6307 + 259 = 6566, the offset of the slice between the edit and delete buttons.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(6307, 259, True))
        Dim itemSlnoField As HtmlInputHidden = Me.__BuildControl__control34()
        parser.AddParsedSubObject(itemSlnoField)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                                                    "))
        Dim savedField As HtmlInputHidden = Me.__BuildControl__control35()
        parser.AddParsedSubObject(savedField)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                                                    "))
        Dim removedField As HtmlInputHidden = Me.__BuildControl__control36()
        parser.AddParsedSubObject(removedField)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                                                    "))
        Dim editButton As ImageButton = Me.__BuildControl__control37()
        parser.AddParsedSubObject(editButton)
        ' 6566 + 259 = 6825, where the film footer's first resource slice begins.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(6566, 259, True))
        Dim deleteButton As ImageButton = Me.__BuildControl__control38()
        parser.AddParsedSubObject(deleteButton)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                                                </td>" & vbCrLf & "                                                                            </tr>" & vbCrLf & "                                                                        "))
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control40() As HtmlInputText
        Dim ctrl As New HtmlInputText()
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
        ctrl.ID = "txtFilim"
        ' FooterAnti is the class the medication footer's name box also carries.
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "FooterAnti")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control41() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        ctrl.TemplateControl = Me
        ' Same ID as the item rows' hidFilimCode, but the footer is a separate RepeaterItem, so
        ' the two never clash.
        ctrl.ID = "hidFilimCode"
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control42() As HtmlInputText
        Dim ctrl As New HtmlInputText()
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
        ' The handler returns NumbersOnly's result. A false return cancels the keypress in the
        ' browser; a true return lets the character through.
        CType(ctrl, IAttributeAccessor).SetAttribute("onkeypress", "return NumbersOnly(event);")
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 46%; text-align: right;")
        ctrl.ID = "txtnoFilmUsed"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control43() As HtmlInputText
        Dim ctrl As New HtmlInputText()
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
        CType(ctrl, IAttributeAccessor).SetAttribute("onkeypress", "return NumbersOnly(event);")
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 46%; text-align: right;")
        ctrl.ID = "txtnoFilmWasted"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control44() As ImageButton
        Dim ctrl As New ImageButton()
        ctrl.TemplateControl = Me
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ImageUrl = "../Img/OK.png"
        CType(ctrl, IAttributeAccessor).SetAttribute("Style", "padding: 2px")
        ctrl.CommandName = "AddRow"
        ctrl.CssClass = "NewButton ok"
        ctrl.ID = "imgAdd"
        ctrl.ToolTip = "Add Item"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control45() As ImageButton
        Dim ctrl As New ImageButton()
        ctrl.TemplateControl = Me
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ImageUrl = "../Img/Clear.png"
        CType(ctrl, IAttributeAccessor).SetAttribute("Style", "padding: 2px; cursor: pointer;")
        ctrl.CommandName = "ClearItem"
        ctrl.CssClass = "NewButton"
        ctrl.ID = "imgclear"
        ctrl.ToolTip = "Clear Item"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control39(ByVal __ctrl As Control)
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                                            <tr>" & vbCrLf & "                                                                                <td>" & vbCrLf & "                                                                                    "))
        Dim filimText As HtmlInputText = Me.__BuildControl__control40()
        parser.AddParsedSubObject(filimText)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                                                    "))
        Dim filimCodeField As HtmlInputHidden = Me.__BuildControl__control41()
        parser.AddParsedSubObject(filimCodeField)
        ' 6825 + 259 = 7084, the offset of the slice before the used-count box.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(6825, 259, True))
        Dim filmUsedText As HtmlInputText = Me.__BuildControl__control42()
        parser.AddParsedSubObject(filmUsedText)
        ' 7084 + 259 = 7343, the offset of the slice between the used and wasted boxes.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(7084, 259, True))
        Dim filmWastedText As HtmlInputText = Me.__BuildControl__control43()
        parser.AddParsedSubObject(filmWastedText)
        ' 7343 + 259 = 7602, the offset of the slice before the add button.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(7343, 259, True))
        Dim addButton As ImageButton = Me.__BuildControl__control44()
        parser.AddParsedSubObject(addButton)
        ' 7602 + 259 = 7861, the offset of the slice between the add and clear buttons.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(7602, 259, True))
        Dim clearItemButton As ImageButton = Me.__BuildControl__control45()
        parser.AddParsedSubObject(clearItemButton)
        ' 7861 + 330 = 8191, where the medication header slice begins.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(7861, 330, True))
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControlrptFilimDetails() As Repeater
        Dim ctrl As New Repeater()
        rptFilimDetails = ctrl
        ctrl.TemplateControl = Me
        ctrl.HeaderTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control25))
        ctrl.ItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control26))
        ctrl.FooterTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control39))
        ctrl.ID = "rptFilimDetails"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control24(ByVal __ctrl As Control)
        Dim parser As IParserAccessor = __ctrl
        ' Like divContrastOf, this scroll container is literal markup with no server control
        ' behind it.
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                                <div  id=""divFilimOf"" style="" overflow-y: auto; overflow-x: hidden; width: 100%;"">" & vbCrLf & "                                                                    "))
        Dim filimRepeater As Repeater = Me.__BuildControlrptFilimDetails()
        parser.AddParsedSubObject(filimRepeater)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                                </div>" & vbCrLf & "                                                            "))
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControlupdFilimDetails() As UpdatePanel
        Dim ctrl As New UpdatePanel()
        updFilimDetails = ctrl
        ctrl.TemplateControl = Me
        ' As with the contrast panel, UpdateMode stays at Always, so the film list re-renders on
        ' every asynchronous postback.
        ctrl.ContentTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control24))
        ctrl.ID = "updFilimDetails"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlchkAnaesReq() As HtmlInputCheckBox
        Dim ctrl As New HtmlInputCheckBox()
        chkAnaesReq = ctrl
        ctrl.TemplateControl = Me
        ' The checkbox is not disabled, so its state posts back. HtmlInputCheckBox reads an absent
        ' value as unchecked, because browsers send nothing for a cleared box.
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "checkbox")
        ctrl.ID = "chkAnaesReq"
        ' Clicking runs EnableText(this) in the browser. The anaesthesia type, anaesthesiologist
        ' and remarks fields below start disabled.
        CType(ctrl, IAttributeAccessor).SetAttribute("onclick", "EnableText(this);")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtAneasTypes() As HtmlInputText
        Dim ctrl As New HtmlInputText()
        txtAneasTypes = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
        ctrl.ID = "txtAneasTypes"
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 90%;")
        ' Browsers leave disabled inputs out of the form post, so this field sends nothing until
        ' something on the client enables it. The same applies to txtAnesthesiologist and
        ' txtAnaesRemarks.
        ctrl.Disabled = True
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlhidAnTypeCode() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        ' Unlike the text box beside it, this hidden input is not disabled. It is therefore posted
        ' even while the anaesthesia type box stays disabled.
        hidAnTypeCode = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hidAnTypeCode"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtAnesthesiologist() As HtmlInputText
        Dim ctrl As New HtmlInputText()
        txtAnesthesiologist = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
        ctrl.ID = "txtAnesthesiologist"
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 90%;")
        ctrl.Disabled = True
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlhdnAnesthesiologist() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        hdnAnesthesiologist = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ' Same as hidAnTypeCode: enabled, so it is posted even while txtAnesthesiologist is
        ' disabled.
        ctrl.ID = "hdnAnesthesiologist"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtAnaesRemarks() As HtmlTextArea
        Dim ctrl As New HtmlTextArea()
        txtAnaesRemarks = ctrl
        ctrl.TemplateControl = Me
        ctrl.ID = "txtAnaesRemarks"
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "resize: none; width: 99%;")
        ' maxlength on a textarea caps typed text at 500 characters in browsers that support the
        ' attribute.
        CType(ctrl, IAttributeAccessor).SetAttribute("maxlength", "500")
        ctrl.Disabled = True
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control46(ByVal __ctrl As Control)
        Dim parser As IParserAccessor = __ctrl
        ' 8191 + 1459 = 9650. This slice opens the medication table that the footer's closing
        ' literal ends.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(8191, 1459, True))
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control48() As DataBoundLiteralControl
        Dim ctrl As New DataBoundLiteralControl(2, 1)
        ctrl.TemplateControl = Me
        ctrl.SetStaticString(0, vbCrLf & "                                                        <tr>" & vbCrLf & "                                                            <td>" & vbCrLf & "                                                                ")
        ctrl.SetStaticString(1, vbCrLf & "                                                                ")
        AddHandler ctrl.DataBinding, AddressOf Me.__DataBind__control48
        Return ctrl
    End Function

    Public Sub __DataBind__control48(ByVal sender As Object, ByVal e As EventArgs)
        Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
        Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
        target.SetDataBoundString(0, Convert.ToString(container.DataItem("ItemName"), CultureInfo.CurrentCulture))
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control49() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        ctrl.TemplateControl = Me
        ctrl.ID = "hidITMedicineName"
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control49
        Return ctrl
    End Function

    Public Sub __DataBinding__control49(ByVal sender As Object, ByVal e As EventArgs)
        Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
        Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
        target.Value = Convert.ToString(container.DataItem("ItemName"), CultureInfo.CurrentCulture)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control50() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        ctrl.TemplateControl = Me
        ctrl.ID = "hidITMedicineCode"
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control50
        Return ctrl
    End Function

    Public Sub __DataBinding__control50(ByVal sender As Object, ByVal e As EventArgs)
        Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
        Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
        ' The code column is ItemCode, read into hidITMedicineCode next to the ItemName fields.
        target.Value = Convert.ToString(container.DataItem("ItemCode"), CultureInfo.CurrentCulture)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control51() As DataBoundLiteralControl
        Dim ctrl As New DataBoundLiteralControl(2, 1)
        ctrl.TemplateControl = Me
        ' white-space: normal together with word-break: break-all lets long remarks wrap even in
        ' the middle of a word, so one long token cannot widen the column.
        ctrl.SetStaticString(0, vbCrLf & "                                                            </td>" & vbCrLf & "                                                            <td style=""white-space: normal; word-break: break-all;"">" & vbCrLf & "                                                                ")
        ctrl.SetStaticString(1, vbCrLf & "                                                                ")
        AddHandler ctrl.DataBinding, AddressOf Me.__DataBind__control51
        Return ctrl
    End Function

    Public Sub __DataBind__control51(ByVal sender As Object, ByVal e As EventArgs)
        Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
        Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
        target.SetDataBoundString(0, Convert.ToString(container.DataItem("ItemRemarks"), CultureInfo.CurrentCulture))
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control52() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        ctrl.TemplateControl = Me
        ctrl.ID = "hidItRemarks"
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control52
        Return ctrl
    End Function

    Public Sub __DataBinding__control52(ByVal sender As Object, ByVal e As EventArgs)
        Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
        Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
        target.Value = Convert.ToString(container.DataItem("ItemRemarks"), CultureInfo.CurrentCulture)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control53() As HtmlInputCheckBox
        Dim ctrl As New HtmlInputCheckBox()
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "checkbox")
        ' Each row's checkbox starts from the bound ITChecked value. What the user changes is
        ' posted back as checked or absent for that row.
        ctrl.ID = "chkITMedGiven"
        AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control53
        Return ctrl
    End Function

    Public Sub __DataBinding__control53(ByVal sender As Object, ByVal e As EventArgs)
        Dim target As HtmlInputCheckBox = CType(sender, HtmlInputCheckBox)
        Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
        ' The IIf yields the text "true" or "false" and CBool parses it. The box is therefore
        ' checked only when ITChecked equals "Y".
        target.Checked = CBool(IIf(container.DataItem("ITChecked") = "Y", "true", "false"))
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control54() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hidSaved"
        AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control54
        Return ctrl
    End Function

    Public Sub __DataBinding__control54(ByVal sender As Object, ByVal e As EventArgs)
        Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
        Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
        ' The Saved and Removed flags are bound the same way as in the contrast and film
        ' repeaters.
        target.Value = Convert.ToString(container.DataItem("Saved"), CultureInfo.CurrentCulture)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control55() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hidRemoved"
        AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control55
        Return ctrl
    End Function

    Public Sub __DataBinding__control55(ByVal sender As Object, ByVal e As EventArgs)
        Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
        Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
        target.Value = Convert.ToString(container.DataItem("Removed"), CultureInfo.CurrentCulture)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control56() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hidItemSlno"
        AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control56
        Return ctrl
    End Function

    Public Sub __DataBinding__control56(ByVal sender As Object, ByVal e As EventArgs)
        Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
        Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
        target.Value = Convert.ToString(container.ItemIndex + 1, CultureInfo.CurrentCulture)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control57() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hidrmnslno"
        AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control57
        Return ctrl
    End Function

    Public Sub __DataBinding__control57(ByVal sender As Object, ByVal e As EventArgs)
        Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
        Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
        ' This differs from hidItemSlno above: hidItemSlno is the row's 1-based screen position,
        ' while hidrmnslno carries RMN_SLNO from the bound row as stored.
        target.Value = Convert.ToString(container.DataItem("RMN_SLNO"), CultureInfo.CurrentCulture)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control58() As ImageButton
        Dim ctrl As New ImageButton()
        ctrl.TemplateControl = Me
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ImageUrl = "../Img/Edit.png"
        CType(ctrl, IAttributeAccessor).SetAttribute("Style", "padding: 2px; cursor: pointer; margin-top: 0px;")
        ctrl.CommandName = "EditItem"
        ctrl.CssClass = "NewButton Edit"
        ctrl.ID = "imgEdit"
        ctrl.ToolTip = "Edit Item"
        AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control58
        Return ctrl
    End Function

    Public Sub __DataBinding__control58(ByVal sender As Object, ByVal e As EventArgs)
        Dim target As ImageButton = CType(sender, ImageButton)
        Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
        target.CommandArgument = Convert.ToString(container.ItemIndex + 1, CultureInfo.CurrentCulture)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control59() As ImageButton
        Dim ctrl As New ImageButton()
        ctrl.TemplateControl = Me
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ImageUrl = "../Img/Clear.png"
        CType(ctrl, IAttributeAccessor).SetAttribute("Style", "padding: 2px; cursor: pointer; margin-top: 0px;")
        ctrl.CommandName = "DeleteItem"
        ctrl.CssClass = "NewButton"
        ctrl.ID = "imgDelete"
        ctrl.ToolTip = "Delete Item"
        AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control59
        Return ctrl
    End Function

    Public Sub __DataBinding__control59(ByVal sender As Object, ByVal e As EventArgs)
        Dim target As ImageButton = CType(sender, ImageButton)
        Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
        target.CommandArgument = Convert.ToString(container.ItemIndex + 1, CultureInfo.CurrentCulture)
    End Sub

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control47(ByVal __ctrl As Control)
        Dim itemNameLiteral As DataBoundLiteralControl = Me.__BuildControl__control48()
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(itemNameLiteral)
        Dim medicineNameField As HtmlInputHidden = Me.__BuildControl__control49()
        parser.AddParsedSubObject(medicineNameField)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                                "))
        Dim medicineCodeField As HtmlInputHidden = Me.__BuildControl__control50()
        parser.AddParsedSubObject(medicineCodeField)
        Dim remarksLiteral As DataBoundLiteralControl = Me.__BuildControl__control51()
        parser.AddParsedSubObject(remarksLiteral)
        Dim itemRemarksField As HtmlInputHidden = Me.__BuildControl__control52()
        parser.AddParsedSubObject(itemRemarksField)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                            </td>" & vbCrLf & "                                                            <td>" & vbCrLf & "                                                                "))
        Dim medGivenCheck As HtmlInputCheckBox = Me.__BuildControl__control53()
        parser.AddParsedSubObject(medGivenCheck)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                            </td>" & vbCrLf & "                                                            <td>" & vbCrLf & "                                                                "))
        Dim savedField As HtmlInputHidden = Me.__BuildControl__control54()
        parser.AddParsedSubObject(savedField)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                                "))
        Dim removedField As HtmlInputHidden = Me.__BuildControl__control55()
        parser.AddParsedSubObject(removedField)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                                "))
        Dim itemSlnoField As HtmlInputHidden = Me.__BuildControl__control56()
        parser.AddParsedSubObject(itemSlnoField)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                                "))
        Dim rmnSlnoField As HtmlInputHidden = Me.__BuildControl__control57()
        parser.AddParsedSubObject(rmnSlnoField)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                                "))
        ' The edit button shares a cell with the four hidden row fields. The delete button gets a
        ' cell of its own after it.
        Dim editButton As ImageButton = Me.__BuildControl__control58()
        parser.AddParsedSubObject(editButton)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                            </td>" & vbCrLf & "                                                            <td>" & vbCrLf & "                                                                "))
        Dim deleteButton As ImageButton = Me.__BuildControl__control59()
        parser.AddParsedSubObject(deleteButton)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                            </td>" & vbCrLf & "                                                        </tr>" & vbCrLf & "                                                    "))
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control61() As HtmlInputText
        Dim ctrl As New HtmlInputText()
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 89%;")
        ctrl.ID = "txtMedicineName"
        ' This shares the FooterAnti class with txtFilim in the film footer.
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "FooterAnti")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control62() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        ctrl.TemplateControl = Me
        ' The footer's code field is hidMedicineCode, while the item rows use hidITMedicineCode.
        ' The two IDs differ, unlike the film repeater, where footer and rows both use
        ' hidFilimCode.
        ctrl.ID = "hidMedicineCode"
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control63() As HtmlTextArea
        Dim ctrl As New HtmlTextArea()
        ctrl.TemplateControl = Me
        ' Paste is cancelled in the browser, so typed text passes through the onkeydown handler
        ' below, which is called with the limit '500'.
        CType(ctrl, IAttributeAccessor).SetAttribute("onpaste", "return false;")
        ' The attribute does not return the function's result, unlike the NumbersOnly handlers.
        ' Any blocking of the key therefore has to happen inside checkTextAreaMaxLength itself.
        CType(ctrl, IAttributeAccessor).SetAttribute("onkeydown", "checkTextAreaMaxLength(this,event,'500');")
        ctrl.ID = "txtMedremarks"
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "resize: none; width: 75%; height: 25px;")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control64() As HtmlInputCheckBox
        Dim ctrl As New HtmlInputCheckBox()
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "checkbox")
        ' chkMedGiven is the footer's checkbox, while item rows use chkITMedGiven. It has no
        ' binding, so it always starts unchecked.
        ctrl.ID = "chkMedGiven"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control65() As ImageButton
        Dim ctrl As New ImageButton()
        ctrl.TemplateControl = Me
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ImageUrl = "../Img/OK.png"
        CType(ctrl, IAttributeAccessor).SetAttribute("Style", "padding: 2px")
        ctrl.CommandName = "AddRow"
        ctrl.CssClass = "NewButton ok"
        ctrl.ID = "imgAdd"
        ctrl.ToolTip = "Add Item"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control66() As ImageButton
        Dim ctrl As New ImageButton()
        ctrl.TemplateControl = Me
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ImageUrl = "../Img/Clear.png"
        CType(ctrl, IAttributeAccessor).SetAttribute("Style", "padding: 2px; cursor: pointer;")
        ctrl.CommandName = "ClearItem"
        ctrl.CssClass = "NewButton"
        ctrl.ID = "imgclear"
        ctrl.ToolTip = "Clear Item"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control60(ByVal __ctrl As Control)
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                        <tr>" & vbCrLf & "                                                            <td>" & vbCrLf & "                                                                "))
        Dim medicineNameText As HtmlInputText = Me.__BuildControl__control61()
        parser.AddParsedSubObject(medicineNameText)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                                "))
        Dim medicineCodeField As HtmlInputHidden = Me.__BuildControl__control62()
        parser.AddParsedSubObject(medicineCodeField)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                            </td>" & vbCrLf & "                                                            <td style=""white-space: normal; word-break: break-all;"">" & vbCrLf & "                                                                "))
        Dim medRemarksArea As HtmlTextArea = Me.__BuildControl__control63()
        parser.AddParsedSubObject(medRemarksArea)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                            </td>" & vbCrLf & "                                                            <td>" & vbCrLf & "                                                                "))
        Dim medGivenCheck As HtmlInputCheckBox = Me.__BuildControl__control64()
        parser.AddParsedSubObject(medGivenCheck)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                            </td>" & vbCrLf & "                                                            <td>" & vbCrLf & "                                                                "))
        Dim addButton As ImageButton = Me.__BuildControl__control65()
        parser.AddParsedSubObject(addButton)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                            </td>" & vbCrLf & "                                                            <td>" & vbCrLf & "                                                                "))
        Dim clearItemButton As ImageButton = Me.__BuildControl__control66()
        parser.AddParsedSubObject(clearItemButton)
        ' The closing </table> here ends the table opened by the medication header slice (8191 to
        ' 9650). Removing the footer template or this literal leaves that table open.
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                            </td>" & vbCrLf & "                                                        </tr>" & vbCrLf & "                                                        </table>" & vbCrLf & "                                                    "))
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControlRptMedication() As Repeater
        Dim ctrl As New Repeater()
        RptMedication = ctrl
        ctrl.TemplateControl = Me
        ctrl.HeaderTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control46))
        ctrl.ItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control47))
        ctrl.FooterTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control60))
        ctrl.ID = "RptMedication"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlchkProvResult() As HtmlInputCheckBox
        Dim ctrl As New HtmlInputCheckBox()
        chkProvResult = ctrl
        ' Unlike most controls here, this checkbox gets no TemplateControl assignment. Its
        ' tabindex of 6 follows the machine box at 5.
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "checkbox")
        CType(ctrl, IAttributeAccessor).SetAttribute("tabindex", "6")
        ctrl.ID = "chkProvResult"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlDivProResult() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("div")
        DivProResult = ctrl
        ctrl.TemplateControl = Me
        ctrl.ID = "DivProResult"
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 100%")
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                    "))
        Dim provResultCheck As HtmlInputCheckBox = Me.__BuildControlchkProvResult()
        parser.AddParsedSubObject(provResultCheck)
        ' Same rule as the verification label: for="chkProvResult" matches only while the checkbox
        ' keeps its unprefixed id.
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                    <label for=""chkProvResult"">" & vbCrLf & "                                                        <b>Provisional Result</b></label>" & vbCrLf & "                                                "))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlchkOnCall() As HtmlInputCheckBox
        Dim ctrl As New HtmlInputCheckBox()
        chkOnCall = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "checkbox")
        CType(ctrl, IAttributeAccessor).SetAttribute("tabindex", "7")
        ctrl.ID = "chkOnCall"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtCount() As HtmlInputText
        Dim ctrl As New HtmlInputText()
        txtCount = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
        CType(ctrl, IAttributeAccessor).SetAttribute("tabindex", "8")
        ' Same NumbersOnly filter as the film count boxes, which cancels non-numeric keypresses.
        ' Tabindex 8 follows the on-call checkbox at 7.
        CType(ctrl, IAttributeAccessor).SetAttribute("onkeypress", "return NumbersOnly(event);")
        ctrl.ID = "txtCount"
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 31%; text-align: right;")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtRemarks() As HtmlTextArea
        Dim ctrl As New HtmlTextArea()
        txtRemarks = ctrl
        ctrl.TemplateControl = Me
        ctrl.ID = "txtRemarks"
        CType(ctrl, IAttributeAccessor).SetAttribute("tabindex", "9")
        ' Caps typed remarks at 190 characters in browsers that honour maxlength on a textarea.
        CType(ctrl, IAttributeAccessor).SetAttribute("maxlength", "190")
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 96%;height: 26px; margin: 0px; resize: none;")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlhidFileName() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        hidFileName = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ' hidFileName, with a capital N, sits at page level. The attachment rows use hidFilename,
        ' with a lower-case n, inside their own naming containers.
        ctrl.ID = "hidFileName"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlhidVirtualPath() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        hidVirtualPath = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hidVirtualPath"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control67(ByVal __ctrl As Control)
        Dim parser As IParserAccessor = __ctrl
        ' 9650 + 814 = 10464, the offset of the slice that ends each attachment row.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(9650, 814, True))
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control69() As DataBoundLiteralControl
        Dim ctrl As New DataBoundLiteralControl(2, 1)
        ctrl.TemplateControl = Me
        ctrl.SetStaticString(0, vbCrLf & "                                                <tr>" & vbCrLf & "                                                    <td>" & vbCrLf & "                                                        ")
        ctrl.SetStaticString(1, vbCrLf & "                                                        ")
        AddHandler ctrl.DataBinding, AddressOf Me.__DataBind__control69
        Return ctrl
    End Function

    Public Sub __DataBind__control69(ByVal sender As Object, ByVal e As EventArgs)
        Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
        Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
        ' The visible row number and hidSlno below both come from ItemIndex + 1, so attachment
        ' rows show 1, 2, 3 in bound order.
        target.SetDataBoundString(0, Convert.ToString(container.ItemIndex + 1, CultureInfo.CurrentCulture))
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control70() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        ctrl.TemplateControl = Me
        ctrl.ID = "hidSlno"
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control70
        Return ctrl
    End Function

    Public Sub __DataBinding__control70(ByVal sender As Object, ByVal e As EventArgs)
        Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
        Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
        target.Value = Convert.ToString(container.ItemIndex + 1, CultureInfo.CurrentCulture)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control71() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hidFilename"
        AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control71
        Return ctrl
    End Function

    Public Sub __DataBinding__control71(ByVal sender As Object, ByVal e As EventArgs)
        Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
        Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
        ' File is the column read here. The image source and hidPath come from VirtualPath
        ' instead.
        target.Value = Convert.ToString(container.DataItem("File"), CultureInfo.CurrentCulture)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control72() As DataBoundLiteralControl
        Dim ctrl As New DataBoundLiteralControl(2, 1)
        ctrl.TemplateControl = Me
        ' The bound VirtualPath is written between these two strings and completes the img src
        ' attribute. The same path is also kept in hidPath, so it travels with postbacks.
        ctrl.SetStaticString(0, vbCrLf & "                                                    </td>" & vbCrLf & "                                                    <td>" & vbCrLf & "                                                        " & vbCrLf & "                                                        <img src='")
        ctrl.SetStaticString(1, "' class='RadAttachImage' height=""70"" width=""100""/>" & vbCrLf & "                                                        ")
        AddHandler ctrl.DataBinding, AddressOf Me.__DataBind__control72
        Return ctrl
    End Function

    Public Sub __DataBind__control72(ByVal sender As Object, ByVal e As EventArgs)
        Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
        Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
        target.SetDataBoundString(0, Convert.ToString(container.DataItem("VirtualPath"), CultureInfo.CurrentCulture))
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control73() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        ctrl.TemplateControl = Me
        ctrl.ID = "hidPath"
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control73
        Return ctrl
    End Function

    Public Sub __DataBinding__control73(ByVal sender As Object, ByVal e As EventArgs)
        Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
        Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
        target.Value = Convert.ToString(container.DataItem("VirtualPath"), CultureInfo.CurrentCulture)
    End Sub

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control68(ByVal __ctrl As Control)
        Dim slnoLiteral As DataBoundLiteralControl = Me.__BuildControl__control69()
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(slnoLiteral)
        Dim slnoField As HtmlInputHidden = Me.__BuildControl__control70()
        parser.AddParsedSubObject(slnoField)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                        "))
        Dim fileNameField As HtmlInputHidden = Me.__BuildControl__control71()
        parser.AddParsedSubObject(fileNameField)
        Dim imageLiteral As DataBoundLiteralControl = Me.__BuildControl__control72()
        parser.AddParsedSubObject(imageLiteral)
        Dim pathField As HtmlInputHidden = Me.__BuildControl__control73()
        parser.AddParsedSubObject(pathField)
        ' 10464 + 1034 = 11498, where the slice inside UpdatePanel2's content begins.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(10464, 1034, True))
    End Sub

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control74(ByVal __ctrl As Control)
        Dim parser As IParserAccessor = __ctrl
        ' This footer closes the attachments table opened by the header slice at 9650. The
        ' repeater needs this footer even when there are no rows.
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                </table>" & vbCrLf & "                                            "))
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControlrptAttachmants() As Repeater
        Dim ctrl As New Repeater()
        rptAttachmants = ctrl
        ctrl.TemplateControl = Me
        ctrl.HeaderTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control67))
        ctrl.ItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control68))
        ctrl.FooterTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control74))
        ctrl.ID = "rptAttachmants"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlFupFname() As FileUpload
        Dim ctrl As New FileUpload()
        FupFname = ctrl
        ctrl.TemplateControl = Me
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "FupFname"
        ' The Mandatory class is the same marker the text inputs use. A FileUpload posts its file
        ' content only on a full postback, not on an asynchronous one.
        ctrl.CssClass = "Mandatory"
        ' 70 percent of the containing cell's width.
        ctrl.Width = New Unit(70.0R, UnitType.Percentage)
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlhidfile() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        hidfile = ctrl
        ctrl.TemplateControl = Me
        ctrl.ID = "hidfile"
        ' hidfile is built right after the upload box. Its value is separate from the file itself.
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlspfile() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("span")
        spfile = ctrl
        ctrl.TemplateControl = Me
        ctrl.ID = "spfile"
        ' The span starts empty. The red colour applies to whatever text is placed in it later.
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "color: Red")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlbtnUpload() As Button
        Dim ctrl As New Button()
        btnUpload = ctrl
        ctrl.TemplateControl = Me
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "btnUpload"
        ctrl.CssClass = "NewButton"
        CType(ctrl, IAttributeAccessor).SetAttribute("Style", "top: 3px; width: 100px; display: none;")
        ' The caption carries a space on each side, so the button text is padded inside its fixed
        ' 100 pixel width.
        ctrl.Text = " Save "
        ' UseSubmitBehavior False renders the button as type="button" with a script postback, so
        ' pressing Enter in the form does not fire it. The inline display:none keeps it out of
        ' sight while it stays in the page.
        ctrl.UseSubmitBehavior = False
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control75(ByVal __ctrl As Control)
        Dim parser As IParserAccessor = __ctrl
        ' The File Name caption is literal text ahead of the upload box, not a server label.
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    File Name" & vbCrLf & "                                "))
        Dim fileUploadCtrl As FileUpload = Me.__BuildControlFupFname()
        parser.AddParsedSubObject(fileUploadCtrl)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
        Dim fileField As HtmlInputHidden = Me.__BuildControlhidfile()
        parser.AddParsedSubObject(fileField)
        ' 11498 + 258 = 11756, where the patient header slice in __BuildControl__control2 begins.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(11498, 258, True))
        Dim fileSpan As HtmlGenericControl = Me.__BuildControlspfile()
        parser.AddParsedSubObject(fileSpan)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
        Dim uploadButton As Button = Me.__BuildControlbtnUpload()
        parser.AddParsedSubObject(uploadButton)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControlUpdatePanel2() As UpdatePanel
        Dim ctrl As New UpdatePanel()
        UpdatePanel2 = ctrl
        ctrl.TemplateControl = Me
        ' UpdatePanel2 gets no triggers of its own. Postbacks from controls inside it refresh it
        ' because ChildrenAsTriggers defaults to True.
        ctrl.ContentTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control75))
        ctrl.ID = "UpdatePanel2"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlchkVerified() As HtmlInputCheckBox
        Dim ctrl As New HtmlInputCheckBox()
        chkVerified = ctrl
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "checkbox")
        ctrl.ID = "chkVerified"
        ' Like chkProvResult, this checkbox gets no TemplateControl assignment. Because its parent
        ' div is not rendered at first, the box posts nothing until the div becomes visible.
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlDivVerification() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("div")
        DivVerification = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "color:black; width: auto; float: left; border: solid 1px; height: 16px; padding: 6px; border-color: #BEE83D; background-color: #BEE83D; font-weight: 700;")
        ' Visible = False keeps this div and chkVerified out of the rendered HTML altogether,
        ' unlike display:none. Client script cannot find them until the server sets Visible to
        ' True.
        ctrl.Visible = False
        ctrl.ID = "DivVerification"
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            "))
        Dim verifiedCheck As HtmlInputCheckBox = Me.__BuildControlchkVerified()
        parser.AddParsedSubObject(verifiedCheck)
        ' The label's for="chkVerified" points at the checkbox's rendered id. That id equals the
        ' control ID because neither this div nor Upd1 is a naming container. Moving the checkbox
        ' into a repeater or user control would prefix the id and break the link.
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            <label for=""chkVerified"">" & vbCrLf & "                                Result Verification</label>" & vbCrLf & "                                   "))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlchkPreliminary() As HtmlInputCheckBox
        Dim ctrl As New HtmlInputCheckBox()
        chkPreliminary = ctrl
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "checkbox")
        ctrl.ID = "chkPreliminary"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlDivPreliminary() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("div")
        DivPreliminary = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "color:black; width: auto; float: left; margin-left: 5px; border: solid 1px; height: 16px; padding: 6px; border-color: #dfdfdf; background-color: #dfdfdf; font-weight: 700;")
        ctrl.ID = "DivPreliminary"
        ' Like DivVerification, this div and chkPreliminary are not rendered until the server sets
        ' Visible to True.
        ctrl.Visible = False
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            "))
        Dim preliminaryCheck As HtmlInputCheckBox = Me.__BuildControlchkPreliminary()
        parser.AddParsedSubObject(preliminaryCheck)
        ' Same for= rule as the verification label: the link works only while chkPreliminary
        ' renders with its plain ID.
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            <label for=""chkPreliminary"">" & vbCrLf & "                                Preliminary Verification</label>" & vbCrLf & "                             "))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlbtnAssign() As HtmlInputButton
        Dim ctrl As New HtmlInputButton()
        btnAssign = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "button")
        ctrl.ID = "btnAssign"
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "NewButton btnAssign")
        ' On an HtmlInputButton, Value renders as the value attribute, which the browser shows as
        ' the caption.
        ctrl.Value = "Assigned Radiologist"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlhdnMode() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        hdnMode = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ' hdnMode sits beside the save button and posts its value with every postback.
        ctrl.ID = "hdnMode"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlbtnSave() As HtmlInputButton
        Dim ctrl As New HtmlInputButton()
        btnSave = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "button")
        ctrl.ID = "btnSave"
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "width:100px;height:30px;")
        ' The accesskey S is what makes the Alt+S in the caption work, in browsers that use Alt
        ' for access keys.
        ctrl.Value = "Save[Alt+S]"
        CType(ctrl, IAttributeAccessor).SetAttribute("title", "Click Here To Save")
        ' accesskey S pairs with the Alt+S shown in the caption.
        CType(ctrl, IAttributeAccessor).SetAttribute("accesskey", "S")
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "NewButton")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlbtnLoad() As HtmlInputButton
        Dim ctrl As New HtmlInputButton()
        btnLoad = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "button")
        CType(ctrl, IAttributeAccessor).SetAttribute("tabindex", "13")
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "NewButton NButton")
        ' btnLoad is rendered but hidden with display:none, so client script can still reach and
        ' click it. btnClear, by contrast, has Visible = False and is not rendered at all.
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "width:100px;height:30px; display: none")
        ctrl.ID = "btnLoad"
        ' Its caption reads Save, while the visible btnSave reads Save[Alt+S]. They are two
        ' separate controls with separate IDs and separate clicks.
        ctrl.Value = "Save"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlbtnPrint() As HtmlInputButton
        Dim ctrl As New HtmlInputButton()
        btnPrint = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "button")
        ' Preview starts disabled; browsers ignore clicks on it until it is enabled.
        ctrl.Disabled = True
        ctrl.ID = "btnPrint"
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "width:100px;height:30px;")
        ctrl.Value = "Preview"
        CType(ctrl, IAttributeAccessor).SetAttribute("title", "Click Here To Print Result")
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "NewButton")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlbtnAttach() As HtmlInputButton
        Dim ctrl As New HtmlInputButton()
        btnAttach = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "button")
        ctrl.ID = "btnAttach"
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "width:100px;height:30px;")
        ctrl.Value = "Attach Files"
        ' Tabindex 12 places Attach Files after the two editors at 10 and 11. btnSave and btnPrint
        ' have no tabindex attribute.
        CType(ctrl, IAttributeAccessor).SetAttribute("tabindex", "12")
        CType(ctrl, IAttributeAccessor).SetAttribute("title", "Click Here To Print Result")
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "NewButton")
        ' Clicking runs AttachImageFiles(this) in the browser and passes the button element
        ' itself.
        CType(ctrl, IAttributeAccessor).SetAttribute("onclick", "AttachImageFiles(this);")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlbtnClear() As HtmlInputButton
        Dim ctrl As New HtmlInputButton()
        btnClear = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "button")
        ' Not rendered at all while Visible is False, so no client script can show it; only the
        ' server can bring it back.
        ctrl.Visible = False
        ctrl.ID = "btnClear"
        ctrl.Value = "Clear"
        CType(ctrl, IAttributeAccessor).SetAttribute("title", "Click Here To Clear Window")
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "NewButton")
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "width:100px;height:30px;")
        Return ctrl
    End Function

    ''' <summary>
    ''' Content of Upd1 in page order: the patient header table, hidden keys, exam details, report
    ''' name and editors, the Other Details repeaters, anaesthesia and medication, result flags,
    ''' attachments, and the action buttons.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control2(ByVal __ctrl As Control)
        Dim parser As IParserAccessor = __ctrl
        ' The patient header table opens in this slice (11756 to 12263). The value holders DivPtNo
        ' through DivReportDate are placed between fixed label cells and carry no text of their
        ' own here.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(11756, 507, True))
        Dim ptNoDiv As HtmlGenericControl = Me.__BuildControlDivPtNo()
        parser.AddParsedSubObject(ptNoDiv)
        ' The label cells, such as Patient Name, are fixed literals. Only the value holders
        ' between them are server controls.
        parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf & "                        <td style=""width:7%"">Patient Name</td>" & vbCrLf & "                        <td>" & vbCrLf & "                            "))
        Dim ptNameSpan As HtmlGenericControl = Me.__BuildControlDivPtName()
        parser.AddParsedSubObject(ptNameSpan)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        " & vbCrLf & "                         " & vbCrLf & "                            "))
        Dim mlcSpan As HtmlGenericControl = Me.__BuildControlSpnMlcIndication()
        parser.AddParsedSubObject(mlcSpan)
        ' The MLC badge closes the patient name cell, and this literal then opens the Gender/Age
        ' cell.
        parser.AddParsedSubObject(New LiteralControl(" " & vbCrLf & "                        </td>" & vbCrLf & "                           <td style=""width:6%"">Gender/Age </td>" & vbCrLf & "                         <td>"))
        Dim genderAgeDiv As HtmlGenericControl = Me.__BuildControlDivGenderAge()
        parser.AddParsedSubObject(genderAgeDiv)
        parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf & "                       <td style=""width:6%"">Doctor</td>" & vbCrLf & "                         <td>"))
        Dim doctorDiv As HtmlGenericControl = Me.__BuildControlDivDoctor()
        parser.AddParsedSubObject(doctorDiv)
        parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf & "                       " & vbCrLf & "                        <td style=""width:7%"">IP #</td>" & vbCrLf & "                        <td>"))
        Dim ipNoDiv As HtmlGenericControl = Me.__BuildControlDivIPNo()
        parser.AddParsedSubObject(ipNoDiv)
        ' This literal ends the first header row after the IP cell and starts the second with Bed
        ' #. The room, order, bill, bill date and report date holders fill that second row.
        parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf & "                        </tr>" & vbCrLf & "                        <tr>" & vbCrLf & "                             <td>Bed #</td>" & vbCrLf & "                         <td>"))
        Dim roomNoDiv As HtmlGenericControl = Me.__BuildControldivRoomNo()
        parser.AddParsedSubObject(roomNoDiv)
        parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf & "                         <td>Order# </td>" & vbCrLf & "                         <td>"))
        Dim orderDiv As HtmlGenericControl = Me.__BuildControlDivOrder()
        parser.AddParsedSubObject(orderDiv)
        parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf & "                        " & vbCrLf & "                            <td>Bill# </td>" & vbCrLf & "                        <td>" & vbCrLf & "                            "))
        Dim billNoDiv As HtmlGenericControl = Me.__BuildControlDivBillNo()
        parser.AddParsedSubObject(billNoDiv)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        </td>" & vbCrLf & vbCrLf & "                             <td>Bill Date</td>" & vbCrLf & "                        <td>"))
        Dim billDateDiv As HtmlGenericControl = Me.__BuildControlDivBillDate()
        parser.AddParsedSubObject(billDateDiv)
        parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf & "                        " & vbCrLf & "                         <td>Report Date</td>" & vbCrLf & "                         <td>"))
        Dim reportDateDiv As HtmlGenericControl = Me.__BuildControlDivReportDate()
        parser.AddParsedSubObject(reportDateDiv)
        ' This closes the header table and its wrapping div; their opening tags come earlier in
        ' the page.
        parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf & "                        " & vbCrLf & "                        </tr>" & vbCrLf & "                        </table>" & vbCrLf & "                    </div>" & vbCrLf & vbCrLf & "                    "))
        ' The order and patient keys travel in hidden inputs. HtmlInputHidden reads its posted
        ' value back into Value, so keys set on the first request survive the asynchronous
        ' postbacks from Upd1.
        Dim bmcCntField As HtmlInputHidden = Me.__BuildControlHidBmcCnt()
        parser.AddParsedSubObject(bmcCntField)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
        Dim bmcSlnoField As HtmlInputHidden = Me.__BuildControlHidBmcSlno()
        parser.AddParsedSubObject(bmcSlnoField)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
        Dim orderNoField As HtmlInputHidden = Me.__BuildControlhidOrderNo()
        parser.AddParsedSubObject(orderNoField)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
        Dim pdCodeField As HtmlInputHidden = Me.__BuildControlHidPD_CODE()
        parser.AddParsedSubObject(pdCodeField)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
        Dim sexField As HtmlInputHidden = Me.__BuildControlhidSex()
        parser.AddParsedSubObject(sexField)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
        Dim dayAgeField As HtmlInputHidden = Me.__BuildControlhidDayAge()
        parser.AddParsedSubObject(dayAgeField)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
        Dim monthAgeField As HtmlInputHidden = Me.__BuildControlhidMothAge()
        parser.AddParsedSubObject(monthAgeField)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
        Dim yearAgeField As HtmlInputHidden = Me.__BuildControlhidYearAge()
        parser.AddParsedSubObject(yearAgeField)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
        Dim refDoctorField As HtmlInputHidden = Me.__BuildControlRefDoctor()
        parser.AddParsedSubObject(refDoctorField)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
        Dim salutationField As HtmlInputHidden = Me.__BuildControlhidSalutation()
        parser.AddParsedSubObject(salutationField)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
        Dim scanNoField As HtmlInputHidden = Me.__BuildControlhidScanNo()
        parser.AddParsedSubObject(scanNoField)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
        Dim billDateField As HtmlInputHidden = Me.__BuildControlHidBillDate()
        parser.AddParsedSubObject(billDateField)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
        Dim ipNoField As HtmlInputHidden = Me.__BuildControlhidIpno()
        parser.AddParsedSubObject(ipNoField)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
        Dim preUserCodeField As HtmlInputHidden = Me.__BuildControlhidPreUserCode()
        parser.AddParsedSubObject(preUserCodeField)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
        Dim ptcNameField As HtmlInputHidden = Me.__BuildControlhidPtcName()
        parser.AddParsedSubObject(ptcNameField)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
        Dim pgCodeField As HtmlInputHidden = Me.__BuildControlhidpgCode()
        parser.AddParsedSubObject(pgCodeField)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
        Dim autoSaveField As HtmlInputHidden = Me.__BuildControlhdnPageAutoSave()
        parser.AddParsedSubObject(autoSaveField)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
        Dim assignedDocodeField As HtmlInputHidden = Me.__BuildControlhdnAssignedDocode()
        parser.AddParsedSubObject(assignedDocodeField)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
        Dim linkBmcSlnoField As HtmlInputHidden = Me.__BuildControlhdnLinkBmcSlno()
        parser.AddParsedSubObject(linkBmcSlnoField)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
        Dim linkBmcCntField As HtmlInputHidden = Me.__BuildControlhdnLinkBmcCnt()
        parser.AddParsedSubObject(linkBmcCntField)
        ' The HTML comment in this literal goes out to the browser as part of the page.
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    <!--div for procedure exam details -->" & vbCrLf & "                    "))
        Dim examDetailDiv As HtmlGenericControl = Me.__BuildControldivExamDetail()
        parser.AddParsedSubObject(examDetailDiv)
        ' 12263 + 277 = 12540, the offset of the slice after the report name fields.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(12263, 277, True))
        Dim procedureLabel As HtmlGenericControl = Me.__BuildControllblProcedure()
        parser.AddParsedSubObject(procedureLabel)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        </div>" & vbCrLf & "                        "))
        Dim linkProcDiv As HtmlGenericControl = Me.__BuildControldivLinkProc()
        parser.AddParsedSubObject(linkProcDiv)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            <div style=""float: right; width: 41% ! important; text-align: right"">" & vbCrLf & "                                "))
        Dim dataTypeSelect As HtmlSelect = Me.__BuildControlcmbDataType()
        parser.AddParsedSubObject(dataTypeSelect)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                <span>Report Name</span>" & vbCrLf & "                                "))
        Dim reportNameText As HtmlInputText = Me.__BuildControltxtReportNameEdit()
        parser.AddParsedSubObject(reportNameText)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
        Dim reportIdField As HtmlInputHidden = Me.__BuildControlhdnReportId()
        parser.AddParsedSubObject(reportIdField)
        ' 12540 + 711 = 13251, the offset of the slice after the two tabs.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(12540, 711, True))
        Dim resultTab As HtmlGenericControl = Me.__BuildControltabResult()
        parser.AddParsedSubObject(resultTab)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
        Dim contrastTab As HtmlGenericControl = Me.__BuildControltabContrast()
        parser.AddParsedSubObject(contrastTab)
        ' 13251 + 268 = 13519, the offset of the slice after the radiologist pair.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(13251, 268, True))
        Dim formCodeField As HtmlInputHidden = Me.__BuildControlhidFormCode()
        parser.AddParsedSubObject(formCodeField)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        <div style=""width: 34%; float: left;color:black;"">" & vbCrLf & "                                            <span>Radiologist</span>" & vbCrLf & "                                            "))
        Dim radiologistText As HtmlInputText = Me.__BuildControltxtRadiolgist()
        parser.AddParsedSubObject(radiologistText)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
        Dim radiologistField As HtmlInputHidden = Me.__BuildControlhidRadiologist()
        parser.AddParsedSubObject(radiologistField)
        ' 13519 + 257 = 13776, the offset of the slice that precedes the report editor.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(13519, 257, True))
        Dim machineNameText As HtmlInputText = Me.__BuildControltxtMachineName()
        parser.AddParsedSubObject(machineNameText)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
        Dim machineCodeField As HtmlInputHidden = Me.__BuildControlhidMachineCode()
        parser.AddParsedSubObject(machineCodeField)
        ' 13776 + 937 = 14713, the offset of the slice between the two editors.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(13776, 937, True))
        Dim formContentEditor As CKEditorControl = Me.__BuildControlckFormContent()
        parser.AddParsedSubObject(formContentEditor)
        ' 14713 + 766 = 15479, the offset of the slice before the contrast panel.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(14713, 766, True))
        Dim impressionEditor As CKEditorControl = Me.__BuildControltxtImpression()
        parser.AddParsedSubObject(impressionEditor)
        ' 15479 + 1469 = 16948, the offset of the slice between the contrast and film panels.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(15479, 1469, True))
        Dim contrastPanel As UpdatePanel = Me.__BuildControlupdContrastDetails()
        parser.AddParsedSubObject(contrastPanel)
        ' 16948 + 794 = 17742, the offset of the slice before the anaesthesia checkbox.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(16948, 794, True))
        Dim filimPanel As UpdatePanel = Me.__BuildControlupdFilimDetails()
        parser.AddParsedSubObject(filimPanel)
        ' 17742 + 1490 = 19232, the offset of the slice before the anaesthesia type box.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(17742, 1490, True))
        Dim anaesReqCheck As HtmlInputCheckBox = Me.__BuildControlchkAnaesReq()
        parser.AddParsedSubObject(anaesReqCheck)
        ' 19232 + 488 = 19720, the offset of the slice before the anaesthesiologist box.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(19232, 488, True))
        Dim aneasTypesText As HtmlInputText = Me.__BuildControltxtAneasTypes()
        parser.AddParsedSubObject(aneasTypesText)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                            "))
        Dim anTypeCodeField As HtmlInputHidden = Me.__BuildControlhidAnTypeCode()
        parser.AddParsedSubObject(anTypeCodeField)
        ' 19720 + 328 = 20048, the offset of the slice before the anaesthesia remarks.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(19720, 328, True))
        Dim anesthesiologistText As HtmlInputText = Me.__BuildControltxtAnesthesiologist()
        parser.AddParsedSubObject(anesthesiologistText)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                            "))
        Dim anesthesiologistField As HtmlInputHidden = Me.__BuildControlhdnAnesthesiologist()
        parser.AddParsedSubObject(anesthesiologistField)
        ' 20048 + 386 = 20434, the offset of the slice before the medication repeater.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(20048, 386, True))
        Dim anaesRemarksArea As HtmlTextArea = Me.__BuildControltxtAnaesRemarks()
        parser.AddParsedSubObject(anaesRemarksArea)
        ' 20434 + 1114 = 21548, the offset of the slice before DivProResult.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(20434, 1114, True))
        Dim medicationRepeater As Repeater = Me.__BuildControlRptMedication()
        parser.AddParsedSubObject(medicationRepeater)
        ' 21548 + 1290 = 22838, the offset of the slice after the on-call checkbox.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(21548, 1290, True))
        Dim provResultDiv As HtmlGenericControl = Me.__BuildControlDivProResult()
        parser.AddParsedSubObject(provResultDiv)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            </td>" & vbCrLf & "                                        </tr>" & vbCrLf & "                                        <tr>" & vbCrLf & "                                            <td>" & vbCrLf & "                                                "))
        Dim onCallCheck As HtmlInputCheckBox = Me.__BuildControlchkOnCall()
        parser.AddParsedSubObject(onCallCheck)
        ' 22838 + 1119 = 23957, the offset of the slice after the count box.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(22838, 1119, True))
        Dim countText As HtmlInputText = Me.__BuildControltxtCount()
        parser.AddParsedSubObject(countText)
        ' 23957 + 1009 = 24966, the offset of the slice after the remarks box.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(23957, 1009, True))
        Dim remarksArea As HtmlTextArea = Me.__BuildControltxtRemarks()
        parser.AddParsedSubObject(remarksArea)
        ' 24966 + 794 = 25760, the offset of the slice after the attachments repeater.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(24966, 794, True))
        Dim fileNameField As HtmlInputHidden = Me.__BuildControlhidFileName()
        parser.AddParsedSubObject(fileNameField)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
        Dim virtualPathField As HtmlInputHidden = Me.__BuildControlhidVirtualPath()
        parser.AddParsedSubObject(virtualPathField)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
        Dim attachmentsRepeater As Repeater = Me.__BuildControlrptAttachmants()
        parser.AddParsedSubObject(attachmentsRepeater)
        ' 25760 + 1163 = 26923, the offset of the slice after UpdatePanel2.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(25760, 1163, True))
        Dim uploadPanel As UpdatePanel = Me.__BuildControlUpdatePanel2()
        parser.AddParsedSubObject(uploadPanel)
        ' 26923 + 1736 = 28659, the offset of the slice after the assign button.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(26923, 1736, True))
        Dim verificationDiv As HtmlGenericControl = Me.__BuildControlDivVerification()
        parser.AddParsedSubObject(verificationDiv)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        </td>" & vbCrLf & "                                        <td>" & vbCrLf & "                              "))
        Dim preliminaryDiv As HtmlGenericControl = Me.__BuildControlDivPreliminary()
        parser.AddParsedSubObject(preliminaryDiv)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        </td>" & vbCrLf & "                                        <td>" & vbCrLf & "                                        "))
        Dim assignButton As HtmlInputButton = Me.__BuildControlbtnAssign()
        parser.AddParsedSubObject(assignButton)
        ' 28659 + 373 = 29032, the offset of the last slice in Upd1's content.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(28659, 373, True))
        Dim modeField As HtmlInputHidden = Me.__BuildControlhdnMode()
        parser.AddParsedSubObject(modeField)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
        Dim saveButton As HtmlInputButton = Me.__BuildControlbtnSave()
        parser.AddParsedSubObject(saveButton)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & vbCrLf & "                               </td>" & vbCrLf & "                               <td>" & vbCrLf & "                                     "))
        Dim loadButton As HtmlInputButton = Me.__BuildControlbtnLoad()
        parser.AddParsedSubObject(loadButton)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                               </td>" & vbCrLf & "                               <td>" & vbCrLf & "                                    "))
        Dim printButton As HtmlInputButton = Me.__BuildControlbtnPrint()
        parser.AddParsedSubObject(printButton)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                               </td>" & vbCrLf & "                               <td>" & vbCrLf & "                                    "))
        Dim attachButton As HtmlInputButton = Me.__BuildControlbtnAttach()
        parser.AddParsedSubObject(attachButton)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                               </td>" & vbCrLf & "                               <td>" & vbCrLf & "                                   "))
        Dim clearButton As HtmlInputButton = Me.__BuildControlbtnClear()
        parser.AddParsedSubObject(clearButton)
        ' 29032 + 562 = 29594, the offset of the slice that __BuildControlform1 places just before
        ' Upd1.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(29032, 562, True))
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control77() As AsyncPostBackTrigger
        ' Makes btnSave's ServerClick postback an asynchronous one for Upd1. ControlID has to
        ' match the ID set in __BuildControlbtnSave, and EventName has to name an event that
        ' control raises. If either cannot be found, the update panel throws during the request.
        Dim trigger As New AsyncPostBackTrigger()
        trigger.ControlID = "btnSave"
        trigger.EventName = "ServerClick"
        Return trigger
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control76(ByVal __ctrl As UpdatePanelTriggerCollection)
        Dim saveTrigger As AsyncPostBackTrigger = Me.__BuildControl__control77()
        ' The trigger is added to the Triggers collection passed in, which is Upd1's own, so it
        ' applies to that panel only.
        __ctrl.Add(saveTrigger)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControlUpd1() As UpdatePanel
        Dim ctrl As New UpdatePanel()
        ' Like the other panels, Upd1 is stored in a page field of the same name. Unlike them, it
        ' gets no TemplateControl assignment.
        Upd1 = ctrl
        ctrl.ContentTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control2))
        ctrl.ID = "Upd1"
        ' The trigger is registered after the content template and ID are set. It names btnSave
        ' only by ID, and the panel resolves that ID later in the request, not here.
        Me.__BuildControl__control76(ctrl.Triggers)
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControldivRadiologist() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("div")
        divRadiologist = ctrl
        ctrl.ID = "divRadiologist"
        ' This div sits outside Upd1, so asynchronous postbacks from the panel do not re-render
        ' it; whatever is placed in it on the client stays until a full page load. It starts
        ' hidden with display:none.
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 100%; padding: 3px !important;overflow:hidden;display:none;" & vbCrLf & "            box-sizing: border-box; height: 60%;")
        Dim parser As IParserAccessor = ctrl
        ' The div's only child is whitespace, so it renders empty until something fills it.
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        "))
        Return ctrl
    End Function

    ''' <summary>
    ''' HtmlForm renders the server form that posts back to this page and carries view state and
    ''' event fields. ASP.NET allows only one such form to render per page.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlform1() As HtmlForm
        Dim ctrl As New HtmlForm()
        form1 = ctrl
        ctrl.ID = "form1"
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        "))
        ' The ScriptManager has to come before any UpdatePanel in the tree. Each panel looks for
        ' it while initialising and throws when it is missing or placed after the panel, so moving
        ' this below Upd1 breaks the page.
        Dim scriptManager As ScriptManager = Me.__BuildControlScriptManager1()
        parser.AddParsedSubObject(scriptManager)
        ' Offsets and lengths into the shared string resource run on without gaps: each slice
        ' starts where the previous one ends. They go from 0 with length 399, then 399 with length
        ' 328 (399 + 328 = 727), up to this one at 29594 with length 518, which ends at 30112.
        ' That is where the first write in __Render__control1 begins. Changing any length means
        ' shifting every later offset, both in the builders and in the render method.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(29594, 518, True))
        Dim mainPanel As UpdatePanel = Me.__BuildControlUpd1()
        ' Upd1 follows the 29594 slice. Everything from the patient header to the buttons is built
        ' inside this one panel.
        parser.AddParsedSubObject(mainPanel)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        "))
        Dim radiologistDiv As HtmlGenericControl = Me.__BuildControldivRadiologist()
        ' divRadiologist is a sibling of Upd1 inside the form, after it in render order.
        parser.AddParsedSubObject(radiologistDiv)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
        Return ctrl
    End Function

    ''' <summary>
    ''' Its only caller, FrameworkInitialize, passes Me. Adding to __ctrl and adding to the page are
    ''' therefore the same thing.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControlTree(ByVal __ctrl As radiology_radiologyresultentryform_aspx)
        ' InitializeCulture runs first, so any culture it sets is in place before controls are
        ' created and bound. The data-binding handlers below format with
        ' CultureInfo.CurrentCulture.
        Me.InitializeCulture()
        ' The form is built, with every nested builder run, before it is attached to the page.
        Dim form As HtmlForm = Me.__BuildControlform1()
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(form)
        ' With a render delegate set, the page's children are written by __Render__control1 rather
        ' than one after another. That is how static script text and request values can surround
        ' the form.
        __ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf Me.__Render__control1))
    End Sub

    ''' <summary>
    ''' parameterContainer is the page itself, the control the delegate was set on, so its Controls
    ''' collection holds the page's own children.
    ''' </summary>
    Private Sub __Render__control1(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
        ' Writes the rest of the page as resource slices with request values spliced in between.
        ' The slices continue from 30112: 30112 + 10452 = 40564 is the next offset, 40564 + 335 =
        ' 40899 the one after, and so on up to 58073 + 10067 = 68140. The request values spliced
        ' in sit inside single-quoted JavaScript literals, and the writes around them supply the
        ' closing quote, as in "', '" and "';".
        Me.WriteUTF8ResourceString(__w, 30112, 10452, True)
        ' Request(name) looks in QueryString, then Form, then Cookies, then ServerVariables, and
        ' gives Nothing when no collection has the key. JavaScriptStringEncode turns Nothing into
        ' an empty string, so a missing BmcSlno renders as ''. The encoding escapes quotes,
        ' backslashes and line breaks, so the value does not end the surrounding '...' literal.
        __w.Write(HttpUtility.JavaScriptStringEncode(Request("BmcSlno")))
        ' The literal "', '" closes the first quoted value and opens the next, so BmcSlno and
        ' bmcCnt land side by side as two quoted arguments.
        __w.Write("', '")
        __w.Write(HttpUtility.JavaScriptStringEncode(Request("bmcCnt")))
        ' 30112 + 10452 = 40564, where this slice starts; it leads into the quoted PdCode value.
        Me.WriteUTF8ResourceString(__w, 40564, 335, True)
        __w.Write(HttpUtility.JavaScriptStringEncode(Request("PdCode")))
        ' This literal closes the PdCode string and assigns paramDatas.bmcSlno, opening the quote
        ' that the next write fills.
        __w.Write("';" & vbCrLf & "                paramDatas.bmcSlno = '")
        __w.Write(HttpUtility.JavaScriptStringEncode(Request("BmcSlno")))
        __w.Write("';" & vbCrLf & "                paramDatas.bmcCnt = '")
        __w.Write(HttpUtility.JavaScriptStringEncode(Request("bmcCnt")))
        Me.WriteUTF8ResourceString(__w, 40899, 3372, True)
        __w.Write(HttpUtility.JavaScriptStringEncode(Request("Result")))
        ' This closes the Result string and opens a switch on this.id. The case label
        ' txtReportNameEdit matches that input's rendered id, which equals its ID because no
        ' naming container wraps it.
        __w.Write("'" & vbCrLf & "                switch (this.id) {" & vbCrLf & "                    case ""txtReportNameEdit"":" & vbCrLf & "                        paramData.Type = ""FormName"";" & vbCrLf & "                        paramData.procedure = '")
        __w.Write(HttpUtility.JavaScriptStringEncode(Request("PdCode")))
        ' 44271 + 4655 = 48926, the offset of the next slice.
        Me.WriteUTF8ResourceString(__w, 44271, 4655, True)
        __w.Write(HttpUtility.JavaScriptStringEncode(Request("BmcSlno")))
        __w.Write("', '")
        ' Request keys are matched without regard to case, so BmcCnt here and bmcCnt elsewhere
        ' read the same value. The same goes for pdcode below and PdCode.
        __w.Write(HttpUtility.JavaScriptStringEncode(Request("BmcCnt")))
        __w.Write("', '")
        __w.Write(HttpUtility.JavaScriptStringEncode(Request("pdcode")))
        ' 48926 + 1304 = 50230. The script variables bmccnt and pdcode declared in the literals
        ' below are filled from the same request keys.
        Me.WriteUTF8ResourceString(__w, 48926, 1304, True)
        __w.Write(HttpUtility.JavaScriptStringEncode(Request("BmcSlno")))
        __w.Write("';" & vbCrLf & "            var bmccnt = '")
        __w.Write(HttpUtility.JavaScriptStringEncode(Request("bmcCnt")))
        __w.Write("';" & vbCrLf & "            var pdcode = '")
        __w.Write(HttpUtility.JavaScriptStringEncode(Request("PdCode")))
        Me.WriteUTF8ResourceString(__w, 50230, 1445, True)
        ' Write(Object) writes the value's ToString text. A missing session key gives Nothing, and
        ' writing Nothing adds no characters.
        __w.Write(Session("usercode"))
        Me.WriteUTF8ResourceString(__w, 51675, 368, True)
        ' 51675 + 368 = 52043, the offset of the slice that follows the ScanNo value.
        __w.Write(HttpUtility.JavaScriptStringEncode(Request("ScanNo")))
        Me.WriteUTF8ResourceString(__w, 52043, 6030, True)
        ' sAllowedTypes comes from the base class. It is written through Write(Object), so its
        ' ToString text appears unchanged at this point in the script.
        __w.Write(sAllowedTypes)
        ' 58073 + 10067 = 68140, the end of the last slice written before the form.
        Me.WriteUTF8ResourceString(__w, 58073, 10067, True)
        ' Controls(0) is the form, the only child added to the page in __BuildControlTree. Because
        ' the page renders through this method instead of the default child loop, the form appears
        ' exactly here, after the script blocks written above it. Adding another child to the page
        ' ahead of the form would move the form away from index 0.
        parameterContainer.Controls(0).RenderControl(__w)
        ' The form is the page's only child, so any opening html and body tags can only come from
        ' the slices written above.
        __w.Write(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf)
    End Sub

    ''' <summary>
    ''' Order matters here: the resource pointer first, then the control tree that reads from it,
    ''' then the file dependencies, then input validation.
    ''' </summary>
    <DebuggerNonUserCode()>
    Protected Overrides Sub FrameworkInitialize()
        ' The base call runs first, before the resource pointer and the control tree are set up.
        MyBase.FrameworkInitialize()
        ' The string resource pointer has to be set before __BuildControlTree runs. Every builder
        ' that calls CreateResourceBasedLiteralControl reads its markup from that resource by
        ' offset and length, so swapping these two lines would have the builders read before the
        ' resource is set.
        Me.SetStringResourcePointer(__stringResource, 0)
        Me.__BuildControlTree(Me)
        ' Registers the markup and code file listed in the constructor as response file
        ' dependencies. This matters when the response is output-cached.
        Me.AddWrappedFileDependencies(__fileDependencies)
        ' ValidateInput flags Form, QueryString and Cookies so that reading a value that looks
        ' like markup, such as one starting "<script", throws HttpRequestValidationException. The
        ' Request(...) lookups in __Render__control1 are covered by it, since they read those same
        ' collections.
        Me.Request.ValidateInput()
    End Sub

    <DebuggerNonUserCode()>
    Public Overrides Function GetTypeHashCode() As Integer
        ' The value is a constant. ASP.NET uses a page's type hash code in view state handling, so
        ' changing it stops view state from pages already rendered from matching.
        Return 994742917
    End Function

    <DebuggerNonUserCode()>
    Public Overrides Sub ProcessRequest(ByVal context As HttpContext)
        ' The whole page lifecycle runs inside the base call, including FrameworkInitialize, the
        ' events, and rendering through __Render__control1.
        MyBase.ProcessRequest(context)
    End Sub
End Class
End Namespace
