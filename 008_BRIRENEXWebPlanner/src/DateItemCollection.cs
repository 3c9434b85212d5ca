using System;
using System.Runtime.Serialization;

namespace BRIRENEX.WebPlanner
{
  /// <summary>
  /// The DateItemCollection, implements a collection of DateItems.
  /// </summary>
  [Serializable()]
  public class DateItemCollection : BaseCollection, ICloneable
  {

    /// <summary>
    /// instantiates a new instance of the DateItemCollection.
    /// </summary>
    public DateItemCollection() : base()
    {
    }

    /// <summary>
    /// instantiates a new instance of the DateItemCollection.
    /// </summary>
    /// <param name="owner">an object that reference the component that creates this class</param>
    public DateItemCollection(object owner) : base(owner)
    {
    }

    /// <summary>
    /// Constructor to be used for derserialization. Does not do anything else.
    /// </summary>
    /// <param name="info">serialization info</param>
    /// <param name="context">streaming context</param>
    protected DateItemCollection(SerializationInfo info, StreamingContext context): base(info, context)
    {
    }

#region Properties

    /// <summary>
    /// overrides the BaseName property to return a string with the value "DateItem"
    /// </summary>
    protected override string BaseName
    {
      get { return "DateItem"; }
    }

    /// <summary>
    /// overrides the Owner property. In addition to setting the value of the private _owner field it also call the DateItems Owner property
    /// </summary>
    public override object Owner
    {
      get { return base.Owner; }

      set
      {
        // Items are re-pointed only when the owner actually changes. Each item gets the value cast
        // to Controller, so any other non-null type throws InvalidCastException while the
        // collection holds items.
        if (base.Owner != value)
        {
          base.Owner = value;

          foreach (DateItem item in this)
          {
            item.Owner = (Controller)value;
          }
        }
      }
    }
#endregion
    #region Methods
    /// <summary>
    /// adds a DateItem to its collection.
    /// </summary>
    /// <param name="value"> a new instance of a DateItem</param>
    /// <returns> the index of the placenment in the internal collection array</returns>
    public int Add(DateItem value)
    {
      return base.Add(value);
    }

    /// <summary>
    /// Performs a batch updated, all the items in the colection are update at once at the end. 
    /// </summary>
    /// <param name="values"> an array of DateItems</param>
    public void AddRange(DateItem[] values)
    {
      // BatchUpdate stays on for the whole loop and is cleared in finally, even when an Add
      // throws. Items added before that failure remain in the collection. A null array throws
      // before any item is added.
      BatchUpdate = true;

      try
      {
        foreach (DateItem item in values)
          Add(item);
      }
      finally
      {
        BatchUpdate = false;
      }
    }

    /// <summary>
    /// Clones this instance of the DateItemCollection.
    /// </summary>
    /// <returns>an object</returns>
    public object Clone()
    {
      // The copy has no owner, and every item is cloned, so editing the copy never changes these
      // items.
      DateItemCollection newItems = new DateItemCollection();
      foreach (DateItem dateItem in this)
        newItems.Add((DateItem)dateItem.Clone());
      return newItems;
    }

    /// <summary>
    /// checks whether this collection of the DateItem class contains the specified item.
    /// </summary>
    /// <param name="value">the specific DateItem to be found in this collection</param>
    /// <returns>true/false based on whether the item was found in the collection</returns>
    public bool Contains(DateItem value)
    {
      return base.Contains(value);
    }

    /// <summary>
    /// searches for the specified DateItem.Object and returns the index of this when found.
    /// </summary>
    /// <param name="value"> reference the DateItem to look for</param>
    /// <returns> the integer indicating the location where it was found</returns>
    public new int IndexOf(DateItem value)
    {
      return base.IndexOf(value);
    }

    /// <summary>
    /// inserts a new instance of a DateItem.
    /// </summary>
    /// <param name="index">an integer representing the location where to the item should be inserted</param> 
    /// <param name="value">a reference to the new DateItem you want to insert</param>
    public void Insert(int index, DateItem value)
    {
      base.Insert(index, value);
    }

    /// <summary>
    /// removes a specified DateItem from its collection.
    /// </summary>
    /// <param name="value"> a reference to the item you want to remove</param>
    public new void Remove(DateItem value)
    {
      base.Remove(value);
    }

    /// <summary>
    /// This method checks the integer value that is passed to it to see whether it differs from the current count of items in this collection. 
    /// If it does it will increment or decrement the count with the difference and either add or remove items of type DateItem
    /// </summary>
    /// <param name="value">the number of item that should be in this collection </param>
    public void SetCount(int value)
    {
      // The value is the target count. Existing items keep their positions, new ones go on the end
      // and removal starts from the end. For example, going from 5 to 3 removes index 4, then
      // index 3.
      if (Count != value)
      {
        int oldCount = Count;

        if (oldCount < value)
        {
          for (int i = 1; i <= value - oldCount; i++)
          {
            DateItem item = new DateItem();
            // Each added item gets a unique name and keeps the date DateTime.MinValue.
            item.Name = this.GetUniqueName();
            this.Add(item);
          }
        }
        else if (oldCount > value)
        {
          for (int i = 1; i <= oldCount - value; i++)
            this.RemoveAt(Count - 1);
        }
      }
    }
  }
  #endregion
}
