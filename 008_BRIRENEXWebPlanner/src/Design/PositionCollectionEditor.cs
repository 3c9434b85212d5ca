using System;
using System.ComponentModel.Design;

using BRIRENEX_WebPlanner = BRIRENEX.WebPlanner;

namespace BRIRENEX.WebPlanner.Design {
	/// <summary>
	/// <para>Provides an editor for collections of <see cref="Position"/> objects.
	/// </para>
	/// </summary>

	public class PositionCollectionEditor : BaseCollectionEditor {

		///<summary>
		/// <para>Initializes a new instance of the <see cref="PositionCollectionEditor"/> class.</para>
		/// </summary>
		///<param name="type" type="System.Reflection.Type">
		///<para>The type of collection the collection editor will edit.</para>
		///</param>

		public PositionCollectionEditor(Type type) : base(type){}

		/// <summary>
		/// <para>Gets the data type of objects that the collection contains.</para>
		/// </summary>

		protected override Type CreateCollectionItemType() {
			// New items in this editor are Position instances, named through the base
			// CreateInstance.
			return typeof(Position);
		}
	}
}
