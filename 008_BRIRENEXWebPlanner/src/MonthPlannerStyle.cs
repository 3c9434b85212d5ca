namespace BRIRENEX.WebPlanner
{
    using System;
    using System.ComponentModel;
    using System.Drawing;
    using System.Runtime.Serialization;
    using System.Security.Permissions;
    using System.Web.UI.WebControls;

    /// <summary>
    /// A specialized version of <see cref="Style"/>.
    /// </summary>
    [
    TypeConverter( typeof( BRIRENEX.WebPlanner.Design.MonthPlannerStyleConverter ) ),
    Serializable
    ]
    public class MonthPlannerStyle : Style, ISerializable
    {
        #region Private attributes
        /// <summary>
        /// This nested Style field is never read or written here; all state is kept in the
        /// inherited Style.
        /// </summary>
        private Style _style = new Style();
        #endregion

        #region Constructors
        /// <summary>
        /// Creates and initializes a new <see cref="MonthPlannerStyle"/>.
        /// </summary>
        public MonthPlannerStyle()
        {
        }

        /// <summary>
        /// Creates a new <see cref="MonthPlannerStyle"/> with the specified serializer.
        /// </summary>
        /// <param name="info">Serializer</param>
        /// <param name="context">Description of the source and destination of a serialized steam.</param>
        protected MonthPlannerStyle( SerializationInfo info, StreamingContext context )
        {
            // Colors, fonts and sizes are restored here; border, CSS class and size are not, and
            // the properties below report fixed values for them.
            BackColor = ColorSerializer.Deserialize( info, "BackColor" );
            ForeColor = ColorSerializer.Deserialize( info, "ForeColor" );
            Font.Bold = info.GetBoolean( "FontBold" );
            Font.Italic = info.GetBoolean( "FontItalic" );
            Font.Name = info.GetString( "FontName" );
            Font.Names = ( string[] )info.GetValue( "FontNames", typeof( string[] ) );
            Font.Overline = info.GetBoolean( "FontOverline" );

            // When SizeType is not AsUnit, the stored unit values are read but dropped in favour
            // of the named size.
            UnitType unitType = ( UnitType )info.GetInt32( "FontUnitType" );
            double unitValue = info.GetDouble( "FontUnitValue" );
            FontSize sizeType = ( FontSize )info.GetUInt32( "FontSizeType" );
            if( sizeType.Equals( FontSize.AsUnit ) )
                Font.Size = new FontUnit( new Unit( unitValue, unitType ) );
            else
                Font.Size = new FontUnit( sizeType );

            Font.Strikeout = info.GetBoolean( "FontStrikeout" );
            Font.Underline = info.GetBoolean( "FontUnderline" );
        }
        #endregion

        #region Properties
        /// <summary>
        /// Gets a value that is not applicable to this type so always returns <see cref="Color.Empty"/>.
        /// </summary>
        [
        Browsable( false ),
        DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden ),
        Bindable( false )
        ]
        public new Color BorderColor
        {
            get
            {
                // These hidden properties only hide the base properties; code that reaches the
                // object through Style still gets the real base value.
                return Color.Empty;
            }
        }

        /// <summary>
        /// Gets a value that is not applicable to this type so always returns <see cref="BorderStyle.None"/>.
        /// </summary>
        [
        Browsable( false ),
        DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden ),
        Bindable( false )
        ]
        public new BorderStyle BorderStyle
        {
            get
            {
                return BorderStyle.None;
            }
        }

        /// <summary>
        /// Gets a value that is not applicable to this type so always returns zero.
        /// </summary>
        [
        Browsable( false ),
        DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden ),
        Bindable( false )
        ]
        new public int BorderWidth
        {
            get
            {
                return 0;
            }
        }

        /// <summary>
        /// Gets a value that is not applicable to this type so always returns <see cref="string.Empty"/>.
        /// </summary>
        [
        Browsable( false ),
        DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden ),
        Bindable( false )
        ]
        public new string CssClass
        {
            get
            {
                return string.Empty;
            }
        }

        /// <summary>
        /// Gets a value that is not applicable to this type so always returns zero.
        /// </summary>
        [
        Browsable( false ),
        DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden ),
        Bindable( false )
        ]
        public new int Height
        {
            get
            {
                return 0;
            }
        }

        /// <summary>
        /// Gets a value that is not applicable to this type so always returns zero.
        /// </summary>
        [
        Browsable( false ),
        DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden ),
        Bindable( false )
        ]
        public new int Width
        {
            get
            {
                return 0;
            }
        }
        #endregion

        #region ISerializable implementations

        /// <summary>
        /// Populates the specified <see cref="SerializationInfo"/> with the data needed to serialize the target object.
        /// </summary>
        /// <param name="info">The object to populate with data.</param>
        /// <param name="context">Description of the source and destination of a serialized steam.</param>
        void ISerializable.GetObjectData( SerializationInfo info, StreamingContext context )
        {
            // Colors are written as Color.Name strings while the constructor reads them through
            // ColorSerializer, so the two sides must agree on the string form.
            info.AddValue( "BackColor", BackColor.Name );
            info.AddValue( "ForeColor", ForeColor.Name );
            info.AddValue( "FontBold", Font.Bold );
            info.AddValue( "FontItalic", Font.Italic );
            info.AddValue( "FontName", Font.Name );
            info.AddValue( "FontNames", Font.Names );
            info.AddValue( "FontOverline", Font.Overline );
            // The font keys carry a "Font" prefix and are written inline; they mirror what
            // FontSerializer writes with "Font" as the base name, so the two formats match.
            info.AddValue( "FontUnitType", Font.Size.Unit.Type, typeof( UnitType ) );
            info.AddValue( "FontUnitValue", Font.Size.Unit.Value );
            info.AddValue( "FontSizeType", Font.Size.Type, typeof( FontSize ) );
            info.AddValue( "FontStrikeout", Font.Strikeout );
            info.AddValue( "FontUnderline", Font.Underline );
        }

        #endregion
    }
}
