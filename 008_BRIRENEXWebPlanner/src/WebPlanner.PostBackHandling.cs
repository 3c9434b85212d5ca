/*
 * Applies what the browser posts back to the planner's events and raises the matching server-side
 * planner events. In the ASP.NET postback cycle, LoadPostData runs before RaisePostBackEvent.
 * LoadPostData reads hidden fields for selection, caption, notes, sequence number and scroll
 * offsets into instance fields. RaisePostBackEvent then reads the event argument as a command
 * prefix followed by numbers, for actions such as move, resize, add, copy, delete, select, edit
 * and click. It changes the matching PlannerEvent, lets handlers veto or react, and saves view
 * state at the end. Recurring events are split by appending exception dates and creating separate
 * exception events.
 */
namespace BRIRENEX.WebPlanner
{
	using System;
	using System.ComponentModel;
	using System.ComponentModel.Design;
	using System.Collections.Specialized; 
	using System.Web.UI;
	using System.Web.UI.WebControls;
	using System.Web.UI.Design.WebControls;
	using System.Data.SqlClient;
	using BRIRENEX.WebPlanner.Design;

	/// <summary>
	/// Graphical planning component to organize events on a time schedule.
	/// </summary>
  public partial class WebPlanner : System.Web.UI.WebControls.DataBoundControl, IPostBackEventHandler, IPostBackDataHandler, IPlanner
  {
    /// <summary>
    /// Sets the begin or end time of an event.
    /// </summary>
    /// <param name="plannerEvent">Event to be set times</param>
    public void SetEventTime(PlannerEvent plannerEvent, TimeBoundaries boundaryToSet, DateTime timeValue)
    {
      // Time setting depends on the current mode, so the call is forwarded to Mode along with this
      // planner.
      Mode.SetEventTime(this, plannerEvent, boundaryToSet, timeValue);
    }

		/// <summary>
		/// Sets the position of an item based on the item's current time settings.
		/// </summary>
		/// <param name="plannerEvent">Event needing it's position determined.</param>
		public void SetPosition(PlannerEvent plannerEvent)
		{
			// The mode works out the position from the event's current times.
			Mode.SetPosition(this, plannerEvent);
		}
		
		/// <summary>
		/// Sets the Precision of an item based on the event Begin and End times.
		/// </summary>
		/// <param name="plannerEvent">Event needing it's precision determined.</param>
		public void SetPrecision(PlannerEvent plannerEvent)
		{
			// Precision is the absolute cell index scaled to time units plus the display offset.
			// For example, BeginCell 3, StartPosition 16, TimeUnit 30 and Offset 0 give (3 + 16) *
			// 30 + 0 = 570.
			plannerEvent.BeginPrecision = (plannerEvent.BeginCell + _display.StartPosition) * _display.TimeUnit + _display.Offset;
			// The end also adds EndOffset. For example, EndCell 5, EndOffset 1, StartPosition 16
			// and TimeUnit 30 give (5 + 1 + 16) * 30 = 660.
			plannerEvent.EndPrecision = (plannerEvent.EndCell + plannerEvent.EndOffset + _display.StartPosition) * _display.TimeUnit + _display.Offset;
		}

    /// <summary>
    /// Causes the planner to scroll to a given position.
    /// </summary>
    /// <remarks>Best results are obtained if the Planner has finished it's load.</remarks>
		public void SetScrollPosition(int Position)
		{
      // When the side bar is on the left, the right or both sides, rows run vertically, so the
      // planner scrolls from the top. Every other side bar position scrolls horizontally.
      if (SideBar.Position == SideBarPosition.Left || SideBar.Position == SideBarPosition.LeftRight || SideBar.Position == SideBarPosition.Right)
      {
        // Each row counts as RowHeight plus one. For example, Position 4 with RowHeight 20 gives
        // ScrollTop 84.
        Position = Position * (Display.RowHeight + 1);
        this.ViewState["ScrollTop"] = Position;
      }
      else
      {
        // The horizontal case uses RowHeight alone. Position 4 with RowHeight 20 gives ScrollLeft
        // 80.
        Position = Position * (Display.RowHeight);
        this.ViewState["ScrollLeft"] = Position;
        // ScrollType 1 marks a server-requested horizontal scroll. LoadPostData writes 0 when the
        // client posts its own scroll offsets.
        this.ViewState["ScrollType"] = 1;
      }
		}

    /// <summary>
    /// Marks the event as being edited and records its index so StopEdit can later clear the flag
    /// on the same event.
    /// </summary>
    private void StartEdit(PlannerEvent plannerEvent, int itemIndex)
    {
      plannerEvent.Editing = true;
      _editedItemIndex = itemIndex;
    }

    /// <summary>
    /// An _editedItemIndex of -1 means no event is being edited. The method resets the index to -1
    /// after clearing the flag, so calling it twice is harmless.
    /// </summary>
    private void StopEdit()
    {
      if (_editedItemIndex > -1)
      {
        ((PlannerEvent)_events[_editedItemIndex]).Editing = false;
        _editedItemIndex = -1;
      }
    }

    /// <summary>
    /// LoadPostData always returns true, so ASP.NET calls this method. Nothing is raised here; all
    /// change handling happens in RaisePostBackEvent.
    /// </summary>
    void System.Web.UI.IPostBackDataHandler.RaisePostDataChangedEvent()
    {
    }
    
    /// <summary>
    /// Reads the hidden fields posted by the client into fields that RaisePostBackEvent uses later
    /// in the same request. Each field is read only when it is present.
    /// </summary>
    bool System.Web.UI.IPostBackDataHandler.LoadPostData(string postDataKey, NameValueCollection values)
    {
      // When page view state is off, the planner's state is reloaded through LoadFromViewState
      // before any posted values are applied.
      if (!this.Page.EnableViewState)
        LoadFromViewState();

      // The HT field has the form "position|begin|end|row|". The begin and end segments may start
      // with an 'I', and then one more leading character is skipped before the digits. For
      // example, "3|R10|R14|R2|" gives selected index 3, begin 10, end 15 and position 2.
      string results = values[ElementID + "HT"];

      if (results != null)
      {
        if (results.Length > 0)
        {
          // The whole HT value is kept in _postbackTempValue. If the HTNotes field is also posted,
          // it overwrites this value further down.
          _postbackTempValue = results.Substring(0, results.Length);
          if (_postbackTempValue.IndexOf("|") >= 0)
          {
            string sTemp = _postbackTempValue;
            string sPosition = sTemp.Substring(0, sTemp.IndexOf('|'));
            int Position = 0;

            // An empty or single-space position segment leaves SelectedIndex unchanged.
            if (sPosition != "" && sPosition != " ")
            {
              Position = int.Parse(_postbackTempValue.Substring(0, _postbackTempValue.IndexOf('|')));

              // The selection only changes for an index inside 0 to _events.Count - 1 that differs
              // from the current one. Out-of-range values are ignored.
              if ((SelectedIndex != Position) && Position > -1 && Position < _events.Count)
              {
                SelectedIndex = Position;
              }
            }

            // When nothing is selected after this step, Deselect is called to clear any leftover
            // selection.
            if (SelectedIndex == -1)
              Deselect();

            // Drops the position segment and its '|', so the next '|' now ends the begin segment.
            sTemp = sTemp.Remove(0, sTemp.IndexOf('|') + 1);

            if (sTemp.IndexOf('|') >= 0)
            {
              string sStart = sTemp.Substring(0, sTemp.IndexOf('|'));
              int Start = 0;

              if (sStart != "" && sStart != " ")
              {

                // An optional leading 'I' is removed first. The index of '|' is then recomputed on
                // the shortened string, so the parse still stops at the right place.
                if (sTemp.IndexOf("I", 0, 1) == 0)
                  sTemp = sTemp.Remove(0, 1);

                // Substring starts at 1, so one prefix character is skipped after the optional 'I'
                // is removed.
                Start = int.Parse(sTemp.Substring(1, sTemp.IndexOf('|') - 1));
                _selectedEventBegin = Start;
              }

              sTemp = sTemp.Remove(0, sTemp.IndexOf('|') + 1);
            }

            if (sTemp.IndexOf('|') >= 0)
            {
              string sEnd = sTemp.Substring(0, sTemp.IndexOf('|'));
              int End = 0;

              if (sEnd != "" && sEnd != " ")
              {														
                if (sTemp.IndexOf("I", 0, 1) == 0)
                  sTemp = sTemp.Remove(0, 1);

                End = int.Parse(sTemp.Substring(1, sTemp.IndexOf('|') - 1));
                // The end cell is stored one past the last selected cell (exclusive). The AddItem
                // command stores its end the same way.
                _selectedEventEnd = End + 1;
              }

              sTemp = sTemp.Remove(0, sTemp.IndexOf('|') + 1);
            }

            if (sTemp.IndexOf('|') >= 0)
            {
              // The fourth segment is only read when a '|' follows it. Unlike begin and end, no
              // 'I' is stripped here, but one prefix character is still skipped.
              string sRow = sTemp.Substring(0, sTemp.IndexOf('|'));
              int Row = 0;

              if (sRow != "" && sRow != " ")
              {
                Row = int.Parse(sTemp.Substring(1, sTemp.IndexOf('|') - 1));
                _selectedEventPosition = Row;
              }
            }
          }
        }
      }

      // The caption is only replaced when the posted value is non-empty. An empty caption field
      // keeps the earlier value.
      results = values[ElementID + "HTCaption"];

      if (results != null)
      {
        if (results.Length > 0)
          _postbackTempValueCaption = results.Substring(0, results.Length);
      }

      // The notes field overwrites _postbackTempValue, and an empty post sets it to "". PopupEd
      // and UpdEdit later read this field as the event text.
      results = values[ElementID + "HTNotes"];

      if (results != null)
      {
        if (results.Length > 0)
          _postbackTempValue = results.Substring(0, results.Length);
        else
          _postbackTempValue = "";
      }

      // This field is keyed by UniqueID, not ElementID. int.Parse throws if the posted value is
      // not numeric. The result is the sequence number that RaisePostBackEvent checks.
      results = values[this.UniqueID + "HTS"];
      if (results != null)
      {
        if (results.Length > 0)
        {
          _internalHidden = int.Parse(results);
        }
      }

      // The ST field holds "top|left" scroll offsets and needs at least one '|' so that words[1]
      // exists.
      results = values[ElementID + "ST"];
      if (results != null)
      {
        if (results.Length > 0)
        {
          string hidden = results;
          
          string[] words;
          
          char splitter = System.Convert.ToChar("|");

          words = hidden.Split(splitter);
          this.ViewState["ScrollTop"] = words[0].ToString();
          this.ViewState["ScrollLeft"] = words[1].ToString();
          // ScrollType 0 marks offsets that came from the client, as opposed to the 1 written by
          // SetScrollPosition.
          this.ViewState["ScrollType"] = 0;
        }
      }
      // Returning true makes ASP.NET call RaisePostDataChangedEvent, which is empty.
      return true;
    }

    /// <summary>
    /// Each command is tested in turn with separate if blocks rather than else-if. Some blocks
    /// shorten sTemp, which stops later prefixes from matching the same argument again.
    /// </summary>
    void System.Web.UI.IPostBackEventHandler.RaisePostBackEvent(string eventArgument)
    {
      string sTemp = eventArgument;
      string sIndex = string.Empty;
      PlannerEvent plannerItem = null;
      int itemIndex = 0;
      PlannerEventClickEventArgs ev;
      PlannerDoubleClickEventArgs dev;
      PlannerHeaderClickEventArgs hev;
      PlannerSideBarClickEventArgs iev;
      PlannerCellsSelectedEventArgs cev;
      WaitlistEventDroppedEventArgs wev;
      CustomEventArgs custEv;
      CustomClickEventArgs custClickEv;
      LinkRefClickEventArgs linkRefClickEv;

      // In the resize and move branches, NewBegin and NewEnd hold the item's original cells for
      // rollback and event args. In AddItem they hold the parsed end cell and position.
      int NewBegin = 0;
      int NewEnd = 0;
      int NewRow = 0;
      int EntryResourceID = 0;
      int EntryBeginOffset = 0;
      int EntryEndOffset = 0;

      DateTime lStartTimeBefore, lEndTimeBefore, lStartTimeFirst, lEndTimeFirst;

      bool bRecurrence = false;
      string sNewException = string.Empty;

      // The command is only processed when the posted sequence number equals SequenceNumber - 1.
      // For example, SequenceNumber 8 needs _internalHidden 7. Otherwise the method goes straight
      // to SaveViewState.
      if (_internalHidden == SequenceNumber - 1)
      {
        if (sTemp != null)
        {
          // CUSTOM EVENT
          if (sTemp.IndexOf("Custom") == 0)
          {
            // Removes the six letters of "Custom" plus one separator character. The rest is passed
            // to handlers as is.
            sTemp = sTemp.Remove(0, 7);
            custEv = new CustomEventArgs(sTemp);
            if (_customClientEvent != null)
              _customClientEvent(this, custEv);
          }
          if (sTemp.IndexOf("EventCustomClick") == 0)
          {
            // Removes all 16 characters of "EventCustomClick", leaving only the number. Because of
            // this, the later "EventCus" test no longer matches the same argument.
            sTemp = sTemp.Remove(0, 16);
            custClickEv = new CustomClickEventArgs(int.Parse(sTemp));
            if (_eventCustomClick != null)
              _eventCustomClick(this, custClickEv);
          }

          // REFERRED LINK CLICK
          if (sTemp.IndexOf("EventLinkRef") == 0)
          {
            // Removes the 12 characters of "EventLinkRef". The rest is "reference^captionIndex",
            // and words[1] must parse as an int.
            sTemp = sTemp.Remove(0, 12);

            string[] words;
            
            char splitter = System.Convert.ToChar("^");
            
            words = sTemp.Split(splitter);
            
            string sRef = words[0];
            int lCapIndex = int.Parse(words[1]);

            linkRefClickEv = new LinkRefClickEventArgs(sRef, lCapIndex);
            if (_eventLinkClicked != null)
              _eventLinkClicked(this, linkRefClickEv);
          }

          if (sTemp.IndexOf("DblClick") == 0)
          {
            // "DblClick" has 8 characters, so Substring(9) also skips one separator before the
            // event index.
            sIndex = sTemp.Substring(9);
            itemIndex = int.Parse(sIndex);
            plannerItem = (PlannerEvent)_events[itemIndex];

            if (plannerItem != null)
            {
              ev = new PlannerEventClickEventArgs(itemIndex, plannerItem, true);
              if (_eventDoubleClick != null)
                _eventDoubleClick(this, ev);
            }
          }

          if (sTemp.IndexOf("FirstSel") == 0)
          {
            // Same layout as DblClick, with an 8-letter prefix and one separator.
            sIndex = sTemp.Substring(9);
            itemIndex = int.Parse(sIndex);
            plannerItem = (PlannerEvent)_events[itemIndex];

            if (plannerItem != null)
            {
              ev = new PlannerEventClickEventArgs(itemIndex, plannerItem, true);
              if (_eventSelected != null)
                _eventSelected(this, ev);
              // The handler can clear SelectEvent to stop the event from being selected.
              if (ev.SelectEvent)
                Select(plannerItem);
            }

            // The popup is shown when a '#' appears anywhere in the argument.
            _popupVisible = sTemp.IndexOf("#") >= 0;
          }

          if (sTemp.IndexOf("ChangeCaption") == 0)
          {
            // Skips 18 characters, then reads "index#caption". Only the first '#' splits the two
            // parts, so the caption itself may contain '#'.
            sIndex = sTemp.Substring(18);
            itemIndex = int.Parse(sIndex.Substring(0, sIndex.IndexOf('#')));
            sIndex = sIndex.Substring(sIndex.IndexOf('#') + 1);
            plannerItem = (PlannerEvent)_events[itemIndex];
            plannerItem.Caption.Text = sIndex;			// New Caption has been sent
            if (_eventCaptionChanged != null)			// If there's a changed event
            {
              ev = new PlannerEventClickEventArgs(itemIndex, plannerItem, true);
              _eventCaptionChanged(this, ev);
            }
            // The event is updated after the handler runs, so any change the handler makes to the
            // event is saved too.
            UpdatePlannerEvent(plannerItem);
          }

          // Time Change
          if (sTemp.IndexOf("Resize") == 0)
          {
            // The character after the last '*' is the recurrence flag. "1" means a single
            // occurrence of a recurring event was resized.
            if(sTemp.Substring(sTemp.LastIndexOf("*") + 1) == "1")
            {
              bRecurrence = true;
            }

            NewRow = 0;
            // "ResizeStart" arguments skip 15 characters and other resize arguments skip 13. Both
            // stop before the last '*'. The rest has the form "index", then 'R' and two more
            // characters, then the new cell.
            if (sTemp.IndexOf("ResizeStart") >= 0)
              sIndex = sTemp.Substring(15, sTemp.LastIndexOf("*") - 15);
            else
              sIndex = sTemp.Substring(13, sTemp.LastIndexOf("*") - 13);

            // For example, a remainder "5Rxx12" gives item index 5 and a new cell of 12.
            itemIndex = int.Parse(sIndex.Substring(0, sIndex.IndexOf('R')));
            sIndex = sIndex.Substring(sIndex.IndexOf('R') + 3);
            NewRow = int.Parse(sIndex);
            plannerItem = (PlannerEvent)_events[itemIndex];
            
            if (bRecurrence)
            {
              // The first exception adds the ";#EXDATES:" section and later ones are joined with
              // ",". Each entry is "start/end" in ISO form, using the occurrence's current times,
              // so that occurrence is left out of the series.
              if (plannerItem.Recurrency.IndexOf("#EXDATES") < 0)
                sNewException = ";#EXDATES:";
              else
                sNewException = ",";
              sNewException = sNewException + DateUtil.DateTimeToIso(plannerItem.StartTime) + "/" + DateUtil.DateTimeToIso(plannerItem.EndTime);
            }
            
            // The times before the resize are kept so the shift can be measured afterwards. The
            // first-occurrence times are kept so a recurring series can be restored.
            lStartTimeBefore = plannerItem.GetItemStartTime();
            lEndTimeBefore = plannerItem.GetItemEndTime();
            lStartTimeFirst = plannerItem.RecurrencyStartTimeFirst;
            lEndTimeFirst = plannerItem.RecurrencyEndTimeFirst;

            // The original cells are used for the FailedResize args and for rolling back when a
            // handler refuses the change.
            NewBegin = plannerItem.BeginCell;
            NewEnd = plannerItem.EndCell;

            
            if (sTemp.IndexOf("ResizeStart") >= 0)
            {
              // Keeps the event at least one cell long. For example, dropping the start onto
              // EndCell 10 gives a start of 9.
              if (NewRow == plannerItem.EndCell) NewRow--;

              // The overlap check runs before the later clamps. On failure the item is left
              // unchanged and FailedResize gets both the old and the proposed cells. Returning
              // here also skips the SaveViewState call at the end.
              if (IllegallyOverlaps(plannerItem, NewRow, plannerItem.EndCell, plannerItem.Position))
              {
                if (_failedResize != null)
                {
                  PlannerEventResizeEventArgs resizeEv = new PlannerEventResizeEventArgs(plannerItem, plannerItem.Position, NewBegin, NewEnd, NewRow, plannerItem.EndCell);
                  _failedResize(this, resizeEv);
                }
                return;   // Item can't be sized to new position, return.
              }
              // A start past the end is pulled back to EndCell - 1.
              if (NewRow > plannerItem.EndCell) NewRow = plannerItem.EndCell - 1;
              PositionStyle posStyle = GetPositionStyle(plannerItem.Position);

              if (posStyle != null)
              {
                // The MinSelection clamp only applies when the position style defines a minimum or
                // a maximum.
                if (posStyle.MinSelection > 0 || posStyle.MaxSelection > 0)
                {
                  if (NewRow < posStyle.MinSelection) NewRow = posStyle.MinSelection;
                }
              }

              plannerItem.BeginCell = NewRow;
            }
            else
            {
              // The end must be at least one cell after the start. For example, BeginCell 4 with a
              // requested end of 3 gives an end of 5.
              if (plannerItem.BeginCell >= NewRow) NewRow = plannerItem.BeginCell + 1;

              if (IllegallyOverlaps(plannerItem, plannerItem.BeginCell, NewRow , plannerItem.Position))
              {
                if (_failedResize != null)
                {
                  PlannerEventResizeEventArgs resizeEv = new PlannerEventResizeEventArgs(plannerItem, plannerItem.Position, NewBegin, NewEnd, plannerItem.BeginCell, NewRow);
                  _failedResize(this, resizeEv);
                }
                return;   // Item can't be sized to new position, return.
              }
              PositionStyle posStyle = GetPositionStyle(plannerItem.Position);

              if (posStyle != null)
              {
                if (posStyle.MinSelection > 0 || posStyle.MaxSelection > 0)
                {
                  // End cells are exclusive, so the largest allowed end is MaxSelection + 1. For
                  // example, MaxSelection 20 with a requested end of 25 gives 21.
                  if (NewRow > posStyle.MaxSelection) NewRow = posStyle.MaxSelection +1;
                }
              }
              plannerItem.EndCell = NewRow;
            }
           

            // StartTime and EndTime are recomputed from the new cells through the mode.
            _mode.UpdateItemTimes(_display, plannerItem);
            // For a recurring occurrence, the resized copy becomes a separate exception event with
            // the new times. The series item gets the exclusion, and its first-occurrence start
            // and end are restored.
            if (bRecurrence)
            {
              plannerItem.Recurrency = plannerItem.Recurrency + sNewException;
              CreateExceptionEvent(plannerItem, plannerItem.StartTime, plannerItem.EndTime);
              plannerItem.StartTime = lStartTimeFirst;
              plannerItem.EndTime = lEndTimeFirst;
            }
            else
            {
              // A non-recurring resize shifts the first-occurrence times by the same amount the
              // item moved. DateTime.MinValue means unset and is skipped. For example, a start
              // moved from 9:00 to 10:00 adds one hour.
              if (plannerItem.RecurrencyStartTimeFirst != DateTime.MinValue)
                plannerItem.RecurrencyStartTimeFirst = plannerItem.RecurrencyStartTimeFirst.Add(plannerItem.GetItemStartTime() - lStartTimeBefore);               
              if (plannerItem.RecurrencyEndTimeFirst != DateTime.MinValue)
                plannerItem.RecurrencyEndTimeFirst = plannerItem.RecurrencyEndTimeFirst.Add(plannerItem.GetItemEndTime() - lEndTimeBefore);

              // Every existing exception date is shifted by the same start and end amounts and
              // written back into Recurrency, so the exclusions stay lined up with the changed
              // series.
              PlanRecurr planRecurr = new PlanRecurr();
              planRecurr.ParseExDates(plannerItem.Recurrency);

              if (planRecurr.ExDates.Count > 0)     // Recurrency
              {
                foreach (SEDate sEDate in planRecurr.ExDates)
                {
                  sEDate.StartDate = sEDate.StartDate.Add(plannerItem.GetItemStartTime() - lStartTimeBefore);               
                  sEDate.EndDate = sEDate.EndDate.Add(plannerItem.GetItemEndTime() - lEndTimeBefore);               
                }

                plannerItem.Recurrency = planRecurr.UpdateExDates(plannerItem.Recurrency);
              }
            }            

            // The args carry the original cells (NewBegin, NewEnd) and the new ones. A handler
            // that sets ResizeAllowed to false gets the cells restored and the times recomputed,
            // and UpdatePlannerEvent is not called.
            PlannerEventResizeEventArgs plEv = new PlannerEventResizeEventArgs(plannerItem, plannerItem.Position, NewBegin, NewEnd, plannerItem.BeginCell, plannerItem.EndCell);
            if (_eventResized != null)
            {
              _eventResized(this, plEv);
              if (plEv.ResizeAllowed)
                UpdatePlannerEvent(plannerItem);
              else
              {
                plannerItem.BeginCell = NewBegin;
                plannerItem.EndCell = NewEnd;
                _mode.UpdateItemTimes(_display, plannerItem);

              }
            }
            else
              UpdatePlannerEvent(plannerItem);

          }

          // MOVE EVENT
          if (sTemp.IndexOf("Move") == 0)
          {

            // The text after '^' is the recurrence flag. "1" means a single occurrence was moved.
            if(sTemp.Substring(sTemp.IndexOf("^") + 1) == "1")
            {
              bRecurrence = true;
            }

            PlannerEventMoveEventArgs moveEv = null;
            // Skips 8 characters. The argument has the form "index*position*row^flag", and the
            // item index ends at the first '*'.
            itemIndex = int.Parse(sTemp.Substring(8, sTemp.IndexOf('*') - 8));

            // Takes the text between the first '*' and the '^', which is "position*row".
            sIndex = sTemp.Substring(sTemp.IndexOf('*') + 1, (sTemp.IndexOf("^") - sTemp.IndexOf("*")) -1);
            
            int newPosition = int.Parse(sIndex.Substring(0, sIndex.IndexOf('*')));

            // Positions at or past _positions.Count and item indexes at or past _events.Count
            // throw ArgumentOutOfRangeException.
            if (newPosition >= _positions.Count)
              throw new ArgumentOutOfRangeException("Invalid", "Invalid position after item move");

            if (itemIndex >= _events.Count)
              throw new ArgumentOutOfRangeException("Invalid", "Invalid item index for moving");

            sIndex = sIndex.Substring(sIndex.IndexOf('*') + 1);
            NewRow = int.Parse(sIndex);
            plannerItem = (PlannerEvent)_events[itemIndex];

            if (bRecurrence)
            {
              if (plannerItem.Recurrency.IndexOf("#EXDATES") < 0)
                sNewException = ";#EXDATES:";
              else
                sNewException = ",";
              sNewException = sNewException + DateUtil.DateTimeToIso(plannerItem.StartTime) + "/" + DateUtil.DateTimeToIso(plannerItem.EndTime);
            }

            lStartTimeBefore = plannerItem.GetItemStartTime();
            lEndTimeBefore = plannerItem.GetItemEndTime();
            lStartTimeFirst = plannerItem.RecurrencyStartTimeFirst;
            lEndTimeFirst = plannerItem.RecurrencyEndTimeFirst;
            
            EntryResourceID = plannerItem.ResourceID;
            NewBegin = plannerItem.BeginCell;
            NewEnd = plannerItem.EndCell;
            int oldPosition = plannerItem.Position;

            EntryBeginOffset = plannerItem.BeginOffset;
            EntryEndOffset = plannerItem.EndOffset;

            // The posted cell is reduced by the current BeginOffset. A negative result becomes the
            // new BeginOffset and the cell is set to 0. For example, cell 1 with BeginOffset 3
            // gives -2, so BeginOffset becomes 2 and NewRow becomes 0.
            NewRow -= plannerItem.BeginOffset;
            int bo = plannerItem.BeginOffset;
            if (NewRow < 0)
            {
              plannerItem.BeginOffset = -NewRow;
              NewRow = 0;
            }
            else
            {
              plannerItem.BeginOffset = 0;
            }											

            // The item length in cells, including EndOffset, is placed at the new start. For
            // example, EndCell 10, EndOffset 0 and BeginCell 6 give 4, and adding NewRow 0 gives
            // 4.
            int NewEnd2 = plannerItem.EndCell + plannerItem.EndOffset - plannerItem.BeginCell;
            plannerItem.EndOffset = 0;
            NewEnd2 += NewRow;

            // This flag decides whether the move may change position. It starts as FixedPosition.
            // An owner who is admin may move a fixed item only with the MovePosition right, and
            // may always move an unfixed one. A non-owner who is not admin, or an admin without
            // MovePosition, is always blocked. Other cases keep FixedPosition.
            bool sendMsgOnlyUpdateAuthorizedUsers = plannerItem.FixedPosition;

            if (plannerItem.OwnerID != null)
            {
              if (plannerItem.OwnerID.Length > 0 && User.UserID.Length > 0)
              {
                if (plannerItem.OwnerID == User.UserID && User.Admin == true)
                {
                  if(plannerItem.FixedPosition == true)
                    sendMsgOnlyUpdateAuthorizedUsers = !(User.AdminRights.MovePosition);
                  else
                    sendMsgOnlyUpdateAuthorizedUsers = false;
                }
                else
                {
                  if (plannerItem.OwnerID != User.UserID && User.Admin == false)
                    sendMsgOnlyUpdateAuthorizedUsers = true;

                  if (plannerItem.OwnerID != User.UserID && User.Admin == true && 
                      User.AdminRights.MovePosition == false)
                    sendMsgOnlyUpdateAuthorizedUsers = true;
                }
              }
            }
            // A blocked move keeps the current position, so only the time cells change.
            if (sendMsgOnlyUpdateAuthorizedUsers)
              newPosition = plannerItem.Position;

            // Adds back the change in BeginOffset. Continuing the example, old offset 3 and new
            // offset 2 add 1, giving 5. The mode may then adjust the end for the target position.
            NewEnd2 += plannerItem.EndOffset + (bo - plannerItem.BeginOffset);
            NewEnd2 = _mode.UpdateItemEndOffset(this, plannerItem, NewEnd2, newPosition);

            // The style limits shift the whole range and keep its length. For example,
            // MinSelection 2 with 0 to 5 gives 2 to 7. MaxSelection 20 with 18 to 23 gives 16 to
            // 21.
            PositionStyle posStyle = GetPositionStyle(newPosition);

            if (posStyle != null)
            {
              if (posStyle.MinSelection > 0 || posStyle.MaxSelection > 0)
              {
                if (NewRow < posStyle.MinSelection)
                {
                  NewEnd2 = NewEnd2 + (posStyle.MinSelection - NewRow);
                  NewRow = posStyle.MinSelection;
                }

                if (NewEnd2 >= posStyle.MaxSelection)
                {
                  NewRow = NewRow - (NewEnd2 - posStyle.MaxSelection) +1;
                  NewEnd2 = posStyle.MaxSelection +1;
                }
              }
            }



            // If the new place overlaps, the cells, times, resource and position are restored and
            // FailedMove gets both the old and the proposed values. Returning here also skips the
            // SaveViewState at the end.
            if (IllegallyOverlaps(plannerItem, NewRow, NewEnd2, newPosition))
            {

              plannerItem.BeginCell = NewBegin;
              plannerItem.EndCell = NewEnd;
              plannerItem.Position = oldPosition;
              plannerItem.StartTime = lStartTimeBefore;
              plannerItem.EndTime = lEndTimeBefore;
              _mode.UpdateItemTimes(_display, plannerItem);
              plannerItem.ResourceID = EntryResourceID;
              plannerItem.Position = oldPosition;
              if (_failedMove != null)
              {
                moveEv = new PlannerEventMoveEventArgs(plannerItem, plannerItem.BeginCell, plannerItem.EndCell, plannerItem.Position, NewRow, NewEnd2, newPosition);
                _failedMove(this, moveEv);
              }
              return; // New position is out of bounds, cancel.			
            }

            // The new place is applied first, and then the mode derives the times from it.
            plannerItem.BeginCell = NewRow;
            plannerItem.EndCell = NewEnd2;
            plannerItem.Position = newPosition;
            _mode.UpdateItemTimes(_display, plannerItem);  
            // As with resize, a moved occurrence becomes an exception event. The series keeps its
            // resource from entry and its first-occurrence times.
            if (bRecurrence)
            {
              plannerItem.Recurrency = plannerItem.Recurrency + sNewException;
              CreateExceptionEvent(plannerItem, plannerItem.StartTime, plannerItem.EndTime);
              plannerItem.ResourceID = EntryResourceID;
              plannerItem.StartTime = lStartTimeFirst;
              plannerItem.EndTime = lEndTimeFirst;
            }
            else
            {
              // A non-recurring move shifts the first-occurrence times and every exception date by
              // the start and end amounts, as the resize branch does.
              if (plannerItem.RecurrencyStartTimeFirst != DateTime.MinValue)
                plannerItem.RecurrencyStartTimeFirst = plannerItem.RecurrencyStartTimeFirst.Add(plannerItem.GetItemStartTime() - lStartTimeBefore);
              if (plannerItem.RecurrencyEndTimeFirst != DateTime.MinValue)
                plannerItem.RecurrencyEndTimeFirst = plannerItem.RecurrencyEndTimeFirst.Add(plannerItem.GetItemEndTime() - lEndTimeBefore);
                          
              PlanRecurr planRecurr = new PlanRecurr();
              planRecurr.ParseExDates(plannerItem.Recurrency);
              
              if (planRecurr.ExDates.Count > 0)     // Recurrency
              {
                foreach (SEDate sEDate in planRecurr.ExDates)
                {
                  sEDate.StartDate = sEDate.StartDate.Add(plannerItem.GetItemStartTime() - lStartTimeBefore);               
                  sEDate.EndDate = sEDate.EndDate.Add(plannerItem.GetItemEndTime() - lEndTimeBefore);               
                }
                plannerItem.Recurrency = planRecurr.UpdateExDates(plannerItem.Recurrency);
              }
            }
            

            if (_eventMoved != null)
            {
              moveEv = new PlannerEventMoveEventArgs(plannerItem, NewBegin, NewEnd, oldPosition, NewRow, NewEnd2, newPosition);
              _eventMoved(this, moveEv);
              // A handler that clears MoveAllowed gets the cells, position, offsets and resource
              // restored and the times recomputed. In that case the event is not updated.
              if (moveEv.MoveAllowed)
                UpdatePlannerEvent(plannerItem);
              else
              {
                plannerItem.BeginCell = NewBegin;
                plannerItem.EndCell = NewEnd;
                plannerItem.Position = oldPosition;
                plannerItem.ResourceID = PositionToResource(plannerItem.Position).ResourceID;
                plannerItem.BeginOffset = EntryBeginOffset;
                plannerItem.EndOffset = EntryEndOffset;
                _mode.UpdateItemTimes(_display, plannerItem);
              }
            }
            else
              UpdatePlannerEvent(plannerItem);
          }

          // New item
          if (sTemp.IndexOf("AddItem") == 0)
          {
            // "AddItem" plus one separator is skipped. The rest is "begin#", one character,
            // "end#", one character, "position#caption". The first two '#' also skip the character
            // that follows them, and the caption is everything after the third '#'.
            sIndex = sTemp.Substring(8);
            int n1 = sIndex.IndexOf('#');

            NewRow = int.Parse(sIndex.Substring(0, n1));

            sIndex = sIndex.Substring(n1 + 2);
            n1 = sIndex.IndexOf('#');

            NewEnd = int.Parse(sIndex.Substring(0, n1));

            sIndex = sIndex.Substring(n1 + 2);
            n1 = sIndex.IndexOf('#');

            NewBegin = int.Parse(sIndex.Substring(0, n1));
            sIndex = sIndex.Substring(n1 + 1);
            string itemText = sIndex;

            // These selection fields are set before CreatePlannerEvent is called. As in
            // LoadPostData, the end is stored one past the last cell.
            _selectedEventBegin = NewRow;
            _selectedEventEnd = NewEnd + 1;
            _selectedEventPosition = NewBegin;
            _selectedEventCaption = itemText;

            CreatePlannerEvent();
          }

          // New item from one cell start
          if (sTemp.IndexOf("AddSingleI") == 0)
          {
            // "AddSingleI" plus one separator is skipped. The rest is one prefix character, the
            // row, then '#', one character and the begin cell. DoubleClick is only raised when a
            // '#' is present.
            sIndex = sTemp.Substring(11);
            int NewRow1 = 0;
            int NewBegin1 = 0;

            if (sIndex.IndexOf('#') >= 0)
            {

              NewRow1 = int.Parse(sIndex.Substring(1, sIndex.IndexOf('#') - 1));
              sIndex = sIndex.Substring(sIndex.IndexOf('#') + 2);
              NewBegin1 = int.Parse(sIndex);
              if (_doubleClick != null)
              {
                dev = new PlannerDoubleClickEventArgs(NewRow1, NewBegin1);
                _doubleClick(this, dev);
              }
            }
          }

          if (sTemp.IndexOf("Copy") == 0)
          {
            // Same layout as Move, "index*position*row", but without a recurrence flag.
            itemIndex = int.Parse(sTemp.Substring(8, sTemp.IndexOf('*') - 8));
            
            sIndex = sTemp.Substring(sTemp.IndexOf('*') + 1);

            int newPosition = int.Parse(sIndex.Substring(0, sIndex.IndexOf('*')));

            if (newPosition >= _positions.Count)
              throw new ArgumentOutOfRangeException("Invalid", "Invalid position after item move");

            if (itemIndex >= _events.Count)
              throw new ArgumentOutOfRangeException("Invalid", "Invalid item index for moving");

            sIndex = sIndex.Substring(sIndex.IndexOf('*') + 1);
            NewRow = int.Parse(sIndex);
            plannerItem = (PlannerEvent)_events[itemIndex];
            PlannerEvent copyItem = (PlannerEvent)Items[itemIndex];
            
            // The copy keeps the source's cell span. For example, source cells 4 to 7 placed at
            // row 10 give an end of 13, and no +1 is added here.
            int copyOffset = copyItem.EndCell - copyItem.BeginCell;
            NewEnd = NewRow + copyOffset;

            _selectedEventBegin = NewRow;
            _selectedEventEnd = NewEnd;
            _selectedEventPosition = newPosition;
            

            CreatePlannerEvent();
            
            // The last entry of Items is taken as the newly created event, and the source's data
            // is copied onto it.
            PlannerEvent newItem = (PlannerEvent)Items[Items.Count-1];
            copyItem.CopyTo(newItem);

          }

          if (sTemp.IndexOf("Delete") == 0)
          {


            // The character right after "Delete" is the recurrence flag and the index starts after
            // it. For example, "Delete13" has flag "1" and index 3.
            itemIndex = int.Parse(sTemp.Substring(7));

            // For a recurring occurrence, only its current times are added to the exclusion list
            // and the series gets its first-occurrence times back. The event is updated, not
            // removed.
            if (sTemp.Substring(6, 1) == "1")
            {
              plannerItem = (PlannerEvent)_events[itemIndex];

   						lStartTimeFirst = plannerItem.RecurrencyStartTimeFirst;
              lEndTimeFirst = plannerItem.RecurrencyEndTimeFirst;

              if (plannerItem.Recurrency.IndexOf("#EXDATES") < 0)
                sNewException = ";#EXDATES:";
              else
                sNewException = ",";
              sNewException = sNewException + DateUtil.DateTimeToIso(plannerItem.StartTime) + "/" + DateUtil.DateTimeToIso(plannerItem.EndTime);
              plannerItem.Recurrency = plannerItem.Recurrency + sNewException;
              plannerItem.StartTime = lStartTimeFirst;
              plannerItem.EndTime = lEndTimeFirst;

              UpdatePlannerEvent(plannerItem);
            }
            else
            {
              DeletePlannerEvent((PlannerEvent)_events[itemIndex]);
            }
          }
	
          //SELECTED
          if (sTemp.IndexOf("Select") == 0)
          {
            // "Select" has 6 characters, so the index follows it directly.
            sIndex = sTemp.Substring(6);
            itemIndex = int.Parse(sIndex);
            plannerItem = (PlannerEvent)_events[itemIndex];

            // Any edit in progress is ended before the new selection. Editing then starts unless a
            // handler clears SelectEvent.
            StopEdit();
            Select(plannerItem);

            if (_eventSelected != null)
            {
              ev = new PlannerEventClickEventArgs(itemIndex, plannerItem, true);
              _eventSelected(this, ev);
              if (ev.SelectEvent)
                StartEdit(plannerItem, itemIndex);
            }
            else
              StartEdit(plannerItem, itemIndex);
          }

          // PROPERTIES 'DIALOG'
          if (sTemp.IndexOf("PopupEd") == 0)
          {
            sIndex = sTemp.Substring(7);
            // The text comes from _postbackTempValue, which holds the HTNotes field when that
            // field was posted and otherwise the HT value. The caption comes from the HTCaption
            // field.
            string Text = _postbackTempValue;
            string Caption = _postbackTempValueCaption;
            itemIndex = int.Parse(sIndex);
            sIndex = sIndex.Substring(1);
            plannerItem = (PlannerEvent)_events[itemIndex];
            ListItemCollection Texts = plannerItem.Text;
            // The text lines are replaced in full. They are split on '\n' only, so a posted '\r'
            // stays at the end of each line.
            Texts.Clear();
            if (Text != null && Text.Length > 0)
            {
              string[] words;
              
              char splitter = '\n';
              
              words = Text.Split(splitter);
              for (int i = 0; i < words.Length; i++)
                Texts.Add(words[i]);
            }
            plannerItem.Caption.Text = Caption;
						
            PlannerEventEventArgs plEv = new PlannerEventEventArgs(plannerItem);
            if (_eventEdited != null)
									_eventEdited(this, plEv);
            UpdatePlannerEvent(plannerItem);
          }
          
          // PROPERTIES 'DIALOG'
          if (sTemp.IndexOf("PopupEmbed") == 0)
          {
            // Only raises the edit event for the item. No text or caption is changed here.
            sIndex = sTemp.Substring(10);
            itemIndex = int.Parse(sIndex);
            plannerItem = (PlannerEvent)_events[itemIndex];

            PlannerEventEventArgs plEv = new PlannerEventEventArgs(plannerItem);
            if (_eventEdited != null)
              _eventEdited(this, plEv);
          }

          // EMBEDDED TEXT
          if (sTemp.IndexOf("UpdEdit") >= 0)
          {
            sIndex = sTemp.Substring(7);
            string Texts = _postbackTempValue;

            itemIndex = int.Parse(sIndex);
            sIndex = sIndex.Substring(1);

            plannerItem = (PlannerEvent)_events[itemIndex];

            ListItemCollection Texts2 = plannerItem.Text;
            Texts2.Clear();

            string[] words;
            
            char splitter = '\n';
            
            // An empty notes value still yields one element, so the text becomes a single empty
            // line.
            words = Texts.Split(splitter);
            for (int i = 0; i < words.Length; i++)
            {
              Texts2.Add(words[i]);
            }
            
            StopEdit();
						
            PlannerEventEventArgs plEv = new PlannerEventEventArgs(plannerItem);
            if (_eventEdited != null)
									_eventEdited(this, plEv);

            UpdatePlannerEvent(plannerItem);
          }
          
          // CANCEL EDIT
          if (sTemp.IndexOf("CancelEdit") == 0)
          {
            // The parsed event is not otherwise used, and StopEdit clears whichever event is being
            // edited.
            plannerItem = (PlannerEvent)_events[int.Parse(sTemp.Substring(10))];
            StopEdit();
          }


          // HEADER CLICK
          if (sTemp.IndexOf("HeaderClick") == 0)
          {
            sIndex = sTemp.Substring(12);
            itemIndex = 0;
            // Header indexes arrive 1-based and are converted to 0-based before the resource is
            // looked up.
            itemIndex = int.Parse(sIndex) - 1;
            if (_headerClick != null)
            {
              Resource rf = PositionToResource(itemIndex);
              hev = new PlannerHeaderClickEventArgs(itemIndex, rf);
              _headerClick(this, hev);
            }
          }

          // SIDEBAR CLICK
          if (sTemp.IndexOf("SideBarClick") == 0)
          {
            // "SideBarClick" plus one separator is skipped, and the rest is the row number.
            sIndex = sTemp.Substring(13);
            int itemRow = 0;
            itemRow = int.Parse(sIndex);
            if (_sideBarClick != null)
            {
              iev = new PlannerSideBarClickEventArgs(itemRow);
              _sideBarClick(this, iev);
            }
          }

          // Waitlist Dropped
          if (sTemp.IndexOf("Waitlist") == 0)
          {
            string[] words;
            
            char splitter = '^';
            
            // The expected form is "Waitlist<index>^from^row^position". Any other part count is
            // ignored, and so is a negative index.
            words = sTemp.Split(splitter);
						if(words.Length == 4)
						{
							sIndex = words[0].Remove(0, 8);
							itemIndex = int.Parse(sIndex);
							
							string from = words[1];
							int itemRow = int.Parse(words[2]);
							int position = int.Parse(words[3]);
							
							if (itemIndex >= 0)
							{
								wev = new WaitlistEventDroppedEventArgs(itemIndex, itemRow, position, from);
								if (_waitlistEventDropped != null)
									_waitlistEventDropped(this, wev);
							}
						}
          }

          // Generate Invitation
          if (sTemp.IndexOf("vCalendar") == 0)
          {
            // "vCalendar" has 9 characters, so the index follows it directly. A negative index
            // produces no file.
            sIndex = sTemp.Substring(9, sTemp.Length - 9);
            itemIndex = int.Parse(sIndex);
            if (itemIndex >= 0)
            {
              vCalendar.GeneratevCalendarFile((PlannerEvent)Items[itemIndex], this.Page);
            }
          }
          if (sTemp.IndexOf("vCalAll") == 0)
          {
            vCalendar.GeneratevCalendarFileAllEvents(Items, this.Page);
          }
          
					// Cells selected in Single or Multi Select mode
          if (sTemp.IndexOf("CellsSel") == 0)
          {
            // The remainder has the form "[R]first*", one character, "[R]second*", one character,
            // "position". The second cell gets +1.
            sIndex = sTemp.Substring(9);
            if (sIndex.IndexOf("R", 0, 1) == 0)
              sIndex = sIndex.Remove(0, 1);

            int i = int.Parse(sIndex.Substring(0, sIndex.IndexOf("*")));

            sIndex = sIndex.Substring(sIndex.IndexOf("*") + 2);

            if (sIndex.IndexOf("R", 0, 1) == 0)
              sIndex = sIndex.Remove(0, 1);

            int j = int.Parse(sIndex.Substring(0, sIndex.IndexOf("*"))) + 1;

            sIndex = sIndex.Substring(sIndex.IndexOf("*") + 2);
            int itemRow = 0;
            itemRow = int.Parse(sIndex);
            if (_cellsSelected != null)
            {
              Resource rf = PositionToResource(itemRow);

              // The range is ordered low to high, whichever direction was dragged. For example,
              // first 7 and second 3 (+1 = 4) give 4 to 7.
              if (i < j)
                cev = new PlannerCellsSelectedEventArgs(i, j, itemRow, rf);
              else
                cev = new PlannerCellsSelectedEventArgs(j, i, itemRow, rf);

              _cellsSelected(this, cev);
            }
          }

          // CUSTOM EVENT CLICK
          if (sTemp.IndexOf("EventCus") == 0)
          {
            // Selection is offered to EventSelected only when the item is not already selected.
            // The custom-edit event is then raised in every case.
            sIndex = sTemp.Substring(9);
            itemIndex = int.Parse(sIndex);
            plannerItem = (PlannerEvent)_events[itemIndex];

            if (plannerItem != null)
            {
              if (!plannerItem.Selected)
              {
                if (_eventSelected != null)
                {
                  ev = new PlannerEventClickEventArgs(itemIndex, plannerItem, true);
                  _eventSelected(this, ev);
                  if (ev.SelectEvent)
                    Select(plannerItem);
                }
              }
              ev = new PlannerEventClickEventArgs(itemIndex, plannerItem, true);
              if (_eventCustomEdit != null)
                _eventCustomEdit(this, ev);
            }
          }

          // RECURRENCY EVENT CLICK
          if (sTemp.IndexOf("EventRec") == 0)
          {
            // Works like the custom click but raises the recurrency-edit event.
            sIndex = sTemp.Substring(9);
            itemIndex = int.Parse(sIndex);
            plannerItem = (PlannerEvent)_events[itemIndex];

            if (plannerItem != null)
            {
              if (!plannerItem.Selected)
              {
                if (_eventSelected != null)
                {
                  ev = new PlannerEventClickEventArgs(itemIndex, plannerItem, true);
                  _eventSelected(this, ev);
                  if (ev.SelectEvent)
                    Select(plannerItem);
                }
              }
              ev = new PlannerEventClickEventArgs(itemIndex, plannerItem, true);
              if (_eventRecurrencyEdit != null)
                _eventRecurrencyEdit(this, ev);
            }
          }

        }
      } 
      // Runs after every command, and also when the sequence check fails, but not after the early
      // returns in the resize and move branches.
      SaveViewState();
    }

    #region planner events

    /// <summary>
    /// Occurs when user has selected one or more cells & SelectionMode is SingleSelect or MultiSelect.
    /// </summary>
    [Description("Occurs when user has selected one or more cells & SelectionMode is SingleSelect or MultiSelect."), Category("Action")]
    public event PlannerCellsSelectedEventHandler CellsSelected
    {  add  { _cellsSelected += value; } remove  { _cellsSelected -= value; }  }

    /// <summary>
    /// Occurs when the WebPlanner has switched the current thread's culture to match that of the client browser.
    /// </summary>
    [Category("Format"), Description("Occurs when the WebPlanner has switched the current thread's culture to match that of the client browser.")]
    public event EventHandler CultureChanged
    {  add  { _cultureChanged += value; } remove  { _cultureChanged -= value; }  }


    /// <summary>
    /// Occurs when user has double-clicked a cell and the planner is in Single Select mode.
    /// </summary>
    [Description("Occurs when user has double-clicked a cell and the planner is in Single Select mode."), Category("Action")]
    public event PlannerDoubleClickEventHandler DoubleClick
    {  add  { _doubleClick += value; } remove  { _doubleClick -= value; }  }


    /// <summary>
    /// Occurs when the creation of a new PlannerEvent fails.
    /// </summary>
    [Description("Occurs when the creation of a new PlannerEvent fails."), Category("Error")]
    public event PlannerEventCreateHandler FailedCreate
    {  add  { _failedCreate += value; } remove  { _failedCreate -= value; }  }


    /// <summary>
    /// Occurs when the drag and drop of a PlannerEvent has failed.
    /// </summary>
    [Description("Occurs when the drag and drop of a PlannerEvent has failed."), Category("Error")]
    public event PlannerEventMoveHandler FailedMove
    {  add  { _failedMove += value; } remove  { _failedMove -= value; }  }


    /// <summary>
    /// Occurs when the resizing of an item has failed.
    /// </summary>
    [Description("Occurs when the resizing of an item has failed."), Category("Error")]
    public event PlannerEventResizeHandler FailedResize
    {  add  { _failedResize += value; } remove  { _failedResize -= value; }  }


    /// <summary>
    /// Occurs when a PlannerEvent's caption is changed.
    /// </summary>
    [Description("Occurs when a PlannerEvent's caption is changed."), Category("Action")]
    public event PlannerEventClickHandler EventCaptionChanged
    {  add  { _eventCaptionChanged += value; } remove  { _eventCaptionChanged -= value; }  }

		
#endregion

  }
}
