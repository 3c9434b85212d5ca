/*
 * Summarises an expandable bands property in the property grid by its Visible setting, while the
 * ExpandableObjectConverter base lists the remaining sub-properties when the row is expanded.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing.Design;
using System.Globalization;
using System.Windows.Forms.Design;

namespace BRIRENEX.WebPlanner.Design
{
	public class PlannerBandsConverter : ExpandableObjectConverter
	{
		#region Public Methods    
        public override bool CanConvertTo( ITypeDescriptorContext context, Type destinationType)
		{
			if (destinationType == typeof(string))
				return true;

			return base.CanConvertTo (context, destinationType);
		}

		public override object ConvertTo (ITypeDescriptorContext context, CultureInfo culture, object value, Type destinationType)
		{
			if (destinationType == typeof(string))
			{
				// The value must be a PlannerBands for this cast; the summary reads only Visible,
				// so a visible instance shows "Visible: True".
				PlannerBands bands = ((PlannerBands) value);
				return string.Format("Visible: {0}", bands.Visible);
			}
			return base.ConvertTo (context, culture, value, destinationType);
		}
		#endregion
	}
}
