<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FENMEDOROrphanResolutionForm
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FENMEDOROrphanResolutionForm))
        Me.ListViewOrphanedRecords = New System.Windows.Forms.ListView()
        Me.OrderNumber = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.UserCAN = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Product = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ProductType = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Users = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.DateSold = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ShipDate = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ID = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.TextBoxFilterString = New System.Windows.Forms.TextBox()
        Me.ButtonFilter = New System.Windows.Forms.Button()
        Me.CHeckBoxFillCANNumber = New System.Windows.Forms.CheckBox()
        Me.MainTooltip = New System.Windows.Forms.ToolTip(Me.components)
        Me.ProgressBarFilterOrLoad = New System.Windows.Forms.ProgressBar()
        Me.PageLabel = New System.Windows.Forms.Label()
        Me.ButtonNextPage = New System.Windows.Forms.Button()
        Me.ButtonPreviousPage = New System.Windows.Forms.Button()
        Me.LinkWhatsThis = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.ButtonClearFilter = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'ListViewOrphanedRecords
        '
        Me.ListViewOrphanedRecords.AllowColumnReorder = True
        Me.ListViewOrphanedRecords.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListViewOrphanedRecords.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.OrderNumber, Me.UserCAN, Me.Product, Me.ProductType, Me.Users, Me.DateSold, Me.ShipDate, Me.ID})
        Me.ListViewOrphanedRecords.FullRowSelect = True
        Me.ListViewOrphanedRecords.HideSelection = False
        Me.ListViewOrphanedRecords.Location = New System.Drawing.Point(12, 90)
        Me.ListViewOrphanedRecords.MultiSelect = False
        Me.ListViewOrphanedRecords.Name = "ListViewOrphanedRecords"
        Me.ListViewOrphanedRecords.Size = New System.Drawing.Size(774, 313)
        Me.ListViewOrphanedRecords.TabIndex = 3
        Me.ListViewOrphanedRecords.UseCompatibleStateImageBehavior = False
        Me.ListViewOrphanedRecords.View = System.Windows.Forms.View.Details
        '
        'OrderNumber
        '
        Me.OrderNumber.Text = "Order Number"
        Me.OrderNumber.Width = 129
        '
        'UserCAN
        '
        Me.UserCAN.Text = "User CAN #"
        Me.UserCAN.Width = 125
        '
        'Product
        '
        Me.Product.Text = "Product"
        Me.Product.Width = 121
        '
        'ProductType
        '
        Me.ProductType.Text = "Product Type"
        Me.ProductType.Width = 95
        '
        'Users
        '
        Me.Users.Text = "Users"
        Me.Users.Width = 46
        '
        'DateSold
        '
        Me.DateSold.Text = "Date Sold"
        Me.DateSold.Width = 68
        '
        'ShipDate
        '
        Me.ShipDate.Text = "Date Shipped"
        Me.ShipDate.Width = 91
        '
        'ID
        '
        Me.ID.Text = "ID"
        Me.ID.Width = 94
        '
        'TextBoxFilterString
        '
        Me.TextBoxFilterString.AcceptsReturn = True
        Me.TextBoxFilterString.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxFilterString.Location = New System.Drawing.Point(12, 12)
        Me.TextBoxFilterString.Name = "TextBoxFilterString"
        Me.TextBoxFilterString.Size = New System.Drawing.Size(693, 20)
        Me.TextBoxFilterString.TabIndex = 1
        Me.TextBoxFilterString.TabStop = False
        Me.TextBoxFilterString.Text = "Search for records here . . ."
        '
        'ButtonFilter
        '
        Me.ButtonFilter.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonFilter.Location = New System.Drawing.Point(711, 11)
        Me.ButtonFilter.Name = "ButtonFilter"
        Me.ButtonFilter.Size = New System.Drawing.Size(75, 22)
        Me.ButtonFilter.TabIndex = 0
        Me.ButtonFilter.TabStop = False
        Me.ButtonFilter.Text = "Filter"
        Me.ButtonFilter.UseVisualStyleBackColor = True
        '
        'CHeckBoxFillCANNumber
        '
        Me.CHeckBoxFillCANNumber.AutoSize = True
        Me.CHeckBoxFillCANNumber.Checked = True
        Me.CHeckBoxFillCANNumber.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHeckBoxFillCANNumber.Location = New System.Drawing.Point(12, 44)
        Me.CHeckBoxFillCANNumber.Name = "CHeckBoxFillCANNumber"
        Me.CHeckBoxFillCANNumber.Size = New System.Drawing.Size(107, 17)
        Me.CHeckBoxFillCANNumber.TabIndex = 2
        Me.CHeckBoxFillCANNumber.Text = "Set CAN Number"
        Me.MainTooltip.SetToolTip(Me.CHeckBoxFillCANNumber, "If selected, when you link an unmatched record to a contact, the contact's CAN nu" &
        "mber will be set equal to that of the linked record.")
        Me.CHeckBoxFillCANNumber.UseVisualStyleBackColor = True
        '
        'MainTooltip
        '
        Me.MainTooltip.AutoPopDelay = 5000
        Me.MainTooltip.InitialDelay = 750
        Me.MainTooltip.ReshowDelay = 100
        '
        'ProgressBarFilterOrLoad
        '
        Me.ProgressBarFilterOrLoad.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBarFilterOrLoad.Location = New System.Drawing.Point(125, 39)
        Me.ProgressBarFilterOrLoad.Name = "ProgressBarFilterOrLoad"
        Me.ProgressBarFilterOrLoad.Size = New System.Drawing.Size(661, 23)
        Me.ProgressBarFilterOrLoad.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        Me.ProgressBarFilterOrLoad.TabIndex = 4
        Me.ProgressBarFilterOrLoad.Visible = False
        '
        'PageLabel
        '
        Me.PageLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PageLabel.AutoSize = True
        Me.PageLabel.Location = New System.Drawing.Point(571, 415)
        Me.PageLabel.Name = "PageLabel"
        Me.PageLabel.Size = New System.Drawing.Size(62, 13)
        Me.PageLabel.TabIndex = 5
        Me.PageLabel.Text = "Page 1 of 1"
        '
        'ButtonNextPage
        '
        Me.ButtonNextPage.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonNextPage.Enabled = False
        Me.ButtonNextPage.Location = New System.Drawing.Point(687, 410)
        Me.ButtonNextPage.Name = "ButtonNextPage"
        Me.ButtonNextPage.Size = New System.Drawing.Size(100, 23)
        Me.ButtonNextPage.TabIndex = 6
        Me.ButtonNextPage.Text = "Next Page"
        Me.ButtonNextPage.UseVisualStyleBackColor = True
        '
        'ButtonPreviousPage
        '
        Me.ButtonPreviousPage.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonPreviousPage.Enabled = False
        Me.ButtonPreviousPage.Location = New System.Drawing.Point(11, 410)
        Me.ButtonPreviousPage.Name = "ButtonPreviousPage"
        Me.ButtonPreviousPage.Size = New System.Drawing.Size(100, 23)
        Me.ButtonPreviousPage.TabIndex = 7
        Me.ButtonPreviousPage.Text = "Previous Page"
        Me.ButtonPreviousPage.UseVisualStyleBackColor = True
        '
        'LinkWhatsThis
        '
        Me.LinkWhatsThis.AutoSize = True
        Me.LinkWhatsThis.Location = New System.Drawing.Point(9, 64)
        Me.LinkWhatsThis.Name = "LinkWhatsThis"
        Me.LinkWhatsThis.Size = New System.Drawing.Size(65, 13)
        Me.LinkWhatsThis.TabIndex = 1
        Me.LinkWhatsThis.TabStop = True
        Me.LinkWhatsThis.Text = "What's this?"
        '
        'LinkLabel1
        '
        Me.LinkLabel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(753, 64)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(29, 13)
        Me.LinkLabel1.TabIndex = 8
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "Help"
        '
        'ButtonClearFilter
        '
        Me.ButtonClearFilter.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonClearFilter.Location = New System.Drawing.Point(711, 39)
        Me.ButtonClearFilter.Name = "ButtonClearFilter"
        Me.ButtonClearFilter.Size = New System.Drawing.Size(75, 22)
        Me.ButtonClearFilter.TabIndex = 9
        Me.ButtonClearFilter.TabStop = False
        Me.ButtonClearFilter.Text = "Clear"
        Me.ButtonClearFilter.UseVisualStyleBackColor = True
        '
        'FENMEDOROrphanResolutionForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(798, 443)
        Me.Controls.Add(Me.ButtonClearFilter)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.LinkWhatsThis)
        Me.Controls.Add(Me.ButtonPreviousPage)
        Me.Controls.Add(Me.ButtonNextPage)
        Me.Controls.Add(Me.PageLabel)
        Me.Controls.Add(Me.ProgressBarFilterOrLoad)
        Me.Controls.Add(Me.CHeckBoxFillCANNumber)
        Me.Controls.Add(Me.ButtonFilter)
        Me.Controls.Add(Me.TextBoxFilterString)
        Me.Controls.Add(Me.ListViewOrphanedRecords)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(590, 310)
        Me.Name = "FENMEDOROrphanResolutionForm"
        Me.Text = "Unmatched Record Resolution"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ListViewOrphanedRecords As ListView
    Friend WithEvents OrderNumber As ColumnHeader
    Friend WithEvents UserCAN As ColumnHeader
    Friend WithEvents Product As ColumnHeader
    Friend WithEvents ProductType As ColumnHeader
    Friend WithEvents Users As ColumnHeader
    Friend WithEvents DateSold As ColumnHeader
    Friend WithEvents ShipDate As ColumnHeader
    Friend WithEvents ID As ColumnHeader
    Friend WithEvents TextBoxFilterString As TextBox
    Friend WithEvents ButtonFilter As Button
    Friend WithEvents CHeckBoxFillCANNumber As CheckBox
    Friend WithEvents MainTooltip As ToolTip
    Friend WithEvents ProgressBarFilterOrLoad As ProgressBar
    Friend WithEvents PageLabel As Label
    Friend WithEvents ButtonNextPage As Button
    Friend WithEvents ButtonPreviousPage As Button
    Friend WithEvents LinkWhatsThis As LinkLabel
    Friend WithEvents LinkLabel1 As LinkLabel
    Friend WithEvents ButtonClearFilter As Button
End Class
