using System;
using System.ComponentModel;
using System.ComponentModel.Design;

using BRIRENEX_WebPlanner = BRIRENEX.WebPlanner;

namespace BRIRENEX.WebPlanner.Design {

	/// <summary>
	/// <para>Provides an editor for collections of <see cref="PlannerEvent"/> objects.</para>
	/// </summary>

	public class PlannerEventCollectionEditor : BaseCollectionEditor {

		///<summary>
		/// <para>Initializes a new instance of the <see cref="PlannerEventCollectionEditor"/> class.</para>
		/// </summary>
		///<param name="type" type="System.Reflection.Type">
		///<para>The type of collection the collection editor will edit.</para>
		///</param>

		public PlannerEventCollectionEditor(Type type) : base(type){}

		/// <summary>
		/// <para>Gets the data type of objects that the collection contains.</para>
		/// </summary>

		protected override Type CreateCollectionItemType() {
			return typeof(PlannerEvent);
		}

		/// <summary>
		///<para>Creates a new instance of the specified collection item type.</para>
		/// </summary>
		///<param name="itemType" type="System.Type">
		///<para>The type of object to create.</para>
		///</param>
		///<returns>
		///<para>A new instance of the <see cref="BaseCollection.BaseName"/> type.</para>
		/// </returns>

		protected override object CreateInstance(Type itemType) {

			object instance = null;
			// New events are cloned from the planner's DefaultEvent so that they inherit its
			// settings; the base CreateInstance is not used.
			if(this.Context.Instance is IPlanner) {

				IPlanner planner	= (IPlanner)Context.Instance;
				instance			= planner.DefaultEvent.Clone();
			}
			// When the edited component is not an IPlanner, instance is still null here and
			// GetType throws NullReferenceException.
			Type type							= instance.GetType();
			System.Reflection.PropertyInfo nameProperty	= type.GetProperty("Name");

			if(nameProperty == null)
				throw new ArgumentException(
					string.Format("Type '{0}' does not have a 'Name' property.", type, this.GetType()));

			nameProperty.SetValue(instance, this.EditedCollection.GetUniqueName(), null);
			return instance;
		}
	}
}
