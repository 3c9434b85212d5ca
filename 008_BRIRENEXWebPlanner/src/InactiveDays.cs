namespace BRIRENEX.WebPlanner
{
    using System;
    using System.ComponentModel;
    using System.Runtime.Serialization;
    using System.Security.Permissions;
    using BRIRENEX.WebPlanner.Design;

    /// <summary>
    /// Summary description for InactiveDays.
    /// </summary>
    [Serializable]
    [TypeConverter( typeof( InactiveDaysConverter ) )]
    public class InactiveDays : ISerializable
    {
        #region Private attributes
        /// <summary>
        /// The index is the DayOfWeek value, from Sunday at 0 to Saturday at 6; true means the day
        /// is inactive.
        /// </summary>
        private bool[] _days;
        #endregion

        #region Constructors
        /// <summary>
        /// Creates a new <see cref="InactiveDays"/> with Saturday and Sunday inactive.
        /// </summary>
        public InactiveDays()
        {
            // The array always has exactly 7 entries when built here; only the serialization
            // constructor can give a different length.
            _days = new bool[ 7 ];
            _days[ ( int )DayOfWeek.Sunday ] = true;
            _days[ ( int )DayOfWeek.Saturday ] = true;
        }

        /// <summary>
        /// Creates a new <see cref="InactiveDays"/> with each day set, depending on the array parameter.
        /// </summary>
        /// <param name="dayFlags">Array of bool values that should have a length of 7.</param>
        public InactiveDays( bool[] dayFlags )
            : this()
        {
            // Missing entries keep the weekend defaults from this(), and extra entries past 7 are
            // ignored; for example a 3-entry array sets Sunday to Tuesday while Saturday stays
            // true. A null array throws here.
            for( int idx = 0; idx < 7; idx ++ )
                if( idx < dayFlags.Length )
                    _days[ idx ] = dayFlags[ idx ];
        }

        /// <summary>
        /// Creates a new <see cref="InactiveDays"/> with the specified serializer.
        /// </summary>
        /// <param name="info">Serializer</param>
        /// <param name="context">Description of the source and destination of a serialized steam.</param>
        protected InactiveDays( SerializationInfo info, StreamingContext context )
        {
            // The restored array is taken as it was stored, with no length check, so a short array
            // causes an index error later in the day getters and setters.
            _days = ( bool[] )info.GetValue( "Days", typeof( bool[] ) );
        }
        #endregion

        #region Properties
        /// <summary>
        /// Sets/Gets a day within the week.
        /// </summary>
        [NotifyParentPropertyAttribute( true )]
        public bool this[ DayOfWeek index ]
        {
            get
            {
                // A DayOfWeek value outside 0 to 6 throws IndexOutOfRangeException here, since
                // there is no range check.
                bool rval = _days[ ( int )index ];
                return rval;
            }
            set
            {
                _days[ ( int )index ] = value;
            }
        }

        /// <summary>
        /// Gets the array of bool values that marks the inactive days.
        /// </summary>
        [Browsable( false )]
        [DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )]
        public bool[] DayFlags
        {
            get
            {
                // This returns the array itself, so writing into it changes this instance.
                return _days;
            }
        }

        /// <summary>
        /// Gets or sets whether Sunday is inactive.
        /// </summary>
        [NotifyParentPropertyAttribute( true )]
        [DefaultValue( true )]
        [Description( "Indicates whether Sunday is inactive." )]
        public bool Sun
        {
            get
            {
                bool rval = _days[ ( int )DayOfWeek.Sunday ];
                return rval;
            }
            set
            {
                _days[ ( int )DayOfWeek.Sunday ] = value;
            }
        }

        /// <summary>
        /// Gets or sets whether Monday is inactive.
        /// </summary>
        [NotifyParentPropertyAttribute( true )]
        [DefaultValue( false )]
        [Description( "Indicates whether Monday is inactive." )]
        public bool Mon
        {
            get
            {
                bool rval = _days[ ( int )DayOfWeek.Monday ];
                return rval;
            }
            set
            {
                _days[ ( int )DayOfWeek.Monday ] = value;
            }
        }

        /// <summary>
        /// Gets or sets whether Tuesday is inactive.
        /// </summary>
        [NotifyParentPropertyAttribute( true )]
        [DefaultValue( false )]
        [Description( "Indicates whether Tuesday is inactive." )]
        public bool Tue
        {
            get
            {
                bool rval = _days[ ( int )DayOfWeek.Tuesday ];
                return rval;
            }
            set
            {
                _days[ ( int )DayOfWeek.Tuesday ] = value;
            }
        }
        
        /// <summary>
        /// Gets or sets whether Wednesday is inactive.
        /// </summary>
        [NotifyParentPropertyAttribute( true )]
        [DefaultValue( false )]
        [Description( "Indicates whether Wednesday is inactive." )]
        public bool Wed
        {
            get
            {
                bool rval = _days[ ( int )DayOfWeek.Wednesday ];
                return rval;
            }
            set
            {
                _days[ ( int )DayOfWeek.Wednesday ] = value;
            }
        }

        /// <summary>
        /// Gets or sets whether Thursday is inactive.
        /// </summary>
        [NotifyParentPropertyAttribute( true )]
        [DefaultValue( false )]
        [Description( "Indicates whether Thursday is inactive." )]
        public bool Thu
        {
            get
            {
                bool rval = _days[ ( int )DayOfWeek.Thursday ];
                return rval;
            }
            set
            {
                _days[ ( int )DayOfWeek.Thursday ] = value;
            }
        }

        /// <summary>
        /// Gets or sets whether Friday is inactive.
        /// </summary>
        [NotifyParentPropertyAttribute( true )]
        [DefaultValue( false )]
        [Description( "Indicates whether Friday is inactive." )]
        public bool Fri
        {
            get
            {
                bool rval = _days[ ( int )DayOfWeek.Friday ];
                return rval;
            }
            set
            {
                _days[ ( int )DayOfWeek.Friday ] = value;
            }
        }

        /// <summary>
        /// Gets or sets whether Saturday is inactive.
        /// </summary>
        [NotifyParentPropertyAttribute( true )]
        [DefaultValue( true )]
        [Description( "Indicates whether Saturday is inactive." )]
        public bool Sat
        {
            get
            {
                bool rval = _days[ ( int )DayOfWeek.Saturday ];
                return rval;
            }
            set
            {
                _days[ ( int )DayOfWeek.Saturday ] = value;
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
            // The whole flag array is stored under one key, which the serialization constructor
            // reads back as a bool array.
            info.AddValue( "Days", _days );
        }

        #endregion
    }
}
