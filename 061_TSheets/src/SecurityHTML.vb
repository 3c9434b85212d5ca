' Builds the security-dependent pieces of the web pages and runs the login that makes them
' possible. ValidUser routes a login to ValidR4WUser, ValidPortalUser or ValidLanvoDorPortalUser,
' and each of these fills Sys.objSecurity, including the encoded UserString that FormatUserString
' makes and UnFormatUserString splits apart again. After a login, SOLROTIAMainMenu renders the
' menu bar and its JavaScript from ScreenText rows through the recursive SOLROTIAMenu, which asks
' GetLink and CustomMenus for each item's URL. The GetRecordRestrictions functions turn the same
' objSecurity flags (LimitToAssigned, OverridePrivateFlag, ProperUserID) into SQL or report filter
' text, so they give correct results only after one of the login paths has set those flags.
Imports Microsoft.VisualBasic
Imports System
Imports System.IO
Imports System.Text

''' <summary>
''' A module, so every member is shared and all per-user state travels in the Sys argument (chiefly
''' Sys.objSecurity and Sys.objCommonDB) rather than in fields here.
''' </summary>
Public Module SecurityHTML

    Private Const pTITLE = 0
    Private Const pCHILD = 1
    Private Const pDESC = 2
    Private Const pPARENT = 3
    Private Const pTAB_LINKID = 4
    Private Const pBEGINGROUP = 5
    Private Const pSHORTCUT = 6
    Private Const pSORTORDER = 7

    ''' <summary>
    ''' Maps a ScreenText RowID to a fixed page URL that carries the caller's UserString, so these
    ''' menu entries do not depend on the ScreenLink column. A RowID with no Case leaves the link
    ''' empty, and GetLink then falls back to ScreenLink. Several Case lists share one target (for
    ''' example 58, 63, 73 and 79 all open Timesheet.aspx). Only v_lngRowID, v_strSysRowID and Sys
    ''' affect the returned string.
    ''' </summary>
    Function CustomMenus(ByRef Sys As CommonSystem.clsSystem, _
                                ByVal v_strTitle As String, _
                                ByVal v_lngRowID As Long, _
                                Optional ByVal v_strSysRowID As String = "", _
                                Optional ByVal v_strParentID As String = "", _
                                Optional ByVal v_intUDFTab As Integer = 0) As String

        ' Stays empty for any RowID not listed below, which is the signal GetLink uses to build
        ' the link from the row's own ScreenLink instead.
        Dim l_strThisLink As String = ""
        Dim l_lngTableNumber As Long = 0

        '.. This Section places the custom menu item link in the where statement to save
        '.. having an additional custom section.
        Select Case v_lngRowID

            '.. Text File ID/RowID to tie this to Screen Text table ... SO if Custom Section 1000, maybe text file RowID 100
            Case 0, 66 'Resource Desktop
                ' Unlike most cases this link has no TableNumber; ActType=Clear and Activity=MENU
                ' are appended as a separate step after the base URL.
                l_strThisLink = Sys.SWServerName & _
                                "ResultsHome.aspx?UserString=" & Sys.objSecurity.UserString
                l_lngTableNumber = 0
                l_strThisLink += "&ActType=Clear&Activity=MENU"

            Case 1 'Address Book
                l_strThisLink = Sys.SWServerName & _
                                "RENVAREL_Contacts.aspx?UserString=" & Sys.objSecurity.UserString
                l_lngTableNumber = 64L

            Case 101
                l_strThisLink = Sys.SWServerName & _
                                "Results.aspx?TableNumber=" & 64 & _
                                "&UserString=" & Sys.objSecurity.UserString
                l_lngTableNumber = 64L

            ' This link carries no UserString, only fixed Activity and ActType values plus a time
            ' stamp.
            Case 2, 70 'Activities
                l_strThisLink = Sys.SWServerName & _
                                "Results.aspx?Activity=Security"
                ' Format with yyyyMMddHHmmss gives a 14-digit local time value, so the URL text
                ' changes from one second to the next.
                l_strThisLink += "&ActType=Clear&TimeString=" & Format(Now, "yyyyMMddHHmmss")

            Case 3 'Invoices
                '.. First determine if this is a PRO version...
                If IsModuleInstalled(Sys, "PRO", True) Then
                    l_strThisLink = Sys.SWServerName & _
                                    "RENVAREL_Invoices.aspx?UserString=" & Sys.objSecurity.UserString
                    l_lngTableNumber = 62L
                Else
                    l_strThisLink = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
                End If

            Case 4 'Payments
                If IsModuleInstalled(Sys, "PRO", True) Then
                    l_strThisLink = Sys.SWServerName & _
                                    "RENVAREL_Payments.aspx?UserString=" & Sys.objSecurity.UserString
                    l_lngTableNumber = 61L
                Else
                    l_strThisLink = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
                End If

            Case 5 'Products
                If IsModuleInstalled(Sys, "PRO", True) Then
                    l_strThisLink = Sys.SWServerName & _
                                    "RENVAREL_Products.aspx?UserString=" & Sys.objSecurity.UserString
                    l_lngTableNumber = 60L
                Else
                    l_strThisLink = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
                End If

            Case 6 'Expenses
                If IsModuleInstalled(Sys, "PRO", True) Then
                    l_strThisLink = Sys.SWServerName & _
                                    "RENVAREL_Expenses.aspx?UserString=" & Sys.objSecurity.UserString
                    l_lngTableNumber = 59L
                Else
                    l_strThisLink = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
                End If

            Case 12 'Leads
                l_strThisLink = Sys.SWServerName & _
                                "Results.aspx?TableNumber=" & 73 & _
                                "&UserString=" & Sys.objSecurity.UserString
                l_lngTableNumber = 73

            Case 13 'Library
                l_strThisLink = Sys.SWServerName & _
                                "Results.aspx?TableNumber=" & 33 & _
                                "&UserString=" & Sys.objSecurity.UserString
                l_lngTableNumber = 33L

            Case 14 'Contracts
                l_strThisLink = Sys.SWServerName & _
                                "Results.aspx?TableNumber=" & 14 & _
                                "&UserString=" & Sys.objSecurity.UserString
                l_lngTableNumber = 14L

            Case 17 'Needs
                l_strThisLink = Sys.SWServerName & _
                                "Results.aspx?TableNumber=" & 16 & _
                                "&UserString=" & Sys.objSecurity.UserString
                l_lngTableNumber = 16L

            Case 18 'Processes
                l_strThisLink = Sys.SWServerName & _
                                "Results.aspx?TableNumber=" & 17 & _
                                "&UserString=" & Sys.objSecurity.UserString
                l_lngTableNumber = 17L

            Case 19 'Resolutions
                l_strThisLink = Sys.SWServerName & _
                                "Results.aspx?TableNumber=" & 18 & _
                                "&UserString=" & Sys.objSecurity.UserString
                l_lngTableNumber = 18L

            Case 20 'Asset Management
                l_strThisLink = Sys.SWServerName & _
                                "Results.aspx?TableNumber=" & 11 & _
                                "&UserString=" & Sys.objSecurity.UserString
                l_lngTableNumber = 11L

            Case 21 'Job Titles
                l_strThisLink = Sys.SWServerName & _
                                "Results.aspx?TableNumber=" & 12 & _
                                "&UserString=" & Sys.objSecurity.UserString
                l_lngTableNumber = 12L

            Case 22 'Benefit Categories
                l_strThisLink = Sys.SWServerName & _
                                "Results.aspx?TableNumber=" & 10 & _
                                "&UserString=" & Sys.objSecurity.UserString
                l_lngTableNumber = 10L

            Case 24 'Job Stages
                l_strThisLink = Sys.SWServerName & _
                                "Results.aspx?TableNumber=" & 29 & _
                                "&UserString=" & Sys.objSecurity.UserString
                l_lngTableNumber = 29L

            Case 25
                l_strThisLink = Sys.SWServerName & _
                                "Results.aspx?TableNumber=" & 23 & _
                                "&UserString=" & Sys.objSecurity.UserString
                l_lngTableNumber = 23L

            Case 26 'Pay Grades
                l_strThisLink = Sys.SWServerName & _
                                "Results.aspx?TableNumber=" & 9 & _
                                "&UserString=" & Sys.objSecurity.UserString
                l_lngTableNumber = 9L

            Case 27 'Performance Appraisals
                l_strThisLink = Sys.SWServerName & _
                                "Results.aspx?TableNumber=" & 8 & _
                                "&UserString=" & Sys.objSecurity.UserString
                l_lngTableNumber = 8L

            Case 28 'Training
                l_strThisLink = Sys.SWServerName & _
                                "Results.aspx?TableNumber=" & 15 & _
                                "&UserString=" & Sys.objSecurity.UserString
                l_lngTableNumber = 15L

            Case 29 'Organizations
                l_strThisLink = Sys.SWServerName & _
                                "Results.aspx?TableNumber=" & 4 & _
                                "&UserString=" & Sys.objSecurity.UserString
                l_lngTableNumber = 4L

            Case 30 'Countries
                l_strThisLink = Sys.SWServerName & _
                                "Results.aspx?TableNumber=" & 5 & _
                                "&UserString=" & Sys.objSecurity.UserString
                l_lngTableNumber = 5L

            Case 31 'Categories
                l_strThisLink = Sys.SWServerName & _
                                "Results.aspx?TableNumber=" & 25 & _
                                "&UserString=" & Sys.objSecurity.UserString
                l_lngTableNumber = 25L

            ' SecurityUsers returns a relative Results.aspx URL without SWServerName; GetLink adds
            ' the server prefix later because the link does not start with HTTP. With
            ' v_blnUserOnly False no per-user fields or WhereClause are added.
            Case 32 'Users
                l_strThisLink = SecurityUsers(Sys, False)

            Case 33 'Employees
                l_strThisLink = Sys.SWServerName & _
                                "Results.aspx?TableNumber=" & 1 & _
                                "&UserString=" & Sys.objSecurity.UserString
                l_lngTableNumber = 1L

            ' Cases from here on set only the link; l_lngTableNumber keeps its initial 0 for them.
            Case 71, 82 'Wam Actiivytes
                l_strThisLink = Sys.SWServerName & _
                                "WAMActivities.aspx" & _
                                "?UserString=" & Sys.objSecurity.UserString


            Case 46, 61 'Activity Summary
                l_strThisLink = Sys.SWServerName & _
                                "Calendar.aspx?TableNumber=" & 57 & _
                                "&UserString=" & Sys.objSecurity.UserString

            Case 47 'Activity List
                l_strThisLink = Sys.SWServerName & _
                                "Results.aspx?TableNumber=" & 57 & _
                                "&UserString=" & Sys.objSecurity.UserString
                l_lngTableNumber = 57L

            Case 48 'Agenda
                l_strThisLink = Sys.SWServerName & _
                                "Results.aspx?TableNumber=" & 63 & _
                                "&UserString=" & Sys.objSecurity.UserString
                l_lngTableNumber = 63L

            Case 49 'Projects
                l_strThisLink = Sys.SWServerName & _
                                "RENVAREL_Projects.aspx?UserString=" & _
                                Sys.objSecurity.UserString

            ' Both RowIDs open the static help page, still passing UserString as a query value.
            Case 68, 100 'Get Support
                l_strThisLink = Sys.SWServerName & _
                                "ResultsHelp/Help.htm?UserString=" & Sys.objSecurity.UserString

            Case 52 'Send Marketing Email
                l_strThisLink = Sys.SWServerName & _
                                "Results.aspx?TableNumber=" & 78 & _
                                "&UserString=" & Sys.objSecurity.UserString

            Case 53 'Commission Payments
                l_strThisLink = Sys.SWServerName & _
                                "Results.aspx?TableNumber=" & 80 & _
                                "&UserString=" & Sys.objSecurity.UserString

            Case 54 'Messages
                l_strThisLink = Sys.SWServerName & _
                                "Results.aspx?TableNumber=" & 79 & _
                                "&UserString=" & Sys.objSecurity.UserString

            Case 56 'Work Flows
                l_strThisLink = Sys.SWServerName & _
                                "Results.aspx?TableNumber=" & 120 & _
                                "&UserString=" & Sys.objSecurity.UserString


            Case 58, 63, 73, 79 'Timesheets
                l_strThisLink = Sys.SWServerName & _
                                "Timesheet.aspx" & _
                                "?UserString=" & Sys.objSecurity.UserString

            Case 62 'Email Lists
                l_strThisLink = Sys.SWServerName & _
                                "EMailList.aspx" & _
                                "?UserString=" & Sys.objSecurity.UserString

            ' RowIDs 75 and 77 open the same quotes page.
            Case 75
                l_strThisLink = Sys.SWServerName & "RENVAREL_Quotes.aspx?UserString=" & Sys.objSecurity.UserString
            Case 76
                l_strThisLink = Sys.SWServerName & "RENVAREL_SalesOpps.aspx?UserString=" & Sys.objSecurity.UserString
            Case 77
                l_strThisLink = Sys.SWServerName & "RENVAREL_Quotes.aspx?UserString=" & Sys.objSecurity.UserString
            Case 80
                l_strThisLink = Sys.SWServerName & "RENVAREL_Expenses.aspx?UserString=" & Sys.objSecurity.UserString
            Case 81
                l_strThisLink = Sys.SWServerName & "RENVAREL_ServiceOrders.aspx?UserString=" & Sys.objSecurity.UserString
            Case 60
                l_strThisLink = Sys.SWServerName & "RENVAREL_Activities.aspx?UserString=" & Sys.objSecurity.UserString
        End Select

        ' Appended with a leading ampersand, which assumes the chosen link already has a query
        ' string. When no Case matched and a SysRowID is given, the whole result is just
        ' "&SysRowID=" plus that value, so it is no longer empty.
        If v_strSysRowID.Length > 0 Then
            l_strThisLink = l_strThisLink & "&SysRowID=" & v_strSysRowID
        End If

        ' GetLink calls this without a SysRowID, so menu links never carry the SysRowID parameter.
        Return l_strThisLink

    End Function

    ''' <summary>
    ''' Returns a SQL WHERE fragment that combines the caller's clause with a per-table visibility
    ''' rule chosen from the current user's flags. With LimitToAssigned the user sees rows assigned
    ''' to ProperUserID or tied to a contact that qualifies (contacts marked Private = 'E' count for
    ''' everyone); otherwise, unless OverridePrivateFlag is set, rows marked Private = 'Y' are
    ''' hidden when the user is not the assignee. Tables without a Case get only the parenthesised
    ''' caller clause, or an empty string. Example: clause "Status='Open'", table 64,
    ''' LimitToAssigned, ProperUserID ABC gives "(Status='Open') AND (Results_Contacts.AssignedTo =
    ''' 'ABC' OR Results_Contacts.Private = 'E')".
    ''' </summary>
    Function GetRecordRestrictions(ByRef Sys As CommonSystem.clsSystem, _
                                   ByVal v_lngTableNumber As Long, _
                                   Optional ByVal v_strParentID As String = "", _
                                   Optional ByVal v_strWhereClause As String = "") As String

        '.. This allows us to test l_strWhere... and add to it if there was to be some reason...
        '.. Such as All Assigned (below)
        '.. apply Assigned to Restriction Here so can be called from EXCEL.
        '.. But will make whereclause dependent on the page.
        '
        Dim l_strWhere As String

        '.. This should be escaped where the where clause is set...
        If Len(Trim(v_strWhereClause)) > 0 Then
            ' The parentheses keep any OR inside the caller's clause from binding across the AND
            ' that joins it to the restriction below.
            l_strWhere = "(" & v_strWhereClause & ")"
        Else
            l_strWhere = ""
        End If
        ' Reusing the ByVal parameter holds the wrapped form for the concatenations below; the
        ' caller's own variable is not changed. Each case then adds " AND " only when this wrapped
        ' clause is non-empty, so an empty caller clause yields just the restriction.
        v_strWhereClause = l_strWhere

        '.. Where Clause
        If Sys.objSecurity.LimitToAssigned Then
            ' Table numbers are matched case by case; the same table can be listed under different
            ' numbers in the two branches (37 appears only here for contacts, 46 only in the
            ' private-flag branch).
            Select Case v_lngTableNumber

                ' A contact is visible when it is assigned to the user or has Private = 'E';
                ' ProperUserID goes through ApostropheConvert before being placed inside the
                ' quotes.
                Case 64L, 37L, 41L 'Results_Contacts
                    l_strWhere = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                           "(Results_Contacts.AssignedTo = '" & ApostropheConvert(Sys.objSecurity.ProperUserID) & "' OR " & _
                           "Results_Contacts.Private = 'E')"

                ' Projects are limited to non-opportunities (IsOpportunity 'N' or NULL), and then
                ' to rows assigned to the user or whose linked contact passes the same
                ' assigned-or-'E' test through a correlated EXISTS.
                Case 142 '.. Projects
                    l_strWhere = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                           "( ((Results_Projects.IsOpportunity = 'N') OR (Results_Projects.IsOpportunity Is Null)) AND " & _
                           "( (Results_Projects.AssignedTo = '" & ApostropheConvert(Sys.objSecurity.ProperUserID) & "') OR " & _
                           "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " & _
                           "WHERE Results_Contacts.ContactID = Results_Projects.ContactID AND " & _
                           "(Results_Contacts.AssignedTo = '" & ApostropheConvert(Sys.objSecurity.ProperUserID) & "' OR " & _
                           "Results_Contacts.Private = 'E') )) )"

                ' Uses the same Results_Projects table as case 142 but keeps only IsOpportunity =
                ' 'Y', so the two cases split that table between leads and projects.
                Case 107L '.. Leads
                    l_strWhere = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                           "( (Results_Projects.IsOpportunity = 'Y') AND " & _
                           "( (Results_Projects.AssignedTo = '" & ApostropheConvert(Sys.objSecurity.ProperUserID) & "') OR " & _
                           "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " & _
                           "WHERE Results_Contacts.ContactID = Results_Projects.ContactID AND " & _
                           "(Results_Contacts.AssignedTo = '" & ApostropheConvert(Sys.objSecurity.ProperUserID) & "' OR " & _
                           "Results_Contacts.Private = 'E'))) )"

                ' An activity passes when it is assigned to the user, or has no contact (ContactID
                ' NULL or 0), or its contact passes the assigned-or-'E' test. Because of the outer
                ' OR, an activity with no contact is visible to every limited user.
                Case 57L, 112L  'Results_Activities
                    l_strWhere = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                           "((Results_Activities.AssignedTo = '" & ApostropheConvert(Sys.objSecurity.ProperUserID) & "') OR " & _
                           "(Results_Activities.ContactID IS Null OR Results_Activities.ContactID = 0 OR " & _
                           "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " & _
                           "WHERE Results_Contacts.ContactID = Results_Activities.ContactID AND " & _
                           "(Results_Contacts.AssignedTo = '" & ApostropheConvert(Sys.objSecurity.ProperUserID) & "' OR " & _
                           "Results_Contacts.Private = 'E'))))"

                ' Documents mix two rules: the Owner or Private flag on the document itself, ANDed
                ' with a contact test that uses NOT Private = 'Y' rather than the 'E' test used by
                ' the other cases in this branch.
                Case 66L 'Results_Documents
                    l_strWhere = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                           "((Results_Documents.Owner = '" & ApostropheConvert(Sys.objSecurity.ProperUserID) & "'" & _
                           " OR NOT (Results_Documents.Private = 'Y')) AND " & _
                           "(Results_Documents.ContactID IS Null OR Results_Documents.ContactID = 0 OR " & _
                           "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " & _
                           "WHERE Results_Contacts.ContactID = Results_Documents.ContactID AND " & _
                           "(Results_Contacts.AssignedTo = '" & ApostropheConvert(Sys.objSecurity.ProperUserID) & "' OR " & _
                           "NOT Results_Contacts.Private = 'Y'))))"

                ' The remaining cases share one pattern: rows with no contact (NULL or 0) always
                ' pass, and rows with a contact pass only when that contact is assigned to the
                ' user or marked 'E'. Only the table name differs.
                Case 62L 'Results_Orders
                    '.. Items that dont have Private ... so check Contact
                    l_strWhere = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                           "((Results_Orders.ContactID IS Null OR Results_Orders.ContactID = 0 OR " & _
                           "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " & _
                           "WHERE Results_Contacts.ContactID = Results_Orders.ContactID AND " & _
                           "(Results_Contacts.AssignedTo = '" & ApostropheConvert(Sys.objSecurity.ProperUserID) & "' OR " & _
                           "Results_Contacts.Private = 'E'))))"

                Case 65L 'Results_ContactAssociates
                    '.. Items that dont have Private ... so check Contact
                    l_strWhere = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                           "((Results_ContactAssociates.ContactID IS Null OR Results_ContactAssociates.ContactID = 0 OR " & _
                           "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " & _
                           "WHERE Results_Contacts.ContactID = Results_ContactAssociates.ContactID AND " & _
                           "(Results_Contacts.AssignedTo = '" & ApostropheConvert(Sys.objSecurity.ProperUserID) & "' OR " & _
                           "Results_Contacts.Private = 'E'))))"

                Case 503L 'Results_SalesOrders
                    '.. Items that dont have Private ... so check Contact
                    l_strWhere = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                           "((Results_SalesOrders.ContactID IS Null OR Results_SalesOrders.ContactID = 0 OR " & _
                           "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " & _
                           "WHERE Results_Contacts.ContactID = Results_SalesOrders.ContactID AND " & _
                           "(Results_Contacts.AssignedTo = '" & ApostropheConvert(Sys.objSecurity.ProperUserID) & "' OR " & _
                           "Results_Contacts.Private = 'E'))))"

                Case 109L 'Quotations
                    '.. Items that dont have Private ... so check Contact
                    l_strWhere = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                           "((Results_Quotes.ContactID IS Null OR Results_Quotes.ContactID = 0 OR " & _
                           "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " & _
                           "WHERE Results_Contacts.ContactID = Results_Quotes.ContactID AND " & _
                           "(Results_Contacts.AssignedTo = '" & ApostropheConvert(Sys.objSecurity.ProperUserID) & "' OR " & _
                           "Results_Contacts.Private = 'E'))))"

                Case 63L 'Results_OrdersDetail
                    '.. Items that dont have Private ... so check Contact
                    l_strWhere = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                           "((Results_OrdersDetail.ContactID IS Null OR Results_OrdersDetail.ContactID = 0 OR " & _
                           "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " & _
                           "WHERE Results_Contacts.ContactID = Results_OrdersDetail.ContactID AND " & _
                           "(Results_Contacts.AssignedTo = '" & ApostropheConvert(Sys.objSecurity.ProperUserID) & "' OR " & _
                           "Results_Contacts.Private = 'E'))))"

                Case 59L 'Results_Expenses
                    '.. Items that dont have Private ... so check Contact
                    l_strWhere = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                           "((Results_Expenses.ContactID IS Null OR Results_Expenses.ContactID = 0 OR " & _
                           "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " & _
                           "WHERE Results_Contacts.ContactID = Results_Expenses.ContactID AND " & _
                           "(Results_Contacts.AssignedTo = '" & ApostropheConvert(Sys.objSecurity.ProperUserID) & "' OR " & _
                           "Results_Contacts.Private = 'E'))))"

                Case 61L 'Results_Payments
                    '.. Items that dont have Private ... so check Contact
                    l_strWhere = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                           "((Results_Payments.ContactID IS Null OR Results_Payments.ContactID = 0 OR " & _
                           "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " & _
                           "WHERE Results_Contacts.ContactID = Results_Payments.ContactID AND " & _
                           "(Results_Contacts.AssignedTo = '" & ApostropheConvert(Sys.objSecurity.ProperUserID) & "' OR " & _
                           "Results_Contacts.Private = 'E'))))"

            End Select

        Else
            ' With OverridePrivateFlag and no LimitToAssigned nothing is added, so the result is
            ' only the parenthesised caller clause.
            If Sys.objSecurity.OverridePrivateFlag() Then

            Else
                '.. Where Clause
                Select Case v_lngTableNumber

                    ' NOT Private = 'Y' is unknown in SQL when Private is NULL, so a contact with
                    ' a NULL Private column passes only through the AssignedTo comparison.
                    Case 64L, 41L, 46L 'Results_Contacts
                        '.. Only show contacts visible with my access limits
                        l_strWhere = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                               "(Results_Contacts.AssignedTo = '" & ApostropheConvert(Sys.objSecurity.ProperUserID) & "'" & _
                               " OR NOT Results_Contacts.Private = 'Y')"

                    ' Both the activity's own Private flag and its contact's flag must allow the
                    ' row; the AND means a private activity on a public contact is still hidden
                    ' from non-assignees.
                    Case 57L, 112L 'Results_Activities
                        l_strWhere = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                               "((Results_Activities.AssignedTo = '" & ApostropheConvert(Sys.objSecurity.ProperUserID) & "'" & _
                               " OR NOT Results_Activities.Private = 'Y') AND " & _
                               "(Results_Activities.ContactID IS Null OR Results_Activities.ContactID = 0 OR " & _
                               "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " & _
                               "WHERE Results_Contacts.ContactID = Results_Activities.ContactID AND " & _
                               "(Results_Contacts.AssignedTo = '" & ApostropheConvert(Sys.objSecurity.ProperUserID) & "' OR NOT " & _
                               "Results_Contacts.Private = 'Y'))))"

                    ' Same shape as the activities rule, but the document test compares Owner
                    ' instead of AssignedTo.
                    Case 66L 'Results_Documents
                        l_strWhere = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                               "((Results_Documents.Owner = '" & ApostropheConvert(Sys.objSecurity.ProperUserID) & "'" & _
                               " OR NOT Results_Documents.Private = 'Y') AND " & _
                               "(Results_Documents.ContactID IS Null OR Results_Documents.ContactID = 0 OR " & _
                               "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " & _
                               "WHERE Results_Contacts.ContactID = Results_Documents.ContactID AND " & _
                               "(Results_Contacts.AssignedTo = '" & ApostropheConvert(Sys.objSecurity.ProperUserID) & "' OR NOT " & _
                               "Results_Contacts.Private = 'Y'))))"

                    ' Orders and the following tables have no Private column of their own, so
                    ' visibility comes only from the linked contact; rows without a contact always
                    ' pass.
                    Case 62L 'Results_Orders
                        '.. Items that dont have Private ... so check Contact
                        l_strWhere = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                               "((Results_Orders.ContactID IS Null OR Results_Orders.ContactID = 0 OR " & _
                               "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " & _
                               "WHERE Results_Contacts.ContactID = Results_Orders.ContactID AND " & _
                               "(Results_Contacts.AssignedTo = '" & ApostropheConvert(Sys.objSecurity.ProperUserID) & "' OR NOT " & _
                               "Results_Contacts.Private = 'Y'))))"
                    Case 65L 'Results_ContactAssociates
                        '.. Items that dont have Private ... so check Contact
                        l_strWhere = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                               "((Results_ContactAssociates.ContactID IS Null OR Results_ContactAssociates.ContactID = 0 OR " & _
                               "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " & _
                               "WHERE Results_Contacts.ContactID = Results_ContactAssociates.ContactID AND " & _
                               "(Results_Contacts.AssignedTo = '" & ApostropheConvert(Sys.objSecurity.ProperUserID) & "' OR NOT " & _
                               "Results_Contacts.Private = 'Y'))))"

                    Case 503L 'Results_SalesOrders
                        '.. Items that dont have Private ... so check Contact
                        l_strWhere = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                               "((Results_SalesOrders.ContactID IS Null OR Results_SalesOrders.ContactID = 0 OR " & _
                               "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " & _
                               "WHERE Results_Contacts.ContactID = Results_SalesOrders.ContactID AND " & _
                               "(Results_Contacts.AssignedTo = '" & ApostropheConvert(Sys.objSecurity.ProperUserID) & "' OR NOT " & _
                               "Results_Contacts.Private = 'Y'))))"

                    Case 109L 'Quotations
                        '.. Items that dont have Private ... so check Contact
                        l_strWhere = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                               "((Results_Quotes.ContactID IS Null OR Results_Quotes.ContactID = 0 OR " & _
                               "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " & _
                               "WHERE Results_Contacts.ContactID = Results_Quotes.ContactID AND " & _
                               "(Results_Contacts.AssignedTo = '" & ApostropheConvert(Sys.objSecurity.ProperUserID) & "' OR NOT " & _
                               "Results_Contacts.Private = 'Y'))))"

                    Case 59L 'Results_Expenses
                        '.. Items that dont have Private ... so check Contact
                        l_strWhere = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                               "((Results_Expenses.ContactID IS Null OR Results_Expenses.ContactID = 0 OR " & _
                               "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " & _
                               "WHERE Results_Contacts.ContactID = Results_Expenses.ContactID AND " & _
                               "(Results_Contacts.AssignedTo = '" & ApostropheConvert(Sys.objSecurity.ProperUserID) & "' OR NOT " & _
                               "Results_Contacts.Private = 'Y'))))"

                    Case 61L 'Results_Payments
                        '.. Items that dont have Private ... so check Contact
                        l_strWhere = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                               "((Results_Payments.ContactID IS Null OR Results_Payments.ContactID = 0 OR " & _
                               "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " & _
                               "WHERE Results_Contacts.ContactID = Results_Payments.ContactID AND " & _
                               "(Results_Contacts.AssignedTo = '" & ApostropheConvert(Sys.objSecurity.ProperUserID) & "' OR NOT " & _
                               "Results_Contacts.Private = 'Y'))))"
                End Select
            End If
        End If

        Select Case v_lngTableNumber
            Case 9 'FYOrg
        End Select

        ' Callers get either an empty string or a fragment ready to follow WHERE; the word WHERE
        ' itself is never included.
        Return l_strWhere

    End Function

    ''' <summary>
    ''' Returns a SQL WHERE fragment like GetRecordRestrictions but with four modes chosen from the
    ''' two flags together. Both LimitToAssigned and OverridePrivateFlag: only rows assigned to the
    ''' user or to the user's contacts, with no 'E' exception and no private test. LimitToAssigned
    ''' only: the private-flag rules. OverridePrivateFlag only: no restriction. Neither: every row
    ''' marked Private = 'Y' is hidden, whoever it belongs to. Projects (142) and leads (107) have
    ''' no case here, and OrdersDetail (63) appears only in the first mode.
    ''' </summary>
    Function GetRecordRestrictions2(ByRef Sys As CommonSystem.clsSystem, _
                                    ByVal v_lngTableNumber As Long, _
                                    ByVal v_strWhereClause As String) As String

        '.. This allows us to test l_strWhere... and add to it if there was to be some reason...
        '.. Such as All Assigned (below)
        '.. But I just created a New Procedure for the two Where Clause Types..
        '.. due to some uses that needed both of them: for Actual Activities and for Summary Activities...
        '.. that way, you can look at this procedure here and get a better idea of the
        '.. Combined Whereclause .  and that GetRecordRestrictions is for the
        '.. Outlook type window.

        Dim l_strWhere As String
        ' The caller's clause is wrapped in parentheses before it is ANDed with a restriction, as
        ' in GetRecordRestrictions.
        If Len(Trim(v_strWhereClause)) > 0 Then
            l_strWhere = "(" & v_strWhereClause & ")"
        Else
            l_strWhere = ""
        End If
        v_strWhereClause = l_strWhere

        '.. Where Clause
        If Sys.objSecurity.LimitToAssigned() And Sys.objSecurity.OverridePrivateFlag() Then

            '.. Where Clause
            Select Case v_lngTableNumber

                Case 64, 37, 41 'Results_Contacts
                    ' This case alone passes ProperUserID through sqlEncode; every other case in
                    ' this module uses ApostropheConvert.
                    l_strWhere = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                           "Results_Contacts.AssignedTo = '" & sqlEncode(Sys.objSecurity.ProperUserID) & "'"

                Case 57L, 112L 'Results_Activities
                    ' Activities without a contact still pass; otherwise the activity or its
                    ' contact must be assigned to the user, and no Private value opens a row to
                    ' others.
                    l_strWhere = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                           "((Results_Activities.AssignedTo = '" & ApostropheConvert(Sys.objSecurity.ProperUserID) & "') OR " & _
                           "(Results_Activities.ContactID IS Null OR Results_Activities.ContactID = 0 OR " & _
                           "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " & _
                           "WHERE Results_Contacts.ContactID = Results_Activities.ContactID AND " & _
                           "Results_Contacts.AssignedTo = '" & ApostropheConvert(Sys.objSecurity.ProperUserID) & "')))"

                ' Documents pass on Owner alone, with no reference to the document's Private flag
                ' in this mode.
                Case 66L 'Results_Documents
                    l_strWhere = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                           "((Results_Documents.Owner = '" & ApostropheConvert(Sys.objSecurity.ProperUserID) & "') OR " & _
                           "(Results_Documents.ContactID IS Null OR Results_Documents.ContactID = 0 OR " & _
                           "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " & _
                           "WHERE Results_Contacts.ContactID = Results_Documents.ContactID AND " & _
                           "Results_Contacts.AssignedTo = '" & ApostropheConvert(Sys.objSecurity.ProperUserID) & "')))"

                ' Contact-linked tables follow one template here: no contact, or a contact
                ' assigned to the user.
                Case 62L 'Results_Orders
                    '.. Items that dont have Private ... so check Contact
                    l_strWhere = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                           "((Results_Orders.ContactID IS Null OR Results_Orders.ContactID = 0 OR " & _
                           "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " & _
                           "WHERE Results_Contacts.ContactID = Results_Orders.ContactID AND " & _
                           "Results_Contacts.AssignedTo = '" & ApostropheConvert(Sys.objSecurity.ProperUserID) & "')))"

                Case 65L 'Results_ContactAssociates
                    '.. Items that dont have Private ... so check Contact
                    l_strWhere = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                           "((Results_ContactAssociates.ContactID IS Null OR Results_ContactAssociates.ContactID = 0 OR " & _
                           "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " & _
                           "WHERE Results_Contacts.ContactID = Results_ContactAssociates.ContactID AND " & _
                           "Results_Contacts.AssignedTo = '" & ApostropheConvert(Sys.objSecurity.ProperUserID) & "')))"

                Case 503L 'Results_SalesOrders
                    '.. Items that dont have Private ... so check Contact
                    l_strWhere = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                           "((Results_SalesOrders.ContactID IS Null OR Results_SalesOrders.ContactID = 0 OR " & _
                           "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " & _
                           "WHERE Results_Contacts.ContactID = Results_SalesOrders.ContactID AND " & _
                           "Results_Contacts.AssignedTo = '" & ApostropheConvert(Sys.objSecurity.ProperUserID) & "')))"

                Case 109L 'Quotations
                    '.. Items that dont have Private ... so check Contact
                    l_strWhere = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                           "((Results_Quotes.ContactID IS Null OR Results_Quotes.ContactID = 0 OR " & _
                           "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " & _
                           "WHERE Results_Contacts.ContactID = Results_Quotes.ContactID AND " & _
                           "Results_Contacts.AssignedTo = '" & ApostropheConvert(Sys.objSecurity.ProperUserID) & "')))"

                Case 63L 'Results_OrdersDetail
                    '.. Items that dont have Private ... so check Contact
                    l_strWhere = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                           "((Results_OrdersDetail.ContactID IS Null OR Results_OrdersDetail.ContactID = 0 OR " & _
                           "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " & _
                           "WHERE Results_Contacts.ContactID = Results_OrdersDetail.ContactID AND " & _
                           "Results_Contacts.AssignedTo = '" & ApostropheConvert(Sys.objSecurity.ProperUserID) & "')))"

                Case 59L 'Results_Expenses
                    '.. Items that dont have Private ... so check Contact
                    l_strWhere = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                           "((Results_Expenses.ContactID IS Null OR Results_Expenses.ContactID = 0 OR " & _
                           "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " & _
                           "WHERE Results_Contacts.ContactID = Results_Expenses.ContactID AND " & _
                           "Results_Contacts.AssignedTo = '" & ApostropheConvert(Sys.objSecurity.ProperUserID) & "')))"

                Case 61L 'Results_Payments
                    '.. Items that dont have Private ... so check Contact
                    l_strWhere = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                           "((Results_Payments.ContactID IS Null OR Results_Payments.ContactID = 0 OR " & _
                           "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " & _
                           "WHERE Results_Contacts.ContactID = Results_Payments.ContactID AND " & _
                           "Results_Contacts.AssignedTo = '" & ApostropheConvert(Sys.objSecurity.ProperUserID) & "')))"

            End Select

        ElseIf Sys.objSecurity.LimitToAssigned And Not Sys.objSecurity.OverridePrivateFlag() Then

            '.. Where Clause
            Select Case v_lngTableNumber

                ' This mode repeats the private-flag rules of GetRecordRestrictions, with the same
                ' table lists (46 included, 37 and 63 not).
                Case 64, 41, 46 'Results_Contacts
                    l_strWhere = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                           "(Results_Contacts.AssignedTo = '" & ApostropheConvert(Sys.objSecurity.ProperUserID) & "'" & _
                           " OR NOT Results_Contacts.Private = 'Y')"

                Case 57L, 112L 'Results_Activities
                    l_strWhere = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                           "((Results_Activities.AssignedTo = '" & ApostropheConvert(Sys.objSecurity.ProperUserID) & "'" & _
                           " OR NOT Results_Activities.Private = 'Y') AND " & _
                           "(Results_Activities.ContactID IS Null OR Results_Activities.ContactID = 0 OR " & _
                           "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " & _
                           "WHERE Results_Contacts.ContactID = Results_Activities.ContactID AND " & _
                           "(Results_Contacts.AssignedTo = '" & ApostropheConvert(Sys.objSecurity.ProperUserID) & "' OR NOT " & _
                           "Results_Contacts.Private = 'Y'))))"

                Case 66L 'Results_Documents
                    l_strWhere = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                           "((Results_Documents.Owner = '" & ApostropheConvert(Sys.objSecurity.ProperUserID) & "'" & _
                           " OR NOT Results_Documents.Private = 'Y') AND " & _
                           "(Results_Documents.ContactID IS Null OR Results_Documents.ContactID = 0 OR " & _
                           "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " & _
                           "WHERE Results_Contacts.ContactID = Results_Documents.ContactID AND " & _
                           "(Results_Contacts.AssignedTo = '" & ApostropheConvert(Sys.objSecurity.ProperUserID) & "' OR NOT " & _
                           "Results_Contacts.Private = 'Y'))))"

                Case 62L 'Results_Orders
                    '.. Items that dont have Private ... so check Contact
                    l_strWhere = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                           "((Results_Orders.ContactID IS Null OR Results_Orders.ContactID = 0 OR " & _
                           "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " & _
                           "WHERE Results_Contacts.ContactID = Results_Orders.ContactID AND " & _
                           "(Results_Contacts.AssignedTo = '" & ApostropheConvert(Sys.objSecurity.ProperUserID) & "' OR NOT " & _
                           "Results_Contacts.Private = 'Y'))))"
                Case 65L 'Results_ContactAssociates
                    '.. Items that dont have Private ... so check Contact
                    l_strWhere = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                           "((Results_ContactAssociates.ContactID IS Null OR Results_ContactAssociates.ContactID = 0 OR " & _
                           "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " & _
                           "WHERE Results_Contacts.ContactID = Results_ContactAssociates.ContactID AND " & _
                           "(Results_Contacts.AssignedTo = '" & ApostropheConvert(Sys.objSecurity.ProperUserID) & "' OR NOT " & _
                           "Results_Contacts.Private = 'Y'))))"

                Case 503L 'Results_SalesOrders
                    '.. Items that dont have Private ... so check Contact
                    l_strWhere = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                           "((Results_SalesOrders.ContactID IS Null OR Results_SalesOrders.ContactID = 0 OR " & _
                           "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " & _
                           "WHERE Results_Contacts.ContactID = Results_SalesOrders.ContactID AND " & _
                           "(Results_Contacts.AssignedTo = '" & ApostropheConvert(Sys.objSecurity.ProperUserID) & "' OR NOT " & _
                           "Results_Contacts.Private = 'Y'))))"

                Case 109L 'Quotations
                    '.. Items that dont have Private ... so check Contact
                    l_strWhere = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                           "((Results_Quotes.ContactID IS Null OR Results_Quotes.ContactID = 0 OR " & _
                           "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " & _
                           "WHERE Results_Contacts.ContactID = Results_Quotes.ContactID AND " & _
                           "(Results_Contacts.AssignedTo = '" & ApostropheConvert(Sys.objSecurity.ProperUserID) & "' OR NOT " & _
                           "Results_Contacts.Private = 'Y'))))"

                Case 59L 'Results_Expenses
                    '.. Items that dont have Private ... so check Contact
                    l_strWhere = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                           "((Results_Expenses.ContactID IS Null OR Results_Expenses.ContactID = 0 OR " & _
                           "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " & _
                           "WHERE Results_Contacts.ContactID = Results_Expenses.ContactID AND " & _
                           "(Results_Contacts.AssignedTo = '" & ApostropheConvert(Sys.objSecurity.ProperUserID) & "' OR NOT " & _
                           "Results_Contacts.Private = 'Y'))))"

                Case 61L 'Results_Payments
                    '.. Items that dont have Private ... so check Contact
                    l_strWhere = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                           "((Results_Payments.ContactID IS Null OR Results_Payments.ContactID = 0 OR " & _
                           "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " & _
                           "WHERE Results_Contacts.ContactID = Results_Payments.ContactID AND " & _
                           "(Results_Contacts.AssignedTo = '" & ApostropheConvert(Sys.objSecurity.ProperUserID) & "' OR NOT " & _
                           "Results_Contacts.Private = 'Y'))))"

            End Select

        ElseIf Sys.objSecurity.OverridePrivateFlag() Then

        Else
            '.. Where Clause
            Select Case v_lngTableNumber

                ' No user identity appears in this mode: rows are filtered only on Private = 'Y'.
                ' Example: empty caller clause, table 64 gives " NOT Results_Contacts.Private =
                ' 'Y'", including the leading space.
                Case 64, 41, 46 'Results_Contacts
                    '.. Only show contacts visible with my access limits
                    l_strWhere = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                           " NOT Results_Contacts.Private = 'Y'"

                ' The activity and, when present, its contact must both be non-private; rows with
                ' ContactID NULL or 0 need only the activity test.
                Case 57L, 112L 'Results_Activities
                    l_strWhere = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                           "( NOT Results_Activities.Private = 'Y' AND " & _
                           "(Results_Activities.ContactID IS Null OR Results_Activities.ContactID = 0 OR " & _
                           "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " & _
                           "WHERE Results_Contacts.ContactID = Results_Activities.ContactID AND " & _
                           " NOT Results_Contacts.Private = 'Y')))"

                Case 66L 'Results_Documents
                    l_strWhere = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                           "( NOT Results_Documents.Private = 'Y' AND " & _
                           "(Results_Documents.ContactID IS Null OR Results_Documents.ContactID = 0 OR " & _
                           "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " & _
                           "WHERE Results_Contacts.ContactID = Results_Documents.ContactID AND " & _
                           " NOT Results_Contacts.Private = 'Y')))"

                Case 62L 'Results_Orders
                    '.. Items that dont have Private ... so check Contact
                    l_strWhere = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                           "((Results_Orders.ContactID IS Null OR Results_Orders.ContactID = 0 OR " & _
                           "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " & _
                           "WHERE Results_Contacts.ContactID = Results_Orders.ContactID AND " & _
                           " NOT Results_Contacts.Private = 'Y')))"

                Case 65L 'Results_ContactAssociates
                    '.. Items that dont have Private ... so check Contact
                    l_strWhere = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                           "((Results_ContactAssociates.ContactID IS Null OR Results_ContactAssociates.ContactID = 0 OR " & _
                           "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " & _
                           "WHERE Results_Contacts.ContactID = Results_ContactAssociates.ContactID AND " & _
                           " NOT Results_Contacts.Private = 'Y')))"

                Case 503L 'Results_SalesOrders
                    '.. Items that dont have Private ... so check Contact
                    l_strWhere = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                           "((Results_SalesOrders.ContactID IS Null OR Results_SalesOrders.ContactID = 0 OR " & _
                           "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " & _
                           "WHERE Results_Contacts.ContactID = Results_SalesOrders.ContactID AND " & _
                           " NOT Results_Contacts.Private = 'Y')))"

                Case 109L 'Quotations
                    '.. Items that dont have Private ... so check Contact
                    l_strWhere = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                           "((Results_Quotes.ContactID IS Null OR Results_Quotes.ContactID = 0 OR " & _
                           "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " & _
                           "WHERE Results_Contacts.ContactID = Results_Quotes.ContactID AND " & _
                           " NOT Results_Contacts.Private = 'Y')))"

                Case 59L 'Results_Expenses
                    '.. Items that dont have Private ... so check Contact
                    l_strWhere = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                           "((Results_Expenses.ContactID IS Null OR Results_Expenses.ContactID = 0 OR " & _
                           "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " & _
                           "WHERE Results_Contacts.ContactID = Results_Expenses.ContactID AND " & _
                           " NOT Results_Contacts.Private = 'Y')))"

                Case 61L 'Results_Payments
                    '.. Items that dont have Private ... so check Contact
                    l_strWhere = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                           "((Results_Payments.ContactID IS Null OR Results_Payments.ContactID = 0 OR " & _
                           "EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts " & _
                           "WHERE Results_Contacts.ContactID = Results_Payments.ContactID AND " & _
                           " NOT Results_Contacts.Private = 'Y')))"

            End Select
        End If

        Select Case v_lngTableNumber

            Case 9 'FYOrg

        End Select

        ' The fragment is returned without WHERE, in the same form as the other restriction
        ' builders.
        Return l_strWhere

    End Function

    ''' <summary>
    ''' Produces a filter in report-formula syntax rather than SQL: fields are written as
    ''' {Table.Field}, NULL tests use IsNull(...) and inequality uses &lt;&gt;. Several cases refer
    ''' to {Results_Contacts...} even for order, quote and payment tables, so the report must
    ''' already include Results_Contacts for the formula to resolve. A final step adds the
    ''' IsOpportunity split for projects and leads in every mode, including the override mode.
    ''' </summary>
    Function GetRecordRestrictionsCrystal(ByRef Sys As CommonSystem.clsSystem, _
                                          ByVal v_lngTableNumber As Long, _
                                          ByVal v_strWhereClause As String) As String

        '.. This allows us to test l_strWhere... and add to it if there was to be some reason...
        '.. Such as All Assigned (below)
        '.. But I just created a New Procedure for the two Where Clause Types..
        '.. due to some uses that needed both of them: for Actual Activities and for Summary Activities...
        '.. that way, you can look at this procedure here and get a better idea of the
        '.. Combined Whereclause .  and that GetRecordRestrictions is for the
        '.. Outlook type window.

        Dim l_strWhere As String

        ' Same parenthesising of the caller's text as the SQL versions, so the restriction can be
        ' ANDed safely.
        If Len(Trim(v_strWhereClause)) > 0 Then
            l_strWhere = "(" & v_strWhereClause & ")"
        Else
            l_strWhere = ""
        End If
        v_strWhereClause = l_strWhere

        '.. Where Clause
        If Sys.objSecurity.LimitToAssigned() Then
            ' Under LimitToAssigned the rules are simpler than the SQL ones: no EXISTS subqueries,
            ' just a direct test on AssignedTo or the contact's Private = 'E'.
            Select Case v_lngTableNumber

                ' Example: empty clause, ProperUserID ABC gives "({Results_Contacts.AssignedTo} =
                ' 'ABC' OR {Results_Contacts.Private} = 'E')".
                Case 64, 37, 41 'Results_Contacts
                    l_strWhere = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                           "({Results_Contacts.AssignedTo} = '" & ApostropheConvert(Sys.objSecurity.ProperUserID) & "' OR {Results_Contacts.Private} = 'E')"

                Case 142 '.. Projects
                    l_strWhere = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                           "({Results_Projects.AssignedTo} = '" & ApostropheConvert(Sys.objSecurity.ProperUserID) & "')"

                Case 107 '.. Leads
                    l_strWhere = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                           "({Results_Projects.AssignedTo} = '" & ApostropheConvert(Sys.objSecurity.ProperUserID) & "')"

                ' The activity's own AssignedTo is combined with the contact's Private flag in one
                ' OR.
                Case 57, 112 'Results_Activities
                    l_strWhere = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                           "({Results_Activities.AssignedTo} = '" & ApostropheConvert(Sys.objSecurity.ProperUserID) & "' OR {Results_Contacts.Private} = 'E')"

                ' Orders, associates, sales orders, quotes, order details and payments all filter
                ' on the joined contact alone, with identical text.
                Case 62L 'Results_Orders
                    l_strWhere = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                           "({Results_Contacts.AssignedTo} = '" & ApostropheConvert(Sys.objSecurity.ProperUserID) & "' OR {Results_Contacts.Private} = 'E')"

                Case 65L 'Results_ContactAssociates
                    l_strWhere = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                           "({Results_Contacts.AssignedTo} = '" & ApostropheConvert(Sys.objSecurity.ProperUserID) & "' OR {Results_Contacts.Private} = 'E')"

                Case 503L 'Results_SalesOrders
                    l_strWhere = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                           "({Results_Contacts.AssignedTo} = '" & ApostropheConvert(Sys.objSecurity.ProperUserID) & "' OR {Results_Contacts.Private} = 'E')"

                Case 109L 'Quotations
                    l_strWhere = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                           "({Results_Contacts.AssignedTo} = '" & ApostropheConvert(Sys.objSecurity.ProperUserID) & "' OR {Results_Contacts.Private} = 'E')"

                Case 63L 'Results_OrdersDetail
                    l_strWhere = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                           "({Results_Contacts.AssignedTo} = '" & ApostropheConvert(Sys.objSecurity.ProperUserID) & "' OR {Results_Contacts.Private} = 'E')"

                ' Expenses also pass when they have no contact (ContactID 0 or null), which the
                ' other contact-linked cases here do not allow.
                Case 59L 'Results_Expenses
                    l_strWhere = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                           "(({Results_Contacts.AssignedTo} = '" & ApostropheConvert(Sys.objSecurity.ProperUserID) & "' OR {Results_Contacts.Private} = 'E')" & _
                           " OR {Results_Expenses.ContactID} = 0 OR IsNull( {Results_Expenses.ContactID} ))"

                Case 61L 'Results_Payments
                    l_strWhere = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                           "({Results_Contacts.AssignedTo} = '" & ApostropheConvert(Sys.objSecurity.ProperUserID) & "' OR {Results_Contacts.Private} = 'E')"

            End Select

        Else
            ' OverridePrivateFlag without LimitToAssigned adds nothing; only the final project and
            ' lead step can still extend the result.
            If Sys.objSecurity.OverridePrivateFlag() Then

            Else
                '.. Where Clause
                Select Case v_lngTableNumber

                    ' <> 'Y' replaces the SQL form NOT ... = 'Y'; the user's own contacts always
                    ' pass.
                    Case 64, 41, 46 'Results_Contacts
                        '.. Only show contacts visible with my access limits
                        l_strWhere = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                               "({Results_Contacts.AssignedTo} = '" & ApostropheConvert(Sys.objSecurity.ProperUserID) & "'" & _
                               " OR {Results_Contacts.Private} <> 'Y')"

                    ' Activities are tested on their own Private flag only, without the contact
                    ' check the SQL builders add.
                    Case 57, 112 'Results_Activities
                        l_strWhere = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                               "({Results_Activities.AssignedTo} = '" & ApostropheConvert(Sys.objSecurity.ProperUserID) & "'" & _
                               " OR {Results_Activities.Private} <> 'Y')"

                    Case 62L 'Results_Orders
                        l_strWhere = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                               "({Results_Contacts.AssignedTo} = '" & ApostropheConvert(Sys.objSecurity.ProperUserID) & "'" & _
                               " OR {Results_Contacts.Private} <> 'Y')"

                    Case 109L 'Quotations
                        l_strWhere = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                               "({Results_Contacts.AssignedTo} = '" & ApostropheConvert(Sys.objSecurity.ProperUserID) & "'" & _
                               " OR {Results_Contacts.Private} <> 'Y')"

                    Case 63L 'Results_OrdersDetail
                        l_strWhere = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                               "({Results_Contacts.AssignedTo} = '" & ApostropheConvert(Sys.objSecurity.ProperUserID) & "'" & _
                               " OR {Results_Contacts.Private} <> 'Y')"

                    ' Expenses without a contact pass regardless of the private test, matching the
                    ' LimitToAssigned branch.
                    Case 59L 'Results_Expenses
                        l_strWhere = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                               "(({Results_Contacts.AssignedTo} = '" & ApostropheConvert(Sys.objSecurity.ProperUserID) & "'" & _
                               " OR {Results_Contacts.Private} <> 'Y')" & _
                               " OR {Results_Expenses.ContactID} = 0 OR IsNull( {Results_Expenses.ContactID} ))"

                    Case 61L 'Results_Payments
                        l_strWhere = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") & _
                               "({Results_Contacts.AssignedTo} = '" & ApostropheConvert(Sys.objSecurity.ProperUserID) & "'" & _
                               " OR {Results_Contacts.Private} <> 'Y')"

                End Select
            End If
        End If

        ' This step works on l_strWhere, not the caller's clause, so it appends to whatever
        ' restriction was already built.
        Select Case v_lngTableNumber
            Case 9 'FYOrg
            ' Example: table 142 with an empty clause and OverridePrivateFlag gives
            ' "(({Results_Projects.IsOpportunity} = 'N') OR
            ' IsNull({Results_Projects.IsOpportunity}))".
            Case 142 '.. Projects
                l_strWhere = l_strWhere & IIf(Len(l_strWhere) > 0, " AND ", "") & _
                       "(({Results_Projects.IsOpportunity} = 'N') OR IsNull({Results_Projects.IsOpportunity}))"
            ' Leads keep only IsOpportunity = 'Y', the complement of the project rule above apart
            ' from null values.
            Case 107 '.. Lead
                l_strWhere = l_strWhere & IIf(Len(l_strWhere) > 0, " AND ", "") & _
                       "({Results_Projects.IsOpportunity} = 'Y')"
        End Select

        Return l_strWhere

    End Function

    ''' <summary>
    ''' Returns a relative URL to the users screen (TableNumber 72) carrying the caller's
    ''' UserString, with no server name; callers add that themselves.
    ''' </summary>
    Function SecurityUsers(ByRef Sys As CommonSystem.clsSystem, ByVal v_blnUserOnly As Boolean) As String

        ' The result is built through the function's own name. When v_blnUserOnly is True, the URL
        ' also pre-fills FIELD1 and FIELD4 and adds a WhereClause matching SecUsers.Field4 to
        ' xx_crypt of the upper-cased, trimmed ProperUserID, the same encoding ValidR4WUser uses
        ' when it looks up Field4 at login.
        SecurityUsers = "Results.aspx?TableNumber=" & 72 & "&UserString=" & _
                         Sys.objSecurity.UserString

        '.. Add param on URL to assign User ID as default
        If v_blnUserOnly Then
            '.. User Nbr ... since it is not visible... but makes the home page work...
            SecurityUsers = SecurityUsers & "&FIELD1=" & Sys.objSecurity.UserNbr
            '.. User ID, this one can be changed though ... pull in value
            SecurityUsers = SecurityUsers & "&FIELD4=" & Sys.objSecurity.ProperUserID()
            '.. Where Clause
            SecurityUsers = SecurityUsers & "&WhereClause=" & _
                            "SecUsers.Field4='" & _
                            xx_crypt(UCase(Trim((Sys.objSecurity.ProperUserID)))) & "'"
            '.. Make these window attributes so User can't add or delete
            SecurityUsers = SecurityUsers & "&HideAdd=Y"
            ' HideAdd, HideDelete and FormOnly are passed as URL values for the target page to
            ' read.
            SecurityUsers = SecurityUsers & "&HideDelete=Y"
            '.. Go ahead and bring back record
            SecurityUsers = SecurityUsers & "&FormOnly=Y"
        End If

    End Function

    ''' <summary>
    ''' Returns the whole menu bar as HTML: a script tag loading v1s_menu.js, a script defining and
    ''' then calling fwLoadMenus with the menu objects SOLROTIAMenu generated, and a table holding
    ''' the top-bar cells. ValroRix users get the full list of sections (or a short list when
    ''' bolTempTimeSheetFix is True); other users get a fixed smaller list. Unless v_blnMenuOnly is
    ''' True, a splash image row is added under the bar.
    ''' </summary>
    Public Function SOLROTIAMainMenu(ByRef Sys As CommonSystem.clsSystem, ByVal v_blnMenuOnly As Boolean, ByVal v_strBGColor As String, ByVal v_strForeColor As String, Optional ByVal bolTempTimeSheetFix As Boolean = False) As String

        ' SOLROTIAMenu fills l_strMenuScript and l_strMainMenu through ByRef parameters; both
        ' start empty so only this call's output ends up in the page.
        Dim l_strMenuScript As String = ""
        Dim l_strMainMenu As String = ""
        Dim l_strOutput As String = ""
        ' Never assigned after this point, so the splash cell gets no extra attributes.
        Dim l_strBodySecion As String = ""

        ' The library script comes first so that Menu and FW_showMenu, used by the generated code,
        ' are defined when fwLoadMenus runs.
        l_strOutput = l_strOutput & "<script language=""JavaScript1.2"" src=""" & Sys.SWServerName & "assets/v1s_menu.js""></script>" & vbCrLf

        ' The subsection lists are written as quoted, comma-separated values because SOLROTIAMenu
        ' places them directly inside a SQL IN (...) list.
        If Sys.objSecurity.ValroRix Then
            ' Example: a ValroRix user with the flag set gets only the HOMEPAGE, FILE, HELP,
            ' LOGOUT and TEST sections.
            If bolTempTimeSheetFix = True Then
                SOLROTIAMenu(Sys, "MAINMENU", l_strMainMenu, l_strMenuScript, v_strBGColor, v_strForeColor, "'HOMEPAGE','FILE','HELP','LOGOUT', 'TEST'")
            Else
                SOLROTIAMenu(Sys, "MAINMENU", l_strMainMenu, l_strMenuScript, v_strBGColor, v_strForeColor, _
                        "'HOMEPAGE','FILE','RFSSUBMENU','PROJECT','FINANCES','TOOLS','HELP','LOGOUT','TEST','SALES','EXPENSES','ACTSUMMARYSUB'" & IIf(Sys.LIC_Reports, ",'REPORTS'", ""))
            End If
        Else
            ' Non-ValroRix users never get a REPORTS section, whatever LIC_Reports says.
            SOLROTIAMenu(Sys, "MAINMENU", l_strMainMenu, l_strMenuScript, v_strBGColor, v_strForeColor, _
                    "'FILE','ACTSUMMARY','TIMESHEET','HELP','LOGOUT','TEST'")

        End If

        ' Wrapping the generated statements in one function means each "if (window.X) return;"
        ' guard in them leaves the whole function once a menu object already exists.
        l_strMenuScript = "function fwLoadMenus() {" & vbCrLf & l_strMenuScript
        ' MAINMENU_3 exists only when MAINMENU has a MenuOrder 3 group with more than one item,
        ' since single-item groups get no Menu object in SOLROTIAMenu.
        If Sys.objSecurity.ValroRix Then
            l_strMenuScript = l_strMenuScript & "MAINMENU_3.writeMenus();" & vbCrLf
        End If
        ' The closing brace has to follow every statement, including the writeMenus call above, or
        ' fwLoadMenus would not parse.
        l_strMenuScript = l_strMenuScript & "} //fwLoadMenus" & vbCrLf

        l_strOutput = l_strOutput & "<script language=""JavaScript1.2"">" & vbCrLf
        l_strOutput = l_strOutput & l_strMenuScript & vbCrLf
        l_strOutput = l_strOutput & "</script>" & vbCrLf
        ' The call is emitted in its own script block after the definition, so the function exists
        ' when it runs.
        l_strOutput = l_strOutput & "<script language=""JavaScript1.2"">fwLoadMenus();</script>" & vbCrLf
        l_strOutput = l_strOutput & "<table border=""0"" cellspacing=""0"" style=""border-collapse: collapse"" width=""100%"" id=""AutoNumber1"" cellpadding=""0"">" & vbCrLf
        l_strOutput = l_strOutput & "  <tr width=""100%"">" & vbCrLf
        l_strOutput = l_strOutput & "  <td bgcolor=""" & v_strBGColor & """ NoWrap>" & _
                                        "<TABLE BORDER=""0"" CELLPADDING=""0"" CELLSPACING=""0"">" & vbCrLf
        l_strOutput = l_strOutput & "<TR width=""100%"">" & vbCrLf
        l_strOutput = l_strOutput & l_strMainMenu & vbCrLf
        l_strOutput = l_strOutput & "<td width=100% align=right>"
        l_strOutput = l_strOutput & "<table><tr>"
        l_strOutput = l_strOutput & "<td bgcolor=""" & v_strBGColor & """><font face=""Arial"" size=""2"" color=""" & v_strForeColor & """><b>&nbsp;</b></font></td>"
        l_strOutput = l_strOutput & "</tr></table>"
        l_strOutput = l_strOutput & "</td>"
        l_strOutput = l_strOutput & "</TR>" & vbCrLf
        l_strOutput = l_strOutput & "</TABLE>" & vbCrLf
        l_strOutput = l_strOutput & "</td>" & vbCrLf   '.. end rsmain menu
        l_strOutput = l_strOutput & "  </tr>" & vbCrLf
        ' The 500px splash row is the only part that differs between full-page and menu-only
        ' output.
        If Not v_blnMenuOnly Then
            l_strOutput = l_strOutput & "<tr><td align=""center"" width=""100%"" height=""500px"" " & l_strBodySecion & "><img border=""0"" src=""" & Sys.SWServerName & "Images/Splash.GIF""></td></tr>"
        End If

        l_strOutput = l_strOutput & "</table>" & vbCrLf

        Return l_strOutput

    End Function

    ''' <summary>
    ''' Reads the ScreenText rows for one menu section, ordered by MenuOrder and TextOrder, and
    ''' appends to two ByRef strings: top-bar HTML cells in r_strMainMenu (only when the section is
    ''' MAINMENU) and JavaScript menu definitions in r_strMenuScript. Each MenuOrder forms a group;
    ''' a group with one row becomes a direct link, a larger one becomes a Menu object named
    ''' Section_MenuOrder. A row naming a SubMenu calls this method again for that section and links
    ''' the child menus into the parent. The function's own return value is always the empty string.
    ''' </summary>
    Public Function SOLROTIAMenu(ByRef Sys As CommonSystem.clsSystem, ByVal v_strMenuName As String, ByRef r_strMainMenu As String, ByRef r_strMenuScript As String, ByVal v_strBGColor As String, ByVal v_strForeColor As String, Optional ByVal v_strSubSection As String = "") As String

        Dim l_strSQL As String = ""
        Dim l_rsScreenText As New CommonDBLayer.Arrayset
        Dim l_rsDupsSubMenu As CommonDBLayer.Arrayset
        Dim l_intIndex As Integer = 0
        Dim l_intSubMenu As Integer
        Dim l_strSwitchBoardURL As String = ""
        Dim l_strMenuCaption As String
        Dim l_strMenuLink As String
        Dim l_strMenuTitle As String
        Dim l_strSubLink As String
        Dim l_strSubName As String
        Dim l_strSubScript As String
        Dim l_strSubsectionName As String
        Dim l_intNbrOfMenus As Integer = 0
        Dim l_ScreenLink As String
        Dim l_rsMenuItem As CommonDBLayer.Arrayset

        SOLROTIAMenu = ""

        '.. Go get the menu
        l_intNbrOfMenus = 0
        ' Created once and reused by every SubMenu row below; each OpenArraySet call refills it
        ' with the child section's groups.
        l_rsDupsSubMenu = New CommonDBLayer.Arrayset

        ' The column named by Sys.Language is selected next to English so each row can fall back
        ' to English text. BreakPoints_RowID is the constant 1, so the later test on it always
        ' passes. CountOfItems counts the rows sharing this row's Section1 and MenuOrder; for
        ' example three rows with MenuOrder 2 each report 3. Rows with MenuOrder 0 are never part
        ' of a menu.
        l_strSQL = "SELECT RowID, MenuOrder, ScreenLink, PictureURL, Target, SubMenu, Field6, English As DefaultLanguage, " & _
                    Sys.Language & _
                   ", 1 As BreakPoints_RowID" & _
                   ", (SELECT Count(*) FROM ScreenText ST WHERE ST.Section1 = ScreenText.Section1 AND ST.MenuOrder = ScreenText.MenuOrder) As CountOfItems " & _
                   "FROM ScreenText WHERE Section1 = '" & v_strMenuName & "' " & _
                   "AND MenuOrder <> 0 "

        ' v_strSubSection must already be a quoted, comma-separated list such as 'FILE','HELP'; it
        ' is inserted into IN (...) as given.
        If Len(Trim(v_strSubSection)) > 0 Then
            l_strSQL &= "AND SubSection IN (" & v_strSubSection & ") "
        End If

        '.. Remove Reports (55) for Version
        If Not Sys.LIC_Reports Then
            l_strSQL &= " AND RowID NOT IN (55) "
        End If

        ' Ordering by MenuOrder keeps each group's rows together, which the group-change test on
        ' l_intIndex depends on.
        l_strSQL = l_strSQL & "ORDER BY MenuOrder, TextOrder"

        ' If the query fails, nothing is appended and both ByRef strings keep their incoming text.
        If Sys.objCommonDB.OpenArraySet(l_strSQL, l_rsScreenText) Then
            With l_rsScreenText

                l_rsScreenText.MoveFirst()

                ' Every path through the loop body reaches newMenu and MoveNext, including the
                ' GoTo for single-item groups.
                Do While Not l_rsScreenText.EOF

                    '. check if language has been selected 

                    If Len(Trim(l_rsScreenText.Fields(Sys.Language).Value)) > 0 Then
                        ' A blank title in both the chosen language and English makes the row skip
                        ' all output below.
                        l_strMenuTitle = Trim(l_rsScreenText.Fields(Sys.Language).Value)
                    Else
                        l_strMenuTitle = Trim(l_rsScreenText.DefField("DefaultLanguage").Value)
                    End If

                    ' _top is the window target used unless the row's Target column names another.
                    l_ScreenLink = "_top"

                    If Len(Trim(l_rsScreenText.DefField("Target").Value)) > 0 Then
                        l_ScreenLink = l_rsScreenText.DefField("Target").Value
                    End If

                    If l_rsScreenText.DefField("BreakPoints_RowID").Value > 0 Then
                        If Len(Trim(l_strMenuTitle)) > 0 Then
                            ' A new group starts whenever MenuOrder changes. l_intIndex starts at
                            ' 0, which no row can match because MenuOrder 0 is excluded from the
                            ' query.
                            If l_intIndex <> l_rsScreenText.DefField("MenuOrder").Value Then
                                l_intIndex = l_rsScreenText.DefField("MenuOrder").Value
                                ' The group caption comes from the ScreenText row whose SubSection
                                ' is TITLE followed by the MenuOrder, for example TITLE4 for
                                ' MenuOrder 4.
                                l_strMenuCaption = GetText(Sys, 0, v_strMenuName, "TITLE" & l_rsScreenText.DefField("MenuOrder").Value)

                                If v_strMenuName = "MAINMENU" Then
                                    ' A single-item group makes the top-bar cell open that item's
                                    ' link directly, using window.open with the row's target; a
                                    ' javascript: link is used as the onClick text itself.
                                    If l_rsScreenText.DefField("CountOfItems").Value = 1 Then
                                        l_strMenuLink = GetLink(Sys, l_rsScreenText, l_strMenuCaption)
                                        If InStr(l_strMenuLink, "javascript") = 0 Then
                                            l_strSwitchBoardURL = "window.open(""" & l_strMenuLink & """,""" & l_ScreenLink & """);"
                                        Else
                                            l_strSwitchBoardURL = """" & l_strMenuLink & """"
                                        End If
                                    Else
                                        ' A multi-item group's cell shows its Menu object instead,
                                        ' passing 15 or -15 to FW_showMenu depending on Sys.IsIE,
                                        ' and anchors it to the img element emitted in the same
                                        ' cell.
                                        l_strSwitchBoardURL = "window.FW_showMenu(window." & v_strMenuName & "_" & CStr(l_intIndex) & "," & _
                                                              IIf(Sys.IsIE, "15", "-15") & ",20,null,'img" & l_intIndex & "')"
                                    End If

                                    ' The 1x1 image gives the cell an element named img plus the
                                    ' index, which the FW_showMenu call above refers to.
                                    r_strMainMenu = r_strMainMenu & "<td nowrap align=""center"" bgcolor=""" & v_strBGColor & """ id=""cmd" & l_intIndex & """ onClick=" & l_strSwitchBoardURL & ">" & _
                                                    "<IMG name=""img" & l_intIndex & """ id=""img" & l_intIndex & """ SRC=""" & Sys.SWServerName & "images/dot_clear.gif" & """ border=""0"" HEIGHT=""1"" WIDTH=""1"" HSPACE=""1"" VSPACE=""1"">" & _
                                                    "<font face=""Arial"" size=""2"" color=""" & v_strForeColor & """><b>&nbsp;&nbsp;&nbsp;" & l_strMenuCaption & "&nbsp;&nbsp;&nbsp;</b></font></td>" & vbCrLf
                                    r_strMainMenu = r_strMainMenu & "<td bgcolor=""" & v_strBGColor & """><font face=""Arial"" size=""2"" color=""" & v_strForeColor & """><b>|</b></font></td>"
                                    ' A separate script per cell sets the hand cursor on the cell
                                    ' through its cmd id.
                                    r_strMainMenu = r_strMainMenu & "<script language=""JavaScript"">document.all(""cmd" & l_intIndex & """).style.cursor = 'hand';</script>"
                                End If
                                ' Single-item groups create no Menu object. Lowering l_intIndex by
                                ' one makes it differ from this MenuOrder, so any later row with
                                ' the same MenuOrder would start a new group again.
                                If l_rsScreenText.DefField("CountOfItems").Value = 1 Then
                                    l_intIndex -= 1
                                    GoTo newMenu
                                End If
                                ' Fetches the caption again for the Menu object; when it is blank,
                                ' the object's name (for example MAINMENU_2) becomes its caption.
                                l_strMenuCaption = GetText(Sys, 0, v_strMenuName, "TITLE" & l_rsScreenText.DefField("MenuOrder").Value)
                                If Len(Trim(l_strMenuCaption)) = 0 Then
                                    l_strMenuCaption = v_strMenuName & "_" & CStr(l_intIndex)
                                End If

                                ' The early return keeps a second fwLoadMenus call from recreating
                                ' menus that already exist.
                                r_strMenuScript = r_strMenuScript & "if (window." & v_strMenuName & "_" & CStr(l_intIndex) & ") return;" & vbCrLf
                                ' The size, font and colour arguments are fixed; only the caption
                                ' varies per menu.
                                r_strMenuScript = r_strMenuScript & "window." & v_strMenuName & "_" & CStr(l_intIndex) & " = new Menu(""" & l_strMenuCaption & """,200,16,""Arial"",12,""#000080"",""#000000"",""#DBEAF5"",""#95B7F3"");" & vbCrLf
                                r_strMenuScript = r_strMenuScript & v_strMenuName & "_" & CStr(l_intIndex) & ".hideOnMouseOut=true;" & vbCrLf

                            End If

                            ' Every row with a title gets a link from GetLink, including the first
                            ' row of a group.
                            l_strMenuLink = GetLink(Sys, l_rsScreenText, l_strMenuTitle)

                            ' A SubMenu row does not link anywhere itself; its entries in the
                            ' parent menu point to the child section's Menu objects instead.
                            If Len(Trim(l_rsScreenText.DefField("SubMenu").Value)) > 0 Then
                                l_strSubName = l_rsScreenText.DefField("SubMenu").Value
                                ' Placeholder link handed to each addMenuItem call for the child
                                ' menus.
                                l_strMenuLink = "javascript:alert('Please select a valid menu item!')"

                                l_strSubScript = ""
                                ' The recursive call has no subsection filter, so every row of the
                                ' child section is used; r_strMainMenu is passed along but gains
                                ' nothing unless the child section is MAINMENU.
                                SOLROTIAMenu(Sys, l_strSubName, r_strMainMenu, l_strSubScript, v_strBGColor, v_strForeColor)
                                ' The child's script is put in front of the parent's so that the
                                ' child Menu objects are defined before the parent's addMenuItem
                                ' calls reference them by name.
                                r_strMenuScript = l_strSubScript & r_strMenuScript

                                ' Lists the child section's distinct MenuOrders; each becomes one
                                ' entry in the current group pointing to the child object named
                                ' Child_MenuOrder.
                                l_strSQL = "SELECT MenuOrder FROM ScreenText WHERE Section1 = '" & l_strSubName & "' AND MenuOrder <> 0 " & _
                                           "GROUP BY MenuOrder ORDER BY MenuOrder"
                                If Sys.objCommonDB.OpenArraySet(l_strSQL, l_rsDupsSubMenu) Then
                                    If Not l_rsDupsSubMenu.IsEmptySet Then
                                        l_rsDupsSubMenu.MoveFirst()
                                        Do While Not l_rsDupsSubMenu.EOF

                                            ' childMenuIcon is set again for each child entry,
                                            ' with the same value each time.
                                            r_strMenuScript = r_strMenuScript & v_strMenuName & "_" & CStr(l_intIndex) & ".addMenuItem(" & l_strSubName & "_" & l_rsDupsSubMenu.DefField("MenuOrder").Value & ",""" & l_strMenuLink & """);" & vbCrLf & _
                                                                                v_strMenuName & "_" & CStr(l_intIndex) & ".childMenuIcon=""" & Sys.SWServerName & "images/arrows.gif"";" & vbCrLf
                                            l_rsDupsSubMenu.MoveNext()
                                        Loop
                                    End If
                                End If
                            Else
                                '. check if language has been selected 
                                r_strMenuScript = r_strMenuScript & v_strMenuName & "_" & CStr(l_intIndex) & ".addMenuItem(""&nbsp;" & l_strMenuTitle & """,""" & l_strMenuLink & """);" & vbCrLf
                            End If
                        End If
                    End If
' Target of the GoTo for single-item groups, so the loop still advances to the next row.
newMenu:

                    l_rsScreenText.MoveNext()
                Loop

            End With
        End If

    End Function '.. SOLROTIAMenu

    ''' <summary>
    ''' Works out the URL for one ScreenText row. In order: a javascript result from CustomMenus
    ''' becomes the edition alert; otherwise the row must have Field6 = 0 or pass
    ''' Sys.objSecurity.ValidUser for Field6, or it gets an access-denied alert; then the link is
    ''' the custom URL, a PRO-gated ScreenLink for certain Field6 values, or the plain ScreenLink,
    ''' each with UserString and MenuRowID appended. Relative links get SWServerName in front, and
    ''' read-only access adds ViewOnly=Y.
    ''' </summary>
    Private Function GetLink(ByRef Sys As CommonSystem.clsSystem, ByRef l_arsScreenText As CommonDBLayer.Arrayset, ByVal v_strText As String) As String
        Dim l_strLink As String = ""
        Dim l_blnReadOnly As Boolean = False
        Dim l_strCustomMenuLink As String

        ' v_strText is passed as CustomMenus' title argument; only the RowID chooses the custom
        ' URL.
        l_strCustomMenuLink = CustomMenus(Sys, v_strText, l_arsScreenText.DefField("RowID").Value)

        l_blnReadOnly = False

        ' The check is case-sensitive, so only a lower-case javascript in the custom link triggers
        ' the edition alert.
        If l_strCustomMenuLink.IndexOf("javascript") < 0 Then
            ' Field6 = 0 skips the permission check entirely. l_blnReadOnly is handed to ValidUser
            ' and read afterwards to add ViewOnly=Y.
            If l_arsScreenText.DefField("Field6").Value = 0 OrElse Sys.objSecurity.ValidUser(l_arsScreenText.DefField("Field6").Value, l_blnReadOnly) Then
                If Len(l_strCustomMenuLink) > 0 Then
                    ' Custom links already contain a query string, so MenuRowID is always joined
                    ' with an ampersand.
                    l_strLink = l_strCustomMenuLink & "&MenuRowID=" & l_arsScreenText.DefField("RowID").Value
                ElseIf (l_arsScreenText.DefField("Field6").Value = 550 Or _
                        l_arsScreenText.DefField("Field6").Value = 555 Or _
                        l_arsScreenText.DefField("Field6").Value = 445 Or _
                        l_arsScreenText.DefField("Field6").Value = 565 Or _
                        l_arsScreenText.DefField("Field6").Value = 455) Then
                    ' These five Field6 values use the row's ScreenLink only when the PRO module
                    ' is installed; otherwise they get the edition alert.
                    If Not IsModuleInstalled(Sys, "PRO", False) Then
                        l_strLink = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
                    Else
                        ' A ScreenLink with a question mark gets an ampersand, one without gets a
                        ' question mark. Example: Page.aspx for RowID 40 becomes
                        ' Page.aspx?UserString=...&MenuRowID=40, and Page.aspx?a=1 becomes
                        ' Page.aspx?a=1&UserString=...&MenuRowID=40.
                        l_strLink = Trim(l_arsScreenText.DefField("ScreenLink").Value)
                        If Len(l_strLink) > 0 Then
                            If InStr(l_strLink, "?") > 0 Then
                                l_strLink = l_strLink & "&"
                            Else
                                l_strLink = l_strLink & "?"
                            End If
                            l_strLink = l_strLink & "UserString=" & Sys.objSecurity.UserString & "&MenuRowID=" & l_arsScreenText.DefField("RowID").Value
                        End If
                    End If
                Else
                    ' An empty ScreenLink stays empty here, and the prefix step below then turns
                    ' it into the bare SWServerName.
                    l_strLink = Trim(l_arsScreenText.DefField("ScreenLink").Value)

                    If Len(l_strLink) > 0 Then
                        If InStr(l_strLink, "?") > 0 Then
                            l_strLink = l_strLink & "&"
                        Else
                            l_strLink = l_strLink & "?"
                        End If
                        l_strLink = l_strLink & "UserString=" & Sys.objSecurity.UserString & _
                                                "&MenuRowID=" & l_arsScreenText.DefField("RowID").Value
                    End If

                End If

                ' Links starting with HTTP in any letter case, and javascript links, are left as
                ' they are; all others become relative to SWServerName.
                If UCase(Left(l_strLink, 4)) <> "HTTP" And l_strLink.IndexOf("javascript") < 0 Then
                    ' RowIDs 10, 15 and 23 get a fixed Results.aspx link with only the UserString,
                    ' replacing whatever was built above, MenuRowID included.
                    If l_arsScreenText.DefField("RowID").Value = 10 _
                        OrElse l_arsScreenText.DefField("RowID").Value = 15 _
                        OrElse l_arsScreenText.DefField("RowID").Value = 23 Then
                        l_strLink = Sys.SWServerName & "Results.aspx?UserString=" & Sys.objSecurity.UserString
                    Else
                        l_strLink = Sys.SWServerName & l_strLink
                    End If
                End If

                ' Added after the server prefix, so it is appended even to a custom link or to a
                ' bare server name.
                If l_blnReadOnly Then l_strLink = l_strLink & "&ViewOnly=Y"
            Else
                ' Rows the user may not open still appear in the menu, but with this alert as the
                ' link.
                l_strLink = "javascript:alert('You do not have Access Rights. \n\nContact your System Administrator.')"
            End If
        Else
            l_strLink = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
        End If

        Return l_strLink
    End Function

    ''' <summary>
    ''' Returns one text value from ScreenText in the current language, falling back to the English
    ''' column when that value is blank, and an empty string when the query fails or finds no row. A
    ''' positive v_lngRowID selects by RowID; otherwise Section1 and SubSection must both match, for
    ''' example MAINMENU and TITLE3 as SOLROTIAMenu asks for menu captions.
    ''' </summary>
    Public Function GetText(ByRef Sys As CommonSystem.clsSystem, _
                            Optional ByVal v_lngRowID As Long = 0, _
                            Optional ByVal v_strSection As String = "", _
                            Optional ByVal v_strSubSection As String = "") As String

        '... use this function to collect data from Screen Text Data table
        Dim l_strSelect As String = ""
        Dim l_rsScreenText As New CommonDBLayer.Arrayset

        GetText = ""

        ' RowID 0 or a negative value always takes the section lookup, even when the section
        ' arguments are left empty.
        If v_lngRowID > 0 Then
            l_strSelect = "SELECT English As DefaultLanguage, " & Sys.Language & " FROM ScreenText WHERE " & _
                    "RowID = " & v_lngRowID
        Else
            l_strSelect = "SELECT English As DefaultLanguage, " & Sys.Language & " FROM ScreenText WHERE " & _
                    "Section1 = '" & v_strSection & "' " & _
                    "AND SubSection = '" & v_strSubSection & "'"
        End If

        ' The value is returned untrimmed, unlike the menu titles SOLROTIAMenu trims itself.
        If Sys.objCommonDB.OpenArraySet(l_strSelect, l_rsScreenText) Then
            If Not l_rsScreenText.IsEmptySet Then
                '. check if language has been selected 
                If Len(Trim(l_rsScreenText.Fields(Sys.Language).Value)) > 0 Then
                    GetText = l_rsScreenText.Fields(Sys.Language).Value
                Else
                    GetText = l_rsScreenText.DefField("DefaultLanguage").Value
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Builds the UserString that pages pass in their URLs: UserID, Password and the current time
    ''' as yyyyMMddHHmm, joined by colons and passed through xx_crypt3. UnFormatUserString reverses
    ''' this and splits the same three parts.
    ''' </summary>
    Function FormatUserString(ByRef Sys As CommonSystem.clsSystem) As String


        Dim l_strX As String = String.Empty
        ' UserID and Password must already be set on objSecurity; the login paths assign them
        ' before calling this.
        l_strX = xx_crypt3(Sys.objSecurity.UserID & ":" & Sys.objSecurity.Password & ":" & Format(Now, "yyyyMMddHHmm"))

        ' The value is recomputed with a fresh time stamp until the encoded text holds no
        ' backslash, so callers never receive one.
        While l_strX.Contains("\")
            l_strX = xx_crypt3(Sys.objSecurity.UserID & ":" & Sys.objSecurity.Password & ":" & Format(Now, "yyyyMMddHHmm"))
        End While

        Return l_strX

    End Function

    ''' <summary>
    ''' Reads the USERSTRING request value, decodes it with xx_uncrypt3 and splits it into user ID,
    ''' password and time. The user ID is the text before the first colon, the password lies between
    ''' the first and last colon (so it may itself contain colons), and the time follows the last
    ''' colon. Returns False, leaving the ByRef outputs untouched, only when the decoded text has no
    ''' colon.
    ''' </summary>
    Function UnFormatUserString(ByRef Sys As CommonSystem.clsSystem, _
                                ByRef r_strUserID As String, _
                                ByRef r_strUserPassword As String, _
                                ByRef r_strFormDateTime As String) As Boolean

        Dim l_intLength As Integer
        Dim l_strFormTime As String
        Dim l_intIndex As Integer
        Dim l_intIndexNext As Integer
        Dim l_strUserString As String

        ' Both branches read and decode the same request value.
        If Sys.WebParent.ToString = "ASP.renvarel_masternew_master" Then
            '.. Get value from HIDDEN form field (used as a dynamic cookie)
            l_strUserString = xx_uncrypt3(UtilityWeb.GetCgiValue(Sys, "USERSTRING"))
        Else
            l_strUserString = xx_uncrypt3(UtilityWeb.GetCgiValue(Sys, "USERSTRING"))
        End If


        ' Assumed successful from here; only the missing-colon check below changes it.
        UnFormatUserString = True

        '.. Find length of UserID, find beginning of Password, 
        '.. find beginning of Date Time
        l_intLength = Len(l_strUserString)
        ' InStr is 1-based and returns 0 when no colon is found.
        l_intIndexNext = InStr(1, l_strUserString, ":")
        If l_intIndexNext = 0 Then
            UnFormatUserString = False
            Exit Function
        End If
        '.. Format User ID
        r_strUserID = Mid(l_strUserString, 1, l_intIndexNext - 1)

        '.. Go get Password
        r_strUserPassword = ""
        ' Example: decoded text "ABC::123456789012" has its first colon at 4 and its last at 5; 5
        ' is not greater than l_intIndex 5, so the password stays empty and the time is read from
        ' position 6.
        l_intIndex = l_intIndexNext + 1
        l_intIndexNext = InStrRev(l_strUserString, ":")
        If l_intIndexNext > l_intIndex Then
            r_strUserPassword = Mid(l_strUserString, l_intIndex, l_intIndexNext - l_intIndex)
        Else
            l_intIndexNext = l_intIndex
        End If

        '.. Go get Form Date Time
        l_strFormTime = Mid(l_strUserString, l_intIndexNext + 1)
        ' Twelve digits are reshaped to 4-2-2 2:2 form, for example 123456789012 becomes
        ' "1234-56-78 90:12". Shorter input gives shorter or empty pieces but the separators are
        ' always added.
        r_strFormDateTime = Mid(l_strFormTime, 1, 4) & "-" & Mid(l_strFormTime, 5, 2) & "-" & Mid(l_strFormTime, 7, 2) & " " & _
                                     Mid(l_strFormTime, 9, 2) & ":" & Mid(l_strFormTime, 11, 2)


    End Function

    ''' <summary>
    ''' Same parsing as the request-based overload, but decodes the string it is given; userString
    ''' itself is not changed.
    ''' </summary>
    Function UnFormatUserString(ByRef userString As String, _
                                ByRef r_strUserID As String, _
                                ByRef r_strUserPassword As String, _
                                ByRef r_strFormDateTime As String) As Boolean

        Dim l_intLength As Integer
        Dim l_strFormTime As String
        Dim l_intIndex As Integer
        Dim l_intIndexNext As Integer
        Dim l_strUserString As String


        '.. Get value from HIDDEN form field (used as a dynamic cookie)
        l_strUserString = xx_uncrypt3(userString)

        ' Returns False only when the decoded text has no colon; any other text is split as
        ' described for the other overload.
        UnFormatUserString = True

        '.. Find length of UserID, find beginning of Password, 
        '.. find beginning of Date Time
        l_intLength = Len(l_strUserString)
        l_intIndexNext = InStr(1, l_strUserString, ":")
        If l_intIndexNext = 0 Then
            UnFormatUserString = False
            Exit Function
        End If
        '.. Format User ID
        r_strUserID = Mid(l_strUserString, 1, l_intIndexNext - 1)

        '.. Go get Password
        r_strUserPassword = ""
        l_intIndex = l_intIndexNext + 1
        l_intIndexNext = InStrRev(l_strUserString, ":")
        If l_intIndexNext > l_intIndex Then
            r_strUserPassword = Mid(l_strUserString, l_intIndex, l_intIndexNext - l_intIndex)
        Else
            l_intIndexNext = l_intIndex
        End If

        '.. Go get Form Date Time
        l_strFormTime = Mid(l_strUserString, l_intIndexNext + 1)
        r_strFormDateTime = Mid(l_strFormTime, 1, 4) & "-" & Mid(l_strFormTime, 5, 2) & "-" & Mid(l_strFormTime, 7, 2) & " " & _
                                     Mid(l_strFormTime, 9, 2) & ":" & Mid(l_strFormTime, 11, 2)


    End Function

    ''' <summary>
    ''' Ends the session and redirects to a login page with a message, a new-password flag and the
    ''' user ID. The portal check runs first and reads a cookie, not the session. In ASP.NET the
    ''' single-argument Response.Redirect ends the current response, so callers' statements after a
    ''' GetUserID call do not normally run in a web request. v_strPassword is not placed in the URL.
    ''' </summary>
    Public Sub GetUserID(ByRef Sys As CommonSystem.clsSystem, _
                         ByVal r_strMessage As String, _
                         Optional ByVal v_blnNewPass As Boolean = False, _
                         Optional ByVal v_strUserID As String = "", _
                         Optional ByVal v_strPassword As String = "")

        Dim l_blnIsPortalUser As Boolean = False

        ' GetPortalType reads the R4WCookie cookie, which Session.Abandon does not remove.
        l_blnIsPortalUser = IsPortalUser(Sys)

        '' Added so that on logout the existing credentials are flushed out.
        Sys.WebParent.Session.Abandon()

        ' Turns Nothing into an empty string so String.Format writes msg= with no value.
        If String.IsNullOrEmpty(r_strMessage) Then r_strMessage = ""

        ' Portal users return to PortalEntry.aspx with the short id from GetPortalID; the boolean
        ' flag is written as True or False.
        If (l_blnIsPortalUser) Then
            Sys.WebParent.Response.Redirect(String.Format("PortalEntry.aspx?id={0}&msg={1}&new={2}&user={3}", GetPortalID(Sys), r_strMessage, v_blnNewPass, v_strUserID))
        Else
            Sys.WebParent.Response.Redirect(String.Format("Login.aspx?msg={0}&new={1}&user={2}", r_strMessage, v_blnNewPass, v_strUserID))
        End If


    End Sub


    ''' <summary>
    ''' Makes sure the SessionVariables table holds exactly one reset row for the current UserID:
    ''' inserts one with zero and empty values when none exists, otherwise sets every listed column
    ''' back to those values. objSecurity.UserID must already be set.
    ''' </summary>
    Public Sub InitializeVariable(ByRef sys As CommonSystem.clsSystem)

        Dim l_rsSession As CommonDBLayer.Arrayset = Nothing
        Dim l_strSQL As String

        ' Only existence is checked; if several rows share the UserID, the update below resets
        ' them all.
        l_strSQL = "select userID from SessionVariables where userID='" & ApostropheConvert(sys.objSecurity.UserID) & "'"
        sys.objCommonDB.OpenArraySet(l_strSQL, l_rsSession)

        ' l_rsSession starts as Nothing and relies on OpenArraySet to supply the recordset before
        ' IsEmptySet is called.
        If l_rsSession.IsEmptySet() Then
            l_strSQL = "Insert into SessionVariables(UserID,ContactID,projectType,QBRedirect,returnUrl,SystemRowID,TableNumber,QtyOrdered,QtyShipped,TotalPrice,TaxAmount) values('" & ApostropheConvert(sys.objSecurity.UserID) & "',0,'','','',0,0,0,0,0,0)"
            sys.objCommonDB.ExecuteSQL(l_strSQL)
        Else
            ' Uses the same zero and empty values as the insert, so both branches leave the same
            ' state.
            l_strSQL = "Update SessionVariables set contactID=0,projectType='',QBRedirect='',returnUrl='',SystemRowID=0,TableNumber=0,QtyOrdered=0,QtyShipped=0,TotalPrice=0.0,TaxAmount=0.0 where userID='" & ApostropheConvert(sys.objSecurity.UserID) & "'"
            sys.objCommonDB.ExecuteSQL(l_strSQL)
        End If

    End Sub

    ''' <summary>
    ''' Entry point for login. User ID, password and new password are upper-cased first, so every
    ''' later comparison ignores case. After InitPass, the check goes to ValidR4WUser when there is
    ''' no WebParent or no recognised portal cookie, to ValidLanvoDorPortalUser for the
    ''' LanvoDorPortal origin, and to ValidPortalUser for the other portal origins. On success the
    ''' user's personal configuration is loaded. r_strMessage keeps "Login Succeeded!" unless a
    ''' failure path overwrites it.
    ''' </summary>
    Function ValidUser(ByRef Sys As CommonSystem.clsSystem, _
                       ByVal strUserId As String, _
                       ByVal strPassword As String, _
                       ByVal v_strNewPassword As String, _
                       ByRef r_strMessage As String) As Boolean


        Dim l_strPortalType As String

        ' Set before any check so that successful paths, which never assign a message, still
        ' return one.
        r_strMessage = "Login Succeeded!"
        ValidUser = False

        ' Only the new password is also trimmed; the user ID and current password keep any
        ' surrounding spaces.
        strUserId = UCase(strUserId)
        strPassword = UCase(strPassword)
        v_strNewPassword = UCase(Trim(v_strNewPassword))

        ' InitPass may create the ADMIN user before the first check.
        If Not InitPass(Sys, strPassword) Then
            ValidUser = False
            r_strMessage = "Login Error - Invalid UserID, try again!"
        Else
            ' GetPortalType reads HttpContext.Current, so it is called only when a WebParent
            ' exists.
            If IsNothing(Sys.WebParent) Then
                ValidUser = ValidR4WUser(Sys, strUserId, strPassword, v_strNewPassword, r_strMessage)
            Else
                l_strPortalType = GetPortalType(Sys)
                If Not String.IsNullOrEmpty(l_strPortalType) Then
                    If (l_strPortalType = "LanvoDorPortal") Then
                        ValidUser = ValidLanvoDorPortalUser(Sys, strUserId, strPassword, v_strNewPassword, r_strMessage)
                    Else
                        ValidUser = ValidPortalUser(Sys, strUserId, strPassword, v_strNewPassword, r_strMessage)
                    End If
                Else
                    ValidUser = ValidR4WUser(Sys, strUserId, strPassword, v_strNewPassword, r_strMessage)
                End If
            End If
            ' ReadPersonalConfiguration runs only after one of the paths has filled objSecurity.
            If ValidUser Then
                Sys.ReadPersonalConfiguration()
            End If
        End If
    End Function

    ''' <summary>
    ''' True when the R4WCookie LoginOrigin value is one of the three portal origins GetPortalType
    ''' recognises.
    ''' </summary>
    Private Function IsPortalUser(ByRef Sys As CommonSystem.clsSystem) As Boolean

        If Not String.IsNullOrEmpty(GetPortalType(Sys)) Then
            IsPortalUser = True
        Else
            IsPortalUser = False
        End If

    End Function

    ''' <summary>
    ''' Maps the LoginOrigin value in the R4WCookie cookie to a portal type: the three known origins
    ''' map to themselves, and a missing cookie, missing value or unknown origin gives an empty
    ''' string, which callers read as a non-portal login. Sys is not used.
    ''' </summary>
    Private Function GetPortalType(ByRef Sys As CommonSystem.clsSystem) As String

        Dim l_strPortalType As String = String.Empty
        Dim l_strLoginOrigin As String = String.Empty

        ' The cookie test comes first; the indexer then returns Nothing when LoginOrigin is
        ' absent, which falls to Case Else.
        If (System.Web.HttpContext.Current.Request.Cookies("R4WCookie") IsNot Nothing) Then
            l_strLoginOrigin = System.Web.HttpContext.Current.Request.Cookies("R4WCookie")("LoginOrigin")
        End If

        Select Case l_strLoginOrigin
            Case "InfoPortal"
                l_strPortalType = "InfoPortal"
            Case "DORLEDEXReportingPortal"
                l_strPortalType = "DORLEDEXReportingPortal"
            Case "LanvoDorPortal"
                l_strPortalType = "LanvoDorPortal"
            Case Else
                l_strPortalType = String.Empty
        End Select

        GetPortalType = l_strPortalType

    End Function

    ''' <summary>
    ''' Gives the short portal id written into the PortalEntry.aspx redirect, for example Info for
    ''' the InfoPortal origin; unknown origins give an empty id.
    ''' </summary>
    Private Function GetPortalID(ByRef Sys As CommonSystem.clsSystem) As String

        Dim l_strPortalID As String = String.Empty
        Dim l_strLoginOrigin As String = String.Empty

        If (System.Web.HttpContext.Current.Request.Cookies("R4WCookie") IsNot Nothing) Then
            l_strLoginOrigin = System.Web.HttpContext.Current.Request.Cookies("R4WCookie")("LoginOrigin")
        End If
        Select Case l_strLoginOrigin
            Case "InfoPortal"
                l_strPortalID = "Info"
            Case "DORLEDEXReportingPortal"
                l_strPortalID = "DORLEDEXReporting"
            Case "LanvoDorPortal"
                l_strPortalID = "LanvoDor"
            Case Else
                l_strPortalID = String.Empty
        End Select

        GetPortalID = l_strPortalID

    End Function

    ''' <summary>
    ''' Returns the extra Results_Contacts column names that ValidPortalUser adds to its SELECT and
    ''' copies into objSecurity.Attributes. The list is empty unless the DORLEDEXReportingPortal
    ''' session value is True.
    ''' </summary>
    Private Function GetPortalSpecificAttributes(ByVal Sys As CommonSystem.clsSystem) As System.Collections.ArrayList
        Dim l_alAttributes As System.Collections.ArrayList

        l_alAttributes = New System.Collections.ArrayList

        ' An unset session entry is Nothing, which converts to False here, so the six columns are
        ' added only when the flag was stored as true.
        If (Sys.WebParent.Session("DORLEDEXReportingPortal")) Then
            l_alAttributes.Add("ContactType")
            l_alAttributes.Add("DistrictID")
            l_alAttributes.Add("CompanyName")
            l_alAttributes.Add("Mission")
            l_alAttributes.Add("GBStatus")
            l_alAttributes.Add("SSN")
        End If

        Return l_alAttributes
    End Function

    ''' <summary>
    ''' Assigns, rather than appends, a contact restriction for reporting-portal users: a
    ''' ContactType starting with D limits rows to the user's DistrictID attribute, and one starting
    ''' with M limits them to the user's own ContactID. Other types, or a D type without a
    ''' DistrictID attribute, leave strRestrictions unchanged.
    ''' </summary>
    Public Sub AppendPortalRestrictions(ByRef Sys As CommonSystem.clsSystem, ByRef strRestrictions As String)
        Dim l_strContactType As String

        ' ContactType is in Attributes only when ValidPortalUser ran with this same session flag
        ' set, which is the precondition for the lookup below.
        If (Sys.WebParent.Session("DORLEDEXReportingPortal")) Then
            l_strContactType = Sys.objSecurity.Attributes("ContactType")

            ' The D and M checks upper-case the value first, so lower-case types match as well.
            If l_strContactType.ToUpper().StartsWith("D") Then
                If (Sys.objSecurity.Attributes.ContainsKey("DistrictID")) Then
                    strRestrictions = " (Results_Contacts.DistrictID = '" & Sys.objSecurity.Attributes("DistrictID") & "')"
                End If
            ElseIf l_strContactType.ToUpper().StartsWith("M") Then
                ' UserNbr holds the portal user's ContactID, set by ValidPortalUser. Example:
                ' UserNbr 42 gives " (Results_Contacts.ContactID = 42)".
                strRestrictions = " (Results_Contacts.ContactID = " & Sys.objSecurity.UserNbr & ")"
            End If

        End If
    End Sub

    ''' <summary>
    ''' Checks a regular user against SecUsers, looked up by the xx_crypt form of the upper-cased
    ''' ID, and only among users with WAM or ValroRix set. On success it copies identity, access
    ''' flags and group data into Sys.objSecurity. When a password is required it either checks the
    ''' stored one or, when a reset is pending, stores the new password and clears the reset flag.
    ''' When no password is required any password is accepted.
    ''' </summary>
    Private Function ValidR4WUser(ByRef Sys As CommonSystem.clsSystem, _
       ByVal strUserId As String, _
       ByVal strPassword As String, _
       ByVal v_strNewPassword As String, _
       ByRef r_strMessage As String) As Boolean

        Dim l_rsUser As New CommonDBLayer.Arrayset
        Dim l_strSQL As String
        Dim l_strPassRequired As String
        Dim l_strIndicator2 As String

        ' Field4 holds the encrypted user ID; the LEFT JOINs mean a user without a group or
        ' employee contact still gets a row, with empty group and ContactType values.
        l_strSQL = "SELECT SecUsers.RowID, SecUsers.Field1 As UserNbr, SecUsers.Field5 As Indicator2, " & _
                   "SecUsers.Field6 As Password2, SecUsers.Field2 As FirstName, SecUsers.Field3 As LastName, " & _
                   "SecUsers.Field8 As PassRequired, SecUsers.Field9 As Group2, UserID As ProperUserID, " & _
                   "LimitToAssigned, OverRidePrivateFlag, WAM, ValroRix, SECGROUPS.FIELD2, LOGINALLOWED, " & _
                   "Results_Contacts.ContactType, AllowMassUpdate, DisableDelete " & _
                   "FROM SecUsers LEFT OUTER JOIN SecGroups on SecUsers.FIELD9 = SecGroups.FIELD1 " & _
                   "LEFT JOIN Results_Contacts ON SecUsers.EmployeeContactID = Results_Contacts.ContactID " & _
                   "WHERE SecUsers.Field4 = '" & xx_crypt(strUserId) & "' AND (WAM <> 0 OR ValroRix <> 0)"

        ' A failed query and an unknown ID both give the same invalid-UserID message.
        If Sys.objCommonDB.OpenArraySet(l_strSQL, l_rsUser) Then
            If Not l_rsUser.IsEmptySet Then
                ' Any LOGINALLOWED value other than an exact Y, including empty, blocks the login.
                If Not l_rsUser.DefField("LOGINALLOWED").Value.ToString().Equals("Y") Then
                    r_strMessage = "Login Error - Login not allowed."
                    ValidR4WUser = False
                    Exit Function
                End If
                ' A plain Y counts directly; any other value is decoded first, so the column may
                ' hold either the plain or the encrypted flag.
                l_strPassRequired = IIf(Trim(l_rsUser.DefField("PASSREQUIRED").Value) = "Y", "Y", xx_uncrypt(CC(l_rsUser.DefField("PASSREQUIRED").Value)))
                ' The reset indicator becomes Y when the column is blank, when it holds a plain Y,
                ' or when its decoded value is Y.
                l_strIndicator2 = IIf(Len(Trim(l_rsUser.DefField("INDICATOR2").Value)) = 0, "Y", xx_uncrypt(l_rsUser.DefField("INDICATOR2").Value))
                l_strIndicator2 = IIf(Trim(l_rsUser.DefField("INDICATOR2").Value) = "Y", "Y", l_strIndicator2)
                ' A user with no stored password is always sent through the reset path, whatever
                ' the indicator column says.
                If Len(Trim(l_rsUser.DefField("Password2").Value)) = 0 Then l_strIndicator2 = "Y"
                If l_strIndicator2 = "N" AndAlso Len(Trim(l_rsUser.DefField("Password2").Value)) = 0 Then l_strIndicator2 = "Y"
                ' Only an exact Y requires a password; any other value falls to the final Else,
                ' which logs the user in without a password check.
                If l_strPassRequired = "Y" Then
                    If Len(strPassword) > 0 Then
                        If l_strIndicator2 = "Y" Then
                            ' With a reset pending and no new password, the user is sent back to
                            ' the login page to supply one; ValidR4WUser is False.
                            If Len(v_strNewPassword) = 0 Then
                                GetUserID(Sys, "Please Reset Password.", True, strUserId, strPassword)
                                ValidR4WUser = False
                            ElseIf v_strNewPassword = strPassword Then
                                ' The new password must equal the password just entered, acting as
                                ' confirmation. Field5 then stores the encrypted N so later logins
                                ' use the normal check, and Field6 stores the encrypted new
                                ' password.
                                l_strSQL = "UPDATE SecUsers " & _
                                           "SET Field5 = '" & xx_crypt("N") & "', Field6 = '" & xx_crypt(v_strNewPassword) & "' " & _
                                           "WHERE Field4 = '" & xx_crypt(strUserId) & "'"
                                If Not Sys.objCommonDB.ExecuteSQL(l_strSQL) Then
                                    ValidR4WUser = False
                                    r_strMessage = "Login Error - Unable to open the database!! Try again later!!"
                                    Exit Function
                                End If
                                ' UserID and Password are set before UserString because
                                ' FormatUserString encodes those two values.
                                Sys.objSecurity.RowID = l_rsUser.DefField("RowID").Value
                                Sys.objSecurity.UserID = strUserId
                                Sys.objSecurity.Password = strPassword
                                Sys.objSecurity.UserNbr = Val(xx_uncrypt(NC(l_rsUser.DefField("UserNbr").Value)))
                                ' UserNbr and Group go through Val, so a value that does not
                                ' decode to a number becomes 0.
                                Sys.objSecurity.UserString = FormatUserString(Sys)
                                Sys.objSecurity.FirstName = xx_uncrypt(l_rsUser.DefField("FirstName").Value)
                                Sys.objSecurity.LastName = xx_uncrypt(l_rsUser.DefField("LastName").Value)
                                Sys.objSecurity.Group = Val(xx_uncrypt(l_rsUser.DefField("Group2").Value))
                                Sys.objSecurity.ProperUserID = l_rsUser.DefField("ProperUserID").Value
                                Sys.objSecurity.LimitToAssigned = l_rsUser.DefField("LimitToAssigned").Value = "Y"
                                Sys.objSecurity.OverridePrivateFlag = l_rsUser.DefField("OverridePrivateFlag").Value = "Y"
                                Sys.objSecurity.WAM = l_rsUser.DefField("WAM").Value <> 0
                                Sys.objSecurity.ValroRix = l_rsUser.DefField("ValroRix").Value <> 0

                                ' ValroRix users always count as employees; others only when the
                                ' joined contact's ContactType starts with E in any case.
                                If Sys.objSecurity.ValroRix Then
                                    Sys.objSecurity.IsEmployee = True
                                Else
                                    If Len(Trim(l_rsUser.DefField("ContactType").Value)) > 0 Then
                                        Sys.objSecurity.IsEmployee = l_rsUser.DefField("ContactType").Value.ToString().ToUpper().StartsWith("E")
                                    Else
                                        Sys.objSecurity.IsEmployee = False
                                    End If

                                End If

                                Sys.objSecurity.DisableDelete = l_rsUser.DefField("DisableDelete").Value = "Y"

                                ' Field2 here is the joined SecGroups column; administrators are
                                ' recognised by its decoded, upper-cased name.
                                Sys.objSecurity.SystemAdmin = UCase(xx_uncrypt(l_rsUser.DefField("Field2").Value)) = "ADMINISTRATORS"
                                ' Depends on SystemAdmin set on the line above, so administrators
                                ' always get mass update whatever the column holds.
                                Sys.objSecurity.AllowMassUpdate = l_rsUser.DefField("AllowMassUpdate").Value = "Y" OrElse Sys.objSecurity.SystemAdmin
                                ValidR4WUser = True
                            Else
                                GetUserID(Sys, "Passwords Must be the Same.", True, strUserId, strPassword)
                                ValidR4WUser = False
                            End If
                        ElseIf UCase(xx_uncrypt(l_rsUser.DefField("Password2").Value)) = UCase(strPassword) Then
                            ' Normal password match: decoded Field6 compared with the entered
                            ' password, both upper-cased. The objSecurity fields are filled in the
                            ' same way as after a reset.
                            Sys.objSecurity.RowID = l_rsUser.DefField("RowID").Value
                            Sys.objSecurity.UserID = strUserId
                            Sys.objSecurity.Password = strPassword
                            Sys.objSecurity.UserNbr = Val(xx_uncrypt(NC(l_rsUser.DefField("UserNbr").Value)))
                            Sys.objSecurity.UserString = FormatUserString(Sys)
                            Sys.objSecurity.Group = Val(xx_uncrypt(l_rsUser.DefField("Group2").Value))
                            Sys.objSecurity.ProperUserID = l_rsUser.DefField("ProperUserID").Value
                            Sys.objSecurity.FirstName = xx_uncrypt(l_rsUser.DefField("FirstName").Value)
                            Sys.objSecurity.LastName = xx_uncrypt(l_rsUser.DefField("LastName").Value)
                            Sys.objSecurity.LimitToAssigned = l_rsUser.DefField("LimitToAssigned").Value = "Y"
                            Sys.objSecurity.OverridePrivateFlag = l_rsUser.DefField("OverridePrivateFlag").Value = "Y"
                            Sys.objSecurity.WAM = l_rsUser.DefField("WAM").Value <> 0
                            Sys.objSecurity.ValroRix = l_rsUser.DefField("ValroRix").Value <> 0

                            If Sys.objSecurity.ValroRix Then
                                Sys.objSecurity.IsEmployee = True
                            Else
                                If Len(Trim(l_rsUser.DefField("ContactType").Value)) > 0 Then
                                    Sys.objSecurity.IsEmployee = l_rsUser.DefField("ContactType").Value.ToString().ToUpper().StartsWith("E")
                                Else
                                    Sys.objSecurity.IsEmployee = False
                                End If

                            End If


                            Sys.objSecurity.DisableDelete = l_rsUser.DefField("DisableDelete").Value = "Y"

                            Sys.objSecurity.SystemAdmin = UCase(xx_uncrypt(l_rsUser.DefField("Field2").Value)) = "ADMINISTRATORS"
                            Sys.objSecurity.AllowMassUpdate = l_rsUser.DefField("AllowMassUpdate").Value = "Y" OrElse Sys.objSecurity.SystemAdmin
                            ValidR4WUser = True
                        Else
                            ValidR4WUser = False
                            r_strMessage = "Login Error - Invalid Password, try again!"
                        End If
                    Else
                        ValidR4WUser = False
                        r_strMessage = "Login Error - Please enter a Password!"
                    End If
                Else
                    ' Users without a required password reach this block with any password,
                    ' including an empty one, and get the same objSecurity setup.
                    Sys.objSecurity.RowID = l_rsUser.DefField("RowID").Value
                    Sys.objSecurity.UserID = strUserId
                    Sys.objSecurity.Password = strPassword
                    Sys.objSecurity.UserNbr = Val(xx_uncrypt(NC(l_rsUser.DefField("UserNbr").Value)))
                    Sys.objSecurity.UserString = FormatUserString(Sys)
                    Sys.objSecurity.Group = Val(xx_uncrypt(l_rsUser.DefField("Group2").Value))
                    Sys.objSecurity.ProperUserID = l_rsUser.DefField("ProperUserID").Value
                    Sys.objSecurity.FirstName = xx_uncrypt(l_rsUser.DefField("FirstName").Value)
                    Sys.objSecurity.LastName = xx_uncrypt(l_rsUser.DefField("LastName").Value)
                    Sys.objSecurity.LimitToAssigned = l_rsUser.DefField("LimitToAssigned").Value = "Y"
                    Sys.objSecurity.OverridePrivateFlag = l_rsUser.DefField("OverridePrivateFlag").Value = "Y"
                    Sys.objSecurity.WAM = l_rsUser.DefField("WAM").Value <> 0
                    Sys.objSecurity.ValroRix = l_rsUser.DefField("ValroRix").Value <> 0

                    If Sys.objSecurity.ValroRix Then
                        Sys.objSecurity.IsEmployee = True
                    Else
                        If Len(Trim(l_rsUser.DefField("ContactType").Value)) > 0 Then
                            Sys.objSecurity.IsEmployee = l_rsUser.DefField("ContactType").Value.ToString().ToUpper().StartsWith("E")
                        Else
                            Sys.objSecurity.IsEmployee = False
                        End If
                    End If


                    Sys.objSecurity.DisableDelete = l_rsUser.DefField("DisableDelete").Value = "Y"

                    Sys.objSecurity.SystemAdmin = UCase(xx_uncrypt(l_rsUser.DefField("Field2").Value)) = "ADMINISTRATORS"
                    Sys.objSecurity.AllowMassUpdate = l_rsUser.DefField("AllowMassUpdate").Value = "Y" OrElse Sys.objSecurity.SystemAdmin
                    ValidR4WUser = True
                End If
            Else
                ValidR4WUser = False
                r_strMessage = "Login Error - Invalid UserID, try again!"
            End If
        Else
            ValidR4WUser = False
            r_strMessage = "Login Error - Invalid UserID, try again!"
        End If
    End Function

    ''' <summary>
    ''' Checks a portal user against Results_Contacts by PortalLoginUserName. A blank stored
    ''' password forces a reset, the reporting-portal rule below may force one too, and otherwise
    ''' the entered password must match the stored one, ignoring case. On success objSecurity gets
    ''' the contact's identity, fixed restricted flags (no mass update, delete disabled) and the
    ''' portal attributes. Passwords here are compared and stored without xx_crypt.
    ''' </summary>
    Private Function ValidPortalUser(ByRef Sys As CommonSystem.clsSystem, _
     ByVal strUserId As String, _
     ByVal strPassword As String, _
     ByVal v_strNewPassword As String, _
     ByRef r_strMessage As String) As Boolean

        Dim sSQL As New System.Text.StringBuilder
        Dim rsUser As New CommonDBLayer.Arrayset
        Dim sIndicator2 As String
        Dim alAttributes As System.Collections.ArrayList


        ' The attribute list must be fetched before building the SELECT, since its names become
        ' extra selected columns and later keys in Attributes.
        alAttributes = GetPortalSpecificAttributes(Sys)

        ' The first columns are needed by every portal login; attribute columns follow, each
        ' prefixed with a comma.
        sSQL.Append("SELECT RowID, ContactID, FirstName, LastName, DisplayName, PortalLoginUserName, PortalLoginPassword ")
        For Each l_strAttributeName As String In alAttributes
            sSQL.Append(String.Concat(", ", l_strAttributeName))
        Next
        sSQL.Append(" FROM Results_Contacts")
        ' If several contacts share the user name, the values are read from the recordset's
        ' current row only.
        sSQL.Append(String.Concat(" WHERE PortalLoginUserName = '", ApostropheConvert(strUserId), "'"))

        If Sys.objCommonDB.OpenArraySet(sSQL.ToString(), rsUser) Then
            If (Not rsUser.IsEmptySet) Then

                ' A blank stored password means the contact has never set one, so a reset is
                ' required.
                If (Len(Trim(rsUser.DefField("PortalLoginPassword").Value)) = 0) Then
                    sIndicator2 = "Y"
                Else
                    sIndicator2 = "N"
                End If

                Dim l_strSsn As String
                Dim l_strPass As String
                Dim l_intDORLEDEX As Integer

                ' Sys.Customer is checked for Nothing before Equals, so an unset customer simply
                ' disables the rule below.
                If Not IsNothing(Sys.Customer) AndAlso Sys.Customer.Equals("DORLEDEX") Then
                    l_intDORLEDEX = 1
                Else
                    l_intDORLEDEX = 0
                End If

                ' The rule applies only when the reporting-portal session flag is also set, which
                ' is also when SSN is among the selected columns.
                If ((l_intDORLEDEX <> 0) AndAlso (Sys.WebParent.Session("DORLEDEXReportingPortal"))) Then
                    l_strSsn = rsUser.DefField("SSN").Value.ToString()
                    l_strPass = rsUser.DefField("PortalLoginPassword").Value.ToString()
                    ' the last 4 digits(org today) numbers of SSN will be password
                    If ((Right(UCase(l_strSsn), 4) = Right(UCase(l_strPass), 4)) AndAlso UCase(rsUser.DefField("PortalLoginPassword").Value) = UCase(strPassword)) Then
                        sIndicator2 = "Y"
                    End If
                End If

                ' The reset flow matches ValidR4WUser: no new password redirects to the login
                ' page, a new password equal to the entered one is saved and logs in, and a
                ' mismatch redirects with an error.
                If sIndicator2 = "Y" Then
                    If Len(v_strNewPassword) = 0 Then
                        GetUserID(Sys, "Please Reset Password.", True, strUserId, strPassword)
                        ValidPortalUser = False
                    ElseIf v_strNewPassword = strPassword Then
                        sSQL.Append(String.Concat("UPDATE Results_Contacts SET PortalLoginPassword = '", ApostropheConvert(v_strNewPassword), "'", " WHERE PortalLoginUserName = '", ApostropheConvert(strUserId), "'"))
                        If Not Sys.objCommonDB.ExecuteSQL(sSQL.ToString()) Then
                            ValidPortalUser = False
                            r_strMessage = "Login Error - Unable to open the database!! Try again later!!"
                            Exit Function
                        End If

                        ' Password is set before UserString because FormatUserString encodes it.
                        Sys.objSecurity.RowID = rsUser.DefField("RowID").Value
                        Sys.objSecurity.UserID = strUserId
                        Sys.objSecurity.Password = strPassword
                        ' UserNbr holds the ContactID, which AppendPortalRestrictions later uses
                        ' to limit M-type users to their own contact.
                        Sys.objSecurity.UserNbr = rsUser.DefField("ContactID").Value
                        Sys.objSecurity.UserString = FormatUserString(Sys)
                        Sys.objSecurity.FirstName = rsUser.DefField("FirstName").Value
                        Sys.objSecurity.LastName = rsUser.DefField("LastName").Value
                        ' DisplayName becomes ProperUserID, the value the restriction builders
                        ' compare with AssignedTo.
                        Sys.objSecurity.ProperUserID = rsUser.DefField("DisplayName").Value
                        ' Portal users never get LimitToAssigned or OverridePrivateFlag, so the
                        ' restriction builders apply the private-flag rules to them.
                        Sys.objSecurity.LimitToAssigned = False
                        Sys.objSecurity.OverridePrivateFlag = False
                        Sys.objSecurity.WAM = False
                        Sys.objSecurity.ValroRix = False
                        Sys.objSecurity.IsEmployee = False
                        Sys.objSecurity.AllowMassUpdate = False
                        Sys.objSecurity.DisableDelete = True
                        Sys.objSecurity.Portal = GetPortalType(Sys)

                        ' Each attribute value is read by column name, converted to text and
                        ' trimmed before it is stored.
                        For Each l_strAttributeName As String In alAttributes
                            Sys.objSecurity.Attributes.Add(l_strAttributeName, CType(rsUser.Fields(l_strAttributeName), CommonDBLayer.Field).Value.ToString().Trim())
                        Next
                        ValidPortalUser = True
                    Else
                        GetUserID(Sys, "Passwords must be the same.", True, strUserId, strPassword)
                        ValidPortalUser = False
                    End If
                ElseIf UCase(rsUser.DefField("PortalLoginPassword").Value) = UCase(strPassword) Then
                    ' Normal login with an existing password; objSecurity is filled exactly as
                    ' after a reset.
                    Sys.objSecurity.RowID = rsUser.DefField("RowID").Value
                    Sys.objSecurity.UserID = strUserId
                    Sys.objSecurity.Password = strPassword
                    Sys.objSecurity.UserNbr = rsUser.DefField("ContactID").Value
                    Sys.objSecurity.UserString = FormatUserString(Sys)
                    Sys.objSecurity.FirstName = rsUser.DefField("FirstName").Value
                    Sys.objSecurity.LastName = rsUser.DefField("LastName").Value
                    Sys.objSecurity.ProperUserID = rsUser.DefField("DisplayName").Value
                    Sys.objSecurity.LimitToAssigned = False
                    Sys.objSecurity.OverridePrivateFlag = False
                    Sys.objSecurity.WAM = False
                    Sys.objSecurity.ValroRix = False
                    Sys.objSecurity.IsEmployee = False
                    Sys.objSecurity.AllowMassUpdate = False
                    Sys.objSecurity.DisableDelete = True
                    Sys.objSecurity.Portal = GetPortalType(Sys)

                    For Each l_strAttributeName As String In alAttributes
                        Sys.objSecurity.Attributes.Add(l_strAttributeName, CType(rsUser.Fields(l_strAttributeName), CommonDBLayer.Field).Value.ToString().Trim())
                    Next
                    ValidPortalUser = True
                Else
                    ValidPortalUser = False
                    r_strMessage = "Login Error - Invalid Password, try again!"
                End If
            Else
                ValidPortalUser = False
                r_strMessage = "Login Error - Invalid Portal UserID, try again!"
            End If
        Else
            ValidPortalUser = False
            r_strMessage = "Login Error - Invalid Portal UserID, try again!"
        End If

    End Function

    ''' <summary>
    ''' Accepts one configured account: user ID and password must match the PORTAL_LOGIN_LanvoDor_ID
    ''' and PORTAL_LOGIN_LanvoDor_Password values from Sys, ignoring case. On success only UserID,
    ''' Password, UserString, the restricted flags and Portal are set; RowID, UserNbr and
    ''' ProperUserID are not assigned. v_strNewPassword is not used.
    ''' </summary>
    Private Function ValidLanvoDorPortalUser(ByRef Sys As CommonSystem.clsSystem, _
     ByVal strUserId As String, _
     ByVal strPassword As String, _
     ByVal v_strNewPassword As String, _
     ByRef r_strMessage As String) As Boolean

        Dim l_blnIsValidUser As Boolean = False

        Dim l_strLanvoDorID As String
        Dim l_strLanvoDorpwd As String

        ' The expected credentials come from system configuration values, not from a database row.
        l_strLanvoDorID = Sys.Value("PORTAL_LOGIN_LanvoDor_ID")
        l_strLanvoDorpwd = Sys.Value("PORTAL_LOGIN_LanvoDor_Password")

        ' The ID is checked first so a wrong ID and a wrong password produce different messages.
        If UCase(l_strLanvoDorID) = UCase(strUserId) Then
            If UCase(l_strLanvoDorpwd) = UCase(strPassword) Then
                Sys.objSecurity.UserID = strUserId
                Sys.objSecurity.Password = strPassword
                Sys.objSecurity.UserString = FormatUserString(Sys)
                Sys.objSecurity.LimitToAssigned = False
                Sys.objSecurity.OverridePrivateFlag = False
                Sys.objSecurity.WAM = False
                Sys.objSecurity.ValroRix = False
                Sys.objSecurity.IsEmployee = False
                Sys.objSecurity.AllowMassUpdate = False
                Sys.objSecurity.DisableDelete = True
                ' Portal records the portal type read again from the cookie.
                Sys.objSecurity.Portal = GetPortalType(Sys)

                l_blnIsValidUser = True
            Else
                r_strMessage = "Login Error - Invalid Password, try again!"
            End If
        Else
            r_strMessage = "Login Error - Invalid Portal UserID, try again!"
        End If

        Return l_blnIsValidUser

    End Function
    ''' <summary>
    ''' Creates an ADMIN user in SecUsers when none exists, so a new database always has one account
    ''' to sign in with. The return value is set to True at the start and never changed.
    ''' v_strPassword is not used.
    ''' </summary>
    Private Function InitPass(ByRef Sys As CommonSystem.clsSystem, ByVal v_strPassword As String) As Boolean

        Dim l_rsSecurity As New CommonDBLayer.Arrayset
        Dim l_strSQL As String
        Dim l_intUserNbr As Integer = 0

        InitPass = True

        ' Counts users whose Field4 equals the encrypted ADMIN ID, the same encoding ValidR4WUser
        ' uses to find users.
        l_strSQL = "SELECT Count(*) As CountOfUsers FROM SecUsers WHERE field4 = '" & xx_crypt("ADMIN") & "'"

        '.. THIS IS JUST A HACK TO CREATE THE FIRST USER IF IT DOESN'T EXIST
        If Sys.objCommonDB.OpenArraySet(l_strSQL, l_rsSecurity) Then
            If Not l_rsSecurity.IsEmptySet Then
                ' Only a count of exactly 0 creates the user; an empty result or failed query
                ' leaves SecUsers unchanged.
                If l_rsSecurity.DefField("CountOfUsers").Value = 0 Then
                    ' NewSeqID supplies the next UserNbr, which is encrypted into field1 like the
                    ' other fields.
                    l_intUserNbr = NewSeqID(Sys.objCommonDB, "SecUsers", "UserNbr", "SeqNumbers", "UserNbr", True)
                    '.. CREATE an ADMINISTRATOR and put him on the ADMINISTRATOR Group.
                    l_strSQL = "INSERT INTO SecUsers (field1, field2, field3, field4, field5, field7, field8) " & _
                               "VALUES ('" & xx_crypt(l_intUserNbr) & "', '" & xx_crypt("Administrator") & _
                                        "', '" & xx_crypt("Administrator") & _
                                        "', '" & xx_crypt("ADMIN") & _
                                        "', '" & xx_crypt("Y") & _
                                        "', '" & xx_crypt("Y") & _
                                        "', '" & xx_crypt("Y") & "')"
                    Sys.objCommonDB.ExecuteSQL(l_strSQL)
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Rebuilds a connection string from OLEDBConnect by position: the first three values, taken as
    ''' database, server and Trusted_Connection in that order, are combined with OLEDBUserID and
    ''' OLEDBPassword. Example: "Initial Catalog=Db1;Data Source=Srv;Trusted_Connection=no;" gives
    ''' "Server=Srv;Database=Db1;User ID=...;Password=...;Trusted_Connection=no;". Key names are
    ''' ignored, so the order of the first three pairs decides the result.
    ''' </summary>
    Public Function BuildRENVARELConnectionString(ByRef Sys As CommonSystem.clsSystem) As String

        ' Each value runs from just after an equals sign to the next semicolon; a value containing
        ' = or ; would shift every later position.
        Dim l_intLeft1 As Integer = Sys.objCommonDB.OLEDBConnect.IndexOf("=")
        Dim l_intLeft2 As Integer
        Dim l_intLeft3 As Integer

        Dim l_intRight1 As Integer = Sys.objCommonDB.OLEDBConnect.IndexOf(";")
        Dim l_intRight2 As Integer
        Dim l_intRight3 As Integer

        ' Each search starts from the previous end position, so the pairs are read strictly left
        ' to right.
        l_intLeft2 = Sys.objCommonDB.OLEDBConnect.IndexOf("=", l_intRight1)
        l_intRight2 = Sys.objCommonDB.OLEDBConnect.IndexOf(";", l_intLeft2)
        l_intLeft3 = Sys.objCommonDB.OLEDBConnect.IndexOf("=", l_intRight2)
        l_intRight3 = Sys.objCommonDB.OLEDBConnect.IndexOf(";", l_intLeft3)

        ' If a semicolon is missing after any of the first three values, IndexOf returns -1 and
        ' Substring throws ArgumentOutOfRangeException.
        Dim l_strDatabase As String = Sys.objCommonDB.OLEDBConnect.Substring(l_intLeft1 + 1, l_intRight1 - l_intLeft1 - 1)
        Dim l_strServerName As String = Sys.objCommonDB.OLEDBConnect.Substring(l_intLeft2 + 1, l_intRight2 - l_intLeft2 - 1)
        Dim l_strTrusted_Connection As String = Sys.objCommonDB.OLEDBConnect.Substring(l_intLeft3 + 1, l_intRight3 - l_intLeft3 - 1)

        ' The credentials come from separate OLEDBUserID and OLEDBPassword properties rather than
        ' from the parsed string.
        Return "Server=" & l_strServerName & ";Database=" & l_strDatabase & ";User ID=" & Sys.objCommonDB.OLEDBUserID & ";Password=" & Sys.objCommonDB.OLEDBPassword & ";Trusted_Connection=" & l_strTrusted_Connection & ";"

    End Function

End Module
