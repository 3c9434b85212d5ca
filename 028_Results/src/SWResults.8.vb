' Builds the SQL condition that limits a query on one of the numbered Results tables to the rows
' the current user may see. The caller's clause is wrapped in parentheses. Then one of three
' security modes, chosen from Program.Security's LimitToAssigned and OverridePrivateFlag, picks a
' restriction by table number and joins it with AND. A last step adds a fixed filter for table 71.
' Tables linked to a contact are checked through an EXISTS subquery on Results_Contacts: a row
' passes when it has no contact (ContactID null or 0) or when its contact passes the mode's test.
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Xml.XPath
Imports System.Data.Common
Imports ResultsBusinessLogic

Partial Module SWResults

    ''' <summary>
    ''' Takes a table number and an optional caller filter and returns one condition without the
    ''' WHERE keyword. Table numbers are matched against Program constants and bare literals, and a
    ''' number not listed in the active mode gets back only the parenthesized clause. The returned
    ''' text names columns such as Results_Contacts.AssignedTo directly, so the query it goes into
    ''' must have the table named for that number in scope. The parameter is passed ByVal, so
    ''' reassigning v_strWhereClause below leaves the caller's variable unchanged.
    ''' </summary>
    Public Function GetRecordRestrictions2(v_lngTableNumber As Int32, _
                                                   v_strWhereClause As String) As String

        ' Holds the running result. Every path assigns it before it is read, starting with either
        ' the parenthesized clause or an empty string.
        Dim strReturnValue As String

        ' A clause of only spaces counts as empty here. This parenthesized copy is returned as is
        ' when no Case below matches the table number. Every matching Case builds on the same
        ' parenthesized copy, held in v_strWhereClause.
        If Len(Trim(v_strWhereClause)) > 0 Then
            ' The parentheses stop an OR inside the caller's clause from binding across the AND
            ' that joins the restriction. For example, "A = 1 OR B = 2" becomes "(A = 1 OR B =
            ' 2)", so the added filter applies to both alternatives.
            strReturnValue = "(" & v_strWhereClause & ")"
        Else
            strReturnValue = ""
        End If
        ' From here on, the length of the wrapped copy decides whether a Case needs an " AND "
        ' joiner. A clause of only spaces gives length 0, so no joiner is added.
        v_strWhereClause = strReturnValue

        ' The three modes are checked in order: assigned-only with the private override,
        ' assigned-or-public, and private-hidden. The third test is reached only when
        ' LimitToAssigned is False, because the first two cover both values of OverridePrivateFlag
        ' when it is True. When LimitToAssigned is False and OverridePrivateFlag is True, no
        ' branch runs and no restriction is added.
        If Program.Security.LimitToAssigned And Program.Security.OverridePrivateFlag Then
            ' Assigned-only mode never tests a Private flag. A row passes only through ownership,
            ' either directly or through its contact.
            Select Case v_lngTableNumber
                ' Contacts and tables 130, 127, 41 and 46 are all filtered on Results_Contacts
                ' columns, so a query on any of them needs Results_Contacts in scope.
                Case Program.G_con_intTableContacts, 130, 127, 41, 46
                    ' Example: with clause "City = 'X'" and user u1, this yields "(City = 'X') AND
                    ' Results_Contacts.AssignedTo = 'u1'". The user ID is embedded inside SQL
                    ' quotes, so it always goes through ApostropheConvert first.
                    strReturnValue = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                        "Results_Contacts.AssignedTo = '" & ApostropheConvert(Program.Security.ProperUserID) & "'"
                ' An activity passes on either of two grounds: it is assigned to the user, or it
                ' is linked to no contact or to a contact assigned to the user. With user u1 and
                ' an empty clause, an activity assigned to u2 whose ContactID is 0 still passes
                ' through the ContactID = 0 test.
                Case Program.G_con_intTableActivities, 90, Program.G_con_intTableActivityServices
                    strReturnValue = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                        "((Results_Activities.AssignedTo = '" & ApostropheConvert(Program.Security.ProperUserID) & "') OR " & _
                        "(Results_Activities.ContactID IS Null OR Results_Activities.ContactID = 0 OR " & _
                        "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " & _
                        "WHERE Results_Contacts.ContactID = Results_Activities.ContactID AND " & _
                        "Results_Contacts.AssignedTo = '" & ApostropheConvert(Program.Security.ProperUserID) & "')))"
                ' Documents follow the activity pattern, but the document's own check uses the
                ' Owner column instead of AssignedTo.
                Case Program.G_con_intTableDocuments
                    strReturnValue = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                        "((Results_Documents.Owner = '" & ApostropheConvert(Program.Security.ProperUserID) & "') OR " & _
                        "(Results_Documents.ContactID IS Null OR Results_Documents.ContactID = 0 OR " & _
                        "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " & _
                        "WHERE Results_Contacts.ContactID = Results_Documents.ContactID AND " & _
                        "Results_Contacts.AssignedTo = '" & ApostropheConvert(Program.Security.ProperUserID) & "')))"
                ' This filter and those in the following Cases test no ownership column on the
                ' table itself, so visibility depends only on the linked contact. A row whose
                ' ContactID is null or 0 passes; otherwise its contact must be assigned to the
                ' user.
                Case 43
                    strReturnValue = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                        "((Results_Orders.ContactID IS Null OR Results_Orders.ContactID = 0 OR " & _
                        "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " & _
                        "WHERE Results_Contacts.ContactID = Results_Orders.ContactID AND " & _
                        "Results_Contacts.AssignedTo = '" & ApostropheConvert(Program.Security.ProperUserID) & "')))"
                Case Program.G_con_intTableContactAssociates
                    strReturnValue = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                        "((Results_ContactAssociates.ContactID IS Null OR Results_ContactAssociates.ContactID = 0 OR " & _
                        "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " & _
                        "WHERE Results_Contacts.ContactID = Results_ContactAssociates.ContactID AND " & _
                        "Results_Contacts.AssignedTo = '" & ApostropheConvert(Program.Security.ProperUserID) & "')))"
                Case 124
                    strReturnValue = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                        "((Results_SalesOrders.ContactID IS Null OR Results_SalesOrders.ContactID = 0 OR " & _
                        "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " & _
                        "WHERE Results_Contacts.ContactID = Results_SalesOrders.ContactID AND " & _
                        "Results_Contacts.AssignedTo = '" & ApostropheConvert(Program.Security.ProperUserID) & "')))"
                Case Program.G_con_intTableQuotes
                    strReturnValue = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                        "((Results_Quotes.ContactID IS Null OR Results_Quotes.ContactID = 0 OR " & _
                        "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " & _
                        "WHERE Results_Contacts.ContactID = Results_Quotes.ContactID AND " & _
                        "Results_Contacts.AssignedTo = '" & ApostropheConvert(Program.Security.ProperUserID) & "')))"
                Case 45
                    strReturnValue = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                        "((Results_OrdersDetail.ContactID IS Null OR Results_OrdersDetail.ContactID = 0 OR " & _
                        "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " & _
                        "WHERE Results_Contacts.ContactID = Results_OrdersDetail.ContactID AND " & _
                        "Results_Contacts.AssignedTo = '" & ApostropheConvert(Program.Security.ProperUserID) & "')))"
                Case 42
                    strReturnValue = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                        "((Results_Expenses.ContactID IS Null OR Results_Expenses.ContactID = 0 OR " & _
                        "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " & _
                        "WHERE Results_Contacts.ContactID = Results_Expenses.ContactID AND " & _
                        "Results_Contacts.AssignedTo = '" & ApostropheConvert(Program.Security.ProperUserID) & "')))"
                Case Program.G_con_intTablePayments
                    strReturnValue = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                        "((Results_Payments.ContactID IS Null OR Results_Payments.ContactID = 0 OR " & _
                        "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " & _
                        "WHERE Results_Contacts.ContactID = Results_Payments.ContactID AND " & _
                        "Results_Contacts.AssignedTo = '" & ApostropheConvert(Program.Security.ProperUserID) & "')))"
            End Select
        ElseIf Program.Security.LimitToAssigned And Not Program.Security.OverridePrivateFlag Then
            ' Assigned-or-public mode pairs every AssignedTo or Owner test with Private <> 'Y'. A
            ' row that fails the ownership test still shows when it is not marked private.
            Select Case v_lngTableNumber
                Case Program.G_con_intTableContacts, 130, 127, 41, 46
                    ' The whole restriction is parenthesized because it contains an OR. Without
                    ' the parentheses, AND would bind tighter than OR, and any non-private contact
                    ' would pass whatever the caller's clause says. Example: clause "City = 'X'"
                    ' and user u1 give "(City = 'X') AND (Results_Contacts.AssignedTo = 'u1' OR
                    ' Results_Contacts.Private <> 'Y')".
                    strReturnValue = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                        "(Results_Contacts.AssignedTo = '" & ApostropheConvert(Program.Security.ProperUserID) & "'" & _
                        " OR Results_Contacts.Private <> 'Y')"
                ' Unlike assigned-only mode, the two halves are joined with AND. The activity must
                ' be assigned to the user or not private, and its contact, if it has one, must
                ' also be assigned to the user or not private.
                Case Program.G_con_intTableActivities, 90, Program.G_con_intTableActivityServices
                    strReturnValue = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                        "((Results_Activities.AssignedTo = '" & ApostropheConvert(Program.Security.ProperUserID) & "'" & _
                        " OR Results_Activities.Private <> 'Y') AND " & _
                        "(Results_Activities.ContactID IS Null OR Results_Activities.ContactID = 0 OR " & _
                        "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " & _
                        "WHERE Results_Contacts.ContactID = Results_Activities.ContactID AND " & _
                        "(Results_Contacts.AssignedTo = '" & ApostropheConvert(Program.Security.ProperUserID) & "' OR " & _
                        "Results_Contacts.Private <> 'Y'))))"
                ' Documents use the same two-part test as activities, with Owner taking the place
                ' of AssignedTo in the document's own check.
                Case Program.G_con_intTableDocuments
                    strReturnValue = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                        "((Results_Documents.Owner = '" & ApostropheConvert(Program.Security.ProperUserID) & "'" & _
                        " OR Results_Documents.Private <> 'Y') AND " & _
                        "(Results_Documents.ContactID IS Null OR Results_Documents.ContactID = 0 OR " & _
                        "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " & _
                        "WHERE Results_Contacts.ContactID = Results_Documents.ContactID AND " & _
                        "(Results_Contacts.AssignedTo = '" & ApostropheConvert(Program.Security.ProperUserID) & "' OR " & _
                        "Results_Contacts.Private <> 'Y'))))"
                ' These tables accept a row with no contact, or one whose contact is assigned to
                ' the user or not private. The inner OR has its own parentheses so that it stays
                ' inside the subquery's AND on ContactID.
                Case 43
                    strReturnValue = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                        "((Results_Orders.ContactID IS Null OR Results_Orders.ContactID = 0 OR " & _
                        "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " & _
                        "WHERE Results_Contacts.ContactID = Results_Orders.ContactID AND " & _
                        "(Results_Contacts.AssignedTo = '" & ApostropheConvert(Program.Security.ProperUserID) & "' OR " & _
                        "Results_Contacts.Private <> 'Y'))))"
                Case Program.G_con_intTableContactAssociates
                    strReturnValue = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                        "((Results_ContactAssociates.ContactID IS Null OR Results_ContactAssociates.ContactID = 0 OR " & _
                        "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " & _
                        "WHERE Results_Contacts.ContactID = Results_ContactAssociates.ContactID AND " & _
                        "(Results_Contacts.AssignedTo = '" & ApostropheConvert(Program.Security.ProperUserID) & "' OR " & _
                        "Results_Contacts.Private <> 'Y'))))"
                Case 124
                    strReturnValue = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                        "((Results_SalesOrders.ContactID IS Null OR Results_SalesOrders.ContactID = 0 OR " & _
                        "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " & _
                        "WHERE Results_Contacts.ContactID = Results_SalesOrders.ContactID AND " & _
                        "(Results_Contacts.AssignedTo = '" & ApostropheConvert(Program.Security.ProperUserID) & "' OR " & _
                        "Results_Contacts.Private <> 'Y'))))"
                Case Program.G_con_intTableQuotes
                    strReturnValue = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                        "((Results_Quotes.ContactID IS Null OR Results_Quotes.ContactID = 0 OR " & _
                        "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " & _
                        "WHERE Results_Contacts.ContactID = Results_Quotes.ContactID AND " & _
                        "(Results_Contacts.AssignedTo = '" & ApostropheConvert(Program.Security.ProperUserID) & "' OR " & _
                        "Results_Contacts.Private <> 'Y'))))"
                Case 42
                    strReturnValue = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                        "((Results_Expenses.ContactID IS Null OR Results_Expenses.ContactID = 0 OR " & _
                        "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " & _
                        "WHERE Results_Contacts.ContactID = Results_Expenses.ContactID AND " & _
                        "(Results_Contacts.AssignedTo = '" & ApostropheConvert(Program.Security.ProperUserID) & "' OR " & _
                        "Results_Contacts.Private <> 'Y'))))"
                Case Program.G_con_intTablePayments
                    strReturnValue = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                        "((Results_Payments.ContactID IS Null OR Results_Payments.ContactID = 0 OR " & _
                        "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " & _
                        "WHERE Results_Contacts.ContactID = Results_Payments.ContactID AND " & _
                        "(Results_Contacts.AssignedTo = '" & ApostropheConvert(Program.Security.ProperUserID) & "' OR " & _
                        "Results_Contacts.Private <> 'Y'))))"
            End Select
        ElseIf Not Program.Security.OverridePrivateFlag Then
            ' Private-hidden mode runs only when LimitToAssigned is False. Ownership is ignored,
            ' and only the Private flags of the row and of its contact decide.
            Select Case v_lngTableNumber
                Case Program.G_con_intTableContacts, 130, 127, 41, 46
                    ' This is a single comparison with no OR, so it needs no parentheses. With an
                    ' empty clause, the result is just this comparison with no leading AND.
                    strReturnValue = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                        "Results_Contacts.Private <> 'Y'"
                ' Example with an empty clause: an activity with Private 'N' and ContactID 7
                ' passes only if contact 7 exists in Results_Contacts with Private other than 'Y'.
                ' With ContactID null, only the activity's own flag decides.
                Case Program.G_con_intTableActivities, 90, Program.G_con_intTableActivityServices
                    strReturnValue = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                        "(Results_Activities.Private <> 'Y' AND " & _
                        "(Results_Activities.ContactID IS Null OR Results_Activities.ContactID = 0 OR " & _
                        "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " & _
                        "WHERE Results_Contacts.ContactID = Results_Activities.ContactID AND " & _
                        "Results_Contacts.Private <> 'Y')))"
                Case Program.G_con_intTableDocuments
                    strReturnValue = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                        "(Results_Documents.Private <> 'Y' AND " & _
                        "(Results_Documents.ContactID IS Null OR Results_Documents.ContactID = 0 OR " & _
                        "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " & _
                        "WHERE Results_Contacts.ContactID = Results_Documents.ContactID AND " & _
                        "Results_Contacts.Private <> 'Y')))"
                ' Orders and the tables in the Cases after it are filtered only by the linked
                ' contact's Private flag, because the row's own flag is not tested here.
                Case 43
                    strReturnValue = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                        "((Results_Orders.ContactID IS Null OR Results_Orders.ContactID = 0 OR " & _
                        "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " & _
                        "WHERE Results_Contacts.ContactID = Results_Orders.ContactID AND " & _
                        "Results_Contacts.Private <> 'Y')))"
                Case Program.G_con_intTableContactAssociates
                    strReturnValue = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                        "((Results_ContactAssociates.ContactID IS Null OR Results_ContactAssociates.ContactID = 0 OR " & _
                        "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " & _
                        "WHERE Results_Contacts.ContactID = Results_ContactAssociates.ContactID AND " & _
                        "Results_Contacts.Private <> 'Y')))"
                Case 124
                    strReturnValue = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                        "((Results_SalesOrders.ContactID IS Null OR Results_SalesOrders.ContactID = 0 OR " & _
                        "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " & _
                        "WHERE Results_Contacts.ContactID = Results_SalesOrders.ContactID AND " & _
                        "Results_Contacts.Private <> 'Y')))"
                Case Program.G_con_intTableQuotes
                    strReturnValue = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                        "((Results_Quotes.ContactID IS Null OR Results_Quotes.ContactID = 0 OR " & _
                        "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " & _
                        "WHERE Results_Contacts.ContactID = Results_Quotes.ContactID AND " & _
                        "Results_Contacts.Private <> 'Y')))"
                Case 42
                    strReturnValue = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                        "((Results_Expenses.ContactID IS Null OR Results_Expenses.ContactID = 0 OR " & _
                        "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " & _
                        "WHERE Results_Contacts.ContactID = Results_Expenses.ContactID AND " & _
                        "Results_Contacts.Private <> 'Y')))"
                Case Program.G_con_intTablePayments
                    strReturnValue = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                        "((Results_Payments.ContactID IS Null OR Results_Payments.ContactID = 0 OR " & _
                        "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " & _
                        "WHERE Results_Contacts.ContactID = Results_Payments.ContactID AND " & _
                        "Results_Contacts.Private <> 'Y')))"

            End Select
        End If

        ' This runs after the security step in every mode, so table 71 gets its filter even when
        ' no security Case matched it.
        Select Case v_lngTableNumber
            Case 71
                ' The filter joins onto strReturnValue rather than v_strWhereClause, so it follows
                ' whatever was built so far. With an empty result it stands alone as
                ' "(Lookup_ContactCategoryCodes.IsProjectCode = 'Y')".
                strReturnValue = strReturnValue & IIf(Len(strReturnValue) > 0, " AND ", "") & _
                      "(Lookup_ContactCategoryCodes.IsProjectCode = 'Y')"
            Case 9
        End Select

        ' The result is empty only when the caller's clause was blank and no restriction or table
        ' 71 filter applied. A caller that puts WHERE in front of the result must check for that
        ' case.
        Return strReturnValue

    End Function

End Module
