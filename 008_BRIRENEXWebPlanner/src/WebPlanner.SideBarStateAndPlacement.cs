/*
 * Renders the planner's side bar cells and keeps the control's configuration in the ASP.NET
 * session between requests, under keys prefixed with ViewStateID. The view-state overrides route
 * loading and saving through the session. TrackViewState and LoadViewState pull the stored objects
 * back into fields, SaveViewState writes them out, and RemoveSessionVariables clears them. The
 * placement helpers work on the shared _events collection in order: PlaceEvents decides which
 * events fall inside the current mode's period, and SetConflicts arranges overlapping events into
 * side-by-side columns and computes a completion percentage per position. The Find, HasItem and
 * overlap helpers then query those cells. GetCellColor picks each grid cell's background from
 * bands, position styles, mode and inactive days, then lets subscribers override it.
 */
namespace BRIRENEX.WebPlanner {
	using System;
	using System.ComponentModel;
	using System.ComponentModel.Design;
	using System.Collections;
	using System.Drawing;
	using System.Drawing.Design;
	using System.Text;
    using System.Web;
    using System.Web.UI;
	using System.Web.UI.WebControls;
	using System.Web.UI.Design.WebControls;
	using System.Web.SessionState;
	using System.Security.Cryptography;
    using BRIRENEX.WebPlanner.Design;
 
	public partial class WebPlanner : DataBoundControl, IPostBackEventHandler, IPostBackDataHandler, IPlanner 
        {

        /// <summary>
        /// Returns the side bar text of column 0 for the given row, using the current mode and
        /// display settings.
        /// </summary>
        public string GetSideBarText(int rowIndex)
            {
            return _sideBar.GetText(rowIndex, 0, _mode, _display);
            }

        /// <summary>
        /// Appends one side bar cell to htmlText. At run time it writes an empty TD followed by a
        /// script that calls the client function SBC to fill it. At design time it writes the whole
        /// cell content directly as static HTML.
        /// </summary>
        private void RenderSideBar(StringBuilder htmlText,
                                   int rowIndex, 
                                   int colIndex, 
                                   bool occupied)
            { 
            // The width is reduced by 1 pixel for IE and by 3 pixels for other browsers, so a 60
            // pixel side bar gives 59 or 57.
            int tdWidth = 0;

            if (_browser == BrowserType.IE)
                tdWidth = _sideBar.Width - 1;
            else
                tdWidth = _sideBar.Width - 3;

            string cellAlign = HtmlUtil.HtmlAlign (_sideBar.Alignment);

            // The height falls back to 16 pixels when the display has no positive RowHeight.
            // Non-IE browsers lose one more pixel below, so their default becomes 15.
            int tdHeight = 16;

            if (_display.RowHeight > 0)
                tdHeight = _display.RowHeight;
            
            // t is passed to the client script as the text "True" for IE and "False" otherwise,
            // not as a boolean.
            string t = "True";
            if (_browser != BrowserType.IE)
                {
                t = "False";
                tdHeight -= 1;
                }

            string cellClass;

            // The class names ending in TDO and TD separate occupied cells from free ones. In the
            // design branch, cellClass is rebuilt as a full attribute string.
            if (occupied)
                cellClass = StyleUniqueID + "SideBarTDO";
            else
                cellClass = StyleUniqueID + "SideBarTD";        
                             
            string background = HtmlUtil.RGBtoHex (_sideBar.BackColor);
            
            string cellText = _sideBar.GetText (rowIndex, colIndex, _mode, _display);
                               
            // With a TextInterval of N, only every Nth row keeps its text. For N = 4, rows 0, 4
            // and 8 show text and rows 1 to 3 are blank. Zero or a negative value turns this off.
            if (_sideBar.TextInterval > 0)          
                {
                int t1 = rowIndex % _sideBar.TextInterval;

                if (t1 != 0)
                    cellText = String.Empty;             
                }

            string cellTextClean = cellText;

            string cellHintText = String.Empty;

            // The hint copies the text after interval blanking, so blanked rows get no tooltip
            // either.
            if (_sideBar.ShowHint)
                cellHintText = cellTextClean;
                                                  
            // prefix for sidebar cells: SB when sidebar, or SO when sidebar and occupied
            
            String prefixSB = "SB";
            
            if (occupied)
                prefixSB = "SO";
                      
            
            if (!Designing)
                {
                // client-side script does all the drawing

                string htmlTitle = string.Empty;

                // The title attribute is added only when the hint is non-empty, so rows without
                // text emit no empty title.
                if (cellHintText.Length > 0)
                    htmlTitle = "title=\"" + cellHintText + "\"";
                                
                // The TD's id is StyleUniqueID, then the prefix, then rowIndex and colIndex
                // written directly after one another. SBC receives the same parts as separate
                // arguments.
                htmlText.AppendFormat ("<TD class=\"" + StyleUniqueID + prefixSB + "\" id=\"" + StyleUniqueID + prefixSB + rowIndex + colIndex + "\" " + htmlTitle + " width=\"" + tdWidth + "px\"></TD>");


                // client script generation

                StringBuilder sb = new StringBuilder ();
                               
                string eventClick = String.Empty;
                            
                // A client handler is wired only when ClientEvents.SideBarClick is set. It calls a
                // function named from ElementID plus ceSBC, passing the row index.
                if (ClientEvents.SideBarClick.Length > 0)
                    eventClick = ElementID + "ceSBC(" + rowIndex + ");";

                // A server postback is added only when a server SideBarClick handler is attached.
                // Its argument is "SideBarClick#" followed by the row, for example
                // "SideBarClick#5". The quotes are written as \" because the handler ends up
                // inside a double-quoted argument of the SBC call.
                if (_sideBarClick != null)
                    eventClick += "__doPostBack(\\\"" + this.UniqueID + "\\\",\\\"SideBarClick\\\" + \\\"#\\\" + (\\\"" + rowIndex.ToString()  + "\\\"));";

                        
                // Both handlers can be present; the client call comes first, then the postback.
                if (eventClick.Length > 0)
                    cellText = "<span onclick='" + eventClick + "'>" + cellText + "</span>";

                                            
                // The arguments are passed as quoted strings in a fixed order, and the client SBC
                // function reads them by position: id parts, hint, width, height, browser flag,
                // class, text, row and column.
                sb.AppendFormat ("SBC(\"{0}\", \"{1}\", \"{2}\", \"{3}\",\"{4}\", \"{5}\", \"{6}\", \"{7}\", \"{8}\", \"{9}\");\n",
                                StyleUniqueID, 
                                prefixSB,
                                cellHintText,
                                tdWidth.ToString (),                                    
                                tdHeight.ToString (),
                                t, 
                                cellClass, 
                                cellText,
                                rowIndex,
                                colIndex);

                // One script block follows every cell, so a side bar of N rows emits N script
                // blocks.
                htmlText.Append ("<script>" + sb + "</script>");
                }
            else  
                {
                // design-time versions

                string tdWidthText = "width=\"" + tdWidth.ToString () + "px\"";                                

                // In the designer, non-IE browsers lose another pixel and the flag becomes empty.
                // The default 16 pixel height therefore ends up as 14 here.
                if (_browser != BrowserType.IE)
                    {
                    t = String.Empty;
                    tdHeight -= 1;
                    }

                // Heights count down from tdHeight: the outer DIV uses tdHeight − 1, the inner
                // table cell style tdHeight − 1, and the innermost DIV tdHeight − 2. With tdHeight
                // 14 these are 13, 13 and 12.
                string htmlDivStyle = String.Format (" style=\"height:{0}px;\"", tdHeight - 1);

                
                Color backColor = _sideBar.BackColor;
                Color backColorTo = _sideBar.BackColorTo;                

                string tableAttrs = " cellpadding=\"0\" cellspacing=\"0\"";
                
                if (_sideBar.ShowOccupied && occupied)
                    {
                    backColor = _sideBar.OccupiedColor;
                    backColorTo = _sideBar.OccupiedColorTo;
                    }

                // The design branch swaps roles: the class carries the SB or SO prefix, and the id
                // carries the SideBarTD or SideBarTDO name.
                if (occupied)
                    cellClass = " class=\"" + StyleUniqueID + prefixSB + "\" id=\"" + StyleUniqueID + "SideBarTDO\" ";
                else
                    cellClass = " class=\"" + StyleUniqueID + prefixSB + "\" id=\"" + StyleUniqueID + "SideBarTD\" ";

                // The inner table wraps the text in a fixed-width DIV with hidden overflow, so
                // long text is clipped instead of widening the cell. t is inserted as raw
                // attribute text: "True" for IE, empty otherwise.
                string html = String.Format(@"<TABLE width=""{0}px"" {1}{2}><TR><TD {3} width=100% {4}><DIV style=""overflow:hidden;height:{5}px; width:{0}px"">{6}</DIV></TD></TR></TABLE>", 
                                            tdWidth, t, tableAttrs, cellClass, htmlDivStyle, tdHeight - 2, cellText);

                
                // The outer TD's id is StyleUniqueID plus SO or SB with no row or column numbers,
                // so all design-time cells of one kind share an id. The inner table becomes the
                // content of its DIV.
                htmlText.AppendFormat("<TD id=\"{0}{1}\"{2}{3}><DIV style=\"overflow:hidden;height: {4}px;width:{5}px\">{6}</DIV></TD>",
                                            StyleUniqueID, 
                                            (occupied) ? "SO" : "SB",
                                            cellHintText,
                                            tdWidthText,
                                            tdHeight - 1,
                                            tdWidth,
                                            html);
                }
            }

        /// <summary>
        /// Removes every session entry that SaveToSession writes for this control, using the same
        /// ViewStateID-prefixed keys. A key added to SaveToSession is only cleared if it is also
        /// listed here.
        /// </summary>
        public void RemoveSessionVariables()
            {
            HttpSessionState s = HttpContext.Current.Session;
                   
            s = HttpContext.Current.Session;
            
            // The ViewStateID prefix keeps the entries of several planners in one session apart.
            String vid = ViewStateID;
                        
            s.Remove (vid + "Alerts");
            s.Remove (vid + "Bands");            
            s.Remove (vid + "User");
            s.Remove (vid + "ClientEvents");            
            s.Remove (vid + "ControllerState");            
            s.Remove (vid + "DefaultEvent");
            s.Remove (vid + "DetailEdit");            
            s.Remove (vid + "Display");
            s.Remove (vid + "EditedItemIndex");
            s.Remove (vid + "GroupCaptions");
            s.Remove (vid + "Header");
            s.Remove (vid + "InactiveDays");           
            s.Remove (vid + "Events");
            s.Remove (vid + "EventCaption");
            s.Remove (vid + "Mode");
            s.Remove (vid + "PopupEdit");
            s.Remove (vid + "Positions");
            s.Remove (vid + "PositionStyles");
            s.Remove (vid + "Resources");
            s.Remove (vid + "SideBar");

            return;
            }

        /// <summary>
        /// Restores the control's state from the session, not from the ASP.NET view state bag. Each
        /// key replaces its field only when the session holds a value, so on a first request the
        /// fields keep their current values.
        /// </summary>
        protected void LoadFromViewState ()
            {
            // HttpContext.Current.Session must be available; the indexer reads below depend on it.
            HttpSessionState s = HttpContext.Current.Session;  

            object o;

            // all traffic fill flow through here when Session mode
            
            String vid = ViewStateID;

            o = s[vid + "Alerts"];           

            if (o != null)
                _alerts = (PlannerAlerts)o;
          
            o = s[vid + "Bands"];           

            if (o != null)
                _bands = (PlannerBands)o;

            o = s[vid + "User"];           

            if (o != null)
                _user = (PlannerUser)o;

            o = s[vid + "ClientEvents"];           

            if (o != null)
                _clientEvents = (ClientEvents)o;
            
            o = s[vid + "ControllerState"];

            // ControllerState holds only the controller's ID as text, as SaveToSession writes it.
            if (o != null)
                _controllerState = o.ToString ();

            o = s[vid + "DefaultEvent"];

            if (o != null)
                {
                // Owner is reassigned so that the stored default event refers to the control
                // instance handling this request.
                _defaultEvent = (PlannerEvent)o;
                _defaultEvent.Owner = this;
                }
                
            o = s[vid + "DetailEdit"];           

            if (o != null)
                _detailEdit = (DetailEdit)o;
                       
            o = s[vid + "Display"];
            
            if (o != null)
                _display = (PlannerDisplay)o;

            o = s[vid + "EditedItemIndex"];

            // Convert.ToInt32 reads back the boxed int that SaveToSession stored.
            if (o != null)
                _editedItemIndex = Convert.ToInt32 (o);
            
            o = s[vid + "GroupCaptions"];
                        
            if (o != null)
                {
                // Group captions are stored as plain strings and re-added one by one. The existing
                // captions are replaced only when the session holds a list.
                ArrayList groups = (ArrayList)o;

                _groupCaptions.Clear ();

                for (int i = 0; i < groups.Count; i++)                
                    _groupCaptions.Add (groups[i].ToString ());
                }
            
            o = s[vid + "Header"];
            
            if (o != null)
                _header = (PlannerHeader)o;            

            o = s[vid + "InactiveDays"];
            
            if (o != null)
                _inactiveDays = (InactiveDays)o;

            o = s[vid + "EventCaption"];
            
            if (o != null)
                _eventCaption = (CommonCaption)o;

            o = s[vid + "Events"];

            if (o != null)
                {
                // The event collection gets the same Owner rebinding as the default event.
                _events = (PlannerEventCollection)o;
                _events.Owner = this;
                }

            o = s[vid + "Mode"];
            
            if (o != null)
                _mode = (PlannerMode)o;
            
            o = s[vid + "PopupEdit"];
            
            if (o != null)
                _popupEdit = (PopupEdit)o;

            o = s[vid + "Positions"];
            
            if (o != null)
                _positions = (PositionCollection)o;

            o = s[vid + "PositionStyles"];
            
            if (o != null)
                _positionStyles = (PositionStyleCollection)o;

            o = s[vid + "Resources"];
            
            if (o != null)
                _resources = (ResourceCollection)o;
            
            o = s[vid + "SideBar"];
            
            if (o != null)
                _sideBar = (PlannerSideBar)o;
            
            // Removing before adding keeps exactly one subscription. This matters because the
            // method runs from both TrackViewState and LoadViewState, and _sideBar may be the same
            // object on each call.
            _sideBar.TimeStringsRetrieved -= new TimeStringsRetrievedEventHandler (TimeStringsRetrievedHandler);
            _sideBar.TimeStringsRetrieved += new TimeStringsRetrievedEventHandler (TimeStringsRetrievedHandler);

            return;
            }

        

        /// <summary>
        /// Writes every configurable part of the control into the session under
        /// ViewStateID-prefixed keys, the inverse of LoadFromViewState. Objects are stored as they
        /// are; group captions are stored as a list of their Text strings.
        /// </summary>
        private void SaveToSession ()
            {
            HttpSessionState s = HttpContext.Current.Session;
            
            s = HttpContext.Current.Session;

            String vid = ViewStateID;

            s[vid + "Alerts"]  =  _alerts;
            s[vid + "Bands"] = _bands;
            s[vid + "User"] = _user;
            s[vid + "ClientEvents"] = _clientEvents;

            // Only the controller's ID is stored, and only when a controller is set; otherwise the
            // previous session entry stays.
            if (_controller != null)
                s[vid + "ControllerState"] = ((Control)_controller).ID;

            s[vid + "DefaultEvent"] = _defaultEvent;
            s[vid + "DetailEdit"] = _detailEdit;            
            s[vid + "Display"] = _display;

            s[vid + "EditedItemIndex"] = _editedItemIndex;

            ArrayList groups = new ArrayList ();

            for (int i = 0; i < _groupCaptions.Count; i++)
                groups.Add (_groupCaptions[i].Text);
            
            s[vid + "GroupCaptions"] = groups;

            s[vid + "Header"] = _header;
            s[vid + "InactiveDays"] = _inactiveDays;
            s[vid + "Events"] = _events;
            s[vid + "EventCaption"] = _eventCaption;
            s[vid + "Mode"] = _mode;
            s[vid + "PopupEdit"] = _popupEdit;
            s[vid + "Positions"] = _positions;											
            s[vid + "PositionStyles"] = _positionStyles;
            s[vid + "Resources"] = _resources;            
            s[vid + "SideBar"]  = _sideBar;                     

            return;
            }


        /// <summary>
        /// Runs the base view-state loading first. Outside design mode it then reloads the fields
        /// from the session.
        /// </summary>
        protected override void LoadViewState (Object savedState)
            {
            base.LoadViewState (savedState);

            if (!DesignMode)
                LoadFromViewState ();

            return;
            }

        /// <summary>
        /// The session is written before the base state is returned, so the session copy reflects
        /// the control at the end of this request.
        /// </summary>
        protected override Object SaveViewState ()
            {
            if (!DesignMode)
                {
                SaveToSession ();
                }            
            
            return base.SaveViewState ();
            }

        /// <summary>
        /// Loads from the session before tracking starts. In design mode neither the session load
        /// nor base.TrackViewState runs.
        /// </summary>
        protected override void TrackViewState ()
            {
            if (!DesignMode)
                {                
                LoadFromViewState ();
                    
                base.TrackViewState ();
                }
            }

        /// <summary>
        /// Looks up key under the ViewStateID prefix first, then falls back to "Default:" +
        /// UniqueID + key. Returns null when neither entry exists.
        /// </summary>
        private object ViewStateValue (string key)
            {
            object viewStateValue = ViewState[ViewStateID+key];
            if (viewStateValue == null) viewStateValue = ViewState["Default:" + UniqueID + key];
            return viewStateValue;
            }

        #region events

        /// <summary>
        /// Tells the designer's component change service that the control is changing and then has
        /// changed, so the host records the edit. When Site is null, or the service is not
        /// available, nothing happens.
        /// </summary>
        private void HeaderChanged(object sender, EventArgs e)
            {
            IComponentChangeService cs = null;
            if (Site != null)
                {
                cs = (IComponentChangeService)Site.GetService(typeof(IComponentChangeService));
                if (cs != null)
                    {
                    cs.OnComponentChanging(this, null);
                    }
                }
            if (cs != null) cs.OnComponentChanged(this, null, null, null);
            }

        #endregion

        #region private methods

        /// <summary>
        /// Clears the selection both through the tracked _selected reference and on every event, so
        /// no event stays selected even if _selected was out of step.
        /// </summary>
        private void Deselect()
            {
            if (_selected != null)
                {
                _selected.Selected = false;
                _selected = null;
                }
            for (int i = 0; i < _events.Count; i++) ((PlannerEvent)_events[i]).Selected = false;
            }

        /// <summary>
        /// Searches the site container's components for an IDataStore whose site name matches. Site
        /// and its Container must be set. Returns null when nothing matches.
        /// </summary>
        protected IDataStore FindDataStore(string dataStoreName)
            {
            ComponentCollection cc = Site.Container.Components;
            foreach (IComponent comp in cc)
                {
                if (comp is IDataStore && comp.Site.Name.Equals(dataStoreName)) return (IDataStore)comp;
                }
            return null;
            }


        /// <summary>
        /// Returns the first displayable, non-header event at the given position whose cell range
        /// [BeginCell, EndCell) contains eventBegin. An event spanning cells 2 to 5 matches 2, 3
        /// and 4 but not 5. Returns null when none matches.
        /// </summary>
        private PlannerEvent FindEvent(int eventBegin, int position)
            {
            PlannerEvent plannerEvent = null;
            for (int i = 0; i < _events.Count; i++)
                {
                PlannerEvent pe = (PlannerEvent)_events[i];
                
                if (!pe.InHeader && 
                    pe.BeginCell <= eventBegin && 
                    pe.EndCell > eventBegin && 
                    pe.Position == position && 
                    pe.CanBeDisplayed ())
                    {
                    plannerEvent = pe;
                    break;
                    }
                }
            return plannerEvent;
            }

        /// <summary>
        /// Runs the same search without a position filter, so the first matching event in
        /// collection order wins across all positions.
        /// </summary>
        private PlannerEvent FindEventAtBegin(int eventBegin)
            {
            PlannerEvent plannerEvent = null;
            
            for(int i = 0;i < _events.Count;i++)
                {
                PlannerEvent pe = (PlannerEvent)_events[i];

                if (!pe.InHeader && 
                    pe.BeginCell <= eventBegin && 
                    pe.EndCell > eventBegin && 
                    pe.CanBeDisplayed ())
                    {
                    plannerEvent = pe;
                    break;
                    }
                }

            return plannerEvent;
            }

        /// <summary>
        /// Also matches ConflictPos, the side-by-side column index set by SetConflicts, so it finds
        /// the event drawn in one sub-column of a position.
        /// </summary>
        private PlannerEvent FindEventAtSubposition (int eventBegin, int position, int subPosition)
            {
            PlannerEvent plannerEvent = null;
            for (int i = 0; i < _events.Count; i++)
                {
                PlannerEvent pe = (PlannerEvent)_events[i];
                if (!pe.InHeader && 
                    pe.BeginCell <= eventBegin && 
                    pe.EndCell > eventBegin && 
                    pe.ConflictPos == subPosition && 
                    pe.CanBeDisplayed () && 
                    pe.Position == position)
                    {
                    plannerEvent = pe;
                    break;
                    }
                }
            return plannerEvent;
            }

        /// <summary>
        /// Find the first selectable cell for the planner. Positions whose enabled position style
        /// is read-only are skipped.
        /// </summary>
        internal PlannerCell FirstSelectableCell()
            {
            // Both stay -1 when every position is skipped, giving PlannerCell(-1, -1). A position
            // with no style name, or whose named style is missing or disabled, is selectable from
            // row 0. An enabled, non-read-only style makes the position selectable from its
            // MinSelection row.
            int row = -1;
            int position = -1;

            for (int i = 0; i < _positions.Count; i++)
                {
                Position p = (Position)_positions[i];

                if (StringUtil.HasValue (p.PositionStyle))
                    {
                    PositionStyle p1 = _positionStyles.Find (p.PositionStyle);

                    if (p1 != null && p1.Enabled)
                        {
                        if (!p1.ReadOnly)
                            {
                            position = i;
                            row = p1.MinSelection;
                            break;
                            }
                        }
                    else
                        {
                        position = i;
                        row = 0;
                        break;
                        }
                    }
                else
                    {
                    position = i;
                    row = 0;
                    break;
                    }
                }

            return new PlannerCell(position, row);
            }
     

        /// <summary>
        /// column is 1-based here. GetPositionStyle receives column − 1 and throws
        /// ArgumentException for column 0 or any column above the position count. The event args
        /// also carry column − 1.
        /// </summary>
        public Color GetCellColor (int column, 
                                   int row)
            {            
            int begin = 0;
            int end = 0;
            Color c;
            Color cInactive;
            bool applyInactiveDays = true;
            DayOfWeek d = DayOfWeek.Sunday;
            bool alternate = false;
            bool useBackColor = true;

            // With bands visible, odd rows use the primary colours and even rows use the secondary
            // ones with alternate set. Row 0 is secondary and row 1 is primary.
            if (_bands.Visible)
                {
                if (row % 2 != 0)
                    {
                    c = _bands.ActivePrimary;
                    cInactive = _bands.InactivePrimary;
                    }
                else
                    {
                    c = _bands.ActiveSecondary;
                    cInactive = _bands.InactiveSecondary;
                    alternate = true;
                    }
                }
            else
                {
                c = _display.ColorActive;
                cInactive = _display.ColorInactive;
                }

            // The active range defaults to the display's ActiveStartPosition and
            // ActiveEndPosition. An enabled position style replaces both bounds, plus any colour
            // it sets to a non-empty value.
            begin = _display.ActiveStartPosition;
            end = _display.ActiveEndPosition;

            // check if the position styles override the color attributes

            PositionStyle p = GetPositionStyle (column - 1);

            if (p != null)
                if (!p.Enabled)
                    p = null;

            if (p != null)
                {
                if (p.ColorActive != Color.Empty)
                    c = p.ColorActive;

                if (p.ColorInactive != Color.Empty)
                    cInactive = p.ColorInactive;

                begin = p.ActiveStart;
                end = p.ActiveEnd;
                }

            Color color = c;

            switch (_mode.PlannerType)
            {
                case ("Day"):                                                
                case("Disjunct Day"):
                case("Active Day"):   

                    // In the day modes, rows in [begin, end) keep the active colour, and rows
                    // outside it get the inactive colour with useBackColor cleared. Inactive
                    // weekdays are not applied in these modes.
                    if (row >= begin && row < end)
                    {
                        // within day
                    }
                    else
                    {
                        color = cInactive;                        
                        useBackColor = false;
                    }

                    applyInactiveDays = false;

                    break;
                    
                case ("Day period"):
                    // Each row is one day after PeriodStartDate. The weekday found here feeds the
                    // inactive-days check below.
                    DateTime date = _mode.PeriodStartDate;
                    date = date.AddDays(row);
                    d = date.DayOfWeek;

                    break;

                case("Half day period"):
                    date = _mode.PeriodStartDate;
                    // Each row is half a day: row 3 adds 1.5 days, so rows 2 and 3 map to the same
                    // date.
                    date = date.AddDays(row / 2d);
                    d = date.DayOfWeek;
                    
                    break;

                case ("Week"):
                case ("Month"):                    
                    // For both Week and Month, rows count days from StartOfMonth.
                    date = _mode.StartOfMonth ();
                    date = date.AddDays(row);
                    d = date.DayOfWeek;

                    break;

                case("Multi month"):                
                    date = _mode.CurrentDate;
                    // The column selects a month counted from the current one. With current month
                    // 11, column 3 gives 13, which the loop wraps to month 1 of the next year.
                    // Rows past that month's last day leave d at Sunday.
                    int month = date.Month + column - 1;

                    date = _mode.CurrentDate;
                    int year = date.Year;

                    while(month > 12)
                    {
                        month -= 12;
                        year++;
                    }

                    if (row < DateTime.DaysInMonth (year, month))
                    {
                        date = new DateTime(year, month, row+1);
                        d = date.DayOfWeek;
                    } 

                    break;

                default:
                    break;
            }

            // For modes not matched above, and for multi month rows past the month end, d is still
            // Sunday. An inactive Sunday therefore colours those cells inactive.
            if (applyInactiveDays == true && _inactiveDays[d] == true)
            {
                color = cInactive;                
                useBackColor = false;
            }

            if (p != null)
            {
                // A selection window applies only when MinSelection or MaxSelection is positive.
                // Rows outside [MinSelection, MaxSelection] get ColorNoSelect if it is set,
                // overriding the inactive colour too. With Min 2 and Max 5, row 6 gets the
                // no-select colour.
                if (p.MinSelection > 0 || p.MaxSelection > 0)
                {
                    if (row < p.MinSelection || row > p.MaxSelection)
                    {
                        if (p.ColorNoSelect != Color.Empty)
                            color = p.ColorNoSelect;
                    }
                }
            }

            // Subscribers to SetCellColor may replace the colour; the method returns e.CellColor
            // after they have run.
            SetCellColorEventArgs e = new SetCellColorEventArgs(color, column - 1, row, alternate, useBackColor);
            
            this.OnSetCellColor(e);

            return e.CellColor;
            }


        /// <summary>
        /// Looks up a controller by site name among the container's components. Site.Container must
        /// be set. Returns null when nothing matches.
        /// </summary>
        public IController GetController(string name)
            {
            ComponentCollection cc = Site.Container.Components;
            foreach (IComponent comp in cc)
                {
                if (comp is IController && // note that the controller implements the IController interface                    
                    comp.Site.Name.Equals(name))
                    return (IController)comp;
                }
            return null;
            }

        /// <summary>
        /// Returns the site names of all controllers in the container, sorted alphabetically.
        /// </summary>
        public ArrayList GetControllers()
            {
            ArrayList controllers = new ArrayList();
            ComponentCollection cc = Site.Container.Components;
            foreach (IComponent comp in cc)
                if (comp is IController) controllers.Add(comp.Site.Name);         
            controllers.Sort();
            return controllers;
            }
        
        /// <summary>
        /// Returns the site names of all data stores in container order, unsorted.
        /// </summary>
        public ArrayList GetDataStores ()
            {
            ArrayList dataStores = new ArrayList ();
           
            ComponentCollection cc = Site.Container.Components;

            foreach (IComponent comp in cc)
                {
                if (comp is IDataStore)
                    dataStores.Add (comp.Site.Name);
                }

            return dataStores;
            }

        /// <summary>
        /// Delegates to the mode, which computes the requested boundary time of the event.
        /// </summary>
        public DateTime GetEventTime(PlannerEvent plannerEvent, TimeBoundaries boundaryToCalculate)
            {
            return Mode.GetEventTime (this, plannerEvent, boundaryToCalculate);            
            }

        /// <summary>
        /// Throws ArgumentException for an index outside 0 to Count − 1. Returns null when the
        /// position has no style name; otherwise it returns whatever _positionStyles.Find gives for
        /// that name.
        /// </summary>
        private PositionStyle GetPositionStyle (int positionIndex)
            {
            if (positionIndex < 0 || positionIndex >= _positions.Count)
                throw (new ArgumentException ("The position specified must be >= 0 or < WebPlanner.Positions.Count -" + positionIndex + "-"));

            PositionStyle p = null;

            Position pos = ((Position)_positions[positionIndex]);           

            if (pos.PositionStyle.Length > 0)
                p = _positionStyles.Find (pos.PositionStyle);

            return p;
            }

        /// <summary>
        /// Checks whether the cell range [eventBegin, eventEnd) at the given position meets a
        /// displayable, unselected event. The four tests cover an event that starts inside the
        /// range, ends inside it or contains it, and a range that contains the event.
        /// </summary>
        public bool HasItem(int eventBegin, int eventEnd, int position)
            {
            PlannerEvent plannerEvent;
            bool retVal = false;         

            for(int i = 0;i < _events.Count;i++)
                {
                plannerEvent = (PlannerEvent)_events[i];

                if (plannerEvent.Position == position)
                    if (!plannerEvent.Selected)
                        if ((((plannerEvent.BeginCell <= eventBegin) && (plannerEvent.EndCell > eventBegin)) ||
                           ((plannerEvent.BeginCell < eventEnd) && (plannerEvent.EndCell >= eventEnd)) ||
                           ((eventBegin < plannerEvent.EndCell) && (eventEnd >= plannerEvent.EndCell)) ||
                           ((eventBegin <= plannerEvent.BeginCell) && (eventEnd > plannerEvent.BeginCell))) &&
                           plannerEvent.CanBeDisplayed())
                            {
                            // An overlapping event blocks only if it disallows overlap, is a
                            // background event, or the control has OverlapAllowed off. The loop
                            // returns true as soon as any blocking event is found. With
                            // OverlapAllowed false, any overlap counts.
                            retVal = !(plannerEvent.AllowOverlap && !plannerEvent.Background) || !OverlapAllowed;

                            if (retVal)
                                break;
                            }
                }

            return retVal;
            }


        /// <summary>
        /// Applies the same overlap and blocking test as HasItem, but ignores plannerEvent itself.
        /// Only events that are visible, visible internally and in a visible layer count.
        /// </summary>
        private bool IllegallyOverlaps(PlannerEvent plannerEvent, 
                                       int eventBegin, 
                                       int eventEnd, 
                                       int position)
            {
            PlannerEvent p;
            bool retVal = false;
            
            for(int i = 0;i < Items.Count;i++)
                {
                p = (PlannerEvent)_events[i];

                if (p.Position == position)
                    {
                    if (!p.Selected)
                        {
                        if ((((p.BeginCell <= eventBegin) && (p.EndCell > eventBegin)) || // p within range
                              ((p.BeginCell < eventEnd) && (p.EndCell >= eventEnd)) ||
                              ((eventBegin < p.EndCell) && (eventEnd >= p.EndCell)) ||
                              ((eventBegin <= p.BeginCell) && (eventEnd > p.BeginCell))) &&
                              (p.Visible && p.VisibleInternal && (p != plannerEvent)) &&
                              p.InVisibleLayer())
                              {
                              retVal = !(p.AllowOverlap && !p.Background) || !OverlapAllowed;

                              if (retVal)
                                break;
                              }
                        }
                    }
                }

            return retVal;
            }


        /// <summary>
        /// True when cell eventBegin lies inside the event's range and the event is displayable and
        /// allows overlap. SetConflicts uses this to find side-by-side neighbours.
        /// </summary>
        private bool IsOverlapping(PlannerEvent plannerEvent, int eventBegin)
            {
            return  ((plannerEvent.BeginCell <= eventBegin) &&
                        (plannerEvent.EndCell > eventBegin) &&
                        plannerEvent.CanBeDisplayed () && 
                        plannerEvent.AllowOverlap);
            }
    

        /// <summary>
        /// Returns the largest Conflicts value among displayable events at the position, never less
        /// than 1.
        /// </summary>
        private int MaxEventsInPos(int position)
            {
            int maxEvents = 1;
            for (int i = 0; i < _events.Count; i++)
                {
                PlannerEvent pe = (PlannerEvent)_events[i];

                if (pe.CanBeDisplayed () && pe.Position == position)
                    if (pe.Conflicts > maxEvents)
                        maxEvents = pe.Conflicts;
                }
            return maxEvents;
            }

        /// <summary>
        /// Decides for each event whether it falls inside the mode's placement period and sets
        /// VisibleInternal to match. SetConflicts and IllegallyOverlaps read VisibleInternal
        /// afterwards.
        /// </summary>
        private void PlaceEvents()
            {
            DateTime pbp = _mode.PlacementBeginPeriod(this);
            DateTime pep = _mode.PlacementEndPeriod (this);
            bool visible = true;

            if (_events != null)
                {
                for (int i = 0; i < Items.Count; i++)
                    {
                    PlannerEvent e = (PlannerEvent)_events[i];

                    //backward compatible code in case PlannerEvent was created with New
                    if (e.Owner == null)
                        e.Owner = this;                    

                    // DateTime(0) is the default value, so this branch handles events that have
                    // both planner times set. For other events, only Visible decides.
                    if (DateTime.Compare (e.PlannerStartTime, new DateTime (0)) != 0 && 
                        DateTime.Compare(e.PlannerEndTime, new DateTime (0)) != 0)
                        {
                        // make sure the PlannerStartStime and PlannerEndTime are set correctly

                        if (Designing)
                            {
                            // In the designer, the planner times are copied from StartTime and
                            // EndTime.
                            e.PlannerStartTime = e.StartTime;
                            e.PlannerEndTime = e.EndTime;
                            }

                        // regular event planner

                        if (_mode.PlannerType == "Day")
                            {
                            SetPosition (e);

                            // In Day mode, an event ending exactly at midnight on the first date
                            // of the period is hidden. Otherwise the >= test would show it,
                            // because its end equals the period start. With a period starting at
                            // 00:00, an event from 22:00 the day before to 00:00 is hidden.
                            if (DateTime.Compare(pbp.Date, e.PlannerEndTime.Date) == 0)
                                {
                                TimeSpan span = new TimeSpan (0, 0, 0, 0, 0);
                                if (e.PlannerEndTime.TimeOfDay == span)
                                    visible = false;

                                else
                                    {
                                visible = 
                                    (e.Visible && 
                                    (DateTime.Compare (e.PlannerEndTime, pbp) >= 0 && 
                                    !(DateTime.Compare (e.PlannerStartTime, pep) > 0)));
                                    }
                                }
                            else
                                {                            
                                visible = 
                                    (e.Visible && 
                                    (DateTime.Compare (e.PlannerEndTime, pbp) >= 0 && 
                                    !(DateTime.Compare (e.PlannerStartTime, pep) > 0)));
                                }
                            }
                        else // week, 2 week period, month
                            {
                            // The other modes compare dates only, so any event touching a day
                            // between the period's first and last dates is shown.
                            visible = 
                                e.Visible && 
                                (DateTime.Compare (e.PlannerEndTime.Date, pbp.Date) >= 0 && 
                                !(DateTime.Compare (e.PlannerStartTime.Date, pep.Date) > 0));
                            }
    
                        // should the control render this event?

                        if (!visible)
                            e.VisibleInternal = false;
                        else
                            {
                            e.VisibleInternal = true;

                            // Visible events take their item start and end times from the planner
                            // times.
                            e.SetItemStartTime (e.PlannerStartTime);
                            e.SetItemEndTime (e.PlannerEndTime);
                            }
                        }
                    else
                        {
                        // event planner where event start and end times are not set to an open range

                        visible = e.Visible;
                        
                        if (!visible)
                            e.VisibleInternal = false;
                        else
                            e.VisibleInternal = true;
                        }
                    }
                }
            return;
            }

        /// <summary>
        /// Returns the largest Conflicts value among displayable events at the position that cover
        /// the row, never less than 1. Throws ArgumentException when position is at or beyond the
        /// position count.
        /// </summary>
        private int PositionOccupied(int position, int row)
            {
            int occupied = 1;            

            if (position >= _positions.Count) 
                throw new ArgumentException("The position parameter is out of range.");
            
            for (int i = 0; i < _events.Count; i++)
                {
                PlannerEvent pe = (PlannerEvent)_events[i];
             
                if (pe.Position == position)
                    if (pe.BeginCell <= row && row < pe.EndCell && pe.CanBeDisplayed () )
                        if (pe.Conflicts > occupied)
                            occupied = pe.Conflicts;
                }

            return occupied;
            }

        /// <summary>
        /// Maps a grid position to a resource. In Day mode, DayMapping decides: MultiResource uses
        /// the position itself, MultiDay uses resource 0, MultiDayResource uses position %
        /// PositionsPerGroup, and MultiResourceDay uses position / PositionsPerGroup. With 3 per
        /// group, position 7 gives 1 for MultiDayResource and 2 for MultiResourceDay.
        /// </summary>
        public Resource PositionToResource(int position)
            {
            int pos = position;

            switch (_mode.PlannerType)
                {
                case ("Day"):
                    switch (_mode.DayMapping)
                        {
                        case DayMapType.MultiResource:
                            pos = position;
                            break;

                        case DayMapType.MultiDay:
                            pos = 0;
                            break;

                        case DayMapType.MultiDayResource:
                            pos =  position % PositionsPerGroup;
                            break;                        
                        
                        case DayMapType.MultiResourceDay:
                            pos = position / PositionsPerGroup;
                            break;
                        }
                    break;
                
                case ("Week"):      
                case("Half day period"):
                case("Day period"): 
                case("Month"):
                case("Timeline"):
                    pos = position;
                    break;


                // Multi month uses resource 0, and unmatched modes keep the position. The method
                // returns null when the index is not below the resource count.
                case("Multi month"): 
                    pos = 0;
                    break;
                
                default:                                  
                    break;
                }

            if (pos < _resources.Count)
                return (Resource)_resources[pos]; 
            else
                return null;
            }

        /// <summary>
        /// Clears any previous selection and ends editing before marking the new event, so only one
        /// event is selected at a time.
        /// </summary>
        private void Select(PlannerEvent plannerEvent)
            {
            Deselect();

            StopEdit();

            plannerEvent.Selected = true;
                       
            _selected = plannerEvent;
            }

        /// <summary>
        /// Gives each overlapping event a column count (Conflicts) and a column index
        /// (ConflictPos), and sets Changed on events whose layout moved. It then fills _completions
        /// with a fill percentage per position. With no events it returns at once and leaves
        /// _completions as it was.
        /// </summary>
        private void SetConflicts()
            {
            if (_events.Count == 0) 
                return;

            foreach (PlannerEvent pe in _events)
                {
                // BeginExt and EndExt start as the event's own cells. They later grow to cover the
                // whole cluster of events it overlaps.
                pe.BeginExt = pe.BeginCell;
                pe.EndExt = pe.EndCell;
                pe.Changed = false;
                }

            int conflicts;

            for (int i = 0; i < _events.Count; i++)
                {
                conflicts = 0;

                PlannerEvent plannerEvent = (PlannerEvent)_events[i];

                // A negative position is moved to 0 and the event hidden, so the matrix indexing
                // below receives a non-negative index.
                if (plannerEvent.Position < 0)
                    {
                    plannerEvent.Position = 0;
                    plannerEvent.Visible = false;
                    }

                // Only visible, non-header events that allow overlap count conflicts; every other
                // event ends this loop with Conflicts 1.
                if (plannerEvent.Visible && 
                    plannerEvent.VisibleInternal && 
                    plannerEvent.AllowOverlap && 
                    !plannerEvent.InHeader)
                    {
                    for(int j=0;j < _events.Count;j++)
                        {
                        PlannerEvent pe = (PlannerEvent)_events[j];

                        if (i != j && plannerEvent.Position == pe.Position)
                            {
                                // Each other event at the same position is counted once, on the
                                // first row where it overlaps. Both events' extents are then
                                // widened to the smaller begin and the larger end. Example: A
                                // covers cells 0 to 3 (EndCell 4) and B covers cells 2 to 5
                                // (EndCell 6). Each gets one conflict, so Conflicts is 2 for both,
                                // and both extents become 0 to 6.
                                for(int row=plannerEvent.BeginCell;row < plannerEvent.EndCell;row++)
                                {
                                if (IsOverlapping(pe, row))
                                    {
                                    if (pe.BeginExt < plannerEvent.BeginExt)
                                      plannerEvent.BeginExt = pe.BeginExt;
                                    else
                                      pe.BeginExt = plannerEvent.BeginExt;

                                    if (pe.EndExt > plannerEvent.EndExt)
                                      plannerEvent.EndExt = pe.EndExt;
                                    else
                                      pe.EndExt = plannerEvent.EndExt;

                                    conflicts++;
                                    break;
                                    }
                                }
                            }
                        }
                    }

                // Changed is set when the new count differs from the value left by the previous
                // pass.
                plannerEvent.Changed = !(plannerEvent.Conflicts == conflicts + 1);

                plannerEvent.Conflicts = conflicts + 1;
                }

            // The matrix has one row per position and one column per cell of the display range. X
            // holds the largest Conflicts over any extended range covering the cell. Y holds the
            // next column index for events placed there, and Z holds a second index counter used
            // once the columns run out.
            int control_total_cells = _display.EndPosition - _display.StartPosition;

            ConflictsMatrixItem[,] positions = new ConflictsMatrixItem[_positions.Count, control_total_cells];

            // clear matrix - occ, all
            for (int i = 0; i < _positions.Count; i++)
                {                
                for (int j = 0; j < control_total_cells; j++)
                    {
                    positions[i, j] = new ConflictsMatrixItem ();
                    positions[i, j].X = 0;
                    positions[i, j].Y = 0;
                    positions[i, j].Z = 0;
                    }
                }

            PlannerEvent plannerEvent2; 
            int rowMinExt;
            int rowMaxExt;

            foreach (object o in _events)
                {
                plannerEvent2 = (PlannerEvent)o;

                if (!plannerEvent2.InHeader && plannerEvent2.CanBeDisplayed () && plannerEvent2.AllowOverlap)
                    {
                    // Extended ranges are clamped to [0, control_total_cells) before the matrix is
                    // indexed, and the count is stored in X as a byte.
                    rowMinExt = plannerEvent2.BeginExt;

                    if (plannerEvent2.BeginExt < 0)
                        rowMinExt = 0;

                    rowMaxExt = plannerEvent2.EndExt;

                    if (plannerEvent2.EndExt > control_total_cells)
                        rowMaxExt = control_total_cells;

                    for (int row = rowMinExt; row < rowMaxExt; row++)
                        {
                        if (plannerEvent2.Position < _positions.Count)
                            {
                            if (plannerEvent2.Conflicts > positions[plannerEvent2.Position, row].X)
                                {
                                positions[plannerEvent2.Position, row].X = (byte)plannerEvent2.Conflicts;
                                }   
                            }
                        }
                    }
                }

            // Events are handled in collection order, and each takes its column from the Y and Z
            // values left by earlier events on its own cells. In the example, A finds Y 0 and gets
            // ConflictPos 0, then writes Y 1 on cells 0 to 3. B then finds Y 1 on cells 2 and 3,
            // gets ConflictPos 1, and writes Y 2 on cells 2 to 5.
            foreach (object o in _events)
                {
                plannerEvent2 = (PlannerEvent)o;

                if (!plannerEvent2.InHeader && plannerEvent2.CanBeDisplayed () && plannerEvent2.AllowOverlap)
                    {
                    int indexOccupied = 0;
                    int indexAll = 0;
                    int maxOccupied = 0;

                    rowMinExt = plannerEvent2.BeginCell;

                    if (plannerEvent2.BeginCell < 0)
                        rowMinExt = 0;

                    rowMaxExt = plannerEvent2.EndCell;

                    if (plannerEvent2.EndCell > control_total_cells)
                        rowMaxExt = control_total_cells;

                    for (int row = rowMinExt; row < rowMaxExt; row++)
                        {
                        if (plannerEvent2.Position < _positions.Count)
                            {
                            if (positions[plannerEvent2.Position, row].Y > indexOccupied)
                                indexOccupied = positions[plannerEvent2.Position, row].Y;

                            if (positions[plannerEvent2.Position, row].Z > indexAll)
                                indexAll = positions[plannerEvent2.Position, row].Z;
                            }
                        }

                    // Equal indexes mean no separate Z counter is in use on these cells, so
                    // indexAll restarts at 0.
                    if (indexAll == indexOccupied)
                        indexAll = 0;

                    maxOccupied = 0;

                    rowMinExt = plannerEvent2.BeginExt;

                    if (plannerEvent2.BeginExt < 0)
                        rowMinExt = 0;

                    rowMaxExt = plannerEvent2.EndExt;

                    if (plannerEvent2.EndExt > control_total_cells)
                        rowMaxExt = control_total_cells;

                    for (int row = rowMinExt; row < rowMaxExt; row++)
                        {
                        if (plannerEvent2.Position < _positions.Count)
                            {
                            if (positions[plannerEvent2.Position, row].X > maxOccupied)
                                maxOccupied = positions[plannerEvent2.Position, row].X;
                            }                        
                        }

                    // Conflicts becomes the largest X along the event's extended range, which is
                    // the widest cluster it belongs to; 2 in the example.
                    plannerEvent2.Conflicts = maxOccupied;

                    // While a column remains free (indexOccupied below Conflicts), the event takes
                    // it. Otherwise it falls back to indexAll, which is then increased and written
                    // to Z below.
                    if (indexOccupied < plannerEvent2.Conflicts)
                        {
                        plannerEvent2.Changed = (plannerEvent2.Changed | (plannerEvent2.ConflictPos != indexOccupied));
                        plannerEvent2.ConflictPos = indexOccupied;
                        }
                    else
                        {
                        plannerEvent2.Changed = (plannerEvent2.Changed | (plannerEvent2.ConflictPos != indexAll));
                        plannerEvent2.ConflictPos = indexAll;
                        }     

                    rowMinExt = plannerEvent2.BeginCell;
                
                    if (plannerEvent2.BeginCell < 0)
                        rowMinExt = 0;

                    rowMaxExt = plannerEvent2.EndCell;

                    if (plannerEvent2.EndCell > control_total_cells)
                        rowMaxExt = control_total_cells;

                    if (indexOccupied >= plannerEvent2.Conflicts)
                        {
                        indexAll++;

                        for (int row = rowMinExt; row < rowMaxExt; row++)
                            {
                            if (plannerEvent2.Position < _positions.Count)                        
                                positions[plannerEvent2.Position, row].Z = (byte)indexAll;
                            }
                        }

                    if (indexOccupied < plannerEvent2.Conflicts) 
                        indexOccupied++;

                    for (int row = rowMinExt; row < rowMaxExt; row++)
                        {
                        if (plannerEvent2.Position < _positions.Count)
                            positions[plannerEvent2.Position, row].Y = (byte)indexOccupied;                        
                        }
                    }
                }

            // done; correct for end of range

            foreach (object o in _events)
                {
                // A final pass lowers an event's Conflicts to the highest Y written anywhere in
                // its position when Conflicts is larger. In the example, the highest Y is 2, so
                // both events keep 2.
                plannerEvent2 = (PlannerEvent)o;

                if (plannerEvent2.CanBeDisplayed ())
                    {
                    int maxOccupied = 0;

                    for (int row = 0; row < control_total_cells; row++)
                        {
                        if (plannerEvent2.Position < _positions.Count && plannerEvent2.Position >= 0)
                            {
                            if (positions[plannerEvent2.Position, row].Y > maxOccupied)
                                maxOccupied = positions[plannerEvent2.Position, row].Y;
                            }
                        }
                    if (plannerEvent2.Conflicts > maxOccupied)
                        {
                        plannerEvent2.Changed = plannerEvent2.Changed || (plannerEvent2.Conflicts != maxOccupied);
                        plannerEvent2.Conflicts = maxOccupied;
                        }
                    }
                }

            // set completion

            _completions.Clear ();
            
            // For each position, counts the cells in the active range that some overlap-allowing
            // event covers (X non-zero) and turns the count into a whole-number percentage; 3
            // covered cells out of 8 give 37. The full range uses every cell of the display. A
            // visible header event at the position sets the value to 100.
            for(int position=0; position < _positions.Count ; position++)
                {
                PositionStyle p = GetPositionStyle (position);

                if (p != null)
                    if (!p.Enabled)
                        p = null;

                int begin;
                int end;

                if (p != null)
                    {
                    begin = p.ActiveStart;
                    end = p.ActiveEnd;
                    }
                else
                    {
                    begin = _display.ActiveStartPosition;
                    end = _display.ActiveEndPosition;
                    }

                if (Completion.Range == CompletionRange.Full)
                    {
                    begin = 0;
                    end = control_total_cells;
                    }

                
                int compl = 0;

                for (int row = begin; row < end; row++)
                    {
                    if (positions[position, row].X != 0)
                        compl++;
                    }

                    // final complete top-level percentage
                int complCalc = (compl*100)/(end-begin);
        
                for (int i = 0; i < _events.Count; i++)
                    {
                    PlannerEvent pe = (PlannerEvent)_events[i];

                    if (pe.InHeader && 
                        pe.Position == position && 
                        pe.Visible)
                        {
                        complCalc = 100;
                        break;
                        }
                    }

                // _completions ends up with one entry per position, in position order.
                _completions.Add (complCalc);
                }
            }
        #endregion
        }
}
