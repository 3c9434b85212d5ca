' Builds part of the Telerik ribbon bar for the results master: the "Services & Projects" and
' "Time & Expenses" tabs with their groups and large buttons, plus a "Manage" invoices button.
' Construction runs top-down. A tab builder creates the tab and passes its Groups collection to a
' filler sub, each group builder passes its Items collection to another filler sub the same way,
' and each button builder returns one configured button. Tab and group builders store the new
' instance in a class field before anything else, so other parts of this partial class can reach
' it through that field. Every builder here applies the page's stylesheet skin first, sets
' explicit properties after that, and hands the finished control to __PageInspector_SetTraceData
' just before returning it.
Namespace ASP
    Partial Public Class results_master
        Inherits Results


#Region "Ribbon"

#Region "Services Tab"

        '---------------------- Service Orders Group Items -------------------------
        Private Sub __BuildControl__control64(ByVal __ctrl As Telerik.Web.UI.RibbonBarItemCollection)
            ' Each builder is called and its button added straight away, so the order of these
            ' calls sets the order of the buttons in the group's collection.
            Dim __control65 As Telerik.Web.UI.RibbonBarButton = __BuildControl__control65()
            __ctrl.Add(__control65)
            Dim __control66 As Telerik.Web.UI.RibbonBarButton = __BuildControl__control66()
            __ctrl.Add(__control66)
            Dim __control67 As Telerik.Web.UI.RibbonBarButton = __BuildControl__control67()
            __ctrl.Add(__control67)
        End Sub

        '---------------------- Service Orders Group -------------------------
        Private Function __BuildControlRibbonBarGroupServiceOrders() As Telerik.Web.UI.RibbonBarGroup
            Dim __RibbonBarGroupServiceOrders As New Telerik.Web.UI.RibbonBarGroup
            ' The field is assigned before styling or filling, so any code in the class that reads
            ' RibbonBarGroupServiceOrders gets this same instance. Calling the builder a second
            ' time would point the field at a new, separate group.
            Me.RibbonBarGroupServiceOrders = __RibbonBarGroupServiceOrders
            ' The skin is applied before ID, Value and Text are set, so these explicit assignments
            ' take precedence over anything the theme's skin supplies for the same properties.
            __RibbonBarGroupServiceOrders.ApplyStyleSheetSkin(Page)
            __RibbonBarGroupServiceOrders.ID = "RibbonBarGroupServiceOrders"
            __RibbonBarGroupServiceOrders.Value = "serviceorders"
            __RibbonBarGroupServiceOrders.Text = "Service Orders"
            ' The group's own Items collection is passed in, so the buttons are attached directly
            ' to this group and nothing has to be copied afterwards.
            __BuildControl__control64(__RibbonBarGroupServiceOrders.Items)
            ' Trace data is attached only once the group is complete with its buttons. Every
            ' builder in this class takes this as its last step before returning.
            Me.__PageInspector_SetTraceData(__RibbonBarGroupServiceOrders, Nothing, 13613, 828, False)
            Return __RibbonBarGroupServiceOrders
        End Function

        '------------------------- Manage Projects & Contracts Button -----------------------
        Private Function __BuildControl__control69() As Telerik.Web.UI.RibbonBarButton
            ' Builds the large "Manage" button of the Projects & Contracts group. Every button
            ' builder in this class follows the same recipe: skin, size, caption, value, large
            ' icon and border. Only the caption, value, icon and trace arguments differ.
            Dim __control69 As New Telerik.Web.UI.RibbonBarButton
            __control69.ApplyStyleSheetSkin(Page)
            ' All buttons here are Large and set only ImageUrlLarge, so the 32x32 image named on
            ' each is the icon that shows.
            __control69.Size = Telerik.Web.UI.RibbonBarItemSize.Large
            __control69.Text = "Manage"
            ' The value follows a "group.action" form, and its prefix "projectscontracts" matches
            ' the Value of the group this button goes into. Code that splits on the dot gets the
            ' area and the action separately.
            __control69.Value = "projectscontracts.manage"
            __control69.ImageUrlLarge = "~/IMAGES/Master/prepare_32x32.png"
            ' The 10-pixel border enlarges the space each button occupies in the group.
            __control69.BorderWidth = New System.Web.UI.WebControls.Unit(10, System.Web.UI.WebControls.UnitType.Pixel)
            __control69.BorderStyle = System.Web.UI.WebControls.BorderStyle.Ridge
            ' Because the colour is transparent, the ridge border draws no visible line. It only
            ' adds 10 pixels of spacing around the button.
            __control69.BorderColor = System.Drawing.Color.Transparent
            Me.__PageInspector_SetTraceData(__control69, Nothing, 14605, 200, False)
            Return __control69
        End Function

        '------------------------ Add Project & Contract Button ----------------------------
        Private Function __BuildControl__control70() As Telerik.Web.UI.RibbonBarButton
            ' Uses the same border settings as Manage, so the buttons in this group take up evenly
            ' matched space.
            Dim __control70 As New Telerik.Web.UI.RibbonBarButton
            __control70.ApplyStyleSheetSkin(Page)
            __control70.Size = Telerik.Web.UI.RibbonBarItemSize.Large
            __control70.Text = "Add"
            ' Shares the "projectscontracts" prefix with the Manage button; only the action after
            ' the dot tells the two apart.
            __control70.Value = "projectscontracts.add"
            __control70.ImageUrlLarge = "~/IMAGES/Master/prepare_add_32x32.png"
            __control70.BorderWidth = New System.Web.UI.WebControls.Unit(10, System.Web.UI.WebControls.UnitType.Pixel)
            __control70.BorderStyle = System.Web.UI.WebControls.BorderStyle.Ridge
            __control70.BorderColor = System.Drawing.Color.Transparent
            Me.__PageInspector_SetTraceData(__control70, Nothing, 14815, 198, False)
            Return __control70
        End Function

        '------------------------- Projects & Contracts Reports Button ----------------------
        Private Function __BuildControl__control71() As Telerik.Web.UI.RibbonBarButton
            ' Builds the Reports button placed in the Projects & Contracts group.
            Dim __control71 As New Telerik.Web.UI.RibbonBarButton
            __control71.ApplyStyleSheetSkin(Page)
            __control71.Size = Telerik.Web.UI.RibbonBarItemSize.Large
            __control71.Text = "Reports"
            ' Unlike its neighbours, this value puts "reports" first and the area second. Code
            ' keying on the part before the dot therefore sees a report request, not a Projects &
            ' Contracts action. "reports.expenses" below uses the same order.
            __control71.Value = "reports.projectscontracts"
            __control71.ImageUrlLarge = "~/IMAGES/Master/prepare_report_32x32.png"
            __control71.BorderWidth = New System.Web.UI.WebControls.Unit(10, System.Web.UI.WebControls.UnitType.Pixel)
            __control71.BorderStyle = System.Web.UI.WebControls.BorderStyle.Ridge
            __control71.BorderColor = System.Drawing.Color.Transparent
            Me.__PageInspector_SetTraceData(__control71, Nothing, 15023, 209, False)
            Return __control71
        End Function

        '------------------------- Projects & Contracts Items -------------------------
        Private Sub __BuildControl__control68(ByVal __ctrl As Telerik.Web.UI.RibbonBarItemCollection)
            ' Adds Manage, Add and Reports in that order, matching the layout of the Expenses
            ' group further down.
            Dim __control69 As Telerik.Web.UI.RibbonBarButton = __BuildControl__control69()
            __ctrl.Add(__control69)
            Dim __control70 As Telerik.Web.UI.RibbonBarButton = __BuildControl__control70()
            __ctrl.Add(__control70)
            Dim __control71 As Telerik.Web.UI.RibbonBarButton = __BuildControl__control71()
            __ctrl.Add(__control71)
        End Sub

        '------------------------ Projects & Contracts Group ----------------------------
        Private Function __BuildControlRibbonBarGroupProjectsContracts() As Telerik.Web.UI.RibbonBarGroup
            Dim __RibbonBarGroupProjectsContracts As New Telerik.Web.UI.RibbonBarGroup
            ' Set before the group is filled, so RibbonBarGroupProjectsContracts refers to the
            ' fully populated group once this function returns.
            Me.RibbonBarGroupProjectsContracts = __RibbonBarGroupProjectsContracts
            __RibbonBarGroupProjectsContracts.ApplyStyleSheetSkin(Page)
            __RibbonBarGroupProjectsContracts.ID = "RibbonBarGroupProjectsContracts"
            __RibbonBarGroupProjectsContracts.Value = "projectscontracts"
            ' The caption holds an ampersand and spaces. The Value "projectscontracts" holds
            ' neither and is the prefix the Manage and Add buttons' values repeat.
            __RibbonBarGroupProjectsContracts.Text = "Projects & Contracts"
            ' control68 fills this group with Manage, Add and Reports.
            __BuildControl__control68(__RibbonBarGroupProjectsContracts.Items)
            Me.__PageInspector_SetTraceData(__RibbonBarGroupProjectsContracts, Nothing, 14449, 833, False)
            Return __RibbonBarGroupProjectsContracts
        End Function

        '------------------------ Documents Group Items -------------------------
        Private Sub __BuildControl__control72(ByVal __ctrl As Telerik.Web.UI.RibbonBarItemCollection)
            ' Documents receives a single button, the Manage button built by control73.
            Dim __control73 As Telerik.Web.UI.RibbonBarButton = __BuildControl__control73()
            __ctrl.Add(__control73)
        End Sub

        ''' <summary>
        ''' Builds the Documents Manage button. Its value "documents.manage" uses the Documents
        ''' group Value as its prefix.
        ''' </summary>
        Private Function __BuildControl__control73() As Telerik.Web.UI.RibbonBarButton
            Dim __control73 As New Telerik.Web.UI.RibbonBarButton
            __control73.ApplyStyleSheetSkin(Page)
            __control73.Size = Telerik.Web.UI.RibbonBarItemSize.Large
            __control73.Text = "Manage"
            __control73.Value = "documents.manage"
            __control73.ImageUrlLarge = "~/IMAGES/Master/doc_32x32.png"
            __control73.BorderWidth = New System.Web.UI.WebControls.Unit(10, System.Web.UI.WebControls.UnitType.Pixel)
            __control73.BorderStyle = System.Web.UI.WebControls.BorderStyle.Ridge
            __control73.BorderColor = System.Drawing.Color.Transparent
            Me.__PageInspector_SetTraceData(__control73, Nothing, 15453, 188, False)
            Return __control73
        End Function

        '------------------------ Documents Group -------------------------
        Private Function __BuildControlRibbonBarGroupDocuments() As Telerik.Web.UI.RibbonBarGroup
            Dim __RibbonBarGroupDocuments As New Telerik.Web.UI.RibbonBarGroup
            ' Stored in RibbonBarGroupDocuments, which is what lets the hidden group below be
            ' shown later without rebuilding it.
            Me.RibbonBarGroupDocuments = __RibbonBarGroupDocuments
            __RibbonBarGroupDocuments.ApplyStyleSheetSkin(Page)
            __RibbonBarGroupDocuments.ID = "RibbonBarGroupDocuments"
            __RibbonBarGroupDocuments.Value = "documents"
            __RibbonBarGroupDocuments.Text = "Documents"
            ' The group is built and filled but hidden, so neither it nor its Manage button is
            ' rendered unless Visible is later set to True through RibbonBarGroupDocuments.
            __RibbonBarGroupDocuments.Visible = False
            __BuildControl__control72(__RibbonBarGroupDocuments.Items)
            Me.__PageInspector_SetTraceData(__RibbonBarGroupDocuments, Nothing, 15308, 383, False)
            Return __RibbonBarGroupDocuments
        End Function


        '---------------------Services and Projects Groups-------------------------------
        Private Sub __BuildControl__control63(ByVal __ctrl As Telerik.Web.UI.RibbonBarGroupCollection)
            ' Groups are added as Service Orders, Projects & Contracts, then Documents. The hidden
            ' Documents group still holds the third position in the collection, so lookups by
            ' index count it.
            Dim __RibbonBarGroupServiceOrders As Telerik.Web.UI.RibbonBarGroup = __BuildControlRibbonBarGroupServiceOrders()
            __ctrl.Add(__RibbonBarGroupServiceOrders)
            Dim __RibbonBarGroupProjectsContracts As Telerik.Web.UI.RibbonBarGroup = __BuildControlRibbonBarGroupProjectsContracts()
            __ctrl.Add(__RibbonBarGroupProjectsContracts)
            Dim __RibbonBarGroupDocuments As Telerik.Web.UI.RibbonBarGroup = __BuildControlRibbonBarGroupDocuments()
            __ctrl.Add(__RibbonBarGroupDocuments)
        End Sub

        '------------------------ Services Tab ----------------------------
        Private Function __BuildControlRibbonBarServices() As Telerik.Web.UI.RibbonBarTab
            Dim __RibbonBarServices As New Telerik.Web.UI.RibbonBarTab
            ' From this line on the field refers to the tab, and because groups are added in this
            ' same call, the field holds the fully populated tab by the time the function returns.
            Me.RibbonBarServices = __RibbonBarServices
            __RibbonBarServices.ApplyStyleSheetSkin(Page)
            __RibbonBarServices.ID = "RibbonBarServices"
            __RibbonBarServices.Value = "services"
            ' The caption "Services & Projects" differs from the Value "services". Selecting the
            ' tab by value means using "services", not the caption.
            __RibbonBarServices.Text = "Services & Projects"
            ' Passing Groups lets control63 build all three groups directly into this tab.
            __BuildControl__control63(__RibbonBarServices.Groups)
            Me.__PageInspector_SetTraceData(__RibbonBarServices, Nothing, 13501, 2220, False)
            Return __RibbonBarServices
        End Function
#End Region

#Region "Time Tab"

        '------------------------- Timesheets Button -----------------------
        Private Function __BuildControl__control76() As Telerik.Web.UI.RibbonBarButton
            ' Builds the Time group's only button. Its value "time.timesheets" carries the "time"
            ' prefix, which both the Time group and the Time & Expenses tab use as their Value.
            Dim __control76 As New Telerik.Web.UI.RibbonBarButton
            __control76.ApplyStyleSheetSkin(Page)
            __control76.Size = Telerik.Web.UI.RibbonBarItemSize.Large
            __control76.Text = "Timesheets"
            __control76.Value = "time.timesheets"
            __control76.ImageUrlLarge = "~/IMAGES/Master/timesheet_32x32.png"
            __control76.BorderWidth = New System.Web.UI.WebControls.Unit(10, System.Web.UI.WebControls.UnitType.Pixel)
            __control76.BorderStyle = System.Web.UI.WebControls.BorderStyle.Ridge
            __control76.BorderColor = System.Drawing.Color.Transparent
            Me.__PageInspector_SetTraceData(__control76, Nothing, 15942, 197, False)
            Return __control76
        End Function

        '------------------------- Time Group Items -------------------------
        Private Sub __BuildControl__control75(ByVal __ctrl As Telerik.Web.UI.RibbonBarItemCollection)
            ' The Time group holds just this one Timesheets button.
            Dim __control76 As Telerik.Web.UI.RibbonBarButton = __BuildControl__control76()
            __ctrl.Add(__control76)
        End Sub

        '------------------------- Time Group -------------------------
        Private Function __BuildControlRibbonBarGroupTime() As Telerik.Web.UI.RibbonBarGroup
            Dim __RibbonBarGroupTime As New Telerik.Web.UI.RibbonBarGroup
            ' Stored in RibbonBarGroupTime before styling, following the same order as the other
            ' group builders.
            Me.RibbonBarGroupTime = __RibbonBarGroupTime
            __RibbonBarGroupTime.ApplyStyleSheetSkin(Page)
            __RibbonBarGroupTime.ID = "RibbonBarGroupTime"
            ' "time" is also the Value of the Time & Expenses tab. A search by value that covers
            ' tabs and groups together cannot tell the two apart.
            __RibbonBarGroupTime.Value = "time"
            __RibbonBarGroupTime.Text = "Time"
            __BuildControl__control75(__RibbonBarGroupTime.Items)
            Me.__PageInspector_SetTraceData(__RibbonBarGroupTime, Nothing, 15828, 361, False)
            Return __RibbonBarGroupTime
        End Function

        '------------------------- Manage Expenses Button -----------------------
        Private Function __BuildControl__control78() As Telerik.Web.UI.RibbonBarButton
            ' Builds the Expenses Manage button with the same recipe as the other Manage buttons.
            Dim __control78 As New Telerik.Web.UI.RibbonBarButton
            __control78.ApplyStyleSheetSkin(Page)
            __control78.Size = Telerik.Web.UI.RibbonBarItemSize.Large
            __control78.Text = "Manage"
            ' "expenses.manage" uses the Expenses group Value as prefix, as "expenses.add" does
            ' below.
            __control78.Value = "expenses.manage"
            __control78.ImageUrlLarge = "~/IMAGES/Master/record_expense_32x32.png"
            __control78.BorderWidth = New System.Web.UI.WebControls.Unit(10, System.Web.UI.WebControls.UnitType.Pixel)
            __control78.BorderStyle = System.Web.UI.WebControls.BorderStyle.Ridge
            __control78.BorderColor = System.Drawing.Color.Transparent
            Me.__PageInspector_SetTraceData(__control78, Nothing, 16323, 198, False)
            Return __control78
        End Function

        '------------------------- Add Expense Button -----------------------
        Private Function __BuildControl__control79() As Telerik.Web.UI.RibbonBarButton
            ' Builds the Add Expense button; only its caption, value and icon differ from Manage.
            Dim __control79 As New Telerik.Web.UI.RibbonBarButton
            __control79.ApplyStyleSheetSkin(Page)
            __control79.Size = Telerik.Web.UI.RibbonBarItemSize.Large
            __control79.Text = "Add"
            __control79.Value = "expenses.add"
            __control79.ImageUrlLarge = "~/IMAGES/Master/record_expense_add_32x32.png"
            __control79.BorderWidth = New System.Web.UI.WebControls.Unit(10, System.Web.UI.WebControls.UnitType.Pixel)
            __control79.BorderStyle = System.Web.UI.WebControls.BorderStyle.Ridge
            __control79.BorderColor = System.Drawing.Color.Transparent
            Me.__PageInspector_SetTraceData(__control79, Nothing, 16531, 196, False)
            Return __control79
        End Function

        '------------------------- Expenses Reports Button -----------------------
        Private Function __BuildControl__control80() As Telerik.Web.UI.RibbonBarButton
            ' Builds the Expenses Reports button.
            Dim __control80 As New Telerik.Web.UI.RibbonBarButton
            __control80.ApplyStyleSheetSkin(Page)
            __control80.Size = Telerik.Web.UI.RibbonBarItemSize.Large
            __control80.Text = "Reports"
            ' Follows the "reports.<area>" order of "reports.projectscontracts", not the
            ' "expenses.<action>" order of its group neighbours.
            __control80.Value = "reports.expenses"
            __control80.ImageUrlLarge = "~/IMAGES/Master/record_expense_report_32x32.png"
            __control80.BorderWidth = New System.Web.UI.WebControls.Unit(10, System.Web.UI.WebControls.UnitType.Pixel)
            __control80.BorderStyle = System.Web.UI.WebControls.BorderStyle.Ridge
            __control80.BorderColor = System.Drawing.Color.Transparent
            Me.__PageInspector_SetTraceData(__control80, Nothing, 16737, 207, False)
            Return __control80
        End Function

        '------------------------- Expenses Group Items -------------------------
        Private Sub __BuildControl__control77(ByVal __ctrl As Telerik.Web.UI.RibbonBarItemCollection)
            ' Adds Manage, Add and Reports in the same order as the Projects & Contracts group, so
            ' both groups line up the same way.
            Dim __control78 As Telerik.Web.UI.RibbonBarButton = __BuildControl__control78()
            __ctrl.Add(__control78)
            Dim __control79 As Telerik.Web.UI.RibbonBarButton = __BuildControl__control79()
            __ctrl.Add(__control79)
            Dim __control80 As Telerik.Web.UI.RibbonBarButton = __BuildControl__control80()
            __ctrl.Add(__control80)
        End Sub

        '------------------------- Expenses Group -------------------------
        Private Function __BuildControlRibbonBarGroupExpenses() As Telerik.Web.UI.RibbonBarGroup
            Dim __RibbonBarGroupExpenses As New Telerik.Web.UI.RibbonBarGroup
            ' Stored in RibbonBarGroupExpenses before the buttons are added, as with every other
            ' group built here.
            Me.RibbonBarGroupExpenses = __RibbonBarGroupExpenses
            __RibbonBarGroupExpenses.ApplyStyleSheetSkin(Page)
            __RibbonBarGroupExpenses.ID = "RibbonBarGroupExpenses"
            __RibbonBarGroupExpenses.Value = "expenses"
            __RibbonBarGroupExpenses.Text = "Expenses"
            __BuildControl__control77(__RibbonBarGroupExpenses.Items)
            Me.__PageInspector_SetTraceData(__RibbonBarGroupExpenses, Nothing, 16197, 797, False)
            Return __RibbonBarGroupExpenses
        End Function

        '------------------------- Clock In/Out Button -----------------------
        Private Function __BuildControl__control82() As Telerik.Web.UI.RibbonBarButton
            ' Builds the Clock In/Out button of the TSheets group; it uses the scheduling report
            ' image as its icon.
            Dim __control82 As New Telerik.Web.UI.RibbonBarButton
            __control82.ApplyStyleSheetSkin(Page)
            __control82.Size = Telerik.Web.UI.RibbonBarItemSize.Large
            __control82.Text = "Clock In/Out"
            ' "tsheets.clock" takes its prefix from the TSheets group Value, like
            ' "tsheets.working" and "tsheets.notify".
            __control82.Value = "tsheets.clock"
            __control82.ImageUrlLarge = "~/IMAGES/Master/scheduling_report_32x32.png"
            __control82.BorderWidth = New System.Web.UI.WebControls.Unit(10, System.Web.UI.WebControls.UnitType.Pixel)
            __control82.BorderStyle = System.Web.UI.WebControls.BorderStyle.Ridge
            __control82.BorderColor = System.Drawing.Color.Transparent
            Me.__PageInspector_SetTraceData(__control82, Nothing, 17189, 205, False)
            Return __control82
        End Function

        '------------------------- Who's Working Button -----------------------
        Private Function __BuildControl__control83() As Telerik.Web.UI.RibbonBarButton
            ' Builds the Who's Working button, using the task edit image as its icon.
            Dim __control83 As New Telerik.Web.UI.RibbonBarButton
            __control83.ApplyStyleSheetSkin(Page)
            __control83.Size = Telerik.Web.UI.RibbonBarItemSize.Large
            __control83.Text = "Who's Working"
            __control83.Value = "tsheets.working"
            __control83.ImageUrlLarge = "~/IMAGES/Master/task_edit_32x32.png"
            __control83.BorderWidth = New System.Web.UI.WebControls.Unit(10, System.Web.UI.WebControls.UnitType.Pixel)
            __control83.BorderStyle = System.Web.UI.WebControls.BorderStyle.Ridge
            __control83.BorderColor = System.Drawing.Color.Transparent
            Me.__PageInspector_SetTraceData(__control83, Nothing, 17428, 200, False)
            Return __control83
        End Function

        '------------------------- Notify Staff Button -----------------------
        Private Function __BuildControl__control84() As Telerik.Web.UI.RibbonBarButton
            ' Builds the Notify Staff button, using the reminder settings image as its icon.
            Dim __control84 As New Telerik.Web.UI.RibbonBarButton
            __control84.ApplyStyleSheetSkin(Page)
            __control84.Size = Telerik.Web.UI.RibbonBarItemSize.Large
            __control84.Text = "Notify Staff"
            __control84.Value = "tsheets.notify"
            __control84.ImageUrlLarge = "~/IMAGES/Master/reminder_settings_32x32.png"
            __control84.BorderWidth = New System.Web.UI.WebControls.Unit(10, System.Web.UI.WebControls.UnitType.Pixel)
            __control84.BorderStyle = System.Web.UI.WebControls.BorderStyle.Ridge
            __control84.BorderColor = System.Drawing.Color.Transparent
            Me.__PageInspector_SetTraceData(__control84, Nothing, 17638, 206, False)
            Return __control84
        End Function

        '------------------------- TSheets Group Items -------------------------
        Private Sub __BuildControl__control81(ByVal __ctrl As Telerik.Web.UI.RibbonBarItemCollection)
            ' All three TSheets buttons are built and added even though their group starts out
            ' disabled and hidden.
            Dim __control82 As Telerik.Web.UI.RibbonBarButton = __BuildControl__control82()
            __ctrl.Add(__control82)
            Dim __control83 As Telerik.Web.UI.RibbonBarButton = __BuildControl__control83()
            __ctrl.Add(__control83)
            Dim __control84 As Telerik.Web.UI.RibbonBarButton = __BuildControl__control84()
            __ctrl.Add(__control84)
        End Sub

        '------------------------- TSheets Group -------------------------
        Private Function __BuildControlRibbonBarGroupTSheets() As Telerik.Web.UI.RibbonBarGroup
            Dim __RibbonBarGroupTSheets As New Telerik.Web.UI.RibbonBarGroup
            ' Keeping the group in RibbonBarGroupTSheets is what allows its Enabled and Visible
            ' flags to be changed after construction.
            Me.RibbonBarGroupTSheets = __RibbonBarGroupTSheets
            __RibbonBarGroupTSheets.ApplyStyleSheetSkin(Page)
            __RibbonBarGroupTSheets.ID = "RibbonBarGroupTSheets"
            __RibbonBarGroupTSheets.Value = "tsheets"
            ' The caption reads "TSheets Integration" while the Value stays "tsheets", the prefix
            ' shared by its three buttons.
            __RibbonBarGroupTSheets.Text = "TSheets Integration"
            ' Enabled is False, so the group stays unresponsive even if it is made visible.
            __RibbonBarGroupTSheets.Enabled = False
            ' Also hidden. Showing a working group therefore needs both flags set to True; setting
            ' Visible alone would display it disabled.
            __RibbonBarGroupTSheets.Visible = False
            __BuildControl__control81(__RibbonBarGroupTSheets.Items)
            Me.__PageInspector_SetTraceData(__RibbonBarGroupTSheets, Nothing, 17022, 872, False)
            Return __RibbonBarGroupTSheets
        End Function

        '---------------------Time and Expenses Groups-------------------------------
        Private Sub __BuildControl__control74(ByVal __ctrl As Telerik.Web.UI.RibbonBarGroupCollection)
            ' Groups are added as Time, Expenses, then TSheets, so the hidden TSheets group is
            ' last in the collection.
            Dim __RibbonBarGroupTime As Telerik.Web.UI.RibbonBarGroup = __BuildControlRibbonBarGroupTime()
            __ctrl.Add(__RibbonBarGroupTime)
            Dim __RibbonBarGroupExpenses As Telerik.Web.UI.RibbonBarGroup = __BuildControlRibbonBarGroupExpenses()
            __ctrl.Add(__RibbonBarGroupExpenses)
            Dim __RibbonBarGroupTSheets As Telerik.Web.UI.RibbonBarGroup = __BuildControlRibbonBarGroupTSheets()
            __ctrl.Add(__RibbonBarGroupTSheets)
        End Sub

        '------------------------ Time & Expenses Tab ----------------------------
        Private Function __BuildControlRibbonBarTime() As Telerik.Web.UI.RibbonBarTab
            Dim __RibbonBarTime As New Telerik.Web.UI.RibbonBarTab
            ' Stored in RibbonBarTime, which therefore refers to the populated tab once this
            ' function returns.
            Me.RibbonBarTime = __RibbonBarTime
            __RibbonBarTime.ApplyStyleSheetSkin(Page)
            __RibbonBarTime.ID = "RibbonBarTime"
            __RibbonBarTime.Value = "time"
            __RibbonBarTime.Text = "Time & Expenses"
            ' control74 builds the Time, Expenses and TSheets groups straight into this tab's
            ' Groups collection.
            __BuildControl__control74(__RibbonBarTime.Groups)
            Me.__PageInspector_SetTraceData(__RibbonBarTime, Nothing, 15728, 2198, False)
            Return __RibbonBarTime
        End Function
#End Region

#Region "Invoices Tab"

        '------------------------- Manage Invoices Button -----------------------
        Private Function __BuildControl__control87() As Telerik.Web.UI.RibbonBarButton
            ' Builds the Manage Invoices button with the same size, icon and border recipe as the
            ' other buttons; its value is "invoices.manage".
            Dim __control87 As New Telerik.Web.UI.RibbonBarButton
            __control87.ApplyStyleSheetSkin(Page)
            __control87.Size = Telerik.Web.UI.RibbonBarItemSize.Large
            __control87.Text = "Manage"
            __control87.Value = "invoices.manage"
            __control87.ImageUrlLarge = "~/IMAGES/Master/invoice_32x32.png"
            __control87.BorderWidth = New System.Web.UI.WebControls.Unit(10, System.Web.UI.WebControls.UnitType.Pixel)
            __control87.BorderStyle = System.Web.UI.WebControls.BorderStyle.Ridge
            __control87.BorderColor = System.Drawing.Color.Transparent
            Me.__PageInspector_SetTraceData(__control87, Nothing, 18160, 191, False)
            Return __control87
        End Function

#End Region

#End Region

    End Class
End Namespace
