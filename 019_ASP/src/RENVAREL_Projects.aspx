<%@ Page Title="" Language="VB" MasterPageFile="~/Results.master" AutoEventWireup="false" CodeFile="RENVAREL_Projects.aspx.vb"
    Inherits="RENVAREL_Projects" %>

<%@ Register Assembly="Telerik.Web.UI" Namespace="Telerik.Web.UI" TagPrefix="telerik" %>
<asp:Content ID="Content1" ContentPlaceHolderID="head" runat="Server">
</asp:Content>
<asp:Content ID="Content2" ContentPlaceHolderID="ContentPlaceHolder1" runat="Server">
    <telerik:RadCodeBlock ID="RadCodeBlock1" runat="server">

        <script type="text/javascript">

            var tableView = null;
            function pageLoad(sender, args) {
                tableView = $find("<%= RadGrid1.ClientID %>");
            }

            function RadComboBox1_SelectedIndexChanged(sender, args) {

                // Set new page size
                tableView.set_pageSize(sender.get_value());
            }
            function onToolBarClientButtonClicking(sender, eventArgs) {

                var button = eventArgs.get_item();

                switch (button.get_commandName()) {
                    case "Edit_W_Ctl":
                        tableView.fireCommand("ToggleLiveEditW", "true");
                        eventArgs.set_cancel(true);

                        break;

                    case "Edit_H_Ctl":
                        tableView.fireCommand("ToggleLiveEditH", "true");
                        eventArgs.set_cancel(true);
                        break;

                    case "SV_Docs":
                        var SVArg = new Object();
                        SVArg.name = "SV_Docs";
                        tableView.fireCommand("ToolBarSVDocsClicked", SVArg);
                        eventArgs.set_cancel(true);
                        break;

                    case "SV_Notes":
                        var SVArg = new Object();
                        SVArg.name = "SV_Notes";
                        tableView.fireCommand("ToolBarSVNotesClicked", SVArg);
                        eventArgs.set_cancel(true);
                        break;

                }
            }
            function onRequestStart(sender, args) {
                if (args.get_eventTarget().indexOf("ExportExcelButton") >= 0 ||
                    args.get_eventTarget().indexOf("ExportWordButton") >= 0 ||
                    args.get_eventTarget().indexOf("ExportCsvButton") >= 0 ||
                    args.get_eventTarget().indexOf("ExportPdfButton") >= 0) {
                    args.set_enableAjax(false);
                }
            }

            function OnRowDblClick(sender, args) {
                __doPostBack("<%= RadGrid1.UniqueID %>", "RowDblClicked:" + args.getDataKeyValue("Code"));
            }

            function CloseSearchPanes(sender, args) {
                var slidingZone = $find("<%= RadSlidingZone1.ClientID %>");
                slidingZone.collapseSlides();
            }

            function SplitterLoaded(sender, args) {
                var splitter = $find("<%= RadSplitter1.ClientID %>");
                var slidingZone = $find("<%= RadSlidingZone1.ClientID %>");
                var pane = $find("<%= RadPane2.ClientID %>");
                var grid = $find("<%= RadGrid1.ClientID %>");
                var MasterTable = grid.get_masterTableView();

                grid.ProjectAssigned = 'No';

                MasterTable.DefaultView = "Project Info";

                document.onkeydown = function (event) {
                    if (!event) {
                        event = window.event;
                    }
                    if (event.keyCode == 13 && event.srcElement.id == 'RadGrid1_ctl00_ctl02_ctl03_FilterTextBox_txtProjCode')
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
    <telerik:RadAjaxLoadingPanel runat="server" ID="RadAjaxLoadingPane1">
    </telerik:RadAjaxLoadingPanel>
    <div id="Div1">
        <br />
        <div style="left: 35px; position: absolute">
            <table cellspacing="2" cellpadding="1" border="0">
                <tr>
                    <td>
                        <b>Projects & Contracts Data Management Center</b>
                    </td>
                </tr>
                <tr>
                </tr>
            </table>
        </div>
        <br />
        <asp:Label ID="Label2" runat="server" CssClass="ValroRixText" Font-Bold="True" ForeColor="Red"></asp:Label>
        <br />
        <telerik:RadSplitter ID="RadSplitter1" runat="server" Width="99%" OnClientLoad="SplitterLoaded">
            <telerik:RadPane ID="RadPane1" runat="server" Width="25px">
                <telerik:RadSlidingZone ID="RadSlidingZone1" runat="server" ClickToOpen="true">
                    <telerik:RadSlidingPane ID="RadSlidingPane1" runat="server" Title="Standard Search" Width="400px">
                        <asp:Panel ID="pnlBasicSearch" runat="server">
                            <table cellspacing="2" cellpadding="1" border="0" width="70%">
                                <tr>
                                    <td width="10%">
                                    </td>
                                    <td>
                                        <b>Enter Standard Search Criteria</b>
                                    </td>
                                </tr>
                                <tr>
                                    <td>
                                    </td>
                                    <td>
                                        <asp:Label ID="lblErrors" runat="server"
                                            Font-Bold="True" ForeColor="Red" Font-Size="Smaller" Visible="False">Errors will appear here</asp:Label>
                                    </td>
                                </tr>
                                <tr>
                                    <td align="right" class="ValroRixText" style="width: 10%" />
                                    <td nowrap="nowrap" style="width: 30%">
                                        <asp:CheckBox ID="chkIncludeActiveProjOnly" runat="server"
                                            CssClass="ValroRixText" Text="Include Active Projects & Contacts Only" Checked="true" />
                                    </td>
                                </tr>
                                <tr>
                                    <td align="right" class="ValroRixText" nowrap="nowrap" style="width: 10%">
                                    </td>
                                    <td style="width: 30%">
                                        <asp:CheckBox ID="chkIncludeCompletedProj" runat="server"
                                            CssClass="ValroRixText" Text="Include Completed Projects Only" />
                                    </td>
                                </tr>
                                <tr>
                                    <td align="right" class="ValroRixText" nowrap="nowrap" style="width: 10%">
                                    </td>
                                    <td style="width: 30%">
                                        <asp:CheckBox ID="chkShowSalesOps" runat="server"
                                            CssClass="ValroRixText" Text="Show Sales Opportunities" />
                                    </td>
                                </tr>
                                <tr>
                                    <td align="right" class="ValroRixText" style="width: 10%">
                                        Rep./Assign
                                    </td>
                                    <td nowrap="nowrap" style="width: 30%">
                                        <asp:DropDownList ID="cboSalesRep" runat="server"
                                            CssClass="ValroRixTextBox" Width="210px" DataSourceID="SqlSalesRep" DataTextField="FullName"
                                            DataValueField="UserID">
                                        </asp:DropDownList>
                                    </td>
                                </tr>
                                <tr>
                                    <td align="right" class="ValroRixText" nowrap="nowrap" style="width: 10%">
                                        Status
                                    </td>
                                    <td style="width: 30%">
                                        <asp:DropDownList ID="CboProjStat" runat="server"
                                            CssClass="ValroRixTextBox" Width="210px" DataSourceID="SqlProjStat" DataTextField="Description"
                                            DataValueField="Code">
                                        </asp:DropDownList>
                                    </td>
                                </tr>
                                <tr>
                                    <td align="right" class="ValroRixText" style="width: 10%">
                                        Source
                                    </td>
                                    <td style="width: 30%">
                                        <asp:DropDownList ID="cboSource" runat="server"
                                            CssClass="ValroRixTextBox" Width="210px" DataSourceID="SqlProjSource" DataTextField="Description"
                                            DataValueField="Code">
                                        </asp:DropDownList>
                                    </td>
                                </tr>
                                <tr>
                                    <td align="right" class="ValroRixText" nowrap="nowrap" style="width: 10%">
                                        Stage
                                    </td>
                                    <td style="width: 30%">
                                        <asp:DropDownList ID="cboProjStage" runat="server"
                                            CssClass="ValroRixTextBox" Width="210px" DataSourceID="SqlProjStage" DataTextField="Description"
                                            DataValueField="Code">
                                        </asp:DropDownList>
                                    </td>
                                </tr>
                                <tr>
                                    <td nowrap="nowrap" style="width: 10%" class="ValroRixText" align="right">
                                        Project Code
                                    </td>
                                    <td>
                                        <asp:TextBox ID="txtProjCode" runat="server" Width="200px"
                                            MaxLength="15" CssClass="ValroRixTextBox"></asp:TextBox>
                                    </td>
                                </tr>
                                <tr>
                                    <td nowrap="nowrap" style="width: 10%" class="ValroRixText" align="right">
                                        Include Projects Completed within&nbsp;
                                    </td>
                                    <td nowrap="nowrap" style="width: 30%" align="left" class="ValroRixText">
                                        <asp:TextBox ID="txtProjExpectedWithin"
                                            runat="server" CssClass="ValroRixTextBox" Text="" Width="25px"></asp:TextBox>
                                        &nbsp;days (Blank=All)
                                    </td>
                                </tr>
                                <tr>
                                    <td>
                                    </td>
                                </tr>
                                <tr>
                                    <td align="right">
                                        <asp:Button ID="cmdSearchBasic" runat="server"
                                            CssClass="ValroRixText" Text="Apply" ToolTip="Apply Standard Search Filter" />
                                    </td>
                                    <td>
                                        <asp:Button ID="cmdResetBasic" runat="server"
                                            CssClass="ValroRixText" Text="Clear Search Options" ToolTip="Reset Standard Search Parameters" />
                                    </td>
                                </tr>
                            </table>
                            <asp:SqlDataSource ID="SqlSalesRep" runat="server" SelectCommand="SELECT '' as UserID, '' as FullName, 'Y' as IncludeInLookupList UNION SELECT UserID, FullName,IncludeInLookupList FROM SecUsers WHERE (IncludeInLookupList = 'Y') ORDER By UserID">
                            </asp:SqlDataSource>
                            <asp:SqlDataSource ID="SqlProjSource" runat="server" SelectCommand="SELECT '' as Code, '' as Description, '' as ExcludeFromList UNION SELECT Code, Description, ExcludeFromList FROM Lookup_ContactSources WHERE (ExcludeFromList <> 'Y') ORDER By Code">
                            </asp:SqlDataSource>
                            <asp:SqlDataSource ID="SqlProjStat" runat="server" SelectCommand="SELECT '' as Code, '' as Description UNION SELECT Code, Description FROM Lookup_ProjectStatus ORDER By Code">
                            </asp:SqlDataSource>
                            <asp:SqlDataSource ID="SqlProjStage" runat="server" SelectCommand="SELECT '' as Code, '' as Description UNION SELECT Code, Description FROM Lookup_ProjectStage ORDER By Code">
                            </asp:SqlDataSource>
                        </asp:Panel>
                    </telerik:RadSlidingPane>
                    <telerik:RadSlidingPane ID="RadSlidingPane2" runat="server" Title="Advanced Search" Width="400px">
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
                                        <asp:DropDownList ID="ddlNamedSearch"
                                            runat="server" CssClass="ValroRixTextBox" DataTextField="QueryID" DataValueField="RowID"
                                            DataSourceID="SqlNamedSearch" Width="100%">
                                        </asp:DropDownList>
                                    </td>
                                </tr>
                                <tr>
                                    <td>
                                    </td>
                                    <td nowrap="nowrap">
                                        <asp:Button ID="cmdSearchNamed" runat="server"
                                            Text="Apply" CssClass="ValroRixEditButton" ToolTip="Apply Named Search" />&nbsp;&nbsp;
                                    </td>
                                </tr>
                            </table>
                            <asp:SqlDataSource ID="SqlNamedSearch" runat="server"></asp:SqlDataSource>
                        </asp:Panel>
                    </telerik:RadSlidingPane>
                </telerik:RadSlidingZone>
            </telerik:RadPane>
            <telerik:RadPane ID="RadPane2" runat="server" Scrolling="Both">
                <telerik:RadGrid ID="RadGrid1" runat="server" AllowFilteringByColumn="True"
                    AllowPaging="True" PageSize="15" AllowSorting="True" CellSpacing="0" GridLines="None"
                    ShowStatusBar="true" AutoGenerateColumns="False" Width="99%"
                    Height="99%" ShowGroupPanel="true" AllowMultiRowSelection="false" EnableHeaderContextMenu="true">
                    <GroupingSettings CaseSensitive="false" />
                    <MasterTableView CommandItemDisplay="Top" ItemStyle-Wrap="false" RowIndicatorColumn-ItemStyle-Wrap="false"
                        GroupLoadMode="Client" ClientDataKeyNames="Code" TableLayout="Auto">
                        <CommandItemTemplate>
                            <div style="padding: 5px;">
                                <telerik:RadButton ID="cmdNew" runat="server" CommandName="New" Text="Add a New Project"
                                    ToolTip="Add a New Project">
                                    <Icon PrimaryIconUrl="~/IMAGES/RENVAREL/document_add_16x16.png" PrimaryIconHeight="25px" PrimaryIconWidth="25px" />
                                </telerik:RadButton>
                                &nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;
                                <telerik:RadButton ID="cmdExportExcel" runat="server" CommandName="ExportExcel" Text="Export to Excel"
                                    ToolTip="Export to Excel">
                                    <Icon PrimaryIconUrl="~/IMAGES/RENVAREL/export_excel_16x16.png" PrimaryIconHeight="25px" PrimaryIconWidth="25px" />
                                </telerik:RadButton>
                                &nbsp;&nbsp;&nbsp;&nbsp;
                                <telerik:RadButton ID="cmdExportPDF" runat="server" CommandName="ExportPDF" Text="Export to PDF"
                                    ToolTip="Export to PDF">
                                    <Icon PrimaryIconUrl="~/IMAGES/RENVAREL/export_acrobat_16x16.png" PrimaryIconHeight="25px" PrimaryIconWidth="25px" />
                                </telerik:RadButton>
                                &nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;
                                <telerik:RadButton ID="cmdSaveSettings" runat="server" CommandName="SaveSettings" Text="Save Grid Settings"
                                    ToolTip="Save Grid Settings">
                                    <Icon PrimaryIconUrl="~/IMAGES/RENVAREL/save_workspace_16x16.png" PrimaryIconHeight="25px" PrimaryIconWidth="25px" />
                                </telerik:RadButton>
                                &nbsp;&nbsp;&nbsp;&nbsp;
                                <telerik:RadButton ID="cmdClearSettings" runat="server" CommandName="ClearSettings" Text="Clear Grid Settings"
                                    ToolTip="Clear Grid Settings">
                                    <Icon PrimaryIconUrl="~/IMAGES/RENVAREL/clear_16x16.png" PrimaryIconHeight="25px" PrimaryIconWidth="25px" />
                                </telerik:RadButton>&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;
                                <telerik:RadToolBar ID="rtbSV" runat="server" AutoPostBack="True" Visible="True"
                                    OnClientButtonClicking="onToolBarClientButtonClicking">
                                    <Items>
                                        <telerik:RadToolBarDropDown Text="BelnoRen" ForeColor="Green" ImageUrl="~/IMAGES/RENVAREL/BelnoRen_Icon_16x16.png">
                                            <Buttons>
                                                <telerik:RadToolBarButton Text="Attach & View BelnoRen Docs" ImageUrl="~/IMAGES/RENVAREL/folder_open_16x16.png"
                                                    CommandName="SV_Docs" />
                                                <telerik:RadToolBarButton Text="Enter & View BelnoRen Notes" ImageUrl="~/IMAGES/RENVAREL/notepad_16x16.png"
                                                    CommandName="SV_Notes" Visible="False" />
                                            </Buttons>
                                        </telerik:RadToolBarDropDown>
                                    </Items>
                                </telerik:RadToolBar>
                            </div>
                        </CommandItemTemplate>
                        <PagerTemplate>
                            <asp:Panel ID="PagerPanel" Style="padding: 6px; line-height: 24px" runat="server">
                                <div style="margin: 0px; padding: 0px; float: left; margin-right: 100px; white-space: nowrap;">
                                    <span style="margin-right: 3px;">Page size:</span>
                                    <telerik:RadComboBox ID="RadComboBox1" Style="margin-right: 20px;" Width="40px"
                                        DataSource='<%# New Object() {10, 15, 20, 25, 30, 35, 40, 45, 50} %>'
                                        SelectedValue='<%# DataBinder.Eval(Container, "Paging.PageSize") %>'
                                        OnClientSelectedIndexChanged="RadComboBox1_SelectedIndexChanged" runat="server">
                                    </telerik:RadComboBox>
                                </div>
                                <div style="margin: 0px; padding: 0px; float: left; margin-right: 100px; white-space: nowrap;">
                                    <asp:Button ID="Button1" runat="server" OnClientClick="ChangePage('first'); return false;"
                                        CommandName="Page" CommandArgument="First" Text=" " CssClass="PagerButton FirstPage" />
                                    <asp:Button ID="Button2" runat="server" OnClientClick="ChangePage('prev'); return false;"
                                        CommandName="Page" CommandArgument="Prev" Text=" " CssClass="PagerButton PrevPage" />
                                    <span style="vertical-align: middle;">Page:</span>
                                    <telerik:RadNumericTextBox ID="txtCurrentPage" runat="server" Width="30px"
                                        Value='<%# CInt(DataBinder.Eval(Container, "Paging.CurrentPageIndex")) + 1 %>'
                                        EnabledStyle-HorizontalAlign="Center">
                                        <ClientEvents OnValueChanged="txtCurrentPage_ValueChanged" />
                                        <NumberFormat DecimalDigits="0" />
                                    </telerik:RadNumericTextBox>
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
                                    <%# CInt(DataBinder.Eval(Container, "Paging.FirstIndexInPage")) + 1 %>
                                    to
                                    <%# CInt(DataBinder.Eval(Container, "Paging.LastIndexInPage")) + 1 %>
                                    of
                                    <%# DataBinder.Eval(Container, "Paging.DataSourceCount")%>
                                </div>
                                <asp:Panel runat="server" ID="NumericPagerPlaceHolder">
                                </asp:Panel>
                            </asp:Panel>
                        </PagerTemplate>
                        <RowIndicatorColumn FilterControlAltText="Filter RowIndicator column">
                        </RowIndicatorColumn>
                        <ExpandCollapseColumn FilterControlAltText="Filter ExpandColumn column">
                        </ExpandCollapseColumn>
                        <PagerStyle AlwaysVisible="True" PageButtonCount="10" Mode="NumericPages" Position="Bottom" />
                        <Columns>
                            <telerik:GridTemplateColumn HeaderStyle-Width="40px" Reorderable="False" Resizable="False"
                                ShowSortIcon="False" UniqueName="opencolumn">
                                <ItemTemplate>
                                    <asp:ImageButton runat="server" ImageUrl="~/IMAGES/openfile.gif"
                                        ID="OpenColumn" CommandName="OpenColumn" CommandArgument='<%# Eval("Code").ToString() %>'></asp:ImageButton>
                                </ItemTemplate>
                            </telerik:GridTemplateColumn>
                            <telerik:GridBoundColumn DataField="ProjectType" FilterControlAltText="Filter ProjectType column" HtmlEncode="true"
                                HeaderText="Type" SortExpression="ProjectType" UniqueName="ProjectType" HeaderStyle-Width="125px">
                                <ItemStyle Wrap="False"></ItemStyle>
                            </telerik:GridBoundColumn>
                            <telerik:GridBoundColumn DataField="Code" FilterControlAltText="Filter Code column" HtmlEncode="true"
                                HeaderText="Code" SortExpression="Code" UniqueName="Code" HeaderStyle-Width="125px">
                                <ItemStyle Wrap="False"></ItemStyle>
                            </telerik:GridBoundColumn>
                            <telerik:GridBoundColumn DataField="ProjectName" FilterControlAltText="Filter ProjectName column" HtmlEncode="true"
                                HeaderText="ProjectName" SortExpression="ProjectName" UniqueName="ProjectName" HeaderStyle-Width="300px">
                                <ItemStyle Wrap="False"></ItemStyle>
                            </telerik:GridBoundColumn>
                            <telerik:GridBoundColumn DataField="ProjectStarted" FilterControlAltText="Filter ProjectStarted column"
                                HeaderText="Started" SortExpression="ProjectStarted" UniqueName="ProjectStarted" HeaderStyle-Width="150px">
                                <ItemStyle Wrap="False"></ItemStyle>
                            </telerik:GridBoundColumn>
                            <telerik:GridBoundColumn DataField="ContractExpectedDate" FilterControlAltText="Filter ContractExpectedDate column"
                                HeaderText="Expected" SortExpression="ContractExpectedDate" UniqueName="ContractExpectedDate" HeaderStyle-Width="125px"
                                DataFormatString="{0:d}">
                                <ItemStyle Wrap="False"></ItemStyle>
                            </telerik:GridBoundColumn>
                            <telerik:GridBoundColumn DataField="ProjectCompleted" FilterControlAltText="Filter ProjectCompleted column"
                                HeaderText="Completed" SortExpression="ProjectCompleted" UniqueName="ProjectCompleted" HeaderStyle-Width="125px"
                                DataFormatString="{0:d}">
                                <ItemStyle Wrap="False"></ItemStyle>
                            </telerik:GridBoundColumn>
                            <telerik:GridBoundColumn DataField="PercentComplete" FilterControlAltText="Filter PercentComplete column"
                                HeaderText="% Complete" SortExpression="PercentComplete" UniqueName="PercentComplete" HeaderStyle-Width="125px"
                                DataFormatString="{0:F2}">
                                <ItemStyle Wrap="False"></ItemStyle>
                            </telerik:GridBoundColumn>
                            <telerik:GridBoundColumn DataField="AssignedTo" FilterControlAltText="Filter AssignedTo column" HtmlEncode="true"
                                HeaderText="Assigned To" SortExpression="AssignedTo" UniqueName="AssignedTo" HeaderStyle-Width="125px">
                                <ItemStyle Wrap="False"></ItemStyle>
                            </telerik:GridBoundColumn>
                            <telerik:GridBoundColumn DataField="SalesRep" FilterControlAltText="Filter SalesRep column" HtmlEncode="true"
                                HeaderText="Sales Rep" SortExpression="SalesRep" UniqueName="SalesRep" HeaderStyle-Width="125px">
                                <ItemStyle Wrap="False"></ItemStyle>
                            </telerik:GridBoundColumn>
                            <telerik:GridBoundColumn DataField="ProjectStatus" FilterControlAltText="Filter ProjectStatus column" HtmlEncode="true"
                                HeaderText="Status" SortExpression="ProjectStatus" UniqueName="ProjectStatus" HeaderStyle-Width="125px">
                                <ItemStyle Wrap="False"></ItemStyle>
                            </telerik:GridBoundColumn>
                            <telerik:GridBoundColumn DataField="ProjectStage" FilterControlAltText="Filter ProjectStage column" HtmlEncode="true"
                                HeaderText="Stage" SortExpression="ProjectStage" UniqueName="ProjectStage" HeaderStyle-Width="125px">
                                <ItemStyle Wrap="False"></ItemStyle>
                            </telerik:GridBoundColumn>
                            <telerik:GridBoundColumn DataField="DisplayName" FilterControlAltText="Filter DisplayName column" HtmlEncode="true"
                                HeaderText="Contact Display Name" SortExpression="DisplayName" UniqueName="DisplayName" HeaderStyle-Width="300px">
                                <ItemStyle Wrap="False"></ItemStyle>
                            </telerik:GridBoundColumn>
                            <telerik:GridBoundColumn DataField="Description" FilterControlAltText="Filter Description column" HtmlEncode="true"
                                HeaderText="Description" SortExpression="Description" UniqueName="Description" HeaderStyle-Width="300px">
                                <ItemStyle Wrap="False"></ItemStyle>
                            </telerik:GridBoundColumn>
                            <telerik:GridBoundColumn DataField="UpdatedOn" DataType="System.DateTime" FilterControlAltText="Filter UpdatedOn column"
                                HeaderText="Updated On" SortExpression="UpdatedOn" UniqueName="UpdatedOn" DataFormatString="{0:d}"
                                HeaderStyle-Width="125px">
                                <ItemStyle Wrap="False"></ItemStyle>
                            </telerik:GridBoundColumn>
                            <telerik:GridBoundColumn DataField="Updatedby" FilterControlAltText="Filter Updatedby column" HtmlEncode="true"
                                HeaderText="Updated By" SortExpression="Updatedby" UniqueName="Updatedby" HeaderStyle-Width="125px">
                                <ItemStyle Wrap="False"></ItemStyle>
                            </telerik:GridBoundColumn>
                        </Columns>
                        <EditFormSettings>
                            <EditColumn FilterControlAltText="Filter EditCommandColumn column">
                            </EditColumn>
                        </EditFormSettings>
                        <ItemStyle Wrap="False" />
                    </MasterTableView>
                    <ExportSettings IgnorePaging="True" HideStructureColumns="True" ExportOnlyData="true" OpenInNewWindow="True">
                        <Pdf PageHeight="420mm" PageWidth="594mm" />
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
