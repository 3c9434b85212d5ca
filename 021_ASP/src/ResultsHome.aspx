<%@ Page Title="" Language="VB" MasterPageFile="~/Results.master" AutoEventWireup="false" CodeFile="ResultsHome.aspx.vb"
    Inherits="ResultsHome" %>

<%@ Register Assembly="Telerik.Web.UI" Namespace="Telerik.Web.UI" TagPrefix="telerik" %>
<asp:Content ID="Content1" ContentPlaceHolderID="head" runat="Server">
</asp:Content>
<asp:Content ID="Content2" ContentPlaceHolderID="ContentPlaceHolder1" runat="Server">

<div>
  <table cellspacing="0" cellpadding="0" width="99%" border="0" >
   <tr>
     <td visible="false" align="left" height="20" >
     </td>
   </tr>
    <tr>
      <td valign="top" align="right" width="50%" colspan="2">         
          <asp:Label ID="lblUser" Font-Size="Smaller" Font-Italic="true" runat="server" ></asp:Label></td>
      </tr>
    </table>
    
        <br/>
        <table id="Table1" cellspacing="0" cellpadding="0" width="98%" border="0" align="center">
            <tr>
                <td valign="bottom" align="center" colspan="1">
                    <asp:Label ID="lblTitle" Font-Bold="true" Font-Size="Larger" runat="server"></asp:Label>
                </td>
            </tr>
            <tr>
                <td valign="bottom" colspan="1">
                    <p>
                        <asp:Label ID="lblErrors" Visible="False" ForeColor="Red" Font-Bold="True" Font-Size="Smaller"
                            runat="server">Errors will appear here</asp:Label></p>
                </td>
            </tr>
            <tr>
                <td>
                    &nbsp;</td>
            </tr>
            <tr>
                <td align="center">
                    <asp:Panel ID="pnlProperties" runat="server" BorderStyle="Outset" Width="75%" HorizontalAlign="Center"
                        Visible="False">
                        <table class="rforwtext" cellspacing="2" cellpadding="1" width="100%" align="center"
                            border="0">
                            <tr>
                                <td>
                                    &nbsp;</td>
                                <td>
                                    <asp:Label ID="lblRecordID" runat="server" Visible="False"></asp:Label></td>
                            </tr>
                            <tr>
                                <td align="right" width="20%">
                                    Data Center</td>
                                <td>
                                    <asp:DropDownList ID="ddlDataCenter" runat="server" CssClass="ValroRixTextBox"
                                        AutoPostBack="True">
                                    </asp:DropDownList></td>
                                <td>
                                    <asp:RequiredFieldValidator ID="regDataCenter" runat="server" ErrorMessage="Please select a Data Center."
                                        ControlToValidate="ddlDataCenter"></asp:RequiredFieldValidator></td>
                            </tr>
                            <tr>
                                <td align="right">
                                    Named Search</td>
                                <td>
                                    <asp:DropDownList ID="ddlNamedSearch" runat="server" CssClass="ValroRixTextBox">
                                    </asp:DropDownList> &nbsp;&nbsp; <asp:Button ID="BtnEditNamed" runat="server" Text="Create/Edit a Named Search" CssClass="ValroRixEditButton"
                                                ToolTip="Create/Edit a Named Search" />  &nbsp;&nbsp;
                                 </td>
                                <td>
                                  
                                    <asp:RequiredFieldValidator ID="ReqNamedSeach" runat="server" ErrorMessage="Please select a Named Search."
                                        ControlToValidate="ddlNamedSearch"></asp:RequiredFieldValidator></td>
                            </tr>
                            <tr>
                                <td align="right">
                                    Description</td>
                                <td>
                                    <asp:TextBox ID="txtbDescription" runat="server" Width="100%" CssClass="ValroRixTextBox"
                                        MaxLength="254"></asp:TextBox></td>
                                <td width="30%">
                                    </td>
                            </tr>
                            <tr>
                                <td align="right">
                                    Assigned To</td>
                                <td>
                                    <asp:DropDownList ID="ddlAssignedTo" runat="server" CssClass="ValroRixTextBox"
                                        AutoPostBack="True">
                                    </asp:DropDownList></td>
                                <td>
                                    <asp:RequiredFieldValidator ID="ReqAssignedTo" runat="server" ErrorMessage="Please assign this Home Page item."
                                        ControlToValidate="ddlAssignedTo"></asp:RequiredFieldValidator></td>
                            </tr>
                            <tr>
                                <td align="right">
                                    Sequence</td>
                                <td>
                                    <asp:TextBox ID="txtbSequence" runat="server" CssClass="ValroRixTextBox" MaxLength="10"
                                        Width="40px"></asp:TextBox></td>
                                <td>
                                    <asp:RangeValidator ID="rngSequence" runat="server" ErrorMessage="Please specify a valid sequence number."
                                        ControlToValidate="txtbSequence" Type="Integer" MinimumValue="1" MaximumValue="2147483647"></asp:RangeValidator></td>
                            </tr>
                            <tr>
                                <td align="right">
                                    Show Count</td>
                                <td>
                                    <asp:CheckBox ID="chkbShowCount" runat="server" Checked="True"></asp:CheckBox></td>
                            </tr>
                            <tr>
                                <td align="right">
                                    Calculation Description</td>
                                <td>
                                    <asp:TextBox ID="txtbCalcDescription" runat="server" CssClass="ValroRixTextBox"
                                        MaxLength="50" Width="60%"></asp:TextBox></td>
                                <td>
                                   </td>
                            </tr>
                            <tr>
                                <td align="right">
                                    Calculation Type
                                </td>
                                <td>
                                    <asp:DropDownList ID="ddlCalcType" runat="server" CssClass="ValroRixTextBox">
                                        <asp:ListItem Selected="True" Value=" "></asp:ListItem>
                                        <asp:ListItem Value="Sum">Sum</asp:ListItem>
                                        <asp:ListItem Value="Average">Average</asp:ListItem>
                                        <asp:ListItem Value="Min">Min</asp:ListItem>
                                        <asp:ListItem Value="Max">Max</asp:ListItem>
                                        <asp:ListItem Value="First">First</asp:ListItem>
                                        <asp:ListItem Value="Last">Last</asp:ListItem>
                                    </asp:DropDownList>
                                </td>
                            </tr>
                            <tr>
                                <td align="right">
                                    Calculation Value
                                </td>
                                <td>
                                    <asp:DropDownList ID="ddlCalcValue" runat="server" CssClass="ValroRixTextBox">
                                    </asp:DropDownList>
                                </td>
                            </tr>
                            <tr>
                                <td>
                                </td>
                                <td colspan="2">
                                    <b>Note:</b> Items assigned to other users will not appear on your home page. 
                                    Assign items to
                                    <br />
                                    {All Users} to make them visible to everyone.</td>
                            </tr>
                            <tr>
                                <td>
                                </td>
                                <td align="center">
                                    <br />
                                    <asp:Button ID="btnSave" runat="server" CssClass="ValroRixText" Text="Save" Width="50px"
                                        ToolTip="Save & Return to Grid" />
                                    <asp:Button ID="btnCopy" runat="server" CssClass="ValroRixText" Text="Copy" Width="50px"
                                        ToolTip="Copy" Visible="False" />
                                    <asp:Button ID="btnCancel" runat="server" CssClass="ValroRixText" Text="Cancel" Width="50px"
                                        ToolTip="Cancel & Return to Grid" CausesValidation="False" />
                                </td>
                            </tr>
                            <tr>
                                <td>
                                    &nbsp;</td>
                            </tr>
                        </table>
                    </asp:Panel>
                </td>
            </tr>
            <tr>
                <td align="center" width="90%">
                    <asp:Panel ID="pnlGrid" runat="server" Width="100%">
                        <table>
                            <tr>
                                <td align="center">
                                    <asp:GridView ID="gridHomePage" runat="server" CellPadding="4" CssClass="Rforwdatagrid"
                                        Width="100%" AutoGenerateColumns="False" BorderColor="#384E73"
                                        BorderWidth="1px" BorderStyle="Solid">
                                        <FooterStyle CssClass="ValroRixDataGridFooter" BorderColor="#384E73" BorderWidth="1px"
                                            BorderStyle="Solid"></FooterStyle>
                                        <AlternatingRowStyle CssClass="ValroRixDataGridAlternateItem" BorderColor="#384E73"
                                            BorderWidth="1px" BorderStyle="Solid"></AlternatingRowStyle>
                                        <RowStyle CssClass="ValroRixDataGridItem" BorderColor="#384E73" BorderWidth="1px" BorderStyle="Solid">
                                        </RowStyle>
                                        <HeaderStyle CssClass="ValroRixDataGridHeader" ForeColor="#384E73" BorderColor="#384E73"
                                            BorderWidth="1px" BorderStyle="Solid" BackColor="#E4ECF6" />
                                        <Columns>
                                            <asp:TemplateField ShowHeader="false">
                                                <HeaderTemplate>
                                                    Open</HeaderTemplate>
                                                <ItemTemplate>
                                                    <asp:ImageButton ID="ibSelect" Height="20px" Width="20px"
                                                        ImageUrl="images\openFile.gif" runat="server" CommandName="SELECT" ToolTip="Open Records"
                                                        CommandArgument='<%# Convert.ToString(Container.DataItem("HomePageID"), System.Globalization.CultureInfo.CurrentCulture)%>'>
                                                    </asp:ImageButton>
                                                </ItemTemplate>
                                                <ItemStyle HorizontalAlign="Center" Wrap="false" Height="25px" Width="25px" />
                                            </asp:TemplateField>
                                            <asp:TemplateField>
                                                <HeaderTemplate>
                                                    Report</HeaderTemplate>
                                                <ItemTemplate>
                                                    <asp:ImageButton ID="ibReports" Height="20px" Width="20px"
                                                        ImageUrl="Images\reports.gif" runat="server" CommandName="REPORT" ToolTip="Run Reports"
                                                        CommandArgument='<%# Convert.ToString(Container.DataItem("HomePageID"), System.Globalization.CultureInfo.CurrentCulture)%>'>
                                                    </asp:ImageButton>
                                                </ItemTemplate>
                                                <ItemStyle HorizontalAlign="Center" Wrap="false" />
                                            </asp:TemplateField>
                                            <asp:BoundField HeaderText="Data Center" DataField="DCName"></asp:BoundField>
                                            <asp:BoundField HeaderText="Description" DataField="HPSearchDesc">
                                                <ItemStyle Width="300px" Wrap="false" HorizontalAlign="Left"></ItemStyle>
                                            </asp:BoundField>
                                            <asp:BoundField HeaderText="Record Count" DataField="RecordCount" HeaderStyle-Wrap="true">
                                                <HeaderStyle Wrap="True"></HeaderStyle>
                                                <ItemStyle HorizontalAlign="Right"></ItemStyle>
                                            </asp:BoundField>
                                            <asp:BoundField HeaderText="Calculation Description" DataField="HPCalcDesc" HeaderStyle-Wrap="true">
                                                <HeaderStyle Wrap="True"></HeaderStyle>
                                            </asp:BoundField>
                                            <asp:BoundField HeaderText="Calculation Value" DataField="CalcValue" HeaderStyle-Wrap="true"
                                                ItemStyle-HorizontalAlign="Right" HtmlEncode="false" DataFormatString="{0:c}">
                                                <HeaderStyle Wrap="True"></HeaderStyle>
                                                <ItemStyle HorizontalAlign="Right" Wrap="false"></ItemStyle>
                                            </asp:BoundField>
                                            <asp:BoundField DataField="HPAssignedTo"></asp:BoundField>
                                        </Columns>
                                    </asp:GridView>
                                </td>
                            </tr>
                            <tr>
                                <td align="center" valign="middle">
                                    <br />
                                    <asp:Button ID="btnRefresh" runat="server" Text="Refresh"
                                        Width="75px" CssClass="rforwtext"></asp:Button>
                                    &nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;
                                    <asp:Label ID="lblUsers" runat="server" CssClass="rforwtext"
                                        Text="Display Home Page for: "></asp:Label>
                                    <asp:DropDownList ID="ddlUsers" runat="server" CssClass="rforwtext"
                                        AutoPostBack="True" ToolTip="Switch Home Page">
                                    </asp:DropDownList>
                                </td>
                            </tr>
                        </table>
                    </asp:Panel>
                </td>
            </tr>
        </table>
    
</div>
</asp:Content>
