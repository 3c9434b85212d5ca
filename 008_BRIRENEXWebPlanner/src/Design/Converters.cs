using System;
using System.Collections;
using System.ComponentModel;
using System.Web.UI.Design.WebControls;

namespace BRIRENEX.WebPlanner.Design
{
	/// <summary>Shows a settings object as an expandable node in the property grid.</summary>
	public class DateItemConverter : ExpandableObjectConverter {}
	public class DetailEditConverter : ExpandableObjectConverter {}
	public class PopupEditConverter : ExpandableObjectConverter {}
	public class MonthPlannerGlyphsConverter : ExpandableObjectConverter {}
	public class MonthPlannerStyleConverter : ExpandableObjectConverter {}
	public class PlannerDisplayConverter : ExpandableObjectConverter {}
	public class PlannerEventConverter : ExpandableObjectConverter {}
	public class PlannerEventCaptionConverter : ExpandableObjectConverter {}
	public class PlannerModeConverter : ExpandableObjectConverter {}
	public class PlannerSideBarConverter : ExpandableObjectConverter {}
	public class PlannerTitleStyleConverter : ExpandableObjectConverter {}
	public class PlannerHeaderConverter : ExpandableObjectConverter {}
	public class HeaderGroupConverter : ExpandableObjectConverter {}
	public class PlannerCompletionConverter : ExpandableObjectConverter {}

	/// <summary>Reads and writes a time of day ("08:30") as a TimeSpan.</summary>
	public class TimeSpanConverter : System.ComponentModel.TimeSpanConverter {}

	/// <summary>The month number (1 to 12) of a planner.</summary>
	public class StartMonthNamesConverter : Int32Converter {}

	/// <summary>Offers the registered planner type names (PlannerMode.PlannerTypes).</summary>
	public class PlannerTypeConverter : StringConverter
	{
		public override bool GetStandardValuesSupported(ITypeDescriptorContext context) { return true; }
		public override StandardValuesCollection GetStandardValues(ITypeDescriptorContext context)
		{
			return new StandardValuesCollection(new ArrayList(PlannerMode.PlannerTypes.Keys));
		}
	}

	/// <summary>Offers the tables of the DataStore's DataSet.</summary>
	public class DataTableConverter : StringConverter
	{
		public override bool GetStandardValuesSupported(ITypeDescriptorContext context) { return context != null && context.Instance is DataStore; }
		public override StandardValuesCollection GetStandardValues(ITypeDescriptorContext context)
		{
			return new StandardValuesCollection(((DataStore)context.Instance).GetTableNames());
		}
	}

	/// <summary>Offers the field names of the DataStore's table.</summary>
	public class FieldNameConverter : StringConverter
	{
		public override bool GetStandardValuesSupported(ITypeDescriptorContext context) { return context != null && context.Instance is DataStore; }
		public override StandardValuesCollection GetStandardValues(ITypeDescriptorContext context)
		{
			string[] names = ((DataStore)context.Instance).FieldNames;
			return new StandardValuesCollection(names == null ? new string[0] : names);
		}
	}

	/// <summary>Designer of the MonthPlanner, the same data-bound designer as the WebPlanner's base.</summary>
	public class MonthPlannerDesigner : DataBoundControlDesigner {}
}

namespace BRIRENEX.WebPlanner.Design
{
	using System.ComponentModel.Design;
	using System.Drawing;
	using System.IO;
	using System.Windows.Forms;

	/// <summary>Offers the IDs of the controllers on the page.</summary>
	public class ControllerConverter : StringConverter
	{
		public override bool GetStandardValuesSupported(ITypeDescriptorContext context) { return context != null && context.Container != null; }
		public override StandardValuesCollection GetStandardValues(ITypeDescriptorContext context)
		{
			return new StandardValuesCollection(ComponentNames(context, typeof(IController)));
		}

		internal static ArrayList ComponentNames(ITypeDescriptorContext context, Type type)
		{
			ArrayList names = new ArrayList();
			if (context != null && context.Container != null)
				foreach (IComponent c in context.Container.Components)
					if (type.IsInstanceOfType(c) && c.Site != null) names.Add(c.Site.Name);
			names.Sort();
			return names;
		}
	}

	/// <summary>Offers the IDs of the data stores on the page.</summary>
	public class DataStoreConverter : StringConverter
	{
		public override bool GetStandardValuesSupported(ITypeDescriptorContext context) { return context != null && context.Container != null; }
		public override StandardValuesCollection GetStandardValues(ITypeDescriptorContext context)
		{
			return new StandardValuesCollection(ControllerConverter.ComponentNames(context, typeof(IDataStore)));
		}
	}

	/// <summary>The image picker of the ImageUrlEditor: the images of DefaultDir, or a typed path.</summary>
	public class SelectImageUrlForm : Form
	{
		private ListBox _files = new ListBox();
		private TextBox _value = new TextBox();
		private string _defaultDir = string.Empty;

		public SelectImageUrlForm()
		{
			Text = "Select image";
			ClientSize = new Size(360, 300);
			_value.Dock = DockStyle.Top;
			_files.Dock = DockStyle.Fill;
			Button ok = new Button(), cancel = new Button();
			ok.Text = "OK"; ok.DialogResult = DialogResult.OK; ok.Dock = DockStyle.Bottom;
			cancel.Text = "Cancel"; cancel.DialogResult = DialogResult.Cancel; cancel.Dock = DockStyle.Bottom;
			AcceptButton = ok; CancelButton = cancel;
			Controls.AddRange(new Control[] {_files, _value, ok, cancel});
			_files.SelectedIndexChanged += delegate { if (_files.SelectedItem != null) _value.Text = Path.Combine(_defaultDir, (string)_files.SelectedItem); };
		}

		public string DefaultDir
		{
			get {return _defaultDir;}
			set {_defaultDir = value; UpdateFileList();}
		}

		public string Value
		{
			get {return _value.Text;}
			set {_value.Text = value;}
		}

		public void UpdateFileList()
		{
			_files.Items.Clear();
			if (_defaultDir.Length == 0 || !Directory.Exists(_defaultDir)) return;
			foreach (string f in Directory.GetFiles(_defaultDir))
			{
				string ext = Path.GetExtension(f).ToLowerInvariant();
				if (ext == ".gif" || ext == ".jpg" || ext == ".jpeg" || ext == ".png" || ext == ".bmp")
					_files.Items.Add(Path.GetFileName(f));
			}
		}
	}
}
