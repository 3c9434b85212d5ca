using System;
using System.ComponentModel;
using System.ComponentModel.Design;

using BRIRENEX_WebPlanner = BRIRENEX.WebPlanner;

namespace BRIRENEX.WebPlanner.Design {

	/// <summary>
	/// <para>Provides a base class for collection editors.</para>
	/// </summary>

	public class BaseCollectionEditor : CollectionEditor	{

			/// <summary>
			/// Set by EditValue before the dialog opens, so CreateInstance can ask this collection
			/// for a unique name.
			/// </summary>
			private BaseCollection	_editedCollection;
		
		/// <summary>
		/// <para>Initializes a new instance of the <see cref="BaseCollectionEditor"/> class.</para>
		/// </summary>

		///<param name="type" type="System.Reflection.Type">
		///<para>The type of collection the collection editor will edit.</para>
		///</param>

		public BaseCollectionEditor(Type type) : base(type){}

		/// <summary>
		/// <para>Gets a reference to the edited collection.</para>
		/// </summary>

		protected BaseCollection EditedCollection {get{return _editedCollection;}}

		/// <summary>
		/// <para>Edits the specified data source.</para>
		/// </summary>
		///<param name="context" type="System.ComponentModel.ITypeDescriptorContext">
		///<para>An System.ComponentModel.ITypeDescriptorContext that can be used to gain additional context information.</para>
		///</param>
		///<param name="provider" type="System.IServiceProvider">
		///<para>An System.IServiceProvider that this editor can use to obtain services.</para>
		///</param>
		///<param name="value" type="object">
		///<para>The object to edit.</para>
		///</param>
		///<returns>
		///<para>The new value of the object. If the value of the object has not changed, this should return the same object it was passed.</para>
		/// </returns>

		public override object EditValue(ITypeDescriptorContext context, IServiceProvider provider, object value) {

			// Stored before calling the base, because the base editor calls CreateInstance while
			// the dialog is open. Throws InvalidCastException if the value is not a
			// BaseCollection.
			_editedCollection	= (BaseCollection)value;
			return base.EditValue(context, provider, value);
		}

		/// <summary>
		/// <para>Creates a new instance of the specified collection item type.</para>
		/// </summary>
		///<param name="itemType" type="System.Type">
		///<para>The type of object to create.</para>
		///</param>
		///<returns>
		///<para>A new instance of the <see cref="BaseCollection.BaseName"/> type.</para>
		/// </returns>

		protected override object CreateInstance(Type itemType) {

			object instance		= base.CreateInstance(itemType);
			Type type			= instance.GetType();
			// Items are required to expose a writable Name property, found by reflection so that
			// any item type can be used.
			System.Reflection.PropertyInfo nameProperty = type.GetProperty("Name");

			if(nameProperty == null)
				throw new ArgumentException(
					string.Format("Type '{0}' does not have a 'Name' property.", type, this.GetType()));

			// Each new item gets a name unused in the edited collection, so adding several items
			// in one session does not produce duplicates.
			nameProperty.SetValue(instance, _editedCollection.GetUniqueName(), null);
			return instance;
		}
	}
}
