/*
 * Writes an edited planner event back to the data source named by DataSourceID by mapping event
 * properties onto the configured field names and calling the view's Update. UpdatePlannerEvent
 * picks this path when a data source ID is set; otherwise it only raises the updating event. The
 * file also keeps a data-binding flag set while OnDataBinding runs and resets the refresh state.
 */
#region Using directives

using System;
using System.Web.UI;
using System.Collections;
using System.Collections.Specialized;
using System.Data;
using System.Web;
using System.Web.UI.WebControls;
using System.Resources;
using BRIRENEX.WebPlanner.Design;

#endregion

namespace BRIRENEX.WebPlanner
{
  public partial class WebPlanner: DataBoundControl, IPostBackEventHandler, IPostBackDataHandler, IPlanner
  {
    #region Methods
    #region UpdateDataSource
    protected void UpdateDataSource(PlannerEvent plannerEvent)
    {
      if(_eventUpdating!=null)_eventUpdating(this, new PlannerEventEventArgs(plannerEvent));

      HybridDictionary keys = new HybridDictionary();
      HybridDictionary values = new HybridDictionary();

      // The key is added unconditionally, unlike the other fields, which are skipped when their
      // field name is an empty string.
      keys.Add(this.KeyField, plannerEvent.Key);

      if(this.SubjectField!=string.Empty)
        values.Add(this.SubjectField, plannerEvent.Caption.Text);

      // An empty Recurrency marks a single event, whose own start and end are stored. Otherwise a
      // PlanRecurr is built from the first occurrence's times and the recurrence string, and its
      // MinTime and MaxTime are stored instead.
      if(plannerEvent.Recurrency==string.Empty)
      {
        if(this.StartTimeField!=string.Empty)
          values.Add(this.StartTimeField, plannerEvent.PlannerStartTime);

        if(this.EndTimeField!=string.Empty)
          values.Add(this.EndTimeField, plannerEvent.PlannerEndTime);
      }
      else
      {
        PlanRecurr recurr = new PlanRecurr();
        recurr.StartTime = plannerEvent.RecurrencyStartTimeFirst;
        recurr.EndTime = plannerEvent.RecurrencyEndTimeFirst;
        recurr.Generate(plannerEvent.Recurrency);

        if(this.StartTimeField!=string.Empty)
          values.Add(this.StartTimeField, recurr.MinTime);

        if(this.EndTimeField!=string.Empty)
          values.Add(this.EndTimeField, recurr.MaxTime);
      }

      if(this.NotesField!=string.Empty)
        values.Add(this.NotesField, plannerEvent.Notes);

      if(this.OwnerIDField!=string.Empty)
        values.Add(this.OwnerIDField, plannerEvent.OwnerID);

      // The first-occurrence fields take the first occurrence's start and end for a recurring
      // event, even when the main time fields hold the series span.
      if(this.FirstStartTimeField!=string.Empty)
        values.Add(this.FirstStartTimeField, plannerEvent.Recurrency==string.Empty ? plannerEvent.PlannerStartTime : plannerEvent.RecurrencyStartTimeFirst);

      if(this.FirstEndTimeField!=string.Empty)
        values.Add(this.FirstEndTimeField, plannerEvent.Recurrency==string.Empty ? plannerEvent.PlannerEndTime : plannerEvent.RecurrencyEndTimeFirst);

      if(this.ResourceField!=string.Empty)
        values.Add(this.ResourceField, plannerEvent.ResourceID);

      if(this.RecurrencyField!=string.Empty)
        values.Add(this.RecurrencyField, plannerEvent.Recurrency);

      // HybridDictionary.Add throws ArgumentException on a duplicate key. An extra column named
      // like a mapped field, or two mapped properties set to the same field name, makes the update
      // fail before Update is called.
      foreach(DictionaryEntry entry in plannerEvent.OtherColumns ) 
      {
        values.Add(entry.Key, entry.Value);
      }

      DataSourceView view = this.GetData();
      // The same values dictionary is passed as both the new values and the old values.
      view.Update(keys, values, values, new DataSourceViewOperationCallback(this.OnDataSourceViewOperationCallback));
      if(_eventUpdated!=null)_eventUpdated(this, new PlannerEventEventArgs(plannerEvent));
    }
    #endregion

    public void UpdatePlannerEvent(PlannerEvent plannerEvent)
    {
      // With no DataSourceID nothing is written back, so only the updating event is raised and the
      // updated event never is.
      if(this.DataSourceID != string.Empty)
        UpdateDataSource(plannerEvent);
      else if(_eventUpdating!=null)
        _eventUpdating(this, new PlannerEventEventArgs(plannerEvent));
    }
    #endregion

    #region IPlanner Members

    public bool HasFeature(Features feature)
    {
      return true; // always.
    }

    #endregion

    #region DataBind
    protected override void OnDataBinding(EventArgs e)
    {
      // The flag is set around the base binding, and the finally block clears it even when binding
      // throws.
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
    #endregion

    #region ClearRefreshDetect
    /// <summary>
    /// Clear the "refreshed" state of the planner.
    /// Controls using the planner can use this method to "refresh" the planner as needed.
    /// </summary>
    public void ClearRefreshDetect()
    {
      // Copying _internalHidden into SequenceNumber is what clears the refreshed state.
      SequenceNumber = _internalHidden;
    }
    #endregion
  }
}
