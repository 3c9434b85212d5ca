/*
 * Shows the styles held by a Gallery, previews the selected style and applies it to the Object
 * property when Load is clicked. Each selection change renders a sample planner into an HTML file
 * in the gallery folder, and the browser control displays it. Once the browser finishes loading,
 * that file is deleted. All handlers use the Gallery instance that Gallery_Load creates, so they
 * depend on the form having loaded first. Delete removes a style's XML file after the user
 * confirms, and then selects a neighbouring item.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using System.IO;
using System.Resources;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace BRIRENEX.WebPlanner.Design
{
	internal class formGalleryLoad : System.Windows.Forms.Form
	{
		private System.Windows.Forms.Button buttonDelete;
		private System.Windows.Forms.Button buttonCancel;
		private System.Windows.Forms.Label labelAvailable;
		private System.Windows.Forms.ListBox listBoxStyles;
		private System.Windows.Forms.Label labelPreview;
		private System.Windows.Forms.ToolTip toolTip;
		private AxSHDocVw.AxWebBrowser browserPreview;
		private System.Windows.Forms.Button buttonLoad;
		private System.Windows.Forms.GroupBox bevel;
		private System.ComponentModel.IContainer components;
		/// <summary>
		/// Path of the most recent preview HTML file. GeneratePreview sets it before writing the
		/// file, and browserPreview_DocumentComplete deletes that file.
		/// </summary>
		private string _lastTmpFile;

		public formGalleryLoad()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			if (disposing)
			{
				if (components != null) 
				{
					components.Dispose();
				}
			}
			base.Dispose(disposing);
		}

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(formGalleryLoad));
			this.listBoxStyles = new System.Windows.Forms.ListBox();
			this.buttonCancel = new System.Windows.Forms.Button();
			this.buttonLoad = new System.Windows.Forms.Button();
			this.buttonDelete = new System.Windows.Forms.Button();
			this.labelAvailable = new System.Windows.Forms.Label();
			this.labelPreview = new System.Windows.Forms.Label();
			this.toolTip = new System.Windows.Forms.ToolTip(this.components);
			this.browserPreview = new AxSHDocVw.AxWebBrowser();
			this.bevel = new System.Windows.Forms.GroupBox();
			((System.ComponentModel.ISupportInitialize)(this.browserPreview)).BeginInit();
			this.SuspendLayout();
			// 
			// listBoxStyles
			// 
			this.listBoxStyles.Anchor = ((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
				| System.Windows.Forms.AnchorStyles.Left);
			this.listBoxStyles.Location = new System.Drawing.Point(8, 24);
			this.listBoxStyles.Name = "listBoxStyles";
			this.listBoxStyles.Size = new System.Drawing.Size(232, 329);
			this.listBoxStyles.TabIndex = 1;
			this.toolTip.SetToolTip(this.listBoxStyles, "The list of available styles. To load a style, select it and click the OK button" +
				".");
			this.listBoxStyles.SelectedIndexChanged += new System.EventHandler(this.listBoxStyles_SelectedIndexChanged);
			// 
			// buttonCancel
			// 
			this.buttonCancel.Anchor = (System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right);
			this.buttonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.buttonCancel.Location = new System.Drawing.Point(714, 416);
			this.buttonCancel.Name = "buttonCancel";
			this.buttonCancel.TabIndex = 9;
			this.buttonCancel.Text = "Cancel";
			this.toolTip.SetToolTip(this.buttonCancel, "Click this button to close the Gallery without selecting a style.");
			// 
			// buttonLoad
			// 
			this.buttonLoad.Anchor = (System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right);
			this.buttonLoad.DialogResult = System.Windows.Forms.DialogResult.OK;
			this.buttonLoad.Location = new System.Drawing.Point(632, 416);
			this.buttonLoad.Name = "buttonLoad";
			this.buttonLoad.TabIndex = 8;
			this.buttonLoad.Text = "&Load";
			this.toolTip.SetToolTip(this.buttonLoad, "Click this button to load the currently-selected style.");
			this.buttonLoad.Click += new System.EventHandler(this.buttonLoad_Click);
			// 
			// buttonDelete
			// 
			this.buttonDelete.Anchor = (System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left);
			this.buttonDelete.Location = new System.Drawing.Point(96, 368);
			this.buttonDelete.Name = "buttonDelete";
			this.buttonDelete.Size = new System.Drawing.Size(65, 23);
			this.buttonDelete.TabIndex = 7;
			this.buttonDelete.Text = "&Delete";
			this.toolTip.SetToolTip(this.buttonDelete, "Click this button to delete the currently-selected style.");
			this.buttonDelete.Click += new System.EventHandler(this.buttonDelete_Click);
			// 
			// labelAvailable
			// 
			this.labelAvailable.AutoSize = true;
			this.labelAvailable.Location = new System.Drawing.Point(8, 8);
			this.labelAvailable.Name = "labelAvailable";
			this.labelAvailable.Size = new System.Drawing.Size(86, 16);
			this.labelAvailable.TabIndex = 0;
			this.labelAvailable.Text = "Available styles:";
			// 
			// labelPreview
			// 
			this.labelPreview.AutoSize = true;
			this.labelPreview.Location = new System.Drawing.Point(248, 8);
			this.labelPreview.Name = "labelPreview";
			this.labelPreview.Size = new System.Drawing.Size(48, 16);
			this.labelPreview.TabIndex = 2;
			this.labelPreview.Text = "Preview:";
			// 
			// browserPreview
			// 
			this.browserPreview.Anchor = (((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
				| System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right);
			this.browserPreview.Enabled = true;
			this.browserPreview.Location = new System.Drawing.Point(248, 24);
			this.browserPreview.OcxState = ((System.Windows.Forms.AxHost.State)(resources.GetObject("browserPreview.OcxState")));
			this.browserPreview.Size = new System.Drawing.Size(542, 374);
			this.browserPreview.TabIndex = 13;
			this.browserPreview.TabStop = false;
			this.browserPreview.DocumentComplete += new AxSHDocVw.DWebBrowserEvents2_DocumentCompleteEventHandler(this.browserPreview_DocumentComplete);
			// 
			// bevel
			// 
			this.bevel.Anchor = ((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right);
			this.bevel.Location = new System.Drawing.Point(8, 400);
			this.bevel.Name = "bevel";
			this.bevel.Size = new System.Drawing.Size(784, 2);
			this.bevel.TabIndex = 14;
			this.bevel.TabStop = false;
			// 
			// formGalleryLoad
			// 
			this.AcceptButton = this.buttonLoad;
			this.CancelButton = this.buttonCancel;
			this.ClientSize = new System.Drawing.Size(800, 445);
			this.Controls.Add(this.bevel);
			this.Controls.Add(this.browserPreview);
			this.Controls.Add(this.labelPreview);
			this.Controls.Add(this.labelAvailable);
			this.Controls.Add(this.buttonDelete);
			this.Controls.Add(this.buttonLoad);
			this.Controls.Add(this.buttonCancel);
			this.Controls.Add(this.listBoxStyles);
			this.MinimizeBox = false;
			this.MinimumSize = new System.Drawing.Size(424, 280);
			this.Name = "formGalleryLoad";
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Text = "Load Style from Gallery";
			this.toolTip.SetToolTip(this, "Click this button to save the current style as the currently-specified style name" +
				".");
			this.Closing += new System.ComponentModel.CancelEventHandler(this.Gallery_Closing);
			this.Load += new System.EventHandler(this.Gallery_Load);
			((System.ComponentModel.ISupportInitialize)(this.browserPreview)).EndInit();
			this.ResumeLayout(false);

		}
		#endregion

		#region Fields and Properties

		private string _elementName = "Style";
		/// <summary>
		/// Target that buttonLoad_Click passes to Gallery.ApplyStyle, together with ElementName.
		/// </summary>
		private object _object;
		/// <summary>
		/// Created in Gallery_Load before any item is selected, so the SelectedIndexChanged raised
		/// there can already use it.
		/// </summary>
		private Gallery _gallery;

		public string ElementName
		{
			get	{ return _elementName; }
			set	{ _elementName = value; }
		}

		public object Object
		{
			set	{ _object = value; }
			get { return _object; }
		}

		#endregion

		#region Gallery Functions
		
		private void textBoxStyleName_TextChanged(object sender, System.EventArgs e)
		{
			SetControlStates();
		}

		private void browserPreview_DocumentComplete(object sender, AxSHDocVw.DWebBrowserEvents2_DocumentCompleteEvent e)
		{
			// File.Exists returns false for null, so this step is skipped before any preview
			// exists. Navigating to about:blank also lands here and removes the last preview file.
			if (File.Exists(_lastTmpFile))
				File.Delete(_lastTmpFile);
		}

		private void buttonDelete_Click(object sender, System.EventArgs e)
		{
			int index = listBoxStyles.SelectedIndex;
			if (index < 0)
				return;
			string styleName = listBoxStyles.SelectedItem.ToString();
			if (MessageBox.Show(
				string.Format("Do you really wish to delete style '{0}'?", styleName),
				"Confirm deletion of style", 
				MessageBoxButtons.YesNo,
				MessageBoxIcon.Question,
				MessageBoxDefaultButton.Button1
				) == DialogResult.Yes)
			{
				// Each style is stored as "<name>.xml" in the gallery folder, and the name is the
				// list item's text.
				File.Delete(_gallery.Location + "\\" + styleName + ".xml");
				listBoxStyles.Items.RemoveAt(index);
				// Keeps a selection near the removed item. For example, with three items, deleting
				// index 2 leaves two, so index 1 is selected. Deleting index 0 selects the item
				// that moved into slot 0.
				if (listBoxStyles.Items.Count == 0)
					listBoxStyles.SelectedIndex = -1;
				else if (index > listBoxStyles.Items.Count - 1)
					listBoxStyles.SelectedIndex = index - 1;
				else
					listBoxStyles.SelectedIndex = index;
			}
		}

		#endregion

		#region Events. You can screw up everything from now on!

		private void Gallery_Load(object sender, System.EventArgs e)
		{
			// Fill each control, ready to oblige the user
			_gallery = new Gallery();
			foreach (string element in _gallery.Styles)
				listBoxStyles.Items.Add(element);
			// Selecting the first item raises SelectedIndexChanged, which builds the first
			// preview.
			if (listBoxStyles.Items.Count > 0)
				listBoxStyles.SelectedIndex = 0;

			// Update all controls
			SetControlStates();
		}

		private void buttonLoad_Click(object sender, System.EventArgs e)
		{
			if (listBoxStyles.SelectedIndex < 0)
				return;
			
			// The finally block restores the cursor even if ApplyStyle throws. The button's
			// DialogResult of OK then closes the form.
			Cursor.Current = Cursors.WaitCursor;
			try
			{
				_gallery.ApplyStyle(listBoxStyles.SelectedItem.ToString(), _elementName, _object);
			}
			finally
			{
				Cursor.Current = Cursors.Default;
			}
		}

		private void Gallery_Closing(object sender, System.ComponentModel.CancelEventArgs e)
		{
		}

		private void listBoxStyles_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			// Generate a preview
			if (listBoxStyles.SelectedIndex >= 0)
			{
				GeneratePreview(listBoxStyles.SelectedItem.ToString());
			}
			else
			{
				// With nothing selected, a blank page replaces the stale preview.
				object navigateTarget = "about:blank";
				object navigateEmpty = "";
				browserPreview.Navigate2(ref navigateTarget, ref navigateEmpty, ref navigateEmpty, ref navigateEmpty, ref navigateEmpty);
			}

			// Reset the control states (this is required to allow the OK button to be enabled if the style name is filled)
			SetControlStates();
		}

		private void GeneratePreview(string styleName)
		{
			// The preview is written as "<Location>\<styleName>.html", next to the style's XML
			// file.
			string previewFile = string.Format(
				"{0}{1}{2}.html",
				_gallery.Location, 
				@"\", 
				styleName);
			_lastTmpFile = previewFile;

			// Create the planner we will use to create a preview
			WebPlannerCracker planner = new WebPlannerCracker();
			// The finally block disposes the planner even if applying the style or rendering
			// fails. The browser is only navigated when no exception escapes.
			try
			{
				// Load the style from the gallery
				_gallery.ApplyStyle(styleName, _elementName, planner);

				// Create some placeholder events so that something will actually draw on the preview
				planner.Positions.SetCount(2);
				
				// Create the first event
				PlannerEvent plannerEvent = (PlannerEvent)planner.DefaultEvent.Clone();
				plannerEvent.Position = 0;
				plannerEvent.StartTime = WebPlannerUtil.CellToDateTime(planner, 0, 0, true);
				plannerEvent.EndTime = WebPlannerUtil.CellToDateTime(planner, 3, 0, false);
				plannerEvent.ResourceID = 0;
				plannerEvent.Caption.Text = "Unselected event";
				plannerEvent.Text.Add(new ListItem("Description of event"));
				plannerEvent.UpdateTimes();
				planner.Items.Add(plannerEvent);

				// Create the second event
				plannerEvent = (PlannerEvent)planner.DefaultEvent.Clone();
				// Falls back to position 0 if the applied style leaves only one position after
				// SetCount(2).
				plannerEvent.Position = (planner.Positions.Count == 1 ? 0 : 1);
				plannerEvent.StartTime = WebPlannerUtil.CellToDateTime(planner, 1, 1, true);
				plannerEvent.EndTime = WebPlannerUtil.CellToDateTime(planner, 5, 1, false);
				plannerEvent.ResourceID = 0;
				// Only this event is marked Selected, so the preview shows both the selected and
				// unselected appearance.
				plannerEvent.Selected = true;
				plannerEvent.Caption.Text = "Selected event";
				plannerEvent.Text.Add(new ListItem("Description of event"));
				plannerEvent.UpdateTimes();
				planner.Items.Add(plannerEvent);

				// Pop the generated HTML into the file that we will use
				FileStream stream = new FileStream(previewFile, FileMode.Create);
				StreamWriter writer = new StreamWriter(stream);
				try
				{
					HtmlTextWriter hw = new HtmlTextWriter(writer);
					try
					{
						planner.Render(hw);
						hw.Flush();
					}
					finally
					{
						hw.Close();
					}
				}
				finally
				{
					writer.Close();
				}
			}
			finally
			{
				planner.Dispose();
			}

			// Navigate the browser to the temporary file we've just created
			object navigateTarget = previewFile;
			object navigateEmpty = "";
			browserPreview.Navigate2(ref navigateTarget, ref navigateEmpty, ref navigateEmpty, ref navigateEmpty, ref navigateEmpty);
		}

		/// <summary>
		/// Load is enabled only while a list item is selected, which matches the guard in
		/// buttonLoad_Click.
		/// </summary>
		private void SetControlStates()
		{
			// Depending on what style is selected, determine whether we have the right to click Load
			buttonLoad.Enabled = (listBoxStyles.SelectedItem != null);
		}

		#endregion
	}
}
