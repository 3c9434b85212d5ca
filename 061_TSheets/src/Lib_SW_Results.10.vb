' These routines fill in defaults on a new record held in R_objSW before it is used: a project or
' sales opportunity, a product, or a quote. Each writes values into DefField entries and sets
' Changed to True so those fields count as edited. The values come from Sys.Value configuration
' keys, the current time, and lookups in Results_Contacts and Results_Projects run through
' Sys.objCommonDB.OpenArraySet. For projects, a Code template is expanded in a fixed order: date
' tokens first, then contact tokens, then a numbered SEQ token continued from the highest existing
' code with the same prefix.
Imports Telerik.Web.UI
Imports CommonDBLayer
Imports ScreenWizard
Imports CommonSystem

Partial Public Module Lib_SW_Results

  ''' <summary>
  ''' Table number 107 takes the sales-opportunity configuration keys and any other number takes the
  ''' project keys. Both paths then expand the same Code template.
  ''' </summary>
  Private Sub BeforeNewProjectORSalesOpp(Sys As clsSystem, ByRef R_objSW As clsSW, v_lngTableNumber As Long)
    Dim objFld_Contact As Arrayset = New Arrayset
    Dim lngI As Int32
    Dim strNumberTemp As String
    Dim strQuery As String
    Dim strWhere As String

    If v_lngTableNumber = 107 Then
      R_objSW.DefField("ProjectType").Value = Sys.Value("CFG_DefaultSalesOppType")
      R_objSW.DefField("ProjectType").Changed = True
      R_objSW.DefField("ProjectStatus").Value = Sys.Value("CFG_DefaultSalesOppStatus")
      R_objSW.DefField("ProjectStatus").Changed = True
      R_objSW.DefField("ProjectStage").Value = Sys.Value("CFG_DefaultSalesOppStage")
      R_objSW.DefField("ProjectStage").Changed = True
      R_objSW.DefField("Opp_Created").Value = Now()
      R_objSW.DefField("Opp_Created").Changed = True
      R_objSW.DefField("IsOpportunity").Value = "Y"
      R_objSW.DefField("IsOpportunity").Changed = True
      ' Code is not flagged Changed here. It is flagged below once it is non-blank or after the
      ' contact-token pass.
      R_objSW.DefField("Code").Value = UCase(Sys.Value("CFG_SalesOppCodeDefault"))
    Else
      R_objSW.DefField("ProjectType").Value = Sys.Value("CFG_DefaultProjectType")
      R_objSW.DefField("ProjectType").Changed = True
      R_objSW.DefField("ProjectStatus").Value = Sys.Value("CFG_DefaultProjectStatus")
      R_objSW.DefField("ProjectStatus").Changed = True
      R_objSW.DefField("ProjectStage").Value = Sys.Value("CFG_DefaultProjectStage")
      R_objSW.DefField("ProjectStage").Changed = True
      R_objSW.DefField("ProjectStarted").Value = Now()
      R_objSW.DefField("ProjectStarted").Changed = True
      R_objSW.DefField("IsOpportunity").Value = "N"
      R_objSW.DefField("IsOpportunity").Changed = True
      R_objSW.DefField("Code").Value = UCase(Sys.Value("CFG_ProjectCodeDefault"))
    End If

    ' Tokens are cut from a yyyy-MM-dd string: characters 1-4 give the year, 3-4 the two-digit
    ' year, 6-7 the month and 9-10 the day. YYYY must be replaced before YY, or a four-letter
    ' token would become two two-digit years.
    If Len(Trim(R_objSW.DefField("Code").Value)) > 0 Then
      R_objSW.DefField("Code").Value = Replace(R_objSW.DefField("Code").Value, "YYYY", Left(Format(Now(), "yyyy-MM-dd"), 4))
      R_objSW.DefField("Code").Value = Replace(R_objSW.DefField("Code").Value, "YY", Mid(Format(Now(), "yyyy-MM-dd"), 3, 2))
      R_objSW.DefField("Code").Value = Replace(R_objSW.DefField("Code").Value, "MM", Mid(Format(Now(), "yyyy-MM-dd"), 6, 2))
      R_objSW.DefField("Code").Value = Replace(R_objSW.DefField("Code").Value, "DD", Mid(Format(Now(), "yyyy-MM-dd"), 9, 2))
      R_objSW.DefField("Code").Changed = True
    End If

    'doing the DisplayName1-9 replacement...
    If R_objSW.DefField("ContactID").Value > 0 Then
      ' The contact's assignee, sales rep and source fill only fields that are still blank. Values
      ' already entered are kept.
      strQuery = "SELECT AssignedTo, ContactSalesRep, ContactSource, DisplayName "
      strQuery = strQuery & "FROM Results_Contacts "
      strQuery = strQuery & "WHERE ContactID = " & R_objSW.DefField("ContactID").Value

      If Sys.objCommonDB.OpenArraySet(strQuery, objFld_Contact) Then
        If Not objFld_Contact.IsEmptySet Then
          If Len(Trim(R_objSW.DefField("assignedto").Value)) = 0 Then
            R_objSW.DefField("assignedto").Value = objFld_Contact.DefField("assignedto").Value()
            R_objSW.DefField("assignedto").Changed = True
          End If
          If Len(Trim(R_objSW.DefField("SalesRep").Value)) = 0 Then
            R_objSW.DefField("SalesRep").Value = objFld_Contact.DefField("ContactSalesRep").Value()
            R_objSW.DefField("SalesRep").Changed = True
          End If
          If Len(Trim(R_objSW.DefField("ProjectSource").Value)) = 0 Then
            R_objSW.DefField("ProjectSource").Value = objFld_Contact.DefField("ContactSource").Value()
            R_objSW.DefField("ProjectSource").Changed = True
          End If
          ' DISPLAYNAME is found case-insensitively, and the one character after it gives how many
          ' leading characters of the contact's DisplayName to insert. For example, DISPLAYNAME3
          ' with "Acme Ltd" becomes "Acm". A 0 or non-digit leaves the token in place.
          lngI = InStr(1, R_objSW.DefField("Code").Value, "DISPLAYNAME", CompareMethod.Text)
          If lngI > 0 Then
            strNumberTemp = Mid(R_objSW.DefField("Code").Value, lngI + 11, 1) 'We just need one character...
            If Val(strNumberTemp) > 0 Then
              R_objSW.DefField("Code").Value = Replace(R_objSW.DefField("Code").Value, "DISPLAYNAME" & strNumberTemp, Left(objFld_Contact.DefField("DisplayName").Value(), CInt(Val(strNumberTemp))))
            End If
          End If

          ' CONTACTID becomes the numeric ID only when the contact row was found. If it was not
          ' found, the token stays in Code.
          R_objSW.DefField("Code").Value = Replace(R_objSW.DefField("Code").Value, "CONTACTID", R_objSW.DefField("ContactID").Value)
          R_objSW.DefField("Code").Changed = True
        End If
      End If
    Else
      ' With no contact, the token becomes the placeholder ID???. If CFG_DefaultAssignedTo is Y
      ' and the assignee is blank, the current user is assigned.
      R_objSW.DefField("Code").Value = Replace(R_objSW.DefField("Code").Value, "CONTACTID", "ID???")
      R_objSW.DefField("Code").Changed = True
      If Len(Trim(R_objSW.DefField("assignedto").Value)) = 0 And Sys.Value("CFG_DefaultAssignedTo") = "Y" Then
        R_objSW.DefField("assignedto").Value = Sys.objSecurity.ProperUserID.ToString
        R_objSW.DefField("assignedto").Changed = True
      End If
    End If

    ' Finds the first SEQ followed by a digit 1-9. Any SEQ followed by a letter, a 0 or nothing is
    ' skipped, so in "SEQX-SEQ4" the second one is used. The appended space keeps Mid from reading
    ' past the end.
    lngI = InStr(1, R_objSW.DefField("Code").Value, "SEQ", CompareMethod.Binary)
    Do While lngI > 0 AndAlso Val(Mid(R_objSW.DefField("Code").Value & " ", lngI + 3, 1)) = 0
      lngI = InStr(lngI + 1, R_objSW.DefField("Code").Value, "SEQ", CompareMethod.Binary)
    Loop
    If lngI > 0 Then
      strNumberTemp = Mid(R_objSW.DefField("Code").Value & " ", lngI + 3, 1) 'We just need one character, add space in case all SEQ are used
      If Val(strNumberTemp) > 0 Then
        Dim strProjNumber As String

        ' Right("00000000001", N) gives 1 padded to N digits; SEQ4 starts as "0001". This is the
        ' number used when no earlier code matches.
        strProjNumber = Right("00000000001", CInt(Val(strNumberTemp)))
        ' From here to On Error GoTo 0, a runtime error skips to the next statement instead of
        ' stopping. A failed lookup therefore leaves the starting number or the raw token.
        On Error Resume Next
        'Find the number one higher than the last one...
        If v_lngTableNumber = 107 Then
          strWhere = "(Results_Projects.IsOpportunity = 'Y') AND "
        Else
          strWhere = "(Results_Projects.IsOpportunity = 'N') AND "
        End If

        ' Lists codes of the same kind (opportunity or project) that begin with the text before
        ' SEQ, with quotes doubled. Sorting descending puts the highest code in the first row.
        strQuery = "SELECT Code FROM Results_Projects WHERE " & strWhere
        strQuery = strQuery & " CODE LIKE '" & Replace(Left(R_objSW.DefField("Code").Value, lngI - 1), "'", "''") & SQL_WildCard(Sys.DBType, True)
        strQuery = strQuery & " ORDER BY CODE DESC"

        If Sys.objCommonDB.OpenArraySet(strQuery, objFld_Contact) Then
          If Not objFld_Contact.IsEmptySet() Then
            ' Reads N characters at the SEQ position in the top code, adds one, left-pads with
            ' zeros and keeps the right N characters. For example, with prefix "P-" and SEQ4, a
            ' top code of "P-0041" yields "0042".
            strProjNumber = Right("0000000000" & Val(Mid(objFld_Contact.DefField("Code").Value(), lngI, CInt(Val(strNumberTemp)))) + 1, CInt(Val(strNumberTemp)))
          End If
          ' The token is replaced only when the query opens. If it does not open, SEQn remains in
          ' Code.
          R_objSW.DefField("Code").Value = Replace(R_objSW.DefField("Code").Value, "SEQ" & strNumberTemp, strProjNumber)
        End If

        On Error GoTo 0
      End If
    End If
  End Sub

  ''' <summary>
  ''' If a CategoryCode is given but no contact, the contact is taken from the project whose Code
  ''' equals that CategoryCode. Service is set to Y in every case.
  ''' </summary>
  Private Sub BeforeNewProduct(Sys As clsSystem, R_objSW As clsSW, v_lngTableNumber As Long)
    Dim strQuery As String
    Dim objFld_Proj As Arrayset = Nothing

    If Len(R_objSW.DefField("CategoryCode").Value) > 0 And R_objSW.DefField("ContactID").Value = 0 Then
      strQuery = "SELECT ContactID FROM Results_Projects WHERE Code = '" & Replace(R_objSW.DefField("CategoryCode").Value, "'", "''") & "'"
      If Sys.objCommonDB.OpenArraySet(strQuery, objFld_Proj) Then
        If Not objFld_Proj.IsEmptySet Then
          R_objSW.DefField("ContactID").Value = objFld_Proj.DefField("ContactID").Value
          R_objSW.DefField("ContactID").Changed = True
        End If
      End If
    End If
    R_objSW.DefField("Service").Value = "Y"
    R_objSW.DefField("Service").Changed = True

  End Sub

  ''' <summary>
  ''' Quotes start valid for 30 days, with ValidThru set 30 days from the current time. ContactID,
  ''' SalesRep, terms and address labels are then filled from the linked project and contact.
  ''' </summary>
  Public Sub BeforeNewQuote(ByRef sys As clsSystem, ByRef R_objSW As clsSW, v_lngTableNumber As Long)
    Dim strQuery As String = ""
    Dim objFld_Cont As Arrayset = Nothing

    R_objSW.DefField("ValidFor").Value = 30
    R_objSW.DefField("ValidFor").Changed = True
    R_objSW.DefField("ValidThru").Value = Now.AddDays(30)
    R_objSW.DefField("ValidThru").Changed = True

    ' This is the same project lookup as for products, but it also copies SalesRep. ContactID is
    ' flagged Changed whenever the query opens, even if no project row matched.
    If Len(R_objSW.DefField("CategoryCode").Value) > 0 And R_objSW.DefField("ContactID").Value = 0 Then
      strQuery = "SELECT ContactID, SalesRep FROM Results_Projects WHERE Code = '" & Replace(R_objSW.DefField("CategoryCode").Value, "'", "''") & "'"
      If sys.objCommonDB.OpenArraySet(strQuery, objFld_Cont) Then
        If Not objFld_Cont.IsEmptySet() Then
          R_objSW.DefField("ContactID").Value = objFld_Cont.DefField("ContactID").Value
          R_objSW.DefField("SalesRep").Value = objFld_Cont.DefField("SalesRep").Value
          R_objSW.DefField("SalesRep").Changed = True
        End If
        R_objSW.DefField("ContactID").Changed = True
      End If
    End If

    ' Runs when a contact exists and either Term or SalesRep is blank. Term, TaxRate and discount
    ' rate are then overwritten from the contact's invoice settings, while SalesRep is filled only
    ' if it is still blank.
    If R_objSW.DefField("ContactID").Value > 0 And (Len(Trim(R_objSW.DefField("Term").Value)) = 0 Or Len(Trim(R_objSW.DefField("SalesRep").Value)) = 0) Then
      strQuery = "SELECT InvTerm, InvDiscountRate, InvTaxRate, ContactSalesRep FROM Results_Contacts WHERE ContactID = " & R_objSW.DefField("ContactID").Value
      If sys.objCommonDB.OpenArraySet(strQuery, objFld_Cont) Then
        If Not objFld_Cont.IsEmptySet Then
          R_objSW.DefField("Term").Value = objFld_Cont.DefField("InvTerm").Value
          R_objSW.DefField("Term").Changed = True
          R_objSW.DefField("TaxRate").Value = objFld_Cont.DefField("InvTaxRate").Value
          R_objSW.DefField("TaxRate").Changed = True
          R_objSW.DefField("discountrate").Value = objFld_Cont.DefField("InvDiscountRate").Value
          R_objSW.DefField("discountrate").Changed = True
          If Len(Trim(R_objSW.DefField("SalesRep").Value)) = 0 Then
            R_objSW.DefField("SalesRep").Value = objFld_Cont.DefField("ContactSalesRep").Value
            R_objSW.DefField("SalesRep").Changed = True
          End If
        End If
      End If
    End If

    ' Each address label prefers its associate ID when it is above zero and otherwise falls back
    ' to the contact. The text is built by Lookup_Label_Info with NAME_FULL_ADDRESS.
    If R_objSW.DefField("ContactID").Value > 0 Then
      If R_objSW.DefField("BillToAssociateID").Value > 0 Then
        R_objSW.DefField("Lbl_BillTo_Info").Value = Lookup_Label_Info(sys, "ASSOCIATE", "NAME_FULL_ADDRESS", R_objSW.DefField("BillToAssociateID").Value, "")
      Else
        R_objSW.DefField("Lbl_BillTo_Info").Value = Lookup_Label_Info(sys, "CONTACT", "NAME_FULL_ADDRESS", R_objSW.DefField("ContactID").Value, "")
      End If
      If R_objSW.DefField("ShipToAssociateID").Value > 0 Then
        R_objSW.DefField("Lbl_ShipTo_Info").Value = Lookup_Label_Info(sys, "ASSOCIATE", "NAME_FULL_ADDRESS", R_objSW.DefField("ShipToAssociateID").Value, "")
      Else
        R_objSW.DefField("Lbl_ShipTo_Info").Value = Lookup_Label_Info(sys, "CONTACT", "NAME_FULL_ADDRESS", R_objSW.DefField("ContactID").Value, "")
      End If
      R_objSW.DefField("Lbl_ShipTo_Info").Changed = True
      R_objSW.DefField("Lbl_BillTo_Info").Changed = True
    End If
  End Sub

End Module
