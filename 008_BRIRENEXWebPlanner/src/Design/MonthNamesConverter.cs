/*
 * Converts a list of twelve month names to and from one comma-separated string for the property
 * grid, and to an InstanceDescriptor so designer code serialization can call a string-array
 * constructor. Parsing and formatting both use indexes 0 to 11, so the text round-trips in the
 * same order. GetProperties shows the expanded month names January to December instead of
 * alphabetically.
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
	public class MonthNamesConverter : ExpandableObjectConverter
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
					// Commas and spaces both split the text and empty pieces are dropped, so "Jan,
					// Feb" gives two items, and a name that contains a space becomes two entries.
					string[] items = s.Split(new char[]{',', ' '}, StringSplitOptions.RemoveEmptyEntries);
					MonthNames names = new MonthNames();
            
					// Items fill indexes 0 upward; with fewer than twelve items the remaining
					// months keep the new object's values, and anything past twelve is ignored.
					for (int i = 0; i < 12; i++) 
						if (i < items.Length)
							names[i] = items[i];

					return names;
				}
				catch
				{
				}
				// An exception from parsing is swallowed above and reported as this
				// ArgumentException.
				throw(new ArgumentException("Cannot convert '" + (string) value + "' to type MonthNames"));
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
			if (destType == typeof(string) && value is MonthNames)
			{
				MonthNames names = (MonthNames) value;
				StringBuilder sb = new StringBuilder();
				// All twelve names are written, joined by ", ", which is the form ConvertFrom
				// accepts.
				for (int i = 0; i < 12; i++)
					Append(sb, names[i]);

				return sb.ToString();
			}
			else if (destType == typeof(InstanceDescriptor))
			{
				// This branch casts without checking the type, so value must be a MonthNames.
				MonthNames names = (MonthNames) value;
				ConstructorInfo ci = typeof(MonthNames).GetConstructor(new Type[]{typeof(String[])});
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
			PropertyDescriptorCollection pdc = TypeDescriptor.GetProperties(typeof(MonthNames), attributes);

			// Sorting by these names lists the months in calendar order in the grid.
			string[] sortedNames = new string[]{"January", "February", "March", "April", "May", "June", "July",
											       "August", "September", "October", "November", "December"};

			return pdc.Sort(sortedNames);   
		}

        private void Append(StringBuilder builder, string value)
		{
			if (builder.Length > 0)
				builder.Append(", ");

			builder.Append(value);
		}

    }
}
