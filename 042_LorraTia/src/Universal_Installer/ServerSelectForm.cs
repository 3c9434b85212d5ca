/*
 * Modal dialog that lists the server names given to the constructor and returns the pick through
 * chosenServer and its own result field. Double-clicking an item or pressing Ok sets OK, and
 * Cancel sets Cancel. Closing the window any other way leaves result at None.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Universal_Installer.Properties;

namespace Universal_Installer
{
	public class ServerSelectForm : Form
	{
		public string chosenServer;

		public List<string> availableServers;

		public DialogResult result;

		private IContainer components;

		private GroupBox groupBox1;

		private ListBox ListBoxServers;

		private Button ButtonSelect;

		private Button ButtonCancel;

    public ServerSelectForm(List<string> available)
		{
			availableServers = available;
			InitializeComponent();
		}

		/// <summary>
		/// Hides Form.ShowDialog so callers get the result field rather than the form's
		/// DialogResult, which these handlers never set.
		/// </summary>
		public new DialogResult ShowDialog(IWin32Window parent)
		{
			base.ShowDialog(parent);
			return result;
		}

		private void ServerSelectForm_Load(object sender, EventArgs e)
		{
			ListBoxServers.BeginUpdate();
			ListBoxServers.Items.AddRange(availableServers.ToArray());
			ListBoxServers.EndUpdate();
			// Double-click is wired here rather than in InitializeComponent, so it only exists
			// once the form has loaded.
			ListBoxServers.DoubleClick += new EventHandler(ListBoxServers_DoubleClick);
		}

		private void ListBoxServers_DoubleClick(object sender, EventArgs e)
		{
			if (ListBoxServers.SelectedItem == null)
			{
				return;
			}
			chosenServer = ListBoxServers.SelectedItem.ToString();
			result = DialogResult.OK;
			Close();
		}

		private void ListBoxServers_SelectedIndexChanged(object sender, EventArgs e)
		{
			chosenServer = ListBoxServers.SelectedItem.ToString();
		}

		/// <summary>
		/// Relies on chosenServer as the selection handler left it; with nothing selected it stays
		/// null.
		/// </summary>
		private void ButtonSelect_Click(object sender, EventArgs e)
		{
			result = DialogResult.OK;
			Close();
		}

		private void ButtonCancel_Click(object sender, EventArgs e)
		{
			result = DialogResult.Cancel;
			Close();
		}

		protected override void Dispose(bool disposing)
		{
			if (disposing && components != null)
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		private void InitializeComponent()
		{
      System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ServerSelectForm));
      this.groupBox1 = new System.Windows.Forms.GroupBox();
      this.ListBoxServers = new System.Windows.Forms.ListBox();
      this.ButtonSelect = new System.Windows.Forms.Button();
      this.ButtonCancel = new System.Windows.Forms.Button();
      this.groupBox1.SuspendLayout();
      this.SuspendLayout();
      // 
      // groupBox1
      // 
      this.groupBox1.Controls.Add(this.ListBoxServers);
      this.groupBox1.Location = new System.Drawing.Point(16, 15);
      this.groupBox1.Margin = new System.Windows.Forms.Padding(4);
      this.groupBox1.Name = "groupBox1";
      this.groupBox1.Padding = new System.Windows.Forms.Padding(4);
      this.groupBox1.Size = new System.Drawing.Size(364, 421);
      this.groupBox1.TabIndex = 1;
      this.groupBox1.TabStop = false;
      this.groupBox1.Text = "Available Servers";
      // 
      // ListBoxServers
      // 
      this.ListBoxServers.FormattingEnabled = true;
      this.ListBoxServers.ItemHeight = 16;
      this.ListBoxServers.Location = new System.Drawing.Point(8, 23);
      this.ListBoxServers.Margin = new System.Windows.Forms.Padding(4);
      this.ListBoxServers.Name = "ListBoxServers";
      this.ListBoxServers.Size = new System.Drawing.Size(347, 388);
      this.ListBoxServers.TabIndex = 0;
      this.ListBoxServers.SelectedIndexChanged += new System.EventHandler(this.ListBoxServers_SelectedIndexChanged);
      // 
      // ButtonSelect
      // 
      this.ButtonSelect.Location = new System.Drawing.Point(207, 443);
      this.ButtonSelect.Margin = new System.Windows.Forms.Padding(4);
      this.ButtonSelect.Name = "ButtonSelect";
      this.ButtonSelect.Size = new System.Drawing.Size(173, 54);
      this.ButtonSelect.TabIndex = 2;
      this.ButtonSelect.Text = "Ok";
      this.ButtonSelect.UseVisualStyleBackColor = true;
      this.ButtonSelect.Click += new System.EventHandler(this.ButtonSelect_Click);
      // 
      // ButtonCancel
      // 
      this.ButtonCancel.Location = new System.Drawing.Point(16, 443);
      this.ButtonCancel.Margin = new System.Windows.Forms.Padding(4);
      this.ButtonCancel.Name = "ButtonCancel";
      this.ButtonCancel.Size = new System.Drawing.Size(173, 54);
      this.ButtonCancel.TabIndex = 3;
      this.ButtonCancel.Text = "Cancel";
      this.ButtonCancel.UseVisualStyleBackColor = true;
      this.ButtonCancel.Click += new System.EventHandler(this.ButtonCancel_Click);
      // 
      // ServerSelectForm
      // 
      this.AutoScaleDimensions = new System.Drawing.SizeF(8F, 16F);
      this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
      this.ClientSize = new System.Drawing.Size(396, 512);
      this.Controls.Add(this.ButtonCancel);
      this.Controls.Add(this.ButtonSelect);
      this.Controls.Add(this.groupBox1);
      this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
      this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
      this.Margin = new System.Windows.Forms.Padding(4);
      this.MaximizeBox = false;
      this.MinimizeBox = false;
      this.Name = "ServerSelectForm";
      this.Text = "SQL Server Selection";
      this.Load += new System.EventHandler(this.ServerSelectForm_Load);
      this.groupBox1.ResumeLayout(false);
      this.ResumeLayout(false);

		}
	}
}
