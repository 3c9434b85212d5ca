<%@ Page Language="VB" AutoEventWireup="false" CodeFile="Donations_Completed.aspx.vb" Inherits="Donations_Donations_Completed" %>


<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml">
<head id="Head1" runat="server">
	<link href="../ValroRix.css" type="text/css" rel="stylesheet" />
	<title>Fabrikam Donations</title>
	<style type="text/css">
	  table td {border-width: 1px 1px 1px 1px;
	            border-color: Black Black Black Black;
	            border-style : none none none none;
 	            padding: 3px 5px 3px 5px;  /* Top Right Bottom Left  */
 	            color: Black;
							text-align: left; 
	            }
    .RevTdTopHdg    {border-style: solid solid solid solid;   /* Top Right Bottom Left  */
                     color: white; background-color: black; 
                    }  
    .RevTdTopLink   {color: yellow; padding-left:12px; text-align:right;}
	  .RevTdProdQty   {width: 50px;  border-style: none  solid solid solid;}  /* Top Right Bottom Left  */
	  .RevTdProdItem  {width: 400px; border-style: none  solid solid none; }
	  .RevTdProdPrice {width: 50px;  border-style: none  solid solid none; text-align: right;}
		.RevTdContLbl   {width: 150px; border-style : none  solid solid solid; vertical-align: top;}
		.RevTdContData  {width: 350px; border-style : none  solid solid none; }
    .RevDTOnlyRow   {vertical-align:top; }

		.tblPromoCode {border-style: solid solid solid solid;}
		.cellPromoCode {border-style: none solid solid solid;}
		.contactButton 		
		{
			margin-top: 5px; 
			margin-bottom: 5px;
		}
		.frmPTable  {
   		padding: 3px 7px 2px 7px;
   		border-style: none none none none;
		}
		.frmPItem { padding-left: 5px; padding-right: 5px;  text-align: left; width: 120px;}
		.frmPDescr { padding-left: 5px; padding-right: 5px; text-align: left; }
		.frmPCost { padding-left: 5px; padding-right: 5px;  text-align: right; }
		
		.reviewWelcome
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
		  background-color: blue;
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
		.confirmationNumber
		{
			font-style: italic;
		}
		</style>

	<link id="FinalStyle" runat="server" href="StyleSheets/DonationMod2.css" rel="stylesheet" type="text/css" />
	</head>
<body>
	<form id="form1" runat="server">
		<div>
			<table width="100%" cellspacing="0" cellpadding="0" border="0">
				<tr align="center">
					<td class="imageLoginHeader">
						<center>
						<asp:Image ID="imgEvent" runat="server" Height="70px" ImageUrl="~/Donations/Images/Logo.Jpg" 
              Width="345px" Style="text-align: center" />
						</center>
					</td>
				</tr>
				<tr>
					<td class="seperatorBar">
					</td>
				</tr>
				<tr>
					<td class="reviewWelcome">
						<asp:Label ID="lblWelcome" runat="server" Text="Your donation has been processed"></asp:Label>
						</td>
				</tr>
			</table>
			<br />
			<table width="100%" class="tblFooter">
				<tr>
					<td width="15%">&nbsp;</td>
				  <td align="center" id="Td2">
						<center>
						<asp:Label ID="lblConfirmationNumber" runat="server" Height="26px" Text="Confirmation number: xxxxxxx"
							Width="402px" CssClass="confirmationNumber"></asp:Label>          
						</center>
					</td>
					<td width="15%" align="right">&nbsp</td>
        </tr>
				<tr>
					<td width="15%">&nbsp;</td>
				  <td align="center" id="Td1">
						<center>
						<asp:Button ID="CmdGo" runat="server" Height="26px" Text="Return to Fabrikam home page -- (automatic redirection in 15 seconds...)"
							Width="471px" CssClass="contactButton"></asp:Button>          
						</center>
					</td>
					<td width="15%" align="right">&nbsp
							&nbsp;&nbsp;&nbsp;&nbsp;
					</td>
        </tr>
      </table> 		

			
			<br />			
			<center>
			<asp:Label ID="lblErrMsg" runat="server" Text="Some Error Message" Visible="False"></asp:Label>
			</center>
			<br />			

      <!---Footer Class makes a black stripe at bottom of page --->
      <div id="footertextEntry" class="footertextEntry">
        <p class="p-footer">
          	Fabrikam Fellowship | 100 Example Road, Sampletown, ST 00000 | 555.010.0199 | info@fabrikam.example | Copyright 2015 All Rights Reserved
        </p>
     	</div>

		</div>
	</form>
</body>
</html>
