/*
 * Gives an expandable designer property a fixed one-line summary: the property grid shows the
 * label below beside the collapsed entry, while the ExpandableObjectConverter base still lists the
 * object's sub-properties for editing.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing.Design;
using System.Globalization;
using System.Windows.Forms.Design;

namespace BRIRENEX.WebPlanner.Design
{
	/// <summary>
	/// Summary description for CaptionGlyphsConverter.
	/// </summary>
	public class CaptionGlyphsConverter : ExpandableObjectConverter
    {
		#region Public Methods    
        public override bool CanConvertTo( ITypeDescriptorContext context, Type destinationType)
		{
			// String is claimed for any context, so the grid always asks ConvertTo for the row
			// text.
			if (destinationType == typeof(string))
				return true;

			return base.CanConvertTo (context, destinationType);
		}

		public override object ConvertTo (ITypeDescriptorContext context, CultureInfo culture, object value, Type destinationType)
		{
			// The value is not read, so every instance shows the same label.
			if (destinationType == typeof(string))
				return "Glyphs for event captions";

			return base.ConvertTo (context, culture, value, destinationType);
		}
		#endregion
	}
}
