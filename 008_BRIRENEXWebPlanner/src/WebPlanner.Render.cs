/*
 * Renders the planner as HTML: hidden form fields carrying selection, caption, notes, scroll and
 * sequence values, the grid markup, and startup scripts that the client side uses for editing,
 * hints and completion bars. The grid is laid out as rows or columns depending on the side bar
 * position, and the edit type decides which editing scripts and markup are added. Header and event
 * owner links are set while rendering and cleared at the end. When view state is disabled, state
 * is saved to session instead.
 */
using System;
using System.Text ;
using System.Web;
using System.Web.UI;
using System.Drawing ;
using System.Drawing.Design;
using System.Web.UI.WebControls;
using System.Windows;
using System.Windows.Forms;
using BRIRENEX.WebPlanner.Design;
using System.Security.Cryptography;

namespace BRIRENEX.WebPlanner
{
	#region WebPlanner
	public partial class WebPlanner : System.Web.UI.WebControls.DataBoundControl, IPostBackEventHandler, IPostBackDataHandler, IPlanner
	{
		#region RenderControl
		/// <summary>
		/// Renders the control.
		/// </summary>
		protected override void Render(HtmlTextWriter output)
		{
			_header.SetOwner(this);
			// In-place auto-edit restarts editing on the selected event, then clears the flag and
			// saves view state so this happens only once.
			if (_showEditingMode && this.EditType == EditType.InPlace && AutoEditOnCreate)
			{
				// A value of -1 means nothing is selected, and an index past the end of _events is
				// skipped.
				if (_selectedIndex > -1 && _selectedIndex < _events.Count)
				{
					StopEdit();
					PlannerEvent p = (PlannerEvent)_events[_selectedIndex];
					StartEdit(p,_selectedIndex);
					_showEditingMode = false;
					SaveViewState();
				}
			}

			// The grid markup is buffered here with room for 32768 characters, then written in one
			// call.
			StringBuilder s = new StringBuilder(32768);
			// These three steps run before RenderRows or RenderColumns fill the buffer, so the
			// grid is written after they have processed the current events.
			PlaceEvents();
			_display.RowCount(this);
			SetConflicts();
			
			if (_simulateDesigning)
				RenderNeuteredJavaScript(s);

			if (ID==null) Attributes.Add("id", ElementID);
			RenderBeginTag(output);
			// Posted back under names prefixed with ElementID; for example, SelectedIndex 3 gives
			// the value "3| | | | |".
			output.WriteLine("<input type=\"hidden\" value=\""+SelectedIndex+"| | | | |\" name=\""+ElementID+"HT\" id=\""+ElementID+"myid\">");
			output.WriteLine("<input type=\"hidden\" value=\"\" name=\""+ElementID+"HTCaption\" id=\""+ElementID+"myidCaption\">");
			output.WriteLine("<input type=\"hidden\" value=\"\" name=\""+ElementID+"HTNotes\" id=\""+ElementID+"myidNotes\">");
			output.WriteLine("<input type=\"hidden\" style=\"width:100%\" value=\"\" name=\""+ElementID+"ST\" id=\"myidScroll\">");
			if (Page != null)
			{
				if (!Designing)
				{
					// The postback is wrapped in a named function with an empty argument, emitted
					// only at run time.
					output.Write("<SCRIPT>function WebPlannerPostBack() {"+Page.ClientScript.GetPostBackEventReference(this,"")+"}</SCRIPT>");
				}
			}

			if (!Designing)
			{
				// The page carries the number before it is incremented: SequenceNumber 5 writes 5
				// and leaves 6.
				int sequence = SequenceNumber;
				output.WriteLine(string.Format("<input type=\"hidden\" value=\"{0}\" name=\"{1}HTS\" id=\"{1}myidS\">", sequence, UniqueID));
				SequenceNumber = sequence + 1;
			}

			// Top, TopBottom and Bottom side bars give a row layout; any other position gives
			// columns.
			if (_sideBar.Position == SideBarPosition.Top || _sideBar.Position == SideBarPosition.TopBottom || _sideBar.Position == SideBarPosition.Bottom)
				RenderRows(s);
			else
				RenderColumns(s);

			// The grid is written before any child content.
			output.Write(s.ToString());
			RenderContents(output);

			// A fresh buffer is used for the startup script.
			s = new StringBuilder();
			if (!Designing)
			{
				if (this.EditType == EditType.Popup)
				{
					s.Append("\n    CreatePopupWindow("+ElementID+"myplanner, \""+_popupEdit.Font.Name+"\",\""+_popupEdit.Font.Size+"\",\""+HtmlUtil.RGBtoHex(_popupEdit.ForeColor)+"\",\""+_popupEdit.Font.Bold.ToString()+"\",\""+_popupEdit.Font.Italic.ToString()+"\",\""+_popupEdit.BackgroundImage+"\",\""+HtmlUtil.RGBtoHex(_popupEdit.BackColor)+"\",\""+_popupEdit.SubjectLabel+"\",\""+_popupEdit.NotesLabel+"\",\""+_popupEdit.AcceptText+"\",\""+_popupEdit.CancelText+"\",\""+HtmlUtil.RGBtoHex(_popupEdit.BorderColor)+"\");\n\n");
					// The key includes ElementID, so each planner on a page registers its own
					// popup script.
					Page.ClientScript.RegisterStartupScript(GetType(), "CreatePopupWindow"+ElementID, s.ToString(), true);
				}

				if (this.EditType == EditType.InPlace)
				{
					if (Editing)
					{
						// Focuses the element whose id is EDITITEM plus the selected index, such
						// as EDITITEM2.
						s.Append("\n El('EDITITEM"+SelectedIndex.ToString()+"').focus();\n");
						Page.ClientScript.RegisterStartupScript(GetType(), "EditItem"+ElementID, s.ToString(), true);
					}
				}
			}
			// The divs below are written after the control's closing tag.
			RenderEndTag(output);
			
			if (!Designing)
			{
				output.WriteLine("<div style=\"display:none;visibility:hidden;\" id=\"wp2wl\"></div>");
				output.WriteLine("<div style=\"display:none;visibility:hidden;\" id=\"wp2wla\"></div>");
				output.WriteLine("<div style=\"display:none;visibility:hidden;\" id=\"wl2wp\"></div>");

				// In standards mode (compatMode not BackCompat), the client adds 3 pixels to the
				// scroll div height, but only for a fixed-size planner with a horizontal side bar.
				if (!AutoSize)
				{
					if (SideBar.Position == SideBarPosition.Top || SideBar.Position == SideBarPosition.Bottom || SideBar.Position == SideBarPosition.TopBottom)
					{
						string ss = string.Empty;
						ss = "    if (document.compatMode && document.compatMode != \"BackCompat\") { document.getElementById('div"+ElementID+"').style.height = parseInt(document.getElementById('div"+ElementID+"').style.height) + 3;}";
						Page.ClientScript.RegisterStartupScript(GetType(), "scrolldiv"+ElementID, ss, true);
					}
				}

				if (DragDropIndicatorEnabled)
				{
					// Two hidden, absolutely positioned indicators at z-index 2000, shown by
					// client script during drag and drop.
					output.WriteLine("<div id=\""+ElementID+"ind\" style=\"display:none;position:absolute;z-index:2000;\"><font face=\"webdings\" color=\""+HtmlUtil.RGBtoHex(DragDropArrowColor)+"\">6</font></div>\n");
					output.WriteLine("<div id=\""+ElementID+"ind2\" style=\"display:none;position:absolute;z-index:2000;\"><font face=\"webdings\" color=\""+HtmlUtil.RGBtoHex(DragDropArrowColor)+"\">4</font></div>\n");
				}


				string edit = "";
				// Maps the edit type to a short name; any other value leaves it empty, and only
				// "Embed" is tested below.
				switch(this.EditType)
				{
					case EditType.Custom:
						edit="Custom";
						break;
					case EditType.DetailEdit:
						edit = "Detail";
						break;
					case EditType.DetailEditEmbedded:
						edit="Embed";
						break;
					case EditType.InPlace:
						edit="Inplace";
						break;
					case EditType.Popup:
						edit="Popup";
						break;
				}

				#region Detail Edit

				if(edit == "Embed")
				{
					// For example, with Width 400 the caption is 392 wide and 20 high, and with
					// 4px padding on each side it spans the full dialog width.
					int width = this.DetailEdit.Width;
					int height = 28;
					string closeX = "<font face=\"webdings\">r</font>";
					width = width - 8;
					height = height - 8;

					// Only IE gets the font glyph for the close box; other browsers get a plain X.
					if (_browser != BrowserType.IE)
					{
						closeX = "X";
					}

					string mouse = "cursor:default;";
					string mouseSet = string.Empty;
					// With dragging allowed, the caption shows a move cursor and starts a drag on
					// mousedown.
					if (this.DetailEdit.EmbeddedAllowDrag)
					{
						mouse = "cursor:move;";
						mouseSet = "onmousedown=\"WebPlannerStartDrag(event)\"";
					}
					// The dialog stays hidden at z-index 4001 until client script shows it; the
					// frame and div are the dialog height minus 70, for example 300 gives 230.
					output.Write("<DIV id=\""+ElementID+"embedded\" style=\"border:1px solid black;filter: progid:DXImageTransform.Microsoft.Shadow(color=#777777, Direction=135, Strength=3);z-index:4001;display:none;background:"+HtmlUtil.RGBtoHex(this.DetailEdit.EmbeddedBackColor)+";position:absolute;left:0px;top:0px;height:"+this.DetailEdit.Height+"px;width:"+this.DetailEdit.Width+"px\"><DIV "+mouseSet+" id=\""+ElementID+"CaptionDiv\" style=\"background:"+HtmlUtil.RGBtoHex(this.DetailEdit.EmbeddedCaptionColor)+";padding:4px;"+mouse+"position:relative;height:"+height+"px;width:"+width+"px;\"><table id=\""+ElementID+"CaptionTable\" cellspacing=0 cellpadding=0 border=0 style=\"font-family:"+Font.Name+";font-size:10pt;color:"+HtmlUtil.RGBtoHex(this.DetailEdit.EmbeddedCaptionForeColor)+";font-weight:bold;width:"+(this.DetailEdit.Width-8)+"px\"><tr><td id=\""+ElementID+"CaptionText\">"+this.DetailEdit.EmbeddedCaptionText+"</td><td align=right onclick=\"wpecClick()\" style=\"cursor:default;background:red;border:1px solid white;width:20px;text-align:center;color:white;\" title=\"Close\">"+closeX+"</td></tr></table></div><IFRAME id=\""+ElementID+"iFrame\" frameborder=\"no\" src=\"\" style=\"position:absolute;left:4px;top:32px;height:"+(this.DetailEdit.Height-70)+"px;width:"+(this.DetailEdit.Width-8)+"px\"></IFRAME><div id=\""+ElementID+"iDiv\" style=\"position:relative;left:4px;top:4px;height:"+(this.DetailEdit.Height-70)+"px;width:"+(this.DetailEdit.Width-8)+"px;z-index:100;visibility:hidden;\"></div><div align=right style=\"position:relative;padding:4px;top:4px;\"><INPUT style=\"\" TYPE=\"BUTTON\" VALUE=\""+this.DetailEdit.ButtonOKText+"\" onclick=\"wpokClick()\"><INPUT style=\"\" TYPE=\"BUTTON\" VALUE=\""+this.DetailEdit.ButtonCancelText+"\" onclick=\"wpecClick()\">\t<div style=\"position:relative;height:4px;width:100%;overflow:hidden;\"></div></div></DIV>\n");
				}

				#endregion

				#region Hints
				string style = string.Empty;
				if (EventHints.Font.Bold) style += "font-weight:bold;";
				if (EventHints.Font.Italic) style += "font-style:italic;";
				// The class name is prefixed with StyleUniqueID so hint styles of separate
				// planners do not collide.
				_hiddenHints.Append("<style>."+StyleUniqueID+"Hint{z-index:1000;cursor:resize;border:1px solid #000000;background:"+HtmlUtil.RGBtoHex(EventHints.BackColor)+";filter: alpha(opacity=100) progid:DXImageTransform.Microsoft.Shadow(color=#777777, Direction=135, Strength=3);visibility:hidden;position:absolute;padding:3px;font-family:"+EventHints.Font.Name+";font-size:"+EventHints.Font.Size+";"+style+"}</style>\n");
				output.Write(_hiddenHints);
				// The hint markup is written first, because the startup script WriteHiddenEvents
				// runs after it.
				Page.ClientScript.RegisterStartupScript(GetType(), "WriteHiddenEvents"+ElementID, "WriteHiddenEvents();", true);
				#endregion

				#region Completion
				// One bar per position, x running from 1 to _positions.Count and reading
				// _completions[x-1].
				if (Completion.Visible)
				{
					string sctext= string.Empty;
						for (int  x = 1;  ( x <= _positions.Count ); x++)
						{
							string display = "0";
							string bgcolor = HtmlUtil.RGBtoHex(Completion.BackColorLevelNormal);
							string fstyle = string.Empty;
							if (Completion.Font .Name  != string.Empty ) fstyle += "font-family:"+Completion.Font.Name+";";
							if (Completion.ForeColor  != Color.Empty) fstyle += "color:"+HtmlUtil.RGBtoHex( Completion.ForeColor )+";";
							if (Completion.Font.Size.ToString()!= string.Empty ) fstyle += "font-size:"+Completion.Font.Size+";";

							if (Completion.Font .Bold ) fstyle += "font-weight:bold;";
							if (Completion.Font .Italic ) fstyle += "font-style:italic;";
						
							// With no completion values, each bar shows 0 in the normal colour.
							// Otherwise, with LevelHigh 50 and LevelVeryHigh 80, 65 takes the high
							// colour, 90 very high, exactly 100 full, and 20 normal.
							if (_completions.Count> 0 )
							{
								if ((int )_completions[x - 1]>=Completion.LevelHigh  && (int )_completions[x - 1]<Completion.LevelVeryHigh  ) bgcolor = HtmlUtil.RGBtoHex( Completion.BackColorLevelHigh  );
								if ((Completion.LevelVeryHigh  <= (int)_completions[x - 1]) 
									&& ((int)_completions[x - 1]<=99))
									bgcolor = HtmlUtil.RGBtoHex( Completion.BackColorLevelVeryHigh  );
								if ((int )_completions[x - 1]==100 ) bgcolor = HtmlUtil.RGBtoHex( Completion.BackColorLevelFull );
								display = ((int)_completions[x - 1]).ToString();
							}

							if (Completion.Position  == HeaderPosition.Top  || Completion.Position  == HeaderPosition.Both)
							{
								// A margin of 0 is passed as 0 and any other margin as Margin+1,
								// so 2 becomes 3; the trailing flag is 0 for top bars and 1 for
								// bottom bars.
								sctext += "writeprogressinel(\""+StyleUniqueID+"CompletionT" + x + "\","+display+",'"+bgcolor+"','"+HtmlUtil.RGBtoHex( Completion.BackColor  ) +"','"+HtmlUtil.RGBtoHex( Completion.BorderColor  )+"','"+fstyle+"',"+((Completion.Margin ==0)?Completion.Margin :Completion.Margin +1)+",0,0);";
							}
							if (Completion.Position  == HeaderPosition.Bottom  || Completion.Position  == HeaderPosition.Both)
							{
								sctext += "writeprogressinel(\""+StyleUniqueID+"CompletionB" + x + "\","+display+",'"+bgcolor+"','"+HtmlUtil.RGBtoHex( Completion.BackColor  ) +"','"+HtmlUtil.RGBtoHex( Completion.BorderColor  )+"','"+fstyle+"',"+((Completion.Margin ==0)?Completion.Margin :Completion.Margin +1)+",1,0);";
							}
						}
						// The script key is tied to ElementID, so each planner on a page
						// registers its own completion script.
						Page.ClientScript.RegisterStartupScript(GetType(), "webplanner_completion_script"+ElementID, sctext, true);
				}
				#endregion
			}
			// The header keeps its owner link in design mode.
			if (!Designing)
				_header.SetOwner(null);

			// Owner references on the default event, the collection and each event are cleared
			// after rendering.
			this._defaultEvent.Owner = null;
			_events.Owner=null;
			foreach (PlannerEvent p in _events)
				p.Owner = null;

			//If ViewState  is not enabled 
			//put changes into session just like viewstate does
			if (!Page.EnableViewState)
				SaveToSession();
		}

		#endregion
	}
	#endregion
}
