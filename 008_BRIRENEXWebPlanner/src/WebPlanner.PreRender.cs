/*
 * Prepares the planner for rendering by turning server-side settings into client-side script. It
 * first detects the browser and, if `AutoDetectCulture` is set, switches the thread culture to the
 * request's first language. It then makes sure a default resource exists, updates the display
 * range and reads the events. Next it registers startup scripts and the planner script library,
 * either as an external file reference or inlined from the assembly's embedded resource. After
 * that it works out layout sizes, the selection, colours, mode and rights strings, and resolved
 * URLs, and writes them into one script block that builds the client planner object with a long
 * positional argument list. Outside design mode, every registration key ends in `ElementID`, so
 * several planners on one page keep separate scripts.
 */
using System;
using System.ComponentModel;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Drawing;
using System.Drawing.Design;
using System.Text;
using System.IO;
using System.Threading;
using System.Globalization;

namespace BRIRENEX.WebPlanner
{
  public partial class WebPlanner : System.Web.UI.WebControls.DataBoundControl,IPostBackEventHandler,IPostBackDataHandler,IPlanner
  {
    #region Rendering
		protected override void OnPreRender(System.EventArgs e)
		{
      // The base pre-render runs first, and then this planner's own script registrations follow.
      base.OnPreRender(e);

      CultureInfo ci;

			if (Page != null) 
      {					
        // Asks the page to call this control's postback-data handling on each postback, even when
        // no posted form field carries its `UniqueID`.
        Page.RegisterRequiresPostBack(this);
        if (Page.Request != null)
        {
          try
          {
            // Converts the reported browser name to a `BrowserType` member. A name with no
            // matching member, or a null name, makes `Enum.Parse` throw, and the catch stores
            // `Unknown` instead.
            _browser = (BrowserType)Enum.Parse(typeof(BrowserType), Page.Request.Browser.Browser);
          }
          catch
          {
            _browser = BrowserType.Unknown;
          }
        }
        #region Culture
        // Only the first entry of `UserLanguages` is used. `CreateSpecificCulture` turns a neutral
        // tag such as "fr" into a specific culture, which then governs number and date formatting
        // for the rest of this request on the current thread.
        if (AutoDetectCulture) 
        {          
          if ((Page.Request.UserLanguages != null) && StringUtil.HasValue(Page.Request.UserLanguages[0]))
          {
            ci = CultureInfo.CreateSpecificCulture(Page.Request.UserLanguages[0]);
            Thread.CurrentThread.CurrentCulture = ci;
            // Subscribers are told only after the thread culture has already changed, so they can
            // read the new culture.
            if (_cultureChanged != null)
              _cultureChanged(this,EventArgs.Empty);
          }
          
        }
        #endregion
      }

      /// <summary>
      /// create resource
      /// </summary>
      if (_resources.Count == 0)
      {
        // Guarantees at least one resource, with id 0, when none were added or bound.
        Resource _res = new Resource(0,"Default resource");
        _resources.Add(_res);
      }
      
      IController c = this.Controller;

			// The display mode object recomputes the visible range from this control's settings
			// before events are read and scripts are built from it.
			_mode.UpdateDisplayBoundaries(this);
      
      if (!Designing)
        this.ReadPlannerEvents();
          
      #region Registers
      if (!Designing)
      {
        // Startup scripts are emitted near the end of the form, while client script blocks come
        // near its start. So the `ElementID + "myplanner"` object created in the block registered
        // at the end of this method already exists when `SetPlannerObj` runs.
        Page.ClientScript.RegisterStartupScript(this.GetType(),"SetPlanner" + ElementID,"SetPlannerObj(" + ElementID + "myplanner);",true); 
        Page.ClientScript.RegisterStartupScript(this.GetType(),"DefineLeftTopPlanner" + ElementID,"GetPlannerLeftTop();",true);
        Page.ClientScript.RegisterStartupScript(this.GetType(),"DefineBrowser" + ElementID,"GetBrowserIE5();",true);
      }

      if (!Designing)
      {
        // The `DisableRightM` call is added for every detected browser other than `IE`, including
        // `Unknown`.
        if (_browser!= BrowserType.IE)
          Page.ClientScript.RegisterStartupScript(this.GetType(),"DisableContext" + ElementID,"DisableRightM();",true);
        Page.ClientScript.RegisterStartupScript(this.GetType(),"DefineLeftTopCoords" + ElementID,"GetCoordsR0C0();",true);
      }
      
      if (!Designing)
      {
        // Scroll bar width is measured only for a fixed-size planner, the same condition under
        // which scroll polling is registered below.
        if (!AutoSize)
        {
          Page.ClientScript.RegisterStartupScript(this.GetType(),"SBW" + ElementID,"GetScrollBarWidth();",true);
        }
      }
	
      // The `EditDone` text is wrapped verbatim as the body of a global function named after
      // `ElementID`, so it must be valid JavaScript statements.
      string s = _clientEvents.EditDone;
      if (!Designing)
        Page.ClientScript.RegisterStartupScript(this.GetType(),"ClientCode" + ElementID,"function " + ElementID + "ExecuteEditDone() {\n" + s + "\n}\n",true);

      /// <summary>
      /// Only for popup, otherwise we already have events.
      /// Show popup window automatically
      /// </summary>
      if ((_popupVisible == true) && (OnPopupEdit != null) && (this.EditType == EditType.Popup ))
      {
        // `valplus` is the second `ShowPopup` argument. It stays 1 unless the selected event's
        // caption style is `Time` or `None`, which sets it to 0. For example, selected index 2
        // with a `Text` caption registers "ShowPopup(2,1);", while index -1 skips the lookup and
        // gives "ShowPopup(-1,1);".
        int valplus = 1;
        if ((_selectedIndex >= 0) && (_events.Count > _selectedIndex))
        {
          PlannerEvent pe = (PlannerEvent)_events[_selectedIndex];

          if ((pe.Caption.CaptionStyle == CaptionType.Time) || (pe.Caption.CaptionStyle == CaptionType.None))
            valplus = 0;
        }

        if (!Designing)
          Page.ClientScript.RegisterStartupScript(this.GetType(),"Popup" + ElementID,"ShowPopup(" + _selectedIndex.ToString() + "," + valplus.ToString() + ");",true);

        // Cleared after registering, so the automatic popup is requested only for this render.
        _popupVisible = false;
      }
      else
      {
        // when editmode=custom then webpopup will not be shown
        if (((this.EditType == EditType.Popup)) && (_showEditingMode == true) && (AutoEditOnCreate))
        {
          // Reached when no explicit popup was pending or no `OnPopupEdit` handler is attached. It
          // uses the same "Popup" key, so at most one `ShowPopup` call is registered per planner.
          int valplus = 1;
          if ((_selectedIndex >= 0) && (_events.Count > _selectedIndex))
          {
            PlannerEvent pe = (PlannerEvent)_events[_selectedIndex];

            if ((pe.Caption.CaptionStyle == CaptionType.Time) || (pe.Caption.CaptionStyle == CaptionType.None))
              valplus = 0;
          }

          if (!Designing)
            Page.ClientScript.RegisterStartupScript(this.GetType(),"Popup" + ElementID,"ShowPopup(" + _selectedIndex.ToString() + "," + valplus.ToString() + ");",true);

          // Cleared so a new event opens the editor once. The embedded branch below is still
          // checked, but it needs a different `EditType`.
          _showEditingMode = false;
        }
      }

      /// <summary>
      /// Only for detail embedded, when we insert an event.
      /// Show edit window embedded embedded
      /// </summary>
      if (((this.EditType == EditType.DetailEditEmbedded)) && (_showEditingMode == true) && (AutoEditOnCreate))
      {
        // With embedded detail editing, a newly created event opens the embedded editor through
        // `wpEditEmbedOnCreate` instead of a popup.
        if (!Designing)
          Page.ClientScript.RegisterStartupScript(this.GetType(),"Embed" + ElementID,"wpEditEmbedOnCreate();",true);

        _showEditingMode = false;
      }

      if (!Designing)
      {
        // The cached library is referenced by a script tag under the shared key
        // "webplanner_script", without `ElementID`, so pages with several planners include it
        // once. An empty `CachedScriptPath` falls back to the fixed folder under /aspnet_client.
        if (CachedScript && (!_simulateDesigning))
        {
          if (!Page.ClientScript.IsClientScriptBlockRegistered("webplanner_script"))
          {
            string s2 = Page.Request.FilePath;
            string handler=s2.Substring(s2.LastIndexOf("/")+1);

            if (CachedScriptPath.Length == 0)
              Page.ClientScript.RegisterClientScriptBlock(this.GetType(),"webplanner_script","<SCRIPT src="+'"'+"/aspnet_client/cs_webplanner/1_6_0_0/webplanner.js"+'"'+"></SCRIPT>");
            else
              Page.ClientScript.RegisterClientScriptBlock(this.GetType(),"webplanner_script","<SCRIPT src="+'"'+CachedScriptPath + "/webplanner.js"+'"'+"></SCRIPT>");
          }
        }
      }
      #endregion

      // The first selectable cell serves both the initial keyboard selection and the row/position
      // arguments of the client constructor.
      PlannerCell fcell = this.FirstSelectableCell();

      #region Keyboard select
      if (KeyboardEnabled)
      {
        if (!Designing)
        {
          // A negative `PositionNumber` means no selectable cell was found, so no `SelectCell`
          // call is made.
          if (fcell.PositionNumber >= 0)
            Page.ClientScript.RegisterStartupScript(this.GetType(),"SelectFirstCell" + ElementID,string.Format("SelectCell({0},{1});",fcell.RowNumber,fcell.PositionNumber),true);
        }
      }
      #endregion

      #region Polling
      if (!AutoSize)
      {  
				if (!Designing)
        {
 					// Scroll offsets kept in `ViewState` are handed to `StartPolling`, so the view
 					// reopens where it was. `GetScrollPos` runs just before each form submit to
 					// capture the current offsets.
 					Page.ClientScript.RegisterStartupScript(this.GetType(),"scroll" + ElementID,"StartPolling(" + ViewState["ScrollTop"].ToString() + "," + ViewState["ScrollLeft"].ToString() + ");",true);
					Page.ClientScript.RegisterOnSubmitStatement(this.GetType(),"scrollTOP" + ElementID,"GetScrollPos();");
        }
      }
      #endregion
      
      #region ClientEvents
      // Each non-empty client event text becomes the body of a global function named `ElementID`
      // plus a short suffix. The user's script can use the listed parameter names, here `EventID`
      // and `EventKey`.
      if (this.ClientEvents.EventMouseOver != String.Empty)
      {
        if (!Designing)
        {
          Page.ClientScript.RegisterStartupScript(this.GetType(),"ClientEventMouseOver" + ElementID,"\nfunction " + ElementID + "ceMO(EventID,EventKey) {\n" + this.ClientEvents.EventMouseOver + "\n}\n",true);
        }
      }
      if (this.ClientEvents.EventMouseDown != String.Empty)
      {
        if (!Designing)
        {
          Page.ClientScript.RegisterStartupScript(this.GetType(),"ClientEventMouseDown" + ElementID,"\nfunction " + ElementID + "ceMD(EventID,EventKey) {\n" + this.ClientEvents.EventMouseDown + "\n}\n",true);
        }
      }
      if (this.ClientEvents.EventDoubleClick != String.Empty)
      {
        if (!Designing)
        {
          Page.ClientScript.RegisterStartupScript(this.GetType(),"ClientEventDoubleClick" + ElementID,"\nfunction " + ElementID + "ceDC(EventID,EventKey) {\n" + this.ClientEvents.EventDoubleClick + "\n}\n",true);
        }
      }
      if (this.ClientEvents.EventCustomClick != String.Empty)
      {
        if (!Designing)
          Page.ClientScript.RegisterStartupScript(this.GetType(),"ClientEventCustomClick" + ElementID,"\nfunction " + ElementID + "ceCC(EventID,EventKey) {\n" + this.ClientEvents.EventCustomClick + "\n}\n",true);
      }
      if (this.ClientEvents.EventRightClick != String.Empty)
      {
        // The right-click wrapper runs the user's code only when `event.button` is 2. After that,
        // it replaces `document.oncontextmenu` with a function returning false, so the browser
        // menu stays suppressed from then on.
        if (!Designing)
          Page.ClientScript.RegisterStartupScript(this.GetType(),"ClientEventRightClick" + ElementID,"\nfunction " + ElementID + "ceRC(EventID,EventKey,event) {\n  if (event.button == 2){\n" + this.ClientEvents.EventRightClick + "\n    document.oncontextmenu=new Function(" + '"' + "return false;" + '"' + ");\n  }\n}\n",true);
      }
      // Header and sidebar handlers receive a position or a row instead of event identifiers.
      if (this.ClientEvents.HeaderClick != String.Empty)
      {
        if (!Designing)
          Page.ClientScript.RegisterStartupScript(this.GetType(),"ClientEventHeaderClick" + ElementID,"\nfunction " + ElementID + "ceHC(Position) {\n" + this.ClientEvents.HeaderClick + "\n}\n",true);
      }
      if (this.ClientEvents.SideBarClick != String.Empty)
      {
        if (!Designing)
          Page.ClientScript.RegisterStartupScript(this.GetType(),"ClientEventSideBarClick" + ElementID,"\nfunction " + ElementID + "ceSBC(Row) {\n" + this.ClientEvents.SideBarClick + "\n}\n",true);
      }
      #endregion
      #region Registers by using Resource
      // Without a cached script, the whole embedded library is read into memory and inlined once
      // per page under "wpJSResource". Bytes are decoded with `Encoding.Default`, the system code
      // page. A missing resource fails the request with an exception.
      if (!CachedScript && !Designing)
      {
        Stream s2 = System.Reflection.Assembly.GetAssembly(this.GetType()).GetManifestResourceStream("BRIRENEX.WebPlanner.webplanner.js");
        if (s2 != null)
        {
          int iStreamLength = Convert.ToInt32(s2.Length);
          byte[] byteArr = new byte[iStreamLength];
          s2.Read(byteArr, 0, iStreamLength);
          StringBuilder sb = new StringBuilder();
          Page.ClientScript.RegisterClientScriptBlock(this.GetType(), "wpJSResource", System.Text.Encoding.Default.GetString(byteArr), true);
        }
        else
          throw new Exception("Could not find embedded resource WebPlanner.js");
      }
      #endregion
      #region display calculations
      // Rows default to 20 pixels unless the display sets a positive `RowHeight`.
      int rowheight= 20;
      if (_display.RowHeight > 0)
        rowheight = _display.RowHeight;
                
      int posCount;
      
      // `posCount` is the pixel size given to one position. For Top, Bottom or TopBottom sidebars
      // it comes from `Height`, otherwise from `Width`. For example, `Width` 800, sidebar 50 and 5
      // positions give (800-50)/5 = 150. `Height` 600, sidebar 40 and 4 positions give 140-1 =
      // 139. With no positions, it is the full size minus the sidebar and both borders.
      if ((_sideBar.Position == SideBarPosition.Top) || ((_sideBar.Position == SideBarPosition.TopBottom) || (_sideBar.Position == SideBarPosition.Bottom)))
      {
        if (_positions.Count>0)
          posCount = (int)((Height.Value - _sideBar.UsedWidth()) / _positions.Count) - 1;
        else
          posCount = (int)Height.Value - _sideBar.UsedWidth() - 2 * (int)BorderWidth.Value;
      }
      else
      {
        if (_positions.Count>0)
          posCount = ((int)Width.Value - _sideBar.UsedWidth()) / _positions.Count;
        else
          posCount = (int)Width.Value - _sideBar.UsedWidth() - 2 * (int)BorderWidth.Value;
      }
      #endregion
      
			#region Update captions when there is no Controller attached but temporary caption curve
			// Captions are regenerated by the mode object only when the header asks for it.
			if (this._header.UpdateCaptions) 
				this._mode.UpdateCaptions(this);
      #endregion
			#region selected
      // When nothing is selected, the first event flagged `Selected` becomes the selection. An
      // index past the end is reset, so index 5 with 3 events becomes -1.
      if ((_selectedIndex == -1) && _selectedIndex < _events.Count)
      {
        for (int i=0; i< _events.Count;i++)
        {
          PlannerEvent pe = (PlannerEvent)_events[i];
          if (pe.Selected)
          {
            _selectedIndex = i;
            break;
          }
        }
      }
      else
        if ((_selectedIndex != -1) && (_selectedIndex >= _events.Count))
          _selectedIndex = -1;
      #endregion
      #region Colors
      string backcolor="";
      string forecolor="";
      int selected=-1;
      string bchtmlvalue="";
      string fchtmlvalue="";
      
      // Finds the selected event by object reference and takes its colours only if `ShowSelection`
      // is set. Unset colours default to white background and black text, converted to hex
      // strings. If the selected event hides its selection, `selected` stays -1 and the colour
      // strings stay empty.
      for (int i=0; i< _events.Count;i++)
      { 
    		PlannerEvent pe = (PlannerEvent)_events[i];
        /// for color
    	  if ((_selectedIndex > -1) && (pe == (PlannerEvent)_events[_selectedIndex]) && (pe.ShowSelection))
        {
    		  if (pe.BackColor != Color.Empty)
            backcolor = HtmlUtil.RGBtoHex(pe.BackColor);
          else          
            backcolor = HtmlUtil.RGBtoHex(Color.White);
          if (pe.ForeColor != Color.Empty)
            forecolor = HtmlUtil.RGBtoHex(pe.ForeColor);
          else          
            forecolor = HtmlUtil.RGBtoHex(Color.Black);
          selected = i;
          bchtmlvalue=backcolor;
          fchtmlvalue=forecolor;
        }
      }    
      #endregion
			#region Overlap space
      // The overlap spacer width is sent to the client only when overlapping events are allowed.
      // Otherwise it is 0.
      int space = 0;
			if (OverlapAllowed)
        space = OverlapSpacerWidth;
      #endregion
      #region EditDone
      string editdone="";
	    if (ClientEvents.EditDone != "")
        editdone = ClientEvents.EditDone;

      #endregion      
      #region Defaultcaption
      string defaultcaption = "";
      // The client receives the caption style as its enum member name. Any unlisted style would
      // send an empty string.
      switch (DefaultEvent.Caption.CaptionStyle)
      {
        case CaptionType.None:
          defaultcaption = "None";
          break;
        case CaptionType.Text:
          defaultcaption = "Text";
          break;
        case CaptionType.Time:
          defaultcaption = "Time";
          break;
        case CaptionType.TimeText:
          defaultcaption = "TimeText";
          break;
      }
      
			#endregion
			#region Sidebar
  		// Uses the same Top/TopBottom/Bottom test as the size calculation. The result also adds
  		// one pixel to row height further down.
  		string sidebarorientation = "Left";
    	if ((_sideBar.Position == SideBarPosition.Top) || ((_sideBar.Position == SideBarPosition.TopBottom) || (_sideBar.Position == SideBarPosition.Bottom)))
        sidebarorientation = "Top";
		#endregion
			#region selectionmode
      string selmode = string.Empty;

      SelectMode sm = SelectionMode;

      // Admin rights adjust the selection mode. An admin with `Insert` rights gets the auto-create
      // variant of a plain mode, and an admin without it is downgraded to the plain mode.
      // Non-admins keep `SelectionMode`. For example, an admin without `Insert` and
      // `SingleSelectAutoCreate` sends "SingleSelect".
      if (User.Admin)
      {
        if (User.AdminRights.Insert)
        {
          if (SelectionMode == SelectMode.MultiSelect)
            sm = SelectMode.MultiSelectAutoCreate;
          if (SelectionMode == SelectMode.SingleSelect)
            sm = SelectMode.SingleSelectAutoCreate;
        }
        else
        {
          if (SelectionMode == SelectMode.MultiSelectAutoCreate)
            sm = SelectMode.MultiSelect;
          if (SelectionMode == SelectMode.SingleSelectAutoCreate)
            sm = SelectMode.SingleSelect;        
        }
      }

			// The client abbreviates auto-create as "AC".
			switch (sm)
			{
				case SelectMode.MultiSelect:
					selmode = "MultiSelect";
					break;
				case SelectMode.MultiSelectAutoCreate:
					selmode = "MultiSelectAC";
					break;
				case SelectMode.SingleSelect:
					selmode = "SingleSelect";
					break;
				case SelectMode.SingleSelectAutoCreate:
					selmode = "SingleSelectAC";
					break;      			
			}
			#endregion
			#region detailposition
      string detailposition = "";
			
      // Detail edit form placement is sent as a short word. Any unlisted position sends an empty
      // string.
      switch (DetailEdit.Position) 
			{
				case FormPosition.AtItem:
					detailposition = "Item";
					break;
				case FormPosition.Center:
					detailposition = "Center";
					break;
        case FormPosition.Custom:              
					detailposition = "Custom";
					break;
			}
			#endregion
      #region edittype
      string edittype="";

      // `EditType.None` has no case here, so it sends an empty string.
      switch (EditType)
      {
        case EditType.Custom:
		      edittype = "Custom";
      	  break;
        case EditType.DetailEdit:
      		edittype = "Detail";
          break;
        case EditType.DetailEditEmbedded:
      	  edittype = "Embed";
      		break;
        case EditType.InPlace:
		      edittype = "Inplace";
      		break;
        case EditType.Popup:
		      edittype = "Popup";
      		break;
      }
      #endregion
			#region user
      // Admin mode on the client depends on whether an `OnAdminChange` handler is attached, not on
      // `User.Admin`.
      string useradmin = "False";

      if (OnAdminChange != null)
        useradmin = "True";
      #endregion
			#region rights
      // Builds three client arrays indexed by position number: read-only flag, minimum selection
      // and maximum selection. Every position gets one entry in each, and booleans are written as
      // "True" or "False".
      StringBuilder readonlystyle= new StringBuilder(" var posStyleRO = new Array();\n var posStyleMin = new Array();\n var posStyleMax = new Array();\n");

			if (_positionStyles.Count > 0)
			{
        for (int i=0;i< _positions.Count;i++)
        {
          string si = i.ToString();
          Position p = (Position)_positions[i];

          bool found=false;
			
		    if (StringUtil.HasValue(p.PositionStyle))
          {
            PositionStyle ps = _positionStyles.Find(p.PositionStyle);
            
            if (ps != null)
            {
			        if (ps.Enabled)
              {
                found=true;
                bool positionreadonly = ps.ReadOnly;
                
                // we are a user
                if ((ps.OwnerID.Length > 0) && (User.UserID.Length > 0))
                {
                  if ((ps.OwnerID == User.UserID) && (User.Admin))
                  {
                    if (ps.ReadOnly)
                      positionreadonly = !User.AdminRights.Edit;
                    else
                      positionreadonly = false;
                  }
                  else
                  {
                    if ((ps.OwnerID != User.UserID) && (!User.Admin))
                      positionreadonly = true;
                    if ((ps.OwnerID != User.UserID) && (User.Admin))
                      positionreadonly = (!User.AdminRights.Edit || !User.AdminRights.Insert);
                  }
                }
                
                // When both selection limits are 0, the maximum is written as the literal "xxx"
                // instead of 0.
                if ((ps.MinSelection == 0) && (ps.MaxSelection == 0))
                  readonlystyle.AppendFormat(" posStyleRO[{0}] = \"{1}\";\n posStyleMin[{0}] = \"{2}\";\n posStyleMax[{0}] = \"{3}\";\n",i,positionreadonly,ps.MinSelection,"xxx");
                else
                  readonlystyle.AppendFormat(" posStyleRO[{0}] = \"{1}\";\n posStyleMin[{0}] = \"{2}\";\n posStyleMax[{0}] = \"{3}\";\n",i,positionreadonly,ps.MinSelection,ps.MaxSelection);
    			    }//Enabled
          	}// ps != null
			        
            // Positions with no style name, an unknown style or a disabled style get "False" with
            // "xxx" limits.
            if (!found)
              readonlystyle.AppendFormat(" posStyleRO[{0}] = \"{1}\";\n posStyleMin[{0}] = \"{2}\";\n posStyleMax[{0}] = \"{3}\";\n",i,"False","xxx","xxx");    			    
          }
          else
            readonlystyle.AppendFormat(" posStyleRO[{0}] = \"{1}\";\n posStyleMin[{0}] = \"{2}\";\n posStyleMax[{0}] = \"{3}\";\n",i,"False","xxx","xxx");
        }//iterate positions
      }
			else
			{
				// With no position styles defined, every position gets the same entries.
				for (int i=0;i< _positions.Count;i++)
					readonlystyle.AppendFormat(" posStyleRO[{0}] = \"{1}\";\n posStyleMin[{0}] = \"{2}\";\n posStyleMax[{0}] = \"{3}\";\n",i,"False","xxx","xxx");
			}					
      #endregion
      #region additional
	    // Each flag tells the client whether the matching server-side handler is attached, sent as
	    // "True" or "False".
	    string okcaneditpopup = "False";
      if (OnPopupEdit != null)
        okcaneditpopup = "True";
      string okcaneditinplace = "False";
      if (OnInplaceEdit != null)
        okcaneditinplace = "True";
      string okcaneditdetail = "False";
      if (OnDetailEdit != null)
        okcaneditdetail = "True";
      string okcaneditdetailembed = "False";
      if (OnDetailEmbedEdit != null)
        okcaneditdetailembed = "True";
      string okcandropcopy = "False";
      if (OnDropCopy != null)
        okcandropcopy = "True";
     
      #endregion
      #region ClientObject
      if (!Designing)
      {
        if (Page != null) 
        {
          if (!Page.ClientScript.IsClientScriptBlockRegistered(ElementID))
          {
            if (_browser != BrowserType.IE)
            {
              // For browsers other than `IE`, a mouse event capture call is registered under the
              // bare `ElementID` key. That key differs from the "wpJSObject" key used for the
              // client object.
              Page.ClientScript.RegisterClientScriptBlock(this.GetType(),ElementID,"document.captureEvents(Event.MOUSEOVER | Event.MOUSEOUT | Event.CLICK);",true);
            }
          }
        }
      }
      #endregion
      #region Client object
      StringBuilder all = new StringBuilder(32768);

      all.Append("\n");

      string deletegifcu = "";
      if (_eventCaption.Glyphs.DeleteEvent != "")
      {
        // Glyph paths have backslashes turned into forward slashes. App-relative "~/" paths are
        // then resolved against the application, unless design is being simulated. For example,
        // "~\img\del.gif" becomes "~/img/del.gif" and then "/app/img/del.gif" for an application
        // at /app.
        deletegifcu = _eventCaption.Glyphs.DeleteEvent.Replace('\\','/');
        if ((!_simulateDesigning) && (deletegifcu.IndexOf("~/")>=0) && (Page != null))
          deletegifcu = Page.ResolveUrl(deletegifcu);
      }
      string flaggedgifcu = "";
      if (_eventCaption.Glyphs.FlaggedEvent != "")
      {
        flaggedgifcu = _eventCaption.Glyphs.FlaggedEvent.Replace('\\','/');
        if ((!_simulateDesigning) && (flaggedgifcu.IndexOf("~/")>=0) && (Page != null))
          flaggedgifcu = Page.ResolveUrl(flaggedgifcu);
      }
      string updategifcu = "";
      if (_eventCaption.Glyphs.UpdateEvent != "")
      {
        updategifcu = _eventCaption.Glyphs.UpdateEvent.Replace('\\','/');
        if ((!_simulateDesigning) && (updategifcu.IndexOf("~/")>=0) && (Page != null))
          updategifcu = Page.ResolveUrl(updategifcu);
      }
      string editgifcu = "";
      if (_eventCaption.Glyphs.EditEvent != "")
      {
        editgifcu = _eventCaption.Glyphs.EditEvent.Replace('\\','/');
        if ((!_simulateDesigning) && (editgifcu.IndexOf("~/")>=0) && (Page != null))
          editgifcu = Page.ResolveUrl(editgifcu);
      }
      string cancelgifcu="";
      if (_eventCaption.Glyphs.CancelEdit != "")
      {
        cancelgifcu = _eventCaption.Glyphs.CancelEdit.Replace('\\','/');
        if ((!_simulateDesigning) && (cancelgifcu.IndexOf("~/")>=0) && (Page != null))
          cancelgifcu = Page.ResolveUrl(cancelgifcu);
      }
      string customgifcu="";
      if (_eventCaption.Glyphs.CustomEvent != "")
      {
        customgifcu = _eventCaption.Glyphs.CustomEvent.Replace('\\','/');
        if ((!_simulateDesigning) && (customgifcu.IndexOf("~/")>=0) && (Page != null))
          customgifcu = Page.ResolveUrl(customgifcu);
      }
      string vcalendargifcu="";
      if (_eventCaption.Glyphs.vCalendarEvent != "")
      {
        vcalendargifcu = _eventCaption.Glyphs.vCalendarEvent.Replace('\\','/');
        if ((!_simulateDesigning) && (vcalendargifcu.IndexOf("~/")>=0) && (Page != null))
          vcalendargifcu = Page.ResolveUrl(vcalendargifcu);
      }
      string recurrentgifcu="";
      if (_eventCaption.Glyphs.RecurrentEvent != "")
      {
        recurrentgifcu = _eventCaption.Glyphs.RecurrentEvent.Replace('\\','/');
        if ((!_simulateDesigning) && (recurrentgifcu.IndexOf("~/")>=0) && (Page != null))
          recurrentgifcu = Page.ResolveUrl(recurrentgifcu);
      }
      string childtarget="";
      // Detail form targets are resolved the same way, but without the slash conversion.
      if ((!_simulateDesigning) && (this.DetailEdit.CustomTarget.IndexOf("~/")>=0) && (Page != null))
        childtarget = Page.ResolveUrl(this.DetailEdit.CustomTarget);
      else
        childtarget = this.DetailEdit.CustomTarget;

      string viewtarget="";
      if ((!_simulateDesigning) && (this.DetailEdit.ViewTarget.IndexOf("~/")>=0) && (Page != null))
        viewtarget = Page.ResolveUrl(this.DetailEdit.ViewTarget);
      else
        viewtarget = this.DetailEdit.ViewTarget;

      string edittarget="";
      if ((!_simulateDesigning) && (this.DetailEdit.EditTarget.IndexOf("~/")>=0) && (Page != null))
        edittarget = Page.ResolveUrl(this.DetailEdit.EditTarget);
      else
        edittarget = this.DetailEdit.EditTarget;

      string recurrencytarget="";
      if ((!_simulateDesigning) && (this.DetailEdit.RecurrencyTarget.IndexOf("~/")>=0) && (Page != null))
        recurrencytarget = Page.ResolveUrl(DetailEdit.RecurrencyTarget);
      else
        recurrencytarget = this.DetailEdit.RecurrencyTarget;

      // Detail or embedded editing needs an edit target, so an empty `EditTarget` raises
      // `ArgumentException` during pre-render, except when simulating design.
      if ((!_simulateDesigning) && ((this.EditType == EditType.DetailEdit) || (this.EditType == EditType.DetailEditEmbedded)))
      {
        if (edittarget.Length == 0)
          throw new ArgumentException("DetailEdit.EditTarget cannot be empty.");
      }

      string edithint = _eventCaption.Hints.EditEvent;

      // Without any edit type, no edit hint is shown on the client.
      if (this.EditType == EditType.None)
        edithint = String.Empty;

      int _rowheight = rowheight;

      // Top-oriented sidebars get row height plus one in the client constructor. `rowheight`
      // itself is left unchanged.
      if (sidebarorientation.Equals("Top"))
      {
        _rowheight++;
      }
        
      if (!Designing)
      {
      // Text settings are declared first as script variables and passed by name. All other values
      // go positionally into the `WebPlanner` constructor, so adding or removing one shifts every
      // later argument. Most booleans are quoted "True"/"False" strings, but some are lower-cased
      // and unquoted.
      all.Append(
        readonlystyle + 
        "var captionNewEvent = \"" + EventCaption.EnterCaptionForNewEvent + "\";\n" + 
        "var captionInputPrompt = \"" + EventCaption.InputPrompt + "\";\n" +
        "var confirmNewMessage = \"" + Alerts.ConfirmNewMessage + "\";\n" +
        "var droppedInvalidPos = \"" + _alerts.DroppedInvalidPosition + "\";\n" +
        "var reqpar = \"" + this.DetailEdit.RequestParams + "\";\n" +
        "var droppedOutsidePlanner = \"" + _alerts.DroppedOutsidePlanner + "\";\n" +
        "var sizedOutsidePlanner = \"" + _alerts.SizedOutsidePlanner + "\";\n" +
        "var confirmDeleteMessage = \"" + _alerts.ConfirmDeleteMessage + "\";\n" +
        "var changeConfirmText = \"" +  EventCaption.ChangeConfirmText + "\";\n" +
        "var hintUpdate = \"" +  _eventCaption.Hints.UpdateEvent + "\";\n" +
        "var hintCancel = \"" +  _eventCaption.Hints.CancelEdit + "\";\n" +
        "var glyphDelete = \"" + deletegifcu + "\";\n" +
        "var deleteEvent =\"" + _eventCaption.Hints.DeleteEvent + "\";\n" +
        "var " + ElementID + "myplanner = new WebPlanner(\"" + ElementID + "myplanner\", \"" + ElementID + "\", \"" + UniqueID + "\", \"" + DetailEdit.EmbeddedCaptionText + "\", \"" + DetailEdit.CustomCaptionText + "\", \"" + DetailEdit.RecurrencyCaptionText + "\", " + posCount.ToString() + ", " + _rowheight.ToString() +
        ", " + SelectedIndex.ToString() + ", " + '"' + backcolor+'"' +  ", "+ '"' + forecolor +'"' +", "+ space.ToString() +", " +       
        (_display.EndPosition - _display.StartPosition).ToString() + ", " + _positions.Count.ToString() +
        ", captionNewEvent, " + '"'+defaultcaption+'"'+ ", captionInputPrompt, " + '"'+KeyboardEnabled.ToString()+'"'+", "+ '"'+ HtmlUtil.RGBtoHex(OverlapColor)+'"'+", "+'"'+ HtmlUtil.RGBtoHex(SelectionColor)+'"' +
        ", "+'"'+ sidebarorientation+'"'+", "+ '"'+ selmode+'"' +", " + '"'+useradmin+'"' + ", "+ '"'+ReadOnly.ToString()+'"' +", \""+ detailposition +
        "\", " + DetailEdit.Left.ToString() + ", " + DetailEdit.Top.ToString() + ", " + '"'+_eventCaption.AllowCaptionChange.ToString()+ '"'+
        ", " + '"'+ edittype +'"'+", "+'"'+ _eventCaption.ShowChangeConfirm.ToString()+'"'+ ", "+ "changeConfirmText, "+'"'+Editing.ToString()+'"'+", "+'"'+_browser+'"' +
        ", posStyleRO" + ", "+'"'+_alerts.ConfirmNew.ToString()+'"' +", "+"confirmNewMessage, "+fcell.RowNumber.ToString()+
        ", " + fcell.PositionNumber.ToString() + ", " +'"'+_alerts.ShowDroppedInvalidPosition.ToString()+'"'+ ", "+ "droppedInvalidPos, reqpar, "+ _detailEdit.Height.ToString()+", "+ 
        _detailEdit.Width.ToString()+", "+ _detailEdit.CustomHeight.ToString()+", "+ _detailEdit.CustomWidth.ToString()+", "+ _detailEdit.RecurrentHeight.ToString()+", "+ _detailEdit.RecurrentWidth.ToString()+", "+ 
        '"'+ edittarget +'"' + ", "+ '"'+viewtarget+'"' +", " + '"'+recurrencytarget+'"' + ", "+'"'+childtarget+'"' +", "+ '"'+_alerts.ShowDroppedOutsidePlanner.ToString()+'"'+ ", "+ "droppedOutsidePlanner, " + '"'+_alerts.ConfirmDelete.ToString()+'"'+ ", "+ "confirmDeleteMessage" + ", "+_alerts.ConfirmRecurrencyException.ToString().ToLower()+", "
        + '"'+_alerts.ConfirmRecurrencyExceptionMessage+'"' + ", "
        + '"'+_alerts.ConfirmDeleteRecurrentMessage+'"' + ", "+'"'+okcaneditpopup+'"'+", "+'"'+okcaneditinplace+'"'+", "+'"'+okcaneditdetail+'"'+", "+'"'+okcaneditdetailembed+'"'+
        ", posStyleMin"+ ", posStyleMax" + ", "+selected.ToString()+", "+'"'+bchtmlvalue+'"'+", "+'"'+fchtmlvalue+'"'+", "+'"'+okcandropcopy+'"'+ ", hintUpdate, hintCancel"+
        ", "+'"' + flaggedgifcu + '"' +", "+'"' + updategifcu + '"' +", "+'"' + cancelgifcu + '"' +", "+'"' + editgifcu + '"' +", "+'"' + customgifcu + '"' +
        ", glyphDelete, "+'"' + vcalendargifcu + '"' +", "+ '"' + recurrentgifcu + '"' +", deleteEvent"+ ", "+ '"' + edithint +'"' + ", "+ '"' + _eventCaption.Hints.vCalendarFileEvent +'"' + ", "+ '"' + _eventCaption.Hints.RecurrentEvent +'"' + ", "+'"' + _eventCaption.Hints.CustomEvent +'"' + ""+
        ", " + _header.Height.ToString()+ ", "+'"'+AutoSize.ToString()+'"'+", "+'"'+_alerts.ShowDroppedInvalidPosition.ToString()+'"'+ ", "+ "sizedOutsidePlanner, "+ Items.Count + ", "+EventHints.DeltaX+", "+EventHints.DeltaY+", "+EventHints.HidePause+", "+EventHints.Pause+", "+ EventHints.Fading.ToString().ToLower()+", "+ 
        PopupEdit.Opacity+", "+ DragDropOpacity+ ", "+'"'+HtmlUtil.RGBtoHex(this.DragCellColor)+'"'+ ", "+ DragDropCopyEnabled.ToString().ToLower()+", " +  EventCaption.MaxLength.ToString() +", "+
        '"'+EditMode.ToString() +'"'+", "+AutoEditOnCreate.ToString().ToLower()+", "+EventHints.HideOnLeave.ToString().ToLower()+");\n" +
        "SetPlannerObj(" + ElementID + "myplanner);\n"
      );

      // Optional drag, drop, resize, selection and wait-list handlers are attached as methods of
      // the client object after it is constructed.
      if (this.ClientEvents.EventDrag != string.Empty)
        all.Append(ElementID + "myplanner.ceDrag = function(EventID, EventKey, X, Y) {\n " + this.ClientEvents.EventDrag + "\n}\n");
      if (this.ClientEvents.EventDrop != string.Empty)
        all.Append(ElementID + "myplanner.ceDrop = function(EventID, EventKey, X, Y) {\n " + this.ClientEvents.EventDrop + "\n}\n");
      if (this.ClientEvents.EventResized != string.Empty)
        all.Append(ElementID + "myplanner.ceSize = function(EventID, EventKey, resizeTo) {\n " + this.ClientEvents.EventResized + "\n}\n");
      if (this.ClientEvents.EventDroppedInPlanner != string.Empty)
        all.Append(ElementID + "myplanner.ceDropInP = function(EventID, EventKey, X, Y) {\n " + this.ClientEvents.EventDroppedInPlanner + "\n}\n");
      if (this.ClientEvents.CellsSelected != string.Empty)
        all.Append(ElementID + "myplanner.ceSelect = function(SelectStart, SelectEnd, SelectPosition) {\n " + this.ClientEvents.CellsSelected + "\n}\n");
      if (this.ClientEvents.WaitListEventDropped != string.Empty)
        all.Append(ElementID + "myplanner.ceWaitList = function(EventID, X, Y) {\n " + this.ClientEvents.WaitListEventDropped + "\n}\n");
      all.Append("\n");
      
      // Each planner registers its object block under its own key. In design mode none of this
      // client script is produced.
      Page.ClientScript.RegisterClientScriptBlock(this.GetType(),"wpJSObject" + ElementID,all.ToString(),true);
      }
      #endregion
		}

    #endregion
  }
}
