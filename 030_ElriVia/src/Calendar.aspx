<%@ Page Language="vb" AutoEventWireup="false" Inherits="ElriVia.Calendar" %>
<%@ Register TagPrefix="wp" Namespace="BRIRENEX.WebPlanner" Assembly="BRIRENEX.WebPlanner" %>
<%@ Register TagPrefix="tb" Namespace="Solberix.Components.Web.pinToolbar" Assembly="SolberixComponentsWebpinToolbar" %>
<html>
<head><title>Calendar</title></head>
<body>
<form id="Form1" method="post" runat="server">
<asp:Literal id="ltlHeader" runat="server" />
<asp:Literal id="MainMenu" runat="server" />
<tb:pinToolbar id="ToolbarTop" runat="server"><Items><tb:Toolbar Action="onToolbarButtonClick"><Items><tb:Button Id="tboClose" Tag="CLOSE" Text="Close" /></Items></tb:Toolbar></Items></tb:pinToolbar>
<asp:Label id="lblErrors" runat="server" ForeColor="Red" />
<table width="100%">
<tr>
<td valign="top">
<asp:Label id="lblDayofWeek" runat="server" Font-Bold="True" />
<asp:DropDownList id="ddlUsers" runat="server" AutoPostBack="True" />
<asp:Button id="Prev" runat="server" Text="&lt;" />
<asp:Button id="Today" runat="server" Text="Today" />
<asp:Button id="NextDay" runat="server" Text="&gt;" />
<asp:Button id="NextWeek" runat="server" Text="&gt;&gt;" Visible="False" />
<wp:DayController id="ResultsDayController" runat="server" />
<wp:WebPlanner id="ResultsWebPlanner" runat="server" EditType="Custom" SelectionMode="SingleSelect" KeyField="ActivityID" StartTimeField="StartTime" EndTimeField="EndTime" Controller='<%# ResultsDayController %>' />
</td>
<td valign="top">
<asp:Calendar id="calResultsDates" runat="server" OnDayRender="RenderCalendarDays" />
<asp:Label id="lblTasks" runat="server" Text="Tasks" />
<asp:ListBox id="lbTasks" runat="server" AutoPostBack="True" Rows="10" />
<asp:Button id="btnReturn" runat="server" Text="Return" Visible="False" />
</td>
</tr>
</table>
</form>
</body>
</html>
