namespace BRIRENEX.WebPlanner
{
  using System;
  using System.ComponentModel;
  using System.ComponentModel.Design;
  using System.Runtime.Serialization;
  using System.Security.Permissions;
  using System.Web.UI;
  using BRIRENEX.WebPlanner.Design;

 /// <summary>
  /// Glyph images and style for each MonthPlanner specific navigation button.
  /// </summary>
  [
  TypeConverter(typeof(MonthPlannerGlyphsConverter)),
  Serializable
  ]
  public class MonthPlannerGlyphs: ISerializable
  {
    /// <summary>
    /// The fields start as empty strings, never null, and that empty string matches each property's
    /// DefaultValue(""). A property holding "" is therefore treated as default and is not
    /// persisted.
    /// </summary>
    private string _nextMonth=string.Empty;
    private string _nextYear=string.Empty;
    private string _previousMonth=string.Empty;
    private string _previousYear=string.Empty;
    private string _insert=string.Empty;

    /// <summary>
    /// Constructs a new MonthPlannerGlyphs class instance.
    /// </summary>
    public MonthPlannerGlyphs()
    {
    }

    #region ISerializable Members

    /// <summary>
    /// Used to deserialize a serialized MonthPlannerGlyphs object.
    /// </summary>
    /// <param name="info">The SerializationInfo used to deserialize.</param>
    /// <param name="context">The StreamingContext for the serialization.</param>
    protected MonthPlannerGlyphs(SerializationInfo info, StreamingContext context)
    {
      // The key names must stay the same as those in GetObjectData. GetString throws
      // SerializationException if a key is missing, so renaming a key breaks data that was
      // serialized earlier.
      _nextMonth = info.GetString("NextMonth");
      _nextYear = info.GetString("NextYear");
      _previousMonth = info.GetString("PreviousMonth");
      _previousYear = info.GetString("PreviousYear");
      _insert = info.GetString("Insert"); 
    }

    /// <summary>
    /// Implemented explicitly, so callers reach it only through the ISerializable interface. It
    /// writes all five glyph URLs.
    /// </summary>
    void ISerializable.GetObjectData(SerializationInfo info, StreamingContext context)
    {
      info.AddValue("NextMonth", _nextMonth);
      info.AddValue("NextYear", _nextYear);
      info.AddValue("PreviousMonth", _previousMonth);
      info.AddValue("PreviousYear", _previousYear);
      info.AddValue("Insert", _insert);

    }
    #endregion

    /// <summary>
    /// Glyph for browse to next month.
    /// </summary>
    [
    DefaultValue(""),
    Description("Glyph for browse to next month."),
    Editor(typeof(ImageUrlEditor), typeof(System.Drawing.Design.UITypeEditor)),
    NotifyParentProperty(true)
    ]
    public string NextMonth{get{return _nextMonth;}set{ _nextMonth = value;}}

    /// <summary>
    /// Glyph for browse to next year.
    /// </summary>
    [Editor(typeof(ImageUrlEditor), typeof(System.Drawing.Design.UITypeEditor)),
    DefaultValue(""),
    NotifyParentProperty(true),
    Description("Glyph for browse to next year.")]
    public string NextYear{get{return _nextYear;}set{ _nextYear = value;}}

    /// <summary>
    /// Glyph for browser to previous month.
    /// </summary>
    [Editor(typeof(ImageUrlEditor), typeof(System.Drawing.Design.UITypeEditor)),
    DefaultValue(""),
     NotifyParentProperty(true),
    Description("Glyph for browser to previous month.")]
    public string PreviousMonth{get{return _previousMonth;}set{_previousMonth = value;}}

    /// <summary>
   /// Glyph for Crossing End button.
   /// </summary>
    [Editor(typeof(ImageUrlEditor), typeof(System.Drawing.Design.UITypeEditor)),
    DefaultValue(""),
     NotifyParentProperty(true),
   Description("Glyph for Crossing End button.")]
    public string PreviousYear{get{return _previousYear;}set{ _previousYear = value;}}

    /// <summary>
    /// Glyph for Inserting an event.
    /// </summary>
    [Editor(typeof(ImageUrlEditor), typeof(System.Drawing.Design.UITypeEditor)),
    DefaultValue(""),
    NotifyParentProperty(true),
    Description("Glyph for Inserting an event.")]
    public string Insert{get{return _insert;}set{ _insert = value;}}

  }
}
