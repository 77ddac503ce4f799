<%@ Page Title="" Language="VB"  AutoEventWireup="false" CodeBehind="InvestigationOrder.aspx.vb" Inherits="Billing_InvestigationOrder" EnableEventValidation="false" %>

<!DOCTYPE html>

<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server">
    <script type="text/javascript" src="../node_modules/jquery/dist/jquery.min.js"></script>
    <script type="text/javascript" src="../node_modules/jquery-ui/dist/jquery-ui.min.js"></script>
    <link href="../node_modules/jquery-ui/dist/themes/base/jquery-ui.min.css" rel="stylesheet" type="text/css" />
    <script type="text/javascript" src="../js/InvestigationOrder.js"></script>
    <link href="../css/EMRStyle.css" rel="stylesheet" type="text/css" />
    <link href="../css/EMRPatientRecord.css" rel="stylesheet" type="text/css" />
    <script type="text/javascript" src="../jqueryui/js/date.js"></script>
    <link href="../jqueryui/css/cupertino/jquery-ui-1.10.0.custom.css" rel="stylesheet" />
    <script type="text/javascript" src="../jqueryui/js/jquery-calendar.js"></script>
    <link href="../CSS/bluestyle.css" rel="stylesheet" type="text/css" />
    <link href="../CSS/StyleForms.css" type="text/css" rel="stylesheet" />
    <link rel="stylesheet" href="../jqueryui/css/ClockStyle.css" type="text/css" />
    <script src="../jqueryui/js/Clock_Plug_in.min.js" type="text/javascript"></script>
    <link rel="stylesheet" href="../jqueryui/css/listbox.css" />
    <link rel="stylesheet" href="../CSS/jquery.datetimepicker.css" type="text/css" />
   
   <script type="text/javascript"> 
            $(document).ready(function () {
                if ('<%=Request("from")%>' != 'Print') {
                $('#txtFDate').val('<%=DateTime.Now.ToString("dd/MM/yyyy",System.Globalization.CultureInfo.InvariantCulture) %>'); 
                $('#txtTDate').val('<%=DateTime.Now.ToString("dd/MM/yyyy",System.Globalization.CultureInfo.InvariantCulture) %>'); 
                loadDoctors();
                loadInverstigationOrderList();
                  }
                if ('<%=Request("DirectPrint")%>' == 'Y') {
                    debugger;
                    LoadDirectOrder();
                   
                }

            });
            function LoadDirectOrder() {
                var _OrderNo = '<%=Request("DirectPrint")%>'; 
                var _PrintType = 'INVESTIGATION'; 
                var query = "SELECT FTIN.ID_NO,UPPER(DO_NAME) AS DO_NAME,UPPER(PRC_NAME) AS PRC_NAME," +
                    "FTIN.DO_CODE,FTIN.PRD_TOOTH_NO,FTIN.PRD_SURFACE_CODE," +
                    "FTIN.PRC_CODE,FTIN.PRD_FTIND_SEQ_NO,FTIN.PRD_FTIN_CODE," +
                    "FTIN.PRD_PTYP_CODE,FTIN.PRD_SCND_CODE,FTIN.PRD_ARFF_CODE," +
                    "FTIN.PRD_CONT_TYPE,FTIN.PRD_CONTRACT_NO,FTIN.PRD_WARD_CODE," +
                    "FTIN.PRD_STAT_CODE,FTIN.PRD_UPD_ID,FTIN.PRD_UPD_DATE," +
                    "FTIN.PRD_AUTHORISED_BY,D.PRC_MHCODE,ddd.package_code,available_qty,issued_quantity," +
                    "FTIN.PRD_AUTH_DATE,FTIN.PRD_CREATED_ID,FTIN.PRD_CREATED_DATE," +
                    "convert(nvarchar(max),PRD_STOP_DATETIME)as FutureInv, '' AS PRD_STOP_REASON," +
                    "FTIN.PRD_FTIN_NO,FTIN.PRD_ORDERED_DATE,FTIN.PRD_FORM_NO," +
                    "FTIN.PRD_ENTERED_BY, FTIN.PRD_LOG_STATION,ddd.*," +
                    "FTIN.PRD_ENTERED_SITE_CODE,FTIN.PRD_COMPLETED_ID, FTIN.FUTUREREQ," +
                    "FTIN.PRD_COMPLETED_SITE_CODE,FTIN.PRD_PTNO, PT_ALIAS AS SAC_ALIAS," +
                    "FTIN.PRD_NO,FTIN.PRD_ADMN_NO,FTIN.PRD_VISIT_NO, PT_NAME AS PTC_PTNAME," +
                    "FTIN.PRD_INTN_INVX_QTY,FTIN.PRD_ACTL_INVX_QTY, GENDER_NAME AS PTC_DESC," +
                    "CONVERT(NVARCHAR(10),FTIN.PRD_ORDERED_DATE,108) AS PRD_ORDERED_TIME," +
                    "FTIN.PRD_COLLECTED_BY, FTIN.PRD_COLLECTED_DATE, CONVERT(DECIMAL(10, 2), PRC_TP) AS PRC_TP," +
                    "FTIN.PRD_EMPLOYEE_ID,FTIN.PRD_COMPLETED_DATE," +
                    "(CASE WHEN RET_PTNO IS NOT NULL THEN (MRP_AMOUNT * ISNULL(available_qty, PRD_INTN_INVX_QTY)) ELSE '0' END) AS MRP_AMOUNT," +
                    "FTIN.PRD_UPDATED_ENTERED_BY,FTIN.PRD_LOG_SITE_CODE, " +
                    "(CASE WHEN RET_PTNO IS NULL THEN PRC_TP ELSE (CASE WHEN PRC_MHCODE = 'PHARMACY' THEN(MRP_AMOUNT) ELSE(BILLINGTARIFF_RATE) END) END) AS BILLINGTARIFF_RATE," +
                    "FTIN.PRD_STOCK_SIT_CODE,FTIN.PRD_APPT_SITE_CODE,CONVERT(NVARCHAR(20), FTIN.PRD_ORDERED_DATE, 103) AS PRD_ORDERED_DATE1," +
                    "FTIN.PRD_APPT_STFFNO,FTIN.PRD_APPT_DATETIME,FTIN.PRD_COMPLETED_DATE," +
                    "'' AS PRD_INFO,FTIN.PRD_PRESC_NO ,tsa_dept.TSA_DEPT_DESC,TSA_DEP.TSA_DEPT_DESC_1 AS TSA_DEPT_KHMER," +
                    "FTIN.PRD_STOCK_SIT_CODE,FTIN.PRD_LOG_SITE_CODE,ddd.PRD_ENTERED_BY as HRM_STFF_ID_BY,ddd1.PRD_COMPLETED_ID as HRM_STFF_ID1, ddd. HRM_STFF_ID as HRM_STFF_ID,CONVERT(NVARCHAR(20), ddd.PRD_ORDERED_DATE, 103) AS PRD_ORDERED_DATE33,del3.HRM_STFF_ID as HRM_STFF_ID22"+
                " FROM COM_PT_INVX_ORDR_FOR_THE_DAY (@DATE) FTIN " +
               
                    "INNER JOIN MED_PATIENT_MASTER_INDEX (NOLOCK) ON FTIN.PRD_PTNO = PT_NO  " +
                    "LEFT JOIN COM_GENDER_INFO (NOLOCK) ON GENDER_CODE = PT_GEND_CODE " +
                    "INNER JOIN COM_DOCT_DTLS A2 (NOLOCK) ON FTIN.DO_CODE = A2.DO_CODE  AND PRD_LOG_SITE_CODE = A2.SITE_CODE " +
                    "INNER JOIN COM_PRCDR_TARIF (NOLOCK) ON FTIN.PRC_CODE = COM_PRCDR_TARIF.PRC_CODE  AND PRD_LOG_SITE_CODE = COM_PRCDR_TARIF.SITE_CODE " +
                    "LEFT JOIN COM_PRCDR_CLASSIFICATION D ON COM_PRCDR_TARIF.PRC_MHCGRP = D.PRC_MHCGRP  " +
                    "LEFT JOIN COM_PRCDR_SUB_CLASSIFICATION (NOLOCK) ON PRC_MHCSGRP = PRC_SUB_SUB_CODE " +
                    "LEFT JOIN MED_BILLING_TARIFF (NOLOCK) ON (PRC_CODE + PRC_SUB_SUB_CODE = BILLINGTARIFF_REF_CODE AND PRC_MHCODE = 'PHARMACY') " +
                    "LEFT JOIN DISP_RETAIL_SALES_HDR (nolock) on RET_PTNO=PRD_PTNO and cast(RET_DATE as date)=cast(getdate() as date ) " +
                    "LEFT JOIN DISP_SALES (nolock) on SAL_RET_NO= RET_NO "+
                    "LEFT JOIN HRM_SALARY_MONTH_JOINERS ddd on ddd.HRM_STFF_ID=FTIN.PRD_ENTERED_BY and ddd.SITE_CODE=FTIN.PRD_ENTERED_SITE_CODE "+
                    "LEFT JOIN PHARM_PHARMACY_PACKAGE (nolock) on package_code=RET_NO "+
                    "LEFT JOIN HRM_SALARY_MONTH_JOINERS ddd1 on ddd1.HRM_STFF_ID=FTIN.PRD_COMPLETED_ID and ddd1.SITE_CODE=FTIN.PRD_COMPLETED_SITE_CODE "+
                    "LEFT JOIN TEMP_SITE_ADM_DEPT  (nolock) ON FTIN.PRD_WARD_CODE = TSA_DEPT_CODE " +
                    "LEFT JOIN TEMP_SITE_ADM_DEPT TSA_DEP (nolock) ON FTIN.PRD_WARD_CODE = TSA_DEP.TSA_DEPT_CODE  " +
                    "WHERE FTIN.PRD_FTIND_SEQ_NO = '<%=Request("DirectPrint")%>' " +
                    "AND FTIN.PRD_CONT_TYPE = 'INV'; " +
                    "SELECT FTIN.ID_NO,UPPER(PHM_NAME) AS DO_NAME,'pharmacy' AS PRC_NAME," +
                    "DO_CODE,PRD_TOOTH_NO,PRD_SURFACE_CODE," +
                    "FTIN.PRC_CODE,PRD_FTIND_SEQ_NO,PRD_FTIN_CODE," +
                    "FTIN.PRD_PTYP_CODE,PRD_SCND_CODE,PRD_ARFF_CODE," +
                    "PRD_CONT_TYPE,PRD_CONTRACT_NO,PRD_WARD_CODE," +
                    "PRD_STAT_CODE,PRD_UPD_ID,PRD_UPD_DATE," +
                    "PRD_AUTHORISED_BY,'PHARMACY' AS PRC_MHCODE,ddd.package_code,available_qty,issued_quantity,PRD_AUTH_DATE,PRD_CREATED_ID," +
                    "PRD_CREATED_DATE, convert(nvarchar(max), PRD_STOP_DATETIME)as FutureInv, PRD_STOP_REASON," +
                    "PRD_FTIN_NO,PRD_ORDERED_DATE,PRD_FORM_NO," +
                    "PRD_ENTERED_BY, PRD_LOG_STATION,ddd.*, " +
                    "FTIN.PRD_ENTERED_SITE_CODE,PRD_COMPLETED_ID,FTIN.FUTUREREQ," +
                    "PRD_COMPLETED_SITE_CODE,PRD_PTNO,PT_ALIAS AS SAC_ALIAS," +
                    "FTIN.PRD_NO,PRD_ADMN_NO,PRD_VISIT_NO,PT_NAME AS PTC_PTNAME," +
                    "PRD_INTN_INVX_QTY,PRD_ACTL_INVX_QTY,GENDER_NAME AS PTC_DESC," +
                    "CONVERT(NVARCHAR(10), PRD_ORDERED_DATE, 108) AS PRD_ORDERED_TIME,PRD_COLLECTED_BY,PRD_COLLECTED_DATE, CONVERT(DECIMAL(10, 2), 0) AS PRC_TP," +
                    "PRD_EMPLOYEE_ID,PRD_COMPLETED_DATE,(CASE WHEN RET_PTNO IS NOT NULL THEN (MRP_AMOUNT * ISNULL(available_qty, PRD_INTN_INVX_QTY)) ELSE '0' END) AS MRP_AMOUNT," +
                    "PRD_UPDATED_ENTERED_BY,PRD_LOG_SITE_CODE,(CASE WHEN PT_TPA_CODE IS NULL OR PT_TPA_CODE = '' THEN 0 ELSE 0 END) AS BILLINGTARIFF_RATE," +
                    "FTIN.PRD_STOCK_SIT_CODE, FTIN.PRD_APPT_SITE_CODE,CONVERT(NVARCHAR(20), FTIN.PRD_ORDERED_DATE, 103) AS PRD_ORDERED_DATE1,FTIN.PRD_APPT_STFFNO,FTIN.PRD_APPT_DATETIME," +
                    "FTIN.PRD_COMPLETED_DATE,'' AS PRD_INFO,FTIN.PRD_PRESC_NO ,tsa_dept.TSA_DEPT_DESC,TSA_DEP.TSA_DEPT_DESC_1 AS TSA_DEPT_KHMER,FTIN.PRD_STOCK_SIT_CODE,FTIN.PRD_LOG_SITE_CODE,ddd.PRD_ENTERED_BY as HRM_STFF_ID_BY,ddd1.PRD_COMPLETED_ID as HRM_STFF_ID1, ddd.HRM_STFF_ID as HRM_STFF_ID, CONVERT(NVARCHAR(20), ddd.PRD_ORDERED_DATE, 103) AS PRD_ORDERED_DATE33,del3.HRM_STFF_ID as HRM_STFF_ID22 FROM COM_PT_INVX_ORDR_FOR_THE_DAY (@DATE) FTIN "+
                        "INNER JOIN MED_PATIENT_MASTER_INDEX (NOLOCK) ON FTIN.PRD_PTNO = PT_NO "+
                        "LEFT JOIN COM_GENDER_INFO (NOLOCK) ON GENDER_CODE = PT_GEND_CODE "+
                        "LEFT JOIN PHARM_SUPPLIER_MASTER (NOLOCK) ON FTIN.DO_CODE = PHM_CODE "+
                        "INNER JOIN PHARM_STOCK_ITEMS (NOLOCK) ON FTIN.PRC_CODE = PHM_ID_NO " +
                        "LEFT JOIN DISP_RETAIL_SALES_HDR (nolock) on RET_PTNO=PRD_PTNO and cast(RET_DATE as date)=cast(getdate() as date ) " +
                        "LEFT JOIN DISP_SALES (nolock) on SAL_RET_NO= RET_NO "+
                        "LEFT JOIN HRM_SALARY_MONTH_JOINERS(NOLOCK) ddd on ddd.HRM_STFF_ID=FTIN.PRD_ENTERED_BY and ddd.SITE_CODE=FTIN.PRD_ENTERED_SITE_CODE "+
                        "LEFT JOIN PHARM_PHARMACY_PACKAGE (nolock) on package_code=RET_NO "+
                        "LEFT JOIN HRM_SALARY_MONTH_JOINERS(NOLOCK) ddd1 on ddd1.HRM_STFF_ID=FTIN.PRD_COMPLETED_ID and ddd1.SITE_CODE=FTIN.PRD_COMPLETED_SITE_CODE "+
                        "LEFT JOIN TEMP_SITE_ADM_DEPT (nolock) ON FTIN.PRD_WARD_CODE = TSA_DEPT_CODE "+
                        "LEFT JOIN TEMP_SITE_ADM_DEPT TSA_DEP (nolock) ON FTIN.PRD_WARD_CODE = TSA_DEP.TSA_DEPT_CODE "+
                        "LEFT JOIN HRM_SALARY_MONTH_JOINERS(NOLOCK) del3 on del3.HRM_STFF_ID=FTIN.PRD_COMPLETED_ID and del3.SITE_CODE=FTIN.PRD_COMPLETED_SITE_CODE "+
                        "WHERE FTIN.PRD_FTIND_SEQ_NO = '" + _OrderNo + "' AND PRD_CONT_TYPE = 'PHA' " +
                        "AND FTIN.PRD_COMPLETED_ID = PHM_SUP_NO ";
                var files = "/EMR_Reports/CRMRptDesc/PrintModuleMapping.repx";
                debugger;
                query = encodeURIComponent(query);

                var con = encodeURIComponent("Get_DataSet^" + query);
                $("#CallingPageDiv").show();
                $("#CallingPageDiv").dialog({ height: 700, width: 'auto', title: "Ward Observation chart" });

                IFrameScr = "IframeForms/ReportViewer/report_viewer.aspx?files=" + files + "&Query=" + _OrderNo + "&MasterIndex=" + con + "";
                $('#CallingPageDiv').attr("src", IFrameScr);


                $("#CallingPageDiv").dialog({
                    width: '950px',
                    hight: '800px',
                    modal: true,
                    

                    close: function (event, ui) {
                        {

                            $('#CallingPageDiv').attr("src", "../blank.htm");
                            if (_PrintType == 'INVESTIGATION') {

                                $("#CallingPageDiv").hide();

                                    self.location.href = "InvestigationOrder.aspx?from=Print";
                              
                            }
                            else if (_PrintType == 'MICROBIOLOGY') {
                                window.location.href = "LabOrderRegistration.aspx?from=Print";
                            }
                            else if (_PrintType == 'IMAGING') {
                                window.location.href = "ImagingOrderRegistration.aspx?from=Print";
                            }
                            else if (_PrintType == 'PROCEDURES') {
                                window.location.href = "../Doctor_Module/Procedure.aspx?call=render&DirectPrint=Y&CallFor=<%=Request("CallFor")%>";
                            }
                        }

                    }

                });

            }
       
       
    </script>

    <script type="text/javascript">
       
        function printerror() {
                      
            var link_address = $('#hrefPrint').attr('href');

            window.location.href = link_address;

            return true;

        }

    </script>

</head>
<body>
    <form id="form1" runat="server">
        <asp:ScriptManager ID="script1" runat="server">
        </asp:ScriptManager>
      <asp:UpdateProgress ID="divLoadMessage" runat="server" >
            <ProgressTemplate>
                <div class="divNormalMessage">
                    Processing.. Please Wait...
                </div>
            </ProgressTemplate>
        </asp:UpdateProgress>
        <div id="content">
            <label style="margin-left: 60%; color: crimson;" id="lblhelpdesk" runat="server"></label>
            
        </div>
        <div id="CallingPage" style="display: none">
            <iframe id="CallingPageDiv" style="width: 700px; height: 600px; border: 0px; display: none"></iframe>
        </div>
        <asp:UpdatePanel ID="UpdatePanel1" runat="server">
            <ContentTemplate>

                <div style="margin-top: 4px;" id="ctrlpanel">
                    <asp:UpdatePanel ID="UpdatePanel2" runat="server">
                        <ContentTemplate>

                            <table style="width: 100%">
                                <tr>

                                    <td style="width: 80.5%">
                                        <table style="border-spacing: 2px;">
                                            <tr>

                                                <td style="width: 18%">
                                                    <span id="Span3" runat="server" class="" style="cursor: default; font-weight: bold; ">From Date</span>
                                                       
                                                            <input type="text" id="txtFDate" runat="server" class="TextMask" style="width:70px" onkeypress="return NumbersOnly(event);" readonly="readonly" />
                                                        </td>
                                                        <td style="width:18%">
                                                            <span id="Span4" runat="server" class="" style="margin-right: 6%; cursor: default; font-weight: bold;">To Date</span>
                                                      
                                                            <input type="text" id="txtTDate" runat="server" class="TextMask" style="width:70px" onkeypress="return NumbersOnly(event);" readonly="readonly" />
                                                        </td>
                                                        <td style="width:18%">
                                                            <span id="Span1" runat="server" class="" style="margin-right: 6%; cursor: default; font-weight: bold;">Patient ID</span>
                                                       
                                                            <input type="text" id="txtPatNo" runat="server" class="input_single "  name="txtTo" style="width:50%"  autocomplete="off"  value="" placeholder="Patient ID"  maxlength="10" onkeypress="return ValidAlphabet(event);" />
                                                        </td>
                                                        <td style="width:20%">
                                                                   <span id="Span5" runat="server" class="" style="width: 100%; cursor: default; font-weight: bold;">Doctor</span>
                                                                   
                                                                        <select name="cmbDoctor" runat="server" class="input_single2" id="cmbDoctor" style="width:70%"></select>
                                                                    </td>

                                                                    <td style="">
                                                                        <asp:Button ID="btnSearch" CssClass="NewButton" runat="server" Text="Search [Alt+R]"
                                                                            Style="min-width: 100px;height:30px " AccessKey="r" UseSubmitBehavior="False" />
                                                                        <asp:Button ID="btnClear" CssClass="NewButton" runat="server" Text="Clear [Alt+C]"
                                                                            Style="min-width: 100px;height:30px  " AccessKey="c" UseSubmitBehavior="False" />
                                                                    </td>
                                            </tr>
                                        </table>
                                    </td>


                                </tr>
                            </table>
                        </ContentTemplate>
                    </asp:UpdatePanel>
                                    </div>
                                    <div id="SearchListGridDiv" runat="server" class="LGBorder LGShadow" style="width: 100%; box-sizing:border-box;margin-top:1px ">
                    <table style="width: 100%">
                        <tr>
                            <td style="width: 99.3%">
                                <div id="divSearchHead" runat="server" class="">&nbsp;&nbsp;&nbsp; Investigation Order List</div>
                                                </td>
                                            </tr>
                                        </table>
                                           </div>
                                      <div  class="LGBorder LGShadow" id="outergrdInvestigation" style="width:100%;box-sizing:border-box;margin-top:24px">
                                        

                                                    <asp:Repeater ID="grdInvestigation" runat="server">
                        <HeaderTemplate>
                            <table  >
                        </HeaderTemplate>
                        <ItemTemplate>
                                                            <tr>
                                                                <td class="btnTd" style="text-align:center">
                                                                    
                                                                    <%#Convert.ToString(Container.ItemIndex + 1, System.Globalization.CultureInfo.CurrentCulture)%>
                                                                    <input type="hidden" id="hidDoCode" runat="server" value='<%#Convert.ToString(Container.DataItem("DO_CODE"), System.Globalization.CultureInfo.CurrentCulture)%>' />
                                                                    <input type="hidden" id="hidMHCODE" runat="server" value='<%#Convert.ToString(Container.DataItem("PRC_MHCODE"), System.Globalization.CultureInfo.CurrentCulture)%>' />
                                                                    <input type="hidden" id="hidPTNO" runat="server" value='<%#Convert.ToString(Container.DataItem("PT_NO"), System.Globalization.CultureInfo.CurrentCulture)%>' />
                                                                    <input type="hidden" id="hidOrderDate" runat="server" value='<%#Convert.ToString(Container.DataItem("PRD_ORDERED_DATE"), System.Globalization.CultureInfo.CurrentCulture)%>' />
                                                                </td>
                                                                <td style="">
                                                                    <%#Convert.ToString(Container.DataItem("PRD_ORDERED_DATE"), System.Globalization.CultureInfo.CurrentCulture)%>
                                                                </td>
                                                                <td style="">
                                                                    <%#Convert.ToString(Container.DataItem("PT_NO"), System.Globalization.CultureInfo.CurrentCulture)%>
                                                                </td>
                                                                <td style="" title='<%#Convert.ToString(Eval("sac_alias").ToString.Replace(".","") & ". " & Eval("ptc_ptname"), System.Globalization.CultureInfo.CurrentCulture)%>' >
                                                                
                                                                <span class="spnPatientName">   <asp:Label ID="lblPatientName" runat="server" Text='<%#Convert.ToString(Eval("sac_alias").ToString.Replace(".","") & ". " & Eval("ptc_ptname"), System.Globalization.CultureInfo.CurrentCulture)%>'></asp:Label></span> 
                                                                </td>
                                                                <td style="">
                                                                    <asp:Label ID="lblAgeGender" runat="server" Text='<%#Convert.ToString(Eval("PtAge").ToString.Replace(".","") & "/ " & Eval("PtGender"), System.Globalization.CultureInfo.CurrentCulture)%>'></asp:Label>
                                                                </td>
                                                                <td style="" title='<%#Convert.ToString(Container.DataItem("ptc_desc"), System.Globalization.CultureInfo.CurrentCulture)%>' class="">
                                                                 <span class="spnPatientName">  <%#Convert.ToString(Container.DataItem("ptc_desc"), System.Globalization.CultureInfo.CurrentCulture)%> </span> 
                                                                </td>
                                                                <td style="" title='<%#Convert.ToString(Container.DataItem("doc_name"), System.Globalization.CultureInfo.CurrentCulture)%>'>
                                                                 <span class="spnPatientName">  <%#Convert.ToString(Container.DataItem("doc_name"), System.Globalization.CultureInfo.CurrentCulture)%> </span> 
                                                                </td>
                                                                <td style="">
                                                                    <% If Request("DirectPrint") = "Y" Then%><img id="imgPrint" runat="server" class="Investigaton" src="../img/print.png" title="Print Investigation Orders"
                                                                        style="cursor: pointer; margin-left: 5%; width: 18px; height: 18px;" />

                                                                    <% Else%><img id="imgEdit" runat="server" class="Investigaton" src="../img/investigationreport.png" title="Print Investigation Orders"
                                                                        style="cursor: pointer; margin-left: 5%; width: 18px; height: 18px;" />
                                                                    <% End If%>
                                                                    <% If Request("DirectPrint") = "Y" Then%><img id="imgPrint2" visible='<%# Eval("FutureReq") <> "False" %>' runat="server" class="FutureInvestigaton" src="../img/directprintfuture.png" title="Print Future Date Investigation Orders"
                                                                        style="cursor: pointer; margin-left: 5%; width: 18px; height: 18px;" />
                                                                    <% Else%><img id="imgEdit2" visible='<%# Eval("FutureReq") <> "False" %>' runat="server" class="FutureInvestigaton" src="../img/investigationreportfuture.png" title="Print Future Date Investigation Orders"
                                                                        style="cursor: pointer; margin-left: 5%; width: 18px; height: 18px;" />
                                                                    <% End If%>
                                                                </td>
                                                            </tr>
                                                        </ItemTemplate>
                                                        <FooterTemplate>
                                                            </table>
                                                        </FooterTemplate>
                                                    </asp:Repeater>

                                      </div>
            </ContentTemplate>
        </asp:UpdatePanel>
    </form>
</body>
</html>
