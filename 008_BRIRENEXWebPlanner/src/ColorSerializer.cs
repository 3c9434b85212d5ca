using System;
using System.Runtime.Serialization;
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
			
			// A stored "0" is read back as Color.Empty. Any other name goes to Color.FromName,
			// which gives a colour that is not a known colour when the name is not recognised.
			if ( colorName.Equals( "0" ) )
				return System.Drawing.Color.Empty;
			else
				return Color.FromName( colorName );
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
