' Supplies screen-wizard support for new records: a child-record count check, a lookup from a
' Results_Contacts row to its contact, and per-table defaults for a record about to be created.
' SWBeforeNew switches on the table number and fills DefField values, pairing most of them with
' Changed = True. Some tables get inline defaults, others go to helpers such as
' DefaultOrdersDetail and OrdersNew. After the switch it stamps AddedOn and AddedBy whatever the
' table is. Every query is a SQL string built in place and run through
' Sys.objCommonDB.OpenArraySet, and its results are read from the returned Arrayset.
Imports CommonSystem.clsSystem
Imports CommonDBLayer.Arrayset
Imports CommonDBLayer.Arraysets

Partial Public Module Lib_SW_Results

    ''' <summary>
    ''' Checks for child records.
    ''' </summary>
    ''' <param name="childTable">Name of the table to check.</param>
    ''' <param name="whereCriteria">Criteria to use for the where clause. Do not pass anything outside of the parantheses.</param>
    ''' <param name="count"></param>
    ''' <param name="optionalMessage">Optional message to display if there are no child records. If empty, no message is displayed.</param>
    ''' <returns>True, if child records exist, otherwise false.</returns>
    ''' <remarks>Example: HasChildRecord(Sys, RSW.TableName, "ContactID = <<ContactID>>")</remarks>
    Public Function HasChildRecord(ByRef Sys As CommonSystem.clsSystem, ByVal childTable As String, ByVal whereCriteria As String, Optional ByVal optionalMessage As String = "", Optional ByRef count As Integer = 0) As Boolean

        ' The result stays False unless the count query succeeds and returns a count above zero.
        Dim v_blnHasChildRecords As Boolean = False
        Dim rs As CommonDBLayer.Arrayset = Nothing
        ' Count is reset first, so a failed or empty query leaves the caller with 0 instead of
        ' whatever value it passed in.
        count = 0

        ' Both arguments are concatenated verbatim with no quoting, so the caller must supply a
        ' complete condition. For example, "ContactID = 42" produces "SELECT COUNT(*) AS
        ' CountOfChildRecords FROM <table> WHERE ContactID = 42".
        Dim strSQL As String = "SELECT COUNT(*) AS CountOfChildRecords FROM " & childTable & " WHERE " & whereCriteria

        ' If the query cannot be opened, the function returns False with count 0 and shows no
        ' message.
        If Sys.objCommonDB.OpenArraySet(strSQL, rs) Then

            If Not rs.IsEmptySet Then

                ' COUNT(*) yields a single row, so this one value decides the outcome.
                If rs.Fields("CountOfChildRecords").Value > 0 Then

                    v_blnHasChildRecords = True
                    ' Count gets the same value used in the test. Three child rows give True and
                    ' count = 3.
                    count = rs.Fields("CountOfChildRecords").Value

                ElseIf Len(Trim(optionalMessage)) > 0 Then

                    ' The message appears only when the query ran and found zero rows. A failed
                    ' query stays silent, and so does a blank or all-space message.
                    MsgBox(optionalMessage)

                End If

                ' The rowset is closed only on this non-empty path.
                rs.CloseArraySet()

            End If

        End If

        Return v_blnHasChildRecords

    End Function

#Region " Get Functions"

    ''' <summary>
    ''' Returns the Contact ID.
    ''' </summary>
    ''' <param name="Sys"></param>
    ''' <param name="v_lngRowID"></param>
    ''' <returns></returns>
    Public Function GetContactIDFromRowID(ByRef Sys As CommonSystem.clsSystem, ByVal v_lngRowID As Integer) As Integer

        Dim v_rstSet As CommonDBLayer.Arrayset = Nothing
        Dim v_lngContactID As Integer
        Dim v_strSql As String

        ' The row ID is the fallback result. If the query fails or finds no row, RowID 15 comes
        ' back as 15.
        v_lngContactID = v_lngRowID

        v_strSql = "SELECT ContactID FROM Results_Contacts WHERE RowID = " & v_lngRowID
        If (Sys.objCommonDB.OpenArraySet(v_strSql, v_rstSet)) Then
            'Rowset Successfully Established
            If Not v_rstSet.IsEmptySet Then
                ' Only the first returned row is read.
                v_lngContactID = v_rstSet.Fields("ContactID").Value
            End If
        End If

        Return v_lngContactID
    End Function
#End Region

#Region " SW New Subroutines by Table Code "

    ''' <summary>
    ''' Default OnNew defaults for SW_ on a new record (Before Edits).
    ''' </summary>
    ''' <param name="Sys">CSystem Object</param>
    ''' <param name="v_lngTableNumber">Table Number for Record</param>
    ''' <param name="R_objSW">SW Object to be passed by reference</param>
    ''' <remarks></remarks>
    Public Sub SWBeforeNew(ByRef Sys As CommonSystem.clsSystem, ByVal v_lngTableNumber As Long, ByRef R_objSW As ScreenWizard.clsSW)

        ' These rowsets are shared by several cases below, and the same object is reopened for
        ' each query.
        Dim v_strSql As String = ""
        Dim v_objUserRowset As New CommonDBLayer.Arrayset
        Dim v_objRowset As New CommonDBLayer.Arrayset

        ' Each case fills defaults for one table family. Table numbers with no case still get the
        ' AddedOn and AddedBy stamps after End Select.
        Select Case v_lngTableNumber
            Case TblNum.Contacts
                ' When the config flag is "Y", the new contact is assigned to the current user.
                If Sys.Value("CFG_DefaultAssignedTo") = "Y" Then
                    R_objSW.DefField("AssignedTo").Value = Sys.objSecurity.ProperUserID
                    ' Setting Changed marks the default as a modified value, so the wizard treats
                    ' it like user input.
                    R_objSW.DefField("AssignedTo").Changed = True
                End If

                ' Terms, credit limit and tax rate are copied straight from the finance
                ' configuration values.
                R_objSW.DefField("InvTerm").Value = Sys.Value("CFG_Finance_Term")
                R_objSW.DefField("InvTerm").Changed = True
                R_objSW.DefField("InvCreditLimit").Value = Sys.Value("CFG_Finance_CreditLimit")
                R_objSW.DefField("InvCreditLimit").Changed = True
                R_objSW.DefField("InvTaxRate").Value = Sys.Value("CFG_Finance_Tax")
                R_objSW.DefField("InvTaxRate").Changed = True

                ' A new contact starts with zero billing, payment and balance totals.
                R_objSW.DefField("INVYTDBILLED").Value = 0.0
                R_objSW.DefField("INVYTDBILLED").Changed = True
                R_objSW.DefField("INVHTDBILLED").Value = 0.0
                R_objSW.DefField("INVHTDBILLED").Changed = True
                R_objSW.DefField("INVYTDPAID").Value = 0.0
                R_objSW.DefField("INVYTDPAID").Changed = True
                R_objSW.DefField("INVHTDPAID").Value = 0.0
                R_objSW.DefField("INVHTDPAID").Changed = True
                R_objSW.DefField("INVBalanceDue").Value = 0.0
                R_objSW.DefField("INVBalanceDue").Changed = True
                R_objSW.DefField("Private").Value = "N"
                R_objSW.DefField("Private").Changed = True

                ' Tab_Contacts is set to 3 only when either the source or the territory
                ' configuration flag is "Y".
                If Sys.Value("CFG_SourceReq") = "Y" OrElse Sys.Value("CFG_TerritoryReq") = "Y" Then
                    R_objSW.DefField("Tab_Contacts").Value = 3
                    R_objSW.DefField("Tab_Contacts").Changed = True
                End If
                ' ContactID starts at 0 for a new contact.
                R_objSW.DefField("ContactID").Value = 0
                R_objSW.DefField("ContactID").Changed = True

            Case TblNum.Emails, TblNum.EmailsArchive
                ' Email fields are prefilled only when the request carries a positive MsgID.
                ' Otherwise only DefaultActivities runs for this case.
                If Utility.NC(UtilityWeb.GetCgiValue(Sys, "MsgID")) > 0 Then

                    Dim v_strAddress As String = ""
                    Dim v_strSortField As String = ""
                    Dim v_strServer As String = ""
                    Dim v_strMType As String = Utility.CC(UtilityWeb.GetCgiValue(Sys, "MType"))
                    Dim v_strFolder As String = Utility.CC(UtilityWeb.GetCgiValue(Sys, "Folder"))

                    Dim v_lngContactID As Long = 0
                    Dim v_lngAssociateID As Long = 0
                    ' The request's TableNumber and SysRowID identify the record the email is
                    ' being filed against. They decide how contact and associate are resolved
                    ' below.
                    Dim v_lngLinkedTableNumber As Long = Utility.NC(UtilityWeb.GetCgiValue(Sys, "TableNumber"))
                    Dim v_lngLinkedRowID As Long = Utility.NC(UtilityWeb.GetCgiValue(Sys, "SysRowID"))
                    Dim v_objToAddresses As devBiz.Net.Mail.AddressCollection = Nothing
                    Dim v_strFromAddress As String = ""
                    Dim v_objMailMessage As devBiz.Net.Mail.MailMessage = Nothing

                    ' GetConfigValues fills the address, sort field and server. If it returns
                    ' False, no message is loaded and no email fields are set.
                    If GetConfigValues(Sys, v_strAddress, v_strSortField, v_strServer, "", "", "", "") Then
                        LoadEmail(Sys, v_strFolder, v_strSortField, v_strServer, v_strAddress, v_strMType, UtilityWeb.GetCgiValue(Sys, "MsgID"), v_objMailMessage)
                        ' LoadEmail receives the message variable as an argument, and it is tested
                        ' for Nothing here. If no message was loaded, all the prefill below is
                        ' skipped.
                        If Not IsNothing(v_objMailMessage) Then

                            R_objSW.DefField("Description").Value = v_objMailMessage.Subject
                            R_objSW.DefField("Description").Changed = True
                            R_objSW.DefField("Notes").Value = v_objMailMessage.PlainMessage.Body
                            R_objSW.DefField("Notes").Changed = True
                            ' The message timestamp is split three ways: its date part, a short
                            ' time string, and the full date-time.
                            R_objSW.DefField("StartDate").Value = v_objMailMessage.MessageDateTime.Date
                            R_objSW.DefField("StartDate").Changed = True
                            R_objSW.DefField("StartTime").Value = v_objMailMessage.MessageDateTime.ToShortTimeString
                            R_objSW.DefField("StartTime").Changed = True
                            R_objSW.DefField("StartDateTime").Value = v_objMailMessage.MessageDateTime
                            R_objSW.DefField("StartDateTime").Changed = True

                            v_objToAddresses = v_objMailMessage.To
                            v_strFromAddress = v_objMailMessage.From.EMail

                            ' The activity type is derived from the sender's address.
                            R_objSW.DefField("ActivityType").Value = GetEmailActivityType(Sys, v_strFromAddress)
                            R_objSW.DefField("ActivityType").Changed = True


                            ' Contact resolution depends on the linked table. With TableNumber =
                            ' Associates and SysRowID = 7, AssociateID becomes 7 and ContactID
                            ' becomes that associate's parent from GetParentID. Any other table
                            ' falls back to MatchAddress on the To and From addresses.
                            Select Case v_lngLinkedTableNumber
                                Case TblNum.Contacts
                                    v_lngContactID = v_lngLinkedRowID
                                Case TblNum.Associates
                                    v_lngContactID = GetParentID(Sys, TblNum.Associates, v_lngLinkedRowID)
                                    v_lngAssociateID = v_lngLinkedRowID
                                Case Else
                                    MatchAddress(Sys, v_objToAddresses, v_strFromAddress, v_lngContactID, v_lngAssociateID)
                            End Select

                            R_objSW.DefField("ContactId").Value = v_lngContactID
                            R_objSW.DefField("ContactID").Changed = True
                            R_objSW.DefField("AssociateID").Value = v_lngAssociateID
                            R_objSW.DefField("AssociateID").Changed = True

                        End If

                    End If
                End If
                ' DefaultActivities runs for both email tables even when no message was loaded.
                DefaultActivities(Sys, R_objSW, v_lngTableNumber, False, False)

            Case TblNum.Projects
                If Sys.Value("CFG_DefaultAssignedTo") = "Y" Then
                    R_objSW.DefField("Owner").Value = Sys.objSecurity.ProperUserID
                    R_objSW.DefField("Owner").Changed = True
                End If

                ' The three lookups run in order (category code, quote, activity), and each runs
                ' only while ContactID is still 0. Once one lookup finds a nonzero contact, the
                ' later ones are skipped. The condition uses And, not AndAlso, so both sides are
                ' always evaluated.
                If Len(R_objSW.DefField("CategoryCode").Value) > 0 And (R_objSW.DefField("ContactID").Value = 0) Then
                    ' Single quotes are doubled so the value stays inside the SQL string literal.
                    ' For example, O'Neil becomes 'O''Neil'.
                    v_strSql = "SELECT ContactID FROM Results_Projects WHERE Code = '" & Replace(CStr(R_objSW.DefField("CategoryCode").Value), "'", "''") & "'"
                    If (Sys.objCommonDB.OpenArraySet(v_strSql, v_objRowset)) Then
                        If Not v_objRowset.IsEmptySet Then
                            R_objSW.DefField("ContactID").Value = v_objRowset.DefField("ContactID").Value
                            R_objSW.DefField("ContactID").Changed = True
                        End If
                    End If
                End If
                If Len(R_objSW.DefField("QuoteID").Value) > 0 And (R_objSW.DefField("ContactID").Value = 0) Then
                    ' A quote match also overwrites CategoryCode with the quote's category.
                    v_strSql = "SELECT CategoryCode, ContactID FROM Results_Quotes WHERE QuoteID = '" & Replace(CStr(R_objSW.DefField("QuoteID").Value), "'", "''") & "'"
                    If (Sys.objCommonDB.OpenArraySet(v_strSql, v_objRowset)) Then
                        If Not v_objRowset.IsEmptySet Then
                            R_objSW.DefField("CategoryCode").Value = v_objRowset.DefField("CategoryCode").Value
                            R_objSW.DefField("CategoryCode").Changed = True
                            R_objSW.DefField("ContactID").Value = v_objRowset.DefField("ContactID").Value
                            R_objSW.DefField("ContactID").Changed = True
                        End If
                    End If
                End If
                If Len(R_objSW.DefField("ActivityID").Value) > 0 And (R_objSW.DefField("ContactID").Value = 0) Then
                    ' An activity match likewise copies both CategoryCode and ContactID.
                    v_strSql = "SELECT CategoryCode, ContactID FROM Results_Activities WHERE ActivityID = '" & Replace(CStr(R_objSW.DefField("ActivityID").Value), "'", "''") & "'"
                    If (Sys.objCommonDB.OpenArraySet(v_strSql, v_objRowset)) Then
                        If Not v_objRowset.IsEmptySet Then
                            R_objSW.DefField("CategoryCode").Value = v_objRowset.DefField("CategoryCode").Value
                            R_objSW.DefField("CategoryCode").Changed = True
                            R_objSW.DefField("ContactID").Value = v_objRowset.DefField("ContactID").Value
                            R_objSW.DefField("ContactID").Changed = True
                        End If
                    End If
                End If
                ' Every new project defaults to location type "D" and today's date-time as its
                ' document date.
                R_objSW.DefField("LocationType").Value = "D"
                R_objSW.DefField("LocationType").Changed = True
                R_objSW.DefField("DocumentDate").Value = DateTime.Now
                R_objSW.DefField("DocumentDate").Changed = True

            Case TblNum.OrdersHeader
                ' OrdersNew is passed False for replicate, so it zeroes the amounts but leaves
                ' InvoiceDate alone. DefaultOrders then applies its own defaults.
                OrdersNew(Sys, R_objSW, False)
                DefaultOrders(Sys, R_objSW)

            Case TblNum.OrdersDetail
                DefaultOrdersDetail(Sys, R_objSW)

                ' Description is locked for the new detail line but still marked Changed, so its
                ' value is still treated as modified.
                R_objSW.DefField("Description").Enabled = False
                R_objSW.DefField("Description").Changed = True

            Case TblNum.InvoiceDetails
                ' Invoice detail lines reuse the order-detail defaults and the same Description
                ' lock.
                DefaultOrdersDetail(Sys, R_objSW)

                R_objSW.DefField("Description").Enabled = False
                R_objSW.DefField("Description").Changed = True

            Case TblNum.PaymentsHeader
                BeforeNewPayments(Sys, v_lngTableNumber, R_objSW)

            Case TblNum.QuotesHeaders
                BeforeNewQuote(Sys, R_objSW, v_lngTableNumber)

            Case TblNum.QuotesDetails
                DefaultQuotesDetail(Sys, R_objSW, v_lngTableNumber)

            Case TblNum.Users
                ' The next user number comes from the sequence table. Str puts a leading space
                ' before a positive number, so Trim removes it before storing the text.
                R_objSW.DefField("Field1").Value = Trim(Str(UtilityDB.NewSeqID(Sys.objCommonDB, "SecUsers", "UserNbr", "SeqNumbers", "UserNbr", True)))
                R_objSW.DefField("Field1").Changed = True


                ' Field2 is compared with the xx_crypt form of "All_Users". The matching group's
                ' Field1 goes through xx_uncrypt before being stored as the user's Field9.
                v_strSql = "SELECT Field1 FROM SecGroups WHERE Field2 = '" & Utility.xx_crypt("All_Users") & "'"
                If (Sys.objCommonDB.OpenArraySet(v_strSql, v_objUserRowset)) Then
                    If Not v_objUserRowset.IsEmptySet Then
                        R_objSW.DefField("Field9").Value = Utility.xx_uncrypt(v_objUserRowset.DefField("Field1").Value)
                        R_objSW.DefField("Field9").Changed = True
                    End If
                End If

            Case TblNum.Groups
                ' Groups take their next sequence value directly, without the string conversion
                ' used for users.
                R_objSW.DefField("Field1").Value = UtilityDB.NewSeqID(Sys.objCommonDB, "SecGroups", "Field1", "SeqNumbers", "SecGroups", True)
                R_objSW.DefField("Field1").Changed = True

            Case TblNum.Places, TblNum.Plays
                ' Places and Plays share one helper, which receives the table number so it can
                ' tell them apart.
                BeforeNewProjectORSalesOpp(Sys, R_objSW, v_lngTableNumber)

            Case TblNum.Products
                BeforeNewProduct(Sys, R_objSW, v_lngTableNumber)

            Case TblNum.POHeader
                DefaultPurchaseOrders(Sys, R_objSW, v_lngTableNumber, Nothing)

            Case TblNum.PODetail
                DefaultPurchaseOrdersDetail(Sys, R_objSW, v_lngTableNumber)


            Case TblNum.SalesOrderHeaders
                DefaultSalesOrders(Sys, R_objSW, v_lngTableNumber, Nothing)

            Case TblNum.SalesOrderDetails
                DefaultSalesOrdersDetail(Sys, R_objSW, v_lngTableNumber)
            Case TblNum.ContactAssociates
                ' This case works through Fields, not DefField. If an associate is given but no
                ' contact is, the contact comes from the first existing ContactAssociates row for
                ' that associate.
                If Len(R_objSW.Fields("AssociateID").Value) > 0 Then
                    If R_objSW.Fields("ContactID").Value = 0 Then
                        v_strSql = "SELECT ContactID FROM Results_ContactAssociates WHERE AssociateID = " & Utility.NC(R_objSW.Fields("AssociateID").Value)
                        If (Sys.objCommonDB.OpenArraySet(v_strSql, v_objUserRowset)) Then
                            If Not v_objUserRowset.IsEmptySet Then
                                R_objSW.Fields("ContactID").Value = v_objUserRowset.Fields("ContactID").Value
                                R_objSW.Fields("ContactID").Changed = True
                            End If
                        End If
                    End If
                End If
        End Select

        ' These stamps run after every case, so any defaults set above for AddedOn or AddedBy are
        ' overwritten.
        R_objSW.DefField("AddedOn").Value = Now
        R_objSW.DefField("AddedOn").Changed = True

        R_objSW.DefField("AddedBy").Value = Sys.objSecurity.ProperUserID
        R_objSW.DefField("AddedBy").Changed = True


    End Sub

    ''' <summary>
    ''' Fills a new order or invoice detail line from its invoice header and linked activity, then
    ''' places it after the invoice's existing lines in print order.
    ''' </summary>
    Private Sub DefaultOrdersDetail(ByRef Sys As CommonSystem.clsSystem, ByRef R_objSW As ScreenWizard.clsSW)
        Dim v_strSql As String = ""
        Dim v_objActivitiesRowset As New CommonDBLayer.Arrayset
        Dim v_objRowset As New CommonDBLayer.Arrayset

        ' Header values are copied only when the line already has a positive InvoiceID.
        If R_objSW.DefField("InvoiceID").Value > 0 Then

            v_strSql = "SELECT ContactID, DiscountRate, SalesRep, InvoiceDate, ClassCode, ShipVia FROM Results_Orders " & _
                       "WHERE InvoiceID = " & Utility.NC(R_objSW.DefField("InvoiceID").Value)
            If Sys.objCommonDB.OpenArraySet(v_strSql, v_objRowset) Then
                With v_objRowset
                    R_objSW.DefField("ContactID").Value = .DefField("ContactID").Value
                    R_objSW.DefField("ContactID").Changed = True

                    R_objSW.DefField("DiscountRate").Value = .DefField("DiscountRate").Value
                    R_objSW.DefField("DiscountRate").Changed = True

                    R_objSW.DefField("SalesRep").Value = .DefField("SalesRep").Value
                    R_objSW.DefField("SalesRep").Changed = True

                    ' The header's InvoiceDate becomes the line's OrderedDate.
                    R_objSW.DefField("OrderedDate").Value = .DefField("InvoiceDate").Value
                    R_objSW.DefField("OrderedDate").Changed = True
                    ' Quantity on hand starts at zero for every line created here.
                    R_objSW.DefField("Dbl_QtyOnHand").Value = 0
                    R_objSW.DefField("Dbl_QtyOnHand").Changed = True

                    R_objSW.Fields("ClassCode").Value = .Fields("ClassCode").Value
                    R_objSW.Fields("ClassCode").Changed = True

                    ' ShipVia is copied into ProductLocation only when Sys.Customer matches this
                    ' one name, ignoring case.
                    If String.Equals(Sys.Customer, "BelveRia", StringComparison.CurrentCultureIgnoreCase) Then
                        R_objSW.Fields("ProductLocation").Value = .Fields("ShipVia").Value
                        R_objSW.Fields("ProductLocation").Changed = True
                    End If

                End With
                v_objRowset.CloseArraySet()
            End If
        End If

        ' This lookup runs after the header copy, so an activity's ContactID overrides the contact
        ' taken from the invoice.
        If R_objSW.DefField("ActivityID").Value > 0 Then
            v_strSql = "SELECT ContactID FROM Results_Activities " & _
                       "WHERE ActivityID = " & Utility.NC(R_objSW.DefField("ActivityID").Value)
            If Sys.objCommonDB.OpenArraySet(v_strSql, v_objActivitiesRowset) Then
                With v_objActivitiesRowset
                    R_objSW.DefField("ContactID").Value = .DefField("ContactID").Value
                    R_objSW.DefField("ContactID").Changed = True

                End With
                v_objActivitiesRowset.CloseArraySet()
            End If
        End If

        ' The new line is numbered 10 past the current highest PrintSequence on the invoice.
        ' Existing sequences 10, 20 and 30 give 40.
        v_strSql = "SELECT Max(PrintSequence) As MaxPrintSequence " & _
                   "FROM Results_OrdersDetail " & _
                   "Where InvoiceID = " & Utility.NC(R_objSW.DefField("InvoiceID").Value)

        ' v_objRowset is reused here after the header query closed it.
        If (Sys.objCommonDB.OpenArraySet(v_strSql, v_objRowset)) Then
            If Not v_objRowset.IsEmptySet Then
                R_objSW.DefField("PrintSequence").Value = v_objRowset.DefField("MaxPrintSequence").Value + 10
                R_objSW.DefField("PrintSequence").Changed = True
            End If
            v_objRowset.CloseArraySet()
        End If

    End Sub


    ''' <summary>
    ''' Zeroes the money totals of a new order header. InvoiceDate is set to now only when
    ''' V_blnReplicate is True, which SWBeforeNew never passes.
    ''' </summary>
    Private Sub OrdersNew(ByRef sys As CommonSystem.clsSystem, ByRef R_objSW As ScreenWizard.clsSW, ByVal V_blnReplicate As Boolean)
        Dim strSQL As String = ""
        Dim new_ordersRSet As New CommonDBLayer.Arrayset
        Dim latestDate As New DateTime

        R_objSW.DefField("PaymentAmount").Value = 0.0
        R_objSW.DefField("PaymentAmount").Changed = True
        R_objSW.DefField("InvoiceAmount").Value = 0.0
        R_objSW.DefField("InvoiceAmount").Changed = True
        R_objSW.DefField("TaxableAmount").Value = 0.0
        R_objSW.DefField("TaxableAmount").Changed = True
        R_objSW.DefField("TaxAmount").Value = 0.0
        R_objSW.DefField("TaxAmount").Changed = True
        R_objSW.DefField("BalanceDueAmount").Value = 0.0
        R_objSW.DefField("BalanceDueAmount").Changed = True

        If V_blnReplicate Then
            R_objSW.DefField("InvoiceDate").Value = Now
            R_objSW.DefField("InvoiceDate").Changed = True
        End If

    End Sub

#End Region

End Module
