/*
 * Lets the user name a style and save an object into the style gallery. The constructor fills the
 * combo box with the gallery's existing style names. Save is enabled only while the combo text is
 * non-empty, rechecked on every text or selection change. On Save, the name is trimmed, a trailing
 * ".xml" is dropped, and the user confirms before an existing style is overwritten; then SaveStyle
 * receives the name, ElementName and Object, and the dialog closes.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

namespace BRIRENEX.WebPlanner.Design
{
	/// <summary>
	/// Dialog that saves a style to the style gallery.
	/// </summary>
	internal class formGallerySave : System.Windows.Forms.Form
	{
		private System.Windows.Forms.Button buttonSave;
		private System.Windows.Forms.Button buttonCancel;
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.ComboBox comboBoxStyleNames;
		private System.Windows.Forms.ToolTip toolTip;
		private System.ComponentModel.IContainer components;
		private Gallery _gallery;
		private object _object;
		private string _elementName = "Style";

		public formGallerySave()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();

			// buttonSave_Click reuses this instance for StyleExists and SaveStyle.
			_gallery = new Gallery();
			foreach (string s in _gallery.Styles)
				comboBoxStyleNames.Items.Add(s);
			// An empty start leaves Save disabled until a name is typed or picked.
			comboBoxStyleNames.Text = string.Empty;

			SetControlStates();
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
            this.components = new System.ComponentModel.Container();
            this.buttonSave = new System.Windows.Forms.Button();
            this.buttonCancel = new System.Windows.Forms.Button();
            this.comboBoxStyleNames = new System.Windows.Forms.ComboBox();
            this.label1 = new System.Windows.Forms.Label();
            this.toolTip = new System.Windows.Forms.ToolTip(this.components);
            this.SuspendLayout();
            // 
            // buttonSave
            // 
            this.buttonSave.Location = new System.Drawing.Point(62, 73);
            this.buttonSave.Name = "buttonSave";
            this.buttonSave.TabIndex = 2;
            this.buttonSave.Text = "&Save";
            this.toolTip.SetToolTip(this.buttonSave, "Click this button to save the style to the specified filename.");
            this.buttonSave.Click += new System.EventHandler(this.buttonSave_Click);
            // 
            // buttonCancel
            // 
            this.buttonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.buttonCancel.Location = new System.Drawing.Point(141, 73);
            this.buttonCancel.Name = "buttonCancel";
            this.buttonCancel.TabIndex = 3;
            this.buttonCancel.Text = "Cancel";
            this.toolTip.SetToolTip(this.buttonCancel, "Click this button to close the Gallery without saving the style.");
            this.buttonCancel.Click += new System.EventHandler(this.buttonCancel_Click);
            // 
            // comboBoxStyleNames
            // 
            this.comboBoxStyleNames.Location = new System.Drawing.Point(8, 33);
            this.comboBoxStyleNames.Name = "comboBoxStyleNames";
            this.comboBoxStyleNames.Size = new System.Drawing.Size(208, 21);
            this.comboBoxStyleNames.TabIndex = 1;
            this.toolTip.SetToolTip(this.comboBoxStyleNames, "Enter a new style name or select an existing style name.");
            this.comboBoxStyleNames.TextChanged += new System.EventHandler(this.comboBoxStyleNames_TextChanged);
            this.comboBoxStyleNames.SelectedIndexChanged += new System.EventHandler(this.comboBox1_SelectedIndexChanged);
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(8, 9);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(152, 16);
            this.label1.TabIndex = 0;
            this.label1.Text = "Specify the name of the style:";
            // 
            // formGallerySave
            // 
            this.AcceptButton = this.buttonSave;
            this.CancelButton = this.buttonCancel;
            this.ClientSize = new System.Drawing.Size(224, 101);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.comboBoxStyleNames);
            this.Controls.Add(this.buttonSave);
            this.Controls.Add(this.buttonCancel);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "formGallerySave";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Save Style to Gallery";
            this.ResumeLayout(false);

		}
		#endregion

		public string ElementName
		{
			get { return _elementName; }
			set { _elementName = value; }
		}

		public object Object
		{
			get { return _object; }
			set { _object = value; }
		}

		private void SetControlStates()
		{
			// Whitespace-only text still enables Save; the click handler catches it after
			// trimming.
			buttonSave.Enabled = comboBoxStyleNames.Text.Length > 0;
		}

		private void buttonSave_Click(object sender, System.EventArgs e)
		{
			string name = comboBoxStyleNames.Text.Trim();
			// "Blue.XML" becomes "Blue"; a bare ".xml" becomes empty and triggers the missing-name
			// message.
			if (name.ToUpper().EndsWith(".XML"))
				name = name.Remove(name.Length - 4, 4);
			if (name.Length == 0)
			{
				MessageBox.Show("Please specify a style name.", "Missing style name", MessageBoxButtons.OK, MessageBoxIcon.Error);
				comboBoxStyleNames.Focus();
			}
			else
			{
				if (_gallery.StyleExists(name))
				{
					DialogResult result;

					result = MessageBox.Show(String.Format("Overwrite style '{0}'?", name), 
						"Confirm overwrite", MessageBoxButtons.YesNo, MessageBoxIcon.Question);
					// Answering No leaves the dialog open and saves nothing.
					if (result != DialogResult.Yes)
						return;
				}
				_gallery.SaveStyle(name, _elementName, _object);
				this.Close();
			}
		}

		private void buttonCancel_Click(object sender, System.EventArgs e)
		{
			this.Close();
		}

		private void comboBox1_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			SetControlStates();
		}

		private void comboBoxStyleNames_TextChanged(object sender, System.EventArgs e)
		{
			SetControlStates();
		}
	}
}
