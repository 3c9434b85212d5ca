using System;
using System.ComponentModel.Design;

namespace BRIRENEX.WebPlanner.Design {
	/// <summary>
	/// <para>Provides an editor for collections of <see cref="PeriodStyle" /> instances.</para>
	/// </summary>

	public class PeriodStyleCollectionEditor : BaseCollectionEditor	{

		/// <summary>
		/// <para>Initializes a new instance of the <see cref="PeriodStyleCollectionEditor"/> class.</para>
		/// </summary>
		///<param name="type" type="System.Reflection.Type">
		///<para>The type of collection the collection editor will edit.</para>
		///</param>

		public PeriodStyleCollectionEditor(Type type) : base(type){}

		/// <summary>
		/// <para>Gets the data type of objects that the collection contains.</para>
		/// </summary>

		protected override Type CreateCollectionItemType() {
			// New items in this editor are PeriodStyle instances; the Name given by the base is
			// what PeriodStyleCollection.Find looks up.
			return typeof(PeriodStyle);
		}
	}
}
