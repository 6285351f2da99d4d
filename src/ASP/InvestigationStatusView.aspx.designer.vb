Imports System.Globalization
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP

    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class emr_investigationstatusview_aspx
        Inherits Global.EMR_InvestigationStatusView

        Private Shared __initialized As Boolean
        Private Shared __stringResource As Object
        Private Shared __fileDependencies As Object

        <DebuggerNonUserCode()>
        Public Sub New()
            MyBase.New()
            Me.AppRelativeVirtualPath = "~/EMR/InvestigationStatusView.aspx"
            If Not __initialized Then
                __stringResource = Me.ReadStringResource()
                Dim dependencies(1) As String
                dependencies(0) = "~/EMR/InvestigationStatusView.aspx"
                dependencies(1) = "~/EMR/InvestigationStatusView.aspx.vb"
                __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                __initialized = True
            End If
            Me.Server.ScriptTimeout = 30000000
        End Sub

        Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
            Get
                Return False
            End Get
        End Property

        <DebuggerNonUserCode()>
        Private Function BuildTxtDoctorViewRem() As HtmlTextArea
            Dim ctrl As New HtmlTextArea()
            Me.txtDoctorViewRem = ctrl
            ctrl.ID = "txtDoctorViewRem"
            CType(ctrl, IAttributeAccessor).SetAttribute("maxlength", "100")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 200px; max-width: 250px; min-width: 200px; height: 40px; min-height: 40px; max-height: 40px;")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildTxtPatientInformRem() As HtmlTextArea
            Dim ctrl As New HtmlTextArea()
            Me.txtPatientInformRem = ctrl
            ctrl.ID = "txtPatientInformRem"
            CType(ctrl, IAttributeAccessor).SetAttribute("maxlength", "100")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 200px; max-width: 250px; min-width: 200px; height: 40px; min-height: 40px; max-height: 40px;")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildTxtDenailRemarks() As HtmlTextArea
            Dim ctrl As New HtmlTextArea()
            Me.txtDenailRemarks = ctrl
            ctrl.ID = "txtDenailRemarks"
            CType(ctrl, IAttributeAccessor).SetAttribute("maxlength", "100")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 200px; max-width: 250px; min-width: 200px; height: 40px; min-height: 40px; max-height: 40px;")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildHdnBillSerialMast() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            Me.hdnBillSerialMast = ctrl
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnBillSerialMast"
            ctrl.Value = ""
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildHdnPrSlNoMast() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            Me.hdnPrSlNoMast = ctrl
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnPrSlNoMast"
            ctrl.Value = ""
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildHdnBmcCountMast() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            Me.hdnBmcCountMast = ctrl
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnBmcCountMast"
            ctrl.Value = ""
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildHdnProcCodeMast() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            Me.hdnProcCodeMast = ctrl
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnProcCodeMast"
            ctrl.Value = ""
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildHdnProcCodeSubMast() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            Me.hdnProcCodeSubMast = ctrl
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnProcCodeSubMast"
            ctrl.Value = ""
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildHdnScanNog() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            Me.hdnScanNog = ctrl
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnScanNog"
            ctrl.Value = ""
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildHdnTypeMast() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            Me.hdnTypeMast = ctrl
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnTypeMast"
            ctrl.Value = ""
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildScriptManager1() As ScriptManager
            Dim ctrl As New ScriptManager()
            Me.ScriptManager1 = ctrl
            ctrl.ID = "ScriptManager1"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Sub BuildProgressTemplate(ByVal container As Control)
            Dim parser As IParserAccessor = container
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                <div class=""divLoadStatus"" style=""top: 40px"">" & vbCrLf & "                    Working...Please Wait..." & vbCrLf & "                </div>" & vbCrLf & "            "))
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildUpdateProgress1() As UpdateProgress
            Dim ctrl As New UpdateProgress()
            Me.updateProgress1 = ctrl
            ctrl.ProgressTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf BuildProgressTemplate))
            ctrl.ID = "updateProgress1"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildLblFortxtPatientID() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("label")
            Me.lblFortxtPatientID = ctrl
            CType(ctrl, IAttributeAccessor).SetAttribute("for", "txtPatientID")
            ctrl.ID = "lblFortxtPatientID"
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                    Patient ID" & vbCrLf & "                                                "))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildTxtPatientID() As HtmlInputText
            Dim ctrl As New HtmlInputText()
            Me.txtPatientID = ctrl
            ctrl.Name = "txtPatientID"
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            ctrl.ID = "txtPatientID"
            ctrl.MaxLength = 10
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 80%")
            CType(ctrl, IAttributeAccessor).SetAttribute("placeholder", "Patient#")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildTxtPatientName() As HtmlInputText
            Dim ctrl As New HtmlInputText()
            Me.txtPatientName = ctrl
            ctrl.Name = "txtPatientName"
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            ctrl.ID = "txtPatientName"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width:86%")
            ctrl.MaxLength = 60
            CType(ctrl, IAttributeAccessor).SetAttribute("placeholder", "Patient Name")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildHdnPatientName() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            Me.hdnPatientName = ctrl
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnPatientName"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildCapprescribedby() As HtmlTableCell
            Dim ctrl As New HtmlTableCell("td")
            Me.Capprescribedby = ctrl
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 9%;")
            ctrl.NoWrap = True
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "style1")
            ctrl.ID = "Capprescribedby"
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl("Prescribed by" & vbCrLf & "                                            "))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildLblDoctorName() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("label")
            Me.lblDoctorName = ctrl
            ctrl.ID = "lblDoctorName"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "FB")
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                    DoctorName"))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildLblSpeciality() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("label")
            Me.lblSpeciality = ctrl
            ctrl.ID = "lblSpeciality"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "")
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                Speciality"))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildTddoctor() As HtmlTableCell
            Dim ctrl As New HtmlTableCell("td")
            Me.tddoctor = ctrl
            ctrl.NoWrap = True
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "white-space: initial;")
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "style1")
            ctrl.ID = "tddoctor"
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                "))
            Dim doctorLabel As HtmlGenericControl = BuildLblDoctorName()
            parser.AddParsedSubObject(doctorLabel)
            parser.AddParsedSubObject(New LiteralControl(", &nbsp;" & vbCrLf & "                                            "))
            Dim specialityLabel As HtmlGenericControl = BuildLblSpeciality()
            parser.AddParsedSubObject(specialityLabel)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildBtnSearch() As HtmlInputButton
            Dim ctrl As New HtmlInputButton()
            Me.btnSearch = ctrl
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "button")
            ctrl.ID = "btnSearch"
            CType(ctrl, IAttributeAccessor).SetAttribute("accesskey", "R")
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "NewButton")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 100px;height:30px; margin-left: 5px; font-size: 12px; margin-bottom: 0px;")
            ctrl.Value = "Search [Alt+R]"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildBilledDateItem() As ListItem
            Dim item As New ListItem()
            item.Text = "Billed Date"
            item.Value = "Billed"
            item.Selected = True
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildPrescribedDateItem() As ListItem
            Dim item As New ListItem()
            item.Text = "Prescribed Date"
            item.Value = "Prescribed"
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Sub BuildSearchTypeItems(ByVal items As ListItemCollection)
            Dim billedItem As ListItem = BuildBilledDateItem()
            items.Add(billedItem)
            Dim prescribedItem As ListItem = BuildPrescribedDateItem()
            items.Add(prescribedItem)
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildRdoSearchType() As RadioButtonList
            Dim ctrl As New RadioButtonList()
            Me.rdoSearchType = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "rdoSearchType"
            ctrl.RepeatDirection = RepeatDirection.Horizontal
            BuildSearchTypeItems(ctrl.Items)
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildTxtDateFrom() As HtmlInputText
            Dim ctrl As New HtmlInputText()
            Me.txtDateFrom = ctrl
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            ctrl.Name = "txtDateFrom"
            ctrl.ID = "txtDateFrom"
            CType(ctrl, IAttributeAccessor).SetAttribute("placeholder", "DD/MM/YYYY")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width:52% ")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildTxtDateTo() As HtmlInputText
            Dim ctrl As New HtmlInputText()
            Me.txtDateTo = ctrl
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            ctrl.Name = "txtDateTo"
            ctrl.ID = "txtDateTo"
            CType(ctrl, IAttributeAccessor).SetAttribute("placeholder", "DD/MM/YYYY")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width:57% ")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildIpOpAllItem() As ListItem
            Dim item As New ListItem()
            item.Value = "ALL"
            item.Text = "All"
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildIpItem() As ListItem
            Dim item As New ListItem()
            item.Value = "IP"
            item.Text = "IP"
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildOpItem() As ListItem
            Dim item As New ListItem()
            item.Value = "OP"
            item.Text = "OP"
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildCmbIPOP() As HtmlSelect
            Dim ctrl As New HtmlSelect()
            Me.cmbIPOP = ctrl
            ctrl.Name = "cmbIPOP"
            ctrl.ID = "cmbIPOP"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 70px;")
            Dim allItem As ListItem = BuildIpOpAllItem()
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(allItem)
            Dim ipItem As ListItem = BuildIpItem()
            parser.AddParsedSubObject(ipItem)
            Dim opItem As ListItem = BuildOpItem()
            parser.AddParsedSubObject(opItem)
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildStatusAllItem() As ListItem
            Dim item As New ListItem()
            item.Value = "0"
            item.Text = "All Results"
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildStatusPendingItem() As ListItem
            Dim item As New ListItem()
            item.Value = "1"
            item.Text = "Result Pending"
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildStatusCompletedItem() As ListItem
            Dim item As New ListItem()
            item.Value = "2"
            item.Text = "Result Completed"
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildStatusViewedItem() As ListItem
            Dim item As New ListItem()
            item.Value = "3"
            item.Text = "Result Viewed"
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildStatusInformedItem() As ListItem
            Dim item As New ListItem()
            item.Value = "4"
            item.Text = "Result Informed"
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildStatusAbnormalItem() As ListItem
            Dim item As New ListItem()
            item.Value = "5"
            item.Text = "Pending Abnormal Result"
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildStatusPanicItem() As ListItem
            Dim item As New ListItem()
            item.Value = "6"
            item.Text = "Pending Panic Result"
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildCmbStatus() As HtmlSelect
            Dim ctrl As New HtmlSelect()
            Me.cmbStatus = ctrl
            ctrl.Name = "cmbStatus"
            ctrl.ID = "cmbStatus"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 80%;")
            Dim allItem As ListItem = BuildStatusAllItem()
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(allItem)
            Dim pendingItem As ListItem = BuildStatusPendingItem()
            parser.AddParsedSubObject(pendingItem)
            Dim completedItem As ListItem = BuildStatusCompletedItem()
            parser.AddParsedSubObject(completedItem)
            Dim viewedItem As ListItem = BuildStatusViewedItem()
            parser.AddParsedSubObject(viewedItem)
            Dim informedItem As ListItem = BuildStatusInformedItem()
            parser.AddParsedSubObject(informedItem)
            Dim abnormalItem As ListItem = BuildStatusAbnormalItem()
            parser.AddParsedSubObject(abnormalItem)
            Dim panicItem As ListItem = BuildStatusPanicItem()
            parser.AddParsedSubObject(panicItem)
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildAppSearch() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("div")
            Me.AppSearch = ctrl
            ctrl.ID = "AppSearch"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "LGBorder")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "display: block; box-sizing: border-box")
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(7957, 322, True))
            Dim patientIdLabel As HtmlGenericControl = BuildLblFortxtPatientID()
            parser.AddParsedSubObject(patientIdLabel)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            </td>" & vbCrLf & "                                            <td style="""">" & vbCrLf & "                                                "))
            Dim patientIdText As HtmlInputText = BuildTxtPatientID()
            parser.AddParsedSubObject(patientIdText)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            </td>" & vbCrLf & "                                            <td style=""width: 20%"" colspan=""2"" nowrap=""nowrap"" class=""style1"">" & vbCrLf & "                                                "))
            Dim patientNameText As HtmlInputText = BuildTxtPatientName()
            parser.AddParsedSubObject(patientNameText)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                 "))
            Dim patientNameHidden As HtmlInputHidden = BuildHdnPatientName()
            parser.AddParsedSubObject(patientNameHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            </td>" & vbCrLf & "                                            "))
            Dim prescribedByCell As HtmlTableCell = BuildCapprescribedby()
            parser.AddParsedSubObject(prescribedByCell)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
            Dim doctorCell As HtmlTableCell = BuildTddoctor()
            parser.AddParsedSubObject(doctorCell)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "                                            <td rowspan=""2"" style=""white-space: initial; width: 15%"">" & vbCrLf & "                                                "))
            Dim searchButton As HtmlInputButton = BuildBtnSearch()
            parser.AddParsedSubObject(searchButton)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(10103, 37, True))
            Dim searchTypeList As RadioButtonList = BuildRdoSearchType()
            parser.AddParsedSubObject(searchTypeList)
            parser.AddParsedSubObject(New LiteralControl("                                                " & vbCrLf & "                                            </td>" & vbCrLf & "                                            <td style=""width: 9.5%""  class="" "">From&nbsp"))
            Dim dateFromText As HtmlInputText = BuildTxtDateFrom()
            parser.AddParsedSubObject(dateFromText)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            </td>" & vbCrLf & "                                            <td style=""width: 8.5%"" >To&nbsp"))
            Dim dateToText As HtmlInputText = BuildTxtDateTo()
            parser.AddParsedSubObject(dateToText)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            </td>" & vbCrLf & "                                            <td nowrap=""nowrap"">IP/OP&nbsp&nbsp &nbsp;" & vbCrLf & "                                                "))
            Dim ipOpSelect As HtmlSelect = BuildCmbIPOP()
            parser.AddParsedSubObject(ipOpSelect)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(11480, 212, True))
            Dim statusSelect As HtmlSelect = BuildCmbStatus()
            parser.AddParsedSubObject(statusSelect)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(12485, 411, True))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildHdnPageCallFrom() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            Me.hdnPageCallFrom = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnPageCallFrom"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Sub BuildAlternatingRowStyle(ByVal style As TableItemStyle)
            style.CssClass = "even"
        End Sub

        <DebuggerNonUserCode()>
        Private Sub BuildRowStyle(ByVal style As TableItemStyle)
            style.CssClass = "odd"
        End Sub

        <DebuggerNonUserCode()>
        Private Sub BuildGridHeaderStyle(ByVal style As TableItemStyle)
            style.CssClass = ""
        End Sub

        <DebuggerNonUserCode()>
        Private Sub BuildPagerSettings(ByVal settings As PagerSettings)
            settings.Mode = PagerButtons.NumericFirstLast
            settings.FirstPageText = "First"
            settings.NextPageText = "Next"
            settings.PreviousPageText = "Prev."
            settings.LastPageText = "Last"
            settings.Position = PagerPosition.TopAndBottom
        End Sub

        <DebuggerNonUserCode()>
        Private Sub BuildPagerStyle(ByVal style As TableItemStyle)
            style.CssClass = "pgr"
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildSerialLabel() As Label
            Dim ctrl As New Label()
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "lblSlno"
            AddHandler ctrl.DataBinding, AddressOf BindSerialLabel
            Return ctrl
        End Function

        Public Sub BindSerialLabel(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As Label = CType(sender, Label)
            Dim container As IDataItemContainer = CType(target.BindingContainer, IDataItemContainer)
            target.Text = Convert.ToString(container.DataItemIndex + 1, CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildBillSerialHidden() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnBillSerial"
            AddHandler ctrl.DataBinding, AddressOf BindBillSerialHidden
            Return ctrl
        End Function

        Public Sub BindBillSerialHidden(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim container As IDataItemContainer = CType(target.BindingContainer, IDataItemContainer)
            target.Value = Convert.ToString(Me.Eval("BMC_SLNO"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildPrSlNoHidden() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnPrSlNo"
            AddHandler ctrl.DataBinding, AddressOf BindPrSlNoHidden
            Return ctrl
        End Function

        Public Sub BindPrSlNoHidden(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim container As IDataItemContainer = CType(target.BindingContainer, IDataItemContainer)
            target.Value = Convert.ToString(Me.Eval("PR_SLNO"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildBmcCountHidden() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnBmcCount"
            AddHandler ctrl.DataBinding, AddressOf BindBmcCountHidden
            Return ctrl
        End Function

        Public Sub BindBmcCountHidden(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim container As IDataItemContainer = CType(target.BindingContainer, IDataItemContainer)
            target.Value = Convert.ToString(Me.Eval("BMC_CNT"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildProcCodeHidden() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnProcCode"
            AddHandler ctrl.DataBinding, AddressOf BindProcCodeHidden
            Return ctrl
        End Function

        Public Sub BindProcCodeHidden(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim container As IDataItemContainer = CType(target.BindingContainer, IDataItemContainer)
            target.Value = Convert.ToString(Me.Eval("pd_code"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildProcCodeSubHidden() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnProcCodeSub"
            AddHandler ctrl.DataBinding, AddressOf BindProcCodeSubHidden
            Return ctrl
        End Function

        Public Sub BindProcCodeSubHidden(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim container As IDataItemContainer = CType(target.BindingContainer, IDataItemContainer)
            target.Value = Convert.ToString(Me.Eval("tsc_pdcodesub"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildScanNoHidden() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnScanNo"
            AddHandler ctrl.DataBinding, AddressOf BindScanNoHidden
            Return ctrl
        End Function

        Public Sub BindScanNoHidden(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim container As IDataItemContainer = CType(target.BindingContainer, IDataItemContainer)
            target.Value = Convert.ToString(Me.Eval("SCAN_NO"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildTypeHidden() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnType"
            AddHandler ctrl.DataBinding, AddressOf BindTypeHidden
            Return ctrl
        End Function

        Public Sub BindTypeHidden(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim container As IDataItemContainer = CType(target.BindingContainer, IDataItemContainer)
            target.Value = Convert.ToString(Me.Eval("TYPE"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Sub BuildSerialTemplate(ByVal container As Control)
            Dim parser As IParserAccessor = container
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                        "))
            Dim serialLabel As Label = BuildSerialLabel()
            parser.AddParsedSubObject(serialLabel)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                        "))
            Dim billSerialHidden As HtmlInputHidden = BuildBillSerialHidden()
            parser.AddParsedSubObject(billSerialHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                        "))
            Dim prSlNoHidden As HtmlInputHidden = BuildPrSlNoHidden()
            parser.AddParsedSubObject(prSlNoHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                        "))
            Dim bmcCountHidden As HtmlInputHidden = BuildBmcCountHidden()
            parser.AddParsedSubObject(bmcCountHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                        "))
            Dim procCodeHidden As HtmlInputHidden = BuildProcCodeHidden()
            parser.AddParsedSubObject(procCodeHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                        "))
            Dim procCodeSubHidden As HtmlInputHidden = BuildProcCodeSubHidden()
            parser.AddParsedSubObject(procCodeSubHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                        "))
            Dim scanNoHidden As HtmlInputHidden = BuildScanNoHidden()
            parser.AddParsedSubObject(scanNoHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                        "))
            Dim typeHidden As HtmlInputHidden = BuildTypeHidden()
            parser.AddParsedSubObject(typeHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                    "))
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildSerialField() As TemplateField
            Dim field As New TemplateField()
            field.ItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf BuildSerialTemplate), Nothing)
            field.HeaderText = "Sl#"
            Return field
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildPatientIdField() As BoundField
            Dim field As New BoundField()
            field.DataField = "pt_no"
            field.HeaderText = "Patient ID"
            field.ItemStyle.Width = New Unit(2.0, UnitType.Percentage)
            field.ItemStyle.Wrap = True
            Return field
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildPatientNameField() As BoundField
            Dim field As New BoundField()
            field.DataField = "ptc_ptname"
            field.HeaderText = "Patient Name"
            field.ItemStyle.Width = New Unit(10.0, UnitType.Percentage)
            field.ItemStyle.Wrap = True
            Return field
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildProcedureField() As BoundField
            Dim field As New BoundField()
            field.DataField = "SUBPDC_DESC"
            field.HeaderText = "Procedure"
            field.ItemStyle.Width = New Unit(8.0, UnitType.Percentage)
            field.ItemStyle.Wrap = True
            Return field
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildResultField() As BoundField
            Dim field As New BoundField()
            field.DataField = "result"
            field.HeaderText = "Status"
            field.ItemStyle.Width = New Unit(8.0, UnitType.Percentage)
            field.ItemStyle.Wrap = True
            Return field
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildPrescribedDateField() As BoundField
            Dim field As New BoundField()
            field.DataField = "prd_date"
            field.HeaderText = "Prescribed Date"
            field.DataFormatString = "{0:dd/MM/yyyy hh:mm tt}"
            field.ItemStyle.Width = New Unit(10.0, UnitType.Percentage)
            field.ItemStyle.Wrap = True
            Return field
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildBilledDateField() As BoundField
            Dim field As New BoundField()
            field.DataField = "BMD_DATE"
            field.HeaderText = "Billed Date"
            field.DataFormatString = "{0:dd/MM/yyyy hh:mm tt}"
            field.ItemStyle.Width = New Unit(10.0, UnitType.Percentage)
            field.ItemStyle.Wrap = True
            Return field
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildCompletedDateField() As BoundField
            Dim field As New BoundField()
            field.DataField = "tsd_checkdate"
            field.HeaderText = "Completed Date"
            field.DataFormatString = "{0:dd/MM/yyyy hh:mm tt}"
            field.ItemStyle.Width = New Unit(10.0, UnitType.Percentage)
            field.ItemStyle.Wrap = True
            Return field
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildViewedCheckBox() As HtmlInputCheckBox
            Dim ctrl As New HtmlInputCheckBox()
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "checkbox")
            ctrl.ID = "chkViewed"
            AddHandler ctrl.DataBinding, AddressOf BindViewedCheckBox
            Return ctrl
        End Function

        Public Sub BindViewedCheckBox(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As HtmlInputCheckBox = CType(sender, HtmlInputCheckBox)
            Dim container As IDataItemContainer = CType(target.BindingContainer, IDataItemContainer)
            target.Visible = CBool(IIf(container.DataItem("TDC_DOCTORVIEW").ToString() = "No", True, False))
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildViewedLabel() As Label
            Dim ctrl As New Label()
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "lblViewed"
            AddHandler ctrl.DataBinding, AddressOf BindViewedLabel
            Return ctrl
        End Function

        Public Sub BindViewedLabel(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As Label = CType(sender, Label)
            Dim container As IDataItemContainer = CType(target.BindingContainer, IDataItemContainer)
            target.Text = Convert.ToString(IIf(container.DataItem("TDC_DOCTORVIEW").ToString() <> "No", container.DataItem("TDC_DOCTORVIEW"), ""), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Sub BuildViewedTemplate(ByVal container As Control)
            Dim parser As IParserAccessor = container
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                        "))
            Dim viewedCheckBox As HtmlInputCheckBox = BuildViewedCheckBox()
            parser.AddParsedSubObject(viewedCheckBox)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                        "))
            Dim viewedLabel As Label = BuildViewedLabel()
            parser.AddParsedSubObject(viewedLabel)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                    "))
        End Sub

        <DebuggerNonUserCode()>
        Private Sub BuildViewedItemStyle(ByVal style As TableItemStyle)
            style.HorizontalAlign = HorizontalAlign.Center
            style.Width = New Unit(8.0, UnitType.Percentage)
            style.Wrap = True
        End Sub

        <DebuggerNonUserCode()>
        Private Sub BuildViewedHeaderStyle(ByVal style As TableItemStyle)
            style.HorizontalAlign = HorizontalAlign.Center
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildViewedField() As TemplateField
            Dim field As New TemplateField()
            field.ItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf BuildViewedTemplate), Nothing)
            field.HeaderText = "Viewed"
            BuildViewedItemStyle(field.ItemStyle)
            BuildViewedHeaderStyle(field.HeaderStyle)
            Return field
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildInformedCheckBox() As HtmlInputCheckBox
            Dim ctrl As New HtmlInputCheckBox()
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "checkbox")
            ctrl.ID = "chkInformed"
            AddHandler ctrl.DataBinding, AddressOf BindInformedCheckBox
            Return ctrl
        End Function

        Public Sub BindInformedCheckBox(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As HtmlInputCheckBox = CType(sender, HtmlInputCheckBox)
            Dim container As IDataItemContainer = CType(target.BindingContainer, IDataItemContainer)
            target.Visible = CBool(IIf(container.DataItem("TSC_RSLTINFORMEDPATIENT").ToString() = "No", True, False))
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildInformedLabel() As Label
            Dim ctrl As New Label()
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "lblInformed"
            AddHandler ctrl.DataBinding, AddressOf BindInformedLabel
            Return ctrl
        End Function

        Public Sub BindInformedLabel(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As Label = CType(sender, Label)
            Dim container As IDataItemContainer = CType(target.BindingContainer, IDataItemContainer)
            target.Text = Convert.ToString(IIf(container.DataItem("TSC_RSLTINFORMEDPATIENT").ToString() <> "No", container.DataItem("TSC_RSLTINFORMEDPATIENT"), ""), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Sub BuildInformedTemplate(ByVal container As Control)
            Dim parser As IParserAccessor = container
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                        "))
            Dim informedCheckBox As HtmlInputCheckBox = BuildInformedCheckBox()
            parser.AddParsedSubObject(informedCheckBox)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                        "))
            Dim informedLabel As Label = BuildInformedLabel()
            parser.AddParsedSubObject(informedLabel)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                    "))
        End Sub

        <DebuggerNonUserCode()>
        Private Sub BuildInformedItemStyle(ByVal style As TableItemStyle)
            style.HorizontalAlign = HorizontalAlign.Center
            style.Width = New Unit(8.0, UnitType.Percentage)
            style.Wrap = True
        End Sub

        <DebuggerNonUserCode()>
        Private Sub BuildInformedHeaderStyle(ByVal style As TableItemStyle)
            style.HorizontalAlign = HorizontalAlign.Center
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildInformedField() As TemplateField
            Dim field As New TemplateField()
            field.ItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf BuildInformedTemplate), Nothing)
            field.HeaderText = "Informed"
            BuildInformedItemStyle(field.ItemStyle)
            BuildInformedHeaderStyle(field.HeaderStyle)
            Return field
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildStatusField() As BoundField
            Dim field As New BoundField()
            field.DataField = "Status"
            field.HeaderText = "Status"
            field.ItemStyle.HorizontalAlign = HorizontalAlign.Center
            field.HeaderStyle.HorizontalAlign = HorizontalAlign.Center
            field.ItemStyle.Width = New Unit(8.0, UnitType.Percentage)
            field.ItemStyle.Wrap = True
            Return field
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildDenialCheckBox() As HtmlInputCheckBox
            Dim ctrl As New HtmlInputCheckBox()
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "checkbox")
            ctrl.ID = "chkdenial"
            AddHandler ctrl.DataBinding, AddressOf BindDenialCheckBox
            Return ctrl
        End Function

        Public Sub BindDenialCheckBox(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As HtmlInputCheckBox = CType(sender, HtmlInputCheckBox)
            Dim container As IDataItemContainer = CType(target.BindingContainer, IDataItemContainer)
            target.Checked = CBool(IIf(container.DataItem("PAC_DENAIL").ToString() = "Y", True, False))
        End Sub

        <DebuggerNonUserCode()>
        Private Sub BuildDenialTemplate(ByVal container As Control)
            Dim parser As IParserAccessor = container
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                        "))
            Dim denialCheckBox As HtmlInputCheckBox = BuildDenialCheckBox()
            parser.AddParsedSubObject(denialCheckBox)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                        " & vbCrLf & "                                                    "))
        End Sub

        <DebuggerNonUserCode()>
        Private Sub BuildDenialItemStyle(ByVal style As TableItemStyle)
            style.HorizontalAlign = HorizontalAlign.Center
            style.Width = New Unit(8.0, UnitType.Percentage)
            style.Wrap = True
        End Sub

        <DebuggerNonUserCode()>
        Private Sub BuildDenialHeaderStyle(ByVal style As TableItemStyle)
            style.HorizontalAlign = HorizontalAlign.Center
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildDenialField() As TemplateField
            Dim field As New TemplateField()
            field.ItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf BuildDenialTemplate), Nothing)
            field.HeaderText = "Denial"
            BuildDenialItemStyle(field.ItemStyle)
            BuildDenialHeaderStyle(field.HeaderStyle)
            Return field
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildDenialReasonLiteral() As DataBoundLiteralControl
            Dim ctrl As New DataBoundLiteralControl(2, 1)
            ctrl.SetStaticString(0, "'")
            ctrl.SetStaticString(1, "'")
            AddHandler ctrl.DataBinding, AddressOf BindDenialReasonLiteral
            Return ctrl
        End Function

        Public Sub BindDenialReasonLiteral(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            Dim container As IDataItemContainer = CType(target.BindingContainer, IDataItemContainer)
            target.SetDataBoundString(0, HttpUtility.HtmlEncode(Convert.ToString(container.DataItem("PAC_DENAILREM"), CultureInfo.CurrentCulture)))
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildDenialReasonLabel() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("label")
            ctrl.TemplateControl = Me
            ctrl.ID = "lblDenialReason"
            Dim reasonLiteral As DataBoundLiteralControl = BuildDenialReasonLiteral()
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(reasonLiteral)
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Sub BuildDenialReasonTemplate(ByVal container As Control)
            Dim parser As IParserAccessor = container
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                        "))
            Dim reasonLabel As HtmlGenericControl = BuildDenialReasonLabel()
            parser.AddParsedSubObject(reasonLabel)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                    "))
        End Sub

        <DebuggerNonUserCode()>
        Private Sub BuildDenialReasonItemStyle(ByVal style As TableItemStyle)
            style.HorizontalAlign = HorizontalAlign.Center
            style.Width = New Unit(10.0, UnitType.Percentage)
            style.Wrap = True
        End Sub

        <DebuggerNonUserCode()>
        Private Sub BuildDenialReasonHeaderStyle(ByVal style As TableItemStyle)
            style.HorizontalAlign = HorizontalAlign.Center
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildDenialReasonField() As TemplateField
            Dim field As New TemplateField()
            field.ItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf BuildDenialReasonTemplate), Nothing)
            field.HeaderText = "Denial Reason"
            BuildDenialReasonItemStyle(field.ItemStyle)
            BuildDenialReasonHeaderStyle(field.HeaderStyle)
            Return field
        End Function

        <DebuggerNonUserCode()>
        Private Sub BuildResultColumns(ByVal columns As DataControlFieldCollection)
            Dim serialField As TemplateField = BuildSerialField()
            columns.Add(serialField)
            Dim patientIdField As BoundField = BuildPatientIdField()
            columns.Add(patientIdField)
            Dim patientNameField As BoundField = BuildPatientNameField()
            columns.Add(patientNameField)
            Dim procedureField As BoundField = BuildProcedureField()
            columns.Add(procedureField)
            Dim resultField As BoundField = BuildResultField()
            columns.Add(resultField)
            Dim prescribedDateField As BoundField = BuildPrescribedDateField()
            columns.Add(prescribedDateField)
            Dim billedDateField As BoundField = BuildBilledDateField()
            columns.Add(billedDateField)
            Dim completedDateField As BoundField = BuildCompletedDateField()
            columns.Add(completedDateField)
            Dim viewedField As TemplateField = BuildViewedField()
            columns.Add(viewedField)
            Dim informedField As TemplateField = BuildInformedField()
            columns.Add(informedField)
            Dim statusField As BoundField = BuildStatusField()
            columns.Add(statusField)
            Dim denialField As TemplateField = BuildDenialField()
            columns.Add(denialField)
            Dim denialReasonField As TemplateField = BuildDenialReasonField()
            columns.Add(denialReasonField)
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildGrdResults() As GridView
            Dim ctrl As New GridView()
            Me.grdResults = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "grdResults"
            CType(ctrl, IAttributeAccessor).SetAttribute("Style", "border-collapse: inherit")
            ctrl.AutoGenerateColumns = False
            ctrl.BorderStyle = BorderStyle.None
            ctrl.CellPadding = 4
            ctrl.CssClass = "dataTable CommonTable "
            ctrl.GridLines = GridLines.None
            ctrl.Width = New Unit(100.0, UnitType.Percentage)
            ctrl.PageSize = 9
            BuildAlternatingRowStyle(ctrl.AlternatingRowStyle)
            BuildRowStyle(ctrl.RowStyle)
            BuildGridHeaderStyle(ctrl.HeaderStyle)
            BuildPagerSettings(ctrl.PagerSettings)
            BuildPagerStyle(ctrl.PagerStyle)
            BuildResultColumns(ctrl.Columns)
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildDivItemSelection() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("div")
            Me.divItemSelection = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "divItemSelection"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "LGBorder")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "margin-top: 2px; box-sizing: border-box; height: 200px; overflow-y: auto; overflow-x: hidden; width: 100%; padding-top: 0px;")
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                      " & vbCrLf & "                                          "))
            Dim resultsGrid As GridView = BuildGrdResults()
            parser.AddParsedSubObject(resultsGrid)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildBtnPendingListDropDown() As HtmlImage
            Dim ctrl As New HtmlImage()
            Me.btnPendingListDropDown = ctrl
            ctrl.TemplateControl = Me
            ctrl.Src = "../img/ListDown.png"
            ctrl.ID = "btnPendingListDropDown"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "NewButton")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 10px; left: 97%; height: 10px; position: absolute; margin-top: -18px;")
            CType(ctrl, IAttributeAccessor).SetAttribute("title", "Pending List")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildDivPendingItemList() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("div")
            Me.divPendingItemList = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "divPendingItemList"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "overflow-y: auto; height: 80%;")
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Sub BuildResultsPanelContent(ByVal container As Control)
            Dim parser As IParserAccessor = container
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
            Dim pageCallFromHidden As HtmlInputHidden = BuildHdnPageCallFrom()
            parser.AddParsedSubObject(pageCallFromHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
            Dim itemSelectionDiv As HtmlGenericControl = BuildDivItemSelection()
            parser.AddParsedSubObject(itemSelectionDiv)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    <div>" & vbCrLf & "                                        "))
            Dim pendingListImage As HtmlImage = BuildBtnPendingListDropDown()
            parser.AddParsedSubObject(pendingListImage)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(20620, 112, True))
            Dim pendingItemListDiv As HtmlGenericControl = BuildDivPendingItemList()
            parser.AddParsedSubObject(pendingItemListDiv)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        </div>" & vbCrLf & "                                    </div>" & vbCrLf & "                                "))
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildSearchTrigger() As AsyncPostBackTrigger
            Dim trigger As New AsyncPostBackTrigger()
            trigger.ControlID = "btnSearch"
            trigger.EventName = "ServerClick"
            Return trigger
        End Function

        <DebuggerNonUserCode()>
        Private Sub BuildSearchTriggers(ByVal triggers As UpdatePanelTriggerCollection)
            Dim searchTrigger As AsyncPostBackTrigger = BuildSearchTrigger()
            triggers.Add(searchTrigger)
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildUpdPanel1() As UpdatePanel
            Dim ctrl As New UpdatePanel()
            Me.updPanel1 = ctrl
            ctrl.ContentTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf BuildResultsPanelContent))
            ctrl.ID = "updPanel1"
            BuildSearchTriggers(ctrl.Triggers)
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildDefStatusAllItem() As ListItem
            Dim item As New ListItem()
            item.Value = "0"
            item.Text = "All Results"
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildDefStatusPendingItem() As ListItem
            Dim item As New ListItem()
            item.Value = "1"
            item.Text = "Result Pending"
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildDefStatusCompletedItem() As ListItem
            Dim item As New ListItem()
            item.Value = "2"
            item.Text = "Result Completed"
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildDefStatusViewedItem() As ListItem
            Dim item As New ListItem()
            item.Value = "3"
            item.Text = "Result Viewed"
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildDefStatusInformedItem() As ListItem
            Dim item As New ListItem()
            item.Value = "4"
            item.Text = "Result Informed"
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildDefStatusAbnormalItem() As ListItem
            Dim item As New ListItem()
            item.Value = "5"
            item.Text = "Pending Abnormal Result"
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildDefStatusPanicItem() As ListItem
            Dim item As New ListItem()
            item.Value = "6"
            item.Text = "Pending Panic Result"
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildCmbDefStatus() As HtmlSelect
            Dim ctrl As New HtmlSelect()
            Me.cmbDefStatus = ctrl
            ctrl.Name = "cmbDefStatus"
            ctrl.ID = "cmbDefStatus"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 80%;")
            Dim allItem As ListItem = BuildDefStatusAllItem()
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(allItem)
            Dim pendingItem As ListItem = BuildDefStatusPendingItem()
            parser.AddParsedSubObject(pendingItem)
            Dim completedItem As ListItem = BuildDefStatusCompletedItem()
            parser.AddParsedSubObject(completedItem)
            Dim viewedItem As ListItem = BuildDefStatusViewedItem()
            parser.AddParsedSubObject(viewedItem)
            Dim informedItem As ListItem = BuildDefStatusInformedItem()
            parser.AddParsedSubObject(informedItem)
            Dim abnormalItem As ListItem = BuildDefStatusAbnormalItem()
            parser.AddParsedSubObject(abnormalItem)
            Dim panicItem As ListItem = BuildDefStatusPanicItem()
            parser.AddParsedSubObject(panicItem)
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildForm1() As HtmlForm
            Dim ctrl As New HtmlForm()
            Me.form1 = ctrl
            ctrl.ID = "form1"
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(5380, 217, True))
            Dim doctorViewRemText As HtmlTextArea = BuildTxtDoctorViewRem()
            parser.AddParsedSubObject(doctorViewRemText)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    </td>" & vbCrLf & "                </tr>" & vbCrLf & "                <tr id=""trInform"" style=""display: none;"">" & vbCrLf & "                    <td>Patient Informed Remarks" & vbCrLf & "                    </td>" & vbCrLf & "                    <td>" & vbCrLf & "                        "))
            Dim patientInformRemText As HtmlTextArea = BuildTxtPatientInformRem()
            parser.AddParsedSubObject(patientInformRemText)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    </td>" & vbCrLf & "                </tr>" & vbCrLf & "                <tr id=""trDenial"" style=""display: none;"">" & vbCrLf & "                    <td>Denial Remarks" & vbCrLf & "                    </td>" & vbCrLf & "                    <td>" & vbCrLf & "                        "))
            Dim denialRemarksText As HtmlTextArea = BuildTxtDenailRemarks()
            parser.AddParsedSubObject(denialRemarksText)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(6542, 120, True))
            Dim billSerialMastHidden As HtmlInputHidden = BuildHdnBillSerialMast()
            parser.AddParsedSubObject(billSerialMastHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            Dim prSlNoMastHidden As HtmlInputHidden = BuildHdnPrSlNoMast()
            parser.AddParsedSubObject(prSlNoMastHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            Dim bmcCountMastHidden As HtmlInputHidden = BuildHdnBmcCountMast()
            parser.AddParsedSubObject(bmcCountMastHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            Dim procCodeMastHidden As HtmlInputHidden = BuildHdnProcCodeMast()
            parser.AddParsedSubObject(procCodeMastHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            Dim procCodeSubMastHidden As HtmlInputHidden = BuildHdnProcCodeSubMast()
            parser.AddParsedSubObject(procCodeSubMastHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            Dim scanNoMastHidden As HtmlInputHidden = BuildHdnScanNog()
            parser.AddParsedSubObject(scanNoMastHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            Dim typeMastHidden As HtmlInputHidden = BuildHdnTypeMast()
            parser.AddParsedSubObject(typeMastHidden)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(7258, 21, True))
            Dim scriptManagerControl As ScriptManager = BuildScriptManager1()
            parser.AddParsedSubObject(scriptManagerControl)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "         <div id=""LoadingImage"" style=""display: none;"">" & vbCrLf & "    <img src=""../Img/PageLoader.gif"" alt=""Loading...""  />" & vbCrLf & "     </div>" & vbCrLf & "        "))
            Dim progressControl As UpdateProgress = BuildUpdateProgress1()
            parser.AddParsedSubObject(progressControl)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(7836, 22, True))
            Dim searchDiv As HtmlGenericControl = BuildAppSearch()
            parser.AddParsedSubObject(searchDiv)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        </td>" & vbCrLf & "                    </tr>" & vbCrLf & "                    <tr>" & vbCrLf & "                        <td style=""width: 100%;"">" & vbCrLf & "                            "))
            Dim resultsPanel As UpdatePanel = BuildUpdPanel1()
            parser.AddParsedSubObject(resultsPanel)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(20990, 92, True))
            Dim defStatusSelect As HtmlSelect = BuildCmbDefStatus()
            parser.AddParsedSubObject(defStatusSelect)
            parser.AddParsedSubObject(New LiteralControl(" " & vbCrLf & "        </div>" & vbCrLf & "    "))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Sub BuildControlTree(ByVal page As emr_investigationstatusview_aspx)
            Me.InitializeCulture()
            Dim form As HtmlForm = BuildForm1()
            Dim parser As IParserAccessor = page
            parser.AddParsedSubObject(form)
            page.SetRenderMethodDelegate(New RenderMethod(AddressOf RenderPage))
        End Sub

        Private Sub RenderPage(ByVal writer As HtmlTextWriter, ByVal parameterContainer As Control)
            Me.WriteUTF8ResourceString(writer, 131, 478, True)
            writer.Write(HttpUtility.JavaScriptStringEncode(Request("Popup")))
            writer.Write("' == ""Y"") {" & vbCrLf & "                $('#DivRightCloseButton,.TitleDisplay').hide();" & vbCrLf & "                $('#SummaryDiv').css(""margin-top"", ""0px"");" & vbCrLf & "                $('#BtnChart').show();" & vbCrLf & "            }" & vbCrLf & "            if ('")
            writer.Write(HttpUtility.JavaScriptStringEncode(Request("From")))
            writer.Write("' == ""RPT"") {" & vbCrLf & "                $('#DivinvHead').html('Reports');" & vbCrLf & "                $('#BtnChart').show();" & vbCrLf & "            }" & vbCrLf & "            if ('")
            writer.Write(HttpUtility.JavaScriptStringEncode(Request("From")))
            writer.Write("' == ""EMROP"") {" & vbCrLf & "                $('#DivinvHead').html('Abnormal Results');" & vbCrLf & "            }" & vbCrLf & "            if ('")
            writer.Write(HttpUtility.JavaScriptStringEncode(Request("From")))
            writer.Write("' == ""EMRIP"") {" & vbCrLf & "                $('#DivinvHead').html('Abnormal Results');" & vbCrLf & "            }" & vbCrLf & "            if ('")
            writer.Write(HttpUtility.JavaScriptStringEncode(Request("From")))
            writer.Write("' == ""NSIP"") {" & vbCrLf & "                $('#DivinvHead').html('Abnormal Results');" & vbCrLf & "            }" & vbCrLf & "            if (('")
            writer.Write(HttpUtility.JavaScriptStringEncode(Request("From")))
            writer.Write("' == ""EMRIP"") && ('")
            writer.Write(HttpUtility.JavaScriptStringEncode(Request("Type")))
            writer.Write("' == ""PANIC"")) {" & vbCrLf & "                $('#DivinvHead').html('Panic Results');" & vbCrLf & "            }" & vbCrLf & "            if (('")
            writer.Write(HttpUtility.JavaScriptStringEncode(Request("From")))
            writer.Write("' == ""EMROP"") && ('")
            writer.Write(HttpUtility.JavaScriptStringEncode(Request("Type")))
            writer.Write("' == ""PANIC"")) {" & vbCrLf & "                $('#DivinvHead').html('Panic Results');" & vbCrLf & "            }" & vbCrLf & "            if (('")
            writer.Write(HttpUtility.JavaScriptStringEncode(Request("From")))
            writer.Write("' == ""CD"") && ('")
            writer.Write(HttpUtility.JavaScriptStringEncode(Request("Type")))
            writer.Write("' == ""PANIC"")) {" & vbCrLf & "                $('#DivinvHead').html('Panic Results');" & vbCrLf & "            }" & vbCrLf & "            if (('")
            writer.Write(HttpUtility.JavaScriptStringEncode(Request("From")))
            writer.Write("' == ""CD"") && ('")
            writer.Write(HttpUtility.JavaScriptStringEncode(Request("Type")))
            Me.WriteUTF8ResourceString(writer, 2380, 68, True)
            writer.Write(HttpUtility.JavaScriptStringEncode(Request("From")))
            Me.WriteUTF8ResourceString(writer, 2504, 55, True)
            writer.Write(DateTime.Today.ToString("dd/MM/yyyy"))
            writer.Write("');" & vbCrLf & "            //$('#txtDateTo').val('")
            writer.Write(DateTime.Today.ToString("dd/MM/yyyy"))
            Me.WriteUTF8ResourceString(writer, 2696, 26, True)
            writer.Write(Len(Request("PT_NO")))
            writer.Write("'" & vbCrLf & "                if (PatNum == 0) {" & vbCrLf & "                    $(""#txtPatientID"").val("""");" & vbCrLf & "                    $(""#txtPatientName"").val("""");" & vbCrLf & "                    $('#txtDateFrom').val('")
            writer.Write(DateTime.Today.AddDays(-90.0).ToString("dd/MM/yyyy", CultureInfo.InvariantCulture))
            writer.Write("');" & vbCrLf & "                    $('#txtDateTo').val('")
            writer.Write(DateTime.Today.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture))
            writer.Write("');" & vbCrLf & "                }" & vbCrLf & "                if ('")
            writer.Write(HttpUtility.JavaScriptStringEncode(Request("From")))
            writer.Write("' == ""RPT"" || '")
            writer.Write(HttpUtility.JavaScriptStringEncode(Request("From")))
            writer.Write("' == ""NS"") {" & vbCrLf & "                    $('#txtDateFrom').val('")
            writer.Write(HttpUtility.JavaScriptStringEncode(Request("AdmitDate")))
            writer.Write("');" & vbCrLf & "                    $('#txtDateTo').val('")
            writer.Write(DateTime.Today.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture))
            Me.WriteUTF8ResourceString(writer, 3582, 125, True)
            writer.Write(HttpUtility.JavaScriptStringEncode(Request("From")))
            writer.Write("' == ""RPT"") {" & vbCrLf & "                    var url = 'IPConsult.aspx?pt_no=' + '")
            writer.Write(HttpUtility.JavaScriptStringEncode(Request("pt_no")))
            writer.Write("' + ""&Ipno="" + '")
            writer.Write(HttpUtility.JavaScriptStringEncode(Request("Ipno")))
            writer.Write("' + ""&DoCode="" + '")
            writer.Write(HttpUtility.JavaScriptStringEncode(Request("DoCode")))
            writer.Write("' + ""&AdmitDate="" + '")
            writer.Write(HttpUtility.JavaScriptStringEncode(Request("AdmitDate")))
            writer.Write("' + ""&CvSlno="" + '")
            writer.Write(HttpUtility.JavaScriptStringEncode(Request("CvSlno")))
            writer.Write("' + ""&TrSlno="" + '")
            writer.Write(HttpUtility.JavaScriptStringEncode(Request("TrSlno")))
            writer.Write("' + ""&OPIP=IP"";" & vbCrLf & "                    window.location.href = url;" & vbCrLf & "                }" & vbCrLf & "                else if ('")
            writer.Write(HttpUtility.JavaScriptStringEncode(Request("From")))
            writer.Write("' == ""NS"") {" & vbCrLf & "                    var url = '../NS/PatientMenu.aspx?pt_no=' + '")
            writer.Write(HttpUtility.JavaScriptStringEncode(Request("pt_no")))
            writer.Write("' + ""&Ipno="" + '")
            writer.Write(HttpUtility.JavaScriptStringEncode(Request("Ipno")))
            writer.Write("' + ""&DoCode="" + '")
            writer.Write(HttpUtility.JavaScriptStringEncode(Request("DoCode")))
            writer.Write("' + ""&AdmitDate="" + '")
            writer.Write(HttpUtility.JavaScriptStringEncode(Request("AdmitDate")))
            Me.WriteUTF8ResourceString(writer, 4802, 37, True)
            writer.Write(HttpUtility.JavaScriptStringEncode(Request("pt_no")))
            writer.Write("' + ""&DoCode="" + '")
            writer.Write(HttpUtility.JavaScriptStringEncode(Request("DoCode")))
            writer.Write("';" & vbCrLf & "                ////                url = ""../AjaxRequest.aspx?ReqType=EMR_GetFavouriteProcResult&ptno="" + '")
            writer.Write(HttpUtility.JavaScriptStringEncode(Request("pt_no")))
            writer.Write("' + ""&DoCode="" + '")
            writer.Write(HttpUtility.JavaScriptStringEncode(Request("DoCode")))
            Me.WriteUTF8ResourceString(writer, 5216, 132, True)
            parameterContainer.Controls(0).RenderControl(writer)
            writer.Write(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf)
        End Sub

        <DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            Me.SetStringResourcePointer(__stringResource, 0)
            BuildControlTree(Me)
            Me.AddWrappedFileDependencies(__fileDependencies)
            Me.Request.ValidateInput()
        End Sub

        <DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            Return -568964460
        End Function

        <DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(ByVal context As HttpContext)
            MyBase.ProcessRequest(context)
        End Sub

    End Class

End Namespace
