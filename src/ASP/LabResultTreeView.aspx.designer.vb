Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.HtmlControls

Namespace ASP
Public Class emr_labresulttreeview_aspx
    Inherits Global.EMR_LabResultTreeView

    Private Shared __initialized As Boolean
    Private Shared __stringResource As Object
    Private Shared __fileDependencies As Object

    <DebuggerNonUserCode()>
    Public Sub New()
        MyBase.New()
        Me.AppRelativeVirtualPath = "~/EMR/LabResultTreeView.aspx"
        If Not __initialized Then
            __stringResource = Me.ReadStringResource()
            Dim dependencies(1) As String
            dependencies(0) = "~/EMR/LabResultTreeView.aspx"
            dependencies(1) = "~/EMR/LabResultTreeView.aspx.vb"
            __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
            __initialized = True
        End If
    End Sub

    Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
        Get
            Return False
        End Get
    End Property

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control3() As HtmlMeta
        Dim ctrl As New HtmlMeta()
        Dim attributes As IAttributeAccessor = ctrl
        attributes.SetAttribute("http-equiv", "Content-Type")
        ctrl.Content = "text/html; charset=utf-8"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control4() As HtmlTitle
        Dim ctrl As New HtmlTitle()
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl("Ellíder EMR - Easy to Use Web EMR for your clinical requirements."))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control5() As HtmlLink
        Dim ctrl As New HtmlLink()
        ctrl.Href = "../jqueryui/css/cupertino/jquery-ui-1.10.0.custom.css"
        Dim attributes As IAttributeAccessor = ctrl
        attributes.SetAttribute("rel", "stylesheet")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control6() As HtmlLink
        Dim ctrl As New HtmlLink()
        ctrl.Href = "../css/NSStyle.css"
        Dim attributes As IAttributeAccessor = ctrl
        attributes.SetAttribute("rel", "stylesheet")
        attributes.SetAttribute("type", "text/css")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control7() As HtmlLink
        Dim ctrl As New HtmlLink()
        ctrl.Href = "../css/EMRStyle.css"
        Dim attributes As IAttributeAccessor = ctrl
        attributes.SetAttribute("rel", "stylesheet")
        attributes.SetAttribute("type", "text/css")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control8() As HtmlLink
        Dim ctrl As New HtmlLink()
        ctrl.Href = "../css/EMRPatientRecord.css"
        Dim attributes As IAttributeAccessor = ctrl
        attributes.SetAttribute("rel", "stylesheet")
        attributes.SetAttribute("type", "text/css")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control9() As HtmlLink
        Dim ctrl As New HtmlLink()
        ctrl.Href = "../CSS/jquery.datetimepicker.css"
        Dim attributes As IAttributeAccessor = ctrl
        attributes.SetAttribute("rel", "stylesheet")
        attributes.SetAttribute("type", "text/css")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control2() As HtmlHead
        Dim ctrl As New HtmlHead("head")
        Dim meta As HtmlMeta = Me.__BuildControl__control3()
        Dim title As HtmlTitle
        Dim link1, link2, link3, link4, link5 As HtmlLink
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(meta)
        title = Me.__BuildControl__control4()
        parser.AddParsedSubObject(title)
        link1 = Me.__BuildControl__control5()
        parser.AddParsedSubObject(link1)
        link2 = Me.__BuildControl__control6()
        parser.AddParsedSubObject(link2)
        link3 = Me.__BuildControl__control7()
        parser.AddParsedSubObject(link3)
        link4 = Me.__BuildControl__control8()
        parser.AddParsedSubObject(link4)
        link5 = Me.__BuildControl__control9()
        parser.AddParsedSubObject(link5)
        ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf Me.__Render__control2))
        Return ctrl
    End Function

    Private Sub __Render__control2(writer As HtmlTextWriter, parameterContainer As Control)
        parameterContainer.Controls(0).RenderControl(writer)
        parameterContainer.Controls(1).RenderControl(writer)
        parameterContainer.Controls(2).RenderControl(writer)
        parameterContainer.Controls(3).RenderControl(writer)
        parameterContainer.Controls(4).RenderControl(writer)
        parameterContainer.Controls(5).RenderControl(writer)
        parameterContainer.Controls(6).RenderControl(writer)
        Me.WriteUTF8ResourceString(writer, 0, 595, True)
        writer.Write(HttpUtility.JavaScriptStringEncode(Request("Pt_No")))
        writer.Write("' != """") {" & vbCrLf & "                $(""#txtPatientID"").val('")
        writer.Write(HttpUtility.JavaScriptStringEncode(Request("Pt_No")))
        writer.Write("');" & vbCrLf & "                $(""#txtPatientID"").attr(""disabled"", ""disabled"");" & vbCrLf & "                $(""#divColumnRight,#DivRightCloseButton"").hide();" & vbCrLf & "                $(""#DivMainPage,#divChart"").css(""width"", ""80%"");" & vbCrLf & "            }" & vbCrLf & "            if ('")
        writer.Write(HttpUtility.JavaScriptStringEncode(Request("Popup")))
        Me.WriteUTF8ResourceString(writer, 595, 82, True)
        writer.Write(HttpUtility.JavaScriptStringEncode(Request("Pt_No")))
        writer.Write("' != """") {" & vbCrLf & "                $(""#txtPatientID"").val('")
        writer.Write(HttpUtility.JavaScriptStringEncode(Request("Pt_No")))
        Me.WriteUTF8ResourceString(writer, 677, 79, True)
        writer.Write(Date.Today.ToString("dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture))
        Me.WriteUTF8ResourceString(writer, 756, 28, True)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControlScriptManager1() As ScriptManager
        Dim ctrl As New ScriptManager()
        ScriptManager1 = ctrl
        ctrl.ID = "ScriptManager1"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control10(container As Control)
        Dim parser As IParserAccessor = container
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            <div class=""divLoadStatus"" style=""top: 40px"">" & vbCrLf & "                Working...Please Wait...</div>" & vbCrLf & "        "))
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControlUpdateProgress1() As UpdateProgress
        Dim ctrl As New UpdateProgress()
        UpdateProgress1 = ctrl
        ctrl.ProgressTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control10))
        ctrl.ID = "UpdateProgress1"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlhdnPdcode() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        hdnPdcode = ctrl
        ctrl.TemplateControl = Me
        Dim attributes As IAttributeAccessor = ctrl
        attributes.SetAttribute("type", "hidden")
        ctrl.ID = "hdnPdcode"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlhdnPdcodeSub() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        hdnPdcodeSub = ctrl
        ctrl.TemplateControl = Me
        Dim attributes As IAttributeAccessor = ctrl
        attributes.SetAttribute("type", "hidden")
        ctrl.ID = "hdnPdcodeSub"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlhdnScanPdcode() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        hdnScanPdcode = ctrl
        ctrl.TemplateControl = Me
        Dim attributes As IAttributeAccessor = ctrl
        attributes.SetAttribute("type", "hidden")
        ctrl.ID = "hdnScanPdcode"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtPatientID() As HtmlInputText
        Dim ctrl As New HtmlInputText()
        txtPatientID = ctrl
        ctrl.TemplateControl = Me
        Dim attributes As IAttributeAccessor = ctrl
        attributes.SetAttribute("type", "text")
        ctrl.ID = "txtPatientID"
        attributes.SetAttribute("style", "width: 80px; display: inline")
        attributes.SetAttribute("class", "Mandatory")
        attributes.SetAttribute("tabindex", "0")
        ctrl.MaxLength = 10
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlchkDatewise() As HtmlInputCheckBox
        Dim ctrl As New HtmlInputCheckBox()
        chkDatewise = ctrl
        ctrl.TemplateControl = Me
        Dim attributes As IAttributeAccessor = ctrl
        attributes.SetAttribute("type", "checkbox")
        ctrl.ID = "chkDatewise"
        attributes.SetAttribute("style", "margin-left: 25px;" & vbCrLf & "                        vertical-align: middle;")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlTxtFromDate() As HtmlInputText
        Dim ctrl As New HtmlInputText()
        TxtFromDate = ctrl
        ctrl.TemplateControl = Me
        Dim attributes As IAttributeAccessor = ctrl
        attributes.SetAttribute("type", "text")
        ctrl.ID = "TxtFromDate"
        attributes.SetAttribute("style", "width: 80px; display: inline")
        attributes.SetAttribute("readonly", "")
        ctrl.Disabled = True
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlTxttoDate() As HtmlInputText
        Dim ctrl As New HtmlInputText()
        TxttoDate = ctrl
        ctrl.TemplateControl = Me
        Dim attributes As IAttributeAccessor = ctrl
        attributes.SetAttribute("type", "text")
        ctrl.ID = "TxttoDate"
        attributes.SetAttribute("style", "width: 80px; display: inline;")
        attributes.SetAttribute("readonly", "")
        ctrl.Disabled = True
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlBtnShow() As HtmlInputButton
        Dim ctrl As New HtmlInputButton()
        BtnShow = ctrl
        ctrl.TemplateControl = Me
        Dim attributes As IAttributeAccessor = ctrl
        attributes.SetAttribute("type", "button")
        ctrl.ID = "BtnShow"
        attributes.SetAttribute("style", "width: 100px; margin-left: 12px;")
        attributes.SetAttribute("class", "NewButton")
        ctrl.Value = "Search [Alt+R]"
        attributes.SetAttribute("accesskey", "r")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlbtnPrint() As HtmlInputButton
        Dim ctrl As New HtmlInputButton()
        btnPrint = ctrl
        ctrl.TemplateControl = Me
        Dim attributes As IAttributeAccessor = ctrl
        attributes.SetAttribute("type", "button")
        ctrl.ID = "btnPrint"
        attributes.SetAttribute("style", "width: 100px; margin-left: 12px;")
        attributes.SetAttribute("class", "NewButton")
        ctrl.Value = "Print [Alt+P]"
        attributes.SetAttribute("accesskey", "p")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtSearch() As HtmlInputText
        Dim ctrl As New HtmlInputText()
        txtSearch = ctrl
        Dim attributes As IAttributeAccessor = ctrl
        attributes.SetAttribute("type", "text")
        ctrl.ID = "txtSearch"
        attributes.SetAttribute("placeholder", "Search")
        attributes.SetAttribute("style", "display: none;")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControldivData() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("div")
        divData = ctrl
        ctrl.ID = "divData"
        Dim attributes As IAttributeAccessor = ctrl
        attributes.SetAttribute("style", "height: 95%;")
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlDivContent() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("div")
        DivContent = ctrl
        ctrl.TemplateControl = Me
        ctrl.ID = "DivContent"
        Dim attributes As IAttributeAccessor = ctrl
        attributes.SetAttribute("class", "menuContainer")
        attributes.SetAttribute("style", "width: 20%; float: left;" & vbCrLf & "                    box-shadow: 0px 0px 1px 0px #d8d8d8;")
        Dim search As HtmlInputText
        Dim data As HtmlGenericControl
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    <div style=""text-align: center; padding: 2px;"">" & vbCrLf & "                        "))
        search = Me.__BuildControltxtSearch()
        parser.AddParsedSubObject(search)
        parser.AddParsedSubObject(New LiteralControl("</div>" & vbCrLf & "                    "))
        data = Me.__BuildControldivData()
        parser.AddParsedSubObject(data)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlimgPhoto() As HtmlImage
        Dim ctrl As New HtmlImage()
        imgPhoto = ctrl
        ctrl.TemplateControl = Me
        ctrl.Src = "../Img/nophoto.png"
        ctrl.ID = "imgPhoto"
        Dim attributes As IAttributeAccessor = ctrl
        attributes.SetAttribute("class", "LGShadow LGBorder")
        attributes.SetAttribute("style", "padding: 4px; border-color: rgb(168, 168, 168); width: 43%;")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlimgVIP() As HtmlImage
        Dim ctrl As New HtmlImage()
        imgVIP = ctrl
        ctrl.TemplateControl = Me
        ctrl.Src = "../Img/vip.png"
        Dim attributes As IAttributeAccessor = ctrl
        attributes.SetAttribute("title", "VIP Patient")
        ctrl.Visible = False
        ctrl.ID = "imgVIP"
        attributes.SetAttribute("style", "padding-top: 5px;")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlimgVVIP() As HtmlImage
        Dim ctrl As New HtmlImage()
        imgVVIP = ctrl
        ctrl.TemplateControl = Me
        ctrl.Src = "../Img/vvip.png"
        Dim attributes As IAttributeAccessor = ctrl
        attributes.SetAttribute("title", "VVIP Patient")
        ctrl.Visible = False
        ctrl.ID = "imgVVIP"
        attributes.SetAttribute("style", "padding-top: 5px;")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblPatientId() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("div")
        lblPatientId = ctrl
        ctrl.TemplateControl = Me
        Dim attributes As IAttributeAccessor = ctrl
        attributes.SetAttribute("class", "BlueRTCurveBox")
        ctrl.ID = "lblPatientId"
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblPatientName() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("div")
        lblPatientName = ctrl
        ctrl.TemplateControl = Me
        Dim attributes As IAttributeAccessor = ctrl
        attributes.SetAttribute("class", "RedRBCurveBox")
        ctrl.ID = "lblPatientName"
        attributes.SetAttribute("style", "padding-top: 3px;" & vbCrLf & "                                    padding-bottom: 3px; line-height: 15px; display: none;")
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblPatientAge() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("div")
        lblPatientAge = ctrl
        ctrl.TemplateControl = Me
        Dim attributes As IAttributeAccessor = ctrl
        attributes.SetAttribute("class", "PSub")
        ctrl.ID = "lblPatientAge"
        attributes.SetAttribute("style", "text-align: right; font-weight: bold;" & vbCrLf & "                                    font-size: 14px; color: black; line-height: 21px; border-bottom: 1px solid gray;" & vbCrLf & "                                    display: none; margin-bottom: 5px;")
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblPatientDob() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("div")
        lblPatientDob = ctrl
        ctrl.TemplateControl = Me
        Dim attributes As IAttributeAccessor = ctrl
        attributes.SetAttribute("class", "PSub")
        ctrl.ID = "lblPatientDob"
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblPatientContact() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("div")
        lblPatientContact = ctrl
        ctrl.TemplateControl = Me
        Dim attributes As IAttributeAccessor = ctrl
        attributes.SetAttribute("class", "PSub")
        ctrl.ID = "lblPatientContact"
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblpatientInsurance() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("div")
        lblpatientInsurance = ctrl
        ctrl.TemplateControl = Me
        Dim attributes As IAttributeAccessor = ctrl
        attributes.SetAttribute("class", "PSub")
        ctrl.ID = "lblpatientInsurance"
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblPatientAddress() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("div")
        lblPatientAddress = ctrl
        ctrl.TemplateControl = Me
        Dim attributes As IAttributeAccessor = ctrl
        attributes.SetAttribute("class", "PSub")
        ctrl.ID = "lblPatientAddress"
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblPatientOccupation() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("div")
        lblPatientOccupation = ctrl
        ctrl.TemplateControl = Me
        Dim attributes As IAttributeAccessor = ctrl
        attributes.SetAttribute("class", "PSub")
        ctrl.ID = "lblPatientOccupation"
        attributes.SetAttribute("style", "background-color: rgba(57, 153, 19, 0.16);" & vbCrLf & "                                    display: none; color: rgb(27, 25, 27); font-weight: bold; padding: 5px;")
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlDivAlergy() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("div")
        DivAlergy = ctrl
        ctrl.TemplateControl = Me
        ctrl.ID = "DivAlergy"
        Dim attributes As IAttributeAccessor = ctrl
        attributes.SetAttribute("class", "Alergy LGBorder")
        attributes.SetAttribute("style", "max-height: 227px;")
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control12(container As Control)
        Dim photo As HtmlImage
        Dim address, occupation, alergy As HtmlGenericControl
        Dim vip, vvip As HtmlImage
        Dim patientId, patientName, patientAge, patientDob, patientContact, patientInsurance As HtmlGenericControl
        Dim parser As IParserAccessor = container
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
        photo = Me.__BuildControlimgPhoto()
        parser.AddParsedSubObject(photo)
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(784, 90, True))
        vip = Me.__BuildControlimgVIP()
        parser.AddParsedSubObject(vip)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
        vvip = Me.__BuildControlimgVVIP()
        parser.AddParsedSubObject(vvip)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                </div>" & vbCrLf & "                                "))
        patientId = Me.__BuildControllblPatientId()
        parser.AddParsedSubObject(patientId)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                <!-- Name <br>-->" & vbCrLf & "                                "))
        patientName = Me.__BuildControllblPatientName()
        parser.AddParsedSubObject(patientName)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                <!--Gender/ Age <br>-->" & vbCrLf & "                                "))
        patientAge = Me.__BuildControllblPatientAge()
        parser.AddParsedSubObject(patientAge)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                <!--DOB<br>-->" & vbCrLf & "                                "))
        patientDob = Me.__BuildControllblPatientDob()
        parser.AddParsedSubObject(patientDob)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
        patientContact = Me.__BuildControllblPatientContact()
        parser.AddParsedSubObject(patientContact)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
        patientInsurance = Me.__BuildControllblpatientInsurance()
        parser.AddParsedSubObject(patientInsurance)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                <div class=""PSub"" id=""lblpatientInsuranceInfo"">" & vbCrLf & "                                </div>" & vbCrLf & "                                "))
        address = Me.__BuildControllblPatientAddress()
        parser.AddParsedSubObject(address)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
        occupation = Me.__BuildControllblPatientOccupation()
        parser.AddParsedSubObject(occupation)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
        alergy = Me.__BuildControlDivAlergy()
        parser.AddParsedSubObject(alergy)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                 <iframe id='divresultPrint' style='display: none' class='LGShadow'></iframe>" & vbCrLf & "                            "))
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControlUpdPanelAllergy() As UpdatePanel
        Dim ctrl As New UpdatePanel()
        UpdPanelAllergy = ctrl
        ctrl.TemplateControl = Me
        ctrl.ContentTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control12))
        ctrl.ID = "UpdPanelAllergy"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control11(container As Control)
        Dim pdcode As HtmlInputHidden
        Dim content As HtmlGenericControl
        Dim allergyPanel As UpdatePanel
        Dim pdcodeSub, scanPdcode As HtmlInputHidden
        Dim patientID As HtmlInputText
        Dim datewise As HtmlInputCheckBox
        Dim fromDate, toDate As HtmlInputText
        Dim show, print As HtmlInputButton
        Dim parser As IParserAccessor = container
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            "))
        pdcode = Me.__BuildControlhdnPdcode()
        parser.AddParsedSubObject(pdcode)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            "))
        pdcodeSub = Me.__BuildControlhdnPdcodeSub()
        parser.AddParsedSubObject(pdcodeSub)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            "))
        scanPdcode = Me.__BuildControlhdnScanPdcode()
        parser.AddParsedSubObject(scanPdcode)
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(874, 244, True))
        patientID = Me.__BuildControltxtPatientID()
        parser.AddParsedSubObject(patientID)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
        datewise = Me.__BuildControlchkDatewise()
        parser.AddParsedSubObject(datewise)
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(1118, 308, True))
        fromDate = Me.__BuildControlTxtFromDate()
        parser.AddParsedSubObject(fromDate)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    <label for=""TxttoDate"" style=""display: inline;"">" & vbCrLf & "                        To Date" & vbCrLf & "                    </label>" & vbCrLf & "                    "))
        toDate = Me.__BuildControlTxttoDate()
        parser.AddParsedSubObject(toDate)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
        show = Me.__BuildControlBtnShow()
        parser.AddParsedSubObject(show)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
        print = Me.__BuildControlbtnPrint()
        parser.AddParsedSubObject(print)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                </div>" & vbCrLf & "                "))
        content = Me.__BuildControlDivContent()
        parser.AddParsedSubObject(content)
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(1426, 405, True))
        allergyPanel = Me.__BuildControlUpdPanelAllergy()
        parser.AddParsedSubObject(allergyPanel)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    </div>" & vbCrLf & "                </div>" & vbCrLf & "                <div id=""divChart"" style=""width: 62%; float: left;display:none;"">" & vbCrLf & "                </div>" & vbCrLf & "            </div>" & vbCrLf & "        "))
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControlUpdatePanel1() As UpdatePanel
        Dim ctrl As New UpdatePanel()
        UpdatePanel1 = ctrl
        ctrl.ContentTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control11))
        ctrl.ID = "UpdatePanel1"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlform1() As HtmlForm
        Dim ctrl As New HtmlForm()
        form1 = ctrl
        ctrl.ID = "form1"
        Dim scriptManager As ScriptManager
        Dim progress As UpdateProgress
        Dim panel As UpdatePanel
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(1831, 5, True))
        scriptManager = Me.__BuildControlScriptManager1()
        parser.AddParsedSubObject(scriptManager)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
        progress = Me.__BuildControlUpdateProgress1()
        parser.AddParsedSubObject(progress)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    <div id=""divErrorMessage"" style="""">" & vbCrLf & "    </div>" & vbCrLf & "    "))
        panel = Me.__BuildControlUpdatePanel1()
        parser.AddParsedSubObject(panel)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControlTree(page As emr_labresulttreeview_aspx)
        Me.InitializeCulture()
        Dim head As HtmlHead
        Dim form As HtmlForm
        Dim parser As IParserAccessor = page
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "<!DOCTYPE html>" & vbCrLf & "<html>" & vbCrLf))
        head = Me.__BuildControl__control2()
        parser.AddParsedSubObject(head)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "<body>" & vbCrLf & "    "))
        form = Me.__BuildControlform1()
        parser.AddParsedSubObject(form)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf))
    End Sub

    <DebuggerNonUserCode()>
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        Me.SetStringResourcePointer(__stringResource, 0)
        Me.__BuildControlTree(Me)
        Me.AddWrappedFileDependencies(__fileDependencies)
        Me.Request.ValidateInput()
    End Sub

    <DebuggerNonUserCode()>
    Public Overrides Function GetTypeHashCode() As Integer
        Return -590364495
    End Function

    <DebuggerNonUserCode()>
    Public Overrides Sub ProcessRequest(context As HttpContext)
        MyBase.ProcessRequest(context)
    End Sub
End Class
End Namespace
