Partial Module QBIDAO
    ''' <summary>
    ''' Returns ORDERSDETAILID of the first matching line, or 0. Passing v_lngResInvNo as zero or
    ''' less (the default is -1) searches every invoice.
    ''' </summary>
    Public Function IsQBLineInOrderDetails(ByVal r_strQBListID As String, Optional ByVal v_lngResInvNo As Integer = -1) As Integer
        Dim strSQL As String
        Dim varArray As Object
        varArray = Nothing
        On Error GoTo Errorhandler

        '   Checks for an existing QB line id value in OrderDetails.    Only QB lines which are also in the Items List
        '  (These seem to be the ones that are broken in the db)
        '  Adding line id's are stamped in each line of an invoice which makes it easy to find lines in OrderDetails.
        strSQL = "SELECT QBI_TxnLineID, ORDERSDETAILID  From Results_OrdersDetail WHERE  " _
            & "QBI_TxnLineID = '" & ApostropheConvert(r_strQBListID) & "'"

        If v_lngResInvNo > 0 Then
            strSQL = strSQL & " And InvoiceID = " & v_lngResInvNo
        End If


        If Program.CommonDB.OpenSQL(strSQL, varArray, Nothing, False) Then

            If IsArray(varArray) Then
                ' Only the first row is used if several detail lines carry the same line id.
                IsQBLineInOrderDetails = varArray(0, 1)
            Else
                IsQBLineInOrderDetails = 0
            End If

        End If

        Exit Function

Errorhandler:

        Dim intReply As Integer

        ' End stops the whole application after the message, so callers never see a return value
        ' on error.
        MsgBox("Please report this error to Results: IsQBLineInOrderDetails " & Err.Erl & " " & ErrorToString)

        End

    End Function

    ''' <summary>
    ''' Returns the AssociateID of the first matching row, or 0. The raw rows are passed back so
    ''' callers can read ContactID from column 4.
    ''' </summary>
    Public Function IsQBListIDInAssociates(ByVal r_strQBListID As String, Optional ByRef r_strAssociateTypeInfo As String = "", Optional ByRef r_varContArray As Object = Nothing) As Integer

        '================================================================
        '  Returns the AssociateID (positive integer) if found, else 0
        '================================================================
        Dim lngRetVal As Integer
        Dim strSQL As String
        Dim varContArray As Object
        Dim strAssocType As String
        varContArray = Nothing

        '' check to see if the contact is in the associates table - we only want one instance of that contact

        strSQL = "SELECT AssociateID, QBI_ListID, AssociateType, DisplayName, ContactID   " _
                & "From Results_ContactAssociates  " _
                & "WHERE QBI_ListID = '" & ApostropheConvert(r_strQBListID) & "';"

        lngRetVal = 0

        If Program.CommonDB.OpenSQL(strSQL, varContArray, Nothing, False) Then
            ' r_varContArray is set whenever the query ran, even when it returned no rows and is
            ' not an array.
            r_varContArray = varContArray
            If IsArray(varContArray) Then

                ' Val turns a null or non-numeric id into 0, which reads as not found.
                lngRetVal = Val(varContArray(0, 0))
                strAssocType = varContArray(0, 2)

            End If
        End If

        IsQBListIDInAssociates = lngRetVal

    End Function

    Public Function IsQBListIDInContacts(ByVal r_strQBListID As String, Optional ByRef r_strContactTypeInfo As String = "", Optional ByRef r_varContArray As Object = Nothing) As Integer

        '================================================================
        '  Returns the ContactID (positive integer) if found, else 0
        '  Puts contact type info into r_strContactTypeInfo
        '================================================================
        Dim lngRetVal As Integer
        Dim strSQL As String
        Dim varContArray As Object
        Dim strContType As String
        varContArray = Nothing

        strSQL = "SELECT ContactID, QBI_ListID, ContactType, DisplayName, InvBalanceDue, ContactSalesRep  " _
                & "From Results_Contacts  " _
                & "WHERE QBI_ListID = '" & ApostropheConvert(r_strQBListID) & "';"

        lngRetVal = 0

        If Program.CommonDB.OpenSQL(strSQL, varContArray, Nothing, False) Then
            r_varContArray = varContArray
            If IsArray(varContArray) Then
                lngRetVal = Val(varContArray(0, 0))
                strContType = varContArray(0, 2)
                ' The result has the form contact type, then "|", then the GetContactTypeCVEN
                ' result for that type.
                r_strContactTypeInfo = strContType & "|" & GetContactTypeCVEN(strContType)
            End If
        End If

        IsQBListIDInContacts = lngRetVal

    End Function

    ''' <summary>
    ''' Returns 1 or 0, not an id; the matched row goes back in r_varContArray. The OR on Code still
    ''' finds a project whose list id changed in the accounting program.
    ''' </summary>
    Public Function IsQBListIDInProjects(ByVal r_strQBListID As String, _
        ByVal v_strQBJobName As String, _
         Optional ByRef r_strProjectTypeInfo As String = "", _
         Optional ByRef r_varContArray As Object = Nothing _
         ) As Long
        '=================================================================
        ' Searches the Results_Projects table for the project name, or list id from the accounting program
        ' Returns 1 if found, zero if not found
        '=================================================================
        Dim strSQL As String
        Dim vArray As Object
        vArray = Nothing
        Dim lngRetVal As Long
        Dim vName As String
        Dim myArray(1, 1) As String
        On Error GoTo ErrorHandler

        strSQL = "SELECT Code, QBI_ListID, ProjectType, ContactID, AssociateID   " _
                         & " From Results_Projects " _
                         & " WHERE QBI_ListID = '" & ApostropheConvert(r_strQBListID) & "' or Code = " & SQLString(v_strQBJobName)

        lngRetVal = 0 ''default to not found


        If Program.CommonDB.OpenSQL(strSQL, vArray, Nothing, False) Then ''(this project/sub is in our table)-- if the sql search has no problems and gets a valid result, 
            r_varContArray = vArray
            If IsArray(vArray) Then
                lngRetVal = 1
                vName = vArray(0, 2)  'projecttype, index 2

                'update the QBListID if there's a change (new one in vArray(0,1) may be blank orit could be diff
                If r_strQBListID <> "" And r_strQBListID <> vArray(0, 1) Then
                    strSQL = "Update Results_Projects SET QBI_ListID = " & SQLString(r_strQBListID)
                    ' This keys on Code, so every project row with this code gets the new list id.
                    strSQL = strSQL & " WHERE Code = " & SQLString(v_strQBJobName)  'careful!
                    Program.CommonDB.ExecuteSQL(strSQL)
                End If
            End If

        End If

        IsQBListIDInProjects = lngRetVal 'positive = found in our table

        Exit Function

ErrorHandler:

        MsgBox("Please report this error to Results:  IsQBListIDInProjects " & Err.Erl & " " & ErrorToString)

        End

    End Function

    ''' <summary>
    ''' Returns the PaymentID of the first match, or 0. r_varPayArray is set only when rows were
    ''' found.
    ''' </summary>
    Public Function IsQBPaymentInPayments(ByVal r_strQBListID As String, Optional ByRef r_varPayArray As Object = Nothing) As Integer

        Dim strSQL As String
        Dim varArray As Object
        varArray = Nothing

        strSQL = "SELECT QBI_TxnID, PaymentID, PaymentAmount, InvoiceID  " _
                         & "From Results_Payments " _
                         & "WHERE  QBI_TxnID = '" & ApostropheConvert(r_strQBListID) & "'"

        If Program.CommonDB.OpenSQL(strSQL, varArray, Nothing, False) Then
            If IsArray(varArray) Then
                ' Column 1 is PaymentID; column 0 is the list id that was searched for.
                IsQBPaymentInPayments = varArray(0, 1)
                r_varPayArray = varArray

            Else
                IsQBPaymentInPayments = 0
            End If

        End If

    End Function

    Public Function IsQBPayTypeIDInResults(ByVal r_strQBListID As String) As String
        ' Returns the payment type code (string), or "" if not found
        '=================================================================
        Dim strReturnType As String
        Dim strSQL As String
        Dim varArray As Object
        varArray = Nothing
        strReturnType = ""
        On Error GoTo ErrorHandler

        strSQL = "SELECT QBI_QBTYPELISTID, Code  " _
                         & "From Lookup_PaymentTypes " _
                         & "WHERE  QBI_QBTYPELISTID = '" & ApostropheConvert(r_strQBListID) & "'"

        If Program.CommonDB.OpenSQL(strSQL, varArray, Nothing, False) Then
            If IsArray(varArray) Then
                strReturnType = varArray(0, 1)
            Else
                strReturnType = ""
            End If

        End If

        IsQBPayTypeIDInResults = strReturnType
        Exit Function

ErrorHandler:

        MsgBox("Please report this error to Results: IsQBTypeListIDInResults " & Err.Erl & " " & ErrorToString)

        End

    End Function

    ''' <summary>
    ''' Matches only an exact DisplayName under that ContactID.
    ''' </summary>
    Public Function IsQBPersonInAssociates(ByVal v_strName As String, ByVal v_lngContactID As Integer) As Integer
        'Returns the associate ID (positive integer) if found, else 0
        'do we only want complete names or should we be calling a smaller list here

        Dim lngRetVal As Integer
        Dim strSQL As String
        Dim varContArray As Object
        varContArray = Nothing

        '' Here the call is supposed to be for name needs to be the fullname ( firstname, middlename, lastname  - replace with GCN(GFN, GMN, GLN)

        strSQL = "SELECT AssociateID " _
                         & "From Results_ContactAssociates  " _
                         & "WHERE DisplayName = " & SQLString(v_strName) _
                         & " and ContactID = " & v_lngContactID
        lngRetVal = 0

        If Program.CommonDB.OpenSQL(strSQL, varContArray, Nothing, False) Then
            If IsArray(varContArray) Then
                lngRetVal = Val(varContArray(0, 0))
            End If
        End If

        IsQBPersonInAssociates = lngRetVal

    End Function

    ''' <summary>
    ''' intHowThere tells the caller how the contact was found: 0 not found, 1 by list id in
    ''' Contacts, 2 by name, 3 through an associate or project row, 4 through the parent's list id.
    ''' The checks run in that order, and each later check runs only while nothing has been found
    ''' yet.
    ''' </summary>
    Public Function IsQBPersonInContacts(ByVal v_strQBListID As String, ByVal r_strQBFullName As String, Optional ByRef intHowThere As Short = 0, Optional ByRef r_strContactTypeInfo As String = "", Optional ByVal v_blnCheckAssoc As Boolean = False, Optional ByRef r_lngAssocID As Integer = 0, Optional ByVal v_blnCheckParent As Boolean = False, Optional ByVal v_blnCheckProjects As Boolean = False) As Integer
        'Returns the contact ID (positive integer) if found, else 0
        'do we only want complete names or should we be calling a smaller list here?
        'Puts contact type info into r_strContactTypeInfo

        Dim lngRetVal As Integer
        Dim varContArray As Object
        Dim varName As Object
        Dim vName As String, ListID As Object
        varContArray = Nothing
        varName = Nothing
        Dim strMsg As String
        strMsg = ""
        Dim lngTempQBContactID As Integer
        Dim adoDataTable As DataTable
        adoDataTable = New DataTable

        '' PREPARE:  Default that associateid was notfound in the associates table
        r_lngAssocID = 0
        '' Next Section Checks Contacts table for an existing QBListID. If not, to add it from the Associates table
        '' We've noticed lately that Quickbooks sometimes changes the ListID on a client with sub projects every time they save
        '' a sub-project (changes the main customers ListID).    The job name is separated from the contact name by " | ".
        '' It is used to cross reference the contact from the accounting system
        '' Call IsQBListIDinContacts

        'first strip the job name from the accounting name string so we can find it in the contacts table by name
        r_strQBFullName = OffWithTheJob(r_strQBFullName, "", "*don't care*")

        intHowThere = 0  'assume that it is not there

        ' r_strContactTypeInfo is filled only by this list-id match and by the parent match; the
        ' associate, project and name paths leave it as it was.
        lngRetVal = IsQBListIDInContacts(v_strQBListID, r_strContactTypeInfo)  'te returned r_strContactTypeInfo plus anything else

        If lngRetVal > 0 Then  'found it we are done here
            intHowThere = 1

        Else  'are we doing the associates check - assume its not there in accounting
            If v_blnCheckAssoc Then
                '' Check in Associates
                r_lngAssocID = IsQBListIDInAssociates(v_strQBListID, strMsg, varContArray)  'so get the associates name
                If r_lngAssocID > 0 Then 'then find the contactID with it
                    ' In the associate row, column 4 is ContactID.
                    lngRetVal = varContArray(0, 4)  'contact ID is index 4
                    intHowThere = 3
                End If
            End If
            ''Check in projects?
            ''  (if selected by user - slow)
            If lngRetVal = 0 And (InStr(r_strQBFullName, " | ") > 0 Or v_blnCheckProjects) Then
                ' The project lookup can also rewrite QBI_ListID on the matching project rows.
                If IsQBListIDInProjects(v_strQBListID, r_strQBFullName, "", varContArray) > 0 Then  'put bingo in varContArray
                    ' In the project row, column 3 is ContactID.
                    lngRetVal = varContArray(0, 3)  'for another shot with the customer name, without projects attached
                    intHowThere = 3
                End If
            End If

            'Check the parent by ID
            ' If the record has a parent, and we haven't found it yet, try to get the parent.
            If lngRetVal = 0 And v_blnCheckParent And Program.g_intAccountingProgram = 1 Then
                Get25QBRecs3("CustomerParentByID", "01/01/2016", CDate("01/01/2016"), adoDataTable, 1, "", v_strQBListID, "", "", "ZZZY", "ZZZY", "")
                ' v_strQBListID is ByVal, so this overwrite stays local. From here on it holds the
                ' parent's list id, so if the parent is not in Contacts, a later name match passes
                ' the parent's id to SetContactQBListID.
                v_strQBListID = GetDTValue(adoDataTable, "<ParentRef>", 1)
                If v_strQBListID <> "" Then
                    lngRetVal = IsQBListIDInContacts(v_strQBListID, r_strContactTypeInfo)
                    If lngRetVal <> 0 Then
                        intHowThere = 4
                    End If
                End If
            End If
            ' still no.  Let's try just the name against the contacts table
            If (intHowThere = 0) Then

                If GetArrayOfContacts(r_strQBFullName, varName, "NAME", 0) Then
                    If IsArray(varName) Then
                        'back to our listid  - note that we could get multipile lisids and contactids
                        ' if there are multiple contacts with same name
                        ListID = Val(varName(0, 0))  'qbi_listid
                        vName = varName(0, 8) 'name of contacttype from the contacttypelist

                        ' Apparently we get all that match because there is no list order, only descending/ascending.    First one is the one we need
                        lngRetVal = ListID

                        ' When more than one contact has this name, the first row is still used.
                        ' The ambiguity is only logged at both levels and flagged as important.
                        If UBound(varName, 1) > 0 Then
                            'found more than one of the customers (jobs wth no listid details)  user is not listening
                            strMsg = "QB Customer or vendor: " & r_strQBFullName & " matched more than one Results contact!  Linked to: " & varName(0, 1) & " (# " & varName(0, 2) & ")"
                            g_blnImportantMsg = True
                            LogMe(strMsg, 0)
                            LogMe(strMsg, 1)

                        End If

                        ' This links the incoming list id to the contact matched by name.
                        lngTempQBContactID = SetContactQBListID(v_strQBListID, ListID, r_strQBFullName)

                        intHowThere = 2
                        g_lngImpMatchCount += 1    'cnt records that were matched
                    End If
                End If
            End If

        End If

        IsQBPersonInContacts = lngRetVal


    End Function

    Public Function IsQBSalesRepIDInSecUsers(ByVal r_strID As String, ByVal v_strCurSalesRep As String) As String
        ' Returns the user ID (string),  or "" if not found
        '
        '' 'where should we be storing the salesrep listid?
        ''=================================================================
        Dim strRetVal As String
        Dim strSQL As String
        Dim varArray As Object
        Dim lngC As Integer
        varArray = Nothing
        strRetVal = ""
        On Error GoTo ErrorHandler

        strSQL = "SELECT UserID From SecUsers WHERE  " _
                         & "QBI_QBSalesRepListID = '" & ApostropheConvert(r_strID) & "'"

        If Program.CommonDB.OpenSQL(strSQL, varArray, Nothing, False) Then
            If IsArray(varArray) Then
                strRetVal = varArray(0, 0)
                ' When several users share this sales rep list id and the current rep is one of
                ' them, the current rep is kept. This stops the selection from switching to
                ' whichever user comes first.
                If v_strCurSalesRep <> "" And UBound(varArray, 1) > 0 Then
                    '' 20170726 change to make sure the current selection if there are more than one user for the salesrep
                    '' remains selected (primary user)
                    For lngC = 0 To UBound(varArray, 1)
                        If v_strCurSalesRep = varArray(lngC, 0) Then
                            strRetVal = v_strCurSalesRep
                            Exit For
                        End If
                    Next
                End If
            Else
                strRetVal = ""
            End If
        End If

        IsQBSalesRepIDInSecUsers = strRetVal
        Exit Function

ErrorHandler:

        MsgBox("Please report this error to Results: IsQBSalesRepID " & Err.Erl & " " & ErrorToString)

        End

    End Function

    ''' <summary>
    ''' Matches by list id, by the first 10 characters of the term, or by the first 10 characters
    ''' with blanks removed. For example, "Net 30" also tries "Net30".
    ''' </summary>
    Public Function IsQBTermInInvoiceTerms(ByVal r_strQBTerm As String, ByVal r_strQBListID As String) As String
        ' Returns the Terms code (string),  or "" if not found
        '
        '''=================================================================
        Dim strRetVal As String
        Dim strSQL As String
        Dim varArray As Object
        varArray = Nothing
        strRetVal = ""
        Dim strTerm As String
        On Error GoTo ErrorHandler

        strTerm = Replace(r_strQBTerm, " ", "")  'remove the blanks

        strSQL = "SELECT Code From Lookup_InvoiceTerms WHERE  " _
                         & "QBI_QBTypeListID = '" & ApostropheConvert(r_strQBListID) & "' OR  " _
                         & "Code = '" & ApostropheConvert(Left(r_strQBTerm, 10)) & "' OR  " _
                         & "Code = '" & ApostropheConvert(Left(strTerm, 10)) & "'"

        If Program.CommonDB.OpenSQL(strSQL, varArray, Nothing, False) Then
            If IsArray(varArray) Then
                strRetVal = varArray(0, 0)
            End If
        End If

        IsQBTermInInvoiceTerms = strRetVal
        Exit Function

ErrorHandler:

        MsgBox("Please report this error to Results: IsQBTermInInvoiceTerms " & Err.Erl & " " & ErrorToString)

        End

    End Function

    ''' <summary>
    ''' v_strTableExtra picks the table and key names. "" gives Results_OrdersDetail keyed by
    ''' OrdersDetailID with InvoiceID. "Sales" gives Results_SalesOrdersDetail, SalesOrdersDetailID
    ''' and SalesOrderID. "Purchase" gives Results_PurchaseOrdersDetail, PurchaseOrdersDetailID and
    ''' PurchaseOrderID. "Estimate" and "Quote" both give Results_QuotesDetail, QuotesDetailID and
    ''' QuoteID.
    ''' </summary>
    Public Sub LoadNewDetailsArraySet(ByRef r_objSW As TorviLin.clsSW, _
                       ByVal l_lngNewDetailID As Integer, _
                       Optional ByRef l_arsSW As CommonDBLayer.Arrayset = Nothing, _
                       Optional ByVal v_strTableExtra As String = "")
        ' Syntax:  LoadNewDetailsArraySet r_objSW, l_lngNewDetailID, [l_arsSW]
        Dim strSQL As String
        Dim objSW As New CommonDBLayer.Arrayset
        Dim strFieldName As String
        Dim intNumFields As Short
        Dim intCtr As Short
        Dim strTempDetailsIDName As String
        Dim strTempInvoiceIDName As String
        Dim strOrdersDetail As String

        strTempInvoiceIDName = "InvoiceID"
        strTempDetailsIDName = v_strTableExtra & "OrdersDetailID"


        strOrdersDetail = "Results_" & v_strTableExtra & "OrdersDetail"

        'v_str determines which type of Quickbooks transaction this relates to

        If v_strTableExtra = "Sales" Then
            strTempInvoiceIDName = "SalesOrderID"
        End If
        If v_strTableExtra = "Purchase" Then
            ' The Purchase order ID Is the key id For the Orders Table
            strTempInvoiceIDName = "PurchaseOrderID"
        End If
        ' This branch overrides both the detail key and the table name, because quotes do not
        ' follow the v_strTableExtra & "OrdersDetail" pattern.
        If v_strTableExtra = "Estimate" Or v_strTableExtra = "Quote" Then
            strTempInvoiceIDName = "QuoteID"
            strTempDetailsIDName = "QuotesDetailID"
            strOrdersDetail = "Results_QuotesDetail"
        End If

        ' the "entity object model" -- how to add these in real time
        ' like a menu of database fields and tables.   In EOM the "object" is the Invoice name
        ' The fields for the invoice would be r_objSW.  InvoiceID, ContactID. etc.
        ' The table name is Results_Orders which refers to an external db so for the first part
        ' the view is int he db called XXX_Orders.
        '
        '  r_objSW is an "online" askme structure of field names and values -- a 2 dim/5 col modeless table where other programs can look at it.
        ' In looking at it from differnet program start we may need to know what the name of ID field is, the invoice number field etc


        strSQL = "SELECT d." & strTempInvoiceIDName & ", " _
         & "d." & strTempDetailsIDName & ", " _
         & "d.ContactID, d.ProductCode, "

        '' 20171015 need the str_trackqty per line updated here for every new line
        strSQL = strSQL & "p.TrackQtyOnHand AS str_TrackQty, "

        strSQL = strSQL & "d.QtyOrdered, d.QtyShipped, d.TotalPrice, " _
        & "d.TaxAmount, d.Taxable, d.OrderedDate "

        ' The RIGHT JOIN keeps the detail line even when its ProductCode has no Products row;
        ' str_TrackQty is then null.
        strSQL = strSQL & " FROM Results_Products as p RIGHT JOIN " & strOrdersDetail & " as d "
        strSQL = strSQL & " ON p.PRODUCTCODE = d.ProductCode "

        strSQL = strSQL & " WHERE " & strTempDetailsIDName & " = " & CStr(l_lngNewDetailID)

        '' this is an array of all the records (just one here for this field level search

        Program.CommonDB.OpenArraySet(strSQL, objSW)

        intNumFields = objSW.Fields.Count
        ' Arrayset fields are indexed from 1.
        For intCtr = 1 To intNumFields  'using the short index of the arrayset
            strFieldName = objSW.Fields(intCtr).Name  'get the name from arrayset for use later on a very similar structure
            'is it already here
            'after this line of syntax we are setting the value of the key/value pair
            If r_objSW.Fields.Contains(objSW.Fields(intCtr).name) Then
                r_objSW.Fields(objSW.Fields(intCtr).name).value = objSW.Fields(intCtr).Value  'objSW is an arrayset

            Else  'not here, add it
                AddSWField(r_objSW, objSW.Fields(intCtr).Value, objSW.Fields(intCtr).name)   'add the value and name from the arrayset

            End If
        Next

        l_arsSW = objSW

    End Sub

    ''' <summary>
    ''' The LEFT JOIN keeps payments with no matching product; str_TrackQty is then null.
    ''' </summary>
    Public Sub LoadNewPaymentObjSW(ByRef r_objSW As TorviLin.clsSW, _
            ByVal r_lngPaymentID As Integer, _
            Optional ByRef l_arsSW As CommonDBLayer.Arrayset = Nothing _
              )

        '' sets the columns in the Payment Object Screen Wizard Search to "look" like the entry for this id
        ''=================================================================
        '20171015 changed pmtcode  to productcode for new naming system on products-- 
        Dim strSQL As String
        Dim objSW As New CommonDBLayer.Arrayset
        Dim strFieldName As String
        Dim intNumFields As Short
        Dim intCtr As Short

        strSQL = "Select PaymentID, Results_Payments.ContactID, Results_Payments.ProductCode, PaymentAmount, InvoiceID, PaymentDate, "
        strSQL = strSQL & " IsUnapplied, TrackQtyOnHand as Str_TrackQty "
        strSQL = strSQL & " From Results_Payments " _
            & "Left Join Results_Products on Results_Payments.ProductCode = Results_Products.ProductCode "
        strSQL = strSQL & " Where PaymentID = " & CStr(r_lngPaymentID)

        Program.CommonDB.OpenArraySet(strSQL, objSW)

        intNumFields = objSW.Fields.Count
        For intCtr = 1 To intNumFields

            On Error GoTo errorhandler
            AddSWField(r_objSW, objSW.Fields(intCtr).Value, objSW.Fields(intCtr).Name)
            On Error GoTo 0
        Next

        l_arsSW = objSW
        Exit Sub

errorhandler:

        ' Error 457 is the Collection "key already associated" error. The existing field is
        ' removed and Resume runs AddSWField again, so the new value replaces the old one instead
        ' of failing.
        If Err.Number = 457 Then
            r_objSW.Fields.Remove(objSW.Fields(intCtr).Name)
            ' Resume repeats the AddSWField line that raised the error, not the line after it.
            Resume
        End If
        ' After the message and CloseQBIForm, execution leaves the Sub without setting l_arsSW.
        MsgBox("LoadNewPaymentObjSW -- Unexpected Error Number: " & ErrorToString)
        Call CloseQBIForm(Nothing)

    End Sub

    ''' <summary>
    ''' This first loads the line's current values under their plain names into r_objSW, then adds a
    ''' second copy prefixed "Dbl_Old". For example, TotalPrice is also stored as Dbl_OldTotalPrice.
    ''' </summary>
    Public Sub LoadOldDetailInfoIntoArrayset(ByVal r_lngDetailid As Object, _
        ByRef r_objSW As TorviLin.clsSW, _
        Optional ByVal v_strTableExtra As String = "")
        ' Syntax:  LoadOldDetailInfoIntoArrayset(DetailID, r_objSW, [v_strTableExtra])
        '   from the details object called from the invoice object
        Dim objSW As CommonDBLayer.Arrayset
        Dim strFieldName As String
        Dim intNumFields As String
        Dim intCtr As Short

        ' v_str determines which type of Quickbooks transaction this relates to
        ' create an arrayset of field name/values   could be from any of the line detail object tables

        LoadNewDetailsArraySet(r_objSW, r_lngDetailid, objSW, v_strTableExtra)

        intNumFields = objSW.Fields.Count  'number of fields in the arrayset

        For intCtr = 1 To intNumFields  'using the short index of the arrayset
            strFieldName = objSW.Fields(intCtr).name  'get the name from arrayset for use later on a very similar structure
            AddSWField(r_objSW, objSW.Fields(intCtr).Value, "Dbl_Old" & strFieldName)
        Next

    End Sub

    ''' <summary>
    ''' The product name is shortened before lookup, and IsQBItemInProducts supplies the ProductCode
    ''' used in the query.
    ''' </summary>
    Public Sub LoadProductArraySet(ByRef r_objSW As TorviLin.clsSW, _
                 ByVal r_strProductListID As String, _
                ByVal r_strQBProdName As String, _
            Optional ByRef l_arsSW As CommonDBLayer.Arrayset = Nothing)
        ' Syntax:  LoadProductArraySet r_objSW, ProductListID, QBProdName
        ' Assumptions:  This Sub requires that a Results_Products table
        '   row already exists
        ' Loads the object table wizard with an existing products record's
        ' values.
        '=================================================================
        Dim strSQL As String
        Dim objSW As CommonDBLayer.Arrayset
        Dim strFieldName As String
        Dim intNumFields As Short
        Dim intCtr As Short
        Dim strCode As String
        strCode = ""

        Dim strPName As String
        Dim strTemp As String
        strTemp = ""
        strPName = r_strQBProdName
        strPName = ShortenProdName(strPName, strTemp)  'may need the temp

        'does this product name exist, and which product was it?
        intCtr = IsQBItemInProducts(r_strProductListID, strPName, strCode, Nothing)

        'build the search sql using this new record linking id

        strSQL = "SELECT  p.ProductCode,  "
        strSQL = strSQL & "p.TrackQtyOnHand AS str_TrackQty "
        strSQL = strSQL & " FROM Results_Products as p "
        strSQL = strSQL & " WHERE ProductCode = '" & ApostropheConvert(strCode) & "'"

        'open the connection, search the table for the record in question according to our criteria
        Program.CommonDB.OpenArraySet(strSQL, objSW)

        intNumFields = objSW.Fields.Count
        For intCtr = 1 To intNumFields

            On Error GoTo errorhandler
            'add this to the object wizard which connects the two somehow
            AddSWField(r_objSW, objSW.Fields(intCtr).Value, objSW.Fields(intCtr).Name)
            On Error GoTo 0
        Next

        l_arsSW = objSW 'populated with the rows identified from above
        Exit Sub

errorhandler:

        ' Same duplicate-key handling as in LoadNewPaymentObjSW: the old field is dropped and the
        ' add is retried.
        If Err.Number = 457 Then
            r_objSW.Fields.Remove(objSW.Fields(intCtr).Name)
            Resume
        End If

        MsgBox("LoadProductArraySet -- Unexpected Error Number " & ErrorToString)

        Call CloseQBIForm(Nothing)

    End Sub

End Module
