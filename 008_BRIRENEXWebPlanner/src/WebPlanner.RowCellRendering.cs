/*
 * Appends the HTML for one planner table cell to a shared StringBuilder, either as an empty
 * background cell or as the cell of an event that starts at the current time cell. Pixel sizes
 * come from the control's Height, the side bar's used width, the number of positions and the count
 * of overlapping items (maxPos), while rowHeight gives the width of one time cell. For event
 * cells, the current User's admin rights and the position's style decide whether resize handles
 * are emitted. RenderItem supplies the item content, and RenderPopup is added in popup edit mode.
 */
namespace BRIRENEX.WebPlanner
{
using System;
using System.Drawing;
using System.Text;
using System.Web.UI;
using System.Web.UI.WebControls;

public partial class WebPlanner : System.Web.UI.WebControls.DataBoundControl, IPostBackDataHandler, IPostBackEventHandler, IPlanner
{
#region Render code
	/// <summary>
	/// colIndex is one higher than the position index it is checked against, so every lookup uses
	/// colIndex - 1. A positive subColSpan selects the background branch; otherwise output is
	/// produced only for a non-null plannerEvent.
	/// </summary>
	void RenderCellToRow(StringBuilder htmlText,  PlannerEvent plannerEvent,  int rowIndex,  int posIndex,  int maxPos,  int totCol,  int colIndex,  int subColSpan)
	{
		string div1=string.Empty;
		int innerWidth=0;
		int cellWidth=0;
		string rowSpan=string.Empty;
		bool conflictSpan=false;
		int itemHeight=0;
		bool occupied=false;
		Color cellColor=Color.Empty;
		int eventIndex=-1;
		string innerStyle=string.Empty;
		string cellStyle=string.Empty;
		int colSpan=0;
		// rowHeight is used as the pixel width of one time cell and defaults to 16 when the
		// display sets no positive RowHeight.
		int rowHeight=16;
		bool positionEditable=true;
		Position position;
		string collapseStyle=string.Empty;
		if (_browser == BrowserType.IE)
			collapseStyle = "style=\"border-collapse:collapse\"";

		if (_display.RowHeight > 0)
			rowHeight = _display.RowHeight;

		// occupiedState is compared with 1 further down to decide whether an occupied background
		// cell is dropped.
		int occupiedState=PositionOccupied(colIndex-1,rowIndex);
		string cellID=string.Format("R{0}C{1}",rowIndex,colIndex-1);

		PositionStyle positionStyle=GetPositionStyle(colIndex-1);
		if (positionStyle != null)
		{
			// The range check runs only when at least one bound is set, so with MinSelection 2 and
			// MaxSelection 5, row 6 at colIndex 1 gets the id R6C0NS.
			if (positionStyle.MinSelection > 0 || positionStyle.MaxSelection > 0)
			{
				if (rowIndex < positionStyle.MinSelection || rowIndex > positionStyle.MaxSelection)
					cellID = string.Format("R{0}C{1}NS",rowIndex,colIndex-1);
			}
		}
		Color backColor=GetCellColor(colIndex,rowIndex);
		string widthStyle=string.Format(" style=\"width:{0}px\"",rowHeight - 2);
		// With overlap, each position's band loses the side bar, both borders, OverlapSpacerWidth,
		// 2 pixels and maxPos - 1 further pixels before it is shared among maxPos items. Example:
		// Height 400, UsedWidth 40, BorderWidth 1, 3 positions, spacer 4 and maxPos 2 give (358 /
		// 3 - 4 - 2 - 1) / 2 = (119 - 7) / 2 = 56.
		if (OverlapAllowed)
			itemHeight = (((int) this.Height.Value - _sideBar.UsedWidth() - 2 * ((int) this.BorderWidth.Value)) / _positions.Count - OverlapSpacerWidth - 2 - maxPos + 1) / maxPos;
		else
			itemHeight = (int) ((this.Height.Value - _sideBar.UsedWidth()) / _positions.Count / maxPos) - 1;
		string heightStyle=string.Format(" style=\"height: {0}px;\"",itemHeight);
		int fullHeight=itemHeight;
		string itemDiv=string.Format("<DIV style=\"overflow:hidden;height: {0}px;width:{1}px\" id=\"{2}\">",itemHeight,rowHeight - 2,string.Format("RenderItem{0}{1}",ElementID,_events.IndexOf(plannerEvent)));
		string bgColor=string.Empty;
		if (subColSpan > 0)
		{
			if (BackgroundImage.Length == 0)
				bgColor = HtmlUtil.RGBtoHex(backColor);
			if (subColSpan > 1)
				rowSpan = " rowspan=\"" + subColSpan.ToString() + "\"";
			// The scan stops at the first event that is outside the header, on this position,
			// displayable and covering rowIndex. The range is half-open, so BeginCell 3 and
			// EndCell 5 occupy rows 3 and 4 only.
			for(int index=0; index<_events.Count; index++)
			{
				PlannerEvent ev=(PlannerEvent) _events[index];
				occupied = !(ev.InHeader) && ev.Position == colIndex - 1 && ev.CanBeDisplayed() && ev.BeginCell <= rowIndex && ev.EndCell > rowIndex;
				if (occupied)
				{
					break;
				}
			}
			if (BackgroundImage.Length == 0)
				bgColor = " bgcolor=\"" + HtmlUtil.RGBtoHex(backColor) + "\" ";
			string cellHtml;
			// IE receives the full rowHeight as width and other browsers two pixels less. The
			// string starts with the id value because the AppendFormat calls below supply the
			// opening quote.
			if (_browser == BrowserType.IE)                
				cellHtml = string.Format("{0}\" width=\"{1}px\" height=\"{2}px\"{3}{4}",cellID,rowHeight,itemHeight,rowSpan,bgColor);
			else        
				cellHtml = string.Format("{0}\" width=\"{1}px\" height=\"{2}px\"{3}{4}",cellID,rowHeight - 2,itemHeight,rowSpan,bgColor);

			string dblClick=string.Empty;
			// The double-click handler is only emitted in single-select mode and only when DoubleClick has
			// a handler.
			if (SelectionMode == SelectMode.SingleSelect && _doubleClick != null)
				dblClick = " ondblclick = \"PlannerDblClick();\" ";

			cellHtml = cellHtml + dblClick;

			if (_browser == BrowserType.IE)
				cellHtml = cellHtml + "><DIV id=\"hO\">&nbsp;</DIV></TD>\n";
			else
				cellHtml = cellHtml + "><DIV id=\"hO\">&nbsp;</DIV></TD>";

			// An occupied cell is skipped only when PositionOccupied returned 1; any other state
			// still emits the background cell.
			if (occupied)
			{
				if (occupiedState != 1)					
					htmlText.AppendFormat("<TD id=\"{0}",cellHtml);
			}
			else					
				htmlText.AppendFormat("<TD id=\"{0}",cellHtml);						
		}
		else
		{
			if (plannerEvent != null)
			{
				bool fixedSize=plannerEvent.FixedSize;
				bool eventReadOnly=plannerEvent.ReadOnly;
				bool fixedTime=plannerEvent.FixedTime;
				bool showSelection=plannerEvent.ShowSelection;
				bool allowDelete=plannerEvent.AllowDelete;
				// Ownership rules apply only when both the event's OwnerID and the current UserID
				// are non-empty; otherwise the event's own flags are used unchanged.
				if (plannerEvent.OwnerID != null)
				{
					if (plannerEvent.OwnerID.Length > 0 && User.UserID.Length > 0)
					{
						// For an owner who is also an admin, each restriction set on the event can
						// be lifted only by the matching admin right, and flags the event does not
						// set stay relaxed. AllowDelete and ShowSelection are granted by either
						// source.
						if (plannerEvent.OwnerID == User.UserID && User.Admin)
						{
							if (plannerEvent.ReadOnly)
								eventReadOnly = !User.AdminRights.Edit;
							else
								eventReadOnly = false;
							if (plannerEvent.AllowDelete)
								allowDelete = true;
							else
								allowDelete = User.AdminRights.Delete;
							if (plannerEvent.FixedTime)
								fixedTime = !User.AdminRights.MoveTime;
							else
								fixedTime = false;
							if (plannerEvent.ShowSelection)
								showSelection = true;
							else
								showSelection = User.AdminRights.Select;
							if (plannerEvent.FixedSize)
								fixedSize = !User.AdminRights.Size;
							else
								fixedSize = false;
						}
						else
						{
							// An owner who is not an admin matches neither test and keeps the
							// event's own flags. A non-owner without admin rights gets a fully
							// locked item, and a non-owner admin gets flags taken only from
							// AdminRights.
							if (plannerEvent.OwnerID != User.UserID && !User.Admin)
							{
								eventReadOnly = true;
								fixedTime = true;
								showSelection = false;
								allowDelete = false;
								fixedSize = true;
							}

							if (plannerEvent.OwnerID != User.UserID && User.Admin)
							{
								eventReadOnly = !User.AdminRights.Edit;
								fixedTime = !User.AdminRights.MoveTime;
								showSelection = User.AdminRights.Select;
								allowDelete = User.AdminRights.Delete;
								fixedSize = !User.AdminRights.Size;
							}
						}
					}
				}

				eventIndex = _events.IndexOf(plannerEvent);

				positionEditable = true;
				position = (Position) Positions[plannerEvent.Position];
				if (StringUtil.HasValue(position.PositionStyle))
				{
					PositionStyle style=_positionStyles.Find(position.PositionStyle);
					// A position style starts as non-editable only when it is both Enabled and
					// ReadOnly. The owner rules below may then override that result.
					positionEditable = !(style != null && style.Enabled) || !style.ReadOnly;
					if (style != null)
					{
						bool styleEditable=positionEditable;
						if (style.OwnerID.Length > 0 && User.UserID.Length > 0)
						{
							if (style.OwnerID == User.UserID && User.Admin)
							{
								if (style.ReadOnly)
									styleEditable = User.AdminRights.Edit;
								else
									styleEditable = true;
							}
							else
							{
								if (style.OwnerID != User.UserID && !User.Admin)
									styleEditable = false;
								// A non-owner admin may edit the position with either the Edit or
								// the Insert right.
								if (style.OwnerID != User.UserID && User.Admin)
									styleEditable = User.AdminRights.Edit || User.AdminRights.Insert;
							}
						}
						positionEditable = styleEditable;
					}
				}
				// The selected event shows its SelectionColor only if ShowSelection survived the
				// rights checks; otherwise it uses its BackColor, or white when none is set.
				if (SelectedIndex > -1 && plannerEvent == _events[SelectedIndex] && showSelection)
					cellColor = plannerEvent.SelectionColor;
				else
				{
					if (plannerEvent.BackColor != Color.Empty)
						cellColor = plannerEvent.BackColor;
					else
						cellColor = Color.White;
				}

				// An event whose Conflicts is 1 takes its position's whole band as height instead
				// of a 1/maxPos share.
				if (plannerEvent.Conflicts == 1)
				{
					if (OverlapAllowed)
						fullHeight = ((int) this.Height.Value - _sideBar.UsedWidth() - 2 * ((int) this.BorderWidth.Value)) / _positions.Count - OverlapSpacerWidth - 2;
					else
						fullHeight = ((int) this.Height.Value - _sideBar.UsedWidth() - 2 * ((int) this.BorderWidth.Value) - _positions.Count) / _positions.Count;
					heightStyle = string.Format(" style=\"height:{0}px;\"",fullHeight);
				}
				if (plannerEvent.EndCell > plannerEvent.BeginCell + 1)
				{
					// An event running past the visible range is clipped at EndPosition. With
					// StartPosition 0, EndPosition 24, BeginCell 20 and rowHeight 16, the IE width
					// is (24 - 0 - 20) * 16 - 1 = 63, whatever the EndCell.
					if (plannerEvent.EndCell + _display.StartPosition > _display.EndPosition)
					{				
						if (_browser == BrowserType.IE)
							cellWidth = (_display.EndPosition - _display.StartPosition - plannerEvent.BeginCell) * rowHeight - 1;
						else
							cellWidth = (_display.EndPosition - _display.StartPosition - plannerEvent.BeginCell) * rowHeight - 2;
						cellStyle = string.Format("style=\"width: {0}px\"",cellWidth);
						// Resizable items reserve 2 * TrackBarWidth for the left and right resize
						// handles. Fixed-size items get no handles, so their inner width equals
						// the cell width.
						if (!fixedSize)
						{
							if (_browser == BrowserType.IE)
								innerWidth = (_display.EndPosition - _display.StartPosition - plannerEvent.BeginCell) * rowHeight - 1 - 2 * TrackBarWidth;
							else
								innerWidth = (_display.EndPosition - _display.StartPosition - plannerEvent.BeginCell) * rowHeight - 2 - 2 * TrackBarWidth;
							innerStyle = string.Format("style=\"width: {0}px\"",innerWidth);
						}
						else
						{
							innerStyle = cellStyle;
							innerWidth = cellWidth;
						}
					}
					else
					{
						// Unclipped multi-cell events take rowHeight per cell: 3 cells at 16
						// pixels give 46 outside IE, and with TrackBarWidth 4 the inner width is
						// 38.
						if (_browser == BrowserType.IE)
							cellWidth = rowHeight * (plannerEvent.EndCell - plannerEvent.BeginCell) - 1;
						else
							cellWidth = rowHeight * (plannerEvent.EndCell - plannerEvent.BeginCell) - 2;
						cellStyle = string.Format(" style=\"width:{0}px\"",cellWidth);
						if (!fixedSize)
						{
							if (_browser == BrowserType.IE)
								innerWidth = rowHeight * (plannerEvent.EndCell - plannerEvent.BeginCell) - 1 - 2 * TrackBarWidth;
							else
								innerWidth = rowHeight * (plannerEvent.EndCell - plannerEvent.BeginCell) - 2 - 2 * TrackBarWidth;
							innerStyle = string.Format(" style=\"width:{0}px\"",innerWidth);
						}
						else
						{
							innerStyle = cellStyle;
							innerWidth = cellWidth;
						}
					}
				}
				else
				{
					if (_browser == BrowserType.IE)
						cellWidth = rowHeight;
					else
						cellWidth = rowHeight - 3;
					cellStyle = string.Format(" style=\"width:{0}px\"",cellWidth);
					if (!fixedSize)
					{
						if (_browser == BrowserType.IE)
							innerWidth = rowHeight - 2 * TrackBarWidth;
						else
							innerWidth = rowHeight - 3 - 2 * TrackBarWidth;
						innerStyle = string.Format(" style=\"width:{0}px\"",innerWidth);
					}
					else
					{
						innerStyle = cellStyle;
						innerWidth = cellWidth;
					}
				}
					// itemDiv is rebuilt here with the computed height and inner width before any
					// markup in this branch uses it.
					itemDiv = string.Format("<DIV style=\"overflow:hidden;height:{0}px;width:{1}px\" id=\"{2}\">",fullHeight,innerWidth,string.Format("RenderItem{0}{1}",ElementID,_events.IndexOf(plannerEvent)));

				div1 = string.Format("<DIV style=\"overflow:hidden;height:{0}px;width:{1}px\">",fullHeight,cellWidth);
				rowSpan = string.Empty;
				// The event's TD spans all maxPos conflict rows only for the first conflict slot
				// and only when totCol is 1.
				if (maxPos > 1 && plannerEvent.ConflictPos == 0 && totCol == 1)
					rowSpan = " rowspan=\"" + maxPos.ToString() + "\"";
				colSpan = plannerEvent.EndCell - plannerEvent.BeginCell;
				// Markup is emitted only at the event's BeginCell, and the colspan of EndCell -
				// BeginCell covers its later cells, so calls for those cells append nothing here.
				if (plannerEvent.BeginCell == rowIndex)
				{
					string borderHex=HtmlUtil.RGBtoHex(this.BorderColor);
					// This RenderItem call passes true as its sixth argument and runs before the
					// TD opens, only when time, control and position all allow changes; the calls
					// inside the cell pass false.
					if (!fixedTime && !ReadOnly && positionEditable)
						RenderItem(htmlText, plannerEvent, eventIndex, rowIndex, maxPos, true, true, fullHeight);
					if (this.EditType == EditType.Popup)
						RenderPopup(plannerEvent, eventIndex);

					htmlText.AppendFormat("<TD id=\"I{0}\" bgcolor=\"{1}\" bordercolor=\"{2}\" onMouseMove=\"pP('',event)\" onMouseUp=\"mU(event)\" height=\"{3}px\" colspan=\"{4}\" {5}",cellID,HtmlUtil.RGBtoHex(cellColor),HtmlUtil.RGBtoHex(this.BorderColor),fullHeight,colSpan,rowSpan);

					string alignStyle=" valign=\"top\" style=\"" + HtmlUtil.HtmlAlign(plannerEvent.Alignment) + "\"";

					if (SelectedIndex > -1 && plannerEvent == _events[SelectedIndex] && showSelection)                 
						bgColor = HtmlUtil.RGBtoHex(plannerEvent.SelectionColor);
					else
						bgColor = HtmlUtil.RGBtoHex(plannerEvent.BackColor);

					// rowSpan is non-empty only when these same conditions hold with maxPos above
					// 1, so conflictSpan keeps the rowspan attribute from being written twice.
					if (maxPos > 0 && plannerEvent.ConflictPos == 0 && totCol == 1)
						conflictSpan = true;

					htmlText.AppendFormat(" width=\"{0}px\" {1} {2}",cellWidth,"bgcolor=\"" + bgColor + "\"",alignStyle);
					if (SelectedIndex > -1 && plannerEvent == (PlannerEvent) this.Items[SelectedIndex] && showSelection)
					{
						if (plannerEvent.EndCell > plannerEvent.BeginCell && !conflictSpan && plannerEvent.ConflictPos == posIndex && !plannerEvent.InHeader)
							htmlText.AppendFormat("{0}",rowSpan);
					}
					else
					{
						// Among cells that pass the span and slot test, only unselected items get
						// the black bordercolor.
						if (plannerEvent.EndCell > plannerEvent.BeginCell && !conflictSpan && plannerEvent.ConflictPos == posIndex && !plannerEvent.InHeader)
							htmlText.AppendFormat("{0} bordercolor=\"#000000\"",rowSpan);
					}
					htmlText.Append(">");

					// Conflict-free items switch to the full band height so the resize handles
					// match the item's height.
					if (plannerEvent.Conflicts == 1)
						itemHeight = fullHeight;
					// Any of these conditions renders the item without resize handles. The last
					// term means that while the control is Editing, every item not itself being
					// edited is rendered static.
					if (fixedSize || !positionEditable || ReadOnly || fixedTime || plannerEvent.Editing || plannerEvent.Background || (!plannerEvent.Editing && Editing))
					{
						htmlText.AppendFormat("{0}",itemDiv);
						RenderItem(htmlText, plannerEvent, eventIndex, rowIndex, maxPos, false, true, fullHeight);
						htmlText.Append("</DIV></TD>");
					}
					else
					{
						// Resizable items are laid out as a one-row table of left handle, item
						// body and right handle, inside div1, which is sized to the full cell.
						htmlText.AppendFormat("{0}<TABLE cellspacing=\"0\" cellpadding=\"0\"{1}><TR>",div1,collapseStyle);
						string visibility=string.Empty;
						// A handle is hidden but keeps its layout space when the event's
						// BeginOffset is non-zero; the right handle follows the same rule with
						// EndOffset.
						if (plannerEvent.BeginOffset != 0)                          
							visibility = "visibility:hidden;";
						// The left handle's id ends in RT and uses a w-resize cursor; the right
						// handle uses RD and e-resize, and both start resizing on mouse down.
						htmlText.AppendFormat("<TD align=\"left\"><DIV id=\"ITEM{0}RT\" style=\"cursor:pointer;cursor:w-resize;background-color:{1};width:{5}px;overflow:hidden;{2}height:{3}px\" onMouseDown=\"startResize('ITEM{4}RT',event)\">&nbsp;</DIV></TD>",Items.IndexOf(plannerEvent),HtmlUtil.RGBtoHex(plannerEvent.TrackBarColor),visibility,itemHeight,eventIndex,TrackBarWidth);
						htmlText.AppendFormat("<TD>{0}",itemDiv);
						RenderItem(htmlText, plannerEvent, eventIndex, rowIndex, maxPos, false, true, fullHeight);
						htmlText.Append("</DIV></TD>");
						visibility = string.Empty;
						if (plannerEvent.EndOffset != 0)
							visibility = "visibility:hidden;";

						htmlText.AppendFormat("<TD align=\"right\"><DIV id=\"ITEM{0}RD\" style=\"cursor:pointer;cursor:e-resize;background-color:{1};width:{5}px;overflow:hidden;{2}height:{3}px\" onMouseDown=\"startResize('ITEM{4}RD',event)\">&nbsp;</DIV></TD>",Items.IndexOf(plannerEvent),HtmlUtil.RGBtoHex(plannerEvent.TrackBarColor),visibility,itemHeight,eventIndex,TrackBarWidth);                            
						htmlText.Append("</TR></TABLE></DIV></TD>");
					}
				}				
			}			
		}				
	}
#endregion
}
}
