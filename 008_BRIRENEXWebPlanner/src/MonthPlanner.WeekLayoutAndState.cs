/*
 * Lays out one calendar week of the month planner as an HTML table fragment and keeps the
 * control's settings in session state between requests. RenderEventsInWeek first calls
 * SetConflicts, which writes day offsets, cluster ranges, Conflicts and ConflictPos onto every
 * item for that week. It then calls MaxEventsInWeek to learn how many stacked sub-rows the week
 * needs. It emits one <TR> per sub-row, placing each event in the sub-row given by its ConflictPos
 * and merging empty cells with rowspan. LoadFromViewState, SaveViewState and
 * RemoveSessionVariables read, write and delete session entries under a shared set of keys, each
 * built from ViewStateID plus a fixed name.
 */
#region using

using System;
using System.Drawing;
using System.Drawing.Imaging;

using System.Text;
using System.Security.Principal;

using System.Web;
using System.Web.UI;
using System.Web.SessionState;
using System.Web.UI.WebControls;
using System.ComponentModel;
using System.ComponentModel.Design;
using BRIRENEX.WebPlanner.Design;


#endregion

namespace BRIRENEX.WebPlanner
{
	public partial class MonthPlanner : DataBoundControl, IPostBackEventHandler, IPostBackDataHandler, IPlanner
	{
		/// <summary>
		/// Appends the rows for one week to html. date is the day in column fromPos, and toPos is
		/// the last column holding a date. Sub-row sp (1-based) holds events whose ConflictPos is
		/// sp-1. Empty cells carry the mouse handler attributes; an event cell advances j by its
		/// column span, while empty and covered columns advance it by one.
		/// </summary>
		private void RenderEventsInWeek(DateTime date, int fromPos, int toPos, int row, StringBuilder html)
		{
			int cellWidth;
			int j = 0;
			int DaysInWeek = 7;
			int maxConficts = 0;
			int cellHeight;
			DateTime dateTo;
			int spanX,offY;
			PlannerEvent plannerEvent = null;
			TimeSpan diff;
			String styleAppend = "";
			Color backColor;
			int daychars;
			int endRest;
			bool fragmentStart;
			bool fragmentEnd;
			int dayWidth;
			int lastDateWidth;
			string StrAttr = "";
			int spanY = 0;
			int k = 0;
			string cellProps = "";
			string newStyle;
			string Attr = "";
			string Attr2 = "";
			
			// dateTo is the day shown in column toPos; for a full week (0 to 6) it is date plus
			// six days.
			dateTo = date.AddDays(toPos - fromPos);
			
			// Must run before MaxEventsInWeek and FindEvent, because it overwrites the Conflicts
			// and ConflictPos values they read for this week.
			SetConflicts(date, dateTo);
			maxConficts = this.MaxEventsInWeek(date, dateTo);
			

			// The control height, minus the title height and a fixed 140 pixels, is shared across
			// six week rows; for example, (740 - 20 - 140) / 6 gives 96.
			cellHeight = (int)((this.Height.Value - this.TitleStyle.Height.Value - 140) / 6);

			// MaxEventsInWeek never returns less than 1, so this division is always defined; with
			// 96 and three sub-rows, each sub-row is 32 pixels high.
			offY = cellHeight / maxConficts;
			
			if (BackColor == Color.Empty) backColor = Color.White;
			else backColor = BackColor;
			
			int sp = 1;
			// Client-side mouse handlers receive the element id, and the mousedown handler also
			// gets the current item count; these strings are added only to empty, selectable
			// cells.
			Attr2 = " onmouseOver=\"return mmO('" + ElementID + "',this,event);\" ";
			Attr = " onmouseDown=\"return mmD('" + ElementID + "',this,event," + Items.Count +");\" ";
			// A double-click handler is emitted only in single-select mode and only when a
			// double-click handler is set on the server.
			if (SelectionMode == SelectMode.SingleSelect && _doubleClick != null)
				StrAttr = " ondblclick=\"mPlannerDblClick('" + ElementID + "',this,event);\" ";
			// Each pass emits one table row for one conflict sub-row; sp runs from 1 up to the
			// number of sub-rows the week needs.
			while (sp <= maxConficts)
			{
				
				html.Append("<TR>\n"); 

				if (sp == 1)
				{
					// On the first sub-row, columns before fromPos get blank cells spanning every
					// sub-row, so later sub-rows emit nothing for them.
					for (k = 0; k < fromPos; k++) 
					{
						cellProps = "";
						if (maxConficts > 1)
							cellProps = " rowspan=\"" + maxConficts.ToString() + "\" ";
						newStyle = " id=\"mR" + row.ToString() + "C" + k.ToString() + "\" ";
						html.Append("<TD " + cellProps + " height=\"" + offY + "px\">&nbsp;</TD>\n");
					}
				}
				
				j = fromPos;
				// date cells
				while (j <= toPos) // date cells
				{
					k = j;
					newStyle = "id=\"mR" + row.ToString() + "C" + k.ToString() + "\" ";
					
					fragmentStart = false;
					fragmentEnd = false;
                
					// Column j shows the date that is (j - fromPos) days after date.
					DateTime dtimeRenderDate = date.AddDays(j - fromPos);
					bool inns = false;
					// A day is inactive when its weekday is switched on in InactiveDays.
					if (InactiveDays.Sat && dtimeRenderDate.DayOfWeek == DayOfWeek.Saturday) inns = true;
					if (InactiveDays.Sun && dtimeRenderDate.DayOfWeek == DayOfWeek.Sunday) inns = true;
					if (InactiveDays.Mon && dtimeRenderDate.DayOfWeek == DayOfWeek.Monday) inns = true;
					if (InactiveDays.Tue && dtimeRenderDate.DayOfWeek == DayOfWeek.Tuesday) inns = true;
					if (InactiveDays.Wed && dtimeRenderDate.DayOfWeek == DayOfWeek.Wednesday) inns = true;
					if (InactiveDays.Thu && dtimeRenderDate.DayOfWeek == DayOfWeek.Thursday) inns = true;
					if (InactiveDays.Fri && dtimeRenderDate.DayOfWeek == DayOfWeek.Friday) inns = true;

					// Background precedence, lowest to highest: inactive or normal day style,
					// other-month style, today style, then the first period style whose
					// StartDate..EndDate range contains the day.
					if (inns && InactiveDayStyle.BackColor != Color.Empty) styleAppend = " bgcolor=\"" + HtmlUtil.RGBtoHex(InactiveDayStyle.BackColor) + "\" ";
					else if (!inns && DayStyle.BackColor != Color.Empty) styleAppend = " bgcolor=\"" + HtmlUtil.RGBtoHex(DayStyle.BackColor) + "\" ";
					else styleAppend = "";

					if (dtimeRenderDate.Month != Month && OtherMonthDayStyle.BackColor != Color.Empty && ShowDaysInOtherMonth)
						styleAppend = " bgcolor=\"" + HtmlUtil.RGBtoHex(OtherMonthDayStyle.BackColor) + "\" ";

					if (DateTime.Compare(dtimeRenderDate.Date, DateTime.Today.Date) == 0 && TodayStyle.BackColor != Color.Empty)
						styleAppend = " bgcolor=\"" + HtmlUtil.RGBtoHex(TodayStyle.BackColor) + "\" ";

					PeriodStyle ps = null;
					bool hasPeriodStyle = false;

					// Stops at the first period whose inclusive date range contains the day, so
					// earlier entries win when periods overlap.
					for (int i1 = 0; i1 < this._periodStyles.Count; i1++)
					{
						ps = (PeriodStyle)_periodStyles[i1];
						if (DateTime.Compare(ps.StartDate, dtimeRenderDate.Date) <= 0 && DateTime.Compare(ps.EndDate, dtimeRenderDate.Date) >= 0)
						{
							hasPeriodStyle = true;
							break;
						}
					}
					if (hasPeriodStyle && ps != null && ps.BackColor != Color.Empty)
						styleAppend = " bgcolor=\"" + HtmlUtil.RGBtoHex(ps.BackColor) + "\" ";

					// A read-only period changes the cell id to end in "NS".
					if (hasPeriodStyle && ps != null && ps.ReadOnly)
					{
						newStyle = "ID=\"mR" + row.ToString() + "C" + k.ToString() + "NS\" ";
					}

					// FindEvent is looked up by the day's offset from date. When other-month days
					// are hidden, days outside Month never get an event, so they render as blank
					// cells.
					diff = dtimeRenderDate.Subtract(date);
					if (ShowDaysInOtherMonth)
						plannerEvent = this.FindEvent((int)diff.TotalDays);
					else
					{
						plannerEvent = null;
						if (dtimeRenderDate.Month == Month)
							plannerEvent = this.FindEvent((int)diff.TotalDays);
					}

					int realSpan = 0;
					if (plannerEvent != null)
					{
						realSpan = plannerEvent.Conflicts;
					}
					// A positive Conflicts value means this day belongs to a group of events that
					// need sub-row handling.
					if (realSpan > 0)
					{//render event if started today
					
						// Looks for the event placed in the current sub-row on this day.
						plannerEvent = this.FindEventAtSubposition(dtimeRenderDate, sp - 1);

						if (plannerEvent != null)
						{

							#region Width calculation
                    
							// spanX is the number of calendar days the event covers, counting both
							// ends; an event from the 3rd to the 5th gives 3.
							spanX = 1;
							if (DateTime.Compare(plannerEvent.EndTime.Date , plannerEvent.StartTime.Date) > 0)
							{
								diff = plannerEvent.EndTime.Date.Subtract(plannerEvent.StartTime.Date);
								spanX = (int)diff.TotalDays + 1;
							}

							// When the event runs past the last column, it is clipped to the row.
							// Assuming DayOfWeekInt numbers weekdays consistently, daychars ends
							// up as this day's column within the week, and spanX becomes the
							// number of columns left. For example, column 4 with toPos 6 gives 3.
							if (j + spanX > toPos + 1)
							{
								fragmentEnd = true;
								daychars = (MonthPlannerUtil.DayOfWeekInt(StartDay) - (MonthPlannerUtil.DayOfWeekInt(dtimeRenderDate.DayOfWeek)));
								daychars = DaysInWeek - daychars;
								if (daychars > 6) daychars -= 7;
								if (daychars > toPos)	daychars -= (toPos + 1);
								spanX = toPos + 1 - daychars;
							}
							// Each day column gets an equal share of the width, with the remainder
							// dropped and one pixel taken off. A width of 703 gives 703 % 7 = 3
							// and (703 - 3) / 7 - 1 = 99; for three days this is multiplied to
							// 297.
							dayWidth = (int)this.Width.Value % DaysInWeek;
							lastDateWidth = (int)((this.Width.Value - dayWidth) / DaysInWeek);
							lastDateWidth -= 1;
							if (spanX > 1) lastDateWidth *= spanX;
                    
							#endregion
							

							// On a week with several sub-rows, an event in the first slot whose
							// day needs only one slot spans every sub-row vertically.
							if (maxConficts > 1 && plannerEvent.ConflictPos == 0 && realSpan == 1) 
								spanY = maxConficts;
							else
								spanY = 1;
                    
							// The event cell is emitted only on its start date; later days of the
							// same event are covered by the column span.
							if (DateTime.Compare(plannerEvent.StartTime.Date, dtimeRenderDate.Date) == 0)
							{
								endRest = offY - plannerEvent.Conflicts;
								if (spanY > 1) endRest *= spanY;
								else endRest = offY - 1;
								
								// When the planner is editable, the event is also rendered into
								// _hiddenEvents with the flag set to true, before the visible copy
								// goes into html.
								if (!ReadOnly)
									RenderEvent(plannerEvent, offY * spanY, lastDateWidth, spanX, fragmentEnd, fragmentStart, true, spanY, row, k, _hiddenEvents);

								cellWidth = lastDateWidth;
                        
								// Adds back one pixel per extra column, matching the pixels
								// removed from each day's width: 297 becomes 299 for three days.
								if (spanX > 1) cellWidth += spanX - 1;
								RenderEvent(plannerEvent, offY * spanY, cellWidth, spanX, fragmentEnd, fragmentStart, false, spanY, row, k, html);
								j += spanX;
							}
						}
						else
						{//render another dates part of events started before
							// Events that began before this row are picked up only at the row's
							// first visible day. With other-month days shown, that is column
							// fromPos. Otherwise it is the 1st of Month, or column 0 on any later
							// date.
							bool test = false;
							if (ShowDaysInOtherMonth)
							{
								if (j == fromPos) test = true;
							}
							else
							{
								if (DateTime.Compare(dtimeRenderDate, new DateTime(Year, Month, 1)) == 0)
									test = true;
								else
								{
									if (j == 0 && DateTime.Compare(dtimeRenderDate, new DateTime(Year, Month, 1)) > 0)
										test = true;
								}
							}

							if (test)
							{
								PlannerEvent plannerEventNext = null;
								// Takes the first displayable item that started before this day,
								// is still running on it, and is assigned to the current sub-row.
								for (int ev = 0; ev < this.Items.Count; ev++)
								{
									PlannerEvent pe = (PlannerEvent)Items[ev];
									if (DateTime.Compare(pe.StartTime.Date, dtimeRenderDate.Date) < 0 && DateTime.Compare(pe.EndTime.Date, dtimeRenderDate.Date) >= 0 && sp - 1 == pe.ConflictPos)
									{
										if (pe.CanBeDisplayed())
										{
											plannerEventNext = pe;
											break;
										}
									}
								}
								if (plannerEventNext != null)
								{
									#region Width calculation
									if (maxConficts > 1 && plannerEventNext.ConflictPos == 0 && realSpan == 1) 
										spanY = maxConficts;
									else
										spanY = 1;

									// Here the span counts from the rendered day to the event's
									// end, and fragmentStart marks the piece as a continuation.
									spanX = 1;                              
									diff = plannerEventNext.EndTime.Date.Subtract(dtimeRenderDate.Date);
									spanX = (int)diff.TotalDays + 1;
									fragmentStart = true;
                            
									// Clips to the end of the week. daychars becomes the column of
									// this day, so spanX is 7 minus that column. When the day is
									// the week's start day, 7 exceeds toPos, wraps to 0, and gives
									// spanX 7.
									if (j + spanX > toPos + 1)
									{
										fragmentEnd = true;
										daychars = ((DaysInWeek + (MonthPlannerUtil.DayOfWeekInt(dtimeRenderDate.DayOfWeek))) - (MonthPlannerUtil.DayOfWeekInt(StartDay)));
										if (daychars > toPos)
										{
											daychars -= (toPos + 1);
										}
										spanX = DaysInWeek - daychars;
									}

									dayWidth = (int)this.Width.Value % DaysInWeek;
									lastDateWidth = (int)((this.Width.Value - dayWidth) / DaysInWeek);
									lastDateWidth -= 1;
									if (spanX > 1) lastDateWidth *= spanX;

									#endregion
							
									// Increments the per-event fragment count kept in partsOfEvent
									// at the event's index in _events.
									if (!(_events.IndexOf(plannerEventNext) > partsOfEvent.Count)) 
									{
										partsOfEvent[_events.IndexOf(plannerEventNext)] = (int)partsOfEvent[_events.IndexOf(plannerEventNext)] + 1;
									}

									if (!ReadOnly)
										RenderEvent(plannerEventNext, offY * spanY, lastDateWidth, spanX, fragmentEnd, fragmentStart, true, spanY, row, k, _hiddenEvents);
						
									cellWidth = lastDateWidth;
                        
									if (spanX > 1) cellWidth += spanX - 1;
									// Unlike the hidden copy, the visible continuation's height is
									// reduced by the event's Conflicts before the vertical span is
									// applied.
									RenderEvent(plannerEventNext, (offY - plannerEventNext.Conflicts) * spanY, cellWidth, spanX, fragmentEnd, fragmentStart, false, spanY, row, k, html);
									j += spanX;

								}
								else
								{
									// With no event in this slot, an empty cell is emitted only at
									// the top of a free run: on the first sub-row, or when the
									// sub-row above is occupied. Otherwise a rowspan from above
									// already covers this slot.
									if (realSpan > 1)
									{
										if (FindEventAtSubPos(dtimeRenderDate, sp - 2) != null || sp == 1)
										{
											spanY = 1;
											// Extends the rowspan over following empty sub-rows.
											// With three sub-rows, sp 1 and slots 1 and 2 free,
											// spanY goes 1, then 2, then 3, and stops at the limit
											// maxConficts - sp + 1 = 3.
											while (FindEventAtSubPos(dtimeRenderDate, sp-1+spanY) == null && spanY <= (maxConficts - sp))
												spanY++;
											cellProps = "";
											if (spanY > 1)
												cellProps = " rowspan=\"" + spanY.ToString() + "\" ";

											html.Append("<TD " + StrAttr + Attr + Attr2 + styleAppend + cellProps + " height=\"" + offY + "px\">&nbsp;</TD>\n");
										}
									}
									j ++;
								}
							}
							else
							{
								// Same empty-cell rule as above, for days where no earlier-started
								// event can be continued.
								if (realSpan > 1)
								{
									if (FindEventAtSubPos(dtimeRenderDate, sp - 2) != null || sp == 1)
									{
										spanY = 1;
										while (FindEventAtSubPos(dtimeRenderDate, sp-1+spanY) == null && spanY <= (maxConficts - sp))
											spanY++;
										cellProps = "";
										if (spanY > 1)
											cellProps = " rowspan=\"" + spanY.ToString() + "\" ";

										html.Append("<TD " + StrAttr + Attr + Attr2 + styleAppend + cellProps + " height=\"" + offY + "px\">&nbsp;</TD>\n");
									}
								}
								j ++;
							}
						}
					}
					else if (sp == 1)
					{
						// A day with no event emits a single blank cell on the first sub-row,
						// spanning all sub-rows. Later sub-rows only advance j for it.
						cellProps = "";
						if (maxConficts - sp + 1 > 1)
							cellProps = " rowspan=\"" + (maxConficts - sp + 1).ToString() + "\" ";
						// Hidden other-month days get no mouse handlers, so they cannot be clicked
						// or selected.
						if (!ShowDaysInOtherMonth && dtimeRenderDate.Month != Month)
						{
							html.Append("<TD " + newStyle + 
								styleAppend + cellProps + " height=\"" + offY + "px\">&nbsp;</TD>\n");
						}
						else
						{
							html.Append("<TD " + StrAttr + Attr + Attr2 + newStyle + 
								styleAppend + cellProps + " height=\"" + offY + "px\">&nbsp;</TD>\n");
						}
						j++;
					}
					else
						j++;
 
				}

				// For a partial last week, the first sub-row pads the columns after toPos. For
				// example, toPos 3 adds cells for columns 4, 5 and 6, all sharing the background
				// chosen for the last date cell.
				if (toPos < (DaysInWeek - 1))
				{
					k = toPos;
					if (sp == 1)
					{
						cellProps = "";
						if (maxConficts - sp + 1 > 1)
							cellProps = " rowspan=\"" + (maxConficts - sp + 1).ToString() + "\" ";

						while (k < (DaysInWeek - 1))
						{

							html.Append("<TD " +  cellProps + styleAppend + "height=\"" + offY + "\">&nbsp;</TD>\n");
							k++;
						}
					}
				}

				// Closes the row for this sub-row; the next pass places events with the next
				// ConflictPos.
				sp++;
				html.Append("</TR>");
			}
		}
		
		/// <summary>
		/// True when the event covers day index eventBegin within its own span (BeginCell
		/// inclusive, EndCell exclusive) and can be displayed.
		/// </summary>
		private bool IsOverlapping(PlannerEvent plannerEvent, int eventBegin)
		{
			return plannerEvent.BeginCell <= eventBegin && plannerEvent.EndCell > eventBegin && plannerEvent.CanBeDisplayed();
		}

		/// <summary>
		/// Scans every item, not only those in the from..to range. SetConflicts resets out-of-range
		/// items to Conflicts 1, so in practice only this week's events count; the result is at
		/// least 1.
		/// </summary>
		private int MaxEventsInWeek(DateTime from, DateTime to)
		{
			int maxConficts = 1;

			for (int i = 0; i < Items.Count; i++)
			{
				PlannerEvent pev = (PlannerEvent)Items[i];
				if (maxConficts < pev.Conflicts && pev.CanBeDisplayed()) maxConficts = pev.Conflicts;
			}
			
			return maxConficts;
		}

		/// <summary>
		/// Assigns each item its stacking for the week from..to. First it maps each event to day
		/// indexes; then it widens overlapping events into shared cluster ranges; then it gives
		/// each event a free slot (ConflictPos) using a per-day matrix. Items outside the week end
		/// with Conflicts 1 and ConflictPos 0.
		/// </summary>
		private void SetConflicts(DateTime from, DateTime to)
		{
			if (Items.Count == 0) return;

			int count;
			int fromPos;
			int n,p,s;
			TimeSpan ts;
			TimeSpan arrayStart = to.Subtract(from);
			PlannerEvent plannerEvent, plannerEventNext, ev;
			int days;
			ConflictsMatrixItem[] conflicts;
			PlannerEvent range;
			int maxConflicts;
			int minDateVal;
			//set ranges
			if (ShowDaysInOtherMonth)
			{
				// Maps each event to day indexes within the week: BeginExt is inclusive, EndExt is
				// exclusive, and -1 means the event is not in the week. For a week from Monday the
				// 1st, an event from Wednesday the 3rd to Friday the 5th gets 2..5, and one ending
				// Tuesday the 2nd gets 0..2.
				foreach (object obj in Items)
				{
					ev = (PlannerEvent)obj;
					// The first two tests drop events that start after the week or end before it.
					if (DateTime.Compare(to.Date,ev.StartTime.Date) < 0)
					{
						ev.BeginExt = -1;
						ev.EndExt = -1;
					}
					else if (DateTime.Compare(ev.EndTime,from.Date) < 0)
					{
						ev.BeginExt = -1;
						ev.EndExt = -1;
					}
					else if (DateTime.Compare(ev.StartTime.Date,from.Date) >= 0 && DateTime.Compare(ev.EndTime.Date, to.Date)	<= 0)
					{
						// Event lies fully inside the week.
						ts = ev.StartTime.Date.Subtract(from.Date);
						ev.BeginExt = (int)ts.TotalDays;
						ts = ev.EndTime.Date.Subtract(from.Date);
						ev.EndExt = (int)ts.TotalDays + 1;
					}
					else if (DateTime.Compare(ev.StartTime.Date,from.Date) <= 0 && DateTime.Compare(ev.EndTime.Date, to.Date) <= 0)
					{
						// Event starts before the week and ends inside it, so it is clamped to the
						// first column.
						ev.BeginExt = 0;
						ts = ev.EndTime.Date.Subtract(from.Date);
						ev.EndExt = (int)ts.TotalDays + 1;
					}
					else if (DateTime.Compare(ev.StartTime.Date,from.Date) <= 0 && DateTime.Compare(ev.EndTime.Date, to.Date) >= 0)
					{
						// Event covers the whole week.
						ev.BeginExt = 0;
						ev.EndExt = (int)arrayStart.TotalDays + 1;
					}
					else if (DateTime.Compare(ev.StartTime.Date, from.Date) >= 0 && DateTime.Compare(ev.EndTime.Date, to.Date) >= 0)
					{
						// Event starts inside the week and runs past its end.
						ts = ev.StartTime.Date.Subtract(from.Date);
						ev.BeginExt = (int)ts.TotalDays;
						ev.EndExt = (int)arrayStart.TotalDays + 1;
					}
				
					// BeginCell and EndCell keep the event's own days. BeginExt and EndExt are
					// widened below into the range of the whole overlapping cluster.
					ev.BeginCell = ev.BeginExt;
					ev.EndCell = ev.EndExt;
				}
			}
			else
			{
				foreach (object obj in Items)
				{
					ev = (PlannerEvent)obj;
					if (DateTime.Compare(to.Date,ev.StartTime.Date) < 0)
					{
						ev.BeginExt = -1;
						ev.EndExt = -1;
					}
					else if (DateTime.Compare(ev.EndTime,from.Date) < 0)
					{
						ev.BeginExt = -1;
						ev.EndExt = -1;
					}
					else if (DateTime.Compare(ev.EndTime, new DateTime(Year, Month, 1)) < 0)
					{
						// When other-month days are hidden, events ending before the 1st of Month
						// or starting after its last day are also dropped.
						ev.BeginExt = -1;
						ev.EndExt = -1;
					}
					else if (DateTime.Compare(ev.StartTime.Date, new DateTime(Year, Month, DateTime.DaysInMonth(Year, Month))) > 0)
					{
						ev.BeginExt = -1;
						ev.EndExt = -1;
					}
					else if (DateTime.Compare(ev.StartTime.Date,from.Date) >= 0 && DateTime.Compare(ev.EndTime.Date, to.Date)	<= 0)
					{
						ts = ev.StartTime.Date.Subtract(from.Date);
						ev.BeginExt = (int)ts.TotalDays;
						ts = ev.EndTime.Date.Subtract(from.Date);
						ev.EndExt = (int)ts.TotalDays + 1;
					}
					else if (DateTime.Compare(ev.StartTime.Date,from.Date) <= 0 && DateTime.Compare(ev.EndTime.Date, to.Date) <=	0)
					{
						ev.BeginExt = 0;
						ts = ev.EndTime.Date.Subtract(from.Date);
						ev.EndExt = (int)ts.TotalDays + 1;
					}
					else if (DateTime.Compare(ev.StartTime.Date,from.Date) <= 0 && DateTime.Compare(ev.EndTime.Date, to.Date) >= 0)
					{
						ev.BeginExt = 0;
						ev.EndExt = (int)arrayStart.TotalDays + 1;
					}
					else if (DateTime.Compare(ev.StartTime.Date, from.Date) >= 0 && DateTime.Compare(ev.EndTime.Date, to.Date) >= 0)
					{
						ts = ev.StartTime.Date.Subtract(from.Date);
						ev.BeginExt = (int)ts.TotalDays;
						ev.EndExt = (int)arrayStart.TotalDays + 1;
					}
				
					ev.BeginCell = ev.BeginExt;
					ev.EndCell = ev.EndExt;
				}	
			}
			// For each in-week displayable event, counts the other events that share at least one
			// of its own days. Both events' Ext ranges are widened to their union, so chains of
			// overlaps grow into one cluster range.
			for (s = 0; s < Items.Count; s++)
			{
				count = 0;
				plannerEvent =(PlannerEvent) Items[s];
				if ((plannerEvent.BeginExt != -1 && plannerEvent.BeginExt != -1) && plannerEvent.CanBeDisplayed())
				{
					for (p = 0; p < Items.Count; p++)
					{
						plannerEventNext = (PlannerEvent)Items[p];
						if (s != p)
						{
							// The break after the first shared day means each other event is
							// counted at most once.
							for (n = plannerEvent.BeginCell; n < plannerEvent.EndCell; n++)
							{
								if (IsOverlapping(plannerEventNext, n))
								{
									if (plannerEventNext.BeginExt < plannerEvent.BeginExt)
										plannerEvent.BeginExt = plannerEventNext.BeginExt;
									else 
										plannerEventNext.BeginExt = plannerEvent.BeginExt;
									if (plannerEventNext.EndExt > plannerEvent.EndExt)
										plannerEvent.EndExt = plannerEventNext.EndExt;
									else
										plannerEventNext.EndExt = plannerEvent.EndExt;
									count++;
									break;
								}
							}
						}						
					}
					// Conflicts is the number of events sharing a day with this one, itself
					// included; an event overlapping two others gets 3.
					plannerEvent.Conflicts = count+1;
				}
			}

			// One matrix entry per day of the week, indexed the same way as BeginExt and EndExt.
			ts = to.Subtract(from);
			days = (int)ts.TotalDays + 1;
			conflicts = new ConflictsMatrixItem[days];
			for (n = 0; n < days; n++)
			{
				conflicts[n] = new ConflictsMatrixItem();
				conflicts[n].X = 0;
				conflicts[n].Y = 0;
				conflicts[n].Z = 0;
			}
			/*
			 * x - count of supportable conflicts
			 * y - count of events simultaneously in this date
			 * z - count of submat is this conflict cell
			 */
			foreach(object obj in Items)
			{
				range = (PlannerEvent)obj;
				if (range.BeginExt != -1 && range.EndExt != -1 && range.CanBeDisplayed())
				{
					// X on each day of a cluster becomes the highest Conflicts among the events
					// whose cluster range covers that day.
					for (n = range.BeginExt; n < range.EndExt; n++)
					{
						if (range.Conflicts > conflicts[n].X)
						{
							conflicts[n].X = (byte)range.Conflicts;
						}
					}
				}
			}
			/*
			 * count value of y in each cell
			 */
			foreach (object obj in Items)
			{
				range = (PlannerEvent)obj;
				if (range.BeginExt != -1 && range.EndExt != -1  && range.CanBeDisplayed())
				{
					maxConflicts = 0;
					minDateVal = 0;
					// Processed in Items order. maxConflicts is how many slots are already taken
					// on the event's own days (highest Y), and minDateVal is the highest Z seen
					// there.
					for (n = range.BeginCell; n < range.EndCell; n++)
					{
						if (conflicts[n].Y > maxConflicts)
							maxConflicts = conflicts[n].Y;
						if (conflicts[n].Z > minDateVal)
							minDateVal = conflicts[n].Z;
					}
					if (minDateVal == maxConflicts)
						minDateVal = 0;

					fromPos = 0;
					// The event's Conflicts becomes the largest X across its cluster range, so
					// every member of a cluster shares one slot budget.
					for (n = range.BeginExt; n < range.EndExt; n++)
					{
						if (conflicts[n].X > fromPos) 
							fromPos = conflicts[n].X;
					}
					range.Conflicts = fromPos;
                        
					// If a slot is still free, the event takes the next one, at index
					// maxConflicts, and Y on its days grows by one. If not, it reuses position
					// minDateVal, and Z on its days records the next index. Example: A Monday to
					// Wednesday, then B Tuesday: A gets slot 0, then B sees Y = 1 and gets slot 1.
					if (maxConflicts < range.Conflicts)
					{
                        range.ConflictPos = maxConflicts;
					}
					else
					{
                        range.ConflictPos = minDateVal;
					}
					if (!(maxConflicts < range.Conflicts))
					{
						minDateVal ++;
						for (n = range.BeginCell;n < range.EndCell;n++)
						{
							conflicts[n].Z = (byte)minDateVal;
						}
					}
					if (maxConflicts < range.Conflicts) maxConflicts ++;
					for (n = range.BeginCell; n < range.EndCell; n ++)
					{
						conflicts[n].Y = (byte)maxConflicts;
					}
				}
			}
			// Caps each in-week event's Conflicts at the most slots used on any day. For A Monday
			// to Wednesday, B Tuesday and C Wednesday to Thursday, A starts at 3, but only two
			// slots are used, so all three end at 2.
			foreach (object obj in Items)
			{
				range = (PlannerEvent)obj;
				if (range.BeginExt != -1 && range.EndExt != -1  && range.CanBeDisplayed())
				{
					maxConflicts = 0;
					for (n = 0; n < days; n ++)
					{
						if (conflicts[n].Y > maxConflicts)
							maxConflicts = conflicts[n].Y;
					}
					if (range.Conflicts > maxConflicts) 
					{
						range.Conflicts = maxConflicts;
					}
				}
				else
				{
					// Items outside the week or not displayable are reset to a single slot at
					// position 0.
					range.Conflicts = 1;
					range.ConflictPos = 0;
				}
			}
		}
		
		/// <summary>
		/// Restores the control's settings from session entries keyed by ViewStateID plus a fixed
		/// name. Missing entries leave the current field unchanged, and nothing is read in design
		/// mode.
		/// </summary>
		protected void LoadFromViewState()
		{
			if (!DesignMode)
			{
				HttpSessionState session = HttpContext.Current.Session;

				object savedState;
				String id = ViewStateID;

				savedState = session[id + "Alerts"];
				if (savedState != null)
					_alerts = (PlannerAlerts)savedState;
			
				savedState = session[id + "ClientEvents"];
				if (savedState != null)
					_clientEvents = (ClientEvents)savedState;

				savedState = session[id + "DayHeaderStyle"];
				if (savedState != null)
					_dayHeaderStyle = (MonthPlannerStyle)savedState;

				savedState = session[id + "DayStyle"];
				if (savedState != null)
					_dayStyle = (MonthPlannerStyle)savedState;

				savedState = session[id + "DefaultEvent"];
				if (savedState != null)
				{
					// Restored objects get this control set as Owner again.
					_defaultEvent = (PlannerEvent)savedState;
					_defaultEvent.Owner = this;
				}

				savedState = session[id + "DetailEdit"];
				if (savedState != null)
					_detailEdit = (DetailEdit)savedState;

				savedState = session[id + "EditedItemIndex"];
				if (savedState != null)
					_editedItemIndex = Convert.ToInt32(savedState);

				savedState = session[id + "EventCaption"];
				if (savedState != null)
					_eventCaption = (CommonCaption)savedState;
			
				savedState = session[id + "Events"];
				if (savedState != null)
				{
					// The event list is stored under "Events" from Items and read back into
					// _events.
					_events = (PlannerEventCollection)savedState;
					_events.Owner = this;
				}
			
				savedState = session[id + "Glyphs"];
				if (savedState != null)
					_glyphs = (MonthPlannerGlyphs)savedState;

				savedState = session[id + "InactiveDays"];
				if (savedState != null)
					_inactiveDays = (InactiveDays)savedState;

				savedState = session[id + "OtherMonthDayStyle"];
				if (savedState != null)
					_otherMonthDayStyle = (MonthPlannerStyle)savedState;

				savedState = session[id + "PeriodStyles"];
				if (savedState != null)
					_periodStyles = (PeriodStyleCollection)savedState;

				savedState = session[id + "PopupEdit"];
				if (savedState != null)
					_popupEdit = (PopupEdit)savedState;
				
				savedState = session[id + "TitleStyle"];
				if (savedState != null)
					_plannerTitleStyle = (PlannerTitleStyle)savedState;

				savedState = session[id + "TodayStyle"];
				if (savedState != null)
					_todayDayStyle = (MonthPlannerStyle)savedState;

				savedState = session[id + "InactiveDayStyle"];
				if (savedState != null)
					_inactiveDayStyle = (MonthPlannerStyle)savedState;
			}
		}

		/// <summary>
		/// The base view state is loaded first, then the session-held settings are applied on top.
		/// </summary>
		protected override void LoadViewState(object savedState )
		{
			base.LoadViewState(savedState);
			LoadFromViewState();
		}

		/// <summary>
		/// Writes every setting to session under the same keys LoadFromViewState reads, then
		/// returns only the base view state for the page.
		/// </summary>
		protected override object SaveViewState()
		{
			if (!DesignMode)
			{
				HttpSessionState session = HttpContext.Current.Session;

				session = HttpContext.Current.Session;
				String id = ViewStateID;

				session[id + "Alerts"] = _alerts;
				session[id + "ClientEvents"] = _clientEvents;
				session[id + "DefaultEvent"] = _defaultEvent;
				session[id + "DetailEdit"] = _detailEdit;
				session[id + "EditedItemIndex"] = _editedItemIndex;
				session[id + "EventCaption"] = _eventCaption;
				session[id + "Events"] = this.Items;
				session[id + "Glyphs"] = _glyphs;
				session[id + "InactiveDays"] = _inactiveDays;
				session[id + "DayStyle"] = _dayStyle;
				session[id + "DayHeaderStyle"] = _dayHeaderStyle;
				session[id + "PeriodStyles"] = _periodStyles;
				session[id + "PopupEdit"] = _popupEdit;
				session[id + "OtherMonthDayStyle"] = _otherMonthDayStyle;
				session[id + "TitleStyle"] = _plannerTitleStyle;
				session[id + "TodayStyle"] = _todayDayStyle;
				session[id + "InactiveDayStyle"] = _inactiveDayStyle;
			}

			return base.SaveViewState();
		}

		/// <summary>
		/// Reads the session values before tracking starts, so settings saved on an earlier request
		/// are in place again.
		/// </summary>
		protected override void TrackViewState()
		{
			this.LoadFromViewState();
			base.TrackViewState ();
		}

		/// <summary>
		/// Deletes this control's session entries, using the same ViewStateID-based keys that
		/// SaveViewState writes.
		/// </summary>
		public void RemoveSessionVariables()
		{
			HttpSessionState session = HttpContext.Current.Session;

			session = HttpContext.Current.Session;
			String id = ViewStateID;
			
			session.Remove(id + "Alerts");
			session.Remove(id + "ClientEvents");
			session.Remove(id + "ControllerState");
			session.Remove(id + "DayStyle");
			session.Remove(id + "DayHeaderStyle");
			session.Remove(id + "DefaultEvent");
			session.Remove(id + "DetailEdit");
			session.Remove(id + "EditedItemIndex");
			session.Remove(id + "EventCaption");
			session.Remove(id + "Events");
			session.Remove(id + "Glyphs");
			session.Remove(id + "InactiveDays");
			session.Remove(id + "PeriodStyles");
			session.Remove(id + "PopupEdit");
			session.Remove(id + "OtherMonthDayStyle");
			session.Remove(id + "TitleStyle");
			session.Remove(id + "TodayStyle");
			session.Remove(id + "InactiveDayStyle");
		}
		
		#region Public Events
		[Description("Occurs when a link is clicked in the notes of an event.")]
		[Category("Action")]
		public event LinkRefClickEventHandler EventLinkClicked;

		/// <summary>
		/// <para>Occurs when user has selected one or more cells.</para>
		/// </summary>
		[Description("Occurs when user has selected one or more cells & SelectionMode is SingleSelect or MultiSelect.")]
		[Category("Action")]
		public event PlannerCellsSelectedDTEventHandler CellsSelected;

		[Description("Occurs when the MonthPlanner has switched the current thread's culture to match that of the client browser.")]
		[Category("Format")]
		public event EventHandler CultureChanged;
		#endregion Public Events
	}
}
