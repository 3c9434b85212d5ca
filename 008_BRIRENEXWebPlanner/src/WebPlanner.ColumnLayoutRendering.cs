/*
 * Writes the whole column-oriented planner as HTML tables into a caller-supplied StringBuilder,
 * sizing columns from the control width, the side bars and the overlap spacers. Rows go out
 * top-down: optional group, subgroup, column-group and position header rows, a row of
 * header-placed events, a top completion row, the time-slot body, a bottom completion row and a
 * mirrored bottom header. When AutoSize is off, the body sits in its own table inside a scrollable
 * DIV, so the output becomes three consecutive tables. The column count of each position comes
 * from MaxEventsInPos. Cell content is delegated to RenderItem, RenderCellToColumn, RenderSideBar
 * and RenderPopup, and the hidden popup markup is appended after the last table.
 */
using System;
using System.ComponentModel.Design;
using System.Drawing.Design;
using System.Web;
using System.Web.UI;
using System.Web.UI.Design;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Drawing;
using System.Windows.Forms;
using System.Text;
using System.Resources;

#pragma warning disable 1591

namespace BRIRENEX.WebPlanner 
{
  public partial class WebPlanner : DataBoundControl, IPostBackEventHandler, IPostBackDataHandler, IPlanner
  {

    #region HTML generation

    /// <summary>
    /// Only appends to htmlText and never clears it, so the planner markup follows whatever the
    /// builder already holds. Several locals (lstrCaption, lstrColumn, lintColumn) are reused from
    /// section to section, so a later section can start with a value an earlier one left behind.
    /// </summary>
    void RenderColumns(StringBuilder htmlText)
    {
      // fReduce is read only when there are no positions, where it narrows the single column by
      // the table borders.
      int fReduce = 0;
      string lstrBorderCollapse = string.Empty;
      string lstrBorderColor = string.Empty;
      string lstrSideBarWidth = string.Empty;
      int lintColumn = 0;
      string lstrAddAttrib = string.Empty;
      string lstrLineColor = string.Empty;
      int lintSpan = 0;
      PlannerEvent PlannerEvent = null;
      bool fSideBarAtLeft = false;
      bool fSideBarAtRight = false;
      string lstrActEvent = string.Empty;
      string lstrHintId = string.Empty;
      string lstrClientClick = string.Empty;
      string lstrColumn = string.Empty;
      string lstrCaption = string.Empty;

      // IE loses two border widths and other browsers four. For example, BorderWidth 1 gives 2 for
      // IE and 4 otherwise.
      if (_browser == BrowserType.IE)
        fReduce = 2 * (int)BorderWidth.Value;
      else
        fReduce = 4 * (int)BorderWidth.Value;
      // The border colour is converted to hex once and reused in the bordercolor attribute of
      // every TABLE tag below.
      lstrBorderColor = HtmlUtil.RGBtoHex(BorderColor);
      if (BorderCollapsed)
        lstrBorderCollapse = "style=\"border-collapse:collapse\"";

      // LeftRight sets both flags, so a two-sided side bar reserves its width twice in the sums
      // below.
      fSideBarAtLeft = SideBar.Position == SideBarPosition.Left || SideBar.Position == SideBarPosition.LeftRight;
      fSideBarAtRight = SideBar.Position == SideBarPosition.Right || SideBar.Position == SideBarPosition.LeftRight;

      // The width is truncated to whole pixels and then reduced step by step to the room left for
      // the position columns.
      int fTableWidth = (int)Width.Value;

      int fColWidth = 0;
      int fAddSideBarWidth = 0;
      int fAddSideBarBorders = 0;
      // Side bars reserve width only when visible. Each one takes its width minus one pixel plus
      // one border pixel, and the two are summed for LeftRight.
      if (SideBar.Visible)
      {
        if (fSideBarAtLeft)
        {
          fAddSideBarWidth = SideBar.Width - 1;
          fAddSideBarBorders = 1;
        }
        if (fSideBarAtRight)
        {
          fAddSideBarWidth = fAddSideBarWidth + SideBar.Width - 1;
          fAddSideBarBorders++;
        }
      }
      // From here fTableWidth holds what remains for the position cells, the spacers and the
      // borders.
      fTableWidth -= fAddSideBarWidth;

      if (_positions.Count > 0)
      {
        // One border pixel per position, one per side bar and one closing border are removed. With
        // overlap, every position also has a spacer cell, so its width and a second border per
        // position come off too. Example: Width 800, a left side bar of 60, 5 positions and spacer
        // 8 give 800-59=741, then 741-40-12=689.
        if (OverlapAllowed)
          fTableWidth = fTableWidth - (_positions.Count * OverlapSpacerWidth) - ((_positions.Count * 2) + fAddSideBarBorders + 1);
        else
          fTableWidth -= _positions.Count + fAddSideBarBorders + 1;

        // The integer division already truncates, so this is the floor of the remaining width per
        // position. Continuing the example, 689/5=137 with overlap; without overlap 741-7=734 and
        // 734/5=146.
        fColWidth = (int)Math.Floor((double)(fTableWidth / _positions.Count));

        // The total width is rebuilt from the truncated column width, so columns, borders, spacers
        // and side bars add up exactly and any remainder pixels are dropped. Example continued:
        // 137*5+12+40+59=796 with overlap and 146*5+7+59=796 without, both under the requested
        // 800.
        if (OverlapAllowed)
          fTableWidth = (fColWidth * _positions.Count) + ((_positions.Count * 2) + fAddSideBarBorders + 1) + (_positions.Count * OverlapSpacerWidth) + fAddSideBarWidth;
        else
          fTableWidth = (fColWidth * _positions.Count) + (_positions.Count + fAddSideBarBorders + 1) + fAddSideBarWidth;

        // lintColumn briefly holds the per-column pixel width. The column-group section later
        // reuses it as a column count.
        lintColumn = fColWidth;
      }
      else
      {
        // With no positions, a single column takes the whole width minus the side bars, the border
        // reduction and, under overlap, one spacer.
        if (OverlapAllowed)
          lintColumn = (int)Width.Value - fAddSideBarWidth - OverlapSpacerWidth - fReduce;
        else
          lintColumn = (int)Width.Value - fAddSideBarWidth - fReduce;
      }
      lstrAddAttrib = "width=\"" + lintColumn + "px\" ";

      // Side-bar cells are one pixel narrower than SideBar.Width in IE and three pixels narrower
      // elsewhere. The same offsets reappear wherever a side-bar DIV width is written.
      if (_browser == BrowserType.IE)
        lstrSideBarWidth = "width=\"" + (SideBar.Width - 1).ToString() + "px\"";
      else
        lstrSideBarWidth = "width=\"" + (SideBar.Width - 3).ToString() + "px\"";

      // Client call that sets the planner object
      string setPlannerObj = "SetPlannerObj(" + ElementID + "myplanner);";

      // Prepare for mouse events
      string lstrMouseEvents = string.Empty;
      // Keyboard support puts the key handler on every TABLE tag emitted below. Without it,
      // nothing is added.
      if (KeyboardEnabled)
        lstrMouseEvents = " onkeydown=\"tableKey();\" ";

      // Background or BackgroundImage to paint over
      string strBackground = "";
      // An empty BackgroundImage falls back to OverlapColor as bgcolor. An image path gets its
      // backslashes turned into forward slashes so it works as a URL.
      if (BackgroundImage.Length == 0)
        strBackground = " bgcolor=\"" + HtmlUtil.RGBtoHex(OverlapColor) + "\" ";
      else
        strBackground = " background=\"" + BackgroundImage.Replace("\\", "/") + "\" ";

      // Start table
      // eventhandlers
      if (AutoSize)
        htmlText.AppendFormat("\n<TABLE onMouseUp=\"tableMU(event)\" onmousemove=\"" + setPlannerObj + "tableMM(event)\" onmouseover=\"tableMO(event)\" onmousedown=\"tableMD(event)\" id=\"TABLE{3}\"" +
          lstrMouseEvents + " width=\"{0}\" {1} border=\"1\"{4} bordercolor=\"{2}\" " +
          "cellpadding=\"0\" cellspacing=\"0\">\n", fTableWidth, lstrBorderCollapse, lstrBorderColor, ElementID, strBackground);
      else
        htmlText.AppendFormat("\n<TABLE onMouseUp=\"tableMU(event)\" onmousemove=\"" + setPlannerObj + "tableMM(event)\" onmouseover=\"tableMO(event)\" onmousedown=\"tableMD(event)\" " +
          lstrMouseEvents + " width=\"{0}\" {1} border=\"1\"{4} bordercolor=\"{2}\" " +
          "cellpadding=\"0\" cellspacing=\"0\">\n", fTableWidth, lstrBorderCollapse, lstrBorderColor, ElementID, strBackground);

      // The CSS block goes right after the opening TABLE tag, before the first header row.
      RenderCSSStyle(htmlText, "vertical");
      // A hidden header also suppresses the header-placed events row, because that row is built
      // inside this block.
      if (_header.Visible)
      {
        // For non-IE browsers the Header.LineColor property itself is overwritten with the
        // control's BorderColor, and the change stays on the Header object after this call.
        // lstrLineColor captures the resulting hex colour for the caption cells.
        if (_browser != BrowserType.IE)
          Header.LineColor = BorderColor;
        lstrLineColor = _header.LineColorHex;

        // Top: Group header
        if (Header.Position == HeaderPosition.Top || Header.Position == HeaderPosition.Both)
        {
          // The group row is written only when groups exist. Each group becomes one cell spanning
          // its positions, with blank side-bar cells at either end.
          if (Header.Groups.Count > 0)
          {
            // AppendFormat is called with no arguments here, so it only appends the literal text.
            htmlText.AppendFormat("<tr>");
            // SideBar
            if (SideBar.Visible && (SideBar.Position == SideBarPosition.Left || SideBar.Position == SideBarPosition.LeftRight))
              htmlText.AppendFormat("<td style=\"border:1px solid " + HtmlUtil.RGBtoHex(Header.LineColor) + "\">&nbsp;</td>");

            // i is a 1-based position counter that runs across all groups, so each group takes the
            // next header.Span positions in order.
            int i = 1;
            foreach (HeaderGroup header in Header.Groups)
            {
              // Without AutoSize a group spans Span table columns, doubled under overlap because
              // every position is followed by a spacer column.
              lintSpan = header.Span;
              if (OverlapAllowed)
                lintSpan *= 2;

              // Under AutoSize a position covers MaxEventsInPos columns, so the span becomes their
              // sum over the group's positions, plus one spacer per position under overlap.
              // Example: Span 2 over positions with 3 and 1 events, overlap on: 3+1+1+1 gives
              // colspan 6. A sum of 0 or 1 keeps the Span-based value.
              if (AutoSize)
              {
                int fcw = 0;
                for (int n = 0; n < header.Span; n++)
                {
                  fcw += MaxEventsInPos(i - 1);
                  i++;
                  if (OverlapAllowed) fcw++;
                }
                if (fcw > 1) lintSpan = fcw;
              }

              // Make a gradient
              string lstrGradient = string.Empty;
              // A gradient is added only when BackColorTo is set. It uses the IE DXImageTransform
              // filter from BackColor to BackColorTo, with GradientType 0 for vertical and 1 for
              // any other direction.
              if (header.BackColorTo != Color.Empty)
              {
                int iG = 1;
                if (header.GradientDirection == GradientDirection.Vertical)
                  iG = 0;
                lstrGradient = "FILTER: progid:DXImageTransform.Microsoft.Gradient(GradientType=" + iG + ", StartColorStr=" + HtmlUtil.RGBtoHex(header.BackColor) + ",EndColorStr=" +
                  HtmlUtil.RGBtoHex(header.BackColorTo) + ");";
              }

              // Double quotes in the caption become &quot;, and any other markup in it is written
              // unchanged. Alignment, height and font come from the shared Header settings, while
              // the background comes from the group.
              htmlText.AppendFormat("<td valign=\"middle\" style=\"" + lstrGradient + "text-align:{0};height:{1}px;font-family:{2};font-size:{3};background-color:{4};border:1px solid {6};\" colspan=\"{5}\">{7}</td>", Header.Alignment.ToString().ToLower(), Header.Height, Header.GroupFont.Name, Header.GroupFont.Size, HtmlUtil.RGBtoHex(header.BackColor), lintSpan, HtmlUtil.RGBtoHex(Header.LineColor), header.Caption.Replace("\"", "&quot;"));
            }
            // SideBar
            if (SideBar.Visible && (SideBar.Position == SideBarPosition.Right || SideBar.Position == SideBarPosition.LeftRight))
              htmlText.AppendFormat("<td style=\"border:1px solid " + HtmlUtil.RGBtoHex(Header.LineColor) + ";\">&nbsp;</td>");

            // Closes the group row, which has one cell per group plus any side-bar cells.
            htmlText.AppendFormat("</tr>");
          }

          // Top: SubGroup header
          if (Header.SubGroups.Count > 0)
          {
            // The subgroup row follows the group row and is built the same way, but with
            // SubGroupFont.
            htmlText.AppendFormat("<tr>");
            // SideBar
            if (SideBar.Visible && (SideBar.Position == SideBarPosition.Left || SideBar.Position == SideBarPosition.LeftRight))
              htmlText.AppendFormat("<td style=\"border:1px solid " + HtmlUtil.RGBtoHex(Header.LineColor) + ";\">&nbsp;</td>");

            // The counter restarts at 1, so subgroups are laid over the positions independently of
            // the groups above.
            int i = 1;
            foreach (HeaderGroup header in Header.SubGroups)
            {
              lintSpan = header.Span;
              if (OverlapAllowed)
                lintSpan *= 2;
              // Same AutoSize rule as for groups: event columns of each covered position plus one
              // spacer each under overlap.
              if (AutoSize)
              {
                int fcw = 0;
                for (int n = 0; n < header.Span; n++)
                {
                  fcw += MaxEventsInPos(i - 1);
                  i++;
                  if (OverlapAllowed) fcw++;
                }
                if (fcw > 1) lintSpan = fcw;
              }

              // Make a gradient
              string lstrGradient = string.Empty;
              // Same gradient rule as in the group row: vertical gives type 0, anything else type
              // 1.
              if (header.BackColorTo != Color.Empty)
              {
                int iG = 1;
                if (header.GradientDirection == GradientDirection.Vertical)
                  iG = 0;
                lstrGradient = "FILTER: progid:DXImageTransform.Microsoft.Gradient(GradientType=" + iG + ", StartColorStr=" + HtmlUtil.RGBtoHex(header.BackColor) + ",EndColorStr=" +
                  HtmlUtil.RGBtoHex(header.BackColorTo) + ");";
              }
              // Subgroup caption cell with the same quote escaping as the group captions.
              htmlText.AppendFormat("<td valign=\"middle\" style=\"" + lstrGradient + "text-align:{0};height:{1}px;font-family:{2};font-size:{3};background-color:{4};border:1px solid {6};\" colspan=\"{5}\">{7}</td>", Header.Alignment.ToString().ToLower(), Header.Height, Header.SubGroupFont.Name, Header.SubGroupFont.Size, HtmlUtil.RGBtoHex(header.BackColor), lintSpan, HtmlUtil.RGBtoHex(Header.LineColor), header.Caption.Replace("\"", "&quot;"));
            }
            // SideBar
            if (SideBar.Visible && (SideBar.Position == SideBarPosition.Right || SideBar.Position == SideBarPosition.LeftRight))
              htmlText.AppendFormat("<td style=\"border:1px solid " + HtmlUtil.RGBtoHex(Header.LineColor) + ";\">&nbsp;</td>");

            // Ends the subgroup row.
            htmlText.AppendFormat("</tr>");
          }

          // Top: Column Header
          if (PositionsPerGroup >= 1)
          {
            // The column-group caption row is written only when PositionsPerGroup is at least 1,
            // which also guarantees that the divisions and remainders below never divide by zero.
            htmlText.AppendFormat("<tr height=\"{0}px\" width=\"{1}\">\n", _header.Height, Width);
            int fGroup;
            // j runs from 0 to _positions.Count inclusive. Index 0 stands for the left side-bar
            // slot and 1 to Count for the positions.
            for (int j = 0; j <= _positions.Count; j++)
            {
              // fGroup is the 0-based group of position j. With PositionsPerGroup 3, j=1..3 give 0
              // and j=4..6 give 1. It is read only for j above 0.
              fGroup = (j - 1) / PositionsPerGroup;
              // The left side-bar slot opens a cell with a blank caption. Its content and closing
              // tag come from the shared block further down.
              if (j == 0 && _sideBar.Visible && fSideBarAtLeft)
              {
                lstrCaption = "&nbsp;";
                htmlText.AppendFormat("<td id=\"{0}Caption\" style=\"border:1px solid {1}\" {2}>\n",
                  StyleUniqueID, lstrLineColor, lstrSideBarWidth);
              }
              else
              {
                if (j > 0)
                {
                  // A cell opens only on the first position of each group. The other positions of
                  // the group are covered by its colspan and emit nothing.
                  if ((j - 1) % PositionsPerGroup == 0)
                  {
                    lintColumn = 0;
                    // lintColumn now counts table columns for the group: summed event columns
                    // under AutoSize, otherwise one per position. Example: PositionsPerGroup 3
                    // with 2, 1 and 1 events gives 4.
                    if (AutoSize)
                    {
                      for (int pg = 0; pg < PositionsPerGroup; pg++)
                        lintColumn += MaxEventsInPos(j + pg - 1);
                    }
                    else
                    {
                      lintColumn = PositionsPerGroup;
                    }
                    // Under overlap every position adds a spacer column, so the colspan is the
                    // column count plus PositionsPerGroup. That gives 4+3=7 in the example, or
                    // 3+3=6 without AutoSize. A one-column group spans its column and its spacer,
                    // hence 2.
                    if (OverlapAllowed)
                    {
                      if (lintColumn > 1 && j > 0)
                      {
                        int fC = 0;
                        fC = lintColumn + PositionsPerGroup;
                        lstrColumn = " colspan=\"" + fC.ToString() + "\"";
                      }
                      else
                        lstrColumn = " colspan=\"2\"";
                    }
                    else
                    {
                      // Without overlap the colspan equals the column count, and it is left out
                      // when that count is one.
                      if (lintColumn > 1 && j > 0)
                        lstrColumn = " colspan=\"" + lintColumn.ToString() + "\"";
                      else
                        lstrColumn = string.Empty;
                    }

                    htmlText.AppendFormat("<td id=\"{0}Caption\"{1}>\n", StyleUniqueID, lstrColumn, fColWidth);

                    // The caption is taken from _groupCaptions only when an entry exists at index
                    // fGroup.
                    if (_groupCaptions.Count >= ((fGroup) + 1))
                      lstrCaption = _groupCaptions[fGroup].Text;

                    // An empty caption becomes a non-breaking space so the cell is never empty.
                    if (lstrCaption.Length == 0)
                      lstrCaption = "&nbsp;";
                  }
                }
              }

              // Only render cell's content if the outer table is open.
              if ((j == 0 && _sideBar.Visible && fSideBarAtLeft) || (j > 0 && (j - 1) % PositionsPerGroup == 0))
              {
                // This condition matches exactly the cases that opened a td above, so each opened
                // cell gets one caption DIV, clipped to the header height, and its closing tag.
                htmlText.AppendFormat("<div style=\"overflow:hidden;" + " height:{0}px\">\n{1}\n</div>\n\n</td>\n", _header.Height, lstrCaption);
              }
            }
            // The right side-bar caption cell holds a blank DIV sized to the header height and to
            // the side-bar width less 1 px for IE or 3 px elsewhere.
            if (_sideBar.Visible && fSideBarAtRight)
            {
              int fW = _sideBar.Width;
              if (_browser == BrowserType.IE)
                fW -= 1;
              else
                fW -= 3;
              htmlText.AppendFormat("<td id=\"{0}Caption\" style=\"border:1px solid {1};\" height=\"{2}px\" {3}>\n<div style=\"overflow:hidden; height:{4}px;width:{5}px;\">&nbsp;</div>\n</td>\n", StyleUniqueID, lstrLineColor, _header.Height, lstrSideBarWidth, _header.Height, fW);
            }
            // Ends the column-group caption row.
            htmlText.Append("</tr>\n");
          }
        }

        // Header - Top - Positions
        if (Header.Position == HeaderPosition.Top || Header.Position == HeaderPosition.Both)
        {
          // Starts the position caption row. The caption is cleared so the left side-bar slot does
          // not inherit a group caption.
          lstrCaption = string.Empty;
          htmlText.AppendFormat("<tr height=\"{0}px\">\n", _header.Height, Width);
          // Same 0 to Count scan as above, with index 0 reserved for the left side bar.
          for (int i = 0; i <= _positions.Count; i++)
          {
            if (i == 0 && _sideBar.Visible && fSideBarAtLeft)
            {
              // Empty( first) position, side bar
              string lstrImage = string.Empty;
              // With TopLeftvCalendar the top-left cell gets a clickable icon. By default it is a
              // Webdings character sized like the header font, or an IMG when a vCalendar glyph
              // path is configured.
              if (TopLeftvCalendar)
              {
                string lstrIcon = "<FONT face='Webdings' style=\"font-size:" + Header.Font.Size.ToString() + ";\">&#166;</FONT>";
                if (_eventCaption.Glyphs.vCalendarEvent != string.Empty)
                {
                  // Backslashes in the glyph path become slashes. An app-relative "~/" path is
                  // resolved through the page, except while design is simulated or when there is
                  // no Page.
                  lstrIcon = _eventCaption.Glyphs.vCalendarEvent.Replace('\\', '/');
                  if (!_simulateDesigning && lstrIcon.IndexOf("~/") >= 0 && Page != null)
                    lstrIcon = Page.ResolveUrl(lstrIcon);
                  lstrIcon = "<IMG src='" + lstrIcon + "'>";
                }
                // A click posts back to this control with the argument "vCalAll", and only while
                // the client variable wpenabled is true.
                string lstrEventType = "vCalAll";
                string lstrUserId = this.UniqueID;
                string lstrPostBack = "if(wpenabled) __doPostBack('" + lstrUserId + "','" + lstrEventType + "')";
                lstrImage = "<SPAN title=\"" + EventCaption.Hints.vCalendarFileEvent + "\" style=\"cursor:pointer;cursor:hand;\" onclick=\"" + lstrPostBack + "\">" + lstrIcon + "</SPAN>";
              }
              // The IE variant nests a one-cell table inside DIVs clipped to SideBar.Width - 1.
              // The other variant also fixes the height to the header height and uses
              // SideBar.Width - 3. TopLeftCell and the icon are written next to each other.
              if (_browser == BrowserType.IE)
                htmlText.AppendFormat("<TD valign=\"top\" id=\"{0}CaptionTL\" width=\"{3}px\" style=\"border:1px solid {1};\"><DIV style=\"overflow:hidden;width:{3}px\"><TABLE id=\"{0}CaptionTL\" cellspacing=\"0\" cellpadding=\"0\" width=\"{3}px\" style=\"border-collapse:collapse\"><TR><TD width=100%><DIV style=\"overflow:hidden;width:{3}px\">{4}&nbsp;{5}</DIV></TD></TR></TABLE></DIV></TD>", StyleUniqueID, lstrLineColor, lstrSideBarWidth, (_sideBar.Width - 1).ToString(), TopLeftCell, lstrImage);
              else
                htmlText.AppendFormat("<td valign=\"top\" id=\"{0}CaptionTL\" style=\"border:1px solid {1};\" {2}><div style=\"overflow:hidden;height:{4}px;width:{3}px\"><table {2} cellpadding=\"0\" cellspacing=\"0\"><tr><td width=100% style=\"height:{4}px;\"><div style=\"overflow:hidden;height:{4}px;width:{3}px\">{5}&nbsp;{6}</div></td></tr></table></div></td>\n", StyleUniqueID, lstrLineColor, lstrSideBarWidth, (_sideBar.Width - 3).ToString(), _header.Height, TopLeftCell, lstrImage);
            }
            else
            {
              // Position captions
              if (i > 0)
              {

                // Compute valid colspan for position, if auto sized
                int intMaxEventsInPos = MaxEventsInPos(i - 1);
                // Under AutoSize a position caption spans as many columns as MaxEventsInPos
                // reports for that position. Otherwise each caption covers exactly one column.
                if (AutoSize)
                {
                  if (intMaxEventsInPos > 1 && i > 0)
                    lstrColumn = " colspan=\"" + intMaxEventsInPos.ToString() + "\"";
                  else
                    lstrColumn = string.Empty;
                }
                else
                  lstrColumn = string.Empty;

                string lstrEvents = string.Empty;

                // A configured client HeaderClick handler is called and its result is returned
                // from onclick.
                if (this.ClientEvents.HeaderClick.Length > 0)
                {
                  lstrEvents += "return " + ElementID + "ceHC('" + i.ToString() + "');";
                }
                // A server HeaderClick handler adds a postback whose argument is "HeaderClick#"
                // plus the 1-based position, so the third caption sends "HeaderClick#3".
                if (_headerClick != null)
                {
                  lstrEvents += "__doPostBack('" + this.UniqueID + "','HeaderClick' + '#' + ('" + i.ToString() + "'));";
                }
                // With neither handler set, no onclick attribute is written.
                if (lstrEvents.Length > 0)
                  lstrEvents = " onclick=\"" + lstrEvents + "\"\n";

                // Caption cells are fColWidth wide in IE and one pixel narrower elsewhere. The
                // same split applies to the DIV that follows.
                if (_browser == BrowserType.IE)
                  htmlText.AppendFormat("<td " + lstrEvents + " width=\"{0}\" id=\"{1}Caption\"{2}>\n", fColWidth, StyleUniqueID, lstrColumn);
                else
                  htmlText.AppendFormat("<td " + lstrEvents + " width=\"{0}\" id=\"{1}Caption\"{2}>\n", fColWidth - 1, StyleUniqueID, lstrColumn);
                // _positions is 0-based while i is 1-based, hence i - 1. A position with an empty
                // caption shows a padded non-breaking space.
                lstrCaption = ((Position)_positions[i - 1]).Caption;
                if (lstrCaption.Length == 0)
                  lstrCaption = " &nbsp; ";
              }
            }

            // Only render cell's content if the outer table is open.
            if (i > 0)
            {
              // The DIV clips the caption to the header height and the column width, then closes
              // the cell.
              if (_browser == BrowserType.IE)
                htmlText.AppendFormat("<div style=\"overflow:hidden; height:{0}px;width:{1}px\">\n{2}\n</div>\n</td>\n", _header.Height, fColWidth, lstrCaption);
              else
                htmlText.AppendFormat("<div style=\"overflow:hidden; height:{0}px;width:{1}px\">\n{2}\n</div>\n</td>\n", _header.Height, fColWidth - 1, lstrCaption);

              // Insert column overlap area
              if (OverlapAllowed)
              {
                // Under overlap a spacer cell follows each position caption. It is
                // OverlapSpacerWidth pixels wide in IE and one less elsewhere, and filled with the
                // overlap colour.
                if (_browser == BrowserType.IE)
                  htmlText.AppendFormat("<td bgcolor=\"{0}\" style=\"border:1px solid {1};\" width=\"{2}\"><SPAN id=\"cs\"><DIV id=\"cD\">&nbsp;</DIV></SPAN></td>", _overlapColorHex, lstrLineColor, (OverlapSpacerWidth).ToString() + "px");
                else
                  htmlText.AppendFormat("<td bgcolor=\"{2}\" style=\"border-color:{1}\" width=\"{0}\">\n<span><div>&nbsp;</div></span>\n</td>\n",
                    (OverlapSpacerWidth - 1).ToString() + "px", lstrLineColor, _overlapColorHex);

              }
            }
          }
          // The right side-bar cell in the caption row is blank and clipped to the header height.
          if (_sideBar.Visible && fSideBarAtRight)
          {
            htmlText.AppendFormat("<td id=\"{0}Caption\"  style=\"border-color:{1}\" {2}>\n<div style=\"overflow:hidden; height:{3}px;\" {2}>&nbsp;</div>\n</td>\n", StyleUniqueID, lstrLineColor, lstrSideBarWidth, _header.Height);
          }
          // Ends the position caption row.
          htmlText.Append("</tr>");
        }//Positions
        //Header top, events
        bool fIsFound = false;
        // intEventPos is reused below as a resource-list index that is then replaced by that
        // resource's ResourceID.
        int intEventPos = 0;
        // The header-events row is emitted only if at least one event is both InHeader and
        // Visible, and the scan stops at the first such event.
        if (_events != null)
        {
          for (int i = 0; i < _events.Count; i++)
          {
            fIsFound = ((PlannerEvent)_events[i]).InHeader && ((PlannerEvent)_events[i]).Visible;
            if (fIsFound)
            {
              break;
            }
          }
        }
        if (fIsFound)
        {
          htmlText.Append("<tr>\n");
          // One cell per position, plus side-bar filler, holding the events that belong to the
          // header area.
          for (int i = 0; i <= _positions.Count; i++)
          {
            // The left side-bar filler cell is header-height tall. The non-IE form nests a clipped
            // table, as the caption cells do.
            if (i == 0 && _sideBar.Visible && fSideBarAtLeft)
            {
              if (_browser == BrowserType.IE)
                htmlText.AppendFormat("<td style=\"border-color:{0};\" height=\"{1}px\" {2}>\n<div style=\"overflow:hidden; height:{1}px\">\n&nbsp;\n</div>\n</td>\n", _header.LineColorHex, _header.Height, lstrSideBarWidth);
              else
                htmlText.AppendFormat("<td valign=\"top\" style=\"border-color:{0}\" height=\"{1}px\" {2}><div style=\"overflow:hidden;height:{1}px\" {2}><table {2} cellpadding=\"0\" cellspacing=\"0\"><tr><td width=100% valign=\"top\" style=\"height:{1}px;\"><div style=\"overflow:hidden;height:{1}px;\" {2}>&nbsp;</div></td></tr></table></div></td>\n", _header.LineColorHex, _header.Height, lstrSideBarWidth);
            }
            else
            {
              if (i > 0)
              {
                // intMaxEvents is passed to RenderItem for each header event in this position.
                int intMaxEvents = MaxEventsInPos(i - 1);
                // Same colspan rule as the caption row. The fallback is a single space rather than
                // an empty string.
                if (AutoSize)
                {
                  if (intMaxEvents > 1 && i > 0)
                    lstrColumn = " colspan=\"" + intMaxEvents.ToString() + "\"";
                  else
                    lstrColumn = " ";
                }
                else
                  lstrColumn = " ";
                // Define style
                if (_browser == BrowserType.IE)
                  htmlText.AppendFormat("<td style=\"border-color:{0}\" valign=\"top\" width=\"{1}px\" ", _header.LineColorHex, fColWidth);
                else
                  htmlText.AppendFormat("<td style=\"border-color:{0}\" valign=\"top\" width=\"{1}px\" ", _header.LineColorHex, fColWidth - 1);
                // HtmlUtil turns the header alignment into attribute text, which is written
                // together with the colspan before the tag closes.
                string lstrAlign = HtmlUtil.HtmlAlign(_header.Alignment);
                htmlText.AppendFormat(" style=\"{0}\"{1}>\n", lstrAlign, lstrColumn);

                // The DIV width is fColWidth in IE and one pixel less elsewhere, matching the
                // cell.
                string strWidth = (fColWidth).ToString();
                if (_browser != BrowserType.IE)
                  strWidth = (fColWidth - 1).ToString();

                htmlText.AppendFormat("<div style=\"overflow:hidden;width:{0}px\">", strWidth);
                if (_browser == BrowserType.IE)
                  htmlText.Append("\n");

                // Find correct event and render it
                for (int j = 0; j < _events.Count; j++)
                {
                  // Every event is tested against every position cell, so the work grows with
                  // events times positions.
                  PlannerEvent = ((PlannerEvent)_events[j]);

                  // fAddCell marks a column or resource match and fDateEquals a date match. Both
                  // must be true to render the event here.
                  bool fDateEquals = false;
                  bool fAddCell = false;
                  DateTime gDate;
                  {
                    // Outside the "Day" and "Multi month" planner types, an event belongs to the
                    // column whose 0-based index equals its Position, and no date check is made.
                    if (Mode.PlannerType != "Day" && Mode.PlannerType != "Multi month")
                    {
                      // in Normal mode, the event's position selects the column
                      if (PlannerEvent.Position == (i - 1))
                      {
                        fDateEquals = true;
                        fAddCell = true;
                      }
                    }
                    else
                    {
                      if (Mode.PlannerType == "Day")
                      {
                        // In the "Day" type the column maps to a date gDate and, for the resource
                        // mappings, to a resource. The date test follows the switch.
                        switch (Mode.DayMapping)
                        {
                          // MultiDay: column i is the day i-1 after CurrentDate, for any resource.
                          case DayMapType.MultiDay:
                            // in Multi Day mode, each column is a day
                            fAddCell = true;
                            gDate = Mode.CurrentDate.AddDays(i - 1);
                            break;
                          // MultiDayResource: columns are grouped by day, with PositionsPerGroup
                          // resources per day. The slot within the group is compared directly with
                          // ResourceID. Example: PositionsPerGroup 3 and i=5 give day +1 and
                          // resource 1.
                          case DayMapType.MultiDayResource:
                            gDate = Mode.CurrentDate.AddDays((i - 1) / PositionsPerGroup);
                            if ((i - 1) % PositionsPerGroup == PlannerEvent.ResourceID)
                              fAddCell = true;
                            break;
                          // MultiResourceDay: columns are grouped by resource, with
                          // PositionsPerGroup days each. The group index is looked up in Resources
                          // when in range, otherwise it is compared as is. Example:
                          // PositionsPerGroup 3 and i=5 give day +1 and Resources[1].
                          case DayMapType.MultiResourceDay:
                            gDate = Mode.CurrentDate.AddDays((i - 1) % PositionsPerGroup);
                            intEventPos = (i - 1) / PositionsPerGroup;
                            if (Resources.Count > intEventPos)
                            {
                              Resource gResource = (Resource)Resources[intEventPos];
                              intEventPos = gResource.ResourceID;
                            }
                            if (intEventPos == PlannerEvent.ResourceID)
                              fAddCell = true;
                            break;
                          // MultiResource: every column is one resource on CurrentDate, looked up
                          // in Resources by column index when in range.
                          case DayMapType.MultiResource:
                            gDate = Mode.CurrentDate;
                            intEventPos = i - 1;
                            if (Resources.Count > intEventPos)
                            {
                              Resource gResource = (Resource)Resources[intEventPos];
                              intEventPos = gResource.ResourceID;
                            }
                            if (intEventPos == PlannerEvent.ResourceID)
                              fAddCell = true;
                            break;
                          // Any other mapping behaves like MultiDay: column i is day i-1 and every
                          // resource matches.
                          default:
                            gDate = Mode.CurrentDate.AddDays(i - 1);
                            fAddCell = true;
                            break;
                        }
                        // The date matches when gDate lies between the event's start and end
                        // dates, both inclusive.
                        if (DateTime.Compare(PlannerEvent.PlannerEndTime.Date, gDate) >= 0 && DateTime.Compare(gDate, PlannerEvent.PlannerStartTime.Date) >= 0)
                          fDateEquals = true;
                        // An event whose start and end dates both equal DateTime(0), the default
                        // value, matches every column date.
                        if (DateTime.Compare(PlannerEvent.PlannerEndTime.Date, new DateTime(0)) == 0 &&
                          DateTime.Compare(new DateTime(0), PlannerEvent.PlannerStartTime.Date) == 0)
                          fDateEquals = true;
                      }
                      else
                      {
                        // "Multi month": column i is the month i-1 after CurrentDate. An event
                        // matches when it ends on or after gDate and starts no later than gDate
                        // plus the number of days in that month, so a 30-day month gives a 30-day
                        // window.
                        fAddCell = true;
                        gDate = Mode.CurrentDate.AddMonths(i - 1);
                        // make sure that events are found if planner mode is multi month
                        if (DateTime.Compare(PlannerEvent.PlannerEndTime.Date, gDate) >= 0 && DateTime.Compare(gDate.AddDays(DateTime.DaysInMonth(gDate.Year, gDate.Month)), PlannerEvent.PlannerStartTime.Date) >= 0)
                          fDateEquals = true;
                        // Events with both dates at DateTime(0) match in this mode as well.
                        if (DateTime.Compare(PlannerEvent.PlannerEndTime.Date, new DateTime(0)) == 0 &&
                          DateTime.Compare(new DateTime(0), PlannerEvent.PlannerStartTime.Date) == 0)
                          fDateEquals = true;
                      }
                    }
                  }

                  // The event must be InHeader and CanBeDisplayed, and both tests must pass. The
                  // wrapper DIV id joins "RenderItem", ElementID and the event's index in _events.
                  if (PlannerEvent.InHeader && PlannerEvent.CanBeDisplayed() && fDateEquals != false && fAddCell)
                  {
                    htmlText.AppendFormat("<div id=\"{0}\">", "RenderItem" + ElementID + _events.IndexOf(PlannerEvent));
                    RenderItem(htmlText, PlannerEvent, j, 0, intMaxEvents, false, false, 0);
                    htmlText.AppendFormat("</div>");

                    // In Popup edit mode each rendered header event also has its popup built by
                    // RenderPopup. _hiddenPopups is appended after the final table.
                    if (EditType == EditType.Popup)
                      RenderPopup(PlannerEvent, j);
                  }
                  else
                  {
                    // Non-IE browsers get a non-breaking space for each event that does not go
                    // into this cell.
                    if (_browser != BrowserType.IE)
                      htmlText.Append("&nbsp;");
                  }
                }
                // Closes the clipping DIV and the event cell.
                htmlText.Append("\n</div>\n</td>\n");
                // Under overlap each header-events cell is followed by a spacer cell in the
                // overlap colour.
                if (OverlapAllowed)
                {
                  if (_browser == BrowserType.IE)
                    htmlText.AppendFormat("<td style=\"border-color:{0};\" bgcolor=\"{1}\" width=\"{2}\"></td>\n", _header.LineColorHex, _overlapColorHex, (OverlapSpacerWidth).ToString() + "px");
                  else
                    htmlText.AppendFormat("<td bgcolor=\"{1}\" style=\"border-color:{0};\" width=\"{2}\">\n<span><div>&nbsp;</div></span>\n</td>\n",
                    _header.LineColorHex, _overlapColorHex, (OverlapSpacerWidth - 1).ToString() + "px");
                }
              }
            }
          }
          // Ends the header-events row.
          htmlText.Append("\n</tr>\n");
        }
      }
      // The top completion row depends only on Completion settings, not on whether the header is
      // visible.
      if (Completion.Visible && (Completion.Position == HeaderPosition.Top || Completion.Position == HeaderPosition.Both))
      {
        lstrCaption = string.Empty;
        string lstrStyle = string.Empty;
        htmlText.AppendFormat("<tr height=\"{0}px\" width=\"{1}\">", _completion.Height, Width);
        // Same 0 to Count scan, with index 0 as the left side-bar slot.
        for (int i = 0; i <= _positions.Count; i++)
        {
          // The left side-bar completion cell uses the CompletionTL id and identical markup for
          // both browser kinds.
          if (i == 0 && _sideBar.Visible && fSideBarAtLeft)
          {
            if (_browser == BrowserType.IE)
              htmlText.AppendFormat("<td valign=\"top\" id=\"{0}CompletionTL\" bordercolor=\"{1}\" {2}>\n&nbsp;</td>\n", StyleUniqueID, HtmlUtil.RGBtoHex(Completion.BorderColor), lstrSideBarWidth);
            else
              htmlText.AppendFormat("<td valign=\"top\" id=\"{0}CompletionTL\" bordercolor=\"{1}\" {2}>\n&nbsp;</td>\n", StyleUniqueID, HtmlUtil.RGBtoHex(Completion.BorderColor), lstrSideBarWidth);
          }
          else
          {
            if (i > 0)
            {
              // Compute valid colspan for position, if auto sized
              int intMaxEventsInPos = MaxEventsInPos(i - 1);
              // Same AutoSize colspan rule as the caption rows.
              if (AutoSize)
              {
                if (intMaxEventsInPos > 1 && i > 0)
                  lstrColumn = " colspan=\"" + intMaxEventsInPos.ToString() + "\"";
                else
                  lstrColumn = string.Empty;
              }
              else
                lstrColumn = string.Empty;

              // Cell ids end with the 1-based position, for example CompletionT3. IE centres the
              // text inline, while other browsers use lstrStyle.
              if (_browser == BrowserType.IE)
                htmlText.AppendFormat("<td width=\"{0}\"id=\"{1}CompletionT{3}\"{2} style=\"text-align:center;\">\n", fColWidth, StyleUniqueID, lstrColumn, i);
              else
                htmlText.AppendFormat("<td width=\"{0}\" id=\"{1}CompletionT{3}\"{2} style=\"" + lstrStyle + "\">\n", fColWidth - 1, StyleUniqueID, lstrColumn, i);

              // Apply edit mode specific properties
              if (DesignMode)
              {
                // In design mode the caption is the completion value followed by a percent sign,
                // and the Count check keeps index i-1 valid. Outside design mode the caption stays
                // empty, so every cell shows a padded blank.
                if (_completions.Count >= i)
                  lstrCaption = ((int)_completions[i - 1]).ToString() + "%";

                // The completion style adds centred text plus whichever font name, colour, size,
                // bold and italic settings are present.
                lstrStyle += "text-align:center;";
                if (Completion.Font.Name != string.Empty)
                  lstrStyle += "font-family:" + Completion.Font.Name + ";";
                if (Completion.ForeColor != Color.Empty)
                  lstrStyle += "color:" + HtmlUtil.RGBtoHex(Completion.ForeColor) + ";";
                if (Completion.Font.Size.ToString() != string.Empty)
                  lstrStyle += "font-size:" + Completion.Font.Size + ";";
                if (Completion.Font.Bold)
                  lstrStyle += "font-weight:bold;";
                if (Completion.Font.Italic)
                  lstrStyle += "font-style:italic;";
              }

              // If neccessary add separation tags
              if (lstrCaption.Length == 0)
                lstrCaption = " &nbsp; ";
              else
                lstrCaption = "<table style=\"" + lstrStyle + "\" cellpadding=0 cellspacing=0 border=0 width=100% height=100%><tr><td valign=center>" +
                  lstrCaption + "</td></tr></table>";
            }
            // The DIV clips the completion caption to the completion height and the column width.
            if (i > 0)
            {
              if (_browser == BrowserType.IE)
                htmlText.AppendFormat("<div style=\"overflow:hidden; height:{0}px;width:{1}px;\">\n{2}\n</div>\n</td>\n", _completion.Height, fColWidth, lstrCaption);
              else
                htmlText.AppendFormat("<div style=\"overflow:hidden; height:{0}px;width:{1}px;\">\n{2}\n</div>\n</td>\n", _completion.Height, fColWidth - 1, lstrCaption);
              // Insert column overlap area
              if (OverlapAllowed)
              {
                // Under overlap a spacer cell follows each completion cell, bordered with the
                // completion border colour.
                if (_browser == BrowserType.IE)
                  htmlText.AppendFormat("<td bgcolor=\"{0}\" bordercolor=\"{1}\" width=\"{2}\">&nbsp;</td>", _overlapColorHex, HtmlUtil.RGBtoHex(Completion.BorderColor), (OverlapSpacerWidth).ToString() + "px");
                else
                  htmlText.AppendFormat("<td bgcolor=\"{0}\" bordercolor=\"{1}\" width=\"{2}\">\n<span><div>&nbsp;</div></span>\n</td>\n",
                    _overlapColorHex, HtmlUtil.RGBtoHex(Completion.BorderColor), (OverlapSpacerWidth - 1).ToString() + "px");
              }
            }
          }
        }
        // The right side-bar completion cell is blank and clipped to the completion height.
        if (_sideBar.Visible && fSideBarAtRight)
        {
          htmlText.AppendFormat("<td id=\"{0}CompletionTR\"  style=\"border-color:{1}\" {2}>\n<div style=\"overflow:hidden; height:{3}px;\" {2}>&nbsp;</div>\n</td>\n", StyleUniqueID, lstrLineColor, lstrSideBarWidth, _completion.Height);
        }
        htmlText.Append("</tr>");
      }

      // event area
      if (!AutoSize)
      {
        // The scroll area height starts from the control height less the header rows: one header
        // height for Top or Bottom, two for Both. A column-group row takes one more. Example:
        // Height 500, header 30, Both, PositionsPerGroup 1 gives 500-60-30=410.
        int intHeight = (int)this.Height.Value;
        // reduce available height with header and completion space
        if (_header.Visible)
        {
          switch (_header.Position)
          {
            case HeaderPosition.Top:
              intHeight = (int)this.Height.Value - _header.Height;
              break;
            case HeaderPosition.Bottom:
              intHeight = (int)this.Height.Value - _header.Height;
              break;
            case HeaderPosition.Both:
              intHeight = (int)this.Height.Value - (2 * _header.Height);
              break;
          }
          if (PositionsPerGroup > 0)
            intHeight -= _header.Height;
        }

        // Background or BackgroundImage to paint over
        string strAreaBackground = "";
        // Same background rule as the header table: OverlapColor, or the image path with forward
        // slashes.
        if (BackgroundImage.Length == 0)
          strAreaBackground = " bgcolor=\"" + HtmlUtil.RGBtoHex(OverlapColor) + "\" ";
        else
          strAreaBackground = " background=\"" + BackgroundImage.Replace("\\", "/") + "\" ";

        // The scroll DIV is the table width plus 17 pixels in IE and exactly the table width
        // elsewhere.
        string strWidth = "width:" + (fTableWidth + 17).ToString() + "px";
        if (_browser != BrowserType.IE)
          strWidth = "width:" + (fTableWidth).ToString() + "px";
        // Get Scrollpos when not in AutoSize mode
        string lstrScrollpos = "";
        if (!AutoSize)
          lstrScrollpos = "GetScrollPos()";

        // Closes the header table and opens a DIV with overflow auto and the computed height,
        // holding a new body table. That table carries the TABLE+ElementID id and the same mouse
        // handlers, and both scrolling and blur call GetScrollPos.
        htmlText.AppendFormat("</TABLE><DIV id=\"div{3}\" onScroll=\"GetScrollPos()\" style=\"overflow:auto;height:" + intHeight + "px;" + strWidth + "\"><TABLE onBlur=\"{5}\" onMouseUp=\"tableMU(event)\" onmousemove=\"" + setPlannerObj + "tableMM(event)\" onmouseover=\"tableMO(event)\" onmousedown=\"tableMD(event)\"" +
          " id=\"TABLE{3}\"" + lstrMouseEvents + strAreaBackground + "width=\"{0}\" {1} border=\"1\" bordercolor=\"{2}\" cellpadding=\"0\" cellspacing=\"0\">\n", fTableWidth, lstrBorderCollapse, lstrBorderColor, ElementID, HtmlUtil.RGBtoHex(OverlapColor), lstrScrollpos);
      }

      // data body
      lstrAddAttrib = string.Empty;
      // The body has RowCount(this) rows of RowHeight pixels each, both taken from the display
      // settings.
      int fRowHeight = _display.RowHeight;
      for (int i = 0; i < _display.RowCount(this); i++)
      {
        // Row start
        htmlText.AppendFormat("<TR height=\"{0}px\">", fRowHeight);
        // fSBOccupied is true only when the side bar shows occupied rows and an event begins at
        // row i. It goes to RenderSideBar on both sides.
        bool fSBOccupied = (_sideBar.ShowOccupied && FindEventAtBegin(i) != null);

        int j;
        for (j = 0; j <= _positions.Count; j++)
        {
          // Column 0 is the left side bar. RenderSideBar writes its cell for this row.
          if (j == 0 && _sideBar.Visible && fSideBarAtLeft) // First
            RenderSideBar(htmlText, i, j, fSBOccupied);
          else
          {
            if (j > 0)
            {
              int intEventHeight = 0, intOccupied = 0;
              // Each position splits into MaxEventsInPos subcolumns. intOccupied takes the
              // Conflicts count of the event FindEvent returns for this row and position, or stays
              // 0.
              int intMaxEventsInPos = MaxEventsInPos(j - 1);
              PlannerEvent = FindEvent(i, j - 1);
              if (PlannerEvent != null)
                intOccupied = PlannerEvent.Conflicts;
              int n;
              // Runs of empty subpositions are counted in intEventHeight. RenderCellToColumn
              // receives that count before the next found event and once more after the loop.
              // Example: subpositions empty, event, empty give calls with count 1, then the event
              // with 0, then count 1 with n=3.
              for (n = 0; n < intMaxEventsInPos; n++)
              {
                PlannerEvent = FindEventAtSubposition(i, j - 1, n);
                if (PlannerEvent != null)
                {
                  if (intEventHeight > 0)
                    RenderCellToColumn(htmlText, PlannerEvent, i, n, intMaxEventsInPos, intOccupied, j, intEventHeight);
                  // The run is reset before rendering the event itself, so its call always passes
                  // 0.
                  intEventHeight = 0;
                  RenderCellToColumn(htmlText, PlannerEvent, i, n, intMaxEventsInPos, intOccupied, j, intEventHeight);
                }
                else
                  intEventHeight++;
              }
              if (intEventHeight > 0)
                RenderCellToColumn(htmlText, PlannerEvent, i, n, intMaxEventsInPos, intOccupied, j, intEventHeight);

              // Insert column overlap area
              if (OverlapAllowed)
              {
                // Determine column highlighting (if any)
                int fCol = j - 1;
                // Spacer cell ids take the form "SR<row>C<column>" with a 0-based column. "NS" is
                // appended when the position style sets a selection range and the row lies outside
                // MinSelection..MaxSelection. Example: range 2..10 at row 12, column 3 gives
                // "SR12C3NS".
                lstrActEvent = "SR" + i.ToString() + "C" + fCol.ToString();
                PositionStyle gPos = GetPositionStyle(fCol);
                if (gPos != null)
                {
                  if (gPos.MinSelection > 0 || gPos.MaxSelection > 0)
                  {
                    if (i < gPos.MinSelection || i > gPos.MaxSelection)
                      lstrActEvent += "NS";
                  }
                }

                lstrHintId = string.Empty;
                // A double-click handler is added only in single selection with a server
                // double-click handler attached.
                if (SelectionMode == SelectMode.SingleSelect && _doubleClick != null)
                  lstrHintId = " ondblclick = \"PlannerDblClick();\" ";
                lstrClientClick = string.Empty;
                // Only the first body row writes a width on spacer cells: OverlapSpacerWidth in
                // IE, one less elsewhere.
                if (i == 0)
                {
                  if (_browser == BrowserType.IE)
                    lstrClientClick = " width=\"" + OverlapSpacerWidth + "px\"";
                  else
                    lstrClientClick = " width=\"" + (OverlapSpacerWidth - 1) + "px\"";
                }
                // At run time spacer cells are empty and carry the id above. In design they are
                // coloured placeholders without ids.
                if (!Designing)
                  htmlText.AppendFormat("<TD id=\"{0}\"{3}{2}></TD>", lstrActEvent, _overlapColorHex, lstrHintId, lstrClientClick);
                else
                  htmlText.AppendFormat("<TD bgcolor=\"{0}\" bordercolor=\"{1}\"{2}>&nbsp;</TD>", _overlapColorHex, HtmlUtil.RGBtoHex(BorderColor), lstrClientClick);

              }//end overlap
            }
          }
        }
        // After the loop j equals _positions.Count + 1, which is the column index passed for the
        // right side bar.
        if (fSideBarAtRight && _sideBar.Visible)
        {
          RenderSideBar(htmlText, i, j, fSBOccupied);
        }
        //Row end
        htmlText.Append("\n</TR>\n");
      }
      // When not in AutoSize mode close scrollable DIV and table
      if (!AutoSize)
        htmlText.AppendFormat("</TABLE></DIV><TABLE onMouseUp=\"tableMU(event)\" onmousemove=\"" + setPlannerObj + "tableMM(event)\" onmouseover=\"tableMO(event)\" onmousedown=\"tableMD(event)\" " +
          lstrMouseEvents + strBackground + "width=\"{0}\" {1} border=\"1\" bordercolor=\"{2}\" cellpadding=\"0\" cellspacing=\"0\">\n", fTableWidth, lstrBorderCollapse, lstrBorderColor, ElementID, HtmlUtil.RGBtoHex(OverlapColor));

      // Footer - Completion
      if (Completion.Visible && (Completion.Position == HeaderPosition.Bottom || Completion.Position == HeaderPosition.Both))
      {
        // Without AutoSize the body table and scroll DIV have just been closed and a third table
        // without an id opened, so the bottom completion row lands there. It mirrors the top one,
        // with ids ending in CompletionBL, CompletionB plus the position, and CompletionBR.
        lstrCaption = string.Empty;
        string lstrStyle = string.Empty;
        htmlText.AppendFormat("<tr height=\"{0}px\" width=\"{1}\">", _completion.Height, Width);
        for (int i = 0; i <= _positions.Count; i++)
        {
          if (i == 0 && _sideBar.Visible && fSideBarAtLeft)
          {
            if (_browser == BrowserType.IE)
              htmlText.AppendFormat("<td valign=\"top\" id=\"{0}CompletionBL\" bordercolor=\"{1}\" {2}>\n&nbsp;</td>\n", StyleUniqueID, HtmlUtil.RGBtoHex(Completion.BorderColor), lstrSideBarWidth);
            else
              htmlText.AppendFormat("<td valign=\"top\" id=\"{0}CompletionBL\" bordercolor=\"{1}\" {2}>\n&nbsp;</td>\n", StyleUniqueID, HtmlUtil.RGBtoHex(Completion.BorderColor), lstrSideBarWidth);
          }
          else
          {
            if (i > 0)
            {
              // Compute valid colspan for position, if auto sized
              int intMaxEventsInPos = MaxEventsInPos(i - 1);
              // Same AutoSize colspan rule as the other per-position rows.
              if (AutoSize)
              {
                if (intMaxEventsInPos > 1 && i > 0)
                  lstrColumn = " colspan=\"" + intMaxEventsInPos.ToString() + "\"";
                else
                  lstrColumn = string.Empty;
              }
              else
                lstrColumn = string.Empty;

              // Set start td ATTRIBUTES
              if (_browser == BrowserType.IE)
                htmlText.AppendFormat("<td width=\"{0}\" id=\"{1}CompletionB{3}\"{2}>\n", fColWidth, StyleUniqueID, lstrColumn, i);
              else
                htmlText.AppendFormat("<td width=\"{0}\" id=\"{1}CompletionB{3}\"{2}>\n", fColWidth - 1, StyleUniqueID, lstrColumn, i);

              // Apply edit mode specific properties
              if (DesignMode)
              {
                // Design-mode caption rule as in the top completion row: value plus percent sign
                // when an entry exists.
                if (_completions.Count >= i)
                  lstrCaption = ((int)_completions[i - 1]).ToString() + "%";

                lstrStyle += "text-align:center;";
                if (Completion.Font.Name != string.Empty)
                  lstrStyle += "font-family:" + Completion.Font.Name + ";";
                if (Completion.ForeColor != Color.Empty)
                  lstrStyle += "color:" + HtmlUtil.RGBtoHex(Completion.ForeColor) + ";";
                if (Completion.Font.Size.ToString() != string.Empty)
                  lstrStyle += "font-size:" + Completion.Font.Size + ";";
                if (Completion.Font.Bold)
                  lstrStyle += "font-weight:bold;";
                if (Completion.Font.Italic)
                  lstrStyle += "font-style:italic;";
              }

              // If neccessary add separation tags
              if (lstrCaption.Length == 0)
                lstrCaption = " &nbsp; ";
              else
                lstrCaption = "<table style=\"" + lstrStyle + "\" cellpadding=0 cellspacing=0 border=0 width=100% height=100%><tr><td valign=center>" +
                  lstrCaption + "</td></tr></table>";
            }
            // Only render cell's content if the outer table is open.
            if (i > 0)
            {

              // The DIV clips the caption to the completion height and the column width.
              if (_browser == BrowserType.IE)
                htmlText.AppendFormat("<div style=\"overflow:hidden; height:{0}px;width:{1}px\">\n{2}\n</div>\n</td>\n", _completion.Height, fColWidth, lstrCaption);
              else
                htmlText.AppendFormat("<div style=\"overflow:hidden; height:{0}px;width:{1}px\">\n{2}\n</div>\n</td>\n", _completion.Height, fColWidth - 1, lstrCaption);

              // Insert column overlap area
              if (OverlapAllowed)
              {
                // Under overlap a spacer cell follows each bottom completion cell.
                if (_browser == BrowserType.IE)
                  htmlText.AppendFormat("<td bgcolor=\"{0}\" bordercolor=\"{1}\" width=\"{2}\">&nbsp;</td>", _overlapColorHex, HtmlUtil.RGBtoHex(Completion.BorderColor), (OverlapSpacerWidth).ToString() + "px");
                else
                  htmlText.AppendFormat("<td bgcolor=\"{0}\" bordercolor=\"{1}\" width=\"{2}\">\n<span><div>&nbsp;</div></span>\n</td>\n",
                    _overlapColorHex, HtmlUtil.RGBtoHex(Completion.BorderColor), (OverlapSpacerWidth - 1).ToString() + "px");
              }
            }
          }
        }
        if (_sideBar.Visible && fSideBarAtRight)
        {
          // The right side-bar bottom completion cell uses the header line colour for its border.
          htmlText.AppendFormat("<td id=\"{0}CompletionBR\"  style=\"border:1px solid {1};\" {2}>\n<div style=\"overflow:hidden; height:{3}px;\" {2}>&nbsp;</div>\n</td>\n", StyleUniqueID, lstrLineColor, lstrSideBarWidth, _completion.Height);
        }
        htmlText.Append("</tr>");
      }

      // Footer - Header - Copy of top header
      if (_header.Visible)
      {
        // Bottom: Row header
        if (Header.Position == HeaderPosition.Bottom || Header.Position == HeaderPosition.Both)
        {
          // Column Header
          if (PositionsPerGroup >= 1)
          {
            // The bottom header repeats the top rows in reverse order: column groups, positions,
            // subgroups, then groups, so the group row ends up outermost.
            htmlText.AppendFormat("<tr height=\"{0}px\" width=\"{1}\">\n", _header.Height, Width);
            int fGroup;
            for (int j = 0; j <= _positions.Count; j++)
            {
              // Same 0-based group index as in the top column-group row.
              fGroup = (j - 1) / PositionsPerGroup;
              if (j == 0 && _sideBar.Visible && fSideBarAtLeft)
              {
                lstrCaption = "&nbsp;";
                htmlText.AppendFormat("<td id=\"{0}Caption\" style=\"border:1px solid {1};\" {2}>\n",
                  StyleUniqueID, lstrLineColor, lstrSideBarWidth);
              }
              else
              {
                if (j > 0)
                {
                  if ((j - 1) % PositionsPerGroup == 0)
                  {

                    int intMaxEventsInPos = 0;

                    // The group's column count follows the top row: summed event columns under
                    // AutoSize, otherwise PositionsPerGroup.
                    if (AutoSize)
                    {
                      for (int ig = 0; ig < PositionsPerGroup; ig++)
                        intMaxEventsInPos += MaxEventsInPos(j + ig - 1);
                    }
                    else
                      intMaxEventsInPos = PositionsPerGroup;

                    // Overlap adds one spacer column per position. A one-column group spans 2.
                    if (OverlapAllowed)
                    {
                      if (intMaxEventsInPos > 1 && j > 0)
                      {
                        int fC = 0;
                        {
                          fC = intMaxEventsInPos + PositionsPerGroup;
                          lstrColumn = " colspan=\"" + fC.ToString() + "\"";
                        }
                      }
                      else
                        lstrColumn = " colspan=\"2\"";
                    }
                    else
                    {
                      if (intMaxEventsInPos > 1 && j > 0)
                        lstrColumn = " colspan=\"" + intMaxEventsInPos.ToString() + "\"";
                      else
                        lstrColumn = string.Empty;
                    }

                    htmlText.AppendFormat("<td id=\"{0}Caption\"{1}>\n", StyleUniqueID, lstrColumn, fColWidth);

                    // The group caption is taken only when _groupCaptions has an entry at fGroup,
                    // and an empty one becomes a non-breaking space.
                    if (_groupCaptions.Count >= ((fGroup) + 1))
                      lstrCaption = _groupCaptions[fGroup].Text;

                    if (lstrCaption.Length == 0)
                      lstrCaption = "&nbsp;";
                  }
                }
              }

              // Only render cell's content if the outer table is open.
              if ((j == 0 && _sideBar.Visible && fSideBarAtLeft) || (j - 1) % PositionsPerGroup == 0)
              {
                htmlText.AppendFormat("<div style=\"overflow:hidden;" + " height:{0}px\">\n{1}\n</div>\n\n</td>\n", _header.Height, lstrCaption);
              }
            }
            if (_sideBar.Visible && fSideBarAtRight)
            {
              int fW = _sideBar.Width;
              if (_browser == BrowserType.IE)
                fW -= 1;
              else
                fW -= 3;
              // The right side-bar cell in the bottom column-group row is blank and sized to the
              // side-bar width less 1 or 3 pixels.
              htmlText.AppendFormat("<td id=\"{0}Caption\" style=\"border:1px solid {1};\" height=\"{2}px\"  {3}>\n<div style=\"overflow:hidden; height:{4}px;width:{5}px\" {3}>&nbsp;</div>\n</td>\n", StyleUniqueID, lstrLineColor, _header.Height, lstrSideBarWidth, _header.Height, fW);
            }
            htmlText.Append("</tr>\n");
          }
          // Header - Footer (Bottom) - Positions
          lstrCaption = string.Empty;
          // Starts the bottom position caption row.
          htmlText.AppendFormat("<tr height=\"{0}px\" width=\"{1}\">", _header.Height, Width);
          for (int i = 0; i <= _positions.Count; i++)
          {
            if (i == 0 && _sideBar.Visible && fSideBarAtLeft)
            {
              // Empty( first) position, side bar
              string lstrImage = string.Empty;
              // The bottom top-left icon sizes its Webdings glyph with the FONT size attribute,
              // and its click posts back with "vCalAll" directly.
              if (TopLeftvCalendar)
              {
                string lstrIcon = "<FONT face='Webdings' size='" + Header.Font.Size.ToString() + "'>&#166;</FONT>";
                if (_eventCaption.Glyphs.vCalendarEvent != string.Empty)
                {
                  // Same glyph path handling as above: slashes are normalised and "~/" is resolved
                  // through the page when possible.
                  lstrIcon = _eventCaption.Glyphs.vCalendarEvent.Replace('\\', '/');
                  if (!_simulateDesigning && lstrIcon.IndexOf("~/") >= 0 && Page != null)
                    lstrIcon = Page.ResolveUrl(lstrIcon);
                  lstrIcon = "<IMG src='" + lstrIcon + "'>";
                }
                string lstrEventType = "vCalAll";
                string lstrUserId = this.UniqueID;
                string lstrPostBack = "__doPostBack('" + lstrUserId + "','" + lstrEventType + "')";
                lstrImage = "<SPAN title=\"" + EventCaption.Hints.vCalendarFileEvent + "\" style=\"cursor:pointer;cursor:hand;\" onclick=\"" + lstrPostBack + "\">" + lstrIcon + "</SPAN>";
              }
              // In IE the bottom top-left cell is a single clipped DIV. Other browsers get the
              // same nested-table form as the top row.
              if (_browser == BrowserType.IE)
                htmlText.AppendFormat("<td valign=\"top\" id=\"{0}CaptionTL\" style=\"border:1px solid {1};\"{2}>\n<div style=\"overflow:hidden;width:{3}px\">{4}&nbsp;{5}</div></td>\n", StyleUniqueID, lstrLineColor, lstrSideBarWidth, (_sideBar.Width - 1), TopLeftCell, lstrImage);
              else
                htmlText.AppendFormat("<td valign=\"top\" id=\"{0}CaptionTL\" style=\"border:1px solid {1};\" {2}><div style=\"overflow:hidden;height:{4}px;width:{3}px\"><table {2} cellpadding=\"0\" cellspacing=\"0\"><tr><td width=100% style=\"height:{4}px;\"><div style=\"overflow:hidden;height:{4}px;width:{3}px\">{5}&nbsp;{6}</div></td></tr></table></div></td>\n", StyleUniqueID, lstrLineColor, lstrSideBarWidth, (_sideBar.Width - 3), _header.Height, TopLeftCell, lstrImage);
            }
            else
            {
              // Position captions
              if (i > 0)
              {
                // Compute valid colspan for position, if auto sized
                int intMaxEventsInPos = MaxEventsInPos(i - 1);
                // Same AutoSize colspan rule as the top caption row.
                if (AutoSize)
                {
                  if (intMaxEventsInPos > 1 && i > 0)
                    lstrColumn = " colspan=\"" + intMaxEventsInPos.ToString() + "\"";
                  else
                    lstrColumn = string.Empty;
                }
                else
                  lstrColumn = string.Empty;

                string lstrEvents = string.Empty;

                // The click wiring matches the top caption row, so both rows report the same
                // 1-based position.
                if (this.ClientEvents.HeaderClick.Length > 0)
                {
                  lstrEvents += "return " + ElementID + "ceHC('" + i.ToString() + "');";
                }
                if (_headerClick != null)
                {
                  lstrEvents += "__doPostBack('" + this.UniqueID + "','HeaderClick' + '#' + ('" + i.ToString() + "'));";
                }
                if (lstrEvents.Length > 0)
                  lstrEvents = " onclick=\"" + lstrEvents + "\"\n";

                if (_browser == BrowserType.IE)
                  htmlText.AppendFormat("<td " + lstrEvents + " width=\"{0}\" id=\"{1}Caption\"{2}>\n", fColWidth, StyleUniqueID, lstrColumn);
                else
                  htmlText.AppendFormat("<td " + lstrEvents + " width=\"{0}\" id=\"{1}Caption\"{2}>\n", fColWidth - 1, StyleUniqueID, lstrColumn);
                // The caption comes from the 0-based position list, and empty captions become a
                // padded non-breaking space.
                lstrCaption = ((Position)_positions[i - 1]).Caption;
                if (lstrCaption.Length == 0)
                  lstrCaption = " &nbsp; ";
              }
            }

            // Only render cell's content if the outer table is open.
            if (i > 0)
            {
              // The DIV clips the caption to the header height and the column width, as in the top
              // row.
              if (_browser == BrowserType.IE)
                htmlText.AppendFormat("<div style=\"overflow:hidden; height:{0}px;width:{1}px\">\n{2}\n</div>\n</td>\n", _header.Height, fColWidth, lstrCaption);
              else
                htmlText.AppendFormat("<div style=\"overflow:hidden; height:{0}px;width:{1}px\">\n{2}\n</div>\n</td>\n", _header.Height, fColWidth - 1, lstrCaption);

              // Insert column overlap area
              if (OverlapAllowed)
              {
                // Under overlap a spacer cell follows each bottom caption, bordered with the
                // header line colour.
                if (_browser == BrowserType.IE)
                  htmlText.AppendFormat("<td bgcolor=\"{0}\" style=\"border:1px solid {2};\" width=\"{1}\">&nbsp;</td>", _overlapColorHex, (OverlapSpacerWidth).ToString() + "px", lstrLineColor);
                else
                  htmlText.AppendFormat("<td bgcolor=\"{0}\" style=\"border:1px solid {2};\" width=\"{1}\">\n<span><div>&nbsp;</div></span>\n</td>\n",
                    _overlapColorHex, (OverlapSpacerWidth - 1).ToString() + "px", lstrLineColor);
              }
            }
          }
          // The right side-bar bottom caption cell is clipped to the side-bar width less 1 px for
          // IE or 3 px elsewhere.
          if (_sideBar.Visible && fSideBarAtRight)
          {
            int fW = 0;
            if (_browser == BrowserType.IE)
              fW = _sideBar.Width - 1;
            else
              fW = _sideBar.Width - 3;
            htmlText.AppendFormat("<td id=\"{0}Caption\"  style=\"border:1px solid {1};\" {2}>\n<div style=\"overflow:hidden; height:{3}px;width:{4}px\">&nbsp;</div>\n</td>\n", StyleUniqueID, lstrLineColor, lstrSideBarWidth, _header.Height, fW);
          }
          // Ends the bottom position caption row.
          htmlText.Append("</tr>");

          // Header - Bottom SubGroup header
          if (Header.SubGroups.Count > 0)
          {
            htmlText.AppendFormat("<tr>");
            // SideBar
            if (SideBar.Visible && (SideBar.Position == SideBarPosition.Left || SideBar.Position == SideBarPosition.LeftRight))
              htmlText.AppendFormat("<td style=\"border:1px solid " + HtmlUtil.RGBtoHex(Header.LineColor) + ";\">&nbsp;</td>");

            // The counter restarts at 1 for the bottom subgroup row, as at the top.
            int i = 1;
            foreach (HeaderGroup header in Header.SubGroups)
            {
              lintSpan = header.Span;
              if (OverlapAllowed)
                lintSpan *= 2;
              // Same AutoSize span rule: event columns per covered position plus spacers.
              if (AutoSize)
              {
                int fcw = 0;
                for (int n = 0; n < header.Span; n++)
                {
                  fcw += MaxEventsInPos(i - 1);
                  i++;
                  if (OverlapAllowed) fcw++;
                }
                if (fcw > 1) lintSpan = fcw;
              }

              // Make a gradient
              string lstrGradient = string.Empty;
              if (header.BackColorTo != Color.Empty)
              {
                int iG = 1;
                if (header.GradientDirection == GradientDirection.Vertical)
                  iG = 0;
                lstrGradient = "FILTER: progid:DXImageTransform.Microsoft.Gradient(GradientType=" + iG + ", StartColorStr=" + HtmlUtil.RGBtoHex(header.BackColor) + ",EndColorStr=" +
                  HtmlUtil.RGBtoHex(header.BackColorTo) + ");";
              }
              // Same cell as the top subgroup row, except that the line colour is concatenated
              // into the format string and the caption is argument 6.
              htmlText.AppendFormat("<td valign=\"middle\" style=\"" + lstrGradient + "text-align:{0};height:{1}px;font-family:{2};font-size:{3};background-color:{4};border:1px solid " + HtmlUtil.RGBtoHex(Header.LineColor) + ";\" colspan=\"{5}\">{6}</td>", Header.Alignment.ToString().ToLower(), Header.Height, Header.SubGroupFont.Name, Header.SubGroupFont.Size, HtmlUtil.RGBtoHex(header.BackColor), lintSpan, header.Caption.Replace("\"", "&quot;"));
            }
            // SideBar
            if (SideBar.Visible && (SideBar.Position == SideBarPosition.Right || SideBar.Position == SideBarPosition.LeftRight))
              htmlText.AppendFormat("<td style=\"border:1px solid " + HtmlUtil.RGBtoHex(Header.LineColor) + ";\">&nbsp;</td>");

            htmlText.AppendFormat("</tr>");
          }

          // Header - Bottom "Group-Header"
          if (Header.Groups.Count > 0)
          {
            htmlText.AppendFormat("<tr>");
            // SideBar
            if (SideBar.Visible && (SideBar.Position == SideBarPosition.Left || SideBar.Position == SideBarPosition.LeftRight))
              htmlText.AppendFormat("<td style=\"border:1px solid " + HtmlUtil.RGBtoHex(Header.LineColor) + ";\">&nbsp;</td>");

            // The bottom group row closes the header mirror, with its own counter starting at 1.
            int i = 1;
            foreach (HeaderGroup header in Header.Groups)
            {
              lintSpan = header.Span;
              if (OverlapAllowed)
                lintSpan *= 2;
              // Same AutoSize span rule as the top group row.
              if (AutoSize)
              {
                int fcw = 0;
                for (int n = 0; n < header.Span; n++)
                {
                  fcw += MaxEventsInPos(i - 1);
                  i++;
                  if (OverlapAllowed) fcw++;
                }
                if (fcw > 1) lintSpan = fcw;
              }

              // Make a gradient
              string lstrGradient = string.Empty;
              if (header.BackColorTo != Color.Empty)
              {
                int iG = 1;
                if (header.GradientDirection == GradientDirection.Vertical)
                  iG = 0;
                lstrGradient = "FILTER: progid:DXImageTransform.Microsoft.Gradient(GradientType=" + iG + ", StartColorStr=" + HtmlUtil.RGBtoHex(header.BackColor) + ",EndColorStr=" +
                  HtmlUtil.RGBtoHex(header.BackColorTo) + ");";
              }
              // Same cell as the top group row, using GroupFont.
              htmlText.AppendFormat("<td valign=\"middle\" style=\"" + lstrGradient + "text-align:{0};height:{1}px;font-family:{2};font-size:{3};background-color:{4};border:1px solid {6};\" colspan=\"{5}\">{7}</td>", Header.Alignment.ToString().ToLower(), Header.Height, Header.GroupFont.Name, Header.GroupFont.Size, HtmlUtil.RGBtoHex(header.BackColor), lintSpan, HtmlUtil.RGBtoHex(Header.LineColor), header.Caption.Replace("\"", "&quot;"));
            }
            // SideBar
            if (SideBar.Visible && (SideBar.Position == SideBarPosition.Right || SideBar.Position == SideBarPosition.LeftRight))
              htmlText.AppendFormat("<td style=\"border:1px solid " + HtmlUtil.RGBtoHex(Header.LineColor) + ";\">&nbsp;</td>");

            htmlText.AppendFormat("</tr>");
          }
        }
      }
      // In design only the final table is closed. At run time, in Popup edit mode, the content of
      // _hiddenPopups follows the closing tag.
      if (Designing)
        htmlText.Append("</TABLE>\n");
      else
      {
        htmlText.Append("</TABLE>");
        if (EditType == EditType.Popup)
          htmlText.Append(_hiddenPopups.ToString());
      }
    }
    #endregion

  }
}
