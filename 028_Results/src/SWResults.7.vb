' Builds the SQL condition text that limits which rows of a numbered table the current user may
' see, layered on an optional clause from the caller. GetRecordRestrictions wraps any non-blank
' caller clause in parentheses, then takes one of two paths driven by the Security settings. When
' Security.LimitToAssigned is set and SkipRestrictedToAssigned is not, rows must be assigned to or
' owned by Security.ProperUserID, or be linked to a contact that passes the same test. Otherwise,
' unless Security.OverridePrivateFlag is set, rows marked Private = 'Y', on the row or on its
' linked contact, are hidden from anyone but their assignee or owner. Every added condition is
' joined with AND, one table-specific condition is appended after either path, and the returned
' fragment never contains the WHERE keyword.
Imports Infragistics.Win.UltraWinGrid
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Net.Mail
Imports System
Imports SKCLNET


Partial Module SWResults

	'*****************************************************************************************************************
    '   Returns the SQL Where Clause restrictions for a passed table number
	'*****************************************************************************************************************
	Function GetRecordRestrictions(v_lngTableNumber As Integer, Optional v_strWhereClause As String = "") As String

        ' Accumulates the result: the parenthesised caller clause, then that clause plus at most
        ' one security condition, then possibly the table 71 condition.
        Dim v_strSQL As String
        Dim lngFKTableNumber As Integer

        'initialize the return value
        If Len(Trim(v_strWhereClause)) > 0 Then
            ' This parenthesised form is kept when no case below adds a restriction. Every
            ' restriction branch builds on it, held in v_strWhereClause.
            v_strSQL = "(" & v_strWhereClause & ")"
        Else
            ' A blank or whitespace-only clause counts as empty, so the first restriction added
            ' below starts without a leading AND.
            v_strSQL = ""
        End If
        ' The parameter is overwritten so that each branch below can rebuild v_strSQL from the
        ' same base. Because the parameter is ByVal, the caller's string is not changed.
        v_strWhereClause = v_strSQL

        'Only add the appropriate join & criteria if the
        ' user is limited to assigned & cannot view other private contacts only Contact Assignment/Ownership can override Private flag restrictions
        If (Security.LimitToAssigned = True And Not SkipRestrictedToAssigned) Then
            ' Only one of these cases applies per call. A table number not listed leaves v_strSQL
            ' as the parenthesised caller clause, or empty.
            Select Case v_lngTableNumber
                ' Example: with a caller clause of Status='A' and a converted user ID of jdoe, the
                ' result is (Status='A') AND (Results_Contacts.AssignedTo = 'jdoe' OR
                ' Results_Contacts.Private = 'E'). With no caller clause, the leading (Status='A')
                ' AND is dropped.
                Case G_con_intTableContacts, 130, 127, 41, 46
                    v_strSQL = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") _
                        & "(Results_Contacts.AssignedTo = '" & ApostropheConvert(Security.ProperUserID) & "' OR Results_Contacts.Private = 'E')"
                ' Only non-opportunity projects pass, meaning IsOpportunity is 'N' or Null. They
                ' must also be assigned to the user, or their ContactID must match a contact
                ' assigned to the user or marked Private = 'E'.
                Case G_con_intTableProjects
                    v_strSQL = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") _
                        & "( ((Results_Projects.IsOpportunity = 'N') OR (Results_Projects.IsOpportunity Is Null)) AND ( " _
                        & "(Results_Projects.AssignedTo = '" & ApostropheConvert(Security.ProperUserID) & "') " _
                        & "OR EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " _
                        & "WHERE Results_Contacts.ContactID = Results_Projects.ContactID AND " _
                        & "(Results_Contacts.AssignedTo = '" & ApostropheConvert(Security.ProperUserID) & "' OR Results_Contacts.Private = 'E') )) )"
                ' Same rule as the projects case, but it admits only rows where IsOpportunity =
                ' 'Y'. A project row therefore falls under exactly one of these two cases,
                ' depending on its flag.
                Case 89
                    v_strSQL = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") _
                        & "( (Results_Projects.IsOpportunity = 'Y') AND ( " _
                        & "(Results_Projects.AssignedTo = '" & ApostropheConvert(Security.ProperUserID) & "') " _
                        & "OR EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " _
                        & "WHERE Results_Contacts.ContactID = Results_Projects.ContactID AND " _
                        & "(Results_Contacts.AssignedTo = '" & ApostropheConvert(Security.ProperUserID) & "' OR Results_Contacts.Private = 'E'))) )"
                ' An activity passes if it is assigned to the user, if it has no contact (Null or
                ' 0), or if its contact passes the assignment test. Unlike the private-flag branch
                ' below, the activity's own Private column is not tested here.
                Case G_con_intTableActivities, 90, G_con_intTableActivityServices
                    v_strSQL = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") _
                        & "((Results_Activities.AssignedTo = '" & ApostropheConvert(Security.ProperUserID) & "') OR " _
                        & "(Results_Activities.ContactID IS Null OR Results_Activities.ContactID = 0 OR " _
                        & "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " _
                        & "WHERE Results_Contacts.ContactID = Results_Activities.ContactID AND " _
                        & "(Results_Contacts.AssignedTo = '" & ApostropheConvert(Security.ProperUserID) & "' OR Results_Contacts.Private = 'E'))))"

                ' Documents are tested on Owner rather than AssignedTo and must clear both halves.
                ' The document must be owned by the user or not marked Private = 'Y'. Its contact,
                ' if any, must be assigned to the user or not marked Private = 'Y', which is
                ' looser than the Private = 'E' test the other cases use.
                Case G_con_intTableDocuments
                    v_strSQL = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") _
                        & "((Results_Documents.Owner = '" & ApostropheConvert(Security.ProperUserID) & "'" _
                        & " OR NOT (Results_Documents.Private = 'Y')) AND " _
                        & "(Results_Documents.ContactID IS Null OR Results_Documents.ContactID = 0 OR " _
                        & "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " _
                        & "WHERE Results_Contacts.ContactID = Results_Documents.ContactID AND " _
                        & "(Results_Contacts.AssignedTo = '" & ApostropheConvert(Security.ProperUserID) & "' OR Results_Contacts.Private <> 'Y'))))"
                ' The remaining cases in this branch share one shape, differing only in the table
                ' name. A row with a Null or 0 ContactID always passes; otherwise an EXISTS
                ' subquery requires its contact to be assigned to the user or have Private = 'E'.
                Case 43
                    v_strSQL = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") _
                        & "((Results_Orders.ContactID IS Null OR Results_Orders.ContactID = 0 OR " _
                        & "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " _
                        & "WHERE Results_Contacts.ContactID = Results_Orders.ContactID AND " _
                        & "(Results_Contacts.AssignedTo = '" & ApostropheConvert(Security.ProperUserID) & "' OR Results_Contacts.Private = 'E'))))"
                Case G_con_intTableContactAssociates
                    v_strSQL = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") _
                        & "((Results_ContactAssociates.ContactID IS Null OR Results_ContactAssociates.ContactID = 0 OR " _
                        & "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " _
                        & "WHERE Results_Contacts.ContactID = Results_ContactAssociates.ContactID AND " _
                        & "(Results_Contacts.AssignedTo = '" & ApostropheConvert(Security.ProperUserID) & "' OR Results_Contacts.Private = 'E'))))"
                Case 124
                    v_strSQL = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") _
                        & "((Results_SalesOrders.ContactID IS Null OR Results_SalesOrders.ContactID = 0 OR " _
                        & "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " _
                        & "WHERE Results_Contacts.ContactID = Results_SalesOrders.ContactID AND " _
                        & "(Results_Contacts.AssignedTo = '" & ApostropheConvert(Security.ProperUserID) & "' OR Results_Contacts.Private = 'E'))))"
                Case G_con_intTableQuotes
                    v_strSQL = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") _
                        & "((Results_Quotes.ContactID IS Null OR Results_Quotes.ContactID = 0 OR " _
                        & "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " _
                        & "WHERE Results_Contacts.ContactID = Results_Quotes.ContactID AND " _
                        & "(Results_Contacts.AssignedTo = '" & ApostropheConvert(Security.ProperUserID) & "' OR Results_Contacts.Private = 'E'))))"
                Case 45
                    v_strSQL = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") _
                        & "((Results_OrdersDetail.ContactID IS Null OR Results_OrdersDetail.ContactID = 0 OR " _
                        & "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " _
                        & "WHERE Results_Contacts.ContactID = Results_OrdersDetail.ContactID AND " _
                        & "(Results_Contacts.AssignedTo = '" & ApostropheConvert(Security.ProperUserID) & "' OR Results_Contacts.Private = 'E'))))"
                Case 42
                    v_strSQL = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") _
                        & "((Results_Expenses.ContactID IS Null OR Results_Expenses.ContactID = 0 OR " _
                        & "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " _
                        & "WHERE Results_Contacts.ContactID = Results_Expenses.ContactID AND " _
                        & "(Results_Contacts.AssignedTo = '" & ApostropheConvert(Security.ProperUserID) & "' OR Results_Contacts.Private = 'E'))))"
                Case G_con_intTablePayments
                    v_strSQL = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") _
                        & "((Results_Payments.ContactID IS Null OR Results_Payments.ContactID = 0 OR " _
                        & "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " _
                        & "WHERE Results_Contacts.ContactID = Results_Payments.ContactID AND " _
                        & "(Results_Contacts.AssignedTo = '" & ApostropheConvert(Security.ProperUserID) & "' OR Results_Contacts.Private = 'E'))))"
                ' Tables not listed here get no security restriction, even though the user is
                ' limited to assigned records.
                Case Else
                    'Do nothing
            End Select
        Else
            'Add a join to limit based on Private flags (if present and necessary)
            If Security.OverridePrivateFlag = False Then
                ' This branch also handles the limited user whose restriction is bypassed through
                ' SkipRestrictedToAssigned. Project tables have no case here, so they get no
                ' private-flag condition.
                Select Case v_lngTableNumber
                    ' Contact rows are hidden only when Private = 'Y' and the user is not the
                    ' assignee.
                    Case G_con_intTableContacts, 130, 127, 41, 46
                        If Not isLANLERA Then
                            v_strSQL = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") _
                                & "(Results_Contacts.AssignedTo = '" & ApostropheConvert(Security.ProperUserID) & "'" _
                                & " OR Results_Contacts.Private <> 'Y')"
                        Else
                            ' The optional ORs are appended after the closing parenthesis, so the
                            ' AND joining them to the caller clause binds tighter than these ORs.
                            ' Each flag adds its own OR term: LANLERA_CanAccess_ACCT admits
                            ' private contacts of type VACCT or VPURC, and LANLERA_CanAccess_PURCH
                            ' admits private VPURC contacts. With both flags false, the text
                            ' matches the non-isLANLERA form.
                            v_strSQL = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") _
                                & "(Results_Contacts.AssignedTo = '" & ApostropheConvert(Security.ProperUserID) & "'" _
                                & " OR Results_Contacts.Private <> 'Y')" _
                                & IIf(LANLERA_CanAccess_ACCT, " OR ((Results_Contacts.ContactType = 'VACCT' OR Results_Contacts.ContactType = 'VPURC') AND Results_Contacts.Private = 'Y')", "") _
                                & IIf(LANLERA_CanAccess_PURCH, " OR (Results_Contacts.ContactType = 'VPURC' AND Results_Contacts.Private = 'Y')", "")
                        End If
                    ' Two checks must both hold. The activity itself must be assigned to the user
                    ' or not private, and any linked contact must be assigned to the user or not
                    ' private. A Null or 0 ContactID satisfies the contact half.
                    Case G_con_intTableActivities, 90, G_con_intTableActivityServices
                        v_strSQL = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") _
                            & "((Results_Activities.AssignedTo = '" & ApostropheConvert(Security.ProperUserID) & "'" _
                            & " OR Results_Activities.Private <> 'Y') AND " _
                            & "(Results_Activities.ContactID IS Null OR Results_Activities.ContactID = 0 OR " _
                            & "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " _
                            & "WHERE Results_Contacts.ContactID = Results_Activities.ContactID AND " _
                            & "(Results_Contacts.AssignedTo = '" & ApostropheConvert(Security.ProperUserID) & "' OR " _
                            & "Results_Contacts.Private <> 'Y'))))"

                    ' Same two-part test as activities, but the document half uses Owner in place
                    ' of AssignedTo.
                    Case G_con_intTableDocuments
                        v_strSQL = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") _
                            & "((Results_Documents.Owner = '" & ApostropheConvert(Security.ProperUserID) & "'" _
                            & " OR Results_Documents.Private <> 'Y') AND " _
                            & "(Results_Documents.ContactID IS Null OR Results_Documents.ContactID = 0 OR " _
                            & "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " _
                            & "WHERE Results_Contacts.ContactID = Results_Documents.ContactID AND " _
                            & "(Results_Contacts.AssignedTo = '" & ApostropheConvert(Security.ProperUserID) & "' OR " _
                            & "Results_Contacts.Private <> 'Y'))))"
                    ' These tables have no Private column of their own in the condition.
                    ' Visibility comes only from the linked contact, and rows with a Null or 0
                    ' ContactID always pass.
                    Case 43
                        v_strSQL = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") _
                            & "((Results_Orders.ContactID IS Null OR Results_Orders.ContactID = 0 OR " _
                            & "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " _
                            & "WHERE Results_Contacts.ContactID = Results_Orders.ContactID AND " _
                            & "(Results_Contacts.AssignedTo = '" & ApostropheConvert(Security.ProperUserID) & "' OR " _
                            & "Results_Contacts.Private <> 'Y'))))"
                    Case G_con_intTableContactAssociates
                        v_strSQL = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") _
                            & "((Results_ContactAssociates.ContactID IS Null OR Results_ContactAssociates.ContactID = 0 OR " _
                            & "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " _
                            & "WHERE Results_Contacts.ContactID = Results_ContactAssociates.ContactID AND " _
                            & "(Results_Contacts.AssignedTo = '" & ApostropheConvert(Security.ProperUserID) & "' OR " _
                            & "Results_Contacts.Private <> 'Y'))))"
                    Case 124
                        v_strSQL = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") _
                            & "((Results_SalesOrders.ContactID IS Null OR Results_SalesOrders.ContactID = 0 OR " _
                            & "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " _
                            & "WHERE Results_Contacts.ContactID = Results_SalesOrders.ContactID AND " _
                            & "(Results_Contacts.AssignedTo = '" & ApostropheConvert(Security.ProperUserID) & "' OR " _
                            & "Results_Contacts.Private <> 'Y'))))"
                    Case G_con_intTableQuotes
                        v_strSQL = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") _
                            & "((Results_Quotes.ContactID IS Null OR Results_Quotes.ContactID = 0 OR " _
                            & "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " _
                            & "WHERE Results_Contacts.ContactID = Results_Quotes.ContactID AND " _
                            & "(Results_Contacts.AssignedTo = '" & ApostropheConvert(Security.ProperUserID) & "' OR " _
                            & "Results_Contacts.Private <> 'Y'))))"
                    Case 42
                        v_strSQL = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") _
                            & "((Results_Expenses.ContactID IS Null OR Results_Expenses.ContactID = 0 OR " _
                            & "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " _
                            & "WHERE Results_Contacts.ContactID = Results_Expenses.ContactID AND " _
                            & "(Results_Contacts.AssignedTo = '" & ApostropheConvert(Security.ProperUserID) & "' OR " _
                            & "Results_Contacts.Private <> 'Y'))))"
                    Case G_con_intTablePayments
                        v_strSQL = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") _
                            & "((Results_Payments.ContactID IS Null OR Results_Payments.ContactID = 0 OR " _
                            & "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " _
                            & "WHERE Results_Contacts.ContactID = Results_Payments.ContactID AND " _
                            & "(Results_Contacts.AssignedTo = '" & ApostropheConvert(Security.ProperUserID) & "' OR " _
                            & "Results_Contacts.Private <> 'Y'))))"
                    ' Unlisted tables keep only the caller clause.
                    Case Else
                        'Do nothing
                End Select
            End If

        End If 'T0018066/T0018092 END OF CHANGES


        ' This runs after the security selection, on every path, and appends to v_strSQL rather
        ' than to the caller clause, so any restriction added above is kept.
        Select Case v_lngTableNumber
            ' Example: for table 71 with no caller clause and no security condition, the result is
            ' just (Lookup_ContactCategoryCodes.IsProjectCode = 'Y').
            Case 71
                v_strSQL = v_strSQL & IIf(Len(v_strSQL) > 0, " AND ", "") & "(Lookup_ContactCategoryCodes.IsProjectCode = 'Y')"
            Case 9
                'nothing
        End Select

        ' The returned value can be an empty string when there is no caller clause and no
        ' restriction applies. It is never prefixed with AND or WHERE.
        Return v_strSQL

	End Function

End Module
