' Helpers that work on a TorviLin.clsSW record by reading and writing its Fields collection.
' SetLookups narrows the lookup lists of a record's fields by table number, writing SQL filter
' text into each field's DefWhereClause and setting that field's Changed flag. SetSalutation
' builds a two-column list of greeting choices from the record's name fields. ShowNotes edits the
' Notes field in a modal form, and SITRevisionOf reads a four-character tag from a template file
' name.
Imports Results.WinAPIUtilities
Imports Results.SWUtilities
Imports Telerik.WinControls
Imports Telerik.WinControls.UI

Module SWResults
	''' <summary>
	''' Each branch sets the filter text for one or more lookup fields and marks each of them
	''' Changed. Table numbers that match no Case are left unchanged.
	''' </summary>
	Private Sub SetLookups(v_lngTableNumber As Integer, ByRef r_objSW As TorviLin.clsSW)

		Select Case v_lngTableNumber
			' Contact, activity and project tables share the assignedto filter. The If blocks
			' below add filters that only some of these tables get.
			Case G_con_intTableContacts, 130, 127, G_con_intTableActivities, 90, G_con_intTableActivityServices, G_con_intTableProjects, 89
				r_objSW.Fields("assignedto").DefWhereClause = "(SecUsers.IncludeInLookupList = 'Y')"
				r_objSW.Fields("assignedto").Changed = True
				If v_lngTableNumber = G_con_intTableProjects Or v_lngTableNumber = 89 Then
					r_objSW.Fields("SalesRep").DefWhereClause = "(SecUsers.IncludeInLookupList = 'Y')"
					r_objSW.Fields("SalesRep").Changed = True
					r_objSW.Fields("ProjectSource").DefWhereClause = "(Lookup_ContactSources.ExcludeFromList = 'N' OR Lookup_ContactSources.ExcludeFromList Is Null)"
					r_objSW.Fields("ProjectSource").Changed = True
				End If

				' Activity tables filter ProductCode by the record's ContactID through
				' SQLProductCode. Every table in this test except G_con_intTableActivities also
				' limits ActivityType to the Services group.
				If v_lngTableNumber = G_con_intTableActivities Or v_lngTableNumber = 90 Or v_lngTableNumber = G_con_intTableActivityServices Then
					r_objSW.Fields("ProductCode").DefWhereClause = SQLProductCode(r_objSW.Fields("ContactID").Value)
					r_objSW.Fields("ProductCode").Changed = True
					If v_lngTableNumber = G_con_intTableActivities Then
						'dont do anything
					Else
						r_objSW.Fields("ActivityType").DefWhereClause = "(Lookup_ActivityTypes.ACTIVITYGROUP = 'Services')"
						r_objSW.Fields("ActivityType").Changed = True
					End If
				End If

				If v_lngTableNumber = G_con_intTableContacts Or v_lngTableNumber = 130 Or v_lngTableNumber = 127 Then
					r_objSW.Fields("ContactSource").DefWhereClause = "(Lookup_ContactSources.ExcludeFromList = 'N' or Lookup_ContactSources.ExcludeFromList Is Null)"
					r_objSW.Fields("ContactSource").Changed = True
				End If

				' This is checked for every table in this Case, projects and activities included,
				' so ContactType is filtered on any of them while the flag combination holds.
				If (isDORLEDEX And DORLEDEX_CanAccess_MCD = False) Then
					' SQLWildCard supplies the wildcard for Sys.DB_Type, so the pattern suits the
					' database in use. Codes starting with C- or M-, and the DIST code, are
					' excluded.
					r_objSW.Fields("ContactType").DefWhereClause = "(Lookup_ContactTypes.Code Not Like 'C-" & SWUtilities.SQLWildCard(Sys.DB_Type, False) & "' and Lookup_ContactTypes.Code Not Like 'M-" & SWUtilities.SQLWildCard(Sys.DB_Type, False) & "' and Lookup_ContactTypes.Code <> 'DIST' )"
					r_objSW.Fields("ContactType").Changed = True
				End If

			Case G_con_intTableDocuments
				r_objSW.Fields("Owner").DefWhereClause = "(SecUsers.IncludeInLookupList = 'Y')"
				r_objSW.Fields("Owner").Changed = True

			' SalesRep is filtered for every table here. ClassCode is filtered for all of them
			' except 74, and ProductCode only for the subset tested below.
			Case 43, 45, 74, G_con_intTableQuotes, 97, 123, 126, 125
				r_objSW.Fields("SalesRep").DefWhereClause = "(SecUsers.IncludeInLookupList = 'Y')"
				r_objSW.Fields("SalesRep").Changed = True

				If v_lngTableNumber <> 74 Then
					r_objSW.Fields("ClassCode").DefWhereClause = "(Lookup_Class.IsActive = 'Y')"
					r_objSW.Fields("ClassCode").Changed = True
				End If

				If v_lngTableNumber = 45 Or v_lngTableNumber = 97 Or v_lngTableNumber = 123 Or v_lngTableNumber = 74 Or v_lngTableNumber = 125 Then
					' A positive ContactID adds that contact's own products to the shared ones.
					' For example, ContactID 57 allows ContactID 0, Null or 57. Otherwise only
					' shared products are offered. Discontinued products are hidden in both cases.
					If r_objSW.Fields("ContactID").Value > 0 Then
						r_objSW.Fields("ProductCode").DefWhereClause = "(Results_Products.ContactID = 0 OR Results_Products.ContactID Is Null OR Results_Products.ContactID=" & r_objSW.Fields("ContactID").Value & ") AND (Results_Products.Discontinued <> 'Y' OR Results_Products.Discontinued Is Null OR Results_Products.Discontinued = '')"
					Else
						r_objSW.Fields("ProductCode").DefWhereClause = "(Results_Products.ContactID = 0 OR Results_Products.ContactID Is Null) AND (Results_Products.Discontinued <> 'Y' OR Results_Products.Discontinued Is Null OR Results_Products.Discontinued = '')"
					End If
					r_objSW.Fields("ProductCode").Changed = True
				End If

			Case 167
				r_objSW.Fields("ProductCode").DefWhereClause = "(Results_Products.ContactID = 0 OR Results_Products.ContactID Is Null) AND (Results_Products.Discontinued <> 'Y' OR Results_Products.Discontinued Is Null OR Results_Products.Discontinued = '')"
				r_objSW.Fields("ProductCode").Changed = True

			Case G_con_intTablePayments
				' Payments are limited to service products that are either shared or belong to
				' this record's contact.
				r_objSW.Fields("ProductCode").DefWhereClause = "((Results_Products.Service='Y' AND (Results_Products.ContactID=0 OR Results_Products.ContactID Is Null)) OR (Results_Products.Service='Y' AND Results_Products.ContactID=" & r_objSW.Fields("ContactID").Value & ")) AND (Results_Products.Discontinued <> 'Y' OR Results_Products.Discontinued Is Null OR Results_Products.Discontinued = '')"
				r_objSW.Fields("ProductCode").Changed = True

			Case 6
				r_objSW.Fields("DefaultProductCode").DefWhereClause = "Results_Products.Service='Y' AND (Results_Products.ContactID=0 OR Results_Products.ContactID Is Null) AND (Results_Products.Discontinued <> 'Y' OR Results_Products.Discontinued Is Null OR Results_Products.Discontinued = '')"
				r_objSW.Fields("DefaultProductCode").Changed = True

			Case 101
				r_objSW.Fields("assignedto").DefWhereClause = "(SecUsers.IncludeInLookupList = 'Y')"
				r_objSW.Fields("assignedto").Changed = True

				' CategoryCode goes through SQLString before it is placed in the clause. Products
				' with no category, or with the record's category, are allowed.
				r_objSW.Fields("ProductCode").DefWhereClause = "Results_Products.Service='Y' AND (Results_Products.CategoryCode='' OR Results_Products.CategoryCode Is Null OR Results_Products.CategoryCode = " & WinAPIUtilities.SQLString(r_objSW.Fields("CategoryCode").Value) & ") AND (Results_Products.Discontinued <> 'Y' OR Results_Products.Discontinued Is Null OR Results_Products.Discontinued = '')"
				r_objSW.Fields("ProductCode").Changed = True

			Case 42
				r_objSW.Fields("ExpenseBy").DefWhereClause = "(SecUsers.IncludeInLookupList = 'Y')"
				r_objSW.Fields("ExpenseBy").Changed = True

			Case 26
				' Table 26 gets the category filter only under the same flag condition as the
				' ContactType filter above.
				If isDORLEDEX And DORLEDEX_CanAccess_MCD = False Then
					r_objSW.Fields("CategoryCode").DefWhereClause = "(Lookup_ContactCategoryCodes.ProjectCategory Not Like 'Minister" & SWUtilities.SQLWildCard(Sys.DB_Type, False) & "' and Lookup_ContactCategoryCodes.ProjectCategory Not Like 'Church" & SWUtilities.SQLWildCard(Sys.DB_Type, False) & "' and Lookup_ContactCategoryCodes.ProjectCategory Not Like 'District" & SWUtilities.SQLWildCard(Sys.DB_Type, False) & "' and Lookup_ContactCategoryCodes.ProjectCategory Not Like 'General Board" & SWUtilities.SQLWildCard(Sys.DB_Type, False) & "')"
					r_objSW.Fields("CategoryCode").Changed = True
				End If
		End Select

	End Sub


    ''' <summary>
    ''' The first row is always the default salutation. Rows for first name, full name and display
    ''' name are added only when those fields are non-empty, in that order. Column 1 of every row is
    ''' an empty string.
    ''' </summary>
    Private Function SetSalutation(ByRef r_objSW As TorviLin.clsSW) As Object
        Dim Salutation As Object = Nothing
        ' Values are written at UBound after each AddRow, so this code relies on AddRow returning
        ' an array whose last first-dimension index is the new row.
        Salutation = AddRow(Salutation, 1)
        Salutation(UBound(Salutation), 0) = SetDefaultSalutation(r_objSW.Fields("firstname").Value.ToString(), r_objSW.Fields("lastname").Value.ToString(), r_objSW.Fields("Prefix").Value.ToString, r_objSW.Fields("FullName").Value.ToString())
        Salutation(UBound(Salutation), 1) = ""
        ' Len returns 0 for Nothing as well as for an empty string, so a missing first name adds
        ' no row.
        If Len(r_objSW.Fields("firstname").Value) > 0 Then
            Salutation = AddRow(Salutation, 1)
            Salutation(UBound(Salutation), 0) = RTrim(r_objSW.Fields("firstname").Value.ToString)
            Salutation(UBound(Salutation), 1) = ""
        End If
        If Len(r_objSW.Fields("FullName").Value) > 0 Then
            Salutation = AddRow(Salutation, 1)
            Salutation(UBound(Salutation), 0) = RTrim(r_objSW.Fields("FullName").Value.ToString)
            Salutation(UBound(Salutation), 1) = ""
        End If
        If Len(r_objSW.Fields("DisplayName").Value) > 0 Then
            Salutation = AddRow(Salutation, 1)
            Salutation(UBound(Salutation), 0) = RTrim$(r_objSW.Fields("DisplayName").Value)
            Salutation(UBound(Salutation), 1) = ""
        End If
        SetSalutation = Salutation
    End Function


    Private Sub ShowNotes(ByRef objSW As TorviLin.clsSW, ByVal printOnly As Boolean, ByVal displayName As String)

        ' The form's Notes are read back inside the With block, before Using disposes the form.
        Using frm As New NotesForm
            With frm
                .ContactID = objSW.Fields("ContactID").Value
                .DisplayName = displayName
                .Notes = objSW.Fields("Notes").Value
                .PrintOnly = printOnly

                .ShowDialog()

                ' Changes are saved only if the form reports OK2Save and the form was not opened
                ' print-only. A cancelled or print-only dialog leaves Notes unchanged.
                If .OK2Save = True And printOnly = False Then
                    objSW.Fields("Notes").Value = .Notes
                    objSW.Fields("Notes").Changed = True
                End If
            End With
        End Using

    End Sub


    ''' <summary>
    ''' Returns the four characters just before the last dot. For example, "Report1234.sit" has its
    ''' dot at position 11, so Mid$ starts at 7 and returns "1234". The name must have at least four
    ''' characters before that dot.
    ''' </summary>
    Private Function SITRevisionOf(v_strTemplateFile As String) As String
        Dim iPos As Integer

        iPos = InStrRev(v_strTemplateFile, ".")
        SITRevisionOf = Mid$(v_strTemplateFile, iPos - 4, 4)

    End Function


End Module
