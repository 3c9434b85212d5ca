<%@ Page Title="Sales Orders Data Management Center" Language="VB" MasterPageFile="~/Results.master"
    AutoEventWireup="false" Inherits="RENVAREL_SalesOrders" CodeFile="RENVAREL_SalesOrders.aspx.vb" %>

<%@ Register Assembly="Telerik.Web.UI" Namespace="Telerik.Web.UI" TagPrefix="telerik" %>
<asp:Content ID="Content1" ContentPlaceHolderID="head" runat="server">
</asp:Content>
<asp:Content ID="Content3" ContentPlaceHolderID="ContentPlaceHolder1" runat="server">
    <telerik:RadCodeBlock ID="RadCodeBlock1" runat="server">

        <script type="text/javascript">

            var tableView = null;
            function pageLoad(sender, args) {
                tableView = $find("<%=RadGrid1.ClientID %>");
                $("#<%=RadGrid1.UniqueID %>", "RowDblClicked:" + args.getDataKeyValue("SalesOrderID"));
            }

            function CloseSearchPanes(sender, args) {
                var slidingZone = $find("<%=RadSlidingZone1.ClientID %>");
                var splitter = $find("<%=RadSplitter1.ClientID %>");
                var slidingZone = $find("<%=RadSlidingZone1.ClientID %>");
                var pane = $find("<%=RadPane2.ClientID %>");
                var grid = $find("<%=RadGrid1.ClientID %>");

                //remove grid binding
                if (grid != null) {
                    grid._unbindFromDomEvents();
                    grid._unbindFromDomEvents = function () { }

                    //detach ajax manager from elements
                    $find('<%=RadAjaxManager1.ClientID%>').set_enableAJAX(false);
                }
            }
        </script>

    </telerik:RadCodeBlock>
    <telerik:RadPersistenceManager ID="RadPersistenceManager1" runat="server">
        <PersistenceSettings>
            <telerik:PersistenceSetting ControlID="RadGrid1" />
        </PersistenceSettings>
    </telerik:RadPersistenceManager>
    <telerik:RadAjaxManager ID="RadAjaxManager1" runat="server" ClientEvents-OnRequestStart="onRequestStart">
        <AjaxSettings>
            <telerik:AjaxSetting AjaxControlID="RadSplitter1">
                <UpdatedControls>
                    <telerik:AjaxUpdatedControl ControlID="RadSplitter1" LoadingPanelID="RadAjaxLoadingPane1" />
                </UpdatedControls>
            </telerik:AjaxSetting>
        </AjaxSettings>
    </telerik:RadAjaxManager>
    <telerik:RadAjaxLoadingPanel ID="RadAjaxLoadingPane1" runat="server">
    </telerik:RadAjaxLoadingPanel>
    <div id="MainDiv">
        <br />
        <div style="left: 35px; position: absolute">
            <table cellspacing="2" cellpadding="1" border="0">
                <tr>
                    <td>
                        <b>Sales Orders Management Center</b>
                    </td>
                </tr>
            </table>
        </div>
        <br />
        <asp:Label ID="lblInfo" runat="server" Font-Bold="True" ForeColor="Red" CssClass="ValroRixText" />
        <br />
        <telerik:RadSplitter ID="RadSplitter1" runat="server" Width="99%" OnClientLoad="SplitterLoaded">
            <telerik:RadPane ID="RadPane1" runat="server" Width="25px">
                <telerik:RadSlidingZone ID="RadSlidingZone1" runat="server" ClickToOpen="True">
                    <telerik:RadSlidingPane ID="RadSlidingPane1" runat="server" Title="Standard Search" Width="400px">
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
                                        <asp:Label ID="lblErrors" runat="server" Font-Bold="True" ForeColor="Red" Font-Size="Smaller"
                                            Visible="False">Errors will appear here</asp:Label>
                                    </td>
                                </tr>
                                <tr>
                                    <td class="ValroRixText" align="right">
                                        Sales Order #
                                    </td>
                                    <td>
                                        <asp:TextBox ID="txtbSalesOrder" runat="server" Width="290px" CssClass="ValroRixTextBox"></asp:TextBox>
                                    </td>
                                </tr>
                                <tr>
                                    <td class="ValroRixText" align="right" nowrap="nowrap">
                                        QB Sales Order #
                                    </td>
                                    <td>
                                        <asp:TextBox ID="txtbQBSalesOrder" runat="server" Width="290px" CssClass="ValroRixTextBox"></asp:TextBox>
                                    </td>
                                </tr>
                                <tr>
                                    <td align="right" class="ValroRixText" nowrap="nowrap">
                                        Display Name
                                    </td>
                                    <td>
                                        <asp:TextBox ID="txtbDisplayName" runat="server" CssClass="ValroRixTextBox" MaxLength="100"
                                            Width="290px"></asp:TextBox>
                                    </td>
                                </tr>
                                <tr>
                                    <td nowrap="nowrap" class="ValroRixText" align="right">
                                        Date After
                                    </td>
                                    <td nowrap="nowrap" class="ValroRixText">
                                        <telerik:RadDatePicker ID="dpDateStart" runat="server">
                                        </telerik:RadDatePicker>
                                    </td>
                                </tr>
                                <tr>
                                    <td nowrap="nowrap" class="ValroRixText" align="right">
                                        Date Before
                                    </td>
                                    <td>
                                        <telerik:RadDatePicker ID="dpDateEnd" runat="server">
                                        </telerik:RadDatePicker>
                                    </td>
                                </tr>
                                <tr>
                                    <td class="ValroRixText" align="right">
                                        Contact ID
                                    </td>
                                    <td>
                                        <asp:TextBox ID="txtbContactID" runat="server" Width="120px" MaxLength="10" CssClass="ValroRixTextBox"></asp:TextBox>
                                    </td>
                                </tr>
                                <tr>
                                    <td class="ValroRixText" align="right">
                                        Proj./Opp. Code
                                    </td>
                                    <td>
                                        <asp:TextBox ID="txtbCategoryCode" runat="server" Width="290px" CssClass="ValroRixTextBox"></asp:TextBox>
                                    </td>
                                </tr>
                                <tr>
                                    <td align="right" class="ValroRixText" nowrap="nowrap">
                                        Status
                                    </td>
                                    <td>
                                        <asp:DropDownList ID="CboProjStat" runat="server" CssClass="ValroRixTextBox" Width="290px"
                                            DataTextField="Description" DataValueField="Code">
                                            <asp:ListItem></asp:ListItem>
                                            <asp:ListItem>Open</asp:ListItem>
                                            <asp:ListItem>Closed</asp:ListItem>
                                        </asp:DropDownList>
                                    </td>
                                </tr>
                                <tr>
                                    <td class="ValroRixText" width="10%" align="right" nowrap="nowrap">
                                        Remarks
                                    </td>
                                    <td>
                                        <asp:TextBox ID="txtbRemarks" runat="server" Width="290px" CssClass="ValroRixTextBox"></asp:TextBox>
                                    </td>
                                </tr>
                                <tr>
                                    <td align="right" class="ValroRixText" style="width: 10%">
                                        Sales Rep.
                                    </td>
                                    <td nowrap="nowrap">
                                        <asp:DropDownList ID="cboSalesRep" runat="server" CssClass="ValroRixTextBox" Width="290px"
                                            DataSourceID="SqlSalesRep" DataTextField="FullName" DataValueField="UserID">
                                        </asp:DropDownList>
                                    </td>
                                </tr>
                                <tr>
                                    <td>
                                    </td>
                                </tr>
                                <tr>
                                    <td align="right">
                                        <asp:Button ID="cmdSearchBasic" runat="server" Text="Apply" ToolTip="Apply Standard Search Filter"
                                            CssClass="ValroRixText" />
                                    </td>
                                    <td>
                                        <asp:Button ID="cmdResetBasic" runat="server" Text="Clear Search Options" ToolTip="Reset Standard Search Parameters"
                                            CssClass="ValroRixText" />
                                    </td>
                                </tr>
                            </table>
                            <asp:SqlDataSource ID="SqlSalesRep" runat="server" SelectCommand="SELECT '' as UserID, '' as FullName, 'Y' as IncludeInLookupList UNION SELECT UserID, FullName,IncludeInLookupList FROM SecUsers WHERE (IncludeInLookupList = 'Y') ORDER By UserID">
                            </asp:SqlDataSource>
                        </asp:Panel>
                    </telerik:RadSlidingPane>
                    <telerik:RadSlidingPane ID="RadSlidingPane2" runat="server" Title="Advanced Search"
                        Width="400px">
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
                                        <asp:DropDownList ID="ddlNamedSearch" runat="server" CssClass="ValroRixTextBox" DataTextField="QueryID"
                                            DataValueField="RowID" DataSourceID="SqlNamedSearch" Width="100%">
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
                            <asp:SqlDataSource ID="SqlNamedSearch" runat="server">
                            </asp:SqlDataSource>
                        </asp:Panel>
                    </telerik:RadSlidingPane>
                </telerik:RadSlidingZone>
            </telerik:RadPane>
            <telerik:RadPane ID="RadPane2" runat="server" Scrolling="X">
                <telerik:RadGrid ID="RadGrid1" runat="server" AllowFilteringByColumn="True" AllowPaging="True" PageSize="15"
                    AllowSorting="True" CellSpacing="0" GridLines="None" ShowStatusBar="True" AutoGenerateColumns="False"
                    Width="99%" Height="99%" ShowGroupPanel="True" AllowMultiRowSelection="False"
                    EnableHeaderContextMenu="True">

                    <GroupingSettings CaseSensitive="false" />

<MasterTableView CommandItemDisplay="Top" ItemStyle-Wrap="False" RowIndicatorColumn-ItemStyle-Wrap="False" GroupLoadMode="Server" ClientDataKeyNames="SalesOrderID" TableLayout="Auto">
<RowIndicatorColumn FilterControlAltText="Filter RowIndicator column"></RowIndicatorColumn>
 
<ExpandCollapseColumn FilterControlAltText="Filter ExpandColumn column"></ExpandCollapseColumn>
<PagerStyle AlwaysVisible="True" Mode="NumericPages" PageButtonCount="10" Position="Bottom"></PagerStyle>
<Columns>
<telerik:GridTemplateColumn UniqueName="opencolumn" HeaderStyle-Width="40px" Reorderable="False" Resizable="False" ShowSortIcon="False" AllowFiltering="False">
<ItemTemplate>
                                    <asp:ImageButton ImageUrl="~/IMAGES/openfile.gif" ID="OpenColumn" runat="server" CommandName="OpenColumn" CommandArgument='<%# Eval("SalesOrderID").ToString %>' />
                                </ItemTemplate>
</telerik:GridTemplateColumn>

<telerik:GridBoundColumn DataField="ContactID" FilterControlAltText="Filter ContactID column" HeaderText="Contact ID" SortExpression="ContactID" UniqueName="ContactID" HeaderStyle-Width="125px">
<ItemStyle Wrap="False"></ItemStyle>
</telerik:GridBoundColumn>

<telerik:GridBoundColumn DataField="DisplayName" FilterControlAltText="Filter DisplayName column" HeaderText="Contact Display Name" SortExpression="DisplayName" UniqueName="DisplayName" HeaderStyle-Width="300px" HtmlEncode="true">
<ItemStyle Wrap="False"></ItemStyle>
</telerik:GridBoundColumn>

<telerik:GridBoundColumn DataField="SalesOrderID" FilterControlAltText="Filter SalesOrderID column" HeaderText="Sales Order ID" SortExpression="SalesOrderID" UniqueName="SalesOrderID" HeaderStyle-Width="125px" HtmlEncode="true">
<ItemStyle Wrap="False"></ItemStyle>
</telerik:GridBoundColumn>

<telerik:GridBoundColumn DataField="OrderDate" FilterControlAltText="Filter OrderDate column" HeaderText="Order Date" SortExpression="OrderDate" UniqueName="OrderDate" DataFormatString="{0:d}" HeaderStyle-Width="125px">
<ItemStyle Wrap="False"></ItemStyle>
</telerik:GridBoundColumn>

<telerik:GridBoundColumn DataField="ShipDate" FilterControlAltText="Filter ShipDate column" HeaderText="Ship Date" SortExpression="ShipDate" UniqueName="ShipDate" DataFormatString="{0:d}" HeaderStyle-Width="125px">
<ItemStyle Wrap="False"></ItemStyle>
</telerik:GridBoundColumn>

<telerik:GridBoundColumn DataField="OpenSalesOrder" FilterControlAltText="Filter OpenSalesOrder column" HeaderText="Open" SortExpression="OpenSalesOrder" UniqueName="OpenSalesOrder" HeaderStyle-Width="125px">
<ItemStyle Wrap="False"></ItemStyle>
</telerik:GridBoundColumn>

<telerik:GridBoundColumn DataField="TotalAmount" FilterControlAltText="Filter TotalAmount column" HeaderText="Order Total" SortExpression="TotalAmount" UniqueName="TotalAmount" HeaderStyle-Width="125px" DataFormatString="{0:c}">
<ItemStyle Wrap="False"></ItemStyle>
</telerik:GridBoundColumn>

<telerik:GridBoundColumn DataField="TaxAmount" FilterControlAltText="Filter TaxAmount column" HeaderText="Tax Amount" SortExpression="TaxAmount" UniqueName="TaxAmount" DataFormatString="{0:c}" HeaderStyle-Width="125px">
<ItemStyle Wrap="False"></ItemStyle>
</telerik:GridBoundColumn>

<telerik:GridBoundColumn DataField="DollarsSoFar" FilterControlAltText="Filter DollarsSoFar column" HeaderText="Amount Invoiced" SortExpression="DollarsSoFar" UniqueName="DollarsSoFar" HeaderStyle-Width="125px" DataFormatString="{0:c}">
<ItemStyle Wrap="False"></ItemStyle>
</telerik:GridBoundColumn>

<telerik:GridBoundColumn DataField="SalesRep" FilterControlAltText="Filter SalesRep column" HeaderText="Sales Rep." SortExpression="SalesRep" UniqueName="SalesRep" HeaderStyle-Width="125px" HtmlEncode="true">
<ItemStyle Wrap="False"></ItemStyle>
</telerik:GridBoundColumn>

<telerik:GridBoundColumn DataField="CategoryCode" FilterControlAltText="Filter CategoryCode column" HeaderText="Proj./Opp. Code" SortExpression="CategoryCode" UniqueName="CategoryCode" HeaderStyle-Width="125px" HtmlEncode="true">
<ItemStyle Wrap="False"></ItemStyle>
</telerik:GridBoundColumn>

<telerik:GridBoundColumn DataField="PrintedDate" FilterControlAltText="Filter PrintedDate column" HeaderText="Printed Date" SortExpression="PrintedDate" UniqueName="PrintedDate" HeaderStyle-Width="125px" DataFormatString="{0:d}">
<ItemStyle Wrap="False"></ItemStyle>
</telerik:GridBoundColumn>

<telerik:GridBoundColumn DataField="Term" FilterControlAltText="Filter Term column" HeaderText="Term" SortExpression="Term" UniqueName="Term" HeaderStyle-Width="125px" HtmlEncode="true">
<ItemStyle Wrap="False"></ItemStyle>
</telerik:GridBoundColumn>

<telerik:GridBoundColumn DataField="TaxRate" FilterControlAltText="Filter TaxRate column" HeaderText="% Tax Rate" SortExpression="TaxRate" UniqueName="TaxRate" HeaderStyle-Width="125px">
<ItemStyle Wrap="False"></ItemStyle>
</telerik:GridBoundColumn>

<telerik:GridBoundColumn DataField="DiscountRate" FilterControlAltText="Filter DiscountRate column" HeaderText="% Discount Rate" SortExpression="DiscountRate" UniqueName="DiscountRate" HeaderStyle-Width="125px">
<ItemStyle Wrap="False"></ItemStyle>
</telerik:GridBoundColumn>

<telerik:GridBoundColumn DataField="Remarks" FilterControlAltText="Filter Remarks column" HeaderText="Remarks" SortExpression="Remarks" UniqueName="Remarks" HeaderStyle-Width="300px" HtmlEncode="true">
<ItemStyle Wrap="False"></ItemStyle>
</telerik:GridBoundColumn>

<telerik:GridBoundColumn DataField="UpdatedOn" FilterControlAltText="Filter UpdatedOn column" HeaderText="Updated On" SortExpression="UpdatedOn" UniqueName="UpdatedOn" HeaderStyle-Width="125px" DataFormatString="{0:d}" DataType="System.DateTime">
<ItemStyle Wrap="False"></ItemStyle>
</telerik:GridBoundColumn>

<telerik:GridBoundColumn DataField="Updatedby" FilterControlAltText="Filter Updatedby column" HeaderText="Updated By" SortExpression="Updatedby" UniqueName="Updatedby" HeaderStyle-Width="125px" HtmlEncode="true">
<ItemStyle Wrap="False"></ItemStyle>
</telerik:GridBoundColumn>

<telerik:GridBoundColumn DataField="QBI_QBOrderNo" FilterControlAltText="Filter QBI_QBOrderNo column" HeaderText="QuickBooks Order #" SortExpression="QBI_QBOrderNo" UniqueName="QBI_QBOrderNo" HeaderStyle-Width="125px">
<ItemStyle Wrap="False"></ItemStyle>
</telerik:GridBoundColumn>

<telerik:GridBoundColumn DataField="QBI_ImportOn" FilterControlAltText="Filter QBI_ImportOn column" HeaderText="Imported From QB" SortExpression="QBI_ImportOn" UniqueName="QBI_ImportOn" HeaderStyle-Width="125px" DataFormatString="{0:d}">
<ItemStyle Wrap="False"></ItemStyle>
</telerik:GridBoundColumn>

<telerik:GridBoundColumn DataField="QBI_ExportOn" FilterControlAltText="Filter QBI_ExportOn column" HeaderText="Exported To QB" SortExpression="QBI_ExportOn" UniqueName="QBI_ExportOn" HeaderStyle-Width="125px" DataFormatString="{0:d}">
<ItemStyle Wrap="False"></ItemStyle>
</telerik:GridBoundColumn>

<telerik:GridBoundColumn DataField="QBI_Match" FilterControlAltText="Filter QBI_Match column" HeaderText="QB Match" SortExpression="QBI_Match" UniqueName="QBI_Match" HeaderStyle-Width="125px">
<ItemStyle Wrap="False"></ItemStyle>
</telerik:GridBoundColumn>
</Columns>

<EditFormSettings>
<EditColumn FilterControlAltText="Filter EditCommandColumn column"></EditColumn>
</EditFormSettings>

<CommandItemTemplate>
                            <div style="padding: 5px;">
                                <telerik:RadButton ID="cmdNew" runat="server" CommandName="New" Text="Add a New Sales Order"
                                    ToolTip="Add a New Sales Order">
                                    <Icon PrimaryIconUrl="~/IMAGES/RENVAREL/document_add_16x16.png" 
                    PrimaryIconHeight="25px" PrimaryIconWidth="25px" />
                                </telerik:RadButton>
                                &nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;
                                <telerik:RadButton ID="cmdExportExcel" runat="server" CommandName="ExportExcel" Text="Export to Excel"
                                    ToolTip="Export to Excel">
                                    <Icon PrimaryIconUrl="~/IMAGES/RENVAREL/export_excel_16x16.png" 
                    PrimaryIconHeight="25px" PrimaryIconWidth="25px" />
                                </telerik:RadButton>
                                &nbsp;&nbsp;&nbsp;&nbsp;
                                <telerik:RadButton ID="cmdExportPDF" runat="server" CommandName="ExportPDF" Text="Export to PDF"
                                    ToolTip="Export to PDF">
                                    <Icon PrimaryIconUrl="~/IMAGES/RENVAREL/export_acrobat_16x16.png" 
                    PrimaryIconHeight="25px" PrimaryIconWidth="25px" />
                                </telerik:RadButton>
                                &nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;
                                <telerik:RadButton ID="cmdSaveSettings" runat="server" CommandName="SaveSettings" Text="Save Grid Settings"
                                    ToolTip="Save Grid Settings">
                                    <Icon PrimaryIconUrl="~/IMAGES/RENVAREL/save_workspace_16x16.png" 
                    PrimaryIconHeight="25px" PrimaryIconWidth="25px" />
                                </telerik:RadButton>
                                &nbsp;&nbsp;&nbsp;&nbsp;
                                <telerik:RadButton ID="cmdClearSettings" runat="server" CommandName="ClearSettings" Text="Clear Grid Settings"
                                    ToolTip="Clear Grid Settings">
                                    <Icon PrimaryIconUrl="~/IMAGES/RENVAREL/clear_16x16.png" 
                    PrimaryIconHeight="25px" PrimaryIconWidth="25px" />
                                </telerik:RadButton>&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;
                                <telerik:RadToolBar ID="rtbSV" runat="server" AutoPostBack="true" Visible="true"
                                    OnClientButtonClicking="onToolBarClientButtonClicking">
                                    <Items>
                                        <telerik:RadToolBarDropDown Text="BelnoRen" ForeColor="Green"
                                            ImageUrl="~/IMAGES/RENVAREL/BelnoRen_Icon_16x16.png">
                                            <Buttons>
                                                <telerik:RadToolBarButton Text="Attach & View BelnoRen Docs" ImageUrl="~/IMAGES/RENVAREL/folder_open_16x16.png"
                                                    CommandName="SV_Docs">
                                                </telerik:RadToolBarButton>
                                                <telerik:RadToolBarButton Text="Enter & View BelnoRen Notes" ImageUrl="~/IMAGES/RENVAREL/notepad_16x16.png"
                                                    CommandName="SV_Notes" Visible="False">
                                                </telerik:RadToolBarButton>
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
                                    <telerik:RadComboBox ID="RadComboBox1" runat="server" Style="margin-right: 20px;"
                                        Width="40px" OnClientSelectedIndexChanged="RadComboBox1_SelectedIndexChanged"
                                        DataSource="<%# New Object() { 10, 15, 20, 25, 30, 35, 40, 45, 50 } %>"
                                        SelectedValue='<%# Container.Paging.PageSize %>'>
                                    </telerik:RadComboBox>
                                </div>
                                <div style="margin: 0px; padding: 0px; float: left; margin-right: 100px; white-space: nowrap;">
                                    <asp:Button ID="Button1" runat="server" OnClientClick="ChangePage('first'); return false;"
                                        CommandName="Page" CommandArgument="First" Text=" " CssClass="PagerButton FirstPage" />
                                    <asp:Button ID="Button2" runat="server" OnClientClick="ChangePage('prev'); return false;"
                                        CommandName="Page" CommandArgument="Prev" Text=" " CssClass="PagerButton PrevPage" />
                                    <span style="vertical-align: middle;">Page:</span>
                                    <telerik:RadNumericTextBox ID="txtCurrentPage" runat="server" Width="30px"
                                        EnabledStyle-HorizontalAlign="Center" Value='<%# Container.Paging.CurrentPageIndex + 1 %>'>
                                        <ClientEvents OnValueChanged="txtCurrentPage_ValueChanged" />
                                        <NumberFormat DecimalDigits="0" />
                                    </telerik:RadNumericTextBox>
                                    <span style="vertical-align: middle;">of
                                        <%# Container.Paging.PageCount %>
                                    </span>
                                    <asp:Button ID="Button3" runat="server" OnClientClick="ChangePage('next'); return false;"
                                        CommandName="Page" CommandArgument="Next" Text=" " CssClass="PagerButton NextPage" />
                                    <asp:Button ID="Button4" runat="server" OnClientClick="ChangePage('last'); return false;"
                                        CommandName="Page" CommandArgument="Last" Text=" " CssClass="PagerButton LastPage" />
                                </div>
                                <div style="margin: 0px; float: left;">
                                    Item
                                    <%# Container.Paging.FirstIndexInPage + 1 %>
                                    to
                                    <%# Container.Paging.LastIndexInPage + 1 %>
                                    of
                                    <%# Container.Paging.DataSourceCount %>
                                </div>
                                <asp:Panel ID="NumericPagerPlaceHolder" runat="server">
                                </asp:Panel>
                            </asp:Panel>
                        </PagerTemplate>

<ItemStyle Wrap="False"></ItemStyle>
</MasterTableView>

<ExportSettings IgnorePaging="True" HideStructureColumns="True" ExportOnlyData="True" OpenInNewWindow="True">
<Pdf PageHeight="420mm" PageWidth="594mm"></Pdf>
</ExportSettings>

<ClientSettings AllowGroupExpandCollapse="True" AllowDragToGroup="True" AllowColumnsReorder="True">
<ClientEvents OnRowDblClick="OnRowDblClick" OnRowSelected="CloseSearchPanes"></ClientEvents>

<Selecting AllowRowSelect="True"></Selecting>

<Scrolling AllowScroll="True" UseStaticHeaders="True"></Scrolling>

<Resizing AllowColumnResize="True"></Resizing>
</ClientSettings>

<FilterMenu EnableImageSprites="False"></FilterMenu>
</telerik:RadGrid>
            </telerik:RadPane>
        </telerik:RadSplitter>
    </div>
</asp:Content>
