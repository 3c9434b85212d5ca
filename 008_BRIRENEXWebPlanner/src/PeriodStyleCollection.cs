using System;
using System.Runtime.Serialization;

namespace BRIRENEX.WebPlanner {
	/// <summary>
	/// <para>Provides a collection of <see cref="PeriodStyle"/> objects.</para>
	/// </summary>

	[Serializable]
	public class PeriodStyleCollection : BaseCollection
	{

		/// <overload>
		/// <para>Initializes a new instance of the BRIRENEX.WebPlanner.PeriodStyleCollection class.</para>
		/// </overload>

		/// <summary>
		/// <para>Initializes a new instance of the BRIRENEX.WebPlanner.PeriodStyleCollection class.</para>
		/// </summary>
		public PeriodStyleCollection() {}

		/// <summary>
		/// <para>Initializes a new instance of the BRIRENEX.WebPlanner.PeriodStyleCollection class.</para>
		/// </summary>
		///<param name="owner">
		///<para>The object (presumably a controller), that owns the collection.</para>
		///</param>
		public PeriodStyleCollection(object owner) : base(owner) {}

		/// <summary>
		/// <para>Initializes a new instance of the BRIRENEX.WebPlanner.PeriodStyleCollection class.</para>
		/// </summary>
		///<param name="info" type="System.Runtime.Serialization.SerializationInfo">
		///<para>A System.Runtime.Serialization.SerializationInfo that holds all the serialized info.</para>
		///</param>
		///<param name="context" type="System.Runtime.Serialization.StreamingContext">
		///<para>A System.Runtime.Serialization.StreamingContext.</para>
		///</param>
		protected PeriodStyleCollection(SerializationInfo info, StreamingContext context) {}

        protected override string BaseName {
            get { return "PeriodStyle"; } 
        }


		/// <summary>
		/// <para>Appends a BRIRENEX.WebPlanner.PeriodStyle to the end of the collection.</para>
		/// </summary>
		///<param name="value" type="BRIRENEX.WebPlanner.PeriodStyle">
		///<para>The BRIRENEX.WebPlanner.PeriodStyle to add to the collection.</para>
		///</param>
		///<returns type="System.Int32">
		///<para>The Int32 index of the newly added BRIRENEX.WebPlanner.PeriodStyle.</para>
		///</returns>

		public int Add(PeriodStyle value) {
			return base.Add(value);
		}

		/// <summary>
		/// <para>Appends an array of BRIRENEX.WebPlanner.PeriodStyle objects to the end of the collection.</para>
		/// </summary>
		///<param name="values" type="BRIRENEX.WebPlanner.PeriodStyle()">
		///<para>An array of BRIRENEX.WebPlanner.PeriodStyle objects containing the items to add to the collection.</para>
		///</param>

		public void AddRange(PeriodStyle[] values) {
			// BatchUpdate is held for the whole range and always cleared in finally, even if one
			// Add throws; items added before the failure remain.
			BatchUpdate = true;
			try{
				foreach(PeriodStyle value in values) Add(value);
			}
			finally{
				BatchUpdate = false;
			}
		}

		///<summary>
		///<para>Returns true if the BRIRENEX.WebPlanner.PeriodStyle is already in the collection.</para>
		///</summary>
		///<param name="value" type="BRIRENEX.WebPlanner.PeriodStyle">
		///<para>The BRIRENEX.WebPlanner.PeriodStyle to check for.</para>
		///</param>
		///<returns type="System.Boolean">
		///<para>True if the BRIRENEX.WebPlanner.PeriodStyle is already in the collection, otherwise returns false.</para>
		///</returns>

		public bool Contains(PeriodStyle value) {
			return base.Contains(value);
		}

        /// <summary>
        /// <para>Locates a <see cref="PeriodStyle"/> in the collection based on its name.</para>
        /// </summary>
        public PeriodStyle Find(string name) {

            PeriodStyle ps  = null;
            for(int i=0; i<Count; i++) {
                PeriodStyle item    = (PeriodStyle)this[i];
                // The comparison is ordinal and case-sensitive and returns the first match; a
                // style with a null Name makes Equals throw.
                if(item.Name.Equals(name)){
                    ps  = item;
                    break;
                }
            }
            return ps;
        }

		///<summary>
		///<para>Gets the index in the collection of a specified BRIRENEX.WebPlanner.PeriodStyle.</para>
		///</summary>
		///<param name="value" type="BRIRENEX.WebPlanner.PeriodStyle">
		///<para>The BRIRENEX.WebPlanner.PeriodStyle to check for.</para>
		///</param>
		///<returns type="System.Int32">
		///<para>The integer index of the position of the BRIRENEX.WebPlanner.PeriodStyle in the collection, otherwise -1.</para>
		///</returns>

		public int IndexOf(PeriodStyle value) {
			return base.IndexOf(value);
		}

		///<summary>
		///<para>Inserts a BRIRENEX.WebPlanner.PeriodStyle into the collection at a specified index.</para>
		///</summary>
		///<param name="index" type="System.Int32">
		///<para>The integer index at which to insert the BRIRENEX.WebPlanner.PeriodStyle.</para>
		///</param>
		///<param name="value" type="BRIRENEX.WebPlanner.PeriodStyle">
		///<para>The BRIRENEX.WebPlanner.PeriodStyle to insert.</para>
		///</param>

		public void Insert(int index, PeriodStyle value) {
			base.Insert(index, value);
		}

		///<summary>
		///<para>Removes a specified BRIRENEX.WebPlanner.PeriodStyle from the collection.</para>
		///</summary>
		///<param name="value" type="BRIRENEX.WebPlanner.PeriodStyle">
		///<para>The BRIRENEX.WebPlanner.PeriodStyle to remove.</para>
		///</param>

		public void Remove(PeriodStyle value) {
			base.Remove(value);
		}
	}
}
