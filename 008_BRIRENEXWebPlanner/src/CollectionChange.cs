namespace BRIRENEX.WebPlanner
{
	/// <summary>
	/// Specifies how a collection changed.
	/// </summary>
	public enum CollectionChange
	{
		/// <summary>
		/// Collection is cleared.
		/// </summary>
		Clear,
		/// <summary>
		/// Properties of the collection changed.
		/// </summary>
		PropertiesUpdate,
		/// <summary>
		/// Elements of the collection changed.
		/// </summary>
		ElementsUpdate,
		/// <summary>
		/// Elements of the collection changed.
		/// </summary>
		ElementsChange,
		/// <summary>
		/// Elements of the collection have been replaced.
		/// </summary>
		ElementsReplace,
		/// <summary>
		/// An element was added to the collection.
		/// </summary>
		ElementAdded,
		/// <summary>
		/// An element was removed from the collection.
		/// </summary>
		ElementRemoved,
		/// <summary>
		/// An element was updated in the collection .
		/// </summary>
		ElementUpdated,
		/// <summary>
		/// The collection was reset.
		/// </summary>
		Reset,
		/// <summary>
		/// Element accessibility level in the collection was changed.
		/// </summary>
		ElementMoved,
		/// <summary>
		/// Collection is locked.
		/// </summary>
		Locked,
		/// <summary>
		/// Collection is unlocked.
		/// </summary>
		Unlocked
	}
}
