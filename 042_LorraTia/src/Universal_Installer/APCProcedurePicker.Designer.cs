namespace Universal_Installer
{
    partial class APCProcedurePicker
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(APCProcedurePicker));
            this.label1 = new System.Windows.Forms.Label();
            this.ButtonResultsDesktop = new System.Windows.Forms.Button();
            this.button1 = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(12, 9);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(315, 13);
            this.label1.TabIndex = 0;
            this.label1.Text = "Would you like to install Results Desktop or Results Web Mobile?";
            // 
            // ButtonResultsDesktop
            // 
            this.ButtonResultsDesktop.Location = new System.Drawing.Point(12, 54);
            this.ButtonResultsDesktop.Name = "ButtonResultsDesktop";
            this.ButtonResultsDesktop.Size = new System.Drawing.Size(321, 54);
            this.ButtonResultsDesktop.TabIndex = 1;
            this.ButtonResultsDesktop.Text = "Results Desktop";
            this.ButtonResultsDesktop.UseVisualStyleBackColor = true;
            this.ButtonResultsDesktop.Click += new System.EventHandler(this.ButtonResultsDesktop_Click);
            // 
            // button1
            // 
            this.button1.Location = new System.Drawing.Point(12, 114);
            this.button1.Name = "button1";
            this.button1.Size = new System.Drawing.Size(321, 54);
            this.button1.TabIndex = 2;
            this.button1.Text = "Results Web Mobile";
            this.button1.UseVisualStyleBackColor = true;
            this.button1.Click += new System.EventHandler(this.button1_Click);
            // 
            // APCProcedurePicker
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(345, 181);
            this.ControlBox = false;
            this.Controls.Add(this.button1);
            this.Controls.Add(this.ButtonResultsDesktop);
            this.Controls.Add(this.label1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "APCProcedurePicker";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Choose Installation Procedure";
            this.TopMost = true;
            this.Load += new System.EventHandler(this.APCProcedurePicker_Load);
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Button ButtonResultsDesktop;
        private System.Windows.Forms.Button button1;
    }
}
