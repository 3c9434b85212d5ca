<%@ Page Title="Quotes Data Management Center" Language="VB" MasterPageFile="~/Results.master"
    AutoEventWireup="false" Inherits="RENVAREL_Quotes" CodeFile="RENVAREL_Quotes.aspx.vb" %>
<%@ Register Assembly="Telerik.Web.UI" Namespace="Telerik.Web.UI" TagPrefix="telerik" %>
<asp:Content ID="Content1" ContentPlaceHolderID="head" runat="server">
</asp:Content>
<asp:Content ID="Content3" ContentPlaceHolderID="ContentPlaceHolder1" runat="server">
    <telerik:RadCodeBlock ID="RadCodeBlock1" runat="server"></telerik:RadCodeBlock>
    <telerik:RadPersistenceManager ID="RadPersistenceManager1" runat="server">
        <PersistenceSettings>
            <telerik:PersistenceSetting ControlID="RadGrid1" />
        </PersistenceSettings>
    </telerik:RadPersistenceManager>
    <telerik:RadAjaxManager ID="RadAjaxManager1" runat="server"></telerik:RadAjaxManager>
    <telerik:RadAjaxLoadingPanel ID="RadAjaxLoadingPane1" runat="server"></telerik:RadAjaxLoadingPanel>
    <b>Quotes Management Center</b>
    <asp:Label ID="Label2" runat="server" />
    <telerik:RadSplitter ID="RadSplitter1" runat="server" Width="99%">
        <telerik:RadPane ID="RadPane1" runat="server" Width="25px">
            <telerik:RadSlidingZone ID="RadSlidingZone1" runat="server" ClickToOpen="True">
                <telerik:RadSlidingPane ID="RadSlidingPane1" runat="server" Title="Standard Search" Width="400px">
                    <asp:Panel ID="pnlBasicSearch" runat="server" CssClass="ValroRixText">
                        <asp:Label ID="lblErrors" runat="server" ForeColor="Red" Visible="False" /><br />
                        Quote ID <asp:TextBox ID="txtQuoteID" runat="server" CssClass="ValroRixTextBox" /><br />
                        Quote Date from <telerik:RadDatePicker ID="dpDateStart" runat="server" />
                        to <telerik:RadDatePicker ID="dpDateEnd" runat="server" /><br />
                        Display Name <asp:TextBox ID="txtDispName" runat="server" CssClass="ValroRixTextBox" />
                        <asp:CheckBox ID="chkDispNameSoundex" runat="server" Text="Sounds like" /><br />
                        Assigned To <asp:DropDownList ID="ddlAssignedTo" runat="server" CssClass="ValroRixTextBox"
                            DataSourceID="SqlAssignedTo" DataTextField="FullName" DataValueField="UserID" /><br />
                        <asp:Button ID="cmdSearchBasic" runat="server" Text="Search" CssClass="ValroRixEditButton" />
                        <asp:Button ID="cmdResetBasic" runat="server" Text="Reset" CssClass="ValroRixEditButton" />
                        <asp:SqlDataSource ID="SqlAssignedTo" runat="server" SelectCommand="SELECT '' as UserID, '' as FullName, 'Y' as IncludeInLookupList UNION SELECT UserID, FullName,IncludeInLookupList FROM SecUsers WHERE (IncludeInLookupList = 'Y') ORDER By UserID" />
                    </asp:Panel>
                </telerik:RadSlidingPane>
                <telerik:RadSlidingPane ID="RadSlidingPane2" runat="server" Title="Advanced Search" Width="400px">
                    <asp:Panel ID="pnlNamedSearch" runat="server">
                        <b>Select a Named Search</b><br />
                        <asp:DropDownList ID="ddlNamedSearch" runat="server" CssClass="ValroRixTextBox" DataTextField="QueryID"
                            DataValueField="RowID" DataSourceID="SqlNamedSearch" />
                        <asp:Button ID="cmdSearchNamed" runat="server" Text="Apply" CssClass="ValroRixEditButton" />
                        <asp:SqlDataSource ID="SqlNamedSearch" runat="server" />
                    </asp:Panel>
                </telerik:RadSlidingPane>
            </telerik:RadSlidingZone>
        </telerik:RadPane>
        <telerik:RadPane ID="RadPane2" runat="server" Scrolling="X">
            <telerik:RadGrid ID="RadGrid1" runat="server" AllowFilteringByColumn="True" AllowPaging="True" PageSize="15"
                AllowSorting="True" AutoGenerateColumns="False" Width="99%">
                <GroupingSettings CaseSensitive="false" />
                <MasterTableView CommandItemDisplay="Top" ClientDataKeyNames="QuoteID" DataKeyNames="QuoteID">
                    <Columns>
                        <telerik:GridTemplateColumn UniqueName="opencolumn" AllowFiltering="False">
                            <ItemTemplate>
                                <asp:ImageButton ImageUrl="~/IMAGES/openfile.gif" ID="OpenColumn" runat="server" CommandName="OpenColumn" CommandArgument='<%# Eval("QuoteID").ToString %>' />
                            </ItemTemplate>
                        </telerik:GridTemplateColumn>
                        <telerik:GridBoundColumn DataField="QuoteID" HeaderText="Quote ID" SortExpression="QuoteID" UniqueName="QuoteID" />
                        <telerik:GridBoundColumn DataField="ContactID" HeaderText="Contact ID" SortExpression="ContactID" UniqueName="ContactID" />
                        <telerik:GridBoundColumn DataField="DisplayName" HeaderText="Contact Display Name" SortExpression="DisplayName" UniqueName="DisplayName" />
                        <telerik:GridBoundColumn DataField="QuoteDate" HeaderText="Quote Date" SortExpression="QuoteDate" UniqueName="QuoteDate" DataFormatString="{0:d}" />
                        <telerik:GridBoundColumn DataField="QuoteStatus" HeaderText="Status" SortExpression="QuoteStatus" UniqueName="QuoteStatus" />
                        <telerik:GridBoundColumn DataField="QuoteAmount" HeaderText="Amount" SortExpression="QuoteAmount" UniqueName="QuoteAmount" DataFormatString="{0:N2}" />
                        <telerik:GridBoundColumn DataField="SalesRep" HeaderText="Sales Rep" SortExpression="SalesRep" UniqueName="SalesRep" />
                        <telerik:GridBoundColumn DataField="ValidThru" HeaderText="Valid Thru" SortExpression="ValidThru" UniqueName="ValidThru" DataFormatString="{0:d}" />
                        <telerik:GridBoundColumn DataField="Remarks" HeaderText="Remarks" SortExpression="Remarks" UniqueName="Remarks" />
                    </Columns>
                    <CommandItemTemplate>
                        <telerik:RadButton ID="cmdNew" runat="server" CommandName="New" Text="Add a New Quote" />
                        <telerik:RadButton ID="cmdExportExcel" runat="server" CommandName="ExportExcel" Text="Export to Excel" />
                        <telerik:RadButton ID="cmdExportPDF" runat="server" CommandName="ExportPDF" Text="Export to PDF" />
                        <telerik:RadButton ID="cmdSaveSettings" runat="server" CommandName="SaveSettings" Text="Save Grid Settings" />
                        <telerik:RadButton ID="cmdClearSettings" runat="server" CommandName="ClearSettings" Text="Clear Grid Settings" />
                        <telerik:RadToolBar ID="rtbSV" runat="server" AutoPostBack="true" Visible="false">
                            <Items>
                                <telerik:RadToolBarDropDown Text="BelnoRen">
                                    <Buttons>
                                        <telerik:RadToolBarButton Text="Attach & View BelnoRen Docs" CommandName="SV_Docs" />
                                    </Buttons>
                                </telerik:RadToolBarDropDown>
                            </Items>
                        </telerik:RadToolBar>
                    </CommandItemTemplate>
                </MasterTableView>
            </telerik:RadGrid>
        </telerik:RadPane>
    </telerik:RadSplitter>
</asp:Content>
