Option Explicit On

Imports CommonDBLayer
Imports CommonSystem
Imports Solberix.Components.Web.pinToolbar

Public Module SWDocumentsCode


    ''' <summary>
    ''' Builds "&lt;table&gt;.&lt;SysRowID&gt;=&lt;value&gt;" for one record and stores it in
    ''' session key "LettersWhereClause". RefDBSpecific rows with DBType -1 apply to every database
    ''' type. Only the first returned row is used. For example, table "Client", SysRowID "ID", type
    ''' "N" and value 42 give "Client.ID=42".
    ''' </summary>
    Public Sub SetLettersFilter(ByRef Sys As clsSystem, v_lngTableNumber As Long, v_varSysRowID As Object)
        Dim l_strSQL As String = ""
        Dim l_arsTables As New Arrayset 'used for reading Wordlink table
        Dim l_strFilter As String

        l_strSQL = "SELECT RefParent.TableName, RefDBSpecific.DBType, " _
                & "RefDBSpecific.SysRowIDType, RefDBSpecific.SysRowID " _
                & "FROM RefParent INNER JOIN RefDBSpecific " _
                & "ON RefDBSpecific.Tab_LinkID = RefParent.Tab_LinkID " _
                & "WHERE RefParent.Tab_LinkID = " & v_lngTableNumber _
                & " AND (DBType = -1 or DBType = " & Sys.DBType & ")"

        ' If the query fails or finds no definition, the session value is left as it was.
        If Sys.objRefCommonDB.OpenArraySet(l_strSQL, l_arsTables) Then
            If Not l_arsTables.IsEmptySet Then
                l_strFilter = ConvertSysRowID(l_arsTables.DefField("TableName").Value(), l_arsTables.DefField("SysRowID").Value()) & "=" _
                                & SQLSysRowIDType(Sys, v_varSysRowID, CStr(l_arsTables.DefField("SysRowIDType").Value()))

                Sys.WebParent.XSession("LettersWhereClause") = l_strFilter
            End If
        End If

    End Sub

    ''' <summary>
    ''' A non-empty override replaces strSysRowIDType. Any type code other than C, D or N yields an
    ''' empty string.
    ''' </summary>
    Private Function SQLSysRowIDType(ByRef Sys As clsSystem, varText As Object, strSysRowIDType As String, Optional l_strSysRowIDType As String = "") As String
        ' Convert the input textual value to a SQL value (enclosing 'apostrophes') according
        ' to the DB type of the value
        ' LTRIM(RTRIM values  come as type 'C'
        Dim strTemp As String = ""

        If Len(l_strSysRowIDType) = 0 Then
            l_strSysRowIDType = strSysRowIDType
        End If

        Select Case l_strSysRowIDType
            ' Character
            Case "C"
                strTemp = "'" & ApConv(CStr(varText)) & "'"

            ' Dates
            Case "D"
                ' CDate throws when varText cannot be read as a date.
                strTemp = SQLDate(Sys.DBType, CDate(varText))

            ' Numeric
            Case "N"
                ' Numeric values are inserted without quotes.
                strTemp = CStr(varText)
        End Select

        SQLSysRowIDType = strTemp
    End Function

    ''' <summary>
    ''' A definition starting with LTRIM, TRIM or RTRIM, in any case, already names its column and
    ''' is returned unchanged. Anything else is prefixed with the table name. For example,
    ''' ("Client", "ID") gives "Client.ID", while ("Client", "LTRIM(Code)") gives "LTRIM(Code)".
    ''' </summary>
    Public Function ConvertSysRowID(ByVal v_strTableName As String, ByVal v_strSysRowID As String) As String
        'check if LTRIM/RTRIM or other formula ise being used in the SysRowID def.
        'if not then add table name
        Dim l_strSysRowID As String

        l_strSysRowID = v_strSysRowID

        If UCase(Microsoft.VisualBasic.Left(v_strSysRowID, 5)) <> "LTRIM" And _
        UCase(Microsoft.VisualBasic.Left(v_strSysRowID, 4)) <> "TRIM" And _
        UCase(Microsoft.VisualBasic.Left(v_strSysRowID, 5)) <> "RTRIM" Then
            l_strSysRowID = v_strTableName & "." & v_strSysRowID
        End If

        Return l_strSysRowID
    End Function

    ''' <summary>
    ''' Fills r_arsSWFields with the primary table's columns as ScreenType 'P' rows with zero parent
    ''' ids. Each code-lookup column is followed by its code table's columns as ScreenType "C" rows
    ''' carrying that column as parent. When r_tblFields is given, one clickable row is added per
    ''' field.
    ''' </summary>
    Public Sub LoadMergeFields(ByRef Sys As clsSystem, objRefCommonDB As clsCommonDBLayer, ByVal v_lngTableNumber As Long, ByRef r_arsSWFields As Arrayset, _
                    Optional v_blnSortAlpha As Boolean = True, _
                    Optional ByVal r_tblFields As System.Web.UI.WebControls.Table = Nothing)
        'code taken from clsFields.LoadMergeFields

        '   This procedure will load the Merge Field information for a given table range.
        '   Description:
        '       1. All columns will be loaded for a given table (v_lngTableNumber).
        '       2. For UDF tables, all columns for the parent screen will be returned for
        '          child screens as well.
        '       3. Field name will be the SLabel field from RefColumn.
        '       4. Fields are loaded in tab order or alphabetically depending on the
        '          v_blnSortAlpha flag.
        ' Parameters:
        '       (IN)  v_lngTableNumber - Table # for the merge fields to load.
        '       (OUT) r_arsSWFields    - Arrayset containing the merge record information.
        '       (IN)  v_blnSortAlpha   - TRUE/FALSE to sort alphabetically or in tab order.

        ' Declarations
        ' Recordsets
        Dim arsTemp As New Arrayset
        Dim arsTempUDFCombo As New Arrayset

        ' Counters (Arrayset index #s)
        Dim intMergeIndex As Integer = 0
        Dim intTempIndex As Integer = 0
        Dim intTempMaxIndex As Integer = 0

        ' Data for UDF parent
        Dim lngParentGrid_Tab_LinkID As Long = 0
        Dim lngParentGrid_Col_ID As Long = 0
        Dim lngParent_Tab_LinkID As Long = 0
        Dim lngParent_Col_ID As Long = 0


        ' SQL to Load Fields
        Dim strSQL As String = ""
        Dim strOrderBy As String = ""

        '   Misc. variables
        Dim strMergeTempID As String = ""

        ' Table Collection of MergeFields
        Dim r_tblFields_row As System.Web.UI.WebControls.TableRow = Nothing
        Dim r_tblFields_cell As System.Web.UI.WebControls.TableCell = Nothing
        Dim strRowText As String = ""

        ' Primary query order is alphabetical as Tab, then SLabel followed by Description, or Tab
        ' then TabIndex.
        If v_blnSortAlpha Then
            'SortMode defaults to alphabetical
            strOrderBy = "RefColumn.Tab, RTrim(RefColumn.SLabel) + RefColumn.Description"
        Else
            'sort order defaults to tab index
            strOrderBy = "RefColumn.Tab, RefColumn.TabIndex"
        End If

        strSQL = "" _
            & "SELECT RefParent.Tab_LinkID, RefColumn.Col_ID, " _
            & "RefParent.User_Reference As Category, " _
            & "RefColumn.SLabel As FieldDesc, RefColumn.Description, RefColumn.CCombo, " _
            & "RefColumn.CType as FieldType, 'P' As ScreenType, " _
            & "0 As Parent_Tab_LinkID, 0 As Parent_Col_ID, " _
            & "0 As ParentGrid_Tab_LinkID, 0 As ParentGrid_Col_ID, " _
            & "RefColumn.CheckType, RefColumn.Encrypt, RefColumn.SuperEncrypt, RefColumn.CCNo " _
            & "FROM RefParent, RefColumn " _
            & "WHERE RefParent.Tab_LinkID = " & v_lngTableNumber & " AND " _
            & "RefColumn.Tab_LinkID = RefParent.Tab_LinkID AND " _
            & "Not RefColumn.CType In ('U','T','F') AND " _
            & "RefColumn.Reference <> 'Y' AND " _
            & "(RefColumn.QBField = 'N' OR RefColumn.QBField Is Null) AND " _
            & "RefColumn.Reference <> 'Y' AND (RefColumn.QBField = 'N' OR RefColumn.QBField Is Null) AND " _
            & "(RefColumn.Flags Is Null OR RefColumn.Flags = '' OR " _
            & "RefColumn.Flags = '" & IIf(Sys.Flags = "FA", "FA", "FULL") & "') " _
            & "ORDER BY " & strOrderBy
        ' strOrderBy is reassigned after the primary SQL is already built, so this value only
        ' orders the code-table query below. In alphabetical mode that query sorts by Description
        ' alone.
        If v_blnSortAlpha Then
            'SortMode defaults to alphabetical
            strOrderBy = "RefColumn.Description"
        Else
            'sort order defaults to tab index
            strOrderBy = "RefColumn.Tab, RefColumn.TabIndex"
        End If

        ' Returns without adding table rows when the query fails or is empty.
        If Not objRefCommonDB.OpenArraySet(strSQL, r_arsSWFields) Then
            Exit Sub
        End If

        If r_arsSWFields.IsEmptySet() Then
            Exit Sub
        End If

        r_arsSWFields.MoveFirst()
        r_arsSWFields.MoveFirst()
        ' The bound is fixed before the loop starts, so rows appended by AddNew below are never
        ' visited and are not expanded again. Each pass sets AbsolutePosition itself, so AddNew
        ' moving the cursor does not disturb the walk.
        intTempMaxIndex = CInt(r_arsSWFields.ArrayCount)

        For intTempIndex = 0 To intTempMaxIndex

            r_arsSWFields.AbsolutePosition = intTempIndex

            '   Concatenate the Field Name with the Descriptor from the foreign table (GetDisplayValUDF).
            '   This will describe the the lookup function fully.  As in:

            '   UDF_General(SUBSTRICTER) for First Name
            '   or UDF_General(Date Added) for Date Added Column

            '   Note:  The Label in the Foreign table will not be concatenated
            '   since a space is required in its place.
            If Len(Trim(CStr(r_arsSWFields.DefField("FieldDesc").Value))) > 0 Then
                ' FieldDesc is rewritten in the recordset itself, so later readers see "Label
                ' (Description)", for example "First Name (Given name)". A blank label gives the
                ' Description alone.
                r_arsSWFields.DefField("FieldDesc").Value = r_arsSWFields.DefField("FieldDesc").Value & " (" & r_arsSWFields.DefField("Description").Value & ")"
            Else
                r_arsSWFields.DefField("FieldDesc").Value = r_arsSWFields.DefField("Description").Value
            End If

            '   Build the Temp SW ID (Tab_LinkID|Col_ID|Parent_Tab_LinkID|Parent_Col_ID)
            strMergeTempID = CStr(r_arsSWFields.DefField("Tab_LinkID").Value & "|" & _
                        r_arsSWFields.DefField("Col_ID").Value & "|" & _
                        NC(r_arsSWFields.DefField("Parent_Tab_LinkID").Value) & "|" & _
                        NC(r_arsSWFields.DefField("Parent_Col_ID").Value))

            '   To put the SWID into the Table collection
            If Not IsNothing(r_tblFields) Then

                r_tblFields_row = New System.Web.UI.WebControls.TableRow
                ' "\nSW*<id>*-<desc>" is the token handed to the client doSelect. Apostrophes are
                ' removed so a description cannot end the JavaScript string literal. For example,
                ' id "12|5|0|0" gives "\nSW*12|5|0|0*-First Name (Given name)".
                strRowText = "<a href = ""#"" onclick=""javascript:doSelect('" & Replace("\nSW*" & strMergeTempID & "*-" & r_arsSWFields.DefField("FieldDesc").Value, "'", "") & "');"">" & r_arsSWFields.DefField("FieldDesc").Value & "</a>"
                r_tblFields_cell = FormatCell(strRowText, True)
                r_tblFields_row.Cells.Add(r_tblFields_cell)
                r_tblFields.Rows.Add(r_tblFields_row)

            End If

            '   If the UDF column is a code lookup column (CCombo = 'Y'), then load the
            '   merge fields of the code table's columns.
            If r_arsSWFields.DefField("CCombo").Value = "Y" Then

                'save parents
                lngParentGrid_Tab_LinkID = CLng(r_arsSWFields.DefField("ParentGrid_Tab_LinkID").Value())
                lngParentGrid_Col_ID = CLng(r_arsSWFields.DefField("ParentGrid_Col_ID").Value)

                lngParent_Tab_LinkID = CLng(r_arsSWFields.DefField("Tab_LinkID").Value)
                lngParent_Col_ID = CLng(r_arsSWFields.DefField("Col_ID").Value)


                'check if there is any combo data
                strSQL = "SELECT Count(*) As CountOfCombo FROM RefUDFCombo " _
                    & "WHERE Tab_LinkID = " & lngParent_Tab_LinkID _
                    & " AND Col_ID = " & lngParent_Col_ID

                objRefCommonDB.OpenArraySet(strSQL, arsTempUDFCombo)


                ' Code-table columns are listed only when RefUDFCombo has no entries for this
                ' column. A column with RefUDFCombo entries gets no child rows. The OpenArraySet
                ' result above is not checked before the count is read.
                If arsTempUDFCombo.DefField("CountOfCombo").Value = 0 Then

                    ' GROUP BY collapses repeated columns when RefCombo links the same column more
                    ' than once. Tab and TabIndex are grouped so that either ORDER BY form stays
                    ' valid.
                    strSQL = "SELECT RefColumn.Tab_LinkID, RefColumn.Col_ID, " _
                            & "RefParent.User_Reference As Category, " _
                            & "RefColumn.SLabel As FieldDesc, RefColumn.Description, " _
                            & "RefColumn.CType as FieldType, RefColumn.CheckType " _
                            & "FROM RefCombo, RefParent, RefColumn " _
                            & "WHERE RefCombo.Tab_LinkID = " & lngParent_Tab_LinkID _
                            & " AND RefCombo.Col_ID = " & lngParent_Col_ID _
                            & " AND " _
                            & "RefParent.Tab_LinkID = RefCombo.Combo_Tab_LinkID AND " _
                            & "RefColumn.Tab_LinkID = RefParent.Tab_LinkID AND " _
                            & "Not RefColumn.CType In ('U','T','F') AND " _
                            & "RefColumn.Reference <> 'Y' AND " _
                            & "RefColumn.Visible = 'Y' AND " _
                            & "(RefColumn.QBField <> 'Y' OR RefColumn.QBField Is Null) AND " _
                            & "(RefColumn.Flags Is Null OR RefColumn.Flags = '' OR " _
                            & "RefColumn.Flags = '" & IIf(Sys.Flags = "FA", "FA", "FULL") & "') " _
                            & "GROUP BY RefColumn.Tab_LinkID, RefColumn.Col_ID, RefParent.User_Reference, " _
                            & "RefColumn.Tab, RefColumn.SLabel, " _
                            & "RefColumn.Description, RefColumn.CType, RefColumn.CheckType, " _
                            & "RefColumn.TabIndex " _
                            & "ORDER BY " & strOrderBy

                    '  Load the current UDF code lookup table's fields into the RecordSet.
                    If objRefCommonDB.OpenArraySet(strSQL, arsTemp) Then
                        ' Make sure the record set returned is full.
                        If Not arsTemp.IsEmptySet() Then
                            arsTemp.MoveFirst()

                            While Not arsTemp.EOF
                                ' Adding stops at the first code-table row that belongs to the
                                ' table being listed. The remaining rows are not added, even those
                                ' of other tables.
                                If arsTemp.DefField("Tab_LinkID").Value = v_lngTableNumber Then
                                    Exit While
                                End If
                                r_arsSWFields.AddNew()

                                r_arsSWFields.DefField("Tab_LinkID").Value = arsTemp.DefField("Tab_LinkID").Value
                                r_arsSWFields.DefField("Col_ID").Value = arsTemp.DefField("Col_ID").Value
                                r_arsSWFields.DefField("Category").Value = arsTemp.DefField("Category").Value
                                r_arsSWFields.DefField("Description").Value = arsTemp.DefField("Description").Value
                                r_arsSWFields.DefField("FieldType").Value = arsTemp.DefField("FieldType").Value
                                r_arsSWFields.DefField("ParentGrid_Tab_LinkID").Value = lngParentGrid_Tab_LinkID
                                r_arsSWFields.DefField("ParentGrid_Col_ID").Value = lngParentGrid_Col_ID
                                r_arsSWFields.DefField("Parent_Tab_LinkID").Value = lngParent_Tab_LinkID
                                r_arsSWFields.DefField("Parent_Col_ID").Value = lngParent_Col_ID
                                ' CheckType is stored as "Y" or "N" only. Any value other than "Y"
                                ' becomes "N".
                                r_arsSWFields.DefField("CheckType").Value = IIf(CC(arsTemp.DefField("CheckType").Value) = "Y", "Y", "N")
                                r_arsSWFields.DefField("ScreenType").Value = "C"
                                '   Concatenate the Field Name with the Descriptor from the foreign table.
                                '   This will describe the combo field value fully.
                                '   as in Document for Document Type column
                                '   Note:  The Label in the Foreign table will not be concatenated
                                '   since a space is required in its place.
                                '   Note2: If the label is blank don't add a space.  Instead replace it with the descriptor.
                                If Len(Trim(CStr(arsTemp.DefField("FieldDesc").Value))) > 0 Then
                                    r_arsSWFields.DefField("FieldDesc").Value = arsTemp.DefField("FieldDesc").Value & " (" & arsTemp.DefField("Description").Value & ")"

                                Else
                                    r_arsSWFields.DefField("FieldDesc").Value = arsTemp.DefField("Description").Value

                                End If


                                '   Build the Temp SW ID (Tab_LinkID|Col_ID|Parent_Tab_LinkID|Parent_Col_ID)
                                strMergeTempID = CStr(r_arsSWFields.DefField("Tab_LinkID").Value & "|" & _
                                            r_arsSWFields.DefField("Col_ID").Value & "|" & _
                                            NC(r_arsSWFields.DefField("Parent_Tab_LinkID").Value) & "|" & _
                                            NC(r_arsSWFields.DefField("Parent_Col_ID").Value))

                                If Not IsNothing(r_tblFields) Then
                                    r_tblFields_row = New System.Web.UI.WebControls.TableRow
                                    ' Child fields are shown indented with " - " in a smaller,
                                    ' non-bold cell under their parent.
                                    strRowText = "<a href = ""#"" onclick=""javascript:doSelect('" & Replace("\nSW*" & strMergeTempID & "*-" & r_arsSWFields.DefField("FieldDesc").Value, "'", "") & "');"">" & " - " & r_arsSWFields.DefField("FieldDesc").Value & "</a>"
                                    r_tblFields_cell = FormatCell(strRowText, False, 100, 1)
                                    r_tblFields_row.Cells.Add(r_tblFields_cell)
                                    r_tblFields.Rows.Add(r_tblFields_row)
                                End If

                                arsTemp.MoveNext()
                            End While

                        End If

                    End If

                End If

            End If

        Next

    End Sub

    ''' <summary>
    ''' The value is inserted as markup, not encoded, so the link HTML built by callers is rendered
    ''' as given.
    ''' </summary>
    Private Function FormatCell(ByVal v_strValue As String, Optional ByVal v_blnBold As Boolean = False, Optional ByVal v_intWidth As Integer = 100, Optional ByVal v_intFontSize As Integer = 2) As System.Web.UI.WebControls.TableCell
        'Return a formatted cell
        Dim l_objCell As New System.Web.UI.WebControls.TableCell

        l_objCell.Wrap = False
        l_objCell.EnableViewState = False
        l_objCell.Font.Bold = v_blnBold
        l_objCell.Text = "<FONT SIZE=" & v_intFontSize & " FACE=""Arial"">&nbsp;" & v_strValue & "&nbsp;</FONT>"
        l_objCell.BorderStyle = System.Web.UI.WebControls.BorderStyle.Solid
        l_objCell.BorderColor = System.Drawing.Color.Black
        l_objCell.BorderWidth = System.Web.UI.WebControls.Unit.Pixel(1)

        Return l_objCell

    End Function

    ''' <summary>
    ''' The "Custom Fields" button is always added, even when there are no custom fields. Each
    ''' item's ToolTip ends with the token "\nSW*&lt;ID&gt;*" that is inserted into the document.
    ''' </summary>
    Public Sub LoadCustomMergeFields(ByRef Sys As clsSystem, ByVal v_lngTableNumber As Long, ByRef r_objToolBar As Toolbar)
        'This procedure will load the Custom Merge Field information for a given table
        '
        'Description:
        '   1. Fields are loaded in the order of the custom merge field collection.
        'Parameters:
        '   (IN)  v_lngTableNumber - Table # for the merge fields to load.
        '   (OUT) r_objToolBar     - Document toolbar to add the Custom Merge fields to

        Dim l_colCustomMergeFields As Microsoft.VisualBasic.Collection
        Dim l_strCustomMergePrefix As String
        Dim l_intCtr As Integer
        Dim l_objMergeButton As MenuButton
        Dim l_objMergeListItem As ListItem

        'Create a collection of custom merge fields
        l_colCustomMergeFields = SWDocumentsCustomCode.SWGetCustomMergeFields(v_lngTableNumber)

        'Add a Custom Fields to the toolbar
        l_objMergeButton = New MenuButton
        l_objMergeButton.Action = "onSWClicked"
        l_objMergeButton.Id = "SWC"
        l_objMergeButton.ImageUrl = "design/image/style3/image.gif"
        l_objMergeButton.ImageUrl2 = "design/image/style3/selector.gif"
        l_objMergeButton.PopupWidth = CStr(300)
        l_objMergeButton.Text = "Custom Fields"
        l_objMergeButton.ToolTip = "Insert Custom Fields"
        l_objMergeButton.Update = False
        r_objToolBar.Items.Add(l_objMergeButton)

        'Loop through each custom field indicated and add the fields to the toolbar
        If l_colCustomMergeFields.Count > 0 Then
            ' Microsoft.VisualBasic.Collection is 1-based, so the counter runs from 1 to Count.
            For l_intCtr = 1 To l_colCustomMergeFields.Count
                'Add it to the dropdown merge field list
                Dim l_mrgfieldCustom As clsSWMergeField
                l_mrgfieldCustom = CType(l_colCustomMergeFields.Item(l_intCtr), clsSWMergeField)

                'Create a new list item object to be added to the dropdown
                l_objMergeListItem = New ListItem
                l_objMergeListItem.Text = l_mrgfieldCustom.Name
                l_objMergeListItem.ToolTip = l_mrgfieldCustom.ToolTip
                l_objMergeListItem.ImageUrl = "design/image/style3/computer.gif"

                'The tags are just used to store the index of the custom field in the dropdown
                l_objMergeListItem.Tag = CStr(l_intCtr)
                l_objMergeListItem.Selected = False
                ' Every item shares Value "SW0", and only Tag tells the items apart.
                l_objMergeListItem.Value = "SW0"

                'Custom fields are added in like this:
                '\nSW*SWCF0*-Rep First Name
                'SW is the default prefix
                l_strCustomMergePrefix = l_mrgfieldCustom.ID
                l_objMergeListItem.ToolTip &= "\nSW*" & l_strCustomMergePrefix & "*"

                'Add each custom item to the toolbar list
                l_objMergeButton.Items.Add(l_objMergeListItem)

            Next l_intCtr
        End If

    End Sub

    ''' <summary>
    ''' Works in two passes over the document fields. The first pass collects the standard fields
    ''' into arrFields in document order and builds one query from them. The second pass fills those
    ''' fields by position from the result. Fields whose data does not start with a positive number
    ''' are filled one by one by the custom code.
    ''' </summary>
    Public Function MergeDocument(ByRef Sys As clsSystem, ByVal v_lngTableNumber As Long, ByVal arsSWFields As Arrayset, _
                                ByVal v_strSQLWhere As String, ByVal v_strDocument As String, _
                                Optional ByVal v_strEMailSubject As String = "", _
                                Optional ByVal v_lngMailToCol_ID As Long = 0, _
                                Optional ByVal v_strFlags As String = "", _
                                Optional ByVal v_strSQLFrom As String = "", _
                                Optional ByVal v_strSQLOrderBy As String = "", _
                                Optional ByVal MailUserName As String = "", _
                                Optional ByVal MailPassword As String = "", _
                                Optional ByVal MailLogonUI As Boolean = False, _
                                Optional ByVal v_strSysRowID As String = "") As String

        '   This procedure fills the data for this document.
        '   Description:
        '   The SW Id is of the format: Tab_LinkId | Col_ID | Parent Tab_LinkID | Parent Col Id
        '   This procedure searches the document for merge fields, then performs a
        '   Select statement to load the record.  It then matches the table
        '   and column number of each merge field with the fields in the arsSWFields
        '   recordset, and the corresponding field in the document is replaced with
        '   the field value.
        '   Parameters:
        '   (IN)    v_lngTableNumber    - Tab_LinkID for all the fields loaded into
        '                                 arsSWFields.
        '   (IN)    arsSWFields         - Recordset containing fields that can be used in a
        '                                 document.
        '   (IN)    v_strSQLWhere       - The formatted WHERE clause.
        '   (IN)    v_strDocument       - Raw document text.
        '   (IN)    v_strEMailSubject   - Subject for e-mail (blank if not e-mailing).
        '   (IN)    v_lngMailToCol_ID   - Column # containing the e-mail address.
        '   (IN)    v_strFlags          - Special handling flags.
        '   (IN)    v_strSQLFrom        - FROM clause.
        '   (IN)    v_strSQLOrderBy     - ORDER BY clause.
        '   (IN)    MailUserName        - User Name for mail logon.
        '   (IN)    MailPassword        - Password for mail logon.
        '   (IN)    MailLogonUI         - Show the mail logon.
        '   (IN)    v_strSysRowID       - Zoom-To(SysRowID) value.
        ' output:
        '   The merged document text

        ' Declarations
        ' Counters
        Dim intReplace As Integer = 0
        Dim lngFieldCurrent As Integer = 0
        Dim arrFields As New Microsoft.VisualBasic.Collection
        Dim arrPrintFields As New Microsoft.VisualBasic.Collection
        Dim strNewString As String = ""
        Dim arsTemp As New Arrayset
        Dim intTempIndex As Integer = 0
        Dim intTempMaxIndex As Integer = 0
        ' Data for the merge field
        Dim lngTableID As Long = 0
        Dim lngColID As Long = 0
        Dim lngParent_Tab_LinkID As Long = 0
        Dim lngParent_Col_ID As Long = 0
        ' Misc.
        Dim strSQL As String = ""
        Dim intFieldIndex As Integer = 0
        Dim intPos As Integer = 0
        Dim intPosLast As Integer = 0
        Dim intCount As Integer = 0
        Dim arsEMailSystem As New Arrayset
        Dim objSelects As New clsSelect
        Dim strSQLWhereClause As String = ""
        Dim arsTables As New Arrayset
        Dim strOrderBy As String = ""
        Dim blnTime As Boolean = False
        Dim blnIncludeActualTime As Boolean = False
        Dim lngTempTable As Long = 0
        Dim lngTempCol As Long = 0
        Dim lngLastUDFTab As Long = 0

        Dim objDoc As New clsSWDocument
        objDoc.Text = v_strDocument


        blnIncludeActualTime = False

        ' Parse the input data getting the relevant data
        lngFieldCurrent = objDoc.FieldNext(0)

        While lngFieldCurrent <> 0
            objDoc.FieldCurrent = lngFieldCurrent
            strNewString = objDoc.FieldData(lngFieldCurrent)
            ' Extract the TableID, ColumnID, and parent IDs
            ' Standard merge fields start with a number, custom fields do not
            If Val(strNewString) > 0 Then
                intFieldIndex = 1

                ' Standard field data must hold three '|' separators, as in "27|8|0|0". Each part
                ' is read with Val, so "27|8|0|0" gives table 27, column 8, parent table 0 and
                ' parent column 0.
                intPos = InStr(strNewString, "|")
                lngTableID = CLng(Val(Mid$(strNewString, intFieldIndex, intPos - 1)))
                'with the DPS flag the case and disposition tables are replaced
                'with the main table
                If InStr(v_strFlags, "DPS") > 0 AndAlso (lngTableID = 27 Or lngTableID = 31) And _
                    (lngTableID <> v_lngTableNumber) And (v_lngTableNumber <> 34) And (v_lngTableNumber <> 30) Then
                    lngTableID = v_lngTableNumber
                End If


                intFieldIndex = intPos + 1
                intPos = InStr(intFieldIndex, strNewString, "|")
                lngColID = CLng(Val(Mid$(strNewString, intFieldIndex, intPos - intFieldIndex)))
                intFieldIndex = intPos + 1
                intPos = InStr(intFieldIndex, strNewString, "|")
                lngParent_Tab_LinkID = CLng(Val(Mid$(strNewString, intFieldIndex, intPos - intFieldIndex)))

                'with the DPS flag the case and disposition tables are replaced
                'with the main table
                If InStr(v_strFlags, "DPS") > 0 AndAlso (lngParent_Tab_LinkID = 27 Or lngParent_Tab_LinkID = 31) And _
                    (lngParent_Tab_LinkID <> v_lngTableNumber) And (v_lngTableNumber <> 34) And (v_lngTableNumber <> 30) Then

                    lngParent_Tab_LinkID = v_lngTableNumber
                End If

                intFieldIndex = intPos + 1
                lngParent_Col_ID = CLng(Val(Mid$(strNewString, intFieldIndex)))


                'find it in the dataset
                intCount = CommonQuery.GetFieldID(arsSWFields, lngTableID, lngColID, lngParent_Tab_LinkID, lngParent_Col_ID)

                If intCount >= 0 Then
                    ' Populate clsSelect and add to collection
                    arsSWFields.AbsolutePosition = intCount
                    objSelects = New clsSelect
                    objSelects.FieldID = arsSWFields.AbsolutePosition
                    objSelects.Title = CStr(arsSWFields.DefField("FieldDesc").Value)
                    objSelects.FieldName = CStr(arsSWFields.DefField("FieldDesc").Value)
                    objSelects.FieldType = CStr(arsSWFields.DefField("FieldType").Value)
                    objSelects.FieldOrder = 0
                    ' A type "M" field keeps the query from using DISTINCT on Oracle.
                    If arsSWFields.DefField("FieldType").Value = "M" Then
                        blnIncludeActualTime = True
                    End If

                    arrFields.Add(objSelects)


                End If
            End If
            lngFieldCurrent = objDoc.FieldNext(lngFieldCurrent)
        End While


        'retrieve the table
        strSQL = "SELECT TableName FROM RefParent WHERE Tab_LinkID = " & v_lngTableNumber
        ' If the table lookup fails or finds nothing, the document is returned with its fields
        ' unmerged.
        If Not Sys.objRefCommonDB.OpenArraySet(strSQL, arsTables) Then
        Else
            If Not arsTables.IsEmptySet Then
                ' The FROM clause defaults to the RefParent table name, upper-cased and passed
                ' through WF for the database type.
                If Len(Trim(v_strSQLFrom)) = 0 Then
                    v_strSQLFrom = WF(UCase(arsTables.DefField("TableName").Value()), Sys.DBType)
                End If


                ' With no standard fields a one-constant query still runs, so that the loop below
                ' visits each matching record and custom fields are filled.
                If arrFields.Count = 0 Then
                    'load all rows once to get the count
                    strSQL = "SELECT 0 As Temp FROM " & v_strSQLFrom
                    If CC(v_strSQLWhere).Trim().Length > 0 Then
                        strSQL = strSQL & " WHERE " & v_strSQLWhere
                    End If

                Else
                    'load them using the SQL builder function
                    strSQLWhereClause = v_strSQLWhere
                    strSQL = CommonQuery.BuildSQLString(Sys.DBType, Sys.objRefCommonDB, _
                                v_lngTableNumber, _
                                arrFields, _
                                arrPrintFields, _
                                arsSWFields, "", _
                                v_strSQLFrom, strSQLWhereClause, False, "")

                    ' DISTINCT is added except on Oracle when a type "M" field is present.
                    ' Mid(strSQL, 7) drops the first six characters, so the built SQL must begin
                    ' with "SELECT"; "SELECT a FROM t" becomes "SELECT DISTINCT  a FROM t".
                    If Not Sys.DBType = clsSystem.DBTypeType.DBOracle Or Not blnIncludeActualTime Then
                        'replace the leading SELECT with a SELECT DISTINCT
                        strSQL = "SELECT DISTINCT " & Mid(strSQL, 7)
                    End If
                End If


                ' The merge data is read through objSWCommonDB, while the reference tables are
                ' read through objRefCommonDB.
                If Not Sys.objSWCommonDB.OpenArraySet(strSQL, arsTemp) Then
                    ' Error has already been handled.
                Else

                    If Not arsTemp.IsEmptySet() Then
                        arsTemp.MoveFirst()

                        While Not arsTemp.EOF
                            ' Set up merge fields with data
                            intTempIndex = 1
                            lngFieldCurrent = objDoc.FieldNext(0)

                            While lngFieldCurrent <> 0
                                objDoc.FieldCurrent = lngFieldCurrent
                                If Val(objDoc.FieldData(lngFieldCurrent)) > 0 Then
                                    ' Handle fields that have values.
                                    If intTempIndex <= arsTemp.Fields.Count() Then
                                        ' This is a standard field
                                        objDoc.FieldText = CStr(arsTemp.Fields(intTempIndex).Value)

                                        intTempIndex = intTempIndex + 1
                                    Else
                                        lngFieldCurrent = objDoc.FieldNext(lngFieldCurrent)
                                        Continue While
                                    End If
                                Else
                                    ' Handle custom fields if required
                                    strNewString = objDoc.FieldData(lngFieldCurrent)

                                    ' The custom code receives the raw WHERE clause so it can
                                    ' locate the same record.
                                    objDoc.FieldText = CStr(SWDocumentsCustomCode.SWGetCustomMergeFieldsData(Sys, v_lngTableNumber, strNewString, v_strSQLWhere))

                                End If
                                ' Restarting from 0 only ends because setting FieldText replaces
                                ' the field, so FieldNext no longer returns it. intTempIndex
                                ' counts standard fields in document order, which must match the
                                ' column order BuildSQLString produced from arrFields.
                                lngFieldCurrent = objDoc.FieldNext(0)
                            End While

                            arsTemp.MoveNext()
                        End While
                    End If
                End If
            End If
        End If

        ' Fields that could not be matched or filled stay as they were in the returned text.
        MergeDocument = objDoc.Text
    End Function

End Module
