<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAccessType
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cmdContinue = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cboDBType = New System.Windows.Forms.ComboBox()
        Me.lblDatabaseType = New System.Windows.Forms.Label()
        Me.panSQL = New System.Windows.Forms.Panel()
        Me.lblDataSourceName = New System.Windows.Forms.Label()
        Me.lblUserID = New System.Windows.Forms.Label()
        Me.txtUserID = New System.Windows.Forms.TextBox()
        Me.txtDataSourceName = New System.Windows.Forms.TextBox()
        Me.lblPassword = New System.Windows.Forms.Label()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.CommonDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.panAccess = New System.Windows.Forms.Panel()
        Me.cmdRefDBName = New System.Windows.Forms.Button()
        Me.panRefDBName = New System.Windows.Forms.Label()
        Me.cmdAddSecurity = New System.Windows.Forms.Button()
        Me.lblRefDBName = New System.Windows.Forms.Label()
        Me.cmdDBName = New System.Windows.Forms.Button()
        Me.panMSDBName = New System.Windows.Forms.Label()
        Me.lblMSDBName = New System.Windows.Forms.Label()
        Me.panSQL.SuspendLayout
        Me.panAccess.SuspendLayout
        Me.SuspendLayout
        '
        'cmdContinue
        '
        Me.cmdContinue.Location = New System.Drawing.Point(54, 185)
        Me.cmdContinue.Name = "cmdContinue"
        Me.cmdContinue.Size = New System.Drawing.Size(96, 28)
        Me.cmdContinue.TabIndex = 0
        Me.cmdContinue.Text = "Continue"
        Me.cmdContinue.UseVisualStyleBackColor = true
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(166, 185)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(96, 28)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = true
        '
        'cboDBType
        '
        Me.cboDBType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDBType.FormattingEnabled = true
        Me.cboDBType.Items.AddRange(New Object() {"MS Access", "Oracle", "SQL Server", "Other DB"})
        Me.cboDBType.Location = New System.Drawing.Point(136, 18)
        Me.cboDBType.Name = "cboDBType"
        Me.cboDBType.Size = New System.Drawing.Size(136, 21)
        Me.cboDBType.TabIndex = 2
        '
        'lblDatabaseType
        '
        Me.lblDatabaseType.Location = New System.Drawing.Point(31, 21)
        Me.lblDatabaseType.Name = "lblDatabaseType"
        Me.lblDatabaseType.Size = New System.Drawing.Size(100, 15)
        Me.lblDatabaseType.TabIndex = 3
        Me.lblDatabaseType.Text = "Database Type"
        Me.lblDatabaseType.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'panSQL
        '
        Me.panSQL.Controls.Add(Me.lblDataSourceName)
        Me.panSQL.Controls.Add(Me.lblUserID)
        Me.panSQL.Controls.Add(Me.txtUserID)
        Me.panSQL.Controls.Add(Me.txtDataSourceName)
        Me.panSQL.Controls.Add(Me.lblPassword)
        Me.panSQL.Controls.Add(Me.txtPassword)
        Me.panSQL.Location = New System.Drawing.Point(21, 45)
        Me.panSQL.Name = "panSQL"
        Me.panSQL.Size = New System.Drawing.Size(254, 82)
        Me.panSQL.TabIndex = 10
        '
        'lblDataSourceName
        '
        Me.lblDataSourceName.Location = New System.Drawing.Point(10, 57)
        Me.lblDataSourceName.Name = "lblDataSourceName"
        Me.lblDataSourceName.Size = New System.Drawing.Size(100, 15)
        Me.lblDataSourceName.TabIndex = 15
        Me.lblDataSourceName.Text = "Data Source Name"
        Me.lblDataSourceName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblUserID
        '
        Me.lblUserID.Location = New System.Drawing.Point(29, 6)
        Me.lblUserID.Name = "lblUserID"
        Me.lblUserID.Size = New System.Drawing.Size(80, 13)
        Me.lblUserID.TabIndex = 11
        Me.lblUserID.Text = "User ID"
        Me.lblUserID.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtUserID
        '
        Me.txtUserID.Location = New System.Drawing.Point(115, 3)
        Me.txtUserID.Name = "txtUserID"
        Me.txtUserID.Size = New System.Drawing.Size(136, 20)
        Me.txtUserID.TabIndex = 10
        '
        'txtDataSourceName
        '
        Me.txtDataSourceName.Location = New System.Drawing.Point(116, 55)
        Me.txtDataSourceName.Name = "txtDataSourceName"
        Me.txtDataSourceName.Size = New System.Drawing.Size(136, 20)
        Me.txtDataSourceName.TabIndex = 14
        '
        'lblPassword
        '
        Me.lblPassword.Location = New System.Drawing.Point(10, 31)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(100, 15)
        Me.lblPassword.TabIndex = 13
        Me.lblPassword.Text = "Password"
        Me.lblPassword.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(116, 29)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.Size = New System.Drawing.Size(136, 20)
        Me.txtPassword.TabIndex = 12
        Me.txtPassword.UseSystemPasswordChar = true
        '
        'CommonDialog1
        '
        Me.CommonDialog1.FileName = "CommonDialog1"
        '
        'panAccess
        '
        Me.panAccess.Controls.Add(Me.cmdRefDBName)
        Me.panAccess.Controls.Add(Me.panRefDBName)
        Me.panAccess.Controls.Add(Me.cmdAddSecurity)
        Me.panAccess.Controls.Add(Me.lblRefDBName)
        Me.panAccess.Controls.Add(Me.cmdDBName)
        Me.panAccess.Controls.Add(Me.panMSDBName)
        Me.panAccess.Controls.Add(Me.lblMSDBName)
        Me.panAccess.Location = New System.Drawing.Point(24, 45)
        Me.panAccess.Name = "panAccess"
        Me.panAccess.Size = New System.Drawing.Size(279, 134)
        Me.panAccess.TabIndex = 13
        '
        'cmdRefDBName
        '
        Me.cmdRefDBName.Font = New System.Drawing.Font("Microsoft Sans Serif", 10!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.cmdRefDBName.Location = New System.Drawing.Point(238, 82)
        Me.cmdRefDBName.Name = "cmdRefDBName"
        Me.cmdRefDBName.Size = New System.Drawing.Size(32, 26)
        Me.cmdRefDBName.TabIndex = 11
        Me.cmdRefDBName.Text = "..."
        Me.cmdRefDBName.UseVisualStyleBackColor = true
        '
        'panRefDBName
        '
        Me.panRefDBName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panRefDBName.Location = New System.Drawing.Point(3, 82)
        Me.panRefDBName.Name = "panRefDBName"
        Me.panRefDBName.Size = New System.Drawing.Size(232, 26)
        Me.panRefDBName.TabIndex = 10
        Me.panRefDBName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdAddSecurity
        '
        Me.cmdAddSecurity.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.cmdAddSecurity.Location = New System.Drawing.Point(239, 55)
        Me.cmdAddSecurity.Name = "cmdAddSecurity"
        Me.cmdAddSecurity.Size = New System.Drawing.Size(37, 21)
        Me.cmdAddSecurity.TabIndex = 8
        Me.cmdAddSecurity.Text = "mdw"
        Me.cmdAddSecurity.UseVisualStyleBackColor = true
        '
        'lblRefDBName
        '
        Me.lblRefDBName.Location = New System.Drawing.Point(32, 67)
        Me.lblRefDBName.Name = "lblRefDBName"
        Me.lblRefDBName.Size = New System.Drawing.Size(186, 15)
        Me.lblRefDBName.TabIndex = 7
        Me.lblRefDBName.Text = "Repository MDB Name (if different)"
        Me.lblRefDBName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdDBName
        '
        Me.cmdDBName.Font = New System.Drawing.Font("Microsoft Sans Serif", 10!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.cmdDBName.Location = New System.Drawing.Point(239, 22)
        Me.cmdDBName.Name = "cmdDBName"
        Me.cmdDBName.Size = New System.Drawing.Size(31, 28)
        Me.cmdDBName.TabIndex = 6
        Me.cmdDBName.Text = "..."
        Me.cmdDBName.UseVisualStyleBackColor = true
        '
        'panMSDBName
        '
        Me.panMSDBName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panMSDBName.Location = New System.Drawing.Point(3, 21)
        Me.panMSDBName.Name = "panMSDBName"
        Me.panMSDBName.Size = New System.Drawing.Size(232, 26)
        Me.panMSDBName.TabIndex = 5
        Me.panMSDBName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblMSDBName
        '
        Me.lblMSDBName.Location = New System.Drawing.Point(84, 5)
        Me.lblMSDBName.Name = "lblMSDBName"
        Me.lblMSDBName.Size = New System.Drawing.Size(100, 15)
        Me.lblMSDBName.TabIndex = 4
        Me.lblMSDBName.Text = "Data MDB Name"
        Me.lblMSDBName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmAccessType
        '
        Me.AcceptButton = Me.cmdContinue
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(312, 221)
        Me.ControlBox = false
        Me.Controls.Add(Me.panAccess)
        Me.Controls.Add(Me.lblDatabaseType)
        Me.Controls.Add(Me.cboDBType)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdContinue)
        Me.Controls.Add(Me.panSQL)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmAccessType"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Access Type"
        Me.panSQL.ResumeLayout(false)
        Me.panSQL.PerformLayout
        Me.panAccess.ResumeLayout(false)
        Me.ResumeLayout(false)

End Sub
    Friend WithEvents cmdContinue As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cboDBType As System.Windows.Forms.ComboBox
    Friend WithEvents lblDatabaseType As System.Windows.Forms.Label
    Friend WithEvents panSQL As System.Windows.Forms.Panel
    Friend WithEvents lblDataSourceName As System.Windows.Forms.Label
    Friend WithEvents lblUserID As System.Windows.Forms.Label
    Friend WithEvents txtUserID As System.Windows.Forms.TextBox
    Friend WithEvents txtDataSourceName As System.Windows.Forms.TextBox
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents CommonDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents panAccess As System.Windows.Forms.Panel
    Friend WithEvents cmdRefDBName As System.Windows.Forms.Button
    Friend WithEvents panRefDBName As System.Windows.Forms.Label
    Friend WithEvents cmdAddSecurity As System.Windows.Forms.Button
    Friend WithEvents lblRefDBName As System.Windows.Forms.Label
    Friend WithEvents cmdDBName As System.Windows.Forms.Button
    Friend WithEvents panMSDBName As System.Windows.Forms.Label
    Friend WithEvents lblMSDBName As System.Windows.Forms.Label
End Class
