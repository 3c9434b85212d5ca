/*
 * Turns one planner event into client output by first working out its geometry, colours, caption
 * text, hint, crossing glyphs and edit rights from the control's state: the positions list, the
 * sidebar, the display range, the event collection and the selected index. At run time it does not
 * write markup. Instead it registers a startup script that calls the client function PE with a
 * long positional argument list, and it may add a hidden hint DIV to _hiddenHints. At design time
 * it appends a static HTML table preview to the supplied builder instead. JsEncode escapes every
 * free-text value placed inside the generated JavaScript string literals.
 */
using System;
using System.Web;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Text;
using System.Drawing;
using System.ComponentModel;
using System.Drawing.Design;

namespace BRIRENEX.WebPlanner
{
    public partial class WebPlanner : System.Web.UI.WebControls.DataBoundControl, IPostBackEventHandler, IPostBackDataHandler, IPlanner
    {
        
        /// <summary>
        /// Renders one event. htmlText is written only on the design-time path. plannerEventIndex
        /// is used in element IDs, the hint DIV ID and the script registration key. maxPos is the
        /// number of side-by-side lanes an overlapping group needs. maxPos is a divisor in the
        /// caption-length and lane-height formulas, so zero throws DivideByZeroException.
        /// sideBarTop selects the layout whose positions run as rows and whose time runs across,
        /// which changes nearly every size calculation. totalHeightOfItem feeds only the notes-area
        /// height h1.
        /// </summary>
        private void RenderItem(StringBuilder htmlText, PlannerEvent plannerEvent, int plannerEventIndex,
            int rowIndex,int maxPos, bool hidden, bool sideBarTop, int totalHeightOfItem)
        {
            // initialize color
            Color bgcol = Color.White;
            Color fgcol = Color.Black;

            if (plannerEvent.BackColor != Color.Empty) bgcol = plannerEvent.BackColor;
            if (plannerEvent.ForeColor != Color.Empty) fgcol = plannerEvent.ForeColor;

            // bw is the horizontal allowance for the control border: twice BorderWidth on IE and
            // four times elsewhere. For example, BorderWidth 1 gives 2 or 4 pixels removed from
            // the usable width.
            int bw = 0;
            if (_browser == BrowserType.IE)
            {
                bw = 2 * (int)BorderWidth.Value;
            }
            else
                bw = 4 * (int)BorderWidth.Value;

            // define row height
            int _height = _display.RowHeight;
            // A zero or negative RowHeight would collapse every item and make row-span heights
            // non-positive, so 16 pixels is used instead.
            if (_height <= 0)
                _height = 16;

            // In the vertical layout, browsers other than IE get one pixel less per row. Every
            // value derived from _height below inherits this correction.
            if ((_browser != BrowserType.IE) && (!sideBarTop))
                _height--;

            // cnt is the number of positions (columns or rows) that share the control's extent. It
            // is used as a divisor in the width and height formulas.
            int cnt = this._positions.Count;

            // define width for item and title
            int _width = 0;
            int _captionLength = 0;

            // The usable width is split evenly among positions. For example, Width 600, sidebar
            // used width 40, bw 2 and 4 positions give 558. With overlap and an OverlapSpacerWidth
            // of 5 that becomes 558/4 - 5 - 2 = 132. Without overlap it becomes (558 - 4)/4 = 138
            // after integer division.
            if (_positions.Count > 0)
            {
                _width = (int)Width.Value - _sideBar.UsedWidth() - bw;
                if (this.OverlapAllowed)
                    _width = _width / cnt - OverlapSpacerWidth - 2;
                else
                    _width = (_width - cnt) / cnt;
            }
            else
                _width = (int)Width.Value - _sideBar.Width - bw;

            // An event with no conflicts gets the whole position width minus 2. Otherwise the
            // width is shared between maxPos lanes. For example, width 138 and maxPos 3 give (138
            // - 6)/3 = 44.
            if (plannerEvent.Conflicts == 1)
                _captionLength = _width - 2;
            else
                _captionLength = (_width - 2 * maxPos) / maxPos;



            // The two caption colours define a gradient from CaptionBackColor to
            // CaptionBackColorTo. Empty in the second means a flat colour.
            Color CaptionBackColor = Color.Empty;
            Color CaptionBackColorTo = Color.Empty;

            // Without a uniform background, the caption keeps its own start and end colours.
            if (plannerEvent.UniformBackground == false)
            {
                CaptionBackColor = plannerEvent.Caption.BackColor;
                if (plannerEvent.Caption.BackColorTo == Color.Empty)
                    CaptionBackColorTo = Color.Empty;
                else
                    CaptionBackColorTo = plannerEvent.Caption.BackColorTo;
            }
            else
            {

                // With a uniform background, the caption matches the body. The selection colour
                // applies only when this event is the selected one, shows selection and has a
                // selection colour; otherwise the event back colour is used, or white.
                if (
                   (SelectedIndex > -1) &&
                   (plannerEvent == _events[_selectedIndex]) &&
                    (plannerEvent.ShowSelection) &&
                   (plannerEvent.SelectionColor != Color.Empty))
                {
                    CaptionBackColor = plannerEvent.SelectionColor;
                }
                else
                {
                    if (plannerEvent.BackColor != Color.Empty)
                        CaptionBackColor = plannerEvent.BackColor;
                    else
                        CaptionBackColor = Color.White;
                }

                // Setting the end colour equal to the start colour turns the uniform caption into
                // a flat colour.
                CaptionBackColorTo = CaptionBackColor;
            }

            // Gradient filter markup is produced only for IE further down, so other browsers
            // always get a flat caption colour.
            if (!(_browser == BrowserType.IE))
                CaptionBackColorTo = CaptionBackColor;

            // strBackColor prefers the end colour. It falls back to the start colour, and stays
            // empty only when both colours are Color.Empty.
            string strBackColor = string.Empty;

            if (CaptionBackColorTo != Color.Empty)
                strBackColor = HtmlUtil.RGBtoHex(CaptionBackColorTo);
            else
                if ((CaptionBackColorTo == Color.Empty) & (CaptionBackColor != Color.Empty))
                strBackColor = HtmlUtil.RGBtoHex(CaptionBackColor);



            // These hold the caption height, the last visible cell, the number of visible rows and
            // the row span. Which of them get filled depends on the layout branch below.
            int iCaptionHeight = 0;

            int StartPosition = 0;
            int EndPosition = 0;
            int iRowSpan = 0;

            // In the horizontal layout, caption height comes from the control height. For example,
            // Height 400, sidebar 40, border 1, 2 positions and maxPos 2 without overlap give
            // 358/2 - 2 = 177, then 177/2 = 88. A conflict-free event gets 88 * 2 = 176.
            if (sideBarTop)
            {
                // calculate side item dimensions
                if (OverlapAllowed)
                    iCaptionHeight = ((int)Height.Value - _sideBar.UsedWidth() - 2 * (int)BorderWidth.Value) / cnt - OverlapSpacerWidth - 2 - maxPos + 1;
                else
                    iCaptionHeight = ((int)Height.Value - _sideBar.UsedWidth() - 2 * (int)BorderWidth.Value) / cnt - maxPos;

                iCaptionHeight = iCaptionHeight / maxPos;
                
                if (plannerEvent.Conflicts == 1)
                    iCaptionHeight *= maxPos;

                // Header items get a fixed width of twice the header height, with the caption 2
                // pixels narrower.
                if (plannerEvent.InHeader)
                {
                    _width = _header.Height * 2;
                    _captionLength = _width - 2;
                }
                else
                {
                    // Width grows with the number of cells spanned. For example, _height 16 with
                    // BeginCell 2 and EndCell 5 gives 16 * 3 - 4 = 44. A single-cell event is
                    // exactly one row height wide.
                    if (plannerEvent.EndCell > plannerEvent.BeginCell + 1)
                        _width = _height * (plannerEvent.EndCell- plannerEvent.BeginCell) - 4;                        
                    else
                        _width = _height;							

                   _captionLength =  _width;
                }
			

            }
            else
            {
                // In the vertical layout the end cell is clamped to the display's last position,
                // so StartPosition here actually holds the number of visible rows of the event.
                if (_display.EndPosition < plannerEvent.EndCell)
                    EndPosition = _display.EndPosition;
                else
                    EndPosition = plannerEvent.EndCell;

                // define amount of rows with one event
                StartPosition = EndPosition - plannerEvent.BeginCell;
                
                iCaptionHeight = _height * StartPosition - 2 * TrackBarWidth - 10;
            
                // The row span is at least 1, so a zero-length or one-cell event still occupies a
                // row.
                if (plannerEvent.EndCell - plannerEvent.BeginCell > 1)
                    iRowSpan = plannerEvent.EndCell - plannerEvent.BeginCell;
                else
                    iRowSpan = 1;

                // Rows beyond the display end are cut off. For example, EndCell 10,
                // Display.StartPosition 2 and Display.EndPosition 11 give an overflow of 1, so a
                // span of 5 becomes 4.
                if (plannerEvent.EndCell + Display.StartPosition > Display.EndPosition)
                    iRowSpan -= plannerEvent.EndCell + Display.StartPosition - Display.EndPosition;
            
                // j is the pixel pitch of one row: the row height plus one pixel, plus one more
                // outside IE. With _height 16 on IE and a span of 3, the caption height becomes 17
                // * 3 - 1 = 50.
                int j = _height + 1;
                if (!(_browser == BrowserType.IE))
                    j++;

                iCaptionHeight = j * iRowSpan - 1;
                
            }

            // define height for header
            int iHeight = plannerEvent.Caption.Height;
            int k = 0;
            StringBuilder sb = new StringBuilder(1024);
            string strNotes = string.Empty;
            string sHint = string.Empty;
            
            // Caption text is used only for the Text and TimeText styles. The time string is built
            // by the current mode only for the Time and TimeText styles, so each stays empty
            // otherwise.
            if ((plannerEvent.Caption.CaptionStyle == CaptionType.TimeText) | (plannerEvent.Caption.CaptionStyle == CaptionType.Text))
                strNotes = plannerEvent.Caption.Text;

            String strTime = string.Empty;

            if ((plannerEvent.Caption.CaptionStyle == CaptionType.Time) | (plannerEvent.Caption.CaptionStyle == CaptionType.TimeText))
                strTime = _mode.GetCaptionTimeString(this, plannerEvent);
            
            // Double quotes become &quot; so the caption text can sit inside HTML attributes such
            // as the design-time title. A single Replace already handles every occurrence, so the
            // loop runs once.
            if (strNotes != null)
                while (strNotes.IndexOf('\"') >= 0)
                    strNotes = strNotes.Replace("\"", "&quot;");
            
            // The hint content depends on CaptionHintStyle. Any other value leaves sHint empty.
            switch (_eventCaption.CaptionHintStyle)
            {
                case CaptionHintContent.CaptionHint:
                    sHint = plannerEvent.Caption.Hint;
                    break;

                case CaptionHintContent.Caption:
                    sHint = strTime + " " + strNotes;
                    break;

                // Builds the hint from the time, the caption text and every notes line. The notes
                // items are rewritten in place, so the second pass over plannerEvent.Text further
                // down sees lines that are already cleaned.
                case CaptionHintContent.CaptionAndNotes:
                    {
                        StringBuilder sb2 = new StringBuilder();
                        k = 0;

                        foreach (ListItem item in plannerEvent.Text)
                        {
                            k++;
                            // A pipe is removed together with the two characters before it. For
                            // example, "ab12|cd" has ind 4, keeps "ab" and "cd", and becomes
                            // "abcd". With fewer than two characters before the pipe, Math.Max
                            // keeps the prefix empty, so "x|y" becomes "y".
                            int ind = item.Text.IndexOf('|');
                            if (ind >= 0)
                            {
                                string f1 = item.Text.Substring(0, Math.Max(0, ind - 2));
                                string f2 = item.Text.Substring(ind + 1);
                                item.Text = f1 + f2;
                            }
                            // Carriage returns are stripped because lines are joined with <BR>
                            // here and with \r in editing mode later.
                            while (item.Text.IndexOf('\r') >= 0)
                                item.Text = item.Text.Remove(item.Text.IndexOf('\r'), 1);

                            while (item.Text.IndexOf('\"') >= 0)
                                item.Text = item.Text.Replace("\"", "&quot;");

                            sb2.Append(item.Text);
                            // <BR> goes between lines only, so the last line is not followed by a
                            // break.
                            if (k < plannerEvent.Text.Count) sb2.Append("<BR>");

                            sHint = strTime + " " + strNotes;
                            
                            if (sHint.Length == 0)
                            {
                            if(plannerEvent.Caption.CaptionStyle == CaptionType.Time)    
                                sHint = strTime;
                            }
                            if (sHint.Length > 0) {sHint+="<BR>";}
                        }
                        // The notes block follows the time and caption header that was built in
                        // the loop.
                        if (sb2.Length > 0)
                            sHint = sHint + sb2.ToString();
                    }
                    break;
            }
            
            // With the Caption hint style and both parts empty, the hint is just the joining
            // space, which is treated as no hint at all.
            if (sHint == " ")
                sHint = string.Empty;

            // correction for captiontype none
            int h1 = totalHeightOfItem + 4;

            if (plannerEvent.Caption.CaptionStyle != CaptionType.None)
                h1 -= iHeight;
            
            string strCross = string.Empty;
            
            // An event that starts before the visible range gets a leading glyph, except in the
            // header. A configured image path has backslashes turned into slashes. It is resolved
            // with Page.ResolveUrl when it contains "~/", there is a page, and design is not being
            // simulated. Otherwise a Webdings character is used, and the character chosen depends
            // on the layout orientation.
            if ((plannerEvent.BeginOffset > 0) && !(plannerEvent.InHeader))
            {
                if (_eventCaption.Glyphs.CrossingStart.Length > 0)
                {
                    strCross = _eventCaption.Glyphs.CrossingStart;
                    strCross = strCross.Replace('\\', '/');
                    if (!_simulateDesigning && (strCross.IndexOf("~/") >= 0) && (Page != null))
                        strCross = this.Page.ResolveUrl(strCross);
                    strCross = "<img src=\"" + strCross + "\">&nbsp;";
                }
                else
                    if (sideBarTop)
                        strCross = "<font face='Webdings'>3</font>";
                    else
                        strCross = "<font face='Webdings'>5</font>";

            }

            // The end glyph follows the same rules and is appended after any start glyph, so an
            // event cut off at both ends shows both glyphs.
            if ((plannerEvent.EndOffset > 0) && !(plannerEvent.InHeader))
            {
                if (_eventCaption.Glyphs.CrossingEnd.Length > 0)
                {
                    string temp = _eventCaption.Glyphs.CrossingEnd;
                    temp = temp.Replace('\\', '/');
                    if (!_simulateDesigning && (temp.IndexOf("~/") >= 0) && (Page != null))
                        temp = this.Page.ResolveUrl(temp);
                    strCross = strCross + "<IMG src=\"" + temp + "\">&nbsp;";
                }
                else
                    if (sideBarTop)
                    strCross += "<FONT face='Webdings'>4</FONT>";
                else
                    strCross += "<FONT face='Webdings'>6</FONT>";
            }

            // bEditItem tells whether the event's position allows editing. It is sent to the
            // client and also decides whether the design preview shows edit glyphs and the editing
            // textarea.
            bool bEditItem = true;
            bEditItem = true;

            // The event's Position value indexes Positions. An index outside the collection fails
            // here, before any output is produced.
            Position GetPositionFor = (Position)Positions[plannerEvent.Position];
            if (StringUtil.HasValue(GetPositionFor.PositionStyle))
            {
                PositionStyle tmpProperties = _positionStyles.Find(GetPositionFor.PositionStyle);

                // Editing is refused only when a style was found, is enabled and is read-only. A
                // missing style short-circuits to true before ReadOnly is read.
                bEditItem = !(tmpProperties != null && tmpProperties.Enabled) || !tmpProperties.ReadOnly;

                if (tmpProperties != null)
                {
                    bool tmpBool = bEditItem;

                    // Ownership overrides the style-based result. An admin owner can edit a
                    // read-only style only with both Edit and Insert rights. A non-owner who is
                    // not an admin cannot edit. A non-owner admin needs Edit or Insert. An owner
                    // who is not an admin keeps the style-based value.
                    if (tmpProperties.OwnerID.Length > 0 && User.UserID.Length > 0)
                    {
                        if ((tmpProperties.OwnerID == User.UserID) && User.Admin)
                        {
                            if (tmpProperties.ReadOnly)
                                tmpBool = User.AdminRights.Edit && User.AdminRights.Insert;
                            else
                                tmpBool = true;
                        }
                        else
                        {

                            if ((tmpProperties.OwnerID != User.UserID) && !User.Admin)
                                tmpBool = false;
                            if ((tmpProperties.OwnerID != User.UserID) && User.Admin)
                                tmpBool = User.AdminRights.Edit || User.AdminRights.Insert;
                        }
                    }

                    bEditItem = tmpBool;
                }
            }

            // Horizontal non-header items are resized once more after the caption logic. For
            // example, _height 16 spanning 3 cells gives width 44 and caption 43; a single cell
            // gives 15 and 14.
            if (sideBarTop && !(plannerEvent.InHeader))
            {
                if (plannerEvent.EndCell > plannerEvent.BeginCell + 1)
                    _width = _height * (plannerEvent.EndCell - plannerEvent.BeginCell) - 4;
                else
                    _width = _height - 1;
                _captionLength = _width - 1;
            }
            // sBackColor is the hex of the end colour when there is one, otherwise of the start
            // colour.
            string sBackColor = string.Empty;

            if (CaptionBackColorTo != Color.Empty)
                sBackColor = HtmlUtil.RGBtoHex(CaptionBackColorTo);
            else
                sBackColor = HtmlUtil.RGBtoHex(CaptionBackColor);


            Color fc, bc;
            int wDel;

            // The notes body uses the selection colours whenever ShowSelection is set, whichever
            // event is selected. Otherwise it uses the event colours with black-on-white
            // fallbacks.
            if (plannerEvent.ShowSelection)
            {
                fc = plannerEvent.SelectionFontColor;
                bc = plannerEvent.SelectionColor;
            }
            else
            {

                if (plannerEvent.ForeColor != Color.Empty) fc = plannerEvent.ForeColor; else fc = Color.Black;
                if (plannerEvent.BackColor != Color.Empty) bc = plannerEvent.BackColor; else bc = Color.White;

            }

            int wEdit = 0;
            wDel = 0;

            // The delete glyph takes 15 pixels. On captions narrower than that it shrinks to the
            // caption length minus 2, so a 12-pixel caption gives 10.
            if (plannerEvent.AllowDelete)
            {
                wDel = 15;

                if (wDel > _captionLength) wDel = _captionLength - 2;
            }

            // The caption style is reduced to a short code for the client script. The design-time
            // preview also tests it, using "N" to skip the caption row.
            string cs = "";

            switch (plannerEvent.Caption.CaptionStyle)
            {
                case BRIRENEX.WebPlanner.CaptionType.None:
                    cs = "N";
                    break;
                case BRIRENEX.WebPlanner.CaptionType.Text:
                    cs = "TE";
                    break;
                case BRIRENEX.WebPlanner.CaptionType.Time:
                    cs = "TI";
                    break;
                case BRIRENEX.WebPlanner.CaptionType.TimeText:
                    cs = "TT";
                    break;
            }

            // Each alignment becomes a CSS declaration for the caption (ha) and the body (ia). An
            // unlisted enum value leaves "L" in place.
            string ha = "L";
            switch (plannerEvent.Caption.Alignment)
            {
                case WebPlannerAlignment.Center:
                    ha = "text-align:center";
                    break;
                case WebPlannerAlignment.Left:
                    ha = "text-align:left";
                    break;
                case WebPlannerAlignment.Right:
                    ha = "text-align:right";
                    break;
            }

            string ia = "L";
            switch (plannerEvent.Alignment)
            {
                case WebPlannerAlignment.Center:
                    ia = "text-align:center";
                    break;
                case WebPlannerAlignment.Left:
                    ia = "text-align:left";
                    break;
                case WebPlannerAlignment.Right:
                    ia = "text-align:right";
                    break;
            }
            // wTH is the width left for the caption title. wEdit is still 0 at this point, so the
            // client receives the caption length minus 2, clamped at 0.
            int wTH = _captionLength - wEdit - 2;

            if (wTH < 0) wTH = 0;

            k = 0;

            // Builds the notes body from the same text items. Editing mode joins lines with \r
            // because the text goes into a textarea; otherwise lines are joined with <BR>.
            foreach (ListItem item in plannerEvent.Text)
            {
                k++;
                int ind = item.Text.IndexOf('|');
                if (ind >= 0)
                {
                    string f1 = item.Text.Substring(0, Math.Max(0, ind - 2));
                    string f2 = item.Text.Substring(ind + 1);
                    item.Text = f1 + f2;
                }

                while (item.Text.IndexOf('\r') >= 0)
                    item.Text = item.Text.Remove(item.Text.IndexOf('\r'), 1);

                while (item.Text.IndexOf('\"') >= 0)
                    item.Text = item.Text.Replace("\"", "&quot;");

                sb.Append(item.Text);
                if (plannerEvent.Editing)
                {
                    if (k < plannerEvent.Text.Count) sb.Append("\r");
                }
                else
                    if (k < plannerEvent.Text.Count) sb.Append("<BR>");
            }

            // The row span is recomputed with the same clamping rule, because the horizontal
            // branch above never set it. The client receives iRowSpan * _height - 3.
            iRowSpan = 0;
            if (plannerEvent.EndCell - plannerEvent.BeginCell > 1)
                iRowSpan = plannerEvent.EndCell - plannerEvent.BeginCell;
            else
                iRowSpan = 1;

            if (plannerEvent.EndCell + Display.StartPosition > Display.EndPosition)
                iRowSpan -= plannerEvent.EndCell + Display.StartPosition - Display.EndPosition;

            // dy is the lane height in the horizontal layout. For example, Height 400, sidebar 40,
            // border 1, 2 positions, maxPos 2 and a spacer of 5 give (179 - 5 - 2 - 2 + 1)/2 = 85
            // with overlap. Without overlap they give 400 - 40 = 360, and 360/2/2 - 1 = 89.
            int dy = 0;

            if (OverlapAllowed)
                dy = (((int)Height.Value - _sideBar.UsedWidth() - 2 * (int)BorderWidth.Value) / _positions.Count - OverlapSpacerWidth - 2 - maxPos + 1) / maxPos;
            else
                dy = (int)((Height.Value - _sideBar.UsedWidth()) / _positions.Count / maxPos) - 1;
            
            // A conflict-free event takes the whole position height instead of one lane. With the
            // numbers above that is 179 - 7 = 172 with overlap and (358 - 2)/2 = 178 without.
            if (plannerEvent.Conflicts == 1)
            {
                if (OverlapAllowed)
                    dy = ((int)Height.Value - _sideBar.UsedWidth() - 2 * (int)BorderWidth.Value) / _positions.Count - OverlapSpacerWidth - 2;
                else
                    dy = ((int)Height.Value - _sideBar.UsedWidth() - 2 * (int)BorderWidth.Value - _positions.Count) / _positions.Count;
            }
            
            // gradient style
            
            string ss8 = "";
            
            // ss8 carries the gradient end colour to the client and stays empty for a flat
            // caption.
            if ( CaptionBackColorTo != Color.Empty)
                ss8 = HtmlUtil.RGBtoHex(CaptionBackColorTo);

            // iGradientType is 1 for horizontal gradients and 0 otherwise. It is passed to the
            // client and used as the GradientType of the IE filter in the preview.
            int iGradientType = 0;
            
            if (plannerEvent.Caption.GradientDirection == GradientDirection.Horizontal)
                iGradientType = 1;

            // At run time, each item is described to the browser through its own registered
            // startup script rather than through markup in htmlText.
            if (!Designing)
            {
                // every item gets its own client script call

                string tag = string.Empty;
                // The event hint has its quotes HTML-encoded. An attached hint handler, raised
                // only when Items is not empty, may replace it. The handler's text has double
                // quotes turned into apostrophes and is then trimmed.
                tag = plannerEvent.Hint.Replace("\"", "&quot;");

                if (_eventHint != null)
                { // item hint handler
                    if (Items.Count > 0)
                    {
                        PlannerEventHintEventArgs e1 = new PlannerEventHintEventArgs(Items.IndexOf(plannerEvent), plannerEvent, tag);
                        _eventHint(this, e1);
                        tag = e1.Hint.Replace("\"", "\'");
                        tag = tag.Trim();
                    }
                }

                // The hint DIV ID is ElementID + "HNT" + index. It is added when there is hint
                // text or a hint handler, and never for hidden items.
                if (((tag != string.Empty) || (_eventHint != null)) && !(hidden))
                    _hiddenHints.Append("<DIV id=\"" + ElementID + "HNT" + plannerEventIndex.ToString() + "\" class=\"" + StyleUniqueID + "Hint\">" + tag + "</DIV>");


                // Each flag is true when the corresponding client handler name is set, or for
                // bEditEv when a server custom-edit handler is attached. The flags are sent to PE
                // as lowercase "true" or "false".
                bool bEDbl = false;
                if (ClientEvents.EventDoubleClick != string.Empty)
                    bEDbl = true;

                bool bEMOver = false;
                if (ClientEvents.EventMouseOver != string.Empty)
                    bEMOver = true;

                bool bEMDwn = false;
                if (ClientEvents.EventMouseDown != string.Empty)
                    bEMDwn = true;

                bool bERClick = false;
                if (ClientEvents.EventRightClick != string.Empty)
                    bERClick = true;

                bool bECustClick = false;
                if (ClientEvents.EventCustomClick != string.Empty)
                    bECustClick = true;

                bool bEditEv = false;
                if (_eventCustomEdit != null)
                    bEditEv = true;



                // These start from the event's flags and are sent to the client. Note the
                // polarity: _bEditRight true means read-only and _bSelectRight true means fixed
                // time, while _bShowSelRight and _bAllowDeleteRight are positive permissions.
                bool _bEditRight = plannerEvent.ReadOnly;
                bool _bSelectRight = plannerEvent.FixedTime;
                bool _bShowSelRight = plannerEvent.ShowSelection;
                bool _bAllowDeleteRight = plannerEvent.AllowDelete;
                
                if (plannerEvent.OwnerID != null)
                {
                    if (plannerEvent.OwnerID.Length > 0 && User.UserID.Length > 0)
                    {
                        // An admin owner is read-only only if the event is read-only and lacks the
                        // Edit right, and fixed only if the event is fixed and lacks MoveTime.
                        // Delete and selection are granted if either the event or the admin rights
                        // allow them.
                        if ((plannerEvent.OwnerID == User.UserID) && User.Admin)
                        {
                            if (plannerEvent.ReadOnly)
                                _bEditRight = !User.AdminRights.Edit;
                            else
                                _bEditRight = false;

                            if (plannerEvent.AllowDelete)
                                _bAllowDeleteRight = true;
                            else
                                _bAllowDeleteRight = User.AdminRights.Delete;

                            if (plannerEvent.FixedTime)
                                _bSelectRight = !User.AdminRights.MoveTime;
                            else
                                _bSelectRight = false;

                            if (plannerEvent.ShowSelection)
                                _bShowSelRight = true;
                            else
                                _bShowSelRight = User.AdminRights.Select;
                        }
                        else
                        {
                            // Another user's event is fully locked for non-admins. For admins it
                            // follows the AdminRights flags directly. An owner who is not an admin
                            // keeps the event's own flags.
                            if ((plannerEvent.OwnerID != User.UserID) && !User.Admin)
                            {
                                _bEditRight = true;
                                _bSelectRight = true;
                                _bShowSelRight = false;
                                _bAllowDeleteRight = false;                                
                            }
                            if ((plannerEvent.OwnerID != User.UserID) && User.Admin)
                            {
                                _bEditRight = !User.AdminRights.Edit;
                                _bSelectRight = !User.AdminRights.MoveTime;
                                _bShowSelRight = User.AdminRights.Select;
                                _bAllowDeleteRight = User.AdminRights.Delete;
                            }
                        }
                    }
                }

                // RENDERING SCRIPTS
                StringBuilder sInlineScript = new StringBuilder(32768);
                // Assigns anEvent = PE(...) with purely positional arguments, so the order here
                // must match the client-side PE signature exactly. Adding or reordering a value
                // needs the same change on the client. Booleans are sent either as 0/1 through
                // Convert.ToInt32 or as lowercase true/false. Colours go as hex strings, and free
                // text such as the key, hint, notes, body and flag hint goes through JsEncode.
                sInlineScript.Append("  \n  anEvent = PE(" + this.ElementID + "myplanner" + "," +
                    Convert.ToInt32(_bShowSelRight) + ", " + plannerEventIndex.ToString() + ", \"" +
                    HtmlUtil.RGBtoHex(plannerEvent.SelectionColor) + "\", \"" +
                    HtmlUtil.RGBtoHex(plannerEvent.SelectionFontColor) + "\", \"" +
                    JsEncode(plannerEvent.Key) + "\", " + Convert.ToInt32(_bEditRight) + ", \"" +
                    cs + "\", \"" + JsEncode(sHint) + "\", " + wTH.ToString() +
                    ", \"" + HtmlUtil.RGBtoHex(CaptionBackColor) + "\", \"" + ss8 + "\", " +
                    iHeight + ", \"" + ha + "\", \"" + plannerEvent.Caption.Font.Name +
                    "\", \"" + HtmlUtil.RGBtoHex(plannerEvent.Caption.ForeColor) + "\", \"" +
                    plannerEvent.Caption.Font.Size + "\", " +
                    Convert.ToInt32(plannerEvent.Caption.Font.Bold) + ", " +
                    Convert.ToInt32(plannerEvent.Caption.Font.Italic) + ", " +
                    Convert.ToInt32(_bAllowDeleteRight) + ", " +
                    Convert.ToInt32(plannerEvent.ShowvCalendarFile) + ", " +
                    Convert.ToInt32(plannerEvent.ShowEditGlyph) + ", " +
                    plannerEvent.ShowCustomGlyph.ToString().ToLower() + ", \"" +
                    plannerEvent.Recurrency + "\", " + wDel.ToString() + ", \"" +
                    strBackColor + "\", " + Convert.ToInt32(plannerEvent.Caption.FixedHeight) + ", " + (h1 - 5).ToString() +
                    ", \"" + ia + "\", \"" + plannerEvent.Font.Name + "\", \"" +
                    plannerEvent.Font.Size + "\", " + Convert.ToInt32(plannerEvent.Font.Bold) + ", " +
                    Convert.ToInt32(plannerEvent.Font.Italic) + ", " + _captionLength.ToString() +
                    ", \"" + strCross + "\", " + Convert.ToInt32(bEditItem) + ", " +
                    Convert.ToInt32(plannerEvent.Background) + ", " + Convert.ToInt32(plannerEvent.Editing) + ", " +
                    Convert.ToInt32(hidden) + ", \"" + HtmlUtil.RGBtoHex(bgcol) + "\", \"" +
                    HtmlUtil.RGBtoHex(fgcol) + "\", " + _selectedIndex.ToString() + ", " +
                    Convert.ToInt32(plannerEvent == _events[_selectedIndex]) + ", " +
                    Convert.ToInt32(plannerEvent.InHeader) + ", " + Convert.ToInt32(_bSelectRight) + ", \"" +
                    strTime + "\", " + iGradientType + ", " + _width.ToString() + ", " + _captionLength.ToString() + ", \"" +
                    sBackColor + "\", \"" + HtmlUtil.RGBtoHex(bc) + "\", \"" +
                    HtmlUtil.RGBtoHex(fc) + "\", " + _height.ToString() + ", " + (iCaptionHeight - iHeight).ToString() + ", " +
                    iCaptionHeight.ToString() + ", \"" + JsEncode(strNotes) + "\", \"" +
                    JsEncode(sb.ToString()) + "\", \"" + HtmlUtil.RGBtoHex(plannerEvent.TrackBarColor) + "\", " + (iRowSpan * _height - 3).ToString() +
                    ", " + dy.ToString() + ", \"" + JsEncode(tag) + "\", " + bEDbl.ToString().ToLower() + ", " +
                    bEMOver.ToString().ToLower() + ", " + bEMDwn.ToString().ToLower() + ", " + bERClick.ToString().ToLower() + ", " +
                    bECustClick.ToString().ToLower() + ", " + bEditEv.ToString().ToLower() + ", " + plannerEvent.Flagged.ToString().ToLower() +
                    ", \"" + HtmlUtil.RGBtoHex(plannerEvent.FlagColor) + "\", \"" + JsEncode(plannerEvent.FlagHint) + "\", \"" +
					plannerEvent.ShowViewTarget.ToString().ToLower() + "\", " + this.TrackBarWidth + 
                    ");\n");

                // The registration key combines ElementID, the hidden flag and the index, so each
                // item gets its own script. ClientScriptManager ignores a second registration
                // under the same type and key, and the final true wraps the code in script tags.
                System.Web.UI.ClientScriptManager cs1 = Page.ClientScript;
                cs1.RegisterStartupScript(this.GetType(), "RenderItem" + this.ElementID + hidden.ToString() + plannerEventIndex.ToString(), sInlineScript.ToString(), true);
            }
            else
            {
                // design time preview rendered as static HTML
                if (!(hidden))
                {
                    // The design-time preview renders nothing for hidden items.
                    string tmpBkgr = string.Empty;
                    string tmpCap1 = string.Empty;
                    string style = "";
                    
                    // The cursor prefix is completed later by appending "hand". Outside IE it
                    // becomes "cursor:pointer;cursor:hand".
                    if (_browser == BrowserType.IE)
                        style = " cursor:";
                    else
                        style = " cursor:pointer;cursor:";

                    string captionHeightAttr = "";
                    string captionHeightStyle = "";
                    string captionFontHeader = "";
                    string fontFace = "";
                    string fontSize = "";
                    string fontBold = "";
                    string fontItalic = "";
                    string fontClosure = "";
                    string fontColor = "";
                    string fontStyle = "";
                    string editGlyphCell = "";
                    string deleteGlyphCell = "";
                    string deletePrefix = "";
                    string editPrefix = "";
                    int iEditSize = 0;

                    // A fixed caption height is written both as a cell attribute and as a DIV
                    // style, so overflowing caption text is clipped to that height.
                    if (plannerEvent.Caption.FixedHeight)
                    {
                        captionHeightAttr = " height=\"" + plannerEvent.Caption.Height.ToString() + "px\"";
                        captionHeightStyle = " height:" + plannerEvent.Caption.Height.ToString() + "px;";
                    }

                    // caption font
                    if ((plannerEvent.Caption.Font.Name != string.Empty) ||
                        (plannerEvent.Caption.ForeColor != Color.Empty) ||
                        (!plannerEvent.Caption.Font.Size.IsEmpty) ||
                        (plannerEvent.Caption.Font.Bold != false) ||
                        (plannerEvent.Caption.Font.Italic != false))
                    
                    {
                        // Builds an opening FONT tag for the caption from its face, colour, size,
                        // bold and italic. The style attribute is opened and closed only when a
                        // size, bold or italic applies. The tag stays empty when no caption font
                        // property is set.
                        if (plannerEvent.Caption.Font.Name != string.Empty)
                            fontFace = " face=\"" + plannerEvent.Caption.Font.Name + "\"";

                        if (plannerEvent.Caption.ForeColor != Color.Empty)
                            fontColor = " color=\"" + HtmlUtil.RGBtoHex(plannerEvent.Caption.ForeColor) + "\"";

                        if (!plannerEvent.Caption.Font.Size.IsEmpty ||
                            plannerEvent.Caption.Font.Bold ||
                            plannerEvent.Caption.Font.Italic)
                        {
                            fontStyle = " style=\"";

                            if (!plannerEvent.Font.Size.IsEmpty)
                                fontSize = " font-size:" + plannerEvent.Font.Size.ToString() + ";";

                            if (plannerEvent.Caption.Font.Bold)
                                fontBold = " font-weight:bold;";

                            if (plannerEvent.Caption.Font.Italic)
                                fontItalic = " font-style:italic";

                            fontClosure = "\"";
                        }
                        captionFontHeader = "<FONT " + fontFace + fontColor + fontStyle + fontSize + fontBold + fontItalic + fontClosure + ">";
                    }					

                    // Edit and delete glyph cells appear only when the event shows the edit glyph
                    // and neither it, the control nor its position forbids editing, and it is not
                    // a background event.
                    if (plannerEvent.ShowEditGlyph && !plannerEvent.ReadOnly && !plannerEvent.Background && !this.ReadOnly && bEditItem)
                    {
                        // edit button enabled
                        deletePrefix = "";
                        editPrefix = "";

                        if ((this.EditType == EditType.Popup) || (this.EditType == EditType.Default) || (this.EditType == EditType.DetailEdit))
                        {
                            // The edit cell is 15 pixels wide, but captions shorter than 30 pixels
                            // shrink it to the caption length minus 17. For example, 25 gives 8.
                            // The vCalendar, custom, recurrence and flag cells reuse iEditSize.
                            if ((_captionLength - 15) < 15)
                                iEditSize = _captionLength - 17;
                            else
                                iEditSize = 15;

                            // edit caption or image
                            string editGlyph = "";

                            // Without a configured image, a Webdings entity is used, and the
                            // entity differs between IE and other browsers. A configured image is
                            // resolved like the crossing glyphs, but without the slash conversion.
                            if (EventCaption.Glyphs.EditEvent == "")
                            {
                                editGlyph = "<FONT face=\"Webdings\" color=\"" + HtmlUtil.RGBtoHex(plannerEvent.Caption.ForeColor) + "\">&#157;</FONT>";

                                if (_browser != BrowserType.IE)
                                    editGlyph = "<FONT face=\"Webdings\" color=\"" + HtmlUtil.RGBtoHex(plannerEvent.Caption.ForeColor) + "\">&#158;</FONT>";
                            }
                            else
                            {
                                
                                editGlyph = EventCaption.Glyphs.EditEvent;
                                if (!_simulateDesigning && (editGlyph.IndexOf("~/") >= 0) && (Page != null))
                                    editGlyph = this.Page.ResolveUrl(editGlyph);
                                editGlyph = "<IMG src=\"" + editGlyph + "\">";
                            }

                            // On IE with a gradient, tmpBkgr holds the DXImageTransform filter for
                            // the title cell. Glyph cells get the filter only for vertical
                            // gradients; for other directions they get the flat end colour.
                            // Otherwise both hold the flat caption back colour.
                            if (_browser == BrowserType.IE && plannerEvent.Caption.BackColorTo != Color.Empty)
                            {
                                tmpBkgr = "style=\"FILTER: progid:DXImageTransform.Microsoft.Gradient(GradientType=" + iGradientType +
                                    ", StartColorStr=" + HtmlUtil.RGBtoHex(plannerEvent.Caption.BackColor) + ",EndColorStr=" + HtmlUtil.RGBtoHex(plannerEvent.Caption.BackColorTo) + ");" + ha + "\"";
                                
                                if (plannerEvent.Caption.GradientDirection != GradientDirection.Vertical)
                                    tmpCap1 = " bgcolor=\"" + HtmlUtil.RGBtoHex(plannerEvent.Caption.BackColorTo) + "\" style=\"" + ha + "\" ";
                                else
                                    tmpCap1 = tmpBkgr;
                            }
                            else
                            {
                                tmpBkgr = " bgcolor=\"" + HtmlUtil.RGBtoHex(plannerEvent.Caption.BackColor) + "\" style=\"" + ha + "\" ";
                                tmpCap1 = tmpBkgr;
                            }
                            
                            // The edit cell is clipped to iEditSize pixels and to the fixed
                            // caption height when one is set.
                            editGlyphCell = editGlyphCell + "<TD valign=\"top\"" + tmpCap1 + captionHeightAttr +
                                " width=\"" + iEditSize + "\"><SPAN><DIV style=\"overflow:hidden;" +
                                captionHeightStyle + "width:" + iEditSize + "px\">" + editPrefix + editGlyph;

                            if (!hidden)
                                editGlyphCell += "</SPAN>";

                            editGlyphCell += "</DIV></TD>";
                        }

                        // delete button
                        if (plannerEvent.AllowDelete)
                        {
                            // The delete cell repeats the same background choice, so it matches
                            // the edit cell even though it computes it again.
                            if ((_browser == BrowserType.IE) && plannerEvent.Caption.BackColorTo != Color.Empty)
                            {
                                tmpBkgr = "style=\"FILTER: progid:DXImageTransform.Microsoft.Gradient(GradientType=" + iGradientType +
                                    ", StartColorStr=" + HtmlUtil.RGBtoHex(plannerEvent.Caption.BackColor) + ",EndColorStr=" + HtmlUtil.RGBtoHex(plannerEvent.Caption.BackColorTo) + ");" + ha + "\"";

                                if (plannerEvent.Caption.GradientDirection != GradientDirection.Vertical)
                                    tmpCap1 = " bgcolor=\"" + HtmlUtil.RGBtoHex(plannerEvent.Caption.BackColorTo) + "\" style=\"" + ha + "\" ";
                                else
                                    tmpCap1 = tmpBkgr;
                            }
                            else
                            {
                                tmpBkgr = " bgcolor=\"" + HtmlUtil.RGBtoHex(plannerEvent.Caption.BackColor) + "\" style=\"" + ha + "\" ";
                                tmpCap1 = tmpBkgr;
                            }
                            
                            // The default delete glyph is a Webdings character, and a configured
                            // image also gets the delete hint as its title. Both are drawn at wDel
                            // - 2 pixels wide.
                            if (EventCaption.Glyphs.DeleteEvent == "")
                            {
                                // delete caption
                                wDel = 15;
                                if (wDel > _captionLength)
                                    wDel = _captionLength - 2;

                                deleteGlyphCell = deleteGlyphCell + "<TD valign=\"top\"" + tmpCap1 + captionHeightAttr + " width=\"" + (wDel - 2) +
                                    "\"><DIV style=\"overflow:hidden;" + captionHeightStyle + " width:" + (wDel - 2) + "px\">" + deletePrefix + "<FONT face=\"Webdings\" color=\"" +
                                    HtmlUtil.RGBtoHex(plannerEvent.Caption.ForeColor) + "\">r</FONT></SPAN></DIV></TD>";
                            }
                            else
                            {
                                // delete icon
                                string deleteGlyph = EventCaption.Glyphs.DeleteEvent;
                                    
                                if (!_simulateDesigning && (deleteGlyph.IndexOf("~/") >= 0) && (Page != null))
                                    deleteGlyph = this.Page.ResolveUrl(deleteGlyph);

                                wDel = 15;
                                if (wDel > _captionLength) wDel = _captionLength - 2;

                                deleteGlyphCell = deleteGlyphCell + "<TD title=\"" + EventCaption.Hints.DeleteEvent +
                                    "\" valign=\"top\"" + tmpCap1 + captionHeightAttr + " width=\"" + (wDel - 2) +
                                    "px\"><DIV style=\"overflow:hidden;" + captionHeightStyle + "width:" + (wDel - 2) +
                                    "px\">" + deletePrefix + "<IMG src=\"" + deleteGlyph + "\"></SPAN></DIV></TD>";
                            }
                        }
                        else
                        {
                            // When deletion is off, a blank cell of the same width is still
                            // emitted, so the caption row keeps the same column layout as events
                            // that can be deleted.
                            wDel = 15;
                            if (wDel > _captionLength) wDel = _captionLength - 2;

                            deleteGlyphCell = deleteGlyphCell + "<TD valign=\"top\"" + tmpCap1 + captionHeightAttr +
                                "width=\"" + (wDel - 2) + "\"><DIV style=\"overflow:hidden;" +
                                captionHeightStyle + "width:" + (wDel - 2) + "px\">&nbsp;</DIV></TD>";
                        }

                        // wEdit reserves room for the edit and delete cells, for example 15 + 15 =
                        // 30. It is subtracted from the title width in the read-only layout.
                        wEdit = wDel + 15;
                    }

                    string s4 = "";
                    string s5 = "";

                    // s4, the body text colour, uses the selection font colour only for the
                    // selected event that shows selection and has that colour set.
                    if (_selectedIndex > -1 && (plannerEvent == _events[_selectedIndex]) && plannerEvent.ShowSelection && plannerEvent.SelectionFontColor != Color.Empty)
                        s4 = HtmlUtil.RGBtoHex(plannerEvent.SelectionFontColor);
                    else
                        s4 = HtmlUtil.RGBtoHex(plannerEvent.ForeColor);

                    // determine background color
                    string s1 = "";

                    // For the selected event, s1 is a style attribute with a background and text
                    // colour; a missing selection colour falls back to a fixed pale colour. Other
                    // events get a bgcolor attribute, white by default, plus a style. Both spans
                    // two columns.
                    if ((_selectedIndex > -1) &&
                        (plannerEvent == _events[_selectedIndex]) &&
                        (plannerEvent.ShowSelection))
                    {
                        if (plannerEvent.SelectionColor == Color.Empty)
                        {
                            s1 = s1 + " style=\"" + s5 + " bgcolor:#FFFFE1;" + (ia) + "; color: " + s4 + ";\"";
                        }
                        else
                        {
                            s1 = s1 + " style=\"" + s5 + (ia) + "; bgcolor:" + HtmlUtil.RGBtoHex(plannerEvent.SelectionColor) + "; color: " + s4 + "\"";
                        }
                    }
                    else
                    {
                        
                        if (plannerEvent.BackColor != Color.Empty)
                            s1 = s1 + " bgcolor=\"" + HtmlUtil.RGBtoHex(plannerEvent.BackColor); 
                        else
                            s1 = s1 + " bgcolor=\"" + HtmlUtil.RGBtoHex(Color.White);

                        s1 = s1 + "\" style=\"" + s5 + (ia) + "; color: " + s4 + "\"";
                    }

                    s1 = s1 + " colspan=\"2\"";


                    // s2 and s3 wrap the notes body in FONT tags. Whichever of size, bold or
                    // italic comes first opens the style attribute, and the rest append to it. For
                    // example, bold plus italic without a size gives style="font-weight:bold;
                    // font-style:italic".
                    string s2 = "";
                    string s3 = "";

                    fontFace = "";
                    fontSize = "";
                    fontBold = "";
                    fontItalic = "";
                    fontClosure = "";

                    if ((plannerEvent.Font.Name != string.Empty) ||
                        (!plannerEvent.Font.Size.IsEmpty) ||
                        (plannerEvent.Font.Bold != false) ||
                        (plannerEvent.Font.Italic != false))
                    {

                        if (plannerEvent.Font.Name != string.Empty)
                            fontFace = " face=\"" + plannerEvent.Font.Name + "\"";

                        if (!plannerEvent.Font.Size.IsEmpty ||
                            plannerEvent.Font.Bold ||
                            plannerEvent.Font.Italic)
                        {


                            if (!plannerEvent.Font.Size.IsEmpty)
                                fontSize = " style=\"font-size:" + plannerEvent.Font.Size.ToString() + ";";

                            if (plannerEvent.Font.Bold)
                            {
                                if (!plannerEvent.Font.Size.IsEmpty)
                                    fontBold = " font-weight:bold;";
                                else
                                    fontBold = " style=\"font-weight:bold;";
                            }

                            if (plannerEvent.Font.Italic)
                            {
                                if (!plannerEvent.Font.Size.IsEmpty || plannerEvent.Font.Bold)
                                    fontItalic = " font-style:italic";
                                else
                                    fontItalic = " style=\"font-style:italic";
                            }

                            fontClosure = "\"";
                        }

                        s2 = "<FONT " + fontFace + fontSize + fontBold + fontItalic + fontClosure + ">";
                        s3 = "</FONT>";
                    }



                    string cellStyle = string.Empty;
                    string cellPrefix = string.Empty;
                    string itemHtml = "";
              
                    // The read-only layout is used unless the event is being edited, the control
                    // is editable and the position allows editing.
                    if (!plannerEvent.Editing || this.ReadOnly || !bEditItem)
                    {
                        itemHtml += "<TABLE id=\"tableItem\">";

                        // With a caption, the output is a caption row followed by a notes row.
                        // With CaptionType.None, it is a single notes cell.
                        if (cs != "N")
                        {
                            // Create time/text header with full coloring
                            string tmpTitle = "";

                            // The tooltip is the hint with <BR> turned into CRLF line breaks.
                            if (sHint != "")
                            {
                                if (!hidden)
                                {
                                    string strTitle = sHint.Replace("<BR>", "\r\n");

                                    if (strTitle != "")
                                        tmpTitle = " title=\"" + strTitle + "\"";
                                }
                            }

                            string tmpStrCloseCap = "";
                            string tmpCross = "";

                            if (strCross != "")
                                tmpCross = "<TD valign=\"top\"><DIV style=\"overflow:hidden;" + captionHeightStyle + "\">" + strCross + "</DIV></TD>";


                            // The title width is recomputed now that wEdit is known. For example,
                            // caption 132 with wEdit 30 gives 100. Each extra glyph shown below
                            // then takes 20 pixels more, so recurrence plus flag leaves 60.
                            wTH = _captionLength - wEdit - 2;
                            if (wTH < 0) wTH = 0;

         
                            string tmpTD2 = string.Empty;
                            
                            // Each optional glyph cell uses a default font character unless an
                            // image is configured. These image paths are inserted as they are,
                            // without URL resolution.
                            if (plannerEvent.ShowvCalendarFile)
                            {
                                wTH -= 20;
                                tmpStrCloseCap = "<FONT face=\"Webdings\" color=\"" + HtmlUtil.RGBtoHex(plannerEvent.Caption.ForeColor) + "\">&#166;</FONT>";
                                
                                if (EventCaption.Glyphs.vCalendarEvent != "")
                                    tmpStrCloseCap = "<IMG src=\"" + EventCaption.Glyphs.vCalendarEvent + "\">";

                                tmpTD2 = "<TD valign=\"top\"" + tmpCap1 + captionHeightAttr +
                                    " width=\"" + (iEditSize) + "\"><DIV style=\"overflow:hidden;" +
                                    captionHeightStyle + "width:" +
                                    iEditSize + "px\">" + tmpStrCloseCap + "</SPAN></DIV></TD>";

                            }

                            string strClosureDel = string.Empty;

                            if (plannerEvent.ShowCustomGlyph)
                            {
                                wTH -= 20;
                                tmpStrCloseCap = "<FONT face=\"Webdings\" color=\"" + HtmlUtil.RGBtoHex(plannerEvent.Caption.ForeColor) + "\">~</FONT>";
                                
                                if (EventCaption.Glyphs.CustomEvent != "")
                                    tmpStrCloseCap = "<IMG src=\"" + EventCaption.Glyphs.CustomEvent + "\">";

                                strClosureDel = "<TD valign=\"top\"" + tmpCap1 + captionHeightAttr +
                                    " width=\"" + (iEditSize) + "\"><DIV style=\"overflow:hidden;" +
                                    captionHeightStyle + "width:" +
                                    iEditSize + "px\">" + tmpStrCloseCap + "</SPAN></DIV></TD>";

                            }

                            string strCloseRec = string.Empty;

                            if (plannerEvent.Recurrency != string.Empty)
                            {
                                wTH -= 20;
                                string tmpRec = "<FONT face=\"Webdings\" color=\"" + HtmlUtil.RGBtoHex(plannerEvent.Caption.ForeColor) + "\">q</FONT>";
                                
                                // recurency event
                                if (EventCaption.Glyphs.RecurrentEvent != "")
                                    tmpRec = "<IMG src=\"" + EventCaption.Glyphs.RecurrentEvent + "\">";
                                
                                strCloseRec = "<TD valign=\"top\"" + tmpBkgr + captionHeightAttr +
                                    " width=\"" + (iEditSize) + "\"><DIV style=\"overflow:hidden;" +
                                    captionHeightStyle + "width:" +
                                    iEditSize + "px\">" + tmpRec + "</SPAN></DIV></TD>";

                            }

                            string tmpClosureFlag = string.Empty;

                            if (plannerEvent.Flagged)
                            {
                                wTH -= 20;
                                string tmpFlag = "<FONT face=\"Wingdings 3 \" color=\"" + HtmlUtil.RGBtoHex(plannerEvent.FlagColor) + "\">{</FONT>";
                                // flagged event
                                if (EventCaption.Glyphs.FlaggedEvent != "")
                                    tmpFlag = "<IMG src=\"" + EventCaption.Glyphs.FlaggedEvent + "\">";

                                tmpClosureFlag = "<TD valign=\"top\"" + tmpCap1 + captionHeightAttr +
                                    " width=\"" + (iEditSize) + "\"><DIV style=\"overflow:hidden;" +
                                    captionHeightStyle + "width:" +
                                    iEditSize + "px;position:relative;top:-3px;left:3px;\">" + tmpFlag + "</DIV></TD>";
                            }

                            // Three caption layouts are possible: time and text side by side in an
                            // inner table, crossing glyph and text, or the text alone. The glyph
                            // cells follow in the same order each time.
                            if (strTime != "")
                            {
                                itemHtml = itemHtml + "<TR><TD valign=\"top\" width=\"" + wTH +
                                    "px\" " + tmpTitle + " id=\"ITEM" + plannerEventIndex.ToString() + "\"" + tmpBkgr + ">" + cellPrefix + captionFontHeader +
                                    "<DIV style=\"overflow:hidden;width:" + wTH + "px;" + captionHeightStyle + "\"><TABLE cellspacing=\"0\" cellpadding=\"0\" border=\"0\" " +
                                    captionHeightAttr + " width=\"" + wTH + "px\"><TR>" + tmpCross + "<TD valign=\"top\">" + captionFontHeader + "<DIV style=\"overflow:hidden;" +
                                    captionHeightStyle + "\">" + strTime +
                                    "</DIV></FONT></TD><TD valign=\"top\" style=\"" + ia + "\">" + captionFontHeader + "<DIV id=\"DIVITEM" + plannerEventIndex.ToString() +
                                    "\" style=\"overflow:hidden;" + captionHeightStyle + "\">" + strNotes +
                                    "</DIV></FONT></TD></TR></TABLE></DIV></FONT></SPAN></TD>" + strCloseRec + strClosureDel +
                                    tmpTD2 + editGlyphCell + deleteGlyphCell + tmpClosureFlag + "</TR>";
                            }

                            else
                                if (strCross != string.Empty)
                                itemHtml =
                                    itemHtml +
                                        "<TR><TD valign=\"top\" width=\"" +
                                        wTH +
                                        "px\" " +
                                        tmpTitle +
                                        " id=\"ITEM" +
                                        plannerEventIndex.ToString() +
                                        "\" " +
                                        tmpBkgr +
                                        ">" +
                                        cellPrefix +
                                        captionFontHeader +
                                        "<DIV style=\"overflow:hidden;width:" +
                                        wTH +
                                        "px;" +
                                        captionHeightStyle +
                                        "\"><TABLE cellspacing=\"0\" cellpadding=\"0\" border=\"0\" " +
                                        captionHeightAttr +
                                        " width=\"" +
                                        wTH +
                                        "px\"><TR>" +
                                        tmpCross +
                                        "<TD valign=\"top\" style=\"" +
                                        ia +
                                        "\">" +
                                        captionFontHeader +
                                        "<DIV id=\"DIVITEM" +
                                        plannerEventIndex.ToString() +
                                        "\" style=\"" +
                                        captionHeightStyle +
                                        "\">" +
                                        strNotes +
                                        "</DIV></FONT></TD></TR></TABLE></DIV></FONT></SPAN></TD>" +
                                        strCloseRec +
                                        strClosureDel +
                                        tmpTD2 +
                                        editGlyphCell +
                                        deleteGlyphCell +
                                        tmpClosureFlag +
                                        "</TR>";
                                else
                                    itemHtml = itemHtml +
                                        "<TR><TD width=\"" + wTH + "\" " + tmpTitle + " id=\"ITEM" + plannerEventIndex.ToString() +
                                        "\" " + tmpBkgr + ">" + cellPrefix + captionFontHeader + "<DIV id=\"DIVITEM" + plannerEventIndex.ToString() +
                                        "\" style=\"overflow:hidden; width:" + wTH + "px;" + captionHeightStyle +
                                        "\">" + strNotes + "</DIV></FONT></SPAN></TD>" + strCloseRec + strClosureDel + tmpTD2 +
                                        editGlyphCell + deleteGlyphCell + tmpClosureFlag + "</TR>";

                            string strHeight = string.Empty;

                            // The notes row spans all caption columns. It is h1 - 5 pixels high
                            // and _captionLength wide, with the pointer cursor on the NOTES_ DIV.
                            itemHtml = itemHtml +
                                "<TR><TD colspan=\"6\" height=\"" +
                                (h1 - 5).ToString() + "\" id=\"IT" + plannerEventIndex.ToString() + "\" " + strHeight + cellStyle + s1 + ">" + s2 + "<DIV id=\"NOTES_" +
                                plannerEventIndex.ToString() + "\" style=\"" + style + "hand;overflow:hidden;width:" + _captionLength.ToString() + "px;height:" + (h1 - 5).ToString() + "px\">" +
                                sb.ToString() + "</DIV>" +
                                s3 +
                                "</TD></TR></TABLE>";
                        }
                        else
                        {
                            // Without a caption, the crossing glyph is placed directly in front of
                            // the notes text.
                            string strHeight = string.Empty;

                            itemHtml = itemHtml + "<TR><TD height=\"" + (h1 - 5).ToString() + "px\" id=\"ITEM" + plannerEventIndex.ToString() + "\" " + strHeight + cellStyle + s1 +
                                ">" + s2 + "<DIV id=\"NOTES_" + plannerEventIndex.ToString() +
                                "\" style=\"overflow:hidden;width:" + _captionLength.ToString() + "px;height:" + (h1 - 5).ToString() + "px\">" + strCross + sb.ToString() + "</DIV>" + s3 + "</TD></TR></TABLE>";
                        }
                    }
                    else
                    {
                        // editing mode
                        string updateButton = "";
                        string cancelButton = "";
                        
                        // Both buttons are 15 pixels wide, capped at the caption length minus 2 on
                        // very narrow captions.
                        int nWidth = 0;
                        nWidth = 15;
                        if (nWidth > _captionLength)
                            nWidth = _captionLength - 2;

                        string strCapStyle = "";
                        string strHeaderColor = "";

                        // The caption colour follows the glyph cells' rule: an IE filter for
                        // vertical gradients, the flat end colour for other directions, or the
                        // flat start colour.
                        if( _browser == BrowserType.IE && plannerEvent.Caption.BackColorTo != Color.Empty) {
                            if (plannerEvent.Caption.GradientDirection == GradientDirection.Vertical) {
                                strHeaderColor = "style=\"FILTER: progid:DXImageTransform.Microsoft.Gradient(GradientType=" + iGradientType +
                                    ", StartColorStr=" + HtmlUtil.RGBtoHex(plannerEvent.Caption.BackColor) + ",EndColorStr=" + HtmlUtil.RGBtoHex(plannerEvent.Caption.BackColorTo) + ");" + ha + "\" ";
                            }
                            else {
                                strHeaderColor = " bgcolor=\"" + HtmlUtil.RGBtoHex(plannerEvent.Caption.BackColorTo) +
                                    "\" style=\"" + ha + "\" ";
                            }
                        }
                        else {
                            strHeaderColor = " bgcolor=\"" + HtmlUtil.RGBtoHex(plannerEvent.Caption.BackColor) + "\" style=\"" + ha + "\" ";
                        }

                        if (EventCaption.Glyphs.UpdateEvent == "")
                        {
                            updateButton = updateButton + "<TD " + strCapStyle + " valign=\"top\"" + strHeaderColor + " height=\"" + iHeight.ToString() + "px\" width=\"" + nWidth +
                                "px\"><DIV style=\"overflow:hidden;height:" + iHeight.ToString() + "px;width:" + nWidth + "px\"><SPAN style=\"" + style + "hand\" onclick=\"UpdEdit(this," + plannerEventIndex.ToString() + ")\">"+
                                "<FONT face=\"Webdings\" color=\"" + HtmlUtil.RGBtoHex(plannerEvent.Caption.ForeColor) + "\">a</FONT></SPAN></DIV></TD>";
                        }
                        else
                        {
                            updateButton = updateButton + "<TD " + strCapStyle + " valign=\"top\" " + strHeaderColor + " height=\"" + iHeight.ToString() + "px\" width=\"" + nWidth +
                                "px\"><DIV style=\"overflow:hidden;width:" + nWidth + "px;height:" + iHeight.ToString() + "px\"><SPAN style=\"" + style + "hand\" onclick=\"UpdEdit(this," + plannerEventIndex.ToString() + ")\">"+
                                "<IMG src=\"" + EventCaption.Glyphs.UpdateEvent + "\"></SPAN></DIV></TD>";
                        }


                        // nWidth1 only reduces the title width. The cancel cell itself is drawn
                        // with nWidth.
                        int nWidth1 = 15; // default

                        if (nWidth1 + nWidth > _captionLength) nWidth1 = _captionLength - nWidth;

                        string s9 = "";

                        if (EventCaption.Glyphs.CancelEdit == "")
                        {
                            cancelButton = cancelButton + "<TD " + s9 + " valign=\"top\" " + strHeaderColor + " height=\"" + iHeight.ToString() + "px\" width=\"" + nWidth +
                                "px\"><DIV style=\"overflow:hidden;height:" + iHeight.ToString() + "px;width:" + nWidth + "px\"><SPAN style=\"" + style + "hand\" onclick=\"CancelEdit(this," + plannerEventIndex.ToString() + ")\">"+
                                "<FONT face=\"Webdings\" color=\"" + HtmlUtil.RGBtoHex(plannerEvent.Caption.ForeColor) + "\">r</FONT></SPAN></DIV></TD>";
                        }
                        else
                        {
                            cancelButton = cancelButton + "<TD " + s9 + " valign=\"top\" " + strHeaderColor + " height=\"" + iHeight.ToString() + "px\" width=\"" + nWidth +
                                "px\"><DIV style=\"overflow:hidden;width:" + nWidth + "px;height:" + iHeight.ToString() + "px\"><SPAN style=\"" + style + "hand\" onclick=\"CancelEdit(this," + plannerEventIndex.ToString() + ")\">"+
                                "<IMG src=\"" + EventCaption.Glyphs.CancelEdit + "\"></SPAN></DIV></TD>";

                        }

                        string s11 = "";

                        // A header item gets a textarea three rows tall. A body item's textarea
                        // fills the item height minus the caption bar and sits 2 pixels narrower
                        // than the caption.
                        if (plannerEvent.InHeader) {

                            s11 = s11 + "<TR><TD bgcolor=\"" + HtmlUtil.RGBtoHex(bc) + "\" colspan=\"3\"><DIV style=\"overflow:hidden; width:" + _captionLength.ToString() + "px\"><TEXTAREA id=\"EDITITEM" + plannerEventIndex.ToString() + "\" style=\"border:0px; width:" + _captionLength.ToString() + "px; height: " + (_height * 3).ToString() + "px; font-family:" + plannerEvent.Font.Name + ";font-size:" +
                            plannerEvent.Font.Size.ToString() + "; color:" + HtmlUtil.RGBtoHex(fc) + "; background:" + HtmlUtil.RGBtoHex(bc) + "\">" + sb.ToString() + "</TEXTAREA></DIV></TD></TR></TABLE>";
                        }
                        else {
                            s11 = s11 + "<TR><TD width=\"" + _captionLength.ToString() + "px\" height=\"" + (iCaptionHeight - iHeight).ToString() + "px\" bgcolor=\""
                               + HtmlUtil.RGBtoHex(bc) + "\" colspan=\"3\"><DIV style=\"overflow:hidden;width:" + _captionLength.ToString() + "px; height:" + (iCaptionHeight - iHeight).ToString() +
                               "px\"><TEXTAREA id=\"EDITITEM" + plannerEventIndex.ToString() + "\" style=\"border:0px; height:" + (iCaptionHeight - iHeight).ToString() + "px; width:" + (_captionLength - 2).ToString() + "px; font-family:" + plannerEvent.Font.Name + ";font-size:" +
                               plannerEvent.Font.Size.ToString() + "; color:" + HtmlUtil.RGBtoHex(fc) + "; background:" + HtmlUtil.RGBtoHex(bc) + "\">" + sb.ToString() + "</TEXTAREA></DIV></TD></TR></TABLE>";
                        }




                        // The outer table has a fixed height only for body items, so header items
                        // size to their textarea.
                        if (plannerEvent.InHeader)
                            itemHtml = itemHtml + "<TABLE cellspacing=\"0\" cellpadding=\"0\" width=\"" + _captionLength.ToString() + "px\" style=\"border-collapse:collapse\">";
                        else
                            itemHtml = itemHtml + "<TABLE cellspacing=\"0\" cellpadding=\"0\" width=\"" + _captionLength.ToString() + "px\" height=\"" + iCaptionHeight.ToString() + "px\" style=\"border-collapse:collapse\">";

                        // The title gets what the two buttons leave. For example, caption 132 with
                        // two 15-pixel buttons gives 100, clamped at 0.
                        wTH = _captionLength - (nWidth + nWidth1 + 2);

                        if (wTH < 0)
                            wTH = 0;


                        string tmpCap5 = "";

                        // The gradient filter on the title cell is emitted only on IE. Other
                        // browsers get no background on this cell.
                        if (plannerEvent.Caption.BackColorTo != Color.Empty && _browser == BrowserType.IE)
                        {
                            tmpCap5 = tmpCap5 + "style=\"FILTER: progid:DXImageTransform.Microsoft.Gradient(GradientType=" + iGradientType +
                                ", StartColorStr=" + HtmlUtil.RGBtoHex(plannerEvent.Caption.BackColor) + ",EndColorStr=" + HtmlUtil.RGBtoHex(plannerEvent.Caption.BackColorTo) + ");\"";
                        }

                        // s11 already ends with the closing TABLE tag, so it must come last in the
                        // string.
                        itemHtml = itemHtml + "<TR><TD height=\"" + iHeight.ToString() + "px\" width=\"" + wTH.ToString() + "px\"" +
                            tmpCap5 + ">" + captionFontHeader + "<DIV style=\"overflow:hidden; width:" +
                            wTH.ToString() + "px;height:" + iHeight.ToString() + "px\">" + strNotes + "</DIV></FONT></TD>" +
                            updateButton + cancelButton + s11;
                    }

                    // This is the only place the method writes to htmlText.
                    htmlText.Append(itemHtml);
                }
            }
        }

        /// <summary>
        /// Escapes text for a double- or single-quoted JavaScript string literal, and returns empty
        /// for null. Backslashes are doubled first, so the backslashes added by later replacements
        /// are not doubled again. "&lt;/" becomes "&lt;\/" so the text cannot end the surrounding
        /// script block. For example, a value containing a double quote and a line feed comes out
        /// with a backslash before the quote and the two characters \n in place of the line break.
        /// </summary>
        private static string JsEncode(string s)
        {
            if (s == null) return string.Empty;
            return s.Replace("\\", "\\\\").Replace("\"", "\\\"").Replace("'", "\\'")
                .Replace("\r", "\\r").Replace("\n", "\\n").Replace("</", "<\\/");
        }

    } // end of class
}
