namespace BRIRENEX.WebPlanner
{
    using System;
    using System.ComponentModel;
    using System.Globalization;
    using System.Security.Permissions;

    /// <summary>
    /// Summary description for MonthNames.
    /// </summary>
    [TypeConverter( typeof( BRIRENEX.WebPlanner.Design.MonthNamesConverter ) )]
    public class MonthNames
    {
        #region Private attributes
        /// <summary>
        /// Index 0 is January and index 11 is December.
        /// </summary>
        private string[] _months;
        #endregion

        #region Constructors
        /// <summary>
        /// Creates a new <see cref="MonthNames"/> with each month named from CultureInfo.
        /// </summary>
        public MonthNames()
        {
            // The names come from the current culture when the instance is created, so the same
            // code can give different defaults on different threads or servers.
            DateTimeFormatInfo dtfi = DateTimeFormatInfo.CurrentInfo;
            _months = new string[ 12 ];
            // DateTimeFormatInfo.MonthNames holds 13 entries, and only the first 12 are copied;
            // the last one is for calendars with a thirteenth month.
            _months[ 0 ] = dtfi.MonthNames[ 0 ];
            _months[ 1 ] = dtfi.MonthNames[ 1 ];
            _months[ 2 ] = dtfi.MonthNames[ 2 ];
            _months[ 3 ] = dtfi.MonthNames[ 3 ];
            _months[ 4 ] = dtfi.MonthNames[ 4 ];
            _months[ 5 ] = dtfi.MonthNames[ 5 ];
            _months[ 6 ] = dtfi.MonthNames[ 6 ];
            _months[ 7 ] = dtfi.MonthNames[ 7 ];
            _months[ 8 ] = dtfi.MonthNames[ 8 ];
            _months[ 9 ] = dtfi.MonthNames[ 9 ];
            _months[ 10 ] = dtfi.MonthNames[ 10 ];
            _months[ 11 ] = dtfi.MonthNames[ 11 ];
        }

        /// <summary>
        /// Creates a new <see cref="MonthNames"/> with the names given.
        /// </summary>
        /// <param name="monthNames">Array of string a that must have a length of 12.</param>
        public MonthNames( string[] monthNames ) : this()
        {
            // Entries beyond the given array's length fall back to culture names, and extra
            // entries past 12 are ignored; for example a 5-entry array fills January to May and
            // takes June to December from the culture. A null array throws here.
            DateTimeFormatInfo dtfi = DateTimeFormatInfo.CurrentInfo;
            for( int idx = 0; idx < 12; idx ++ )
                if( idx < monthNames.Length )
                    _months[ idx ] = monthNames[ idx ];
                else
                    _months[ idx ] = dtfi.MonthNames[ idx ];
        }
        #endregion

        #region Properties
        /// <summary>
        /// Gets the name of a month indexed from zero.
        /// </summary>
        [NotifyParentPropertyAttribute( true )]
        public string this[ int index ]
        {
            get
            {
                // Unlike InactiveDays, this indexer checks its range and throws
                // ArgumentOutOfRangeException itself.
                if( index < 0 || index > 11 )
                    throw new ArgumentOutOfRangeException( "index", "Parameter must be in the range 0..11" );
                return _months[ index ];
            }
            set
            {
                if( index < 0 || index > 11 )
                    throw new ArgumentOutOfRangeException( "index", "Parameter must be in the range 0..11" );
                _months[ index ] = value;
            }
        }

        /// <summary>
        /// Gets the string array representing translated month names.
        /// </summary>
        [Browsable( false )]
        [DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )]
        public string[] Names
        {
            get
            {
                // The array itself is returned, so writing into it changes the stored names.
                return _months;
            }
        }

        /// <summary>
        /// Gets or sets the string to display for January.
        /// </summary>
        [NotifyParentPropertyAttribute( true )]
        [DefaultValue( "January" )]
        [Description( "The string to display for January." )]
        [RefreshProperties( RefreshProperties.Repaint )]
        public string January
        {
            get
            {
                // The DefaultValue attributes hold English names, while the starting values come
                // from the current culture; outside English cultures the designer treats the
                // starting values as changed.
                return _months[ 0 ];
            }
            set
            {
                _months[ 0 ] = value;
            }
        }

        /// <summary>
        /// Gets or sets the string to display for February.
        /// </summary>
        [NotifyParentPropertyAttribute( true )]
        [DefaultValue( "February" )]
        [Description( "The string to display for February." )]
        [RefreshProperties( RefreshProperties.Repaint )]
        public string February
        {
            get
            {
                return _months[ 1 ];
            }
            set
            {
                _months[ 1 ] = value;
            }
        }

        /// <summary>
        /// Gets or sets the string to display for March.
        /// </summary>
        [NotifyParentPropertyAttribute( true )]
        [DefaultValue( "March" )]
        [Description( "The string to display for March." )]
        [RefreshProperties( RefreshProperties.Repaint )]
        public string March
        {
            get
            {
                return _months[ 2 ];
            }
            set
            {
                _months[ 2 ] = value;
            }
        }

        /// <summary>
        /// Gets or sets the string to display for April.
        /// </summary>
        [NotifyParentPropertyAttribute( true )]
        [DefaultValue( "April" )]
        [Description( "The string to display for April." )]
        [RefreshProperties( RefreshProperties.Repaint )]
        public string April
        {
            get
            {
                return _months[ 3 ];
            }
            set
            {
                _months[ 3 ] = value;
            }
        }

        /// <summary>
        /// Gets or sets the string to display for May.
        /// </summary>
        [NotifyParentPropertyAttribute( true )]
        [DefaultValue( "May" )]
        [Description( "The string to display for May." )]
        [RefreshProperties( RefreshProperties.Repaint )]
        public string May
        {
            get
            {
                return _months[ 4 ];
            }
            set
            {
                _months[ 4 ] = value;
            }
        }

        /// <summary>
        /// Gets or sets the string to display for June.
        /// </summary>
        [NotifyParentPropertyAttribute( true )]
        [DefaultValue( "June" )]
        [Description( "The string to display for June." )]
        [RefreshProperties( RefreshProperties.Repaint )]
        public string June
        {
            get
            {
                return _months[ 5 ];
            }
            set
            {
                _months[ 5 ] = value;
            }
        }

        /// <summary>
        /// Gets or sets the string to display for July.
        /// </summary>
        [NotifyParentPropertyAttribute( true )]
        [DefaultValue( "July" )]
        [Description( "The string to display for July." )]
        [RefreshProperties( RefreshProperties.Repaint )]
        public string July
        {
            get
            {
                return _months[ 6 ];
            }
            set
            {
                _months[ 6 ] = value;
            }
        }

        /// <summary>
        /// Gets or sets the string to display for August.
        /// </summary>
        [NotifyParentPropertyAttribute( true )]
        [DefaultValue( "August" )]
        [Description( "The string to display for August." )]
        [RefreshProperties( RefreshProperties.Repaint )]
        public string August
        {
            get
            {
                return _months[ 7 ];
            }
            set
            {
                _months[ 7 ] = value;
            }
        }

        /// <summary>
        /// Gets or sets the string to display for September.
        /// </summary>
        [NotifyParentPropertyAttribute( true )]
        [DefaultValue( "September" )]
        [Description( "The string to display for September." )]
        [RefreshProperties( RefreshProperties.Repaint )]
        public string September
        {
            get
            {
                return _months[ 8 ];
            }
            set
            {
                _months[ 8 ] = value;
            }
        }

        /// <summary>
        /// Gets or sets the string to display for October.
        /// </summary>
        [NotifyParentPropertyAttribute( true )]
        [DefaultValue( "October" )]
        [Description( "The string to display for October." )]
        [RefreshProperties( RefreshProperties.Repaint )]
        public string October
        {
            get
            {
                return _months[ 9 ];
            }
            set
            {
                _months[ 9 ] = value;
            }
        }

        /// <summary>
        /// Gets or sets the string to display for November.
        /// </summary>
        [NotifyParentPropertyAttribute( true )]
        [DefaultValue( "November" )]
        [Description( "The string to display for November." )]
        [RefreshProperties( RefreshProperties.Repaint )]
        public string November
        {
            get
            {
                return _months[ 10 ];
            }
            set
            {
                _months[ 10 ] = value;
            }
        }

        /// <summary>
        /// Gets or sets the string to display for December.
        /// </summary>
        [NotifyParentPropertyAttribute( true )]
        [DefaultValue( "December" )]
        [Description( "The string to display for December." )]
        [RefreshProperties( RefreshProperties.Repaint )]
        public string December
        {
            get
            {
                return _months[ 11 ];
            }
            set
            {
                _months[ 11 ] = value;
            }
        }
        #endregion
    }
}
