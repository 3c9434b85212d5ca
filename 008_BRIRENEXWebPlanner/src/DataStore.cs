using System;
using System.Collections;
using System.Collections.Specialized;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Data;
using BRIRENEX_WebPlanner = BRIRENEX.WebPlanner; 
using BRIRENEX.WebPlanner.Design;

namespace BRIRENEX.WebPlanner {

	/// <summary>
	/// Provides a base class for DataStore objects.
	/// </summary>
	[
	ToolboxItem(false)
	]
	public abstract class DataStore : BaseComponent, IDataStore, ISupportInitialize
	{

		/// <summary>
		/// Set only through the DataSet property; GetFieldNames and GetDataSource both return null
		/// while it is unset.
		/// </summary>
		private DataSet			_dataSet;
		private string			_endTimeField;
		/// <summary>
		/// Cached, sorted column names of the selected table, rebuilt when Table changes outside
		/// initialization and again at EndInit; null when no DataSet is set or the table is absent.
		/// </summary>
		private string[]		_fieldNames;
		/// <summary>
		/// True between BeginInit and EndInit, so Table assignments during designer deserialization
		/// do not query a DataSet that may not be assigned yet.
		/// </summary>
		private bool			_initializing;
		private string			_keyField;
		private string			_notesField;
		/// <summary>
		/// These three start empty rather than null, and their getters also map null to empty, so
		/// callers never see null for them.
		/// </summary>
		private string			_recurrencyField = String.Empty;
		private string			_firstStartTimeField = String.Empty;
		private string			_firstEndTimeField = String.Empty;
		private string			_resourceField;
		private string			_startTimeField;
		private string			_subjectField;
		private string			_table;

		///<overload>
		///<para>Provides the contract to insert a new <see cref="PlannerEvent"/> in the persistent store.</para>
		///</overload> 
		///<summary>
		///<para>Inserts the PlannerEvent in the persistent store.</para>
		///</summary>
		///<param name="plannerEvent">
		///<para>The <see cref="PlannerEvent "/>to insert in the persistent store.</para>
		///</param>
		///<returns>
		///<para>true if the PlannerEvent was successfully inserted, otherwise false.</para>
		///</returns>
		///<remarks>
		///<para>This method is called when a user tries to add a <see cref="PlannerEvent"/> on the current planner view.</para> 
		///</remarks>

		public abstract bool Insert(PlannerEvent plannerEvent);

		///<overload>
		///<para>Provides the contract for reading multiple <see cref="PlannerEvent"/> objects from the persistent
		///store.</para>
		///</overload> 
		///<summary>
		///<para>Reads all PlannerEvents from a persistent source.</para>
		///</summary>
		///<param name="planner" type="BRIRENEX.WebPlanner.IPlanner">
		///<para>The BRIRENEX.WebPlanner.IPlanner calling the method.</para>
		///</param>
		///<param name="events" type="BRIRENEX.WebPlanner.PlannerEventCollection">
		///<para>A BRIRENEX.WebPlanner.PlannerEventCollection into which to read the data.</para>
		///</param>
		///<returns type="BRIRENEX.WebPlanner.PlannerEventCollection">
		///<para>A BRIRENEX.WebPlanner.PlannerEventCollection containing the PlannerEvents.</para>
		///</returns>
		///<remarks>
		///<para>This method is called when a BRIRENEX.WebPlanner.Planner is rendered in a web form.</para>
		///</remarks>

		public abstract PlannerEventCollection Read(IPlanner planner, PlannerEventCollection events);

		///<summary>
		///<para>Updates a BRIRENEX.WebPlanner.PlannerEvent in the persistent store.</para>
		///</summary>
		///<param name="plannerEvent" type="BRIRENEX.WebPlanner.PlannerEvent">
		///<para>The BRIRENEX.WebPlanner.PlannerEvent to update in the persistent store.</para>
		///</param>
		///<remarks>
		///<para>This method is called when a BRIRENEX.WebPlanner.Planner updates a BRIRENEX.WebPlanner.PlannerEvent.</para>
		///</remarks>

		public abstract void Update(PlannerEvent plannerEvent);

		///<summary>
		///<para>Deletes a PlannerEvent from a persistent source.</para>
		///</summary>
		///<param name="plannerEvent" type="BRIRENEX.WebPlanner.PlannerEvent">
		///<para>The BRIRENEX.WebPlanner.PlannerEvent to delete from the persistent source.</para>
		///</param>
		///<remarks>
		///<para>This method is called when a BRIRENEX.WebPlanner.Planner deletes a BRIRENEX.WebPlanner.PlannerEvent.</para>
		///</remarks>

		public abstract void Delete(PlannerEvent plannerEvent);

		/// <summary>
		/// <para>Gets or sets a valid <see cref="DataSet"/></para>
		/// </summary>

		[
		Category("Data"),
		DefaultValue(null),
		Description("The DataSet defining the table holding the PlannerEvents."),
		RefreshProperties(RefreshProperties.All)
		]
		public DataSet DataSet {
			get{return _dataSet;}
			set {
				// Setting the DataSet does not refresh FieldNames; they are rebuilt only on the
				// next Table change or at EndInit.
				if(_dataSet != value) {
					_dataSet = value;
				}
			}
		}

		/// <summary>
		/// <para>Gets the names of all the fields in the selected <see cref="Table"/>.</para>
		/// </summary>
		[
		Browsable(false),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
		]
		public string[] FieldNames {get{return _fieldNames;}}

		/// <summary>
		/// <para>Gets or sets the name of the table holding the <see cref="PlannerEvent"/> objects.</para>
		/// </summary>

		[
		Category("Data"),
		DefaultValue(""),
		Description("The table in which PlannerEvents are stored."),
		RefreshProperties(RefreshProperties.All),
		TypeConverter(typeof(DataTableConverter))
		]
		public string Table {
			get{return _table;}
			set {	
				// The comparison uses the untrimmed value, so assigning " Events" when the stored
				// name is "Events" still counts as a change and refreshes the field names.
				if(_table != value){
					// Trimmed so that stray whitespace in a designer-entered name does not defeat
					// the lookup by name in GetFieldNames; null stays null.
					_table = value?.Trim();
					// Skipped during initialization because the DataSet may not be set yet;
					// EndInit rebuilds the field names once all properties are in place.
					if(!_initializing) {
						_fieldNames = GetFieldNames();
					}
				}
			}
		}

		/// <summary>
		/// <para>Gets or sets the name of the field containing the end time of a <see cref="PlannerEvent"/>.</para>
		/// </summary>

		[
		Category("Data fields"),
		DefaultValue(""),
		Description("The field containing the PlannerEvent's end time."),
		TypeConverter(typeof(FieldNameConverter))
		]
		public string EndTimeField {
			get{return _endTimeField;}
			set{_endTimeField = value;}
		}

		/// <summary>
		/// <para>Gets or sets the name of the field containing the unique ID of a 
		/// <see cref="PlannerEvent"/>.</para>
		/// </summary>

		[
		Category("Data fields"),
		DefaultValue(""),
		Description("The field used as a unique ID for the PlannerEvents."),
		TypeConverter(typeof(FieldNameConverter))
		]
		public string KeyField {
			get{return _keyField;}
			set{_keyField = value;}
		}

		/// <summary>
		/// <para>Gets or sets the name of the field containing the notes of a <see cref="PlannerEvent"/>.</para>
		/// </summary>

		[
		Category("Data fields"),
		DefaultValue(""),
		Description("The field containing the notes for a PlannerEvent."),
		TypeConverter(typeof(FieldNameConverter))
		]
		public string NotesField {
			get{return _notesField;}
			set{_notesField = value;}
		}

		/// <summary>
		/// <para>Gets or sets the name of the field containing the <see cref="Resource"/> identifier of a 
		/// <see cref="PlannerEvent"/></para>
		/// </summary>

		[
		Category("Data fields"),
		DefaultValue(""),
		Description("The field identifying the resource with which the PlannerEvent is associated."),
		TypeConverter(typeof(FieldNameConverter))
		]
		public string ResourceField {
			get{return _resourceField;}
			set{_resourceField = value;}
		}

		/// <summary>
		/// <para>Gets or sets the name of the field containing the start time of a <see cref="PlannerEvent"/></para>
		/// </summary>

		[
		Category("Data fields"),
		DefaultValue(""),
		Description("The field containing the PlannerEvent's start time."),
		TypeConverter(typeof(FieldNameConverter))
		]
		public string StartTimeField {
			get{return _startTimeField;}
			set{_startTimeField = value;}
		}

		/// <summary>
		/// <para>Gets or sets the name of the field containing the subject or caption of a <see cref="PlannerEvent"/></para>
		/// </summary>

		[
		Category("Data fields"),
		DefaultValue(""),
		Description("The name of the field containing the PlannerEvent subject or caption."),
		TypeConverter(typeof(FieldNameConverter))
		]
		public string SubjectField {
			get{return _subjectField;}
			set{_subjectField = value;}
		}

		/// <summary>
		/// <para>Gets or sets the name of the field containing the recurrency specification of a <see cref="PlannerEvent"/></para>
		/// </summary>

		[
		Category("Data fields"),
		DefaultValue(""),
		Description("The name of the field containing the PlannerEvent recurrency specification."),
		TypeConverter(typeof(FieldNameConverter))
		]
		public string RecurrencyField {
			// A null assignment is reported as an empty string, matching the initial value of the
			// field.
			get{return _recurrencyField??String.Empty;}
			set{_recurrencyField = value;}
		}

		/// <summary>
		/// <para>Gets or sets the name of the field containing the recurrency series minimum time of a <see cref="PlannerEvent"/></para>
		/// </summary>

		[
		Category("Data fields"),
		DefaultValue(""),
		Description("The name of the field containing the PlannerEvent recurrency series minimum time."),
		TypeConverter(typeof(FieldNameConverter))
		]
		public string FirstStartTimeField {
			get{return _firstStartTimeField??String.Empty;}
			set{_firstStartTimeField = value;}
		}


		/// <summary>
		/// <para>Gets or sets the name of the field containing the recurrency series maximum end time of a <see cref="PlannerEvent"/></para>
		/// </summary>

		[
		Category("Data fields"),
		DefaultValue(""),
		Description("The name of the field containing the PlannerEvent recurrency series maximum time."),
		TypeConverter(typeof(FieldNameConverter))
		]
		public string FirstEndTimeField {
			get{return _firstEndTimeField??String.Empty;}
			set{_firstEndTimeField = value;}
		}

		/// <summary>
		/// <para>Occurs after a <see cref="PlannerEvent"/> has been deleted.</para>
		/// </summary>

		[
		Category("Action"),
		Description("Occurs after a PlannerEvent has been deleted.")
		]
		public event PlannerEventEventHandler EventDeleted;

		/// <summary>
		/// <para>Occurs just before a <see cref="PlannerEvent"/> is deleted.</para>
		/// </summary>

		[
		Category("Action"),
		Description("Occurs just before a PlannerEvent is deleted.")
		]
		public event PlannerEventDeletingEventHandler EventDeleting;

		/// <summary>
		/// <para>Occurs after a <see cref="PlannerEvent"/> has been inserted.</para>
		/// </summary>

		[
		Category("Action"),
		Description("Occurs after a PlannerEvent has been inserted.")
		]
		public event PlannerEventEventHandler EventInserted;

		/// <summary>
		/// <para>Occurs just before a <see cref="PlannerEvent"/> is inserted.</para>
		/// </summary>

		[
		Category("Action"),
		Description("Occurs just before a PlannerEvent is inserted.")
		]
		public event PlannerEventInsertingEventHandler EventInserting;

		/// <summary>
		/// <para>Occurs after a <see cref="PlannerEvent"/> has been read from a persistent store.</para>
		/// </summary>

		[
		Category("Action"),
		Description("Occurs after a PlannerEvent has been retrieved from the database.")
		]
		public event PlannerEventEventHandler EventRetrieved;

		/// <summary>
		/// <para>Occurs after all <see cref="PlannerEvent"/> objects have been read from a persistent store.</para>
		/// </summary>

		[
		Category("Action"),
		Description("Occurs after all PlannerEvents have been retrieved from the database.")
		]
		public event PlannerCollectionEventHandler EventsRetrieved;

		/// <summary>
		/// <para>Occurs after a <see cref="PlannerEvent"/> has been updated.</para>
		/// </summary>

		[
		Category("Action"),
		Description("Occurs after a PlannerEvent has been updated.")
		]
		public event PlannerEventEventHandler EventUpdated;

		/// <summary>
		/// <para>Occurs just before a <see cref="PlannerEvent"/> is updated.</para>
		/// </summary>

		[
		Category("Action"),
		Description("Occurs just before a PlannerEvent is updated.")
		]
		public event PlannerEventEventHandler EventUpdating;

		/// <summary>
		/// Paired with EndInit; while this flag is set, Table changes leave FieldNames as they are.
		/// </summary>
		void ISupportInitialize.BeginInit() { _initializing = true;	}

		/// <summary>
		/// Creates a string containing a Globally Unique Identifier: For example, "137a1cb8-7e4c-4abe-a12f-2218e543ea6f".
		/// </summary>
		public string CreateKey() {
			return Guid.NewGuid().ToString();
		}
		
		void ISupportInitialize.EndInit() {
			_initializing	= false;
			// Rebuilt here because Table changes during initialization skipped the refresh.
			_fieldNames		= GetFieldNames();
		}

		/// <summary>
		/// <para>Returns a <see cref="IDbConnection"/> matching a specified name.</para>
		/// </summary>
		///<param name="connectionName" type="string">
		///<para>Name of the IDbConnection to find.</para>
		///</param>
		/// <returns>
		/// <para>The IDbConnection found or null.</para>
		/// </returns>

		protected IDbConnection FindConnection(string connectionName) {

			// Needs a sited component inside a container, which is only the case at design time;
			// Site is null otherwise.
			ComponentCollection components = Site.Container.Components;
			foreach(IComponent component in components) {
				if(component is IDbConnection) {
					IDbConnection conn = (IDbConnection)component;
					// Matching is by the component's site name, which is case-sensitive, not by
					// any property of the connection itself.
					if(component.Site.Name.Equals(connectionName)){
						return conn;
					}
				}
			}
			return null;
		}

		/// <summary>
		/// <para>Returns a <see cref="DataSet"/> matching a specified name.</para>
		/// </summary>
		///<param name="dataSetName" type="string">
		///<para>Name of the DataSet to find.</para>
		///</param>
		/// <returns>
		/// <para>The DataSet found or null.</para>
		/// </returns>

		protected DataSet FindDataSet(string dataSetName) {

			ComponentCollection components = Site.Container.Components;
			foreach(IComponent component in components) {
				if(component is DataSet) {
					DataSet dataSet = (DataSet)component;
					// Unlike FindConnection, this matches the DataSet's own DataSetName rather
					// than its site name; the first match in container order wins.
					if(dataSet.DataSetName.Equals(dataSetName)){
						return dataSet;
					}
				}
			}
			return null;
		}

		/// <summary>
		/// <para>Creates a collection of <see cref="PropertyDescriptor"/> objects from the public properties of a data item.</para>
		/// </summary>
		///<param name="dataItem" type="object">
		///<para>The data item to query.</para>
		///</param>
		///<returns type="HybridDictionary">
		///<para>A collection of PropertyDescriptor objects.</para>
		/// </returns>

		protected HybridDictionary GetColumnPropertyDescriptors(object dataItem) 
		{
			HybridDictionary propertyHash = new HybridDictionary();
			PropertyDescriptorCollection properties = TypeDescriptor.GetProperties(dataItem);
			foreach(PropertyDescriptor descriptor in properties) 
				{
					Type type = descriptor.PropertyType;
					TypeConverter converter = TypeDescriptor.GetConverter(type);
					// Only properties whose type can be converted to a string are kept, so
					// complex-typed properties are left out. Keys are property names, so a
					// duplicate name would make Add throw.
					if((converter != null) && converter.CanConvertTo(typeof(string))) 
						{
							propertyHash.Add(descriptor.Name, descriptor);
						}
				}
			return propertyHash;
		}

		/// <summary>
		/// <para>Returns the <see cref="IDbConnection"/> components of the design-time container.</para>
		/// </summary>

		internal protected ArrayList GetConnections() {

			ArrayList connectionNames = new ArrayList();
			ComponentCollection components = Site.Container.Components;
			foreach(IComponent component in components) {
				if(component is IDbConnection){
					connectionNames.Add(component);
				}
			}
			return connectionNames;
		}

		/// <summary>
		/// <para>Returns an object that holds all the back-end data.</para>
		/// </summary>
		/// <returns type="IEnumerable">
		/// <para>An object holding back-end data if successful, otherwise null.</para>
		/// </returns>
		protected virtual IEnumerable GetDataSource() {

			if(_dataSet == null) {
				return null;				
			}
			// DataSet does not implement IEnumerable, so this branch does not apply to it;
			// resolution then goes through IListSource.
			IEnumerable enumerable = _dataSet as IEnumerable;
			if (enumerable != null) {
				return enumerable;
			}
			IListSource listSource = _dataSet;
			if(listSource != null) {
				IList list = listSource.GetList();
				// When the list holds rows directly rather than a list of tables, it is returned
				// as it is.
				if(listSource.ContainsListCollection == false) {
					return list;
				}
				ITypedList typedList = list as ITypedList;
				if(typedList != null) {
					// An empty descriptor array asks for the top-level members, one descriptor per
					// table.
					PropertyDescriptorCollection pdc = typedList.GetItemProperties(new PropertyDescriptor[0]);
					PropertyDescriptor propDesc = null;
                    if(pdc != null && pdc.Count > 0) {
						string listName = this.Table;
						// With no Table selected the first member is used; otherwise the name is
						// looked up ignoring case.
						if(string.IsNullOrEmpty(listName)) {
							propDesc = pdc[0];
						}
						else {
							propDesc = pdc.Find(listName, true);
						}
						if(propDesc != null) {
							// The top-level list holds a single item that exposes each table as a
							// property, so the table's rows are read from item 0.
							object dataSource = list[0];
							object dataValue = propDesc.GetValue(dataSource);
							if(dataValue is IEnumerable) {
								return (IEnumerable) dataValue;
							}
						}
						// Reached when the named table is not found or its value is not
						// enumerable; the error stops rendering without a data source.
						throw new Exception("A list corresponding to the selected Table was not found.");
                    }
					else {
						throw new Exception("The selected data source did not contain any data members to which this control could bind.");
					}
				}
			}
			return null;
		}

		/// <summary>
		/// <para>Returns the design-time table names available in the current 
		/// <see cref="DataSet"/>, or an empty collection.</para>
		/// </summary>

		public ArrayList GetTableNames() {
			ArrayList dataMembers = new ArrayList();
			if(_dataSet != null){
				foreach(DataTable dataTable in _dataSet.Tables){
					dataMembers.Add(dataTable.TableName);
				}
			}
			return dataMembers;
		}

		private string [] GetFieldNames() {

			string [] names = null;
			if((_dataSet != null) && (_table != null)){
				// IndexOf returns -1 for an unknown table name, in which case null is returned
				// rather than an empty array.
				int tableIndex = _dataSet.Tables.IndexOf(_table);
				if(tableIndex > -1) {
					DataTable dataTable = _dataSet.Tables[tableIndex];
					names = new string[dataTable.Columns.Count];
					for(int i=0; i<dataTable.Columns.Count; i++) names[i]	= dataTable.Columns[i].ColumnName;
					// Sorted so that designer drop-downs list the columns alphabetically, not in
					// their column order.
					Array.Sort(names);
				}
			}
			return names;
		}

		/// <summary>
		/// <para>Raises the <see cref="EventDeleted"/> event.</para>
		/// </summary>

		public virtual void OnEventDeleted(PlannerEventEventArgs e) {if(EventDeleted != null) EventDeleted(this, e);}

		/// <summary>
		/// <para>Raises the <see cref="EventDeleting"/> event.</para>
		/// </summary>

		public virtual void OnEventDeleting(PlannerEventDeletingEventArgs e) {if(EventDeleting != null)EventDeleting(this, e);}

		/// <summary>
		/// <para>Raises the <see cref="EventInserted"/> event.</para>
		/// </summary>

		public virtual void OnEventInserted(PlannerEventEventArgs e) {if(EventInserted != null) EventInserted(this, e);}

		/// <summary>
		/// <para>Raises the <see cref="EventInserting"/> event.</para>
		/// </summary>

		public virtual void OnEventInserting(PlannerEventInsertingEventArgs e) {if(EventInserting != null)EventInserting(this, e);}

		/// <summary>
		/// <para>Raises the <see cref="EventRetrieved"/> event.</para>
		/// </summary>

		public virtual void OnEventRetrieved(PlannerEventEventArgs e) {if(EventRetrieved != null)EventRetrieved(this, e);}

		/// <summary>
		/// <para>Raises the <see cref="EventsRetrieved"/> event.</para>
		/// </summary>

		public virtual void OnEventsRetrieved(PlannerCollectionEventArgs e) {if(EventsRetrieved != null)EventsRetrieved(this, e);}

		/// <summary>
		/// <para>Raises the <see cref="EventUpdated"/> event.</para>
		/// </summary>

		public virtual void OnEventUpdated(PlannerEventEventArgs e) {if(EventUpdated != null) EventUpdated(this, e);}

		/// <summary>
		/// <para>Raises the <see cref="EventUpdating"/> event.</para>
		/// </summary>

		public virtual void OnEventUpdating(PlannerEventEventArgs e) {if(EventUpdating != null)EventUpdating(this, e);}

		/// <summary>
		/// <para>Resets all fields to their default values.</para>
		/// </summary>

		protected virtual void ResetFields() 
		{
			// Every field is reset to an empty string, not null, so getters without a null
			// fallback also return empty after a reset.
			_endTimeField			= string.Empty;
			_keyField				= string.Empty;
			_notesField				= string.Empty;
			_resourceField			= string.Empty;
			_startTimeField			= string.Empty;
			_subjectField			= string.Empty;
			_recurrencyField		= string.Empty;
			_firstStartTimeField	= string.Empty;
			_firstEndTimeField		= string.Empty;
		}
    }
}
