using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.IO;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Data;
using System.Collections;
using System.Drawing.Design;
using System.Reflection;

namespace BRIRENEX.WebPlanner
{
    public partial class MonthPlanner : DataBoundControl, IPostBackEventHandler, IPostBackDataHandler, IPlanner
    {
        protected override void OnPreRender(EventArgs e)
        {
            int l_middle = 0;

            base.OnPreRender(e);
            if (this.Page != null && this.Page.Request != null) //1.6
            {
                try
                {
                    // Enum.Parse throws when the browser name reported by the request has no
                    // matching BrowserType member, so any unrecognised browser falls back to
                    // Unknown instead of failing the render.
                    _browser = (BrowserType)Enum.Parse(typeof(BrowserType), this.Page.Request.Browser.Browser);
                }
                catch
                {
                    _browser = BrowserType.Unknown;
                }
            }
            //1.6 : set culture
            if (AutoDetectCulture == true)
            {
                if (this.Page.Request.UserLanguages != null && 
                    StringUtil.HasValue( this.Page.Request.UserLanguages[0]))
                {
                    System.Globalization.CultureInfo userCulture = 
                                        System.Globalization.CultureInfo.CreateSpecificCulture(this.Page.Request.UserLanguages[0]);
                    // Setting the thread culture here affects every culture-sensitive ToString
                    // used later in this method for the script arguments, so it must stay before
                    // the script text is built.
                    System.Threading.Thread.CurrentThread.CurrentCulture = userCulture;
                    //user culture overrules private culture
                    if (null != CultureChanged) CultureChanged(this, EventArgs.Empty);
                }
            }
                        
            //1.6
            if (!Designing) ReadPlannerEvents();
            // This registration makes the page call this control's post-back data handling on the
            // next request even when no form field carries its UniqueID.
            this.Page.RegisterRequiresPostBack(this);

            //cached-cs is true
            if (this.CachedScript && !Designing)
            {
                // The key is checked so that several planners on one page emit the external script
                // tag only once.
                if (!this.Page.ClientScript.IsClientScriptBlockRegistered("MonthPlanner_Script"))
                {
                    // An empty CachedScriptPath falls back to the fixed aspnet_client location.
                    if (this.CachedScriptPath.Length == 0)
                        this.Page.ClientScript.RegisterClientScriptBlock(this.GetType(), "MonthPlanner_Script", "<script src=\"/aspnet_client/cs_webplanner/1_6_0_0/MonthPlanner.js\"></script>");
                    else
                        this.Page.ClientScript.RegisterClientScriptBlock(this.GetType(), "MonthPlanner_Script", "<SCRIPT src=\"" + CachedScriptPath + "/MonthPlanner.js\"></SCRIPT>");
                }
            }

            // Register the Javascript code to get the browser type.
            // RegisterStartupScript and RegisterClientScriptBlock places the code
            // differently on the generated page (RegisterStartupScript places it at the bottom of
            // the page). So the first resolves dependency while the latter will produce error
            // if the code were dependent on objects within the page.
            this.Page.ClientScript.RegisterStartupScript(this.GetType(), "DefineBrowser", "mGetBrowser();", true);

            // Determine the real height of the cells in the header and the days.
            // These heights they will take as the width or height is not set and determined
            // on how they nicely fit into the planner.
            int l_heightDay = 20 + (int)(((double)this.Height.Value - this.TitleStyle.Height.Value - 140) / 6);

            // Widths can't be 100 pixels straight away because the table is not visible.
            // Keeping track of the sum of the column widths will cause the table to split the control up in more columns
            // than seven. So instead, first the number of pixels left after dividing the Width by (7 * 100) will be calculated.
            // Then, the column with index l_middle will be expanded with that number.
            l_middle = (int)this.Width.Value % 7;

            // Then the rest will be divided by 7 and added to each column to make sure the table will get exactly
            // the number of pixels it is supposed to have.
            int l_RestWidth = (int)(((double)this.Width.Value - l_middle) / 7);

            // Give it some spare space, otherwise it'll produce 8 columns.

            l_RestWidth--;
            this.Page.ClientScript.RegisterStartupScript(this.GetType(), "DefineMonthPlannerCoords", "mGetMonthPlannerLeftTop('" + this.ElementID + "');", true);
            this.Page.ClientScript.RegisterStartupScript(this.GetType(), "DefineFirstDayCoords", "mGetMPCoordsFirstDay('" + this.ElementID + "');", true);

            //6/19/2002: pass a propertie to the client for event captions
            string l_capInEvent = "False";
            if (EventCaption.EnterCaptionForNewEvent)
            {
                if ((this.DefaultEvent.Caption.CaptionStyle == CaptionType.Text) ||
                    (this.DefaultEvent.Caption.CaptionStyle == CaptionType.TimeText))
                {
                    l_capInEvent = "True";
                }
            }


            // These first hold the month bounds and are moved to the visible grid bounds below.
            // Everything after this point uses the grid bounds.
            DateTime datStart = new DateTime(this.Year, this.Month, 1);
            DateTime datEnd = new DateTime(this.Year, this.Month, DateTime.DaysInMonth(this.Year, this.Month));



            //6/25/2002: Now added the logic to find out what the weekday does match with the
            // start date and end date (now the Planner just uses the dates it shows)
            string l_narrayROdays = "arRO = new Array();\n";
            // This finds how many days before the first of the month the grid starts, so that the
            // first column is always StartDay. The difference lies in -6..6, so 7 minus it lies in
            // 1..13, and subtracting 7 above 6 brings the offset into 0..6. For example, if the
            // first of the month is two weekdays after StartDay, the difference is -2, which
            // becomes 9 and then 2, so the grid starts two days earlier.
            int l_dayDiff = MonthPlannerUtil.DayOfWeekInt(this.StartDay) - MonthPlannerUtil.DayOfWeekInt(datStart.DayOfWeek);
            //l_dayDiff is negative number
            l_dayDiff = 7 - l_dayDiff;
            if (l_dayDiff > 6)
                l_dayDiff = l_dayDiff - 7;
            datStart = datStart.AddDays(-l_dayDiff);
            // The grid always covers 42 cells, which is six rows of seven days, so it ends 41 days
            // after its first cell.
            datEnd = datStart.AddDays(41);

            PeriodStyle l_pStyle = null;
            ArrayList l_a  = new ArrayList();
            for (int i = 0; i < this.PeriodStyles.Count; i++)
            {
                l_pStyle = (PeriodStyle)(this.PeriodStyles[i]);

            // If the PeriodStyle is read-only, it has to be compared to figure out if it
            // is in the current visible area sor the control

                if (l_pStyle.ReadOnly)
                {
                    // First compare if the beginning or ending date are in the complete visible area,
                    // if so, the day has to be made read-only
                    bool l_makeRO = false;
                    // A read-only period is used when its start falls in the grid, its end falls
                    // in the grid, or it spans the whole grid. A period entirely outside the grid
                    // is skipped.
                    if (DateTime.Compare(l_pStyle.StartDate, datStart) >= 0 && DateTime.Compare(l_pStyle.StartDate, datEnd) <= 0)
                        l_makeRO = true;
                    if (DateTime.Compare(l_pStyle.EndDate, datStart) >= 0 && DateTime.Compare(l_pStyle.EndDate, datEnd) <= 0)
                        l_makeRO = true;
                    if (DateTime.Compare(l_pStyle.StartDate, datStart) <= 0 && DateTime.Compare(l_pStyle.EndDate, datEnd) >= 0)
                        l_makeRO = true;
                    if (l_makeRO == true)
                    {
                        DateTime l_curDate = l_pStyle.StartDate;
                        while (!(DateTime.Compare(l_curDate, l_pStyle.EndDate) > 0))
                        {
                            // Offsets are counted in days from the first grid cell. Only positive
                            // offsets are added, so dates before the grid and the first cell
                            // itself produce no entry.
                            TimeSpan l_span = l_curDate.Subtract(datStart);
                            if (l_span.TotalDays > 0)
                                l_a.Add(l_span.TotalDays);
                            l_curDate = l_curDate.AddDays(1);
                            // The walk stops once it passes the last grid cell, so a long period
                            // costs at most 42 steps after it enters the grid.
                            if (DateTime.Compare(l_curDate, datEnd) > 0)
                            {
                                break;
                            }   
                        }
                    }   
                }   
            }

            // The client array is indexed from 0 in list order. Overlapping periods can add the
            // same day offset more than once.
            for (int i = 0; i < l_a.Count; i++)
               l_narrayROdays += " arRO[" + i + "] = " + l_a[i] + ";\n";
            this.Page.ClientScript.RegisterStartupScript(this.GetType(), "SetArrays", l_narrayROdays, true);


            // 7/2/2003: Javascript to be executed when the editing has completed, is executed here.
            // This is a workaround for Opera. Originally this code was just to send the cs_DoPostback() at the
            // end of the PidForm function - however, Opera doesn't except the PassiveErrorsEnabled = true;
            // declaration. My first attempt was to set PassiveErrorsEnabled = true at inclusion of monthplanner.js
            // at the beginning of the HTML file. This won't work.

            // It must be a to strict declaration which makes Opera reject this statement.
            // Secondly, it won't work when it's placed in a separate function and subsequently called -
            // Opera acts to stringent again. And, the PassiveErrorsEnabled must  be defined NOT when the
            // the Planner completes the editing. This causes Opera to present an error message later on which
            // is presented modal.

            // Therefor we get the function to execute; ExecutedEditDone()
            string l_CE = this.ClientEvents.EditDone;
            // This is always registered, even with an empty body, because the client calls
            // ExecuteEditDone after editing completes.
            this.Page.ClientScript.RegisterStartupScript(this.GetType(), "ClientCode", "function ExecuteEditDone() {\n" + l_CE + "\n}\n", true);

            // 7/23/2003 Show the popup at start if the flag is true and editing mode is popup
            if (this._popupVisible && (this._eventSelected != null) && (this.EditType == EditType.Popup))
            {
                int l_formCaptionType = 1;
                // The caption type tells the client popup whether to show a caption input. It is 0
                // for time-only or no caption, and 1 otherwise.
                if (this._selectedIndex > -1 && this._events.Count > this._selectedIndex)
                {
                    PlannerEvent pe = (PlannerEvent)this._events[this._selectedIndex];
                    if ((pe.Caption.CaptionStyle == CaptionType.Time) || (pe.Caption.CaptionStyle == CaptionType.None))
                        l_formCaptionType = 0;
                }
                //1.6
                this.Page.ClientScript.RegisterStartupScript(this.GetType(),
                    "Popup", "mShowPopup('" + this.ElementID + "'," + this._selectedIndex.ToString() + ", '1'," + l_formCaptionType + ");", true);

                // The flag is cleared so the popup opens on this render only. This also keeps the
                // later popup block from registering again.
                this._popupVisible = false;
            }
            else if (this.EditType == EditType.Popup &&(this._showEditingMode) && AutoEditOnCreate)
            {
                int l_formCaptionType = 1;
                if (this._selectedIndex > -1 && this._events.Count > this._selectedIndex)
                {
                    PlannerEvent pe = (PlannerEvent)this._events[this._selectedIndex];
                    if ((pe.Caption.CaptionStyle == CaptionType.Time) || (pe.Caption.CaptionStyle == CaptionType.None))
                        l_formCaptionType = 0;
                }
                //1.6
                this.Page.ClientScript.RegisterStartupScript(this.GetType(),
                    "Popup", "mShowPopup('" + this.ElementID + "'," + this._selectedIndex.ToString() + ", '1'," + l_formCaptionType + ");", true);
                // The flag is cleared so the popup opens automatically only on the render right
                // after creation.
                this._showEditingMode = false;
            }

            // 1.2.8 07/15/2003
            // Display the Alert poll-up if the AlertOnce flag is not empty
            if (this.AlertOnce.Length > 0)
            {
                this.Page.ClientScript.RegisterStartupScript(this.GetType(), "AlertOnce", "alert(\"" + this.AlertOnce + "\");", true);
                // The alert is cleared after it is registered, so it shows once and not on the
                // following post-backs.
                this.AlertOnce = string.Empty;
            }

            if (this.SelectedIndex != -1)
            {
                if (this.SelectedIndex >= this._events.Count)
                {
                    // A selection that points past the loaded events is reset to -1 before it is
                    // written to the client as mNewSelIndex.
                    this.SelectedIndex = -1;
                }
            }

            // 7/23/2003 Now Show the popup at start if the flag is true and editing mode is popup
            // AND this is the double click selected item
            if (this._popupVisible && (this._eventSelected != null))
            {
                int l_formCaptionType = 1;
                if (this._selectedIndex > -1 && this._events.Count > this._selectedIndex)
                {
                    PlannerEvent pe = (PlannerEvent)this._events[this._selectedIndex];
                    if ((pe.Caption.CaptionStyle == CaptionType.Time) || (pe.Caption.CaptionStyle == CaptionType.None))
                        l_formCaptionType = 0;
                }
                //1.6
                this.Page.ClientScript.RegisterStartupScript(this.GetType(),
                    "Popup", "mShowPopup('" + this.ElementID + "'," + this._selectedIndex.ToString() + ", " + this._selectedEventPart.ToString() + "," + l_formCaptionType + ");", true);

                this._popupVisible = false;
            }

            // Numerous bugs due to miscalculation of the height of the cells
            // HeightDay isn't used anywhere on the client side - when using dHTML the firstDay.height had to be deducted with 2
            // but with is calculated at header 658  -631 = 27 ~ 3 * 7 +6 (or 5 resp.)
            // Now with no border (height 1 width 1) the heightDay was left at 26 -> which is wrong in the new flex-model. The height
            // is given as property to SetProperties, which handles it well.

           string l_jsInitVars = @" 
  var mNewSelIndex = " + this.SelectedIndex.ToString() + @";
  var widthDay = " + l_RestWidth.ToString() + @";
  var heightDay = " + l_heightDay.ToString() + @";
  var mCECellsSelected = " + (this.ClientEvents.CellsSelected.Length>0 ? "true" : "false") + @";
 
";
            this.Page.ClientScript.RegisterStartupScript(this.GetType(), "setVars", l_jsInitVars, true);

            // Define the actual startup script. This javascript code must be placed in all cases after all the controls are
            // put in the DOM because the javascript code requires data from the HTML.

            string l_SelMode = "";
            switch (this.SelectionMode)
            {
                case SelectMode.MultiSelect:
                l_SelMode = "MultiSelect";
                break;
                case SelectMode.MultiSelectAutoCreate:
                l_SelMode = "MultiSelectAC";
                break;
                case SelectMode.SingleSelect:
                l_SelMode = "SingleSelect";
                break;
                case SelectMode.SingleSelectAutoCreate:
                l_SelMode = "SingleSelectAC";
                break;
                default:
                l_SelMode = "MultiSelectAC";
                break;
            }

            //SBM1.6
            string l_et = "";
            switch (this.EditType)
            {
                case EditType.Custom:
                    l_et = "Custom";
                    break;
                case EditType.DetailEdit:
                    l_et = "DetailEdit";
                    break;
                case EditType.DetailEditEmbedded:
                    l_et = "Embed";
                    break;
                case EditType.InPlace:
                    l_et = "Inplace";
                    break;
                case EditType.Popup:
                    l_et = "Popup";
                    break;

            }
            //18122002 These three variables are for DetailEdit use
            bool l_UseDetailEdit = false;
            //08172003 Impplement embed edit in new object
            if (this.EditType == EditType.DetailEdit)
                l_UseDetailEdit = true;
            string l_DetailEditRequestParams = string.Empty;
            if (this.DetailEdit.RequestParams.Length > 0)
                l_DetailEditRequestParams = "&" + this.DetailEdit.RequestParams;
            string l_DetailEditPosition = "";
            switch (this.DetailEdit.Position)
            {
                case FormPosition.Center:
                    l_DetailEditPosition = "C";
                    break;
                case FormPosition.AtItem:
                    l_DetailEditPosition = "I";
                    break;
                case FormPosition.Custom:
                    l_DetailEditPosition = "U";
                    break;
            }

            // Urls must be translated with ~ resolution for the design time
            string l_RecurrencyTarget = string.Empty;
            // Only values containing "~/" go through ResolveUrl. Any other value is passed to the
            // client unchanged.
            if (this.DetailEdit.RecurrencyTarget.IndexOf("~/") >= 0)
                l_RecurrencyTarget = this.Page.ResolveUrl(this.DetailEdit.RecurrencyTarget);
            else
                l_RecurrencyTarget = this.DetailEdit.RecurrencyTarget;
            string l_CustomPageTarget = string.Empty;
            if (this.DetailEdit.CustomTarget.IndexOf("~/") >= 0)
                l_CustomPageTarget = this.Page.ResolveUrl(this.DetailEdit.CustomTarget);
            else
                l_CustomPageTarget = this.DetailEdit.CustomTarget;
            string l_DetailEditViewTarget = "";
            if (this.DetailEdit.ViewTarget.IndexOf("~/") >= 0)
                l_DetailEditViewTarget = this.Page.ResolveUrl(this.DetailEdit.ViewTarget);
            else
                l_DetailEditViewTarget = this.DetailEdit.ViewTarget;
            string l_DetailEditEditTarget = "";
            if (this.DetailEdit.EditTarget.IndexOf("~/") >= 0)
                l_DetailEditEditTarget = this.Page.ResolveUrl(this.DetailEdit.EditTarget);
            else
                l_DetailEditEditTarget = this.DetailEdit.EditTarget;
            // DetailEdit mode cannot work without an edit page, so the render fails here instead
            // of emitting a broken script.
            if ((l_DetailEditEditTarget == "") && (this.EditType == EditType.DetailEdit))
                throw new ArgumentException("DetailEdit.EditTarget cannot be empty.");

            string l_DroppedOnIvalid = "False";
            if (this._doubleClick != null)
                l_DroppedOnIvalid = "True";
            //sbm2.1
            string l_keyboard_on = "";
            if (this.KeyboardEnabled)
            {
                // try to position keyboard at first selectable cell,
                // if no selectable cells... no keyboard support
                MonthPlannerCell l_init_cell = FirstSelectableCell();
                // A negative ColumnNumber means there is no selectable cell, so keyboard selection
                // is not started.
                if (l_init_cell.ColumnNumber >= 0)
                    l_keyboard_on = "mSelectCell(" + l_init_cell.RowNumber.ToString() + "," + l_init_cell.ColumnNumber.ToString() +",'" + this.ElementID + "');\n";
            }
            
            
            // The argument order must match the parameter list of the client SetProperties
            // function. Dates are sent as day, month and year, with the grid start month made
            // zero-based while this.Month is passed one-based.
            string l_jsVector = @"SetProperties('" + this.ElementID + "','" + this.UniqueID + @"','" + HtmlUtil.RGBtoHex(this.SelectionColor) + @"','" + HtmlUtil.RGBtoHex(this.SelectionForeColor) + @"','" + 
                this.ReadOnly.ToString() + @"','" + l_et + @"','" + this.Alerts.ConfirmNew.ToString() + @"','" + this.Alerts.ConfirmNewMessage + @"','" + 
                //12200201: Ready for more conformation needs: lowercased true/false
                this.Alerts.ConfirmDelete.ToString().ToLower() + @"','" + this.Alerts.ConfirmDeleteMessage + @"','" + 
                // 2.06.2002 new ShowDroppedOutsidePlanner
                this.Alerts.ShowDroppedOutsidePlanner.ToString() + @"','" + 
                this.Alerts.DroppedOutsidePlanner.ToString() + @"','" + l_capInEvent + @"','" + this.EventCaption.InputPrompt + @"','" + this.EventCaption.AllowCaptionChange.ToString() + @"','" + 
                //9/2/2002: ShowCaptionChangeConfirm -> we can show this
                this.EventCaption.ShowChangeConfirm.ToString() + @"','" + this.EventCaption.ChangeConfirmText.Replace("'","&#39;") + @"','" + 
                // 2002-07-27 ready for drop invalid news
                this.Alerts.DroppedInvalidPeriod  + @"','" + 
                (this.CellsSelected != null).ToString() + @"','" + (this._eventCustomEdit != null).ToString() + @"','" + (this._eventSelected != null).ToString() + @"','" + l_SelMode + @"','" + this.KeyboardEnabled.ToString() + 
                @"','" + l_UseDetailEdit + @"','" + l_DetailEditEditTarget + @"','" + l_DetailEditViewTarget + @"','" + l_RecurrencyTarget + @"','" + l_CustomPageTarget + @"','" + 
                this.DetailEdit.Width.ToString() + @"','" + this.DetailEdit.Height.ToString() + @"','" + this.DetailEdit.Left.ToString() + @"','" + this.DetailEdit.Top.ToString() + @"','" + 
                l_DetailEditRequestParams + @"','" + l_DetailEditPosition + @"','" + l_DroppedOnIvalid + @"'," + 
                datStart.Day.ToString() + "," + (datStart.Month - 1).ToString() + "," + datStart.Year.ToString() + "," + this.Day.ToString() + "," + this.Month.ToString() + @"," + this.Year.ToString() +
                ", " + MonthPlannerUtil.DayOfWeekInt(this.StartDay).ToString() + ", " + this.EventHints.DeltaX + ", " + this.EventHints.DeltaY  + 
                //1.6:  Fading should be lowercase 
                ", "+this.EventHints.Pause  +", "+this.EventHints.HidePause  +", "+this.EventHints.Fading.ToString().ToLower() +
                ",'" + this.DetailEdit.EmbeddedCaptionText + "','" + this.DetailEdit.CustomCaptionText +"','" + this.DetailEdit.RecurrencyCaptionText +
                "'," + this.Alerts.ConfirmRecurrencyException.ToString().ToLower() +",'"+ this.Alerts.ConfirmRecurrencyExceptionMessage +  @"','" + this.Alerts.ConfirmDeleteRecurrentMessage +
                "');\n"+ l_keyboard_on;

            // SetProperties must be registered after setVars and the arrays, because startup
            // scripts are emitted in registration order and the client code reads those variables.
            this.Page.ClientScript.RegisterStartupScript(this.GetType(), "SetProperties", l_jsVector, true);

	
            if (this.EditType == EditType.DetailEditEmbedded && this._showEditingMode && AutoEditOnCreate)
            {
                //SBM1.6
                this.Page.ClientScript.RegisterStartupScript(this.GetType(), "Embed", "mpEditEmbedOnCreate();", true);
                // The flag is cleared so the embedded editor opens only on the render right after
                // creation.
                this._showEditingMode = false;
            }

            // Only register if event handler is present
            if (this.ClientEvents.EventMouseOver != string.Empty)
            {
               // Function names are prefixed with ElementID so that handlers of several planners
               // on one page do not collide.
               this.Page.ClientScript.RegisterStartupScript(this.GetType(),
                        "ClientEventMouseOver", "function " + this.ElementID + "ceMO(EventID) {\n" + this.ClientEvents.EventMouseOver  + "\n}\n", true);

            }

            if (this.ClientEvents.EventMouseDown != string.Empty)
            {
                this.Page.ClientScript.RegisterStartupScript(this.GetType(),
                        "ClientEventMouseDown", "function " + this.ElementID + "ceMD(EventID) {\n" + this.ClientEvents.EventMouseDown + "\n}\n", true);

            }
            if (this.ClientEvents.EventDoubleClick != string.Empty)
            {
                  //in the designer this call must not be done, the scriptmanager has not (yet) been initialized
                if (!Designing)
                {
                    this.Page.ClientScript.RegisterStartupScript(this.GetType(),
                        "ClientEventDoubleClick", "function " + this.ElementID + "ceDC(EventID) {\n" + this.ClientEvents.EventDoubleClick + "\n}\n", true);
                }
            }
            if (this.ClientEvents.EventRightClick != string.Empty)
            {
                //in the designer this call must not be done, the scriptmanager has not (yet) been initialized
                if (!Designing)
                {
                    // The handler runs only for button 2. After that it disables the browser
                    // context menu for the whole document.
                    string cs = "function " + this.ElementID + "ceRC(EventID,EventKey,event) {\n  if (event.button == 2){\n" + this.ClientEvents.EventRightClick +
                        "\n    document.oncontextmenu=new Function(\"return false;\");\n  }\n}\n";
                    this.Page.ClientScript.RegisterStartupScript(this.GetType(), "ClientEventRightClick",cs, true);
                }
            }

            // Without the cached external script, the script is emitted inline from the assembly
            // resource. A missing resource stops the render because the client functions called
            // above would not exist.
            if (!CachedScript && !Designing)
            {
                Stream str = System.Reflection.Assembly.GetAssembly(GetType()).
                             GetManifestResourceStream("BRIRENEX.WebPlanner.monthplanner.js");
                if (str != null)
                {
                    Int32 length = System.Convert.ToInt32(str.Length);
                    Byte[] mpjs = new Byte[length];
                    // The whole resource is read in one call into a buffer sized from the stream
                    // length.
                    str.Read(mpjs, 0, length);
                    this.Page.ClientScript.RegisterClientScriptBlock(this.GetType(), "MonthPlannerJS",
                        System.Text.Encoding.Default.GetString(mpjs), true);
                }
                else
                {
                    throw new Exception("Could not find embedded resource MonthPlanner.js");
                }
            }
        }
    }
}
