namespace BRIRENEX.WebPlanner
{
  using System;
  using System.Drawing.Design;
  using System.Security.Permissions;
  using System.Runtime.Serialization;
  using System.Web.UI;
  using System.Web.UI.WebControls;
  using BRIRENEX.WebPlanner.Design;

  /// <summary>
  /// Collection to define the 'resources' to which a planner can
  /// relate planner events. 
  /// </summary>
  [    
  Serializable
  ]
  public class ResourceCollection: BaseCollection
  {

    #region Constructors

    /// <summary>
    /// Constructs ResourceCollection class instance.
    /// </summary>
    public ResourceCollection()
    {
    }

    /// <summary>
    /// Constructs ResourceCollection class instance.
    /// </summary>
    /// <param name="owner">The resources collection class instance owner.</param>
    public ResourceCollection(object owner):base(owner)
    {
    }

    /// <summary>
    /// Used to deserialize a serialized ResourceCollection object.
    /// </summary>
    /// <param name="info">The SerializationInfo used to deserialize.</param>
    /// <param name="context">The StreamingContext for the serialization.</param>
    protected ResourceCollection(SerializationInfo info, StreamingContext context):base(info, context)
    {
    }

    #endregion

    #region BaseName
    /// <summary>
    /// Returns the base name.
    /// </summary>
    protected override string BaseName
    {
      // The base collection uses this prefix to build element names.
      get{return "Resource";}
    }
    #endregion

    #region Add
    /// <summary>
    /// Adds a new resource element to the collection.
    /// </summary>
    /// <param name="value">The value to be added to the collection.</param>
    /// <returns>Returns the index of the added element.</returns>
    public int Add(Resource value) 
    {
      return base.Add(value);
    }

    /// <summary>
    /// Adds a specified array of resources to the collection.
    /// </summary>
    /// <param name="values">Array of resources.</param>
    public void AddRange(Resource[] values) 
    {
      // BatchUpdate is set for the whole loop and cleared in finally, so an exception thrown
      // partway through cannot leave the collection stuck in batch mode. The resources added
      // before the failure stay in the collection.
      BatchUpdate = true;

      try 
      {
        // A null array throws here; null elements are passed on to Add unchecked.
        foreach(Resource d in values) Add(d);
      }
      finally
      {
        BatchUpdate = false;
      }
    }
    #endregion

    #region Insert
    /// <summary>
    /// Inserts a specified resource to the collection.
    /// </summary>
    /// <param name="index">The position to insert the value in the collection.</param>
    /// <param name="value">The value to insert in the collection.</param>
    public void Insert(int index, Resource value) 
    {
      base.Insert(index, value);
    }
    #endregion

    #region Remove
    /// <summary>
    /// Removes a specified resource from the collection.
    /// </summary>
    /// <param name="value">The value to remove from the collection.</param>
    public void Remove(Resource value) 
    {
      base.Remove(value);
    }
    #endregion

    #region Contains
    /// <summary>
    /// Gets if a value specified is contained in the collection.
    /// </summary>
    /// <param name="value">The value to test for in the collection.</param>
    /// <returns>True if the value is in the collection, False if the value is not in the collection.</returns>
    public bool Contains(Resource value) 
    {
      return base.Contains(value);
    }
    #endregion

    #region IndexOf
    /// <summary>
    /// Gets index of the specified value.
    /// </summary>
    /// <param name="value">The resource to get the index for.</param>
    /// <returns>An ordinal, zero-based integer value representing the index of the value to look for in the collection.</returns>
    public int IndexOf(Resource value) 
    {
      return base.IndexOf(value);
    }
    #endregion

    #region GetUniqueResourceID
    /// <summary>
    /// Returns a unique resource ID 
    /// </summary>
    public int GetUniqueResourceID()
    {
      // Finds the smallest non-negative ID not used by any resource, so gaps are reused. For
      // example, with IDs {0, 1, 3} the result is 2, and with IDs {1, 2} the result is 0.
      bool unique = false;
      int result = -1;

      if (Count > 0)
      {
        // Rescans the whole collection for each candidate, so the cost is O(n²). The loop always
        // ends, because n resources can hold at most n of the candidates 0..n.
        while (!unique)
        {
          result ++;
          unique = true;
          foreach(Resource r in this)
          {
            // Assumes every element is a Resource; the foreach cast would throw on any other type.
            unique = (r.ResourceID != result);
            if (!unique)
              break;

          }


        }
      }
      else
        result = 0;

      return result;
    }
    #endregion
  }  
}
