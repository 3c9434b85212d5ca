<%@ Page Language="VB" AutoEventWireup="false" CodeFile="Events_Products.aspx.vb" Inherits="Events_Events_Products"  
      EnableSessionState="True"%>


<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml">
<head id="Head1" runat="server">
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
		.style1
		{
			height: 82px;
			width: 632px;
		}
		.style2
		{
			padding-left: 5px;
			padding-right: 5px;
			text-align: left;
			width: 60px;
		}
		</style>

  <link id="FinalStyle" runat="server" href="" type="text/css" rel="stylesheet" />
  </head>
<body>
	<form id="form1" runat="server">
		<div>
			<table width="100%" cellspacing="0" cellpadding="0" border="0">
				<tr align="center">
					<td class="imageLoginHeader">
						&nbsp;<asp:Image ID="imgEvent" 
              runat="server" 
              Height="70px" 
              Width="345px" 
              ImageUrl="~/Events/Images/Login.GIF" />
					</td>
				</tr>
				<tr>
					<td class="seperatorBar">
					</td>
				</tr>
				<tr>
					<td class="productsWelcome" bgcolor="White">
						<asp:label ID="lblWelcome" runat="server" Text="Event Prod Sel"></asp:label>
					</td>
				</tr>
			</table>
      
			<br />
			<br />
			<center><asp:Table ID="tblProductsList" 
        runat="server" 
        border="1" 
        CssClass="frmPTable">
        <asp:TableHeaderRow CssClass="frmPHeader">
        <asp:TableHeaderCell CssClass="frmPH">Select</asp:TableHeaderCell>
        <asp:TableHeaderCell CssClass="frmPH">Item</asp:TableHeaderCell>
        <asp:TableHeaderCell CssClass="frmPH">Description</asp:TableHeaderCell>
        <asp:TableHeaderCell CssClass="frmPHCost">Cost</asp:TableHeaderCell>
        </asp:TableHeaderRow>
        <asp:TableRow ID="txtTest" runat="server" Visible="True">
          <asp:TableCell CssClass="frmPCell"><asp:CheckBox ID="CBProd1" runat="server" text=" " /></asp:TableCell>
            <asp:TableCell CssClass="frmPCell">Prod1</asp:TableCell>
            <asp:TableCell CssClass="frmPCell">Description of test product wow this is a long description.  What will happen? Description of test product wow this is a long description.  What will happen?Description of test product wow this is a long description.  What will happen?Description of test product wow this is a long description.  What will happen? </asp:TableCell>
            <asp:TableCell CssClass="frmPCost">$19.95</asp:TableCell>
            <asp:TableCell Visible="False" CssClass="frmPDscr">description</asp:TableCell>
        </asp:TableRow>
    </asp:Table></center>


				<center><br /><br />
  			<asp:button ID="CmdGo" 
            runat="server" 
            Height="26px" 
            Width="201px" 
            Text="Add to Cart & Continue" 
            CssClass="contactButton" /> <br />
				<br />
				<asp:Label ID="lblMsg" runat="server" Text="Some Error Message" Visible="False"></asp:Label>
				</center>

				<br />
        <!--- Footer table with Back button and vendor link --->
				<table width="100%" class="tblFooter">
				<tr>
					<td width="240px"> 
  						<asp:button ID="cmdBack" runat="server" 
                Height="26px" Width="120px" Text="Back" CssClass="backButton" /> 
					</td>
				  <td align="center" id="txtFooter">
				  	<a href="http://www.sample-vendor.example" class="link">www.sample-vendor.example</a><br />
						&copy;2002-<script type="text/javascript">document.write(new Date().getFullYear());</script> Sample Vendor, Inc.
          </td>
					<td width="240px" align="right">&nbsp
							<asp:button ID="cmdTest" runat="server" Height="26px" Width="120px" 
                    Text="Test" CssClass="testButton" /> 
							&nbsp;&nbsp;&nbsp;&nbsp;
					</td>
        </tr>
        </table> 		
			</div>
	</form>
</body>
</html>
