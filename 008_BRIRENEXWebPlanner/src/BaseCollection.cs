using System;
using System.Collections;
using System.Runtime.Serialization;
using System.Security.Permissions;

namespace BRIRENEX.WebPlanner
{
	/// <summary>
	/// Base class for the serializable collections of the planner.
	/// </summary>
	[Serializable]
	public class BaseCollection : IList, ISerializable
    {
        #region Private Members
		/// <summary>
		/// Internal IList object backs the collection.
		/// </summary>
		private ArrayList _list;

		/// <summary>
		/// Contains a reference to the owner of this collection.
		/// </summary>
		private object _owner;

		/// <summary>
		/// Indicates whether a batch update is in progress. If a batch update is in progress,
		/// events such as CollectionChanged will not be thrown.
		/// </summary>
		private bool _batchUpdate = false;
        #endregion

        #region Constructors
        /// <summary>Initializes a new instance of the BaseCollection class.</summary>
        public BaseCollection()
        {
            // The owner stays null with this constructor until Owner is set.
            _list = new ArrayList();
        }

        /// <summary>Initializes a new instance of the BaseCollection class.</summary>
        /// <param name="collectionOwner">The owner of the collection.</param>
        public BaseCollection(object collectionOwner)
        {
            _owner = collectionOwner;
            _list = new ArrayList();
        }

        /// <summary>
        /// Initializes a new instance of the BaseCollection class from a serialized object.
        /// </summary>
        protected BaseCollection(SerializationInfo info, StreamingContext context)
        {
            // Only the items are restored; the owner is not serialized, so a deserialized
            // collection starts with no owner and must be given one by its parent.
            object items = info.GetValue("Items", typeof(ArrayList));
            if (items == null)
                _list = new ArrayList();
            else
                _list = (ArrayList) items;
        }
        #endregion

        #region Protected Members

		/// <summary>
		/// Retrieves the "base" name of the objects that are managed by the collection. This
		/// property must be implemented for every class derived from BaseCollection.
		/// </summary>
		protected virtual string BaseName
		{
			get
			{
				// Throwing here means GetUniqueName fails for any subclass that does not override
				// BaseName.
				throw new NotImplementedException("Must implement BaseName property for class " + GetType().FullName);
			}
		}
        #endregion

        #region Internal Properties
		/// <summary>
		/// Allows internal objects to set the BatchUpdate property.
		/// </summary>
		internal bool BatchUpdate
		{
			// AddRange sets this flag, but Add, Insert, Remove and Clear still raise their events
			// while it is true; only code that reads the flag can skip work during a batch.
			get { return _batchUpdate; }
			set { _batchUpdate = value; }
		}
        #endregion

        #region Public Properties
        /// <summary>Returns the number of objects the collection is currently managing.</summary>
		public int Count
		{
			get { return _list.Count; }
		}

		/// <summary>Returns or sets the owner of this collection.</summary>
        public virtual object Owner
		{
			get { return _owner; }
			set
			{
				// The comparison is by reference, so setting the same owner again does nothing.
				if (_owner != value)
					_owner = value;
			}
		}

        /// <summary>Returns the item in the collection at the specified index.</summary>
        /// <remarks>This property is marked as the default property, so it does not require a cast
        /// if the BaseCollection is cast to a specific type.</remarks>
		public object this[int index]
		{
            get
            {
                // Out-of-range reads return null instead of throwing, so callers cannot tell a
                // missing slot from a stored null.
                if (index >= 0 && _list.Count > index)
                    return _list[index];
                else
                    return null;
            }
            set
            {
                // Out-of-range writes are ignored silently and no change events are raised for
                // replacements.
                if (index >= 0 && _list.Count > index)
                    _list[index] = value;
            }
		}

        /// <summary>Indicates whether the collection is empty.</summary>
		public bool IsEmpty
		{
			get 
			{
				if (_list.Count == 0)
					return true;
				else
					return false;
			}
		}

        /// <summary>Indicates whether the collection has a fixed size.</summary>
		public bool IsFixedSize
		{
			get { return _list.IsFixedSize; }
		}

        /// <summary>IsReadOnly is always false for the collection.</summary>
		public bool IsReadOnly
		{
			get { return _list.IsReadOnly; }
		}

        /// <summary>IsSynchronized is always false for the collection.</summary>
        public bool IsSynchronized
		{
			get { return _list.IsSynchronized; }
		}

        /// <summary>Retrieves the synchronization root object for the collection.</summary>
        public virtual object SyncRoot
		{
			get { return _list.SyncRoot; }
		}
        #endregion

        #region Collection Class
		/// <summary>
		/// Adds an object to the collection.
		/// </summary>
		/// <param name="value">The object to add.</param>
		/// <returns>Returns the index of the added item in the collection.</returns>
		public virtual int Add(object value)
		{
			int index;
			CollectionChangeEventArgs e;

			// The Inserting event gets the expected index (the current count) before the add; the
			// Inserted event gets the index the list actually returned.
			e = new CollectionChangeEventArgs(_list.Count, value);
			OnInsert(e);
			index = _list.Add(value);
			e = new CollectionChangeEventArgs(index, value);
			OnInsertComplete(e);

			return index;
		}

		/// <summary>
		/// Add a set of objects to the collection.
		/// </summary>
		/// <param name="value">The array of objects to add.</param>
		public virtual void AddRange(object[] value)
		{
			// The flag is reset in finally so an exception from one Add leaves no batch state
			// behind; items added before the failure stay in the list.
			_batchUpdate = true;
			try
			{
				// Bounds come from the array itself so arrays with a non-zero lower bound are
				// walked fully.
				for (int i = value.GetLowerBound(0); i <= value.GetUpperBound(0); i++)
					Add(value[i]);
			}
			finally
			{
				_batchUpdate = false;
			}
		}

		/// <summary>
		/// Clears the collection.
		/// </summary>
		public virtual void Clear()
		{
			EventArgs e = new EventArgs();

			// Clearing raises one pair of events for the whole list, not a Removing/Removed per
			// item.
			OnClear(e);
			_list.Clear();
			OnClearComplete(e);
		}

		/// <summary>
		/// Returns true or false indicating whether the specified object is
		/// in the collection.
		/// </summary>
        /// <param name="value">The object.</param>
		public bool Contains(object value)
		{
			for (int i = 0; i < _list.Count; i++)
			{
				// Uses reference equality, unlike IndexOf which goes through ArrayList and so uses
				// Equals.
				if (_list[i] == value)
				{
					return true;
				}
			}
			return false;
		}

		/// <summary>
		/// Copies this collection to an array.
		/// </summary>
		/// <param name="array">The array to copy to.</param>
		/// <param name="arrayIndex">The index to begin the copy operation.</param>
		public void CopyTo(Array array, int arrayIndex)
		{
			_list.CopyTo(array, arrayIndex);
		}

		/// <summary>
		/// Copies this collection to an array.
		/// </summary>
		/// <param name="array">The array to copy to.</param>
		/// <param name="arrayIndex">The index to begin the copy operation.</param>
		public void CopyTo(object[] array, int arrayIndex)
		{
			_list.CopyTo((Array) array, arrayIndex);
		}

		/// <summary>
		/// Returns an enumerator that can iterate through the collection.
		/// </summary>
		public IEnumerator GetEnumerator()
		{
			return _list.GetEnumerator();
		}

        void ISerializable.GetObjectData(SerializationInfo info, StreamingContext context)
        {
            // The owner and batch flag are not written; only the item list round-trips.
            info.AddValue("Items", _list);
        }
		/// <summary>
		/// Retrieves an automatically-generated name for the collection.
		/// </summary>
		public string GetUniqueName()
		{
			bool nameFound = false;
			int index = 0;
			string name = null;
            string value;

			if (Count > 0)
			{
                System.Reflection.PropertyInfo pi;
                object[] args = new object[0];
                Type tType;

                // The Name property is looked up on the first item's type only, so every item must
                // expose a compatible string Name property.
                tType = this[0].GetType();
                pi = tType.GetProperty("Name");
                if (pi == null)
                    throw new ArgumentException(String.Format("Type '{0}' managed by collection '{1}' does not have a 'Name' property.", tType, GetType()));
				// Tries BaseName1, BaseName2, ... and returns the first not used by any item; for
				// names "PositionStyle1" and "PositionStyle3" the result is "PositionStyle2".
				while (!nameFound)
				{
					index++;
					name = BaseName + index.ToString();
					nameFound = true;

					foreach(object obj in this)
					{
                        value = (string) pi.GetValue(obj, null);
						// String.Compare here is case-sensitive and culture-aware; a null Name
						// never matches.
						nameFound = (String.Compare(value, name) != 0);
						if (!nameFound)
						{
							break;
						}
					}
				}
			}
			else
				name = BaseName + "1";

			return name;
		}

        /// <summary>
        /// Returns the index of the specified value in the collection.
        /// </summary>
        /// <param name="value">The object.</param>
        public int IndexOf(object value)
		{
			return _list.IndexOf(value);
		}

        /// <summary>
        /// Inserts the specified object into the collection.
        /// </summary>
        /// <param name="index">The position in the collection to insert the item.</param>
        /// <param name="value">The object.</param>
        public void Insert(int index, object value)
		{
			CollectionChangeEventArgs e = new CollectionChangeEventArgs(index, value);
			OnInsert(e);
			_list.Insert(index, value);
			OnInsertComplete(e);
        }

        /// <summary>
        /// Removes the object from the collection.
        /// </summary>
        /// <param name="value">The object.</param>
        public virtual void Remove(object value)
		{
			int i;

            // Only the first reference-equal occurrence is removed; if none matches, no event is
            // raised.
            for (i = 0; i <= _list.Count - 1; i++)
            {
                if (_list[i] == value)
                {
                    CollectionChangeEventArgs e = new CollectionChangeEventArgs(i, value);
                    OnRemove(e);
                    _list.RemoveAt(i);
                    OnRemoveComplete(e);
                    break;
                }
			}
		}

		/// <summary>
		/// Removes the object at the specified index from the collection.
		/// </summary>
		/// <param name="index">The collection index.</param>
		public virtual void RemoveAt(int index)
		{
			object value;
			
			// An invalid index throws here, before any Removing event is raised.
			value = _list[index];
			CollectionChangeEventArgs e = new CollectionChangeEventArgs(index, value);
			OnRemove(e);
			_list.RemoveAt(index);
			OnRemoveComplete(e);
        }

        /// <summary>
        /// Occurs before the collection is cleared.
        /// </summary>        
        public event EventHandler OnClearing;
        
        /// <summary>
        /// Occurs after the collection is cleared.
        /// </summary>        
        public event EventHandler OnCleared;
        
        /// <summary>
        /// Occurs before an object is removed from the collection.
        /// </summary>        
        public event CollectionChangeEventHandler OnRemoving;

        /// <summary>
        /// Occurs when an object is removed from the collection.
        /// </summary>        
        public event CollectionChangeEventHandler OnRemoved;

        /// <summary>
        /// Occurs before an object is inserted into the collection.
        /// </summary>        
        public event CollectionChangeEventHandler OnInserting;

        /// <summary>
        /// Occurs after an object is inserted into the collection.
        /// </summary>        
        public event CollectionChangeEventHandler OnInserted;

        private void OnClear(EventArgs e)
        {
            if (this.OnClearing != null)
                this.OnClearing(this, e);
        }

        private void OnClearComplete(EventArgs e)
        {
            if (this.OnCleared != null)
                this.OnCleared(this, e);
        }

        private void OnInsert(CollectionChangeEventArgs e)
        {
            if (this.OnInserting != null)
                this.OnInserting(this, e);
        }

        private void OnInsertComplete(CollectionChangeEventArgs e)
        {
            if (this.OnInserted != null)
                this.OnInserted(this, e);
        }

        /// <summary>
        /// Raises the <see cref="OnRemoving"/> event.
        /// </summary>
        protected void OnRemove(CollectionChangeEventArgs e)
        {
            if (this.OnRemoving != null)
                this.OnRemoving(this, e);
        }

        private void OnRemoveComplete(CollectionChangeEventArgs e)
        {
            if (this.OnRemoved != null)
                this.OnRemoved(this, e);
        }
        #endregion
    }
}
