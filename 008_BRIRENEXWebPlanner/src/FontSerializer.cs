namespace BRIRENEX.WebPlanner
{
    using System.Drawing;
    using System.Runtime.Serialization;
    using System.Security.Permissions;
    using System.Web.UI.WebControls;

    /// <summary>
    /// A utility class used for emulating serialization of a <see cref="Font"/>.
    /// </summary>
    internal class FontSerializer
    {
        #region Constructor

        /// <summary>
        /// Prevents a default instance of the <see cref="FontSerializer"/> class from being created.
        /// </summary>
        private FontSerializer()
        {
        }

        #endregion

        #region Methods

        /// <summary>
        /// Deserializes the specified <see cref="Font"/>.
        /// </summary>
        /// <param name="info">Serializer</param>
        /// <param name="style">The <see cref="Style"/> to deserialize into.</param>
        /// <param name="name">Base name of serializing values</param>
        public static void Deserialize( SerializationInfo info, Style style, string name )
        {
            // Every key is the base name plus a fixed suffix, so two styles written into the same
            // SerializationInfo need distinct base names or their keys collide.
            style.Font.Bold = info.GetBoolean( name + "Bold" );
            style.Font.Italic = info.GetBoolean( name + "Italic" );
            style.Font.Name = info.GetString( name + "Name" );
            style.Font.Names = ( string[] )info.GetValue( name + "Names", typeof( string[] ) );
            style.Font.Overline = info.GetBoolean( name + "Overline" );

            // The unit type and value are always stored, but the constructed size only uses them
            // when SizeType is AsUnit; otherwise the named size such as Small replaces them.
            UnitType unitType = ( UnitType )info.GetInt32( name + "UnitType" );
            double unitValue = info.GetDouble( name + "UnitValue" ); 
            // The size type is read as an unsigned integer, so it has to be read back with the
            // same width it was stored with.
            FontSize sizeType = ( FontSize )info.GetUInt32( name + "SizeType" );
            if( sizeType.Equals( FontSize.AsUnit ) )
                style.Font.Size = new FontUnit( new Unit( unitValue, unitType ) );
            else
                style.Font.Size = new FontUnit( sizeType );

            // The fields are read in the same set that Serialize writes; a key present on one side
            // only makes deserialization throw.
            style.Font.Strikeout = info.GetBoolean( name + "Strikeout" );
            style.Font.Underline = info.GetBoolean( name + "Underline" );
        }

        /// <summary>
        /// Serializes the specified <see cref="Font"/>.
        /// </summary>
        /// <param name="info">Serializer</param>
        /// <param name="style">The <see cref="Style"/> to serialize.</param>
        /// <param name="name">Base name of serializing values</param>
        public static void Serialize( SerializationInfo info, Style style, string name )
        {
            info.AddValue( name + "Bold", style.Font.Bold );
            info.AddValue( name + "Italic", style.Font.Italic );
            info.AddValue( name + "Name", style.Font.Name );
            info.AddValue( name + "Names", style.Font.Names );
            info.AddValue( name + "Overline", style.Font.Overline );
            // The type argument makes the enum be stored as its own type, so it can be read back
            // and cast on the reading side.
            info.AddValue( name + "UnitType", style.Font.Size.Unit.Type, typeof( UnitType ) );
            info.AddValue( name + "UnitValue", style.Font.Size.Unit.Value );
            // Both the unit and the size kind are written even when one goes unused, so that
            // Deserialize can rebuild either form of FontUnit.
            info.AddValue( name + "SizeType", style.Font.Size.Type, typeof( FontSize ) );
            info.AddValue( name + "Strikeout", style.Font.Strikeout );
            info.AddValue( name + "Underline", style.Font.Underline );
        }

        #endregion
    }
}
