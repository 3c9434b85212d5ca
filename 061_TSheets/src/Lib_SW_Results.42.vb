' Sets the lookup filters on a clsSW screen wizard according to which table the screen is for.
' SetLookups picks the fields by table number and gives each one a SQL condition through
' DefField(...).DefWhereClause. After each condition it sets Changed to True. Most conditions are
' fixed strings. The product, project and associate conditions are built from the ContactID or
' CategoryCode value already on the wizard, so those values must be set before the call.
Imports System.Data.SqlClient
Imports System.Net.Mail
Imports System.Math
Imports System.Web.UI.WebControls
Imports CommonSystem
Imports ScreenWizard
Imports pinEdit.clsEdit
Imports pinToolbar.clsMenu
Imports ScreenWizard.clsSW
Imports ScreenWizard.clsSWEvents
Imports ScreenWizard.clsSWField
Imports ScreenWizard.clsSWGroup
Imports ScreenWizard.clsSWHelpers
Imports ScreenWizard.clsSWScreen
Imports Telerik.Web.UI
Imports Telerik.Web.UI.Calendar

Partial Public Module Lib_SW_Results
    Private Sub SetLookups(ByRef Sys As clsSystem, ByVal v_lngTableNumber As Long, ByRef R_objSW As clsSW)


        ' A table number with no matching Case leaves every field on R_objSW untouched.
        Select Case v_lngTableNumber
            Case 57, 64, 107, 112, 142
                R_objSW.DefField("assignedto").DefWhereClause = "(SecUsers.IncludeInLookupList = 'Y')"
                R_objSW.DefField("assignedto").Changed = True
                ' Tables 142 and 107 get the SalesRep and ProjectSource filters on top of the
                ' assignedto filter that the whole Case shares.
                If v_lngTableNumber = 142 Or v_lngTableNumber = 107 Then
                    R_objSW.DefField("SalesRep").DefWhereClause = "(SecUsers.IncludeInLookupList = 'Y')"  'Bug 5180
                    R_objSW.DefField("SalesRep").Changed = True

                    'Bug 8606 : Use Column: IsPayingCustomerSource to Determine Contact Source Display
                    R_objSW.DefField("ProjectSource").DefWhereClause = "(Lookup_ContactSources.ExcludeFromList = 'N' or Lookup_ContactSources.ExcludeFromList Is Null)"
                    R_objSW.DefField("ProjectSource").Changed = True
                End If
                ' Only tables 57 and 112 get the contact-dependent filters below. The project
                ' filter narrows to the contact only when ContactID > 0. The associate filter
                ' always uses ContactID, so a contact of 0 gives the condition "ContactID = 0".
                If v_lngTableNumber = 57 Or v_lngTableNumber = 112 Then
                    'Both ProductCode and ActivityType are dependent on whether a project is selected
                    R_objSW.DefField("ProductCode").DefWhereClause = SQLProductCode(R_objSW.DefField("ContactID").Value)
                    R_objSW.DefField("ProductCode").Changed = True
                    ' Table 57 keeps whatever ActivityType clause it already has. Table 112
                    ' restricts ActivityType to the Services group.
                    If v_lngTableNumber = 57 Then
                        'If the module is Activities then no whereClause is necessary
                    Else
                        R_objSW.DefField("ActivityType").DefWhereClause = "(Lookup_ActivityTypes.ACTIVITYGROUP = 'Services')"
                        R_objSW.DefField("ActivityType").Changed = True
                    End If

                    ' This check reads Fields("CONTACTID") while the product filter above reads
                    ' DefField("ContactID"). For example, a contact of 15 appends "AND
                    ' Results_Projects.ContactID = 15" to the open, listed project condition.
                    If R_objSW.Fields("CONTACTID").Value > 0 Then
                        R_objSW.DefField("CategoryCode").DefWhereClause = " (Results_Projects.ExcludeFromList <> 'Y' OR Results_Projects.ExcludeFromList Is Null) AND IsComplete = 'N' And Results_Projects.ContactID = " & CStr(R_objSW.Fields("CONTACTID").Value)
                    Else
                        R_objSW.DefField("CategoryCode").DefWhereClause = " (Results_Projects.ExcludeFromList <> 'Y' OR Results_Projects.ExcludeFromList Is Null) AND IsComplete = 'N' "
                    End If
                    R_objSW.DefField("CategoryCode").Changed = True

                    R_objSW.DefField("AssociateID").DefWhereClause = "Results_ContactAssociates.ContactID = " & CStr(R_objSW.Fields("CONTACTID").Value)
                    R_objSW.DefField("AssociateID").Changed = True
                End If
                If v_lngTableNumber = 64 Then
                    'Bug 8606 : Use Column: IsPayingCustomerSource to Determine Contact Source Display
                    R_objSW.DefField("ContactSource").DefWhereClause = "(Lookup_ContactSources.ExcludeFromList = 'N' or Lookup_ContactSources.ExcludeFromList Is Null)"
                    R_objSW.DefField("ContactSource").Changed = True
                End If

            Case 66
                R_objSW.DefField("Owner").DefWhereClause = "(SecUsers.IncludeInLookupList = 'Y')"
                R_objSW.DefField("Owner").Changed = True
            Case 62, 63, 108, 109, 126, 137, 138, 140
                R_objSW.DefField("SalesRep").DefWhereClause = "(SecUsers.IncludeInLookupList = 'Y')" 'Bug 5180
                R_objSW.DefField("SalesRep").Changed = True
                ' Only tables 63, 108, 137, 138 and 140 go on to the ProductCode filter. Tables
                ' 62, 109 and 126 leave the Select after SalesRep is set.
                If v_lngTableNumber = 63 OrElse v_lngTableNumber = 108 Then
                ElseIf v_lngTableNumber = 138 Then
                ElseIf v_lngTableNumber = 137 Then
                ElseIf v_lngTableNumber = 140 Then
                Else
                    Exit Select
                End If
                ' With contact 15, the list holds products whose ContactID is 0, null or 15 and
                ' that are not discontinued. With no contact, only products with no contact are
                ' offered.
                If R_objSW.DefField("ContactID").Value > 0 Then
                    R_objSW.DefField("ProductCode").DefWhereClause = "(Results_Products.ContactID = 0 OR Results_Products.ContactID Is Null OR Results_Products.ContactID=" & CStr(R_objSW.DefField("ContactID").Value) &
                    ") AND (Results_Products.Discontinued <> 'Y' OR Results_Products.Discontinued Is Null OR Results_Products.Discontinued = '')"
                Else
                    R_objSW.DefField("ProductCode").DefWhereClause = "(Results_Products.ContactID = 0 OR Results_Products.ContactID Is Null) AND " &
                    "(Results_Products.Discontinued <> 'Y' OR Results_Products.Discontinued Is Null OR Results_Products.Discontinued = '')"  'Just want to show all products with Contact = zero or null

                End If
                R_objSW.DefField("ProductCode").Changed = True
            Case 61
                ' Only service products are offered, either ones not tied to a contact or ones for
                ' the current contact. When ContactID is 0 the second branch matches the same rows
                ' as the first.
                R_objSW.DefField("ProductCode").DefWhereClause = "((Results_Products.Service='Y' AND (Results_Products.ContactID=0 OR Results_Products.ContactID Is Null)) OR (Results_Products.Service='Y' AND Results_Products.ContactID=" & CStr(R_objSW.DefField("ContactID").Value) &
                ")) AND (Results_Products.Discontinued <> 'Y' OR Results_Products.Discontinued Is Null OR Results_Products.Discontinued = '')"
                R_objSW.DefField("ProductCode").Changed = True
            Case 73
                ' The default product list ignores any contact and offers only service products
                ' with no ContactID that are not discontinued.
                R_objSW.DefField("DefaultProductCode").DefWhereClause = "Results_Products.Service='Y' AND (Results_Products.ContactID=0 OR Results_Products.ContactID Is Null)" &
                    " AND (Results_Products.Discontinued <> 'Y' OR Results_Products.Discontinued Is Null OR Results_Products.Discontinued = '')"
                R_objSW.DefField("DefaultProductCode").Changed = True
            Case 101
                R_objSW.DefField("assignedto").DefWhereClause = "(SecUsers.IncludeInLookupList = 'Y')"
                R_objSW.DefField("assignedto").Changed = True
                ' Appending "" turns a null CategoryCode into an empty string. Doubling each
                ' single quote keeps the value inside the SQL string literal. Products with no
                ' category always stay in the list. For example, a category of O'Neil becomes
                ' 'O''Neil'.
                R_objSW.DefField("ProductCode").DefWhereClause = "Results_Products.Service='Y' AND (Results_Products.CategoryCode='' OR Results_Products.CategoryCode Is Null OR Results_Products.CategoryCode = '" & Replace(R_objSW.DefField("CategoryCode").Value & "", "'", "''") & "') " &
                "AND (Results_Products.Discontinued <> 'Y' OR Results_Products.Discontinued Is Null OR Results_Products.Discontinued = '')"
                R_objSW.DefField("ProductCode").Changed = True
            Case 59
                ' Table 59 filters only the ExpenseBy user list, using the same
                ' IncludeInLookupList flag as the other user fields.
                R_objSW.DefField("ExpenseBy").DefWhereClause = "(SecUsers.IncludeInLookupList = 'Y')"
                R_objSW.DefField("ExpenseBy").Changed = True
        End Select

        Return
    End Sub
End Module
