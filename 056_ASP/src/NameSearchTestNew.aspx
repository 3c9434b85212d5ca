<%@ Page Language="VB" AutoEventWireup="false" CodeFile="NameSearchTestNew.aspx.vb" Inherits="NameSearchTestNew" %>


<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">

<html xmlns="http://www.w3.org/1999/xhtml" >
<head id="Head1" runat="server">
    <title>Named Search Add Fields</title>
</head>
<body>
    <form id="form1" runat="server">
    
    <table cellspacing="0" cellpadding="0" width="100%" align="center" border="0">
   <tr>
    <td align="center">
     <b>Named Search Add Fields</b></td>
    </tr>
    <tr>
      <td align="center"><font size=1>&nbsp;</font></td>
    </tr>
    <tr>
     <td align="center">
     <asp:Label ID="lblError" runat="server" Visible="False" Font-Size="Smaller" ForeColor="Red" 
            Width="100%" Font-Bold="True">Errors will appear here</asp:Label></td>
    </tr>
    <tr>
      <td align="center" style="height: 15px">
        <span style="font-size: 9pt">Check each Field that you wish to add. </span>
      </td>
    </tr>
    <tr>
       <td align="center">
        <asp:Button ID="btnAdd" runat="server" CssClass="rforwtext"
                                          Text="Add &amp; Exit" 
            Width="81px"/> &nbsp;&nbsp;
        <asp:Button CssClass="rforwtext" Width="81px" ID="btnCancel" runat="server" 
              Text="Cancel"/>
        </td>
    </tr>
   <tr>
    <td align="center">
      <asp:Panel ID="Panel1" runat="server" Height="550px" 
            HorizontalAlign="Left" ScrollBars="Both" Width="600px" BorderStyle="Solid" 
            BorderWidth="2px">
        <asp:Table ID="tblCategories" runat="server"
        BorderColor="Black" BorderStyle="Solid" BorderWidth="1px" CellPadding="0" 
              CellSpacing="0">
              </asp:Table>
        <asp:TreeView ID="TreeView1" runat="server" ExpandDepth="0" 
                ShowCheckBoxes="Leaf" 
                ShowLines="True">
                <HoverNodeStyle BackColor="#CCCCCC" BorderColor="#888888" BorderStyle="Solid" 
                    BorderWidth="0px" />
                <SelectedNodeStyle BackColor="#CCCCCC" BorderColor="#888888" BorderStyle="Solid" 
                    BorderWidth="0px" />
                <RootNodeStyle Font-Bold="True" />
                <NodeStyle BorderColor="White" BorderStyle="Solid" BorderWidth="0px" 
                    Font-Names="Verdana" Font-Size="8pt" ForeColor="DarkBlue" 
                    HorizontalPadding="5px" VerticalPadding="0px" />
            </asp:TreeView>
      </asp:Panel>
  </td>
   </tr>   
    <tr>
      <td align="center"><font size=1>&nbsp;</font></td>
    </tr>
  </table>
    
    </form>
</body>
</html>
