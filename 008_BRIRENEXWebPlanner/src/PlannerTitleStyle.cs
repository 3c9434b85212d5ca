/*
 * A title style that keeps a second background color for gradients, pins the border, CSS class and
 * width members to constant values, and saves and restores itself through custom ISerializable
 * code. GetObjectData writes colors by name, the height as a number and each font setting under
 * its own key. The protected constructor reads the same keys back, choosing between a unit-based
 * and a named font size.
 */
using System;
using System.Drawing;
using System.Runtime.Serialization;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.ComponentModel;
using BRIRENEX.WebPlanner.Design;


namespace BRIRENEX.WebPlanner
{
	[TypeConverter(typeof(PlannerTitleStyleConverter))]
	[Serializable()]
	public class PlannerTitleStyle : Style, ISerializable
	{
		private Color _backColorTo = Color.Empty;

		public PlannerTitleStyle() : base() {}

		protected PlannerTitleStyle(SerializationInfo info, StreamingContext context)
		{
			BackColor = ColorSerializer.Deserialize(info, "BackColor");
			_backColorTo = ColorSerializer.Deserialize(info, "BackColorTo");
			// The stored number is read as an int and converted to a Unit through the implicit int
			// conversion, which yields a pixel value.
			Height = (Unit)info.GetInt32("Height");
			Font.Bold = info.GetBoolean("FontBold");
			Font.Italic = info.GetBoolean("FontItalic");
			Font.Name = info.GetString("FontName");
			Font.Names = (string[])info.GetValue("FontNames", typeof(string[]));
			Font.Overline = info.GetBoolean("FontOverline");
			UnitType unitType = (UnitType)info.GetInt32("FontUnitType");
			double unitValue = info.GetDouble("FontUnitValue");
			FontSize fontSize = (FontSize)info.GetUInt32("FontSizeType");
			// AsUnit means the size was stored as a number plus a unit type, for example 12 and
			// Point giving a 12pt FontUnit. Any other value, such as Large, is a named size, and
			// the stored unit fields are ignored.
			if (fontSize.Equals(FontSize.AsUnit))
			{
				Font.Size = new FontUnit(new Unit(unitValue, unitType));
			}
			else
			{
				Font.Size = new FontUnit(fontSize);
			}
			Font.Strikeout = info.GetBoolean("FontStrikeout");
			Font.Underline = info.GetBoolean("FontUnderline");
		}

		[Description("The background color to which the title is transitioned when using a gradient.")]
		[NotifyParentProperty(true)]
		[DefaultValue(typeof(Color), "Window")]
		public Color BackColorTo
		{
			get { return _backColorTo; }
			set { _backColorTo = value; }
		}
		
		[Browsable(false)]
		[Bindable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public Color BorderColor
		{
			// These getter-only members hide the Style members of the same names rather than
			// overriding them. Code holding the object as a Style still reaches the base
			// properties; only access through PlannerTitleStyle sees these fixed values.
			get { return Color.Empty; }
		}
		
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Bindable(false)]
		public BorderStyle BorderStyle
		{
			get { return BorderStyle.None; }
		}
		
		[Browsable(false)]
		[Bindable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public int BorderWidth
		{
			get { return 0; }
		}

		[Browsable(false)]
		[Bindable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public string CssClass
		{
			get { return string.Empty; }
		}
		
		[Browsable(false)]
		[Bindable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public int Width
		{
			get { return 0; }
		}


		void ISerializable.GetObjectData(SerializationInfo info, StreamingContext context)
		{
			// Colors are saved by Name under the same keys that the constructor passes to
			// ColorSerializer.Deserialize.
			info.AddValue("BackColor", BackColor.Name);
			info.AddValue("BackColorTo", _backColorTo.Name);
			info.AddValue("Height", Height.Value);
			info.AddValue("FontBold", Font.Bold);
			info.AddValue("FontItalic", Font.Italic);
			info.AddValue("FontName", Font.Name);
			info.AddValue("FontNames", Font.Names);
			info.AddValue("FontOverline", Font.Overline);
			// Enums are added with their type. The constructor reads them back with GetInt32 and
			// GetUInt32 and casts, relying on the formatter's converter.
			info.AddValue("FontUnitType", Font.Size.Unit.Type, typeof(UnitType));
			info.AddValue("FontUnitValue", Font.Size.Unit.Value);
			info.AddValue("FontSizeType", Font.Size.Type, typeof(FontSize));
			info.AddValue("FontStrikeout", Font.Strikeout);
			info.AddValue("FontUnderline", Font.Underline);
		}
	}
}
