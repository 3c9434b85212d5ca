using System;
using System.Collections;
using System.ComponentModel;
using System.IO;
using System.Reflection;
using System.Security.Permissions;
using System.Text;
using System.Web.UI.WebControls;
using System.Xml;

namespace BRIRENEX.WebPlanner.Design
{
	/// <summary>
	/// This class has methods to manage the repository of
	/// all styles for the planner.
	/// </summary>
class Gallery
{
    #region Private Variables

		string _elementName;
		string _location;
		/// <summary>
		/// Set by ApplyStyle and SaveStyle. SaveProps compares against _object to recognise the
		/// root object.
		/// </summary>
		object _object;
		ArrayList _styles;
		// Some properties we do not want to save in the style:
		static Hashtable omittedProperties;

		#endregion
        #region Constructors

    /// <summary>
        /// Initializes a new instance of the <see cref="Gallery"/> class. 
        /// </summary>
        public Gallery()
        
       {
			// Styles go to RootDir\Styles when the registry names a root, and otherwise to
			// Personal\WebPlanner\Styles. Each style is one XML file named after the style.
			String regdir = WebPlannerUtil.GetRegistryValue("RootDir");
			if(true == StringUtil.HasValue(regdir))
			{
				_location = Path.Combine(regdir, @"Styles");
			}
			else
			{
				regdir = Environment.GetFolderPath(Environment.SpecialFolder.Personal);
				if(false == StringUtil.HasValue(regdir))
					throw new Exception("Could not find directory for storage of styles.");
				regdir = Path.Combine(regdir, @"WebPlanner");
				_location = Path.Combine(regdir, @"Styles");
			}
			// Does nothing when the folder already exists.
			Directory.CreateDirectory(_location);

			_styles = new ArrayList();
			// Styles is a snapshot taken here. SaveStyle and setting Location do not refresh it.
			foreach (string xmlfile in Directory.GetFiles(_location, @"*.xml"))
				_styles.Add(Path.GetFileNameWithoutExtension(xmlfile));
		}
static Gallery()
        {
			// Used as a set keyed by DisplayName, and the values are unused. Adding a duplicate
			// name would throw during type initialisation.
			omittedProperties = new Hashtable();
			omittedProperties.Add("DataBindings", null);
			omittedProperties.Add("Controller", null);
			omittedProperties.Add("DataStore", null);
			omittedProperties.Add("Height", null);
			omittedProperties.Add("Width", null);
			omittedProperties.Add("ID", null);
			omittedProperties.Add("TotalRows", null);
			omittedProperties.Add("EnableViewState", null);
			omittedProperties.Add("Enabled", null);
			omittedProperties.Add("Visible", null);
			omittedProperties.Add("TabIndex", null);
			omittedProperties.Add("AccessKey", null);
			omittedProperties.Add("ToolTip", null);
			omittedProperties.Add("DataSource", null);
			omittedProperties.Add("DataMember", null);
        }
        #endregion

        #region Properties

        /// <summary>
        /// Gets or sets the location.
        /// </summary>
        /// <value>The location.</value>
		public string Location
		{
			get { return _location; }
			set 
			{ 
				_location = value; 
				if( !Directory.Exists(_location) )
					Directory.CreateDirectory(_location); 
			}
		}

		/// <summary>
		/// Gets the styles name list.
		/// </summary>
		/// <value>The styles.</value>
		public ArrayList Styles
		{
			get { return _styles;}
		}
		#endregion

        #region Methods
        /// <summary>
        /// Applies a style.
        /// </summary>
        /// <param name="styleName">Name of the style.</param>
        /// <param name="elementName">Name of the element.</param>
        /// <param name="recipient">The recipient.</param>
		public void ApplyStyle(string styleName, string elementName, object recipient)
		{
			_elementName = elementName;
			_object = recipient;

			// XmlResolver is null, so external DTDs and entities are not fetched.
			XmlReader reader = new XmlTextReader(String.Format(@"{0}\{1}.xml", _location, styleName)) { XmlResolver = null };
			try
			{
				while( reader.Read() )
				{
					// Every element with the given local name is applied, so repeated sections
					// load in order.
					if(reader.LocalName == _elementName)
						LoadProps(reader, recipient);
				}
			}
			finally
			{
				reader.Close();
			}
		}

		/// <summary>
		/// Reads the children of the current element into obj. An element with attributes is a
		/// simple property whose value is its first attribute. An element without attributes is a
		/// nested object, read recursively. Returns at the first end tag, which closes the current
		/// level.
		/// </summary>
		private void LoadProps(XmlReader reader, object obj)
		{
			PropertyDescriptorCollection descs = TypeDescriptor.GetProperties(obj);

			while( reader.Read() )
			{
				if(reader.NodeType == XmlNodeType.EndElement)
					return;

				if( reader.HasAttributes )
				{
					// Found an attribute
					if(descs[reader.LocalName] != null)
					{
						PropertyDescriptor pd = descs[reader.LocalName];

						// Properties that are neither strings nor convertible from a string are
						// left unchanged.
						if(pd.PropertyType == typeof(string))
							pd.SetValue(obj, reader.GetAttribute(0));
						else if(pd.Converter.CanConvertFrom(typeof(string)))

							pd.SetValue(obj, pd.Converter.ConvertFrom(reader.GetAttribute(0)));
					}
				}
				else
					if(reader.NodeType == XmlNodeType.Element)
					{
						// Found an element, expect a complex subobject 
						if(descs[reader.LocalName] != null)
						{
							// Grab object reference
							object subObj = descs[reader.LocalName].GetValue(obj);
							// A nested object that is null or unknown has its subtree skipped.
							if(subObj != null)
								LoadProps(reader, subObj);
							else
								reader.ReadInnerXml();
						}
						else
							// Unknown property not in supplied type
							reader.ReadInnerXml();
					}
			}
		}


        /// <summary>
        /// Saves the Props.
        /// </summary>
        /// <param name="writer">The writer.</param>
        /// <param name="obj">The OBJ.</param>
        /// <param name="propDescs">The prop decs.</param>
		public void SaveProps(XmlWriter writer, object obj, PropertyDescriptorCollection propDescs)
		{
			// Sorting by name keeps the file order stable between saves.
			propDescs.Sort();

			foreach(PropertyDescriptor pds in propDescs)
			{
				// iterate through each property
				if (pds.IsBrowsable)
				{
					if(pds.PropertyType == typeof(ListItemCollection))
					{
						continue;
					}
					else if(pds.PropertyType == typeof(PlannerEventCollection))
					{
						continue;
					}
					else if( (obj == _object) && omittedProperties.Contains(pds.DisplayName))
					{
						// Omitted names apply only to the root object. Nested properties with the
						// same name are still written.
						continue;
					}
					else if(pds.PropertyType.IsClass)
					{

						if(pds.PropertyType == typeof(string))
						{
							// The value goes in a val attribute, which LoadProps reads back as the
							// first attribute.
							writer.WriteStartElement(pds.DisplayName);
							writer.WriteAttributeString("val", Convert.ToString(pds.GetValue(obj)));
							writer.WriteEndElement();
						}
						else if(pds.GetValue(obj) != null)
						{
							writer.WriteStartElement(pds.DisplayName);
							// LoadProps ignores this comment node, since it acts only on elements.
							writer.WriteComment("subproperty " + pds.DisplayName);
							// This element carries no attributes, so LoadProps treats it as a
							// nested object.
							SaveProps(writer, pds.GetValue(obj), pds.GetChildProperties());
							writer.WriteEndElement();
						}
					}
					else
					{
						// Value types without a converter to string are not saved.
						if(pds.Converter.CanConvertTo(typeof(string)))
						{
							string val = pds.Converter.ConvertToString(pds.GetValue(obj));
							writer.WriteStartElement(pds.DisplayName);
							writer.WriteAttributeString("val", val);
							writer.WriteEndElement();
						}
					}
				}
			}
		}

        /// <summary>
        /// Saves the style.
        /// </summary>
        /// <param name="styleName">Name of the style.</param>
        /// <param name="elementName">Name of the element.</param>
        /// <param name="sourceObject">The source object.</param>
		public void SaveStyle(string styleName, string elementName, object sourceObject)
		{
			_elementName = elementName;
			_object = sourceObject;

			// An existing file with the same name is overwritten.
			XmlTextWriter writer = new XmlTextWriter(_location +
				@"\" + styleName + ".xml",
				Encoding.UTF8);

			writer.WriteStartDocument();
			try
			{
				writer.Formatting = Formatting.Indented;
				writer.Indentation = 2;
				writer.WriteComment(
					String.Format("Generated by {0} {1} on {2}", 
					"BRIRENEX Software",
					"WebPlanner2005",
					DateTime.Now));
				writer.WriteStartElement(_elementName);

				SaveProps(writer, _object, TypeDescriptor.GetProperties(_object));

				writer.WriteEndElement();
			}
			finally
			{
				// WriteEndDocument closes any open elements, so the file stays well-formed if
				// SaveProps throws.
				writer.WriteEndDocument();
				writer.Close();
			}
		}

		/// <summary>
		/// Determines if a style exists for an element.
		/// </summary>
		/// <param name="styleName">Name of the style.</param>
		/// <returns><c>true</c> if [style exists] [the specified style name]; otherwise, <c>false</c>.</returns>
		public bool StyleExists(string styleName)
		{
			if(null == styleName || 0 == styleName.Length)
				return false;
			// Checks the file system rather than Styles, so files added after construction are
			// also found.
			return File.Exists(String.Format(@"{0}\{1}.xml", _location, styleName));
		}
		#endregion
	} // end of 'Gallery'
} // end of namespace
