/*
 * Renders the month planner as HTML. The output is a CSS block of per-control classes, hidden
 * inputs that carry state back on postback, and a bordered table with a navigation title row, a
 * weekday header row and six week rows of day cells, followed by a client script and optional
 * popup, embedded editor and hint markup. Day cells get ids of the form mSR{row}C{col}, with an NS
 * suffix when the day cannot take a new event. After each week row, RenderEventsInWeek is called
 * for that week. Before the table is built, the selected index is reconciled with the events'
 * Selected flags, and the Ids_Events, Length_Events, RecAr and partsOfEvent lists are reset, so
 * the client arrays written at the end only hold entries from this pass.
 */
using System;
using System.Text;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Xml.XPath;
using System.Xml.Schema;
using System.Drawing;
using System.Drawing.Design;
using System.Drawing.Imaging;

using BRIRENEX.WebPlanner;
using BRIRENEX.WebPlanner.Design;

namespace BRIRENEX.WebPlanner {
    # region MonthPlanner

    public partial class MonthPlanner : DataBoundControl, IPostBackEventHandler, IPostBackDataHandler, IPlanner{
        /// <summary>
        /// This method Renders the control
        /// </summary>
        /// <param name="output"></param>
	protected override void Render(HtmlTextWriter output) {
        StringBuilder sb = new StringBuilder();
        // whichRow and whichCell are the row and column written into each cell id. whichCell
        // returns to 0 at every row end, and whichRow grows by one per week row, filler rows
        // included.
        int i,left,right,size,oSize,k,j,toDay,whichRow=0;
        DateTime BeginDate;
        int  whichCell=0;
        DateTime currweek;

        int	j1;
        int endCell;
        // These are the text arrows for the four navigation links; the title row swaps each for an
        // image when the matching glyph path is non-empty.
        string next = "&gt;";
        string nextyear = "&gt;&gt;";
        string previous = "&lt;";
        string previousyear = "&lt;&lt;";

        int	whichEvnt;
        int daysCount = 0;
        int cellCount = 0;

        string cellIdString = String.Empty;
        string mouseover = String.Empty;
        string doubleclick = String.Empty;
        int numColumns = 7;

        int kk;
        PlannerEvent oPE;

        #region "selected event"
        // When no index is set, the first event whose Selected flag is true becomes the selected
        // one. An index at or beyond the event count, e.g. 5 with 3 events, is reset to -1.
        if(_selectedIndex == -1 && _selectedIndex < this._events.Count) {
            for(kk = 0; kk < this._events.Count; kk++) {
                oPE = (PlannerEvent)this._events[kk];
                if(oPE.Selected) {
                    _selectedIndex = kk;
                    break;
                }
            }

        }
        else
            if(_selectedIndex != -1 && _selectedIndex >= this._events.Count)
                this._selectedIndex = -1;
        #endregion

        // The style block is built apart from the table markup because it is written in different
        // places: inside the table while designing, and after the table otherwise.
        StringBuilder style = new StringBuilder();
        style.Append("\n<STYLE>\n");

        #region "Month style"
        style.Append("." + ElementID + "calh\n  ");
        style.Append("{\n  ");
        // On IE a non-empty BackColorTo turns the title background into a gradient filter from
        // BackColor to BackColorTo; other browsers, or an empty BackColorTo, get a flat background
        // colour.
        if(this.TitleStyle.BackColorTo != Color.Empty && _browser.Equals(BrowserType.IE)) {
                style.Append(" FILTER: progid:DXImageTransform.Microsoft.Gradient(GradientType=0,StartColorStr=" + HtmlUtil.RGBtoHex(this.TitleStyle.BackColor) + ",EndColorStr=" + HtmlUtil.RGBtoHex(this.TitleStyle.BackColorTo) + ");\n  ");
            }
            else
                style.Append(" background : " + HtmlUtil.RGBtoHex(this.TitleStyle.BackColor) + ";\n  ");
        style.Append(FontToCSS( this.TitleStyle.Font,this.TitleStyle.ForeColor).ToString() + "}  \n");
        #endregion


        // There is one class per kind of cell, each prefixed with ElementID so that two planners
        // on a page keep separate styles: wk for weekday headers, cal for ordinary days, calw for
        // inactive days, today for the current date and o for days outside the month.
        style.Append("." + ElementID + "wk\n  {\n  " + FontToCSS( this.DayHeaderStyle.Font,this.DayHeaderStyle.ForeColor) + "}  \n" +
          "." + ElementID + "cal\n  {\n  " + FontToCSS( this.DayStyle.Font,this.DayStyle.ForeColor) + "}\n  " +
          "." + ElementID + "calw\n  {\n  " + FontToCSS( this.InactiveDayStyle.Font,this.InactiveDayStyle.ForeColor) + "}\n  " +
          "." + ElementID+ "today\n  {\n  " + FontToCSS( this.TodayStyle.Font, this.TodayStyle.ForeColor) + "}\n" + 
          "." + ElementID+ "o\n  {\n  " + FontToCSS( this.OtherMonthDayStyle.Font,this.OtherMonthDayStyle.ForeColor) + "}\n  ");

        style.Append("</STYLE>\n");

        // The id, length and RecAr lists are filled again during this render and written into the
        // client script at the end, so entries left from an earlier pass are dropped here.
        Ids_Events.Clear();
        Length_Events.Clear();
        //Makes sure right RecAr for OverrlapAllowed one used		
        this.RecAr.Clear();			
        for(k=0;k<this._events.Count;k++){
            PlannerEvent oPE1 = (PlannerEvent)this._events[k];
            // Whether the selection may be shown depends on ownership. For an event owned by the
            // current admin, the event's own ShowSelection wins if true, otherwise the admin
            // Select right applies. For another owner's event, a non-admin never sees it and an
            // admin follows the Select right. An event owned by a non-admin current user, an event
            // without an owner id, or a user without an id keeps the event's ShowSelection.
            bool showSel = oPE1.ShowSelection;
            if(oPE1.OwnerID!=null)
                if(oPE1.OwnerID.Length> 0 && this.User.UserID.Length > 0)
                    {
                        if(oPE1.OwnerID == this.User.UserID && this.User.Admin)
                            showSel = oPE1.ShowSelection?true:this.User.AdminRights.Select;
                        else
                        {
                            if(oPE1.OwnerID != this.User.UserID && !this.User.Admin)
                                showSel = false;
                            if(oPE1.OwnerID != this.User.UserID && this.User.Admin)
                                showSel = this.User.AdminRights.Select;
                        }
                }
                
            // Only the event at the selected index keeps Selected, and only if its selection may
            // be shown; every other event has Selected cleared.
            if(oPE1 == this._events[this._selectedIndex] && showSel)
                oPE1.Selected = true;
            else
                oPE1.Selected = false;
        }
            
        MonthNames monthNames = (MonthNames)this.ViewState["FMonthNames"];
            
        // partsOfEvent gets one entry of 1 per event, in event order, and events without an owner
        // are attached to this control.
        partsOfEvent.Clear();
        for(k=0;k<this._events.Count;k++)
        {
            partsOfEvent.Add(1);
            PlannerEvent oPE1 =(PlannerEvent)this._events[k];
            if(oPE1.Owner == null) 
                oPE1.Owner = this;
        }
            
        // The returned reference is discarded; the call is made so the page registers its client
        // postback support before rendering.
        this.Page.ClientScript.GetPostBackEventReference(this, "");
            
        // The width is split into seven equal columns with one pixel taken off each. For example,
        // a width of 703 gives right 3 and left (703-3)/7-1 = 99, so the table is 99*7 = 693
        // pixels wide.
        right = (int)(this.Width.Value%7);

        left = (int)((this.Width.Value-right)/7);
        left=left-1;

        RenderBeginTag(output);

        // The mouse-down handler passes the element id, the cell, the event object and the current
        // item count to the client script.
        string onMouseDown = " onmouseDown=\"return mmD('" + ElementID + "',this,event," + 
            Items.Count + ");\" ";

        mouseover = " onmouseOver=\"return mmO('" + ElementID + "',this,event);\" ";
            
        // Double-click handling is only wired up for single selection when a server double-click
        // handler is attached.
        if(this.SelectionMode == SelectMode.SingleSelect && this._doubleClick != null)
            doubleclick = " ondblclick=\"mPlannerDblClick('" + ElementID + "',this,event);\" ";

            
        string keyEvents = "";
        if(this.KeyboardEnabled) 
            keyEvents = " onkeydown=\"mTableKey();\" ";
        
        // These hidden fields are read back on postback: notes and caption text, the displayed
        // date as day/month/year, and the selected index followed by empty pipe-separated slots.
        sb.Append("<INPUT type=\"hidden\" value=\"\" name=\"" + 
            ElementID +
            "HTNotes\" id=\"" + ElementID
            + "myNotes\">");
        sb.Append("<INPUT type=\"hidden\" value=\"\" name=\"" + 
            ElementID +
            "HTCaption\" id=\"" + ElementID  
            + "myCaption\">");
        sb.Append("<INPUT type=\"hidden\" value=\""+ this.Day.ToString() + "/" +
            this.Month.ToString() +"/"+this.Year.ToString()+ "\" name=\"" + 
            ElementID +
            "_INPUT\">");

        sb.Append("<INPUT type=\"hidden\" value=\""+ this.SelectedIndex.ToString()  +"| | | | |\" name=\"" + 
            this.ElementID +
            "HT\" id=\"" + ElementID
            + "myid\">");
            
         // Outside design mode the current sequence number is written to the HTS field and then
         // incremented for the next render.
         if(!this.Designing){
            int seqNum = this.SequenceNumber;
            sb.Append("<INPUT type=\"hidden\" value=\""+ seqNum +"\" name=\"" + 
                this.UniqueID +
                "HTS\" id=\"" + this.UniqueID
                + "myidS\">");
            this.SequenceNumber = this.SequenceNumber + 1;
         }
            
		string sbackground = "";
		string backImage = this.BackgroundImage;

		// Background priority is an explicit image first (paths containing ~/ are resolved against
		// the application), then an IE gradient when BackColorTo is set, then a plain bgcolor.
		if(backImage.Length > 0)
		{ // Specific background selected
			if(backImage.IndexOf("~/")>=0)
				sbackground = "background=\"" + this.ResolveUrl(backImage) + "\" ";
			else
				sbackground = " background=\"" + backImage + "\" ";
		}
			else
			{	// Like we've done it before
				if(this._browser.Equals(BrowserType.IE) && this.BackColorTo!=Color.Empty)
				{
					sbackground = ColorToStyle(this.BackColor,this.BackColorTo,this.GradientDirection,BrowserType.IE);
				}
			else
			{
				// An empty BackColor is replaced by white on the control property itself, not only
				// in this output.
				if(this.BackColor == Color.Empty)
					this.BackColor = Color.White;
					sbackground = "bgcolor=\"" + HtmlUtil.RGBtoHex(this.BackColor) + "\"";
				}
			} 
			string tableId = "id=\"TABLE" + ElementID + "\" ";
			// Opera gets the height attribute after the handlers and no border-collapse style;
			// every other browser gets a collapsed border.
			if(this._browser.Equals(BrowserType.Opera))
				sb.Append("<TABLE " + tableId + keyEvents +	sbackground +
					" onmouseup=\"mmU('" + ElementID + "',event)\" " + "onmousemove=\"mM('" + ElementID + "',event);\" " + "border=\"1\" bordercolor=\"" +
					HtmlUtil.RGBtoHex(this.BorderColor) + "\" width=\"" +(left*7).ToString() + "px\" " + 
					"cellspacing=\"0\" height=\"" + this.Height.Value.ToString() + "px\" cellpadding=\"0\">" + "\n");
			else
				sb.Append("<TABLE " + tableId + keyEvents +	" height=\"" + this.Height.Value.ToString() + "px\" " + sbackground +
					" onmouseup=\"mmU('" + ElementID + "',event)\" " + " onmousemove=\"mM('" + ElementID + "',event);\" " + "border=\"1\" bordercolor=\"" +
					HtmlUtil.RGBtoHex(this.BorderColor) + "\" width=\"" +(left*7).ToString() + "px\" " + 
					"cellspacing=\"0\" cellpadding=\"0\" style=\"border-collapse:collapse;\">" + "\n");

		// i is the pixel width of the three-column title cell. oSize is the height of blank filler
		// rows; e.g. a height of 600 with a 30 pixel title gives (600-30-140)/6 = 71 after
		// truncation.
		i=left*3;
		size = int.Parse(this.TitleStyle.Height.Value.ToString());

		oSize = (int)((this.Height.Value-size-140)/6);

		if(this.Designing) // if designing render Style here
			sb.Append(style);


		// The title row holds previous-year and previous-month links, the month name and optional
		// year across three columns, then next-month and next-year links. Each link calls a client
		// function with the element id.
		if (this.ShowTitle) {
			sb.Append("<TR>\n");
			
			// Backslashes in glyph paths are turned into forward slashes so they can be used as
			// image URLs.
			if (this._glyphs.NextMonth != "")
				next = "<IMG src=\"" + this._glyphs.NextMonth.Replace('\\','/') + "\">";
			if (this._glyphs.NextYear != "")
				nextyear ="<IMG src=\"" + this._glyphs.NextYear.Replace('\\','/') + "\">";
			if (this._glyphs.PreviousMonth != "")
				previous ="<IMG src=\"" + this._glyphs.PreviousMonth.Replace('\\','/') + "\">";
			if (this._glyphs.PreviousYear != "")
				previousyear="<IMG src=\"" + this._glyphs.PreviousYear.Replace('\\','/') + "\">";
		
			string yearString = Year.ToString();
			if (!ShowYearInTitle)
				yearString = "";

			// MonthNames is indexed from zero, so Month 1 reads entry 0. yearString is empty when
			// ShowYearInTitle is off, leaving only the month name.
			sb.Append("<TD style=\"border-right:0\" width=\"" + left.ToString() + 
				"px\" class=\"" + ElementID + 
				"calh\">\n<LEFT>\n<DIV style=\"overflow:hidden;width:" + left.ToString() + 
				"px\"><SPAN onclick=\"PrevYear('" + ElementID + "')\" style=\"cursor:pointer;cursor:hand\">\n" +
				previousyear + "</SPAN>\n</DIV>\n</LEFT>\n</TD>\n<TD style=\"border-left:0px;border-right:0px;\" " +
				"class=\"" + ElementID + "calh\" width=\"" + left + 
				"px\">\n<LEFT>\n<SPAN onclick=\"PrevMonth('" + ElementID + "');\" style=\"cursor:pointer;cursor:hand\">" +
				previous + "</SPAN>\n</LEFT>\n</TD>\n" +
				"<TD style=\"border-left:0px;border-right:0px;\" colspan=\"3\" class=\"" + ElementID + "calh\"><CENTER><DIV style=\"overflow:hidden; width:" + i +
				"px;  height:100%;\">" + this.MonthNames[this.Month-1] + " " + yearString +
				"</DIV></CENTER></TD>\n<TD style=\"border-left:0px;border-right:0px;\" " +
				"width=\"" + left.ToString() + "\" class=\"" + ElementID + "calh\" align=\"right\">\n" +
				"<SPAN onclick=\"NextMonth('" + ElementID + "');\" style=\"cursor:pointer;cursor:hand\">" +
				next + "</SPAN>\n</TD>\n" +
				"<TD style=\"border-left:0px;\" width=\"" + left.ToString() +
				"\" class=\"" + ElementID + "calh\" align=\"right\">\n<SPAN onclick=\"NextYear('" + ElementID + "');\" style=\"cursor:pointer;cursor:hand\">" +
				nextyear + "</SPAN>\n</TD>\n</TR>\n<TR>\n");	
		}

		// Header labels start at StartDay and wrap around: couDay is j plus the StartDay number,
		// minus 7 once it passes 6. For example, with StartDay at 1, j=6 gives 7, which wraps to 0
		// and shows the Sun label.
		for(j=0;j<numColumns;j++){
			string bgcolor="";
			string text = "";
			int couDay= j+MonthPlannerUtil.DayOfWeekInt(this.StartDay);
			if(j+MonthPlannerUtil.DayOfWeekInt(this.StartDay)>6)
				couDay-=7;
			switch(couDay){
				case 1: text = this.DayNames.Mon;break;
				case 2: text = this.DayNames.Tue;break;
				case 3: text = this.DayNames.Wed;break;
				case 4: text = this.DayNames.Thu;break;
				case 5: text = this.DayNames.Fri;break;
				case 6: text = this.DayNames.Sat;break;
				case 0: text = this.DayNames.Sun;break;
			}
			// The header background is only set when DayHeaderStyle has a colour; otherwise the
			// table background shows through.
			if(this.DayHeaderStyle.BackColor !=Color.Empty)
				bgcolor=" bgcolor=\"" + HtmlUtil.RGBtoHex(this.DayHeaderStyle.BackColor) + "\" ";

			sb.Append("<TD " +bgcolor + "valign=\"top\" width=\"" +
				left.ToString() + "px\" " + "class=\"" + ElementID + "wk\">\n" +
				"<div style=\"overflow:hidden; width:" + left.ToString() + "px\">\n<CENTER>" + text +
				"</CENTER>\n</DIV>\n</TD>\n");
           
		}

		sb.Append("</TR>\n");

		// realRows counts the table rows that hold days of the month; the filler loop further down
		// adds rows until there are six.
		int realRows = 1; 

		BeginDate = new DateTime(Year,Month,1);

		// Leading cells: when the 1st does not fall on StartDay, toDay cells for the previous
		// month are drawn first. With StartDay at 3 and the 1st at 1, 3-1 = 2 and 7-2 = 5 cells.
		// With StartDay at 1 and the 1st at 3, 1-3 = -2 and 7+2 = 9, which wraps to 2.
		if( !(MonthPlannerUtil.DayOfWeekInt(BeginDate.DayOfWeek) == 
			MonthPlannerUtil.DayOfWeekInt(this.StartDay))) // account for some weren't in this month
		{
			sb.Append("<TR>\n");
		
			toDay = MonthPlannerUtil.DayOfWeekInt(this.StartDay) -
				MonthPlannerUtil.DayOfWeekInt(BeginDate.DayOfWeek);

			toDay = numColumns - toDay;
			if(toDay> 6)
				toDay -= 7;

			for(j = 0; j < toDay;j++) { // make empty cells

				cellIdString = " id=\"mSR" + whichRow.ToString() + "C" + whichCell.ToString() + "\" ";

				// Leading cell j shows the date toDay-j days before the 1st. An NS suffix marks a
				// cell where a new event may not start: either the day already has an event and
				// overlap is off, or it lies in a read-only period.
				if(this.FindEventAtDay( BeginDate.AddDays(-1 * toDay + j)) > 0 && !this.OverlapAllowed) {
					cellIdString = " id=\"mSR" + whichRow.ToString() + "C" + whichCell.ToString() + "NS\" ";
				}

				// The period search stops at the first period whose start and end dates enclose
				// the day, so with overlapping periods only the earliest in the list decides
				// read-only. bPeriodFound is needed because periodStyle still holds the last
				// period when none matched.
				PeriodStyle periodStyle = null;
				bool bPeriodFound = false;
			
				//Find PeriodStyle beetween start and end date
				for(int periodIndex = 0; periodIndex < this._periodStyles.Count; periodIndex++)
				{
					periodStyle =(PeriodStyle)this._periodStyles[periodIndex];
					if(DateTime.Compare(periodStyle.StartDate,
						BeginDate.AddDays(-1 * toDay + j)) <= 0 &&
						DateTime.Compare(periodStyle.EndDate,
						BeginDate.AddDays(-1 * toDay + j)) >= 0)
					{
						bPeriodFound = true;
						break;
					}
				}
				if(periodStyle != null && bPeriodFound != false && periodStyle.ReadOnly){
					cellIdString = " id=\"mSR" + whichRow.ToString() + "C" + whichCell.ToString() + "NS\" ";
				}

				// With other-month days hidden, the leading cell gets no handlers and a blank
				// label.
				if(this.ShowDaysInOtherMonth) {
					sb.Append("<TD " + doubleclick + mouseover + onMouseDown + cellIdString +	" class=\"" +
						ElementID + "o\" valign=\"top\" align=\"" + this.DayNumberAlignment.ToString().ToLower() + "\" style=\"width:" +
						left.ToString() + "px;\" height=\"20px\" ");
				} else {
					sb.Append("<TD " + cellIdString + " class=\"" + ElementID +
							"o\" valign=\"top\" style=\"width:" +
							left.ToString() + "px;\" height=\"20px\" ");
				}
					
				string otherDatesLabel = "&nbsp;";
				if(ShowDaysInOtherMonth) {
					otherDatesLabel = BeginDate.AddDays(-1 * toDay + j).Day.ToString();
				}
				sb.Append("> " + otherDatesLabel + "</TD>\n");

				whichCell++;
			}
		}	
		// cellCount keeps the number of leading cells, so the first week's events are searched
		// from the first leading date rather than from the 1st.
		currweek = BeginDate;
		cellCount = MonthPlannerUtil.DayOfWeekInt(this.StartDay) -
			MonthPlannerUtil.DayOfWeekInt(BeginDate.DayOfWeek);
		cellCount = numColumns - cellCount;
		if(cellCount> 6)
			cellCount -= 7;

		// The loop makes one pass per day of the month. BeginDate moves forward one day per
		// iteration, and daysCount is that day's column counted from StartDay, from 0 to 6.
		for(j=0;j<DateTime.DaysInMonth(Year,Month);j++) {
			if(BeginDate.Day > j) {
				// if this is the first day of the week start a new row
				daysCount = MonthPlannerUtil.DayOfWeekInt(this.StartDay) -
				MonthPlannerUtil.DayOfWeekInt(BeginDate.DayOfWeek);
				daysCount = numColumns - daysCount;
				if(daysCount> 6)
					daysCount -= 7;
				// Column 0 opens a new row and marks the start of that week; every row after the
				// first also raises realRows.
				if(daysCount == 0) {
					currweek = BeginDate;
					sb.Append("<TR>");
					if( j > 0)
						realRows++;
				}
 				
				if(daysCount != numColumns) {
					cellIdString = " id=\"mSR" + whichRow.ToString() + "C" + whichCell.ToString() + "\" ";

					if(this.FindEventAtDay(BeginDate.Date) > 0 && !this.OverlapAllowed) {
						cellIdString = " id=\"mSR" + whichRow.ToString() + "C" + whichCell.ToString() + "NS\" ";
						}

					PeriodStyle periodStyle = null;
					bool bPeriodFound = false;
			
						//Find PeriodStyle beetween start and end date
					for(int periodIndex = 0; periodIndex < this._periodStyles.Count; periodIndex++)
					{
						periodStyle =(PeriodStyle)this._periodStyles[periodIndex];
						if(DateTime.Compare(periodStyle.StartDate, BeginDate) <= 0	&&
							DateTime.Compare(periodStyle.EndDate, BeginDate) >= 0)
						{
							bPeriodFound = true;
							break;
						}
					}
					if(periodStyle != null && bPeriodFound != false && periodStyle.ReadOnly){
						cellIdString = " id=\"mSR" + whichRow.ToString() + "C" + whichCell.ToString() + "NS\" ";
					}

					// The current date is drawn with the today class and takes precedence over the
					// inactive-day styling below. Each day cell holds an inner table with the day
					// number, aligned by DayNumberAlignment, and on the right an insert glyph (a
					// plus sign or the Insert image), which is left out when the control is
					// read-only.
					if(DateTime.Compare(BeginDate.Date,DateTime.Today.Date) == 0) {
						string plusGlyph ="+";
						if (this.Glyphs.Insert != string.Empty)
							plusGlyph = "<img src=\"" + this.Glyphs.Insert + "\">";
						if(!this.ReadOnly)
							plusGlyph = "<SPAN class=\"" + ElementID + "today\" style=\"cursor:pointer;cursor:hand\">" + plusGlyph + "</SPAN>";
							else
							plusGlyph = string.Empty;

						sb.Append("<TD " + doubleclick + mouseover + onMouseDown + cellIdString +	" valign=\"top\" width=\"" + left.ToString() + "px\" height=\"20px\"  class=\"" + this.ElementID +
							"today\">\n<TABLE style=\"border-collapse:collapse\" cellspacing=\"0\" border=\"0\" width=\"" + left +
							"px\" cellpadding=\"0\"  class=\"" + this.ElementID +
							"today\">\n<TR>\n" + "<TD valign=\"top\" align=\"" + 
							this.DayNumberAlignment.ToString().ToLower() +
							"\" class=\"" + this.ElementID + "today\"  width=\"100%\">\n" + BeginDate.Day.ToString() + 
							"</TD>\n<TD align=\"right\" valign=\"top\">\n" + plusGlyph +
							"\n</TD>\n</TR>\n");

						sb.Append("</TABLE>\n\n");
					}
					else {
						// A day counts as inactive when its weekday is flagged in InactiveDays.
						// Such days use the calw class; all others use the cal class.
						bool dailyWeekend = false;
						if(this.InactiveDays.Sat && BeginDate.DayOfWeek == DayOfWeek.Saturday)
							dailyWeekend = true;	  

						if(this.InactiveDays.Sun && BeginDate.DayOfWeek == DayOfWeek.Sunday)
							dailyWeekend = true;	   

						if(this.InactiveDays.Mon && BeginDate.DayOfWeek == DayOfWeek.Monday)
							dailyWeekend = true;	   

						if(this.InactiveDays.Tue && BeginDate.DayOfWeek == DayOfWeek.Tuesday)
							dailyWeekend = true;	  

						if(this.InactiveDays.Wed && BeginDate.DayOfWeek == DayOfWeek.Wednesday)
							dailyWeekend = true;	  

						if(this.InactiveDays.Thu && BeginDate.DayOfWeek == DayOfWeek.Thursday)
							dailyWeekend = true;	  

						if(this.InactiveDays.Fri && BeginDate.DayOfWeek == DayOfWeek.Friday)
							dailyWeekend = true;	  
									
						if(dailyWeekend){
							string plusGlyph ="+";
							if (this.Glyphs.Insert != string.Empty)
								plusGlyph = "<img src=\"" + this.Glyphs.Insert + "\">";

							if(!ReadOnly)
								plusGlyph = "<SPAN class=\"" + ElementID + "today\" style=\"cursor:pointer;cursor:hand\">" + plusGlyph + "</SPAN>";
								else
								plusGlyph = string.Empty;

							sb.Append("<TD " + doubleclick + mouseover + onMouseDown + cellIdString +	" valign=\"top\" width=\"" + left.ToString() +
								"px\" height=\"20px\" class=\"" + this.ElementID +
								"calw\">\n<TABLE style=\"border-collapse:collapse\" cellspacing=\"0\" border=\"0\" width=\"" +
								left + "px\" cellpadding=\"0\" class=\"" + this.ElementID + 
								"calw\">\n<TR>\n" + "<TD width=\"100%\" valign=\"top\" align=\"" + this.DayNumberAlignment.ToString().ToLower() + "\" class=\"" + 
								this.ElementID+"calw\" width=\"" + left + "px\">" +
								BeginDate.Day.ToString() + "</TD>\n" + 
								"<TD align=\"right\" valign=\"top\">\n " + plusGlyph +
								"\n</TD>\n</TR>\n");		
							sb.Append("</TABLE>\n");
						}
						else {
							string plusGlyph = "+";
							if (this.Glyphs.Insert != string.Empty)
								plusGlyph = "<img src=\"" + this.Glyphs.Insert + "\">";
							if(!ReadOnly)
								plusGlyph = "<SPAN class=\"" + ElementID + "today\" style=\"cursor:pointer;cursor:hand\">" + plusGlyph + "</SPAN>";
							else
								plusGlyph = string.Empty;

							sb.Append("<TD " + doubleclick + mouseover + onMouseDown + cellIdString +	" valign=\"top\" width=\"" + left.ToString() +
								"px\" height=\"20px\" class=\"" + this.ElementID +
								"cal\">\n<TABLE style=\"border-collapse:collapse\" cellspacing=\"0\" border=\"0\" width=\"" +
								left + "px\" cellpadding=\"0\" class=\"" + this.ElementID +
								"cal\">\n<TR>\n" + "<TD valign=\"top\" width=\"100%\" align=\"" + 
								this.DayNumberAlignment.ToString().ToLower() + "\" class=\"" + 
								this.ElementID+"cal\" width=\"" + left + "\">" +
								BeginDate.Day.ToString() + "</TD>\n" +
								"<TD align=\"right\" valign=\"top\">\n" + plusGlyph +
								"\n</TD>\n</TR>\n");

							sb.Append("</TABLE>\n");
						}
					}
				}
				// Column 6 closes the row, and RenderEventsInWeek is called for columns 0 to 6 of
				// that week. The first row starts from the first leading date (e.g. the 1st minus
				// 2 days after two leading cells); later rows start from their first day. The next
				// week starts the day after.
				if(daysCount==numColumns-1) { // end of row
					sb.Append("</TD>\n</TR>\n");
					endCell = 6;

					// start
					whichCell=0;
					if(cellCount>0)
						RenderEventsInWeek(currweek.AddDays(-1 * cellCount),0,endCell,whichRow,sb);
					else
						RenderEventsInWeek(currweek,cellCount,endCell,whichRow,sb);
					cellCount = 0;
					// end
					currweek = BeginDate.AddDays(1);
					whichRow++;
				}else {
					whichCell++;
				}

				BeginDate = BeginDate.AddDays(1);
			}
		}

		// currDate starts on the first day of the next month and supplies the labels for trailing
		// other-month cells, moving forward one day per labelled cell.
		DateTime currDate = new DateTime(Year,Month,1);
		currDate = currDate.AddDays(System.DateTime.DaysInMonth(currDate.Year,currDate.Month));
		// After the loop BeginDate is the 1st of the next month; if that is not StartDay, the last
		// row is only partly filled. Here toDay is the number of month days already in that row.
		// StartDay at 1 and the next month's 1st at 3 gives 2, so cells 2 to 6 are filled and
		// SearchDate is two days back, at the start of that row.
		if( !(MonthPlannerUtil.DayOfWeekInt(BeginDate.DayOfWeek) == 
			MonthPlannerUtil.DayOfWeekInt(this.StartDay))) // account for some weren't in this month
		{
			toDay = MonthPlannerUtil.DayOfWeekInt(this.StartDay) -
				MonthPlannerUtil.DayOfWeekInt(BeginDate.DayOfWeek);

			toDay = numColumns - toDay;
			if(toDay> 6)
				toDay -= 7;
			
			DateTime SearchDate = BeginDate.AddDays(-toDay);			
			cellCount = toDay;

			for(j = cellCount; j < numColumns; j++) { // make empty cells
				string otherDatesLabel = "&nbsp;";
				if(this.ShowDaysInOtherMonth) {
					otherDatesLabel = currDate.Day.ToString();
					currDate = currDate.AddDays(1);
				}

				cellIdString = " id=\"mSR" + whichRow.ToString() + "C" + whichCell.ToString() + "\" ";

				// When labels are shown, currDate has already moved past the cell's date, so
				// AddDays(-1) is the date on the cell.
				if(this.FindEventAtDay(currDate.AddDays(-1)) >0 && !this.OverlapAllowed) {
					cellIdString = " id=\"mSR" + whichRow.ToString() + "C" + whichCell.ToString() + "NS\" ";
				}

				PeriodStyle periodStyle = null;
				bool bPeriodFound = false;
			
					//Find PeriodStyle beetween start and end date
				for(int periodIndex = 0; periodIndex < this._periodStyles.Count; periodIndex++)
				{
					periodStyle =(PeriodStyle)this._periodStyles[periodIndex];
					if(DateTime.Compare(periodStyle.StartDate, currDate.AddDays(-1)) <= 0	&&
						DateTime.Compare(periodStyle.EndDate, currDate.AddDays(-1)) >= 0)
					{
						bPeriodFound = true;
						break;
					}
				}
				if(periodStyle != null && bPeriodFound != false && periodStyle.ReadOnly){
					cellIdString = " id=\"mSR" + whichRow.ToString() + "C" + whichCell.ToString() + "NS\" ";
				}

				// With other-month days hidden, ids and handlers are blanked. These variables stay
				// empty for the rest of this render, including the filler rows.
				if(!this.ShowDaysInOtherMonth) {
					cellIdString = "";
					mouseover = "";
					onMouseDown = "";
					doubleclick = "";
				}
					
				sb.Append("<TD " + doubleclick + mouseover + onMouseDown + cellIdString +	" valign=\"top\" align=\"" + 
					this.DayNumberAlignment.ToString().ToLower() + "\" style=\"width:" + left.ToString() +
					"px\" height=\"20px\" class=\"" + ElementID +
					"o\">" + otherDatesLabel + "</TD>\n");
					whichCell++;
				}
				sb.Append("</TR>");
				whichCell=0;
				cellCount=0;
				// Events for the last row span all seven columns when other-month days are shown,
				// or only up to the last column holding a month day otherwise.
				if(this.ShowDaysInOtherMonth)
                    RenderEventsInWeek(SearchDate,cellCount,numColumns-1,whichRow,sb);
				else
					RenderEventsInWeek(SearchDate,cellCount,toDay-1,whichRow,sb);
				whichRow++;
			}

			// Filler rows keep the grid at six rows; e.g. a month spanning five rows gets one
			// more.
			while(realRows < 6) {
				sb.Append("<TR>\n");
				for(j=0;j<numColumns;j++) {
					string otherDatesLabel = "&nbsp;";
					if(this.ShowDaysInOtherMonth) {
						otherDatesLabel = currDate.Day.ToString();
						currDate = currDate.AddDays(1);
					}

					cellIdString = "id=\"mSR" + whichRow.ToString() + "C" + whichCell.ToString() + "\" ";

					if(this.FindEventAtDay(currDate.AddDays(-1))> 0 && !this.OverlapAllowed) {
						cellIdString = "id=\"mSR" + whichRow.ToString() + "C" + whichCell.ToString() + "NS\" ";
					}

					PeriodStyle periodStyle = null;
					bool bPeriodFound = false;
			
							//Find PeriodStyle beetween start and end date
					for(int periodIndex = 0; periodIndex < this._periodStyles.Count; periodIndex++)
					{
						periodStyle =(PeriodStyle)this._periodStyles[periodIndex];
						if(DateTime.Compare(periodStyle.StartDate, currDate.AddDays(-1)) <= 0	&&
							DateTime.Compare(periodStyle.EndDate, currDate.AddDays(-1)) >= 0)
						{
							bPeriodFound = true;
							break;
						}
					}
					if(periodStyle != null && bPeriodFound != false && periodStyle.ReadOnly){
						cellIdString = " id=\"mSR" + whichRow.ToString() + "C" + whichCell.ToString() + "NS\" ";
					}

						if(!this.ShowDaysInOtherMonth) {
							cellIdString = "";
							mouseover = "";
							onMouseDown = "";
							doubleclick = "";
						}
					
						sb.Append("<TD width=\"100%\" align=\"" + this.DayNumberAlignment.ToString().ToLower() +
							"\" " + doubleclick + mouseover + onMouseDown + cellIdString +	" height=\"20\" class=\"" + this.ElementID +
							"o\">" + otherDatesLabel + "</TD>\n");
						whichCell++;
					}
					sb.Append("</TR>\n");
					whichCell=0;
					cellCount=0;
					// With other-month days shown, the row's events are searched from seven days
					// before currDate, which is the first date drawn in that row. Otherwise an
					// extra empty row of height oSize with cells of id calns is added.
					if(this.ShowDaysInOtherMonth)
						RenderEventsInWeek(currDate.AddDays(-7),cellCount,numColumns-1,whichRow,sb);
					else {
						sb.Append("<TR>\n");
						whichCell=0;
						for(j=0;j<numColumns;j++)
							sb.Append("<TD  height=\"" + oSize.ToString() + "\" id=\"" + this.ElementID + "calns\">&nbsp;</TD>\n");
						sb.Append("</TR>\n");
					}

					whichRow++;

					realRows++;
				}

		// Output order is the table (plus the popup editor when EditType is Popup), then the style
		// block outside design mode, the control contents, the end tag and finally the client
		// script.
		sb.Append("</TABLE>\n");

		if(!this.Designing){
			if(this.EditType == EditType.Popup){
				sb.Append(RenderPopup());
			}
		}
		output.Write(sb);
		if(!this.Designing) // if not designing render Style here
			output.Write(style);
				
		this.RenderContents(output);
		this.RenderEndTag(output);

		// The client script declares arId and arLength and fills them and mRecAr from the lists
		// collected during this render, one assignment per entry.
		string jsFile = "var arId = new Array();\n";
		for(j1=0;j1 < Ids_Events.Count;j1++)
			jsFile += " arId[" + j1.ToString() + "] = " + Ids_Events[j1].ToString() + ";\n";

		jsFile += "var arLength = new Array();\n";
		for(j1=0;j1 < Length_Events.Count;j1++)
			jsFile += "arLength["+j1.ToString() + "] = "+ Length_Events[j1].ToString()+ ";\n";

		for(j1=0; j1 < this.RecAr.Count; j1++)
			jsFile += " mRecAr[" + j1.ToString() + "] = " + this.RecAr[j1].ToString() + ";\n";
		

		// The same ownership rules as above decide whether the selected event's selection is
		// shown. If it is, its index, part and colours are handed to the client, with white and
		// black used for empty back and fore colours.
		for(whichEvnt = 0; whichEvnt < this._events.Count; whichEvnt++)
		{
			oPE = (PlannerEvent)this._events[whichEvnt];
			bool showSel = oPE.ShowSelection;
			if(oPE.OwnerID!=null)
				if(oPE.OwnerID.Length> 0 && this.User.UserID.Length > 0)
				{
					if(oPE.OwnerID == this.User.UserID && this.User.Admin)
						showSel = oPE.ShowSelection?true:this.User.AdminRights.Select;
					else
					{
						if(oPE.OwnerID != this.User.UserID && !this.User.Admin)
							showSel = false;
						if(oPE.OwnerID != this.User.UserID && this.User.Admin)
							showSel = this.User.AdminRights.Select;
					}
			}
			if(this._selectedIndex>-1 &&oPE == this._events[this._selectedIndex] && showSel) {
				Color tmpBackColor,tmpForeColor;
				
				if(oPE.BackColor != Color.Empty)
					tmpBackColor = oPE.BackColor;
				else
					tmpBackColor = Color.White;

				if(oPE.ForeColor != Color.Empty)
					tmpForeColor = oPE.ForeColor;
				else
					tmpForeColor = Color.Black;

				
				jsFile += "mOldSelIndex = " + whichEvnt.ToString() + ";\n" + "mOldSelPart = " + 
					this._selectedEventPart.ToString() + ";\n" + "mOldColor = \""+ HtmlUtil.RGBtoHex(tmpBackColor) +"\";\n"+ "mOldFontColor = \""+ HtmlUtil.RGBtoHex(tmpForeColor) + "\";\n";
			}
		}

		// CellRow and CellCol are only emitted when a selectable cell was found, which is
		// signalled by a non-negative column number.
		MonthPlannerCell firstSelectableCell = this.FirstSelectableCell();
		if(firstSelectableCell.ColumnNumber >= 0)
			jsFile += "var CellRow = " + firstSelectableCell.RowNumber.ToString() +
				";\nvar CellCol = " + firstSelectableCell.ColumnNumber.ToString() + ";\n";
		
		// For in-place editing, the script focuses the element whose id is mEDITITEM followed by
		// the edited item's index.
		if(this.EditType == EditType.InPlace && _editedItemIndex !=-1){
			jsFile+="\n document.getElementById('mEDITITEM" + _editedItemIndex.ToString() + "').focus();\n";
		}
		// MonthPlannerPostBack gives client code a fixed function name for triggering a postback
		// to this control.
		jsFile+="\nfunction MonthPlannerPostBack() {\n" + this.Page.ClientScript.GetPostBackEventReference(this, "") + "\n}\n";
		// The script is written only when DesignMode is false, a check separate from the Designing
		// flag used elsewhere.
		if(!this.DesignMode)
			output.Write("<script>" + jsFile+ "</script>");
		if(!Designing){
			if(this.EditType == EditType.DetailEditEmbedded){
				// Outside IE the embedded editor's caption is narrowed and shortened by 8 pixels;
				// e.g. a 400 pixel wide editor gets a caption 392 pixels wide and 20 high.
				int embeddedWidth=this.DetailEdit.Width;
				int captionHeight=28;
				if(_browser != BrowserType.IE){
					embeddedWidth-=8;
					captionHeight-=8;
				}
				string mouseCursorCaption = "cursor:default;";
				string mouseDownCaption = string.Empty;

				// Dragging by the caption is only enabled when EmbeddedAllowDrag is set; otherwise
				// the caption shows the default cursor.
				if(this.DetailEdit.EmbeddedAllowDrag){
					mouseCursorCaption = "cursor:move;";
					mouseDownCaption = @"onmousedown=""MonthPlannerStartDrag(event)""";
				}
				// The embedded editor starts hidden at the top left. Its frame and overlay div are
				// 70 pixels shorter and 8 narrower than the editor, leaving room for the caption
				// bar and the OK and Cancel buttons.
				output.Write("<DIV id=\"" + this.ElementID + "embedded\" style=\"border:1px solid black;" + 
					"filter: progid:DXImageTransform.Microsoft.Shadow(color=#777777, Direction=135, Strength=3);" +
					"z-index:4001;display:none;background:" + HtmlUtil.RGBtoHex(this.DetailEdit.EmbeddedBackColor) +
					";position:absolute;left:0px;top:0px;height:" + 
					this.DetailEdit.Height +  "px;width:" + this.DetailEdit.Width + 
					@"px""><DIV " + mouseDownCaption + @" style=""background:" + HtmlUtil.RGBtoHex(this.DetailEdit.EmbeddedCaptionColor) +
					@";padding:4px;" + mouseCursorCaption +	"position:relative;" + @"height:" +  captionHeight + @"px;width:" + embeddedWidth +
					@"px;""><table cellspacing=0 cellpadding=0 border=0 style=""font-family:" + this.DefaultEvent.Font.Name + 
					@";font-size:10pt;color:" + HtmlUtil.RGBtoHex(this.DetailEdit.EmbeddedCaptionForeColor) +  @";font-weight:bold;" +
					@"width:" + embeddedWidth + "px" + "\"" + @"><tr><td id=""" + this.ElementID + @"CaptionText"">" + 
					this.DetailEdit.EmbeddedCaptionText + @"</td><td align=right onclick=""mpecClick()"" style=""cursor:default;background:red;" + 
					@"border:1px solid white;width:20px;text-align:center;color:white;"" title=""Close""><font face=""webdings"">r</font></td>" + 
					@"</tr></table></div><IFRAME id=""" + this.ElementID +
					@"iFrame"" frameborder=""no"" src="""" style=""position:absolute;left:4px;top:32px;height:" + (this.DetailEdit.Height-70) +  "px;width:" + (this.DetailEdit.Width-8) + @"px"">" +
					@"</IFRAME><div id=""" + this.ElementID + @"iDiv"" style=""position:relative;left:4px;top:4px;height:" + (this.DetailEdit.Height-70) + @"px;width:" + (this.DetailEdit.Width-8) + 
					@"px;z-index:100;visibility:hidden;""></div><div align=right style=""position:relative;padding:4px;top:4px;"">" + 
					@"<INPUT style="""" TYPE=""BUTTON"" VALUE=""OK"" onclick=""mpokClick()"">" + 
					@"<INPUT style="""" TYPE=""BUTTON"" VALUE=""Cancel"" onclick=""mpecClick()"">" +
					"\t<div style=\"position:relative;height:4px;width:100%;overflow:hidden;\"></div></div></DIV>" + "\n");

			}

			// Client event code is inserted verbatim as function bodies. The custom-click function
			// is named after the element id, while the cells-selected function always has the
			// fixed name EventCellsSelected.
			if(this.ClientEvents.EventCustomClick!=string.Empty)
				output.WriteLine("<SCRIPT>\nfunction " + this.ElementID + "CustomClick(EventID){" + this.ClientEvents.EventCustomClick + "}\n</SCRIPT>\n");
			if(this.ClientEvents.CellsSelected!=string.Empty)
				output.WriteLine("<SCRIPT>\nfunction EventCellsSelected(StartTime,EndTime){" + this.ClientEvents.CellsSelected + "}\n</SCRIPT>\n");


			// Markup collected in _hiddenEvents is written as is after the scripts.
			output.WriteLine(this._hiddenEvents.ToString());
			
			#region "HintsCSS"
			
			// The hint class name is the element id with underscores removed, followed by Hint.
			// The rule is appended to _hiddenHints on each render, after whatever that builder
			// already holds, and the whole builder is then written out.
			this._hiddenHints.Append("<style>." + 
				this.ElementID.Replace("_","") +
				"Hint{z-index:1000;cursor:resize;border:1px solid #000000;background:" +
				HtmlUtil.RGBtoHex(this.EventHints.BackColor)+ ";" + 
				"filter: alpha(opacity=100) progid:" + 
				@"DXImageTransform.Microsoft.Shadow(color=#777777, Direction=135, Strength=3);" + 
				"visibility:hidden;position:absolute;" +
				"padding:3px;}</style>");
			#endregion
			output.Write(this._hiddenHints);
		}
	}
	#endregion
}
}
