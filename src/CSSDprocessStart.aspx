<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="CSSDprocessStart.aspx.vb" Inherits="CSSD_CSSDprocessStart" EnableEventValidation="true" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server">
    <meta http-equiv="Content-Type" content="text/html; charset=utf-8" />
    <title>Sterilization Item Add And Start</title>
    <link href="../css/LaundryStyle.css" rel="stylesheet" type="text/css" />
    <link href="../css/EMRStyle.css" rel="stylesheet" type="text/css" />
    <link href="../jqueryui/css/cupertino/jquery-ui-1.10.0.custom.css" rel="stylesheet" />
    <link href="../CSS/jquery.timepicker.css" rel="stylesheet" type="text/css" />
    <script src="../jqueryui/js/jquery.js" type="text/javascript"></script>
    <script src="../jqueryui/js/jquery-ui.js" type="text/javascript"></script>
    <script src="../jqueryui/js/JScript.TimePicker.js" type="text/javascript"></script>
     <script type="text/javascript" src="../jqueryui/js/jquery.datetimepicker.js" charset="utf-8"></script>
    <link href="../CSS/jquery.datetimepicker.css" rel="stylesheet" type="text/css" />
    <script type="text/javascript">
        var machineCode = '<%= Request("MachineCode") %>';

        function enables() {
            $('#<%=btnSearch.ClientID %>').trigger("click");
     }
        function clearSearchingEntries() {
            $('#<%=btnClear.ClientID %>').trigger("click");
        }
    </script>
</head>
<body>
    <form id="form1" runat="server">
    <asp:ScriptManager ID="ScriptManager1" runat="server">
    </asp:ScriptManager>
    <asp:UpdateProgress ID="divLoadMessage" runat="server">
        <ProgressTemplate>
            <div class="divLoadStatus">
                Processing.. Please Wait...</div>
        </ProgressTemplate>
    </asp:UpdateProgress>

    <div style="height: 100%; left: 0; overflow: visible; top: 70px; width: 100%;">
          <asp:UpdatePanel ID="UpdatePanel1" runat="server">
        <ContentTemplate>
                <div id="DivLeftSelection" class="LGBorder" style="padding: 1px;overflow: auto;left: 0px;height: 540px;width: 99.7%;">
                    <div style="width: 100%;">





                         <div id="DataEntryRow_1" runat="server" style=" width: 100%; color: Black;  padding: 6px;background-color: rgb(240, 240, 240);box-sizing:border-box;" class="LGBorder">
                          <table cellpadding="4" cellspacing="0" border="0" width="100%">
                            <tr style="background-color: rgb(240, 240, 240)">
                                <td  style="width:10%;">
                                    <div style="display: inline-block;">
                                        <input id="txtStrlznMchn" style="width:100%" type="text" size="20" runat="server" class="Mandatory" tabindex="1" autofocus="" disabled="disabled" value="" placeholder="Sterilization Machine"  maxlength="10"/>
                                        <input type="hidden" id="txtStrlznMchnActiveList" runat="server" />
                                        <input type="hidden" id="txtStrlznMchnHideList" runat="server" />
                                      
                                    </div>

                                </td>
                                <td style="width:12%;">
                                    <div style="display: inline-block;">
                                         <input id="txtDate" runat="server" style="width:80%" size="12" type="text" class="Mandatory" tabindex="2" maxlength="30" readonly="" onclick="javascript: NewCal('txtDate', 'dd/mm/yyyy')" placeholder="Schedule Date"/> 
                                     </div>
                                </td>
                                  <td  style="width:12%;">
                                    <div style="display: inline-block;">
                                        <input type="text" ID="txtTimeSlot" runat="server" style="width:80%" tabindex="3" value="" maxlength="10" size="13" class="Mandatory" onkeypress="return NumbersOnly(event);"  title="Time Slot" placeholder="Time Slot"/>
                                        <input type="hidden" id="hidTxtDuration" runat="server" />
                                    </div>
                                </td>
                                 
                                  <td style="width:12%;">

                                        <div style="display: inline-block;">
                                         <input type="text" id="txtProcessedBy" runat="server" size="20" style="width:80%" class="Mandatory" tabindex="4" maxlength="10" autocomplete="off"  autofocus="" value="" placeholder="Processed By" ></input>
                                        <input type="hidden" id="txtProcessedByActiveList" runat="server" />
                                        <input type="hidden" id="txtProcessedByHideList" runat="server" />
                                    </div>

                                    </td>
                                      <td style="width:12%;">

                                          <div style="display: inline-block;">
                                         <input type="text" id="txtDocNo" runat="server" style="width:40%" size="10"  disabled="disabled" onkeypress="return NumbersOnly(event);" tabindex="5" autofocus="" value="" placeholder="Doc#"  maxlength="10" />
                                      </td>
                            </tr>
                          </table>
                             </div>




       <div style="box-sizing:border-box;width:100%;padding:2px;margin-top:1px;" class="LGBorder">
                           <table width="100%" border="0" cellspacing="0" cellpadding="5">
                            <tr id="DataEntryRow_3" runat="server" style="background-color: transparent;" class="TableHead2">
                                <td align="center" colspan="5">
                                    <table cellpadding="3" cellspacing="0" border="0">

                                          <tr style="background-color: transparent;">
                                            <td align="center" colspan="5">
                                                <div style="display: inline-block;">
                                                   <input id="txtPreVaccum" type="text" runat="server" size="5" maxlength="8" tabindex="2" style="width:30%;" placeholder="Pre Vaccum" onkeypress="return NumbersOnly(event);"/>&nbsp;min
                                                      <input id="hdnPreVaccum" runat="server" type="hidden"  /> 
                                                    <input id="txtStTemp" runat="server" type="text" size="5" maxlength="8" tabindex="2" onkeypress="return NumbersOnly(event);" style="width:32%;" placeholder="Steril Temp" />&nbsp;<sup>o</sup>C
                                                     <input id="hdnStTemp" runat="server" type="hidden"  /> 
                                                    <input id="txtStPressure" runat="server" type="text" size="5" maxlength="25" tabindex="2" placeholder="Steril Pressure" style="width:32%;" />  
                                                    <input id="txtExuast" runat="server" type="text" size="5" maxlength="8" tabindex="2" style="width:30%;" onkeypress="return NumbersOnly(event);" placeholder="Exuast" />min
                                                     <input id="hdnExuast" runat="server" type="hidden"  /> 
                                                    <input id="txtLastVaccum" runat="server" type="text" size="5" maxlength="8" tabindex="2" style="width:30%;" onkeypress="return NumbersOnly(event);" placeholder="Last Vaccum" />
                                                    <input id="txthumidity" runat="server" type="text" size="5" maxlength="8" tabindex="2" style="width:30%;" onkeypress="return NumbersOnly(event);"  placeholder="Humidity" />&nbsp;g/m<sup>3</sup>
                                                </div>
                                            </td>
                                       </tr>
                                    </table>
                                </td>
                            </tr>

                               <tr id="DataEntryRow_2" runat="server" style="background-color: transparent;" class="TableHead2">
                                <td align="center" colspan="5">
                                    <table cellpadding="3" cellspacing="0" border="0">
                                        <tr style="background-color: transparent;">
                                            <td align="center" colspan="5">
                                                <div style="display: inline-block;">
                                                   <input id="txtBatchNo" runat="server" size="15" type="text" maxlength="30" style="width:50%;" tabindex="2" placeholder="Batch #"/>
                                                      <input id="hdnbatchno" runat="server" type="hidden"  />
                                                    <input id="txtStTime" runat="server" size="15" type="text" maxlength="8"  style="width:60%;" onkeypress="return NumbersOnly(event);" tabindex="2" placeholder="Steril Time"/>
                                                    <input id="txtExpiryDate" runat="server" size="12" type="text" maxlength="30" 
                                                        onclick="javascript: NewCalexp('txtExpiryDate', 'ddmmyyyy')" style="width:60%;" tabindex="2" placeholder="Expiry Date" />
                                                     <input id="hdnexpdate" runat="server" type="hidden"  />
                                                    <input id="txtrealstartTime" size="20" runat="server" type="text" readonly="readonly" maxlength="30" style="width:60%;" tabindex="2" placeholder="Real Start Time" />
                                                </div>
                                            </td>
                                        </tr>
                                    </table>
                                </td>
                               </tr>

                            <tr id="SearchROW" runat="server">
                                <td>
                                      <table class="TableHead2">
                                        <tr>
                                    <td style="width:12%;">
                                           <input id="txtStrlznMchnSearch" style="width: 80%;margin-left:5px;" size="20" type="text" maxlength="10" runat="server" tabindex="13" autofocus="" value="" placeholder="Sterilization Machine"/>
                                                <input type="hidden" id="txtStrlznMchnActiveListSearch" runat="server" />
                                                <input type="hidden" id="txtStrlznMchnHideListSearch" runat="server" />
                                            </td>
                                               <td style="width:12%;">
                                                    <input id="txtDateSearch" size="12" type="text" style="width: 80%;" runat="server"  tabindex="14" maxlength="30" 
                                                onclick="javascript: NewCal('txtDateSearch', 'ddmmyyyy')" placeholder="Schedule Date"/>
                                            </td>
                                             <td style="width:12%;">
                                                  <input type="text" ID="txtTimeSlotSearch" runat="server" tabindex="15" value="" maxlength="10" size="13" style="width: 80%;" title="Time Slot" placeholder="Time Slot"/>
                                                <input type="hidden" id="hidTxtDurationSearch" runat="server" />
                                            </td>
                                                  <td style="width:12%;">

                                                <input type="text" ID="txtDurationSearch" runat="server" size="10" style="width: 80%;" onkeypress="return NumbersOnly(event);" tabindex="16" autofocus="" value="" placeholder="Duration" maxlength="10" />
                                            </td>
                                                 <td style="width:12%;">
                                                   <input type="text" id="txtProcessedBySearch" runat="server" size="20" style="width: 80%;" tabindex="17" autofocus="" value="" placeholder="Processed By" maxlength="10" />
                                                <input type="hidden" id="txtProcessedByActiveListSearch" runat="server" />

                                                <input type="hidden" id="txtProcessedByHideListSearch" runat="server" />
                                                 </td>
                                                      <td style="width:12%;">
    <input type="text" id="txtDocNoSearch" runat="server" size="10" style="width: 80%;" onkeypress="return NumbersOnly(event);" tabindex="18" autofocus="" value="" placeholder="Doc#" maxlength="10" />
                                            </td>
                                                    <td style="width:12%;">
 <input type="button" id="imgSearch" runat="server" accesskey="R"  style="width:100px; height: 30px;
                            float: right; " title="Click Here To Search"  onclick="activateSearch();"
                                      value="Search[Alt+R]" class="NewButton" />
                                            </td>
                                                     <td style="width:8%;">
                                                       <input type="button" id="imgClear" runat="server" accesskey="C"  style="width:100px; height: 30px;margin-right:-3px;
                            float: right;" onclick="clearSearchingEntries();"  value="Clear[Alt+C]" title="Clear Search Data"  class="NewButton" />

                                          
                                               <asp:Button ID="btnSearch" runat="server" Style="cursor: pointer; margin-left: 20px; display:none;" CssClass="NewButton" TabIndex="19" Text="Search" />
                                              
                                                <input type="hidden" id="TxtInit" style="size: 10; width: 36px;" runat="server" name="TxtInit" />

                                            </td>
                                               <td style="width:8%;">
                                                     <asp:Button ID="btnClose" runat="server" Style="cursor: pointer; float:right;width:92px; height: 30px;margin-right:3px;" 
                                                      CssClass="NewButton" TabIndex="20" Text="Close[Alt+O]" Accesskey="O" />
                                                   
                                                 <asp:Button ID="btnClear" runat="server" Style="cursor: pointer; margin-left: 20px;display:none;" CssClass="NewButton" TabIndex="19" Text="Clear" />
                                                </td>
                                        </tr>
                                      </table>
                               <asp:GridView ID="grdList" BorderStyle="None"  runat="server" CellSpacing="0" CellPadding="4" 
                            AllowPaging="True"  Width="100%"   AutoGenerateColumns="false" CssClass="CommonTable grdstyle"
                                PageSize="18" GridLines ="none">
                            <RowStyle CssClass="grdItemStyle" />
                            <HeaderStyle CssClass="grdHeader" />
                            <PagerSettings Mode="NumericFirstLast" FirstPageText="First" NextPageText="Next" PreviousPageText="Prev."
                                LastPageText="Last" />
                            <PagerStyle CssClass="pgr" />
                            <Columns>
                              
                                <asp:TemplateField HeaderStyle-Width="24px" itemstyle-HorizontalAlign="Right" >
                                    <ItemTemplate>
                                                                    <asp:ImageButton ID="imgEdit" ImageUrl="../img/Edit.png" runat="server" Width="12px"
                                                 ToolTip="Edit" Height="12px" Style="border: none;" 
                                                CommandName="EditItem"  
                                                CommandArgument='<%# DataBinder.Eval(Container, "DataItem.Serail") %>'/>
                                                                </ItemTemplate>
                                </asp:TemplateField>

                                   
                                <asp:BoundField DataField="Serail" HeaderText="Doc#" ItemStyle-HorizontalAlign="Left" HeaderStyle-HorizontalAlign="Left" >
                                </asp:BoundField>
                                   
                                <asp:BoundField DataField="Machine" HeaderText="Machine" HeaderStyle-HorizontalAlign="Left">
                                </asp:BoundField>
                                        
                                <asp:TemplateField HeaderText="Scheduled Date" HeaderStyle-HorizontalAlign="Left" HeaderStyle-Width="">
                                                   <ItemTemplate>
                                                            <asp:Label ID="lblValidTFromDate"  runat="server" Text='<%#CStr(CDate(Container.DataItem("ScheduledDate")).ToString("dd/MM/yyyy"))%>' ></asp:Label>
                                                        </ItemTemplate>
                                </asp:TemplateField>
                                <asp:BoundField DataField="TimeSlot" HeaderText="Time Slot" ItemStyle-HorizontalAlign="Left" HeaderStyle-HorizontalAlign="left">
                                </asp:BoundField>
                                 <asp:BoundField DataField="Duration" HeaderText="Duration in Minutes" HeaderStyle-HorizontalAlign="Right" ItemStyle-HorizontalAlign="Left">
                                </asp:BoundField>
                                  <asp:BoundField DataField="ProcessedBy" HeaderText="Processed By" HeaderStyle-HorizontalAlign="Left">
                                </asp:BoundField>
                                  <asp:BoundField DataField="ItemTypes" HeaderText="No. of Type of Items" HeaderStyle-HorizontalAlign="Left">
                                </asp:BoundField>
                                  <asp:BoundField DataField="TotalItems" HeaderText="Total Items" HeaderStyle-HorizontalAlign="Left">
                                </asp:BoundField>

                            </Columns>
                        </asp:GridView>

                                </td>
                            </tr>
                        </table>

                      </div>
                        <div id="divRepeater" runat="server" style="height: 98%;top:1px; width: 100%; overflow-y: auto;box-sizing:border-box;border-top:1px solid #dddddd">
                            <asp:UpdatePanel ID="updPanel1" runat="server" UpdateMode="Conditional">
                                <ContentTemplate>

                                    <div id="divItemSelection" style="height: 250px; overflow-y: auto;width:100%;  
                                        margin-top: 1%;">
                                        <input runat="server" type="hidden" id="hdnMode" />
                                        <asp:Repeater runat="server" ID="rptItemSelection">
                                            <HeaderTemplate>
                                            </HeaderTemplate>
                                            <ItemTemplate>
                                                <tr >
                                                    <td  style="text-align:left;">
                                                        <%#Container.DataItem("SLno")%>
                                                        <input type="hidden" id="hidSLno" runat="server" value='<%#Container.DataItem("SLno")%>' />
                                                    </td>
                                                    <td style="text-align:left;">
                                                        <%#Container.DataItem("ItemName")%>
                                                        <input type="hidden" id="hidItemName" runat="server" value='<%#Container.DataItem("ItemName")%>' />
                                                        <input type="hidden" id="hidItemCode" runat="server" value='<%#Container.DataItem("ItemCode")%>' />
                                                    </td>
                                                    <td style="text-align:left;">
                                                        <%#Container.DataItem("Batch")%>
                                                        <input type="hidden" id="hidBatchCode" runat="server" value='<%#Container.DataItem("Batch")%>' />
                                                        <input type="hidden" id="hidExpDate" runat="server" value='<%#Container.DataItem("ExpDate")%>' />
                                                        <input type="hidden" id="hidBQty" runat="server" value='<%#Container.DataItem("BQty")%>' />
                                                    </td>
                                                    <td  style="text-align:right;">
                                                        <%#Container.DataItem("Qty")%>
                                                        <input type="hidden" id="hidQty" runat="server" value='<%#Container.DataItem("Qty")%>' />
                                                    </td>
                                                    <td width="10px" style="text-align:right;">
                                                        <asp:ImageButton CssClass="NewButton" ID="imgEdit" runat="server"
                                                            ImageUrl="../Img/Edit.png" ToolTip="Edit Row" Style="padding: 0px" CommandName="EditRow"
                                                            CommandArgument='<%#Container.DataItem("SLno")%>' />
                                                    </td>
                                                    <td>
                                                        <asp:ImageButton CssClass="NewButton" ID="imgDelete" runat="server"
                                                            ImageUrl="../Img/boxclose.png" ToolTip="Delete Row" Style="padding: 0px" CommandName="DeleteRow"
                                                            data-itcode='<%#Container.DataItem("ItemCode")%>' data-batch='<%#Container.DataItem("Batch")%>'
                                                            CommandArgument='<%#Container.DataItem("SLno")%>' />
                                                                 <input type="hidden" id="hidSaved" runat="server" value='<%#Container.DataItem("SAVED")%>' />
                                                    </td>
                                                </tr>
                                            </ItemTemplate>
                                            <FooterTemplate>
                                                <tr>
                                                    <td width="2%" nowrap style="text-align: left">
                                                        <asp:TextBox ID="txtITEMS" runat="server" class="Mandatory" HeaderStyle-HorizontalAlign="left"
                                                            Style="text-align: left;
                                                            padding-right: 2px; width: 350px;" size="108" placeholder="Item Name" TabIndex="6"
                                                            onkeypress="return ValidAlphabet(event);" autocomplete="off" spellcheck="false"></asp:TextBox>
                                                        <input type="hidden" id="txtITEMactiveList" runat="server" />
                                                        <input type="hidden" id="txtITEMhideList" runat="server" />
                                                    </td>
                                                    <td width="2%" nowrap style="text-align: left">
                                                        <asp:TextBox ID="txtBatchDesc" runat="server" class="Mandatory" HeaderStyle-HorizontalAlign="left"
                                                            Style="text-align: left;
                                                            padding-right: 2px; width: 230px;" size="108" placeholder="Batch Number" autocomplete="off"
                                                            TabIndex="6" onkeypress="return ValidAlphabet(event);" spellcheck="false"></asp:TextBox>
                                                        <input type="hidden" id="hidBatchCode" runat="server" />
                                                        <input type="hidden" id="hidBatchDesc" runat="server" />
                                                        <input type="hidden" id="hidExpDate" runat="server" />
                                                        <input type="hidden" id="hidBQty" runat="server" />
                                                    </td>
                                                    <td width="2%" nowrap style="text-align: right">
                                                        <asp:TextBox ID="txtQTY" runat="server" class="two-digits Mandatory" HeaderStyle-HorizontalAlign="right"
                                                            Style="text-align: right; padding-right: 2px;" size="10" placeholder="Quantity" AutoComplete="Off" TabIndex="7"
                                                            onkeypress="return NumbersOnly(event);" MaxLength="10"></asp:TextBox>
                                                    </td>
                                                    <td width="10px" align="right" nowrap>
                                                        <asp:ImageButton CssClass="NewButton" ID="imgAdd" runat="server"
                                                            ImageUrl="../Img/OK.png" Style="padding: 0px; width: 18px; height: 18px;" ToolTip="Add Item"
                                                            CommandName="AddRow" TabIndex="8" />
                                                    </td>
                                                    <td width="10px" nowrap>
                                                        <input type="hidden" id="hidFootItemSlno" runat="server" />
                                                    </td>
                                                </tr>
                                            </FooterTemplate>
                                        </asp:Repeater>
                                    </div>
                                </ContentTemplate>
                            </asp:UpdatePanel>
                        </div>
                           
                    </div>
                </div>
              <div id="divFooterTools" runat="server" class="LGBorder LGShadow" style="position: fixed;bottom: -4px;left: 0px;background-color: #f1f1f1;width: 100%;padding: 13px;">
                    <table width="100%" border="0" cellspacing="0" cellpadding="0" style="float:right;margin-right:18px;" >
                        <tr>
                            <td style="text-align:right">
                                <asp:Button CssClass="NewButton" ID="cmdSave" runat="server" Style="width: 100px;height:30px; cursor: pointer;"
                                     Text="Save[Alt+S]"  Accesskey="S" TabIndex="9" />

                                <asp:Button CssClass="NewButton" ID="cmdCancel" runat="server" Style="width: 100px; cursor: pointer;" UseSubmitBehavior="false"
                                    Text="Cancel" TabIndex="10" />

                                <asp:Button CssClass="NewButton" ID="cmdSearch" runat="server" Style="width: 100px;height:30px; cursor: pointer;" UseSubmitBehavior="false" Accesskey="R"
                                     Text="Search[Alt+R]" TabIndex="11" />

                                <asp:Button CssClass="NewButton" ID="cmdClose" runat="server" Style="width: 100px;height:30px; cursor: pointer;" UseSubmitBehavior="false" Accesskey="O"
                                    Text="Close[Alt+O]" TabIndex="12" />

                                <input type="hidden" id="hdnAppointmentNo" runat="server" />
                                   <asp:Button ID="btndelete" runat="server" CssClass="NewButton" Text=" Delete " Style="margin-right: 5px; width: 100px; display: none;" />
                        <input type="hidden" id="hdnitcode" runat="server" />
                         <input type="hidden" id="hdnbatchcode" runat="server" />
                         <input type="hidden" id="hdncancel" runat="server" />
                                
                            </td>
                        </tr>
                    </table>
                      <input type="hidden" id="hdnforedit" runat="server" />
                </div>
                   <div id="divcancel" style="display: none; font-size: 14px;">
                    Are you sure want to delete?</div>
                 <input type="hidden" id="hdnGracePeriod" runat="server" />
            </ContentTemplate>
    </asp:UpdatePanel>
    </div>
    </form>
</body>
</html>
