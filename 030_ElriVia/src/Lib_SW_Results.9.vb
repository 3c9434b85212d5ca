' Fills default values into a new screen-wizard record before it is shown, choosing what to fill
' by the numeric table number. Each branch writes values into the record's named fields and marks
' each one Changed. Some branches copy system configuration values. Others query the database, or
' load an email message identified by request parameters. After the branch runs, every record,
' including those with an unmatched table number, gets the AddedOn and AddedBy stamp.
Imports System.Web
Imports System.Web.UI.WebControls
Imports CommonDBLayer
Imports CommonSystem
Imports ScreenWizard
Imports WebPlanner
Imports devBiz.Net.Mail
Imports devBiz.Net.Mail.Imap

Partial Module Lib_SW_Results

    ''' <summary>
    ''' R_objSW is late-bound and indexed by field name, so a misspelt field name fails only at run
    ''' time. The two Arraysets are scratch result sets shared across branches.
    ''' </summary>
    Public Sub SWBeforeNew(ByRef Sys As clsSystem, _
                        ByVal v_lngTableNumber As Long, _
                        ByRef R_objSW As Object)

        Dim strSQL As String = ""
        Dim objORD As New Arrayset
        Dim objPaySet As New Arrayset


        Select Case v_lngTableNumber

            Case 64
                ' The configuration flag must equal exactly "Y"; any other value leaves the field
                ' as it was.
                If Sys.Value("CFG_DefaultAssignedTo") = "Y" Then
                    R_objSW("AssignedTo").Value = Sys.objSecurity.ProperUserID
                    R_objSW("AssignedTo").Changed = True
                End If
                R_objSW("InvTerm").Value = Sys.Value("CFG_Finance_Term")
                R_objSW("InvTerm").Changed = True
                R_objSW("InvCreditLimit").Value = Sys.Value("CFG_Finance_CreditLimit")
                R_objSW("InvCreditLimit").Changed = True
                R_objSW("InvTaxRate").Value = Sys.Value("CFG_Finance_Tax")
                R_objSW("InvTaxRate").Changed = True
                ' The five running totals below start at 0.0 instead of being left unset.
                R_objSW("INVYTDBILLED").Value = 0.0
                R_objSW("INVYTDBILLED").Changed = True
                R_objSW("INVHTDBILLED").Value = 0.0
                R_objSW("INVHTDBILLED").Changed = True
                R_objSW("INVYTDPAID").Value = 0.0
                R_objSW("INVYTDPAID").Changed = True
                R_objSW("INVHTDPAID").Value = 0.0
                R_objSW("INVHTDPAID").Changed = True
                R_objSW("INVBalanceDue").Value = 0.0
                R_objSW("INVBalanceDue").Changed = True
                R_objSW("Private").Value = "N"
                R_objSW("Private").Changed = True
                ' Tab_Contacts is set to 3 when either required flag is "Y"; otherwise it keeps
                ' its existing value.
                If Sys.Value("CFG_SourceReq") = "Y" OrElse Sys.Value("CFG_TerritoryReq") = "Y" Then
                    R_objSW("Tab_Contacts").Value = 3
                    R_objSW("Tab_Contacts").Changed = True
                End If

            Case 57

                ' Only a request MsgID greater than zero triggers the email import; otherwise only
                ' DefaultActivities runs for this table.
                If NC(GetCgiValue(Sys, "MsgID")) > 0 Then
                    'LOAD NEW EMAIL
                    Dim strType As String = ""
                    Dim strSource As String = ""
                    Dim strServer As String = ""
                    Dim strMType As String = CC(GetCgiValue(Sys, "MType"))
                    Dim strFolder As String = CC(GetCgiValue(Sys, "Folder"))
                    Dim lngEContactID As Long = 0
                    Dim lngEAssociateID As Long = 0
                    Dim lngETableNumber As Long = NC(GetCgiValue(Sys, "TableNumber"))
                    Dim lngESysRowID As Long = NC(GetCgiValue(Sys, "SysRowID"))
                    Dim objTOAddressColl As AddressCollection = Nothing
                    Dim strFromAddr As String = ""
                    Dim objMessage As MailMessage = Nothing

                    ' GetConfigValues fills strType, strSource and strServer by reference. When it
                    ' returns False, no email is loaded and the record keeps its plain defaults.
                    If Lib_DPS_Email_Support.GetConfigValues(Sys, strType, strSource, strServer, "", "", "", "") Then
                        Call Lib_DPS_Email_Support.LoadEmail(Sys, strFolder, strSource, strServer, strType, strMType, GetCgiValue(Sys, "MsgID"), objMessage)
                        ' LoadEmail hands the message back through objMessage; when it stays
                        ' Nothing, no field is touched.
                        If Not IsNothing(objMessage) Then
                            'populate record
                            R_objSW("Description").Value = objMessage.Subject
                            R_objSW("Description").Changed = True
                            R_objSW("Notes").Value = objMessage.PlainMessage.Body
                            R_objSW("Notes").Changed = True
                            ' All three start fields come from the same MessageDateTime: the date
                            ' part, a short time string, and the full value.
                            R_objSW("StartDate").Value = objMessage.MessageDateTime.Date
                            R_objSW("StartDate").Changed = True
                            R_objSW("StartTime").Value = objMessage.MessageDateTime.ToShortTimeString
                            R_objSW("StartTime").Changed = True
                            R_objSW("StartDateTime").Value = objMessage.MessageDateTime
                            R_objSW("StartDateTime").Changed = True
                            objTOAddressColl = objMessage.To()
                            strFromAddr = objMessage.From.EMail()
                            R_objSW("ActivityType").Value = GetEmailActivityType(Sys, strFromAddr)
                            R_objSW("ActivityType").Changed = True
                            ' A request from table 64 names the contact directly. One from table
                            ' 65 names the associate, whose parent supplies the contact. Any other
                            ' table leaves matching to the To and From addresses. Both IDs start
                            ' at 0 and are written even when nothing matches.
                            Select Case lngETableNumber
                                Case 64
                                    lngEContactID = lngESysRowID
                                Case 65
                                    lngEContactID = GetParentID(Sys, 65, CStr(lngESysRowID))
                                    lngEAssociateID = lngESysRowID
                                Case Else
                                    Call Lib_DPS_Email_Support.MatchAddress(Sys, objTOAddressColl, strFromAddr, lngEContactID, lngEAssociateID)
                            End Select
                            R_objSW("ContactId").Value = lngEContactID
                            R_objSW("ContactID").Changed = True
                            R_objSW("AssociateID").Value = lngEAssociateID
                            R_objSW("AssociateID").Changed = True
                        End If
                    End If

                End If
                ' Runs after the email fields are filled, whether or not a message was loaded.
                Call DefaultActivities(Sys, R_objSW, False)

            Case 66
                If Sys.Value("CFG_DefaultAssignedTo") = "Y" Then
                    R_objSW("Owner").Value = Sys.objSecurity.ProperUserID
                    R_objSW("Owner").Changed = True
                End If

                ' Lookup runs only when a CategoryCode exists and no contact is set yet. Single
                ' quotes are doubled so the code stays inside the SQL literal. Only the first
                ' matching row's ContactID is used.
                If Len(R_objSW("CategoryCode").Value) > 0 And R_objSW("ContactID").Value = 0 Then
                    strSQL = "SELECT ContactID FROM Results_Projects " & _
                             "WHERE Code = '" & Replace(CStr(R_objSW("CategoryCode").Value), "'", "''") & "'"
                    If Sys.objCommonDB.OpenArraySet((strSQL), objORD) Then
                        If Not objORD.IsEmptySet Then
                            R_objSW("ContactID").Value = objORD.DefField("ContactID").Value(0)
                            R_objSW("ContactID").Changed = True
                        End If
                    End If
                End If

            Case 62
                ' OrdersNew runs before DefaultOrders, so the defaults see whatever OrdersNew
                ' already set.
                OrdersNew(Sys, R_objSW, False)
                DefaultOrders(Sys, R_objSW)

            Case 63
                DefaultOrdersDetail(Sys, R_objSW)
                ' Description is locked against editing but still flagged Changed.
                R_objSW("Description").Enabled = False
                R_objSW("Description").Changed = True

            Case 74
                DefaultOrdersDetail(Sys, R_objSW)
                R_objSW("Description").Enabled = False
                R_objSW("Description").Changed = True
            Case 61
                BeforeNewPayments(Sys, v_lngTableNumber, R_objSW)
                ' The authorization is cleared after BeforeNewPayments has run.
                R_objSW("CCAuthorization").Value = ""
                R_objSW("CCAuthorization").Changed = True
                ' Val forces InvoiceID to a number, keeping the SQL numeric; for example "12abc"
                ' becomes 12, and non-numeric text becomes 0.
                strSQL = "SELECT ContactID, BalanceDueAmount FROM Results_Orders WHERE InvoiceID = " & Val(R_objSW("InvoiceID").Value.ToString).ToString
                If Sys.objCommonDB.OpenArraySet((strSQL), objPaySet) Then
                    If Not objPaySet.IsEmptySet Then
                        R_objSW("ContactID").Value = objPaySet.DefField("ContactID").Value(0)
                        R_objSW("ContactID").Changed = True
                        ' The payment defaults to the order's full outstanding balance.
                        R_objSW("PaymentAmount").Value = objPaySet.DefField("BalanceDueAmount").Value(0)
                        R_objSW("PaymentAmount").Changed = True
                    End If
                End If


            Case 72
                ' Str puts a leading space before positive numbers, so Trim is needed; for
                ' example, 17 gives " 17" and then "17".
                R_objSW("Field1").Value = Trim(Str(NewSeqID(Sys.objCommonDB, "SecUsers", "UserNbr", "SeqNumbers", "UserNbr", True)))
                R_objSW("Field1").Changed = True
                ' The group name is encoded with xx_crypt before comparing, because Field2 is
                ' compared in encoded form. The matched Field1 is decoded with xx_uncrypt before
                ' it is stored.
                strSQL = "SELECT Field1 FROM SecGroups WHERE Field2 = '" & xx_crypt("All_Users") & "'"
                If Sys.objCommonDB.OpenArraySet((strSQL), objPaySet) Then
                    If Not objPaySet.IsEmptySet Then
                        R_objSW("Field9").Value = xx_uncrypt(CStr(objPaySet.DefField("Field1").Value(0)))
                        R_objSW("Field9").Changed = True
                    End If
                End If

            Case 1
                ' Unlike table 72, the new sequence number is stored as returned, without Str and
                ' Trim.
                R_objSW("Field1").Value = NewSeqID(Sys.objCommonDB, "SecGroups", "Field1", "SeqNumbers", "SecGroups", True)
                R_objSW("Field1").Changed = True

        End Select

        ' The audit stamp uses the server's local time and the current proper user ID.
        R_objSW("AddedOn").Value = Now
        R_objSW("AddedOn").Changed = True
        R_objSW("AddedBy").Value = Sys.objSecurity.ProperUserID
        R_objSW("AddedBy").Changed = True

    End Sub

End Module
