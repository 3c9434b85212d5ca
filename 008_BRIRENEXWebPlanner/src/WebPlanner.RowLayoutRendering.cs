/*
 * Builds the HTML for the planner in a layout where positions are table rows and display cells are
 * columns, appending everything to one StringBuilder. RenderRows writes an optional scrolling DIV
 * and the TABLE element, then a sidebar row above and/or below the positions. Each position gets a
 * block of sub-rows sized to its most overlapping events, followed by a spacer row when overlap is
 * allowed. Header groups, subgroups, group captions and position captions sit on the left, the
 * right or both sides, with completion and in-header event columns beside them. Running counters
 * for the left and right group lists carry over from one position to the next, so positions must
 * be visited in ascending order.
 */
using System;
using System.Drawing;
using System.Drawing.Design;
using System.Web.UI;
using System.Windows.Forms;
using System.Web.UI.WebControls;
using System.Text;

namespace BRIRENEX.WebPlanner
{
	/// <summary>
	/// WebPlanner : ASP .NET server control
	/// </summary>
  public partial class WebPlanner : DataBoundControl, IPostBackEventHandler, 
           IPostBackDataHandler, IPlanner
  {
    #region Control Rendering
    /// <summary>
    /// Render the planner table rows
    /// </summary>
    private void RenderRows(StringBuilder htmlText)
    {
      // defAlign, alignStyle and defText are shared by the caption and completion cell writers
      // below; each of those writers reassigns all three before appending its cell, and html is
      // rebuilt before each clickable cell.
      string defWidth   = string.Empty;
      string defAlign   = string.Empty;
      string alignStyle = string.Empty;
      string defText    = string.Empty;
      string html       = string.Empty;
      // The border colour attribute, plus a border-collapse style when BorderCollapsed is set,
      // becomes format argument {0} of the TABLE tag.
      string borderw    = " bordercolor=\"" + 
        HtmlUtil.RGBtoHex(this.BorderColor) + "\"";
      if (BorderCollapsed)
        borderw += " style=\"border-collapse:collapse\"";      

      // In this layout the header runs down the left or right edge, so the header's Height acts as
      // a column width, less two pixels; a Height of 60 gives width="58px", and a Height of 0
      // leaves the attribute empty.
      if (_header.Height > 0)
        defWidth = string.Format(" width=\"{0}px\"", _header.Height - 2);

      // colStart decides whether the column loop begins at 0, where the left header cells are
      // written, or at 1, the first display cell; it is lowered to 0 below only when the header is
      // visible.
      int colStart = 1;

      // The CSS for the horizontal layout is emitted ahead of the TABLE markup.
      RenderCSSStyle(htmlText, "horizontal");
      string kb = string.Empty;
      // With keyboard support on, the table gets an onkeydown handler that calls the client
      // function tableKey.
      if (KeyboardEnabled)
        kb = " onkeydown=\"tableKey();\" ";
      
			// This SetPlannerObj call, built from ElementID, is placed in front of tableMM in the
			// table's onMouseMove handler, so it runs on every mouse move first.
			string setPlannerObj = "SetPlannerObj(" + ElementID + "myplanner);";

      string scrollCode = string.Empty;
      string getScrollCode = "";
			// Without AutoSize the table is wrapped in a DIV of the control's fixed Width and
			// Height with overflow:auto, giving scroll bars; that DIV is closed at the end of the
			// method. The table also gets an explicit width, its onBlur calls GetScrollPos, and
			// when the completion column is visible the DIV's onScroll calls PositionCompletion.
			if (!AutoSize)
			{
        string h = string.Empty;
        string comp = string.Empty;
        if (Completion.Visible)
          comp = "onScroll=\"PositionCompletion();\"";
        scrollCode = "width=\""         + this.Width.Value    + "px\"";
        h          = ";height:"         + this.Height.Value    + "px";
        htmlText.AppendFormat("<DIV id=\"div{0}\" "            + 
                  comp + 
                  " style=\"overflow:auto;width:"             + 
                  this.Width.Value + "px"                     + 
                  h + "\">", ElementID);
        getScrollCode = "GetScrollPos();";
      }

      // ovWidth becomes format argument {7}, a width attribute of 1 placed after the other
      // attributes.
      int ovWidth = 1;
			// Format arguments: {0} border colour, {1} background, {2} scroll width, {3} UniqueID
			// for the id, {4} keyboard handler, {5} SetPlannerObj prefix, {6} onBlur code, {7}
			// ovWidth. With no BackgroundImage the table background colour is OverlapColor;
			// otherwise the image path is written as a Background attribute.
			htmlText.AppendFormat("\n<TABLE onBlur=\"{6}\" onMouseUp=\"tableMU(event)\" "        + 
                          "onMouseMove=\"{5}tableMM(event)\" onMouseOver=\"tableMO(event)\" " + 
                          "onmousedown=\"tableMD(event)\" id=\"TABLE{3}\"{4} "               +
			                    "{2} border=\"1\" cellspacing=\"0\" "                              + 
                          "cellpadding=\"0\"{0} {1} {7}>", 
		  borderw,
		  BackgroundImage.Length == 0 ? 
		  "bgcolor=\"" + HtmlUtil.RGBtoHex(OverlapColor) + "\"" : 
		  " Background=\"" + BackgroundImage + "\"",
      scrollCode,
      this.UniqueID,
      kb,
			setPlannerObj,
      getScrollCode,
      "width=\"" + ovWidth + "\"");

      // check if visible in-header events exist
      bool hasGroupHeader = false;
      // hasGroupHeader becomes true only when some event is both InHeader and Visible, and the
      // loop stops at the first such event. A null event list leaves it false, and the in-header
      // column code below, which walks _events, runs only when it is true.
      if (_events != null) {
      for (int i = 0; i < _events.Count; i++) 
      {
        hasGroupHeader = (((PlannerEvent)_events[i]).InHeader && 
                          ((PlannerEvent)_events[i]).Visible);
        if (hasGroupHeader) {
          break;
        }
      }
      }

      // sidebar text
			if (_sideBar.Visible && _sideBar.Position != SideBarPosition.Bottom)
			{
        // A sidebar row is written above the positions unless the sidebar sits only at the bottom.
        // Its height is the sidebar Width, because here the sidebar runs across the tops of the
        // display columns. Placeholder cells come first so each label lines up with its column
        // below: group, subgroup, group caption and top-left cells for a left header, then the
        // completion and in-header event columns.
        htmlText.AppendFormat("<TR width=\"{0}px\" style=\"height:{1}px;\">",
          this.Width.Value, _sideBar.Width);

        if (_header.Visible && Header.Position != HeaderPosition.Bottom)
        {
          // Group and subgroup columns exist only when groups are defined; each gets an empty cell
          // with the header line colour as its border.
          if (Header.Groups.Count > 0)
            htmlText.AppendFormat("<TD style=\"border:1px solid " + 
              HtmlUtil.RGBtoHex(Header.LineColor) + ";\">&nbsp;</TD>");

          if (Header.SubGroups.Count > 0)
            htmlText.AppendFormat("<TD style=\"border:1px solid " + 
              HtmlUtil.RGBtoHex(Header.LineColor) + ";\">&nbsp;</TD>");

          // A group-caption column exists whenever PositionsPerGroup is positive, matching the
          // caption cells written in column 0 of the position rows.
          if (PositionsPerGroup > 0)
            htmlText.AppendFormat("<TD id=\"{0}Caption\"{1}"                + 
                                "><DIV style=\"overflow:hidden;width:{1}px\">" + 
                                "&nbsp;</DIV></TD>", StyleUniqueID , 
                                defWidth, Header.Height.ToString());

          // The top-left corner shows TopLeftCell, clipped in a DIV two pixels narrower than the
          // header height.
          htmlText.AppendFormat("<TD valign=\"top\" id=\"{0}CaptionTL\"" + 
                                "{1}><DIV style=\"overflow:hidden;" + 
                                "width:{3}px\">{2}</DIV></TD>", 
              StyleUniqueID , defWidth,
              TopLeftCell, Header.Height - 2);
          // Setting colStart here ties the column-0 header cells to the same condition that
          // produced the left placeholders in this row.
          colStart = 0;
        }

        // Left completion placeholder, present under the same condition as the completion column
        // written before the first display cell.
        if (Completion.Visible && 
          Completion.Position != HeaderPosition.Bottom)
          htmlText.AppendFormat("<TD bordercolor=\"" + 
             HtmlUtil.RGBtoHex(Completion.BorderColor) + 
             "\">&nbsp;</TD>");

        // The width is twice the header height, the same width the in-header event column gets in
        // the position rows.
        if (hasGroupHeader)
          htmlText.AppendFormat("<TD width=\"{0}px\" id =\"{1}Caption\"" + 
                                "{2}>&nbsp;</TD>", 
                                _header.Height * 2, 
                                StyleUniqueID , defWidth);

				// One sidebar cell per display column; the loop variable counts display columns,
				// not table rows. The cell width is the display RowHeight minus 2, so RowHeight
				// acts as the column width in this layout.
				for (int row = 0; row < _display.RowCount(this); row++)
				{
          bool soccup = false;
          // With ShowOccupied, a column where an event begins gets the class and id suffix SO
          // instead of SB.
          if (_sideBar.ShowOccupied)
          {
            PlannerEvent tmpEvent = 
              FindEventAtBegin(row);
            soccup = !(tmpEvent == null);
          }
				  // GetText supplies the label for this column from the current mode and display
				  // settings before any thinning.
				  string text = _sideBar.GetText(row, 0, _mode, _display);				
          // TextInterval thins out labels: with an interval of 4 only columns 0, 4, 8 and so on
          // keep their text, since row % 4 is 0 only there. An interval of 0 or less keeps every
          // label.
          if (_sideBar.TextInterval > 0)
          {
            int modu = row % _sideBar.TextInterval;
            if (modu > 0)
              text = string.Empty;
          }
          html = string.Empty;
          // A click can call the client SideBarClick handler, post back with the argument
          // SideBarClick#column using the 0-based column, or both; the text is wrapped in a
          // clickable span only when at least one of them is set.
          if (ClientEvents.SideBarClick.Length > 0)
            html += ElementID + "ceSBC(" + row + ");";

          if (_sideBarClick != null)
          html = html + "__doPostBack(\"" + this.UniqueID + "\",\"SideBarClick\" + " + 
                   "\"#\" + (\"" + row.ToString() + "\"));";

          // Single quotes wrap the onclick value because the postback script built above uses
          // double quotes.
          if (html.Length > 0)
            html = "<span onclick='" + html + "'>" + text + "</span>";
          else
            html = text;

					// ShowHint puts the same label in a title attribute; the class and id share
					// the SO or SB suffix.
					htmlText.AppendFormat("<TD class=\"{0}{1}\" id=\"{0}{1}\" {2} width =\"" + 
					  "{3}px\"><DIV style=\"overflow:hidden;width:{3}px;\">" + 
                      "{4}</DIV></TD>", StyleUniqueID,
					  (soccup)? "SO" : "SB",					  
            (_sideBar.ShowHint) ? " title=\"" + text + "\"" : string.Empty,
            _display.RowHeight - 2, html);					
				}
				  
        // Trailing placeholders mirror the right-hand columns in order: completion when it is not
        // only on top, then the caption, subgroup and group columns of a right-side header.
        if (Completion.Visible && 
            Completion.Position != HeaderPosition.Top)
             htmlText.AppendFormat("<TD bordercolor=\"" + 
             HtmlUtil.RGBtoHex(Completion.BorderColor) + 
             "\">&nbsp;</TD>");

        if (_header.Visible && Header.Position != HeaderPosition.Top)
        {
          htmlText.AppendFormat("<TD valign=\"top\" id=\"{0}CaptionTL\"" + 
                                "{1}>{2}</TD>", 
                                StyleUniqueID , defWidth, TopLeftCell);

          if (Header.SubGroups.Count > 0)
            htmlText.AppendFormat("<TD style=\"border:1px solid " + 
              HtmlUtil.RGBtoHex(Header.LineColor) + ";\">&nbsp;</TD>");

          if (Header.Groups.Count > 0)
            htmlText.AppendFormat("<TD style=\"border:1px solid " + 
              HtmlUtil.RGBtoHex(Header.LineColor) + ";\">&nbsp;</TD>");
        }

			  htmlText.Append("</TR>\n");			
			}
      else
      {
        // Without a top sidebar, a visible header always starts the column loop at 0, whichever
        // side it sits on.
        if (_header.Visible)
          colStart = 0;
      }

      // Indexes of the next header group and subgroup to write on the left (grp, sGrp) and on the
      // right (bGrp, bSGrp). Each advances only when a group starts at the current position, so it
      // stays on the group whose span begins there, and each side keeps its own place in the list.
      int grp  = 0;
      int sGrp = 0;
      int bGrp  = 0;
      int bSGrp = 0;

      // Positions are 1-based in this loop; pos - 1 indexes _positions and the event lookups. Each
      // position takes max table rows, one per overlapping event level, and at least one row even
      // when it has no events.
      for (int pos = 1; pos <= _positions.Count; pos++)
			{
        bool h1 = false;
        int max = MaxEventsInPos(pos - 1);
        if (max < 1)
          max = 1;

				// ok is the 1-based sub-row; caption, completion, group and in-header cells are
				// written only in sub-row 1 and cover the other sub-rows through rowspan.
				for (int ok = 1; ok <= max; ok++)					
				{
					htmlText.Append("<TR>");
						
  			  // Columns 1 to RowCount map to display cells col - 1, that is 0 to RowCount - 1;
  			  // column 0 holds the left-side header cells.
  			  for (int col = colStart; col <= _display.RowCount(this); col++)						  
          {	
            // Left-side header cells are written only when the header is not placed only at the
            // bottom.
            if (_header.Visible && 
              _header.Position != HeaderPosition.Bottom)
            {	
              if (col == 0 && ok == 1)
              {
                // The walk sums group spans until it reaches the group whose range holds index pos
                // - 1, leaving cntc at that group's first position. With spans 3 and 2 the ranges
                // are 0-2 and 3-4: pos 4 (index 3) starts the second group, so its cell is
                // written, while pos 5 (index 4) gets cntc 3 and writes nothing. Positions beyond
                // the summed spans get no group cell.
                if (Header.Groups.Count > 0)
                {
                  int Cnt2 = 0;

                  int cntb = -1;
                  int cntc = 0;
                  foreach (object objA in Header.Groups)
                  {
                    HeaderGroup hg = ((HeaderGroup)objA);
                    cntc = Cnt2;
                    Cnt2 += hg.Span;
                    cntb++;
                    if (Cnt2 > pos - 1)
                    {
                      break;
                    }                    
                  }

                  // Only the first position of a group writes its cell, and grp then moves on to
                  // the next group in list order.
                  if (cntc == (pos - 1))
                  {
  	                HeaderGroup hg = 
  			              ((HeaderGroup)Header.Groups[grp]);
  	                grp++;

                    int spn = 0;
		                  // The rowspan des starts as the group's Span, doubled under overlap
		                  // because each position then adds a spacer row. With AutoSize it becomes
		                  // the sum of MaxEventsInPos over the spanned positions, plus one per
		                  // position for spacers, when that sum exceeds 1. Example: span 2 with
		                  // maxima 3 and 1 and overlap on gives 3+1+1+1 = 6 rows.
		                  int des = hg.Span;
  		              if (OverlapAllowed)
  			              des *= 2;

		              if (AutoSize)
		              {
			              for (int sp = 0; sp < hg.Span; sp++)
			              {
  				              spn += 
                  MaxEventsInPos(cntc);

			                // cntc steps through the spanned positions from the group's first one,
			                // so each MaxEventsInPos call reads the next position.
			                cntc++;
    				            if (OverlapAllowed)
      			            spn++;
			              }
			              if (spn > 1)
  				              des = spn;
		              }                  
		              // When BackColorTo is set, the background uses the Internet Explorer
		              // DXImageTransform gradient filter from BackColor to BackColorTo;
		              // GradientType is 0 for a vertical direction and 1 for any other.
		              string back = string.Empty;
  		            if (hg.BackColorTo != Color.Empty)
  		            {
			              int grad = 1;
			              if (hg.GradientDirection == 
			              GradientDirection.Vertical)
			                grad = 0;	    				
    				
		                back = 
		                "FILTER: progid:DXImageTransform.Microsoft.Gradient(" + 
		                "GradientType=" + grad + 
		                ", StartColorStr=" + 
		                HtmlUtil.RGBtoHex(hg.BackColor) + 
    		              ",EndColorStr=" + 
		                HtmlUtil.RGBtoHex(hg.BackColorTo) + ");";
		            }

		              // Format argument {7} does not appear in the format string, so the null
		              // passed in that slot is never printed; rowspan takes des, and double quotes
		              // in the caption become &quot;.
		              htmlText.AppendFormat("<td valign=\"middle\" style=\"" + 
                                        "{0}" + 
                                        "text-align:{1};width:{2}px" +
                                        ";font-family:{3};font-size:" +
                                        "{4};background-color:{5}" +
                                        ";border:1px solid " +
                                        "{6};\" rowspan=\"{8}\">" +
                                        "{9}</td>",
                           back, Header.Alignment.ToString().ToLower(), 
                           Header.Height, 
                           Header.Font.Name, Header.Font.Size,
                           HtmlUtil.RGBtoHex(hg.BackColor),
                           HtmlUtil.RGBtoHex(Header.LineColor),
                           null, des, 
                           hg.Caption.Replace("\"", "&quot;"));
		            }
		          }

		          // Subgroups are placed with the same span walk and rowspan rule as groups, using
		          // sGrp as their running index; written after the group cell, they sit one column
		          // further right.
		          if (Header.SubGroups.Count > 0)
		          {
				        int Cnt2 = 0;

                int cntb = -1;
                int cntc = 0;
                foreach (object objA in Header.SubGroups)
                {
                  HeaderGroup hgr = ((HeaderGroup)objA);
                  cntc = Cnt2;
                  Cnt2 += hgr.Span;
                  cntb++;
                  if (Cnt2 > pos - 1)
                  {
                   break;
                  }                    
                }

                if (cntc == (pos - 1))
                {
  	              HeaderGroup hg = 
  			          ((HeaderGroup)Header.SubGroups[sGrp]);
	                sGrp++;

                  int spn = 0;
		                int des = hg.Span;
  		            if (OverlapAllowed)
  			            des *= 2;

		            if (AutoSize)
		            {
                  for (int sp = 0; sp < hg.Span; sp++)
                  {
                    spn += MaxEventsInPos(cntc);
			                cntc++;
    				            if (OverlapAllowed)
      				          spn++;
                  }
                  if (spn > 1)
  				          des = spn;
		            }

		            string back = string.Empty;
  		            if (hg.BackColorTo != Color.Empty)
  		            {
			              int grad = 1;
			              if (hg.GradientDirection == 
			              GradientDirection.Vertical)
			                grad = 0;	    				
    				
		                back = 
		                "FILTER: progid:DXImageTransform.Microsoft.Gradient(" + 
		                "GradientType=" + grad + 
		                ", StartColorStr=" + 
		                HtmlUtil.RGBtoHex(hg.BackColor) + 
    		              ",EndColorStr=" + 
		                HtmlUtil.RGBtoHex(hg.BackColorTo) + ");";
		            }

		            htmlText.AppendFormat("<td valign=\"middle\" style=\"" + 
                                        "{0}" + 
                                        "text-align:{1};width:{2}px" +
                                        ";font-family:{3};font-size:" +
                                        "{4};background-color:{5}" +
                                        ";border:1px solid " +
                                        "{6};\" rowspan=\"{8}\">" +
                                        "{9}</td>",
                           back, Header.Alignment.ToString().ToLower(), 
                           Header.Height, 
                           Header.Font.Name, Header.Font.Size,
                           HtmlUtil.RGBtoHex(hg.BackColor),
                           HtmlUtil.RGBtoHex(Header.LineColor),
                           null, des, 
                           hg.Caption.Replace("\"", "&quot;"));
		              }
		            }
              }

              // group is the 0-based group of this position. Its caption is written at the first
              // position of each group, where pos % PositionsPerGroup is 1, or at every position
              // when PositionsPerGroup is 1; with 3 per group, pos 1, 4 and 7 write it. h1 limits
              // it to the first sub-row of the position.
              if (PositionsPerGroup > 0 && col == 0)
              {
                int group = (pos - 1) / PositionsPerGroup;
                if (((pos % PositionsPerGroup) == 1 || 
                  PositionsPerGroup == 1) && !h1)
                {
                  h1 = true;
                  
                  // The rowspan covers the event rows of every position in the group, plus one
                  // spacer row per position when overlap is allowed.
                  int rows = 0;
                  for (int grp2 = 0; grp2 < PositionsPerGroup; grp2++)
                    rows += MaxEventsInPos(pos - 1 + grp2);
                  if (OverlapAllowed)
                    rows += PositionsPerGroup;
                  defAlign = " rowspan=\"" + 
                    rows.ToString() + "\" ";
                  defText = string.Empty;
                  // The caption text comes from _groupCaptions only when that list reaches this
                  // group; otherwise, or when the text is empty, a non-breaking space is written.
                  if (_groupCaptions.Count > group)
                    defText = _groupCaptions[group].Text;
                  if (defText.Length == 0)
                    defText = "&nbsp;";
                  alignStyle = "style=\"" + 
                    HtmlUtil.HtmlAlign(_header.Alignment) + "\"";
                  htmlText.AppendFormat("<td id=\"{0}Caption\"{1}{2}" + 
                                        "{3}>\n<div style=\"overflow:hidden;"+
                                        "width:{4}px\">\n{5}\n</div>\n" + 
                                        "</td>\n", 
                                        StyleUniqueID,
                                        alignStyle, 
                                        defAlign,
                                        defWidth,
                                        _header.Height,
                                        defText);
                }
              }
            }

            // The position caption is written in column 0 on the first sub-row; an empty caption
            // becomes a non-breaking space.
            if ((col == 0) && (ok == 1))
						{
              defText = ((Position)_positions[pos - 1]).Caption;
              if (defText.Length == 0)
                defText = "&nbsp;";
              
              // A position with a single sub-row gets no rowspan attribute at all.
              if (max > 1)
                defAlign = " rowspan=\"" + max.ToString() + "\" ";
              else
                defAlign = string.Empty;

              alignStyle = "style=\"" + 
                HtmlUtil.HtmlAlign(Header.Alignment) + 
                "\"";
				
            // The onclick code combines a return of the client HeaderClick handler, when one is
            // set, with a postback whose argument is HeaderClick#pos when a server handler is
            // attached; pos is 1-based here, unlike the 0-based column in sidebar clicks.
            html = string.Empty;
            if (ClientEvents.HeaderClick.Length > 0)
            html += "return " + ElementID + 
                    "ceHC('" + pos + "');";

            if (_headerClick != null)
            html = html + "__doPostBack('" + this.UniqueID + "'," + 
                   "'HeaderClick' + '#' + ('" + pos + "'))";
						
            if (html.Length > 0)
              html = " onclick=\"" + html + "\"\n";

						htmlText.AppendFormat("<TD " + html + " id=\"{0}Caption\"{1}"       + 
													"{2}{3}><DIV "                          + 
                          "style=\"overflow:hidden;"              + 
                          "width:{4}px\">" + 
                          "{5}</DIV></TD>", StyleUniqueID,
							      alignStyle, defAlign,
							      defWidth, 
							      _header.Height,
							      defText);
						}
						else
						{
							// The left completion column is written just before the first display
							// cell, in sub-row 1, with a rowspan summed over PositionsPerGroup
							// positions starting here, plus spacer rows when overlap is allowed.
							if ((col == 1) && (ok == 1))
							{							  
                if (Completion.Visible && 
                  Completion.Position != HeaderPosition.Bottom)
                {
                  int rows = 0;
                  for (int grp2 = 0; grp2 < PositionsPerGroup; grp2++)
                    rows += MaxEventsInPos(pos - 1 + grp2);
                  if (OverlapAllowed)
                    rows += PositionsPerGroup;
                  defAlign = " rowspan=\"" + 
                    rows.ToString() + "\" ";

                  defText  = string.Empty;
                  string defStyle = string.Empty;
                  // Only in the designer is the completion percentage shown, styled from the
                  // Completion font and colour; otherwise the cell holds a blank.
                  if (this.DesignMode)
                  {
                    // _completions is indexed by the 0-based position and must hold at least pos
                    // entries; a shorter list leaves the cell blank.
                    if (_completions.Count >= pos)
                    {
                      defText = _completions[pos - 1].ToString() + "%";
                      defStyle += "text-align:center;";
                      if (Completion.Font.Name != string.Empty)
                        defStyle += "font-family:" + Completion.Font.Name + ";";
                      if (Completion.ForeColor != Color.Empty)
                        defStyle += "color:" + 
                          HtmlUtil.RGBtoHex(Completion.ForeColor) + ";";
                      if (Completion.Font.Size.ToString() != string.Empty)
                        defStyle += "font-size:" + Completion.Font.Size + ";";
                      if (Completion.Font.Bold)
                        defStyle += "font-weight:bold;";
                      if (Completion.Font.Italic)
                        defStyle += "font-style:italic;";
                    }
                  }
                  // Non-empty text is wrapped in a full-size inner table whose cell is vertically
                  // centred.
                  if (defText.Length == 0)
                    defText = " &nbsp; ";
                  else
                    defText = "<table style=\"" + defStyle + 
                              "\" cellpadding=0 cellspacing=0 border=0 width=100% height=100%><tr><td valign=center>" +
                              defText + "</td></tr></table>";
                  alignStyle = "";
  							  // The cell id ends in CompletionT plus the 1-based position, keeping
  							  // it apart from the CompletionB cells written on the right.
  							  htmlText.AppendFormat("<td id=\"{0}CompletionT{6}\"{1}" + 
                                          "{2}{3}>\n<div style=\"overflow:hidden;"    + 
                                          "width:{4}px\">\n{5}\n</div>\n" + 
                                          "</td>\n", 
                                          StyleUniqueID,
                                          alignStyle,
                                          defAlign,
                                          "width=\"" + (Completion.Height - 2) + 
                                          "px\"",
                                          _completion.Height,
                                          defText,pos);
                }
              }
							// The in-header event column is written in sub-row 1 and spans the
							// position's max rows; its DIV gets a fixed height derived from the
							// control size.
							if ((col == 1) && (ok == 1)  && hasGroupHeader)
								{
                  // tmpHeight is a per-sub-row height: control Height minus the sidebar's used
                  // width and both borders, divided among the positions, less padding, then split
                  // by max. Without overlap, Height 400, sidebar 40, border 1, 5 positions and max
                  // 2 give ((400-40-2)/5 - 2)/2 = (71-2)/2 = 34 in integer division, so the DIV is
                  // 68px high.
                  int tmpHeight;
                  // With overlap, OverlapSpacerWidth + 2 - max + 1 is subtracted from the
                  // per-position share instead of max.
                  if (OverlapAllowed)
                    tmpHeight = (((int)this.Height.Value - _sideBar.UsedWidth() - 
                      2 * (int)this.BorderWidth.Value) / 
                      _positions.Count - OverlapSpacerWidth - 2 - max + 1) / 
                      max;
                  else
                    tmpHeight = (((int)this.Height.Value - _sideBar.UsedWidth() - 
                      2 * (int)this.BorderWidth.Value) / 
                      _positions.Count - max) / max;
                 
  								htmlText.AppendFormat("<TD width=\"{0}px\" valign=\"top\" "        + 
                                        "rowspan=\"{1}\"><DIV style=\"overflow:hidden;"   + 
                                        "height:{2}px; width:{3}px\">"                    +	
  											                "<TABLE>", 
  											                 _header.Height * 2, 
                                       max, 
                                       tmpHeight * max,
                                       _header.Height * 2);
								  // Every event is checked; only those that are InHeader,
								  // displayable and matched to this position are listed, each as
								  // its own row of the nested table. The loop variable indexes
								  // _events and is passed to RenderItem and RenderPopup.
								  for (int row = 0; row < _events.Count; row++)
  								  {
  								    PlannerEvent e = (PlannerEvent)_events[row];
                      bool position = false;
                      bool displayg = false;
                      // Outside Day mode an event belongs here when its Position equals the
                      // 0-based position index.
                      if (_mode.PlannerType != "Day")
                      {
                        if (e.Position == pos - 1)
                        {
                          position = true;
                          displayg = true;
                        }
                      }
                      else
                      {
								        DateTime dt;
								        // In Day mode each position maps to a date dt and
								        // sometimes a resource. MultiDay and the default use day
								        // pos-1 for any resource; MultiDayResource uses day
								        // (pos-1)/PositionsPerGroup and resource
								        // (pos-1)%PositionsPerGroup; MultiResourceDay swaps the
								        // two; MultiResource uses CurrentDate and resource pos-1.
								        // With 3 per group under MultiDayResource, pos 5 gives
								        // index 4, day +1, resource 1.
								        switch (this.Mode.DayMapping)
								        {
								          case DayMapType.MultiDay:
								            displayg = true;
								            dt = Mode.CurrentDate.AddDays(pos - 1);
								            break;
								          
								          case DayMapType.MultiDayResource:
                            dt = Mode.CurrentDate.AddDays(((pos - 1) / 
                              PositionsPerGroup));
								            if (((pos - 1) % PositionsPerGroup) == e.ResourceID)
								              displayg = true;
								            break;
								          
								          case DayMapType.MultiResourceDay:
								            dt = Mode.CurrentDate.AddDays(
								              ((pos - 1) % PositionsPerGroup));
								            if (((pos - 1) / PositionsPerGroup) == e.ResourceID)
								              displayg = true;
								            break;
								          
								          case DayMapType.MultiResource:
								            dt = Mode.CurrentDate;
								            if ((pos - 1) == e.ResourceID)
								              displayg = true;
								            break;
								          
								          default:
								            dt = Mode.CurrentDate.AddDays(pos - 1); 
								            displayg = true;
								            break;
							          }

								        // The event matches when dt lies between its start and end
								        // dates, both ends inclusive.
								        if (DateTime.Compare(e.PlannerEndTime.Date, dt) >= 0 &&
								          DateTime.Compare(dt, e.PlannerStartTime.Date) >= 0)
								          position = true;
                      }
								      // An event whose start and end dates both equal the zero
								      // DateTime also matches, whatever dt is.
								      if (DateTime.Compare(e.PlannerEndTime.Date, new DateTime(0)) == 0 &&
								        DateTime.Compare(new DateTime(0), e.PlannerStartTime.Date) == 0)
								        position = true;
                      
                      // A date match is still dropped unless displayg is set, so under the
                      // resource mappings an event appears only under its own resource.
                      if (position && e.InHeader && 
                        e.CanBeDisplayed() && displayg)
                      {
                        // An empty BackColor falls back to white; the cell id combines ElementID
                        // with the event's index in _events.
                        Color backc = e.BackColor;
                        if (backc == Color.Empty)
                          backc = Color.White;
      								  htmlText.AppendFormat("<TR><TD valign=\"top\" bgcolor=\"{0}\" " + 
                                                "id=\"RenderItem" + ElementID + 
                                                _events.IndexOf(e) + "\">",
                                                HtmlUtil.RGBtoHex(backc));
                        RenderItem(htmlText, e, row, 0, max, 
                          false, true, 0);
                        htmlText.Append("</TD></TR>");

                        // RenderPopup is called for each listed event when EditType is Popup.
                        if (this.EditType == EditType.Popup)
                          RenderPopup(e, row);
                      }
                    }
                    htmlText.Append("</TR></TABLE></DIV></TD>");
                  }

                  // Display cell for column col - 1 of position pos - 1: conflict comes from the
                  // event FindEvent finds at that cell, and evSubPos is the event occupying this
                  // sub-row (ok - 1) there.
                  string defBG = string.Empty;
                  defBG = HtmlUtil.RGBtoHex(GetCellColor(pos, col - 1));
                  PlannerEvent eventBegin = FindEvent(col - 1, pos - 1);
                  int conflict = 0;
                  if (eventBegin != null)
                    conflict = eventBegin.Conflicts;
                  PlannerEvent evSubPos = 
									  FindEventAtSubposition(col - 1, pos - 1, ok - 1);
								  // An event is written only at its BeginCell, so an event
								  // covering several columns produces one cell, not one per
								  // column.
								  if (evSubPos != null)
								  {
									  if (evSubPos.BeginCell == col - 1)
									    RenderCellToRow(htmlText, evSubPos, col - 1, 
                        pos, max, conflict, pos, 0);
      								}
                  else
								  {
  								  // With no conflict the first sub-row writes an empty cell,
  								  // passing max as the final argument.
  								  if (conflict == 0 && ok == 1)
	  							  {
  								    RenderCellToRow(htmlText, null, col - 1, 
  								      pos, max, conflict, pos, max);
								    }
  								  else
									  {
									    // Otherwise an empty cell is written only where a gap
									    // starts: in sub-row 1 or right after an occupied sub-row.
									    // conf counts the empty sub-rows from here to the next
									    // occupied one or the last sub-row. With max 4, ok 2,
									    // sub-rows 1 and 2 empty and 3 occupied, conf goes 1, 2
									    // and stops, so one cell covers two sub-rows.
									    PlannerEvent tmpEv = FindEventAtSubposition(col - 1, 
									      pos - 1, ok - 2);
									    if (tmpEv != null || ok == 1)
									    {
									      int conf = 1;
									      while (FindEventAtSubposition(col - 1, pos - 1, 
									        ok - 1 + conf) == null && conf <= max - ok)
									        conf++;

									      RenderCellToRow(htmlText, null, col - 1, pos, 
                          max, conflict, pos, conf);
                      }
									  }
  								}
  							}					
						}

            // The right completion column is written once per TR after the display cells, only in
            // sub-row 1, with the same rowspan and design-time content as the left one and ids
            // ending in CompletionB plus the position.
            if (Completion.Visible && Completion.Position != HeaderPosition.Top && ok == 1)
            {
              int rows = 0;
              for (int grp2 = 0; grp2 < PositionsPerGroup; grp2++)
                rows += MaxEventsInPos(pos - 1 + grp2);
              if (OverlapAllowed)
                rows += PositionsPerGroup;
              defAlign = " rowspan=\"" + 
                rows.ToString() + "\" ";

              defText  = string.Empty;
              string defStyle = string.Empty;
              if (this.DesignMode)
              {
                if (_completions.Count >= pos)
                {
                  defText = _completions[pos - 1].ToString() + "%";
                  defStyle += "text-align:center;";
                  if (Completion.Font.Name != string.Empty)
                    defStyle += "font-family:" + Completion.Font.Name + ";";
                  if (Completion.ForeColor != Color.Empty)
                    defStyle += "color:" + 
                      HtmlUtil.RGBtoHex(Completion.ForeColor) + ";";
                  if (Completion.Font.Size.ToString() != string.Empty)
                    defStyle += "font-size:" + Completion.Font.Size + ";";
                  if (Completion.Font.Bold)
                    defStyle += "font-weight:bold;";
                  if (Completion.Font.Italic)
                    defStyle += "font-style:italic;";
                }
              }
              if (defText.Length == 0)
                defText = " &nbsp; ";
              else
                defText = "<table style=\"" + defStyle + 
                          "\" cellpadding=0 cellspacing=0 border=0 width=100% height=100%><tr><td valign=center>" +
                          defText + "</td></tr></table>";
              // Unlike the left completion cell, this one takes its alignment from the header
              // alignment.
              alignStyle = "style=\"" + 
                HtmlUtil.HtmlAlign(_header.Alignment) + 
                "\"";
              htmlText.AppendFormat("<td id=\"{0}CompletionB{6}\"{1}"   + 
                                    "{2}{3}>\n<div style=\"overflow:hidden;"   + 
                                    "width:{4}px\">\n{5}\n</div>\n" + 
                                    "</td>\n", 
                                    StyleUniqueID,
                                    alignStyle,
                                    defAlign,
                                    "width=\"" + (Completion.Height - 2) + 
                                    "px\"",
                                    _completion.Height,
                                    defText,pos);
            }            

						// Right-side header cells, written when the header is not only at the top,
						// come in mirrored order: position caption, then subgroups, then groups,
						// so groups are outermost on both sides.
						if (_header.Visible && _header.Position != HeaderPosition.Top)
						{
							if (ok == 1)
							{
                defText = ((Position)_positions[pos - 1]).Caption;
                if (defText.Length == 0)
                  defText = "&nbsp;";
                if (max > 1)
                  defAlign = " rowspan=\"" + max.ToString() + "\" ";
                else
                  defAlign = string.Empty;

                alignStyle = "style=\"" + 
                  HtmlUtil.HtmlAlign(Header.Alignment) + 
                  "\"";
				
                html = string.Empty;
                if (ClientEvents.HeaderClick.Length > 0)
                  html += "return " + ElementID + 
                          "ceHC('" + pos + "');";

                if (_headerClick != null)
                  html = html + "__doPostBack('" + this.UniqueID + "'," + 
                         "'HeaderClick' + '#' + ('" + pos + "'))";
						
                if (html.Length > 0)
                  html = " onclick=\"" + html + "\"\n";

							  htmlText.AppendFormat("<TD " + html + " id=\"{0}Caption\"{1}"       + 
							                        "{2}{3}><DIV "                          + 
                                      "style=\"overflow:hidden;"              + 
                                      "width:{4}px\">" + 
                                      "{5}</DIV></TD>",
                                      StyleUniqueID,
							                        alignStyle, defAlign,
							                        defWidth, 
                                      _header.Height, 
                                      defText);							
							}
							
							// Right-side subgroups use the same span walk as the left but their
							// own counter bSGrp, so each side keeps its own place in the subgroup
							// list.
							if (ok == 1)
							{
							  if (Header.SubGroups.Count > 0)
							  {
				          int Cnt2 = 0;
                  
                  int cntb = -1;
                  int cntc = 0;
                  foreach (object objB in Header.SubGroups)
                  {
                    HeaderGroup hgr = ((HeaderGroup)objB);
                    cntc = Cnt2;
                    Cnt2 += hgr.Span;
                    cntb++;
                    if (Cnt2 > pos - 1)
                    {
                      break;
                    }                    
                  }

                  if (cntc == (pos - 1))
                  {
  	                HeaderGroup hg = 
  			              ((HeaderGroup)Header.SubGroups[bSGrp]);
	                  bSGrp++;

                    int spn = 0;

		                int des = hg.Span;
  		              if (OverlapAllowed)
   			              des *= 2;

		              if (AutoSize)
		              {
                    for (int sp = 0; sp < hg.Span; sp++)
                    {
                      spn += MaxEventsInPos(cntc);
			                cntc++;
    				            if (OverlapAllowed)
      				          spn++;
                    }
                    if (spn > 1)
  				            des = spn;
		              }

		              string back = string.Empty;
  		            if (hg.BackColorTo != Color.Empty)
  		            {
			              int grad = 1;
			              if (hg.GradientDirection == 
			                GradientDirection.Vertical)
			                grad = 0;	    				
    				
		                back = 
		                "FILTER: progid:DXImageTransform.Microsoft.Gradient(" + 
		                "GradientType=" + grad + 
		                ", StartColorStr=" + 
		                HtmlUtil.RGBtoHex(hg.BackColor) + 
    		              ",EndColorStr=" + 
		                HtmlUtil.RGBtoHex(hg.BackColorTo) + ");";
		              }

		              htmlText.AppendFormat("<td valign=\"middle\" style=\"" + 
                                        "{0}" + 
                                        "text-align:{1};width:{2}px" +
                                        ";font-family:{3};font-size:" +
                                        "{4};background-color:{5}" +
                                        ";border:1px solid " +
                                        "{6};\" rowspan=\"{8}\">" +
                                        "{9}</td>",
                          back, Header.Alignment.ToString().ToLower(), 
                          Header.Height, 
                          Header.Font.Name, Header.Font.Size,
                          HtmlUtil.RGBtoHex(hg.BackColor),
                          HtmlUtil.RGBtoHex(Header.LineColor),
                          null, des, 
                          hg.Caption.Replace("\"", "&quot;"));
		                }
		              }
								}
								
                // Right-side groups likewise use bGrp and are written last, as the outermost
                // column.
                if (ok == 1)
                {
								if (Header.Groups.Count > 0)
								{
				          int Cnt2 = 0;
                  
                  int cntb = -1;
                  int cntc = 0;
                  foreach (object objC in Header.Groups)
                  {
                    HeaderGroup hg = ((HeaderGroup)objC);
                    cntc = Cnt2;
                    Cnt2 += hg.Span;
                    cntb++;
                    if (Cnt2 > pos - 1)
                    {
                      break;
                    }                    
                  }

                  if (cntc == (pos - 1))
                  {
  	                HeaderGroup hg = 
  			              ((HeaderGroup)Header.Groups[bGrp]);
	                  bGrp++;

                    int spn = 0;

		                  int des = hg.Span;
  		              if (OverlapAllowed)
   			              des *= 2;
		              if (AutoSize)
		              {
			              for (int sp = 0; sp < hg.Span; sp++)
			              {
  				              spn += MaxEventsInPos(cntc);
			              	cntc++;
                    if (OverlapAllowed)
                      spn++;
			              }
			              if (spn > 1)
  				              des = spn;
		              }

		              string back = string.Empty;
  		            if (hg.BackColorTo != Color.Empty)
  		            {
			              int grad = 1;
			              if (hg.GradientDirection == 
			              GradientDirection.Vertical)
			                grad = 0;	    				
    				
		                back = 
		                "FILTER: progid:DXImageTransform.Microsoft.Gradient(" + 
		                "GradientType=" + grad + 
		                ", StartColorStr=" + 
		                HtmlUtil.RGBtoHex(hg.BackColor) + 
    		              ",EndColorStr=" + 
		                HtmlUtil.RGBtoHex(hg.BackColorTo) + ");";
		            }

		              htmlText.AppendFormat("<td valign=\"middle\" style=\"" + 
                                        "{0}" + 
                                        "text-align:{1};width:{2}px" +
                                        ";font-family:{3};font-size:" +
                                        "{4};background-color:{5}" +
                                        ";border:1px solid " +
                                        "{6};\" rowspan=\"{8}\">" +
                                        "{9}</td>",
                        back, Header.Alignment.ToString().ToLower(), 
                        Header.Height, 
                        Header.Font.Name, Header.Font.Size,
                        HtmlUtil.RGBtoHex(hg.BackColor),
                        HtmlUtil.RGBtoHex(Header.LineColor),
                        null, des, 
                        hg.Caption.Replace("\"", "&quot;"));
		                }
		              }
								}							
							}
												
						htmlText.Append("</TR>\n");
					}
					// With overlap allowed each position ends with a spacer row,
					// OverlapSpacerWidth high for Internet Explorer and one pixel higher for other
					// browsers.
					if (OverlapAllowed)
					{
						if (_browser == BrowserType.IE)
							htmlText.Append("<TR height=\"" + OverlapSpacerWidth + 
							                "px\">\n");
						else
							htmlText.Append("<TR height=\"" + (OverlapSpacerWidth + 1) + 
							                "px\">\n");
 						// Group, subgroup and group-caption rowspans include spacer rows, while
 						// the position caption spans only max rows, so one filler cell is added
 						// here for the left header.
 						if (_header.Visible && 
 						  _header.Position != HeaderPosition.Bottom)
						{
						  if (PositionsPerGroup > 0 
                && pos % PositionsPerGroup == 0)
              {
                htmlText.AppendFormat("<TD><DIV id=\"cDH\">&nbsp;</DIV></TD>\n",
                  HtmlUtil.RGBtoHex(OverlapColor));
              }
              else
              {
                htmlText.AppendFormat("<TD><DIV id=\"cDH\">&nbsp;</DIV></TD>\n",
	              HtmlUtil.RGBtoHex(OverlapColor));						
              }
						}

             // Fillers follow for the left completion column and the in-header event column.
             if (Completion.Visible && 
              Completion.Position != HeaderPosition.Bottom)
              htmlText.AppendFormat("<TD><DIV id=\"cDH\">&nbsp;</DIV></TD>\n",
                HtmlUtil.RGBtoHex(OverlapColor));						
              
						if (hasGroupHeader)
						{
							htmlText.AppendFormat("<TD><DIV id=\"cDH\">&nbsp;</DIV></TD>\n",
							  HtmlUtil.RGBtoHex(OverlapColor));						
						}

						// Each display column gets a spacer cell with the id SR, the 0-based
						// column, C and the 0-based position, such as SR3C0 for column 3 of the
						// first position.
						for (int col = 1; col <= _display.RowCount(this); col++)
						{
                            int rw = col - 1;
                            string style = "SR" + rw.ToString() + "C" + (pos - 1).ToString();
						    PositionStyle ps = GetPositionStyle(pos - 1);
  						  // When the position's style sets a selection range, columns outside
  						  // MinSelection to MaxSelection get NS appended: Min 2 and Max 5 mark
  						  // columns 0, 1 and 6 onward. With only MinSelection set and MaxSelection
  						  // 0, every column falls outside and gets NS.
  						  if (ps != null && (ps.MinSelection > 0 || ps.MaxSelection > 0))
  						  {
  						    if ((col - 1) < ps.MinSelection || (col - 1) > ps.MaxSelection)
  						      style += "NS";
 						  }
						  
							htmlText.AppendFormat("<TD id=\"{0}\"><SPAN id=\"cS\"><DIV id=\"cDH\">" + 
							                      "&nbsp;</DIV></SPAN></TD>\n",
                style, HtmlUtil.RGBtoHex(OverlapColor));
						}
 						
						// Trailing fillers for a right completion column and for a header at the
						// bottom or on both sides use the same browser-dependent height as the
						// spacer row.
						if (Completion.Visible && 
						  Completion.Position != HeaderPosition.Top)
						{
              if (_browser == BrowserType.IE)
							  htmlText.AppendFormat("<TD><DIV style=\"overflow:hidden;height:" + 
							                      OverlapSpacerWidth + "px\">" + 
 							                      "&nbsp;</DIV></TD>", 
	  						                    HtmlUtil.RGBtoHex(OverlapColor));
						  else
							  htmlText.AppendFormat("<TD><DIV style=\"overflow:hidden;height:" + 
							                      (OverlapSpacerWidth + 1) + "px\">" + 
  							                    "&nbsp;</DIV></TD>", 
	  						                    HtmlUtil.RGBtoHex(OverlapColor), 
							                      _header.Height - 2);
						}
						
 						if (_header.Visible)
						{
							if (Header.Position == HeaderPosition.Bottom 
							  || Header.Position == HeaderPosition.Both)
							{
                if (_browser == BrowserType.IE)
								  htmlText.AppendFormat("<TD><DIV style=\"overflow:hidden;" + 
								                      "height:" + OverlapSpacerWidth + "px\">" + 
 								                      "&nbsp;</DIV></TD>", 
	  							                    HtmlUtil.RGBtoHex(OverlapColor));
								else
								  htmlText.AppendFormat("<TD><DIV style=\"overflow:hidden;" + 
								                      "height:" + (OverlapSpacerWidth + 1) + "px\">" + 
  								                    "&nbsp;</DIV></TD>", 
	  							                    HtmlUtil.RGBtoHex(OverlapColor), 
								                      _header.Height - 2);
							}
						}
						
						htmlText.Append("</TR>");
					}
				}

			// A sidebar row is written below the positions unless the sidebar sits only at the
			// top; its placeholders and cells follow the same rules as the top sidebar row.
			if (_sideBar.Visible && _sideBar.Position != SideBarPosition.Top)
			{
        htmlText.AppendFormat("<TR width=\"{0}px\" style=\"height:{1}px;\">",
          this.Width.Value, _sideBar.Width);

        if (_header.Visible && Header.Position != HeaderPosition.Bottom)
        {
          if (Header.Groups.Count > 0)
            htmlText.AppendFormat("<TD style=\"border:1px solid " + 
              HtmlUtil.RGBtoHex(Header.LineColor) + ";\">&nbsp;</TD>");

          if (Header.SubGroups.Count > 0)
            htmlText.AppendFormat("<TD style=\"border:1px solid " + 
              HtmlUtil.RGBtoHex(Header.LineColor) + ";\">&nbsp;</TD>");

          if (PositionsPerGroup > 0)
            htmlText.AppendFormat("<TD id=\"{0}Caption\"{1}"                + 
                                "><DIV style=\"overflow:hidden;width:{1}px\">" + 
                                "&nbsp;</DIV></TD>", StyleUniqueID , 
                                defWidth, Header.Height.ToString());

          htmlText.AppendFormat("<TD valign=\"top\" id=\"{0}CaptionTL\"" + 
                                "{1}><DIV style=\"overflow:hidden;" + 
                                "width:{3}px\">{2}</DIV></TD>", 
              StyleUniqueID , defWidth,
              TopLeftCell, Header.Height - 2);
          colStart = 0;
        }

        if (Completion.Visible && 
          Completion.Position != HeaderPosition.Bottom)
          htmlText.AppendFormat("<TD bordercolor=\"" + 
             HtmlUtil.RGBtoHex(Completion.BorderColor) + 
             "\">&nbsp;</TD>");

        if (hasGroupHeader)
          htmlText.AppendFormat("<TD width=\"{0}px\" id =\"{1}Caption\"" + 
                                "{2}>&nbsp;</TD>", 
                                _header.Height * 2, 
                                StyleUniqueID , defWidth);

				// Labels, TextInterval thinning, click handlers and the SO or SB classes work
				// exactly as in the top sidebar row.
				for (int row = 0; row < _display.RowCount(this); row++)
				{
          bool soccup = false;
          if (_sideBar.ShowOccupied)
          {
            PlannerEvent tmpEvent = 
              FindEventAtBegin(row);
            soccup = !(tmpEvent == null);
          }
				  string text = _sideBar.GetText(row, 0, _mode, _display);				
          if (_sideBar.TextInterval > 0)
          {
            int modu = row % _sideBar.TextInterval;
            if (modu > 0)
              text = string.Empty;
          }
          html = string.Empty;
          if (ClientEvents.SideBarClick.Length > 0)
            html += ElementID + "ceSBC(" + row + ");";

          if (_sideBarClick != null)
          html = html + "__doPostBack(\"" + this.UniqueID + "\",\"SideBarClick\" + " + 
                   "\"#\" + (\"" + row.ToString() + "\"));";

          if (html.Length > 0)
            html = "<span onclick='" + html + "'>" + text + "</span>";
          else
            html = text;

					htmlText.AppendFormat("<TD class=\"{0}{1}\" id=\"{0}{1}\" {2} width =\"" + 
					  "{3}px\"><DIV style=\"overflow:hidden;width:{3}px;\">" + 
                      "{4}</DIV></TD>", StyleUniqueID,
					  (soccup)? "SO" : "SB",					  
            (_sideBar.ShowHint) ? " title=\"" + text + "\"" : string.Empty,
            _display.RowHeight - 2, html);					
				}
				  
        if (Completion.Visible && 
            Completion.Position != HeaderPosition.Top)
             htmlText.AppendFormat("<TD bordercolor=\"" + 
             HtmlUtil.RGBtoHex(Completion.BorderColor) + 
             "\">&nbsp;</TD>");

        if (_header.Visible && Header.Position != HeaderPosition.Top)
        {
          htmlText.AppendFormat("<TD valign=\"top\" id=\"{0}CaptionTL\"" + 
                                "{1}>{2}</TD>", 
                                StyleUniqueID , defWidth, TopLeftCell);

          if (Header.SubGroups.Count > 0)
            htmlText.AppendFormat("<TD style=\"border:1px solid " + 
              HtmlUtil.RGBtoHex(Header.LineColor) + ";\">&nbsp;</TD>");

          if (Header.Groups.Count > 0)
            htmlText.AppendFormat("<TD style=\"border:1px solid " + 
              HtmlUtil.RGBtoHex(Header.LineColor) + ";\">&nbsp;</TD>");
        }

			  htmlText.Append("</TR>\n");			
			}
      else
      {
        if (_header.Visible)
          colStart = 0;
      }

			// In the designer only the TABLE is closed; at run time a fixed-size planner also
			// closes the scrolling DIV it opened, while AutoSize opened no DIV.
			if (Designing)
				htmlText.Append("</TABLE>\n");
			else
			{
			  if (!AutoSize)
			  {
				  htmlText.Append("</TABLE></DIV>");
			  }
			  else
				  htmlText.Append("</TABLE>");
		  }
    }
    #endregion
  }
}
