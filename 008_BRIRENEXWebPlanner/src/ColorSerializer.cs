using System;
using System.Runtime.Serialization;
using System.Globalization;
using System.Drawing;

namespace BRIRENEX.WebPlanner
{
	/// <summary>
	/// Stores colours by name so that they can be saved in SerializationInfo as plain strings.
	/// </summary>
	internal class ColorSerializer
	{
		private ColorSerializer()
		{
		}

		#region Methods

		public static Color Deserialize( SerializationInfo info, string name )
		{
			string colorName = info.GetString( name );
			
			// A stored "0" is read back as Color.Empty. Any other name goes to Color.FromName;
			// a name that is not recognised is read as the ARGB hex value that Name gives for RGB colours.
			if ( colorName.Equals( "0" ) )
				return System.Drawing.Color.Empty;
			else
			{
				Color color = Color.FromName( colorName );
				int argb;
				if ( !color.IsKnownColor && int.TryParse( colorName, NumberStyles.HexNumber, CultureInfo.InvariantCulture, out argb ) )
					return Color.FromArgb( argb );
				return color;
			}
		}
    
		/// <summary>
		/// Writes Color.Name. Deserialize checks for "0" to restore Color.Empty, so the empty case
		/// relies on what Name returns for that colour.
		/// </summary>
		public static void Serialize( SerializationInfo info, Color color, string name )
		{
			info.AddValue( name, color.Name );
		}

		#endregion
	}
}
