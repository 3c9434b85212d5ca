' Builds record-selection text in the {Table.Field} formula syntax used by Crystal Reports, and
' runs small existence, count and status queries through CommonDB. GetRecordRestrictionsCrystal
' joins a caller's filter to a per-user visibility clause picked from the Security settings and
' the table number, then adds table-specific clauses. The other functions each send one SQL
' statement through CommonDB.OpenArraySet or AtLeastOneRecordFound and reduce the result to a
' flag, a count or a validity boolean. Some of them show a message box when nothing matches.
#Region "Namespaces"

Imports CommonDBLayer
Imports Infragistics.Win.UltraWinTabbedMdi
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.UltraWinGrid
Imports System.Drawing
Imports Infragistics.Win.UltraWinToolbars
Imports Results.ScreenUtilities
Imports CommonScreens.LegacyMenu
Imports Results.ResultsClasses

#End Region

Partial Module SWResults
    ''' <summary>
    ''' Works in two stages: a visibility clause chosen by security mode, then a table-specific
    ''' clause. Each stage is joined to the text so far with " AND ". Example: with where "X=1",
    ''' LimitToAssigned on, a contacts table and user ID u1, the result is "X=1 AND
    ''' ({Results_Contacts.AssignedTo} = 'u1' OR {Results_Contacts.Private} = 'E')", assuming
    ''' ApostropheConvert leaves u1 unchanged.
    ''' </summary>
    Public Function GetRecordRestrictionsCrystal(ByVal v_lngTableNumber As Integer, ByVal v_strWhereClause As String) As String
        Dim v_strSQL As String

        ' A blank or whitespace-only clause gives an empty starting string, so later stages add no
        ' leading " AND ".
        If Len(Trim(v_strWhereClause)) > 0 Then
            v_strSQL = "(" & v_strWhereClause & ")"
        Else
            v_strSQL = ""
        End If

        ' LimitToAssigned takes precedence. OverridePrivateFlag is only consulted when it is off,
        ' and when OverridePrivateFlag is on no visibility clause is added at all.
        If Security.LimitToAssigned Then
            Select Case v_lngTableNumber
                Case G_con_intTableContacts, 130, 127, 41, 37
                    ' Each branch rebuilds from the caller's raw v_strWhereClause, so the
                    ' parentheses added above survive only when no case here matches.
                    v_strSQL = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") &
                               "({Results_Contacts.AssignedTo} = '" & ApostropheConvert(Security.ProperUserID) &
                               "' OR {Results_Contacts.Private} = 'E')"

                Case G_con_intTableProjects, 89
                    v_strSQL = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") &
                               "({Results_Projects.AssignedTo} = '" & ApostropheConvert(Security.ProperUserID) & "')"

                Case G_con_intTableProjects
                    v_strSQL = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") &
                               "({Results_Projects.AssignedTo} = '" & ApostropheConvert(Security.ProperUserID) & "')"

                Case 89
                    v_strSQL = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") &
                               "({Results_Projects.AssignedTo} = '" & ApostropheConvert(Security.ProperUserID) & "')"

                ' The assignee test is on Results_Activities, but the 'E' flag test is on
                ' Results_Contacts.
                Case G_con_intTableActivities, 90, G_con_intTableActivityServices
                    v_strSQL = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") &
                               "({Results_Activities.AssignedTo} = '" & ApostropheConvert(Security.ProperUserID) &
                               "' OR {Results_Contacts.Private} = 'E')"

                Case 43
                    v_strSQL = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") &
                               "({Results_Contacts.AssignedTo} = '" & ApostropheConvert(Security.ProperUserID) &
                               "' OR {Results_Contacts.Private} = 'E')"

                Case G_con_intTableContactAssociates
                    v_strSQL = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") &
                               "({Results_Contacts.AssignedTo} = '" & ApostropheConvert(Security.ProperUserID) &
                               "' OR {Results_Contacts.Private} = 'E')"

                Case 124
                    v_strSQL = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") &
                               "({Results_Contacts.AssignedTo} = '" & ApostropheConvert(Security.ProperUserID) &
                               "' OR {Results_Contacts.Private} = 'E')"

                Case G_con_intTableQuotes
                    v_strSQL = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") &
                               "({Results_Contacts.AssignedTo} = '" & ApostropheConvert(Security.ProperUserID) &
                               "' OR {Results_Contacts.Private} = 'E')"

                Case 45
                    v_strSQL = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") &
                               "({Results_Contacts.AssignedTo} = '" & ApostropheConvert(Security.ProperUserID) &
                               "' OR {Results_Contacts.Private} = 'E')"

                Case G_con_intTablePayments
                    v_strSQL = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") &
                               "({Results_Contacts.AssignedTo} = '" & ApostropheConvert(Security.ProperUserID) &
                               "' OR {Results_Contacts.Private} = 'E')"
                ' Expenses also pass when they have no contact (ContactID 0 or null), so unlinked
                ' expenses stay visible regardless of who they are assigned to.
                Case 42
                    v_strSQL = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") &
                               "(({Results_Contacts.AssignedTo} = '" & ApostropheConvert(Security.ProperUserID) &
                               "' OR {Results_Contacts.Private} = 'E')" &
                               " OR {Results_Expenses.ContactID} = 0 OR IsNull( {Results_Expenses.ContactID} ))"

            End Select
        ElseIf Not Security.OverridePrivateFlag Then
            ' In this mode only records marked Private = 'Y' are hidden from users other than the
            ' assignee; any other Private value passes.
            Select Case v_lngTableNumber
                Case G_con_intTableContacts, 130, 127, 41, 46
                    v_strSQL = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") &
                               "({Results_Contacts.AssignedTo} = '" & ApostropheConvert(Security.ProperUserID) & "'" _
                               & " OR {Results_Contacts.Private} <> 'Y')"

                Case G_con_intTableActivities, 90, G_con_intTableActivityServices
                    v_strSQL = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") &
                               "({Results_Activities.AssignedTo} = '" & ApostropheConvert(Security.ProperUserID) & "'" _
                               & " OR {Results_Activities.Private} <> 'Y')"

                Case 43
                    v_strSQL = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") &
                               "({Results_Contacts.AssignedTo} = '" & ApostropheConvert(Security.ProperUserID) & "'" _
                               & " OR {Results_Contacts.Private} <> 'Y')"

                Case G_con_intTableQuotes
                    v_strSQL = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") &
                               "({Results_Contacts.AssignedTo} = '" & ApostropheConvert(Security.ProperUserID) & "'" _
                               & " OR {Results_Contacts.Private} <> 'Y')"

                Case 45
                    v_strSQL = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") &
                               "({Results_Contacts.AssignedTo} = '" & ApostropheConvert(Security.ProperUserID) & "'" _
                               & " OR {Results_Contacts.Private} <> 'Y')"

                Case G_con_intTablePayments
                    v_strSQL = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") &
                               "({Results_Contacts.AssignedTo} = '" & ApostropheConvert(Security.ProperUserID) & "'" _
                               & " OR {Results_Contacts.Private} <> 'Y')"

                Case 42
                    v_strSQL = v_strWhereClause & IIf(Len(v_strWhereClause) > 0, " AND ", "") &
                               "(({Results_Contacts.AssignedTo} = '" & ApostropheConvert(Security.ProperUserID) & "'" _
                               & " OR {Results_Contacts.Private} <> 'Y')" &
                               " OR {Results_Expenses.ContactID} = 0 OR IsNull( {Results_Expenses.ContactID} ))"
            End Select
        End If

        ' The second stage appends to whatever the first stage produced, so these clauses apply
        ' whatever the security mode.
        Select Case v_lngTableNumber
            Case 71
                v_strSQL = v_strSQL & IIf(Len(v_strSQL) > 0, " AND ", "") &
                           "({Lookup_ContactCategoryCodes.IsProjectCode} = 'Y')"

            Case 9
                ' Leaves early with the accumulated text; the result is the same as falling
                ' through to the final assignment.
                Return v_strSQL

            Case G_con_intTableProjects
                ' Keeps non-opportunity projects and treats a null IsOpportunity as 'N'. Example:
                ' with no where clause and no security clause, the whole result is
                ' "(({Results_Projects.IsOpportunity} = 'N') OR
                ' IsNull({Results_Projects.IsOpportunity}))".
                v_strSQL = v_strSQL & IIf(Len(v_strSQL) > 0, " AND ", "") &
                           "(({Results_Projects.IsOpportunity} = 'N') " &
                           "OR IsNull({Results_Projects.IsOpportunity}))"

            Case 89
                ' Table 89 keeps only rows flagged as opportunities, the complement of the
                ' projects case above.
                v_strSQL = v_strSQL & IIf(Len(v_strSQL) > 0, " AND ", "") &
                           "({Results_Projects.IsOpportunity} = 'Y')"
        End Select

        GetRecordRestrictionsCrystal = v_strSQL

    End Function

    ''' <summary>
    ''' Returns the stored OpenSalesOrder value for one order. If the query fails or finds no row,
    ''' the result is "N", which is indistinguishable from a stored "N".
    ''' </summary>
    Public Function GetSalesOrderStatus(ByVal salesOrderID As Int32) As String
        ' The ID is an Int32, so it is formatted straight into the SQL with no quoting.
        Dim sql As String = String.Format("SELECT OpenSalesOrder FROM Results_SalesOrders WHERE SalesOrderID = {0}", salesOrderID)
        Dim recordset As Arrayset = Nothing
        Dim returnVal As String = "N"

        If CommonDB.OpenArraySet(sql, recordset) Then
            If Not recordset.IsEmptySet() Then
                returnVal = recordset.Fields("OpenSalesOrder").Value
            End If
        End If

        GetSalesOrderStatus = returnVal
    End Function

    ''' <summary>
    ''' Mirrors GetSalesOrderStatus for purchase orders: a missing row or failed query also yields
    ''' "N".
    ''' </summary>
    Public Function GetPurchaseOrderStatus(ByVal PurchaseOrderID As Int32) As String
        Dim sql As String = String.Format("SELECT OpenPurchaseOrder FROM Results_PurchaseOrders WHERE PurchaseOrderID = {0}", PurchaseOrderID)
        Dim recordset As Arrayset = Nothing
        Dim returnVal As String = "N"

        If CommonDB.OpenArraySet(sql, recordset) Then
            If Not recordset.IsEmptySet() Then
                returnVal = recordset.Fields("OpenPurchaseOrder").Value
            End If
        End If
        GetPurchaseOrderStatus = returnVal
    End Function

    ''' <summary>
    ''' Determines if a record from one table has children in another table using a where criteria
    ''' </summary>
    ''' <param name="childTable"></param>
    ''' <param name="whereCriteria">use SQL criteria without the "where"</param>
    ''' <param name="optionalMessage">shows a message if 0 found children</param>
    ''' <param name="count">returns the count of child records found</param>
    ''' <returns>true or false</returns>
    ''' <remarks></remarks>
    Public Function HasChildRecord(ByVal childTable As String, ByVal whereCriteria As String, Optional ByVal optionalMessage As String = "", Optional ByRef count As Integer = 0) As Boolean


        ' The result and the ByRef count both start at False/0, so a failed query reports no
        ' children to the caller. Example: childTable "Results_Activities" with whereCriteria
        ' "ContactID = 5" runs "SELECT COUNT(*) AS CountOfChildRecords FROM Results_Activities
        ' WHERE ContactID = 5"; a count of 3 returns True with count 3.
        HasChildRecord = False
        Dim sql As String
        Dim recordset As Arrayset = Nothing

        count = 0
        ' whereCriteria is inserted verbatim, so the caller must quote any string values inside
        ' it.
        sql = "SELECT COUNT(*) AS CountOfChildRecords FROM " & childTable & " WHERE " & whereCriteria
        If CommonDB.OpenArraySet(sql, recordset) Then
            If Not recordset.IsEmptySet() Then
                If recordset.Fields("CountOfChildRecords").Value > 0 Then
                    HasChildRecord = True
                    count = recordset.Fields("CountOfChildRecords").Value
                Else
                    ' The message appears only when the query succeeded and counted zero, and only
                    ' if the text is not blank. A failed query shows nothing.
                    If Len(Trim(optionalMessage)) > 0 Then
                        System.Windows.Forms.MessageBox.Show(optionalMessage)
                    End If
                End If
            End If
            ' Closed only inside the success branch, because recordset is only assigned when
            ' OpenArraySet succeeds.
            recordset.CloseArraySet()
        End If

    End Function

    ''' <summary>
    ''' Checks that an ID exists in a table and tells the user when it does not. An ID of 0 is
    ''' accepted without a query, so an empty selection counts as valid. Example: ID 12, description
    ''' "Contact", field ContactID, table Results_Contacts runs "Select ContactID from
    ''' Results_Contacts where ContactID = 12"; if no row comes back, the user is warned that
    ''' Contact '12' is not valid and the function returns False.
    ''' </summary>
    Public Function IsThisIDValid(ByVal v_lngID As Integer, ByVal v_strFieldDesc As String, ByVal v_str_Field As String, ByVal v_strTable As String) As Boolean
        Dim v_strSelect As String

        IsThisIDValid = True

        If v_lngID = 0 Then
            Exit Function
        End If

        ' The field and table names go into the SQL unquoted, so callers must pass real
        ' identifiers.
        v_strSelect = "Select " & v_str_Field & " from " & v_strTable & " where " & v_str_Field & " = " & v_lngID

        If Not AtLeastOneRecordFound(v_strSelect, Nothing) Then
            MsgBox("The " & v_strFieldDesc & " '" & v_lngID & "' is not Valid.  Use the Lookup button to select a Valid " & v_strFieldDesc & ".", MsgBoxStyle.Exclamation, "Invalid " & v_strFieldDesc)
            IsThisIDValid = False
        End If

    End Function


    ''' <summary>
    ''' A blank project code is accepted without a query; only a non-blank code must match
    ''' Results_Projects.Code.
    ''' </summary>
    Public Function IsThisProjectCodeValid(ByVal r_strProjectCode As String) As Boolean
        Dim v_strSelect As String

        IsThisProjectCodeValid = True

        If Len(Trim(r_strProjectCode)) = 0 Then
            Exit Function
        End If

        ' SQLString quotes the code for the SQL text. The selected ContactID column is irrelevant,
        ' because only the existence of a row is tested.
        v_strSelect = "Select ContactID from Results_Projects where Code=" & SQLString(r_strProjectCode)

        If Not AtLeastOneRecordFound(v_strSelect, Nothing) Then
            MsgBox("The Project Code '" & r_strProjectCode & "' is not Valid.  Use the Lookup button to select a Valid Project Code.", MsgBoxStyle.Exclamation, "Invalid Project Code")
            IsThisProjectCodeValid = False
        End If

    End Function

End Module
