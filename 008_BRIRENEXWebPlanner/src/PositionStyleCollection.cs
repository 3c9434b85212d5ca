using System;
using System.Runtime.Serialization;

namespace BRIRENEX.WebPlanner
{
	/// <summary>
	/// Provides a Collection of PositionStyle objects.
	/// </summary>
	[Serializable]
	public class PositionStyleCollection : BaseCollection
    {
        #region Constructors
        /// <summary>Initializes a new instance of the PositionStyleCollection class.</summary>
        public PositionStyleCollection()
		{
        }

        /// <summary>Initializes a new instance of the PositionStyleCollection class.</summary>
		public PositionStyleCollection(object owner)
            : base(owner)
		{
        }

        /// <summary>
        /// Initializes a new instance of the PositionStyleCollection class from a serialized object.
        /// </summary>
        protected PositionStyleCollection(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
        }
        #endregion

        #region Properties
        /// <summary>
        /// Provides a "base" name for the PositionStyle objects managed by this class.
        /// </summary>
        protected override string BaseName
		{
			// Generated names for this collection read "PositionStyle1", "PositionStyle2", and so
			// on.
			get {return "PositionStyle"; }
		}
        #endregion

        #region Methods
        /// <summary>Adds the specified object to the end of the collection.</summary>
        public int Add(PositionStyle value)
		{
			return base.Add(value);
		}

		/// <summary>Adds the specifed range of PositionStyle objects onto the end of this
		/// collection.</summary>
		public void AddRange(PositionStyle[] values)
		{
			// Calls the typed Add, which goes through BaseCollection.Add, so each item still
			// raises the insert events.
			BatchUpdate = true;
            try
            {
                foreach (PositionStyle positionStyle in values)
                    Add(positionStyle);
            }
			finally 
			{
				BatchUpdate = false;
			}
		}
		
		/// <summary>Indicates whether the collection contains the specified object.</summary>
        /// <param name="value">The object.</param>
		public bool Contains(PositionStyle value)
		{
			return base.Contains(value);
		}

		/// <summary>
		/// Finds a PositionStyle, based on its name, and returns it if found.
		/// </summary>
		/// <param name="name">A string representing the name of the PositionStyle.</param>
		/// <returns>Returns the PositionStyle if found; null otherwise.</returns>
		public PositionStyle Find(string name)
		{
			PositionStyle positionStyle = null;

			for (int i = 0; i < Count; i++)
			{
				PositionStyle current = (PositionStyle) this[i];
				// Throws if an item's Name is null; the match is exact and case-sensitive, and the
				// first match wins.
				if (current.Name.Equals(name))
				{
					positionStyle = current;
					break;
				}
			}

			return positionStyle;
		}
		
		/// <summary>Returns the integer index of the specified object.</summary>
        /// <param name="value">The object.</param>
		public int IndexOf(PositionStyle value)
		{
			// IndexOf uses Equals while Contains and Remove compare references, so the two can
			// disagree for types that override Equals.
			return base.IndexOf(value);
		}
		
		/// <summary>Inserts the specified object at the given index.</summary>
		public void Insert(int index, PositionStyle value)
		{
			base.Insert(index, value);
		}
		
		/// <summary>Removes the specified object from the collection.</summary>
        /// <param name="value">The object.</param>
		public void Remove(PositionStyle value)
		{
			base.Remove(value);
        }
        #endregion
    }
}
