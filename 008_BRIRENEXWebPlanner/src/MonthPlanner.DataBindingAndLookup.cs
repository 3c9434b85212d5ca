namespace BRIRENEX.WebPlanner
{
	using System;
	using System.Drawing;
	using System.Collections;
	using System.Collections.Specialized;
	using System.ComponentModel;
	using System.Security.Permissions;
	using System.Web.UI;
	using System.Web.SessionState;
	using System.Web.UI.WebControls;
	using System.Web.UI.HtmlControls;

	using BRIRENEX.WebPlanner.Design;

	public partial class MonthPlanner : System.Web.UI.WebControls.DataBoundControl, IPostBackEventHandler, IPostBackDataHandler, IPlanner
	{
		#region "Data Binding Methods"
		//This method overrides DataBinder.performDataBinding to change field positions.
		//this will help us to avoid changing users' database design.
		protected override void PerformDataBinding(IEnumerable retrievedData) 
		{
			DateTime start, end;
			DateTime firstStart, firstEnd;
			HybridDictionary otherColumns;
			string subject;
			string notes;
			string recurrency;
			int resource;
			string key;
			string editingKey = string.Empty;
			bool isEditing = false;
			bool editingFound = false;
			PlanRecurr pr = new PlanRecurr();

			// The key is read before the rebind because _events is cleared below, and the old
			// index would then point at an unrelated event. Matching rows by key keeps the edit
			// state across a reload.
			if (_editedItemIndex > -1)
				editingKey = ((PlannerEvent)_events[_editedItemIndex]).Key;

			// Creates the control hierarchy
			base.PerformDataBinding(retrievedData);

			// Saves data only in runtime
			if (this.DesignMode)
			{
				// In design mode no rows are kept, so the designer always sees an empty planner.
				_events.Clear();
			}
			else if (retrievedData != null)
			{
				// When retrievedData is null, _events is left as it was.
				_events.Clear();

                foreach (object dataitem in retrievedData)
				{
					// Get Columns description, so when subsequently going through single items
					// we can access them by name
					HybridDictionary properties = GetColumnPropertyDescriptors(dataitem);

					// Prepare variables to recreate objects
					otherColumns = new HybridDictionary();
					// These are reset for each row so a column missing from one row cannot carry
					// over a value from the row before it. Missing times stay DateTime.MinValue.
					recurrency = string.Empty;
					start = DateTime.MinValue;
					end = DateTime.MinValue;
					firstStart = DateTime.MinValue;
					firstEnd = DateTime.MinValue;
					subject = string.Empty;
					notes = string.Empty;
					isEditing = false;
					key = string.Empty;
					resource = 0;

					// Retrieve the values from collection
					foreach(DictionaryEntry d in properties)
					{
						PropertyDescriptor property = (PropertyDescriptor)d.Value;

						if(property.Name.Equals(StartTimeField))
							start = DateTime.Parse(property.GetValue(dataitem).ToString());
						else if (property.Name.Equals(EndTimeField))
							end = DateTime.Parse(property.GetValue(dataitem).ToString());
						else if (property.Name.Equals(FirstStartTimeField))
						{
							// An empty first-time column leaves firstStart at DateTime.MinValue.
							if (property.GetValue(dataitem).ToString() != string.Empty)
								firstStart = DateTime.Parse(property.GetValue(dataitem).ToString());
						}
						else if (property.Name.Equals(FirstEndTimeField))
						{
							if (property.GetValue(dataitem).ToString() != string.Empty)
								firstEnd = DateTime.Parse(property.GetValue(dataitem).ToString());
						}
						else if (property.Name.Equals(SubjectField))
							subject = property.GetValue(dataitem).ToString(); 
						else if (property.Name.Equals(NotesField))
							notes = property.GetValue(dataitem).ToString();
						else if (property.Name.Equals(ResourceField))
							resource = int.Parse(property.GetValue(dataitem).ToString());
						else if (property.Name.Equals(RecurrencyField))
							recurrency = property.GetValue(dataitem).ToString();
						else if (property.Name.Equals(KeyField))
						{
							key = property.GetValue(dataitem).ToString();
							// Only the first row whose key matches is marked as editing. If keys
							// are duplicated, later rows with the same key are not marked.
							if(!editingFound && editingKey != null && key.Equals(editingKey)) 
							{
								isEditing = true;
								editingFound = true;
							}
						}
						else
						{
							// Unmapped columns are kept here and written back unchanged by
							// UpdateDataSource.
							otherColumns.Add(property.Name, property.GetValue(dataitem));
						}
					}
						
					//if planned event is not recurrent, start and end are true values
					if (recurrency == string.Empty)
					{
						pr.StartTime = start;
						pr.EndTime = end;
					}
					//if event is recurrent, we must extract starttimefirst and endtimefirst from data item.
					else
					{
						pr.StartTime = firstStart;
						pr.EndTime = firstEnd;
					}
					// Occurrences are generated only up to RetrievalEndDate.
					pr.TimeSpan = RetrievalEndDate;
					pr.Generate(recurrency);

					// Each generated date becomes its own PlannerEvent sharing the row's key, so
					// keys are not unique within _events. When the row is being edited, every
					// occurrence is marked as editing.
					foreach(SEDate seDate in pr.Dates)
					{
						PlannerEvent plannerEvent = null;
				
						// DefaultEvent is cloned and never changed itself, so its settings act as
						// a template for every retrieved event.
						if (DefaultEvent == null)
							plannerEvent = new PlannerEvent(this);
						else
							plannerEvent = (PlannerEvent)DefaultEvent.Clone();

						plannerEvent.Origin = EventOrigin.DataStore;
						plannerEvent.Key = key;
						plannerEvent.StartTime = seDate.StartDate;
						plannerEvent.EndTime = seDate.EndDate;
						plannerEvent.RecurrencyStartTimeFirst = pr.StartTime;
						plannerEvent.RecurrencyEndTimeFirst = pr.EndTime;
						plannerEvent.Recurrency = recurrency;
						plannerEvent.Caption.Text = subject;
						plannerEvent.Notes = notes;
						plannerEvent.Editing = isEditing;
						plannerEvent.ResourceID = resource;

						foreach(DictionaryEntry o in otherColumns)
						{
							plannerEvent.AddOtherColumn(o.Key.ToString(), o.Value);
						}

						// Handlers run before UpdateTimes and Add, so any change they make to the
						// times is included in the computed layout.
						OnEventRetrieved(new PlannerEventEventArgs(plannerEvent));

						plannerEvent.UpdateTimes();
						_events.Add(plannerEvent);
					}
				}
				// This is raised once, after all rows and occurrences have been added.
				OnEventsRetrieved(new PlannerCollectionEventArgs(_events));
			}
		}

		//this method will read data from data source, and update planner.
		//our control is performing custom databinding..
		protected void ReadPlannerEvents()
		{
			// Only a DataSourceID-bound planner is reloaded here.
			if (this.DataSourceID != string.Empty)
				this.DataBind();
		}

		//Updates data source with custom databinding..
		protected void UpdateDataSource(PlannerEvent plannerEvent)
		{
			HybridDictionary whereData = new HybridDictionary();
			HybridDictionary columnsToUpdate = new HybridDictionary();

			// The key alone selects the row, so editing any occurrence of a recurring event
			// updates the single row behind it.
			whereData.Add(KeyField, plannerEvent.Key);

			if (SubjectField != string.Empty)
				columnsToUpdate.Add(SubjectField, plannerEvent.Caption.Text);

			if (plannerEvent.Recurrency == string.Empty)
			{
				if (StartTimeField != string.Empty)
					columnsToUpdate.Add(StartTimeField, plannerEvent.PlannerStartTime); 
				if (EndTimeField != string.Empty)										
					columnsToUpdate.Add(EndTimeField, plannerEvent.PlannerEndTime);
			}
			else
			{
				// The series is regenerated from its first occurrence so the start and end columns
				// get the earliest and latest generated times (MinTime, MaxTime). These are the
				// same columns the reader skips for recurring rows.
				PlanRecurr pr = new PlanRecurr();
				pr.StartTime = plannerEvent.RecurrencyStartTimeFirst;
				pr.EndTime = plannerEvent.RecurrencyEndTimeFirst;
				pr.Generate(plannerEvent.Recurrency);

				if (StartTimeField != string.Empty)
					columnsToUpdate.Add(StartTimeField, pr.MinTime);
				if (EndTimeField != string.Empty)
					columnsToUpdate.Add(EndTimeField, pr.MaxTime);
			}

			if (NotesField != string.Empty)
				columnsToUpdate.Add(NotesField, plannerEvent.Notes);
			// The first-time columns get the edited event's own times when it does not recur, and
			// the series' first-occurrence times when it does.
			if (FirstStartTimeField != string.Empty)
				columnsToUpdate.Add(FirstStartTimeField, (plannerEvent.Recurrency == string.Empty) ? plannerEvent.PlannerStartTime : plannerEvent.RecurrencyStartTimeFirst);
			if (FirstEndTimeField != string.Empty)
				columnsToUpdate.Add(FirstEndTimeField, (plannerEvent.Recurrency == string.Empty) ? plannerEvent.PlannerEndTime : plannerEvent.RecurrencyEndTimeFirst);
			if (ResourceField != string.Empty)
				columnsToUpdate.Add(ResourceField, plannerEvent.ResourceID);
			if (RecurrencyField != string.Empty)
				columnsToUpdate.Add(RecurrencyField, plannerEvent.Recurrency);

			foreach(DictionaryEntry d in plannerEvent.OtherColumns)
			{
				columnsToUpdate.Add(d.Key, d.Value);
			}

			// The same dictionary is passed as both new and old values.
			GetData().Update(whereData, columnsToUpdate, columnsToUpdate, new DataSourceViewOperationCallback(OnDataSourceViewOperationCallback));
		}

		private bool OnDataSourceViewOperationCallback(int affectedRecords, Exception ex)
		{
			// Rebinding after every update reloads _events with the stored values. Returning false
			// leaves any exception unhandled.
			this.DataBind();
			return false;
		}
		#endregion //Data Binding Methods

		//Updates dynamically bound plannerEvent into database
		protected void UpdatePlannerEvent(PlannerEvent plannerEvent)
		{
			if (this.DataSourceID != string.Empty)
				UpdateDataSource(plannerEvent);
		}

		//Gets the datastores in the current container
		public ArrayList GetDataStores()
		{
			ArrayList dataStores = new ArrayList();
			// This needs a sited control. It lists site names of IDataStore components, not the
			// components themselves.
			ComponentCollection components = Site.Container.Components;

			foreach(IComponent iCmp  in components)
				if(iCmp is IDataStore)
					dataStores.Add(iCmp.Site.Name);
			return dataStores;
		}

		/// <summary>
		/// Gets the time of event for a specific TimeBoundary.
		/// Event time calculation is not available in MonthPlanner.
		/// </summary>
		/// <param name="plannerEvent">The position of event, which we need time for.</param>
		/// <param name="boundaryToCalculate">The TimeBoundary, which time we need to return.</param>
		/// <returns>The time of event.</returns>
		/// <remarks>Event time calculation is not supported by MonthPlanner.</remarks>
		public DateTime GetEventTime(PlannerEvent plannerEvent, TimeBoundaries boundaryToCalculate)
		{
			throw new NotSupportedException("Feature 'CalculateEventTimes' is not supported.");
		}

		/// <summary>
		/// Gets a value indicating whether planner has certain feature.
		/// </summary>
		/// <param name="feature">Feature, which availiability will be checked.</param>
		/// <returns>True if feature is supported, false if otherwise.</returns>
		public bool HasFeature(Features feature)
		{
			// No feature is reported, so callers can test here before calling the members that
			// throw NotSupportedException.
			return false;
		}

		/// <summary>
		/// Finds the event at specific cell position.
		/// </summary>
		/// <param name="eventBegin">The cell position of the event.</param>
		/// <returns>Event found at given index; Null is there is no evet on given position.</returns>
		private PlannerEvent FindEvent(int eventBegin)
		{
			PlannerEvent nextEvent = null;
			
			for (int i = 0; i < this.Items.Count; i++)
			{
				PlannerEvent plannerEvent = (PlannerEvent)Items[i];
				// BeginCell is inclusive and EndCell exclusive. For example, BeginCell 3 and
				// EndCell 5 match positions 3 and 4. The first match in Items order wins.
				if(plannerEvent.BeginCell <= eventBegin && plannerEvent.EndCell > eventBegin && plannerEvent.CanBeDisplayed() == true) 
				{
					nextEvent = plannerEvent;
					break;
				}
			}
			return nextEvent;
		}

		/// <summary>
		/// Find the event starting at a specific day and subPosition.
		/// </summary>
		/// <param name="date">Date specifing day which will be searched.</param>
		/// <param name="subPosition">Subposition of the event which will be searched.</param>
		/// <returns>Event found at given index; Null if there is no evet on given position.</returns>
		private PlannerEvent FindEventAtSubposition(DateTime date, int subPosition)
		{
			PlannerEvent nextEvent = null;//PlannerEvent to return, default to null

			PlannerEvent plannerEvent;

			//Search for events 
			for (int i = 0; i < this.Items.Count; i++)
			{
				plannerEvent = (PlannerEvent)Items[i];
				
				//Test event on next things:
				if(
					//1.Starts at a given day?
						DateTime.Compare(date.Date, plannerEvent.StartTime.Date) == 0 &&
					//2.Position equals to the one we search?
						plannerEvent.ConflictPos == subPosition &&
					//3.If event is able to be displayed
						plannerEvent.CanBeDisplayed() == true)
				{
					//Event found, set event and break
					nextEvent = plannerEvent;
					break;
				}
			}
			return nextEvent;

		}
		/// <summary>
		/// Finds the event at a specific day and subPosition.
		/// </summary>
		/// <param name="date">Date specifing day which will be searched.</param>
		/// <param name="subPosition">Subposition of the event which will be searched.</param>
		/// <returns>Event found at given index; Null if there is no evet on given position.</returns>
		private PlannerEvent FindEventAtSubPos(DateTime date, int subPosition)
		{
			PlannerEvent nextEvent = null;//PlannerEvent to return, default to null

			PlannerEvent plannerEvent;

			//Search for events 
			for (int i = 0; i < this.Items.Count; i++)
			{
				plannerEvent = (PlannerEvent)Items[i];
				
				//Test event on next things:
				if(
					//1. Starts before the day we test
						(DateTime.Compare(plannerEvent.StartTime.Date, date.Date) <= 0) &&
					//2. Ends after the day we test
						(DateTime.Compare(plannerEvent.EndTime.Date, date.Date) >= 0) &&
					//3. Position equals to the one we search?
						plannerEvent.ConflictPos == subPosition &&
					//4.If event is able to be displayed
						plannerEvent.CanBeDisplayed() == true)
				{
					//Event found, set event and break
					nextEvent = plannerEvent;
					break;
				}
			}
			return nextEvent;
		}
		/// <summary>
		/// Finds the event at a specific day and subPos, AND which starts at that day.
		/// </summary>
		/// <param name="date">The date.</param>
		/// <param name="subPosition">The sub position.</param>
		/// <returns>Event found at given date and subposition; Null is there is no evet on given position.</returns>
		private PlannerEvent FindEventAtSubPosStartWeek(DateTime date, int subPosition)
		{
			PlannerEvent nextEvent = null;//PlannerEvent to return, default to null

			PlannerEvent plannerEvent;

			//Search for events 
			for (int i = 0; i < this.Items.Count; i++)
			{
				plannerEvent = (PlannerEvent)Items[i];
				
				//Test event on next things:
				if(
					//1.Starts at a given day
						DateTime.Compare(date.Date, plannerEvent.StartTime.Date) == 0 &&
					//2.Position equals to the one we search?
						plannerEvent.ConflictPos == subPosition &&
					//3.If event is able to be displayed
						plannerEvent.CanBeDisplayed() == true)
				{
					//Event found, set event and break
					nextEvent = plannerEvent;
					break;
				}
			}
			return nextEvent;
		}

		/// <summary>
		/// Finds cumulative number of events at specific day.
		/// </summary>
		/// <param name="date">Date at which number of events will be calculated.</param>
		/// <returns>Cumulative number of events at specified day.</returns>
		/// <remarks>Events which end or start at specified day are also included.</remarks>
		private int FindEventAtDay(DateTime date)
		{
			int eventCounter = 0;
			PlannerEvent plannerEvent;

			//Search for events 
			for (int i = 0; i < this.Items.Count; i++)
			{
				plannerEvent = (PlannerEvent)Items[i];
				
				//Test event on next things:
				if(
					//1.Starts before the day we test
						DateTime.Compare(date.Date, plannerEvent.StartTime.Date) >= 0 &&
					//2. Ends after the day we test
						DateTime.Compare(date.Date, plannerEvent.EndTime) <= 0 &&
					//3.If event is able to be displayed
						plannerEvent.CanBeDisplayed() == true)
				{
					eventCounter++;
				}
			}
			return eventCounter;
		}

		/// <summary>
		/// Determines whether the event illegally overlaps with other events.
		/// </summary>
		/// <param name="plannerEvent">The event for which we are checking overlaps.</param>
		/// <returns>True if event overlaps, False on otherwise.</returns>
		/// <remarks>This method checks for three conditions:
		/// 1) Starting time of one event falls into the time boundaries of original event.
		/// 2) Ending time of one event falls into the time boundaries of the original event.
		/// 3) One event lies completely inside the time boundaries of the original event.
		/// The event itself is excluded from search.</remarks>
		private bool IllegallyOverlaps(PlannerEvent plannerEvent, DateTime start, DateTime end)
		{
			PlannerEvent pl2;
			bool overlaps = false;
    
			// This searches all bound events in _events, not just Items. The event itself is
			// excluded by reference.
			for(int i=0; i < _events.Count ;i++)
			{
				pl2 = (PlannerEvent)_events[i];
				//pl2StartTime in begining of pl, or
				if(DateTime.Compare(pl2.StartTime, start) <= 0 && DateTime.Compare(pl2.EndTime, start) >= 0  && pl2 != plannerEvent && pl2.CanBeDisplayed() == true)
					overlaps = true;
				//pl2EndTime in end of pl, or
				if(DateTime.Compare(pl2.StartTime, end) <= 0 && DateTime.Compare(pl2.EndTime, end) >= 0  && pl2 != plannerEvent&& pl2.CanBeDisplayed() == true)
					overlaps = true;
				//plStartTime and plEndTime has overlapped each other
				if(DateTime.Compare(start, pl2.StartTime) <= 0 && DateTime.Compare(end, pl2.EndTime) >= 0   && pl2 != plannerEvent && pl2.CanBeDisplayed() == true)
					overlaps = true;

				if (overlaps)
					break;
			}

			return overlaps;
		}
		/// <summary>
		/// Properties are written in the order family, color, bold, italic, size. Each ends with a
		/// newline and two spaces for indentation. A font with nothing set gives an empty string.
		/// </summary>
		private string FontToCSS(FontInfo font, Color foreColor)
		{
			string fontBold = "";
			string fontItalic = "";
			string ret = "";

			if(font.Bold)
				fontBold = "font-weight: bold;\n  ";
			if(font.Italic)
				fontItalic = "font-style: italic;\n  ";
			if(font.Name.Length > 0)
				ret = "font-family : " + font.Name + ";\n  ";
			if(foreColor != Color.Empty)
				ret += "color: " + HtmlUtil.RGBtoHex(foreColor) + ";\n  ";
			if(fontBold.Length > 0)
				ret += fontBold;
			if(fontItalic.Length > 0)
				ret += fontItalic;

			if(!font.Size.IsEmpty)
				ret += "font-size : " + font.Size.ToString() + ";\n  ";

			return ret;
		}
		/// <summary>
		/// Starts the editing of given event.
		/// </summary>
		/// <param name="plannerEvent">Event which will be in edit state.</param>
		/// <param name="itemIndex">The planner item index.</param>
		/// <remarks>Item index points to the index in the collection of events.</remarks>
		private void StartEdit(PlannerEvent plannerEvent, int itemIndex)
		{
			plannerEvent.Editing = true;

			// This is an index into _events. PerformDataBinding turns it back into a key on the
			// next bind.
			_editedItemIndex = itemIndex;
		}
		/// <summary>
		/// Clears the refresh detect mechanism, by re-initializing the sequence number.
		/// </summary>
		/// <seealso cref="BRIRENEX.WebPlanner.MonthPlanner.LoadTrace"/>
		public void ClearRefreshDetect()
		{
			// The sequence number is reset to the value held in _internalHidden.
			SequenceNumber = _internalHidden;
		}
		/// <summary>
		/// Sets the time of event for a specific TimeBoundary.
		/// Event time calculation is not available in MonthPlanner.
		/// </summary>
		/// <param name="plannerEvent">The position of event, which we need time for.</param>
		/// <param name="boundaryToSet">The TimeBoundary, which time we need to set.</param>
		/// <param name="timeValue">System independent time.</param>
		/// <remarks>Event time calculation is not supported by MonthPlanner.</remarks>
		public void SetEventTime(PlannerEvent plannerEvent, TimeBoundaries boundaryToSet, DateTime timeValue)
		{
			throw new NotSupportedException("Feature 'CalculateEventTime' is not supported.");
		}
		/// <summary>
		/// Sets p correct position on given Planner Event, based on overlapping of other events.
		/// </summary>
		/// <param name="plannerEvent">Event for which we will set position.</param>
		/// <remarks>Positions are not used in MonthPlanner, so a NotSupportedException is thrown.</remarks>
		public void SetPosition(PlannerEvent plannerEvent)
		{
			throw new NotSupportedException("Feature 'Positions' is not supported.");
		}
        /// <summary>
        /// Sets the Precision. Precision is not supported by MonthPlanner.
        /// </summary>
        /// <param name="plannerEvent">The event for which we wish to change the precision.</param>
        public void SetPrecision(PlannerEvent plannerEvent)
        {
            throw new NotSupportedException("Feature 'CalulcateEventPrecision' is not supported.");
        }
	}
}
