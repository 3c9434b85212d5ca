/*
 * An about dialog whose designer-built labels are overwritten on Load with the assembly version
 * and with registration details read from the current user's registry. If both a name and a serial
 * number are found, they are shown with no link. Otherwise an unlicensed notice with a clickable
 * span is shown. Each link opens the same web address.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace BRIRENEX.WebPlanner.Design
{
  class frmAbout : Form
  {
    private LinkLabel lnkFreeUpdate;
    private LinkLabel lnkHomepage;
    private Label labelTitle;
    private Button buttonOk;
    private Label labelCopyright;
    private LinkLabel labelRegistration;
    public frmAbout()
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
      base.Dispose(disposing);
    }

    #region Windows Form Designer generated code
    /// <summary>
    /// Required method for Designer support - do not modify
    /// the contents of this method with the code editor.
    /// </summary>
    private void InitializeComponent()
    {
      System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmAbout));
      this.labelTitle = new System.Windows.Forms.Label();
      this.lnkHomepage = new System.Windows.Forms.LinkLabel();
      this.lnkFreeUpdate = new System.Windows.Forms.LinkLabel();
      this.buttonOk = new System.Windows.Forms.Button();
      this.labelCopyright = new System.Windows.Forms.Label();
      this.labelRegistration = new System.Windows.Forms.LinkLabel();
      this.SuspendLayout();
      // 
      // labelTitle
      // 
      this.labelTitle.AutoSize = true;
      this.labelTitle.BackColor = System.Drawing.Color.Transparent;
      this.labelTitle.Font = new System.Drawing.Font("Arial", 10F, System.Drawing.FontStyle.Bold);
      this.labelTitle.ForeColor = System.Drawing.Color.Gainsboro;
      this.labelTitle.Location = new System.Drawing.Point(184, 4);
      this.labelTitle.Name = "labelTitle";
      this.labelTitle.Size = new System.Drawing.Size(221, 16);
      this.labelTitle.TabIndex = 1;
      this.labelTitle.Text = "BRIRENEX Software <product name>";
      // 
      // lnkHomepage
      // 
      this.lnkHomepage.BackColor = System.Drawing.Color.Transparent;
      this.lnkHomepage.Font = new System.Drawing.Font("Tahoma", 8.25F);
      this.lnkHomepage.ForeColor = System.Drawing.Color.White;
      this.lnkHomepage.LinkArea = new System.Windows.Forms.LinkArea(40, 31);
      this.lnkHomepage.LinkColor = System.Drawing.Color.Silver;
      this.lnkHomepage.Location = new System.Drawing.Point(184, 42);
      this.lnkHomepage.Name = "lnkHomepage";
      this.lnkHomepage.Size = new System.Drawing.Size(234, 35);
      this.lnkHomepage.TabIndex = 4;
      this.lnkHomepage.TabStop = true;
      this.lnkHomepage.Text = "Visit BRIRENEX Software on the Internet: http://www.torvetra.com";
      this.lnkHomepage.VisitedLinkColor = System.Drawing.Color.Silver;
      this.lnkHomepage.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.lnkHomepage_LinkClicked);
      // 
      // lnkFreeUpdate
      // 
      this.lnkFreeUpdate.BackColor = System.Drawing.Color.Transparent;
      this.lnkFreeUpdate.Font = new System.Drawing.Font("Tahoma", 8.25F);
      this.lnkFreeUpdate.ForeColor = System.Drawing.Color.White;
      this.lnkFreeUpdate.LinkArea = new System.Windows.Forms.LinkArea(67, 26);
      this.lnkFreeUpdate.LinkColor = System.Drawing.Color.Silver;
      this.lnkFreeUpdate.Location = new System.Drawing.Point(184, 77);
      this.lnkFreeUpdate.Name = "lnkFreeUpdate";
      this.lnkFreeUpdate.Size = new System.Drawing.Size(307, 44);
      this.lnkFreeUpdate.TabIndex = 6;
      this.lnkFreeUpdate.TabStop = true;
      this.lnkFreeUpdate.Text = "Registered Users, stay up to date with updates for this product by logging in to Y" +
          "our Account on the BRIRENEX Software Website.";
      this.lnkFreeUpdate.VisitedLinkColor = System.Drawing.Color.Silver;
      this.lnkFreeUpdate.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.lnkFreeUpdate_LinkClicked);
      // 
      // buttonOk
      // 
      this.buttonOk.DialogResult = System.Windows.Forms.DialogResult.OK;
      this.buttonOk.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
      this.buttonOk.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
      this.buttonOk.Location = new System.Drawing.Point(448, 344);
      this.buttonOk.Name = "buttonOk";
      this.buttonOk.Size = new System.Drawing.Size(53, 24);
      this.buttonOk.TabIndex = 9;
      this.buttonOk.Text = "Close";
      // 
      // labelCopyright
      // 
      this.labelCopyright.BackColor = System.Drawing.Color.Transparent;
      this.labelCopyright.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
      this.labelCopyright.Location = new System.Drawing.Point(45, 319);
      this.labelCopyright.Name = "labelCopyright";
      this.labelCopyright.Size = new System.Drawing.Size(204, 15);
      this.labelCopyright.TabIndex = 12;
      this.labelCopyright.Text = "Copyright ©2003-2007, BRIRENEX Software";
      // 
      // labelRegistration
      // 
      this.labelRegistration.ActiveLinkColor = System.Drawing.Color.Yellow;
      this.labelRegistration.BackColor = System.Drawing.Color.Transparent;
      this.labelRegistration.Font = new System.Drawing.Font("Tahoma", 8.25F);
      this.labelRegistration.ForeColor = System.Drawing.Color.Yellow;
      this.labelRegistration.LinkColor = System.Drawing.Color.Yellow;
      this.labelRegistration.Location = new System.Drawing.Point(184, 122);
      this.labelRegistration.Name = "labelRegistration";
      this.labelRegistration.Size = new System.Drawing.Size(295, 78);
      this.labelRegistration.TabIndex = 15;
      this.labelRegistration.TabStop = true;
      this.labelRegistration.Text = "Registered to <name>, <serial number>";
      this.labelRegistration.VisitedLinkColor = System.Drawing.Color.Yellow;
      this.labelRegistration.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.labelRegistration_LinkClicked);
      // 
      // frmAbout
      // 
      this.BackColor = System.Drawing.Color.White;
      this.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("$this.BackgroundImage")));
      this.CausesValidation = false;
      this.ClientSize = new System.Drawing.Size(514, 382);
      this.ControlBox = false;
      this.Controls.Add(this.labelRegistration);
      this.Controls.Add(this.labelCopyright);
      this.Controls.Add(this.buttonOk);
      this.Controls.Add(this.lnkFreeUpdate);
      this.Controls.Add(this.lnkHomepage);
      this.Controls.Add(this.labelTitle);
      this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
      this.MaximizeBox = false;
      this.MinimizeBox = false;
      this.Name = "frmAbout";
      this.ShowInTaskbar = false;
      this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
      this.Text = "About";
      this.Load += new System.EventHandler(this.frmAbout_Load);
      this.ResumeLayout(false);
      this.PerformLayout();

    }
    #endregion

    private void frmAbout_Load(object sender, System.EventArgs e)
    {
      this.labelTitle.Text = String.Format("BRIRENEX Software {0}\nVersion {1}",
        "WebPlanner2005", typeof(frmAbout).Assembly.GetName().Version);

      this.Text = "About WebPlanner2005";

      Microsoft.Win32.RegistryKey k = null;
      // The path ends in the assembly's major version plus ".0", so major version 3 reads a key
      // ending "3.0" and each major version has its own registration.
      string registryKey = string.Format("Software\\{0}\\{1}\\{2}.0", "BRIRENEX Software", "WebPlanner", 
        typeof(frmAbout).Assembly.GetName().Version.Major);

      string name = null;
      string serialnumber = null;

      try
      {       
        // Opened read-only. A missing key gives null, which leaves both values null and leads to
        // the unlicensed text.
        k = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(registryKey, false);
        if (k != null)
        {
          object o = k.GetValue("Name");
          if (o != null)
            name = o.ToString();

          o = k.GetValue("SerialNumber");
          if (o != null)
          {
            serialnumber = o.ToString();

            // A serial without dashes is split into groups of four. Inserting at 12, then 8, then
            // 4 goes from the right so earlier inserts do not shift later positions: 16 characters
            // become 4-4-4-4.
            if (serialnumber.IndexOf('-') == -1)
            {
              serialnumber = serialnumber.Insert(12, "-");
              serialnumber = serialnumber.Insert(8, "-");
              serialnumber = serialnumber.Insert(4, "-");
            }
          }
        }

        // Both values must be present. If either is missing, the unlicensed text is shown instead.
        if (name != null && serialnumber != null)
        {
          this.labelRegistration.Font = new Font("Courier New", 10);
          this.labelRegistration.Text = String.Format("This product is registered:\n\n    User Name : {0}\nSerial Number : {1}", name, serialnumber);
          // An empty link area turns the registration text into plain, non-clickable text.
          this.labelRegistration.LinkArea = new LinkArea(0, 0);    
        }
        else
        {
          this.labelRegistration.Text = "This product is unlicensed.\n" +
            "To purchase a license, see the WebPlanner Sales page.";
          // Only this span of the unlicensed text acts as the link handled by
          // labelRegistration_LinkClicked.
          this.labelRegistration.LinkArea = new LinkArea(70, 10);
        }

      }
      finally
      {
        // The key is closed even if reading a value throws, though the exception still leaves
        // Load.
        if (k != null)
          k.Close();
      }
    }

    /// <summary>
    /// Opens the address with the shell's default handler, the same as the other link handlers.
    /// </summary>
    private void lnkFreeUpdate_LinkClicked(object sender, System.Windows.Forms.LinkLabelLinkClickedEventArgs e)
    {
      System.Diagnostics.Process.Start("http://www.torvetra.com/");
    }

    private void lnkHomepage_LinkClicked(object sender, System.Windows.Forms.LinkLabelLinkClickedEventArgs e)
    {
      System.Diagnostics.Process.Start("http://www.torvetra.com/");
    }

    private void labelRegistration_LinkClicked(object sender, System.Windows.Forms.LinkLabelLinkClickedEventArgs e)
    {
      System.Diagnostics.Process.Start("http://www.torvetra.com/");
    }

    private void lnkForums_LinkClicked(object sender, System.Windows.Forms.LinkLabelLinkClickedEventArgs e)
    {
      System.Diagnostics.Process.Start("http://www.torvetra.com/");
    }
  }
}
