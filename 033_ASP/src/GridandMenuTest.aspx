<%@ Page Title="" Language="VB" MasterPageFile="~/Results.master" AutoEventWireup="false" CodeFile="GridandMenuTest.aspx.vb" Inherits="GridandMenuTest" %>

<asp:Content ID="Content1" ContentPlaceHolderID="head" runat="server">
</asp:Content>
<asp:Content ID="Content2" ContentPlaceHolderID="ContentPlaceHolder1" runat="server">

    <div>
        <asp:Label ID="Label1" runat="server" Text="Label"></asp:Label>
        
   <br />
   <br />
     <asp:GridView ID="gvRenvarelMain" runat="server" AllowPaging="True" 
            AllowSorting="True" AutoGenerateColumns="False" CssClass="ValroRixDataGrid" 
            DataKeyNames="ActivityID" DataSourceID="SqlRENVAREL_Main" >
            <Columns>
                <asp:CommandField ShowSelectButton="True" SelectText="" ButtonType="Image" 
                    SelectImageUrl="~/IMAGES/list.gif">
                    <ItemStyle Width="30px" />
                </asp:CommandField>
                <asp:TemplateField HeaderText="Completed" ShowHeader="True" SortExpression="Completed">
                    <ItemStyle Width="20px" />
                    <ItemTemplate>
               <asp:CheckBox ID="ChkCompleted"  runat="server" 
                       Checked=<%# Iif(Eval("Completed").ToString()="Y",True,False)%>   Enabled="false"/>                                                            
             </ItemTemplate>
                </asp:TemplateField>
                <asp:BoundField DataField="AssignedTo" HeaderText="Assigned To" 
                    SortExpression="AssignedTo">
                    <ItemStyle Width="80px" Wrap="False" />
                </asp:BoundField>
                <asp:TemplateField HeaderText="ID" SortExpression="ActivityID">
                     <ItemTemplate>
              <asp:HyperLink  ID="HyperLink1" runat="server" Text=<%# Convert.ToString(Eval("ActivityID"),System.Globalization.CultureInfo.CurrentCulture) %> ></asp:HyperLink>
            </ItemTemplate>
                    <ItemStyle HorizontalAlign="Left" />
                </asp:TemplateField>
                <asp:BoundField DataField="ActivityType" HeaderText="Activity Type" 
                    SortExpression="ActivityType">
                    <ItemStyle Width="100px" Wrap="False" />
                </asp:BoundField>
                <asp:BoundField DataField="Priority" HeaderText="Priority" 
                    SortExpression="Priority">
                    <ItemStyle Width="40px" Wrap="False" />
                </asp:BoundField>
                <asp:BoundField DataField="StartDateTime" DataFormatString="{0:g}" 
                    HeaderText="Start Date Time" HtmlEncode="False" SortExpression="StartDateTime">
                    <ItemStyle Width="100px" Wrap="False" />
                </asp:BoundField>
                <asp:BoundField DataField="StartDate" DataFormatString="{0:d}" 
                    HeaderText="Start Date" HtmlEncode="False" SortExpression="StartDate" 
                    Visible="False">
                    <ItemStyle Width="200px" Wrap="False" />
                </asp:BoundField>
                <asp:BoundField DataField="StartTime" HeaderText="Time" 
                    SortExpression="StartTime" Visible="False">
                    <ItemStyle Width="200px" Wrap="False" />
                </asp:BoundField>
                <asp:BoundField DataField="TotalHours" DataFormatString="{0:F2}" 
                    HeaderText="Hours" HtmlEncode="False" SortExpression="TotalHours">
                    <ItemStyle Width="45px" Wrap="False" HorizontalAlign="Right" />
                </asp:BoundField>
                <asp:BoundField DataField="Description" HeaderText="Description" 
                    SortExpression="Description">
                    <ItemStyle Width="250px" Wrap="False" />
                </asp:BoundField>
                <asp:BoundField DataField="ContactID" HeaderText="Contact ID" 
                    SortExpression="ContactID" Visible="False">
                    <ItemStyle Width="200px" Wrap="False" HorizontalAlign="Right" />
                </asp:BoundField>
                <asp:BoundField DataField="DisplayName" HeaderText="Contact Display Name" 
                    SortExpression="DisplayName">
                    <ItemStyle Width="200px" Wrap="False" />
                </asp:BoundField>
                <asp:BoundField DataField="AssociateID" HeaderText="Associate ID" 
                    SortExpression="AssociateID" Visible="False">
                    <ItemStyle Width="200px" Wrap="False" HorizontalAlign="Right" />
                </asp:BoundField>
                <asp:BoundField DataField="DisplayName1" HeaderText="Associate Display Name" 
                    SortExpression="DisplayName1" Visible="False">
                    <ItemStyle Width="200px" Wrap="False" />
                </asp:BoundField>
                <asp:BoundField DataField="ProjectCode" HeaderText="Proj./Opp. Code" 
                    SortExpression="ProjectCode">
                    <ItemStyle Width="120px" Wrap="False" />
                </asp:BoundField>
                <asp:BoundField DataField="BillableActivity" HeaderText="Billable" 
                    SortExpression="BillableActivity" Visible="False">
                    <ItemStyle Width="200px" Wrap="False" />
                </asp:BoundField>
                <asp:BoundField DataField="BillQuantity" HeaderText="Bill Hours" HtmlEncode="False" 
                    SortExpression="BillQuantity" Visible="False" DataFormatString="{0:F2}">
                    <ItemStyle Width="200px" Wrap="False" HorizontalAlign="Right" />
                </asp:BoundField>
                <asp:BoundField DataField="UpdatedOn" DataFormatString="{0:g}" 
                    HeaderText="Updated On" HtmlEncode="False" SortExpression="UpdatedOn">
                    <ItemStyle Width="90px" Wrap="False" />
                </asp:BoundField>
                <asp:BoundField DataField="Updatedby" HeaderText="Updated By" 
                    SortExpression="Updatedby" Visible="False">
                    <ItemStyle Width="200px" Wrap="False" />
                </asp:BoundField>
            </Columns>
              <FooterStyle CssClass="ValroRixDataGridFooter" />
            <HeaderStyle CssClass="ValroRixDataGridHeader" 
                ForeColor="#CCCC33" HorizontalAlign="Center" />                   
            <RowStyle CssClass="ValroRixDataGridItem" />
            <EditRowStyle BackColor="#999999" />
                 <PagerStyle CssClass="ValroRixDataGridFooter" Font-Underline="false" /> 
            <SelectedRowStyle BackColor="#E2DED6" Font-Bold="True" ForeColor="#333333" />
            <AlternatingRowStyle CssClass="ValroRixDataGridAlternateItem" />
        </asp:GridView>
        <asp:SqlDataSource ID="SqlRENVAREL_Main" runat="server"></asp:SqlDataSource>

    </div>
</asp:Content>
