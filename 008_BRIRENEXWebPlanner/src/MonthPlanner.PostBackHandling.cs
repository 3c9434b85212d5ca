/*
 * Turns the text argument of a postback into planner actions: month and year navigation,
 * selecting, deleting and editing events, moving and resizing them on the month grid, adding
 * events from selected cells, caption changes, custom clicks and vCalendar export. The main
 * handler finds the action by substring tests on the argument, parses indexes and day offsets out
 * of it, and changes the entries of _events before calling UpdatePlannerEvent, DeletePlannerEvent
 * or CreatePlannerEvent and raising the matching control events. Several actions share the
 * selection and edit fields (_selected, _editedItemIndex, _selectedEventBegin/_selectedEventEnd)
 * and read values staged in _postbackTempValue and _postbackTempValueCaption. The helpers keep
 * selection and edit state consistent, and RenderPopup builds the hidden HTML editor whose OK
 * button posts back the edit.
 */
using System;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.ComponentModel;
using System.Drawing.Design;
using System.Drawing;
using System.Web.Security;
using BRIRENEX.WebPlanner.Design;

namespace BRIRENEX.WebPlanner
{
	/// <summary>
	/// This is the MonthPlanner Control
	/// </summary> 
	public partial class MonthPlanner : DataBoundControl, IPostBackEventHandler, IPostBackDataHandler, IPlanner  
	{
		#region IPostBackEventHandler Members
		/// <summary>
		/// The action is picked by IndexOf tests in a fixed order, and the first match wins.
		/// "PrevY" and "NextY" must therefore be tested before "Prev" and "Next", because those
		/// shorter words are contained in the longer ones. Any argument that contains an earlier
		/// keyword anywhere is routed to that branch.
		/// </summary>
		void IPostBackEventHandler.RaisePostBackEvent(string eventArgument)
		{
			string e = eventArgument;

			// The postback is acted on only when SequenceNumber is one more than _internalHidden.
			// In every other case the whole argument is ignored and nothing changes.
			if (SequenceNumber - 1 == _internalHidden)
			{
				if (e.IndexOf("PrevY") >= 0) // Previous Year clicked -----------
				{
					Year = Year - 1;
					if (_prevYearClick != null) _prevYearClick(this);
				}
				else if (e.IndexOf("NextY") >= 0) // Next Year clicked -----------
				{
					Year = Year + 1;
					if (_nextYearClick != null) _nextYearClick(this);
				}
				else if (e.IndexOf("Prev") >= 0) // previous clicked -----
				{
					// January wraps to December of the previous year. For example, Month 1 in Year
					// 2000 becomes Month 12 in Year 1999. The Next branch mirrors this, going from
					// December to January of the next year.
					if (Month > 1) Month = Month - 1;
					else { Month = 12; Year = Year - 1; }
					if (_prevMonthClick != null) _prevMonthClick(this);
				}
				else if (e.IndexOf("Next") >= 0) // next clicked -----
				{
					if (Month < 12) Month = Month + 1;
					else { Month = 1; Year = Year + 1; }
					if (_nextMonthClick != null) _nextMonthClick(this);
				} 
				else if (e.IndexOf("Delete") >= 0) // Delete Item
				{
					if (e.Substring(e.IndexOf("*") + 1, 1) == "1")
					{
					}
						
					// "Delete" is six characters long, so the index runs from position 6 up to the
					// '*'. For example, "Delete12*0" gives index 12.
					int index = int.Parse(e.Substring(6, e.IndexOf("*")-6));
					if (!IsEventIndex(index)) return;
					PlannerEvent ev = (PlannerEvent)_events[index];
					// A selected event is unselected and _selectedIndex is reset to -1 before
					// deletion, so the selection does not point at an event that has been removed.
					if (ev.Selected)
					{
						ev.Selected = false;
						_selectedIndex = -1;
					}

					DeletePlannerEvent(ev);
				}
					
				else if (e.IndexOf("Select") >= 0) // Select
				{

					// Everything after the six-letter keyword is the index. Any edit in progress
					// is ended before the new selection is made.
					string strid = e.Substring(6) ;
					int index = int.Parse(strid);
					if (!IsEventIndex(index)) return;
					PlannerEvent ev = (PlannerEvent)_events[index];

					StopEdit();
					Select(ev);

					// A handler can stop editing from starting by clearing SelectEvent. With no
					// handler attached, editing always starts.
					if (_eventSelected != null)
					{
						var args = new PlannerEventClickEventArgs(index, ev, true);
						_eventSelected(this, args);
						if (args.SelectEvent) StartEdit(ev, index);
					}
					else
						StartEdit(ev, index);

				}				
				else 
				{
					// This test is not chained to the edit tests below, so the UpdEdit and
					// CancelEdit checks still run afterwards. The begin and end passed to the
					// handler come from the shared fields that AddItem and AddSingleI also fill.
					if (e.IndexOf("CellsSel") >= 0) 
					{ // startdatetime should be set by client
					 
						string strid = e.Substring(9);
						var args = new PlannerCellsSelectedDTEventArgs(_selectedEventBegin, _selectedEventEnd);
						if (CellsSelected != null) CellsSelected(this, args);
					}

					// The edited text is taken from _postbackTempValue, not from the argument.
					// Each newline-separated line becomes one entry of ev.Text, replacing the old
					// entries. Editing is stopped before EventEdited is raised and before
					// UpdatePlannerEvent is called.
					if (e.IndexOf("UpdEdit") >= 0) //update Edit
					{
						var strid = e.Substring(7);
						var caption = _postbackTempValue;

						int index = int.Parse(strid);
						if (!IsEventIndex(index)) return;
						strid = strid.Substring(1) ;
						PlannerEvent ev = (PlannerEvent)_events[index];					
						ListItemCollection items = ev.Text;
						items.Clear() ;
						String[] tempArr = caption.Split('\n');

						int i = 0;
						while (i < tempArr.Length)
						{							
							items.Add(tempArr[i++]);
						}
						
						StopEdit() ;
						var eevargs = new PlannerEventEventArgs(ev);
						if (_eventEdited != null)
							_eventEdited(this, eevargs);
						UpdatePlannerEvent(ev);
					}
					else if (e.IndexOf("CancelEdit") >= 0) // cancel Edit
					{
						StopEdit() ;
					}
					else
					{
						// The keyword must be at position 0. Its 12 characters are removed and the
						// rest is split on '^'. For example, "EventLinkRefabc^3" gives the values
						// ("abc", 3). The shortened e then goes on through the tests below.
						if (e.IndexOf("EventLinkRef") == 0) // linkref
						{
							e = e.Remove(0, 12);
							String[] par = e.Split(Convert.ToChar("^"));
							var args = new LinkRefClickEventArgs(par[0], int.Parse(par[1]));
							if (EventLinkClicked != null) EventLinkClicked(this, args);

						}
						
						// The argument has the form "Move" + index + "*" + grid cell + "^" + flag.
						// For example, "Move3*10^1" gives event 3, cell 10 and the flag set.
						if (e.IndexOf("Move") >= 0) //Move
						{ 
							bool bequal=false;
							string recstr = string.Empty;

							// The flag is set only when the text after '^' is exactly "1". When it
							// is set, only this one occurrence of a recurring event moves, and the
							// series gains an exception date.
							if (e.Substring(e.IndexOf("^") + 1) == "1") 
							{
								bequal = true;
							}

							string strid = e.Substring(4, e.IndexOf("*")-4);
							var index = int.Parse(strid);
							if (!IsEventIndex(index)) return;
							strid = e.Substring(e.IndexOf("*")+1 , e.IndexOf("^")-e.IndexOf("*")-1);
							var iday = int.Parse(strid);
							// Cell numbers above 42 (six rows of seven days) are pulled back by
							// one week.
							if (iday > 42) iday = iday - 7; //Afrondingsvandaar
							PlannerEvent ev = (PlannerEvent)_events[index];


							DateTime OldRecurrStartFirst = ev.RecurrencyStartTimeFirst;
							DateTime OldRecurrEndFirst = ev.RecurrencyEndTimeFirst;

							// This finds the first day shown on the grid, which is the last
							// StartDay on or before the 1st of the month. For example, with
							// StartDay numbered 1 and the 1st numbered 3: 1-3=-2, 7-(-2)=9, and
							// since 9>6 it becomes 2, so the grid starts two days before the 1st.
							// Equal numbers give 0 days.
							DateTime firstmonthday = new DateTime(Year, Month, 1);
							int offday = MonthPlannerUtil.DayOfWeekInt(StartDay) - MonthPlannerUtil.DayOfWeekInt(firstmonthday.DayOfWeek);
							offday = 7 - offday;
							if (offday > 6) offday = offday - 7;
							firstmonthday = firstmonthday.AddDays(-1*offday);

							// The clock times of the old start and end are kept, so a move changes
							// only the date. Despite its name, difftime holds the end time of day,
							// not a duration.
							var offsettemp = new TimeSpan(ev.StartTime.Hour, ev.StartTime.Minute, ev.StartTime.Second);
							var difftime = new TimeSpan(ev.EndTime.Hour, ev.EndTime.Minute, ev.EndTime.Second);

							// Grid cells are numbered from 1, so cell 1 is the first grid day
							// itself.
							var newdtstart = firstmonthday.AddDays(iday -1);
							if (bequal) 
							{
								// The old occurrence is written as an ISO start/end pair. The
								// ";#EXDATES:" header is added only when none exists yet;
								// otherwise the pair is joined with a comma.
								if (ev.Recurrency.IndexOf("#EXDATES") < 0) recstr = ";#EXDATES:";
								else recstr = ",";

								recstr = recstr + DateUtil.DateTimeToIso(ev.StartTime) + "/" + DateUtil.DateTimeToIso(ev.EndTime);
							}

							DateTime OldStartTime = ev.StartTime;
							DateTime OldEndTime = ev.EndTime;
							// TotalDays is cut down to whole days. For example, a start at 10:00
							// Monday and an end at 09:00 Tuesday gives 0.96, which becomes 0, so
							// the moved event ends on its new start date. The clock times are
							// added only after the checks.
							int duration = (int)ev.EndTime.Subtract(ev.StartTime).TotalDays;
							DateTime newdtend = newdtstart.AddDays(duration);

							bool readonlyperiod = false;
							// The new range is blocked if a read-only period starts inside it,
							// ends inside it, or covers all of it. The checks use the
							// midnight-based new start and end, so clock times play no part. The
							// loop stops at the first hit.
							for (int p = 0; p < PeriodStyles.Count; p++)
							{
								PeriodStyle ps = (PeriodStyle)PeriodStyles[p];
								if (ps.ReadOnly)
								{
									if (DateTime.Compare(ps.StartDate, newdtstart) >= 0 && DateTime.Compare(ps.StartDate, newdtend) <= 0) readonlyperiod = true;
									if (DateTime.Compare(ps.EndDate, newdtstart) >= 0 && DateTime.Compare(ps.EndDate, newdtend) <= 0) readonlyperiod = true;
									if (DateTime.Compare(ps.StartDate, newdtstart) <= 0 && DateTime.Compare(ps.EndDate, newdtend) >= 0) readonlyperiod = true;
								}
								if (readonlyperiod) break;
							}

							if (!readonlyperiod)
							{
								bool moveallowed = true;
								// A MoveAllowed veto from the handler cancels the move without
								// raising the failed-move event. Only an overlap or a read-only
								// period raises it.
								if (_eventMoved != null)
								{
									var moveargs = new PlannerEventMoveDTEventArgs(ev, OldStartTime, OldEndTime, newdtstart, newdtend);
									_eventMoved(this, moveargs);
									if (!moveargs.MoveAllowed) moveallowed = false;
								}

								if (moveallowed)
								{
									if (OverlapAllowed || !IllegallyOverlaps(ev, newdtstart, newdtend))
									{
										// For a single occurrence, the exception date is appended
										// first and the occurrence at its new time becomes a
										// separate exception event. The series is then regenerated
										// from its first occurrence, so that PlannerStartTime and
										// PlannerEndTime span the whole recurrence. Finally the
										// event is reset to the first occurrence's times.
										if (bequal)
										{
											ev.Recurrency = ev.Recurrency + recstr;
											ev.StartTime = newdtstart;
											ev.EndTime = newdtend;
											ev.StartTime = ev.StartTime.Add(offsettemp);
											ev.EndTime = ev.EndTime.Add(difftime);

											CreateExceptionEvent(ev, ev.StartTime, ev.EndTime);

											var rec = new PlanRecurr();
											rec.StartTime = OldRecurrStartFirst;
											rec.EndTime = OldRecurrEndFirst;
											rec.Generate(ev.Recurrency);
											ev.PlannerEndTime = rec.MaxTime;
											ev.PlannerStartTime = rec.MinTime;

											ev.StartTime = OldRecurrStartFirst;
											ev.EndTime = OldRecurrEndFirst;
											UpdatePlannerEvent(ev);
										}
										else
										{
											ev.StartTime = newdtstart;
											ev.EndTime = newdtend;
											ev.StartTime = ev.StartTime.Add(offsettemp);
											ev.EndTime = ev.EndTime.Add(difftime);

											// Existing exception dates are shifted by the same
											// amount as the item, so they stay tied to the moved
											// series.
											var rec = new PlanRecurr();
											rec.ParseExDates(ev.Recurrency);
											if (rec.ExDates.Count > 0)
											{
												foreach (SEDate item in rec.ExDates)
												{
													item.StartDate = item.StartDate.Add(ev.GetItemStartTime() - OldStartTime);
													item.EndDate = item.EndDate.Add(ev.GetItemEndTime() - OldEndTime);
												}
												ev.Recurrency = rec.UpdateExDates(ev.Recurrency);
											}
									
											// For a recurring event, the first occurrence moves by
											// the same delta. For a one-off event, the first
											// occurrence is simply the event itself.
											if (ev.Recurrency != string.Empty)
											{
												ev.RecurrencyStartTimeFirst = ev.RecurrencyStartTimeFirst.Add(ev.StartTime - OldStartTime);
												ev.RecurrencyEndTimeFirst = ev.RecurrencyEndTimeFirst.Add(ev.EndTime - OldEndTime);
											} 
											else
											{
												ev.RecurrencyEndTimeFirst = ev.EndTime;
												ev.RecurrencyStartTimeFirst = ev.StartTime;								
											}

											UpdatePlannerEvent(ev);
										}
									}
									else // invalid edit
									{
										if (_failedMove != null)
										{
											var args = new PlannerEventMoveDTEventArgs(ev, OldStartTime, OldEndTime, newdtstart, newdtend, false);
											_failedMove(this, args);
										}

									}
								}
							} 
							else 
							{
								if (_failedMove != null)
								{
									var args = new PlannerEventMoveDTEventArgs(ev, OldStartTime, OldEndTime, newdtstart, newdtend, false);
									_failedMove(this, args);
								}
							}
						}
						else if (e.IndexOf("Resize") >= 0) // Resize
						{

							bool bequal=false;
							if (e.Substring(e.IndexOf("^") + 1) == "1") 
							{
								bequal = true;
							}	
							var offdays=0;		
							// The index text starts at position 15 and runs up to '^'. Inside it,
							// the index ends at the first 'R', and the day offset starts three
							// characters after that 'R'.
							if (e.IndexOf("ResizeStart") >= 0) 
							{ 
								string strid = e.Substring(15, e.IndexOf("^")-15);
								int index = int.Parse(strid.Substring(0, strid.IndexOf('R')));
								if (!IsEventIndex(index)) return;

								strid = strid.Substring(strid.IndexOf('R')+3);
								offdays = int.Parse(strid);
								PlannerEvent ev = (PlannerEvent)_events[index];

								TimeSpan offsettemp = new TimeSpan(ev.StartTime.Hour, ev.StartTime.Minute, ev.StartTime.Second);
								string recstr = string.Empty;
								if (bequal)
								{
									if (ev.Recurrency.IndexOf("#EXDATES") < 0) recstr = ";#EXDATES:";
									else recstr = ",";

									recstr = recstr + DateUtil.DateTimeToIso(ev.StartTime) + "/" + DateUtil.DateTimeToIso(ev.EndTime);
								}

								DateTime OldRecurrStartFirst = ev.RecurrencyStartTimeFirst;
								DateTime OldRecurrEndFirst = ev.RecurrencyEndTimeFirst;
								DateTime OldStartTime = ev.StartTime;
								DateTime OldEndTime = ev.EndTime;

								DateTime firstmonthday = new DateTime(Year, Month, 1);
								int offday = MonthPlannerUtil.DayOfWeekInt(StartDay) - MonthPlannerUtil.DayOfWeekInt(firstmonthday.DayOfWeek);
								offday = 7 - offday;
								if (offday > 6) offday = offday - 7;
								firstmonthday = firstmonthday.AddDays(-1*offday);
						
								// This steps from the grid start in whole weeks until it passes
								// the start date, then goes back one week, giving the first day of
								// the row that holds the start. For example, with the grid at day
								// 0 and the start on day 9, the steps are 0, 7, 14, and it returns
								// to 7. The start's clock time is then added.
								while(!(DateTime.Compare(firstmonthday,ev.StartTime.Date) > 0))
								{
									firstmonthday = firstmonthday.AddDays(7);
								}
								firstmonthday = firstmonthday.AddDays(-7);
								firstmonthday = firstmonthday.Add(offsettemp);

								if (!OverlapAllowed)
								{
									// The new start is the row's first day plus the offset, and it
									// is never later than the end. If the change would overlap
									// another event, the failed-resize event is raised and the
									// method returns with the event unchanged.
									if (!IllegallyOverlaps(ev, firstmonthday.AddDays(offdays), ev.EndTime))
									{
										ev.StartTime = firstmonthday.AddDays(offdays);
										if (DateTime.Compare(ev.StartTime, ev.EndTime) > 0) ev.StartTime = ev.EndTime;
									}
									else
									{
										if (_failedResize != null)
										{
											var args = new PlannerEventResizeDTEventArgs(ev, ev.StartTime, ev.EndTime, firstmonthday.AddDays(offdays), ev.EndTime);
											_failedResize(this, args);
										}
										return; // invalid edit
									}
								}
								else
								{
									ev.StartTime = firstmonthday.AddDays(offdays);
									if (DateTime.Compare(ev.StartTime, ev.EndTime) > 0) ev.StartTime = ev.EndTime;
								}

								PlannerEventResizeDTEventArgs resizearg = new PlannerEventResizeDTEventArgs(ev, OldStartTime, OldEndTime, ev.StartTime, ev.EndTime);
								if (_eventResized != null) 
								{
									_eventResized(this, resizearg);									

									// When a handler is attached, the recurrence's
									// first-occurrence times are shifted before ResizeAllowed is
									// read.
									if (ev.Recurrency != string.Empty) 
									{
										ev.RecurrencyEndTimeFirst = ev.RecurrencyEndTimeFirst.Add(ev.EndTime - OldEndTime);
										ev.RecurrencyStartTimeFirst = ev.RecurrencyStartTimeFirst.Add(ev.StartTime - OldStartTime);
									} 

									if (resizearg.ResizeAllowed)
									{
										// The resized occurrence is split off as an exception
										// event. The series goes back to its first occurrence and
										// records the old occurrence in its exception dates.
										if (bequal)
										{
											CreateExceptionEvent(ev, ev.StartTime, ev.EndTime);
											ev.StartTime = OldRecurrStartFirst;
											ev.EndTime = OldRecurrEndFirst;
											ev.Recurrency = ev.Recurrency + recstr;
											UpdatePlannerEvent(ev);
										}
										else
										{									
											if (ev.Recurrency != string.Empty) 
											{
												var rec = new PlanRecurr();
												rec.ParseExDates(ev.Recurrency);
												if (rec.ExDates.Count > 0)
												{
													foreach (SEDate item in rec.ExDates)
													{
														item.StartDate = item.StartDate.Add(ev.GetItemStartTime() - OldStartTime);
														item.EndDate = item.EndDate.Add(ev.GetItemEndTime() - OldEndTime);
													}
													ev.Recurrency = rec.UpdateExDates(ev.Recurrency);
												} 
											}
											UpdatePlannerEvent(ev);
										}
									} 
									else
									{
										// A vetoed resize puts the event's own start and end back.
										ev.StartTime = OldStartTime;
										ev.EndTime = OldEndTime;
									}
								}
								else
								{
									// With no handler attached, the resize is always applied. In
									// the single-occurrence case the event goes back to its start
									// and end from before the resize, not to the first
									// occurrence's times.
									if (bequal)
									{
										CreateExceptionEvent(ev, ev.StartTime, ev.EndTime);
										ev.StartTime = OldStartTime;
										ev.EndTime = OldEndTime;
										ev.Recurrency = ev.Recurrency + recstr;
										UpdatePlannerEvent(ev);
									}
									else
									{
										if (ev.Recurrency != string.Empty) 
										{
											ev.RecurrencyEndTimeFirst = ev.RecurrencyEndTimeFirst.Add(ev.EndTime - OldEndTime);
											ev.RecurrencyStartTimeFirst = ev.RecurrencyStartTimeFirst.Add(ev.StartTime - OldStartTime);
										} 
										else
										{
											ev.RecurrencyEndTimeFirst = ev.EndTime;
											ev.RecurrencyStartTimeFirst = ev.StartTime;
										}

										if (ev.Recurrency != string.Empty)
										{
											var rec = new PlanRecurr();
											rec.ParseExDates(ev.Recurrency);
											if (rec.ExDates.Count > 0)
											{
												foreach (SEDate item in rec.ExDates)
												{
													item.StartDate = item.StartDate.Add(ev.GetItemStartTime() - OldStartTime);
													item.EndDate = item.EndDate.Add(ev.GetItemEndTime() - OldEndTime);
												}
												ev.Recurrency = rec.UpdateExDates(ev.Recurrency);
											}
										}
										UpdatePlannerEvent(ev);
									}
								}

							} 
							else 
							{
								// "ResizeEnd" values are parsed the same way, but from position
								// 13. The end is placed on the row that holds the event's current
								// end date, at the end's clock time.
								string strid = e.Substring(13, e.IndexOf("^")-13);
								int index = int.Parse(strid.Substring(0, strid.IndexOf('R')));
								if (!IsEventIndex(index)) return;

						
								strid = strid.Substring(strid.IndexOf('R')+3);
								offdays = int.Parse(strid);
								PlannerEvent ev = (PlannerEvent)_events[index];
								var difftime = new TimeSpan(ev.EndTime.Hour, ev.EndTime.Minute, ev.EndTime.Second);
								string recstr = string.Empty;
								if (bequal)
								{
									if (ev.Recurrency.IndexOf("#EXDATES") < 0) recstr = ";#EXDATES:";
									else recstr = ",";

									recstr = recstr + DateUtil.DateTimeToIso(ev.StartTime) + "/" + DateUtil.DateTimeToIso(ev.EndTime);
								}
								DateTime OldRecurrStartFirst = ev.RecurrencyStartTimeFirst;
								DateTime OldRecurrEndFirst = ev.RecurrencyEndTimeFirst;
								DateTime OldStartTime = ev.StartTime;
								DateTime OldEndTime = ev.EndTime;
								DateTime firstmonthday = new DateTime(Year, Month, 1);
								int offday = MonthPlannerUtil.DayOfWeekInt(StartDay) - MonthPlannerUtil.DayOfWeekInt(firstmonthday.DayOfWeek);
								offday = 7 - offday;
								if (offday > 6) offday = offday - 7;
								firstmonthday = firstmonthday.AddDays(-1*offday);
								while(!(DateTime.Compare(firstmonthday,ev.EndTime.Date) > 0))
								{
									firstmonthday = firstmonthday.AddDays(7);
								}
								firstmonthday = firstmonthday.AddDays(-7);
								firstmonthday = firstmonthday.Add(difftime);

								if (!OverlapAllowed)
								{
									// A negative offset is treated as -1, which means the last day
									// of the row before, both for the overlap test and for the new
									// end. For example, an offset of -3 still ends the event one
									// day before the row's start.
									int dayoff = offdays;
									if (!(offdays > -1)) dayoff = -1;
									if (!IllegallyOverlaps(ev, ev.StartTime, firstmonthday.AddDays(dayoff)))
									{
										if (offdays > -1) 
											ev.EndTime = firstmonthday.AddDays(offdays); 
										else 
											ev.EndTime = firstmonthday.AddDays(-1);
									}
									else
									{
										if (_failedResize != null)
										{
											var args = new PlannerEventResizeDTEventArgs(ev, ev.StartTime, ev.EndTime, ev.StartTime, firstmonthday.AddDays(offdays));
											_failedResize(this, args);
										}
										return; // invalid edit
									}
								}
								else
								{
									if (offdays > -1) 
										ev.EndTime = firstmonthday.AddDays(offdays); 
									else 
										ev.EndTime = firstmonthday.AddDays(-1);	
								}

								// The end is clamped so it never comes before the start.
								if (DateTime.Compare(ev.StartTime, ev.EndTime) > 0)
								{
									ev.EndTime = ev.StartTime;
								}

								
								PlannerEventResizeDTEventArgs resizearg = new PlannerEventResizeDTEventArgs(ev, OldStartTime, OldEndTime, ev.StartTime, ev.EndTime);
								if (_eventResized != null) 
								{
									_eventResized(this, resizearg);

									if (ev.Recurrency != string.Empty) 
									{
										ev.RecurrencyEndTimeFirst = ev.RecurrencyEndTimeFirst.Add(ev.EndTime - OldEndTime);
										ev.RecurrencyStartTimeFirst = ev.RecurrencyStartTimeFirst.Add(ev.StartTime - OldStartTime);
									} 

									if (resizearg.ResizeAllowed)
									{
										if (bequal)
										{
											CreateExceptionEvent(ev, ev.StartTime, ev.EndTime);
											ev.StartTime = OldRecurrStartFirst;
											ev.EndTime = OldRecurrEndFirst;
											ev.Recurrency = ev.Recurrency + recstr;
											UpdatePlannerEvent(ev);
										}
										else
										{									
											if (ev.Recurrency != string.Empty) 
											{
												var rec = new PlanRecurr();
												rec.ParseExDates(ev.Recurrency);
												if (rec.ExDates.Count > 0)
												{
													foreach (SEDate item in rec.ExDates)
													{
														item.StartDate = item.StartDate.Add(ev.GetItemStartTime() - OldStartTime);
														item.EndDate = item.EndDate.Add(ev.GetItemEndTime() - OldEndTime);
													}
													ev.Recurrency = rec.UpdateExDates(ev.Recurrency);
												} 
											}
											UpdatePlannerEvent(ev);
										}
									} 
									else
									{
										ev.StartTime = OldStartTime;
										ev.EndTime = OldEndTime;
									}
								}
								else
								{
									if (bequal)
									{
										CreateExceptionEvent(ev, ev.StartTime, ev.EndTime);
										ev.StartTime = OldStartTime;
										ev.EndTime = OldEndTime;
										ev.Recurrency = ev.Recurrency + recstr;
										UpdatePlannerEvent(ev);
									}
									else
									{
								
										if (ev.Recurrency != string.Empty) 
										{
											ev.RecurrencyEndTimeFirst = ev.RecurrencyEndTimeFirst.Add(ev.EndTime - OldEndTime);
											ev.RecurrencyStartTimeFirst = ev.RecurrencyStartTimeFirst.Add(ev.StartTime - OldStartTime);
										} 
										else
										{
											ev.RecurrencyEndTimeFirst = ev.EndTime;
											ev.RecurrencyStartTimeFirst = ev.StartTime;
										}

										if (ev.Recurrency != string.Empty)
										{
											var rec = new PlanRecurr();
											rec.ParseExDates(ev.Recurrency);
											if (rec.ExDates.Count > 0)
											{
												foreach (SEDate item in rec.ExDates)
												{
													item.StartDate = item.StartDate.Add(ev.GetItemStartTime() - OldStartTime);
													item.EndDate = item.EndDate.Add(ev.GetItemEndTime() - OldEndTime);
												}
												ev.Recurrency = rec.UpdateExDates(ev.Recurrency);
											}
										}

										UpdatePlannerEvent(ev);
									}
								}
							}							
							
						}
						else if (e.IndexOf("AddItem") >= 0) // Addnew item
						{
							// An argument such as "AddItemR2#C3#C5#R2#Lunch" gives start row 2,
							// start column 3, end column 5, end row 2 and caption "Lunch". The
							// start is grid+2*7+3 = day 17 and the end is day 19. Each parse
							// relies on the letter being the first character of its segment.
							string strid = e.Substring(7) ;
							int iweek = int.Parse(strid.Substring(1, strid.IndexOf("#")-1));

							strid = strid.Substring(strid.IndexOf("#")+1 , strid.Length - (strid.IndexOf("#")+1) );
							int dayincweek = int.Parse(strid.Substring(strid.IndexOf("C")+1, strid.IndexOf("#")-1) );

							strid = strid.Substring(strid.IndexOf("#")+1 , strid.Length - (strid.IndexOf("#")+1) );
							int dayincweek2 = int.Parse(strid.Substring(strid.IndexOf("C")+1, strid.IndexOf("#")-1) );

							strid = strid.Substring(strid.IndexOf("#")+1 , strid.Length - (strid.IndexOf("#")+1) );
							int iweek2 = int.Parse(strid.Substring(strid.IndexOf("R")+1, strid.IndexOf("#")-1) );
                                                                        
							strid = strid.Substring(strid.IndexOf("#")+1 , strid.Length - (strid.IndexOf("#")+1) );

							DateTime firstmonthday = new DateTime(Year, Month, 1);
							int offday = MonthPlannerUtil.DayOfWeekInt(StartDay) - MonthPlannerUtil.DayOfWeekInt(firstmonthday.DayOfWeek);
							offday = 7 - offday;
							if (offday > 6) offday = offday - 7;
							firstmonthday = firstmonthday.AddDays(-1*offday);

							int addoff = iweek * 7 + dayincweek;
							DateTime newdateS = firstmonthday.AddDays(addoff);

							addoff = iweek2 * 7 + dayincweek2;
                                                        DateTime newdateE = firstmonthday.AddDays(addoff);

							// The range and caption go into the shared selection fields before
							// CreatePlannerEvent is called.
							_selectedEventBegin = newdateS;
							_selectedEventEnd = newdateE;
							_selectedEventCaption = strid;
	
							CreatePlannerEvent();

						} 
						else if (e.IndexOf("PopupEd") >= 0) // caption change
						{
							// Notes come from _postbackTempValue, with one entry per line, and the
							// caption comes from _postbackTempValueCaption. If the notes are
							// empty, ev.Text is left cleared.
							string strid = e.Substring(7) ;
							var caption = _postbackTempValueCaption;
							var caption2 = _postbackTempValue;

							int index = int.Parse(strid);
							if (!IsEventIndex(index)) return;
							strid = strid.Substring(1) ;
							PlannerEvent ev = (PlannerEvent)_events[index];					
							ListItemCollection items = ev.Text;
							items.Clear() ;

							if (caption2 != null && caption2.Length > 0)
							{
								String[] tempArr = caption2.Split('\n');
								int i = 0;
								while (i < tempArr.Length)
								{							
									items.Add(tempArr[i++]);
								}
							}

							ev.Caption.Text = caption;
							var eevargs = new PlannerEventEventArgs(ev);
							if (_eventEdited != null)
								_eventEdited(this, eevargs);
							UpdatePlannerEvent(ev);

						}
						else if (e.IndexOf("ChangeCaption") >= 0) // caption change
						{
							// "ChangeCaption" is 13 characters, and one more character is skipped
							// after it. In "ChangeCaption_4#Hello" the index is 4 and the caption
							// is "Hello". Everything after the first '#' is taken as the caption,
							// so the caption may itself contain '#'.
							string strid = e.Substring(14);
							int index = int.Parse(strid.Substring(0, strid.IndexOf('#')));
							if (!IsEventIndex(index)) return;

							PlannerEvent ev = (PlannerEvent)_events[index];
							ev.Caption.Text = strid.Substring(strid.IndexOf('#')+1);					

							if (_eventCaptionChanged != null)
							{
								var args = new PlannerEventClickEventArgs(index, ev, true);
								_eventCaptionChanged(this, args);
							}
						}
						else if (e.IndexOf("CustomClick") >= 0) // custom button click
						{
							// One character is skipped after the keyword before the index is read.
							var id = e.Substring(12);
							var index = int.Parse(id);
							if (!IsEventIndex(index)) return;
							var ev = (PlannerEvent)_events[index];

							if (ev != null && _eventCustomClick != null)
							{
								var args = new PlannerEventClickEventArgs(index, ev, true);
								_eventCustomClick(this, args);
							}
						}
						else if (e.IndexOf("FirstSel") >= 0) // First Click
						{
							var id = e.Substring(9);
							var index = int.Parse(id);
							if (!IsEventIndex(index)) return;
							var ev = (PlannerEvent)_events[index];

							if (ev != null)
							{
								var args = new PlannerEventClickEventArgs(index, ev, true);
								if (_eventSelected != null) _eventSelected(this, args);
								// A handler can refuse the selection through SelectEvent. After
								// that, _popupVisible is set whenever the argument contains a '#'.
								if (args.SelectEvent) Select(ev);
							}

							_popupVisible = e.IndexOf("#") >=0;
						}
						else if (e.IndexOf("EventCus") >= 0) // custom control
						{
							var id = e.Substring(9);
							var index = int.Parse(id);
							if (!IsEventIndex(index)) return;
							var ev = (PlannerEvent)_events[index];

							if (ev != null && _eventCustomEdit != null)
							{
								var args = new PlannerEventClickEventArgs(index, ev, true);
								_eventCustomEdit(this, args);
							}
						}
						else
						{
							if (e.IndexOf("AddSingleI") >= 0) // DblClick AddEvent
							{
								var strid = e.Substring(11);

								// Both 'R' and 'C' must be present. In "R1C4" the row is 1 and the
								// column is 4, so the day is grid+11. Start and end are the same
								// day. Only the double-click event is raised here; no event is
								// created.
								if(strid.IndexOf('R') >= 0 && strid.IndexOf('C') >=0 ) 
								{
									var iweek = int.Parse(strid.Substring(1, strid.IndexOf("C")-1));
									strid = strid.Substring(strid.IndexOf("C")+1 , strid.Length - (strid.IndexOf("C")+1) );
									var dayincweek = int.Parse(strid);


									var firstmonthday = new DateTime(Year, Month, 1);
									var offday = MonthPlannerUtil.DayOfWeekInt(StartDay) - MonthPlannerUtil.DayOfWeekInt(firstmonthday.DayOfWeek);
									offday = 7 - offday;
									if (offday > 6) offday = offday - 7;
									firstmonthday = firstmonthday.AddDays(-1*offday);

									var addoff = iweek * 7 + dayincweek;
									var newdateS = firstmonthday.AddDays(addoff);
									var newdateE = newdateS;

									_selectedEventBegin = newdateS;
									_selectedEventEnd = newdateE;

									if (_doubleClick != null)
									{
										var args = new PlannerDoubleClickDTEventArgs(newdateS);
										_doubleClick(this, args);
									}
								}
							}

							// The keyword must be at position 0. The index is read from Items, not
							// from _events, and only negative values are skipped.
							if (e.IndexOf("vCalendar") == 0) 
							{
								string strid = e.Substring(9, e.Length-9);
								int index = int.Parse(strid);

								if (index >= 0)
								{
									vCalendar.GeneratevCalendarFile((PlannerEvent)Items[index], Page);
								}
							}
						}
					}
				}
			}
		} // end of post back event handler

		/// <summary>
		/// This is the bounds check done before each _events lookup in the handler. An index out of
		/// range makes the handler return without acting.
		/// </summary>
		private bool IsEventIndex(int index)
		{
			return index >= 0 && index < _events.Count;
		}

		/// <summary>
		/// This clears the Editing flag of the event being edited and marks that nothing is being
		/// edited. It does nothing when the index is already -1.
		/// </summary>
		private void StopEdit()
		{
			if (_editedItemIndex > -1) 
			{
				((PlannerEvent)_events[_editedItemIndex]).Editing = false ;
				_editedItemIndex = -1;
			}
		}

		/// <summary>
		/// Besides clearing the tracked _selected, this clears the flag on every event, so that no
		/// stale selection remains.
		/// </summary>
		private void Deselect() 
		{
			if (_selected != null)
			{
				_selected.Selected = false;
				_selected = null;
			}

			for (int i = 0; i < _events.Count; i++)
				((PlannerEvent)_events[i]).Selected = false;
		}

		/// <summary>
		/// Deselecting and ending edits first means that after this call only the given event
		/// carries Selected. Passing null just clears the selection.
		/// </summary>
		private void Select(PlannerEvent plannerEvent)
		{
			Deselect();
			StopEdit();
			
			if (plannerEvent != null)
			{
				plannerEvent.Selected = true;
				_selected = plannerEvent;
			}


		}

		private string ColorToStyle(System.Drawing.Color color1, System.Drawing.Color color2, GradientDirection direction, BrowserType browser)
		{
			string cgstring = string.Empty;
			string gd = "0";

			// A gradient filter is written only when both colours are set and the browser is IE.
			// Otherwise the result is a plain bgcolor of the first colour. GradientType is "1" for
			// horizontal and "0" for anything else.
			if (color1 == System.Drawing.Color.Empty || color2 == System.Drawing.Color.Empty || browser != BrowserType.IE)
				cgstring = " bgcolor=\"" + HtmlUtil.RGBtoHex(color1) + "\" ";
			else
			{
				if (direction == GradientDirection.Horizontal)
					gd = "1";

				cgstring = " style=\"FILTER: progid:DXImageTransform.Microsoft.Gradient(GradientType=" + gd + ", StartColorStr=" + HtmlUtil.RGBtoHex(color1) + ",EndColorStr=" + HtmlUtil.RGBtoHex(color2) + ")\" ";
			}

			return cgstring;

		}
		#endregion
		#region Overridden Methods

		/// <summary>
		/// _dataBinding is true only while the base binding runs. The finally block resets it even
		/// if binding throws.
		/// </summary>
		protected override void OnDataBinding(EventArgs e)
		{
			_dataBinding = true;
			try
			{
				base.OnDataBinding(e);
			}
			finally
			{
				_dataBinding = false;
			}
		}

		protected string RenderPopup()
		{
			// Defaults are filled in here: Verdana, size 10 when the size prints as empty text,
			// and black text. These values change the PopupEdit settings themselves, not just this
			// output.
			if (_popupEdit.Font.Name.Length == 0) _popupEdit.Font.Name = "Verdana";
			if (_popupEdit.Font.Size.ToString().Length == 0) _popupEdit.Font.Size = 10;
			if (_popupEdit.ForeColor == System.Drawing.Color.Empty) _popupEdit.ForeColor = System.Drawing.Color.Black;

			// The placeholders are colour, face, size, bold and italic, in that order. The same
			// font attributes are written again in pstyle for the input boxes, which are 175px
			// wide.
			string pstart = @"<font color=""{0}"" face=""{1}""style=""font-size:{2};{3}{4}"">
";

			string fstart = string.Format(pstart,HtmlUtil.RGBtoHex(this.PopupEdit.ForeColor), _popupEdit.Font.Name, _popupEdit.Font.Size, _popupEdit.Font.Bold ? " font-weight:bold" : string.Empty, _popupEdit.Font.Italic ? " font-style:italic" : string.Empty);
			string fend = "</font>";
			string pstyle = "style=\"width:175px;color:{0};font-family:{1};font-size:{2};{3}{4}\"";
			string styleval = string.Format(pstyle, HtmlUtil.RGBtoHex(_popupEdit.ForeColor), _popupEdit.Font.Name, _popupEdit.Font.Size, _popupEdit.Font.Bold ? " font-weight:bold" : string.Empty, _popupEdit.Font.Italic ? " font-style:italic" : string.Empty) ; 

			string back = string.Empty;

			// A background image takes precedence over the back colour. Paths containing "~/" are
			// resolved through Page.ResolveUrl. When nothing is set, the background is white.
			if (_popupEdit.BackgroundImage.Length == 0)
			{
				if(_popupEdit.BackColor == System.Drawing.Color.Empty) back = @"bgColor=""white""" ; 
				else back= "bgColor=\"" + HtmlUtil.RGBtoHex(_popupEdit.BackColor) + "\"" ;
			}
			else
			{
				if (this.PopupEdit.BackgroundImage.IndexOf("~/") >= 0) back = "background=\"" + this.Page.ResolveUrl(this.PopupEdit.BackgroundImage) + "\"";
				else back = "background=\"" + _popupEdit.BackgroundImage + "\"";
			}
			
			string mstring = string.Empty;
			// The placeholders are background, font start, subject label, font end, input style,
			// notes label, font name and ElementID. The ElementID is passed to mConfirmPopupEdit.
			// The mTF and mTA elements hold the caption and notes that the OK button submits.
			string mstr  = @"<table {0} width=100%><tr><td colspan=""2"" id=""mlbl"">{1}{2}{3}</td></tr>
<tr><td onKeyDown=""mfOnKeyDown(event);"" colspan=""2""><input {4} id=""mTF"" type=""text"" value="""" name=""CaptionInput""></td></tr><tr><td colspan=""2"">{1}{5}{3}</td></tr>
<tr><td colspan=""2""><textarea {4} style=""height:80px"" id=""mTA""></textarea>
</td></tr><tr><td width=61% align=""right""><Button style=""font-family:{6}"" onclick=""mConfirmPopupEdit('{7}')"">OK</button></td><td><button style=""font-family:{6}"" onclick=""mCancelPopupEdit()"">Cancel</button></td></tr></table>";

			mstring = string.Format(mstr, back, fstart, _popupEdit.SubjectLabel, fend, styleval, _popupEdit.NotesLabel, _popupEdit.Font.Name, ElementID);

			string opa = "1" ;
			// For an Opacity below 3, the -moz-opacity text is "0." followed by Opacity divided by
			// ten. Otherwise it is 1. The IE alpha filter uses Opacity unchanged.
			if(this.PopupEdit.Opacity < 3) opa = "0." + (this.PopupEdit.Opacity / 10) ;
			// The editor is wrapped in a hidden, absolutely positioned div with the id
			// mPOPUP_ITEM, so it must be made visible before the user can see it.
			mstring = "<div id=\"mPOPUP_ITEM\" style=\"width:185px;zIndex:0;top:0px;left:0px;border: 2px outset " + HtmlUtil.RGBtoHex(this.PopupEdit.BorderColor) + "; overflow:hidden;filter: alpha(opacity="+ this.PopupEdit.Opacity +") progid:DXImageTransform.Microsoft.Shadow(color=#777777, Direction=135, Strength=3);-moz-opacity:" + opa + "; position:absolute;visibility:hidden;\">" + mstring + "</div>\n" ;
			
			return mstring;
		}

		#endregion

	}
}
