using System;
using System.ComponentModel.Design;

namespace BRIRENEX.WebPlanner.Design {
	/// <summary>
	/// <para>Provides an editor for collections of <see cref="PositionStyle" /> instances.</para>
	/// </summary>

	public class PositionStyleCollectionEditor : BaseCollectionEditor {

		///<summary>
		///<para>Initializes a new instance of the <see cref="PositionStyleCollectionEditor"/> class.</para>
		/// </summary>
		///<param name="type" type="System.Reflection.Type">
		///<para>The type of collection the collection editor will edit.</para>
		///</param>

		public PositionStyleCollectionEditor(Type type) : base(type){}

		/// <summary>
		/// <para>Gets the data type of objects that the collection contains.</para>
		/// </summary>

		protected override Type CreateCollectionItemType() {
			// New items in this editor are PositionStyle instances, named through the base
			// CreateInstance.
			return typeof(PositionStyle);
		}
	}
}
