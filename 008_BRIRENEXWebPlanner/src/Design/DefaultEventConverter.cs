using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing.Design;
using System.Globalization;
using System.Windows.Forms.Design;

namespace BRIRENEX.WebPlanner.Design
{
	/// <summary>
	/// Gives the default event object a fixed caption in the property grid; every other conversion
	/// falls back to the base class.
	/// </summary>
	public class DefaultEventConverter : ExpandableObjectConverter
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
				return "Default event properties";

			return base.ConvertTo (context, culture, value, destinationType);
		}
		#endregion
	}
}
