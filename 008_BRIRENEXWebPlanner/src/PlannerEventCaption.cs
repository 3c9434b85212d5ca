/*
 * Describes the caption of a planner event: text, hint, alignment, colors with an optional
 * gradient target, height and font. The font belongs to a private Style object and is exposed only
 * as a read-only FontInfo, so it is edited in place and copied with CopyFrom. Clone builds an
 * independent copy through the public setters. Serialization writes enums with their types, colors
 * by name and the font through FontSerializer, and the deserialization constructor reads the same
 * keys back.
 */
using System;
using System.Web.UI;
using BRIRENEX.WebPlanner.Design;
using System.Web.UI.WebControls;
using System.Security.Permissions;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing;
using System.Runtime.Serialization;

namespace BRIRENEX.WebPlanner
{
  [Serializable]
  [TypeConverter(typeof(PlannerEventCaptionConverter))]
  public class PlannerEventCaption : ICloneable, ISerializable
  {
    public PlannerEventCaption()
    {
      this._alignment = WebPlannerAlignment.Center;
      // "Control" is looked up by name as a system color, matching the DefaultValue attribute on
      // BackColor.
      this._backColor = Color.FromName("Control");
      this._backColorTo = Color.Empty;
      this._captionStyle = CaptionType.Text;
      this._fixedHeight = true;
      this._foreColor = Color.Black;
			this._gradientDirection = GradientDirection.Vertical;
      // The height of 17 and the single-space text come from the constants below, which the
      // DefaultValue attributes also use, so a new caption counts as all-default.
      this._height = DefaultCaptionHeight;
      // The Style exists only to own the FontInfo behind the Font property.
      this._style = new Style();
      this._text = DefaultCaptionText;
      this._hint = string.Empty;
    }

    protected PlannerEventCaption(SerializationInfo info, StreamingContext context)
    {
      // The enums were stored with their enum types. GetInt32 converts them back to their integer
      // values before the cast.
      this._alignment         = (WebPlannerAlignment)info.GetInt32("Alignment");
      this._backColor         = ColorSerializer.Deserialize(info, "BackColor");
      this._backColorTo       = ColorSerializer.Deserialize(info, "BackColorTo");
      this._captionStyle      = (CaptionType)info.GetInt32("CaptionStyle");
      this._fixedHeight       = info.GetBoolean("FixedHeight");
      this._foreColor         = ColorSerializer.Deserialize(info, "ForeColor");
      this._gradientDirection = (GradientDirection)info.GetInt32("GradientDirection");
      // Assigned straight to the field, so the non-negative check in the Height setter does not
      // run here.
      this._height            = info.GetInt32("Height");

      // The Style must exist before FontSerializer can fill in its font.
      this._style = new Style();
      FontSerializer.Deserialize(info, this._style, "Font");

      this._text = info.GetString("Text");
      this._hint = info.GetString("Hint");
    }

    private WebPlannerAlignment _alignment;
    private Color _backColor;
    private Color _backColorTo; 
    private CaptionType _captionStyle;
    private bool _fixedHeight;
    private Color _foreColor;
    private GradientDirection _gradientDirection;
    private int _height;
    private Style _style;
    private string _text;
    private string _hint;

		[NotifyParentProperty(true)]
    [DefaultValue(WebPlannerAlignment.Center)]
    [Description("The alignment of the caption text.")]
    public WebPlannerAlignment Alignment
    {
      get { return this._alignment; }
      set { this._alignment = value; }
    }

    [Description("The color of the caption background.")]
    [NotifyParentProperty(true)]
    [DefaultValue(typeof(Color), "Control")]
    public Color BackColor
    {
      get { return this._backColor; }
      set { this._backColor = value; }
    }

    [Description("The background color to which the caption is transitioned when using a gradient.")]
    [DefaultValue(typeof(Color), "Empty")]
    [NotifyParentProperty(true)]
    public Color BackColorTo
    {
      get { return this._backColorTo; }
      set { this._backColorTo = value; }
    }

    [NotifyParentProperty(true)]
    [DefaultValue(CaptionType.Text)]
    public CaptionType CaptionStyle
    {
      get { return this._captionStyle; }
      set { this._captionStyle = value; }
    }

    [DefaultValue(true)]
    [NotifyParentProperty(true)]
    [Description("Whether the caption height is a fixed size.")]
    public bool FixedHeight
    {
      get { return this._fixedHeight; }
      set { this._fixedHeight = value; }
    }

    [Description("The font used to render the caption text.")]
    [NotifyParentProperty(true)]
    [DefaultValue(null)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
    public FontInfo Font
    {
      // There is no setter. Font changes go through the FontInfo's own members, or through
      // CopyFrom as Clone does.
      get { return this._style.Font; }
    }

    [Description("The color of the caption text.")]
    [DefaultValue(typeof(Color), "Black")]
    [NotifyParentProperty(true)]
    public Color ForeColor
    {
      get { return this._foreColor; }
      set { this._foreColor = value; }
    }

    [NotifyParentProperty(true)]
    [DefaultValue(GradientDirection.Vertical)]
    [Description("The gradient direction of the caption's BackColor.")]
    public GradientDirection GradientDirection
    {
      get { return this._gradientDirection; }
      set { this._gradientDirection = value; }
    }

    [NotifyParentProperty(true)]
    [DefaultValue(DefaultCaptionHeight)]
    public int Height
    {
      get { return this._height; }
      set
      {
        // Zero is allowed and any negative value throws, for example -1 raises
        // ArgumentOutOfRangeException.
        if (value < 0)
          throw new System.ArgumentOutOfRangeException("Height", value, "Please specify a value >= zero.");
        this._height = value;
      }
    }

    [NotifyParentProperty(true)]
    [DefaultValue(" ")]
    [Description("The PlannerEvent's subject or caption.")]
    public string Text
    {
      get { return this._text; }
      set { this._text = value; }
    }

    [NotifyParentProperty(true)]
    [DefaultValue("")]
    [Description("The PlannerEvent's caption hint.")]
    public string Hint
    {
    	get{ return this._hint;}
      set{ this._hint = value;}
    }
    /// <summary>
    /// Shared by the constructor and the DefaultValue attributes so the reset value and the initial
    /// value cannot drift apart.
    /// </summary>
    private const int DefaultCaptionHeight = 17;
    private const string DefaultCaptionText = " ";

    #region ICloneable Members

    public object Clone()
    {
      // The new caption starts with its own Style, so copying the font into it leaves the source's
      // font unaffected.
      PlannerEventCaption caption = new PlannerEventCaption();
      caption.Alignment = this.Alignment;
      caption.BackColor = this.BackColor;
      caption.BackColorTo = this.BackColorTo;
      caption.CaptionStyle = this.CaptionStyle;
      caption.FixedHeight = this.FixedHeight;
      // Font has no setter, so its settings are copied field by field into the clone's FontInfo.
      // The remaining members are colors, enums, numbers and strings, which are not mutated in
      // place.
      caption.Font.CopyFrom(this.Font);
      caption.ForeColor = this.ForeColor;
      caption.GradientDirection = this.GradientDirection;
      caption.Height = this.Height;
      caption.Text = this.Text;
      caption.Hint = this.Hint;
			
      return caption;
    }

    #endregion

    #region ISerializable Members

    void ISerializable.GetObjectData(SerializationInfo info, StreamingContext context)
    {
      // Enums are written with their types. Colors are written as names, matching the
      // ColorSerializer reads in the deserialization constructor.
      info.AddValue("Alignment", this._alignment, typeof(WebPlannerAlignment));
      info.AddValue("BackColor", this._backColor.Name);
      info.AddValue("BackColorTo", this._backColorTo.Name);
      info.AddValue("CaptionStyle", this._captionStyle, typeof(CaptionType));
      info.AddValue("FixedHeight", this._fixedHeight);
      info.AddValue("ForeColor", this._foreColor.Name);
      info.AddValue("GradientDirection", this._gradientDirection, typeof(GradientDirection));
      info.AddValue("Height", this._height);
      // The font is written through FontSerializer under the "Font" key, the same key the
      // deserialization constructor reads.
      FontSerializer.Serialize(info, this._style, "Font");
      info.AddValue("Text", this._text);
      info.AddValue("Hint", this._hint);
    }

    #endregion
  }
}
