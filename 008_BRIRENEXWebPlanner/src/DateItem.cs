using System;
using System.ComponentModel;

namespace BRIRENEX.WebPlanner
{
  /// <summary>
  /// A single dated entry with a name and the controller that owns it. Clone copies only the date
  /// and the name.
  /// </summary>
  [Serializable(),
  TypeConverter(typeof(BRIRENEX.WebPlanner.Design.DateItemConverter)),
  ToolboxItem(false)]
  public class DateItem : ICloneable
  {
    #region Fields 
    /// <summary>
    /// An item built without a date holds DateTime.MinValue.
    /// </summary>
    private System.DateTime _date = System.DateTime.MinValue;
    private Controller _owner = null;
    private string _name = string.Empty;
    #endregion
    #region Constructor and Destructor
    /// <summary>
    /// constructs a new instance of the DateItem class.
    /// </summary>
    public DateItem()
    {
      _date = System.DateTime.MinValue;
    }

    /// <summary>
    /// constructs a new instance of the DateItem class and initializes its _date property.
    /// </summary>
    /// <param name="aDate">reference the date you want as a holiday</param>
    public DateItem(System.DateTime aDate) : this()
    {
      _date = aDate;
      _name = string.Empty;
    }

    /// <summary>
    /// constructs a ew instance of the DateItem class and initializes its property _owner.
    /// </summary>
    /// <param name="owner">reference the controller that instantiates this class</param>
    public DateItem(Controller owner)
    {
      // This constructor does not chain to the parameterless one. The date still starts at
      // MinValue from the field initializer.
      _owner = owner;
      _name = string.Empty;
    }
    #region Properties

    /// <summary>
    /// gets or sets the Date of a specific holiday 
    /// </summary>
    public System.DateTime Date
    {
      get { return _date; }

      set { _date = value; }
    }

    /// <summary>
    /// Gets or sets a reference to the component that instantiate this class
    /// </summary>
    [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public Controller Owner
    {
      get { return _owner; }

      set { _owner = value; }
    }

    /// <summary>
    /// gets or sets the Name of this holiday
    /// </summary>
    [Browsable(false),
    DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public string Name
    {
      get { return _name; }

      set { _name = value; }
    }
    #endregion
    /// <summary>
    /// clones this instance of the DateItem class.
    /// </summary>
    /// <returns> a new instance of a DateItem.</returns>
    public object Clone()
    {
      // The copy has no Owner, so whoever takes the copy must set it again.
      DateItem item = new DateItem(_date);
      item.Name = _name;
      return item;
    }
    #endregion
  }
}
