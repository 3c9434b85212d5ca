namespace BRIRENEX.WebPlanner
{
  using System;
  using System.ComponentModel;
  using System.ComponentModel.Design;
  using System.Runtime.Serialization;
  using System.Security.Permissions;
  using System.Web.UI;

  /// <summary>
  /// Represents a specific position in the planner view area.
  /// </summary>
  [    
  Serializable,
  ToolboxItem(false)
  ]
  public class Position:ICloneable
  {
    /// <summary>
    /// All three strings start out empty rather than null, because every constructor chains to the
    /// default one.
    /// </summary>
    private string _name;
    private string _caption;
    private string _positionStyleName;

    /// <summary>
    /// Constructs a new Position class instance.
    /// </summary>
    public Position():base()
    {
      _caption = string.Empty;
      _name = string.Empty;
      _positionStyleName = string.Empty;
    }

    /// <summary>
    /// Constructs a new Position class instance with a specified name.
    /// </summary>
    /// <param name="name">The name of the Position instance.</param>
    public Position(string name):this()
    {
      _name = name;
    }

    /// <summary>
    /// Constructs a new Position class instance with a specified caption, name and position style.
    /// </summary>
    /// <param name="caption">The caption of the Position instance.</param>
    /// <param name="name">The name of the Position instance.</param>
    /// <param name="positionStyleName">The position style name of the Position instance.</param>
    public Position(string caption, string name, string positionStyleName):this()
    {
      _caption = caption;
      _name = name;
      _positionStyleName = positionStyleName;
    }

    /// <summary>
    /// The caption of the Position class instance.
    /// </summary>
    public string Caption
    {
      get{return _caption;}set{_caption=value;}
    }

    /// <summary>
    /// The name of the Position class instance.
    /// </summary>
    public string Name
    {
      get{return _name;}set{_name=value;}
    }

    /// <summary>
    /// The style of the Position class instance.
    /// </summary>
    public string PositionStyle
    {
      get{return _positionStyleName;}set{_positionStyleName=value;}
    }
 
    #region ICloneable Members

    public object Clone()
    {
      // Strings are immutable, so this shallow copy yields a fully independent Position.
      return new Position(_caption, _name, _positionStyleName);
    }
    #endregion
  }

  /// <summary>
  /// Collection for the Position class instances.
  /// </summary>
  [
  Serializable
  ]
  public class PositionCollection: BaseCollection, ICloneable
  {
    #region Constructors

    /// <summary>
    /// Constructs a new PositionCollection class instance.
    /// </summary>
    public PositionCollection()
    {
    }

    /// <summary>
    /// Constructs a new PositionCollection class instance.
    /// </summary>
    /// <param name="owner">The PositionCollection class instance owner.</param>
    public PositionCollection(object owner):base(owner)
    {
    }

    /// <summary>
    /// Used to deserialize a serialized PositionCollection object.
    /// </summary>
    /// <param name="info">The SerializationInfo used to deserialize.</param>
    /// <param name="context">The StreamingContext for the serialization.</param>
    protected PositionCollection(SerializationInfo info, StreamingContext context):base(info, context)
    {
    }

    #endregion

    #region ICloneable Members

    public object Clone()
    {
      // The clone is built without an owner; it gets only copies of the items.
      PositionCollection result = new PositionCollection();
      foreach (Position p in this)
      {
        result.Add((Position)p.Clone());
      }

      return result;
    }
    #endregion

    #region SetCount

    /// <summary>
    /// Sets the number of elements of the collection. Throws an exception if the specified value is smaller than zero.
    /// </summary>
    /// <param name="value">the number of elements of the collection.</param>
    public void SetCount(int value)
    {
      // Grows the collection by appending Positions with unique generated names, or shrinks it by
      // removing from the end. For example, with Count 5, SetCount(3) removes the items at index 4
      // and then index 3.
      if (Count != value)
      {
        int count = this.Count;

        if (count < value)
        {
          for (int i = 1; i <= value - count; i ++)
          {
            Position p = new Position();
            // The name is generated before Add, so each new Position can see the ones added
            // earlier in this loop.
            p.Name = this.GetUniqueName();

            this.Add(p);
          }
        }
        else if (count > value)
          for (int i = 1; i <= count - value; i++)
            RemoveAt(Count - 1);
      }
    }
    #endregion

    #region BaseName
    /// <summary>
    /// Returns the base name.
    /// </summary>
    protected override string BaseName
    {
      get{return "Position";}
    }
    #endregion

    #region Add
    /// <summary>
    /// Adds a new Position element to the collection.
    /// </summary>
    /// <param name="value">The value to be added to the collection.</param>
    /// <returns>Returns the index of the added element.</returns>
    public int Add(Position value) 
    {
      return base.Add(value);
    }

    /// <summary>
    /// Adds a specified array of Positions to the collection.
    /// </summary>
    /// <param name="values">Array of Positions.</param>
    public void AddRange(Position[] values) 
    {
      // BatchUpdate is always reset in finally, even when an Add throws.
      BatchUpdate = true;

      try 
      {
        foreach(Position d in values) Add(d);
      }
      finally
      {
        BatchUpdate = false;
      }
    }
    #endregion

    #region Insert
    /// <summary>
    /// Inserts a specified Position to the collection.
    /// </summary>
    /// <param name="index">The position to insert the value in the collection.</param>
    /// <param name="value">The value to insert in the collection.</param>
    public void Insert(int index, Position value) 
    {
      base.Insert(index, value);
    }
    #endregion

    #region Remove
    /// <summary>
    /// Removes a specified Position from the collection.
    /// </summary>
    /// <param name="value">The value to remove from the collection.</param>
    public void Remove(Position value) 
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
    public bool Contains(Position value) 
    {
      return base.Contains(value);
    }
    #endregion

    #region IndexOf
    /// <summary>
    /// Gets index of the specified value.
    /// </summary>
    /// <param name="value">The Position to get the index for.</param>
    /// <returns>An ordinal, zero-based integer value representing the index of the value to look for in the collection.</returns>
    public int IndexOf(Position value) 
    {
      return base.IndexOf(value);
    }
    #endregion
  }
}
