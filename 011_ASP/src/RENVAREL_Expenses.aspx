<%@ Page Title="Expense Data Management Center" Language="VB" MasterPageFile="~/Results.master" AutoEventWireup="false" CodeFile="RENVAREL_Expenses.aspx.vb" Inherits="RENVAREL_Expenses" %>

<asp:Content ID="Content3" ContentPlaceHolderID="head" runat="server">
</asp:Content>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder1" runat="server">
    <telerik:RadCodeBlock ID="RadCodeBlock1" runat="server">

        <script type="text/javascript">

            var tableView = null;
            function pageLoad(sender, args) {
                tableView = $find("<%= RadGrid1.ClientID %>");
                if (args.get_dataItems()["ExpenseAdd"] == null & args.get_dataItems()["RowDblClicked"] == null) {
                    args.set_enableAjax(false);
                }

                tableView.rebind("<%= RadGrid1.UniqueID %>", "RowDblClicked:" + args.getDataKeyValue("ExpenseID"));
            }

            function CloseSearchPanes(sender, args) {
                var slidingZone = $find("<%= RadSlidingZone1.ClientID %>");
                slidingZone.slideOut();
                var slidingPane = $find("<%= RadSplitter1.ClientID %>");
                var slidingZone = $find("<%= RadSlidingZone1.ClientID %>");
                var pane = $find("<%= RadPane2.ClientID %>");
                var grid = $find("<%= RadGrid1.ClientID %>");
            }

            function onRequestStart(sender, args) {
                if (args.get_eventTarget().indexOf("cmdExport") >= 0) {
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
                    <telerik:AjaxUpdatedControl ControlID="RadSplitter1" LoadingPanelID="RadAjaxLoadingPane1" />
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
                        <b>Expense Data Management Center</b>
                    </td>
                </tr>
                <tr>
                </tr>
            </table>
        </div>
        <br />
        <asp:Label ID="Label2" runat="server" CssClass="ValroRixText" ForeColor="Red" Font-Bold="true"></asp:Label>
        <br />
        <telerik:RadSplitter ID="RadSplitter1" runat="server" OnClientLoad="SplitterLoaded"
            Width="99%">
            <telerik:RadPane ID="RadPane1" runat="server" Width="25px">
                <telerik:RadSlidingZone ID="RadSlidingZone1" runat="server" ClickToOpen="True">
                    <telerik:RadSlidingPane ID="RadSlidingPane1" runat="server"
                        Width="400px"
                        Title="Standard Search">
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
                                        <asp:Label ID="lblErrors" runat="server" Font-Bold="True"
                                            ForeColor="Red" Visible="False" Font-Size="Smaller">Errors will appear here</asp:Label>
                                    </td>
                                </tr>
                                <tr>
                                    <td nowrap="nowrap" class="ValroRixText" align="right">
                                        Expense Date after
                                    </td>
                                    <td nowrap="nowrap" class="ValroRixText">
                                        <telerik:RadDatePicker ID="dpDateStart" runat="server">
                                        </telerik:RadDatePicker>
                                    </td>
                                </tr>
                                <tr>
                                    <td nowrap="nowrap" class="ValroRixText" align="right">
                                        and before
                                    </td>
                                    <td>
                                        <telerik:RadDatePicker ID="dpDateEnd" runat="server">
                                        </telerik:RadDatePicker>
                                    </td>
                                </tr>
                                <tr>
                                    <td class="ValroRixText" align="right">
                                        Paid To Name
                                    </td>
                                    <td nowrap="nowrap">
                                        <asp:TextBox ID="txtDispName" runat="server" Width="200" MaxLength="30"
                                            CssClass="ValroRixTextBox"></asp:TextBox>
                                        &nbsp;
                                        <asp:CheckBox ID="chkDispNameSoundex" runat="server" Text="Phonetic"
                                            CssClass="ValroRixText" Visible="True"></asp:CheckBox>
                                    </td>
                                </tr>
                                <tr>
                                    <td class="ValroRixText" align="right">
                                        Expense By
                                    </td>
                                    <td>
                                        <asp:DropDownList ID="ddlExpenseBy" CssClass="ValroRixTextBox" runat="server"
                                            Width="210"
                                            DataSourceID="SqlExpenseBy" DataTextField="FullName" DataValueField="UserID">
                                        </asp:DropDownList>
                                    </td>
                                </tr>
                                <tr>
                                    <td>
                                    </td>
                                </tr>
                                <tr>
                                    <td align="right">
                                        <asp:Button runat="server" CssClass="ValroRixText" Text="Apply" ToolTip="Apply Standard Search Filter"
                                            ID="cmdSearchBasic">
                                        </asp:Button>
                                    </td>
                                    <td>
                                        <asp:Button CssClass="ValroRixText" Text="Clear Search Options" ToolTip="Reset Standard Search Parameters"
                                            runat="server" ID="cmdResetBasic"></asp:Button>
                                    </td>
                                </tr>
                            </table>
                        </asp:Panel>
                    </telerik:RadSlidingPane>
                    <telerik:RadSlidingPane ID="RadSlidingPane2" runat="server"
                        Width="400px"
                        Title="Advanced Search">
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
                                        <asp:DropDownList ID="ddlNamedSearch" runat="server"
                                            CssClass="ValroRixTextBox" DataTextField="QueryID" DataValueField="RowID" DataSourceID="SqlNamedSearch"
                                            Width="100%">
                                        </asp:DropDownList>
                                    </td>
                                </tr>
                                <tr>
                                    <td>
                                    </td>
                                    <td nowrap="nowrap">
                                        <asp:Button ID="cmdSearchNamed" runat="server" CssClass="ValroRixEditButton" Text="Apply" ToolTip="Apply Named Search">
                                        </asp:Button>&nbsp;&nbsp;
                                    </td>
                                </tr>
                            </table>
                            <asp:SqlDataSource ID="SqlExpenseBy" runat="server" SelectCommand="SELECT '' as UserID, '' as FullName, 'Y' as IncludeInLookupList UNION SELECT UserID, FullName,IncludeInLookupList FROM SecUsers WHERE (IncludeInLookupList = 'Y') ORDER By UserID"></asp:SqlDataSource>
                            <asp:SqlDataSource ID="SqlNamedSearch" runat="server">
                            </asp:SqlDataSource>
                        </asp:Panel>
                    </telerik:RadSlidingPane>
                </telerik:RadSlidingZone>
            </telerik:RadPane>
            <telerik:RadPane ID="RadPane2" runat="server" Scrolling="Both">
                <telerik:RadGrid ID="RadGrid1" runat="server" AllowFilteringByColumn="True"
                    AllowPaging="true" PageSize="15" AllowSorting="True"
                    CellSpacing="0" GridLines="None"
                    ShowStatusBar="True" AutoGenerateColumns="False" Width="99%" Height="99%" ShowGroupPanel="True"
                    AllowMultiRowSelection="False" EnableHeaderContextMenu="True">
                    <GroupingSettings CaseSensitive="False" />
                    <MasterTableView CommandItemDisplay="Top" ClientDataKeyNames="ExpenseID" TableLayout="Auto"
                        ItemStyle-Wrap="false"
                        RowIndicatorColumn-ItemStyle-Wrap="false"
                        GroupLoadMode="Client" PagerStyle-AlwaysVisible="True" PagerStyle-PageButtonCount="10" PagerStyle-Mode="NumericPages"
                        PagerStyle-Position="Bottom">

                        <CommandItemTemplate>
                            <div style="padding: 5px;">
                                <telerik:RadButton ID="cmdNew" runat="server" CommandName="New" Text="Add a New Expense" ToolTip="Add a New Expense">
                                    <Icon PrimaryIconUrl="~/IMAGES/RENVAREL/document_add_16x16.png" PrimaryIconHeight="25px" PrimaryIconWidth="25px" />
                                </telerik:RadButton>
                                &nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;
                                <telerik:RadButton ID="cmdExportExcel" runat="server" CommandName="ExportExcel" Text="Export to Excel" ToolTip="Export to Excel">
                                    <Icon PrimaryIconUrl="~/IMAGES/RENVAREL/export_excel_16x16.png" PrimaryIconHeight="25px" PrimaryIconWidth="25px" />
                                </telerik:RadButton>
                                &nbsp;&nbsp;&nbsp;&nbsp;
                                <telerik:RadButton ID="cmdExportPDF" runat="server" CommandName="ExportPDF" Text="Export to PDF" ToolTip="Export to PDF">
                                    <Icon PrimaryIconUrl="~/IMAGES/RENVAREL/export_acrobat_16x16.png" PrimaryIconHeight="25px" PrimaryIconWidth="25px" />
                                </telerik:RadButton>
                                &nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;
                                <telerik:RadButton ID="cmdSaveSettings" runat="server" CommandName="SaveSettings" Text="Save Grid Settings" ToolTip="Save Grid Settings">
                                    <Icon PrimaryIconUrl="~/IMAGES/RENVAREL/save_workspace_16x16.png" PrimaryIconHeight="25px" PrimaryIconWidth="25px" />
                                </telerik:RadButton>
                                &nbsp;&nbsp;&nbsp;&nbsp;
                                <telerik:RadButton ID="cmdClearSettings" runat="server" CommandName="ClearSettings" Text="Clear Grid Settings" ToolTip="Clear Grid Settings">
                                    <Icon PrimaryIconUrl="~/IMAGES/RENVAREL/clear_16x16.png" PrimaryIconHeight="25px" PrimaryIconWidth="25px" />
                                </telerik:RadButton>&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;
                                <telerik:RadToolBar ID="rtbSV" runat="server" AutoPostBack="True" Visible="True" OnClientButtonClicking="onToolBarClientButtonClicking">
                                    <Items>
                                        <telerik:RadToolBarDropDown Text="BelnoRen" ImageUrl="~/IMAGES/RENVAREL/BelnoRen_Icon_16x16.png" ForeColor="Green">
                                            <Buttons>
                                                <telerik:RadToolBarButton Text="Attach & View BelnoRen Docs" ImageUrl="~/IMAGES/RENVAREL/folder_open_16x16.png" CommandName="SV_Docs" />
                                                <telerik:RadToolBarButton Text="Enter & View BelnoRen Notes" ImageUrl="~/IMAGES/RENVAREL/notepad_16x16.png" CommandName="SV_Notes" Visible="false" />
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
                                        DataSource="<%# New Object() {10, 15, 20, 25, 30, 35, 40, 45, 50} %>"
                                        SelectedValue='<%# DataBinder.Eval(Container, "Paging.PageSize") %>'
                                        OnClientSelectedIndexChanged="RadComboBox1_SelectedIndexChanged">
                                    </telerik:RadComboBox>
                                </div>
                                <div style="margin: 0px; padding: 0px; float: left; margin-right: 100px; white-space: nowrap;">
                                    <asp:Button runat="server" ID="Button1" OnClientClick="ChangePage('first'); return false;"
                                        CommandName="Page" CommandArgument="First" Text=" " CssClass="PagerButton FirstPage"></asp:Button>
                                    <asp:Button runat="server" ID="Button2" OnClientClick="ChangePage('prev'); return false;"
                                        CommandName="Page" CommandArgument="Prev" Text=" " CssClass="PagerButton PrevPage"></asp:Button>
                                    <span style="vertical-align: middle;">Page:</span>
                                    <telerik:RadNumericTextBox ID="txtCurrentPage" runat="server" Width="30px" EnabledStyle-HorizontalAlign="Center"
                                        Value='<%# CInt(DataBinder.Eval(Container, "Paging.CurrentPageIndex")) + 1 %>'>
                                        <ClientEvents OnValueChanged="txtCurrentPage_ValueChanged"></ClientEvents>
                                        <NumberFormat DecimalDigits="0" />
                                    </telerik:RadNumericTextBox>
                                    <span style="vertical-align: middle;">of
                                        <%# DataBinder.Eval(Container, "Paging.PageCount") %>
                                    </span>
                                    <asp:Button runat="server" ID="Button3" OnClientClick="ChangePage('next'); return false;"
                                        CommandName="Page" CommandArgument="Next" Text=" " CssClass="PagerButton NextPage"></asp:Button>
                                    <asp:Button runat="server" ID="Button4" OnClientClick="ChangePage('last'); return false;"
                                        CommandName="Page" CommandArgument="Last" Text=" " CssClass="PagerButton LastPage"></asp:Button>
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

                        <Columns>
                            <telerik:GridTemplateColumn HeaderStyle-Width="40"
                                Reorderable="False" Resizable="False" ShowSortIcon="False" UniqueName="opencolumn"
                                AllowFiltering="False">
                                <ItemTemplate>
                                    <asp:ImageButton runat="server" ID="OpenColumn" ImageUrl="~/IMAGES/openfile.gif"
                                        CommandArgument='<%# Eval("ExpenseID").ToString() %>'
                                        CommandName="OpenColumn"></asp:ImageButton>
                                </ItemTemplate>
                            </telerik:GridTemplateColumn>
                            <telerik:GridBoundColumn DataField="ExpenseID" FilterControlAltText="Filter ExpenseID column"
                                HeaderText="ID" ItemStyle-Wrap="false" HeaderStyle-Width="125" SortExpression="ExpenseID" UniqueName="ExpenseID">
                            </telerik:GridBoundColumn>
                            <telerik:GridBoundColumn DataField="ExpenseCategory" FilterControlAltText="Filter ExpenseCategory column"
                                HeaderText="Category" ItemStyle-Wrap="false" HeaderStyle-Width="125" SortExpression="ExpenseCategory" UniqueName="ExpenseCategory" HtmlEncode="true">
                            </telerik:GridBoundColumn>
                            <telerik:GridBoundColumn DataField="ExpenseType" FilterControlAltText="Filter ExpenseType column"
                                HeaderText="Type" ItemStyle-Wrap="false" HeaderStyle-Width="125" SortExpression="ExpenseType" UniqueName="ExpenseType" HtmlEncode="true">
                            </telerik:GridBoundColumn>
                            <telerik:GridBoundColumn DataField="ExpensePaidToID" FilterControlAltText="Filter ExpensePaidToID column"
                                HeaderText="Paid To ID" ItemStyle-Wrap="false" HeaderStyle-Width="125" SortExpression="ExpensePaidToID" UniqueName="ExpensePaidToID" HtmlEncode="true">
                            </telerik:GridBoundColumn>
                            <telerik:GridBoundColumn DataField="ExpensePaidTo" FilterControlAltText="Filter ExpensePaidTo column"
                                HeaderText="Paid To" ItemStyle-Wrap="false" HeaderStyle-Width="300" SortExpression="ExpensePaidTo" UniqueName="ExpensePaidTo" HtmlEncode="true">
                            </telerik:GridBoundColumn>
                            <telerik:GridBoundColumn DataField="ExpenseDate" FilterControlAltText="Filter ExpenseDate column"
                                HeaderText="Date" ItemStyle-Wrap="false" HeaderStyle-Width="125" SortExpression="ExpenseDate" UniqueName="ExpenseDate"
                                DataFormatString="{0:d}">
                            </telerik:GridBoundColumn>
                            <telerik:GridBoundColumn DataField="ExpenseAmount" FilterControlAltText="Filter ExpenseAmount column"
                                HeaderText="Amount" ItemStyle-Wrap="false" HeaderStyle-Width="125" SortExpression="ExpenseAmount" UniqueName="ExpenseAmount" DataFormatString="{0:c}">
                            </telerik:GridBoundColumn>
                            <telerik:GridBoundColumn DataField="ExpensePaymentType" FilterControlAltText="Filter ExpensePaymentType column"
                                HeaderText="Method" ItemStyle-Wrap="false" HeaderStyle-Width="125" SortExpression="ExpensePaymentType" UniqueName="ExpensePaymentType" HtmlEncode="true">
                            </telerik:GridBoundColumn>
                            <telerik:GridBoundColumn DataField="ExpensePaymentReference" FilterControlAltText="Filter ExpensePaymentReference column"
                                HeaderText="Ref #" ItemStyle-Wrap="false" HeaderStyle-Width="125" SortExpression="ExpensePaymentReference" UniqueName="ExpensePaymentReference" HtmlEncode="true">
                            </telerik:GridBoundColumn>
                            <telerik:GridBoundColumn DataField="ExpenseDescription" FilterControlAltText="Filter ExpenseDescription column"
                                HeaderText="Description" ItemStyle-Wrap="false" HeaderStyle-Width="600" SortExpression="ExpenseDescription" UniqueName="ExpenseDescription" HtmlEncode="true">
                            </telerik:GridBoundColumn>
                            <telerik:GridBoundColumn DataField="ExpenseBy"
                                FilterControlAltText="Filter ExpenseBy column" HeaderText="Expense By" ItemStyle-Wrap="false" HeaderStyle-Width="125"
                                SortExpression="ExpenseBy" UniqueName="ExpenseBy" HtmlEncode="true">
                            </telerik:GridBoundColumn>
                            <telerik:GridTemplateColumn DataField="Reimbursable" FilterControlAltText="Filter Reimbursable column"
                                HeaderText="Reimbursable" HeaderStyle-Width="125" SortExpression="Reimbursable" UniqueName="Reimbursable" GroupByExpression="Reimbursable Group By Reimbursable">
                                <ItemTemplate>
                                    <asp:CheckBox runat="server" Enabled="False" ID="ChkReimbursable"
                                        Checked='<%# Iif(Eval("Reimbursable").ToString = "Y", True, False) %>'></asp:CheckBox>
                                </ItemTemplate>
                            </telerik:GridTemplateColumn>
                            <telerik:GridBoundColumn DataField="ReimbursementRequestedDate" FilterControlAltText="Filter ReimbursementRequestedDate column"
                                HeaderText="Requested" ItemStyle-Wrap="false" HeaderStyle-Width="125" SortExpression="ReimbursementRequestedDate"
                                UniqueName="ReimbursementRequestedDate" DataFormatString="{0:d}">
                            </telerik:GridBoundColumn>
                            <telerik:GridBoundColumn DataField="ReimbursedDate" FilterControlAltText="Filter ReimbursedDate column"
                                HeaderText="Reimbursed" ItemStyle-Wrap="false" HeaderStyle-Width="125" SortExpression="ReimbursedDate" UniqueName="ReimbursedDate"
                                DataFormatString="{0:d}">
                            </telerik:GridBoundColumn>
                            <telerik:GridBoundColumn DataField="ContactID" FilterControlAltText="Filter ContactID column"
                                HeaderText="Contact ID" ItemStyle-Wrap="False" HeaderStyle-Width="125" SortExpression="ContactID" UniqueName="ContactID">
                            </telerik:GridBoundColumn>
                            <telerik:GridBoundColumn DataField="DisplayName" FilterControlAltText="Filter DisplayName column"
                                HeaderText="Linked Contact Display Name" ItemStyle-Wrap="False" HeaderStyle-Width="300" SortExpression="DisplayName" UniqueName="DisplayName" HtmlEncode="true">
                            </telerik:GridBoundColumn>
                            <telerik:GridBoundColumn DataField="CategoryCode" FilterControlAltText="Filter CategoryCode column"
                                HeaderText="Proj./Opp. Code" ItemStyle-Wrap="False" HeaderStyle-Width="125" SortExpression="CategoryCode" UniqueName="CategoryCode" HtmlEncode="true">
                            </telerik:GridBoundColumn>
                            <telerik:GridBoundColumn DataField="BilledInvoiceID" FilterControlAltText="Filter BilledInvoiceID column"
                                HeaderText="Linked Invoice" ItemStyle-Wrap="False" HeaderStyle-Width="125" SortExpression="BilledInvoiceID" UniqueName="BilledInvoiceID">
                            </telerik:GridBoundColumn>
                            <telerik:GridBoundColumn DataType="System.DateTime" DataField="UpdatedOn" FilterControlAltText="Filter UpdatedOn column"
                                HeaderText="Updated On" ItemStyle-Wrap="False" HeaderStyle-Width="125" SortExpression="UpdatedOn" UniqueName="UpdatedOn"
                                DataFormatString="{0:d}">
                            </telerik:GridBoundColumn>
                            <telerik:GridBoundColumn DataField="Updatedby" FilterControlAltText="Filter Updatedby column"
                                HeaderText="Updated By" ItemStyle-Wrap="False" HeaderStyle-Width="125" SortExpression="Updatedby" UniqueName="Updatedby"
                                HtmlEncode="true">
                            </telerik:GridBoundColumn>
                        </Columns>

                        <EditFormSettings>
                            <EditColumn FilterControlAltText="Filter EditCommandColumn column">
                            </EditColumn>
                        </EditFormSettings>
                        <ItemStyle Wrap="false" />
                    </MasterTableView>
                    <ExportSettings IgnorePaging="True" HideStructureColumns="True" ExportOnlyData="True" OpenInNewWindow="True">
                        <Pdf PageHeight="420mm" PageWidth="594mm"></Pdf>
                    </ExportSettings>
                    <ClientSettings AllowGroupExpandCollapse="True" AllowDragToGroup="True" AllowColumnsReorder="True">
                        <ClientEvents OnRowDblClick="OnRowDblClick" OnRowSelected="CloseSearchPanes" />
                        <Selecting AllowRowSelect="True" />
                        <Scrolling AllowScroll="True" UseStaticHeaders="True" />
                        <Resizing AllowColumnResize="True" />
                    </ClientSettings>
                    <FilterMenu EnableImageSprites="False">
                    </FilterMenu>
                </telerik:RadGrid>
            </telerik:RadPane>
        </telerik:RadSplitter>
    </div>
</asp:Content>
