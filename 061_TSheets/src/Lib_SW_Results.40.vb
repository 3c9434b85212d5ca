' Screen-wizard callbacks for activity, expense, product, project and order screens. The recalc
' routines read field values from R_objSW, run SQL through Sys.objCommonDB into Arraysets, and
' write labels or enabled flags back. Each write sets Changed = True so the screen picks it up.
' SWFillUDFGrid routes a table number and grid name to a grid filler, which builds r_arrGridData
' row by row. SWJustAfterDelete runs after a record is deleted: it can write a change-log entry
' and then either writes closing script and ends the response, or redirects.
Imports CommonDBLayer
Imports System.Data.SqlClient
Imports ScreenWizard
Imports CommonSystem

Partial Public Module Lib_SW_Results

    ''' <summary>
    ''' Works in two modes. When V_blnCheckAll is True, it refreshes every derived label (invoice,
    ''' project, expense category, expense type, paid-to name) from the stored codes and IDs.
    ''' Otherwise it reacts only to the single column named in V_strColumnName. l_ContactID is
    ''' written back to the caller only when that column is CONTACTID.
    ''' </summary>
    Private Sub RecalcExpense(ByRef Sys As CommonSystem.clsSystem, ByVal V_blnCheckAll As Boolean, ByVal V_strColumnName As String, _
                                    ByRef R_objSW As ScreenWizard.clsSW, ByVal V_strActivity As String, ByRef l_ContactID As Integer)

        Dim l_strSql As String = ""
        Dim arrTemp As New Arrayset 'MSC-2036

        If V_blnCheckAll = True Then  ' ' Test all blank fields and calculate etc

            ' IIf evaluates both branches in VB, so Lookup_Label_Info runs even when
            ' BilledInvoiceID is 0. Its result is then discarded and the label becomes a single
            ' space; for example, 0 gives " ", while 125 gives the lookup text for invoice 125.
            R_objSW.DefField("Lbl_Invoice_Info").Value = IIf(R_objSW.DefField("BilledInvoiceID").Value = 0, " ", Lookup_Label_Info(Sys, "INVOICE", "INVOICE", R_objSW.DefField("BilledInvoiceID").Value, ""))
            R_objSW.DefField("Lbl_Invoice_Info").Changed = True
            R_objSW.DefField("Lbl_Project_Info").Value = IIf(R_objSW.DefField("CategoryCode").Value = "", " ", Lookup_Label_Info(Sys, "PROJECT", "PROJECT_INFO_NO_CODE", R_objSW.DefField("CategoryCode").Value, ""))
            R_objSW.DefField("Lbl_Project_Info").Changed = True

            ' A code that is empty or only spaces clears the description label instead of
            ' querying, so "  " behaves like "".
            If Len(Trim(R_objSW.DefField("EXPENSECATEGORY").Value)) = 0 Then
                R_objSW.DefField("LBL_EXPENSECATEGORY").Value = ""
                R_objSW.DefField("LBL_EXPENSECATEGORY").Changed = True
            Else
                '--------------------  Expense Category Description
                Dim arrTempExpenseCategory As New Arrayset
                ' The code is passed through ApConv and placed inside single quotes as a SQL
                ' string literal.
                l_strSql = "SELECT Description FROM LOOKUP_EXPENSECATEGORIES WHERE Code = '" & ApConv(R_objSW.DefField("EXPENSECATEGORY").Value) & "'"
                ' AndAlso means IsEmptySet is checked only after the query opened. If no row
                ' matches the code, the label keeps its previous value and is not flagged as
                ' changed.
                If Sys.objCommonDB.OpenArraySet(l_strSql, arrTempExpenseCategory) AndAlso (Not arrTempExpenseCategory.IsEmptySet) Then
                    R_objSW.DefField("LBL_EXPENSECATEGORY").Value = arrTempExpenseCategory.DefField("Description").Value(-1)
                    R_objSW.DefField("LBL_EXPENSECATEGORY").Changed = True
                End If
            End If

            If Len(Trim(R_objSW.DefField("EXPENSETYPE").Value)) = 0 Then
                R_objSW.DefField("LBL_EXPENSETYPE").Value = ""
                R_objSW.DefField("LBL_EXPENSETYPE").Changed = True
            Else
                '--------------------  Expense Type Description
                Dim arrTempExpenseType As New Arrayset
                l_strSql = "SELECT Description FROM LOOKUP_EXPENSETYPES WHERE Code = '" & ApConv(R_objSW.DefField("EXPENSETYPE").Value) & "'"
                If Sys.objCommonDB.OpenArraySet(l_strSql, arrTempExpenseType) AndAlso (Not arrTempExpenseType.IsEmptySet) Then
                    R_objSW.DefField("LBL_EXPENSETYPE").Value = arrTempExpenseType.DefField("Description").Value(-1)
                    R_objSW.DefField("LBL_EXPENSETYPE").Changed = True
                End If
            End If

            ' Only a positive paid-to ID is looked up. Zero or a negative ID blanks the paid-to
            ' name.
            If R_objSW.DefField("EXPENSEPAIDTOID").Value > 0 Then
                '--------------------  Expense Paid To Contact Name
                Dim arrTempPaidTo As New Arrayset
                ' The ID is concatenated without quotes, as a numeric comparison against
                ' ContactID.
                l_strSql = "SELECT DisplayName FROM Results_Contacts WHERE ContactID = " & R_objSW.DefField("EXPENSEPAIDTOID").Value
                If Sys.objCommonDB.OpenArraySet(l_strSql, arrTempPaidTo) AndAlso (Not arrTempPaidTo.IsEmptySet) Then
                    R_objSW.DefField("EXPENSEPAIDTO").Value = arrTempPaidTo.DefField("DisplayName").Value(-1)
                    R_objSW.DefField("EXPENSEPAIDTO").Changed = True
                End If
            Else
                R_objSW.DefField("EXPENSEPAIDTO").Value = ""
                R_objSW.DefField("EXPENSEPAIDTO").Changed = True
            End If

        Else ' Current Field updated by the User

            ' Column names are matched exactly against these upper-case names. Any other column
            ' falls through and nothing is recalculated.
            Select Case V_strColumnName
                Case "CONTACTID"
                    ' Hands the newly chosen contact back to the caller through the ByRef
                    ' parameter.
                    l_ContactID = R_objSW.DefField("ContactID").Value

                    ' Changing the contact resets the category code and billed invoice and blanks
                    ' their labels. This way, no project or invoice picked under the previous
                    ' contact stays on the record.
                    R_objSW.DefField("CATEGORYCODE").Value = 0
                    R_objSW.DefField("CATEGORYCODE").Changed = True
                    R_objSW.DefField("BilledInvoiceID").Value = 0
                    R_objSW.DefField("BilledInvoiceID").Changed = True
                    R_objSW.DefField("Lbl_Invoice_Info").Value = ""
                    R_objSW.DefField("Lbl_Invoice_Info").Changed = True

                    If R_objSW.DefField("ContactID").Value > 0 Then
                        R_objSW.DefField("LBL_CONTACT_INFO").Value = Lookup_Label_Info(Sys, "CONTACT", "NAME_ONLY", R_objSW.DefField("ContactID").Value, "")
                        R_objSW.DefField("Lbl_Contact_Info").Changed = True
                    Else
                        R_objSW.DefField("LBL_CONTACT_INFO").Value = ""
                        R_objSW.DefField("Lbl_Contact_Info").Changed = True
                    End If

                    R_objSW.DefField("LBL_PROJECT_INFO").Value = ""
                    R_objSW.DefField("LBL_PROJECT_INFO").Changed = True

                Case "CATEGORYCODE"
                    ' Unlike the check-all path, the code is not trimmed here, so a code of only
                    ' spaces still goes to the lookup.
                    If Len(R_objSW.DefField("CATEGORYCODE").Value) > 0 Then
                        R_objSW.DefField("Lbl_Project_Info").Value = Lookup_Label_Info(Sys, "PROJECT", "PROJECT_INFO_NO_CODE", R_objSW.DefField("CategoryCode").Value, "")
                        R_objSW.DefField("Lbl_Project_Info").Changed = True
                    Else
                        R_objSW.DefField("Lbl_Project_Info").Value = ""
                        R_objSW.DefField("Lbl_Project_Info").Changed = True
                    End If

                Case "BILLEDINVOICEID"
                    ' Same rule as the check-all path: an invoice ID of 0 shows a single space,
                    ' and any other ID shows the looked-up invoice text.
                    R_objSW.DefField("Lbl_Invoice_Info").Value = IIf(R_objSW.DefField("BilledInvoiceID").Value = 0, " ", Lookup_Label_Info(Sys, "INVOICE", "INVOICE", R_objSW.DefField("BilledInvoiceID").Value, ""))
                    R_objSW.DefField("Lbl_Invoice_Info").Changed = True
            End Select
        End If

    End Sub

    ''' <summary>
    ''' First handles a single changed column when V_blnCheckAll is False. Then, in both modes, it
    ''' checks whether the product has an import date and, if it has one, makes the product's fields
    ''' read-only.
    ''' </summary>
    Private Sub RecalcProducts(ByRef Sys As CommonSystem.clsSystem, ByVal V_blnCheckAll As Boolean, ByVal V_strColumnName As String, _
                                ByRef R_objSW As ScreenWizard.clsSW, ByVal V_strActivity As String, ByRef l_ContactID As Integer)

        Dim l_strSql As String = ""
        Dim arrTemp As New Arrayset 'MSC-2036

        If V_blnCheckAll = False Then  ' ' Current Field updated by the User
            Select Case V_strColumnName
                ' Same contact-change handling as the expense screen, except that there is no
                ' invoice field to reset.
                Case "CONTACTID"
                    l_ContactID = R_objSW.DefField("ContactID").Value

                    R_objSW.DefField("CATEGORYCODE").Value = 0
                    R_objSW.DefField("CATEGORYCODE").Changed = True

                    If R_objSW.DefField("ContactID").Value > 0 Then
                        R_objSW.DefField("LBL_CONTACT_INFO").Value = Lookup_Label_Info(Sys, "CONTACT", "NAME_ONLY", R_objSW.DefField("ContactID").Value, "")
                        R_objSW.DefField("Lbl_Contact_Info").Changed = True
                    Else
                        R_objSW.DefField("LBL_CONTACT_INFO").Value = ""
                        R_objSW.DefField("Lbl_Contact_Info").Changed = True
                    End If

                    R_objSW.DefField("LBL_PROJECT_INFO").Value = ""
                    R_objSW.DefField("LBL_PROJECT_INFO").Changed = True

                Case "CATEGORYCODE"
                    If Len(R_objSW.DefField("CATEGORYCODE").Value) > 0 Then
                        R_objSW.DefField("Lbl_Project_Info").Value = Lookup_Label_Info(Sys, "PROJECT", "PROJECT_INFO_NO_CODE", R_objSW.DefField("CategoryCode").Value, "")
                        R_objSW.DefField("Lbl_Project_Info").Changed = True
                    Else
                        R_objSW.DefField("Lbl_Project_Info").Value = ""
                        R_objSW.DefField("Lbl_Project_Info").Changed = True
                    End If

                ' A SupplierID of 0 shows a single space. Because IIf evaluates both branches, the
                ' contact lookup still runs for 0.
                Case "SUPPLIERID"
                    R_objSW.DefField("Lbl_Supplier_Info").Value = IIf(R_objSW.DefField("SupplierID").Value = 0, " ", Lookup_Label_Info(Sys, "CONTACT", "NAME_ONLY", R_objSW.DefField("SupplierID").Value, ""))
                    R_objSW.DefField("Lbl_Supplier_Info").Changed = True
            End Select

        End If

        ' Runs on every call, whether checking all fields or reacting to one. The lock state
        ' therefore follows the current ProductCode each time.
        l_strSql = "SELECT QBI_ImportOn " & _
                    "FROM Results_Products " & _
                    "WHERE ProductCode = '" & ApConv(R_objSW.DefField("ProductCode").Value) & "'"

        ' If the product code matches no row, or the query does not open, no field is touched.
        If Sys.objCommonDB.OpenArraySet(l_strSql, arrTemp) AndAlso (Not arrTemp.IsEmptySet) Then
            ' Only a non-empty QBI_ImportOn date locks the fields. When the date is empty, the
            ' fields keep whatever enabled state they already had, because nothing here sets
            ' Enabled back to True.
            If Not IsEmptyDate(arrTemp.DefField("QBI_ImportOn").Value(-1)) Then


                ' Each field is disabled and also flagged Changed so the screen re-renders its new
                ' enabled state. Any field added to this lock list needs both lines.
                R_objSW.DefField("Cost").Enabled = False
                R_objSW.DefField("Cost").Changed = True

                R_objSW.DefField("Price").Enabled = False
                R_objSW.DefField("Price").Changed = True

                R_objSW.DefField("Taxable").Enabled = False
                R_objSW.DefField("Taxable").Changed = True

                R_objSW.DefField("ProductDescription").Enabled = False
                R_objSW.DefField("ProductDescription").Changed = True

                R_objSW.DefField("QtyOnHand").Enabled = False
                R_objSW.DefField("QtyOnHand").Changed = True

                R_objSW.DefField("TrackQtyOnHand").Enabled = False
                R_objSW.DefField("TrackQtyOnHand").Changed = True

                R_objSW.DefField("SoldQtyToDate").Enabled = False
                R_objSW.DefField("SoldQtyToDate").Changed = True

                R_objSW.DefField("SoldLastDate").Enabled = False
                R_objSW.DefField("SoldLastDate").Changed = True

                R_objSW.DefField("Weight").Enabled = False
                R_objSW.DefField("Weight").Changed = True

                R_objSW.DefField("UnitofMeasure").Enabled = False
                R_objSW.DefField("UnitofMeasure").Changed = True

                R_objSW.DefField("Service").Enabled = False
                R_objSW.DefField("Service").Changed = True

                R_objSW.DefField("Discontinued").Enabled = False
                R_objSW.DefField("Discontinued").Changed = True

                R_objSW.DefField("ProductCategory").Enabled = False
                R_objSW.DefField("ProductCategory").Changed = True

                R_objSW.DefField("ProductLocation").Enabled = False
                R_objSW.DefField("ProductLocation").Changed = True

                R_objSW.DefField("ProductInformation").Enabled = False
                R_objSW.DefField("ProductInformation").Changed = True

                R_objSW.DefField("ContactID").Enabled = False
                R_objSW.DefField("ContactID").Changed = True

                R_objSW.DefField("SupplierID").Enabled = False
                R_objSW.DefField("SupplierID").Changed = True

                R_objSW.DefField("ReorderLevel").Enabled = False
                R_objSW.DefField("ReorderLevel").Changed = True

                R_objSW.DefField("ReorderAmount").Enabled = False
                R_objSW.DefField("ReorderAmount").Changed = True

                R_objSW.DefField("LastOrderDate").Enabled = False
                R_objSW.DefField("LastOrderDate").Changed = True

                R_objSW.DefField("LastOrderReference").Enabled = False
                R_objSW.DefField("LastOrderReference").Changed = True

                R_objSW.DefField("LastReceivedDate").Enabled = False
                R_objSW.DefField("LastReceivedDate").Changed = True

                R_objSW.DefField("LastReceivedReference").Enabled = False
                R_objSW.DefField("LastReceivedReference").Changed = True

                R_objSW.DefField("QTYUNBILLED").Enabled = False
                R_objSW.DefField("QTYUNBILLED").Changed = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Selects a grid filler by table number and by the upper-cased grid name, so the name's case
    ''' does not matter. An unmatched table or grid name leaves r_arrGridData as it was.
    ''' r_arrUDFGridDefs and r_blnGridVisible are not set by this routine.
    ''' </summary>
    Public Sub SWFillUDFGrid(ByRef Sys As CommonSystem.clsSystem, ByVal v_lngTableNumber As Long, ByVal v_strGridName As String, _
                                        ByRef R_objSW As ScreenWizard.clsSW, ByRef r_arrGridData As Object, ByRef r_arrUDFGridDefs As Object, _
                                        ByRef r_strTarget As String, ByRef r_blnGridVisible As Boolean)
        Select Case v_lngTableNumber

            Case 57 'LookupTableTypes.Activities
                Select Case UCase(v_strGridName)
                    Case "FOLLOWUP"
                        FillFollowupGrid(Sys, R_objSW, r_arrGridData, False, r_strTarget)
                    Case "PRODUCTS"
                        FillActivityProductsGrid(Sys, R_objSW, r_arrGridData, False, r_strTarget)
                End Select

            Case 81 'LookupTableTypes.Projects
                Select Case UCase(v_strGridName)
                    Case "LINKEDCONTACTS"
                        FillProjectContactsGrid(Sys, R_objSW, r_arrGridData, False)
                End Select

            Case 62 ' LookupTableTypes.Orders
                Select Case UCase(v_strGridName)
                    Case "ORDERSDETAIL"
                        FillOrdersDetailGrid(Sys, R_objSW, r_arrGridData, False, r_strTarget)
                End Select

            ' Tables 142 and 107 reuse the project contacts filler and accept either grid name.
            Case 142, 107
                Select Case UCase(v_strGridName)
                    Case "LINKEDCONTACTS", "LINKEDCONTACTSGRID"
                        FillProjectContactsGrid(Sys, R_objSW, r_arrGridData, False)
                End Select
        End Select


    End Sub

    ''' <summary>
    ''' Runs after a delete. For table 57 it picks one of three exits: close a new-activity window,
    ''' close the top window, or redirect. Most exits end the response, so any code after them,
    ''' including the NoMenu check at the end, does not run for those requests.
    ''' </summary>
    Public Sub SWJustAfterDelete(ByRef Sys As CommonSystem.clsSystem, ByVal lngTableNumber As Long, ByVal strFieldKey As String, ByVal strKey As String)

        Dim l_strScript As String
        Dim l_strURL As String
        Dim l_strCloseParentIfNewActivity As String
        Dim l_strClose As String

        Select Case lngTableNumber


            Case 57 'LookupTableTypes.Activities
                ' Logging depends on the CFG_LogActivityUpdates setting being "Y", compared
                ' without regard to case. The entry is recorded with change type 'D' and empty old
                ' and new values.
                If String.Equals(Sys.Value("CFG_LogActivityUpdates"), "Y", StringComparison.InvariantCultureIgnoreCase) Then
                    WriteFieldChangeLogEntry(Sys, 57, strKey, "SWJustAfterDelete", "D"c, "", "")
                End If

                ' The script resubmits the opener window's first form, if there is an opener, and
                ' then closes this window. Response.End stops the page from rendering anything
                ' further.
                If CC(Sys.WebParent.XSession("NewActivityWindow")) = "Y" Then

                    l_strCloseParentIfNewActivity = "<script> if (window.opener) { window.opener.document.forms[0].submit();  window.close(); } </script>"
                    Sys.WebParent.Response.Write(l_strCloseParentIfNewActivity)
                    Sys.WebParent.Response.End()
                ElseIf CC(GetCgiValue(Sys, "Message")).Length > 0 Then
                    l_strClose = "<script>top.close();</script>"
                    Sys.WebParent.Response.Write(l_strClose)
                    Sys.WebParent.Response.End()
                Else
                    ' The redirect needs both session values at once: NewActivityWindow "N" and
                    ' WAM "TRUE". If either differs, nothing happens here and execution falls
                    ' through to the NoMenu check.
                    If Sys.WebParent.XSession("NewActivityWindow") = "N" And Sys.WebParent.XSession("WAM") = "TRUE" Then
                        ' The user's security string is carried in the query string to the target
                        ' page.
                        l_strURL = Sys.SWServerName & "WAMActivities.aspx?" & "UserString=" & Sys.objSecurity.UserString
                        Sys.WebParent.XRedirect(l_strURL)
                    End If
                End If
            Case 112 ' LookupTableTypes.SWMenuTables
                If String.Equals(Sys.Value("CFG_LogActivityUpdates"), "Y", StringComparison.InvariantCultureIgnoreCase) Then
                    WriteFieldChangeLogEntry(Sys, 112, strKey, "SWJustAfterDelete", "D"c, "", "")
                End If

        End Select


        ' Applies to every table except 57, whose exits are handled above. The NoMenu value is
        ' upper-cased, so "true" and "TRUE" both match.
        If CC(GetCgiValue(Sys, "NoMenu")).ToUpper() = "TRUE" And lngTableNumber <> 57 Then
            l_strScript = "<script> if (window.opener) { window.opener.document.forms[0].submit();  window.close(); } </script>"
            Sys.WebParent.Response.Write(l_strScript)
            Sys.WebParent.Response.End()
        End If

    End Sub

    ''' <summary>
    ''' Builds a grid of the distinct contacts that have at least one activity whose CategoryCode
    ''' equals the current record's Code. Rows are ordered by display name.
    ''' </summary>
    Private Sub FillProjectContactsGrid(ByRef Sys As CommonSystem.clsSystem, ByRef R_objSW As ScreenWizard.clsSW, ByRef r_arrGridData As Object, ByVal v_blnGroupBookings As Boolean)

        Dim l_strSQL As String = ""
        Dim rsTemp As New Arrayset
        Dim l_strTemp As String

        l_strTemp = ""

        ' Clearing the grid first means a blank Code, a failed query or no matching rows all
        ' return Nothing rather than rows left from an earlier call.
        r_arrGridData = Nothing

        If Len(Trim(R_objSW.DefField("Code").Value)) > 0 Then

            ' DISTINCT collapses a contact with several activities under the same code into a
            ' single row.
            l_strSQL = "SELECT DISTINCT Results_Contacts.ContactID, Results_Contacts.DisplayName, " & _
                        "Results_Contacts.AddressLine1, Results_Contacts.City, Results_Contacts.State, " & _
                        "Results_Contacts.AllPhoneNumbers " & _
                        "FROM Results_Contacts " & _
                        "INNER JOIN Results_Activities " & _
                        "ON Results_Contacts.ContactID = Results_Activities.ContactID " & _
                        "WHERE Results_Activities.CategoryCode = '" & ApConv(R_objSW.DefField("Code").Value) & "' " & _
                        "ORDER BY Results_Contacts.DisplayName"

            If Sys.objCommonDB.OpenArraySet(l_strSQL, rsTemp) And (Not rsTemp.IsEmptySet) Then

                With rsTemp
                    .MoveFirst()
                    Do While Not .EOF
                        ' AddRow is called once per record, and its result replaces the grid
                        ' array. The row is then filled at the recordset's AbsolutePosition, so
                        ' grid row indexes follow record positions.
                        r_arrGridData = AddRow(r_arrGridData, 6)

                        ' Column 0 is left as an empty string. Columns 1 to 6 hold contact ID,
                        ' name, first address line, city, state and phone numbers, in that order.
                        r_arrGridData(.AbsolutePosition, 0) = ""
                        r_arrGridData(.AbsolutePosition, 1) = .DefField("ContactID").Value(-1)
                        r_arrGridData(.AbsolutePosition, 2) = .DefField("DisplayName").Value(-1)
                        r_arrGridData(.AbsolutePosition, 3) = .DefField("AddressLine1").Value(-1)
                        r_arrGridData(.AbsolutePosition, 4) = .DefField("City").Value(-1)
                        r_arrGridData(.AbsolutePosition, 5) = .DefField("State").Value(-1)
                        r_arrGridData(.AbsolutePosition, 6) = .DefField("AllPhoneNumbers").Value(-1)

                        ' Advancing before the loop test ends the loop after the last record, when
                        ' EOF becomes true.
                        .MoveNext()
                    Loop
                End With
            End If
        End If

    End Sub

End Module
