' Maps table numbers between a web scheme and an application-code scheme, maps desktop tab indexes
' to web tab indexes, and runs per-table hooks around a record save. Every converter starts from
' its input and overwrites it only for listed cases, so unlisted numbers come back unchanged.
' SWJustBeforeSave sends each table to its pre-save routine and, for one customer code, stores the
' stored ShipVia of an invoice or sales order in XSession("OldShipVia") when the form holds a
' different value. SWJustAfterSave runs the matching post-save routines, copies the changed
' ShipVia into the detail lines' ProductLocation and clears that session key. It then appends an
' edit-form link to the session navigation history, so the before-save hook must run first for the
' ShipVia step to act.
Imports Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports System.Collections.Generic

Imports CommonDBLayer
Imports ScreenWizard
Imports CommonSystem
Imports Telerik.Web.UI

Imports BelnoRen.Rest
Imports System.Linq
Imports System.Web
Partial Public Module Lib_SW_Results
    ''' <summary>
    ''' Maps a web table number to its application-code number, for example 64 becomes 27 and 109
    ''' becomes 95. Both 142 and 81 give 76, so the result alone cannot tell which of the two came
    ''' in.
    ''' </summary>
    Public Function ConvertToCS(ByVal v_intTableNumber As Integer) As Integer

        ' Purpose : Converts web tablenumbers to App Code tablenumbers

        Dim intNewTableNumber As Integer

        ' Seeding the result with the input makes every number not listed below pass through
        ' as-is, so 999 returns 999.
        intNewTableNumber = v_intTableNumber

        Select Case v_intTableNumber
            Case 64                 'Contacts
                intNewTableNumber = 27
            Case 57                 'Activities
                intNewTableNumber = 30
            Case 65                 'ContactsAssociate
                intNewTableNumber = 31
            Case 66                  'WEB OrdersDetail
                intNewTableNumber = 32
            Case 61                 'Payments
                intNewTableNumber = 34
            Case 59                 'Expenses
                intNewTableNumber = 42
            Case 62                 'Invoices
                intNewTableNumber = 43
            Case 60                 'Products
                intNewTableNumber = 44
            Case 63                 'InvoicesDetail
                intNewTableNumber = 45
            Case 142                ' Projects
                intNewTableNumber = 76
            Case 107                'ProjectProfile
                intNewTableNumber = 89
            Case 109                'Quotes
                intNewTableNumber = 95
            Case 108                'QuotesDetail
                intNewTableNumber = 97
            Case 112                'Activities Lite Form
                intNewTableNumber = 91
            Case 81                 'Associates
                intNewTableNumber = 76
        End Select

        Return intNewTableNumber

    End Function

    ''' <summary>
    ''' Maps in the other direction, from application-code numbers to web numbers. Several inputs
    ''' share one output: 27 and 139 both give 64, and 76 and 104 both give 142. The entries for 101
    ''' and 126 map to themselves, which is the same result the fall-through would give.
    ''' </summary>
    Public Function ConvertToWeb(ByVal v_intTableNumber As Integer) As Integer

        ' Purpose : Converts App Code Table numbers to Web tablenumbers

        Dim intNewTableNumber As Integer

        intNewTableNumber = v_intTableNumber

        Select Case v_intTableNumber
            Case 27, 139 'Contacts,ContactNotify 
                intNewTableNumber = 64
            Case 30                 'Activities
                intNewTableNumber = 57
            Case 31                 'ContactsAssociate
                intNewTableNumber = 65
            Case 32                 'WEB OrdersDetail
                intNewTableNumber = 66
            Case 34                 'Payments
                intNewTableNumber = 61
            Case 42                 'Expenses
                intNewTableNumber = 59
            Case 43                 'Invoices
                intNewTableNumber = 62
            Case 44                 'Products
                intNewTableNumber = 60
            Case 45                 'InvoicesDetail
                intNewTableNumber = 63
            Case 76, 104            ' Projects,Work Orders
                intNewTableNumber = 142
            Case 89                 'ProjectProfile
                intNewTableNumber = 107
            Case 91                 'Activities
                intNewTableNumber = 112
            Case 95                 'Quotes
                intNewTableNumber = 109
            Case 97                 'QuotesDetail
                intNewTableNumber = 108
            Case 101
                intNewTableNumber = 101
            Case 124
                intNewTableNumber = 503   'SalesOrder
            Case 125
                intNewTableNumber = 140   'SalesOrderDetail
            Case 126
                intNewTableNumber = 126   'PurchaseOrders
        End Select

        Return intNewTableNumber

    End Function

    ''' <summary>
    ''' Replaces the contact table number, accepted as either 64 or 27, with 202 only when the
    ''' customer code equals one exact string; for every other table or customer the input comes
    ''' back unchanged. AdvancedSearchDefault maps 202 back, so (64, that code) goes to 202 and then
    ''' to 27, the application-code number rather than 64.
    ''' </summary>
    Public Function AdvancedSearchLookup(ByVal v_intTableNumber As Integer, ByVal v_strCustomer As String) As Integer

        Dim intNewTableNumber As Integer

        intNewTableNumber = v_intTableNumber

        Select Case v_intTableNumber
            Case 64, 27 'contacts
                Select Case v_strCustomer
                    Case "FENMEDOR"
                        intNewTableNumber = 202
                End Select
        End Select

        Return intNewTableNumber

    End Function

    Public Function AdvancedSearchDefault(ByVal v_intTableNumber As Integer) As Integer

        Dim intNewTableNumber As Integer

        intNewTableNumber = v_intTableNumber

        Select Case v_intTableNumber
            Case 202 'FENMEDOR Contact Survey
                intNewTableNumber = 27
        End Select

        Return intNewTableNumber

    End Function

    ''' <summary>
    ''' Translates a desktop contact tab index, 1 to 20, into the web tab index; the order differs,
    ''' so 2 gives 15 and 6 gives 2, and indexes outside 1 to 20 pass through unchanged.
    ''' </summary>
    Private Function ConvertDesktopContactTabToWeb(ByVal intDesktopTabIndex As Integer) As Integer

        Dim intWebTabIndex As Integer
        intWebTabIndex = intDesktopTabIndex

        Select Case intDesktopTabIndex
            Case 1 '"General"
                intWebTabIndex = 1
            Case 2 '"Contact"
                intWebTabIndex = 15
            Case 3 '"Profile"
                intWebTabIndex = 16
            Case 4 '"Category"
                intWebTabIndex = 17
            Case 5 '"Tags"
                intWebTabIndex = 18
            Case 6 '"Customer"
                intWebTabIndex = 2
            Case 7 '"Account"
                intWebTabIndex = 6
            Case 8 '"CC Info"
                intWebTabIndex = 4
            Case 9 '"Bank Info"
                intWebTabIndex = 5
            Case 10 '"Vendor"
                intWebTabIndex = 3
            Case 11 '"Payment Terms"
                intWebTabIndex = 7
            Case 12 '"Consignee"
                intWebTabIndex = 20
            Case 13 '"Project"
                intWebTabIndex = 8
            Case 14 '"Budget"
                intWebTabIndex = 9
            Case 15 '"Track"
                intWebTabIndex = 19
            Case 16 '"Employee"
                intWebTabIndex = 10
            Case 17 '"HR"
                intWebTabIndex = 11
            Case 18 '"Time"
                intWebTabIndex = 12
            Case 19 '"Flexfield"
                intWebTabIndex = 13
            ' Desktop tab 20 carries no label but still maps to web tab 14.
            Case 20
                intWebTabIndex = 14
        End Select

        Return intWebTabIndex

    End Function
    ''' <summary>
    ''' Desktop activity tabs 1 to 6 keep their index, while 7 to 9 move up by one (7 gives 8, 9
    ''' gives 10). None of these cases produces web tab 7, and other indexes pass through unchanged.
    ''' </summary>
    Private Function ConvertDesktopActivityTabToWeb(ByVal intDesktopTabIndex As Integer) As Integer

        Dim intWebTabIndex As Integer
        intWebTabIndex = intDesktopTabIndex

        Select Case intDesktopTabIndex
            Case 1 '"General"
                intWebTabIndex = 1
            Case 2 '"Project"
                intWebTabIndex = 2
            Case 3 '"Product"
                intWebTabIndex = 3
            Case 4 '"Quote"
                intWebTabIndex = 4
            Case 5 '"SalesOrder"
                intWebTabIndex = 5
            Case 6 '"PO"
                intWebTabIndex = 6
            Case 7 '"Category"
                intWebTabIndex = 8
            Case 8 '"Track"
                intWebTabIndex = 9
            Case 9 '"Tags"
                intWebTabIndex = 10

        End Select

        Return intWebTabIndex

    End Function

    ''' <summary>
    ''' Runs table-specific work after a save and, for most tables, builds a Results.aspx URL
    ''' fragment in strSQL. Despite its name, strSQL holds a link here and not a query, and it stays
    ''' empty when no link should be recorded. Cases 65, 63, 140, 108, 138 and 502 never set it.
    ''' </summary>
    Public Sub SWJustAfterSave(ByRef Sys As clsSystem, ByVal lngTableNumber As Long, ByRef R_objSW As clsSW, ByVal strActivity As String)

        ' Purpose : Code to run just after the save during various table operations

        Dim strSQL As String = String.Empty
        Dim strRelationSQL As String

        Dim SL_Request As System.Collections.SortedList
        Dim SL_RequestClone As System.Collections.SortedList
        Dim intCounter As Integer
        Dim strQueryString As String
        Dim arrQueryString() As String
        Dim intClone As Integer
        Dim strURL As String

        Select Case lngTableNumber

            '..........................................................................
            Case 57                 ' Activities

                'If the configuration is checked for maintaining the activity update log, insert a record in the change log.
                If String.Equals(Sys.Value("CFG_LogActivityUpdates"), "Y", System.StringComparison.InvariantCultureIgnoreCase) Then
                    ' The change-log entry uses the saved record's ActivityID, the routine name as
                    ' its source and change type 'E', and is written only when the log setting
                    ' equals Y in any letter case.
                    Call WriteFieldChangeLogEntry(Sys, 57, R_objSW.DefField("ActivityID").Value.ToString, "SWJustAfterSave", "E"c, "", "")
                End If

                ' SaveActivities runs before UpdateActivityDocuments, so the document-date update
                ' sees the activity after its own post-save step.
                Call SaveActivities(Sys, R_objSW, strActivity)
                ' Updates the Activity Documents array as per the Document Date values set for the Activity.
                ' Document Date value is changed for the selected Documents by User Rights whenever the Activity Date is changed.
                UpdateActivityDocuments(Sys, R_objSW, strActivity)
                ' The numeric ActivityID goes into WhereClause without quotes, which limits the
                ' results view to the single saved activity.
                strSQL = "Results.aspx?TableNumber=" & tabToUse.Activity.ToString & "&WhereClause=(Results_Activities.ActivityID=" & R_objSW.DefField("ActivityID").Value.ToString & ")"

            Case 64 ' Contacts
                strSQL = "Results.aspx?TableNumber=" & tabToUse.Contacts.ToString & "&WhereClause=(Results_Contacts.ContactID=" & R_objSW.DefField(ContactsFields.ContactID).Value.ToString & ")"

                ' Geocoding is recalculated only when a contact is added; edits leave the stored
                ' coordinates alone.
                If strActivity.Equals(ResultsCommon.ACTIVITY_ADD) Then

                    RecalcGeocoding(Sys, R_objSW, strActivity)

                End If

            ' Case 65 recalculates geocoding on add but builds no link, so no history entry is
            ' added for it.
            Case 65

                If strActivity.Equals(ResultsCommon.ACTIVITY_ADD) Then
                    'Calling the following function for calculating the GeoCoding.
                    RecalcGeocoding(Sys, R_objSW, strActivity)
                End If

            Case 59         ' Expenses
                strSQL = "Results.aspx?TableNumber=" & tabToUse.Expenses.ToString & "&WhereClause=(Results_Expenses.ExpenseID=" & R_objSW.DefField(ExpensesFields.ExpenseID).Value.ToString & ")"
            Case 62       ' Invoices
                ' The order is SaveOrders, then the invoice document update, then the link. Here
                ' InvoiceID is quoted in the WhereClause, unlike the numeric IDs in the other
                ' cases.
                Call SaveOrders(Sys, R_objSW, strActivity)
                UpdateInvoiceDocuments(Sys, R_objSW, strActivity)
                strSQL = "Results.aspx?TableNumber=" & tabToUse.Orders.ToString & "&WhereClause=(Results_Orders.InvoiceID='" & R_objSW.DefField(OrdersDetailFields.InvoiceID).Value.ToString & "')"

                'Populate the product location of the order lines from the changed ShipVia
                If String.Equals(Sys.Customer, "BelveRia", StringComparison.CurrentCultureIgnoreCase) Then
                    Dim strupdateorderdetail As String = String.Empty
                    ' The session value exists only if SWJustBeforeSave found the stored ShipVia
                    ' different from the form value. Object.Equals compares that old value with
                    ' the value just saved.
                    If Not IsNothing(Sys.WebParent.XSession()("OldShipVia")) AndAlso Not Equals(Sys.WebParent.XSession()("OldShipVia"), R_objSW.DefField(OrdersDetailFields.ShipVia).Value) Then
                        strupdateorderdetail = "UPDATE Results_OrdersDetail SET " _
                          & "ProductLocation = '" & sqlEncode(R_objSW.DefField(OrdersDetailFields.ShipVia).Value) & "' WHERE " _
                          & "InvoiceID = " & R_objSW.DefField(OrdersDetailFields.InvoiceID).Value

                        ' Sets ProductLocation on every detail line of this invoice to the new
                        ' ShipVia, so a change from GROUND to AIR relabels all of its lines as
                        ' AIR.
                        Sys.objCommonDB.ExecuteSQL(strupdateorderdetail)

                        ' Removing the key keeps a later save of any invoice or sales order from
                        ' reusing this stale old value.
                        Sys.WebParent.XSession.Remove("OldShipVia")

                    End If
                End If
            Case 63         ' InvoicesDetail
                Call SaveOrdersDetail(Sys, R_objSW, strActivity)

            Case 61         ' Payments
                SavePayments(Sys, R_objSW, strActivity)

                strSQL = "Results.aspx?TableNumber=" & tabToUse.Payments.ToString & "&WhereClause=(Results_Payments.PaymentID='" & R_objSW.DefField(PaymentsFields.PaymentID).Value.ToString & "')"

            Case 60         ' Products
                ' Apostrophes in the product code are doubled for the SQL string literal and the
                ' result is then URL-encoded because it travels in a query string, so O'Neil
                ' becomes O''Neil before encoding.
                strSQL = "Results.aspx?TableNumber=" & tabToUse.Products.ToString & "&WhereClause=(Results_Products.ProductCode='" & HttpUtility.UrlEncode(Replace(R_objSW.DefField(ProductsFields.ProductCode).Value.ToString, sqlApostrophe, sqlApostropheDouble)) & "')"

            Case 142        ' Projects
                strSQL = "Results.aspx?TableNumber=" & tabToUse.Projects.ToString & "&WhereClause=(Results_Projects.Code='" & HttpUtility.UrlEncode(Replace(R_objSW.DefField(ProjectsFields.Code).Value.ToString, sqlApostrophe, sqlApostropheDouble)) & "')"

            Case 126        ' PurchaseOrders
                strSQL = "Results.aspx?TableNumber=" & tabToUse.PurchaseOrders.ToString & "&WhereClause=(Results_PurchaseOrders.PurchaseOrderID=" & R_objSW.DefField(PurchaseOrdersFields.PurchaseOrderID).Value.ToString & ")"

            Case 140        ' PurchaseOrdersDetail
                Call SavePurchaseOrdersDetail(Sys, R_objSW, strActivity)

            Case 109        ' Quotes
                UpdateQuoteDocuments(Sys, R_objSW, strActivity)
                strSQL = "Results.aspx?TableNumber=" & tabToUse.Quotes.ToString & "&WhereClause=(Results_Quotes.QuoteID=" & R_objSW.DefField(QuotesFields.QuoteID).Value.ToString & ")"

            Case 108        ' QuotesDetail
                Call SaveQuotesDetail(Sys, R_objSW, strActivity, False)

            Case 107        ' ProjectProfile
                ' The ProjectProfile link filters on Results_Projects.Code, using the same project
                ' code field and escaping as the Projects case.
                strSQL = "Results.aspx?TableNumber=" & tabToUse.ProjectProfile.ToString & "&WhereClause=(Results_Projects.Code='" & HttpUtility.UrlEncode(Replace(R_objSW.DefField(ProjectsFields.Code).Value.ToString, sqlApostrophe, sqlApostropheDouble)) & "')"

            Case 503        ' SalesOrder
                strSQL = "Results.aspx?TableNumber=" & tabToUse.SalesOrders.ToString & "&WhereClause=(Results_SalesOrders.SalesOrderID=" & R_objSW.DefField(SalesOrdersFields.SalesOrderID).Value.ToString & ")"
                'Populate the product location of the sales order lines from the changed ShipVia
                If String.Equals(Sys.Customer, "BelveRia", StringComparison.CurrentCultureIgnoreCase) Then
                    Dim strupdatesalesdetail As String = String.Empty
                    ' Works like the invoice case but targets sales-order detail lines by
                    ' SalesOrderID, and uses and clears the same OldShipVia session key.
                    If Not IsNothing(Sys.WebParent.XSession()("OldShipVia")) AndAlso Not Equals(Sys.WebParent.XSession()("OldShipVia"), R_objSW.DefField(SalesOrdersFields.ShipVia).Value) Then
                        strupdatesalesdetail = "UPDATE Results_SalesOrdersDetail SET " _
                          & "ProductLocation = '" & sqlEncode(R_objSW.DefField(SalesOrdersFields.ShipVia).Value) & "' WHERE " _
                          & "SalesOrderID = " & R_objSW.DefField(SalesOrdersFields.SalesOrderID).Value

                        Sys.objCommonDB.ExecuteSQL(strupdatesalesdetail)

                        Sys.WebParent.XSession.Remove("OldShipVia")

                    End If
                End If


            Case 138        ' SalesOrdersDetail
                Call SaveSalesOrdersDetail(Sys, R_objSW, strActivity)

            ' Writes the same optional change-log entry as case 57 under table 112, but calls no
            ' save routine and links through the LiteActivities tab.
            Case 112
                'If the configuration is checked for maintaining the activity update log, insert a record in the change log.
                If String.Equals(Sys.Value("CFG_LogActivityUpdates"), "Y", System.StringComparison.InvariantCultureIgnoreCase) Then
                    Call WriteFieldChangeLogEntry(Sys, 112, R_objSW.DefField("ActivityID").Value.ToString, "SWJustAfterSave", "E"c, "", "")
                End If
                strSQL = "Results.aspx?TableNumber=" & tabToUse.LiteActivities.ToString & "&WhereClause=(Results_Activities.ActivityID=" & R_objSW.DefField("ActivityID").Value.ToString & ")"
            Case 502 ' ContactRelation

                ' A reverse relation is inserted only on add or copy, and only when the reverse
                ' relation type is non-blank after trimming.
                If strActivity = ACTIVITY_ADD OrElse strActivity = ACTIVITY_COPY Then

                    If Len(Trim(R_objSW.Fields("RELATIONTYPEREVERSE").Value)) > 0 Then

                        Dim lngRelationWith As Long
                        Dim lngRelationWithAssociate As Long
                        Dim lngContactID As Long
                        Dim lngAssociateID As Long

                        ' All four IDs must parse as Long, or the insert is skipped without
                        ' notice. The new row swaps the pairs: its ContactID and AssociateID take
                        ' the original RelationWith and RelationWithAssociate, and the reverse, so
                        ' the relation also shows from the other contact. Formatting with the
                        ' invariant culture keeps the digits free of locale separators.
                        If Long.TryParse(Convert.ToString(R_objSW.Fields("RelationWith").Value).Trim, lngRelationWith) _
                            AndAlso Long.TryParse(Convert.ToString(R_objSW.Fields("RelationWithAssociate").Value).Trim, lngRelationWithAssociate) _
                            AndAlso Long.TryParse(Convert.ToString(R_objSW.Fields("ContactID").Value).Trim, lngContactID) _
                            AndAlso Long.TryParse(Convert.ToString(R_objSW.Fields("AssociateID").Value).Trim, lngAssociateID) Then

                            'Reverse Insert Query for Same Relationship
                            strRelationSQL = "INSERT INTO Results_ContactRelations (ContactID, AssociateID, RelationWith, RelationWithAssociate, RelationType, AddedBy, AddedOn, UpdatedBy, UpdatedOn) VALUES (" _
                                & lngRelationWith.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " _
                                & lngRelationWithAssociate.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " _
                                & lngContactID.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " _
                                & lngAssociateID.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", '" _
                                & Utility.ApostropheConvert(CStr(R_objSW.Fields("RELATIONTYPEREVERSE").Value)) & "', '" _
                                & Utility.ApostropheConvert(Sys.objSecurity.ProperUserID) & "', " _
                                & Utility.SQLDate(Sys.DBType, Now, Nothing) & ", '" _
                                & Utility.ApostropheConvert(Sys.objSecurity.ProperUserID) & "', " _
                                & Utility.SQLDate(Sys.DBType, Now, Nothing) & " )"

                            ' The reverse row is written with its own ExecuteSQL call, separate
                            ' from the save of the original relation row.
                            Sys.objCommonDB.ExecuteSQL(strRelationSQL)

                        End If

                    End If

                End If
        End Select

        ' Add link to the view screen
        If Not String.IsNullOrEmpty(strSQL) AndAlso Not Sys.WebParent.Session("IsMobile") Then
            SL_Request = New SortedList
            SL_RequestClone = New SortedList

            intClone = 0

            ' Getting SessionCount Values from Session
            SL_Request = Sys.WebParent.Session("requestString")

            ' History is rebuilt only when the session already holds a requestString list;
            ' otherwise the session is left as it was.
            If Not IsNothing(SL_Request) Then

                ' Copies the history while dropping entries whose URL contains Activity=NEW, ADD
                ' or SHOWCOMBOADD, so the back button does not return to an add form. Survivors
                ' are renumbered from 0: keys 0 to 3 with an ADD entry at 2 become keys 0, 1 and
                ' 2.
                For intCounter = 0 To SL_Request.Count - 1
                    'If back button and save URL redirect also exists, ignore storing that requestString in Session
                    If Not (SL_Request(intCounter).ToString.Contains("Activity=NEW") OrElse SL_Request(intCounter).ToString.Contains("Activity=ADD") OrElse SL_Request(intCounter).ToString.Contains("Activity=SHOWCOMBOADD")) Then
                        ' The filter reads SL_Request(intCounter) by key, while this line takes
                        ' the value by sorted position. The two agree because this routine always
                        ' stores keys as consecutive integers from 0.
                        SL_RequestClone.Add(intClone, SL_Request.Values.Cast(Of Object).ElementAtOrDefault(intCounter))
                        intClone += 1
                    End If
                Next

                strQueryString = String.Empty
                ' Only the raw URL up to its first ampersand is kept, meaning the path and first
                ' query parameter, as a key for matching the current page.
                arrQueryString = Sys.WebParent.Request.RawUrl.ToString.Split("&"c)
                strQueryString = arrQueryString(0)

                ' The edit-form link is appended only when the filtered history has at least one
                ' entry and its last entry does not already contain the current page prefix, which
                ' prevents a duplicate of the page just left. An empty history gets no link.
                If SL_RequestClone.Count >= 1 AndAlso Not SL_RequestClone.Item(SL_RequestClone.Count - 1).ToString.Contains(strQueryString) Then
                    strURL = Sys.SWServerName & strSQL & "&UserString=" & Sys.objSecurity.UserString & "&ActType=Edit&FormOnly=Y"
                    SL_RequestClone.Add(SL_RequestClone.Count, strURL)
                End If

                ' Counter points at the last history index, so it is -1 when every entry was
                ' filtered out.
                Sys.WebParent.Session("Counter") = SL_RequestClone.Count - 1
                Sys.WebParent.Session("requestString") = SL_RequestClone

            End If

        End If

    End Sub

    ''' <summary>
    ''' Runs table-specific preparation before a record is saved. For one customer code, it also
    ''' captures the stored ShipVia of an invoice or sales order so that SWJustAfterSave can spread
    ''' a change to the detail lines.
    ''' </summary>
    Public Sub SWJustBeforeSave(ByRef Sys As clsSystem, _
                                ByVal lngTableNumber As Long, _
                                ByRef R_objSW As clsSW, _
                                ByVal strActivity As String)


        ' Purpose : Code to run just before the save during various operations

        Dim dblUnitPrice As Double
        Dim Arrset As Arrayset
        Dim strSQL As String
        Dim strShipVia As String

        Select Case lngTableNumber

            Case 63 ' Products Detail

                ' Force the Unit Price field on blur to force the add-in to populate the total price field.  This is 
                ' necessary to ensure the new total price is evaluated on the back-end security before it is saved
                dblUnitPrice = R_objSW.DefField(ProductsDetailFields.UnitPrice).Value

            ' Both the full and lite activity forms update the linked project from the activity
            ' data before saving.
            Case 57, 112 ' Activities, Lite Activities
                ' Code to update the activity's associated project
                UpdateProjectFromActivityData(Sys, R_objSW, strActivity)
            Case 64 ' Contacts
                ' Code to update the contacts 
                JustBeforeSave_Contact(Sys, R_objSW, strActivity)
            Case 65 ' ContactsAssociate
                JustBeforeSave_ContactAssociate(Sys, R_objSW, strActivity)
        End Select
        'Save the old ShipVia in a session variable before updating
        If String.Equals(Sys.Customer, "BelveRia", StringComparison.CurrentCultureIgnoreCase) Then
            ' ShipVia tracking applies only to invoices (62) and sales orders (503), the two cases
            ' that SWJustAfterSave checks for OldShipVia.
            If lngTableNumber = 62 OrElse lngTableNumber = 503 Then
                strSQL = String.Empty
                strShipVia = String.Empty
                If lngTableNumber = 62 Then
                    ' Reads the ShipVia currently stored for this record, with its ID placed
                    ' unquoted in the WHERE clause.
                    strShipVia = "SELECT ShipVia FROM " & "Results_Orders" & " WHERE InvoiceID = " & R_objSW.DefField("InvoiceID").Value
                ElseIf lngTableNumber = 503 Then
                    strShipVia = "SELECT ShipVia FROM " & "Results_SalesOrders" & " WHERE SalesOrderID = " & R_objSW.DefField("SalesOrderID").Value
                End If

                Arrset = New Arrayset
                ' If the query fails or returns no row, strSQL stays an empty string and is
                ' compared in that form below.
                If Sys.objCommonDB.OpenArraySet(strShipVia, Arrset) Then
                    If Not Arrset.IsEmptySet Then
                        strSQL = Arrset.DefField("ShipVia").Value(-1)
                    End If
                End If
                ' strSQL now holds the stored ShipVia despite its name. It is kept in the session
                ' only when it differs from the form value about to be saved, so stored GROUND and
                ' form AIR leaves GROUND in OldShipVia.
                If Not (strSQL.Equals(R_objSW.DefField("ShipVia").Value)) Then
                    Sys.WebParent.XSession()("OldShipVia") = strSQL

                End If
            End If
        End If

    End Sub
End Module
