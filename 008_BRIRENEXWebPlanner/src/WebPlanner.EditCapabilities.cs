using System;
using System.ComponentModel;
using System.Text;
using System.Web;

namespace BRIRENEX.WebPlanner
{
	/// <summary>
	/// The edit capabilities that the page switches on by handling them, and the parts of the
	/// markup that go with them.
	/// </summary>
	public partial class WebPlanner
	{
		/// <summary>Handled when events may be edited in the popup window (EditType Popup).</summary>
		[Category("Action")]
		public event PlannerEventClickHandler OnPopupEdit;

		/// <summary>Handled when events may be edited in place (EditType InPlace).</summary>
		[Category("Action")]
		public event PlannerEventClickHandler OnInplaceEdit;

		/// <summary>Handled when events may be edited in the DetailEdit window.</summary>
		[Category("Action")]
		public event PlannerEventClickHandler OnDetailEdit;

		/// <summary>Handled when events may be edited in the embedded DetailEdit.</summary>
		[Category("Action")]
		public event PlannerEventClickHandler OnDetailEmbedEdit;

		/// <summary>Handled when an event dropped with the Ctrl key held is copied rather than moved.</summary>
		[Category("Action")]
		public event PlannerEventClickHandler OnDropCopy;

		/// <summary>Handled when the user may act as administrator (User.Admin) on the client.</summary>
		[Category("Action")]
		public event EventHandler OnAdminChange;

		/// <summary>
		/// The data the popup window edits for one event: a hidden block after the grid holding
		/// the subject and notes, read by the client's ShowPopup.
		/// </summary>
		private void RenderPopup(PlannerEvent plannerEvent, int eventIndex)
		{
			_hiddenHints.Append("<div id=\"" + ElementID + "POP" + eventIndex + "\" style=\"display:none\">"
				+ "<span>" + HttpUtility.HtmlEncode(plannerEvent.Subject) + "</span>"
				+ "<span>" + HttpUtility.HtmlEncode(plannerEvent.Notes) + "</span></div>");
		}

		/// <summary>
		/// In the designer's preview the grid's script handlers do nothing, so the markup can be
		/// shown without the client script.
		/// </summary>
		private void RenderNeuteredJavaScript(StringBuilder s)
		{
			s.Append("<script type=\"text/javascript\">\n");
			foreach (string f in new string[] {"mmD", "mmO", "pP", "mU", "tableMU", "tableMM", "tableMO", "tableMD", "tableKey",
				"startResize", "PlannerDblClick", "mPlannerDblClick", "UpdEdit", "CancelEdit", "PositionCompletion",
				"WebPlannerStartDrag", "wpecClick", "wpokClick", "WriteHiddenEvents", "PE", "CreatePopupWindow"})
				s.Append("function " + f + "(){return false;}\n");
			s.Append("</script>\n");
		}
	}
}
