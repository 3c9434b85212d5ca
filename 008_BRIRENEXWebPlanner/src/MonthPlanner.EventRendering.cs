/*
 * Renders one month-planner event as HTML and appends it to the caller's StringBuilder. It also
 * records the event in the side collections Ids_Events, Length_Events, RecAr and _hiddenHints.
 * RenderEvent first works out the event's effective read-only, move, size, select and delete flags
 * from its owner and the current User's admin rights. It then builds the font tags, the caption
 * (date range and/or text, cut to EventCaption.MaxLength) and the notes body. Finally it emits one
 * of three layouts: an in-place TEXTAREA editor for the edited item, a hidden absolutely
 * positioned DIV for dragging, or a visible cell with resize bars, caption, glyph cells and notes.
 * Element ids and client script calls combine ElementID, the event's index and its partsOfEvent
 * entry.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Web.UI;
using System.Web;
using System.Text;
using System.Web.Caching;
using System.Web.SessionState;
using System.Security.Cryptography;
using System.Xml.Serialization;
using System.Drawing.Design;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using System.Web.UI.WebControls;

namespace BRIRENEX.WebPlanner
{
	public partial class MonthPlanner : System.Web.UI.WebControls.DataBoundControl, IPostBackEventHandler, IPostBackDataHandler, IPlanner
	{
		/// <summary>
		/// width and heightEvent are pixel sizes reused for the outer cell, inner tables and DIVs.
		/// colspan and rowspan go straight onto the outer TD. crossingS and crossingE add the start
		/// and end crossing markers to the caption. hidden switches to the drag-ghost DIV. row and
		/// column only appear in the id of the in-place editor cell. Res receives all markup.
		/// </summary>
		private void RenderEvent(PlannerEvent anEvent,int heightEvent,int width,int colspan,bool crossingE,bool crossingS,bool hidden,
			int rowspan,int row, int column, StringBuilder Res)
		{
			StringBuilder E=new StringBuilder();
			StringBuilder I=new StringBuilder();
			// Several of these locals are reassigned between branches. For example, TC starts as
			// the cancel glyph and later becomes the edit glyph, and TT2 changes meaning from
			// branch to branch. Read each use against the most recent assignment.
			string T0="",T1="",T2="",ES="",TS="",TT="",TC="",TL="",LL="",ColorStyle="",T0C="",totals="",hint="",vCalFile="",vCust="",vCC="",vRec="",vC="",vC2="";
			string TextAlignHorizontal="",TextAlignVertical="",TT0="",TT0C="",TT2="",RowSpan="",hintUpdEvent="",MouseEvents="",fullTotals="",fullHint="";
			// The effective permission flags start as copies of the event's own settings. The
			// owner/admin checks below may override them, and from then on only these copies are
			// used, never the event's properties.
			bool ReadOnlyTmp=anEvent.ReadOnly,ShowSel=anEvent.ShowSelection,AllowDel=anEvent.AllowDelete,FSize=anEvent.FixedSize,FPos=anEvent.FixedPosition;
			string IDIT="";
			string WidthPerc="";


			// Overrides apply only when both the event's OwnerID and the current User.UserID are
			// non-empty. A null or empty OwnerID leaves the event's own flags in force.
			if (anEvent.OwnerID !=null)
				if (anEvent.OwnerID.Length>0 && User.UserID.Length>0)
			{
				// For an admin who owns the event, each restriction set on the event stays only if
				// the matching admin right is missing; unset restrictions are cleared. Example:
				// ReadOnly true with AdminRights.Edit true gives ReadOnlyTmp false. AllowDelete
				// and ShowSelection are granted when set on the event, and otherwise taken from
				// the rights.
				if (anEvent.OwnerID == User.UserID && User.Admin)
				{
					if (anEvent.ReadOnly) ReadOnlyTmp=!User.AdminRights.Edit;
					else ReadOnlyTmp=false;
					if (anEvent.AllowDelete) AllowDel=true;
					else AllowDel = User.AdminRights.Delete;
					if (anEvent.FixedPosition) FPos=!User.AdminRights.MovePosition;
					else FPos=false;
					if (anEvent.ShowSelection) ShowSel=true;	
					else ShowSel = User.AdminRights.Select;
					if (anEvent.FixedSize) FSize=!User.AdminRights.Size;
					else FSize=false;
				}
				else
					if	(anEvent.OwnerID != User.UserID && !User.Admin)
				{
					ReadOnlyTmp = true;
					FPos=true;
					ShowSel=false;
					AllowDel=false;
					FSize=true;
				}
				else
					if	(anEvent.OwnerID != User.UserID && User.Admin)
				{
					ReadOnlyTmp=!User.AdminRights.Edit;
					FPos=!User.AdminRights.MoveTime;
					ShowSel=User.AdminRights.Select;
					AllowDel=User.AdminRights.Delete;
					FSize=!User.AdminRights.Size;
				}				
			}


			// Empty colours are replaced on the event object itself, not just locally, so later
			// code and later renders see White and Black.
			if (anEvent.BackColor==Color.Empty) anEvent.BackColor = Color.White;
			if (anEvent.ForeColor==Color.Empty) anEvent.ForeColor = Color.Black;  
			// With a fixed caption height, WidthPerc holds an HTML height attribute and ColorStyle
			// a CSS height fragment. Both are spliced into the caption cells and DIVs below.
			if (anEvent.Caption.FixedHeight)
			{
				WidthPerc = " height=\"" + anEvent.Caption.Height.ToString() + "px\"";
				ColorStyle = "; height:" + anEvent.Caption.Height.ToString() + "px;";

			}

			// Only rendered, non-hidden parts register the event, so a hidden drag ghost adds
			// nothing to these lists. Ids_Events stores the index in _events. Length_Events stores
			// whole days plus one: a start on the 1st at 10:00 and an end on the 3rd at 09:00
			// gives TotalDays 1.96, truncated to 1, stored as 2.
			if (!hidden)
			{
				Ids_Events.Add(_events.IndexOf(anEvent));
			
				TimeSpan ts=anEvent.EndTime.Subtract(anEvent.StartTime);
				Length_Events.Add((int) ts.TotalDays+1);
			
				
				// An event counts as recurrent when its Recurrency string is non-empty.
				bool haveRecurr=false;
				if (anEvent.Recurrency!=string.Empty) haveRecurr=true;

				// Each RecAr entry is a single-quoted string "index;true|false;key". For example,
				// the event at index 4 with recurrence and key K1 gives '4;true;K1'.
				RecAr.Add("'" + _events.IndexOf(anEvent) + ";" + haveRecurr.ToString().ToLower() + ";" + anEvent.Key + "'");
			}

			


			// thisFontCap is 0 for Time and None caption styles and 1 otherwise. It is passed as
			// an argument to every mItemCall built below.
			int thisFontCap=1;
			if (anEvent.Caption.CaptionStyle==CaptionType.Time) thisFontCap=0;
			if (anEvent.Caption.CaptionStyle==CaptionType.None) thisFontCap=0;
			
			
			// Default Webdings glyphs in the caption colour: TL for delete, T1 for update, TC for
			// cancel. Each is replaced by an IMG when the matching EventCaption.Glyphs path is
			// set.
			TL="<FONT face=\"webdings\" color=\"" + HtmlUtil.RGBtoHex(anEvent.Caption.ForeColor) +"\">r</FONT>";
			T1="<FONT face=\"webdings\" color=\"" + HtmlUtil.RGBtoHex(anEvent.Caption.ForeColor) +"\">a</FONT>";
			TC="<FONT face=\"webdings\" color=\"" + HtmlUtil.RGBtoHex(anEvent.Caption.ForeColor) +"\">r</FONT>";
			
			// The caption FONT tag opens its style attribute with the first present property among
			// size, bold and italic; later ones append to it. Example: 10pt bold gives
			// style="font-size:10pt;font-weight:bold;". The colour is always written as a separate
			// color attribute.
			I.Append("<FONT ");
			if (anEvent.Caption.Font.Name != "") I.Append(" face=\"" + anEvent.Caption.Font.Name + "\"");
			I.Append(" color=\"" + HtmlUtil.RGBtoHex(anEvent.Caption.ForeColor) + "\"");
			if ((!anEvent.Caption.Font.Size.IsEmpty) || anEvent.Caption.Font.Bold || anEvent.Caption.Font.Italic)
			{
				if (!anEvent.Caption.Font.Size.IsEmpty) I.Append(" style=\"font-size:" + anEvent.Caption.Font.Size + ";");
				if (anEvent.Caption.Font.Bold)
				{
					if (!anEvent.Caption.Font.Size.IsEmpty) I.Append("font-weight:bold;");
					else I.Append(" style=\"font-weight:bold;");	
				}
				if (anEvent.Caption.Font.Italic)
				{
					if (! anEvent.Caption.Font.Size.IsEmpty || anEvent.Caption.Font.Bold) I.Append("font-style:italic;"); 
					else I.Append("style=\"font-style:italic");
				}
				I.Append("\"");
			}
			I.Append(">");



			// T2 closes the caption FONT tag opened by I.
			T2 = "</FONT>";
			
			
			// The notes FONT tag follows the same size/bold/italic pattern but carries no color
			// attribute. The note colour comes from the surrounding cell's style or bgcolor.
			E.Append("<FONT ");
			if (anEvent.Font.Name != "") E.Append(" face=\"" + anEvent.Font.Name + "\"");
			if ((!anEvent.Font.Size.IsEmpty) || anEvent.Font.Bold || anEvent.Font.Italic)
			{
				if (!anEvent.Font.Size.IsEmpty) E.Append(" style=\"font-size:" + anEvent.Font.Size + ";");
				if (anEvent.Font.Bold)
				{
					if (!anEvent.Font.Size.IsEmpty) E.Append("font-weight:bold;");
					else E.Append(" style=\"font-weight:bold;");
				}
				if (anEvent.Font.Italic)
				{
					if (! anEvent.Font.Size.IsEmpty || anEvent.Font.Bold) E.Append("font-style:italic"); 
					else E.Append("style=\"font-style:italic");
				}
				E.Append("\"");
			}
        
			E.Append(">");
			// T0 closes the notes FONT tag opened by E. It is also used after the default Webdings
			// glyph FONT tags.
			T0 = "</FONT>";

			// T0C is an attribute fragment from ColorToStyle that is placed inside TD tags to
			// paint the caption background and gradient for the current browser. TT0C starts as
			// the same fragment and is used on the narrow glyph cells.
			T0C = ColorToStyle(anEvent.Caption.BackColor,anEvent.Caption.BackColorTo,anEvent.Caption.GradientDirection,_browser);
			TT0C=T0C;
			
			
			// For IE with a horizontal caption gradient, the glyph cells use a plain bgcolor of
			// the gradient's end colour instead of repeating the gradient fragment.
			if 
				(
				(anEvent.Caption.BackColorTo!=Color.Empty)
				&&
				(_browser.Equals(BrowserType.IE))
				&&
				(anEvent.Caption.GradientDirection==GradientDirection.Horizontal)
				)
				TT0C=" bgcolor=\"" + HtmlUtil.RGBtoHex(anEvent.Caption.BackColorTo) + "\" ";


			// TextAlignHorizontal comes from the caption's alignment and is used on the caption
			// cell. TextAlignVertical comes from the event's alignment and is used on the notes
			// cell. Both produce a horizontal align attribute that defaults to left.
			TextAlignHorizontal=" align=\"left\" ";
			if (anEvent.Caption.Alignment==WebPlannerAlignment.Center) TextAlignHorizontal=" align=\"center\" ";
			else if (anEvent.Caption.Alignment==WebPlannerAlignment.Right) TextAlignHorizontal=" align=\"right\" ";
			
			TextAlignVertical=" align=\"left\" ";
			if (anEvent.Alignment==WebPlannerAlignment.Center) TextAlignVertical=" align=\"center\" ";
			else if (anEvent.Alignment==WebPlannerAlignment.Right) TextAlignVertical=" align=\"right\" ";



			// For Time and TimeText captions, totals is the date range followed by two
			// non-breaking spaces. With no DateTimeFormat it uses the short dates of StartTime and
			// EndTime. Otherwise it formats PlannerStartTime and PlannerEndTime with that pattern.
			if (anEvent.Caption.CaptionStyle==CaptionType.Time || anEvent.Caption.CaptionStyle==CaptionType.TimeText )
			{
				if (DateTimeFormat == string.Empty)	totals=anEvent.StartTime.ToShortDateString() + " - " + anEvent.EndTime.ToShortDateString()  + "&nbsp;&nbsp;";
				else totals=anEvent.PlannerStartTime.ToString(DateTimeFormat) + " - " + anEvent.PlannerEndTime.ToString(DateTimeFormat) + "&nbsp;&nbsp;";
			}
			
			
			

			// hint carries the caption text only for Text and TimeText styles. fullHint and
			// fullTotals keep the untruncated values for the tooltip built in the captioned
			// layout.
			if (anEvent.Caption.CaptionStyle==CaptionType.Text || anEvent.Caption.CaptionStyle==CaptionType.TimeText ) hint=anEvent.Caption.Text;
			fullHint = hint;
			fullTotals=totals;

			// Turning the entities into plain spaces makes each separator count as one character
			// in the length checks below.
			totals = totals.Replace("&nbsp;"," ");
			// A MaxLength of zero or less disables truncation. With both parts present, an
			// over-long totals is cut and the hint dropped; otherwise the hint gets whatever room
			// remains. Example with MaxLength 20: totals of 15 characters and a hint of 12 gives
			// the hint cut to 5 characters plus "...". Totals of 25 characters becomes 20
			// characters plus "..." and the hint is emptied.
			if (EventCaption.MaxLength>0)
			{
				if (totals.Length>0)
				{
					if (hint.Length>0)
					{
						if (totals.Length>EventCaption.MaxLength)
						{
							totals=totals.Substring(0,EventCaption.MaxLength) + "...";
							hint=string.Empty;
						}
						else
							if (totals.Length+hint.Length>EventCaption.MaxLength)
							hint=hint.Substring(0,EventCaption.MaxLength-totals.Length) + "...";
					}
					else
					{
						if (totals.Length>EventCaption.MaxLength) totals=totals.Substring(0,EventCaption.MaxLength) + "...";
					}
				}
				else
				{
					if (hint.Length>EventCaption.MaxLength) hint=hint.Substring(0,EventCaption.MaxLength) + "...";
				}
			}

			// The separator entities are appended again after truncation, so the time part always
			// ends with spacing before the text part.
			totals+="&nbsp;&nbsp;";
			// A single closing tag anywhere in the notes switches every line to raw output. Only
			// when no line contains "</" are the lines passed through HtmlUtil.HtmlAdapt.
			bool inlineHTML=false;
			foreach (ListItem val in anEvent.Text)
			{
				if (val.Text.IndexOf("</")>=0)
				{
					inlineHTML=true;
					break;
				}
			}

			int ts2=0;
			StringBuilder inNote=new StringBuilder(1024);
			// Note lines are joined with a newline for InPlace editing, where they end up inside a
			// TEXTAREA, and with <br> otherwise. No separator follows the last line, so three
			// lines get two separators.
			foreach (ListItem val in anEvent.Text)
			{
				ts2++;
				if (inlineHTML)
				
					inNote.Append(val.Text);
				else
					inNote.Append(HtmlUtil.HtmlAdapt(val.Text));
				if (ts2<anEvent.Text.Count) 
					if (EditType==EditType.InPlace) inNote.Append("\n");
					else inNote.Append("<br>");
			}

	


            // Colours used for the cell: the event's own, or its selection colours when it is
            // selected and selection display is allowed. Empty values fall back to White and
            // Black.
            Color selectionColorTmp=anEvent.BackColor;
			Color selectionFontColorTmp=anEvent.ForeColor;

			if (anEvent.Selected && ShowSel)
			{
				selectionColorTmp=anEvent.SelectionColor;
				selectionFontColorTmp=anEvent.SelectionFontColor;
			}
			
			if (selectionColorTmp == Color.Empty) selectionColorTmp = Color.White;
			if (selectionFontColorTmp == Color.Empty) selectionFontColorTmp = Color.Black;

			
			// IDIT is only used on the in-place editor cell, as mIR{row}C{column}.
			IDIT =" id=\"mIR" + row + "C" + column + "\" ";
				

			// The editor layout is used only for the item whose Items index equals
			// _editedItemIndex, and only when the part is visible and the effective flags allow
			// editing. Everything else goes to the display branches.
			if (Items.IndexOf(anEvent)==_editedItemIndex && !hidden && !ReadOnlyTmp)
			{
				// Titles for the cancel and update cells are only emitted when the hint text is
				// configured.
				string hintCanEvent = string.Empty;
				if (EventCaption.Hints.CancelEdit != string.Empty) hintCanEvent = " title=\"" + EventCaption.Hints.CancelEdit + "\" ";

				hintUpdEvent = string.Empty;
				if (EventCaption.Hints.UpdateEvent != string.Empty) hintUpdEvent = " title=\"" + EventCaption.Hints.UpdateEvent + "\" ";


				// Glyph paths get backslashes turned into slashes. An app-relative "~/" path is
				// resolved through Page.ResolveUrl, unless in simulated design mode or when there
				// is no Page. The result is wrapped in an IMG tag. The same steps repeat for every
				// glyph below.
				if (EventCaption.Glyphs.UpdateEvent != string.Empty)
				{
					T1 = EventCaption.Glyphs.UpdateEvent.Replace('\\' ,'/');
					if ((!_simulateDesigning) && T1.IndexOf("~/")>=0 && Page != null)
						T1=Page.ResolveUrl(T1);
					T1 = "<IMG src=\"" + T1 +"\">";
				}

				if (EventCaption.Glyphs.CancelEdit != string.Empty)
				{
					TC = EventCaption.Glyphs.CancelEdit.Replace('\\' ,'/');
					if ((!_simulateDesigning) && TC.IndexOf("~/")>=0 && Page != null)
						TC=Page.ResolveUrl(TC);
					TC = "<IMG src=\"" + TC +"\">";
				}
				
				
					

				// Editor layout: the first row has the caption cell, an update cell calling
				// mUpdEdit and a cancel cell calling mCancelEdit. The caption DIV is width minus
				// 40 to leave room for the two 20px cells. The second row spans those three
				// columns and holds TEXTAREA mEDITITEM{index}, sized heightEvent minus the caption
				// height. For example, 60 and 18 give 42px.
				Res.Append("" + 
					"<TD " + 
						IDIT + 
						" width=\"" + width.ToString() + "\"" + 
						" bgcolor=\"" + HtmlUtil.RGBtoHex(selectionColorTmp) + "\"" + 
						" height=\"" + heightEvent.ToString() + "px\"" + 
						" colspan=\"" + colspan.ToString() + "\"" + 
						">\n<TABLE height=\"" + heightEvent.ToString() + "\"" + 
						" width=\"" + width.ToString() + "\"" + 
						"  border=\"0\" style=\"border-collapse:collapse\"" + 
						" cellspacing=\"0\" cellpadding=\"0\"><TR>\n" + 

						"<TD " + WidthPerc + T0C + 
						TextAlignHorizontal + " style=\"font-size:" + anEvent.Caption.Font.Size.ToString() +"\">" +
						"<DIV style=\"overflow:hidden" + ColorStyle + ";width:" + 
						(width-40).ToString() + "px;\">" + 
						I + "<SPAN style=\"cursor:pointer;cursor:move\">" + 
						totals + hint + "</SPAN>" + T0 + "</DIV></TD>\n" + 
						"<TD " + hintUpdEvent + WidthPerc  + 
						" width=\"20px\" " + TT0C + 
						">\n<DIV style=\"overflow:hidden" + ColorStyle + "\">" +

						"<SPAN style=\"cursor:pointer;cursor:hand\" onclick=\"mUpdEdit('" + 
						ElementID + "'," + Items.IndexOf(anEvent).ToString() + ")\">" +

						"<FONT face=\"Webdings\" color=\"" + HtmlUtil.RGBtoHex(anEvent.Caption.ForeColor) +
						"\">" + T1 + T0 + "</SPAN></DIV></TD>\n" + 
						
						"<TD " + hintCanEvent + WidthPerc + 
						TT0C + 
						" width=\"20px\">" +
						"<DIV style=\"overflow:hidden" + ColorStyle + "\">" +

						"<SPAN style=\"cursor:pointer;cursor:hand\" onclick=\"mCancelEdit('" +
						ElementID + "'," + Items.IndexOf(anEvent) + ")\">" + TC + "</SPAN></DIV>"  +"</TD>\n" + 
						"</TR>\n<TR><TD style=\"color:" +
						HtmlUtil.RGBtoHex(selectionFontColorTmp) + "\" " + TextAlignVertical + 
						" colspan=\"3\" width=\"" + width.ToString() + "\">" + 
                        "<DIV style=\"overflow:hidden;height:" + (heightEvent-anEvent.Caption.Height).ToString() + "px;width:" + width.ToString() +
						"px;\">" + E +
						"<TEXTAREA" + 
						" id=\"mEDITITEM" + Items.IndexOf(anEvent) + "\"" + 
						" style=\"width:" + width.ToString() + 
						"px;height:" + (heightEvent-anEvent.Caption.Height).ToString() + 
						"px;color:" + HtmlUtil.RGBtoHex(selectionFontColorTmp) + 
						";background:" + HtmlUtil.RGBtoHex(selectionColorTmp) + "\">" + 
						inNote + "</TEXTAREA>" + T0 + "</DIV></TD></TR>\n</TABLE>\n</TD>\n");
			}
			else
			{
				// For a part that continues from an earlier period, TS becomes a prefix: the
				// configured image plus spacing, or the text "<<" as escaped entities.
				if (crossingS)
				{ 
					if (EventCaption.Glyphs.CrossingStart != string.Empty)
					{
						TS = EventCaption.Glyphs.CrossingStart.Replace('\\' ,'/');
						if ((!_simulateDesigning) && TS.IndexOf("~/")>=0 && Page != null)
							TS=Page.ResolveUrl(TS);
						TS = "<IMG src=\"" + TS +"\">&nbsp;&nbsp;";
					}
					else TS = "&lt;&lt;&nbsp;";     
				}
		 
				// For a part that continues into a later period, ES becomes a suffix: spacing plus
				// the configured image, or ">>" as entities. A non-empty ES also adds a 20px cell
				// and changes the column counts below.
				if (crossingE)
				{
					if (EventCaption.Glyphs.CrossingEnd != string.Empty)
					{
						ES = EventCaption.Glyphs.CrossingEnd.Replace('\\' ,'/');
						if ((!_simulateDesigning) && ES.IndexOf("~/")>=0 && Page != null)
							ES=Page.ResolveUrl(ES);
						ES = "&nbsp;<IMG src=\"" + ES +"\">";
					}
					else ES = "&nbsp;&gt;&gt;";
				}

				// A configured delete glyph replaces the default Webdings TL.
				if (EventCaption.Glyphs.DeleteEvent != string.Empty)
				{
					TL = EventCaption.Glyphs.DeleteEvent.Replace('\\' ,'/');
					if ((!_simulateDesigning) && TL.IndexOf("~/")>=0 && Page != null)
						TL=Page.ResolveUrl(TL);
					TL = "<IMG src=\"" + TL +"\">";
				}
				
				// titleW is the room left for the caption text after the fixed-width cells. It is
				// width minus 40 minus the 2px track, or minus 53 when a 13px flag cell is
				// present. Each extra glyph cell takes another 20. Example: width 200, flagged,
				// with end marker and recurrence gives 200-53-2-20-20 = 105.
				int trackW=2;
				int titleW=width-40-trackW;
				if (anEvent.Flagged) titleW=width-53-trackW;
				if (ES!=string.Empty) titleW-=20;
				
				if (anEvent.ShowvCalendarFile) titleW-=20;

				if (anEvent.Recurrency!=string.Empty) titleW-=20;
				if (anEvent.ShowCustomGlyph) titleW-=20;
				
				MouseEvents = string.Empty;

				// The event hint can be replaced by an attached hint handler. Only on that path
				// are double quotes turned into apostrophes.
				TT = anEvent.Hint;

				if (_eventHint!=null)
				{ 
					PlannerEventHintEventArgs args = new PlannerEventHintEventArgs(Items.IndexOf(anEvent),anEvent,TT);
					_eventHint(this,args);
					TT=args.Hint.Replace("\"","'");
				}				


				// A single onmouseover attribute carries up to two calls, and its quotes are added
				// only when at least one call is present. Example with both:
				// onmouseover="mmH('id',3,0,event); idceMO(3);".
				if (TT!=string.Empty || ClientEvents.EventMouseOver!=string.Empty) MouseEvents=" onmouseover=\"";

				// mmH gets the element id, the event's Items index, its partsOfEvent entry and the
				// DOM event, so the client can place the hint for that part.
				if (TT != string.Empty) MouseEvents += "mmH('" + ElementID + "'," + Items.IndexOf(anEvent).ToString() + "," + partsOfEvent[_events.IndexOf(anEvent)] + ",event);";
				if (ClientEvents.EventMouseOver!=string.Empty) MouseEvents += " " + ElementID + "ceMO(" + Items.IndexOf(anEvent).ToString() + ");";
				if (TT!=string.Empty || ClientEvents.EventMouseOver!=string.Empty) MouseEvents += "\"";
				// Client handlers for mouse down, leave, right click and double click are only
				// attached when the matching ClientEvents entry is set or, for leave, when hints
				// hide on leave.
				if (ClientEvents.EventMouseDown!=string.Empty) MouseEvents += " onmousedown=\"" + ElementID + "ceMD(" + Items.IndexOf(anEvent).ToString() + ");\"";

				if (TT != string.Empty && EventHints.HideOnLeave) MouseEvents += " onmouseout=\"mmLeave('" + ElementID + "'," + Items.IndexOf(anEvent).ToString() + ");\"";
				// For right clicks, onmouseup calls the ceRC function with the event key, and
				// onmouseout clears document.oncontextmenu.
				if (ClientEvents.EventRightClick!=string.Empty) MouseEvents  += " onmouseup=\"" + ElementID + "ceRC(" + Items.IndexOf(anEvent).ToString() + ",'" + anEvent.Key + "',event);\""  + 
														" onmouseout=\"document.oncontextmenu=null;\"";
				if (ClientEvents.EventDoubleClick!=string.Empty) MouseEvents +=  " ondblclick=\"" + ElementID + "ceDC(" + Items.IndexOf(anEvent).ToString() + ");\"";


				// The hint body is rendered once into _hiddenHints as DIV {ElementID}HNT{index}.
				// Its class is ElementID with underscores removed plus "Hint". This happens
				// whenever the event has a hint or a hint handler is attached, even if the final
				// text is empty.
				if (anEvent.Hint!=string.Empty || _eventHint!=null)
					_hiddenHints.Append("<DIV id=\"" + ElementID + "HNT" + _events.IndexOf(anEvent).ToString() + "\" class=\"" +  ElementID.Replace("_","") + "Hint\">" + TT + "</DIV>");



				// A hidden part is rendered as an invisible, absolutely positioned DIV with the
				// event's size and colours. The drag script calls mmU on mouse up and mResizeItem
				// on mouse move.
				if (hidden)
				{
					// OpDD is the -moz-opacity value built with integer division, while the alpha
					// filter gets the raw percentage. Example: 75 gives "0.7", and 5 gives "0.0".
					// At 100 or more it stays "1".
					string OpDD="1";
					if (DragDropOpacity<100) OpDD="0." + (DragDropOpacity/10);

					Res.Append("<DIV id=\"" + ElementID + "ITEM" + _events.IndexOf(anEvent).ToString() + "D" + partsOfEvent[_events.IndexOf(anEvent)] + "\" " +
						"style=\"border:thin solid " + HtmlUtil.RGBtoHex(anEvent.TrackBarColor)  + "; overflow:hidden;" +
						"filter: alpha(opacity=" + DragDropOpacity + ") progid:DXImageTransform.Microsoft.Shadow(color=#777777, Direction=135, Strength=3);" +
						"-moz-opacity:" + OpDD +
						";background-color:" + HtmlUtil.RGBtoHex(selectionColorTmp) + ";" +
						"position:absolute;visibility:hidden;height:" + heightEvent.ToString() + "px;" +
						"width:" + width.ToString() + "px;" +
						"\" onMouseUp=\"mmU('" + ElementID + "',event)\" " +
						"onMouseMove=\"mResizeItem('" + ElementID + "',event)\"\"" +
						"><TABLE border=\"0\" width=100% style=\"border-collapse:collapse\" cellspacing=\"0\" cellpadding=\"0\">");
					// The ghost gets a caption row only when a caption style is set. It reuses the
					// caption text, any crossing-start prefix and the same glyph cells as the
					// visible layout, but with no click handlers except the vCalendar postback.
					if (anEvent.Caption.CaptionStyle != CaptionType.None)
					{
						Res.Append("<TR style=\"font-size:" + anEvent.Caption.Font.Size.ToString() + "\">\n" + 
							"<TD " + WidthPerc + T0C + ">" + I + "<DIV style=\"overflow:hidden" + ColorStyle + "\">" + TS + totals + hint + "</DIV>" + T0 + "</TD>\n");
						
						// The vCalendar glyph cell posts back to this control with the argument
						// "vCalendar" followed by the event's _events index.
						if (anEvent.ShowvCalendarFile)
						{
							vCalFile=string.Empty;

							string vCalPic="<FONT face=\"Webdings\" color=\"" + HtmlUtil.RGBtoHex(anEvent.Caption.ForeColor) +"\">&#166;</FONT>";
							if (EventCaption.Glyphs.vCalendarEvent!="")
							{
								vCalPic = EventCaption.Glyphs.vCalendarEvent.Replace('\\' ,'/');
								if ((!_simulateDesigning) && vCalPic.IndexOf("~/")>=0 && Page != null)
									vCalPic=Page.ResolveUrl(vCalPic);
				
								vCalPic = "<IMG src=\"" + vCalPic + "\">";
							}

							
							string vEventID="vCalendar" + _events.IndexOf(anEvent).ToString();
							string vPage=ElementID;
								
							string vClick="__doPostBack('" + vPage + "','" + vEventID + "')";

							vC="<SPAN style=\"cursor:pointer;cursor:hand;\" onclick=\"" + vClick + "\">";

							vCalFile="<TD title=\"" + EventCaption.Hints.vCalendarFileEvent + "\" valign=\"top\"" +
								TT0C  + " width=\"20px\"><DIV style=\"overflow:hidden;" + ColorStyle + "width:20px\">" + vC + vCalPic + "</SPAN></DIV></TD>";

							
							Res.Append(vCalFile +"\n");	
						}	
						
						// In the ghost layout, the custom glyph cell has no click script; vC2 is
						// left empty.
						if (anEvent.ShowCustomGlyph)
						{
							vCust=string.Empty;
							string vCustom="<FONT face=\"Webdings\" color=\"" + HtmlUtil.RGBtoHex(anEvent.Caption.ForeColor) +"\">~</FONT>";
							if (EventCaption.Glyphs.CustomEvent!="")
							{
								vCustom = EventCaption.Glyphs.CustomEvent.Replace('\\' ,'/');
								if ((!_simulateDesigning) && vCustom.IndexOf("~/")>=0 && Page != null)
									vCustom=Page.ResolveUrl(vCustom);
								vCustom = "<IMG src=\"" + vCustom + "\">";
							}

							vC2=string.Empty;

							vCust="<TD title=\"" + EventCaption.Hints.CustomEvent + "\" valign=\"top\"" +
								TT0C  + " width=\"20px\"><DIV style=\"overflow:hidden;" + ColorStyle + "width:20px;\">" + vC2 + vCustom + "</SPAN></DIV></TD>";
							Res.Append(vCust +"\n");	
						}

						if (anEvent.Recurrency!=string.Empty)
						{
							vRec=string.Empty;
							
							string vReccur="<FONT face=\"Webdings\" color=\"" + HtmlUtil.RGBtoHex(anEvent.Caption.ForeColor) +"\">q</FONT>";
							if (EventCaption.Glyphs.RecurrentEvent!="")
							{
								vReccur = EventCaption.Glyphs.RecurrentEvent.Replace('\\' ,'/');
								if ((!_simulateDesigning) && vReccur.IndexOf("~/")>=0 && Page != null)
									vReccur=Page.ResolveUrl(vReccur);
						
								vReccur = "<IMG src=\"" + vReccur + "\">";
							}

							vC2 = string.Empty;

							vRec="<TD title=\"" + EventCaption.Hints.RecurrentEvent + "\" valign=\"top\"" +
								TT0C  + " width=\"20px\"><DIV style=\"overflow:hidden;" + ColorStyle + "width:20px;\">" + vC2 + vReccur + "</SPAN></DIV></TD>";

							Res.Append(vRec +"\n");	
						}

						// The edit glyph is shown only when editing is not InPlace and the event
						// is not read-only. Otherwise the cell holds a blank DIV of the same 20px
						// width.
						Res.Append("<TD width=\"20px\" " + TT0C + " align=\"right\">\n");

						TC = "";
						if (EventCaption.Glyphs.EditEvent != "" )
						{
							TC = EventCaption.Glyphs.EditEvent.Replace('\\' ,'/');
							if ((!_simulateDesigning) && TC.IndexOf("~/")>=0 && Page != null)
								TC=Page.ResolveUrl(TC);
							TC = "<IMG src=\"" + TC +"\">";
						}

						if (EditType!=EditType.InPlace && !ReadOnlyTmp)
						{
							if (TC=="")
								Res.Append("<FONT face=\"Webdings\" color=\"" + HtmlUtil.RGBtoHex(anEvent.Caption.ForeColor) +"\">" + 
									"<DIV style=\"overflow:hidden" + ColorStyle + ";width:20px\">&#158;</DIV>" + T0 + "</TD>\n");
							else
								Res.Append(TC + "</TD>\n");
						}
						else
						{
							Res.Append("<FONT face=\"Webdings\" color=\"" + HtmlUtil.RGBtoHex(anEvent.Caption.ForeColor) +"\">" + 
								"<DIV style=\"overflow:hidden" + ColorStyle + ";width:20px\">&nbsp;</DIV>" + T0 + "</TD>\n");
						}

						// The delete glyph is shown only when deletion is allowed and the event is
						// editable. Otherwise an empty 20px cell keeps the row the same width.
						if (AllowDel && !ReadOnlyTmp)
							Res.Append("<TD width=\"20px\" " + TT0C + " align=\"right\"><DIV style=\"overflow:hidden;width:20px\">" + TL + "</DIV></TD>");
						else
							Res.Append("<TD width=\"20px\" " + TT0C + " align=\"right\"><DIV style=\"overflow:hidden;width:20px\">&nbsp;</DIV></TD>");

						if (ES != "")
							Res.Append("<TD width=\"20px\" " + TT0C + " align=\"right\"><DIV style=\"overflow:hidden;width:20px\">" + ES + "</DIV></TD>");

						// A flagged event gets a 13px flag cell: a Wingdings 3 character in
						// FlagColor, or the configured image.
						if (anEvent.Flagged)
						{
							string flag="<FONT face=\"Wingdings 3\" color=\"" + HtmlUtil.RGBtoHex(anEvent.FlagColor) +"\">{</FONT>";
							if (EventCaption.Glyphs.FlaggedEvent != "" )
							{
								flag = EventCaption.Glyphs.FlaggedEvent.Replace('\\' ,'/');
								if ((!_simulateDesigning) && flag.IndexOf("~/")>=0 && Page != null)
									flag=Page.ResolveUrl(flag);
								flag = "<IMG src=\"" + flag +"\">";
							}
							Res.Append("<TD width=\"13px\" " + TT0C + " align=\"right\"><DIV style=\"position:relative;top:-3px;left:1px;font-size:12pt;cursor:move;overflow:hidden;width:13px\">" + flag + "</DIV></TD>");
						}

						// The body row's height is heightEvent minus the caption height. It is
						// padded with empty 20px cells, plus one more when an end marker exists.
						Res.Append("</TR><TR><TD height=\"" + (heightEvent-anEvent.Caption.Height).ToString() + 
							"px\"><DIV style=\"overflow:hidden;height:" + (heightEvent-anEvent.Caption.Height).ToString() + "px\">" + 
							E + inNote + T0 + "</DIV></TD>\n" + 
							"<TD width=\"20px\"><DIV style=\"overflow:hidden;width:20px\">&nbsp;</DIV></TD>" + 
							"<TD width=\"20px\"><DIV style=\"overflow:hidden;width:20px\">&nbsp;</DIV></TD>");
						if (ES != "") Res.Append("<TD width=\"20px\"><DIV style=\"overflow:hidden;width:20px\">&nbsp;</DIV></TD>");
						Res.Append("</TR></TABLE>");
					}
					else
					{
						// With no caption, the ghost has only the body row, still sized
						// heightEvent minus the caption height.
						Res.Append("<TR><TD height=\"" + (heightEvent-anEvent.Caption.Height).ToString() + 
							"px\"><DIV style=\"overflow:hidden;height:" + (heightEvent-anEvent.Caption.Height).ToString() + "px\">" + 
							E + inNote + T0 + "</DIV></TD>\n");
						Res.Append("</TR></TABLE>");
					}
					Res.Append("</DIV>");
				}
				else
				{					
					// Visible layout. rowspan is only written when greater than one.
					RowSpan="";
					if (rowspan>1) RowSpan=" rowspan=\"" + rowspan.ToString() + "\" ";	
			
					// Caption-less visible layout: a left resize bar, the notes area filling the
					// middle, and a right resize bar in one row.
					if (anEvent.Caption.CaptionStyle==CaptionType.None)
					{
						RowSpan="";
						if (rowspan>1) RowSpan=" rowspan=\"" + rowspan.ToString() + "\" ";	
				 
						Res.Append("<TD " + 
							RowSpan + 
							MouseEvents + 
							" width=\"" + width.ToString() + 
							"\" bgcolor=\"" + HtmlUtil.RGBtoHex(selectionColorTmp) +
							 "\""+ 
							" height=\"" + heightEvent.ToString() + "px\" colspan=\"" +
							colspan.ToString() + "\""+
							" id=\"" + ElementID + 
							"ITEM" + _events.IndexOf(anEvent).ToString() + 
							"_" + partsOfEvent[_events.IndexOf(anEvent)] +"\">\n" +
							"<DIV style=\"overflow:hidden;height:" + heightEvent.ToString() + 
							"px;width:" + width.ToString() + "px;\">\n" + 
							"<TABLE height=\"" + heightEvent.ToString() + "px\"" + 
							" width=\"" + width.ToString() + "\"" + 
							" border=\"0\" bordercolor=\"black\"" +
							" style=\"border-collapse:collapse\" cellspacing=\"0\" cellpadding=\"0\"><TR>\n");
							
						// The left bar is active (track colour, resize cursor, mStartResize with
						// "RT") only when the part does not cross in from the left, the event can
						// move and resize, and neither the control nor the event is read-only.
						// Otherwise an invisible bar with the same id and width keeps the layout
						// unchanged.
						if (!crossingS && !FPos && !FSize && !ReadOnly && !ReadOnlyTmp)
						{
							Res.Append("<TD><DIV id=\"mITEM" + _events.IndexOf(anEvent).ToString() + "RT\" " + 
								" style=\"overflow:hidden;height:" + heightEvent.ToString() + 
								"px;width:" + TrackBarWidth + 
								"px;background-color:" + HtmlUtil.RGBtoHex(anEvent.TrackBarColor) + 
								";cursor:pointer;cursor:w-resize\" " + 
								"onMouseDown=\"mStartResize('" + ElementID + "','mITEM" + _events.IndexOf(anEvent).ToString() + 
								"RT','" + partsOfEvent[_events.IndexOf(anEvent)] + "',event)\">&nbsp;</DIV></TD>");
						}
						else
						{
							Res.Append("<TD><DIV id=\"mITEM" + _events.IndexOf(anEvent).ToString() + "RT\" " + 
								" style=\"visibility:hidden;overflow:hidden;height:" + heightEvent.ToString() + 
								"px;width:" + TrackBarWidth + 
								"px;background-color:red;cursor:pointer;cursor:w-resize\" " + 
								"onMouseDown=\"mStartResize('" + ElementID + "','mITEM" + _events.IndexOf(anEvent).ToString() + 
								"RT','" + partsOfEvent[_events.IndexOf(anEvent)] + "',event)\">&nbsp;</DIV></TD>");
						}


						// The middle cell's width is width minus the track minus both bars plus
						// one. Example: width 200 and TrackBarWidth 4 give 200-2-8+1 = 191.
						// Returning false from onmousedown stops the browser's default mousedown
						// handling there.
						Res.Append("<TD onmousedown=\"return false\"><DIV style=\"overflow:hidden;height:" + heightEvent.ToString() + 
							"px;width:" + (width-trackW-TrackBarWidth*2+1).ToString() +
							"px\"><TABLE width=100% border=\"0\" cellspacing=\"0\" cellpadding=\"0\" style=\"border-collapse:collapse\" >");
				
						// The notes cell spans the three columns of the inner table.
						int sub_width=3;
						
						// Clicking the notes calls mItemCall with "Select", passing the part, the
						// colour set, the key, the read-only flag and thisFontCap. For DetailEdit
						// only the control-wide ReadOnly blocks this, so a read-only event stays
						// clickable. Other edit types also require the event to be editable.
						TT2 = "";
						if (EditType !=EditType.DetailEdit)
						{
							if(!ReadOnlyTmp && !ReadOnly)
							{
								TT2 = "style=\"color:" + HtmlUtil.RGBtoHex(selectionFontColorTmp) + ";cursor:pointer;cursor:hand\" " +
									" onClick=\"mItemCall('" + 
									ElementID + "','Select','" + _events.IndexOf(anEvent).ToString() + "','" + partsOfEvent[_events.IndexOf(anEvent)] +
									"','" + HtmlUtil.RGBtoHex(anEvent.SelectionColor) + "','" + HtmlUtil.RGBtoHex(anEvent.SelectionFontColor) + "','" + HtmlUtil.RGBtoHex(anEvent.BackColor) +
									"','" + HtmlUtil.RGBtoHex(anEvent.ForeColor)  + "','" + anEvent.Key + "','" + ReadOnlyTmp.ToString()  +
									"'," + thisFontCap.ToString() + ",event,true,'" + anEvent.ShowViewTarget.ToString().ToLower() + "')\"; \n";
							}
						}
						else
							if(!ReadOnly)
						{
							TT2 = "style=\"color:" + HtmlUtil.RGBtoHex(selectionFontColorTmp) + ";cursor:pointer;cursor:hand\" " +
								" onClick=\"mItemCall('" + 
								ElementID + "','Select','" + _events.IndexOf(anEvent).ToString() + "','" + partsOfEvent[_events.IndexOf(anEvent)] +
								"','" + HtmlUtil.RGBtoHex(anEvent.SelectionColor) + "','" + HtmlUtil.RGBtoHex(anEvent.SelectionFontColor) + "','" + HtmlUtil.RGBtoHex(anEvent.BackColor) +
								"','" + HtmlUtil.RGBtoHex(anEvent.ForeColor)  + "','" + anEvent.Key + "','" + ReadOnlyTmp.ToString()  +
								"'," + thisFontCap.ToString() + ",event,true,'" + anEvent.ShowViewTarget.ToString().ToLower() + "')\"; \n";
						}

						hintUpdEvent = string.Empty;
						if (EditType !=EditType.None && EventCaption.Hints.EditEvent!= string.Empty) hintUpdEvent = " title=\"" + EventCaption.Hints.EditEvent + "\" ";

						// The notes cell id is {ElementID}IT{index}_{part}, and the notes DIV id
						// is mNOTES_{index}. Client script looks elements up by these formats.
						Res.Append("<TR>\n" + "<TD " + hintUpdEvent +
							" id=\"" + ElementID + 
							"IT" + _events.IndexOf(anEvent).ToString() + 
							"_" + partsOfEvent[_events.IndexOf(anEvent)] + 
							"\" " + TextAlignVertical + TT2 + 
							" colspan=\"" + sub_width.ToString() + "\" height=\"" + 
							heightEvent.ToString() + "px\">" + 
							E + 
							"<DIV id=\"mNOTES_" + _events.IndexOf(anEvent).ToString() + 
							"\" style=\"overflow:hidden;height:" + 
							heightEvent.ToString() + 
							"px;width:" + (width-trackW).ToString() +	"px\">" + 
							inNote + "</DIV>" + T0 + "</TD></TR>\n</TABLE>\n</DIV>\n</TD>\n<TD>");

						// The right bar (RD) is active whenever neither the event nor the control
						// is read-only. Otherwise it is an invisible placeholder without a resize
						// handler.
						if (!ReadOnlyTmp && !ReadOnly)
						{
							Res.Append("<DIV id=\"mITEM" + _events.IndexOf(anEvent).ToString() + "RD\" style=\"background-color:" +
								HtmlUtil.RGBtoHex(anEvent.TrackBarColor) +";cursor:pointer;cursor:e-resize; width:" + TrackBarWidth
								+	"px;overflow:hidden;height:" + heightEvent.ToString() 
								+	"px\" onMouseDown=\"mStartResize('" + ElementID + "', 'mITEM" + _events.IndexOf(anEvent).ToString() 
								+	"RD','" + partsOfEvent[_events.IndexOf(anEvent)] + "',event)\">&nbsp;</DIV>");
						}
						else
						{
							Res.Append("<DIV id=\"mITEM" + _events.IndexOf(anEvent).ToString() + "RD\" style=\"visibility:hidden;background-color:" +
								HtmlUtil.RGBtoHex(anEvent.TrackBarColor) +";width:" + TrackBarWidth
								+	"px;overflow:hidden;height:" + heightEvent.ToString() 
								+	"px\">&nbsp;</DIV>");
						}

						Res.Append("</TD></TR></TABLE></DIV></TD>");
					}
					else
					{
					
						// Captioned visible layout: resize bars around an inner table. Its first
						// row holds the caption and glyph cells; its second row holds the notes
						// spanning them.
						RowSpan="";
						
						string tooltip=string.Empty;

						// The caption tooltip depends on CaptionHintStyle. CaptionHint uses the
						// event's caption hint. Caption uses the untruncated time range plus text.
						// CaptionAndNotes adds the non-empty note lines with CRLF breaks. Text
						// values are attribute-encoded. Any other style leaves the tooltip empty,
						// so no title is written.
						switch (_eventCaption.CaptionHintStyle)
						{
							case CaptionHintContent.CaptionHint:
								tooltip=HttpUtility.HtmlAttributeEncode(anEvent.Caption.Hint);
								break;
							case CaptionHintContent.Caption:
								tooltip=fullTotals + HttpUtility.HtmlAttributeEncode(fullHint);
								break;
							case CaptionHintContent.CaptionAndNotes:
								StringBuilder tmp=new StringBuilder();
								int cc=0;
								ts2=anEvent.Text.Count;

								for (int i=0;i<ts2;i++)
								{
									ListItem val=anEvent.Text[i];
									if (val.Text!=string.Empty)
									{
										tmp.Append(HttpUtility.HtmlAttributeEncode(val.Text));
										if (cc<ts2-1)
											tmp.Append("\r\n");
									}
								}

								if (tmp.Length>0)
									tooltip=fullTotals + HttpUtility.HtmlAttributeEncode(fullHint) + "\r\n" + tmp.ToString();
								else
									tooltip=fullTotals + HttpUtility.HtmlAttributeEncode(fullHint);
								break;
						}

						LL = "";
						if (tooltip!="") LL = " title=\"" + tooltip + "\" ";
		
						if (rowspan>1) RowSpan=" rowspan=\"" + rowspan.ToString() + "\" ";	
				 
						Res.Append("<TD " + 
							RowSpan + 
							MouseEvents + 
							" width=\"" + width.ToString() + 
							"\" bgcolor=\"" + HtmlUtil.RGBtoHex(selectionColorTmp) +
							 "\""+ 
							" height=\"" + heightEvent.ToString() + "px\" colspan=\"" +
							colspan.ToString() + "\"" +
							" id=\"" + ElementID + 
							"ITEM" + _events.IndexOf(anEvent).ToString() + "_" + 
							partsOfEvent[_events.IndexOf(anEvent)] +"\">\n" +
							"<DIV style=\"overflow:hidden;height:" + heightEvent.ToString() + 
							"px;width:" + width.ToString() + "px;\">\n" + 
							"<TABLE height=\"" + heightEvent.ToString() + "px\"" + 
							" width=\"" + width.ToString() + "\"" + 
							" border=\"0\" bordercolor=\"black\"" +
							" style=\"border-collapse:collapse\" cellspacing=\"0\" cellpadding=\"0\"><TR>\n");


						// The left bar is active under the same conditions as in the caption-less
						// layout, except that only the control-wide ReadOnly is checked here; the
						// per-event ReadOnlyTmp is not.
						if (!crossingS && !FPos && !FSize && !ReadOnly)
						{
							Res.Append("<TD><DIV id=\"mITEM" + _events.IndexOf(anEvent).ToString() + "RT\" " + 
								" style=\"overflow:hidden;height:" + heightEvent.ToString() + 
								"px;width:" + TrackBarWidth + 
								"px;background-color:" + HtmlUtil.RGBtoHex(anEvent.TrackBarColor) + 
								";cursor:pointer;cursor:w-resize\" " + 
								"onMouseDown=\"mStartResize('" + ElementID + "','mITEM" + _events.IndexOf(anEvent).ToString() + 
								"RT','" + partsOfEvent[_events.IndexOf(anEvent)] + "',event)\">&nbsp;</DIV></TD>");
						}
						else
						{
							Res.Append("<TD><DIV id=\"mITEM" + _events.IndexOf(anEvent).ToString() + "RT\" " + 
								" style=\"visibility:hidden;overflow:hidden;height:" + heightEvent.ToString() + 
								"px;width:" + TrackBarWidth + 
								"px;background-color:red;cursor:pointer;cursor:w-resize\" " + 
								"onMouseDown=\"mStartResize('" + ElementID + "','mITEM" + _events.IndexOf(anEvent).ToString() + 
								"RT','" + partsOfEvent[_events.IndexOf(anEvent)] + "',event)\">&nbsp;</DIV></TD>");
						}
						Res.Append("<TD onmousedown=\"return false\"><DIV style=\"overflow:hidden;height:" + heightEvent.ToString() + "px;width:" + 
							(width-trackW-TrackBarWidth*2+1).ToString() + "px;\">" + 
							"<TABLE width=100% border=\"0\" cellspacing=\"0\" cellpadding=\"0\" style=\"border-collapse:collapse\" ><TR>");
				
						// The title height is clamped to the event height. For example, a caption
						// height of 18 in a 12px event gives 12.
						int titleH=anEvent.Caption.Height;
						if (heightEvent<anEvent.Caption.Height) titleH=heightEvent;

						Res.Append("<TD valign=\"top\" width=\"" + titleW.ToString() + 
							"px\" height=\"" + titleH.ToString() 
							+ "px\" " + T0C + TextAlignHorizontal + ">");
						
						// clickable tells mStartMove whether the caption may also act as a click
						// target. It is true only for an editable event whose caption style is
						// neither None nor Time.
						bool clickable=(!ReadOnlyTmp && anEvent.Caption.CaptionStyle!=CaptionType.None && anEvent.Caption.CaptionStyle!=CaptionType.Time);

						// The caption is wrapped in a move handle calling mStartMove only when the
						// event can move and the control is not read-only. The closing SPAN below
						// uses the same condition, so the two must change together.
						if (!FPos && !ReadOnly)
							Res.Append("<SPAN onmousedown=\"return mStartMove('" + ElementID + "','" + _events.IndexOf(anEvent).ToString() + 
							"','" + partsOfEvent[_events.IndexOf(anEvent)] + "','" + 
							clickable.ToString() + "',event)\" "+
							"style=\"cursor:pointer;cursor:move\">");



						// H1 is a CSS height fragment for the caption DIVs and H2 an HTML height
						// attribute for the glyph cells. Both are set only when the caption height
						// is fixed.
						string H1="";
						string H2="";
						if (anEvent.Caption.FixedHeight)
						{
							H1="; height:" + titleH.ToString() + "px";
							H2="height=\"" + titleH.ToString() + "px\" ";
						}

						// The caption is an inner two-cell table: the crossing prefix plus time
						// range in one cell, and the text in DIV mDIVITEM{index} in the other.
						// Both cells carry the tooltip in LL.
						Res.Append(I + "<DIV style=\"overflow:hidden;" + H1 + "px;width:" + titleW.ToString() +
							"px;\"><TABLE border=\"0\" style=\"border-collapse:collapse\" cellspacing=\"0\" cellpadding=\"0\"><TR><TD " + LL + " valign=\"top\" style=\"color:" + 
							HtmlUtil.RGBtoHex(anEvent.Caption.ForeColor) + ";font-size:" +	anEvent.Caption.Font.Size.ToString() + "\">" +
							I + "<DIV style=\"overflow:hidden;" + H1 + "\">" + TS + totals + "</DIV>" + T2 + "</TD><TD " + LL + " valign=\"top\" style=\"color:" + 
							HtmlUtil.RGBtoHex(anEvent.Caption.ForeColor) + "\">" + I + "<DIV id=\"mDIVITEM" + 
							_events.IndexOf(anEvent).ToString() + "\" style=\"overflow:hidden;" + H1 + "\">" + hint + "</DIV>" + T2 +
							"</TD></TR></TABLE></DIV>" + T0);
						if (!FPos && !ReadOnly) Res.Append("</SPAN>");
						Res.Append("</TD>\n");
						
						// Same vCalendar postback cell as in the ghost layout.
						if (anEvent.ShowvCalendarFile)
						{
							vCalFile=string.Empty;

							string vCalPic="<FONT face=\"Webdings\" color=\"" + HtmlUtil.RGBtoHex(anEvent.Caption.ForeColor) +"\">&#166;</FONT>";
							if (EventCaption.Glyphs.vCalendarEvent!="")
							{
								vCalPic = EventCaption.Glyphs.vCalendarEvent.Replace('\\' ,'/');
								if ((!_simulateDesigning) && vCalPic.IndexOf("~/")>=0 && Page != null)
									vCalPic=Page.ResolveUrl(vCalPic);
				
								vCalPic = "<IMG src=\"" + vCalPic + "\">";
							}

							
							string vEventID="vCalendar" + _events.IndexOf(anEvent).ToString();
							string vPage=ElementID;
								
							string vClick="__doPostBack('" + vPage + "','" + vEventID + "')";
							vC="<SPAN style=\"cursor:pointer;cursor:hand;\" onclick=\"" + vClick + "\">";

							vCalFile="<TD title=\"" + EventCaption.Hints.vCalendarFileEvent + "\" valign=\"top\"" +
								TT0C  + " width=\"20px\"><DIV style=\"overflow:hidden;" + ColorStyle + "width:20px;\">" + vC + vCalPic + "</SPAN></DIV></TD>";

							
							Res.Append(vCalFile +"\n");	
						}

						if (anEvent.ShowCustomGlyph)
						{
							vCust=string.Empty;
							string vCustom="<FONT face=\"Webdings\" color=\"" + HtmlUtil.RGBtoHex(anEvent.Caption.ForeColor) +"\">~</FONT>";
							if (EventCaption.Glyphs.CustomEvent!="")
							{
								vCustom = EventCaption.Glyphs.CustomEvent.Replace('\\' ,'/');
								if ((!_simulateDesigning) && vCustom.IndexOf("~/")>=0 && Page != null)
									vCustom=Page.ResolveUrl(vCustom);
								vCustom = "<IMG src=\"" + vCustom + "\">";
							}

							// The custom glyph's click script is built in pieces. It calls
							// {ElementID}CustomClick when a client handler is set. It then calls
							// mItemCall with "Custom" when DetailEdit.CustomTarget is set, or,
							// failing that, posts back "CustomClick#{index}" when a server handler
							// is attached.
							vCC = string.Empty;
							vC2=string.Empty;

							vC = string.Empty;
							
							if (ClientEvents.EventCustomClick != string.Empty)
							{
								vC+=ElementID + "CustomClick('" + _events.IndexOf(anEvent).ToString() + "');";
							}
							
							if (DetailEdit.CustomTarget != string.Empty)
							{
								vC+="mItemCall('" + ElementID + "','Custom','" + _events.IndexOf(anEvent).ToString() +
									"','" + partsOfEvent[_events.IndexOf(anEvent)] + "','" + HtmlUtil.RGBtoHex(anEvent.SelectionColor) + "','" +
									HtmlUtil.RGBtoHex(anEvent.SelectionFontColor) + "','" + HtmlUtil.RGBtoHex(anEvent.BackColor) + "','" + HtmlUtil.RGBtoHex(anEvent.ForeColor)  + "','" 
									+ anEvent.Key + "','" + ReadOnlyTmp.ToString() + "'," + thisFontCap.ToString() + 
									",event,true,'" + anEvent.ShowViewTarget.ToString().ToLower() + "')";
							}
							else
								if (_eventCustomClick != null)
							{
								vC+="__doPostBack('" + ElementID + "','CustomClick#" + _events.IndexOf(anEvent).ToString() + "')";
							}
							

							// Only when some script was built is the glyph wrapped in a clickable
							// SPAN. The script is prefixed with a check that returns early while
							// the client flag mpenabled is false.
							if (vC != string.Empty)
							{
								vC = "if (! mpenabled) return;" + vC;
								vC2 = "<SPAN style=\"cursor:pointer;cursor:hand;\" onclick=\"" + vC + "\">";
								vCC="</SPAN>";
							}
							vCust="<TD title=\"" + EventCaption.Hints.CustomEvent + "\" valign=\"top\"" +
								TT0C  + " width=\"20px\"><DIV style=\"overflow:hidden;" + ColorStyle + "width:20px;\">" + vC2 + vCustom + vCC  + "</DIV></TD>";
							
							Res.Append(vCust +"\n");	
						}

						if (anEvent.Recurrency!=string.Empty)
						{
							vRec=string.Empty;
							
							string vReccur="<FONT face=\"Webdings\" color=\"" + HtmlUtil.RGBtoHex(anEvent.Caption.ForeColor) +"\">q</FONT>";
							if (EventCaption.Glyphs.RecurrentEvent!="")
							{
								vReccur = EventCaption.Glyphs.RecurrentEvent.Replace('\\' ,'/');
								if ((!_simulateDesigning) && vReccur.IndexOf("~/")>=0 && Page != null)
									vReccur=Page.ResolveUrl(vReccur);
						
								vReccur = "<IMG src=\"" + vReccur + "\">";
							}

							vC2=string.Empty;
							vCC=string.Empty;

						
							// The recurrence glyph is clickable only when
							// DetailEdit.RecurrencyTarget is set. It then calls mItemCall with
							// "Recurr".
							if (DetailEdit.RecurrencyTarget != string.Empty)
							{
								vC="mItemCall('" + ElementID + "','Recurr','" + _events.IndexOf(anEvent).ToString() +
									"','" + partsOfEvent[_events.IndexOf(anEvent)] + "','" + HtmlUtil.RGBtoHex(anEvent.SelectionColor) + "','" +
									HtmlUtil.RGBtoHex(anEvent.SelectionFontColor) + "','" + HtmlUtil.RGBtoHex(anEvent.BackColor) + "','" + HtmlUtil.RGBtoHex(anEvent.ForeColor)  + "','" 
									+ anEvent.Key + "','" + ReadOnlyTmp.ToString() + "'," + thisFontCap.ToString() + 
									",event,true,'" + anEvent.ShowViewTarget.ToString().ToLower() + "')";

								vC2="<SPAN style=\"cursor:pointer;cursor:hand;\" onclick=\"" + vC + "\">";
								vCC="</SPAN>";
							}
														
							vRec="<TD title=\"" + EventCaption.Hints.RecurrentEvent + "\" valign=\"top\"" +
								TT0C  + " width=\"20px\"><DIV style=\"overflow:hidden;" + ColorStyle + "width:20px;\">" + vC2 + vReccur + vCC  + "</DIV></TD>";

							Res.Append(vRec +"\n");	
						}

						// This TT2 is used on the edit glyph SPAN below, so clicking the edit
						// glyph calls mItemCall with "SelectFC" rather than "Select".
						TT2 = 	" onClick=\"mItemCall('" + 
							ElementID + "','SelectFC','" + _events.IndexOf(anEvent).ToString() + "','" + partsOfEvent[_events.IndexOf(anEvent)] +
							"','" + HtmlUtil.RGBtoHex(anEvent.SelectionColor) + "','" + HtmlUtil.RGBtoHex(anEvent.SelectionFontColor) + "','" + HtmlUtil.RGBtoHex(anEvent.BackColor) +
							"','" + HtmlUtil.RGBtoHex(anEvent.ForeColor)  + "','" + anEvent.Key + "','" + ReadOnlyTmp.ToString()  +
							"'," + thisFontCap.ToString() + ",event,true,'" + anEvent.ShowViewTarget.ToString().ToLower() + "')\"; \n";

						
						TT0="";
						if (EventCaption.Hints.DeleteEvent!= string.Empty) TT0 = " title=\"" + EventCaption.Hints.DeleteEvent + "\" ";

						hintUpdEvent = string.Empty;
						if (EditType !=EditType.None && EventCaption.Hints.EditEvent!= string.Empty) hintUpdEvent = " title=\"" + EventCaption.Hints.EditEvent + "\" ";

						// For Popup, Custom, DetailEdit and DetailEditEmbedded edit types the
						// caption row gets an edit glyph; other edit types get blank cells. In
						// both cases the edit and delete area covers two columns: two single
						// cells, or one cell with colspan 2.
						bool caseAB=(EditType==EditType.Popup || EditType==EditType.Custom ||  EditType==EditType.DetailEdit || EditType==EditType.DetailEditEmbedded);
						if (caseAB)
						{
							TC = "";
							if (EventCaption.Glyphs.EditEvent != "" )
							{
								TC = EventCaption.Glyphs.EditEvent.Replace('\\' ,'/');
								if ((!_simulateDesigning) && TC.IndexOf("~/")>=0 && Page != null)
									TC=Page.ResolveUrl(TC);
								TC = "<IMG src=\"" + TC +"\">";
							}

							// With delete allowed on an editable event, there is a separate edit
							// cell plus a delete cell. The delete cell calls mItemCall with
							// "Delete", the Items index and null placeholders for the colour and
							// key arguments.
							if (AllowDel && (! ReadOnlyTmp) && !ReadOnly)
							{
								Res.Append("<TD " + hintUpdEvent + H2 +  
									" width=\"20px\" " + TT0C + ">\n" + 
									"<SPAN " + TT2 + " style=\"cursor:pointer;cursor:hand\">");
							
								if (TC=="")
									Res.Append("<FONT face=\"Webdings\" color=\"" + HtmlUtil.RGBtoHex(anEvent.Caption.ForeColor) +"\">" + "&#158;" + T0);
								else
									Res.Append(TC);

								

								Res.Append("</SPAN></TD>\n" + 
									"<TD " + TT0 + H2 + TT0C + " width=\"20px\"><SPAN style=\"cursor:pointer;cursor:hand\" " +
									"onclick=\"mItemCall('" + ElementID + "','Delete'," + Items.IndexOf(anEvent) + ",null,null,null,null,null,null,null,event,false,'" + anEvent.ShowViewTarget.ToString().ToLower() + "')\">" + 
									TL + "</SPAN></TD>\n");
							} 
							else
								if (!ReadOnlyTmp && !ReadOnly)
							{
								Res.Append("<TD " + hintUpdEvent + H2 + " colspan=\"2\" width=\"20px\" " + TT0C + " align=\"right\">\n" + 
									"<SPAN " + TT2 + " style=\"cursor:pointer;cursor:hand\">");
								
								if (TC=="")
									Res.Append("<FONT face=\"Webdings\" color=\"" + HtmlUtil.RGBtoHex(anEvent.Caption.ForeColor) +"\">" + "\u009D" + T0);
								else
									Res.Append(TC);

								Res.Append( "</SPAN></TD>\n");
							}
							else
							{
								Res.Append("<TD " + H2 + 
									" colspan=\"2\" width=\"20px\" " + TT0C + " align=\"right\">\n" + 
									"&nbsp;</TD>\n");
							}

							// Flag cell, built as in the ghost layout.
							if (anEvent.Flagged)
							{
								string flag="<FONT face=\"Wingdings 3\" color=\"" + HtmlUtil.RGBtoHex(anEvent.FlagColor) +"\">{</FONT>";
								if (EventCaption.Glyphs.FlaggedEvent != "" )
								{
									flag = EventCaption.Glyphs.FlaggedEvent.Replace('\\' ,'/');
									if ((!_simulateDesigning) && flag.IndexOf("~/")>=0 && Page != null)
										flag=Page.ResolveUrl(flag);
									flag = "<IMG src=\"" + flag +"\">";
								}
								Res.Append("<TD width=\"13px\" " + TT0C + " align=\"right\"><DIV style=\"position:relative;top:-3px;left:1px;font-size:12pt;cursor:move;overflow:hidden;width:13px;\">" + flag + "</DIV></TD>");

							}
						}
						else
						{
							// Edit types without an edit glyph keep the same two-column shape: a
							// blank cell, then the delete cell when allowed, or one blank cell
							// with colspan 2.
							if (AllowDel && (! ReadOnlyTmp) && !ReadOnly)
							{
								Res.Append("<TD " + H2 + 
									" width=\"20px\" " + TT0C + ">\n" + 
									"&nbsp;</TD>\n" + 
									"<TD " + TT0 + H2 + TT0C + " width=\"20px\"><SPAN style=\"cursor:pointer;cursor:hand\" " +
									"onclick=\"mItemCall('" + ElementID + "','Delete'," + Items.IndexOf(anEvent) + ",null,null,null,null,null,null,null,event,false,'" + anEvent.ShowViewTarget.ToString().ToLower() + "')\">" + 
									TL + "</SPAN></TD>\n");
							} 
							else
								if (!ReadOnlyTmp && !ReadOnly)
							{
								Res.Append("<TD " + H2 + 
									" colspan=\"2\" width=\"20px\" " + TT0C + ">\n" + 
									"&nbsp;</TD>\n");
							}
							else
							{
								Res.Append("<TD " + H2 + 
									" colspan=\"2\" width=\"20px\" " + TT0C + " align=\"right\">\n" + 
									"&nbsp;</TD>\n");
							}


							if (anEvent.Flagged)
							{
								string flag="<FONT face=\"Wingdings 3\" color=\"" + HtmlUtil.RGBtoHex(anEvent.FlagColor) +"\">{</FONT>";
								if (EventCaption.Glyphs.FlaggedEvent != "" )
								{
									flag = EventCaption.Glyphs.FlaggedEvent.Replace('\\' ,'/');
									if ((!_simulateDesigning) && flag.IndexOf("~/")>=0 && Page != null)
										flag=Page.ResolveUrl(flag);
									flag = "<IMG src=\"" + flag +"\">";
								}
								Res.Append("<TD width=\"13px\" " + TT0C + " align=\"right\"><DIV style=\"position:relative;top:-3px;left:1px;font-size:12pt;cursor:move;overflow:hidden;width:13px;\">" + flag + "</DIV></TD>");

							}
						}

						// Unlike the earlier edit hints, this title for the notes cell also
						// requires the event and the control to be editable.
						hintUpdEvent = string.Empty;
						if (EditType !=EditType.None && EventCaption.Hints.EditEvent!= string.Empty && !ReadOnlyTmp  && !ReadOnly ) hintUpdEvent = " title=\"" + EventCaption.Hints.EditEvent + "\" ";

						// sub_width is the notes cell's colspan. It counts the caption row's
						// cells: the title plus the two edit/delete columns give 3, an end marker
						// makes it 4, and each vCalendar, recurrence, custom or flag cell adds
						// one. Example: end marker, recurrence and flag give 6.
						int sub_width;

						// When the part crosses into a later period, or the event is fixed in
						// place or size, or the control is read-only, the caption row gets a cell
						// for the ES marker. The right resize bar is then rendered invisible and
						// without a background colour.
						if (ES != string.Empty  || FSize || FPos || ReadOnly)
						{
							if (ES!="")
								sub_width=4;
							else
								sub_width=3;

							if (anEvent.ShowvCalendarFile) sub_width++;
							if (anEvent.Recurrency!=string.Empty) sub_width++;
							if (anEvent.ShowCustomGlyph) sub_width++;
							if (anEvent.Flagged) sub_width++;

							Res.Append("<TD " + TT0C + H2 + 
								" style=\"color:" + HtmlUtil.RGBtoHex(anEvent.Caption.ForeColor) + "\" width=\"20px\">" +
								ES + "</TD>");
							 
						
							Res.Append("</TR>\n<TR>\n");

							TT2 = "";
							// Here the relaxed Select rule (only the control-wide ReadOnly
							// checked) applies to the Custom edit type, whereas the other branches
							// apply it to DetailEdit.
							if (EditType !=EditType.Custom)
							{
								if(!ReadOnlyTmp && !ReadOnly)
									TT2 = "style=\"color:" + HtmlUtil.RGBtoHex(selectionFontColorTmp) + ";cursor:pointer;cursor:hand\" " +
										"onClick=\"mItemCall('" + 
										ElementID + "','Select','" + _events.IndexOf(anEvent).ToString() + "','" + partsOfEvent[_events.IndexOf(anEvent)] +
										"','" + HtmlUtil.RGBtoHex(anEvent.SelectionColor) + "','" + HtmlUtil.RGBtoHex(anEvent.SelectionFontColor) + "','" + HtmlUtil.RGBtoHex(anEvent.BackColor) +
										"','" + HtmlUtil.RGBtoHex(anEvent.ForeColor)  + "','" + anEvent.Key + "','" + ReadOnlyTmp.ToString()  +
										"'," + thisFontCap.ToString() + ",event,true,'" + anEvent.ShowViewTarget.ToString().ToLower() + "')\"; \n";
							}
							else
							{
								if(!ReadOnly)
									TT2 = "style=\"color:" + HtmlUtil.RGBtoHex(selectionFontColorTmp) + ";cursor:pointer;cursor:hand\"" +
										" onClick=\"mItemCall('" + 
										ElementID + "','Select','" + _events.IndexOf(anEvent).ToString() + "','" + partsOfEvent[_events.IndexOf(anEvent)] +
										"','" + HtmlUtil.RGBtoHex(anEvent.SelectionColor) + "','" + HtmlUtil.RGBtoHex(anEvent.SelectionFontColor) + "','" + HtmlUtil.RGBtoHex(anEvent.BackColor) +
										"','" + HtmlUtil.RGBtoHex(anEvent.ForeColor)  + "','" + anEvent.Key + "','" + ReadOnlyTmp.ToString()  +
										"'," + thisFontCap.ToString() + ",event,true,'" + anEvent.ShowViewTarget.ToString().ToLower() + "')\"; \n";
							}
						
							// The notes cell is heightEvent minus the caption height, and its DIV
							// is width minus the track. The invisible RD bar keeps its id and
							// mStartResize handler but shows no colour.
							Res.Append(
								"<TD " + hintUpdEvent + " id=\"" + ElementID + 
								"IT" + _events.IndexOf(anEvent).ToString() + 
								"_" + partsOfEvent[_events.IndexOf(anEvent)] + 
								"\" " + TextAlignVertical + TT2 + 
								" colspan=\"" + sub_width.ToString() + 
								"\" height=\"" + 
								(heightEvent-anEvent.Caption.Height).ToString() + 
								"px\" >" + E + 
								"<DIV id=\"mNOTES_" + _events.IndexOf(anEvent).ToString() + 
								"\" style=\"overflow:hidden;height:" + 
								(heightEvent-anEvent.Caption.Height).ToString() + 
								"px;width:" + (width-trackW).ToString() + "px;\">" + 
								inNote + "</DIV>" + T0 + "</TD></TR>\n</TABLE>\n</DIV>\n</TD>\n" +
								"<TD><DIV id=\"mITEM" + _events.IndexOf(anEvent).ToString() + "RD\" " +
								"style=\"visibility:hidden;" +
								"cursor:pointer;cursor:e-resize; width:" + TrackBarWidth + "px;overflow:hidden;height:" + 
								heightEvent.ToString() + "px\" " + 
								"onMouseDown=\"mStartResize('" + ElementID + "', 'mITEM" + _events.IndexOf(anEvent).ToString() 
								+	"RD','" + partsOfEvent[_events.IndexOf(anEvent)] + "',event)\">&nbsp;</DIV></TD></TR></TABLE></DIV></TD>");
						}
						else
						{
							// Otherwise no ES cell is added, and the count starts at 3 plus the
							// optional glyph cells.
							sub_width=3;
							
							if (anEvent.ShowvCalendarFile) sub_width++;
							if (anEvent.Recurrency!=string.Empty) sub_width++;
							if (anEvent.ShowCustomGlyph) sub_width++;
							if (anEvent.Flagged) sub_width++;
							
							Res.Append("</TR>\n");

							TT2 = "";
							if (EditType !=EditType.DetailEdit)
							{
								if(!ReadOnly && !ReadOnlyTmp)
									TT2 = "style=\"color:" + HtmlUtil.RGBtoHex(selectionFontColorTmp) + ";cursor:pointer;cursor:hand\" " +
										"onClick=\"mItemCall('" + 
										ElementID + "','Select','" + _events.IndexOf(anEvent).ToString() + "','" + partsOfEvent[_events.IndexOf(anEvent)] +
										"','" + HtmlUtil.RGBtoHex(anEvent.SelectionColor) + "','" + HtmlUtil.RGBtoHex(anEvent.SelectionFontColor) + "','" + HtmlUtil.RGBtoHex(anEvent.BackColor) +
										"','" + HtmlUtil.RGBtoHex(anEvent.ForeColor)  + "','" + anEvent.Key + "','" + ReadOnlyTmp.ToString()  +
										"'," + thisFontCap.ToString() + ",event,true,'" + anEvent.ShowViewTarget.ToString().ToLower() + "')\"; \n";
							}
							else
							{
								if(!ReadOnly)
									TT2 = "style=\"color:" + HtmlUtil.RGBtoHex(selectionFontColorTmp) + ";cursor:pointer;cursor:hand\" " +
										"onClick=\"mItemCall('" + 
										ElementID + "','Select','" + _events.IndexOf(anEvent).ToString() + "','" + partsOfEvent[_events.IndexOf(anEvent)] +
										"','" + HtmlUtil.RGBtoHex(anEvent.SelectionColor) + "','" + HtmlUtil.RGBtoHex(anEvent.SelectionFontColor) + "','" + HtmlUtil.RGBtoHex(anEvent.BackColor) +
										"','" + HtmlUtil.RGBtoHex(anEvent.ForeColor)  + "','" + anEvent.Key + "','" + ReadOnlyTmp.ToString()  +
										"'," + thisFontCap.ToString() + ",event,true,'" + anEvent.ShowViewTarget.ToString().ToLower() + "')\"; \n";
							}
							
							// The same notes cell as above, followed by a visible right bar in the
							// event's track colour that starts a resize via mStartResize with
							// "RD".
							Res.Append("<TR>\n" + 
								"<TD " + hintUpdEvent + " id=\"" + ElementID + "IT" + _events.IndexOf(anEvent).ToString() + 
								"_" + partsOfEvent[_events.IndexOf(anEvent)] + 
								"\" " + TextAlignVertical + TT2 + 
								" colspan=\"" + sub_width.ToString() + 
								"\" height=\"" +	(heightEvent-anEvent.Caption.Height).ToString() + 
								"px\">" + E + 
								"<DIV id=\"mNOTES_" + _events.IndexOf(anEvent).ToString() + 
								"\" style=\"overflow:hidden;height:" + 
								(heightEvent-anEvent.Caption.Height).ToString() + 
								"px;width:" + (width-trackW).ToString() +	"px;\">" + 
								inNote + "</DIV>" + T0 + "</TD></TR>\n</TABLE>\n</DIV>\n</TD>\n" +
								"<TD><DIV id=\"mITEM" + _events.IndexOf(anEvent).ToString() + "RD\" " + 
								"style=\"background-color:" + HtmlUtil.RGBtoHex(anEvent.TrackBarColor) + ";" +
								"cursor:pointer;cursor:e-resize; width:" + TrackBarWidth + "px;overflow:hidden;height:" + 
								heightEvent.ToString() + "px\" " + 
								"onMouseDown=\"mStartResize('" + ElementID + "', 'mITEM" + _events.IndexOf(anEvent).ToString() 
								+	"RD','" + partsOfEvent[_events.IndexOf(anEvent)] + "',event)\">&nbsp;</DIV></TD></TR></TABLE></DIV></TD>");
						}
					

					}
				}					
			}
		}
	}
}
