<%@ Page Language="VB" AutoEventWireup="false" MasterPageFile="~/Radiology/RadiologyMaster.master"
    CodeBehind="RadiologyResultStatus.aspx.vb" Inherits="Radiology_RadiologyResultStatus" %>

<asp:Content ID="Content1" ContentPlaceHolderID="head" runat="server">
     <script src='../js/common_util.js'></script>
    
    <title>Cylaza Radiology - Radiology Result Status</title>
<script type ="text/javascript" >
        var Globalpath = '../';
        var MenuFrom = '<%=Request("MenuFrom")%>';
</script>

</asp:Content>
<asp:Content ID="Content2" ContentPlaceHolderID="ContentPlaceHolder1" runat="server">
    
   
         <asp:UpdateProgress ID="divLoadMessage" runat="server">
            <ProgressTemplate>
                <div class="divLoadStatus" style="top:28px">
                    Processing.. Please Wait...</div>
            </ProgressTemplate>
        </asp:UpdateProgress>
        <div style="width: 100%;margin-top:0px !important;">
        <asp:UpdatePanel ID="UpdParameter" runat="server">
            <ContentTemplate>
                <div style="width:100%;">  <table style="font-size: 1.0em; width: 100%;" cellpadding="0">
                        <colgroup>
                            <col style="width: 10%;" />
                            <col style="width: 15%;" />
                            <col style="width: 5%;" />
                            <col style="width: 10%;" />
                            <col style="width: 5%;" />
                            <col style="width: 15%;  " />
                           
                            <col style="width: 6%;" />
                            <col style="width: 12%;" />
                            <col style="width: 11%;" />
                            <col style="width: 11%;" />
                        </colgroup>
                        <tr>
                            <td>
                                <label for="txtPtNo">
                                    Pt No
                                </label>
                            </td>
                            <td>
                                <input type="text" autofocus maxlength="10" class="Search" id="txtPtNo" runat="server" onblur="GetNumber(this,10);"
                                    style="width:70%;" />
                            </td>
                            <td>
                                 <label for="txtFrom">  From   </lable>
                            </td>
                            
                            <td><input class="Search" type="text" readonly style="width: 70%;  " runat="server" id="txtFromDate" /></td>
                            <td>
                                 <label for="txtToDate">  To </lable>
                            </td>
                            
                            <td >
                                <input class="Search" type="text" readonly style="width: 70%;" runat="server" id="txtToDate" />
                            </td>
                            <td>
                                <select class="Search" id="cmbSearch" runat="server" style="width:85%;" >
                                    <option selected value="AW">Anywhere</option>
                                    <option value="ED">End</option>
                                    <option value="EX">Exact</option>
                                    <option value="ST">Start</option>
                                </select>
                               
                            </td>
                            
                            <td>
                                <label for="TxtFrom">
                                    Bill No</label>
                            </td>
                            <td>
                                <input class="Search" type="text" runat="server" style="width: 70%;" onblur="GetBillNumber(this);"
                                    onkeypress="return NumbersOnly(event);" id="txtBillNo" maxlength="6" />
                            </td>
                        </tr>
                        <tr> 
                            <td>
                                <label for="TxtFrom">
                                    Patient Name</label>
                            </td>
                            <td>
                                <input class="Search" runat="server" style="width: 70%;" type="text" id="txtPtName" />
                            </td>
                            <td>
                                <label for="TxtFrom">
                                    Address</label>
                            </td>
                            <td>
                                <input class="Search" style="width:70%;" type="text" runat="server" id="txtPtAddress"  />
                            </td>
                            <td>
                                <label for="TxtFrom">
                                    Status</label>
                            </td>
                            <td>
                                <select id="cmbStatus" runat="server" class="Search" style="width:85%;">
                                    <option selected value="ALL">Select</option>
                                    <option value="E">Entered</option>
                                    <option value="C">Checked</option>
                                    <option value="P">Printed</option>
                                </select>
                            </td>
                            <td>
                                <label for="TxtFrom">
                                    Mobile</label>
                            </td>
                            <td>
                                <input class="Search" style="width:70%;" type="text" runat="server" id="txtMobile"  />
                            </td>
                            <td>
                                <label for="TxtFrom">
                                    Pro Group</label>
                            </td>
                            <td>
                                <input class="Search" runat="server" style="width:70%;" type="text" id="txtProGroup" />
                                <input type="hidden" id="hdnProGroup" runat="server" />
                            </td>
                            <td>
                                <label for="TxtFrom">
                                    Test</label>
                            </td>
                            <td>
                                <input class="Search" style="width:70%;" type="text" runat="server" id="txtTest" />
                                <input type="hidden" id="hdnTest" runat="server" />
                            </td>
                            <td>
                                <label for="TxtFrom">
                                    Assigned Dr</label>
                            </td>
                            <td>
                                <input class="Search" style="width:81%;" type="text" runat="server" id="txtAssignedDr" />     
                                <input type="hidden" id="hdnAssignedDr" runat="server" />
                            </td>

                        </tr>
                        <tr>
                          
                            <td>
                                <label for="TxtFrom">
                                    Order No</label>
                            </td>
                            <td>
                                <input class="Search" style="width:70%;" type="text" runat="server" id="txtOrderNo" onkeypress="return NumbersOnly(event);"  />
                            </td>
                            <td>
                                <label for="TxtFrom">
                                    Category</label>
                            </td>
                            <td>
                                <input class="Search" style="width:70%;" type="text" runat="server" id="txtCategory" autocomplete="off" />
                                <input type="hidden" id="hdncatcode" runat="server" />
                            </td>
                             <td>
                                <label for="TxtFrom">
                                    Keyword</label>
                            </td>
                            <td>
                                <input class="Search" style="width:70%;" type="text" runat="server" id="txtKeyword" />                                
                            </td>
                            <td></td>
                           <td colspan="2">
                                 <input type="button" runat="server" id="btnSearch" style=" margin-top: 1px;
                                    margin-left: 0px; margin-bottom: 1px;" title="Click To Search List" value="Search [Alt+R]" class="NewButton"
                                    accesskey="r" />
                               
                                <input type="button" runat="server" id="btnClear" style="width:87px
                                   " value="Clear [Alt+C]" class="NewButton"
                                    accesskey="c" />
                            </td>
                            </tr>
                        </table>
                  <table class="TBLBilldetails">
                           <asp:Repeater ID="RptBillDetails" runat="server">
                        <HeaderTemplate>
                        <tr>
                        <th scope="col" style="text-align:center;width:3% !important;"> SlNo.</th>
                                 <th scope="col" >PT No</th>
                                 <th scope="col" >PT Name</th>
                                <th scope="col" class='HidOrder'>Rad Order No</th>
                                <th scope="col" >Bill No</th>
                                <th scope="col" >Bill Date</th>
                                <th scope="col" >Sex</th>
                                <th scope="col" >Age</th>
                                <th scope="col" >Indoor/Ext</th>
                                <th scope="col" >Test</th>
                                <th scope="col"> Date</th>
                                <th scope="col" class='HidOrder'> Accepted</th>
                                <th scope="col" > Entered </th>
                                <th scope="col" > Checked</th>
                                <th scope="col" > Printed</th>
                                <th scope="col" > Delivered</th>
                                <th scope="col" > Report Status</th>
                                <th scope="col" > Delivered To</th>
                                <th scope="col" > Delivery Time</th>
                            </tr>
                        </HeaderTemplate>
                        <ItemTemplate>
                            <tr>
                                <td style="width: 2% !important;text-align:center">
                                    <%# Container.ItemIndex+1%>
                                    <input runat="server" id="hidSlno" type="hidden" value='<%# Container.ItemIndex+1%>' />
                                </td>
                                <td style="">
                                    <%#Container.DataItem("PT_NO")%>
                                    <input runat="server" id="hidPtno" type="hidden" value='<%#Container.DataItem("PT_NO")%>' />
                                </td>
                                <td style="">
                                    <%#Container.DataItem("PTC_NAME")%>
                                </td>
                                <td class='HidOrder' style="">
                                    <%#Container.DataItem("BDC_RADORDERNO")%>
                                </td>
                                <td style="">
                                    <%#Container.DataItem("bm_no")%>
                                </td>
                                <td style="">
                                    <%#CDate(Container.DataItem("bmd_date")).ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture)%>
                                </td>
                                <td style="">
                                    <%#Container.DataItem("PTC_SEX")%>
                                </td>
                                <td style="">
                                    <%#Container.DataItem("age")%>
                                </td>
                                <td style="">
                                    <%#Container.DataItem("bmc_cacr")%>
                                </td>
                                <td style="word-break:break-all;">
                                    <%#HttpUtility.HtmlEncode(Container.DataItem("pdc_desc"))%>
                                </td>
                                <td style="">
                                    <%#CheckNull(Container.DataItem("scan_entdate"), "Y"c)%>
                                </td>
                                <td  class='HidOrder' style="">
                                    <%#IIf(Container.DataItem("bdc_radaccepted") = "Y", "<img alt='Entered' src='../img/checkmark.png' />", "--")%>
                                </td>
                                <td style="">
                                    <%#IIf(Container.DataItem("scan_entered") = "Y", "<img alt='Entered' src='../img/checkmark.png' />", "--")%>
                                </td>
                                <td style="">
                                    <%#IIf(Container.DataItem("scan_checked") = "Y", "<img alt='Checked' src='../img/checkmark.png' />", "--")%>
                                </td>
                                <td style="">
                                    <%#IIf(Container.DataItem("scan_printed") = "Y", "<img alt='Printed' src='../img/checkmark.png' />", "--")%>
                                </td>
                                <td style="">
                                    <%#IIf(Container.DataItem("SRC_DELIVERED") = "Y", "<img alt='Delivered' src='../img/checkmark.png' />", "--")%>
                                </td>
                                <td style="">
                                    <%#IIf(Container.DataItem("SRC_REPSTATUS") = "R", "<img alt='Entered' src='../img/checkmark.png' />", "--")%>
                                </td>
                                <td style="">
                                    <%#CheckNull(Container.DataItem("DELIVEREDTO"), "N"c)%>
                                </td>
                                <td style="">
                                    <%#CheckNull(Container.DataItem("DELIVERYTIME"), "Y"c)%>
                                </td>
                            </tr>
                        </ItemTemplate>
                        <FooterTemplate>
                            </table>
                        </FooterTemplate>
                    </asp:Repeater>
                  
                </div>
                <input type="hidden" id="hidOrderViewStatus" runat="server" />
            </ContentTemplate>
        </asp:UpdatePanel>
    </div>
    
</asp:Content>
