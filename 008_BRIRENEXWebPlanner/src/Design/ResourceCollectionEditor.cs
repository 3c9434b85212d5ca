using System;
using System.ComponentModel.Design;

using BRIRENEX_WebPlanner = BRIRENEX.WebPlanner;

namespace BRIRENEX.WebPlanner.Design {
	/// <summary>
	/// <para>Provides an editor for collections of <see cref="Resource"/> objects.</para>
	/// </summary>

	public class ResourceCollectionEditor : BaseCollectionEditor {

		///<summary>
		///<para>Instantiates a new <see cref="ResourceCollectionEditor" />.</para>
		///</summary>
		///<param name="type" type="System.Reflection.Type">
		///<para>The type of collection the collection editor will edit.</para>
		///</param>

		public ResourceCollectionEditor(Type type) : base(type){}

		/// <summary>
		/// <para>Gets the data type of objects that the collection contains.</para>
		/// </summary>

		protected override Type CreateCollectionItemType() {
			return typeof(Resource);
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

			object instance							= base.CreateInstance(itemType);
			Type type								= instance.GetType();
			// Resources are given a unique ResourceID rather than a name, so this override
			// replaces the base naming step.
			System.Reflection.PropertyInfo idProperty	= type.GetProperty("ResourceID");

			if(idProperty == null)
				throw new ArgumentException(
					string.Format("Type '{0}' does not have a 'ResourceID' property.", type, this.GetType()));

			// The cast assumes this editor is only used for a ResourceCollection; any other
			// collection throws InvalidCastException.
			idProperty.SetValue(
				instance, 
				((ResourceCollection)EditedCollection).GetUniqueResourceID(), null);
			return instance;
		}
	}
}
