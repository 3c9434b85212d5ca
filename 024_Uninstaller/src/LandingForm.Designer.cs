using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Uninstaller
{
    partial class LandingForm
    {
        private IContainer components;
        private Label label1;
        private Button ButtonYes;
        private Button ButtonNo;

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
            ComponentResourceManager resources = new ComponentResourceManager(typeof(LandingForm));
            label1 = new Label();
            ButtonYes = new Button();
            ButtonNo = new Button();
            SuspendLayout();
            // 
            // label1
            // 
            label1.Font = new Font("Arial", 9.75f, FontStyle.Regular, GraphicsUnit.Point, 0);
            label1.Location = new Point(24, 24);
            label1.Margin = new Padding(15);
            label1.Name = "label1";
            label1.Size = new Size(345, 87);
            label1.TabIndex = 0;
            label1.Text = "Are you sure you want to remove Results Desktop from your computer?";
            // 
            // ButtonYes
            // 
            ButtonYes.Location = new Point(272, 133);
            ButtonYes.Name = "ButtonYes";
            ButtonYes.Size = new Size(109, 26);
            ButtonYes.TabIndex = 1;
            ButtonYes.Text = "Yes";
            ButtonYes.UseVisualStyleBackColor = true;
            ButtonYes.Click += ButtonYes_Click;
            // 
            // ButtonNo
            // 
            ButtonNo.Location = new Point(157, 133);
            ButtonNo.Name = "ButtonNo";
            ButtonNo.Size = new Size(109, 26);
            ButtonNo.TabIndex = 2;
            ButtonNo.Text = "No";
            ButtonNo.UseVisualStyleBackColor = true;
            ButtonNo.Click += ButtonNo_Click;
            // 
            // LandingForm
            // 
            AutoScaleDimensions = new SizeF(6f, 13f);
            AutoScaleMode = AutoScaleMode.Font;
            ClientSize = new Size(393, 171);
            Controls.Add(ButtonNo);
            Controls.Add(ButtonYes);
            Controls.Add(label1);
            FormBorderStyle = FormBorderStyle.FixedSingle;
            Icon = (Icon)resources.GetObject("$this.Icon");
            MaximizeBox = false;
            Name = "LandingForm";
            StartPosition = FormStartPosition.CenterScreen;
            Text = "Uninstall Results";
            Load += LandingForm_Load;
            ResumeLayout(false);
        }
    }
}
