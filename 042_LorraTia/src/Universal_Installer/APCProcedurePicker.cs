/*
 * Modal dialog that asks whether to install the desktop or the web mobile product, and returns the
 * choice from its ShowDialog.
 */
using System;
using System.Windows.Forms;

namespace Universal_Installer
{
    public partial class APCProcedurePicker : Form
    {
        public bool IsDesktopInstall;

        public APCProcedurePicker()
        {
            InitializeComponent();
        }

        private void APCProcedurePicker_Load(object sender, EventArgs e)
        {

        }

        /// <summary>
        /// Hides Form.ShowDialog so callers get a bool instead of a DialogResult. On a fresh
        /// instance it is true only after the desktop button, and it stays false if the form closes
        /// any other way.
        /// </summary>
        public new bool ShowDialog(IWin32Window parent)
        {
            base.ShowDialog(parent);
            return IsDesktopInstall;
        }

        private void ButtonResultsDesktop_Click(object sender, EventArgs e)
        {
            IsDesktopInstall = true;
            Close();
        }

        private void button1_Click(object sender, EventArgs e)
        {
            IsDesktopInstall = false;
            Close();
        }
    }
}
