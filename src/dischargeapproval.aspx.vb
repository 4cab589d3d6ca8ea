Imports Cylaza.Mediware.CAS.Domain
Imports Cylaza.Mediware.CAS.Core
Imports System.Web.Services
Imports System.Data
Imports System.Reflection
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls
Imports System.Globalization
Imports System.Web.UI.Page

Partial Class EMR_DischargeApproval
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Shared helper used throughout the page to register client scripts (RunScript) and to write
    ''' exceptions to the log file (AddToLogFile).
    ''' </summary>
    Dim _genfun As New GenFunction
    ''' <summary>
    ''' Set to True by LoadDischargeDetails when the admission record already carries a discharge
    ''' date, and read by EnableControls so the date box is not re-enabled. Each request gets a new
    ''' page instance, so it starts as False on every request until LoadDischargeDetails runs.
    ''' </summary>
    Private _DisStatus As Boolean = False

#Region "Page Load"
    ''' <summary>
    ''' On the first request only, this pre-fills the approver from the DoCode query value, then
    ''' loads rights, summary fields, department list and doctor list in that order. The order
    ''' matters: LoadDischargeDetails reads the hidden rights fields that LoadSpecificRights fills,
    ''' and the department repeater's ItemDataBound reads hdnDpCode, which is set just above.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            If Not IsPostBack Then
                Dim objDsry As New DischargeSummaryBLL
                ' Len of a missing query value is 0, so when no DoCode is passed the approver
                ' fields stay as rendered.
                If Len(Request("DoCode")) > 0 Then
                    Dim tbldoctinfo As New DataTable
                    Dim objdoctor As New DoctorBLL
                    tbldoctinfo = objdoctor.GetDoctorInfo(Request("DoCode"))
                    If tbldoctinfo.Rows.Count > 0 Then
                        ' Appending "" turns a DBNull name into an empty string instead of
                        ' throwing on assignment.
                        txtApprovedby.Value = tbldoctinfo.Rows(0).Item("Doc_Name") & ""
                        hidtxtApprovedby.Value = Request("DoCode")
                        ' The doctor's department code is kept here so that
                        ' rptDepartment_ItemDataBound can pre-check that department when
                        ' AllDrSel=Y.
                        hdnDpCode.Value = tbldoctinfo.Rows(0).Item("Dp_Code") & ""
                    End If
                End If
                ' Rights must be loaded before LoadDischargeDetails, which uses hidSpecificrights
                ' to decide whether Cancel is enabled and hidDSDateEditRight to decide whether the
                ' date box is editable.
                LoadSpecificRights()
                LoadDischargeDetails()
                LoadDepartmentDetails()
                LoadDoctorDetails()
                _genfun.RunScript(Me, "Tabledoctheadstyle();")
                _genfun.RunScript(Me, "Tabledeptheadstyle();")
                _genfun.RunScript(Me, "showdepartmentlist();")
                If Not IsPostBack Then
                    ' Passes the TrSlno, IpNo and DoCode query values to the summary layer once,
                    ' after the lists have been bound.
                    objDsry.UpdateTrslno(Request("TrSlno"), Request("IpNo"), Request("DoCode"))
                End If
                Dim objBl As New IPDischargeBLL
                Dim table As New DataTable
                ' With an empty last argument, this returns the user who currently holds the
                ' summary open (USER_OPEN) and their UserName. btnDSUser calls the same method
                ' with "C" instead.
                table = objBl.CheckDSOpenUser(Request("Pt_No"), Request("IPNO"), Request("CvSlno"), "")
                If table.Rows.Count > 0 Then
                    ' If no row comes back, or the holder is the session user, the page stays
                    ' editable. Only a different user code triggers the warning and the lock.
                    If table.Rows(0).Item("USER_OPEN") <> Web.HttpContext.Current.Session("UserCode") Then
                        _genfun.RunScript(Me, "ShowError('Warning','This Discharge Summary is already opened by " & table.Rows(0).Item("UserName") & " Cannot change until that user closed.');", True)
                        ' The lock is applied only in the browser: every input, select and
                        ' textarea, plus btnPrev and btnSave, is disabled once the document is
                        ' ready, because the second argument asks for the ready wrapper.
                        _genfun.RunScript(Me, "$('input, select,  textarea,#btnPrev,#btnSave').attr('disabled','disabled');", True)
                    End If
                End If

            End If
            ' This sits outside the IsPostBack block, so chkMlcRta is cleared on every request,
            ' postbacks included.
            chkMlcRta.Checked = False
            ' Date picker setup is re-registered on every request, because client script blocks
            ' registered on earlier requests are not emitted again.
            _genfun.RunScript(Me, "DatePickSetting();")

        Catch ex As Exception
            ' Any exception in the loading chain is logged with the method name and raw URL and
            ' then swallowed, so the page still renders with whatever fields were filled before
            ' the failure.
            _genfun.AddToLogFile("Method : " & Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub

    ''' <summary>
    ''' Sends the same patient, IP and visit keys as Page_Load, but with the "C" flag, when
    ''' btnDSUser is clicked.
    ''' </summary>
    Protected Sub btnDSUser_ServerClick(sender As Object, e As EventArgs) Handles btnDSUser.ServerClick
        Dim objBl As New IPDischargeBLL
        objBl.CheckDSOpenUser(Request("Pt_No"), Request("IPNO"), Request("CvSlno"), "C")
    End Sub

#End Region

    ''' <summary>
    ''' Used when no summary row exists and after an approval is recorded. The approver, preparer
    ''' and signer boxes, the employee-master checkbox and the date become read-only on the server.
    ''' </summary>
    Sub DisableControls()
        txtApprovedby.Disabled = True
        txtSignedby.Disabled = True
        txtpreparedby.Disabled = True
        chkEmpMast.Disabled = True
        txtDisDate.Disabled = True
    End Sub

    ''' <summary>
    ''' Reverses DisableControls. The discharge date is left disabled when _DisStatus shows that a
    ''' discharge date is already recorded.
    ''' </summary>
    Sub EnableControls()
        txtApprovedby.Disabled = False
        txtpreparedby.Disabled = False
        txtSignedby.Disabled = False
        chkEmpMast.Disabled = False
        If _DisStatus = False Then txtDisDate.Disabled = False
    End Sub

    ''' <summary>
    ''' Binds rptDoctor with every candidate doctor and marks the ones already saved for this
    ''' summary. For each saved settings row, the list row with the same DO_CODE gets DOCODEEXST and
    ''' Rank filled. Example: a settings row with DO_CODE D5 and RANK 2 sets the D5 list row to
    ''' DOCODEEXST=D5, Rank=2, and unmatched rows keep DBNull in both.
    ''' </summary>
    Sub LoadDoctorDetails()
        Dim objDS As New DischargeSummaryBLL
        Try
            '#Region "Load Doctor List"
            Dim dtdoctList As DataTable
            Dim dtdocSettings As DataTable
            Dim HocCode As String = ""
            ' HoCode is optional in session. Without it, an empty string is passed as the code.
            If Not IsNothing(Session("HoCode")) Then HocCode = Session("HoCode").ToString

            dtdoctList = objDS.GetDoctorDetails(Request("IPNO"), Request("CVSLNO"), Request("TRSLNo"), HocCode)
            ' These columns are added without a type, so they are string columns, and the saved
            ' rank is stored as text.
            dtdoctList.Columns.Add("DOCODEEXST")
            dtdoctList.Columns.Add("Rank")
            dtdocSettings = objDS.GetDoctorSettings(Request("IPNO"), Request("CVSLNO"), Request("TRSLNo"))
            For Each r As DataRow In dtdocSettings.Rows
                For i As Integer = 0 To dtdoctList.Rows.Count - 1
                    ' Every settings row is compared with every list row, so the cost grows with
                    ' the product of the two row counts. A doctor appearing twice in settings ends
                    ' up with the last row's rank.
                    If dtdoctList.Rows(i).Item("DO_CODE") = r.Item("DO_CODE") Then
                        dtdoctList.Rows(i).Item("DOCODEEXST") = r.Item("DO_CODE")
                        dtdoctList.Rows(i).Item("Rank") = r.Item("RANK")
                    End If
                Next
                dtdocSettings.NewRow()
            Next
            rptDoctor.DataSource = dtdoctList
            rptDoctor.DataBind()
            ' Header styling scripts are re-registered after binding so the newly rendered table
            ' is styled.
            _genfun.RunScript(Me, "Tabledoctheadstyle();")
            _genfun.RunScript(Me, "Tabledeptheadstyle();")
            '#End Region
        Catch ex As Exception
            _genfun.AddToLogFile("Method : " & Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub

    ''' <summary>
    ''' Binds rptDepartment with the department list and marks saved entries by matching the list's
    ''' DO_CODE against the settings' MAINDO_CODE, copying that row's RANK. NewCall=Y selects a
    ''' different pair of data calls (GetDepartmentDtls and GetDepartmentStngs) from the usual pair
    ''' (GetDepartmentDetails and GetDepartmentSettings).
    ''' </summary>
    Sub LoadDepartmentDetails()
        Dim objDS As New DischargeSummaryBLL
        Try
            '#Region "Load Dept List"
            Dim dtdeptList As DataTable
            Dim dtdeptSettings As DataTable
            Dim HocCode As String = ""
            If Not IsNothing(Session("HoCode")) Then HocCode = Session("HoCode").ToString
            If Request("NewCall") = "Y" Then
                dtdeptList = objDS.GetDepartmentDtls(Request("IPNO"), Request("CVSLNO"), Request("TRSLNo"), HocCode)
            Else
                dtdeptList = objDS.GetDepartmentDetails(Request("IPNO"), Request("CVSLNO"), Request("TRSLNo"), HocCode)
                dtdeptList.Columns.Add("RANK")
            End If
            dtdeptList.Columns.Add("DOCODEEXST")
            ' RANK is made writable before the matching loop assigns to it. A RANK column coming
            ' back from the query may be read-only.
            dtdeptList.Columns("RANK").ReadOnly = False
            If Request("NewCall") = "Y" Then
                dtdeptSettings = objDS.GetDepartmentStngs(Request("IPNO"), Request("CVSLNO"), Request("TRSLNo"), HocCode)
            Else
                dtdeptSettings = objDS.GetDepartmentSettings(Request("IPNO"), Request("CVSLNO"), Request("TRSLNo"), HocCode)
            End If
            ' If a department's main doctor appears in several settings rows, the last matching
            ' row decides DOCODEEXST and RANK.
            For Each r As DataRow In dtdeptSettings.Rows
                For i As Integer = 0 To dtdeptList.Rows.Count - 1
                    If dtdeptList.Rows(i).Item("DO_CODE") = r.Item("MAINDO_CODE") Then
                        dtdeptList.Rows(i).Item("DOCODEEXST") = r.Item("MAINDO_CODE")
                        dtdeptList.Rows(i).Item("RANK") = r.Item("RANK")
                    End If
                Next
                dtdeptSettings.NewRow()
            Next
            rptDepartment.DataSource = dtdeptList
            rptDepartment.DataBind()
            '#End Region
        Catch ex As Exception
            _genfun.AddToLogFile("Method : " & Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub

    ''' <summary>
    ''' Reads the session user's menu rights for the module in Cmodule and turns two menu ids into
    ''' Y/N flags. DISAPPROVAL controls whether Cancel is allowed when NeedRights=Y. DSDATEAPPREDIT
    ''' controls whether the discharge date stays editable. With no rows, both flags are N. On an
    ''' exception, the fields keep their previous values.
    ''' </summary>
    Private Sub LoadSpecificRights()
        Dim objMenu As New MenuBLL
        Dim tab As New DataTable
        Try
            tab = objMenu.GetUserMenuData(Session("HoCode"), Session("UserCode"), Session("UserName"), Request("Cmodule"), "S", "")
            If tab.Rows.Count > 0 Then
                ' DataTable.Select filters the already fetched rows in memory. Any matching row,
                ' not a particular count, sets the flag.
                Dim rHead() As DataRow = tab.Select("CMENU_UNIQUEID='DISAPPROVAL'")
                If rHead.Length > 0 Then
                    hidSpecificrights.Value = "Y"
                Else
                    hidSpecificrights.Value = "N"
                End If

                Dim raHead() As DataRow = tab.Select("CMENU_UNIQUEID='DSDATEAPPREDIT'")
                If raHead.Length > 0 Then
                    hidDSDateEditRight.Value = "Y"
                Else
                    hidDSDateEditRight.Value = "N"
                End If
            Else
                hidSpecificrights.Value = "N"
                hidDSDateEditRight.Value = "N"
            End If
        Catch ex As Exception
            Dim _genfun As New GenFunction
            _genfun.AddToLogFile("Method : " & Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub

    ''' <summary>
    ''' Fills the summary section from the stored discharge summary: preparer, signer, approver,
    ''' signing authority and referral doctor. It also sets the Edit and Cancel buttons through
    ''' client scripts and decides the discharge date and whether it can be edited. It is called on
    ''' first load and again after a successful save or cancel, so it must rebuild every field from
    ''' the stored data.
    ''' </summary>
    Sub LoadDischargeDetails()
        Dim SelDate As DateTime
        Dim tbl As DataTable = New DataTable
        Dim objDS As New DischargeSummaryBLL
        Dim ObjDoctor As New DoctorBLL
        Dim Doctable As DataTable = New DataTable
        Dim docdto As New DoctorSettingsDto
        Dim objSettingsBal As SettingsBLL = New SettingsBLL()

        Dim tblHouseSur As DataTable = New DataTable()
        Dim EmpMast As String = "N"
        Dim tblemp As DataTable = New DataTable()
        Dim Datedischarge As DataTable = New DataTable

        Try
            ' Starts from the current time. This is only kept if neither the admission record nor
            ' the summary supplies a date.
            SelDate = DateTime.Now
            Datedischarge = objDS.GetIPadmissDischarge(Request("IPNo"))
            If Datedischarge.Rows.Count > 0 Then
                ' Only when both IPC_STATUS and IPD_DISC are present is the discharge treated as
                ' recorded. The date is then fixed to IPD_DISC, and _DisStatus stops later code
                ' from overwriting or re-enabling it.
                If IsDBNull(Datedischarge.Rows(0).Item("IPC_STATUS")) = False Then
                    If IsDBNull(Datedischarge.Rows(0).Item("IPD_DISC")) = False Then
                        SelDate = Datedischarge.Rows(0).Item("IPD_DISC")
                        txtDisDate.Disabled = True
                        _DisStatus = True
                    End If
                End If
            End If

            ' The summary row drives everything below. Only row 0 is read.
            tbl = objDS.GetDischargeSummary(Request("IPNO"), Request("CVSLNO"), Request("TRSLNo"), Request("DoCode"))
            tblHouseSur = ObjDoctor.GetHouseSurgeons("")
            Doctable = ObjDoctor.RetrieveAsDt
            ' Without a summary row, nothing can be approved: inputs are locked, the
            ' signing-authority controls are hidden, and both Edit and Cancel are disabled in the
            ' browser.
            If tbl.Rows.Count = 0 Then
                DisableControls()
                chksignAuth.Visible = False
                lblSigAuth.Visible = False
                RunScript("$('#btnEdit').attr('disabled',true);", True)
                RunScript("$('#btnCancel').attr('disabled',true);", True)
            Else
                If IsDBNull(tbl.Rows(0).Item("DS_SLNO")) = False Then
                    hidDsSlno.Value = tbl.Rows(0).Item("DS_SLNO")
                End If
                'Prepared By
                If IsDBNull(tbl.Rows(0).Item("DSC_EMPPREPARED")) = False Then
                    ' DSC_EMPPREPARED "Y" tells the branch below to resolve PREPAREDCODE against
                    ' the employee master instead of the doctor table.
                    EmpMast = tbl.Rows(0).Item("DSC_EMPPREPARED")
                End If
                ' There are three possible sources for the preparer's name. Surgeon=Y uses house
                ' surgeons by HS_CODE and takes precedence even when EmpMast is "Y". Otherwise
                ' EmpMast "Y" uses the employee master and checks chkEmpMast. Otherwise the doctor
                ' table is searched by DoCode. An unmatched code clears both the name and the
                ' hidden code.
                If Request("Surgeon") = "Y" Then 'if hr_staffmast or docotrmaster true
                    Dim Srows() As DataRow
                    If IsDBNull(tbl.Rows(0).Item("PREPAREDCODE")) = False Then
                        Srows = tblHouseSur.Select("HS_CODE='" & tbl.Rows(0).Item("PREPAREDCODE") & "'")
                        If Srows.Length > 0 Then
                            txtpreparedby.Value = Srows(0)("HSC_DESC")
                            hidtxtpreparedby.Value = tbl.Rows(0).Item("PREPAREDCODE")
                        Else
                            txtpreparedby.Value = ""
                            hidtxtpreparedby.Value = ""
                        End If
                    End If
                ElseIf EmpMast = "Y" Then  'Prepared By from HR_STAFFMASTER
                    tblemp = objDS.GetEmployeMaster("", tbl.Rows(0).Item("PREPAREDCODE"))
                    If tblemp.Rows.Count > 0 Then
                        txtpreparedby.Value = tblemp.Rows(0).Item("EMC_NAME")
                        hidtxtpreparedby.Value = tbl.Rows(0).Item("PREPAREDCODE")
                        chkEmpMast.Checked = True
                    Else
                        txtpreparedby.Value = ""
                        hidtxtpreparedby.Value = ""
                        chkEmpMast.Checked = False
                    End If
                Else
                    If IsDBNull(tbl.Rows(0).Item("PREPAREDCODE")) = False Then
                        Dim Srows() As DataRow
                        Srows = Doctable.Select("DoCode='" & tbl.Rows(0).Item("PREPAREDCODE") & "'")
                        If Srows.Length > 0 Then
                            txtpreparedby.Value = Srows(0)("DocName")
                            hidtxtpreparedby.Value = tbl.Rows(0).Item("PREPAREDCODE")
                        Else
                            txtpreparedby.Value = ""
                            hidtxtpreparedby.Value = ""
                        End If
                    End If
                    ' A doctor-table preparer always leaves chkEmpMast unchecked, so a later save
                    ' sends EmpPrepared "N".
                    chkEmpMast.Checked = False
                End If
                ' The signer is resolved like the preparer, from house surgeons when Surgeon=Y and
                ' from doctors otherwise. There is no employee-master option. A DBNull SIGNEDCODE
                ' leaves the fields as they were.
                If Request("Surgeon") = "Y" Then 'Sign By if hr_staffmaster or docotrmaster master is true
                    Dim Srows() As DataRow = Nothing
                    If IsDBNull(tbl.Rows(0).Item("SIGNEDCODE")) = False Then
                        Srows = tblHouseSur.Select("HS_CODE='" & tbl.Rows(0).Item("SIGNEDCODE") & "'")
                        If Srows.Length > 0 Then
                            txtSignedby.Value = Srows(0)("HSC_DESC")
                            hidtxtSignedby.Value = tbl.Rows(0).Item("SIGNEDCODE")
                        Else
                            txtSignedby.Value = ""
                            hidtxtSignedby.Value = ""
                        End If
                    End If
                Else
                    If IsDBNull(tbl.Rows(0).Item("SIGNEDCODE")) = False Then
                        Dim Srows() As DataRow = Nothing
                        Srows = Doctable.Select("DoCode='" & tbl.Rows(0).Item("SIGNEDCODE") & "'")
                        If Srows.Length > 0 Then
                            txtSignedby.Value = Srows(0)("DocName")
                            hidtxtSignedby.Value = tbl.Rows(0).Item("SIGNEDCODE")
                        Else
                            txtSignedby.Value = ""
                            hidtxtSignedby.Value = ""
                        End If
                    End If
                End If
                ' The checkbox mirrors the stored flag. Only the exact value "Y" counts as signed.
                If IsDBNull(tbl.Rows(0).Item("DSC_SIGNAUTH")) = False AndAlso tbl.Rows(0).Item("DSC_SIGNAUTH") = "Y" Then
                    chksignAuth.Checked = True
                Else
                    chksignAuth.Checked = False
                End If
                'Approved By
                If IsDBNull(tbl.Rows(0).Item("DSC_APPROVAL")) = False AndAlso tbl.Rows(0).Item("DSC_APPROVAL") = "Y" Then
                    ' This branch runs when the summary is already approved. The approver is shown
                    ' from the stored APPROVEDCODE, Edit is disabled, and all entry controls are
                    ' locked.
                    Dim Srows() As DataRow = Nothing
                    If IsDBNull(tbl.Rows(0).Item("APPROVEDCODE")) = False Then
                        ' The approver's doctor settings decide, further down, whether the
                        ' signing-authority checkbox is shown. When APPROVEDCODE is DBNull, docdto
                        ' stays the freshly constructed object.
                        docdto = objSettingsBal.GetDoctorSettings(tbl.Rows(0).Item("APPROVEDCODE"))
                        Srows = Doctable.Select("DoCode='" & tbl.Rows(0).Item("APPROVEDCODE") & "'")
                        If Srows.Length > 0 Then
                            txtApprovedby.Value = Srows(0)("DocName")
                            hidtxtApprovedby.Value = tbl.Rows(0).Item("APPROVEDCODE")
                        Else
                            txtApprovedby.Value = ""
                            hidtxtApprovedby.Value = ""
                        End If
                    End If

                    RunScript("$('#btnEdit').attr('disabled',true);", True)

                    ' When NeedRights=Y, Cancel is enabled only for users whose rights (loaded
                    ' earlier) include DISAPPROVAL. Without NeedRights, any user may cancel an
                    ' approval.
                    If Request("NeedRights") = "Y" Then
                        If hidSpecificrights.Value = "Y" Then
                            RunScript("$('#btnCancel').attr('disabled',false);", True)
                        ElseIf hidSpecificrights.Value = "N" Then
                            RunScript("$('#btnCancel').attr('disabled',true);", True)
                        End If
                    Else
                        RunScript("$('#btnCancel').attr('disabled',false);", True)
                    End If

                    If docdto.DigitalSignNeeded = True Then : chksignAuth.Visible = True : lblSigAuth.Visible = True
                    Else : chksignAuth.Visible = False : lblSigAuth.Visible = False
                    End If
                    ' Once signing authority is stored as "Y", the checkbox is locked in the
                    ' browser so it cannot be unticked. Otherwise it stays clickable.
                    If IsDBNull(tbl.Rows(0).Item("DSC_SIGNAUTH")) = False AndAlso tbl.Rows(0).Item("DSC_SIGNAUTH") = "Y" Then
                        RunScript("$('#chksignAuth').prop('disabled',true);", True)
                    Else
                        RunScript("$('#chksignAuth').prop('disabled',false);", True)
                    End If
                    DisableControls()
                Else
                    ' This branch runs when the summary is not yet approved. The approver defaults
                    ' to the doctor passed as DoCode, Edit is enabled, Cancel is disabled, and the
                    ' signing-authority controls are hidden.
                    txtApprovedby.Value = "" : hidtxtApprovedby.Value = ""
                    If Len(Request("DoCode")) > 0 Then
                        Dim tbldoctinfo As New DataTable
                        tbldoctinfo = ObjDoctor.GetDoctorInfo(Request("DoCode"))
                        If tbldoctinfo.Rows.Count > 0 Then
                            txtApprovedby.Value = tbldoctinfo.Rows(0).Item("Doc_Name") & ""
                            hidtxtApprovedby.Value = Request("DoCode")
                        End If
                    End If
                    RunScript("$('#btnEdit').attr('disabled',false);", True)
                    RunScript("$('#btnCancel').attr('disabled',true);", True)
                    chksignAuth.Visible = False : lblSigAuth.Visible = False : EnableControls()
                End If

                ' The referral doctor is looked up by code. A code with no match clears both the
                ' display name and hdnDoCode.
                If IsDBNull(tbl.Rows(0).Item("REF_DO_CODE")) = False Then
                    Dim dt As New DataTable
                    dt = objDS.GetReffDoctors("", tbl.Rows(0).Item("REF_DO_CODE"))
                    If dt.Rows.Count > 0 Then
                        txtRefferalDoctor.Value = dt.Rows(0).Item("DocName")
                        hdnDoCode.Value = dt.Rows(0).Item("DoCode")
                    Else
                        txtRefferalDoctor.Value = ""
                        hdnDoCode.Value = ""
                    End If
                End If
            End If

            'Discharge Date
            If tbl.Rows.Count > 0 AndAlso Not IsDBNull(tbl.Rows(0).Item("DSC_APPROVAL")) AndAlso tbl.Rows(0).Item("DSC_APPROVAL") = "Y" And _DisStatus = False Then
                ' This decides the date when no discharge is recorded (_DisStatus False). For an
                ' approved summary, the summary's IPD_DISC is used, or the current time if it is
                ' DBNull. For an unapproved or missing summary, the current time is used. When
                ' _DisStatus is True, the admission date chosen earlier is kept.
                If IsDBNull(tbl.Rows(0).Item("IPD_DISC")) = False Then
                    SelDate = tbl.Rows(0).Item("IPD_DISC")
                Else
                    SelDate = DateTime.Now
                End If
            ElseIf _DisStatus = False Then
                SelDate = DateTime.Now
            End If

            ' The invariant culture keeps the AM/PM text fixed. Day 5 of month 3 at 14:07:09
            ' renders as 05/03/<year> 02:07:09 PM. btnEdit_Click parses this box back with the
            ' same pattern.
            txtDisDate.Value = SelDate.ToString("dd/MM/yyyy hh:mm:ss tt", CultureInfo.InvariantCulture)

            ' This is the final word on the date box. The edit right enables it even when
            ' _DisStatus locked it above, and without the right it is disabled whatever
            ' EnableControls did earlier in this method.
            If hidDSDateEditRight.Value = "Y" Then
                txtDisDate.Disabled = False
            Else
                txtDisDate.Disabled = True
            End If
        Catch ex As Exception
            _genfun.AddToLogFile("Method : " & MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub

    ''' <summary>
    ''' Registers a script to run in the browser, optionally wrapped in a jQuery document-ready
    ''' handler. The key combines a seconds timestamp with a random number so that several calls in
    ''' one request get different keys, since a repeated type and key pair is registered only once.
    ''' </summary>
    Private Sub RunScript(ByVal Script As String, Optional addScriptTag As Boolean = False)
        If (addScriptTag = True) Then : Script = "$(document).ready(function() {   " + Script + "});" : End If
        ScriptManager.RegisterClientScriptBlock(Me, Me.GetType(), DateTime.Now.ToString("yyyyMMddHHmmss") + CStr(Rnd(1500)), Script, True)
    End Sub

#Region "Button Cancel, Edit"
    ''' <summary>
    ''' Withdraws an approval: it sends the summary with a blank approver and DisChargeApproval
    ''' False using the "CANCEL" mode, then rebuilds all three sections from the stored data and
    ''' re-enables editing.
    ''' </summary>
    Protected Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Dim objDsry As New Cylaza.Mediware.CAS.Core.DischargeSummaryDto
        Dim objDs As New DischargeSummaryBLL
        Try
            ' Rights are queried again on the server rather than trusting the posted hidden field.
            ' When NeedRights=Y and DISAPPROVAL is missing, the method stops without saving.
            LoadSpecificRights()
            If Request("NeedRights") = "Y" AndAlso hidSpecificrights.Value <> "Y" Then Exit Sub
            ' If hidDsSlno is empty, the DTO is still sent, but with none of these fields set.
            If hidDsSlno.Value <> "" Then
                objDsry.DSSlno = hidDsSlno.Value
                objDsry.ApprovedDocode = ""   'Approved by
                objDsry.PreparedDoCode = hidtxtpreparedby.Value   'Prepared By
                objDsry.SignedUserCode = hidtxtSignedby.Value 'signed By
                objDsry.SigAuthorisation = chksignAuth.Checked
                objDsry.EmpPrepared = IIf(chkEmpMast.Checked = True, "Y", "N")
                objDsry.DisChargeApproval = False
            End If
            _genfun.RunScript(Me, "Tabledoctheadstyle();")
            _genfun.RunScript(Me, "Tabledeptheadstyle();")
            ' The reload and button changes happen only when the cancel call reports True. A False
            ' result leaves the page as posted, with no message.
            If objDs.SaveorCancelDischargeApproval(objDsry, "CANCEL", Request("IPNO"), Request("TRSLNo"), Request("CVSLNO")) = True Then
                LoadDischargeDetails() : LoadDepartmentDetails() : LoadDoctorDetails()
                RunScript("ShowError('Info','Approval Cancelled')", True)
                ' This runs after the reload, so it can re-enable the date box that
                ' LoadDischargeDetails disabled for users without the date-edit right, as long as
                ' _DisStatus is False.
                EnableControls()
                RunScript("$('#btnEdit').attr('disabled',false);", True)
                RunScript("$('#btnCancel').attr('disabled',true);", True)
            End If
        Catch ex As Exception
            _genfun.AddToLogFile("Method : " & MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub

    ''' <summary>
    ''' Approves the summary. It checks the referral, gathers the ticked department and doctor rows
    ''' into DTO lists, builds the summary DTO with DisChargeApproval True, and saves in three steps
    ''' with the "UPDATE" mode: summary, then departments, then doctors. Each step runs only if the
    ''' previous one returned True. After all three succeed, the page reloads and locks if an
    ''' approver is set.
    ''' </summary>
    Protected Sub btnEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        Dim objDsry As New Cylaza.Mediware.CAS.Core.DischargeSummaryDto
        Dim listdepartmts As List(Of Cylaza.Mediware.CAS.Core.DischargeSummaryDto) = New List(Of Cylaza.Mediware.CAS.Core.DischargeSummaryDto)()
        Dim listdoctors As List(Of Cylaza.Mediware.CAS.Core.DischargeSummaryDto) = New List(Of Cylaza.Mediware.CAS.Core.DischargeSummaryDto)()
        Dim obBlDschrg As New DischargeSummaryBLL

        Try
            ' A referral name typed without a matching code in hdnDoCode is rejected before
            ' anything is saved.
            If hdnDoCode.Value.Trim = "" And txtRefferalDoctor.Value.Trim <> "" Then
                RunScript("ShowError('Waring','Select valid referred doctor')", True) : txtRefferalDoctor.Focus() : Exit Sub
            End If

            Dim Chk As HtmlInputCheckBox
            Dim objdepartment As Object

            With rptDepartment

                ' Items are handled as Object, so FindControl and ItemType are resolved at run
                ' time. A missing control surfaces as an exception in the Catch below.
                For Each objdepartment In rptDepartment.Items

                    Chk = CType(objdepartment.FindControl("chkselect"), HtmlInputCheckBox)

                    ' Header, footer and separator rows carry no data and are skipped.
                    If objdepartment.ItemType = ListItemType.AlternatingItem Or objdepartment.ItemType = ListItemType.Item Then

                        Dim objDepartmentdtl As New Cylaza.Mediware.CAS.Core.DischargeSummaryDto
                        If Chk.Checked = True Then

                            objDepartmentdtl.DepartmentCode = CType(objdepartment.FindControl("hiddepcode"), HtmlInputHidden).Value
                            objDepartmentdtl.DeptDesc = CType(objdepartment.FindControl("hiddeptdesc"), HtmlInputHidden).Value
                            objDepartmentdtl.MainDoctoName = CType(objdepartment.FindControl("hidMainDocname"), HtmlInputHidden).Value
                            objDepartmentdtl.mainDoctCode = CType(objdepartment.FindControl("hidDoCode"), HtmlInputHidden).Value
                            objDepartmentdtl.spcDesc = CType(objdepartment.FindControl("hidSpecdesc"), HtmlInputHidden).Value
                            ' A blank rank box is saved as "0". Any other text is passed through
                            ' unchanged.
                            If CType(objdepartment.FindControl("txtrankDepartment"), HtmlInputText).Value = "" Then
                                objDepartmentdtl.Rank = "0"
                            Else : objDepartmentdtl.Rank = CType(objdepartment.FindControl("txtrankDepartment"), HtmlInputText).Value
                            End If
                            objDepartmentdtl.TypeHeadAsst = CType(objdepartment.FindControl("hidtypeheadasst"), HtmlInputHidden).Value
                            objDepartmentdtl.QualHeadAsst = CType(objdepartment.FindControl("hidqual"), HtmlInputHidden).Value
                            listdepartmts.Add(objDepartmentdtl)
                        End If

                    End If

                Next
            End With


            Dim objdoctor As Object
            Dim ChkDoct As HtmlInputCheckBox
            With rptDoctor

                For Each objdoctor In rptDoctor.Items
                    ChkDoct = CType(objdoctor.FindControl("chkSelectDoc"), HtmlInputCheckBox)
                    ' Unlike the department loop, an unticked doctor row also has its rank box
                    ' cleared, so a stale rank is not shown after the postback.
                    If objdoctor.ItemType = ListItemType.AlternatingItem Or objdoctor.ItemType = ListItemType.Item Then
                        Dim objdoctordtl As New Cylaza.Mediware.CAS.Core.DischargeSummaryDto
                        If ChkDoct.Checked = True Then
                            objdoctordtl.DoctorName = CType(objdoctor.FindControl("hidDoctorname"), HtmlInputHidden).Value
                            objdoctordtl.DoctorCode = CType(objdoctor.FindControl("hidDoctorcode"), HtmlInputHidden).Value
                            objdoctordtl.DoctorQual = CType(objdoctor.FindControl("hidDoctorQual"), HtmlInputHidden).Value
                            If CType(objdoctor.FindControl("txtrankDoctor"), HtmlInputText).Value = "" Then
                                objdoctordtl.Rank = "0"
                            Else : objdoctordtl.Rank = CType(objdoctor.FindControl("txtrankDoctor"), HtmlInputText).Value
                            End If
                            listdoctors.Add(objdoctordtl)
                        Else : CType(objdoctor.FindControl("txtrankDoctor"), HtmlInputText).Value = ""
                        End If
                    End If

                Next

            End With

            ' These fields are filled only when the summary serial is known. The approver is
            ' whatever code the hidden field holds, which LoadDischargeDetails or Page_Load set
            ' from DoCode.
            If hidDsSlno.Value <> "" Then
                objDsry.DSSlno = hidDsSlno.Value
                If hidtxtApprovedby.Value.Length > 0 Then : objDsry.ApprovedDocode = hidtxtApprovedby.Value  'Approved by
                Else : objDsry.ApprovedDocode = ""  'Approved by
                End If
                objDsry.PreparedDoCode = hidtxtpreparedby.Value 'Prepared By
                objDsry.SignedUserCode = hidtxtSignedby.Value  'signed By
                ' EmpPrepared is blank when there is no preparer, and otherwise follows chkEmpMast
                ' as "Y" or "N".
                If hidtxtpreparedby.Value <> "" Then
                    objDsry.EmpPrepared = IIf(chkEmpMast.Checked = True, "Y", "N")
                Else
                    objDsry.EmpPrepared = ""
                End If
                objDsry.DisChargeApproval = True
            End If

            objDsry.RefDocname = txtRefferalDoctor.Value
            ' The referral code is sent only when a referral name is present. Clearing the name
            ' clears the code as well.
            If txtRefferalDoctor.Value.Trim <> "" Then : objDsry.RefDoCode = hdnDoCode.Value
            Else : objDsry.RefDoCode = ""
            End If
            _genfun.RunScript(Me, "Tabledoctheadstyle();")
            _genfun.RunScript(Me, "Tabledeptheadstyle();")
            Dim SelDate, CurrDate As DateTime

            CurrDate = DateTime.Now.Date
            ' The posted text is read with the same pattern LoadDischargeDetails writes it in.
            _genfun.ConvertToDate(txtDisDate.Value, SelDate, "dd/MM/yyyy hh:mm:ss tt")

            ' Only a date after today is kept as typed. Today or any earlier date is replaced by
            ' the current time. For example, a box set to tomorrow 10:00 saves tomorrow 10:00, and
            ' a box set to today 09:00 saves the time of the click. If SelDate is left at its
            ' default value, the comparison fails and the current time is used.
            If SelDate.Date > CurrDate Then
                _genfun.ConvertToDate(txtDisDate.Value, objDsry.DischrgeDate, "dd/MM/yyyy hh:mm:ss tt")
            Else
                objDsry.DischrgeDate = DateTime.Now
            End If

            Dim result As Boolean
            result = obBlDschrg.SaveorCancelDischargeApproval(objDsry, "UPDATE", Request("IPNO"), Request("TRSLNo"), Request("CVSLNO"))
            If result = True Then
                ' Departments and doctors are saved only after the summary update succeeds. Each
                ' list holds only the rows that were ticked.
                If obBlDschrg.SaveDepartmentDetails(listdepartmts, Request("Pt_No"), Request("IPNO"), Request("CVSLNO"), Request("TRSLNo"), "UPDATE") = True Then
                    If obBlDschrg.SaveDoctorDetails(listdoctors, Request("Pt_No"), Request("IPNO"), Request("CVSLNO"), Request("TRSLNo"), "UPDATE") Then
                        RunScript("ShowSuccess();", True)
                        ' The sections are reloaded from the stored data before locking. When an
                        ' approver code is present, the approved state is then enforced: inputs
                        ' disabled, Edit disabled, and Cancel subject to the same NeedRights rule
                        ' as on load.
                        LoadDischargeDetails() : LoadDepartmentDetails() : LoadDoctorDetails()
                        If hidtxtApprovedby.Value.Length > 0 Then
                            DisableControls()
                            RunScript("$('#btnEdit').attr('disabled',true);", True)

                            If Request("NeedRights") = "Y" Then
                                If hidSpecificrights.Value = "Y" Then
                                    RunScript("$('#btnCancel').attr('disabled',false);", True)
                                ElseIf hidSpecificrights.Value = "N" Then
                                    RunScript("$('#btnCancel').attr('disabled',true);", True)
                                End If
                            Else
                                RunScript("$('#btnCancel').attr('disabled',false);", True)
                            End If

                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            _genfun.AddToLogFile("Method : " & MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            ' Any exception during saving is logged and reported to the user as a generic failure.
            ' An earlier save step that already succeeded is not rolled back here.
            RunScript("ShowError('Error','Save failed')", True)
        End Try

    End Sub

#End Region

    ''' <summary>
    ''' Page method called from the browser with a dictionary carrying docode, password and dsslno.
    ''' A missing key throws, which is caught and returns False. The Boolean result is converted to
    ''' the String "True" or "False".
    ''' </summary>
    <WebMethod()> _
    Public Shared Function ValidateUpdateDocSign(paramData As Dictionary(Of String, String)) As String
        Try
            Dim objdoct As DischargeSummaryBLL = New DischargeSummaryBLL()
            Dim docode As String = paramData("docode").ToString()
            Dim dsslno As String
            Dim password As String = paramData("password").ToString()
            dsslno = paramData("dsslno").ToString()
            If objdoct.ValidateUpdateDocPassword(docode, password, dsslno) = True Then : Return True : Else : Return False
            End If
        Catch ex As Exception
            Dim _genfun As GenFunction = New GenFunction
            _genfun.AddToLogFile("Method : " & MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Pre-selects departments as each repeater row is bound. With AllDrSel=Y, rows whose
    ''' department code equals hdnDpCode are ticked and all other rows get a blank rank. Otherwise,
    ''' the row whose main doctor equals DoCode is ticked with rank 1, overriding any saved rank,
    ''' and any rank that Val reads as 0 is blanked.
    ''' </summary>
    Protected Sub rptDepartment_ItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.RepeaterItemEventArgs) Handles rptDepartment.ItemDataBound
        Dim listdepartmts As List(Of Cylaza.Mediware.CAS.Core.DischargeSummaryDto) = New List(Of Cylaza.Mediware.CAS.Core.DischargeSummaryDto)()
        Dim Deptdto As Cylaza.Mediware.CAS.Core.DischargeSummaryDto = New Cylaza.Mediware.CAS.Core.DischargeSummaryDto
        Try
            If e.Item.ItemType = ListItemType.AlternatingItem Or e.Item.ItemType = ListItemType.Item Then
                If Request("AllDrSel") = "Y" Then
                    If CType(e.Item.FindControl("hidDpCode"), System.Web.UI.HtmlControls.HtmlInputHidden).Value = hdnDpCode.Value Then : CType(e.Item.FindControl("chkSelect"), HtmlInputCheckBox).Checked = True
                    Else : CType(e.Item.FindControl("txtrankDepartment"), HtmlInputText).Value = ""
                    End If
                Else
                    If CType(e.Item.FindControl("hidDoCode"), System.Web.UI.HtmlControls.HtmlInputHidden).Value = Request("DoCode") Then
                        CType(e.Item.FindControl("txtrankDepartment"), HtmlInputText).Value = "1"
                        CType(e.Item.FindControl("chkSelect"), HtmlInputCheckBox).Checked = True
                    End If
                    ' Val reads leading digits only, so "", "0" and "abc" all give 0 and are shown
                    ' blank, while "2" stays as it is.
                    If Val(CType(e.Item.FindControl("txtrankDepartment"), HtmlInputText).Value) = 0 Then
                        CType(e.Item.FindControl("txtrankDepartment"), HtmlInputText).Value = ""
                    End If
                End If
            End If

        Catch ex As Exception
            ' A failure on one row is logged, and binding continues with the next row.
            _genfun.AddToLogFile("Method : " & Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' The row for the doctor passed as DoCode is always ticked with rank 1 when bound, overriding
    ''' any saved rank from LoadDoctorDetails. Other rows keep their bound values.
    ''' </summary>
    Protected Sub rptDoctor_ItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.RepeaterItemEventArgs) Handles rptDoctor.ItemDataBound
        If e.Item.ItemType = ListItemType.AlternatingItem Or e.Item.ItemType = ListItemType.Item Then
            If CType(e.Item.FindControl("hidDoctorcode"), System.Web.UI.HtmlControls.HtmlInputHidden).Value = Request("DoCode") Then
                CType(e.Item.FindControl("txtrankDoctor"), HtmlInputText).Value = "1"
                CType(e.Item.FindControl("chkSelectDoc"), HtmlInputCheckBox).Checked = True
            End If
        End If
    End Sub

End Class
