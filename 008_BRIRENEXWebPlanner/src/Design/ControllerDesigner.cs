using System.ComponentModel;
using System.Text;
using System.Web.UI.Design;

namespace BRIRENEX.WebPlanner.Design
{
	/// <summary>
	/// ControllerDesigner provides support for changing the default
	/// design behavior of the Controller component.
	/// </summary>
	public class ControllerDesigner : ControlDesigner
	{
		/// <summary>
		/// The controller is non-visual, so the design surface shows this info box in its place.
		/// System color names keep the box in line with the IDE theme.
		/// </summary>
		public override string GetDesignTimeHtml ()
		{ 

			StringBuilder str = new StringBuilder();

			str.Append ("<table cellpadding=4 cellspacing=0 style=" + 
				"\"font:messagebox;color:buttontext;background-color:"+
				"info;border: solid 1px;border-top-color:"+
				"buttonhighlight;border-left-color:"+
				"buttonhighlight;border-bottom-color:"+
				"buttonshadow;border-right-color:buttonshadow\">");

			str.Append ("<tr>");
			str.Append("<td>");
			str.AppendFormat("<span style=\"font-weight:bold\">{0}</span> - {1}", Component.GetType().Name, Component.Site.Name);
			str.Append ("</td>");
			str.Append ("</tr>");

			// Inform them what mode they selected
			str.Append("<tr>");
			// The cast requires this designer to be attached to a Controller. Any other component
			// throws InvalidCastException.
			str.AppendFormat ("<td>Use this non-visual control to <br/>configure the WebPlanner for "
				+ "<b>{0}</b> mode.",((Controller)Component).PlannerTypeName);

			str.Append ("</td>");
			str.Append ("</tr>");

			str.Append ("</table>");

			return  str.ToString();

		}
	} // End of Final Class  ControllerDesigner
} // End of namespace
