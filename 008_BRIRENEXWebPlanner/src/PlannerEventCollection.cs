/*
 * Typed collection of PlannerEvent items built on BaseCollection. The typed Add, Contains,
 * IndexOf, Insert and Remove pass straight through to the base members. Setting Owner to a
 * different object passes that owner, as IPlanner, to every event already in the collection.
 * AddRange sets BatchUpdate around its adds and clears it in a finally block.
 */
using System;
using System.Drawing.Design;
using System.Security.Permissions;
using System.ComponentModel;
using System.Runtime.Serialization;
using System.ComponentModel.Design;

namespace BRIRENEX.WebPlanner
{
  [Serializable]
  [ToolboxItem(false)]
  public class PlannerEventCollection : BaseCollection
  {
    #region Constructors

    public PlannerEventCollection()
    {
    }

    public PlannerEventCollection(object owner)
      : base(owner)
    {
    }

    protected PlannerEventCollection(SerializationInfo info, StreamingContext context) : base(info, context)
    {
    }

    #endregion

    public override object Owner
    {
      get
      {
        return base.Owner;
      }
      set
      {
        // Only a real change of owner goes further. The base owner is set first, then each
        // contained event receives the new owner cast to IPlanner.
        if (base.Owner != value)
        {
          base.Owner = value;
          foreach (PlannerEvent item in this)
            item.Owner = (IPlanner)value;
        }
      }
    }

    protected override string BaseName { get { return "Item"; } }

    public int Add(PlannerEvent value)
    {
      return base.Add(value);
    }

    public void AddRange(PlannerEvent[] values)
    {
      // BatchUpdate is cleared in finally even if an Add throws. Items added before the failure
      // stay in the collection.
      BatchUpdate = true;
      try
      {
        foreach (PlannerEvent value in values)
          this.Add(value);
      }
      finally
      {
        BatchUpdate = false;
      }
    }

    public bool Contains(PlannerEvent value)
    {
      return base.Contains(value);
    }

    public int IndexOf(PlannerEvent value)
    {
      return base.IndexOf(value);
    }

    public void Insert(int index, PlannerEvent value)
    {
      base.Insert(index, value);
    }

    #region New in WebPlanner 2005
    public void Remove(PlannerEvent value)
    {
      base.Remove(value);
    }
    #endregion
  }

}
