<%@ Page Language="VB" AutoEventWireup="false" Inherits="EMR_InvestigationStatusView" CodeFile="InvestigationStatusView.aspx.vb" %>

<!DOCTYPE html>
<html >
<head>
    <title></title>

     <script language="javascript" src="../Scripts/jquery-1.10.2.min.js"></script>
     <script language="javascript" src="../Scripts/Common.js"></script>
    <link href="../Css/Emr.css" rel="stylesheet" />
    <link href="../cylazas/cylazas.css" type="text/css" rel="stylesheet" />

    <script type="text/javascript" language="javascript">
        $(document).ready(function () {
           
            
            if ('<%=HttpUtility.JavaScriptStringEncode(Request("Popup"))%>' == "Y") {
                $('#DivRightCloseButton,.TitleDisplay').hide();
                $('#SummaryDiv').css("margin-top", "0px");
                $('#BtnChart').show();
            }
            if ('<%=HttpUtility.JavaScriptStringEncode(Request("From"))%>' == "RPT") {
                $('#DivinvHead').html('Reports');
                $('#BtnChart').show();
            }
            if ('<%=HttpUtility.JavaScriptStringEncode(Request("From"))%>' == "EMROP") {
                $('#DivinvHead').html('Abnormal Results');
            }
            if ('<%=HttpUtility.JavaScriptStringEncode(Request("From"))%>' == "EMRIP") {
                $('#DivinvHead').html('Abnormal Results');
            }
            if ('<%=HttpUtility.JavaScriptStringEncode(Request("From"))%>' == "NSIP") {
                $('#DivinvHead').html('Abnormal Results');
            }
            if (('<%=HttpUtility.JavaScriptStringEncode(Request("From"))%>' == "EMRIP") && ('<%=HttpUtility.JavaScriptStringEncode(Request("Type"))%>' == "PANIC")) {
                $('#DivinvHead').html('Panic Results');
            }
            if (('<%=HttpUtility.JavaScriptStringEncode(Request("From"))%>' == "EMROP") && ('<%=HttpUtility.JavaScriptStringEncode(Request("Type"))%>' == "PANIC")) {
                $('#DivinvHead').html('Panic Results');
            }
            if (('<%=HttpUtility.JavaScriptStringEncode(Request("From"))%>' == "CD") && ('<%=HttpUtility.JavaScriptStringEncode(Request("Type"))%>' == "PANIC")) {
                $('#DivinvHead').html('Panic Results');
            }
            if (('<%=HttpUtility.JavaScriptStringEncode(Request("From"))%>' == "CD") && ('<%=HttpUtility.JavaScriptStringEncode(Request("Type"))%>' == "CRITICAL")) {
                $('#DivinvHead').text('Patient: <%=HttpUtility.JavaScriptStringEncode(Request("From"))%>');
            }


            $('#txtDateFrom').val('<%=System.DateTime.Today.ToString("dd/MM/yyyy")%>');
            //$('#txtDateTo').val('<%=System.DateTime.Today.ToString("dd/MM/yyyy")%>');
            PatNum = '<%=Len(Request("PT_NO"))%>'
            if (PatNum == 0) {
                $("#txtPatientID").val("");
                $("#txtPatientName").val("");
                $('#txtDateFrom').val('<%= System.DateTime.Today.AddDays(-90).ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture) %>');
                $('#txtDateTo').val('<%=System.DateTime.Today.ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture)%>');
            }
            if ('<%=HttpUtility.JavaScriptStringEncode(Request("From"))%>' == "RPT" || '<%=HttpUtility.JavaScriptStringEncode(Request("From"))%>' == "NS") {
                $('#txtDateFrom').val('<%=HttpUtility.JavaScriptStringEncode(Request("AdmitDate"))%>');
                $('#txtDateTo').val('<%=System.DateTime.Today.ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture)%>');
                $('#BtnChart').show();
            }
            $('#BtnChart').click(function () {
                if ('<%=HttpUtility.JavaScriptStringEncode(Request("From"))%>' == "RPT") {
                    var url = 'IPConsult.aspx?pt_no=' + '<%=HttpUtility.JavaScriptStringEncode(Request("pt_no"))%>' + "&Ipno=" + '<%=HttpUtility.JavaScriptStringEncode(Request("Ipno"))%>' + "&DoCode=" + '<%=HttpUtility.JavaScriptStringEncode(Request("DoCode"))%>' + "&AdmitDate=" + '<%=HttpUtility.JavaScriptStringEncode(Request("AdmitDate"))%>' + "&CvSlno=" + '<%=HttpUtility.JavaScriptStringEncode(Request("CvSlno"))%>' + "&TrSlno=" + '<%=HttpUtility.JavaScriptStringEncode(Request("TrSlno"))%>' + "&OPIP=IP";
                    window.location.href = url;
                }
                else if ('<%=HttpUtility.JavaScriptStringEncode(Request("From"))%>' == "NS") {
                    var url = '../NS/PatientMenu.aspx?pt_no=' + '<%=HttpUtility.JavaScriptStringEncode(Request("pt_no"))%>' + "&Ipno=" + '<%=HttpUtility.JavaScriptStringEncode(Request("Ipno"))%>' + "&DoCode=" + '<%=HttpUtility.JavaScriptStringEncode(Request("DoCode"))%>' + "&AdmitDate=" + '<%=HttpUtility.JavaScriptStringEncode(Request("AdmitDate"))%>' + "&AdmitDate=" + "&AdmitDate=" + '<%=HttpUtility.JavaScriptStringEncode(Request("pt_no"))%>' + "&DoCode=" + '<%=HttpUtility.JavaScriptStringEncode(Request("DoCode"))%>';
                ////                url = "../AjaxRequest.aspx?ReqType=EMR_GetFavouriteProcResult&ptno=" + '<%=HttpUtility.JavaScriptStringEncode(Request("pt_no"))%>' + "&DoCode=" + '<%=HttpUtility.JavaScriptStringEncode(Request("DoCode"))%>';

                    window.location.href = url;
                }
            });
        });
    </script>
</head>
<body>

    <form id="form1" runat="server">
        <table width="100%" style="text-align: left;">
            <tr id="trDoctorView" style="display: none;">
                <td>Doctor View Remarks
                </td>
                <td>
                    <textarea runat="server" id="txtDoctorViewRem" maxlength="100" style="width: 200px; max-width: 250px; min-width: 200px; height: 40px; min-height: 40px; max-height: 40px;"></textarea>
                </td>
            </tr>
            <tr id="trInform" style="display: none;">
                <td>Patient Informed Remarks
                </td>
                <td>
                    <textarea runat="server" id="txtPatientInformRem" maxlength="100" style="width: 200px; max-width: 250px; min-width: 200px; height: 40px; min-height: 40px; max-height: 40px;"></textarea>
                </td>
            </tr>
            <tr id="trDenial" style="display: none;">
                <td>Denial Remarks
                </td>
                <td>
                    <textarea runat="server" id="txtDenailRemarks" maxlength="100" style="width: 200px; max-width: 250px; min-width: 200px; height: 40px; min-height: 40px; max-height: 40px;"></textarea>
                </td>
            </tr>
            <tr>
                <td style="width: 100%;">
                    <input type="hidden" runat="server" id="hdnBillSerialMast" value="" />
                    <input type="hidden" runat="server" id="hdnPrSlNoMast" value="" />
                    <input type="hidden" runat="server" id="hdnBmcCountMast" value="" />
                    <input type="hidden" runat="server" id="hdnProcCodeMast" value="" />
                    <input type="hidden" runat="server" id="hdnProcCodeSubMast" value="" />
                    <input type="hidden" runat="server" id="hdnScanNog" value="" />
                    <input type="hidden" runat="server" id="hdnTypeMast" value="" />
                    <asp:ScriptManager ID="ScriptManager1" runat="server">
                    </asp:ScriptManager>
         <div id="LoadingImage" style="display: none;">
    <img src="../Img/PageLoader.gif" alt="Loading..."  />
     </div>
                    <asp:UpdateProgress ID="updateProgress1" runat="server">
                        <ProgressTemplate>
                <div class="divLoadStatus" style="top: 40px">
                    Working...Please Wait...
                </div>
                        </ProgressTemplate>
                    </asp:UpdateProgress>

                    <div class="LGBorder" id="AppSearch" runat="server" style="display: block; box-sizing: border-box">
                        <table id="tblSearch" cellpadding="0" width="100%" style="text-align: left; table-layout: fixed; padding-left: 6px; padding-top: 5px;">
                            <tr style="height: 33px;">
                                <td style="width: 8%" class="style1">
                                    <label for="txtPatientID" id="lblFortxtPatientID" runat="server">
                                        Patient ID
                                    </label>
                                </td>
                                <td style="">
                                    <input type="text" name="txtPatientID" id="txtPatientID" maxlength="10" runat="server" style="width: 80%" placeholder="Patient#" />
                                </td>
                                <td style="width: 20%" colspan="2" nowrap="nowrap" class="style1">
                                    <input type="text" name="txtPatientName" id="txtPatientName" style="width:86%" maxlength="60" runat="server" placeholder="Patient Name" />
                                    <input type="hidden" id="hdnPatientName" runat="server" />
                                </td>
                                <td id="Capprescribedby" runat="server" style="width: 9%;" nowrap="nowrap" class="style1">Prescribed by
                                </td>
                                <td id="tddoctor" runat="server" nowrap="nowrap" style="white-space: initial;" class="style1">
                                    <label class="FB" id="lblDoctorName" runat="server">
                                        DoctorName</label>, &nbsp;
                                    <label style="" id="lblSpeciality" runat="server">
                                        Speciality</label>
                                </td>

                                <td rowspan="2" style="white-space: initial; width: 15%">
                                    <input class="NewButton" type="button" id="btnSearch" style="width: 100px;height:30px; margin-left: 5px; font-size: 12px; margin-bottom: 0px;" accesskey="R" runat="server" value="Search [Alt+R]" />
                                    <asp:RadioButtonList ID="rdoSearchType" runat="server" RepeatDirection="Horizontal">
                                        <asp:ListItem Text="Billed Date" Value="Billed" Selected="True"></asp:ListItem>
                                        <asp:ListItem Text="Prescribed Date" Value="Prescribed"></asp:ListItem>
                                    </asp:RadioButtonList>
                                </td>
                                <td style="width: 9.5%"  class=" ">From&nbsp<input type="text" name="txtDateFrom" id="txtDateFrom" runat="server" placeholder="DD/MM/YYYY" style="width:52% " />
                                </td>
                                <td style="width: 8.5%" >To&nbsp<input type="text" name="txtDateTo" id="txtDateTo" runat="server" placeholder="DD/MM/YYYY" style="width:57% " />
                                </td>
                                <td nowrap="nowrap">IP/OP&nbsp&nbsp &nbsp;
                                    <select name="cmbIPOP" id="cmbIPOP" runat="server" style="width: 70px;">
                                        <asp:ListItem Value="ALL">All</asp:ListItem>
                                        <asp:ListItem Value="IP">IP</asp:ListItem>
                                        <asp:ListItem Value="OP">OP</asp:ListItem>
                                    </select>
                                </td>

                                <td style="width: 7%">Status
                                </td>
                                <td>
                                    <select name="cmbStatus" id="cmbStatus" runat="server" style="width: 80%;">
                                        <asp:ListItem Value="0">All Results</asp:ListItem>
                                        <asp:ListItem Value="1">Result Pending</asp:ListItem>
                                        <asp:ListItem Value="2">Result Completed</asp:ListItem>
                                        <asp:ListItem Value="3">Result Viewed</asp:ListItem>
                                        <asp:ListItem Value="4">Result Informed</asp:ListItem>
                                        <asp:ListItem Value="5">Pending Abnormal Result</asp:ListItem>
                                        <asp:ListItem Value="6">Pending Panic Result</asp:ListItem>
                                    </select>
                                </td>
                                <td>
                                    <input type="button" id="BtnChart" style="width: 47%;height:30px;margin-left: 5px;background-color: #70c6c2;color:white;border-color: #70c6c2 ;"  value="Patient Summary"  />
                                </td>
                            </tr>
                        </table>
                    </div>
                </td>
            </tr>
            <tr>
                <td style="width: 100%;">
                    <%-- For Making Asynchonous Post back  --%>
                    <asp:UpdatePanel runat="server" ID="updPanel1">
                        <Triggers>
                            <asp:AsyncPostBackTrigger ControlID="btnSearch" EventName="ServerClick" />
                        </Triggers>
                        <ContentTemplate>
                    <input type="hidden" id="hdnPageCallFrom" runat="server" />
                    <div id="divItemSelection" runat="server" class="LGBorder" style="margin-top: 2px; box-sizing: border-box; height: 200px; overflow-y: auto; overflow-x: hidden; width: 100%; padding-top: 0px;">
                      
                        <asp:GridView ID="grdResults" Style="border-collapse: inherit" runat="server" AutoGenerateColumns="False" BorderStyle="None"
                            CellPadding="4" CssClass="dataTable CommonTable " GridLines="None" Width="100%" PageSize="9">
                            <AlternatingRowStyle CssClass="even" />
                            <RowStyle CssClass="odd" />
                            <HeaderStyle CssClass="" />
                            <PagerSettings Mode="NumericFirstLast" FirstPageText="First" NextPageText="Next" PreviousPageText="Prev." LastPageText="Last" Position="TopAndBottom" />
                             <PagerStyle CssClass="pgr" />
                            <Columns>
                                <asp:TemplateField HeaderText="Sl#">
                                    <ItemTemplate>
                                        <asp:Label Text='<%#Convert.ToString(Container.DataItemIndex + 1,System.Globalization.CultureInfo.CurrentCulture)%>'
                                            ID="lblSlno" runat="server"></asp:Label>
                                        <input type="hidden" id="hdnBillSerial" runat="server" value='<%#Convert.ToString(Eval("BMC_SLNO"),System.Globalization.CultureInfo.CurrentCulture)%>' />
                                        <input type="hidden" id="hdnPrSlNo" runat="server" value='<%#Convert.ToString(Eval("PR_SLNO"),System.Globalization.CultureInfo.CurrentCulture)%>' />
                                        <input type="hidden" id="hdnBmcCount" runat="server" value='<%#Convert.ToString(Eval("BMC_CNT"),System.Globalization.CultureInfo.CurrentCulture)%>' />
                                        <input type="hidden" id="hdnProcCode" runat="server" value='<%#Convert.ToString(Eval("pd_code"),System.Globalization.CultureInfo.CurrentCulture)%>' />
                                        <input type="hidden" id="hdnProcCodeSub" runat="server" value='<%#Convert.ToString(Eval("tsc_pdcodesub"),System.Globalization.CultureInfo.CurrentCulture)%>' />
                                        <input type="hidden" id="hdnScanNo" runat="server" value='<%#Convert.ToString(Eval("SCAN_NO"),System.Globalization.CultureInfo.CurrentCulture)%>' />
                                        <input type="hidden" id="hdnType" runat="server" value='<%#Convert.ToString(Eval("TYPE"),System.Globalization.CultureInfo.CurrentCulture)%>' />
                                    </ItemTemplate>
                                </asp:TemplateField>

                                <asp:BoundField DataField="pt_no" HeaderText="Patient ID" ItemStyle-Width="2%" ItemStyle-Wrap="true" />
                                <asp:BoundField DataField="ptc_ptname" HeaderText="Patient Name" ItemStyle-Width="10%" ItemStyle-Wrap="true" />
                                <asp:BoundField DataField="SUBPDC_DESC" HeaderText="Procedure" ItemStyle-Width="8%" ItemStyle-Wrap="true" />
                                <asp:BoundField DataField="result" HeaderText="Status" ItemStyle-Width="8%" ItemStyle-Wrap="true" />
                                <asp:BoundField DataField="prd_date" HeaderText="Prescribed Date" DataFormatString="{0:dd/MM/yyyy hh:mm tt}" ItemStyle-Width="10%" ItemStyle-Wrap="true" />
                                <asp:BoundField DataField="BMD_DATE" HeaderText="Billed Date" DataFormatString="{0:dd/MM/yyyy hh:mm tt}" ItemStyle-Width="10%" ItemStyle-Wrap="true" />
                                <asp:BoundField DataField="tsd_checkdate" HeaderText="Completed Date" DataFormatString="{0:dd/MM/yyyy hh:mm tt}" ItemStyle-Width="10%" ItemStyle-Wrap="true" />
                                <asp:TemplateField HeaderText="Viewed" ItemStyle-Width="8%" ItemStyle-Wrap="true" ItemStyle-HorizontalAlign="Center" HeaderStyle-HorizontalAlign="Center">
                                    <ItemTemplate>
                                        <input type="checkbox" id="chkViewed" runat="server" visible='<%# IIf(Container.DataItem("TDC_DOCTORVIEW").ToString = "No", True, False) %>' />
                                        <asp:Label Text='<%# IIf(Container.DataItem("TDC_DOCTORVIEW").ToString <> "No", Container.DataItem("TDC_DOCTORVIEW"), "")  %>'
                                            ID="lblViewed" runat="server"></asp:Label>
                                    </ItemTemplate>
                                </asp:TemplateField>
                                <asp:TemplateField HeaderText="Informed" ItemStyle-Width="8%" ItemStyle-Wrap="true" ItemStyle-HorizontalAlign="Center" HeaderStyle-HorizontalAlign="Center">
                                    <ItemTemplate>
                                        <input type="checkbox" id="chkInformed" runat="server" visible='<%# IIf(Container.DataItem("TSC_RSLTINFORMEDPATIENT").ToString = "No", True, False) %>' />
                                        <asp:Label Text='<%#IIf(Container.DataItem("TSC_RSLTINFORMEDPATIENT").ToString <> "No", Container.DataItem("TSC_RSLTINFORMEDPATIENT"), "")  %>'
                                            ID="lblInformed" runat="server"></asp:Label>
                                    </ItemTemplate>
                                </asp:TemplateField>
                                <asp:BoundField DataField="Status" HeaderText="Status" HeaderStyle-HorizontalAlign="Center" ItemStyle-HorizontalAlign="Center" ItemStyle-Width="8%" ItemStyle-Wrap="true" />
                                <asp:TemplateField HeaderText="Denial" ItemStyle-Width="8%" ItemStyle-Wrap="true" ItemStyle-HorizontalAlign="Center" HeaderStyle-HorizontalAlign="Center">
                                    <ItemTemplate>
                                        <input type="checkbox" id="chkdenial" runat="server" checked='<%# IIf(Container.DataItem("PAC_DENAIL").ToString = "Y", True, False)  %>' />
                                        
                                    </ItemTemplate>
                                </asp:TemplateField>
                                <asp:TemplateField HeaderText="Denial Reason" ItemStyle-Width="10%" ItemStyle-Wrap="true" ItemStyle-HorizontalAlign="Center" HeaderStyle-HorizontalAlign="Center">
                                    <ItemTemplate>
                                        <label id="lblDenialReason" runat="server">'<%# Convert.ToString(Container.DataItem("PAC_DENAILREM"),System.Globalization.CultureInfo.CurrentCulture)  %>'</label>
                                    </ItemTemplate>
                                </asp:TemplateField>
                            </Columns>
                        </asp:GridView>
                    </div>
                    <div>
                        <img id="btnPendingListDropDown" runat="server" src="../img/ListDown.png" class="NewButton"
                            style="width: 10px; left: 97%; height: 10px; position: absolute; margin-top: -18px;" title="Pending List" />
                    </div>
                    <div>
                        <div>
                            <div id="divPendingItemList" runat="server" style="overflow-y: auto; height: 80%;">
                            </div>
                        </div>
                    </div>
                        </ContentTemplate>
                    </asp:UpdatePanel>
                </td>
            </tr>
        </table>
        <div>
                    <select name="cmbDefStatus" id="cmbDefStatus" runat="server" style="width: 80%;">
                        <asp:ListItem Value="0">All Results</asp:ListItem>
                        <asp:ListItem Value="1">Result Pending</asp:ListItem>
                        <asp:ListItem Value="2">Result Completed</asp:ListItem>
                        <asp:ListItem Value="3">Result Viewed</asp:ListItem>
                        <asp:ListItem Value="4">Result Informed</asp:ListItem>
                        <asp:ListItem Value="5">Pending Abnormal Result</asp:ListItem>
                        <asp:ListItem Value="6">Pending Panic Result</asp:ListItem>
                    </select> 
        </div>
    </form>
</body>
</html>
