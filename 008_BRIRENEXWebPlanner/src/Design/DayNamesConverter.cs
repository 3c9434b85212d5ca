/*
 * Converts a day-name list to and from one comma-separated string for the property grid, and to an
 * InstanceDescriptor so designer code serialization can rebuild it through a string-array
 * constructor. Parsing and formatting both walk DayOfWeek 0 to 6, which starts at Sunday, so the
 * text round-trips in that order. GetProperties puts the expanded sub-properties in week order
 * rather than alphabetical order.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.ComponentModel.Design.Serialization;
using System.Drawing.Design;
using System.Globalization;
using System.Reflection;
using System.Text;
using System.Windows.Forms.Design;


namespace BRIRENEX.WebPlanner.Design
{
	public class DayNamesConverter : ExpandableObjectConverter
	{       
		public override bool CanConvertFrom (ITypeDescriptorContext context, Type sourceType)
		{
			if (sourceType == typeof(string))
			{
				return true;
			}
			return base.CanConvertFrom (context, sourceType);
		}

		public override object ConvertFrom(ITypeDescriptorContext context, CultureInfo culture, object value)
		{
			if (value is String)
			{
				try
				{
					string s = (string) value;
					// Commas and spaces both separate, and empty pieces are dropped, so "Sun, Mon"
					// gives two items; a name that contains a space is split into two entries.
					string[] items = s.Split(new char[]{',', ' '}, StringSplitOptions.RemoveEmptyEntries);
					DayNames names = new DayNames();
            
					// The first item goes to Sunday, the second to Monday and so on; with fewer
					// than seven items the later days keep the new object's values, and items past
					// the seventh are ignored.
					for (int i = 0; i < 7; i++) 
						if (i < items.Length)
							names[(DayOfWeek) i] = items[i];

					return names;
				}
				catch
				{
				}
				// Any exception raised during parsing is swallowed above and reported as this
				// ArgumentException naming the input.
				throw(new ArgumentException("Cannot convert '" + (string) value + "' to type DayNames"));
			}
			return base.ConvertFrom (context, culture, value);
		}  

		public override bool CanConvertTo( ITypeDescriptorContext context, Type destinationType)
		{
			if (destinationType == typeof(string))
				return true;

			if (destinationType == typeof(InstanceDescriptor))
				return true;

			return base.CanConvertTo (context, destinationType);
		}

		public override object ConvertTo (ITypeDescriptorContext context, CultureInfo culture, object value, Type destType)
		{
			// Produces all seven names joined by ", ", the same form ConvertFrom reads back.
			if (destType == typeof(string) && value is DayNames)
			{
				DayNames names = (DayNames) value;
				StringBuilder sb = new StringBuilder();
				for (int i = 0; i < 7; i++)
					Append(sb, names[(DayOfWeek) i]);

				return sb.ToString();
			}
			else if (destType == typeof(InstanceDescriptor))
			{
				// This branch casts without a type check, so value must be a DayNames or the cast
				// throws.
				DayNames names = (DayNames) value;
				ConstructorInfo ci = typeof(DayNames).GetConstructor(new Type[]{typeof(String[])});
				return new InstanceDescriptor(ci, new object [] { names.Names } );
			}
			return base.ConvertTo (context, culture, value, destType);
		}      

		public override bool GetPropertiesSupported(ITypeDescriptorContext context) 
		{
			return true;
		}

		public override PropertyDescriptorCollection GetProperties(ITypeDescriptorContext context, object value, Attribute[] attributes) 
		{
			PropertyDescriptorCollection pdc = TypeDescriptor.GetProperties(typeof(DayNames), attributes);

			// Sort by these names lists the days Sunday to Saturday in the grid.
			string[] sortedNames = new string[]{"Sun", "Mon", "Tue", "Wed", "Thu", "Fri", "Sat"};
			return pdc.Sort(sortedNames);         
		}

		/// <summary>
		/// The separator goes only before the second and later items, so there is no leading comma.
		/// </summary>
		private void Append(StringBuilder builder, string value)
		{
			if (builder.Length > 0)
				builder.Append(", ");

			builder.Append(value);
		}
	}
}
