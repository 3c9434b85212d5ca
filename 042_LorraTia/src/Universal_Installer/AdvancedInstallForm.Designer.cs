namespace Universal_Installer
{
    partial class AdvancedInstallForm
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(AdvancedInstallForm));
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.ButtonBrowse = new System.Windows.Forms.Button();
            this.TextBoxInstallPath = new System.Windows.Forms.TextBox();
            this.FolderBrowser = new System.Windows.Forms.FolderBrowserDialog();
            this.CheckBoxCreateShortcut = new System.Windows.Forms.CheckBox();
            this.ButtonContinue = new System.Windows.Forms.Button();
            this.DataFolderBrowser = new System.Windows.Forms.FolderBrowserDialog();
            this.groupBox3 = new System.Windows.Forms.GroupBox();
            this.CheckBoxSqlAuthentication = new System.Windows.Forms.CheckBox();
            this.ButtonSQLLogin = new System.Windows.Forms.Button();
            this.label3 = new System.Windows.Forms.Label();
            this.TextBoxSQLPassword = new System.Windows.Forms.TextBox();
            this.label2 = new System.Windows.Forms.Label();
            this.TextBoxSQLUsername = new System.Windows.Forms.TextBox();
            this.ButtonCreateDatabase = new System.Windows.Forms.Button();
            this.label1 = new System.Windows.Forms.Label();
            this.TextBoxSQLDatabase = new System.Windows.Forms.TextBox();
            this.ButtonSQLListing = new System.Windows.Forms.Button();
            this.TextBoxSQLServer = new System.Windows.Forms.TextBox();
            this.groupBox2 = new System.Windows.Forms.GroupBox();
            this.ButtonDataBrowse = new System.Windows.Forms.Button();
            this.TextBoxDataFolder = new System.Windows.Forms.TextBox();
            this.ProgressCreateDatabase = new System.Windows.Forms.ProgressBar();
            this.CheckboxEncryptDB = new System.Windows.Forms.CheckBox();
            this.chkboxQuickAdd = new System.Windows.Forms.CheckBox();
            this.groupBox1.SuspendLayout();
            this.groupBox3.SuspendLayout();
            this.groupBox2.SuspendLayout();
            this.SuspendLayout();
            // 
            // groupBox1
            // 
            this.groupBox1.Controls.Add(this.ButtonBrowse);
            this.groupBox1.Controls.Add(this.TextBoxInstallPath);
            this.groupBox1.Location = new System.Drawing.Point(12, 69);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Size = new System.Drawing.Size(630, 51);
            this.groupBox1.TabIndex = 2;
            this.groupBox1.TabStop = false;
            this.groupBox1.Text = "Program Folder";
            // 
            // ButtonBrowse
            // 
            this.ButtonBrowse.Location = new System.Drawing.Point(524, 18);
            this.ButtonBrowse.Name = "ButtonBrowse";
            this.ButtonBrowse.Size = new System.Drawing.Size(100, 22);
            this.ButtonBrowse.TabIndex = 1;
            this.ButtonBrowse.TabStop = false;
            this.ButtonBrowse.Text = "Browse";
            this.ButtonBrowse.UseVisualStyleBackColor = true;
            this.ButtonBrowse.Click += new System.EventHandler(this.ButtonBrowse_Click);
            // 
            // TextBoxInstallPath
            // 
            this.TextBoxInstallPath.Location = new System.Drawing.Point(7, 19);
            this.TextBoxInstallPath.Name = "TextBoxInstallPath";
            this.TextBoxInstallPath.Size = new System.Drawing.Size(511, 20);
            this.TextBoxInstallPath.TabIndex = 2;
            this.TextBoxInstallPath.TextChanged += new System.EventHandler(this.TextBoxInstallPath_TextChanged);
            // 
            // CheckBoxCreateShortcut
            // 
            this.CheckBoxCreateShortcut.AutoSize = true;
            this.CheckBoxCreateShortcut.Checked = true;
            this.CheckBoxCreateShortcut.CheckState = System.Windows.Forms.CheckState.Checked;
            this.CheckBoxCreateShortcut.Location = new System.Drawing.Point(12, 258);
            this.CheckBoxCreateShortcut.Name = "CheckBoxCreateShortcut";
            this.CheckBoxCreateShortcut.Size = new System.Drawing.Size(143, 17);
            this.CheckBoxCreateShortcut.TabIndex = 1;
            this.CheckBoxCreateShortcut.TabStop = false;
            this.CheckBoxCreateShortcut.Text = "Create Desktop Shortcut";
            this.CheckBoxCreateShortcut.UseVisualStyleBackColor = true;
            this.CheckBoxCreateShortcut.CheckedChanged += new System.EventHandler(this.CheckBoxCreateShortcut_CheckedChanged);
            // 
            // ButtonContinue
            // 
            this.ButtonContinue.Location = new System.Drawing.Point(567, 315);
            this.ButtonContinue.Name = "ButtonContinue";
            this.ButtonContinue.Size = new System.Drawing.Size(75, 23);
            this.ButtonContinue.TabIndex = 9;
            this.ButtonContinue.Text = "Install";
            this.ButtonContinue.UseVisualStyleBackColor = true;
            this.ButtonContinue.Click += new System.EventHandler(this.ButtonContinue_Click);
            // 
            // groupBox3
            // 
            this.groupBox3.Controls.Add(this.CheckBoxSqlAuthentication);
            this.groupBox3.Controls.Add(this.ButtonSQLLogin);
            this.groupBox3.Controls.Add(this.label3);
            this.groupBox3.Controls.Add(this.TextBoxSQLPassword);
            this.groupBox3.Controls.Add(this.label2);
            this.groupBox3.Controls.Add(this.TextBoxSQLUsername);
            this.groupBox3.Controls.Add(this.ButtonCreateDatabase);
            this.groupBox3.Controls.Add(this.label1);
            this.groupBox3.Controls.Add(this.TextBoxSQLDatabase);
            this.groupBox3.Controls.Add(this.ButtonSQLListing);
            this.groupBox3.Controls.Add(this.TextBoxSQLServer);
            this.groupBox3.Location = new System.Drawing.Point(12, 126);
            this.groupBox3.Name = "groupBox3";
            this.groupBox3.Size = new System.Drawing.Size(630, 126);
            this.groupBox3.TabIndex = 3;
            this.groupBox3.TabStop = false;
            this.groupBox3.Text = "SQL Server";
            // 
            // CheckBoxSqlAuthentication
            // 
            this.CheckBoxSqlAuthentication.AutoSize = true;
            this.CheckBoxSqlAuthentication.Checked = true;
            this.CheckBoxSqlAuthentication.CheckState = System.Windows.Forms.CheckState.Checked;
            this.CheckBoxSqlAuthentication.Font = new System.Drawing.Font("Microsoft Sans Serif", 6.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.CheckBoxSqlAuthentication.Location = new System.Drawing.Point(525, 48);
            this.CheckBoxSqlAuthentication.Name = "CheckBoxSqlAuthentication";
            this.CheckBoxSqlAuthentication.Size = new System.Drawing.Size(104, 16);
            this.CheckBoxSqlAuthentication.TabIndex = 9;
            this.CheckBoxSqlAuthentication.Text = "SQL Authentication";
            this.CheckBoxSqlAuthentication.UseVisualStyleBackColor = true;
            this.CheckBoxSqlAuthentication.CheckedChanged += new System.EventHandler(this.CheckBoxSqlAuthentication_CheckedChanged);
            // 
            // ButtonSQLLogin
            // 
            this.ButtonSQLLogin.Location = new System.Drawing.Point(524, 70);
            this.ButtonSQLLogin.Name = "ButtonSQLLogin";
            this.ButtonSQLLogin.Size = new System.Drawing.Size(100, 22);
            this.ButtonSQLLogin.TabIndex = 6;
            this.ButtonSQLLogin.Text = "Login/Verify";
            this.ButtonSQLLogin.UseVisualStyleBackColor = true;
            this.ButtonSQLLogin.Click += new System.EventHandler(this.ButtonSQLLogin_Click);
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Location = new System.Drawing.Point(6, 74);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(53, 13);
            this.label3.TabIndex = 8;
            this.label3.Text = "Password";
            // 
            // TextBoxSQLPassword
            // 
            this.TextBoxSQLPassword.Location = new System.Drawing.Point(65, 71);
            this.TextBoxSQLPassword.Name = "TextBoxSQLPassword";
            this.TextBoxSQLPassword.Size = new System.Drawing.Size(453, 20);
            this.TextBoxSQLPassword.TabIndex = 5;
            this.TextBoxSQLPassword.UseSystemPasswordChar = true;
            this.TextBoxSQLPassword.TextChanged += new System.EventHandler(this.TextBoxSQLPassword_TextChanged);
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(6, 48);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(55, 13);
            this.label2.TabIndex = 6;
            this.label2.Text = "Username";
            // 
            // TextBoxSQLUsername
            // 
            this.TextBoxSQLUsername.Location = new System.Drawing.Point(65, 45);
            this.TextBoxSQLUsername.Name = "TextBoxSQLUsername";
            this.TextBoxSQLUsername.Size = new System.Drawing.Size(453, 20);
            this.TextBoxSQLUsername.TabIndex = 4;
            this.TextBoxSQLUsername.TextChanged += new System.EventHandler(this.TextBoxSQLUsername_TextChanged);
            // 
            // ButtonCreateDatabase
            // 
            this.ButtonCreateDatabase.Location = new System.Drawing.Point(524, 96);
            this.ButtonCreateDatabase.Name = "ButtonCreateDatabase";
            this.ButtonCreateDatabase.Size = new System.Drawing.Size(100, 22);
            this.ButtonCreateDatabase.TabIndex = 8;
            this.ButtonCreateDatabase.Text = "Create";
            this.ButtonCreateDatabase.UseVisualStyleBackColor = true;
            this.ButtonCreateDatabase.Click += new System.EventHandler(this.ButtonCreateDatabase_Click);
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(6, 100);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(53, 13);
            this.label1.TabIndex = 3;
            this.label1.Text = "Database";
            // 
            // TextBoxSQLDatabase
            // 
            this.TextBoxSQLDatabase.Location = new System.Drawing.Point(65, 97);
            this.TextBoxSQLDatabase.Name = "TextBoxSQLDatabase";
            this.TextBoxSQLDatabase.Size = new System.Drawing.Size(453, 20);
            this.TextBoxSQLDatabase.TabIndex = 7;
            this.TextBoxSQLDatabase.TextChanged += new System.EventHandler(this.TextBoxSQLDatabase_TextChanged);
            // 
            // ButtonSQLListing
            // 
            this.ButtonSQLListing.Enabled = false;
            this.ButtonSQLListing.Location = new System.Drawing.Point(524, 18);
            this.ButtonSQLListing.Name = "ButtonSQLListing";
            this.ButtonSQLListing.Size = new System.Drawing.Size(100, 22);
            this.ButtonSQLListing.TabIndex = 1;
            this.ButtonSQLListing.TabStop = false;
            this.ButtonSQLListing.Text = "Loading . . .";
            this.ButtonSQLListing.UseVisualStyleBackColor = true;
            this.ButtonSQLListing.Click += new System.EventHandler(this.ButtonSQLListing_Click);
            // 
            // TextBoxSQLServer
            // 
            this.TextBoxSQLServer.Location = new System.Drawing.Point(7, 19);
            this.TextBoxSQLServer.Name = "TextBoxSQLServer";
            this.TextBoxSQLServer.Size = new System.Drawing.Size(511, 20);
            this.TextBoxSQLServer.TabIndex = 3;
            this.TextBoxSQLServer.TextChanged += new System.EventHandler(this.TextBoxSQLServer_TextChanged);
            // 
            // groupBox2
            // 
            this.groupBox2.Controls.Add(this.ButtonDataBrowse);
            this.groupBox2.Controls.Add(this.TextBoxDataFolder);
            this.groupBox2.Location = new System.Drawing.Point(12, 12);
            this.groupBox2.Name = "groupBox2";
            this.groupBox2.Size = new System.Drawing.Size(630, 51);
            this.groupBox2.TabIndex = 1;
            this.groupBox2.TabStop = false;
            this.groupBox2.Text = "Data Folder";
            // 
            // ButtonDataBrowse
            // 
            this.ButtonDataBrowse.Location = new System.Drawing.Point(524, 18);
            this.ButtonDataBrowse.Name = "ButtonDataBrowse";
            this.ButtonDataBrowse.Size = new System.Drawing.Size(100, 22);
            this.ButtonDataBrowse.TabIndex = 1;
            this.ButtonDataBrowse.TabStop = false;
            this.ButtonDataBrowse.Text = "Browse";
            this.ButtonDataBrowse.UseVisualStyleBackColor = true;
            this.ButtonDataBrowse.Click += new System.EventHandler(this.ButtonDataBrowse_Click);
            // 
            // TextBoxDataFolder
            // 
            this.TextBoxDataFolder.Location = new System.Drawing.Point(7, 19);
            this.TextBoxDataFolder.Name = "TextBoxDataFolder";
            this.TextBoxDataFolder.Size = new System.Drawing.Size(511, 20);
            this.TextBoxDataFolder.TabIndex = 1;
            this.TextBoxDataFolder.TextChanged += new System.EventHandler(this.TextBoxDataFolder_TextChanged);
            // 
            // ProgressCreateDatabase
            // 
            this.ProgressCreateDatabase.Location = new System.Drawing.Point(161, 258);
            this.ProgressCreateDatabase.Name = "ProgressCreateDatabase";
            this.ProgressCreateDatabase.Size = new System.Drawing.Size(481, 23);
            this.ProgressCreateDatabase.TabIndex = 5;
            this.ProgressCreateDatabase.Visible = false;
            // 
            // CheckboxEncryptDB
            // 
            this.CheckboxEncryptDB.AutoSize = true;
            this.CheckboxEncryptDB.Checked = true;
            this.CheckboxEncryptDB.CheckState = System.Windows.Forms.CheckState.Checked;
            this.CheckboxEncryptDB.Location = new System.Drawing.Point(12, 289);
            this.CheckboxEncryptDB.Name = "CheckboxEncryptDB";
            this.CheckboxEncryptDB.Size = new System.Drawing.Size(209, 17);
            this.CheckboxEncryptDB.TabIndex = 10;
            this.CheckboxEncryptDB.Text = "Encrypt database entries in Results.INI";
            this.CheckboxEncryptDB.UseVisualStyleBackColor = true;
            this.CheckboxEncryptDB.CheckedChanged += new System.EventHandler(this.CheckboxEncryptDB_CheckedChanged);
            // 
            // chkboxQuickAdd
            // 
            this.chkboxQuickAdd.AutoSize = true;
            this.chkboxQuickAdd.Location = new System.Drawing.Point(12, 321);
            this.chkboxQuickAdd.Name = "chkboxQuickAdd";
            this.chkboxQuickAdd.Size = new System.Drawing.Size(143, 17);
            this.chkboxQuickAdd.TabIndex = 11;
            this.chkboxQuickAdd.Text = "Install Outlook QuickAdd";
            this.chkboxQuickAdd.UseVisualStyleBackColor = true;
            this.chkboxQuickAdd.CheckedChanged += new System.EventHandler(this.chkboxQuickAdd_CheckedChanged);
            // 
            // AdvancedInstallForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(654, 350);
            this.Controls.Add(this.chkboxQuickAdd);
            this.Controls.Add(this.CheckboxEncryptDB);
            this.Controls.Add(this.ProgressCreateDatabase);
            this.Controls.Add(this.groupBox2);
            this.Controls.Add(this.groupBox3);
            this.Controls.Add(this.ButtonContinue);
            this.Controls.Add(this.CheckBoxCreateShortcut);
            this.Controls.Add(this.groupBox1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MaximizeBox = false;
            this.Name = "AdvancedInstallForm";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Results Installation";
            this.Load += new System.EventHandler(this.AdvancedInstallForm_Load);
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            this.groupBox3.ResumeLayout(false);
            this.groupBox3.PerformLayout();
            this.groupBox2.ResumeLayout(false);
            this.groupBox2.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private System.Windows.Forms.GroupBox groupBox1;
        private System.Windows.Forms.Button ButtonBrowse;
        protected internal System.Windows.Forms.TextBox TextBoxInstallPath;
        private System.Windows.Forms.FolderBrowserDialog FolderBrowser;
        private System.Windows.Forms.CheckBox CheckBoxCreateShortcut;
        private System.Windows.Forms.Button ButtonContinue;
        private System.Windows.Forms.FolderBrowserDialog DataFolderBrowser;
        private System.Windows.Forms.GroupBox groupBox3;
        private System.Windows.Forms.Button ButtonSQLLogin;
        private System.Windows.Forms.Label label3;
        protected internal System.Windows.Forms.TextBox TextBoxSQLPassword;
        private System.Windows.Forms.Label label2;
        protected internal System.Windows.Forms.TextBox TextBoxSQLUsername;
        private System.Windows.Forms.Button ButtonCreateDatabase;
        private System.Windows.Forms.Label label1;
        protected internal System.Windows.Forms.TextBox TextBoxSQLDatabase;
        private System.Windows.Forms.Button ButtonSQLListing;
        private System.Windows.Forms.GroupBox groupBox2;
        private System.Windows.Forms.Button ButtonDataBrowse;
        private System.Windows.Forms.ProgressBar ProgressCreateDatabase;
        protected internal System.Windows.Forms.CheckBox CheckBoxSqlAuthentication;
        protected internal System.Windows.Forms.TextBox TextBoxSQLServer;
        protected internal System.Windows.Forms.TextBox TextBoxDataFolder;
        protected internal System.Windows.Forms.CheckBox CheckboxEncryptDB;
        protected internal System.Windows.Forms.CheckBox chkboxQuickAdd;
    }
}
