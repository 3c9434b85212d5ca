' Helpers for SW record objects and the main window: resetting "converted" fields, checking that a
' class and project are chosen, refreshing open calendar tabs, picking the next tab number,
' stamping audit columns with SQL, discounting prices, mapping tables to key field names, and
' starting an associate from a contact. The routines do not call one another.
' NewAssociateFromContact depends on a global flag being set only for the length of its
' AddEditLinkedRecord call.
Imports Results.QBIGlobals
Imports Results.WinAPIUtilities
Imports TorviLin
Imports Telerik.WinControls.UI

Partial Module SWResults

    ''' <summary>
    ''' Resets each field whose name starts with "CONVERTED" in any case, choosing the reset value
    ''' by its last two letters. Every matching field is marked Changed, even when its suffix is not
    ''' ID, BY or ON.
    ''' </summary>
    Public Sub ClearConvertedFields(ByRef r_objSW As clsSW)
    Dim objSWField As SWField
    Dim v_strCode As String
    ' Never assigned, so "ON" fields receive DateTime's default value.
    Dim v_dtmDate As DateTime
        For Each objSWField In r_objSW.Fields
            If UCase(Left(objSWField.Name, 9)) = "CONVERTED" Then
                v_strCode = UCase(Right(objSWField.Name, 2))
                Select Case v_strCode
                    Case "ID"
                        objSWField.Value = 0
                    Case "BY"
                        objSWField.Value = ""
                    Case "ON"
                        objSWField.Value = v_dtmDate
                End Select
                objSWField.Changed = True
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns True unless a required code is blank, and shows one message for each blank code.
    ''' </summary>
    Public Function CheckForClassAndProject(ByVal r_objsw As clsSW, ByVal v_strThisWhat As String) As Boolean
        CheckForClassAndProject = True
        If Not isDORLEDEX Then
            ' Both checks always run, so the user can see two messages. The Project check is
            ' skipped when isDORLEDEX is set.
            If NullB(r_objsw.Fields("CategoryCode").value) = "" Then MsgBox("You must select a Project for this " & v_strThisWhat) : CheckForClassAndProject = False
        End If
        If NullB(r_objsw.Fields("ClassCode").value) = "" Then MsgBox("You must select a Class for this " & v_strThisWhat) : CheckForClassAndProject = False
    End Function

    Public Sub BindAllOpenCalendarForms()
        For v_iLoopCount As Integer = 0 To _mainForm.TabbedView.MdiChildren.Count - 1
            ' Matches on the runtime type name in any case, then casts so that BindAppointments
            ' can be called.
            If TypeName(_mainForm.TabbedView.MdiChildren(v_iLoopCount)).ToUpper = "CALENDARFORM" Then
                Dim c_objCal As CalendarForm = TryCast(_mainForm.TabbedView.MdiChildren(v_iLoopCount), CalendarForm)
                Call c_objCal.BindAppointments
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns one more than the highest trailing number on tabs whose text starts with
    ''' v_strTabName, or 0 when no tab matches. Example: "Contact 2" and "Contact 12" give 3 and 13,
    ''' so the result is 13.
    ''' </summary>
    Public Function GetLastTabNumber(ByVal mdi As Docking.RadDock, ByVal v_strTabName As String) As Integer
    Dim v_iFoundCount As Integer = 0
    Dim v_iMaxTabNumber As Integer = 0
    Dim v_iTabNumber As Integer
    Dim v_strTempName As String
        For iLoopCounter As Integer = 0 To mdi.MdiChildren.Count - 1
            v_strTempName = mdi.MdiChildren(iLoopCounter).Text
            If v_strTabName = Left(v_strTempName, Len(v_strTabName)) Then
                v_iFoundCount += 1
                ' Val of a slice that begins with a letter is 0, so 3, then 2, then 1 trailing
                ' characters are tried. For "Contact 2", "t 2" gives 0 and " 2" gives 2.
                v_iTabNumber = Val(Right(v_strTempName, 3))
                If v_iTabNumber = 0 Then v_iTabNumber = Val(Right(v_strTempName, 2))
                If v_iTabNumber = 0 Then v_iTabNumber = Val(Right(v_strTempName, 1))
                v_iTabNumber += 1
                If v_iTabNumber > v_iMaxTabNumber Then v_iMaxTabNumber = v_iTabNumber
            End If
        Next
        GetLastTabNumber = v_iMaxTabNumber
    End Function

    Public Sub SetUpdatedInfo(ByVal v_strTable As String, ByVal v_strIDField As String, ByVal v_intRecID As Integer, _
                              ByVal v_strRecID As String, ByVal v_blnAddedInfoAlso As Boolean)
        On Error GoTo Err_Trap
    Dim v_strSQL As String

        ' Sets UpdatedBy and UpdatedOn to the current user and time.
        v_strSQL = "Update " & v_strTable & " set UpdatedBy = " & SQLString(Security.ProperUserID) & ", UpdatedOn = " & SQLDate(Program.Sys.DB_Type, Now, Now)
        If v_blnAddedInfoAlso Then
            v_strSQL = v_strSQL & ", AddedBy = " & SQLString(Security.ProperUserID) & ", AddedOn = " & SQLDate(Program.Sys.DB_Type, Now, Now)
        End If
        ' Exactly one identifier must be given. If both or neither are set, no statement runs.
        If v_strRecID = "" And v_intRecID <> 0 Then
            v_strSQL = v_strSQL & " WHERE " & v_strIDField & " = " & v_intRecID
            CommonDB.ExecuteSQL(v_strSQL)
        End If
        If v_strRecID <> "" And v_intRecID = 0 Then
            v_strSQL = v_strSQL & " WHERE " & v_strIDField & " = " & SQLString(v_strRecID)
            CommonDB.ExecuteSQL(v_strSQL)
        End If

        Exit Sub
Err_Trap:
        MsgBox("Unexpected error in Set Updated Info: " & Err.Description)
        ' In testing mode, execution breaks into the debugger and then retries the failing line.
        If fnDMATesting() Then Stop : Resume
        Resume Exit_Sub
Exit_Sub:
        Exit Sub
    End Sub

    ''' <summary>
    ''' Takes a percentage off the price and rounds to 4 places. For example, price 200 at rate 15
    ''' gives 200 - 30 = 170.
    ''' </summary>
    Public Function CalculateDiscountedPrice(ByVal v_dblPrice As Double, ByVal v_dblDiscountRate As Double) As Double
        CalculateDiscountedPrice = SWUtilities.Round(v_dblPrice - v_dblPrice * v_dblDiscountRate / 100, 4)
    End Function

    ''' <summary>
    ''' KeyFieldType is returned by reference. It is "String" only for projects. An unknown table
    ''' gets a message and returns "" with type "Integer".
    ''' </summary>
    Public Function KeyFieldName(ByVal v_strTable As String, ByRef KeyFieldType As String) As String
        KeyFieldName = ""
        KeyFieldType = "Integer"
        Select Case v_strTable.ToUpper
            Case "RESULTS_CONTACTS" : KeyFieldName = "ContactID"
            Case "RESULTS_CONTACTASSOCIATES" : KeyFieldName = "AssociateID"
            Case "RESULTS_ACTIVITIES" : KeyFieldName = "ActivityID"
            Case "RESULTS_PROJECTS" : KeyFieldName = "Code" : KeyFieldType = "String"
            Case "RESULTS_ORDERS" : KeyFieldName = "InvoiceID"
            Case "RESULTS_SALESORDERS" : KeyFieldName = "SalesOrderID"
            Case "RESULTS_QUOTES" : KeyFieldName = "QuoteID"
            Case "RESULTS_PURCHASEORDERS" : KeyFieldName = "PurchaseOrderID"
            Case Else : MsgBox("Missing Key Field Name for table: " & v_strTable)
        End Select
    End Function


    Public Sub NewAssociateFromContact(v_objSWContact As clsSW)
        Call AddSWField(v_objSWContact, -1, "AssociateID")
        ' The flag is true only during the AddEditLinkedRecord call and is cleared right after it.
        G_blnGetNewAssociateValuesFromContact = True
        AddEditLinkedRecord(-1357, v_objSWContact, G_con_intTableContactAssociates, _
         "CMD_ADD_ASSOCIATE", "Results_ContactAssociates")
        G_blnGetNewAssociateValuesFromContact = False
        ' The contact's full name is stored globally after the linked-record call returns.
        G_strContactFullName = v_objSWContact.Fields("FullName").Value
    End Sub

End Module
