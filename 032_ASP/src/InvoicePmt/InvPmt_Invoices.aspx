<%@ Page Language="VB" AutoEventWireup="false" CodeFile="InvPmt_Invoices.aspx.vb" Inherits="InvPmt_Invoices" %>


<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml">
<head id="Head1" runat = "server">
	<link href="../ValroRix.css" type="text/css" rel="stylesheet" />
	<title></title>
	<style type="text/css">
		.frmPCell  {border:1px solid #3E3E3E; padding: 3px 7px 2px 7px;}
    .frmPCost  {border:1px solid #3E3E3E; padding: 3px 7px 2px 7px;}
    .frmPH     {border:1px solid #3E3E3E; padding: 3px 7px 2px 7px;}
    .frmPHCost {border:1px solid #3E3E3E; padding: 3px 7px 2px 7px;}
    
		.contactButton 		
		{
			margin-top: 5px; 
			margin-bottom: 5px;
		}
		.frmPTable  {
 		border-collapse:collapse;
	 	border:1px solid #3E3E3E;
		width: 90%;
		padding: 3px 7px 2px 7px;
		}
		.frmPItem { padding-left: 5px; padding-right: 5px;  text-align: left; width: 120px;}
		.frmPDescr { padding-left: 5px; padding-right: 5px; text-align: left; }
		.frmPCost { padding-left: 5px; padding-right: 5px;  text-align: right; }
		.productsWelcome
		{
			height: 50px;
			text-align: center;
			font-weight: bold;
			font-size: 20pt;
			color: #8CA9CF;
			border-left-style: solid;
			border-left-width: thin;
			border-left-color: #003366;
			border-right-style: solid;
			border-right-width: thin;
			border-right-color: #003366;
		  color : yellow;                  /* color is the font color */
		  background-color: black ;
		}
		.imageHeader
		{
			height: 60px;
		}
		.seperatorBar
		{
			height: 40px;
			background-color: #003366;
		}

		.loginHeader
		{
			text-align: center;
			font-weight: bold;
			font-size: 16pt;
			color: #8CA9CF;
		}
		.tdLogin
		{
			width: 50%;
			height: 211px;
			border-left-style: solid;
			border-left-width: thin;
			border-left-color: #003366;
		}
		.loginElements
		{
			margin-left: 10px;
		}
		.submitButton
		{
			border-color: #8CA9CF;
			border-style: ridge;
			color: #003366;
		}
		.tdAside
		{
			width: 675px;
			height: 211px;
			border-right-style: solid;
			border-right-width: thin;
			border-right-color: #003366;
		}
		.divAside
		{
			text-align: center;
			height: 280px;
		}
		.tdSpacer
		{
			width: 30%;
		}
		.tdFooter
		{
			height: 82px;
			border-left-style: solid;
			border-left-width: thin;
			border-left-color: #003366;
			border-right-style: solid;
			border-right-width: thin;
			border-right-color: #003366;
			border-bottom-style: solid;
			border-bottom-width: thin;
			border-bottom-color: #003366;
		}
		.divFooter
		{
			height: 68px;
			text-align: center;
			font-style: italic;
			font-size: 10pt;
		}
		.link
		{
			font-style: normal;
			font-size: 12pt;
		}
		</style>

  <link id="FinalStyle" href="" type="text/css" rel="stylesheet" runat="server" /></head>
<body>
	<form id="form1" runat="server">
		<div>
			<table width="100%" cellspacing="0" cellpadding="0" border="0">
				<tr align="center">
					<td class="imageLoginHeader">
						&nbsp;<asp:Image ID = "imgEvent" Width="345px" Height="70px" runat = "server" ImageURL = "~/Events/Images/Login.GIF" />
					</td>
				</tr>
				<tr>
					<td class="productsWelcome" bgcolor="White">
						<asp:Label ID="lblWelcome" runat = "server" Text ="Invoice Selection -- So Far:  $0.00"></asp:Label>
						</td>
				</tr>
			</table>
      
			<br />
			<center><asp:Table ID = "tblInvoiceList" CssClass = "frmPTable" Border = "1" runat = "server">
			
			<asp:TableHeaderRow  CssClass = "frmPHeader">
					<asp:TableHeaderCell CssClass = "frmPH">Select</asp:TableHeaderCell> 
					<asp:TableHeaderCell CssClass = "frmPH">Invoice No</asp:TableHeaderCell>
					<asp:TableHeaderCell CssClass = "frmPH">Date</asp:TableHeaderCell>
					<asp:TableHeaderCell CssClass = "frmPHCost">Balance Due</asp:TableHeaderCell>
					<asp:TableHeaderCell CssClass = "frmPHCost">First Line Item</asp:TableHeaderCell>
			</asp:TableHeaderRow>

      <asp:TableRow ID = "txtTest" Visible = "true" runat = "server">
          <asp:TableCell cssclass = "frmPCell">
              <asp:CheckBox ID = "CBInv0" Text = " " runat = "server" />
          </asp:TableCell>    
          <asp:TableCell cssclass = "frmPCell">Inv1No</asp:TableCell>
          <asp:TableCell cssclass = "frmPCell">01/01/1982</asp:TableCell>
          <asp:TableCell cssclass = "frmPCost">19.95</asp:TableCell>
					<asp:TableCell cssclass = "frmPCost">Meatball Soup</asp:TableCell>
       </asp:TableRow>

			</asp:Table></center>

				<center><br /><br />
  			<asp:Button ID = "CmdGo" Height ="26px" Width = "258px" CssClass = "contactButton" runat = "server" Text ="Process Payment for Selected Invoices" /> 
				&nbsp;&nbsp;&nbsp;&nbsp;
				<asp:CheckBox ID = "cbEMail" runat="server" Text = "Email a receipt to xxxxx" Checked="true" />
				
				<br />
				</center>

				<br />
        <!--- Footer table with Back button and vendor link --->
				<table width="100%" class="tblFooter">
				<tr>
					<td width="240px"> 
  						<asp:Button Height="26px" Width="120px" CssClass="backButton" ID="cmdBack" runat="server"
									Text="Exit"></asp:Button>
					</td>
				  <td align="center" id="txtFooter">
				  	<a href="http://www.vendor.example" class="link">www.vendor.example</a><br />
						&copy;2002-<script type="text/javascript">document.write(new Date().getFullYear());</script> Example Vendor Co.
          </td>
					<td width="240px" align="right">&nbsp
							<asp:Button Height="26px" Width="120px" CssClass="testButton" ID="cmdTest" runat="server"
												Text="Test"></asp:Button> 
							&nbsp;&nbsp;&nbsp;&nbsp;
					</td>
        </tr>
        </table> 		
			</div>
	</form>
</body>
</html>
