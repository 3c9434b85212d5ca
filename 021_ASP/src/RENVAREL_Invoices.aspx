<%@ Page Title="Invoices Data Management Center" Language="vb" AutoEventWireup="false" MasterPageFile="~/Results.master" CodeFile="RENVAREL_Invoices.aspx.vb" Inherits="RENVAREL_Invoices" %>

<asp:Content ID="Content1" ContentPlaceHolderID="head" runat="server">
</asp:Content>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder1" ID="Content2" runat="server">
    <telerik:RadCodeBlock ID="RadCodeBlock1" runat="server">

        <script type="text/javascript">

            var tableView = null;
            function pageLoad(sender, args) {
                tableView = $find("<%= RadGrid1.ClientID %>");
            }

            function OnRowDblClick(sender, args) {
                __doPostBack("<%= RadGrid1.UniqueID %>", "RowDblClicked:" + args.getDataKeyValue("InvoiceID"));
            }

            function CloseSearchPanes(sender, args) {
                var slidingZone = $find("<%= RadSlidingZone1.ClientID %>");
                if (slidingZone.get_isPaneExpanded(false, 0)) {
                    if (CheckForChangedDataWithWarning()) {
                        var splitter = $find("<%= RadSplitter1.ClientID %>");
                var slidingZone = $find("<%= RadSlidingZone1.ClientID %>");
                var pane = $find("<%= RadPane2.ClientID %>");
                var grid = $find("<%= RadGrid1.ClientID %>");
                        grid.get_masterTableView().fireCommand("RowDblClicked:" + args.getDataKeyValue("InvoiceID"));
                    }
                    $find('<%= RadAjaxManager1.ClientID %>').set_enableAJAX(false);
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
                    <telerik:AjaxUpdatedControl ControlID="RadSplitter1" LoadingPanelID="RadAjaxLoadingPane1">
                    </telerik:AjaxUpdatedControl>
                </UpdatedControls>
            </telerik:AjaxSetting>
        </AjaxSettings>
    </telerik:RadAjaxManager>
    <telerik:RadAjaxLoadingPanel ID="RadAjaxLoadingPane1" runat="server">
    </telerik:RadAjaxLoadingPanel>
    <div id="Div1">
        <br />
        <div style="left: 35px; position: absolute">
            <table cellspacing="2" cellpadding="1" border="0">
                <tr>
                    <td>
                        <b>Invoices Data Management Center</b>
                    </td>
                </tr>
                <tr>
                </tr>
            </table>
        </div>
        <br />
        <asp:Label runat="server" ID="Label2" CssClass="ValroRixText" Font-Bold="True" ForeColor="Red"></asp:Label>
        <br />
        <telerik:RadSplitter ID="RadSplitter1" runat="server" Width="99%" OnClientLoad="SplitterLoaded">
            <telerik:RadPane ID="RadPane1" runat="server" Width="25px">
                <telerik:RadSlidingZone ID="RadSlidingZone1" runat="server" ClickToOpen="true">
                    <telerik:RadSlidingPane ID="RadSlidingPane1" runat="server" Title="Standard Search"
                        Width="400px">
                        <asp:Panel runat="server" ID="pnlBasicSearch">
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
                                        <asp:Label ID="lblErrors" runat="server" Font-Bold="True" ForeColor="Red"
                                            Font-Size="Smaller" Visible="false">Errors will appear here</asp:Label>
                                    </td>
                                </tr>
                                <tr>
                                    <td nowrap="nowrap" style="width: 10%" class="ValroRixText" align="right">
                                        Invoice ID
                                    </td>
                                    <td>
                                        <asp:TextBox runat="server" ID="txtInvoiceID" Width="60px" MaxLength="10" CssClass="ValroRixTextBox"></asp:TextBox>
                                        <asp:RangeValidator runat="server" ID="rngtxtbInvoiceID" CssClass="ValroRixText" ErrorMessage="Please enter a valid Invoice ID."
                                            ControlToValidate="txtInvoiceID" Display="None" Type="Integer" MaximumValue="2147483647"
                                            MinimumValue="0"></asp:RangeValidator>
                                    </td>
                                </tr>
                                <tr>
                                    <td nowrap="nowrap" style="width: 10%" class="ValroRixText" align="right">
                                        QB Invoice ID
                                    </td>
                                    <td>
                                        <asp:TextBox runat="server" ID="txtIvQBInvID" Width="60px" MaxLength="10" CssClass="ValroRixTextBox"></asp:TextBox>
                                    </td>
                                </tr>
                                <tr>
                                    <td nowrap="nowrap" class="ValroRixText" align="right">
                                        Invoice Date after
                                    </td>
                                    <td nowrap="nowrap" class="ValroRixText">
                                        <telerik:RadDatePicker ID="dpDateStart" runat="server" />
                                    </td>
                                </tr>
                                <tr>
                                    <td nowrap="nowrap" class="ValroRixText" align="right">
                                        and before
                                    </td>
                                    <td>
                                        <telerik:RadDatePicker ID="dpDateEnd" runat="server" />
                                    </td>
                                </tr>
                                <tr>
                                    <td class="ValroRixText" align="right">
                                        Contact Display Name
                                    </td>
                                    <td>
                                        <asp:TextBox runat="server" ID="txtDispName" Width="200px" MaxLength="30" CssClass="ValroRixTextBox"></asp:TextBox>
                                        &nbsp;
                                        <asp:CheckBox runat="server" ID="chkDispNameSoundex" Text="Phonetic" Visible="False"
                                            CssClass="ValroRixText"></asp:CheckBox>
                                    </td>
                                </tr>
                                <tr>
                                    <td class="ValroRixText" align="right">
                                        Sales Rep./Assigned To
                                    </td>
                                    <td>
                                        <asp:DropDownList runat="server" ID="ddlAssignedTo" CssClass="ValroRixTextBox" Width="210px"
                                            DataSourceID="SqlAssignedTo" DataTextField="FullName" DataValueField="UserID">
                                        </asp:DropDownList>
                                    </td>
                                </tr>
                                <tr>
                                    <td>
                                    </td>
                                </tr>
                                <tr>
                                    <td align="right">
                                        <asp:Button runat="server" ID="cmdSearchBasic" CssClass="ValroRixText" Text="Apply"
                                            ToolTip="Apply Standard Search Filter" />
                                    </td>
                                    <td>
                                        <asp:Button runat="server" ID="cmdResetBasic" CssClass="ValroRixText" Text="Clear Search Options"
                                            ToolTip="Reset Standard Search Parameters" />
                                    </td>
                                </tr>
                            </table>
                            <asp:SqlDataSource runat="server" ID="SqlAssignedTo" SelectCommand="SELECT '' as UserID, '' as FullName, 'Y' as IncludeInLookupList UNION SELECT UserID, FullName,IncludeInLookupList FROM SecUsers WHERE (IncludeInLookupList = 'Y') ORDER By UserID">
                            </asp:SqlDataSource>
                            <asp:ValidationSummary runat="server" ID="ValidationSummary" ShowMessageBox="True"
                                ShowSummary="False" />
                        </asp:Panel>
                    </telerik:RadSlidingPane>
                    <telerik:RadSlidingPane ID="RadSlidingPane2" runat="server" Title="Advanced Search"
                        Width="400px">
                        <asp:Panel runat="server" ID="pnlNamedSearch">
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
                                        <asp:DropDownList runat="server" ID="ddlNamedSearch" CssClass="ValroRixTextBox" DataTextField="QueryID"
                                            DataValueField="RowID" DataSourceID="SqlNamedSearch" Width="100%">
                                        </asp:DropDownList>
                                    </td>
                                </tr>
                                <tr>
                                    <td>
                                    </td>
                                    <td nowrap="nowrap">
                                        <asp:Button runat="server" ID="cmdSearchNamed" Text="Apply" CssClass="ValroRixEditButton"
                                            ToolTip="Apply Named Search" />&nbsp;&nbsp;
                                    </td>
                                </tr>
                            </table>
                            <asp:SqlDataSource runat="server" ID="SqlNamedSearch">
                            </asp:SqlDataSource>
                        </asp:Panel>
                    </telerik:RadSlidingPane>
                </telerik:RadSlidingZone>
            </telerik:RadPane>
            <telerik:RadPane ID="RadPane2" runat="server" Scrolling="Both">
                <telerik:RadGrid ID="RadGrid1" runat="server" AllowFilteringByColumn="True" AllowPaging="True"
                    PageSize="15" AllowSorting="True" CellSpacing="0" GridLines="None" ShowStatusBar="True"
                    AutoGenerateColumns="False" Width="99%" Height="99%" ShowGroupPanel="True" AllowMultiRowSelection="false"
                    EnableHeaderContextMenu="true">
                    <GroupingSettings CaseSensitive="false" />
                    <MasterTableView CommandItemDisplay="Top" ItemStyle-Wrap="false" RowIndicatorColumn-ItemStyle-Wrap="false"
                        GroupLoadMode="Client" ClientDataKeyNames="InvoiceID" TableLayout="Auto">
                        <CommandItemTemplate>
                            <div style="padding: 5px;">
                                <telerik:RadButton ID="cmdNew" runat="server" CommandName="New" Text="Add a New Invoice"
                                    Icon-PrimaryIconUrl="~/IMAGES/RENVAREL/document_add_16x16.png" Icon-PrimaryIconHeight="25px"
                                    Icon-PrimaryIconWidth="25px" ToolTip="Add a New Invoice">
                                </telerik:RadButton>
                                &nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;
                                <telerik:RadButton ID="cmdExportExcel" runat="server" CommandName="ExportExcel" Text="Export to Excel"
                                    Icon-PrimaryIconUrl="~/IMAGES/RENVAREL/export_excel_16x16.png" Icon-PrimaryIconHeight="25px"
                                    Icon-PrimaryIconWidth="25px" ToolTip="Export to Excel">
                                </telerik:RadButton>
                                &nbsp;&nbsp;&nbsp;&nbsp;
                                <telerik:RadButton ID="cmdExportPDF" runat="server" CommandName="ExportPDF" Text="Export to PDF"
                                    Icon-PrimaryIconUrl="~/IMAGES/RENVAREL/export_acrobat_16x16.png" Icon-PrimaryIconHeight="25px"
                                    Icon-PrimaryIconWidth="25px" ToolTip="Export to PDF">
                                </telerik:RadButton>
                                &nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;
                                <telerik:RadButton ID="cmdSaveSettings" runat="server" CommandName="SaveSettings" Text="Save Grid Settings"
                                    Icon-PrimaryIconUrl="~/IMAGES/RENVAREL/save_workspace_16x16.png" Icon-PrimaryIconHeight="25px"
                                    Icon-PrimaryIconWidth="25px" ToolTip="Save Grid Settings">
                                </telerik:RadButton>
                                &nbsp;&nbsp;&nbsp;&nbsp;
                                <telerik:RadButton ID="cmdClearSettings" runat="server" CommandName="ClearSettings"
                                    Text="Clear Grid Settings" Icon-PrimaryIconUrl="~/IMAGES/RENVAREL/clear_16x16.png"
                                    Icon-PrimaryIconHeight="25px" Icon-PrimaryIconWidth="25px" ToolTip="Clear Grid Settings"></telerik:RadButton>&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;
                                <telerik:RadToolBar ID="rtbSV" runat="server" AutoPostBack="true" Visible="true" OnClientButtonClicking="onToolBarClientButtonClicking">
                                    <Items>
                                        <telerik:RadToolBarDropDown Text="BelnoRen" ForeColor="Green" ImageUrl="~/IMAGES/RENVAREL/BelnoRen_Icon_16x16.png">
                                            <Buttons>
                                                <telerik:RadToolBarButton Text="Attach & View BelnoRen Docs" CommandName="SV_Docs"
                                                    ImageUrl="~/IMAGES/RENVAREL/folder_open_16x16.png" />
                                                <telerik:RadToolBarButton Text="Enter & View BelnoRen Notes" CommandName="SV_Notes"
                                                    ImageUrl="~/IMAGES/RENVAREL/notepad_16x16.png" Visible="false" />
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
                                    <telerik:RadComboBox ID="RadComboBox1" runat="server" Style="margin-right: 20px;" Width="40px"
                                        OnClientSelectedIndexChanged="RadComboBox1_SelectedIndexChanged"
                                        DataSource='<%# New Object() {10, 15, 20, 25, 30, 35, 40, 45, 50} %>'
                                        SelectedValue='<%# DataBinder.Eval(Container, "Paging.PageSize") %>'>
                                    </telerik:RadComboBox>
                                </div>
                                <div style="margin: 0px; padding: 0px; float: left; margin-right: 100px; white-space: nowrap;">
                                    <asp:Button runat="server" ID="Button1" OnClientClick="ChangePage('first'); return false;" CommandName="Page" CommandArgument="First"
                                        Text=" " CssClass="PagerButton FirstPage" />
                                    <asp:Button runat="server" ID="Button2" OnClientClick="ChangePage('prev'); return false;" CommandName="Page" CommandArgument="Prev"
                                        Text=" " CssClass="PagerButton PrevPage" />
                                    <span style="vertical-align: middle;">Page:</span>
                                    <telerik:RadNumericTextBox ID="txtCurrentPage" runat="server" Width="30px" EnabledStyle-HorizontalAlign="Center"
                                        Value='<%# CInt(DataBinder.Eval(Container, "Paging.CurrentPageIndex")) + 1 %>'>
                                        <ClientEvents OnValueChanged="txtCurrentPage_ValueChanged" />
                                        <NumberFormat DecimalDigits="0" />
                                    </telerik:RadNumericTextBox>
                                    <span style="vertical-align: middle;">of
                                        <%# DataBinder.Eval(Container, "Paging.PageCount") %>
                                    </span>
                                    <asp:Button runat="server" ID="Button3" OnClientClick="ChangePage('next'); return false;" CommandName="Page" CommandArgument="Next"
                                        Text=" " CssClass="PagerButton NextPage" />
                                    <asp:Button runat="server" ID="Button4" OnClientClick="ChangePage('last'); return false;" CommandName="Page" CommandArgument="Last"
                                        Text=" " CssClass="PagerButton LastPage" />
                                </div>
                                <div style="margin: 0px; float: left;">
                                    Item
                                    <%# CInt(DataBinder.Eval(Container, "Paging.FirstIndexInPage")) + 1 %>
                                    to
                                    <%# CInt(DataBinder.Eval(Container, "Paging.LastIndexInPage")) + 1 %>
                                    of
                                    <%# DataBinder.Eval(Container, "Paging.DataSourceCount") %>
                                </div>
                                <asp:Panel ID="NumericPagerPlaceHolder" runat="server">
                                </asp:Panel>
                            </asp:Panel>
                        </PagerTemplate>
                        <RowIndicatorColumn FilterControlAltText="Filter RowIndicator column">
                        </RowIndicatorColumn>
                        <ExpandCollapseColumn FilterControlAltText="Filter ExpandColumn column">
                        </ExpandCollapseColumn>
                        <PagerStyle AlwaysVisible="true" PageButtonCount="10" Mode="NumericPages"
                            Position="Bottom" />
                        <Columns>
                            <telerik:GridTemplateColumn HeaderStyle-Width="40px" UniqueName="opencolumn" AllowFiltering="false"
                                Reorderable="false" Resizable="false" ShowSortIcon="false">
                                <ItemTemplate>
                                    <asp:ImageButton runat="server" ID="OpenColumn" ImageUrl="~/IMAGES/openfile.gif"
                                        CommandName="OpenColumn" CommandArgument='<%# Eval("InvoiceID").ToString() %>' />
                                </ItemTemplate>
                            </telerik:GridTemplateColumn>
                            <telerik:GridBoundColumn DataField="ContactID" FilterControlAltText="Filter ContactID column"
                                HeaderText="Contact ID" SortExpression="ContactID" UniqueName="ContactID" HeaderStyle-Width="125px">
                                <ItemStyle Wrap="False" />
                            </telerik:GridBoundColumn>
                            <telerik:GridBoundColumn DataField="DisplayName" FilterControlAltText="Filter DisplayName column"
                                HtmlEncode="true" HeaderText="Contact Display Name" SortExpression="DisplayName"
                                UniqueName="DisplayName" HeaderStyle-Width="300px">
                                <ItemStyle Wrap="False" />
                            </telerik:GridBoundColumn>
                            <telerik:GridBoundColumn DataField="InvoiceID" FilterControlAltText="Filter InvoiceID column"
                                HeaderText="Invoice ID" SortExpression="InvoiceID" UniqueName="InvoiceID" HeaderStyle-Width="125px">
                                <ItemStyle Wrap="False" />
                            </telerik:GridBoundColumn>
                            <telerik:GridBoundColumn DataField="InvoiceDate" FilterControlAltText="Filter InvoiceDate column"
                                HeaderText="Invoice Date" SortExpression="InvoiceDate" UniqueName="InvoiceDate"
                                HeaderStyle-Width="125px" DataFormatString="{0:d}">
                                <ItemStyle Wrap="False" />
                            </telerik:GridBoundColumn>
                            <telerik:GridBoundColumn DataField="DueDate" FilterControlAltText="Filter DueDate column"
                                HeaderText="Due Date" SortExpression="DueDate" UniqueName="DueDate" DataFormatString="{0:d}"
                                HeaderStyle-Width="125px">
                                <ItemStyle Wrap="False" />
                            </telerik:GridBoundColumn>
                            <telerik:GridBoundColumn DataField="PurchaseOrder" FilterControlAltText="Filter PurchaseOrder column"
                                HtmlEncode="true" HeaderText="Purchase Order" SortExpression="PurchaseOrder" UniqueName="PurchaseOrder"
                                HeaderStyle-Width="125px">
                                <ItemStyle Wrap="False" />
                            </telerik:GridBoundColumn>
                            <telerik:GridBoundColumn DataField="InvoiceAmount" FilterControlAltText="Filter InvoiceAmount column"
                                HeaderText="Invoice Total" SortExpression="InvoiceAmount" UniqueName="InvoiceAmount"
                                HeaderStyle-Width="125px" DataFormatString="{0:c}">
                                <ItemStyle Wrap="False" />
                            </telerik:GridBoundColumn>
                            <telerik:GridBoundColumn DataField="TaxAmount" FilterControlAltText="Filter TaxAmount column"
                                HeaderText="Tax Amount" SortExpression="TaxAmount" UniqueName="TaxAmount" DataFormatString="{0:c}"
                                HeaderStyle-Width="125px">
                                <ItemStyle Wrap="False" />
                            </telerik:GridBoundColumn>
                            <telerik:GridBoundColumn DataField="PaymentAmount" FilterControlAltText="Filter PaymentAmount column"
                                HeaderText="Payment Amount" SortExpression="PaymentAmount" UniqueName="PaymentAmount"
                                HeaderStyle-Width="125px" DataFormatString="{0:c}">
                                <ItemStyle Wrap="False" />
                            </telerik:GridBoundColumn>
                            <telerik:GridBoundColumn DataField="BalanceDueAmount" FilterControlAltText="Filter BalanceDueAmount column"
                                HeaderText="Balance Due" SortExpression="BalanceDueAmount" UniqueName="BalanceDueAmount"
                                HeaderStyle-Width="125px" DataFormatString="{0:c}">
                                <ItemStyle Wrap="False" />
                            </telerik:GridBoundColumn>
                            <telerik:GridBoundColumn DataField="SalesRep" FilterControlAltText="Filter SalesRep column"
                                HtmlEncode="true" HeaderText="Sales Rep." SortExpression="SalesRep" UniqueName="SalesRep"
                                HeaderStyle-Width="125px">
                                <ItemStyle Wrap="False" />
                            </telerik:GridBoundColumn>
                            <telerik:GridBoundColumn DataField="CategoryCode" FilterControlAltText="Filter CategoryCode column"
                                HeaderText="Proj./Opp. Code" SortExpression="CategoryCode" UniqueName="CategoryCode"
                                HeaderStyle-Width="125px">
                                <ItemStyle Wrap="False" />
                            </telerik:GridBoundColumn>
                            <telerik:GridBoundColumn DataField="PrintedDate" FilterControlAltText="Filter PrintedDate column"
                                HeaderText="Printed Date" SortExpression="PrintedDate" UniqueName="PrintedDate"
                                HeaderStyle-Width="125px" DataFormatString="{0:d}">
                                <ItemStyle Wrap="False" />
                            </telerik:GridBoundColumn>
                            <telerik:GridBoundColumn DataField="Term" FilterControlAltText="Filter Term column"
                                HtmlEncode="true" HeaderText="Term" SortExpression="Term" UniqueName="Term"
                                HeaderStyle-Width="125px">
                                <ItemStyle Wrap="False" />
                            </telerik:GridBoundColumn>
                            <telerik:GridBoundColumn DataField="TaxRate" FilterControlAltText="Filter TaxRate column"
                                HeaderText="% Tax Rate" SortExpression="TaxRate" UniqueName="TaxRate" DataFormatString="{0:F2}"
                                HeaderStyle-Width="125px">
                                <ItemStyle Wrap="False" />
                            </telerik:GridBoundColumn>
                            <telerik:GridBoundColumn DataField="DiscountRate" FilterControlAltText="Filter DiscountRate column"
                                HeaderText="% Discount Rate" SortExpression="DiscountRate" UniqueName="DiscountRate"
                                HeaderStyle-Width="125px" DataFormatString="{0:F2}">
                                <ItemStyle Wrap="False" />
                            </telerik:GridBoundColumn>
                            <telerik:GridBoundColumn DataField="Remarks" FilterControlAltText="Filter Remarks column"
                                HtmlEncode="true" HeaderText="Remarks" SortExpression="Remarks" UniqueName="Remarks"
                                HeaderStyle-Width="300px">
                                <ItemStyle Wrap="False" />
                            </telerik:GridBoundColumn>
                            <telerik:GridBoundColumn DataField="QBI_QBInvoiceNo" FilterControlAltText="Filter QBI_QBInvoiceNo column"
                                HeaderText="QuickBooks Invoice #" SortExpression="QBI_QBInvoiceNo" UniqueName="QBI_QBInvoiceNo"
                                HeaderStyle-Width="130px">
                                <ItemStyle Wrap="False" />
                            </telerik:GridBoundColumn>
                            <telerik:GridBoundColumn DataField="QBI_ExportOn" FilterControlAltText="Filter QBI_ExportOn column"
                                HeaderText="Exported To QB" SortExpression="QBI_ExportOn" UniqueName="QBI_ExportOn"
                                HeaderStyle-Width="125px" DataFormatString="{0:d}">
                                <ItemStyle Wrap="False" />
                            </telerik:GridBoundColumn>
                            <telerik:GridBoundColumn DataField="QBI_ImportOn" FilterControlAltText="Filter QBI_ImportOn column"
                                HeaderText="Imported From QB" SortExpression="QBI_ImportOn" UniqueName="QBI_ImportOn"
                                HeaderStyle-Width="125px" DataFormatString="{0:d}">
                                <ItemStyle Wrap="False" />
                            </telerik:GridBoundColumn>
                            <telerik:GridBoundColumn DataField="QBI_Match" FilterControlAltText="Filter QBI_Match column"
                                HeaderText="QB Match" SortExpression="QBI_Match" UniqueName="QBI_Match" HeaderStyle-Width="125px">
                                <ItemStyle Wrap="False" />
                            </telerik:GridBoundColumn>
                            <telerik:GridBoundColumn DataField="UpdatedOn" DataType="System.DateTime" FilterControlAltText="Filter UpdatedOn column"
                                HeaderText="Updated On" SortExpression="UpdatedOn" UniqueName="UpdatedOn" DataFormatString="{0:d}"
                                HeaderStyle-Width="125px">
                                <ItemStyle Wrap="False" />
                            </telerik:GridBoundColumn>
                            <telerik:GridBoundColumn DataField="Updatedby" FilterControlAltText="Filter Updatedby column"
                                HtmlEncode="true" HeaderText="Updated By" SortExpression="Updatedby" UniqueName="Updatedby"
                                HeaderStyle-Width="125px">
                                <ItemStyle Wrap="False" />
                            </telerik:GridBoundColumn>
                        </Columns>
                        <EditFormSettings>
                            <EditColumn FilterControlAltText="Filter EditCommandColumn column">
                            </EditColumn>
                        </EditFormSettings>
                        <ItemStyle Wrap="false" />
                    </MasterTableView>
                    <ExportSettings IgnorePaging="true" HideStructureColumns="true" ExportOnlyData="true"
                        OpenInNewWindow="true">
                        <Pdf PageHeight="420mm" PageWidth="594mm"></Pdf>
                    </ExportSettings>
                    <ClientSettings AllowGroupExpandCollapse="true" AllowDragToGroup="True" AllowColumnsReorder="True">
                        <ClientEvents OnRowDblClick="OnRowDblClick" OnRowSelected="CloseSearchPanes">
                        </ClientEvents>
                        <Selecting AllowRowSelect="True"></Selecting>
                        <Scrolling AllowScroll="True" UseStaticHeaders="True"></Scrolling>
                        <Resizing AllowColumnResize="True" />
                    </ClientSettings>
                    <FilterMenu EnableImageSprites="False">
                    </FilterMenu>
                </telerik:RadGrid>
            </telerik:RadPane>
        </telerik:RadSplitter>
    </div>
</asp:Content>
