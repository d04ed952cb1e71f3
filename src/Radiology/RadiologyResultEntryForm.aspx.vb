' Code-behind of ~/Radiology/RadiologyResultEntryForm.aspx: the controls the page class builds, the
' attachment types its script checks, and the server handlers. The order line comes from the query
' string (BmcSlno, bmcCnt, PdCode); the data lives in PostgreSQL (db/schema.sql).
Partial Public Class Radiology_ResultEntryForm
    Inherits Page
    Implements SessionState.IReadOnlySessionState

    Protected WithEvents ScriptManager1 As ScriptManager
    Protected WithEvents DivPtNo As HtmlGenericControl
    Protected WithEvents DivPtName As HtmlGenericControl
    Protected WithEvents SpnMlcIndication As HtmlGenericControl
    Protected WithEvents DivGenderAge As HtmlGenericControl
    Protected WithEvents DivDoctor As HtmlGenericControl
    Protected WithEvents DivIPNo As HtmlGenericControl
    Protected WithEvents divRoomNo As HtmlGenericControl
    Protected WithEvents DivOrder As HtmlGenericControl
    Protected WithEvents DivBillNo As HtmlGenericControl
    Protected WithEvents DivBillDate As HtmlGenericControl
    Protected WithEvents DivReportDate As HtmlGenericControl
    Protected WithEvents HidBmcCnt As HtmlInputHidden
    Protected WithEvents HidBmcSlno As HtmlInputHidden
    Protected WithEvents hidOrderNo As HtmlInputHidden
    Protected WithEvents HidPD_CODE As HtmlInputHidden
    Protected WithEvents hidSex As HtmlInputHidden
    Protected WithEvents hidDayAge As HtmlInputHidden
    Protected WithEvents hidMothAge As HtmlInputHidden
    Protected WithEvents hidYearAge As HtmlInputHidden
    Protected WithEvents RefDoctor As HtmlInputHidden
    Protected WithEvents hidSalutation As HtmlInputHidden
    Protected WithEvents hidScanNo As HtmlInputHidden
    Protected WithEvents HidBillDate As HtmlInputHidden
    Protected WithEvents hidIpno As HtmlInputHidden
    Protected WithEvents hidPreUserCode As HtmlInputHidden
    Protected WithEvents hidPtcName As HtmlInputHidden
    Protected WithEvents hidpgCode As HtmlInputHidden
    Protected WithEvents hdnPageAutoSave As HtmlInputHidden
    Protected WithEvents hdnAssignedDocode As HtmlInputHidden
    Protected WithEvents hdnLinkBmcSlno As HtmlInputHidden
    Protected WithEvents hdnLinkBmcCnt As HtmlInputHidden
    Protected WithEvents lblClinicalInfo As HtmlGenericControl
    Protected WithEvents lblTechInstn As HtmlGenericControl
    Protected WithEvents divExamDetail As HtmlGenericControl
    Protected WithEvents lblProcedure As HtmlGenericControl
    Protected WithEvents cmbLinkProcedure As DropDownList
    Protected WithEvents divLinkProc As HtmlGenericControl
    Protected WithEvents cmbDataType As HtmlSelect
    Protected WithEvents txtReportNameEdit As HtmlInputText
    Protected WithEvents hdnReportId As HtmlInputHidden
    Protected WithEvents tabResult As HtmlGenericControl
    Protected WithEvents tabContrast As HtmlGenericControl
    Protected WithEvents hidFormCode As HtmlInputHidden
    Protected WithEvents txtRadiolgist As HtmlInputText
    Protected WithEvents hidRadiologist As HtmlInputHidden
    Protected WithEvents txtMachineName As HtmlInputText
    Protected WithEvents hidMachineCode As HtmlInputHidden
    Protected WithEvents ckFormContent As CKEditor.NET.CKEditorControl
    Protected WithEvents txtImpression As CKEditor.NET.CKEditorControl
    Protected WithEvents rptContrastDetails As Repeater
    Protected WithEvents updContrastDetails As UpdatePanel
    Protected WithEvents rptFilimDetails As Repeater
    Protected WithEvents updFilimDetails As UpdatePanel
    Protected WithEvents chkAnaesReq As HtmlInputCheckBox
    Protected WithEvents txtAneasTypes As HtmlInputText
    Protected WithEvents hidAnTypeCode As HtmlInputHidden
    Protected WithEvents txtAnesthesiologist As HtmlInputText
    Protected WithEvents hdnAnesthesiologist As HtmlInputHidden
    Protected WithEvents txtAnaesRemarks As HtmlTextArea
    Protected WithEvents RptMedication As Repeater
    Protected WithEvents chkProvResult As HtmlInputCheckBox
    Protected WithEvents DivProResult As HtmlGenericControl
    Protected WithEvents chkOnCall As HtmlInputCheckBox
    Protected WithEvents txtCount As HtmlInputText
    Protected WithEvents txtRemarks As HtmlTextArea
    Protected WithEvents hidFileName As HtmlInputHidden
    Protected WithEvents hidVirtualPath As HtmlInputHidden
    Protected WithEvents rptAttachmants As Repeater
    Protected WithEvents FupFname As FileUpload
    Protected WithEvents hidfile As HtmlInputHidden
    Protected WithEvents spfile As HtmlGenericControl
    Protected WithEvents btnUpload As Button
    Protected WithEvents UpdatePanel2 As UpdatePanel
    Protected WithEvents chkVerified As HtmlInputCheckBox
    Protected WithEvents DivVerification As HtmlGenericControl
    Protected WithEvents chkPreliminary As HtmlInputCheckBox
    Protected WithEvents DivPreliminary As HtmlGenericControl
    Protected WithEvents btnAssign As HtmlInputButton
    Protected WithEvents hdnMode As HtmlInputHidden
    Protected WithEvents btnSave As HtmlInputButton
    Protected WithEvents btnLoad As HtmlInputButton
    Protected WithEvents btnPrint As HtmlInputButton
    Protected WithEvents btnAttach As HtmlInputButton
    Protected WithEvents btnClear As HtmlInputButton
    Protected WithEvents Upd1 As UpdatePanel
    Protected WithEvents divRadiologist As HtmlGenericControl
    Protected WithEvents form1 As HtmlForm

    ' The attachment types, as the page script reads them: extensions separated by commas.
    Protected sAllowedTypes As String = "jpg,jpeg,png,gif,bmp"

    Private Shared Function OpenConnection() As NpgsqlConnection
        Dim conn As New NpgsqlConnection(Configuration.ConfigurationManager.ConnectionStrings("Radiology").ConnectionString)
        conn.Open()
        Return conn
    End Function

    ' A command whose values are passed as @p0, @p1, ... in the order given.
    Private Shared Function Command(conn As NpgsqlConnection, sql As String, values() As Object) As NpgsqlCommand
        Dim cmd As New NpgsqlCommand(sql, conn)
        For i As Integer = 0 To values.Length - 1
            cmd.Parameters.AddWithValue("p" & i, values(i))
        Next
        Return cmd
    End Function

    Private Shared Function Query(sql As String, ParamArray values() As Object) As DataTable
        Using conn As NpgsqlConnection = OpenConnection(), cmd As NpgsqlCommand = Command(conn, sql, values)
            Dim table As New DataTable()
            Using reader As NpgsqlDataReader = cmd.ExecuteReader()
                table.Load(reader)
            End Using
            Return table
        End Using
    End Function

    Private Shared Function Execute(conn As NpgsqlConnection, sql As String, ParamArray values() As Object) As Object
        Using cmd As NpgsqlCommand = Command(conn, sql, values)
            Return cmd.ExecuteScalar()
        End Using
    End Function

    Protected Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' A file does not travel in an asynchronous postback.
        ScriptManager1.RegisterPostBackControl(btnUpload)
        ' Only the first request reads the database. Postbacks rely on view state and the posted
        ' controls, and reloading here would overwrite what the user has typed.
        If Not IsPostBack Then
            LoadOrder()
            LoadResult()
        End If
    End Sub

    ' Fills the header, the exam box and the hidden keys from the order line.
    Private Sub LoadOrder()
        ' The two keys are copied into hidden fields because every later handler reads them from
        ' there. Any CLng or CInt on a missing or non-numeric key throws.
        HidBmcSlno.Value = Request.QueryString("BmcSlno")
        HidBmcCnt.Value = Request.QueryString("bmcCnt")
        ' PostgreSQL's age() is measured from the date of birth to the bill date, not to today. A
        ' patient born 1 year, 2 months and 3 days before billing shows as 1Y 2M 3D.
        Dim order As DataTable = Query(
            "SELECT p.pt_no, p.pt_salutation, p.pt_name, p.pt_sex, b.bm_billno, b.bm_billdate, b.bm_ipno," &
            " b.bm_bedno, b.bm_refdocode, b.bm_mlc, COALESCE(d.do_name, '') AS do_name, l.bmc_orderno," &
            " l.bmc_clinicalinfo, l.bmc_techinstn, l.pd_code, pr.pdc_desc," &
            " date_part('year', age(b.bm_billdate, p.pt_dob))::int AS age_y," &
            " date_part('month', age(b.bm_billdate, p.pt_dob))::int AS age_m," &
            " date_part('day', age(b.bm_billdate, p.pt_dob))::int AS age_d" &
            " FROM bill_line l JOIN bill b ON b.bm_slno = l.bmc_slno JOIN patient p ON p.pt_no = b.pt_no" &
            " JOIN procedure pr ON pr.pd_code = l.pd_code LEFT JOIN doctor d ON d.do_code = b.bm_refdocode" &
            " WHERE l.bmc_slno = @p0 AND l.bmc_cnt = @p1",
            CLng(HidBmcSlno.Value), CInt(HidBmcCnt.Value))
        ' An unknown order line leaves the header blank and the link list empty, but Page_Load
        ' still calls LoadResult for the same keys.
        If order.Rows.Count = 0 Then Return
        Dim row As DataRow = order.Rows(0)
        ' The bill date is formatted once and used twice: it is shown in DivBillDate and kept in
        ' HidBillDate.
        Dim billDate As String = CDate(row("bm_billdate")).ToString("dd/MM/yyyy")
        DivPtNo.InnerText = row("pt_no")
        DivPtName.InnerText = Trim(row("pt_salutation") & " " & row("pt_name"))
        ' The medico-legal marker shows only when bm_mlc is exactly "Y". Any other value hides it.
        SpnMlcIndication.Visible = row("bm_mlc") = "Y"
        DivGenderAge.InnerText = String.Format("{0} / {1}Y {2}M {3}D", row("pt_sex"), row("age_y"), row("age_m"), row("age_d"))
        DivDoctor.InnerText = row("do_name")
        DivIPNo.InnerText = row("bm_ipno")
        divRoomNo.InnerText = row("bm_bedno")
        DivOrder.InnerText = row("bmc_orderno")
        DivBillNo.InnerText = row("bm_billno")
        DivBillDate.InnerText = billDate
        ' Today's date is only a default. LoadResult replaces it with the stored rr_date when the
        ' line already has a result.
        DivReportDate.InnerText = Date.Today.ToString("dd/MM/yyyy")
        lblClinicalInfo.InnerText = row("bmc_clinicalinfo")
        lblTechInstn.InnerText = row("bmc_techinstn")
        lblProcedure.InnerText = row("pdc_desc")
        HidPD_CODE.Value = row("pd_code")
        hidOrderNo.Value = row("bmc_orderno")
        hidSex.Value = row("pt_sex")
        hidYearAge.Value = row("age_y")
        hidMothAge.Value = row("age_m")
        hidDayAge.Value = row("age_d")
        RefDoctor.Value = row("bm_refdocode")
        hidSalutation.Value = row("pt_salutation")
        ' ScanNo is passed through from the query string as it stands. It is not read from the
        ' database.
        hidScanNo.Value = Request.QueryString("ScanNo")
        HidBillDate.Value = billDate
        hidIpno.Value = row("bm_ipno")
        ' The other radiology order lines of the bill.
        cmbLinkProcedure.Items.Add(New ListItem("", ""))
        ' The list holds only procedures of type 'R' on the same bill, leaving out the current
        ' line. Each item's value is the line's bmc_cnt as text.
        For Each line As DataRow In Query("SELECT l.bmc_cnt::text, p.pdc_desc FROM bill_line l JOIN procedure p ON p.pd_code = l.pd_code" &
                                          " WHERE l.bmc_slno = @p0 AND l.bmc_cnt <> @p1 AND p.pd_type = 'R' ORDER BY l.bmc_cnt",
                                          CLng(HidBmcSlno.Value), CInt(HidBmcCnt.Value)).Rows
            cmbLinkProcedure.Items.Add(New ListItem(line("pdc_desc"), line("bmc_cnt")))
        Next
    End Sub

    Protected Sub cmbLinkProcedure_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbLinkProcedure.SelectedIndexChanged
        ' A linked line always belongs to the current bill, so the link's serial is just
        ' HidBmcSlno. A blank choice clears both fields, and btnSave then skips the linked save
        ' because it tests hdnLinkBmcCnt only.
        hdnLinkBmcSlno.Value = If(cmbLinkProcedure.SelectedValue = "", "", HidBmcSlno.Value)
        hdnLinkBmcCnt.Value = cmbLinkProcedure.SelectedValue
    End Sub

    ' Shows the order line's saved result, if it has one, with its rows and attachments, and
    ' binds the four lists.
    Private Sub LoadResult()
        ' All four lists are rebuilt empty on every call. After a save, any old Saved/Removed
        ' flags are dropped and the rows are read fresh from the database.
        ViewState("Contrast") = NewList("Contrast", "pdc_desc", "rcc_contrastpdcode", "RCC_REACTION", "RCC_SLNO", "Saved", "Removed")
        ViewState("Filim") = NewList("Filim", "FLC_DESC", "FL_CODE", "FLN_USED", "FLN_WASTED", "FLN_SLNO", "Saved", "Removed")
        ViewState("Medication") = NewList("Medication", "ItemName", "ItemCode", "ItemRemarks", "ITChecked", "RMN_SLNO", "Saved", "Removed")
        ViewState("Attachments") = NewList("Attachments", "File", "VirtualPath", "Saved", "Removed")
        Dim result As DataTable = Query(
            "SELECT r.*, COALESCE(t.rt_name, '') AS rt_name, COALESCE(rd.do_name, '') AS radiologist, COALESCE(m.mc_name, '') AS machine," &
            " COALESCE(a.an_desc, '') AS antype, COALESCE(ad.do_name, '') AS anaesthesiologist" &
            " FROM radiology_result r LEFT JOIN report_template t ON t.rt_id = r.rt_id LEFT JOIN doctor rd ON rd.do_code = r.rr_radiologist" &
            " LEFT JOIN machine m ON m.mc_code = r.rr_machine LEFT JOIN anaesthesia_type a ON a.an_code = r.rr_antype" &
            " LEFT JOIN doctor ad ON ad.do_code = r.rr_anaesthesiologist" &
            " WHERE r.bmc_slno = @p0 AND r.bmc_cnt = @p1", CLng(HidBmcSlno.Value), CInt(HidBmcCnt.Value))
        ' When there is no stored result, ResultId stays unset. Page_PreRender then keeps Preview
        ' disabled and the verification boxes hidden.
        If result.Rows.Count > 0 Then
            Dim row As DataRow = result.Rows(0)
            ' The id keys the child-row queries below. In view state it serves only as the
            ' "already saved" marker, because saving finds the row by bmc_slno and bmc_cnt.
            Dim id As Integer = row("rr_id")
            ViewState("ResultId") = id
            DivReportDate.InnerText = CDate(row("rr_date")).ToString("dd/MM/yyyy")
            txtReportNameEdit.Value = row("rt_name")
            hdnReportId.Value = row("rt_id")
            ckFormContent.Text = row("rr_text")
            txtImpression.Text = row("rr_impression")
            txtRadiolgist.Value = row("radiologist")
            hidRadiologist.Value = row("rr_radiologist")
            txtMachineName.Value = row("machine")
            hidMachineCode.Value = row("rr_machine")
            chkProvResult.Checked = row("rr_provisional") = "Y"
            chkOnCall.Checked = row("rr_oncall") = "Y"
            txtCount.Value = row("rr_count")
            txtRemarks.Value = row("rr_remarks")
            chkAnaesReq.Checked = row("rr_anaesthesia") = "Y"
            txtAneasTypes.Value = row("antype")
            hidAnTypeCode.Value = row("rr_antype")
            txtAnesthesiologist.Value = row("anaesthesiologist")
            hdnAnesthesiologist.Value = row("rr_anaesthesiologist")
            txtAnaesRemarks.Value = row("rr_anaesremarks")
            hdnAssignedDocode.Value = row("rr_assigned")
            chkVerified.Checked = row("rr_verified") = "Y"
            chkPreliminary.Checked = row("rr_preliminary") = "Y"
            ' The quoted aliases give the query columns exactly the names NewList created. The
            ' serial is cast to text to fit the string column that SaveList later deletes by.
            ' Every fetched row arrives marked Saved = Y and Removed = N.
            CType(ViewState("Contrast"), DataTable).Merge(Query(
                "SELECT p.pdc_desc, c.rcc_contrastpdcode, c.rcc_reaction AS ""RCC_REACTION"", c.rcc_slno::text AS ""RCC_SLNO"", 'Y' AS ""Saved"", 'N' AS ""Removed""" &
                " FROM result_contrast c JOIN procedure p ON p.pd_code = c.rcc_contrastpdcode WHERE c.rr_id = @p0 ORDER BY c.rcc_slno", id))
            CType(ViewState("Filim"), DataTable).Merge(Query(
                "SELECT f.flc_desc AS ""FLC_DESC"", r.fl_code AS ""FL_CODE"", r.fln_used AS ""FLN_USED"", r.fln_wasted AS ""FLN_WASTED""," &
                " r.fln_slno::text AS ""FLN_SLNO"", 'Y' AS ""Saved"", 'N' AS ""Removed"" FROM result_film r JOIN film f ON f.fl_code = r.fl_code WHERE r.rr_id = @p0 ORDER BY r.fln_slno", id))
            CType(ViewState("Medication"), DataTable).Merge(Query(
                "SELECT m.item_name AS ""ItemName"", r.item_code AS ""ItemCode"", r.item_remarks AS ""ItemRemarks"", r.it_checked AS ""ITChecked""," &
                " r.rmn_slno::text AS ""RMN_SLNO"", 'Y' AS ""Saved"", 'N' AS ""Removed"" FROM result_medication r" &
                " JOIN medicine m ON m.item_code = r.item_code WHERE r.rr_id = @p0 ORDER BY r.rmn_slno", id))
            ' Attachment rows carry no serial column, which is why SaveList is given no delete
            ' statement for them.
            CType(ViewState("Attachments"), DataTable).Merge(Query(
                "SELECT ra_file AS ""File"", ra_path AS ""VirtualPath"", 'Y' AS ""Saved"", 'N' AS ""Removed"" FROM result_attachment WHERE rr_id = @p0", id))
        End If
        ' Binding happens even without a saved result, so each repeater still renders its rows and
        ' its entry row.
        BindList(rptContrastDetails, "Contrast")
        BindList(rptFilimDetails, "Filim")
        BindList(RptMedication, "Medication")
        BindList(rptAttachmants, "Attachments")
    End Sub

    ' Refuses a result without its template, radiologist, machine or report text; else stores
    ' it, with its rows and attachments, for the order line and for the linked one, and shows
    ' it again as saved.
    Protected Sub btnSave_ServerClick(sender As Object, e As EventArgs) Handles btnSave.ServerClick
        ' The checks run in a fixed order and only the first failure is reported. With neither
        ' template nor radiologist chosen, the user sees just the template message. Each check
        ' tests the hidden code that a pick from a lookup fills, so a name typed without picking
        ' counts as missing.
        Dim missing As String = If(hdnReportId.Value = "", "Choose the report name from the list.",
                                If(hidRadiologist.Value = "", "Choose the radiologist from the list.",
                                If(hidMachineCode.Value = "", "Choose the machine from the list.",
                                If(ckFormContent.Text.Trim() = "", "Enter the report.", Nothing))))
        If missing IsNot Nothing Then
            Alert(missing)
            Return
        End If
        ' Every statement of the save shares one connection and one transaction. An exception
        ' before Commit disposes the transaction uncommitted, and the database rolls it back.
        Using conn As NpgsqlConnection = OpenConnection(), transaction As NpgsqlTransaction = conn.BeginTransaction()
            ' The hidden string values are converted implicitly to the Long and Integer parameters
            ' that SaveResult expects.
            Dim id As Integer = SaveResult(conn, HidBmcSlno.Value, HidBmcCnt.Value)
            ' The linked line receives the same header fields as the main line. The contrast,
            ' film, medication and attachment rows below are stored only under the main line's id.
            If hdnLinkBmcCnt.Value <> "" Then SaveResult(conn, hdnLinkBmcSlno.Value, hdnLinkBmcCnt.Value)
            ' Each call names the list, the delete statement with the list's key column, and the
            ' insert statement. The listed columns supply @p1 onward, in order, after the id in
            ' @p0.
            SaveList(conn, "Contrast", id, "DELETE FROM result_contrast WHERE rr_id = @p0 AND rcc_slno = CAST(@p1 AS int)", "RCC_SLNO",
                     "INSERT INTO result_contrast VALUES (@p0, @p1, @p2)", "rcc_contrastpdcode", "RCC_REACTION")
            SaveList(conn, "Filim", id, "DELETE FROM result_film WHERE rr_id = @p0 AND fln_slno = CAST(@p1 AS int)", "FLN_SLNO",
                     "INSERT INTO result_film VALUES (@p0, @p1, @p2, @p3)", "FL_CODE", "FLN_USED", "FLN_WASTED")
            SaveList(conn, "Medication", id, "DELETE FROM result_medication WHERE rr_id = @p0 AND rmn_slno = CAST(@p1 AS int)", "RMN_SLNO",
                     "INSERT INTO result_medication (rr_id, item_code, item_remarks, it_checked) VALUES (@p0, @p1, @p2, @p3)", "ItemCode", "ItemRemarks", "ITChecked")
            ' Attachments have no delete statement and no key column, so only their new rows are
            ' written.
            SaveList(conn, "Attachments", id, "", "", "INSERT INTO result_attachment VALUES (@p0, @p1, @p2)", "File", "VirtualPath")
            transaction.Commit()
        End Using
        ' Reloading is required after the commit. It re-reads the rows just inserted as Saved = Y;
        ' without it, a second save would insert them again.
        LoadResult()
    End Sub

    Private Shared ReadOnly ResultColumns As String() = {
        "bmc_slno", "bmc_cnt", "rt_id", "rr_text", "rr_impression", "rr_radiologist", "rr_machine", "rr_provisional", "rr_oncall",
        "rr_count", "rr_remarks", "rr_anaesthesia", "rr_antype", "rr_anaesthesiologist", "rr_anaesremarks", "rr_assigned",
        "rr_verified", "rr_preliminary", "rr_usercode"}

    ' Inserts or updates the result of one order line and returns its id.
    Private Function SaveResult(conn As NpgsqlConnection, bmcSlno As Long, bmcCnt As Integer) As Integer
        ' When anaesthesia is not ticked, the anaesthesia type, anaesthesiologist and remarks are
        ' stored as "", whatever the disabled fields still hold.
        Dim anaesthesia As Boolean = chkAnaesReq.Checked
        ' There are nineteen values, one per entry of ResultColumns. The user code falls back to
        ' "" when the session has none.
        Dim values As Object() = {
            bmcSlno, bmcCnt, CInt(hdnReportId.Value), ckFormContent.Text, txtImpression.Text, hidRadiologist.Value, hidMachineCode.Value,
            YesNo(chkProvResult.Checked), YesNo(chkOnCall.Checked), txtCount.Value, txtRemarks.Value, YesNo(anaesthesia),
            If(anaesthesia, hidAnTypeCode.Value, ""), If(anaesthesia, hdnAnesthesiologist.Value, ""), If(anaesthesia, txtAnaesRemarks.Value, ""),
            hdnAssignedDocode.Value, YesNo(chkVerified.Checked), YesNo(chkPreliminary.Checked), Session("usercode") & ""}
        ' The statement reads "INSERT ... (bmc_slno, ..., rr_usercode, rr_date) VALUES (@p0, ...,
        ' @p18, now()) ON CONFLICT (bmc_slno, bmc_cnt) DO UPDATE SET rt_id = EXCLUDED.rt_id, ...,
        ' rr_date = now() RETURNING rr_id". Both the insert and the update return the row's id.
        Return Execute(conn,
            "INSERT INTO radiology_result (" & String.Join(", ", ResultColumns) & ", rr_date) VALUES (" &
            String.Join(", ", ResultColumns.Select(Function(c, i) "@p" & i)) & ", now()) ON CONFLICT (bmc_slno, bmc_cnt) DO UPDATE SET " &
            String.Join(", ", ResultColumns.Skip(2).Select(Function(c) c & " = EXCLUDED." & c)) & ", rr_date = now() RETURNING rr_id", values)
    End Function

    Private Shared Function YesNo(value As Boolean) As String
        ' All flags are stored as "Y" or "N", and LoadResult reads each one back by comparing it
        ' with "Y".
        Return If(value, "Y", "N")
    End Function

    ' Deletes the list's saved rows that were removed, then inserts its new rows.
    Private Sub SaveList(conn As NpgsqlConnection, key As String, id As Integer, deleteSql As String, keyColumn As String, insertSql As String, ParamArray columns() As String)
        ' ViewState returns the table stored there, so the flags set by ListCommand are the ones
        ' read here.
        Dim table As DataTable = ViewState(key)
        ' Deletes run before inserts. A removed saved contrast row whose RCC_SLNO is "3" runs the
        ' delete with @p0 = id and @p1 = '3', which the SQL casts to int.
        For Each row As DataRow In table.Select("Saved = 'Y' AND Removed = 'Y'")
            Execute(conn, deleteSql, id, row(keyColumn))
        Next
        ' New rows are those not yet stored. Unsaved rows the user deleted were already taken out
        ' of the table, and the Removed test is an extra guard.
        For Each row As DataRow In table.Select("Saved <> 'Y' AND Removed <> 'Y'")
            ' The id is boxed so the array concatenates with the column values. A film row becomes
            ' {id, FL_CODE, FLN_USED, FLN_WASTED}, bound to @p0 through @p3.
            Execute(conn, insertSql, {CObj(id)}.Concat(columns.Select(Function(c) row(c))).ToArray())
        Next
    End Sub

    ' The lists behind the lookup boxes, by the Type the page script sends: the code and name of each
    ' entry whose name holds the typed text (@p0); templates are those of the procedure (@p1).
    Private Shared ReadOnly LookupSql As New Dictionary(Of String, String) From {
        {"FormName", "SELECT rt_id::text, rt_name FROM report_template WHERE pd_code = @p1 AND rt_name ILIKE @p0 ORDER BY rt_name"},
        {"Radiologist", "SELECT do_code, do_name FROM doctor WHERE do_type = 'R' AND do_name ILIKE @p0 ORDER BY do_name"},
        {"Anaesthesiologist", "SELECT do_code, do_name FROM doctor WHERE do_type = 'A' AND do_name ILIKE @p0 ORDER BY do_name"},
        {"Machine", "SELECT mc_code, mc_name FROM machine WHERE mc_name ILIKE @p0 ORDER BY mc_name"},
        {"Contrast", "SELECT pd_code, pdc_desc FROM procedure WHERE pd_type = 'C' AND pdc_desc ILIKE @p0 ORDER BY pdc_desc"},
        {"Film", "SELECT fl_code, flc_desc FROM film WHERE flc_desc ILIKE @p0 ORDER BY flc_desc"},
        {"Medicine", "SELECT item_code, item_name FROM medicine WHERE item_name ILIKE @p0 ORDER BY item_name"},
        {"AnaesthesiaType", "SELECT an_code, an_desc FROM anaesthesia_type WHERE an_desc ILIKE @p0 ORDER BY an_desc"}}

    ''' <summary>
    ''' The page's script calls this page method directly. "Type" picks the statement, and a Type
    ''' not in LookupSql throws.
    ''' </summary>
    <Services.WebMethod()>
    Public Shared Function GetLookup(paramData As Dictionary(Of String, Object)) As List(Of String())
        Dim procedure As Object = Nothing
        ' A missing "procedure" entry leaves @p1 as "". Only the FormName statement reads @p1.
        paramData.TryGetValue("procedure", procedure)
        Dim items As New List(Of String())
        ' The typed text is wrapped in % so ILIKE matches it anywhere in the name, ignoring case:
        ' "abd" becomes "%abd%".
        For Each row As DataRow In Query(LookupSql(paramData("Type")), "%" & paramData("Text") & "%", procedure & "").Rows
            ' Each entry goes back as a pair of code and name, taken from the first two columns of
            ' every statement.
            items.Add({row(0), row(1)})
        Next
        Return items
    End Function

    ' The chosen template's text goes into the report editor.
    Protected Sub btnLoad_ServerClick(sender As Object, e As EventArgs) Handles btnLoad.ServerClick
        ' The template's text replaces whatever is in the editor. An id with no template leaves
        ' the editor as it was.
        Dim template As DataTable = Query("SELECT rt_text FROM report_template WHERE rt_id = @p0", CInt(hdnReportId.Value))
        If template.Rows.Count > 0 Then ckFormContent.Text = template.Rows(0)("rt_text")
    End Sub

    ' The lists bound to the repeaters, kept in view state across postbacks. Each row carries
    ' Saved (stored already) and Removed (deleted on screen, to be deleted by the next save).
    Private Shared Function NewList(name As String, ParamArray columns() As String) As DataTable
        ' Every column is a string defaulting to "". A row whose columns are never set, such as
        ' Removed on an uploaded attachment, reads "" rather than DBNull.
        Dim table As New DataTable(name)
        For Each column As String In columns
            table.Columns.Add(column, GetType(String)).DefaultValue = ""
        Next
        Return table
    End Function

    ' The rows shown: those not removed. A command's row number counts these rows only.
    Private Shared Function ShownRows(table As DataTable) As DataView
        ' CommandArgument is taken as a 1-based position in this view. With saved row A removed
        ' and rows B and C shown, argument 2 selects C.
        Return New DataView(table, "Removed <> 'Y'", "", DataViewRowState.CurrentRows)
    End Function

    Private Sub BindList(repeater As Repeater, key As String)
        ' The rows hidden as removed stay in the table, and in view state, until the next save
        ' deletes them.
        repeater.DataSource = ShownRows(ViewState(key))
        repeater.DataBind()
    End Sub

    ' Each list's entry row fields (the item's name, its code, then the rest) and the
    ' columns they fill.
    Protected Sub rptContrastDetails_ItemCommand(source As Object, e As RepeaterCommandEventArgs) Handles rptContrastDetails.ItemCommand
        ' The fields and columns arrays pair up by position. fields(1) is the code field that
        ' AddRow requires to be filled.
        ListCommand(rptContrastDetails, "Contrast", e, {"txtContrastAgent", "hidContrastAgent", "CmbReaction"},
                    {"pdc_desc", "rcc_contrastpdcode", "RCC_REACTION"}, "Choose the contrast agent from the list.")
    End Sub

    ' Mono's HtmlSelect empties its items when it is data-bound, even with no data source, so the
    ' entry row's No/Yes reactions are taken before the row is bound and put back after.
    Private reactions As ListItem()

    Protected Sub rptContrastDetails_ItemCreated(sender As Object, e As RepeaterItemEventArgs) Handles rptContrastDetails.ItemCreated
        If e.Item.ItemType = ListItemType.Footer Then reactions = CType(e.Item.FindControl("CmbReaction"), HtmlSelect).Items.Cast(Of ListItem)().ToArray()
    End Sub

    Protected Sub rptContrastDetails_ItemDataBound(sender As Object, e As RepeaterItemEventArgs) Handles rptContrastDetails.ItemDataBound
        ' The ListItem objects captured when the entry row was created are put back as they are.
        If e.Item.ItemType = ListItemType.Footer Then CType(e.Item.FindControl("CmbReaction"), HtmlSelect).Items.AddRange(reactions)
    End Sub

    Protected Sub rptFilimDetails_ItemCommand(source As Object, e As RepeaterCommandEventArgs) Handles rptFilimDetails.ItemCommand
        ListCommand(rptFilimDetails, "Filim", e, {"txtFilim", "hidFilimCode", "txtnoFilmUsed", "txtnoFilmWasted"},
                    {"FLC_DESC", "FL_CODE", "FLN_USED", "FLN_WASTED"}, "Choose the film from the list.")
    End Sub

    Protected Sub RptMedication_ItemCommand(source As Object, e As RepeaterCommandEventArgs) Handles RptMedication.ItemCommand
        ListCommand(RptMedication, "Medication", e, {"txtMedicineName", "hidMedicineCode", "txtMedremarks", "chkMedGiven"},
                    {"ItemName", "ItemCode", "ItemRemarks", "ITChecked"}, "Choose the medicine from the list.")
    End Sub

    ' AddRow appends the entry row's item as a new row; EditItem puts a row back into the entry row
    ' and takes it off the list, as DeleteItem does: a new row goes, a saved one stays with
    ' Removed = "Y" for the next save to delete. ClearItem empties the entry row. The list is
    ' bound again after each, which also empties the entry row.
    Private Sub ListCommand(repeater As Repeater, key As String, e As RepeaterCommandEventArgs, fields As String(), columns As String(), missing As String)
        ' Edits to this table persist because view state holds the table itself and saves it at
        ' the end of the request.
        Dim table As DataTable = ViewState(key)
        Dim edited As Object() = Nothing
        Select Case e.CommandName
            Case "AddRow"
                ' Only the code field is checked. A name typed without picking it from the lookup
                ' is refused with the list's message.
                If FieldValue(e.Item.FindControl(fields(1))) = "" Then
                    Alert(missing)
                    Return
                End If
                Dim row As DataRow = table.NewRow()
                For i As Integer = 0 To fields.Length - 1
                    ' FieldValue turns a checkbox into "Y" or "N", so a ticked chkMedGiven fills
                    ' ITChecked with "Y".
                    row(columns(i)) = FieldValue(e.Item.FindControl(fields(i)))
                Next
                row("Saved") = "N"
                row("Removed") = "N"
                table.Rows.Add(row)
            Case "EditItem", "DeleteItem"
                ' The row is found by its position among the shown rows, the same view the
                ' repeater was bound to.
                Dim row As DataRow = ShownRows(table)(CInt(e.CommandArgument) - 1).Row
                ' The values are taken before the row is flagged or removed, because they are
                ' needed to refill the entry row afterwards.
                If e.CommandName = "EditItem" Then edited = columns.Select(Function(c) row(c)).ToArray()
                ' A saved row must stay in the table, flagged, so SaveList can delete it by its
                ' serial. An unsaved row has nothing stored, so it is simply dropped.
                If row("Saved") = "Y" Then
                    row("Removed") = "Y"
                Else
                    table.Rows.Remove(row)
                End If
        End Select
        BindList(repeater, key)
        If edited IsNot Nothing Then
            ' The entry row is the last control the repeater created during the bind above.
            Dim footer As Control = repeater.Controls(repeater.Controls.Count - 1)
            For i As Integer = 0 To fields.Length - 1
                ' An edited row returns as a new unsaved row when AddRow runs again. For a saved
                ' row, the next save therefore deletes the old row and inserts the edited one.
                SetFieldValue(footer.FindControl(fields(i)), edited(i))
            Next
        End If
    End Sub

    ' The chosen file is stored in a folder of the order line under ~/Uploads and listed; a
    ' type not in sAllowedTypes is refused.
    Protected Sub btnUpload_Click(sender As Object, e As EventArgs) Handles btnUpload.Click
        ' GetFileName strips any client-side folder path from the name the browser sent.
        Dim name As String = IO.Path.GetFileName(FupFname.FileName)
        ' The extension is compared in lower case without its dot, so "Scan.JPG" passes and
        ' "report.pdf" is refused. An upload with no file is refused as well.
        If Not FupFname.HasFile OrElse Not sAllowedTypes.Split(","c).Contains(IO.Path.GetExtension(name).TrimStart("."c).ToLowerInvariant()) Then
            spfile.InnerText = "Only " & sAllowedTypes & " files can be attached."
            Return
        End If
        Dim folder As String = "~/Uploads/" & CLng(HidBmcSlno.Value) & "_" & CInt(HidBmcCnt.Value) & "/"
        ' Stored under a name of its own, so that a later file of the same name leaves it be.
        Dim stored As String = folder & Guid.NewGuid().ToString("N") & IO.Path.GetExtension(name)
        ' CreateDirectory does nothing when the folder already exists, so later uploads reuse it.
        IO.Directory.CreateDirectory(Server.MapPath(folder))
        FupFname.SaveAs(Server.MapPath(stored))
        Dim table As DataTable = ViewState("Attachments")
        Dim row As DataRow = table.NewRow()
        ' The user's file name is kept for display, and VirtualPath holds the URL of the stored
        ' copy.
        row("File") = name
        row("VirtualPath") = ResolveUrl(stored)
        ' Removed keeps its default "", which both ShownRows and SaveList's insert filter treat as
        ' not removed.
        row("Saved") = "N"
        ' The file is on disk now, but its row reaches result_attachment only with the next save.
        table.Rows.Add(row)
        spfile.InnerText = ""
        BindList(rptAttachmants, "Attachments")
    End Sub

    Private Shared Function FieldValue(field As Control) As String
        ' Any other field is read through late binding, so it must be a control with a Value
        ' property, such as an input, a hidden field or a select.
        If TypeOf field Is HtmlInputCheckBox Then Return If(CType(field, HtmlInputCheckBox).Checked, "Y", "N")
        Return CObj(field).Value
    End Function

    Private Shared Sub SetFieldValue(field As Control, value As String)
        If TypeOf field Is HtmlInputCheckBox Then
            CType(field, HtmlInputCheckBox).Checked = value = "Y"
        Else
            ' This mirrors FieldValue: a checkbox takes "Y" as ticked, and every other control
            ' gets the value through Value.
            CObj(field).Value = value
        End If
    End Sub

    Private Sub Alert(message As String)
        ' Registering against Upd1 makes the alert run after asynchronous postbacks too.
        ' JavaScriptStringEncode with True quotes and escapes the message for the script.
        ScriptManager.RegisterStartupScript(Upd1, GetType(Page), "alert", "alert(" & HttpUtility.JavaScriptStringEncode(message, True) & ");", True)
    End Sub

    ' The anaesthesia fields are open while anaesthesia is required; the page class builds them
    ' disabled on every request.
    Protected Sub Page_PreRender(sender As Object, e As EventArgs) Handles Me.PreRender
        ' PreRender runs after the event handlers, so the fields follow the checkbox as it stands
        ' after this postback.
        txtAneasTypes.Disabled = Not chkAnaesReq.Checked
        txtAnesthesiologist.Disabled = Not chkAnaesReq.Checked
        txtAnaesRemarks.Disabled = Not chkAnaesReq.Checked
        ' Once the result is saved, Preview is enabled and the verification boxes show.
        Dim saved As Boolean = ViewState("ResultId") IsNot Nothing
        btnPrint.Disabled = Not saved
        DivVerification.Visible = saved
        DivPreliminary.Visible = saved
    End Sub
End Class
