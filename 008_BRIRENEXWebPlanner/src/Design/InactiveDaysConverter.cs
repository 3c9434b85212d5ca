/*
 * Converts a set of inactive weekdays to and from a comma-separated list of three-letter day names
 * for the property grid, and to an InstanceDescriptor for designer code serialization. ConvertFrom
 * matches names without regard to case, and ConvertTo writes only the days that are set, starting
 * with Sat and Sun. CreateInstance can rebuild the object from a dictionary of the seven day
 * values. GetProperties lists the expanded day flags Sunday to Saturday.
 */
using System;
using System.Collections;  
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
	public class InactiveDaysConverter : ExpandableObjectConverter
	{      
		public override bool CanConvertFrom (ITypeDescriptorContext context, Type sourceType)
		{
			if (sourceType == typeof(string))
			{
				return true;
			}
			return base.CanConvertFrom (context, sourceType);
		}

		public override object ConvertFrom(ITypeDescriptorContext context, CultureInfo info, object value)
		{
			if (value is String)
			{
				try
				{
					string s = (string) value;
					// Empty entries are not removed, so "Sat, Sun" yields "Sat", "" and "Sun"; the
					// empty piece simply matches no day.
					string[] items = s.Split(new char[]{',', ' '});
					InactiveDays inactiveDays = new InactiveDays();
					// Sat and Sun are cleared first so that only the days named in the text end up
					// set; the other days keep the value a new InactiveDays starts with.
					inactiveDays.Sat = false;
					inactiveDays.Sun = false;
					for (int i = 0; i < items.Length; i++)
					{
						// Lowercasing makes "SAT", "Sat" and "sat" all match; unknown words are
						// ignored rather than rejected.
						items[i] = items[i].ToLower();
						if (items[i].Equals("sat"))
							inactiveDays.Sat = true;
						if (items[i].Equals("sun"))
							inactiveDays.Sun = true;  
						if (items[i].Equals("mon"))
							inactiveDays.Mon = true;  
						if (items[i].Equals("tue"))
							inactiveDays.Tue = true;  
						if (items[i].Equals("wed"))
							inactiveDays.Wed = true;  
						if (items[i].Equals("thu"))
							inactiveDays.Thu = true;  
						if (items[i].Equals("fri"))
							inactiveDays.Fri = true;  
					}
					return inactiveDays;
				}
				catch
				{
				}
				// Any exception from parsing is swallowed above and rethrown as this
				// ArgumentException naming the input.
				throw(new ArgumentException("Cannot convert '" + (string) value + "' to type InactiveDays"));
			}
			return base.ConvertFrom (context, info, value);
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
			if (destType == typeof(string) && value is InactiveDays)
			{
				InactiveDays inactiveDays = (InactiveDays) value;
				StringBuilder sb = new StringBuilder();
				// Days are written in the order Sat, Sun, Mon to Fri, so Saturday and Sunday set
				// gives "Sat, Sun"; no days set gives an empty string, which parses back to no
				// days.
				if (inactiveDays.Sat)
					Append(sb, "Sat");
				if (inactiveDays.Sun)
					Append(sb, "Sun");
				if (inactiveDays.Mon)
					Append(sb, "Mon");
				if (inactiveDays.Tue)
					Append(sb, "Tue");
				if (inactiveDays.Wed)
					Append(sb, "Wed");
				if (inactiveDays.Thu)
					Append(sb, "Thu");
				if (inactiveDays.Fri)
					Append(sb, "Fri");

				return sb.ToString();
			}
			else if (destType == typeof(InstanceDescriptor))
			{
				// No type check is made here, so value must be an InactiveDays or the cast throws.
				InactiveDays inactiveDays = (InactiveDays) value;

				ConstructorInfo ci = typeof(InactiveDays).GetConstructor(new Type[]{typeof(String[])});
				return new InstanceDescriptor(ci, new object [] { inactiveDays.DayFlags } );
			}
			return base.ConvertTo (context, culture, value, destType);
		}    
        
		/// <summary>
		/// Returning false tells designers that honour this flag to change sub-properties on the
		/// existing object instead of rebuilding it through CreateInstance.
		/// </summary>
		public override bool GetCreateInstanceSupported(ITypeDescriptorContext context) 
		{
			return false;
		}

		/// <summary>
		/// Builds a new object from a dictionary keyed by the seven day property names.
		/// </summary>
		public override object CreateInstance(ITypeDescriptorContext context, IDictionary propertyValues) 
		{
			InactiveDays inactiveDays = new InactiveDays();
			// Convert.ToBoolean turns a missing key, which reads as null, into false.
			inactiveDays.Sun = Convert.ToBoolean(propertyValues["Sun"]);
			inactiveDays.Mon = Convert.ToBoolean(propertyValues["Mon"]);
			inactiveDays.Tue = Convert.ToBoolean(propertyValues["Tue"]);
			inactiveDays.Wed = Convert.ToBoolean(propertyValues["Wed"]);
			inactiveDays.Thu = Convert.ToBoolean(propertyValues["Thu"]);
			inactiveDays.Fri = Convert.ToBoolean(propertyValues["Fri"]);
			inactiveDays.Sat = Convert.ToBoolean(propertyValues["Sat"]);    
			return inactiveDays;
		}  

		public override bool GetPropertiesSupported(ITypeDescriptorContext context) 
		{
			return true;
		}

		public override PropertyDescriptorCollection GetProperties(ITypeDescriptorContext context, object value, Attribute[] attributes) 
		{
			PropertyDescriptorCollection pdc = TypeDescriptor.GetProperties(typeof(InactiveDays), attributes);
			// Sorting by these names shows the day flags from Sunday to Saturday, unlike the
			// Sat-first order of the string form.
			string[] sortedNames = new string[]{"Sun", "Mon", "Tue", "Wed", "Thu", "Fri", "Sat"};
        	return pdc.Sort(sortedNames);         
		}

		/// <summary>
		/// The ", " separator is added only when something is already in the builder.
		/// </summary>
		private void Append(StringBuilder builder, string value)
		{
			if (builder.Length > 0)
				builder.Append(", ");

			builder.Append(value);
		}
	}
}
