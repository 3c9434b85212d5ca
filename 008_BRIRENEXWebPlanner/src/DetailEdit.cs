namespace BRIRENEX.WebPlanner
{
    using System;
    using System.ComponentModel;
    using System.Drawing;
    using System.Runtime.Serialization;
    using System.Security.Permissions;
    using System.Web.UI;
    using BRIRENEX.WebPlanner.Design;

    /// <summary>
    /// Summary description for DetailEdit.
    /// </summary>
    [Serializable]
    [TypeConverter( typeof( DetailEditConverter ) )]
    public class DetailEdit : ISerializable
    {
        #region Private attributes

        /// <summary>
        /// Top and Left have no initializer, so a new instance starts at 0,0; they are read only
        /// when Position is Custom.
        /// </summary>
        private int _top;
        private int _left;
        /// <summary>
        /// Every string field starts non-null, and the constructor without arguments keeps these
        /// values, so the defaults match the DefaultValue attributes on the properties.
        /// </summary>
        private string _viewTarget = string.Empty;
        private string _customTarget = string.Empty;
        private string _customCaptionText = "DetailEdit";
        /// <summary>
        /// The custom, recurrent and main windows each keep their own size, and every one defaults
        /// to 300 by 300.
        /// </summary>
        private int _customWidth = 300;
        private int _customHeight = 300;
        private string _editTarget = string.Empty;
        private bool _embeddedAllowDrag = true;
        private Color _embeddedBackColor = Color.Blue;
        private Color _embeddedCaptionColor = Color.Blue;
        private Color _embeddedCaptionForeColor = Color.White;
        private string _embeddedCaptionText = "DetailEdit";
        private string _recurrentTarget = string.Empty;
        private string _recurrentCaptionText = "DetailEdit";
        private int _recurrentWidth = 300;
        private int _recurrentHeight = 300;
        private int _width = 300;
        private int _height = 300;
        /// <summary>
        /// Position decides whether Top and Left are used at all.
        /// </summary>
        private FormPosition _position = FormPosition.Center;
        private string _requestParams = string.Empty;
        private string _ButtonCancelText = "Cancel";
        private string _ButtonOKText = "OK";

        #endregion

        #region Constructors

        /// <summary>
        /// Creates a new <see cref="DetailEdit"/>.
        /// </summary>
        public DetailEdit()
        {
        }

        /// <summary>
        /// Creates a new <see cref="DetailEdit"/> with the specified serializer.
        /// </summary>
        /// <param name="info">Serializer</param>
        /// <param name="context">Description of the source and destination of a serialized steam</param>
        protected DetailEdit( SerializationInfo info, StreamingContext context )
        {
            // Each key read here must match a key written in GetObjectData, name for name and type
            // for type; a renamed or missing key makes SerializationInfo throw during
            // deserialization.
            _viewTarget = info.GetString( "ViewTarget" );
            _customTarget = info.GetString( "CustomTarget" );
            _customCaptionText = info.GetString( "CustomCaptionText" );
            _customWidth = info.GetInt32( "CustomWidth" );
            _customHeight = info.GetInt32( "CustomHeight" );
            _editTarget = info.GetString( "EditTarget" );
            _embeddedAllowDrag = info.GetBoolean( "EmbeddedAllowDrag" );
            // Colors are read back through ColorSerializer, so the reading side depends on the
            // shape that helper expects under each key, not on how a Color is stored by AddValue.
            _embeddedBackColor = ColorSerializer.Deserialize( info, "EmbeddedBackColor" );
            _embeddedCaptionColor = ColorSerializer.Deserialize( info, "EmbeddedCaptionColor" );
            _embeddedCaptionForeColor = ColorSerializer.Deserialize( info, "EmbeddedCaptionForeColor" );
            _embeddedCaptionText = info.GetString( "EmbeddedCaptionText" );
            // The stored key keeps the "Recurrent" spelling while the property is named
            // RecurrencyTarget; changing either key spelling breaks data that was already saved.
            _recurrentTarget = info.GetString( "RecurrentTarget" );
            _recurrentCaptionText = info.GetString( "RecurrentCaptionText" );
            _recurrentWidth = info.GetInt32( "RecurrentWidth" );
            _recurrentHeight = info.GetInt32( "RecurrentHeight" );
            // Values restored here skip the property setters, so a negative size held in the
            // stream is not rejected.
            _width = info.GetInt32( "Width" );
            _height = info.GetInt32( "Height" );
            _top = info.GetInt32( "Top" );
            _left = info.GetInt32( "Left" );
            // The enum comes back through GetValue and a cast, so the stored value must still be a
            // FormPosition.
            _position = ( FormPosition )info.GetValue( "Position", typeof( FormPosition ) );
            _requestParams = info.GetString( "RequestParams" );
            _ButtonCancelText = info.GetString( "ButtonCancelText" );
            // Every field is restored, so nothing keeps its initializer value after
            // deserialization.
            _ButtonOKText = info.GetString( "ButtonOKText" );
        }

        #endregion

        #region Properties

        /// <summary>
        /// Gets or sets the path and filename of the web form used to when the custom event is clicked.
        /// </summary>
        [
        DefaultValue( "" ),
        NotifyParentPropertyAttribute( true ),
        Category( "Behavior" ),
        Description( "The path and filename of the web form used to when the custom event is clicked." )
        ]
        public string CustomTarget
        {
            // No getter or setter on the string targets checks for null or empty input; an
            // assigned null is stored and serialized as null.
            get
            {
                return _customTarget;
            }
            set
            {
                _customTarget = value;
            }
        }

        /// <summary>
        /// Gets or sets the caption text of the embedded DetailEdit.
        /// </summary>
        [
        DefaultValue( "DetailEdit" ),
        NotifyParentPropertyAttribute( true ),
        Description( "The caption text of the embedded DetailEdit." )
        ]
        public string CustomCaptionText
        {
            get
            {
                return _customCaptionText;
            }
            set
            {
                _customCaptionText = value;
            }
        }

        /// <summary>
        /// Gets or sets the path and filename of the web form used to create and edit events.
        /// </summary>
        [
        DefaultValue( "" ),
        NotifyParentPropertyAttribute( true ),
        Category( "Behavior" ),
        Description( "The path and filename of the web form used to create and edit events." )
        ]
        public string EditTarget
        {
            get
            {
                return _editTarget;
            }
            set
            {
                _editTarget = value;
            }
        }

        /// <summary>
        /// Gets or sets a value indicating whether drag and drop is allowed on the embedded detail frame.
        /// </summary>
        [
        DefaultValue( true ),
        NotifyParentPropertyAttribute( true ),
        Description( "Enable/Disable drag and drop of the emebedded DetailEdit." )
        ]
        public bool EmbeddedAllowDrag
        {
            get
            {
                return _embeddedAllowDrag;
            }
            set
            {
                _embeddedAllowDrag = value;
            }
        }

        /// <summary>
        /// Gets or sets the back color of the embedded DetailEdit.
        /// </summary>
        [
        DefaultValue( "Color.Blue" ),
        NotifyParentPropertyAttribute( true ),
        Description( "The back color of the embedded DetailEdit." )
        ]
        public Color EmbeddedBackColor
        {
            get
            {
                return _embeddedBackColor;
            }
            set
            {
                _embeddedBackColor = value;
            }
        }

        /// <summary>
        /// Gets or sets the caption color of the embedded DetailEdit.
        /// </summary>
        [
        DefaultValue( "Color.Blue" ),
        NotifyParentPropertyAttribute( true ),
        Description( "The caption color of the embedded DetailEdit." )
        ]
        public Color EmbeddedCaptionColor
        {
            get
            {
                return _embeddedCaptionColor;
            }
            set
            {
                _embeddedCaptionColor = value;
            }
        }

        /// <summary>
        /// Gets or sets the caption fore color of the embedded DetailEdit.
        /// </summary>
        [
        DefaultValue( "Color.White" ),
        NotifyParentPropertyAttribute( true ),
        Description( "The caption fore color of the embedded DetailEdit." )
        ]
        public Color EmbeddedCaptionForeColor
        {
            get
            {
                return _embeddedCaptionForeColor;
            }
            set
            {
                _embeddedCaptionForeColor = value;
            }
        }

        /// <summary>
        /// Gets or sets the caption text of the embedded DetailEdit.
        /// </summary>
        [
        DefaultValue( "DetailEdit" ),
        NotifyParentPropertyAttribute( true ),
        Description( "The caption text of the embedded DetailEdit." )
        ]
        public string EmbeddedCaptionText
        {
            get
            {
                return _embeddedCaptionText;
            }
            set
            {
                _embeddedCaptionText = value;
            }
        }

        /// <summary>
        /// Gets or sets the path and filename of the web form used to create and recurrent events.
        /// </summary>
        [
        DefaultValue( "" ),
        NotifyParentPropertyAttribute( true ),
        Category( "Behavior" ),
        Description( "The path and filename of the web form used to create and recurrent events." )
        ]
        public string RecurrencyTarget
        {
            get
            {
                return _recurrentTarget;
            }
            set
            {
                _recurrentTarget = value;
            }
        }

        /// <summary>
        /// Gets or sets the caption text of the embedded recurrency DetailEdit.
        /// </summary>
        [
        DefaultValue( "DetailEdit" ),
        NotifyParentPropertyAttribute( true ),
        Description( "The caption text of the embedded recurrency DetailEdit." )
        ]
        public string RecurrencyCaptionText
        {
            get
            {
                return _recurrentCaptionText;
            }
            set
            {
                _recurrentCaptionText = value;
            }
        }

        /// <summary>
        /// Gets or sets the width of the window.
        /// </summary>
        [
        DefaultValue( 300 ),
        NotifyParentPropertyAttribute( true ),
        Category( "Layout" ),
        Description( "The width of the window." )
        ]
        public int Width
        {
            get
            {
                return _width;
            }
            set
            {
                // Zero is allowed and only negative widths are rejected, so a window of width 0
                // passes.
                if( value < 0 )
                    throw new ArgumentOutOfRangeException( "value", "The Width must be greater than or equal to zero." );
                _width = value;
            }
        }

        /// <summary>
        /// Gets or sets the height of the window.
        /// </summary>
        [
        DefaultValue( 300 ),
        NotifyParentPropertyAttribute( true ),
        Category( "Layout" ),
        Description( "The height of the window." )
        ]
        public int Height
        {
            get
            {
                return _height;
            }
            set
            {
                // The same rule as Width: zero passes and only negative heights throw.
                if( value < 0 )
                    throw new ArgumentOutOfRangeException( "value", "The Height must be greater than or equal to zero." );
                _height = value;
            }
        }

        /// <summary>
        /// Gets or sets the width of the custom window.
        /// </summary>
        [
        DefaultValue( 300 ),
        NotifyParentPropertyAttribute( true ),
        Category( "Layout" ),
        Description( "The width of the custom window." )
        ]
        public int CustomWidth
        {
            get
            {
                return _customWidth;
            }
            set
            {
                // The message names Width rather than CustomWidth, but the check is the same: zero
                // passes and negatives throw.
                if( value < 0 )
                    throw new ArgumentOutOfRangeException( "value", "The Width must be greater than or equal to zero." );
                _customWidth = value;
            }
        }

        /// <summary>
        /// Gets or sets the height of the custom window.
        /// </summary>
        [
        DefaultValue( 300 ),
        NotifyParentPropertyAttribute( true ),
        Category( "Layout" ),
        Description( "The height of the custom window." )
        ]
        public int CustomHeight
        {
            get
            {
                return _customHeight;
            }
            set
            {
                if( value < 0 )
                    throw new ArgumentOutOfRangeException( "value", "The Height must be greater than or equal to zero." );
                _customHeight = value;
            }
        }

        /// <summary>
        /// Gets or sets the width of the recurrent window.
        /// </summary>
        [
        DefaultValue( 300 ),
        NotifyParentPropertyAttribute( true ),
        Category( "Layout" ),
        Description( "The width of the recurrent window." )
        ]
        public int RecurrentWidth
        {
            get
            {
                return _recurrentWidth;
            }
            set
            {
                // Same non-negative rule as the other sizes.
                if( value < 0 )
                    throw new ArgumentOutOfRangeException( "value", "The Width must be greater than or equal to zero." );
                _recurrentWidth = value;
            }
        }

        /// <summary>
        /// Gets or sets the height of the recurrent window.
        /// </summary>
        [
        DefaultValue( 300 ),
        NotifyParentPropertyAttribute( true ),
        Category( "Layout" ),
        Description( "The height of the recurrent window." )
        ]
        public int RecurrentHeight
        {
            get
            {
                return _recurrentHeight;
            }
            set
            {
                if( value < 0 )
                    throw new ArgumentOutOfRangeException( "value", "The Height must be greater than or equal to zero." );
                _recurrentHeight = value;
            }
        }

        /// <summary>
        /// Gets or sets the x-coordinate of the window when Position property has the value Custom.
        /// </summary>
        [
        DefaultValue( 0 ),
        NotifyParentPropertyAttribute( true ),
        Category( "Layout" ),
        Description( "The x-coordinate of the window when Position property has the value Custom." )
        ]
        public int Left
        {
            get
            {
                return _left;
            }
            // Left and Top are not range checked, so negative coordinates are kept as given.
            set
            {
                _left = value;
            }
        }

        /// <summary>
        /// Gets or sets the manner in which the edit window's location is determined.
        /// </summary>
        [
        DefaultValue( FormPosition.Center ),
        NotifyParentPropertyAttribute( true ),
        Category( "Layout" ),
        Description( "The manner in which the edit window's location is determined." )
        ]
        public FormPosition Position
        {
            get
            {
                return _position;
            }
            set
            {
                _position = value;
            }
        }

        /// <summary>
        /// Gets or sets request parameters.
        /// </summary>
        [
        DefaultValue( "" ),
        NotifyParentPropertyAttribute( true ),
        Category( "Behavior" ),
        Description( "Additional request parameters." )
        ] 
        public string RequestParams
        {
            get
            {
                return _requestParams;
            }
            set
            {
                _requestParams = value; 
            }
        }

        /// <summary>
        /// Gets or sets the y-coordinate of the window when Position property has the value Custom.
        /// </summary>
        [
        DefaultValue( 0 ),
        NotifyParentPropertyAttribute( true ),
        Category( "Layout" ),
        Description( "The y-coordinate of the window when Position property has the value Custom." )
        ]
        public int Top
        {
            get
            {
                return _top;
            }
            set
            {
                _top = value;
            }
        }

        /// <summary>
        /// Gets or sets the path and filename of the web form used to view read-only events.
        /// </summary>
        [
        DefaultValue( "" ),
        NotifyParentPropertyAttribute( true ),
        Category( "Behavior" ),
        Description( "The path and filename of the web form used to view read-only events." )
        ]
        public string ViewTarget
        {
            get
            {
                return _viewTarget;
            }
            set
            {
                _viewTarget = value;
            }
        }

        /// <summary>
        /// Gets or sets the text that appears on the Cancel Button.
        /// </summary>
        [
        Category( "Appearance" ),
        NotifyParentPropertyAttribute( true ),
        DefaultValue( "Cancel" ),
        Description( "The text that appears on the Cancel Button." )
        ] 
        public string ButtonCancelText
        {
            get
            {
                return _ButtonCancelText;
            }
            set
            {
                _ButtonCancelText = value; 
            }
        }

        /// <summary>
        /// Gets or sets the text that appears on the OK Button.
        /// </summary>
        [
        Category( "Appearance" ),
        NotifyParentPropertyAttribute( true ),
        DefaultValue( "OK" ),
        Description( "The text that appears on the OK Button." )
        ]
        public string ButtonOKText
        {
            get
            {
                return _ButtonOKText;
            }
            set
            {
                _ButtonOKText = value; 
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
            // The keys written here form the saved format, and the deserializing constructor reads
            // back the same set under the same names.
            info.AddValue( "ViewTarget", _viewTarget );
            info.AddValue( "CustomTarget", _customTarget );
            info.AddValue( "CustomCaptionText", _customCaptionText );
            info.AddValue( "CustomWidth", _customWidth );
            info.AddValue( "CustomHeight", _customHeight );
            info.AddValue( "EditTarget", _editTarget );
            info.AddValue( "EmbeddedAllowDrag", _embeddedAllowDrag );
            // Colors go to AddValue directly, while the constructor reads them through
            // ColorSerializer, so both sides must agree on the stored form under these keys.
            info.AddValue( "EmbeddedBackColor", _embeddedBackColor );
            info.AddValue( "EmbeddedCaptionColor", _embeddedCaptionColor );
            info.AddValue( "EmbeddedCaptionForeColor", _embeddedCaptionForeColor );
            info.AddValue( "EmbeddedCaptionText", _embeddedCaptionText );
            // The key stays "RecurrentTarget" even though the property is RecurrencyTarget.
            info.AddValue( "RecurrentTarget", _recurrentTarget );
            info.AddValue( "RecurrentCaptionText", _recurrentCaptionText );
            info.AddValue( "RecurrentWidth", _recurrentWidth );
            info.AddValue( "RecurrentHeight", _recurrentHeight );
            info.AddValue( "Width", _width );
            info.AddValue( "Height", _height );
            info.AddValue( "Top", _top );
            info.AddValue( "Left", _left );
            // Position is written as the enum type, which matches the typed GetValue used when
            // reading.
            info.AddValue( "Position", _position );
            info.AddValue( "RequestParams", _requestParams ); 
            info.AddValue( "ButtonCancelText", _ButtonCancelText ); 
            info.AddValue( "ButtonOKText", _ButtonOKText ); 
        }

        #endregion
    }
}
