Imports System.Text
Imports System.Web
Imports System.Web.UI
Imports Cylaza.Sysatro.CAS.Domain
Imports Cylaza.Sysatro.CAS.Core

''' <summary>
''' Shows one patient's banner details, allergy list and a collapsible tree of lab and radiology
''' result groups, and also serves chart markup for a single lab test's trend. There are two entry
''' modes: a signed link (Page=LabResultView) whose Session token Page_Load checks before it seeds
''' txtPatientID and session values, and a normal session whose Show button converts the typed
''' number first. BtnShow_ServerClick then calls LoadPatientInfo, LoadAllergies and
''' LoadInvestigations in that order, and each of them reads txtPatientID and writes its own
''' controls. Client-side effects all go through RunScript. LabResultChart is shared, so it reads
''' only its parameters and the data layer and never touches these controls.
''' </summary>
Public Class EMR_LabResultTreeView
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    ''' <summary>
    ''' Controls from the page markup, matched by ID; txtPatientID is the one value that every
    ''' loader reads, so whatever it holds when a loader runs decides which patient is shown.
    ''' </summary>
    Protected WithEvents ScriptManager1 As Global.System.Web.UI.ScriptManager
    Protected WithEvents UpdateProgress1 As Global.System.Web.UI.UpdateProgress
    ''' <summary>
    ''' The three hidden fields are emptied each time LoadInvestigations rebuilds the tree.
    ''' </summary>
    Protected WithEvents hdnPdcode As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdnPdcodeSub As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdnScanPdcode As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents txtPatientID As Global.System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents chkDatewise As Global.System.Web.UI.HtmlControls.HtmlInputCheckBox
    Protected WithEvents TxtFromDate As Global.System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents TxttoDate As Global.System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents BtnShow As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents btnPrint As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents txtSearch As Global.System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents divData As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents DivContent As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents imgPhoto As Global.System.Web.UI.HtmlControls.HtmlImage
    Protected WithEvents imgVIP As Global.System.Web.UI.HtmlControls.HtmlImage
    Protected WithEvents imgVVIP As Global.System.Web.UI.HtmlControls.HtmlImage
    Protected WithEvents lblPatientId As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents lblPatientName As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents lblPatientAge As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents lblPatientDob As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents lblPatientContact As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents lblpatientInsurance As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents lblPatientAddress As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents lblPatientOccupation As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents DivAlergy As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents UpdPanelAllergy As Global.System.Web.UI.UpdatePanel
    Protected WithEvents UpdatePanel1 As Global.System.Web.UI.UpdatePanel
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm

    ''' <summary>
    ''' Fills the banner from the first patient row for txtPatientID and returns True on success,
    ''' including when the number matches nobody; it returns False only after an exception has been
    ''' logged, and BtnShow_ServerClick ignores the result.
    ''' </summary>
    Private Function LoadPatientInfo() As Boolean
        Dim dt As New DataTable
        Dim patBll As New PatientBLL()
        Dim GenFun As New GenFunction
        Dim Sex As String = ""
        Dim objBLL As New SettingsBLL
        Dim objHSDto As New HospitalSettingsDto
        Try
            ' The settings are used only to build the photo path further down.
            objHSDto = objBLL.GetHospitalSettings
            Dim stPatientID As String = txtPatientID.Value
            ' With an empty ID, dt stays the empty table created above, so the VIP check after
            ' this block is skipped too and every label keeps its previous text.
            If stPatientID.Length > 0 Then
                ' Only the trimmed patient number is passed; the four other search arguments are
                ' empty strings.
                dt = patBll.GetPatientById(stPatientID.Trim(), "", "", "", "")
                'Nothing of the patient shown before stays: no photo, no VIP mark, and for an unknown number no details
                imgPhoto.Src = "../Img/nophoto.png"
                imgVIP.Visible = False
                imgVVIP.Visible = False
                If dt.Rows.Count = 0 Then
                    For Each label As HtmlControls.HtmlGenericControl In {lblPatientId, lblPatientName, lblPatientAge, lblPatientContact, lblpatientInsurance, lblPatientAddress, lblPatientOccupation}
                        label.InnerText = ""
                    Next
                    Return True
                End If
                ' Only the first returned row is read, even if the lookup returns more than one.
                lblPatientId.InnerText = dt.Rows(0)("PT_NO")
                lblPatientName.InnerText = StrConv(dt.Rows(0)("PTC_PTNAME"), VbStrConv.ProperCase)
                ' Sex is still "" at this point, so the date-of-birth label is always cleared
                ' here.
                lblPatientDob.InnerText = Sex
                lblPatientName.Visible = True
                lblPatientAge.Visible = True
                lblPatientOccupation.Visible = True
                ' Besides setting Visible on the server, this registers client script that shows
                ' the same three elements in the browser.
                RunScript("$('#lblPatientOccupation,#lblPatientName,#lblPatientAge').show();", False)
                Sex = ""
                ' F, M and T map to words, any other non-null code becomes "Other", and a null
                ' code leaves Sex empty so that the age text starts without a prefix.
                If Not IsDBNull(dt.Rows(0)("PTC_SEX")) Then

                    If dt.Rows(0)("PTC_SEX") = "F" Then
                        Sex = "Female"
                    ElseIf dt.Rows(0)("PTC_SEX") = "M" Then
                        Sex = "Male"
                    ElseIf dt.Rows(0)("PTC_SEX") = "T" Then
                        Sex = "Transgender"
                    Else
                        Sex = "Other"
                    End If
                End If
                ' Sex is reused to build the age text. Sex "Male", years 34, months 2, days 0
                ' gives "Male/ 34Y 2M"; a null sex with only 5 months gives "5M". Zero parts are
                ' left out.
                If dt.Rows(0)("PTN_YEARAGE") > 0 Then
                    If Sex <> "" Then
                        Sex = Sex & "/ "
                    End If
                    Sex = Sex & dt.Rows(0)("PTN_YEARAGE") & "Y"
                End If

                If dt.Rows(0)("PTN_MONTHAGE") > 0 Then
                    If Sex <> "" Then
                        Sex = Sex & " "
                    End If
                    Sex = Sex & dt.Rows(0)("PTN_MONTHAGE") & "M"
                End If
                If dt.Rows(0)("PTN_DAYAGE") > 0 Then
                    If Sex <> "" Then
                        Sex = Sex & " "
                    End If
                    Sex = Sex & dt.Rows(0)("PTN_DAYAGE") & "D"
                End If
                lblPatientAge.InnerText = Sex
                ' IIf evaluates both branches; a null mobile gives an empty label, otherwise the
                ' number follows the "Contacts : " prefix.
                lblPatientContact.InnerText = IIf(IsDBNull(dt.Rows(0)("PTC_MOBILE")), "", "Contacts : " & dt.Rows(0)("PTC_MOBILE"))
                lblpatientInsurance.InnerText = IIf(IsDBNull(dt.Rows(0)("PTC_INSURANCECOMPANY")), "", dt.Rows(0)("PTC_INSURANCECOMPANY"))

                ' Sex is reused once more, now for the address: each non-null line and the pin
                ' code are appended followed by ", ".
                Sex = ""
                If Not IsDBNull(dt.Rows(0)("PTC_LOADD1")) Then
                    Sex = dt.Rows(0)("PTC_LOADD1") & ", "
                End If
                If Not IsDBNull(dt.Rows(0)("PTC_LOADD2")) Then
                    Sex = Sex & dt.Rows(0)("PTC_LOADD2") & ", "
                End If
                If Not IsDBNull(dt.Rows(0)("PTC_LOADD3")) Then
                    Sex = Sex & dt.Rows(0)("PTC_LOADD3") & ", "
                End If
                If Not IsDBNull(dt.Rows(0)("PTC_LOADD4")) Then
                    Sex = Sex & dt.Rows(0)("PTC_LOADD4") & ", "
                End If

                If Not IsDBNull(dt.Rows(0)("PTC_LOPIN")) Then
                    Sex = Sex & dt.Rows(0)("PTC_LOPIN") & ", "
                End If
                Sex = Sex.Trim
                If Sex.Length > 0 Then
                    Sex = StrConv(Sex.Substring(0, Sex.Length - 1), VbStrConv.ProperCase)
                End If
                lblPatientAddress.InnerText = Sex

                ' A null occupation hides the label that was made visible above, so the
                ' client-side show script and this server value can disagree.
                If Not IsDBNull(dt.Rows(0)("OCCUPATION")) Then
                    lblPatientOccupation.Visible = True
                    lblPatientOccupation.InnerText = StrConv(dt.Rows(0)("OCCUPATION"), VbStrConv.ProperCase)
                Else
                    lblPatientOccupation.InnerText = " "
                    lblPatientOccupation.Visible = False
                End If
                If Not IsDBNull(dt.Rows(0)("PatientPhoto")) Then
                    ' Without a stored photo name the image keeps the placeholder set above; with
                    ' one, the path is WebImagePath plus the PatientPhoto folder and the file
                    ' name.
                    imgPhoto.Src = objHSDto.WebImagePath & "\PatientPhoto\" & dt.Rows(0)("PatientPhoto")
                End If

            End If
            ' This runs only when a row was found. VI shows imgVIP, VV shows imgVVIP, and any
            ' other or null type leaves both hidden as they were reset above.
            If dt.Rows.Count > 0 Then
                If Not IsDBNull(dt.Rows(0)("PTC_PTTYPE")) Then
                    If dt.Rows(0)("PTC_PTTYPE") = "VI" Then
                        imgVIP.Visible = True
                    ElseIf dt.Rows(0)("PTC_PTTYPE") = "VV" Then
                        imgVVIP.Visible = True
                    End If
                End If
            End If
            Return True
        Catch ex As Exception
            ' The log entry records the method name and the raw request URL, so a failure can be
            ' traced back to its query string.
            GenFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' In link mode a valid token puts Pt_No into txtPatientID and stores portal identity in
    ''' session; any other request must pass CheckSession.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim genFn As New GenFunction
        Dim Page As String = ""

        ' Request returns Nothing for a missing key and Len(Nothing) is 0, so Page stays "" and
        ' the normal session path is taken.
        If Len(Request("Page")) > 0 Then
            Page = Request("Page")
        End If
        If Page = "LabResultView" Then
            Dim expectedSession As String
            'A search loads only the patient of a signed link, and none when the link fails
            txtPatientID.Value = ""
            ' The link's Session value must equal the HMAC-SHA256 of its Pt_No as computed here,
            ' so only a patient number signed with the same key is accepted.
            expectedSession = genFn.GetHMACSHA256(Request("Pt_No").ToString, "HMAC_KEY_PLACEHOLDER", True)
            If expectedSession = Request("Session").ToString Then
                Dim PortalUserBLL As PortalUserBLL = New PortalUserBLL
                ' Portal settings are looked up by the link's HoCode; only the first row supplies
                ' the user name and default user code kept in session.
                Dim obPortalSetting As DataTable = PortalUserBLL.GetPortalSettings(Request("HoCode"))
                If Not IsNothing(obPortalSetting) AndAlso obPortalSetting.Rows.Count > 0 Then
                    Session("HoCode") = Request("HoCode")
                    Session("UserName") = obPortalSetting.Rows(0)("USC_NAME") & ""
                    Session("UserCode") = obPortalSetting.Rows(0)("PSC_DEFPORTALUSCODE") & ""
                    txtPatientID.Value = Request("Pt_No")
                Else
                    genFn.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & ", APIResultPreview: Portal User is not configured in portal settings", Nothing, "", "")
                    ' True wraps the script in a document-ready handler, so the form is hidden
                    ' only after the page has loaded; Exit Sub skips the Try block below.
                    RunScript("$('form').hide();", True)
                    Exit Sub
                End If

                ' In link mode the toolbar and footer are hidden, leaving only the result view.
                RunScript("$('#divTools').hide();", True)
                RunScript("$('.clsFooterDiv').css('display','none');", True)
            Else
                ' The text goes straight into the response; the form is hidden and the failure is
                ' logged before leaving.
                Response.Write("Authentication failed")
                RunScript("$('form').hide();", True)
                genFn.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & ", APIResultPreview: Authentication failed. Invalid Session ", Nothing, "", "")
                Exit Sub
            End If
        Else
            ' Requests that are not signed links rely on CheckSession for the logged-in state.
            genFn.CheckSession()
        End If
        Try
            If Not IsPostBack Then

            End If
        Catch ex As Exception

            genFn.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try


    End Sub

    ''' <summary>
    ''' Requires a non-blank patient ID. With date filtering on, both dates are parsed as dd/MM/yyyy
    ''' and a From date later than the To date stops with a warning before anything loads.
    ''' </summary>
    Protected Sub BtnShow_ServerClick(sender As Object, e As EventArgs) Handles BtnShow.ServerClick
        If txtPatientID.Value.Trim.Length > 0 Then
            Dim genFn As New GenFunction
            If chkDatewise.Checked Then
                Dim fDate As DateTime
                Dim tDate As DateTime
                genFn.ConvertToDate(TxtFromDate.Value, fDate, "dd/MM/yyyy")
                genFn.ConvertToDate(TxttoDate.Value, tDate, "dd/MM/yyyy")
                If fDate > tDate Then
                    RunScript(" ShowError('Warning', 'From date cannot be greater than To date');", False)
                    TxttoDate.Focus()
                    Exit Sub
                End If
            End If
            Dim PatientBLL As PatientBLL = New PatientBLL
            ' The converted number replaces the input before any loader runs, because all three
            ' loaders read txtPatientID.
            txtPatientID.Value = PatientBLL.PatientNumberConvert(txtPatientID.Value.Trim)
            ' JavaScriptStringEncode escapes quotes and backslashes, so the number cannot end the
            ' JavaScript string literal early.
            RunScript("$('#txtPatientID').val('" & HttpUtility.JavaScriptStringEncode(txtPatientID.Value) & "');", False)
            ' The return values are not checked; each loader logs its own exceptions and the next
            ' one still runs.
            LoadPatientInfo()
            LoadAllergies()
            LoadInvestigations()
        Else
            RunScript(" ShowError('Warning', 'Enter Patient ID');", False)
            txtPatientID.Focus()

        End If
    End Sub

    ''' <summary>
    ''' Registers a script block that runs in the browser after this request. With addScriptTag the
    ''' script is wrapped in $(document).ready; script tags are always added by the final True
    ''' argument.
    ''' </summary>
    Private Sub RunScript(ByVal Script As String, Optional ByVal addScriptTag As Boolean = False)
        If addScriptTag Then
            Script = "$(document).ready(function() {   " &
                        Script & "});"
        End If
        ' Blocks with the same type and key are registered only once, so the key joins the current
        ' second with a Rnd value to let several scripts registered in one request all be emitted.
        ScriptManager.RegisterClientScriptBlock(Me, Me.GetType,
                                 DateTime.Now.ToString("yyyyMMddHHmmss") & Rnd(1500),
                                    Script, True)
    End Sub


    ''' <summary>
    ''' Builds the result tree as nested lists: MenuFirst for each section, MenuSecond for each
    ''' group and MenuThird items for each test, each item holding its codes and a data-url for its
    ''' result page. Grouping works by detecting a change from the previous row, so rows must arrive
    ''' sorted by group.
    ''' </summary>
    Public Sub LoadInvestigations()
        Dim GenFn As New GenFunction
        Dim Dt As New DataTable
        Dim UnionDt As New DataTable
        Dim InvBLL As New LabResultBLL
        Dim Group As String = ""
        Dim SubGroup As String = ""
        Try
            ' A missing ViewType comes back as Nothing, which VB treats as equal to "", so the
            ' default "M" is used; only the lab group query receives it.
            Dim ViewType = Request("ViewType")
            If ViewType = "" Then
                ViewType = "M"
            End If
            Dim Html As New StringBuilder
            ' In link mode the dates and patient number come from the query string and overwrite
            ' the fields.
            If Len(Request("Page")) > 0 And Request("Page") = "LabResultView" Then
                TxtFromDate.Value = Request("Fdate")
                TxttoDate.Value = Request("Tdate")
                txtPatientID.Value = Request("Pt_No")
            End If
            Dim fDate As DateTime
            Dim tDate As DateTime
            ' Both dates are parsed whether or not date filtering is checked, so the queries
            ' always receive whatever the two fields hold.
            GenFn.ConvertToDate(TxtFromDate.Value, fDate, "dd/MM/yyyy")
            GenFn.ConvertToDate(TxttoDate.Value, tDate, "dd/MM/yyyy")
            hdnPdcode.Value = ""
            hdnPdcodeSub.Value = ""
            hdnScanPdcode.Value = ""
            Html.AppendLine("<div id='divPrMenu' style='overflow:auto;height:100%;'>")
            Html.AppendLine("<ul class='MenuFirst'>")
            ' The group query takes the patient number, both dates and the view type.
            Dt = InvBLL.GetLabResultGroup(txtPatientID.Value, fDate, tDate, ViewType)
            If Dt.Rows.Count > 0 Then

                Html.AppendLine("<li>")
                Html.AppendLine("<div class='divFirst'><img src='../img/EMRPlus.png' class='ClsExpand ClsPrPlus' /><div class='divSelect'></div><label class='ClsName'>LAB RESULTS</label></div>")

                ' Rows (G1,S1),(G1,S1),(G1,S2),(G2,S3) give G1 with items S1 and S2, then G1 is
                ' closed and G2 is opened with item S3. A repeated sub code inside the same group
                ' adds nothing.
                For Each _row As DataRow In Dt.Rows
                    ' Group starts as "", so the first row opens a group without closing a
                    ' previous one.
                    If Group <> _row("Pg_code") Then
                        If Group <> "" Then
                            Html.AppendLine("</ul>")
                            Html.AppendLine("</li>")
                            Html.AppendLine("</ul>")
                        End If
                        Html.AppendLine("<ul class='MenuSecond'>")
                        Html.AppendLine("<li>")
                        Html.AppendLine("<div class='divSecond'><img src='../img/EMRPlus.png' class='ClsExpand ClsPrPlus' /><div class='divSelect'></div><label class='ClsName'>" & _row("pgc_Desc") & " </label></div>")
                        Html.AppendLine("<ul class='MenuThird'>")
                        ' The li tag is left open here; the data-url line that follows closes it
                        ' with "'>".
                        Html.AppendLine("<li data-pdcode='" & _row("PD_code") & "' data-pdcodesub='" & _row("tsc_pdcodesub") & "' data-reptype='" & _row("pdc_reptype") & "' ")
                        If Len(Request("Page")) > 0 And Request("Page") = "LabResultView" Then
                            ' In link mode the item URL also carries the signed Session token,
                            ' CallPage and the HoCode held in session; the whole URL is
                            ' attribute-encoded, not each value.
                            Html.AppendLine("data-url='" & HttpUtility.HtmlAttributeEncode("../EMR/Labresults.aspx?PT_NO=" & txtPatientID.Value & "&PdCode=&BillNo=LR&PdCodeSub=" & _row("tsc_pdcodesub") & "&InvgStatus=Y&Page=Treatment&ViewType=P&Fdate=" & TxtFromDate.Value & "&Tdate=" & TxttoDate.Value & "&Session=" & Request("Session").ToString & "&CallPage=LabResultView" & "&HoCode=" & Session("HoCode")) & "'>")
                        Else
                            Html.AppendLine("data-url='" & HttpUtility.HtmlAttributeEncode("../EMR/Labresults.aspx?PT_NO=" & txtPatientID.Value & "&PdCode=&BillNo=LR&PdCodeSub=" & _row("tsc_pdcodesub") & "&InvgStatus=Y&Page=Treatment&ViewType=P&Fdate=" & TxtFromDate.Value & "&Tdate=" & TxttoDate.Value) & "'>")
                        End If
                        ' The input id is the sub code without dots, so "12.3" becomes txt_123.
                        Html.AppendLine("<input type='text' class='liText' id='txt_" & _row("tsc_pdcodesub").ToString.Replace(".", "") & "' /><div class='divSelect'></div>")
                        Html.AppendLine(_row("PDC_DESC"))
                        Html.AppendLine("</li>")
                        SubGroup = _row("tsc_pdcodesub")
                    Else
                        If SubGroup <> _row("tsc_pdcodesub") Then
                            Html.AppendLine("<li data-pdcode='" & _row("PD_code") & "' data-pdcodesub='" & _row("tsc_pdcodesub") & "' data-reptype='" & _row("pdc_reptype") & "' ")
                            If Len(Request("Page")) > 0 And Request("Page") = "LabResultView" Then
                                Html.AppendLine("data-url='" & HttpUtility.HtmlAttributeEncode("../EMR/Labresults.aspx?PT_NO=" & txtPatientID.Value & "&PdCode=&BillNo=LR&PdCodeSub=" & _row("tsc_pdcodesub") & "&InvgStatus=Y&Page=Treatment&ViewType=P&Fdate=" & TxtFromDate.Value & "&Tdate=" & TxttoDate.Value & "&Session=" & Request("Session").ToString & "&CallPage=LabResultView" & "&HoCode=" & Session("HoCode")) & "'>")
                            Else
                                Html.AppendLine("data-url='" & HttpUtility.HtmlAttributeEncode("../EMR/Labresults.aspx?PT_NO=" & txtPatientID.Value & "&PdCode=&BillNo=LR&PdCodeSub=" & _row("tsc_pdcodesub") & "&InvgStatus=Y&Page=Treatment&ViewType=P&Fdate=" & TxtFromDate.Value & "&Tdate=" & TxttoDate.Value) & "'>")
                            End If
                            Html.AppendLine("<input type='text' class='liText' id='txt_" & _row("tsc_pdcodesub").ToString.Replace(".", "") & "' /><div class='divSelect'></div>")
                            Html.AppendLine(_row("PDC_DESC"))
                            Html.AppendLine("</li>")
                        End If
                        SubGroup = _row("tsc_pdcodesub")
                    End If
                    Group = _row("pg_code")
                Next

                ' The closings run in order: the last group's MenuThird, its li and its
                ' MenuSecond, then the section li and the MenuFirst list.
                Html.AppendLine("</ul>")
                Html.AppendLine("</li>")
                Html.AppendLine("</ul>")
                Html.AppendLine("</li>")
                Html.AppendLine("</ul>")
            End If
            ' Both trackers are reset so that the radiology pass starts a fresh grouping.
            Group = ""
            SubGroup = ""
            ' Radiology groups take only the patient and dates, and their items are keyed by
            ' PD_code instead of a sub code.
            UnionDt = InvBLL.GetRadiologyResultGroup(txtPatientID.Value, fDate, tDate)
            If UnionDt.Rows.Count > 0 Then
                Html.AppendLine("<ul class='MenuFirst'>")
                Html.AppendLine("<li>")
                Html.AppendLine("<div class='divFirst'><img src='../img/EMRPlus.png' class='ClsExpand ClsPrPlus' /><div class='divSelect'></div><label class='ClsName'>RADIOLOGY RESULTS</label></div>")

                For Each _row As DataRow In UnionDt.Rows
                    If Group <> _row("Pg_code") Then
                        If Group <> "" Then
                            Html.AppendLine("</ul>")
                            Html.AppendLine("</li>")
                            Html.AppendLine("</ul>")
                        End If
                        Html.AppendLine("<ul class='MenuSecond'>")
                        Html.AppendLine("<li>")
                        Html.AppendLine("<div class='divSecond'><img src='../img/EMRPlus.png' class='ClsExpand ClsPrPlus' /><div class='divSelect'></div><label class='ClsName'>" & _row("pgc_Desc") & " </label></div>")
                        Html.AppendLine("<ul class='MenuThird'>")
                        ' Radiology URLs carry the test's PD_code and AllResult=Y and are built
                        ' the same way in both modes.
                        Html.AppendLine("<li data-scanpdcode='" & _row("PD_code") & "' data-url='" & HttpUtility.HtmlAttributeEncode("../EMR/RadiologyResults.aspx?PT_NO=" & txtPatientID.Value & "&PdCode=" & _row("PD_code") & "&BillNo=LR&Page=Treatment&InvgStatus=Y&AllResult=Y") & "'><input type='text' class='liText' id='txt_" & _row("PD_code").ToString.Replace(".", "") & "' /><div class='divSelect'></div>")

                        Html.AppendLine(_row("PDC_DESC"))
                        Html.AppendLine("</li>")
                        SubGroup = _row("PD_code")
                    Else
                        If SubGroup <> _row("PD_code") Then
                            Html.AppendLine("<li data-scanpdcode='" & _row("PD_code") & "' data-url='" & HttpUtility.HtmlAttributeEncode("../EMR/RadiologyResults.aspx?PT_NO=" & txtPatientID.Value & "&PdCode=" & _row("PD_code") & "&BillNo=LR&Page=Treatment&InvgStatus=Y&AllResult=Y") & "'><input type='text' class='liText' id='txt_" & _row("PD_code").ToString.Replace(".", "") & "' /><div class='divSelect'></div>")
                            Html.AppendLine(_row("PDC_DESC"))
                            Html.AppendLine("</li>")

                        End If
                        SubGroup = _row("PD_code")
                    End If
                    Group = _row("pg_code")
                Next
                Html.AppendLine("</ul>")
                Html.AppendLine("</li>")
                Html.AppendLine("</ul>")
            End If
            ' This closes divPrMenu, which was opened before either section.
            Html.AppendLine("</div>")
            divData.InnerHtml = Html.ToString

            ' When both sections are empty, the tree just built is replaced by a message and the
            ' search box is hidden.
            If Dt.Rows.Count = 0 And UnionDt.Rows.Count = 0 Then
                RunScript("$('#txtSearch').hide();", False)
                divData.InnerHtml = "<div style='padding:5px;text-align:center;color:#a09e9e;font-size: 13px;'>Results not found</div>"
            Else
                txtSearch.Visible = True
                RunScript("$('#txtSearch').show();$('#txtSearch').focus();", False)
            End If
        Catch ex As Exception
            GenFn.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")

        End Try
    End Sub

    ''' <summary>
    ''' A page method callable from client script. It returns chart XML for one test's results over
    ''' a date range, or an empty string when that test has no rows.
    ''' </summary>
    <System.Web.Services.WebMethod()>
    Public Shared Function LabResultChart(ByVal paramData As Dictionary(Of String, String)) As String
        Dim objBll As InvestigationBLL = New InvestigationBLL
        Dim dtResult As DataTable = New DataTable
        Dim FilterdtResult As DataTable
        Dim html As Text.StringBuilder = New StringBuilder()
        Dim fromDate As DateTime
        Dim toDate As DateTime
        Dim genFn As GenFunction = New GenFunction()
        Dim dataset As String = ""

        Dim expRow As DataRow
        Dim panicLowerRangeValue As String = ""
        Dim panicHighRangeValue As String = ""
        Dim NormLowerRangeValue As String = ""
        Dim NormHighRangeValue As String = ""
        Dim DataTemp As String = ""
        ' As a shared method it cannot reach page controls; the session check and paramData are
        ' all it has.
        genFn.CheckSession()
        ' With an empty FromDate, both dates keep their default DateTime.MinValue and are passed
        ' on as such.
        If paramData("FromDate") <> "" Then
            genFn.ConvertToDate(paramData("FromDate"), fromDate, "dd/MM/yyyy")
            genFn.ConvertToDate(paramData("ToDate"), toDate, "dd/MM/yyyy")
        End If
        ' All tabular results for the patient in the range are loaded, then narrowed to one test
        ' in memory.
        dtResult = objBll.LoadTabularResult(paramData("pt_no"), fromDate, toDate, "", "N", "")
        ' Single quotes are doubled for the DataTable filter syntax, so code a'b becomes 'a''b'
        ' and cannot end the literal early.
        DataTemp = "tsc_pdcodesub='" & Replace(paramData("PdCodesub"), "'", "''") & "' "
        If dtResult.Select(DataTemp).Count > 0 Then
            FilterdtResult = dtResult.Select(DataTemp).CopyToDataTable
            If FilterdtResult.Select("").Length > 0 Then
                ' The chart caption is the Desc parameter, inserted without encoding.
                html.Append("<chart palette='2'  caption='" & paramData("Desc") & "' hovercapbg='FFCCFF' toolTipBorder='FFFF99' divLineColor='FFFFFF' divLineAlpha='80' bgcolor='FFFFFF' showShadow='2' showValues='0' canvasBgColor='FFFFFF' canvasBorderColor='FFFFFF' canvasBorderThickness='1' canvasBaseColor='FFFFFF' zeroPlaneColor='FFFFFF' canvasBaseAlpha='50' divLineIsDashed='0' divLineDashLen='0' divLineDashGap='0' numberPrefix='' numberSuffix='' chartTopMargin='30' chartBottomMargin='40'  chartLeftMargin='40'  chartRightMargin='40' useRoundEdges='2' legendBorderAlpha='1' >")
                dataset = "<dataset seriesName='" & paramData("Desc") & "' color='66FF33'>"
                html.Append("<categories>")
                ' Each row adds one category label and one set value in the same order, so the nth
                ' value is plotted at the nth collection date.
                For Each row As DataRow In FilterdtResult.Rows
                    html.Append("<category Label='" & Format(row("Bmd_Coll"), "dd/MM/yyyy hh:mm tt") & "'/>")
                    dataset = dataset & "<set value='" & row("Result") & "' /> "
                Next
                html.Append("</categories>")
                dataset = dataset & "</dataset>"
                'Upper and Lower Norm Range
                expRow = FilterdtResult.Select("tsn_from_norm<>0", "").FirstOrDefault()
                If Not IsNothing(expRow) Then
                    NormLowerRangeValue = expRow("tsn_from_norm").ToString
                End If
                expRow = FilterdtResult.Select("tsn_to_norm<>0", "").FirstOrDefault()
                If Not IsNothing(expRow) Then
                    NormHighRangeValue = expRow("tsn_to_norm").ToString
                End If

                ' The normal range becomes one orange trend zone between the two bounds, labelled
                ' NR.
                If NormLowerRangeValue <> "" Or NormHighRangeValue <> "" Then
                    dataset = dataset & "<trendlines>"
                    dataset = dataset & "<line startValue='" & NormLowerRangeValue & "' endValue='" & NormHighRangeValue & "' color='#ffa500' displayValue='NR'  isTrendZone='1' />" & vbCrLf
                    dataset = dataset & "</trendlines>"
                End If

                'Upper and Lower Panic range
                expRow = FilterdtResult.Select("panic_from<>0", "").FirstOrDefault()
                If Not IsNothing(expRow) Then
                    panicLowerRangeValue = expRow("panic_from").ToString
                End If
                expRow = FilterdtResult.Select("panic_To<>0", "").FirstOrDefault()
                If Not IsNothing(expRow) Then
                    panicHighRangeValue = expRow("panic_To").ToString
                End If
                'assign lower and upper panic range value to chart 
                If panicLowerRangeValue <> "" Then
                    dataset = dataset & "<trendlines>"
                    dataset = dataset & "<line startValue='" & panicLowerRangeValue & "'  color='#ff0000' displayvalue='  PR(Min)'   valueOnRight ='1' dashed='1' />"
                    dataset = dataset & "</trendlines>"
                End If

                If panicHighRangeValue <> "" Then
                    dataset = dataset & "<trendlines>"
                    dataset = dataset & "<line startValue='" & panicHighRangeValue & "'  color='#ff0000' displayvalue='  PR(Max)'   valueOnRight ='0' dashed='1' />"
                    dataset = dataset & "</trendlines>"
                End If

                ' The dataset string, trendlines included, goes after the categories, and then the
                ' chart element is closed.
                html.Append(dataset & "</chart>")
            End If
        End If
        Return html.ToString()
    End Function
    ''' <summary>
    ''' Fills the allergy panel from three lookups for the same patient (types "D", "X" and "" with
    ''' limit 50). The first two become numbered rows; the third contributes only its first row as a
    ''' bold statement.
    ''' </summary>
    Private Function LoadAllergies() As Boolean
        Dim allergiesBll As New AllergiesBLL()
        Dim dt As DataTable = New DataTable
        Dim OtherAllergic As DataTable
        Dim NoknownAllergic As DataTable
        Dim sbHtml As Text.StringBuilder
        Dim SrlNo As Integer
        Dim Allergies As String = ""
        sbHtml = New Text.StringBuilder()
        SrlNo = 0
        OtherAllergic = New DataTable
        NoknownAllergic = New DataTable
        Try
            Dim stPatientID As String = txtPatientID.Value
            If stPatientID.Length > 0 Then
                dt = allergiesBll.RetrieveAsDt(stPatientID, 50, "D")
                OtherAllergic = allergiesBll.RetrieveAsDt(stPatientID, 50, "X")
                NoknownAllergic = allergiesBll.RetrieveAsDt(stPatientID, 50, "")
                ' The heading count adds only the first two tables, for example 2 + 1 gives
                ' "Allergies ( 3 Nos. )"; the third table is not counted.
                sbHtml.Append("<h1 class='AllergyTitle'>Allergies ( " & dt.Rows.Count + OtherAllergic.Rows.Count & " Nos. )</h1>")
                sbHtml.Append("<div  style='max-height:80px;overflow:auto;padding:4px'>")
                sbHtml.Append("<table style='width:100%'>")
                ' SrlNo runs across both loops, so numbering continues from the first list into
                ' the second.
                For Each dtRow As DataRow In dt.Select
                    If Allergies.Length > 0 Then
                        Allergies = Allergies & "<br/>"
                    End If
                    SrlNo += 1
                    sbHtml.Append("<tr>")
                    sbHtml.Append("<td style='padding-right:8px;vertical-align:top;border-bottom:1px solid rgb(230, 230, 230);color:gray'>" & SrlNo & ".")
                    sbHtml.Append("</td><td style='vertical-align:top;border-bottom:1px solid rgb(230, 230, 230);white-space: pre-wrap;word-break: break-word;'>")
                    ' Generic name, plus " (item) " when a medicine item is present, is
                    ' proper-cased and then HTML-encoded.
                    sbHtml.Append(HttpUtility.HtmlEncode(StrConv(dtRow("GenericName") & IIf(IsDBNull(dtRow("MedicineItem")), "", " (" & dtRow("MedicineItem") & ") "), VbStrConv.ProperCase)))
                    sbHtml.Append("</td></tr>")
                Next
                For Each dtRow As DataRow In OtherAllergic.Select
                    If Allergies.Length > 0 Then
                        Allergies = Allergies & "<br/>"
                    End If
                    SrlNo += 1
                    sbHtml.Append("<tr>")
                    sbHtml.Append("<td style='padding-right:8px;vertical-align:top;border-bottom:1px solid rgb(230, 230, 230);color:gray'>" & SrlNo & ".")
                    sbHtml.Append("</td><td style='vertical-align:top;border-bottom:1px solid rgb(230, 230, 230);white-space: pre-wrap;word-break: break-word;'>")
                    ' Other allergies show the allergy type followed by the other-allergy text in
                    ' brackets.
                    sbHtml.Append(HttpUtility.HtmlEncode(StrConv(dtRow("ALGYTYPE") & " (" & dtRow("OTHERALLERGY") & ") ", VbStrConv.ProperCase)))
                    sbHtml.Append("</td></tr>")
                Next
                ' SrlNo is raised here as well, so a lone statement row still makes the panel
                ' visible below.
                If Not NoknownAllergic Is Nothing AndAlso NoknownAllergic.Rows.Count > 0 Then
                    sbHtml.Append("<tr>")
                    SrlNo = SrlNo + 1
                    sbHtml.Append("<td style='vertical-align:top;border-bottom:1px solid rgb(230, 230, 230);font-weight: bold;'>")
                    ' Only the first row is checked; "NKA" in any letter case shows as "No Known
                    ' Allergies", any other text is shown encoded.
                    If NoknownAllergic.Rows(0)("OTHERALLERGY").ToString.ToUpper = "NKA" Then
                        sbHtml.Append("No Known Allergies")
                    Else
                        sbHtml.Append(HttpUtility.HtmlEncode(NoknownAllergic.Rows(0)("OTHERALLERGY")))
                    End If
                    sbHtml.Append("</td></tr>")
                End If

                sbHtml.Append("</table>")
                sbHtml.Append("</div>")

                DivAlergy.InnerHtml = sbHtml.ToString
                ' The panel is hidden when no row of any kind was written; with an empty patient
                ' ID this block is skipped and the panel is left as it was.
                If SrlNo > 0 Then
                    DivAlergy.Visible = True
                Else
                    DivAlergy.Visible = False
                End If
            End If
            Return True
        Catch ex As Exception
            Dim objGen As New GenFunction
            objGen.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            Return False
        End Try
    End Function


End Class
