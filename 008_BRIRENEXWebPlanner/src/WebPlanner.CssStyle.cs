#pragma warning disable 1591
using System;
using System.Text;
using System.ComponentModel.Design;
using System.Drawing;
using System.Drawing.Design;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Security.Cryptography;
using System.Security.Principal;
using System.Security.Permissions;
using System.Security.Policy;

#region COM interfaces

#if (!GECKO)
#endif

#endregion

namespace BRIRENEX.WebPlanner
{
#region unencrypted
	//-----------------------------------

	// Web Planner user control

	//-----------------------------------

    public partial class WebPlanner: DataBoundControl, IPostBackEventHandler, IPostBackDataHandler, IPlanner
	{
		private void RenderCSSStyle(StringBuilder htmlText, string mode)
		{
			string align = string.Empty;

			htmlText.AppendFormat("\n<STYLE>\n");
#region header
			if (Completion.Font.Name.Length==0) Completion.Font.Name = "Verdana";
			if (Completion.Font.Size.IsEmpty) Completion.Font.Size = new FontUnit(8);


			if (Header.Font.Name.Length==0) Header.Font.Name = "Verdana";
			if (Header.Font.Size.IsEmpty) Header.Font.Size = new FontUnit(8);
            
			htmlText.AppendFormat("\n#{0}Caption   \n{{\n        color: {1};\n        font-size: {2};\n        font-family: {3};\n",StyleUniqueID,_header.ForeColorHex, _header.Font.Size, _header.Font.Name);
			if (Header.Font.Bold) htmlText.Append("        font-weight: bold;\n");
			if (Header.Font.Italic) htmlText.Append("        font-style: italic;\n");
			if (_headerClick!=null || this.ClientEvents.HeaderClick.Length>0) htmlText.Append("        text-decoration: underline;\ncursor: pointer;\n");
            align = HtmlUtil.HtmlAlign(_header.Alignment);
            if (align.Length>0) htmlText.AppendFormat("       {0};\n",align);
			htmlText.AppendFormat("        border-color:{0};\n", _header.LineColorHex);
			htmlText.AppendFormat("        {0}:{1}px;\n        {2};\n}}\n",(mode.Equals("vertical")) ? "height" : "width", _header.Height, HtmlUtil.ColorToStyle(_header.BackColor, _header.BackColorTo, _header.GradientDirection, _browser));

			htmlText.AppendFormat("#{0}CaptionTL   \n{{\n        color: {1};\n        font-size: {2};\n        font-family: {3};\n",StyleUniqueID,_header.ForeColorHex, _header.Font.Size, _header.Font.Name);
			if (Header.Font.Bold) htmlText.Append("        font-weight: bold;\n");
			if (Header.Font.Italic) htmlText.Append("        font-style: italic;\n");
			align = HtmlUtil.HtmlAlign(_header.Alignment);
			if (align.Length>0) htmlText.AppendFormat("       {0};\n",align);
			htmlText.AppendFormat("        border-color:{0};\n", _header.LineColorHex);
			htmlText.AppendFormat("        {0}:{1}px;\n        {2};\n}}",(mode.Equals("vertical")) ? "height" : "width", _header.Height, HtmlUtil.ColorToStyle(_header.BackColor, _header.BackColorTo, _header.GradientDirection, _browser));
#endregion
			
#region sidebar
			if (_sideBar.Font.Name.Length==0) _sideBar.Font.Name = "Verdana";
			if (_sideBar.Font.Size.IsEmpty) _sideBar.Font.Size = new FontUnit(8);
			htmlText.AppendFormat(".{0}SB   \n{{\n        color: {1};\n       {2};\n        font-size: {3};\n        font-family: {4};\n",StyleUniqueID,_sideBar.ForeColorHex, HtmlUtil.ColorToStyle(_sideBar.BackColor, _sideBar.BackColorTo, _sideBar.GradientDirection,_browser), _sideBar.Font.Size, _sideBar.Font.Name);
			if (_sideBarClick!=null || this.ClientEvents.SideBarClick.Length>0) htmlText.Append("        text-decoration: underline;\ncursor: pointer;\n");
			if (_sideBar.Font.Bold) htmlText.Append("        font-weight: bold;\n");
			if (_sideBar.Font.Italic) htmlText.Append("        font-style: italic;\n");
            align = HtmlUtil.HtmlAlign(_sideBar.Alignment);
        	if (align.Length>0) htmlText.AppendFormat("       {0};\n",align);

			if (_sideBar.OccupiedFont.Name.Length==0) _sideBar.OccupiedFont.Name = "Verdana";
			if (_sideBar.OccupiedFont.Size.IsEmpty) _sideBar.OccupiedFont.Size = new FontUnit(8);
			if (_browser == BrowserType.IE)
                htmlText.Append("}\n#cD { overflow:hidden;width:"+OverlapSpacerWidth+"px}\n#cS { cursor:pointer;cursor:default}\n");
			else					
				htmlText.Append("}\n#cD { overflow:hidden;width:"+(OverlapSpacerWidth-1)+"px}\n#cS { cursor:pointer;cursor:default}\n");
			if (_browser == BrowserType.IE)
				htmlText.Append("#cDH { overflow:hidden;height:"+OverlapSpacerWidth+"px}\n#hO { overflow:hidden;width:"+(Display.RowHeight-1).ToString()+"px}\n");
			else
				htmlText.Append("#cDH { overflow:hidden;height:"+(OverlapSpacerWidth+1)+"px;width:"+(Display.RowHeight-3).ToString()+"px;}\n#hO { overflow:hidden;width:"+(Display.RowHeight-3).ToString()+"px;}\n");
			htmlText.Append("#tableItem {border:0px solid black;width:100%;border-collapse:collapse; cellspacing:0; cellpadding:0}\n");
			htmlText.AppendFormat(".{0}SO   \n{{\n        color: {1};\n       {2};\n        font-size: {3};\n        font-family: {4};\n",StyleUniqueID, HtmlUtil.RGBtoHex(_sideBar.OccupiedFontColor), HtmlUtil.ColorToStyle(_sideBar.OccupiedColor, _sideBar.OccupiedColorTo, _sideBar.GradientDirection, _browser), _sideBar.OccupiedFont.Size, _sideBar.OccupiedFont.Name);
			if (_sideBarClick!=null || this.ClientEvents.SideBarClick.Length>0) htmlText.Append("        text-decoration: underline;\ncursor: pointer;\n");
			if (_sideBar.OccupiedFont.Bold) htmlText.Append("        font-weight: bold;\n");
			if (_sideBar.OccupiedFont.Italic) htmlText.Append("        font-style: italic;\n");
            align = HtmlUtil.HtmlAlign(_sideBar.Alignment);
            if (align.Length>0) htmlText.AppendFormat("    {0};\n",align);
            
			htmlText.AppendFormat("}}\n#{0}SideBarTDO   \n{{\n        color: {1};\n         font-size: {2};\n        font-family: {3};\n",StyleUniqueID, HtmlUtil.RGBtoHex(_sideBar.OccupiedFontColor), _sideBar.OccupiedFont.Size, _sideBar.OccupiedFont.Name);
			if (_sideBar.OccupiedFont.Bold) htmlText.Append("        font-weight: bold;\n");
			if (_sideBar.OccupiedFont.Italic) htmlText.Append("        font-style: italic;\n");
            align = HtmlUtil.HtmlAlign(_sideBar.Alignment);
            if (align.Length>0) htmlText.AppendFormat("    {0};\n",align);

			htmlText.AppendFormat("}}\n#{0}SideBarTD   \n{{\n        color: {1};\n         font-size: {2};\n        font-family: {3};\n",StyleUniqueID, _sideBar.ForeColorHex, _sideBar.Font.Size, _sideBar.Font.Name);
			if (_sideBar.Font.Bold) htmlText.Append("        font-weight: bold;\n");
			if (_sideBar.Font.Italic) htmlText.Append("        font-style: italic;\n");
            align = HtmlUtil.HtmlAlign(_sideBar.Alignment);
            if (align.Length>0) htmlText.AppendFormat("    {0};\n",align);
			if (this.Page!=null)
				Page.ClientScript.GetPostBackEventReference(this,string.Empty);
			
			htmlText.Append("}\n</STYLE>\n");
#endregion
        }
	}
	//-----------------------------------
#endregion
}
#pragma warning restore 1591
