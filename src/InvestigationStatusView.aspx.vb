Imports Cylaza.Mediware.CAS.Core

Partial Class EMR_InvestigationStatusView
    Inherits System.Web.UI.Page

#Region "Page Load"

    ''' <summary>
    ''' Runs on every request, but the defaults block runs only on the first load, so values the
    ''' user has typed into the filters survive postbacks. The query-string keys "From", "Type",
    ''' "PT_NO", "AdmitDate" and "Docode" drive what is prefilled and which close button or lists
    ''' appear.
    ''' </summary>
    Protected Sub Page_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        ' One helper instance serves both the session check and the script registration on the RPT
        ' path further down.
        Dim _GenFunction As New GenFunction
        If IsPostBack = False Then
            txtPatientID.Focus()

            ' The caller origin is copied into a hidden field so it stays available on the client
            ' once the query string is no longer at hand.
            If Request("From") = "RPT" Then
                hdnPageCallFrom.Value = "RPT"
            End If

            ' The session check is made only on the initial load; postbacks do not repeat it here.
            _GenFunction.CheckSession()

            ' An explicit Type wins over the caller-based default: ABNORMAL selects status value 5
            ' and PANIC selects 6. Without a Type, the RPT caller gets value 0 and every other
            ' caller gets value 2.
            If Request("Type") = "ABNORMAL" Then
                cmbStatus.Value = 5
            ElseIf Request("Type") = "PANIC" Then
                cmbStatus.Value = 6
            Else
                If Request("From") = "RPT" Then
                    cmbStatus.Value = 0 ' All Results
                Else
                    cmbStatus.Value = 2 ' Result Completed
                End If
            End If

            ' When a patient number is passed, the search is pinned to that patient. The ID and
            ' name boxes are disabled on the client and the close button is hidden, and no date
            ' range is prefilled on this path.
            If Len(Request("PT_NO")) > 0 Then
                txtPatientID.Value = Request("PT_NO")
                RunScript("$('#DivRightCloseButton').hide();$('#txtPatientID').attr('disabled','disabled');$('#txtPatientName').attr('disabled','disabled');", True)
            Else
                ' Without a patient number, the range defaults to the last 90 days up to today. It
                ' is written in the same dd/MM/yyyy text format that LoadData and LoadPendingList
                ' later parse.
                txtDateFrom.Value = DateTime.Today().AddDays(-90).ToString("dd/MM/yyyy")
                txtDateTo.Value = DateTime.Today().ToString("dd/MM/yyyy")
            End If
            ' RPT and NS callers replace the from-date with AdmitDate exactly as passed, with no
            ' parsing here. A malformed AdmitDate is caught only when LoadData or LoadPendingList
            ' converts the field and raises the "Invalid From Date" warning.
            If (Request("From") = "RPT") Or (Request("From") = "NS") Then
                txtDateFrom.Value = Request("AdmitDate") : txtDateTo.Value = DateTime.Today().ToString("dd/MM/yyyy")
                ' Abnormal and panic views opened from these callers get the close button back.
                If (Request("Type") = "ABNORMAL") Or (Request("Type") = "PANIC") Then
                    RunScript("$('#DivRightCloseButton').show();", True)
                End If
            End If

            ' These callers always get the close button. The script is registered after the
            ' earlier hide script for PT_NO, so when both apply this show script runs later in
            ' document.ready.
            If (Request("From") = "EMROP") Or (Request("From") = "EMRIP") Or (Request("From") = "NSIP") Then
                RunScript("$('#DivRightCloseButton').show();", True)
            End If
            ' Fills the prescribing-doctor labels from Docode; its True/False result is not
            ' checked here.
            LoadDoctorDet()
        End If

        ' This runs on every RPT request, postbacks included, so the pending list is rebuilt each
        ' time. On a search click, btnSearch_ServerClick rebuilds it again after LoadData with the
        ' newly entered dates.
        If Request("From") = "RPT" Then
            LoadPendingList()
            _GenFunction.RunScript(Me, "MoveUnReadRowsToTop()", False)

            ' The pending-list dropdown button is offered only while the status filter holds value
            ' 2. The string Value is compared numerically through VB conversion.
            If cmbStatus.Value = 2 Then
                btnPendingListDropDown.Visible = True
            Else
                btnPendingListDropDown.Visible = False
            End If
            ' For RPT the patient search inputs and their label are made invisible server-side, so
            ' they are not rendered at all.
            txtPatientID.Visible = False : txtPatientName.Visible = False : lblFortxtPatientID.Visible = False
        Else
            btnPendingListDropDown.Visible = False
        End If
    End Sub

#End Region

#Region "Functions"

    ''' <summary>
    ''' Looks up the doctor by the Docode query value and writes the name and speciality into the
    ''' header labels, or blanks the prescribed-by area when there is nothing to show. It returns
    ''' True on success. Any exception returns False and leaves the labels as they were.
    ''' </summary>
    Private Function LoadDoctorDet() As Boolean
        Dim objDoctorBLL As Cylaza.Mediware.CAS.Domain.DoctorBLL = New Cylaza.Mediware.CAS.Domain.DoctorBLL
        Dim objdtoDoc As New DoctorDto
        Dim objCriteria As New Cylaza.Mediware.CAS.Core.Criteria
        Try
            ' The criteria object is cleared first so that only the single DoCode condition is
            ' sent to Retrieve.
            objCriteria.Clear()

            ' A missing Docode comes back from Request as Nothing, and VB compares Nothing as
            ' equal to "". So both an absent and an empty Docode take the Else branch.
            If Request("Docode") <> "" Then

                objCriteria.Add("DoCode", "=", Request("Docode"), "")
                ' Only the first record returned for the code is used.
                objdtoDoc = objDoctorBLL.Retrieve(objCriteria)(0)
                If Not objdtoDoc Is Nothing Then
                    If objdtoDoc.DocName.Length > 0 Then
                        ' The display name is prefixed with "Dr. ". The speciality is written only
                        ' on this branch.
                        lblDoctorName.InnerText = "Dr. " & objdtoDoc.DocName : lblSpeciality.InnerText = objdtoDoc.Speciality
                    Else
                        ' A record with an empty name clears the caption, name and doctor cell,
                        ' but leaves the speciality label untouched.
                        Capprescribedby.InnerText = "" : lblDoctorName.InnerText = "" : tddoctor.InnerHtml = ""
                    End If
                Else
                    ' With no record, the speciality label is cleared as well.
                    Capprescribedby.InnerText = "" : lblDoctorName.InnerText = "" : lblSpeciality.InnerText = "" : tddoctor.InnerHtml = ""
                End If

            Else
                ' Without a Docode, the name label is not cleared, unlike the two branches above.
                Capprescribedby.InnerText = "" : tddoctor.InnerHtml = "" : lblSpeciality.InnerText = ""
            End If

            Return True

        Catch exp As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Builds the result set for the grdResults GridView instead of an HTML string. Each procedure
    ''' that has sub-procedures gets an extra header row inserted before its rows. Rows are expected
    ''' to arrive with the same pd_Code adjacent, because grouping compares only against the
    ''' previous row.
    ''' </summary>
    Private Function LoadDataOld() As Boolean

        Dim _GenFunction As New GenFunction
        Dim objInvestigationBLL As New Cylaza.Mediware.CAS.Domain.InvestigationBLL
        Dim dt As New Data.DataTable
        Dim dtSorted As New Data.DataTable
        Dim rowSorted As Data.DataRow

        Dim currDate, fDate As DateTime
        Dim str As String = ""

        Try

            ' An empty date box leaves its DateTime at the default value, and that default is
            ' passed to GetResults unchanged.
            If txtDateFrom.Value <> "" Then
                ' A bad date throws, so the Catch below logs it and shows the generic load error
                ' rather than a specific warning.
                If _GenFunction.ConvertToDate(txtDateFrom.Value.Trim(), fDate, "dd/MM/yyyy") = False Then
                    Throw New Exception("Invalid From Date")
                End If
            End If
            If txtDateTo.Value <> "" Then
                If _GenFunction.ConvertToDate(txtDateTo.Value.Trim(), currDate, "dd/MM/yyyy") = False Then
                    Throw New Exception("Invalid To Date")
                End If
            End If

            ' Uses the status drop-down value and the fixed IP/OP filter "ALL", with no
            ' caller-specific mode.
            dt = objInvestigationBLL.GetResults(Request("Docode"), txtPatientID.Value.Trim, txtPatientName.Value.Trim, rdoSearchType.SelectedValue, fDate, currDate, cmbStatus.Value, "", "", Nothing, "", Nothing, "ALL", "")

            ' The extra column holds each row's classification (Group, Single or Sub) before the
            ' rows are copied.
            dt.Columns.Add("Status")
            ' Clone copies only the schema, so dtSorted starts empty with the same columns,
            ' including Status.
            dtSorted = dt.Clone

            For Each row As Data.DataRow In dt.Rows
                ' Example: rows with pd_Code A (sub-codes A1, A2) followed by B (sub-code B) come
                ' out as a header row showing A's PDC_DESC, then A1 marked Group, A2 marked Sub,
                ' and B marked Single.
                If str <> row("pd_Code") Then
                    If row("pd_Code") <> row("TSC_PDCODESUB") Then
                        row("Status") = "Group"
                        ' The inserted header row carries only the group description, placed in
                        ' the SUBPDC_DESC column so it shows in the same grid column as the
                        ' sub-procedure names.
                        rowSorted = dtSorted.NewRow
                        rowSorted("SUBPDC_DESC") = row("PDC_DESC")
                        dtSorted.Rows.Add(rowSorted)
                    Else
                        row("Status") = "Single"
                    End If
                Else
                    row("Status") = "Sub"
                End If
                ' ImportRow copies the row with the Status value just set. str remembers this
                ' pd_Code so the next row can be compared with it.
                str = row("pd_Code") : dtSorted.ImportRow(row)
            Next

            grdResults.DataSource = dtSorted : grdResults.DataBind()

            ' Client-side hideData runs once the document is ready.
            RunScript("hideData();", True)

            Return True
        Catch exp As Exception
            ' The log entry records the method name, the message and the requested URL.
            _GenFunction.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & exp.Message & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, exp, "", "")
            RunScript("ShowError('Error','Failed to Load Results');")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Builds the main results table as an HTML string in divItemSelection. First it normalises the
    ''' patient ID and fills the name, then validates the date range, then picks the GetResults
    ''' argument set by the From caller. Rows sharing the key pd_Code|pt_no|bmc_slno|bmc_cnt form
    ''' one item. A grouped item renders a header row plus hidden sub rows. The header's Viewed,
    ''' Informed and style cells are written as placeholders and filled in once all its sub rows
    ''' have been seen.
    ''' </summary>
    Private Function LoadData() As Boolean

        Dim _GenFunction As New GenFunction
        Dim objInvestigationBLL As New Cylaza.Mediware.CAS.Domain.InvestigationBLL
        Dim dt As New Data.DataTable
        Dim prvCompositeKey As String = ""

        Dim currDate, fDate As DateTime

        Dim objBuilder As New Text.StringBuilder
        Dim slIndex As Integer = 0
        Dim slsubIndex As Integer = 0

        Dim isGroupViewed As Boolean = True, isGroupInformed As Boolean = True
        Dim row As Data.DataRow
        Dim strUnviewedGroupStyle As String
        Dim objPatientBLL As New Cylaza.Mediware.CAS.Domain.PatientBLL
        Dim dtPatient As New Data.DataTable
        Dim strUnviewedRowStyle As String
        Try

            ' Only a non-blank patient ID triggers the normalisation and name lookup; the name box
            ' is otherwise left as typed.
            If txtPatientID.Value.Trim.Length > 0 Then

                ' The typed number is replaced by the normalised form from PatientNumberConvert.
                txtPatientID.Value = objPatientBLL.PatientNumberConvert(txtPatientID.Value.Trim)
                ' The normalised ID is pushed back to the client input. JavaScriptStringEncode
                ' keeps the value from breaking out of the single-quoted literal.
                RunScript("$('#txtPatientID').val('" & System.Web.HttpUtility.JavaScriptStringEncode(txtPatientID.Value) & "');", False)

                dtPatient = objPatientBLL.GetPatientById(txtPatientID.Value, "", "", "", "")

                If dtPatient.Rows.Count > 0 Then
                    ' Any ".." in the stored name becomes "." and each word is capitalised before
                    ' display. FIRSTNAME goes separately into a hidden field.
                    txtPatientName.Value = StrConv(dtPatient.Rows(0)("PTC_PTNAME").ToString().Replace("..", "."), vbProperCase)
                    hdnPatientName.Value = dtPatient.Rows(0)("FIRSTNAME") & ""
                    RunScript("$('#txtPatientName').val('" & System.Web.HttpUtility.JavaScriptStringEncode(txtPatientName.Value) & "');", False)
                End If
            End If

            ' Validation stops the load with a warning and returns False, while the Finally block
            ' still hides the patient panel.
            If txtDateFrom.Value <> "" Then
                If _GenFunction.ConvertToDate(txtDateFrom.Value.Trim(), fDate, "dd/MM/yyyy") = False Then
                    RunScript("ShowError('Warning','Invalid From Date');", False)
                    Return False
                End If
            End If
            If txtDateTo.Value <> "" Then
                If _GenFunction.ConvertToDate(txtDateTo.Value.Trim(), currDate, "dd/MM/yyyy") = False Then
                    RunScript("ShowError('Warning','Invalid To Date');", False)
                    Return False
                End If
            End If
            ' An empty date box leaves its DateTime at the default minimum value. With a from-date
            ' entered and the to-date left blank, fDate is greater than that minimum and this
            ' warning fires. With both blank, the dates are equal and the search goes ahead.
            If fDate > currDate Then
                RunScript("ShowError('Warning','From Date should be less than or equal to To Date');", False)
                Return False
            End If
            ' EMRIP passes the Doclist query value and the "EMRIP" mode. NSIP passes NSCODE with
            ' mode "NS". Every branch uses the IP/OP drop-down, unlike LoadPendingList, which
            ' always asks for "ALL".
            If Request("From") = "EMRIP" Then
                dt = objInvestigationBLL.GetResults(Request("Docode"), txtPatientID.Value.Trim, txtPatientName.Value.Trim, rdoSearchType.SelectedValue, fDate, currDate, cmbStatus.Value, "", "EMRIP", Request("Doclist"), "", Nothing, cmbIPOP.Value, "")
            ElseIf Request("From") = "NSIP" Then
                dt = objInvestigationBLL.GetResults(Request("Docode"), txtPatientID.Value.Trim, txtPatientName.Value.Trim, rdoSearchType.SelectedValue, fDate, currDate, cmbStatus.Value, Request("NSCODE"), "NS", Nothing, "", Nothing, cmbIPOP.Value, "")
            ElseIf Request("From") = "CD" Then
                ' CD with DoCode "All" sends an empty doctor code; any other DoCode is sent as
                ' given.
                If Request("DoCode") = "All" Then
                    dt = objInvestigationBLL.GetResults("", txtPatientID.Value.Trim, txtPatientName.Value.Trim, rdoSearchType.SelectedValue, fDate, currDate, cmbStatus.Value, "", "CD", Nothing, "", Nothing, cmbIPOP.Value, "")
                Else
                    dt = objInvestigationBLL.GetResults(Request("Docode"), txtPatientID.Value.Trim, txtPatientName.Value.Trim, rdoSearchType.SelectedValue, fDate, currDate, cmbStatus.Value, "", "CD", Nothing, "", Nothing, cmbIPOP.Value, "")
                End If
            ElseIf Request("From") = "EMROP" Then
                dt = objInvestigationBLL.GetResults(Request("Docode"), txtPatientID.Value.Trim, txtPatientName.Value.Trim, rdoSearchType.SelectedValue, fDate, currDate, cmbStatus.Value, "", "EMROP", Nothing, "", Nothing, cmbIPOP.Value, "")
            ElseIf Request("From") = "NSHOME" Then
                Dim strDOC As String = ""
                ' NSHOME turns "All" into an empty code. It then passes that code in both doctor
                ' positions, together with the patient and OuCode query values.
                If Request("Docode") = "All" Then
                    strDOC = ""
                Else
                    strDOC = Request("Docode")
                End If
                dt = objInvestigationBLL.GetResults(strDOC, txtPatientID.Value.Trim, txtPatientName.Value.Trim, rdoSearchType.SelectedValue, fDate, currDate, cmbStatus.Value, "", "NSHOME", strDOC, "", Request("patient"), cmbIPOP.Value, Request("OuCode"))
            Else
                ' Any other caller, RPT included, uses the plain argument set with no mode.
                dt = objInvestigationBLL.GetResults(Request("Docode"), txtPatientID.Value.Trim, txtPatientName.Value.Trim, rdoSearchType.SelectedValue, fDate, currDate, cmbStatus.Value, "", "", Nothing, "", Nothing, cmbIPOP.Value, "")
            End If

            ' Each row's classification is stored in this added column, so the rendering below can
            ' branch on it after the key comparison.
            dt.Columns.Add("Status")

            objBuilder.AppendLine("<table id='tblResults' style='margin-top:0px;' width='100%' border='0' cellspacing='0' cellpadding='4' class='CommonTable dataTable'>")
            objBuilder.AppendLine("<thead>")
            objBuilder.AppendLine("<tr>")
            objBuilder.AppendLine("<th align='left'>Sl#</th> ")
            ' The patient columns carry the rptState class only for RPT callers.
            If Request("From") = "RPT" Then
                objBuilder.AppendLine("<th class='rptState' align='left'>Patient ID</th>")
                objBuilder.AppendLine("<th class='rptState' align='left'>Patient Name</th>")
            Else
                objBuilder.AppendLine("<th align='left'>Patient ID</th>")
                objBuilder.AppendLine("<th align='left'>Patient Name</th>")
            End If
            objBuilder.AppendLine("<th align='left'>Procedure</th>")
            objBuilder.AppendLine("<th align='left'>Status</th>")
            objBuilder.AppendLine("<th align='left'>OP/IP</th>")
            objBuilder.AppendLine("<th align='left'>Prescribed Date</th>")
            objBuilder.AppendLine("<th align='left'>Billed Date</th>")
            objBuilder.AppendLine("<th align='left'>Completed Date</th>")
            objBuilder.AppendLine("<th align='center'>Viewed</th>")
            objBuilder.AppendLine("<th align='center'>Informed</th>")
            ' The Doctor Viewed column exists only for RPT. That gives 13 header cells for RPT and
            ' 12 otherwise, and every body row adds its doctor cell under the same condition so
            ' the columns stay aligned.
            If Request("From") = "RPT" Then
                objBuilder.AppendLine("<th align='left'>Doctor Viewed</th>")
            End If
            objBuilder.AppendLine("<th align='center'>Denial</th>")
            objBuilder.AppendLine("<th align='center'>Denial Reason</th>")
            objBuilder.AppendLine("</tr>")
            objBuilder.AppendLine("</thead>")
            objBuilder.AppendLine("<tbody>")

            If Request("From") = "RPT" Then
                strUnviewedGroupStyle = ""
            Else
                strUnviewedGroupStyle = ""
            End If

            If dt.Rows.Count > 0 Then

                For Each row In dt.Rows
                    ' For RPT, rows the doctor has not viewed (TDC_DOCTORVIEW exactly "No") get an
                    ' inline highlight style. Every other case uses no extra style.
                    If (Request("From") = "RPT") Then

                        If row("TDC_DOCTORVIEW").ToString() = "No" Then
                            strUnviewedRowStyle = "background-color: rgb(159, 217, 253);font-weight: bolder;font-style: italic;"
                        Else
                            strUnviewedRowStyle = ""
                        End If
                    Else
                        strUnviewedRowStyle = ""
                    End If
                    ' A change in the composite key starts a new item. Comparing patient, bill
                    ' serial and bill count as well as pd_Code keeps the same procedure for two
                    ' patients or two bills from merging into one group.
                    If prvCompositeKey <> row("pd_Code") & "|" & row("pt_no") & "|" & row("bmc_slno").ToString() & "|" & row("bmc_cnt").ToString() Then
                        ' slIndex counts items, not data rows. Example: a group with two
                        ' sub-procedures followed by a single test shows serials 1 and 2, with the
                        ' subs numbered (1) and (2) under item 1.
                        slIndex = slIndex + 1

                        ' A pd_Code that differs from its sub-code marks a grouped procedure. A
                        ' null sub-code becomes "" through ToString and therefore also counts as a
                        ' group.
                        If row("pd_Code") <> row("TSC_PDCODESUB").ToString() Then
                            row("Status") = "Group"
                            slsubIndex = 0
                            'write the group related entries
                            If prvCompositeKey <> "" Then
                                ' Before the new header is appended, the previous header's
                                ' placeholders are resolved. Replace scans the whole builder, so
                                ' doing it now means only that one header's tokens are present.
                                ' The flags are then reset to True for the new group.
                                If (Request("From") = "RPT") Then
                                    ' For RPT, an unviewed group still gets a checkbox, but it is
                                    ' hidden, so the cell looks empty rather than editable.
                                    objBuilder.Replace("[DOCTORVIEW]", IIf(isGroupViewed = True, "Yes", "<input type='checkbox' id='chkViewed' style='display:none'/>"))
                                Else
                                    objBuilder.Replace("[DOCTORVIEW]", IIf(isGroupViewed = True, "Yes", "<input type='checkbox' id='chkViewed' />"))
                                End If
                                objBuilder.Replace("[<STY>]", IIf(isGroupViewed = True, "", strUnviewedGroupStyle))
                                isGroupViewed = True

                                objBuilder.Replace("[DOCTORINFORM]", IIf(isGroupInformed = True, "Yes", "<input type='checkbox' id='chkInformed' />"))
                                isGroupInformed = True
                            End If

                            ' The header row id "tr" + BMC_SLNO + pd_code equals the class given
                            ' to this group's sub rows. The [<STY>] token is appended to the style
                            ' so it can be filled once the group's viewed state is known.
                            objBuilder.AppendLine("<tr id='tr" & row("BMC_SLNO") & row("pd_code") & "' style='" & strUnviewedRowStyle & "[<STY>]'  >")

                            ' The hidden inputs carry the same identifiers that SaveRemarks reads
                            ' from its paramData, such as bill serial, bill count, procedure and
                            ' sub-code, scan number, type and IP number.
                            objBuilder.AppendLine("<td><label id='slindx'>" & slIndex & "</label>")
                            objBuilder.AppendLine("<input type='hidden' id='hdnBillSerial' value='" & row("BMC_SLNO") & "' />")
                            objBuilder.AppendLine("<input type='hidden' id='hdnPrSlNo' value='" & row("PR_SLNO") & "'  />")
                            objBuilder.AppendLine("<input type='hidden' id='hdnBmcCount'  value='" & row("BMC_CNT") & "' />")
                            objBuilder.AppendLine("<input type='hidden' id='hdnProcCode' value='" & row("pd_code") & "' />")
                            ' The header row carries an empty sub-code and item type "G"; sub and
                            ' single rows carry the real sub-code and "S".
                            objBuilder.AppendLine("<input type='hidden' id='hdnProcCodeSub' value='' />")
                            objBuilder.AppendLine("<input type='hidden' id='hdnScanNo' value='" & row("SCAN_NO") & "' />")
                            objBuilder.AppendLine("<input type='hidden' id='hdnType' value='" & row("TYPE") & "' />")
                            ' Patient name, mobile, sex and age ride on data attributes of the
                            ' patient-number input, HTML-encoded through HtmlText.
                            objBuilder.AppendLine("<input type='hidden' id='hdnPatientNo' data-name='" & HtmlText(row("ptc_ptname")) & "' data-mobile='" & HtmlText(row("ptc_Mobile")) & "' data-sex='" & HtmlText(row("ptc_Sex")) & "' data-age='" & HtmlText(row("ptAge")) & "' value='" & HtmlText(row("pt_no")) & "' />")
                            objBuilder.AppendLine("<input type='hidden' id='hdnItemType' value='G' />")
                            objBuilder.AppendLine("<input type='hidden' id='hdnStatus' value='" & row("TSC_CHECKED") & "' />")
                            objBuilder.AppendLine("<input type='hidden' id='hdnDocCode' value='" & row("DoCode") & "' />")
                            objBuilder.AppendLine("<input type='hidden' id='hdnIPNO' value='" & row("ip_no") & "' />")
                            objBuilder.AppendLine("<input type='hidden' id='hdnVSCSLNO' value='" & row("vsc_slno") & "' />")
                            objBuilder.AppendLine("<input type='hidden' id='hdnIPOP' value='" & row("bmc_ipop") & "' />")
                            objBuilder.AppendLine("</td>")

                            If Request("From") = "RPT" Then
                                objBuilder.AppendLine("<td class='rptState'>" & HtmlText(row("pt_no")) & "</td>")
                                objBuilder.AppendLine("<td class='rptState'>" & HtmlText(row("ptc_ptname")) & "</td>")
                            Else
                                objBuilder.AppendLine("<td>" & HtmlText(row("pt_no")) & "</td>")
                                objBuilder.AppendLine("<td>" & HtmlText(row("ptc_ptname")) & "</td>")
                            End If

                            objBuilder.AppendLine("<td style='font-weight:bold;width:15%'>" & HtmlText(row("PDC_DESC")) & "</td>")
                            ' The result text shown here is also what the Completed and Pending
                            ' checks below compare against.
                            objBuilder.AppendLine("<td style='width:10%'><label ID='lblstatusRslt'>" & row("result") & "</label></td>")
                            ' A bmc_ipop of "I" shows IP, any other non-null value shows OP, and a
                            ' null value shows an empty cell.
                            If Not IsDBNull(row("bmc_ipop")) Then
                                objBuilder.AppendLine("<td><label ID=''>" & IIf(row("bmc_ipop") = "I", "IP", "OP") & "</label></td>")
                            Else
                                objBuilder.AppendLine("<td><label ID=''></label></td>")
                            End If
                            If Not IsDBNull(row("prd_date")) Then
                                ' Dates are written with GetDateString in dd/MM/yyyy hh:mm:ss tt
                                ' format; a null date gives an empty cell.
                                objBuilder.AppendLine("<td style='width:12%' >" & _GenFunction.GetDateString(row("prd_date"), "dd/MM/yyyy hh:mm:ss tt") & "</td>")
                            Else
                                objBuilder.AppendLine("<td style='width:12%' ></td>")
                            End If


                            If Not IsDBNull(row("BMD_DATE")) Then
                                objBuilder.AppendLine("<td style='width:12%' >" & _GenFunction.GetDateString(row("BMD_DATE"), "dd/MM/yyyy hh:mm:ss tt") & "</td>")
                            Else
                                objBuilder.AppendLine("<td style='width:12%' ></td>")
                            End If

                            ' The Completed Date cell of a group header stays empty; completion
                            ' dates appear on the sub rows from tsd_checkdate.
                            objBuilder.AppendLine("<td></td>")


                            ' Only a Completed header gets the Viewed and Informed placeholders.
                            ' For other results these cells are empty, so the later Replace finds
                            ' nothing to fill for that group.
                            If (row("result") = "Completed") Then
                                objBuilder.AppendLine("<td align='center'>[DOCTORVIEW]</td>")
                                objBuilder.AppendLine("<td align='center'>[DOCTORINFORM]</td>")
                            Else
                                objBuilder.AppendLine("<td></td>")
                                objBuilder.AppendLine("<td></td>")
                            End If


                            ' Doctor name column only for RPT, matching the extra header cell.
                            If Request("From") = "RPT" Then

                                objBuilder.AppendLine("<td>" & HtmlText(row("DocName")) & "</td>")
                            End If

                            'chk denail and add denial remarks
                            If (row("result") = "Pending") AndAlso IsDBNull(row("BMD_DATE")) AndAlso row("bmc_nursmarked") = "N" Then
                                ' The denial box is editable only while the item is Pending, has
                                ' no BMD_DATE and bmc_nursmarked is "N". An existing denial
                                ' (PAC_DENAIL "Y") is shown checked, and it is locked when a bill
                                ' serial exists.
                                objBuilder.AppendLine("<td align='center'>")
                                If row("PAC_DENAIL").ToString() = "Y" Then
                                    If IsDBNull(row("BMC_SLNO")) = False Then
                                        objBuilder.AppendLine("<input type='checkbox' id='chkdenial' checked='checked' disabled='disabled' title='Bill generated for all the other procedures in the request' />")
                                    Else
                                        objBuilder.AppendLine("<input type='checkbox' id='chkdenial' checked='checked'/>")
                                    End If

                                Else
                                    objBuilder.AppendLine("<input type='checkbox' id='chkdenial' />")
                                End If
                                objBuilder.AppendLine("</td>")
                            Else
                                ' Outside that editable state, a box appears only for an item that
                                ' is already denied; otherwise the cell is empty.
                                objBuilder.AppendLine("<td align='center'>")
                                If row("PAC_DENAIL").ToString() = "Y" Then
                                    If IsDBNull(row("BMC_SLNO")) = False Then
                                        objBuilder.AppendLine("<input type='checkbox' id='chkdenial' checked='checked' disabled='disabled' title='Bill generated for all the other procedures in the request' />")
                                    Else
                                        objBuilder.AppendLine("<input type='checkbox' id='chkdenial' checked='checked'/>")
                                    End If
                                End If
                                objBuilder.AppendLine("</td>")

                            End If
                            objBuilder.AppendLine("<td>")
                            ' The denial remark is HTML-encoded; a null remark becomes an empty
                            ' label.
                            objBuilder.AppendLine("<label ID='lblDenialReason'>" & HtmlText(row("PAC_DENAILREM")) & "</label>")
                            objBuilder.AppendLine("</td>")
                            objBuilder.AppendLine("</tr>")

                            ' The first data row of a group is re-marked Sub. The same row is then
                            ' also emitted as sub row (1) below, and its viewed and informed
                            ' values count toward the group totals.
                            row("Status") = "Sub"
                            ' Any sub row whose value is not exactly "Yes" makes the whole group
                            ' unviewed; a null becomes "" and counts as not viewed.
                            If row("TDC_DOCTORVIEW").ToString() <> "Yes" Then
                                isGroupViewed = False
                            End If

                            If row("TSC_RSLTINFORMEDPATIENT").ToString() <> "Yes" Then
                                isGroupInformed = False
                            End If
                        Else
                            ' A Single row leaves the group flags alone. Any earlier group's
                            ' placeholders stay pending until the next group header or the end of
                            ' the loop, and they still resolve with that group's own flags.
                            row("Status") = "Single"
                        End If
                    Else
                        ' Same key as the previous row means another sub-procedure of the current
                        ' group, and it folds into the group flags as well.
                        row("Status") = "Sub"
                        If row("TDC_DOCTORVIEW").ToString() <> "Yes" Then
                            isGroupViewed = False
                        End If

                        If row("TSC_RSLTINFORMEDPATIENT").ToString() <> "Yes" Then
                            isGroupInformed = False
                        End If
                    End If

                    ' The key is stored only after classification, so the next row is compared
                    ' against this one.
                    prvCompositeKey = row("pd_Code") & "|" & row("pt_no") & "|" & row("bmc_slno").ToString() & "|" & row("bmc_cnt").ToString()

                    ' Sub rows start hidden. Their class matches the header row id, which ties
                    ' them to their group.
                    If row("Status") = "Sub" Then
                        ' slsubIndex was reset to 0 at the group header, so the first sub row
                        ' shows (1).
                        slsubIndex = slsubIndex + 1
                        objBuilder.AppendLine("<tr style='display:none;" & strUnviewedRowStyle & "' class='tr" & row("BMC_SLNO") & row("pd_code") & "' data-rowsub='Yes'>")

                        objBuilder.AppendLine("<td>")
                        objBuilder.AppendLine("<input type='hidden' id='hdnBillSerial' value='" & row("BMC_SLNO") & "' />")
                        objBuilder.AppendLine("<input type='hidden' id='hdnPrSlNo' value='" & row("PR_SLNO") & "'  />")
                        objBuilder.AppendLine("<input type='hidden' id='hdnBmcCount'  value='" & row("BMC_CNT") & "' />")
                        objBuilder.AppendLine("<input type='hidden' id='hdnProcCode' value='" & row("pd_code") & "' />")
                        objBuilder.AppendLine("<input type='hidden' id='hdnProcCodeSub' value='" & row("tsc_pdcodesub") & "' />")
                        objBuilder.AppendLine("<input type='hidden' id='hdnScanNo' value='" & row("SCAN_NO") & "' />")
                        objBuilder.AppendLine("<input type='hidden' id='hdnType' value='" & row("TYPE") & "' />")
                        objBuilder.AppendLine("<input type='hidden' id='hdnPatientNo' data-name='" & HtmlText(row("ptc_ptname")) & "' data-mobile='" & HtmlText(row("ptc_Mobile")) & "' data-sex='" & HtmlText(row("ptc_Sex")) & "' data-age='" & HtmlText(row("ptAge")) & "' value='" & HtmlText(row("pt_no")) & "' />")
                        objBuilder.AppendLine("<input type='hidden' id='hdnItemType' value='S' />")
                        objBuilder.AppendLine("<input type='hidden' id='hdnStatus' value='" & row("TSC_CHECKED") & "' />")
                        objBuilder.AppendLine("<input type='hidden' id='hdnDocCode' value='" & row("DoCode") & "' />")
                        objBuilder.AppendLine("<input type='hidden' id='hdnIPNO' value='" & row("ip_no") & "' />")
                        objBuilder.AppendLine("<input type='hidden' id='hdnVSCSLNO' value='" & row("vsc_slno") & "' />")
                        objBuilder.AppendLine("<input type='hidden' id='hdnIPOP' value='" & row("bmc_ipop") & "' />")
                        objBuilder.AppendLine("</td>")

                        If Request("From") = "RPT" Then
                            objBuilder.AppendLine("<td class='rptState'></td>")
                            objBuilder.AppendLine("<td class='rptState'></td>")
                        Else
                            objBuilder.AppendLine("<td></td>")
                            objBuilder.AppendLine("<td></td>")
                        End If

                        ' The sub-procedure name is indented after its bracketed sub-serial.
                        objBuilder.AppendLine("<td><label id='subindx'>(" & slsubIndex & ")</label> &nbsp;&nbsp;" & HtmlText(row("SUBPDC_DESC")) & "</td>")
                        objBuilder.AppendLine("<td style='width:10%'><label ID='lblstatusRslt'>" & row("result") & "</label></td>")
                        If Not IsDBNull(row("bmc_ipop")) Then
                            objBuilder.AppendLine("<td><label ID=''>" & IIf(row("bmc_ipop") = "I", "IP", "OP") & "</label></td>")
                        Else
                            objBuilder.AppendLine("<td><label ID=''></label></td>")
                        End If
                        ' Sub rows leave Prescribed and Billed empty, because the header already
                        ' shows them, and fill Completed from tsd_checkdate.
                        objBuilder.AppendLine("<td></td>")
                        objBuilder.AppendLine("<td></td>")

                        If Not IsDBNull(row("tsd_checkdate")) Then
                            objBuilder.AppendLine("<td style='width:12%' >" & _GenFunction.GetDateString(row("tsd_checkdate"), "dd/MM/yyyy hh:mm:ss tt") & "</td>")
                        Else
                            objBuilder.AppendLine("<td></td>")
                        End If

                        objBuilder.AppendLine("<td align='center'>")
                        ' A value of exactly "No" renders a checkbox, hidden for RPT. Any other
                        ' value, such as "Yes", is written as text, and a null leaves the cell
                        ' empty.
                        If row("TDC_DOCTORVIEW").ToString() = "No" Then
                            If Request("From") = "RPT" Then
                                objBuilder.AppendLine("<input type='checkbox' id='chkViewed' style='display:none'/>")
                            Else
                                objBuilder.AppendLine("<input type='checkbox' id='chkViewed' />")
                            End If
                        Else
                            objBuilder.AppendLine(row("TDC_DOCTORVIEW").ToString())
                        End If
                        objBuilder.AppendLine("</td>")

                        objBuilder.AppendLine("<td align='center'>")
                        ' Informed follows the same rule: "No" gives a checkbox, anything else is
                        ' written as text. There is no RPT-specific hiding here.
                        If row("TSC_RSLTINFORMEDPATIENT").ToString() = "No" Then
                            objBuilder.AppendLine("<input type='checkbox' id='chkInformed' />")
                        Else
                            objBuilder.AppendLine(row("TSC_RSLTINFORMEDPATIENT").ToString())
                        End If
                        objBuilder.AppendLine("</td>")

                        If Request("From") = "RPT" Then
                            objBuilder.AppendLine("<td>" & HtmlText(row("DocName")) & "</td>")
                        End If

                        'chk denail and add denial remarks
                        If (row("result") = "Pending") AndAlso IsDBNull(row("BMD_DATE")) AndAlso row("bmc_nursmarked") = "N" Then
                            objBuilder.AppendLine("<td align='center'>")
                            If row("PAC_DENAIL").ToString() = "Y" Then
                                If IsDBNull(row("BMC_SLNO")) = False Then
                                    objBuilder.AppendLine("<input type='checkbox' id='chkdenial' checked='checked'  disabled='disabled' title='Bill generated for all the other procedures in the request'  />")
                                Else
                                    objBuilder.AppendLine("<input type='checkbox' id='chkdenial' checked='checked'/>")
                                End If

                            Else
                                objBuilder.AppendLine("<input type='checkbox' id='chkdenial' />")
                            End If
                            objBuilder.AppendLine("</td>")
                        Else
                            objBuilder.AppendLine("<td align='center'>")
                            If row("PAC_DENAIL").ToString() = "Y" Then
                                If IsDBNull(row("BMC_SLNO")) = False Then
                                    objBuilder.AppendLine("<input type='checkbox' id='chkdenial' checked='checked'  disabled='disabled' title='Bill generated for all the other procedures in the request'  />")
                                Else
                                    objBuilder.AppendLine("<input type='checkbox' id='chkdenial' checked='checked'/>")
                                End If
                            End If
                            objBuilder.AppendLine("</td>")
                        End If
                        objBuilder.AppendLine("<td>")
                        objBuilder.AppendLine("<label ID='lblDenialReason'>" & HtmlText(row("PAC_DENAILREM")) & "</label>")
                        objBuilder.AppendLine("</td>")

                        objBuilder.AppendLine("</tr>")
                    Else 'Single
                        ' A Single row shows everything on one visible line: serial, patient,
                        ' procedure name from SUBPDC_DESC, all three dates and its own Viewed and
                        ' Informed cells.
                        objBuilder.AppendLine("<tr style='" & strUnviewedRowStyle & "'>")

                        objBuilder.AppendLine("<td><label id='slindx'>" & slIndex & "</label>")
                        objBuilder.AppendLine("<input type='hidden' id='hdnBillSerial' value='" & row("BMC_SLNO") & "' />")
                        objBuilder.AppendLine("<input type='hidden' id='hdnPrSlNo' value='" & row("PR_SLNO") & "'  />")
                        objBuilder.AppendLine("<input type='hidden' id='hdnBmcCount'  value='" & row("BMC_CNT") & "' />")
                        objBuilder.AppendLine("<input type='hidden' id='hdnProcCode' value='" & row("pd_code") & "' />")
                        objBuilder.AppendLine("<input type='hidden' id='hdnProcCodeSub' value='" & row("tsc_pdcodesub") & "' />")
                        objBuilder.AppendLine("<input type='hidden' id='hdnScanNo' value='" & row("SCAN_NO") & "' />")
                        objBuilder.AppendLine("<input type='hidden' id='hdnType' value='" & row("TYPE") & "' />")
                        objBuilder.AppendLine("<input type='hidden' id='hdnPatientNo' data-name='" & HtmlText(row("ptc_ptname")) & "' data-mobile='" & HtmlText(row("ptc_Mobile")) & "' data-sex='" & HtmlText(row("ptc_Sex")) & "' data-age='" & HtmlText(row("ptAge")) & "' value='" & HtmlText(row("pt_no")) & "' />")
                        objBuilder.AppendLine("<input type='hidden' id='hdnItemType' value='S' />")
                        objBuilder.AppendLine("<input type='hidden' id='hdnStatus' value='" & row("TSC_CHECKED") & "' />")
                        objBuilder.AppendLine("<input type='hidden' id='hdnDocCode' value='" & row("DoCode") & "' />")
                        objBuilder.AppendLine("<input type='hidden' id='hdnIPNO' value='" & row("ip_no") & "' />")
                        objBuilder.AppendLine("<input type='hidden' id='hdnVSCSLNO' value='" & row("vsc_slno") & "' />")
                        objBuilder.AppendLine("<input type='hidden' id='hdnIPOP' value='" & row("bmc_ipop") & "' />")
                        objBuilder.AppendLine("</td>")

                        If Request("From") = "RPT" Then
                            objBuilder.AppendLine("<td class='rptState'>" & HtmlText(row("pt_no")) & "</td>")
                            objBuilder.AppendLine("<td class='rptState'>" & HtmlText(row("ptc_ptname")) & "</td>")
                        Else
                            objBuilder.AppendLine("<td>" & HtmlText(row("pt_no")) & "</td>")
                            objBuilder.AppendLine("<td>" & HtmlText(row("ptc_ptname")) & "</td>")
                        End If


                        objBuilder.AppendLine("<td>" & HtmlText(row("SUBPDC_DESC")) & "</td>")
                        objBuilder.AppendLine("<td style='width:10%'><label ID='lblstatusRslt'>" & row("result") & "</label></td>")
                        If Not IsDBNull(row("bmc_ipop")) Then
                            objBuilder.AppendLine("<td><label ID=''>" & IIf(row("bmc_ipop") = "I", "IP", "OP") & "</label></td>")
                        Else
                            objBuilder.AppendLine("<td><label ID=''></label></td>")
                        End If
                        If Not IsDBNull(row("prd_date")) Then
                            objBuilder.AppendLine("<td style='width:12%'>" & _GenFunction.GetDateString(row("prd_date"), "dd/MM/yyyy hh:mm:ss tt") & "</td>")
                        Else
                            objBuilder.AppendLine("<td style='width:12%' ></td>")
                        End If


                        If Not IsDBNull(row("BMD_DATE")) Then
                            objBuilder.AppendLine("<td style='width:12%' >" & _GenFunction.GetDateString(row("BMD_DATE"), "dd/MM/yyyy hh:mm:ss tt") & "</td>")
                        Else
                            objBuilder.AppendLine("<td style='width:12%' ></td>")
                        End If

                        If Not IsDBNull(row("tsd_checkdate")) Then
                            objBuilder.AppendLine("<td style='width:12%' >" & _GenFunction.GetDateString(row("tsd_checkdate"), "dd/MM/yyyy hh:mm:ss tt") & "</td>")
                        Else
                            objBuilder.AppendLine("<td style='width:12%' ></td>")
                        End If


                        objBuilder.AppendLine("<td align='center'>")
                        If row("TDC_DOCTORVIEW").ToString() = "No" Then
                            If Request("From") = "RPT" Then
                                objBuilder.AppendLine("<input type='checkbox' id='chkViewed' style='display:none' />")
                            Else
                                objBuilder.AppendLine("<input type='checkbox' id='chkViewed' />")
                            End If
                        Else
                            objBuilder.AppendLine(row("TDC_DOCTORVIEW").ToString())
                        End If
                        objBuilder.AppendLine("</td>")

                        objBuilder.AppendLine("<td align='center'>")
                        If row("TSC_RSLTINFORMEDPATIENT").ToString() = "No" Then
                            objBuilder.AppendLine("<input type='checkbox' id='chkInformed' />")
                        Else
                            objBuilder.AppendLine(row("TSC_RSLTINFORMEDPATIENT").ToString())
                        End If
                        objBuilder.AppendLine("</td>")

                        If Request("From") = "RPT" Then
                            objBuilder.AppendLine("<td>" & HtmlText(row("DocName")) & "</td>")
                        End If

                        'chk denail and add denial remarks
                        If (row("result") = "Pending") AndAlso IsDBNull(row("BMD_DATE")) AndAlso row("bmc_nursmarked") = "N" Then
                            objBuilder.AppendLine("<td align='center'>")
                            If row("PAC_DENAIL").ToString() = "Y" Then
                                If IsDBNull(row("BMC_SLNO")) = False Then
                                    objBuilder.AppendLine("<input type='checkbox' id='chkdenial' checked='checked'  disabled='disabled' title='Bill generated for all the other procedures in the request'  />")
                                Else
                                    objBuilder.AppendLine("<input type='checkbox' id='chkdenial' checked='checked'/>")
                                End If

                            Else
                                objBuilder.AppendLine("<input type='checkbox' id='chkdenial' />")
                            End If
                            objBuilder.AppendLine("</td>")
                        Else
                            objBuilder.AppendLine("<td align='center'>")
                            If row("PAC_DENAIL").ToString() = "Y" Then
                                If IsDBNull(row("BMC_SLNO")) = False Then
                                    objBuilder.AppendLine("<input type='checkbox' id='chkdenial' checked='checked'  disabled='disabled' title='Bill generated for all the other procedures in the request'  />")
                                Else
                                    objBuilder.AppendLine("<input type='checkbox' id='chkdenial' checked='checked'/>")
                                End If
                            End If
                            objBuilder.AppendLine("</td>")
                        End If
                        objBuilder.AppendLine("<td>")
                        objBuilder.AppendLine("<label ID='lblDenialReason'>" & HtmlText(row("PAC_DENAILREM")) & "</label>")
                        objBuilder.AppendLine("</td>")

                        objBuilder.AppendLine("</tr>")
                    End If

                Next

            Else
                ' With no rows, the user gets a warning, and the table is still emitted with its
                ' header and an empty body.
                RunScript("ShowError('Warning','No data exists');", False)
            End If

            objBuilder.AppendLine("</tbody>")
            objBuilder.AppendLine("</table>")

            ' The last group's placeholders are resolved after the loop. prvCompositeKey is
            ' non-empty only when at least one row was processed, so an empty result skips this
            ' step.
            If prvCompositeKey <> "" Then
                If (Request("From") = "RPT") Then
                    objBuilder.Replace("[DOCTORVIEW]", IIf(isGroupViewed = True, "Yes", "<input type='checkbox' id='chkViewed' style='display:none'/>"))
                Else
                    objBuilder.Replace("[DOCTORVIEW]", IIf(isGroupViewed = True, "Yes", "<input type='checkbox' id='chkViewed' />"))
                End If

                objBuilder.Replace("[DOCTORINFORM]", IIf(isGroupInformed = True, "Yes", "<input type='checkbox' id='chkInformed' />"))

                objBuilder.Replace("[<STY>]", IIf(isGroupViewed = True, "", strUnviewedGroupStyle))
            End If

            ' The finished markup replaces the div's content on every call.
            divItemSelection.InnerHtml = objBuilder.ToString()

            RunScript("hideData();", True)

            Return True
        Catch exp As Exception
            _GenFunction.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & exp.Message & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, exp, "", "")
            RunScript("ShowError('Error','Failed to Load Results');", False)
            Return False
        Finally
            ' Finally also runs after the early Return False from date validation, so the patient
            ' detail panel is hidden on every exit path.
            RunScript("$('#divPatientDet').hide();", True)
        End Try
    End Function

    ''' <summary>
    ''' Asks OpConsultBLL.IsEditable about the VisitNo, pt_no and DoCode query values. When it
    ''' answers False, every input, select and textarea is disabled on the client once the document
    ''' is ready. Exceptions are logged and nothing is disabled.
    ''' </summary>
    Private Sub DisableControls()
        Try
            Dim opBLL As New Cylaza.Mediware.CAS.Domain.OpConsultBLL
            If opBLL.IsEditable(Request("VisitNo"), Request("pt_no"), Request("DoCode")) = False Then
                RunScript("$(document).ready(function() {    $('input, select,  textarea').attr('disabled','disabled'); });", False)
            End If
        Catch exp As Exception
            Dim _GenFunction As New GenFunction
            _GenFunction.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & exp.Message & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, exp, "", "")
        End Try
    End Sub

    ''' <summary>
    ''' With addScriptTag, the script is wrapped so it runs on document ready; without it, the text
    ''' is registered as given. The final True makes ScriptManager add the script tags itself.
    ''' </summary>
    Private Sub RunScript(ByVal Script As String, Optional ByVal addScriptTag As Boolean = False)

        If addScriptTag Then Script = "$(document).ready(function() {   " & Script & "});"
        ' ScriptManager keeps only the first block registered for a given type and key. The
        ' timestamp has one-second precision, and the Rnd suffix makes repeated calls within the
        ' same request unlikely to share a key and be dropped.
        ScriptManager.RegisterClientScriptBlock(Me, Me.GetType(), DateTime.Now.ToString("yyyyMMddHHmmss") & Rnd(1500), Script, True)

    End Sub

    ''' <summary>
    ''' Convert.ToString turns DBNull and Nothing into "", so null columns render as empty text
    ''' instead of failing, and the result is HTML-encoded for cells and attribute values.
    ''' </summary>
    Private Function HtmlText(ByVal value As Object) As String
        Return System.Web.HttpUtility.HtmlEncode(Convert.ToString(value))
    End Function

#End Region

#Region "Event Handlers"

    ''' <summary>
    ''' Page_Load has already run on this postback. LoadData then applies the current filters, and
    ''' for RPT the pending list is rebuilt after it with the same dates.
    ''' </summary>
    Protected Sub btnSearch_ServerClick(sender As Object, e As System.EventArgs) Handles btnSearch.ServerClick
        LoadData()
        If Request("From") = "RPT" Then
            LoadPendingList()
        End If
    End Sub

    Protected Sub grdResults_PageIndexChanging(sender As Object, e As System.Web.UI.WebControls.GridViewPageEventArgs) Handles grdResults.PageIndexChanging
        ' Stores the new page index before reloading.
        grdResults.PageIndex = e.NewPageIndex
        LoadData()
    End Sub

    ''' <summary>
    ''' Page method that saves the viewed, informed and denial remarks of one row and decides
    ''' whether an SMS should go out. With the hospital setting off, no SMS is sent. With a resend
    ''' limit of 0 or less, or no earlier SMS, one is sent. Otherwise the hours since the last SMS
    ''' must exceed the limit. Returns 1 after a save attempt and 0 when anything throws, a missing
    ''' paramData key included.
    ''' </summary>
    <System.Web.Services.WebMethod()> _
    Public Shared Function SaveRemarks(ByVal paramData As Dictionary(Of String, String)) As Integer
        Dim _Investigation As New Cylaza.Mediware.CAS.Domain.InvestigationBLL
        Dim _PharmacyStoreBLL As New Cylaza.Mediware.CAS.Domain.PharmacyStoreBLL
        Dim _SendSMS As Boolean = False
        Dim currentTime As DateTime
        Dim DiffTime As TimeSpan
        Dim sLastSMSSenttime As DateTime
        Dim sLastSMSTimeStr As String = ""
        Dim _GenFunction As New GenFunction
        Try
            Dim objSettingsBLL As New Cylaza.Mediware.CAS.Domain.SettingsBLL
            Dim _hospitalSettingsDto As New HospitalSettingsDto
            Dim _SysDate As DateTime
            Dim SMSResendTimeLimit As Integer
            _hospitalSettingsDto = objSettingsBLL.GetHospitalSettings()

            If _hospitalSettingsDto.ReadytoViewSMS = "Y" Then
                _SysDate = _PharmacyStoreBLL.GetDate() 'date from server
                SMSResendTimeLimit = _hospitalSettingsDto.SMSResendTimeLimitInHrs

                ' Example: with a 6-hour limit and a last SMS 7.5 hours before the server time,
                ' 7.5 > 6 and an SMS is sent. At exactly 6 hours, no SMS is sent.
                If SMSResendTimeLimit > 0 Then
                    sLastSMSTimeStr = _Investigation.GetLatestSMSTime(paramData("type"), paramData("VscSlno"), paramData("IpNo"))
                    If sLastSMSTimeStr <> String.Empty Then
                        ' The stored time must match dd/MM/yyyy hh:mm:ss tt. If it does not parse,
                        ' _SendSMS keeps its initial False.
                        If _GenFunction.ConvertToDate(sLastSMSTimeStr, sLastSMSSenttime, "dd/MM/yyyy hh:mm:ss tt") Then
                            DiffTime = _SysDate.Subtract(sLastSMSSenttime)
                            If DiffTime.TotalHours > SMSResendTimeLimit Then
                                _SendSMS = True
                            Else
                                _SendSMS = False
                            End If
                        End If
                    Else
                        _SendSMS = True
                    End If
                Else
                    _SendSMS = True
                End If
            Else
                _SendSMS = False
            End If


            ' Type "L" saves through the lab path and "R" through the radiology path. Any other
            ' type saves nothing and still returns 1.
            If paramData("type") = "L" Then
                ' The Trim calls on the remark values need those keys to be present and non-null;
                ' a missing key throws and the method returns 0.
                _Investigation.SaveLabRemarks(paramData("billSerial"), paramData("bmcCount"), paramData("procCode"), paramData("procCodeSub"), paramData("view"), paramData("viewRemarks").Trim, paramData("inform"), paramData("informRemarks").Trim, paramData("ViewedDocode"), paramData("Denial"), paramData("Denialchk"), paramData("DenialRemarks").Trim, paramData("prSlno"), _SendSMS)

            ElseIf paramData("type") = "R" Then
                ' Val reads the leading numeric part of scanNo, so a non-numeric value becomes 0.
                _Investigation.SaveRadiologyRemarks(Val(paramData("scanNo")), paramData("view"), paramData("viewRemarks").Trim, paramData("inform"), paramData("informRemarks").Trim, paramData("ViewedDocode"), paramData("Denial"), paramData("Denialchk"), paramData("DenialRemarks").Trim, paramData("prSlno"), paramData("procCode"), paramData("billSerial"), _SendSMS)
            End If
            ' Logs the inputs and outcome of the SMS decision after the save.
            _GenFunction.AddToLogFile("InvestigationStatusView SMSSave,MAXSMSTIme=" & sLastSMSTimeStr & " Sysdate=" & _SysDate & ",CurrentTime=" & currentTime & ",HrDiffrenece=" & DiffTime.TotalHours & ",ParameterHr=" & SMSResendTimeLimit & ",BSendSMS=" & _SendSMS & "", Nothing, "", "")
            Return 1
        Catch exp As Exception
            _GenFunction.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & exp.Message & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, exp, "", "")
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Page method that returns one display string for a doctor code. The salutation has its dots
    ''' removed and one "." appended, then come the name, a space and the qualification, so a
    ''' salutation of "Dr." yields "Dr.Name Qualification". It returns Nothing when no record comes
    ''' back or an exception is logged.
    ''' </summary>
    <System.Web.Services.WebMethod()> _
    Public Shared Function GetDoctor(ByVal paramData As Dictionary(Of String, String)) As String

        Dim objDtoDoctor As New DoctorDto
        Dim objDAL As New Cylaza.Mediware.CAS.SqlDataLayer.DoctorDAL
        Dim objCriteria As New Cylaza.Mediware.CAS.Core.Criteria
        Dim _GenFunction As New GenFunction

        Try

            objCriteria.Add("DoCode", "=", paramData("DoCode"), "")
            ' Only the first record returned for the code is used; the lookup goes to DoctorDAL
            ' directly.
            objDtoDoctor = objDAL.GetDoctor(objCriteria)(0)
            If Not objDtoDoctor Is Nothing Then
                Return objDtoDoctor.Salutation.Replace(".", "") & "." & objDtoDoctor.DocName & " " & objDtoDoctor.DocQualification
            End If
            Return Nothing
        Catch exp As Exception
            _GenFunction.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & exp.Message & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, exp, "", "")
            Return Nothing
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Builds the read-only pending list into divPendingItemList for RPT callers. It uses the same
    ''' ID normalisation, date validation and composite-key grouping as LoadData, but always
    ''' requests status "1" with IP/OP "ALL". The rows carry no hidden keys or checkboxes, and an
    ''' empty result shows a "No Results Found" row instead of a warning.
    ''' </summary>
    Public Sub LoadPendingList()
        Dim _GenFunction As New GenFunction
        Dim objInvestigationBLL As New Cylaza.Mediware.CAS.Domain.InvestigationBLL
        Dim dt As New Data.DataTable

        Dim currDate, fDate As DateTime

        Dim objBuilder As New Text.StringBuilder
        Dim slIndex As Integer = 0
        Dim slsubIndex As Integer = 0
        Dim prvCompositeKey As String = ""

        Dim isAllDoctorViewed As Boolean = False, isAllPatientInformed As Boolean = False
        Dim isGroupViewed As Boolean = True, isGroupInformed As Boolean = True
        Dim row As Data.DataRow

        Try

            ' The ID is normalised and echoed to the client, but unlike LoadData the patient name
            ' is not looked up here.
            If txtPatientID.Value.Trim.Length > 0 Then

                Dim objPatient As New Cylaza.Mediware.CAS.Domain.PatientBLL
                txtPatientID.Value = objPatient.PatientNumberConvert(txtPatientID.Value.Trim)
                RunScript("$('#txtPatientID').val('" & System.Web.HttpUtility.JavaScriptStringEncode(txtPatientID.Value) & "');", False)

            End If

            ' A bad or reversed date returns early with a warning and leaves the previous pending
            ' list in place. An empty to-date combined with a filled from-date fails the order
            ' check, as in LoadData.
            If txtDateFrom.Value <> "" Then
                If _GenFunction.ConvertToDate(txtDateFrom.Value.Trim(), fDate, "dd/MM/yyyy") = False Then
                    RunScript("ShowError('Warning','Invalid From Date');", False)
                    Return
                End If
            End If
            If txtDateTo.Value <> "" Then
                If _GenFunction.ConvertToDate(txtDateTo.Value.Trim(), currDate, "dd/MM/yyyy") = False Then
                    RunScript("ShowError('Warning','Invalid To Date');", False)
                    Return
                End If
            End If
            If fDate > currDate Then
                RunScript("ShowError('Warning','From Date should be less than or equal to To Date');", False)
                Return
            End If
            ' The status argument is fixed at "1", so the drop-down selection does not affect this
            ' list.
            dt = objInvestigationBLL.GetResults(Request("Docode"), txtPatientID.Value.Trim, txtPatientName.Value.Trim, rdoSearchType.SelectedValue, fDate, currDate, "1", "", "", Nothing, "", Nothing, "ALL", "")

            dt.Columns.Add("Status")

            ' The table has eight header columns: serial, patient number, name, procedure, status
            ' and the three dates.
            objBuilder.AppendLine("<table width='100%' border='0' cellspacing='0' cellpadding='4' class='CommonTable' style='padding:0px;margin-top:1px'>")
            objBuilder.AppendLine("<tr>")
            objBuilder.AppendLine("<th align='left'>Sl#</th> ")
            If Request("From") = "RPT" Then
                objBuilder.AppendLine("<th class='rptState' align='left'>Patient No</th>")
                objBuilder.AppendLine("<th class='rptState' align='left'>Patient Name</th>")
            Else
                objBuilder.AppendLine("<th align='left'>Patient No</th>")
                objBuilder.AppendLine("<th align='left'>Patient Name</th>")
            End If
            objBuilder.AppendLine("<th align='left'>Procedure</th>")
            objBuilder.AppendLine("<th align='left'>Status</th>")
            objBuilder.AppendLine("<th align='left'>Prescribed Date</th>")
            objBuilder.AppendLine("<th align='left'>Billed Date</th>")
            objBuilder.AppendLine("<th align='left'>Completed Date</th>")
            objBuilder.AppendLine("</tr>")

            If dt.Rows.Count > 0 Then
                For Each row In dt.Rows

                    ' Items are keyed on pd_Code|pt_no|bmc_slno|bmc_cnt exactly as in LoadData, so
                    ' serial numbers in both tables advance the same way for the same data.
                    If prvCompositeKey <> row("pd_Code") & "|" & row("pt_no") & "|" & row("bmc_slno").ToString() & "|" & row("bmc_cnt").ToString() Then
                        slIndex = slIndex + 1

                        If row("pd_Code") <> row("TSC_PDCODESUB").ToString() Then
                            row("Status") = "Group"

                            slsubIndex = 0

                            'write the group related entries

                            If prvCompositeKey <> "" Then
                                isGroupViewed = True

                                isGroupInformed = True
                            End If

                            ' The header row id matches its sub rows' class, "tr" + BMC_SLNO +
                            ' pd_code, which links the group together on the client.
                            objBuilder.AppendLine("<tr id='tr" & row("BMC_SLNO") & row("pd_code") & "'   >")

                            objBuilder.AppendLine("<td><label id='slindx'>" & slIndex & "</label>")
                            objBuilder.AppendLine("</td>")

                            If Request("From") = "RPT" Then
                                objBuilder.AppendLine("<td class='rptState'>" & HtmlText(row("pt_no")) & "</td>")
                                objBuilder.AppendLine("<td class='rptState'>" & HtmlText(row("ptc_ptname")) & "</td>")
                            Else
                                objBuilder.AppendLine("<td>" & HtmlText(row("pt_no")) & "</td>")
                                objBuilder.AppendLine("<td>" & HtmlText(row("ptc_ptname")) & "</td>")
                            End If

                            objBuilder.AppendLine("<td style='font-weight:bold;width:15%'>" & HtmlText(row("PDC_DESC")) & "</td>")
                            objBuilder.AppendLine("<td style='width:10%'>" & row("result") & "</td>")

                            If Not IsDBNull(row("prd_date")) Then
                                objBuilder.AppendLine("<td style='width:12%'>" & _GenFunction.GetDateString(row("prd_date"), "dd/MM/yyyy hh:mm:ss tt") & "</td>")
                            Else
                                objBuilder.AppendLine("<td></td>")
                            End If
                            If Not IsDBNull(row("BMD_DATE")) Then
                                objBuilder.AppendLine("<td style='width:12%' >" & _GenFunction.GetDateString(row("BMD_DATE"), "dd/MM/yyyy hh:mm:ss tt") & "</td>")
                            Else
                                objBuilder.AppendLine("<td style='width:12%' ></td>")
                            End If
                            ' The header's Completed Date cell is empty; each sub row shows its
                            ' own completion date.
                            objBuilder.AppendLine("<td></td>")
                            objBuilder.AppendLine("</tr>")

                            ' As in LoadData, the group's first data row is also emitted as sub
                            ' row (1) below.
                            row("Status") = "Sub"
                            If row("TDC_DOCTORVIEW").ToString() <> "No" Then
                                isAllDoctorViewed = True
                            ElseIf row("TDC_DOCTORVIEW").ToString() <> "Yes" Then
                                isGroupViewed = False
                            End If
                            If row("TSC_RSLTINFORMEDPATIENT").ToString() <> "No" Then
                                isAllPatientInformed = True
                            ElseIf row("TSC_RSLTINFORMEDPATIENT").ToString() <> "Yes" Then
                                isGroupInformed = False
                            End If
                            If row("TDC_DOCTORVIEW").ToString() <> "Yes" Then
                                isGroupViewed = False
                            End If
                            If row("TSC_RSLTINFORMEDPATIENT").ToString() <> "Yes" Then
                                isGroupInformed = False
                            End If
                        Else
                            row("Status") = "Single"
                        End If
                    Else
                        row("Status") = "Sub"
                        If row("TDC_DOCTORVIEW").ToString() <> "No" Then
                            isAllDoctorViewed = True
                        ElseIf row("TDC_DOCTORVIEW").ToString() <> "Yes" Then
                            isGroupViewed = False
                        End If
                        If row("TSC_RSLTINFORMEDPATIENT").ToString() <> "No" Then
                            isAllPatientInformed = True
                        ElseIf row("TSC_RSLTINFORMEDPATIENT").ToString() <> "Yes" Then
                            isGroupInformed = False
                        End If
                        If row("TDC_DOCTORVIEW").ToString() <> "Yes" Then
                            isGroupViewed = False
                        End If
                        If row("TSC_RSLTINFORMEDPATIENT").ToString() <> "Yes" Then
                            isGroupInformed = False
                        End If
                    End If
                    prvCompositeKey = row("pd_Code") & "|" & row("pt_no") & "|" & row("bmc_slno").ToString() & "|" & row("bmc_cnt").ToString()

                    ' Sub rows start hidden, are numbered from 1 within their group, and show only
                    ' procedure, status and completion date.
                    If row("Status") = "Sub" Then
                        slsubIndex = slsubIndex + 1
                        objBuilder.AppendLine("<tr style='display:none;' class='tr" & row("BMC_SLNO") & row("pd_code") & "' data-rowsub='Yes'>")

                        objBuilder.AppendLine("<td>")
                        objBuilder.AppendLine("</td>")

                        If Request("From") = "RPT" Then
                            objBuilder.AppendLine("<td class='rptState'></td>")
                            objBuilder.AppendLine("<td class='rptState'></td>")
                        Else
                            objBuilder.AppendLine("<td></td>")
                            objBuilder.AppendLine("<td></td>")
                        End If


                        objBuilder.AppendLine("<td><label id='subindx'>(" & slsubIndex & ")</label> &nbsp;&nbsp;" & HtmlText(row("SUBPDC_DESC")) & "</td>")
                        objBuilder.AppendLine("<td style='width:10%'>" & row("result") & "</td>")
                        objBuilder.AppendLine("<td></td>")
                        objBuilder.AppendLine("<td></td>")
                        If Not IsDBNull(row("tsd_checkdate")) Then
                            objBuilder.AppendLine("<td>" & _GenFunction.GetDateString(row("tsd_checkdate"), "dd/MM/yyyy hh:mm:ss tt") & "</td>")
                        Else
                            objBuilder.AppendLine("<td></td>")
                        End If


                        objBuilder.AppendLine("</tr>")


                    Else 'Single

                        ' A Single row shows all columns on one visible line with the current item
                        ' serial.
                        objBuilder.AppendLine("<tr >")

                        objBuilder.AppendLine("<td><label id='slindx'>" & slIndex & "</label>")
                        objBuilder.AppendLine("</td>")

                        If Request("From") = "RPT" Then
                            objBuilder.AppendLine("<td class='rptState'>" & HtmlText(row("pt_no")) & "</td>")
                            objBuilder.AppendLine("<td class='rptState'>" & HtmlText(row("ptc_ptname")) & "</td>")
                        Else
                            objBuilder.AppendLine("<td>" & HtmlText(row("pt_no")) & "</td>")
                            objBuilder.AppendLine("<td>" & HtmlText(row("ptc_ptname")) & "</td>")
                        End If

                        objBuilder.AppendLine("<td>" & HtmlText(row("SUBPDC_DESC")) & "</td>")
                        objBuilder.AppendLine("<td style='width:10%'>" & row("result") & "</td>")

                        If Not IsDBNull(row("prd_date")) Then
                            objBuilder.AppendLine("<td style='width:12%'>" & _GenFunction.GetDateString(row("prd_date"), "dd/MM/yyyy hh:mm:ss tt") & "</td>")
                        Else
                            objBuilder.AppendLine("<td></td>")
                        End If

                        If Not IsDBNull(row("BMD_DATE")) Then
                            objBuilder.AppendLine("<td style='width:12%' >" & _GenFunction.GetDateString(row("BMD_DATE"), "dd/MM/yyyy hh:mm:ss tt") & "</td>")
                        Else
                            objBuilder.AppendLine("<td style='width:12%' ></td>")
                        End If

                        If Not IsDBNull(row("tsd_checkdate")) Then
                            objBuilder.AppendLine("<td style='width:12%' >" & _GenFunction.GetDateString(row("tsd_checkdate"), "dd/MM/yyyy hh:mm:ss tt") & "</td>")
                        Else
                            objBuilder.AppendLine("<td style='width:12%' ></td>")
                        End If

                        objBuilder.AppendLine("</tr>")


                    End If

                Next
            Else
                ' An empty result still yields a table, with a centred "No Results Found.." row.
                objBuilder.AppendLine("<tr>")
                objBuilder.AppendLine("<td colspan='10' style='text-align:center;'>No Results Found..</td>")
                objBuilder.AppendLine("</tr>")
            End If

            objBuilder.AppendLine("</table>")
            ' The pending list markup replaces the div's content only after the whole table is
            ' built, so an exception leaves the earlier content.
            divPendingItemList.InnerHtml = objBuilder.ToString()

        Catch exp As Exception
            ' Errors are logged with method name and URL, and the user sees the generic load
            ' failure.
            _GenFunction.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & exp.Message & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, exp, "", "")
            RunScript("ShowError('Error','Failed to Load Results');", False)
        End Try
    End Sub

End Class
