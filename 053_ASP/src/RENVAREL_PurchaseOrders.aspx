<%@ Page Language="VB" MasterPageFile="~/Results.master" AutoEventWireup="false" CodeFile="RENVAREL_PurchaseOrders.aspx.vb" Inherits="RENVAREL_PurchaseOrders" ValidateRequest="true" Title="Purcahse Orders Data Management Center"%>
<asp:Content ID="Content1" ContentPlaceHolderID="head" runat="server">
</asp:Content>
<asp:Content ID="Content2" ContentPlaceHolderID="ContentPlaceHolder1" runat="server">
    <Telerik:RadCodeBlock ID="RadCodeBlock1" runat="server">

        <script type="text/javascript">

            var tableView = null;
            function pageLoad(sender, args) {
                tableView = $find("<%= RadGrid1.ClientID %><% Response.Write(Me.MasterPageBodyResource.GetProperty("OnRowDblClick")) %><%= RadGrid1.UniqueID %>", "RowDblClicked:" + args.getDataKeyValue("PurchaseOrderID"));
            }

            function CloseSearchPanes(sender, args) {
                var slidingZone = $find("<%= RadSlidingZone1.ClientID %><% Response.Write(Me.MasterPageBodyResource.GetProperty("CloseSearchPanes")) %><%= RadSplitter1.ClientID %>");
                var slidingZone = $find("<%= RadSlidingZone1.ClientID %>");
                var pane = $find("<%= RadPane2.ClientID %>");
                var grid = $find("<%= RadGrid1.ClientID %><% Response.Write(Me.MasterPageBodyResource.GetProperty("ExpandGrid")) %><% Response.Write(Me.MasterPageBodyResource.GetProperty("ConfigureExportAndSettingsButtons")) %><% Response.Write(Me.MasterPageBodyResource.GetProperty("SetRowClickEventArguments")) %><%= RadAjaxManager1.ClientID %>').set_enableAJAX(false);
                }
            }
        </script>

    </Telerik:RadCodeBlock>
    <Telerik:RadPersistenceManager ID="RadPersistenceManager1" runat="server">
        <PersistenceSettings>
            <telerik:PersistenceSetting ControlID="RadGrid1" />
        </PersistenceSettings>
    </Telerik:RadPersistenceManager>
    <Telerik:RadAjaxManager ID="RadAjaxManager1" runat="server" ClientEvents-OnRequestStart="onRequestStart">
        <AjaxSettings>
            <telerik:AjaxSetting AjaxControlID="RadSplitter1">
                <UpdatedControls>
                    <telerik:AjaxUpdatedControl ControlID="RadSplitter1" LoadingPanelID="RadAjaxLoadingPane1" />
                </UpdatedControls>
            </telerik:AjaxSetting>
        </AjaxSettings>
    </Telerik:RadAjaxManager>
    <Telerik:RadAjaxLoadingPanel ID="RadAjaxLoadingPane1" runat="server">
    </Telerik:RadAjaxLoadingPanel>
    <div id="MainDiv">
        <br />
        <div style="left: 35px; position: absolute">
            <table cellspacing="2" cellpadding="1" border="0">
                <tr>
                    <td>
                        <b>QB Purchase Orders Data Management Center</b>
                    </td>
                </tr>
                <tr>
                </tr>
            </table>
        </div>
        <br />
        <asp:Label runat="server" ID="lblInfo" CssClass="ValroRixText" Font-Bold="true" ForeColor="Red"></asp:Label>
        <br />
        <Telerik:RadSplitter ID="RadSplitter1" runat="server" Width="99%" OnClientLoad="SplitterLoaded">
            <Telerik:RadPane ID="RadPane1" runat="server" Width="25px">
                <Telerik:RadSlidingZone ID="RadSlidingZone1" runat="server" ClickToOpen="True">
                    <Telerik:RadSlidingPane ID="RadSlidingPane1" runat="server" Title="Standard Search" Width="400px">
                        <asp:Panel ID="pnlBasicSearch" runat="server">
                            <table cellspacing="2" cellpadding="1" border="0" width="70%">
                                <tr>
                                    <td width="30%">
                                    </td>
                                    <td>
                                        <b>Enter Standard Search Criteria</b>
                                    </td>
                                </tr>
                                <tr>
                                    <td>
                                    </td>
                                    <td>
                                        <asp:Label ID="lblErrors" runat="server" Font-Bold="true" ForeColor="Red" Font-Size="Smaller"
                                            Visible="false">Errors will appear here</asp:Label>
                                    </td>
                                </tr>
                                <tr>
                                    <td class="ValroRixText" align="right">
                                        Purchase Order #
                                    </td>
                                    <td>
                                        <asp:TextBox ID="txtbPurchaseOrder" runat="server" Width="280px" CssClass="ValroRixTextBox"></asp:TextBox>
                                    </td>
                                </tr>
                                <tr>
                                    <td class="ValroRixText" align="right" nowrap="nowrap">
                                        QB P.O. #
                                    </td>
                                    <td>
                                        <asp:TextBox ID="txtbQBPurchaseOrder" runat="server" Width="280px" CssClass="ValroRixTextBox"></asp:TextBox>
                                    </td>
                                </tr>
                                <tr>
                                    <td align="right" class="ValroRixText" nowrap="nowrap">
                                        Vendor Display Name
                                    </td>
                                    <td>
                                        <asp:TextBox ID="txtbDisplayName" runat="server" CssClass="ValroRixTextBox" MaxLength="100"
                                            Width="280px"></asp:TextBox>
                                    </td>
                                </tr>
                                <tr>
                                    <td nowrap="nowrap" class="ValroRixText" align="right">
                                        P.O. Date After
                                    </td>
                                    <td nowrap="nowrap" class="ValroRixText">
                                        <Telerik:RadDatePicker ID="dpDateStart" runat="server"></Telerik:RadDatePicker>
                                    </td>
                                </tr>
                                <tr>
                                    <td nowrap="nowrap" class="ValroRixText" align="right">
                                        P.O. Date Before
                                    </td>
                                    <td>
                                        <Telerik:RadDatePicker ID="dpDateEnd" runat="server"></Telerik:RadDatePicker>
                                    </td>
                                </tr>
                                <tr>
                                    <td class="ValroRixText" align="right">
                                        Vendor ID
                                    </td>
                                    <td>
                                        <asp:TextBox ID="txtbVendorID" runat="server" Width="120px" MaxLength="10" CssClass="ValroRixTextBox"></asp:TextBox>
                                    </td>
                                </tr>
                                <tr>
                                    <td align="right" class="ValroRixText" nowrap="nowrap">
                                        Status
                                    </td>
                                    <td>
                                        <asp:DropDownList ID="CboProjStat" runat="server" CssClass="ValroRixTextBox" Width="280px"
                                            DataTextField="Description" DataValueField="Code">
                                            <asp:ListItem></asp:ListItem>
                                            <asp:ListItem Text="Open"></asp:ListItem>
                                            <asp:ListItem Text="Closed"></asp:ListItem>
                                        </asp:DropDownList>
                                    </td>
                                </tr>
                                <tr>
                                    <td>
                                    </td>
                                </tr>
                                <tr>
                                    <td align="right">
                                        <asp:Button ID="cmdSearchBasic" runat="server" CssClass="ValroRixText" Text="Apply"
                                            ToolTip="Apply Standard Search Filter" />
                                    </td>
                                    <td>
                                        <asp:Button ID="cmdResetBasic" runat="server" CssClass="ValroRixText" Text="Clear Search Options"
                                            ToolTip="Reset Standard Search Parameters" />
                                    </td>
                                </tr>
                            </table>
                        </asp:Panel>
                    </Telerik:RadSlidingPane>
                    <Telerik:RadSlidingPane ID="RadSlidingPane2" runat="server" Title="Advanced Search" Width="400px">
                        <asp:Panel ID="pnlNamedSearch" runat="server">
                            <table cellspacing="2" cellpadding="1" border="0">
                                <tr>
                                    <td>
                                    </td>
                                    <td>
                                        <b>Select a Named Search</b>
                                    </td>
                                </tr>
                                <tr>
                                    <td>
                                    </td>
                                    <td align="right" class="ValroRixText" nowrap="nowrap">
                                        <asp:DropDownList ID="ddlNamedSearch" runat="server" CssClass="ValroRixTextBox" Width="100%"
                                            DataTextField="QueryID" DataValueField="RowID" DataSourceID="SqlNamedSearch">
                                        </asp:DropDownList>
                                    </td>
                                </tr>
                                <tr>
                                    <td>
                                    </td>
                                    <td nowrap="nowrap">
                                        <asp:Button ID="cmdSearchNamed" runat="server" Text="Apply" CssClass="ValroRixEditButton"
                                            ToolTip="Apply Named Search" />&nbsp;&nbsp;
                                    </td>
                                </tr>
                            </table>
                            <asp:SqlDataSource ID="SqlNamedSearch" runat="server"></asp:SqlDataSource>
                        </asp:Panel>
                    </Telerik:RadSlidingPane>
                </Telerik:RadSlidingZone>
            </Telerik:RadPane>
            <Telerik:RadPane ID="RadPane2" runat="server" Scrolling="None">
                <Telerik:RadGrid ID="RadGrid1" runat="server" AllowFilteringByColumn="true" AllowPaging="true" PageSize="15"
                    AllowSorting="true" CellSpacing="0" GridLines="None" ShowStatusBar="True"
                    AutoGenerateColumns="False" Width="99%" Height="99%" ShowGroupPanel="true" AllowMultiRowSelection="false"
                    EnableHeaderContextMenu="true">
                    <GroupingSettings CaseSensitive="false" />
                    <MasterTableView CommandItemDisplay="Top" ItemStyle-Wrap="false" RowIndicatorColumn-ItemStyle-Wrap="false"
                        GroupLoadMode="Client" ClientDataKeyNames="PurchaseOrderID" TableLayout="Auto">
                        <CommandItemTemplate>
                            <div style="padding: 5px;">
                                
                                <Telerik:RadButton ID="cmdExportExcel" CommandName="ExportExcel" runat="server" Text="Export to Excel"
                                    ToolTip="Export to Excel">
                                    <Icon PrimaryIconUrl="~/IMAGES/RENVAREL/export_excel_16x16.png" PrimaryIconHeight="25px"
                                        PrimaryIconWidth="25px" />
                                </Telerik:RadButton>
                                &nbsp;&nbsp;&nbsp;&nbsp;
                                <Telerik:RadButton ID="cmdExportPDF" CommandName="ExportPDF" runat="server" Text="Export to PDF"
                                    ToolTip="Export to PDF">
                                    <Icon PrimaryIconUrl="~/IMAGES/RENVAREL/export_acrobat_16x16.png" PrimaryIconHeight="25px"
                                        PrimaryIconWidth="25px" />
                                </Telerik:RadButton>
                                &nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;
                                <Telerik:RadButton ID="cmdSaveSettings" CommandName="SaveSettings" runat="server"
                                    Text="Save Grid Settings" ToolTip="Save Grid Settings">
                                    <Icon PrimaryIconUrl="~/IMAGES/RENVAREL/save_workspace_16x16.png" PrimaryIconHeight="25px"
                                        PrimaryIconWidth="25px" />
                                </Telerik:RadButton>
                                &nbsp;&nbsp;&nbsp;&nbsp;
                                <Telerik:RadButton ID="cmdClearSettings" CommandName="ClearSettings" runat="server"
                                    Text="Clear Grid Settings" ToolTip="Clear Grid Settings">
                                    <Icon PrimaryIconUrl="~/IMAGES/RENVAREL/clear_16x16.png" PrimaryIconHeight="25px" PrimaryIconWidth="25px" />
                                </Telerik:RadButton>&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;
                                <telerik:RadToolBar ID="rtbSV" runat="server" AutoPostBack="true" Visible="true" OnClientButtonClicking="onToolBarClientButtonClicking">
                                    <Items>
                                        <telerik:RadToolBarDropDown Text="BelnoRen" ForeColor="Green" ImageUrl="~/IMAGES/RENVAREL/BelnoRen_Icon_16x16.png">
                                            <Buttons>
                                                <telerik:RadToolBarButton Text="Attach & View BelnoRen Docs" ImageUrl="~/IMAGES/RENVAREL/folder_open_16x16.png"
                                                    CommandName="SV_Docs" />
                                                <telerik:RadToolBarButton Text="Enter & View BelnoRen Notes" ImageUrl="~/IMAGES/RENVAREL/notepad_16x16.png"
                                                    CommandName="SV_Notes" Visible="false" />
                                            </Buttons>
                                        </telerik:RadToolBarDropDown>
                                    </Items>
                                </telerik:RadToolBar>
                            </div>
                        </CommandItemTemplate>
                        <PagerTemplate>
                            <asp:Panel ID="PagerPanel" runat="server" Style="padding: 6px; line-height: 24px">
                                <div style="margin: 0px; padding: 0px; float: left; margin-right: 100px; white-space: nowrap;">
                                    <span style="margin-right: 3px;">Page size:</span>
                                    <Telerik:RadComboBox ID="RadComboBox1" runat="server" Style="margin-right: 20px;" Width="40px"
                                        OnClientSelectedIndexChanged="RadComboBox1_SelectedIndexChanged"
                                        DataSource="<%# New Object() {10, 15, 20, 25, 30, 35, 40, 45, 50} %>"
                                        SelectedValue='<%# DataBinder.Eval(Container, "Paging.PageSize") %>' />
                                </div>
                                <div style="margin: 0px; padding: 0px; float: left; margin-right: 100px; white-space: nowrap;">
                                    <asp:Button ID="Button1" runat="server" OnClientClick="ChangePage('first'); return false;"
                                        CommandName="Page" CommandArgument="First" Text=" " CssClass="PagerButton FirstPage" />
                                    <asp:Button ID="Button2" runat="server" OnClientClick="ChangePage('prev'); return false;"
                                        CommandName="Page" CommandArgument="Prev" Text=" " CssClass="PagerButton PrevPage" />
                                    <span style="vertical-align: middle;">Page:</span>
                                    <Telerik:RadNumericTextBox ID="txtCurrentPage" runat="server" Width="30px" EnabledStyle-HorizontalAlign="Center"
                                        Value='<%# CInt(DataBinder.Eval(Container, "Paging.CurrentPageIndex")) + 1 %>'>
                                        <ClientEvents OnValueChanged="txtCurrentPage_ValueChanged" />
                                        <NumberFormat DecimalDigits="0" />
                                    </Telerik:RadNumericTextBox>
                                    <span style="vertical-align: middle;">of
                                        <%# DataBinder.Eval(Container, "Paging.PageCount")%>
                                    </span>
                                    <asp:Button ID="Button3" runat="server" OnClientClick="ChangePage('next'); return false;"
                                        CommandName="Page" CommandArgument="Next" Text=" " CssClass="PagerButton NextPage" />
                                    <asp:Button ID="Button4" runat="server" OnClientClick="ChangePage('last'); return false;"
                                        CommandName="Page" CommandArgument="Last" Text=" " CssClass="PagerButton LastPage" />
                                </div>
                                <div style="margin: 0px; float: left;">
                                    Item
                                    <%# CInt(DataBinder.Eval(Container, "Paging.FirstIndexInPage")) + 1%>
                                    to
                                    <%# CInt(DataBinder.Eval(Container, "Paging.LastIndexInPage")) + 1%>
                                    of
                                    <%# DataBinder.Eval(Container, "Paging.DataSourceCount")%>
                                </div>
                                <asp:Panel ID="NumericPagerPlaceHolder" runat="server">
                                </asp:Panel>
                            </asp:Panel>
                        </PagerTemplate>
                        <RowIndicatorColumn FilterControlAltText="Filter RowIndicator column">
                        </RowIndicatorColumn>
                        <ExpandCollapseColumn FilterControlAltText="Filter ExpandColumn column">
                        </ExpandCollapseColumn>
                        <PagerStyle AlwaysVisible="true" PageButtonCount="10" Mode="NumericPages" Position="Bottom" />
                        <Columns>
                            <telerik:GridTemplateColumn UniqueName="opencolumn" AllowFiltering="False"
                                Reorderable="false" Resizable="false" ShowSortIcon="false" HeaderStyle-Width="40px">
                                <ItemTemplate>
                                    <asp:ImageButton ID="OpenColumn" runat="server" ImageUrl="~/IMAGES/openfile.gif" CommandName="OpenColumn"
                                        CommandArgument='<%# Eval("PurchaseOrderID").ToString() %>' />
                                </ItemTemplate>
                            </telerik:GridTemplateColumn>
                            <Telerik:GridBoundColumn DataField="PurchaseOrderID" FilterControlAltText="Filter PurchaseOrderID column"
                                HeaderText="PO ID" SortExpression="PurchaseOrderID" UniqueName="PurchaseOrderID"
                                HeaderStyle-Width="125px">
                                <itemstyle Wrap="false" />
                            </Telerik:GridBoundColumn>
                            <Telerik:GridBoundColumn DataField="QBI_QBOrderNo" FilterControlAltText="Filter QBI_QBOrderNo column"
                                HeaderText="QB PO #" SortExpression="QBI_QBOrderNo" UniqueName="QBI_QBOrderNo"
                                HeaderStyle-Width="125px">
                                <itemstyle Wrap="false" />
                            </Telerik:GridBoundColumn>
                            <Telerik:GridBoundColumn DataField="OpenPurchaseOrder" FilterControlAltText="Filter OpenPurchaseOrder column"
                                HeaderText="Open Status" SortExpression="OpenPurchaseOrder" UniqueName="OpenPurchaseOrder"
                                HeaderStyle-Width="125px">
                                <itemstyle Wrap="false" />
                            </Telerik:GridBoundColumn>
                            <Telerik:GridBoundColumn DataField="VendContID" FilterControlAltText="Filter VendContID column"
                                HeaderText="Vendor ID" SortExpression="VendContID" UniqueName="VendContID" HeaderStyle-Width="125px">
                                <itemstyle Wrap="false" />
                            </Telerik:GridBoundColumn>
                            <Telerik:GridBoundColumn DataField="VendDispName" FilterControlAltText="Filter VendDispName column"
                                HeaderText="Vendor Display Name" SortExpression="VendDispName" UniqueName="VendDispName"
                                HeaderStyle-Width="300px" HtmlEncode="true">
                                <itemstyle Wrap="false" />
                            </Telerik:GridBoundColumn>
                            <Telerik:GridBoundColumn DataField="OrderDate" FilterControlAltText="Filter OrderDate column"
                                HeaderText="Order Date" SortExpression="OrderDate" UniqueName="OrderDate" HeaderStyle-Width="150px">
                                <itemstyle Wrap="false" />
                            </Telerik:GridBoundColumn>
                            <Telerik:GridBoundColumn DataField="DueDate" FilterControlAltText="Filter DueDate column"
                                HeaderText="Due" SortExpression="DueDate" UniqueName="DueDate" HeaderStyle-Width="150px">
                                <itemstyle Wrap="false" />
                            </Telerik:GridBoundColumn>
                            <Telerik:GridBoundColumn DataField="ExpectedDate" FilterControlAltText="Filter ExpectedDate column"
                                HeaderText="Expected" SortExpression="ExpectedDate" UniqueName="ExpectedDate"
                                HeaderStyle-Width="150px">
                                <itemstyle Wrap="false" />
                            </Telerik:GridBoundColumn>
                            <Telerik:GridBoundColumn DataField="ManufacturerPartNumber" FilterControlAltText="Filter ManufacturerPartNumber column"
                                HeaderText="Mfg Part #" SortExpression="ManufacturerPartNumber" UniqueName="ManufacturerPartNumber"
                                HeaderStyle-Width="125px" HtmlEncode="true">
                                <itemstyle Wrap="false" />
                            </Telerik:GridBoundColumn>
                            <Telerik:GridBoundColumn DataField="ProductCode" FilterControlAltText="Filter ProductCode column"
                                HeaderText="Prod Code" SortExpression="ProductCode" UniqueName="ProductCode"
                                HeaderStyle-Width="125px" HtmlEncode="true">
                                <itemstyle Wrap="false" />
                            </Telerik:GridBoundColumn>
                            <Telerik:GridBoundColumn DataField="Description" FilterControlAltText="Filter Description column"
                                HeaderText="Description" SortExpression="Description" UniqueName="Description"
                                HeaderStyle-Width="300px" HtmlEncode="true">
                                <itemstyle Wrap="false" />
                            </Telerik:GridBoundColumn>
                            <Telerik:GridBoundColumn DataField="QtyOrdered" FilterControlAltText="Filter QtyOrdered column"
                                HeaderText="Qty Ord" SortExpression="QtyOrdered" UniqueName="QtyOrdered" HeaderStyle-Width="125px">
                                <itemstyle Wrap="false" />
                            </Telerik:GridBoundColumn>
                            <Telerik:GridBoundColumn DataField="QtyReceived" FilterControlAltText="Filter QtyReceived column"
                                HeaderText="Qty Rcvd" SortExpression="QtyReceived" UniqueName="QtyReceived" HeaderStyle-Width="125px">
                                <itemstyle Wrap="false" />
                            </Telerik:GridBoundColumn>
                            <Telerik:GridBoundColumn DataField="UnitPrice" FilterControlAltText="Filter UnitPrice column"
                                HeaderText="Rate" SortExpression="UnitPrice" UniqueName="UnitPrice" HeaderStyle-Width="125px">
                                <itemstyle Wrap="false" />
                            </Telerik:GridBoundColumn>
                            <Telerik:GridBoundColumn DataField="TotalPrice" FilterControlAltText="Filter TotalPrice column"
                                HeaderText="Amount" SortExpression="TotalPrice" UniqueName="TotalPrice" HeaderStyle-Width="125px">
                                <itemstyle Wrap="false" />
                            </Telerik:GridBoundColumn>
                            <Telerik:GridBoundColumn DataField="CustContactID" FilterControlAltText="Filter CustContactID column"
                                HeaderText="Cust ID" SortExpression="CustContactID" UniqueName="CustContactID"
                                HeaderStyle-Width="125px">
                                <itemstyle Wrap="false" />
                            </Telerik:GridBoundColumn>
                            <Telerik:GridBoundColumn DataField="SalesRep" FilterControlAltText="Filter SalesRep column"
                                HeaderText="Sales Rep." SortExpression="SalesRep" UniqueName="SalesRep" HeaderStyle-Width="125px"
                                HtmlEncode="true">
                                <itemstyle Wrap="false" />
                            </Telerik:GridBoundColumn>
                            <Telerik:GridBoundColumn DataField="CategoryCode" FilterControlAltText="Filter CategoryCode column"
                                HeaderText="Proj./Opp. Code" SortExpression="CategoryCode" UniqueName="CategoryCode"
                                HeaderStyle-Width="125px" HtmlEncode="true">
                                <itemstyle Wrap="false" />
                            </Telerik:GridBoundColumn>
                            <Telerik:GridBoundColumn DataField="Term" FilterControlAltText="Filter Term column"
                                HeaderText="Term" SortExpression="Term" UniqueName="Term" HeaderStyle-Width="125px"
                                HtmlEncode="true">
                                <itemstyle Wrap="false" />
                            </Telerik:GridBoundColumn>
                            <Telerik:GridBoundColumn DataField="ShipVia" FilterControlAltText="Filter ShipVia column"
                                HeaderText="Ship Via" SortExpression="ShipVia" UniqueName="ShipVia" HeaderStyle-Width="125px"
                                HtmlEncode="true">
                                <itemstyle Wrap="false" />
                            </Telerik:GridBoundColumn>
                            <Telerik:GridBoundColumn DataField="Remarks" FilterControlAltText="Filter Remarks column"
                                HeaderText="Vendor Message" SortExpression="Remarks" UniqueName="Remarks" HeaderStyle-Width="300px"
                                HtmlEncode="true">
                                <itemstyle Wrap="false" />
                            </Telerik:GridBoundColumn>
                            <Telerik:GridBoundColumn DataField="UpdatedOn" FilterControlAltText="Filter UpdatedOn column"
                                HeaderText="Updated On" SortExpression="UpdatedOn" UniqueName="UpdatedOn" DataType="System.DateTime"
                                DataFormatString="{0:d}" HeaderStyle-Width="125px">
                                <itemstyle Wrap="false" />
                            </Telerik:GridBoundColumn>
                            <Telerik:GridBoundColumn DataField="Updatedby" FilterControlAltText="Filter Updatedby column"
                                HeaderText="Updated By" SortExpression="Updatedby" UniqueName="Updatedby" HeaderStyle-Width="125px"
                                HtmlEncode="true">
                                <itemstyle Wrap="false" />
                            </Telerik:GridBoundColumn>
                            <Telerik:GridBoundColumn DataField="QBI_ImportOn" FilterControlAltText="Filter QBI_ImportOn column"
                                HeaderText="Imported From QB" SortExpression="QBI_ImportOn" UniqueName="QBI_ImportOn"
                                DataFormatString="{0:d}" HeaderStyle-Width="125px">
                                <itemstyle Wrap="false" />
                            </Telerik:GridBoundColumn>
                        </Columns>
                        <EditFormSettings>
                            <EditColumn FilterControlAltText="Filter EditCommandColumn column">
                            </EditColumn>
                        </EditFormSettings>
                        <ItemStyle Wrap="False"></ItemStyle>
                    </MasterTableView>
                    <ExportSettings IgnorePaging="true" HideStructureColumns="true" ExportOnlyData="true"
                        OpenInNewWindow="true">
                        <Pdf PageHeight="420mm" PageWidth="594mm" />
                    </ExportSettings>
                    <ClientSettings AllowGroupExpandCollapse="true" AllowDragToGroup="true" AllowColumnsReorder="true">
                        <ClientEvents OnRowDblClick="OnRowDblClick" OnRowSelected="CloseSearchPanes" />
                        <Selecting AllowRowSelect="true" />
                        <Scrolling AllowScroll="true" UseStaticHeaders="true" />
                        <Resizing AllowColumnResize="true" />
                    </ClientSettings>
                    <FilterMenu EnableImageSprites="False">
                    </FilterMenu>
                </Telerik:RadGrid>
            </Telerik:RadPane>
        </Telerik:RadSplitter>
    </div>
</asp:Content>
