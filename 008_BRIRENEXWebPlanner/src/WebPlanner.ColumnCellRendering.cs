/*
 * Writes one HTML table cell of the planner grid into the shared StringBuilder. It first works out
 * the pixel width of a position column from the control width, the side bar, the overlap spacers
 * and the conflict count maxPos, then takes one of two paths. When subColSpan is above zero, it
 * writes an empty, addressable background cell and returns. Otherwise, for a non-null event on its
 * first row, it works out the current user's effective rights and writes a TD that spans the
 * event's rows. That TD wraps the markup from RenderItem, with resize track bars when the event
 * may be resized. Later rows of an event get nothing here, because the rowspan covers them.
 */
using System;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Text;
using System.Drawing;
using System.Drawing.Design;
using System.ComponentModel.Design.Serialization;
using System.Resources;
using System.Reflection.Emit;

namespace BRIRENEX.WebPlanner
{
	public partial class WebPlanner : DataBoundControl, IPostBackEventHandler, IPostBackDataHandler, IPlanner
	{
        #region PlannerEvent Rendering

        /// <summary>
        /// RenderCellToColumn - Renders a cell to the Web Planner
        /// </summary>
        /// <summary>
        /// This function has two purposes, displaying an event to the WebPlanner
        /// OR displaying sub cells to the WebPlanner.
        /// if an event is passed as the only required parameter, most logic will 
        /// regard a plain cell display.
        /// if an event is being passed it will display event logic.
        /// </summary>
        /// <param name="htmlText">Local stringbuilder for the Web Planner, this is encapsulated by the planner consctructor</param>
        /// <param name="plannerEvent">Single event from the global event collection</param>
        /// <param name="rowIndex">Row of the current overall Web Planner, if rendering an event this is also the first row of the event</param>
        /// <param name="posIndex">Position index used for iteration, not to exceed positions length or MaxPos (whichever is less)</param>
        /// <param name="maxPos">Max number of positions (columns) per row within the Web Planners array</param>
        /// <param name="totCol">Total number of event displayed</param>
        /// <param name="colIndex">Current column being rendered</param>
        private void RenderCellToColumn(StringBuilder htmlText, PlannerEvent plannerEvent, int rowIndex, int posIndex, int maxPos, int totCol, int colIndex, int subColSpan)
        {
            string strBorderColor = string.Empty;
            string strColSpan = string.Empty;
            int headerHeight = 0;
            bool isSelectable = false;
            Color cellColor = Color.Empty;
            int eventIndex = 0;
            int TotColSpan = 0;
            int colSpan = 0;
            int posWidth = 0;
            // Row height in pixels, despite the name: RowHeight plus one when it is set, 20
            // otherwise. It drives the cell height attribute and the height of an event's spanned
            // rows.
            int headerWidth = 20;
            if (this._display.RowHeight > 0)
            {
                headerWidth = this._display.RowHeight + 1;
            }
            bool spanOntoNextRow = false;  //variable used to determine if event has              
            //overlapped onto a second row.
            int TotCellWidth = 0;
            bool ovrd = true;

            int boxWidth = (int)this.Width.Value;
            int sideWidthL = 0;
            int sideWidthR = 0;

            // Side bar widths come off the available width. With a LeftRight side bar, Width - 1
            // is taken twice into sideWidthL and sideWidthR becomes 2. Example: Width 800 and a
            // left side bar of width 100 give sideWidthL 99 and sideWidthR 1, so boxWidth becomes
            // 701.
            if (this.SideBar.Visible)
            {
                if (this.SideBar.Position == SideBarPosition.Left || this.SideBar.Position == SideBarPosition.LeftRight)
                {
                    sideWidthL = this.SideBar.Width - 1;
                    sideWidthR = 1;
                }
                if (this.SideBar.Position == SideBarPosition.Right || this.SideBar.Position == SideBarPosition.LeftRight)
                {
                    sideWidthL = sideWidthL + (this.SideBar.Width - 1);
                    sideWidthR++;
                }
            }
            boxWidth = boxWidth - sideWidthL;

            //Determine total available width
            if (_positions.Count > 0)
            {
                if (this.OverlapAllowed)
                {
                    // With overlap, each position also loses one overlap spacer and two pixels,
                    // and sideWidthR plus one more pixel come off the total.
                    boxWidth = boxWidth - (_positions.Count * this.OverlapSpacerWidth) - (_positions.Count * 2 + sideWidthR + 1);
                }
                else
                {
                    // Without overlap, each position loses one pixel. Continuing the example with
                    // five positions: 701 - (5 + 1 + 1) = 694.
                    boxWidth = boxWidth - (_positions.Count + sideWidthR + 1);
                }

                // Width of one position column. With 694 pixels and five positions this is 138,
                // and the integer division drops the remainder.
                posWidth = (int)Math.Floor((double)(boxWidth / _positions.Count));

                if (this.OverlapAllowed)
                {
                    boxWidth = posWidth * _positions.Count + (_positions.Count * 2 + sideWidthR + 1) + (_positions.Count * this.OverlapSpacerWidth) + sideWidthL;
                }
                else
                {
                    boxWidth = posWidth * _positions.Count + (_positions.Count + sideWidthR + 1) + sideWidthL;
                }
            }
            else
            {
                // With no positions, the single column takes the whole width less the side bar,
                // the spacer when overlap is allowed, and both borders.
                if (this.OverlapAllowed)
                {
                    posWidth = (int)this.Width.Value - sideWidthL - this.OverlapSpacerWidth - (2 * (int)this.BorderWidth.Value);
                }
                else
                {
                    posWidth = (int)this.Width.Value - sideWidthL - (2 * (int)this.BorderWidth.Value);

                }
            }
            // Browsers other than IE get one pixel less per column.
            if (_browser != BrowserType.IE)
            {
                posWidth--;
            }

            // colIndex counts from 1 here while positions count from 0, hence colIndex - 1 in the
            // lookup and in the address. The result is tested against 1 when deciding whether a
            // covered background cell is written.
            int tempPos = PositionOccupied(colIndex - 1, rowIndex);
            // The address becomes the TD id, for example R5C2 for row 5 of the third position.
            string strCellAddress = string.Format("R{0}C{1}", rowIndex, colIndex - 1);

            PositionStyle tempPositionStyle = GetPositionStyle(colIndex - 1);

            if (tempPositionStyle != null)
            {
                // Selection bounds apply only when at least one of them is set. Rows outside them
                // get an NS suffix, so with MinSelection 8 and MaxSelection 17, row 5 of position
                // 2 becomes R5C2NS.
                if (tempPositionStyle.MinSelection > 0 || tempPositionStyle.MaxSelection > 0)
                {
                    if (rowIndex < tempPositionStyle.MinSelection || rowIndex > tempPositionStyle.MaxSelection)
                    {
                        strCellAddress = string.Format("R{0}C{1}NS", rowIndex, colIndex - 1);
                    }
                }
            }

            string strHeader = string.Format(" height=\"{0}px \"", headerWidth);
            int tempPosWidth = posWidth;
            if (maxPos > 1)
            {
                // With several conflicting events the position is split into maxPos sub-columns,
                // with one pixel for each separator. Example: posWidth 138 and maxPos 3 give (138
                // - 3 + 1) / 3 = 45 each.
                tempPosWidth = (int)Math.Floor((double)((posWidth - maxPos + 1) / maxPos));
                if (plannerEvent != null)
                {
                    // The first conflict slot also takes the remainder, 136 % 3 = 1, so it is 46
                    // wide. Later slots set colSpan to 1 and lose another pixel outside IE.
                    if (plannerEvent.ConflictPos == 0)
                    {
                        tempPosWidth = tempPosWidth + ((posWidth - maxPos + 1) % maxPos);
                    }
                    else
                    {
                        colSpan = 1;
                        if (_browser != BrowserType.IE)
                        {
                            tempPosWidth--;
                        }
                    }
                }
            }
            string strWidth = string.Empty;
            // The width attribute starts empty except on the first row.
            if (rowIndex == 0)
            {
                strWidth = string.Format(" width=\"{0}px\"", tempPosWidth);
            }

            Color tempColor = this.GetCellColor(colIndex, rowIndex);
            string strBackColor = string.Empty;
            //RENDER SECTION
            if (subColSpan > 0)
            {
                // Background-cell path: a bgcolor attribute is written only when no background
                // image is set.
                if (this.BackgroundImage.Length == 0)
                {
                    strBackColor = " bgcolor=\"" + HtmlUtil.RGBtoHex(tempColor) + "\" ";
                }

                string strOnDblClick = string.Empty;
                if (this.SelectionMode == SelectMode.SingleSelect && this._doubleClick != null)
                {
                    strOnDblClick = "True";
                }

                // Scans all events for one that is displayable, not in the header, on this
                // position and covering this row. BeginCell is inclusive and EndCell exclusive, so
                // an event with cells 4 to 7 covers rows 4, 5 and 6.
                for (int ctr = 0; ctr < _events.Count; ctr++)
                {
                    PlannerEvent sampleEvent = (PlannerEvent)_events[ctr];
                    isSelectable = sampleEvent.Position == colIndex - 1 && sampleEvent.CanBeDisplayed() && !sampleEvent.InHeader && sampleEvent.BeginCell <= rowIndex && sampleEvent.EndCell > rowIndex;
                    if (isSelectable)
                    {
                        break;
                    }
                }
                // A colspan attribute is written only for spans above one.
                if (subColSpan > 1)
                {
                    strColSpan = " colspan=\"" + subColSpan.ToString() + "\" ";
                }

                // The double-click handler is attached only in single-select mode when a
                // double-click subscriber exists.
                if (this.SelectionMode == SelectMode.SingleSelect && this._doubleClick != null)
                {
                    strOnDblClick = " ondblclick = \"PlannerDblClick();\" ";
                }
                else
                {
                    strOnDblClick = "";
                }

                // Outside IE a covered cell's width becomes colSpan - 1. That is tempPosWidth - 1,
                // or tempPosWidth when the event argument sits in a later conflict slot.
                colSpan = colSpan + tempPosWidth;
                if (isSelectable)
                {
                    if (tempPos != 1 && maxPos > 1)
                    {
                        tempPosWidth = (int)Math.Floor((double)((posWidth - 1) / maxPos)) + ((posWidth - 1) % maxPos);  //Create correct offset per remainder
                    }
                    if (this._browser != BrowserType.IE)
                    {
                        strWidth = string.Format(" width=\"{0}px\"", colSpan - 1);
                    }
                }
                string strOther = string.Format("{0}\"{1}{3}{4}{5}>&nbsp;</TD>\n", strCellAddress, strWidth, strHeader, strColSpan, strBackColor, strOnDblClick, tempPosWidth);
                // A cell covered by an event is skipped when PositionOccupied returned 1. Every
                // other cell gets its empty TD.
                if (isSelectable)
                {
                    if (!(tempPos == 1))
                    {
                        htmlText.AppendFormat("<TD id=\"{0}", strOther);
                    }
                }
                else
                {
                    htmlText.AppendFormat("<TD id=\"{0}", strOther);
                }
                // The background path ends here, so the event markup below never runs for
                // sub-cells.
                return;
            }

            if (plannerEvent != null)
            {
                //Check item Mode flags
                //If Editing enabled for whole control, 
                //then all flags get set to editable, other wise
                //they get set based on event item.

                bool readOnly = plannerEvent.ReadOnly;
                // Local copies of the event's mode flags, which the owner rules below may change
                // without touching the event itself.
                bool fixedTime = plannerEvent.FixedTime;
                bool showSelection = plannerEvent.ShowSelection;
                bool allowDelete = plannerEvent.AllowDelete;
                bool fixedSize = plannerEvent.FixedSize;

                //Check if owner ID is set
                if (plannerEvent.OwnerID != null)
                {
                    // Owner rules apply only when both the event owner and the current user ID are
                    // non-empty; otherwise the event's own flags stand.
                    if (plannerEvent.OwnerID.Length > 0 && this.User.UserID.Length > 0)
                    {
                        // The owning admin can only gain rights. A flag the event already grants
                        // stays granted, and a restriction the event sets is lifted when the
                        // matching admin right is held. An owner who is not an admin keeps the
                        // event's flags.
                        if (plannerEvent.OwnerID == this.User.UserID && this.User.Admin)
                        {
                            if (plannerEvent.ReadOnly)
                                readOnly = !this.User.AdminRights.Edit;
                            else
                                readOnly = false;

                            if (plannerEvent.AllowDelete)
                                allowDelete = true;
                            else
                                allowDelete = this.User.AdminRights.Delete;

                            if (plannerEvent.FixedTime)
                                fixedTime = !this.User.AdminRights.MoveTime;
                            else
                                fixedTime = false;

                            if (plannerEvent.ShowSelection)
                                showSelection = true;
                            else
                                showSelection = this.User.AdminRights.Select;

                            if (plannerEvent.FixedSize)
                                fixedSize = !this.User.AdminRights.Size;
                            else
                                fixedSize = false;
                        }

                        // Another user's event is fully locked for non-admins: read-only, fixed in
                        // time and size, not deletable and not selectable.
                        if (plannerEvent.OwnerID != this.User.UserID && !this.User.Admin)
                        {
                            readOnly = true;
                            fixedTime = true;
                            showSelection = false;
                            allowDelete = false;
                            fixedSize = true;
                        }

                        // For an admin who does not own the event, the admin rights alone decide
                        // each flag, whatever the event sets.
                        if (plannerEvent.OwnerID != this.User.UserID && this.User.Admin)
                        {
                            readOnly = !this.User.AdminRights.Edit;
                            fixedTime = !this.User.AdminRights.MoveTime;
                            showSelection = this.User.AdminRights.Select;
                            allowDelete = this.User.AdminRights.Delete;
                            fixedSize = !this.User.AdminRights.Size;
                        }
                    }
                }

                // The event's index in the collection goes into element ids such as ITEM{n}RT and
                // RenderItem plus ElementID plus n, which the client handlers receive.
                eventIndex = _events.IndexOf(plannerEvent);
                ovrd = true;
                // ovrd tells whether the event's position permits edits. It stays true when the
                // position has no style.
                Position tmpPosObject = (Position)this.Positions[plannerEvent.Position];
                if (StringUtil.HasValue(tmpPosObject.PositionStyle))
                {
                    PositionStyle pstyle = this._positionStyles.Find(tmpPosObject.PositionStyle);
                    // Without owner rules, only an enabled, read-only style blocks edits. A
                    // missing style makes the left side true, so ReadOnly is never read on null.
                    ovrd = !(pstyle != null && pstyle.Enabled) || !pstyle.ReadOnly;
                    if (pstyle != null)
                    {
                        bool qqq = ovrd;
                        // When both the style owner and the user have IDs, owner rules replace
                        // that result. The owning admin needs both Edit and Insert on a read-only
                        // style, other non-admins are refused, and other admins need Edit or
                        // Insert.
                        if (pstyle.OwnerID.Length > 0 && this.User.UserID.Length > 0)
                        {
                            if (pstyle.OwnerID == this.User.UserID && this.User.Admin)
                            {
                                if (pstyle.ReadOnly)
                                    qqq = this.User.AdminRights.Edit && this.User.AdminRights.Insert;
                                else
                                    qqq = true;
                            }
                            if (pstyle.OwnerID != this.User.UserID && !this.User.Admin)
                                qqq = false;
                            if (pstyle.OwnerID != this.User.UserID && this.User.Admin)
                            {
                                qqq = this.User.AdminRights.Edit || this.User.AdminRights.Insert;
                            }
                        }
                        ovrd = qqq;
                    }
                }
                // The selected event shows its selection colour when selection is allowed.
                // Otherwise it shows its back colour, or white when none is set.
                if (this.SelectedIndex > -1 && plannerEvent == _events[SelectedIndex] && showSelection)
                    cellColor = plannerEvent.SelectionColor;
                else
                {
                    if (plannerEvent.BackColor != Color.Empty)
                        cellColor = plannerEvent.BackColor;
                    else
                        cellColor = Color.White;
                }

                // An event whose conflict count is 1 takes the full position width less one pixel.
                if (plannerEvent.Conflicts == 1)
                {
                    tempPosWidth = posWidth - 1;
                    strWidth = " width=\"" + tempPosWidth.ToString() + "px\"";
                }

                // The first conflict slot of a lone event spans all maxPos sub-columns.
                if (maxPos > 1 && plannerEvent.ConflictPos == 0 && totCol == 1)
                {
                    strColSpan = " colspan=\"" + maxPos.ToString() + "\"";
                }
                // Markup is written only on the event's first row; its rowspan covers the rest.
                if (plannerEvent.BeginCell == rowIndex)
                {
                    // Rows spanned, at least one: BeginCell 4 and EndCell 7 give 3.
                    if (plannerEvent.EndCell - plannerEvent.BeginCell > 1)
                        TotColSpan = plannerEvent.EndCell - plannerEvent.BeginCell;
                    else
                        TotColSpan = 1;

                    // Rows running past the displayed range are cut. Example: BeginCell 4, EndCell
                    // 12, StartPosition 8 and EndPosition 18 give a span of 8, which drops by 12 +
                    // 8 - 18 = 2 to 6.
                    if (plannerEvent.EndCell + this.Display.StartPosition > this.Display.EndPosition)
                    {
                        TotColSpan = TotColSpan - ((plannerEvent.EndCell + this.Display.StartPosition) - this.Display.EndPosition);
                    }
                    TotCellWidth = TotColSpan * headerWidth;
                    if (this._browser != BrowserType.IE)
                    {
                        TotCellWidth--;
                    }

                    strBorderColor = HtmlUtil.RGBtoHex(this.BorderColor);
                    // Content height is rows times row height, less one pixel. Two track-bar
                    // heights also come off for a resizable, non-background event: 3 rows of 21
                    // pixels with TrackBarWidth 4 give 62 - 8 = 54.
                    headerHeight = (headerWidth * TotColSpan) - 1;
                    if (!plannerEvent.Background && !fixedSize)
                    {  //Reduces size to trackBars where needed
                        headerHeight = headerHeight - (2 * this.TrackBarWidth);
                    }
                    // When the event may be moved, the control is not ReadOnly and the position
                    // allows edits, RenderItem is also called with its boolean flag set. That call
                    // writes straight into htmlText, ahead of the TD.
                    if (!fixedTime && !ReadOnly && ovrd)
                    {
                        RenderItem(htmlText, plannerEvent, eventIndex, rowIndex, maxPos, true, false, headerHeight);
                    }

                    // RenderPopup is called for each event reaching this point when editing uses a
                    // popup.
                    if (this.EditType == EditType.Popup)
                    {
                        RenderPopup(plannerEvent, eventIndex);
                    }
                    htmlText.AppendFormat("<TD bgcolor=\"{0}\" id=\"I{1}\" onMouseMove=\"pP('{1}',event)\" width=\"{2}px\" bordercolor=\"{3}\" rowspan=\"{4}\"{5}",
                       HtmlUtil.RGBtoHex(cellColor),
                       strCellAddress,
                       tempPosWidth,
                       strBorderColor,
                       TotColSpan,
                       strColSpan);
                    // Event content is rendered into its own builder so it can be wrapped in the
                    // sized DIV with overflow hidden.
                    StringBuilder eventStringBuilder = new StringBuilder(1024);
                    RenderItem(eventStringBuilder, plannerEvent, eventIndex, rowIndex, maxPos, false, false, headerHeight);
                    if (this.SelectedIndex > -1 && plannerEvent == _events[SelectedIndex] && showSelection)
                    {
                        strBackColor = " bgcolor=\"" + HtmlUtil.RGBtoHex(plannerEvent.SelectionColor) + "\"";
                    }
                    else
                    {
                        strBackColor = " bgcolor=\"" + HtmlUtil.RGBtoHex(plannerEvent.BackColor) + "\"";
                    }
                    // spanOntoNextRow is true for the first conflict slot of a lone event, which
                    // then takes the branches that leave out strColSpan.
                    spanOntoNextRow = maxPos > 0 && plannerEvent.ConflictPos == 0 && totCol == 1;
                    // && binds before ||, so plain content without bars is used in these cases:
                    // background events, events not being edited while the control is editing, a
                    // ReadOnly control, or a position that blocks edits.
                    if (plannerEvent.Background || !plannerEvent.Editing && Editing || ReadOnly || !ovrd)
                    {
                        htmlText.AppendFormat(" onMouseUp=\"mU(event)\"><DIV style=\"overflow:hidden;width:{0}px;height:{1}px\" id=\"RenderItem" +
                        this.ElementID + eventIndex + "\">{2}</DIV></TD>", tempPosWidth, headerHeight, eventStringBuilder.ToString());
                    }
                    else
                    {
                        // Top and bottom resize bars call startResize with ITEM{n}RT or ITEM{n}RD,
                        // and they start hidden.
                        string strTrackBarTop = string.Format("<DIV id=\"ITEM{0}RT\" style=\"width:{1}px;height:{3}px;visibility:hidden;cursor:pointer;cursor:n-resize;background-color:{2};overflow:hidden\" onMouseDown=\"startResize('ITEM{0}RT',event)\">&nbsp;</DIV>\n", eventIndex, tempPosWidth, HtmlUtil.RGBtoHex(plannerEvent.TrackBarColor), this.TrackBarWidth);
                        string strTrackBarDown = string.Format("<DIV id=\"ITEM{0}RD\" style=\"width:{1}px;height:{3}px;visibility:hidden;cursor:pointer;cursor:s-resize;background-color:{2};overflow:hidden\" onMouseDown=\"startResize('ITEM{0}RD',event)\">&nbsp;</DIV>\n", eventIndex, tempPosWidth, HtmlUtil.RGBtoHex(plannerEvent.TrackBarColor), this.TrackBarWidth);

                        // A bar drops the hidden style when the matching BeginOffset or EndOffset
                        // is zero.
                        if (plannerEvent.BeginOffset == 0)
                        {
                            strTrackBarTop = string.Format("<DIV id=\"ITEM{0}RT\" style=\"width:{1}px;height:{3}px;cursor:pointer;cursor:n-resize;background-color:{2};overflow:hidden\" onMouseDown=\"startResize('ITEM{0}RT',event)\">&nbsp;</DIV>\n", eventIndex, tempPosWidth, HtmlUtil.RGBtoHex(plannerEvent.TrackBarColor), this.TrackBarWidth);
                        }

                        if (plannerEvent.EndOffset == 0)
                        {
                            strTrackBarDown = string.Format("<DIV id=\"ITEM{0}RD\" style=\"width:{1}px;height:{3}px;cursor:pointer;cursor:s-resize;background-color:{2};overflow:hidden\" onMouseDown=\"startResize('ITEM{0}RD',event)\">&nbsp;</DIV>\n", eventIndex, tempPosWidth, HtmlUtil.RGBtoHex(plannerEvent.TrackBarColor), this.TrackBarWidth);
                        }

                        // For the selected, shown event, the first branch handles a multi-row
                        // event in this conflict slot outside the header. It adds strColSpan and a
                        // pP handler, and drops the bars when the size or time is fixed.
                        if (this.SelectedIndex > -1 && plannerEvent == _events[SelectedIndex] && showSelection)
                        {
                            if (plannerEvent.EndCell > plannerEvent.BeginCell && !spanOntoNextRow && plannerEvent.ConflictPos == posIndex && !plannerEvent.InHeader)
                            {
                                // Variants without bars use the full rows-times-height size, since
                                // no bars take space inside the cell.
                                if (fixedSize || fixedTime)
                                {
                                    htmlText.AppendFormat("{0} onMouseUp=\"mU(event)\"><DIV style=\"overflow:hidden;width:{1}px;height:{2}px\" id=\"RenderItem" + this.ElementID + eventIndex + "\">{3}</DIV></TD>\n", strColSpan, tempPosWidth, ((headerWidth * TotColSpan) - 1), eventStringBuilder.ToString());
                                }
                                else
                                {
                                    htmlText.AppendFormat("{0} onMouseMove=\"pP('',event)\" onMouseUp=\"mU(event)\">{1}<DIV style=\"overflow:hidden;width:{2}px;height:{3}px\" id=\"RenderItem" + this.ElementID + eventIndex + "\">{4}</DIV>{5}</TD>\n", strColSpan, strTrackBarTop, tempPosWidth, headerHeight, eventStringBuilder.ToString(), strTrackBarDown);
                                }
                            }
                            else
                            {
                                // Otherwise the selected event also loses its bars when the
                                // position blocks edits, the control is ReadOnly or the event is
                                // being edited.
                                if (fixedSize || !ovrd || ReadOnly || fixedTime || plannerEvent.Editing)
                                {
                                    htmlText.AppendFormat("  onMouseUp=\"mU(event)\"><DIV style=\"overflow:hidden;width:{0}px; height:{1}px\" id=\"RenderItem" + this.ElementID + eventIndex + "\">{2}</DIV></TD>\n", tempPosWidth, ((headerWidth * TotColSpan) - 1), eventStringBuilder.ToString());
                                }
                                else
                                {
                                    htmlText.AppendFormat(" onMouseUp=\"mU(event)\">{0}<DIV style=\"overflow:hidden;width:{1}px;height:{2}px\" id=\"RenderItem" + this.ElementID + eventIndex + "\">{3}</DIV>{4}</TD>\n", strTrackBarTop, tempPosWidth, headerHeight, eventStringBuilder.ToString(), strTrackBarDown);
                                }
                            }
                        }
                        else
                        {
                            // Unselected events follow the same split with a black border colour,
                            // and an event being edited also loses its bars.
                            if (plannerEvent.EndCell > plannerEvent.BeginCell && !spanOntoNextRow && plannerEvent.ConflictPos == posIndex && !plannerEvent.InHeader)
                            {
                                if (fixedSize || fixedTime || plannerEvent.Editing)
                                {
                                    htmlText.AppendFormat("{0} onMouseUp=\"mU(event)\" bordercolor=\"#000000\">\n<DIV style=\"overflow:hidden;width: {1}px; height: {2}px\" id=\"{4}\">{3}</DIV></TD>\n", strColSpan, tempPosWidth, ((headerWidth * TotColSpan) - 1), eventStringBuilder.ToString(), "RenderItem" + this.ElementID + eventIndex);
                                }
                                else
                                {
                                    htmlText.AppendFormat("{0} bordercolor=\"#000000\" onMouseMove=\"pP('',event)\"  onMouseUp=\"mU(event)\">{1}<DIV style=\"overflow:hidden;width:{2}px;height:{3}px\" id=\"{6}\">{4}</DIV>{5}</TD>", strColSpan, strTrackBarTop, tempPosWidth, headerHeight, eventStringBuilder.ToString(), strTrackBarDown, "RenderItem" + this.ElementID + eventIndex);
                                }
                            }
                            else
                            {
                                if (fixedSize || fixedTime || plannerEvent.Editing)
                                {
                                    htmlText.AppendFormat(" onMouseUp=\"mU(event)\"><DIV style=\"overflow:hidden;width:{0}px; height: {1}px\" id=\"{3}\">{2}</DIV></TD>\n", tempPosWidth, ((headerWidth * TotColSpan) - 1), eventStringBuilder.ToString(), "RenderItem" + this.ElementID + eventIndex);
                                }
                                else
                                {
                                    htmlText.AppendFormat(" onMouseUp=\"mU(event)\">{0}<DIV style=\"overflow:hidden;width:{1}px;height:{2}px\" id=\"{5}\">{3}</DIV>{4}</TD>", strTrackBarTop, tempPosWidth, headerHeight, eventStringBuilder.ToString(), strTrackBarDown, "RenderItem" + this.ElementID + eventIndex);
                                }
                            }
                        }
                    }
                }
            }
        }
        #endregion
    }
}
