' Edits one timesheet line. The public fields carry its contact, project code, activity type,
' product and description. Load copies them into the controls, and OK copies the trimmed control
' values back after validation. The activity and product pick-lists are filled from
' Lookup_ActivityTypes and Results_Products, each with a leading blank row. Leaving the activity
' list fills in that activity's default product and description, while setting a project fills in
' the project's contact and locks contact entry. Enter handlers record each value so the Leave
' handlers act only when it changed.
Option Strict Off
Option Explicit On

Imports CommonDBLayer
Imports System.Data
Imports Infragistics.Win.UltraWinGrid

Friend Class TimesheetLineEditForm
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Switches for the required-field checks in cmdOK. As set, only the activity type and contact
	''' ID checks can fail; the product and description checks never stop the dialog.
	''' </summary>
	Const c_blnActivityTypeMandatory As Boolean = True
	Const c_blnContactIdMandatory As Boolean = True
	Const c_blnDesriptionMandatory As Boolean = False
	Const c_blnProductCodeMandatory As Boolean = False
	Const c_blnProjectCodeMandatory As Boolean = False
	    
    ''' <summary>
    ''' Load reads these to fill the controls, and cmdOK overwrites them with trimmed control
    ''' values. ContactCategoryCode holds the project code shown in txtProject.
    ''' </summary>
    Public ActivityType As String
    Public ContactCategoryCode As String
    Public ContactID As Integer
    Public Description As String
    Public IsNewLine As Boolean
    Public ProductCode As String
    
    ''' <summary>
    ''' Values of the activity and project fields captured on Enter and compared on Leave, so the
    ''' lookups run only when the user changed the value.
    ''' </summary>
    Private _activityGotFocus As String
    Private _projectGotFocus As String
	
    Private Sub cboProduct_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Dim v_strProductCode As String
        v_strProductCode = ""
	End Sub
	
	Private Sub cmdCancel_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		' An OK close always leaves a positive ContactID, so -1 here tells Cancel apart from a
		' successful OK.
		ContactID = - 1
		Me.Close()
	End Sub
	
	Private Sub cmdContactFind_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdContactFind.Click
	    'Don't attempt a seek based upon a blank ID
		Dim v_strContactID As String = SelectFromContacts
		' An empty result from the contact search keeps whatever ID is already typed.
		If v_strContactID <> "" Then
			txtContactID.Text = v_strContactID
		End If
	End Sub
	
	Private Sub cmdOK_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
	    Dim v_objArraySet As Arrayset = Nothing
		Dim v_strSQL As String
		
        ' The fields are copied before any check, so a rejected attempt still leaves them updated.
        ' Val turns the text into a number: "42" gives 42, while "" or "abc" gives 0 and then
        ' fails the positive-ID check.
        ContactID = Val(txtContactID.text)
        ContactCategoryCode = Trim(txtProject.Text)
        ActivityType = Trim(cboActivityType.Value)
        ProductCode = Trim(cboProduct.Text)
        Description = Trim(txtDescription.Text)

        If c_blnProductCodeMandatory And ProductCode = "" Then
            MsgBox("You must enter a Product Code")
            cboProduct.Focus()
            Exit Sub
        End If

        If c_blnContactIdMandatory And Not (ContactID > 0) Then
            MsgBox("You must enter a valid Contact ID")
            txtContactID.Focus()
            Exit Sub
        End If

        If c_blnActivityTypeMandatory And ActivityType = "" Then
            MsgBox("You must enter an Activity Type")
            cboActivityType.Focus()
            Exit Sub
        End If

        If c_blnProductCodeMandatory And ProductCode = "" Then
            MsgBox("You must enter a Product Code")
            cboProduct.Focus()
            Exit Sub
        End If

        If c_blnDesriptionMandatory And Description = "" Then
            MsgBox("You must enter a Description")
            txtDescription.Focus()
            Exit Sub
        End If
		
		'validate contactID
        ContactID = Val(txtContactID.Text)
        ' After the field checks pass, the ID must exist in Results_Contacts. A query with no row
        ' keeps the dialog open, but a query that fails to open lets it close without this check.
        If ContactID > 0 Then
            'check this is a valid contactid
            v_strSQL = "SELECT ContactID FROM Results_Contacts" & " WHERE ContactID = " & ContactID
            If CommonDB.OpenArraySet(v_strSQL, v_objArraySet) Then
                If v_objArraySet.EOF Then
                    MsgBox("The Contact ID entered is not a valid Results Contact ID")
                    Exit Sub
                End If
            End If
        End If		
        Me.Close()
	End Sub
	
	Private Sub cmdProjectFind_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdProjectFind.Click
        Dim v_strFoundProjectCode As String
        
        ' The state of the rbExYes option is passed to the project search. An empty code is taken
        ' as a cancelled search and re-enables contact entry.
        v_strFoundProjectCode = SWResults.SelectProjectCode(0, rbExYes.Checked)
        If v_strFoundProjectCode <> "" Then
            ' The code goes into txtProject first because NewProjectEntered reads the text box,
            ' not its argument.
            txtProject.Text = v_strFoundProjectCode
            NewProjectEntered(v_strFoundProjectCode)
        Else
            'cancelled
            txtContactID.Enabled = True
            cmdContactFind.Enabled = True
        End If
	End Sub
	
    ''' <summary>
    ''' Returns "" for a blank activity code or a query that fails to open. It returns a
    ''' three-character Chr(243) sentinel when no row matches, and otherwise the activity's default
    ''' product code. The description is set through the ByRef argument only when a row is found, so
    ''' callers should preinitialise it.
    ''' </summary>
    Public Function GetActivityDefaultProduct(ByVal v_strActivityType As String, ByRef v_strDescription As Object) As String
        Dim v_strSQL As String
        Dim v_objArraySet As CommonDBLayer.Arrayset = Nothing

        GetActivityDefaultProduct = ""

        If v_strActivityType <> "" Then
            v_strSQL = "Select DefaultProductCode, DefaultDescription from Lookup_ActivityTypes where Code = " & SQLString(v_strActivityType)
            If CommonDB.OpenArraySet(v_strSQL, v_objArraySet) Then
                ' The sentinel is compared by cboActivityType_Leave to tell an unknown code apart
                ' from an activity that simply has no default product.
                If v_objArraySet.EOF Then
                    'It did not find the activity type code entered in the lookup list
                    GetActivityDefaultProduct = New String(Chr(243), 3)
                Else
                    GetActivityDefaultProduct = QBIGlobals.NullB(v_objArraySet.Fields("DefaultProductCode").Value)
                    v_strDescription = QBIGlobals.NullB(v_objArraySet.Fields("DefaultDescription").Value)

                End If
            End If
        End If

    End Function
	
    Private Sub cboActivityType_Change(ByVal uniqueID As Object)
        cboActivityType_Leave(cboActivityType, New System.EventArgs)
    End Sub

    Private Sub cboActivityType_ClickEvent(ByVal uniqueID As Object) 
        cboActivityType_Leave(cboActivityType, New System.EventArgs)
    End Sub
 
    ''' <summary>
    ''' Clicking runs the Leave logic, so picking from the list fills the defaults at once.
    ''' _activityGotFocus is not reset here, so every later click re-runs the lookup while the value
    ''' differs from the one held on entry.
    ''' </summary>
    Private Sub cboActivityType_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboActivityType.Click
        cboActivityType_Leave(cboActivityType, New System.EventArgs)
    End Sub
    Private Sub cboActivityType_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboActivityType.Enter
        ' CStr of the current value is what cboActivityType_Leave compares against.
        _activityGotFocus = CStr(cboActivityType.Value)
    End Sub
	
    Private Sub cboActivityType_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboActivityType.Leave
        Dim v_strDescription As String = ""
        Dim v_strProductCode As String = ""

        ' Blank and unchanged values are skipped, so passing through the field keeps a product or
        ' description the user edited. Entering with X and leaving with X does nothing, but
        ' leaving with Y overwrites both fields with Y's defaults.
        If cboActivityType.Value <> "" And cboActivityType.Value <> _activityGotFocus Then
            v_strProductCode = GetActivityDefaultProduct(cboActivityType.Value, v_strDescription)
            ' The typed code is not in Lookup_ActivityTypes. Focus goes back to the list, and the
            ' product and description are left as they were.
            If v_strProductCode = New String(Chr(243), 3) Then
                'The user did not select an activty type from the list
                MsgBox("You entered an invalid Activity Type.  Please select one from the list")
                cboActivityType.Focus()
            Else
                cboProduct.Text = v_strProductCode
                txtDescription.Text = v_strDescription
            End If
        End If
    End Sub
	
    ''' <summary>
    ''' Looks up txtProject's text, not the argument. On a match, the first row's ContactID fills
    ''' and locks the contact fields, and project receives the stored Code. An unknown code clears
    ''' project and returns focus. An empty text box unlocks the contact fields and leaves project
    ''' untouched.
    ''' </summary>
    Private Function NewProjectEntered(ByRef project As String) As Boolean
        Dim strProject As String
        Dim v_aryProject As Object = Nothing
        Dim strSQL As String

        strProject = txtProject.Text

        If Len(strProject) <> 0 Then
            strSQL = "SELECT ContactID, Code" & " FROM Results_Projects" & " WHERE Code=" & SQLString(strProject)
            If SWResults.AtLeastOneRecordFound(strSQL, v_aryProject) Then
                'one or many contactIDs were found, so use the first contactID found
                txtContactID.Text = v_aryProject(0, 0)
                txtContactID.Enabled = False
                cmdContactFind.Enabled = False
                project = v_aryProject(0, 1)
            Else
                MsgBox("Project code is invalid.  Please try again")
                txtProject.Focus()
                project = ""
            End If
        Else
            'they deleted the line's code, so allow the contactid to be searched
            txtContactID.Enabled = True
            cmdContactFind.Enabled = True
        End If
        Return False
    End Function
	
    Private Sub TimesheetLineEditForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        'populate activity type list
        Call CreateActivityTypeLookup()
        ' Each lookup is bound before its value is assigned, so the passed-in code can select a
        ' row from the loaded list.
        cboActivityType.Value = ActivityType
        Call CreateProductLookup()
        cboProduct.Value = ProductCode

        'fill fields with passed in values
        txtDescription.Text = Description
        ' A zero or negative ContactID shows as an empty box rather than a number.
        If ContactID > 0 Then
            txtContactID.Text = CStr(ContactID)
        Else
            txtContactID.Text = ""
        End If
        txtProject.Text = Trim(ContactCategoryCode)
        ' Setting Text as well as Value shows the product code even if it is missing from the
        ' list.
        cboProduct.Text = ProductCode

        ' Contacts are automatically validated by the project code, 
        ' so should be disabled during entry
        txtContactID.Enabled = Len(txtProject.Text) = 0
        ' Mirrors the contact text box, so a contact search is offered only when no project code
        ' is set, the same rule NewProjectEntered keeps later.
        cmdContactFind.Enabled = txtContactID.Enabled
        ' When isADM is true, the project label, field and search button are hidden and disabled,
        ' leaving the contact to be entered directly.
        If isADM Then
            Label1.Visible = False
            txtProject.Enabled = False
            txtProject.Visible = False
            cmdProjectFind.Enabled = False
            cmdProjectFind.Visible = False
        End If

        'extra processing
        If IsNewLine Then
            cboProduct_Leave(cboProduct, New System.EventArgs)
        End If

        ' No is the default, and Yes is checked when isSOMA is true. cmdProjectFind passes this
        ' choice to the project search.
        rbExNo.Checked = True
        rbExYes.Checked = isSOMA
    End Sub

	Private Sub txtProject_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtProject.Enter
        ' Trimmed so it matches the trimmed comparison in txtProject_Leave.
        _projectGotFocus = Trim$(txtProject.Text)
	End Sub
	
    Private Sub txtProject_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtProject.Leave
        Dim v_strProjectCode As String = ""

        ' Runs only when the trimmed text differs from the text on entry, so tabbing through the
        ' field does not repeat the lookup or its error message.
        If Trim(txtProject.Text) <> _projectGotFocus Then
            NewProjectEntered(v_strProjectCode)
            ' Adopts the stored casing for a case-insensitive match, so typing "abc1" for a stored
            ' "ABC1" leaves "ABC1" in the box.
            If UCase(v_strProjectCode) = UCase(txtProject.Text) Then txtProject.Text = v_strProjectCode 
        End If
    End Sub

    ''' <summary>
    ''' If the query fails to open, the list is left unbound.
    ''' </summary>
    Private Sub CreateActivityTypeLookup()

        Dim v_objDataSet As New DataSet
        Dim v_objDataTable As New DataTable
        Dim v_objDataRow As DataRow
        Dim v_strSQL As String

        v_strSQL = "SELECT Code, Description, BusinessCategory" &
                   " FROM Lookup_ActivityTypes" &
                   " ORDER By BusinessCategory, Code"
        If CommonDB.OpenDataSet(v_strSQL, v_objDataSet, "Lookup_Activitytypes") Then
            v_objDataTable = v_objDataSet.Tables("Lookup_Activitytypes")

            v_objDataRow = v_objDataTable.NewRow
            v_objDataRow("Code") = ""
            v_objDataRow("Description") = ""
            v_objDataRow("businessCategory") = ""
            ' A blank row at index 0 gives an empty choice ahead of the activities, which are
            ' sorted by business category and then code.
            v_objDataTable.Rows.InsertAt(v_objDataRow, 0)

            With cboActivityType
                SetDefaultBackColor(cboActivityType)
                .DataSource = v_objDataTable
                .DisplayLayout.Bands(0).ColHeadersVisible = False
                ' Because of the inserted row, the initial selection is the blank entry until Load
                ' assigns the passed-in value.
                .SelectedRow = .Rows.GetRowAtVisibleIndex(0)    'select the first record
                .DisplayLayout.Bands(0).PerformAutoResizeColumns(True, PerformAutoSizeType.VisibleRows)
                ' Both value and display use Code, so Value and the shown text are the same
                ' activity code.
                .ValueMember = "Code"
                .DisplayMember = "Code"
                .DropDownWidth = 400
            End With
        End If
    End Sub
    ''' <summary>
    ''' Follows the same pattern as CreateActivityTypeLookup for Results_Products, sorted by
    ''' category and then code. Unlike the activity list, it keeps column headers visible.
    ''' </summary>
    Private Sub CreateProductLookup()

        Dim v_objDataSet As New DataSet
        Dim v_objDataTable As New DataTable
        Dim v_objDataRow As DataRow
        Dim v_strSQL As String

        v_strSQL = "SELECT ProductCode, ProductDescription, ProductCategory" &
                   " FROM Results_Products" &
                   " ORDER By ProductCategory, ProductCode"
        If CommonDB.OpenDataSet(v_strSQL, v_objDataSet, "Products") Then
            v_objDataTable = v_objDataSet.Tables("Products")


            v_objDataRow = v_objDataTable.NewRow
            v_objDataRow("ProductCode") = ""
            v_objDataRow("ProductDescription") = ""
            v_objDataRow("ProductCategory") = ""
            ' The blank first row lets the product be left empty, which cmdOK accepts because the
            ' product check is switched off.
            v_objDataTable.Rows.InsertAt(v_objDataRow, 0)

            With cboProduct
                SetDefaultBackColor(cboProduct)
                .DataSource = v_objDataTable
                .DisplayLayout.Bands(0).ColHeadersVisible = True
                .SelectedRow = .Rows.GetRowAtVisibleIndex(0)    'select the first record
                .DisplayLayout.Bands(0).PerformAutoResizeColumns(True, PerformAutoSizeType.VisibleRows)
                .ValueMember = "ProductCode"
                .DisplayMember = "ProductCode"
                .DropDownWidth = 400
            End With
        End If

    End Sub

End Class
