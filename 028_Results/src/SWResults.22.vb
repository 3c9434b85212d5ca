' Adjusts a freshly initialised screen-wizard object to fit the table it shows, unless a newer
' framework screen can be opened in its place. SWLoadAfterInit either hands control to
' ResultsFrameworkInterfaceControl and leaves by throwing KillScreenWizardException, or runs
' SetLookups and then the single Select Case branch for the table number. Each branch sets window
' geometry, default tabs, labels, masking, visibility and enabled state on r_objSW's fields. It
' decides these from Security rights, installed modules, Sys.Configuration values and installation
' flags such as isAVI or isDORLEDEX. A few branches also read one value from Results_Contacts,
' Results_Quotes or RESULTS_PURCHASEORDERS to choose what to show or lock.
Imports System.IO
Imports System.Security.Cryptography
Imports Infragistics.Win.UltraWinEditors
Imports LorraTia.Results.Licensing.Client

Partial Module SWResults

    ''' <summary>
    ''' Works on r_objSW in place and returns nothing, so every setting lands on the object the
    ''' caller passed in. Each change to a field's Value, Label, Enabled, Visible, PasswordChar,
    ''' TabEnabled or grid flags is followed by setting Changed = True on that same field, and new
    ''' rules should keep that pairing. A table matched by no Case gets SetLookups and nothing else.
    ''' </summary>
    Sub SWLoadAfterInit(ByVal v_lngTableNumber As Integer, ByRef r_objSW As TorviLin.clsSW)

        ' Both conditions must hold: PreviewNewScreens must equal "Y" and the framework must
        ' report an interface for this table. AndAlso means frameworkHasInterface is never called
        ' while preview is off.
        If Sys.Configuration.PreviewNewScreens = "Y" AndAlso _
            ResultsFrameworkInterfaceControl.frameworkHasInterface(v_lngTableNumber) Then
            ' The ID is read from the wizard object before openScreen runs, and it is passed to
            ' openScreen along with the main form and this table number.
            Dim v_objID = ResultsFrameworkInterfaceControl.getIDFromSW(v_lngTableNumber, r_objSW)
            ResultsFrameworkInterfaceControl.openScreen(_mainForm, v_lngTableNumber, v_objID, False, Nothing, False)
            ' Throwing ends the method before SetLookups and before any table rule, so in preview
            ' mode none of the settings below reach r_objSW. The caller gets
            ' KillScreenWizardException instead of a normal return.
            Throw New KillScreenWizardException 'Leave at once
        End If

        ' One flag is shared by every Security.ValidUser call below. Each branch reads it only
        ' inside the If whose own ValidUser call comes just before, so new checks should keep that
        ' placement rather than rely on a value left by an earlier check.
        Dim l_booAccess As Boolean = False
        Dim l_rstDefault As CommonDBLayer.Arrayset = Nothing
        Dim l_rstDefault1 As CommonDBLayer.Arrayset = Nothing

        ' Lookups are set for every table, including tables with no Case below, and always before
        ' any field is adjusted.
        Call SetLookups(v_lngTableNumber, r_objSW)
        ' The cases mix named constants with bare table numbers. The first matching Case wins and
        ' Select never falls through, so a number that appeared in two cases would only get the
        ' first one's rules.
        Select Case v_lngTableNumber
            Case G_con_intTableContacts, 130, 127
                ' The contacts table, 130 and 127 always take their window position and size from
                ' configuration. Activities apply theirs only when ActivitiesTop is above zero.
                r_objSW.Top = Sys.Configuration.ContactTop
                r_objSW.Left = Sys.Configuration.ContactLeft
                r_objSW.Height = Sys.Configuration.ContactHeight
                r_objSW.Width = Sys.Configuration.ContactWidth
                ' G_strContactFullName is module-wide and is overwritten with this record's
                ' FullName each time one of these three tables loads.
                G_strContactFullName = r_objSW.Fields("FullName").Value

                If v_lngTableNumber = G_con_intTableContacts Then
                    ' Only the contacts table itself gets a default tab. Example:
                    ' DefaultContactTab "4" passes NumericCheck, and Val gives tab 4. A value that
                    ' NumericCheck rates at zero or below leaves the screen on tab 10.
                    If NumericCheck(Sys.Configuration.DefaultContactTab) > 0 Then
                        r_objSW.Fields("Tab_Contacts").Value = Val(Sys.Configuration.DefaultContactTab)
                        r_objSW.Fields("Tab_Contacts").Changed = True
                    Else
                        r_objSW.Fields("Tab_Contacts").Value = 10
                        r_objSW.Fields("Tab_Contacts").Changed = True
                    End If
                End If

                ' UseLetters takes the plain True or False of the mail-merge right check, and no
                ' access flag is read for it.
                r_objSW.UseLetters = Security.ValidUser("&Mail-Merge from Contacts Management")

                'If user doesn't have access to add Contact, make Full Name Field Greyed out
                If Security.ValidUser("&Contacts Management", l_booAccess) Then
                    ' A passed Contacts Management check with l_booAccess True locks DisplayName
                    ' and also sets the whole screen view-only, not just that field.
                    If l_booAccess Then
                        r_objSW.Fields("DisplayName").Enabled = False
                        r_objSW.Fields("DisplayName").Changed = True
                        r_objSW.ViewOnly = True
                    End If
                End If

                ' Table 130 skips both the Activities and the Documents rules, so its grids and
                ' those two tabs keep the state they had before this method ran.
                If v_lngTableNumber <> 130 Then

                    'check to see if Appointment Security is enabled
                    If Security.ValidUser("&Activities Management", l_booAccess) Then
                        ' There are three outcomes for the Activities grid. If the right passes
                        ' with l_booAccess True, the grid is fully read-only. If it passes with
                        ' False, add, replicate and delete are still blocked for users who fail
                        ' "Schedule an Appointment / Activity", while edit stays allowed. If the
                        ' right fails, tab index 1 of Tab_Contacts is disabled instead.
                        If l_booAccess Then
                            r_objSW.Fields("Activities").GridAddEnabled = False
                            r_objSW.Fields("Activities").GridReplicateEnabled = False
                            r_objSW.Fields("Activities").GridEditEnabled = False
                            r_objSW.Fields("Activities").GridDeleteEnabled = False

                            r_objSW.Fields("Activities").Changed = True
                        Else
                            If Not Security.ValidUser("&Schedule an Appointment / Activity") Then
                                r_objSW.Fields("Activities").GridAddEnabled = False
                                r_objSW.Fields("Activities").GridReplicateEnabled = False
                                r_objSW.Fields("Activities").GridDeleteEnabled = False
                                r_objSW.Fields("Activities").Changed = True
                            End If
                        End If
                    Else
                        r_objSW.Fields("Tab_Contacts").TabEnabled(1).Value = False
                        r_objSW.Fields("Tab_Contacts").Changed = True
                    End If

                    If Security.ValidUser("&Documents Management", l_booAccess) Then
                        ' Documents follow the same shape without the middle case. A passed check
                        ' with l_booAccess True locks all four grid actions, and a failed check
                        ' disables tab index 7.
                        If l_booAccess Then
                            r_objSW.Fields("Documents").GridAddEnabled = False
                            r_objSW.Fields("Documents").GridReplicateEnabled = False
                            r_objSW.Fields("Documents").GridEditEnabled = False
                            r_objSW.Fields("Documents").GridDeleteEnabled = False
                            r_objSW.Fields("Documents").Changed = True
                        End If
                    Else
                        r_objSW.Fields("Tab_Contacts").TabEnabled(7).Value = False
                        r_objSW.Fields("Tab_Contacts").Changed = True
                    End If

                End If

                ' Everything up to the matching End If applies only to the contacts table itself,
                ' never to 130 or 127.
                If v_lngTableNumber = G_con_intTableContacts Then
                    ' LANLERA skips the invoice, order and payment tab rules and locks the
                    ' account's invoice fields further down instead.
                    If Not Program.isLANLERA Then
                        ' A failed Invoices check disables tab index 15 here. Because the next If
                        ' repeats the same call, it also disables tabs 16 and 17 through that If's
                        ' Else.
                        If Not Security.ValidUser("&Invoices Management", l_booAccess) Then
                            r_objSW.Fields("Tab_Contacts").TabEnabled(15).Value = False
                            r_objSW.Fields("Tab_Contacts").Changed = True
                        End If


                        ' AndAlso asks IsModuleInstalled("PRO") only once the right has passed. A
                        ' failed right or a missing PRO module both take the Else, which disables
                        ' tabs 16 and 17.
                        If Security.ValidUser("&Invoices Management", l_booAccess) AndAlso Program.IsModuleInstalled("PRO") Then
                            If l_booAccess Then
                                r_objSW.Fields("ORDERS").GridAddEnabled = False
                                r_objSW.Fields("ORDERS").GridReplicateEnabled = False
                                r_objSW.Fields("ORDERS").GridEditEnabled = False
                                r_objSW.Fields("ORDERS").GridDeleteEnabled = False
                                r_objSW.Fields("ORDERS").Changed = True
                            End If

                            ' This block runs after the one above and can override it for AVI
                            ' users limited to their own records. Example: with l_booAccess True
                            ' the ORDERS grid first loses all four actions, then GridEditEnabled
                            ' is switched back to True here, so edit is the only action left. And
                            ' evaluates both operands.
                            If isAVI And Security.LimitToAssigned Then
                                r_objSW.Fields("ORDERS").GridAddEnabled = False
                                r_objSW.Fields("ORDERS").GridReplicateEnabled = False
                                r_objSW.Fields("ORDERS").GridEditEnabled = True
                                r_objSW.Fields("ORDERS").GridDeleteEnabled = False
                                r_objSW.Fields("ORDERS").Changed = True
                            End If
                        Else
                            r_objSW.Fields("Tab_Contacts").TabEnabled(16).Value = False
                            r_objSW.Fields("Tab_Contacts").TabEnabled(17).Value = False
                            r_objSW.Fields("Tab_Contacts").Changed = True
                        End If
                        ' Payments mirror orders. PRO plus a passed right with l_booAccess True
                        ' locks the PAYMENTS grid, and a failed right or no PRO disables tab index
                        ' 18.
                        If Security.ValidUser("&Payments Management", l_booAccess) AndAlso Program.IsModuleInstalled("PRO") Then
                            If l_booAccess Then
                                r_objSW.Fields("PAYMENTS").GridAddEnabled = False
                                r_objSW.Fields("PAYMENTS").GridReplicateEnabled = False
                                r_objSW.Fields("PAYMENTS").GridEditEnabled = False
                                r_objSW.Fields("PAYMENTS").GridDeleteEnabled = False
                                r_objSW.Fields("PAYMENTS").Changed = True
                            End If
                        Else
                            r_objSW.Fields("Tab_Contacts").TabEnabled(18).Value = False
                            r_objSW.Fields("Tab_Contacts").Changed = True
                        End If

                    End If


                    ' Products only ever lock the grid: no tab is disabled when the right fails or
                    ' PRO is missing. This check sits outside the LANLERA test, so LANLERA
                    ' contacts get it too.
                    If Security.ValidUser("P&roducts && Pricing Management", l_booAccess) AndAlso Program.IsModuleInstalled("PRO") Then
                        If l_booAccess Then
                            r_objSW.Fields("PRODUCTS").GridAddEnabled = False
                            r_objSW.Fields("PRODUCTS").GridReplicateEnabled = False
                            r_objSW.Fields("PRODUCTS").GridEditEnabled = False
                            r_objSW.Fields("PRODUCTS").GridDeleteEnabled = False
                            r_objSW.Fields("PRODUCTS").Changed = True
                        End If
                    End If

                    If Security.ValidUser("&Expenses Management", l_booAccess) AndAlso Program.IsModuleInstalled("PRO") Then
                    End If

                    ' With an empty Then, this If works as a negated test. Tab index 3 keeps its
                    ' state when the right passes and PRO or CRM+ is installed, and is disabled in
                    ' every other case.
                    If Security.ValidUser("&Service Orders Management", l_booAccess) AndAlso (Program.IsModuleInstalled("PRO") OrElse Program.IsModuleInstalled("CRM+")) Then
                    Else
                        r_objSW.Fields("Tab_Contacts").TabEnabled(3).Value = False
                        r_objSW.Fields("Tab_Contacts").Changed = True
                    End If

                    ' This is the same negated test, here governing tab index 6 under the Projects
                    ' and Contracts right.
                    If Security.ValidUser("&Projects && Contracts Management", l_booAccess) AndAlso (Program.IsModuleInstalled("PRO") OrElse Program.IsModuleInstalled("CRM+")) Then
                    Else
                        r_objSW.Fields("Tab_Contacts").TabEnabled(6).Value = False
                        r_objSW.Fields("Tab_Contacts").Changed = True
                    End If

                    ' For ADM the Invoices right also governs tab index 21, which is disabled only
                    ' when that right fails. This runs whether or not LANLERA is set.
                    If isADM Then
                        If Not Security.ValidUser("&Invoices Management", l_booAccess) Then
                            r_objSW.Fields("Tab_Contacts").TabEnabled(21).Value = False
                            r_objSW.Fields("Tab_Contacts").Changed = True
                        End If

                    End If

                End If

                ' Country must equal "UK". For UK the city/state/zip label text is replaced, a
                ' Country value of exactly "United Kingdom" is rewritten to "U.K.", and InvTaxRate
                ' is hidden. Every other country hides VATCode instead.
                If Sys.Configuration.Country = "UK" Then
                    r_objSW.Fields("LBl_CITYSTATEZIP").Value = "City/Postcode"
                    r_objSW.Fields("LBl_CITYSTATEZIP").Changed = True

                    If r_objSW.Fields("Country").Value = "United Kingdom" Then
                        r_objSW.Fields("Country").Value = "U.K."
                        r_objSW.Fields("Country").Changed = True
                    End If

                    r_objSW.Fields("InvTaxRate").Visible = False
                    r_objSW.Fields("InvTaxRate").Changed = True
                Else
                    r_objSW.Fields("VATCode").Visible = False
                    r_objSW.Fields("VATCode").Changed = True
                End If

                If isDORLEDEX = True Then
                    ' Appending two spaces before Left guarantees a two-character key even for a
                    ' short or empty ContactType, and CompareMethod.Text makes the search ignore
                    ' case. Example: "c-Corp" gives "c-", which is found at position 4, so
                    ' ViewOnly is set. An empty type gives two spaces, which are absent from the
                    ' list, so ViewOnly is left alone.
                    If InStr(1, "M-|C-|DI", Left(r_objSW.Fields("ContactType").Value & "  ", 2), CompareMethod.Text) > 0 Then
                        ' This can also set ViewOnly back to False, undoing the view-only set by
                        ' the Contacts Management check above. It must stay after that check for
                        ' DORLEDEX_CanAccess_MCD to have the final say.
                        r_objSW.ViewOnly = Not DORLEDEX_CanAccess_MCD
                    End If
                End If
                If isEVRIREN = True Then
                    ' In VB, = binds tighter than Not, so Not Security.IsAdministrator = True
                    ' reads as "not an administrator". The lock needs ContactType to be "105"
                    ' after trimming.
                    If Trim(r_objSW.Fields("ContactType").Value) = "105" And Not Security.IsAdministrator = True Then
                        ' no one except admin can change to from Foundation type
                        r_objSW.Fields("ContactType").Enabled = False
                        r_objSW.Fields("ContactType").Changed = True
                    End If
                    ' Unlike the type lock above, the AssignedTo lock applies to every EVRIREN
                    ' non-administrator whatever the contact type.
                    If Not Security.IsAdministrator = True Then
                        ' no one except admin can REASSIGN contacts
                        r_objSW.Fields("AssignedTo").Enabled = False
                        r_objSW.Fields("AssignedTo").Changed = True
                    End If
                End If

                ' LANLERA users without the Invoices right cannot change the account's invoice
                ' terms, credit limit, discount and tax rates or price level.
                If Program.isLANLERA = True Then
                    ' This sits outside the contacts-only block, so it runs for tables 130 and 127
                    ' as well as for contacts whenever LANLERA is set.
                    If Not Security.ValidUser("&Invoices Management", l_booAccess) Then
                        r_objSW.Fields("INVTERM").Enabled = False
                        r_objSW.Fields("INVTERM").Changed = True

                        r_objSW.Fields("INVCREDITLIMIT").Enabled = False
                        r_objSW.Fields("INVCREDITLIMIT").Changed = True

                        r_objSW.Fields("INVDISCOUNTRATE").Enabled = False
                        r_objSW.Fields("INVDISCOUNTRATE").Changed = True

                        r_objSW.Fields("INVTAXRATE").Enabled = False
                        r_objSW.Fields("INVTAXRATE").Changed = True

                        r_objSW.Fields("PRICELEVELID").Enabled = False
                        r_objSW.Fields("PRICELEVELID").Changed = True
                    End If
                End If


                ' Special instructions are shown for every installation except DORLEDEX, ADM and
                ' GalreLix. Table 130 reads them from Results_Contacts by ContactID instead of
                ' from a screen field.
                If Not isDORLEDEX And Not isADM And Not isGalreLix Then
                    If v_lngTableNumber <> 130 Then
                        ' Trimming first means instructions made only of spaces raise no message
                        ' box.
                        If Len(Trim(r_objSW.Fields("SpecialInstructions").Value)) > 0 Then
                            MsgBox(Trim(r_objSW.Fields("SpecialInstructions").Value), MsgBoxStyle.Exclamation, "Special User Instructions (from 'Add'l Info' Tab.)")
                        End If
                    Else
                        Dim objSet As CommonDBLayer.Arrayset = Nothing
                        Dim strSQL As String
                        Dim strText As String = ""
                        ' Prefixing "" turns a Nothing ContactID into an empty string, and Val
                        ' then yields 0. A non-numeric value also yields 0, so the query always
                        ' carries a number.
                        strSQL = "SELECT SpecialInstructions FROM Results_Contacts WHERE ContactID = " & Val("" & r_objSW.Fields("ContactID").Value)
                        ' If the query cannot be opened or returns no row, strText stays empty and
                        ' no message appears.
                        If CommonDB.OpenArraySet(strSQL, objSet) Then
                            If Not objSet.IsEmptySet Then
                                strText = objSet.Fields("SpecialInstructions").Value
                            End If
                        End If

                        If Len(Trim(strText)) > 0 Then
                            MsgBox(Trim(strText), MsgBoxStyle.Exclamation, "Special User Instructions (from 'Add'l Info' Tab.)")
                        End If
                    End If

                End If

                ' ToUpper lets "y" and "Y" both count. In that case both Outlook buttons are
                ' hidden on the contact screens.
                If Sys.Configuration.UseOutLook64.ToUpper = "Y" Then
                    r_objSW.Fields("CMD_SEND_TO_OUTLOOK").Visible = False
                    r_objSW.Fields("CMD_SEND_TO_OUTLOOK").Changed = True

                    r_objSW.Fields("CMD_KEEP_IN_TOUCH").Visible = False
                    r_objSW.Fields("CMD_KEEP_IN_TOUCH").Changed = True

                End If

            Case G_con_intTableActivities, 90, G_con_intTableActivityServices

                ' A zero or negative ActivitiesTop leaves all four geometry values as they were,
                ' even if Left, Height and Width are configured.
                If Sys.Configuration.ActivitiesTop > 0 Then
                    r_objSW.Top = Sys.Configuration.ActivitiesTop
                    r_objSW.Left = Sys.Configuration.ActivitiesLeft
                    r_objSW.Height = Sys.Configuration.ActivitiesHeight
                    r_objSW.Width = Sys.Configuration.ActivitiesWidth
                End If

                ' NumericCheck both tests the setting and supplies the tab here, whereas contacts
                ' use Val for the value. Example: "3" opens on tab 3, and anything rated zero or
                ' below opens on tab 1.
                If NumericCheck(Sys.Configuration.DefaultActivityTab) > 0 Then
                    r_objSW.Fields("Tab_Activities").Value = NumericCheck(Sys.Configuration.DefaultActivityTab)
                    r_objSW.Fields("Tab_Activities").Changed = True
                Else
                    r_objSW.Fields("Tab_Activities").Value = 1
                    r_objSW.Fields("Tab_Activities").Changed = True
                End If
                If Security.ValidUser("&Contacts Management", l_booAccess) Then
                    ' A passed Contacts Management check with l_booAccess True disables only the
                    ' add and edit buttons for contacts and associates, so both link buttons stay
                    ' usable. A failed check disables the link buttons too.
                    If l_booAccess Then
                        r_objSW.Fields("CMD_ADD_CONTACT").Enabled = False
                        r_objSW.Fields("CMD_ADD_CONTACT").Changed = True
                        r_objSW.Fields("CMD_EDIT_CONTACT").Enabled = False
                        r_objSW.Fields("CMD_EDIT_CONTACT").Changed = True
                        r_objSW.Fields("CMD_ADD_ASSOCIATE").Enabled = False
                        r_objSW.Fields("CMD_ADD_ASSOCIATE").Changed = True
                        r_objSW.Fields("CMD_EDIT_ASSOCIATE").Enabled = False
                        r_objSW.Fields("CMD_EDIT_ASSOCIATE").Changed = True
                    End If
                Else
                    r_objSW.Fields("CMD_LINK_Contact").Enabled = False
                    r_objSW.Fields("CMD_LINK_Contact").Changed = True
                    r_objSW.Fields("CMD_ADD_CONTACT").Enabled = False
                    r_objSW.Fields("CMD_ADD_CONTACT").Changed = True
                    r_objSW.Fields("CMD_EDIT_CONTACT").Enabled = False
                    r_objSW.Fields("CMD_EDIT_CONTACT").Changed = True
                    r_objSW.Fields("CMD_LINK_ASSOCIATE").Enabled = False
                    r_objSW.Fields("CMD_LINK_ASSOCIATE").Changed = True
                    r_objSW.Fields("CMD_ADD_ASSOCIATE").Enabled = False
                    r_objSW.Fields("CMD_ADD_ASSOCIATE").Changed = True
                    r_objSW.Fields("CMD_EDIT_ASSOCIATE").Enabled = False
                    r_objSW.Fields("CMD_EDIT_ASSOCIATE").Changed = True
                End If
                If Security.ValidUser("&Documents Management", l_booAccess) Then
                    ' Attachments follow the contact pattern. Passing with l_booAccess True
                    ' disables add, edit and open. Failing disables the link button as well.
                    If l_booAccess Then
                        r_objSW.Fields("CMD_ADD_ATTACHMENT").Enabled = False
                        r_objSW.Fields("CMD_ADD_ATTACHMENT").Changed = True
                        r_objSW.Fields("CMD_EDIT_ATTACHMENT").Enabled = False
                        r_objSW.Fields("CMD_EDIT_ATTACHMENT").Changed = True
                        r_objSW.Fields("CMD_OPEN_ATTACHMENT").Enabled = False
                        r_objSW.Fields("CMD_OPEN_ATTACHMENT").Changed = True
                    End If
                Else
                    r_objSW.Fields("CMD_LINK_ATTACHMENT").Enabled = False
                    r_objSW.Fields("CMD_LINK_ATTACHMENT").Changed = True
                    r_objSW.Fields("CMD_ADD_ATTACHMENT").Enabled = False
                    r_objSW.Fields("CMD_ADD_ATTACHMENT").Changed = True
                    r_objSW.Fields("CMD_EDIT_ATTACHMENT").Enabled = False
                    r_objSW.Fields("CMD_EDIT_ATTACHMENT").Changed = True
                    r_objSW.Fields("CMD_OPEN_ATTACHMENT").Enabled = False
                    r_objSW.Fields("CMD_OPEN_ATTACHMENT").Changed = True
                End If

                If Security.ValidUser("&Projects && Contracts Management", l_booAccess) Then
                    ' Projects have no open button, so passing with l_booAccess True disables add
                    ' and edit, and failing disables link, add and edit.
                    If l_booAccess Then
                        r_objSW.Fields("CMD_ADD_PROJECT").Enabled = False
                        r_objSW.Fields("CMD_ADD_PROJECT").Changed = True
                        r_objSW.Fields("CMD_EDIT_PROJECT").Enabled = False
                        r_objSW.Fields("CMD_EDIT_PROJECT").Changed = True
                    End If
                Else
                    r_objSW.Fields("CMD_LINK_PROJECT").Enabled = False
                    r_objSW.Fields("CMD_LINK_PROJECT").Changed = True
                    r_objSW.Fields("CMD_ADD_PROJECT").Enabled = False
                    r_objSW.Fields("CMD_ADD_PROJECT").Changed = True
                    r_objSW.Fields("CMD_EDIT_PROJECT").Enabled = False
                    r_objSW.Fields("CMD_EDIT_PROJECT").Changed = True
                End If

                ' BRINOZO makes SRVUSER06 visible on all three activity tables, not only on
                ' activity services.
                If isBRINOZO = True Then
                    r_objSW.Fields("SRVUSER06").Visible = True
                    r_objSW.Fields("SRVUSER06").Changed = True
                End If

                ' The relabelling is limited to the activity services table. And checks both
                ' flags, so a TORLEVAN site sees default labels on the other two activity tables.
                If isTORLEVAN = True And v_lngTableNumber = G_con_intTableActivityServices Then
                    r_objSW.Fields("STARTDATE").Label = "Delivery Date"
                    r_objSW.Fields("STARTDATE").Changed = True
                    r_objSW.Fields("ENDDATE").Label = "Pickup Date"
                    r_objSW.Fields("ENDDATE").Changed = True
                    r_objSW.Fields("SRVUSER02").Label = "Bill To"
                    r_objSW.Fields("SRVUSER02").Changed = True
                    r_objSW.Fields("SRVUSER03").Label = "Pick up"
                    r_objSW.Fields("SRVUSER03").Changed = True
                    r_objSW.Fields("SRVUSER04").Label = "Deliver To"
                    r_objSW.Fields("SRVUSER04").Changed = True
                    r_objSW.Fields("SRVUSER05").Label = "Product Info"
                    r_objSW.Fields("SRVUSER05").Changed = True
                    r_objSW.Fields("SRVUSER08").Label = "Moving Fee"
                    r_objSW.Fields("SRVUSER08").Changed = True
                    r_objSW.Fields("SRVUSER09").Label = "Rental Fee"
                    r_objSW.Fields("SRVUSER09").Changed = True
                    r_objSW.Fields("SRVUSER10").Label = "Storage Fee"
                    r_objSW.Fields("SRVUSER10").Changed = True
                End If

                If isAVI = True And Security.LimitToAssigned Then
                    ' Both sides are trimmed before comparison. An activity is read-only unless
                    ' its AssignedTo matches the user's ProperUserID, and an empty AssignedTo only
                    ' matches when ProperUserID trims to empty as well.
                    If Trim(r_objSW.Fields("AssignedTo").value) <> Trim(Security.ProperUserID) Then  'Cannot enter or change if not "mine"
                        r_objSW.ViewOnly = True
                    End If
                End If
                ' Only the send button is hidden here, because this screen has no keep-in-touch
                ' button.
                If Sys.Configuration.UseOutLook64.ToUpper = "Y" Then
                    r_objSW.Fields("CMD_SEND_TO_OUTLOOK").Visible = False
                    r_objSW.Fields("CMD_SEND_TO_OUTLOOK").Changed = True
                End If
            Case G_con_intTableDocuments

            Case 2
                ' Field9 is enabled exactly when the Groups Maintenance check passes and disabled
                ' otherwise, with no access flag involved.
                r_objSW.Fields("Field9").Enabled = Security.ValidUser("&Groups Maintenance")
                r_objSW.Fields("Field9").Changed = True
                r_objSW.Fields("EMailPassword").PasswordChar = "*"
                r_objSW.Fields("EMailPassword").Changed = True

            Case G_con_intTablePayments
                ' This is the same asterisk masking used for table 2's EMailPassword, applied to
                ' the payment reference.
                r_objSW.Fields("PaymentReference").PasswordChar = "*"
                r_objSW.Fields("PaymentReference").Changed = True

            Case 44
                r_objSW.Fields("Cost").PasswordChar = "*"
                r_objSW.Fields("Cost").Changed = True

                ' The whole screen becomes view-only exactly when the Products and Pricing check
                ' passes with l_booAccess True. A pass with False sets ViewOnly to False, and a
                ' failed check leaves ViewOnly as it was.
                If Security.ValidUser("P&roducts && Pricing Management", l_booAccess) Then
                    r_objSW.ViewOnly = l_booAccess
                End If
                ' For UK, Taxable is hidden; for anywhere else, VATCode is hidden. Tables 45, 97,
                ' 123 and 125 repeat this same pair.
                If Sys.Configuration.Country = "UK" Then
                    r_objSW.Fields("Taxable").Visible = False
                    r_objSW.Fields("Taxable").Changed = True
                Else
                    r_objSW.Fields("VATCode").Visible = False
                    r_objSW.Fields("VATCode").Changed = True
                End If

            Case G_con_intTableContactAssociates

                ' Associates use the same mail-merge rule as the contact screens.
                r_objSW.UseLetters = Security.ValidUser("&Mail-Merge from Contacts Management")
                If Sys.Configuration.Country = "UK" Then
                    r_objSW.Fields("City").Label = "City/Postcode"
                    r_objSW.Fields("City").Changed = True
                    ' For UK, State is cleared to two spaces only when it holds text. It is then
                    ' disabled and hidden in every UK case, City takes the "City/Postcode" label,
                    ' and "United Kingdom" becomes "U.K.".
                    If Len(Trim(r_objSW.Fields("State").Value)) > 0 Then
                        r_objSW.Fields("State").Value = "  "
                        r_objSW.Fields("State").Changed = True
                    End If
                    r_objSW.Fields("State").Enabled = False
                    r_objSW.Fields("State").Visible = False
                    r_objSW.Fields("State").Changed = True
                    If r_objSW.Fields("Country").Value = "United Kingdom" Then
                        r_objSW.Fields("Country").Value = "U.K."
                        r_objSW.Fields("Country").Changed = True
                    End If

                End If

                If isDORLEDEX = False Then
                    ' A non-DORLEDEX associate already tied to a contact cannot be moved to another
                    ' contact.
                    If r_objSW.Fields("CONTACTID").Value > 0 Then
                        ' Any ContactID above zero triggers the lock, and zero leaves the field
                        ' editable.
                        r_objSW.Fields("CONTACTID").Enabled = False
                        r_objSW.Fields("CONTACTID").Changed = True
                    End If
                End If

            Case 71
                ' Table 71 masks both the subcontract and the client amounts with asterisks.
                r_objSW.Fields("SUBCONTRACTAMOUNT").PasswordChar = "*"
                r_objSW.Fields("SUBCONTRACTAMOUNT").Changed = True
                r_objSW.Fields("CLIENTAMOUNT").PasswordChar = "*"
                r_objSW.Fields("CLIENTAMOUNT").Changed = True

            Case 9

            Case G_con_intTableProjects, 89

                'check to see if Appointment Security is enabled
                If Security.ValidUser("&Activities Management", l_booAccess) Then
                    ' Projects and table 89 share these rules on the TABSUBMISSION tab control. A
                    ' passed Activities check with l_booAccess True makes the grid read-only, and
                    ' a failed one disables tab index 1. Documents follow the same pattern with
                    ' tab index 5.
                    If l_booAccess Then
                        r_objSW.Fields("Activities").GridAddEnabled = False
                        r_objSW.Fields("Activities").GridReplicateEnabled = False
                        r_objSW.Fields("Activities").GridEditEnabled = False
                        r_objSW.Fields("Activities").GridDeleteEnabled = False

                        r_objSW.Fields("Activities").Changed = True
                    End If
                Else
                    r_objSW.Fields("TABSUBMISSION").TabEnabled(1).Value = False
                    r_objSW.Fields("TABSUBMISSION").Changed = True
                End If

                If Security.ValidUser("&Documents Management", l_booAccess) Then
                    If l_booAccess Then
                        r_objSW.Fields("Documents").GridAddEnabled = False
                        r_objSW.Fields("Documents").GridReplicateEnabled = False
                        r_objSW.Fields("Documents").GridEditEnabled = False
                        r_objSW.Fields("Documents").GridDeleteEnabled = False
                        r_objSW.Fields("Documents").Changed = True
                    End If
                Else
                    r_objSW.Fields("TABSUBMISSION").TabEnabled(5).Value = False
                    r_objSW.Fields("TABSUBMISSION").Changed = True
                End If

                ' For DORNEVO, notes are locked for non-administrators, and the two note buttons
                ' are relabelled by setting their Value.
                If isDORNEVO Then
                    ' This runs before the projects-only split, so table 89 gets the same notes
                    ' lock and button texts under DORNEVO.
                    If Not Security.IsAdministrator Then
                        r_objSW.Fields("Notes").Enabled = False
                        r_objSW.Fields("Notes").Changed = True
                    End If
                    r_objSW.Fields("CMD_NOTES_DATE").Value = "Insert Note"
                    r_objSW.Fields("CMD_NOTES_DATE").Changed = True

                    r_objSW.Fields("CMD_NOTES_TIME").Value = "View Notes"
                    r_objSW.Fields("CMD_NOTES_TIME").Changed = True
                End If
                ' Only the projects table gets the financial grid rules, the job costing defaults
                ' and the user-field labels. Table 89 takes the Else.
                If v_lngTableNumber = G_con_intTableProjects Then

                    ' Orders and order details are locked together. A failed Invoices check or a
                    ' missing PRO module disables tab indexes 10 and 11.
                    If Security.ValidUser("&Invoices Management", l_booAccess) AndAlso Program.IsModuleInstalled("PRO") Then
                        If l_booAccess Then
                            r_objSW.Fields("ORDERS").GridAddEnabled = False
                            r_objSW.Fields("ORDERS").GridReplicateEnabled = False
                            r_objSW.Fields("ORDERS").GridEditEnabled = False
                            r_objSW.Fields("ORDERS").GridDeleteEnabled = False
                            r_objSW.Fields("ORDERS").Changed = True

                            r_objSW.Fields("ORDERSDETAIL").GridAddEnabled = False
                            r_objSW.Fields("ORDERSDETAIL").GridReplicateEnabled = False
                            r_objSW.Fields("ORDERSDETAIL").GridEditEnabled = False
                            r_objSW.Fields("ORDERSDETAIL").GridDeleteEnabled = False
                            r_objSW.Fields("ORDERSDETAIL").Changed = True
                        End If
                    Else
                        r_objSW.Fields("TABSUBMISSION").TabEnabled(10).Value = False
                        r_objSW.Fields("TABSUBMISSION").TabEnabled(11).Value = False
                        r_objSW.Fields("TABSUBMISSION").Changed = True
                    End If

                    ' Payments use PRO plus their own right. Passing with l_booAccess True locks
                    ' the PAYMENTS grid, and otherwise tab index 12 is disabled.
                    If Security.ValidUser("&Payments Management", l_booAccess) AndAlso Program.IsModuleInstalled("PRO") Then
                        If l_booAccess Then
                            r_objSW.Fields("PAYMENTS").GridAddEnabled = False
                            r_objSW.Fields("PAYMENTS").GridReplicateEnabled = False
                            r_objSW.Fields("PAYMENTS").GridEditEnabled = False
                            r_objSW.Fields("PAYMENTS").GridDeleteEnabled = False
                            r_objSW.Fields("PAYMENTS").Changed = True
                        End If
                    Else
                        r_objSW.Fields("TABSUBMISSION").TabEnabled(12).Value = False
                        r_objSW.Fields("TABSUBMISSION").Changed = True
                    End If

                    ' Products follow the same shape, with tab index 8 disabled when the right
                    ' fails or PRO is missing.
                    If Security.ValidUser("Products && Pricin&g Management", l_booAccess) AndAlso Program.IsModuleInstalled("PRO") Then
                        If l_booAccess Then
                            r_objSW.Fields("PRODUCTS").GridAddEnabled = False
                            r_objSW.Fields("PRODUCTS").GridReplicateEnabled = False
                            r_objSW.Fields("PRODUCTS").GridEditEnabled = False
                            r_objSW.Fields("PRODUCTS").GridDeleteEnabled = False
                            r_objSW.Fields("PRODUCTS").Changed = True
                        End If
                    Else
                        r_objSW.Fields("TABSUBMISSION").TabEnabled(8).Value = False
                        r_objSW.Fields("TABSUBMISSION").Changed = True
                    End If

                    ' Quotes, sales orders and purchase orders have no module condition, so only
                    ' their rights decide. Their tab indexes are 14, 15 and 16.
                    If Security.ValidUser("&Quotes Management", l_booAccess) Then
                        If l_booAccess Then
                            r_objSW.Fields("Quotes").GridAddEnabled = False
                            r_objSW.Fields("Quotes").GridReplicateEnabled = False
                            r_objSW.Fields("Quotes").GridEditEnabled = False
                            r_objSW.Fields("Quotes").GridDeleteEnabled = False
                            r_objSW.Fields("Quotes").Changed = True
                        End If
                    Else
                        r_objSW.Fields("TABSUBMISSION").TabEnabled(14).Value = False
                        r_objSW.Fields("TABSUBMISSION").Changed = True
                    End If
                    ' This is a second Invoices Management check on this path. Here it governs the
                    ' SalesOrders grid and tab index 15, whether or not PRO is installed.
                    If Security.ValidUser("&Invoices Management", l_booAccess) Then
                        If l_booAccess Then
                            r_objSW.Fields("SalesOrders").GridAddEnabled = False
                            r_objSW.Fields("SalesOrders").GridReplicateEnabled = False
                            r_objSW.Fields("SalesOrders").GridEditEnabled = False
                            r_objSW.Fields("SalesOrders").GridDeleteEnabled = False
                            r_objSW.Fields("SalesOrders").Changed = True
                        End If
                    Else
                        r_objSW.Fields("TABSUBMISSION").TabEnabled(15).Value = False
                        r_objSW.Fields("TABSUBMISSION").Changed = True
                    End If
                    If Security.ValidUser("&QB Purchase Orders Details", l_booAccess) Then
                        If l_booAccess Then
                            r_objSW.Fields("PurchaseOrders").GridAddEnabled = False
                            r_objSW.Fields("PurchaseOrders").GridReplicateEnabled = False
                            r_objSW.Fields("PurchaseOrders").GridEditEnabled = False
                            r_objSW.Fields("PurchaseOrders").GridDeleteEnabled = False
                            r_objSW.Fields("PurchaseOrders").Changed = True
                        End If
                    Else
                        r_objSW.Fields("TABSUBMISSION").TabEnabled(16).Value = False
                        r_objSW.Fields("TABSUBMISSION").Changed = True
                    End If
                    ' And is used instead of AndAlso, so IsModuleInstalled("PRO") is called even
                    ' when the right fails. Tab index 13 is disabled unless both hold.
                    If Security.ValidUser("&Expenses Management", l_booAccess) = True And Program.IsModuleInstalled("PRO") Then
                        If l_booAccess Then
                            r_objSW.Fields("Expenses").GridAddEnabled = False
                            r_objSW.Fields("Expenses").GridReplicateEnabled = False
                            r_objSW.Fields("Expenses").GridEditEnabled = False
                            r_objSW.Fields("Expenses").GridDeleteEnabled = False
                            r_objSW.Fields("Expenses").Changed = True
                        End If
                    Else
                        r_objSW.Fields("TABSUBMISSION").TabEnabled(13).Value = False
                        r_objSW.Fields("TABSUBMISSION").Changed = True
                    End If

                    'make Job Costing Tab the default
                    r_objSW.Fields("TABSUBMISSION").Value = 7
                    ' TABSUBMISSION tab 7 is set after all the tab-disabling checks, whatever they
                    ' decided.
                    r_objSW.Fields("TABSUBMISSION").Changed = True

                    'possibly make Job Costing fields Read Only based on Qbi.INI file
                    If QBIGlobals.GetIniCheckboxBoolean("JobCostFieldsReadOnly", True) Then
                        ' The four cost fields lock when JobCostFieldsReadOnly reads True.
                        ' ContractAmount locks only when JobCostContractAmtFromTotalIncome is also
                        ' True, because that check is nested inside.
                        r_objSW.Fields("CostMaterials").Enabled = False
                        r_objSW.Fields("CostMaterials").changed = True
                        r_objSW.Fields("CostLabor").Enabled = False
                        r_objSW.Fields("CostLabor").changed = True
                        r_objSW.Fields("CostOther").Enabled = False
                        r_objSW.Fields("CostOther").changed = True
                        r_objSW.Fields("CostTotal").Enabled = False
                        r_objSW.Fields("CostTotal").changed = True
                        'possibly make Contract Amount readonly based on .ini setting
                        If QBIGlobals.GetIniCheckboxBoolean("JobCostContractAmtFromTotalIncome", True) Then
                            r_objSW.Fields("ContractAmount").Enabled = False
                            r_objSW.Fields("ContractAmount").changed = True
                        End If
                    End If

                    ' The first matching installation flag decides the labels. DORNEVO keeps them
                    ' as they are, and the final Else takes labels 01 to 07 from configuration.
                    If isSOMA = True Then
                        ' Example: a site with both isSOMA and isBRINOZO set gets only the SOMA
                        ' phase and pricing labels, each written with a trailing space.
                        r_objSW.Fields("USERFIELD01").Label = "Phase I "
                        r_objSW.Fields("USERFIELD01").Changed = True
                        r_objSW.Fields("USERFIELD02").Label = "Phase II "
                        r_objSW.Fields("USERFIELD02").Changed = True
                        r_objSW.Fields("USERFIELD03").Label = "Phase III "
                        r_objSW.Fields("USERFIELD03").Changed = True
                        r_objSW.Fields("USERFIELD04").Label = "Phase IV "
                        r_objSW.Fields("USERFIELD04").Changed = True
                        r_objSW.Fields("USERFIELD05").Label = "Pricing 1 "
                        r_objSW.Fields("USERFIELD05").Changed = True
                        r_objSW.Fields("USERFIELD06").Label = "Pricing 2 "
                        r_objSW.Fields("USERFIELD06").Changed = True
                        r_objSW.Fields("USERFIELD07").Label = "Pricing 3 "
                        r_objSW.Fields("USERFIELD07").Changed = True
                    ElseIf isBRINOZO = True Then
                        r_objSW.Fields("USERFIELD01").Label = "Filed"
                        r_objSW.Fields("USERFIELD01").Changed = True
                        r_objSW.Fields("USERFIELD02").Label = "Published"
                        r_objSW.Fields("USERFIELD02").Changed = True
                        r_objSW.Fields("USERFIELD03").Label = "Granted"
                        r_objSW.Fields("USERFIELD03").Changed = True
                        r_objSW.Fields("USERFIELD04").Label = "Next Rnwl Due"
                        r_objSW.Fields("USERFIELD04").Changed = True
                    ElseIf isDORNEVO Then

                    ElseIf isZALBEVIO Then
                        ' ZALBEVIO uses configured labels for 01 to 04 and 13 to 15, and it hides
                        ' and disables 05 to 07.
                        r_objSW.Fields("USERFIELD01").Label = Sys.Configuration.ProjUser01Label
                        r_objSW.Fields("USERFIELD01").Changed = True
                        r_objSW.Fields("USERFIELD02").Label = Sys.Configuration.ProjUser02Label
                        r_objSW.Fields("USERFIELD02").Changed = True
                        r_objSW.Fields("USERFIELD03").Label = Sys.Configuration.ProjUser03Label
                        r_objSW.Fields("USERFIELD03").Changed = True
                        r_objSW.Fields("USERFIELD04").Label = Sys.Configuration.ProjUser04Label
                        r_objSW.Fields("USERFIELD04").Changed = True
                        r_objSW.Fields("USERFIELD05").Enabled = False
                        r_objSW.Fields("USERFIELD05").Visible = False
                        r_objSW.Fields("USERFIELD05").Changed = True
                        r_objSW.Fields("USERFIELD06").Enabled = False
                        r_objSW.Fields("USERFIELD06").Visible = False
                        r_objSW.Fields("USERFIELD06").Changed = True
                        r_objSW.Fields("USERFIELD07").Enabled = False
                        r_objSW.Fields("USERFIELD07").Visible = False
                        r_objSW.Fields("USERFIELD07").Changed = True
                        ' Fields 13 to 15 are forced visible and enabled here. Changed is set
                        ' again after each property of 14 and 15, which has the same end state as
                        ' one Changed per field.
                        r_objSW.Fields("USERFIELD13").Visible = True
                        r_objSW.Fields("USERFIELD13").Enabled = True
                        r_objSW.Fields("USERFIELD13").Label = Sys.Configuration.ProjUser13Label
                        r_objSW.Fields("USERFIELD13").Changed = True
                        r_objSW.Fields("USERFIELD14").Visible = True
                        r_objSW.Fields("USERFIELD14").Changed = True
                        r_objSW.Fields("USERFIELD14").Enabled = True
                        r_objSW.Fields("USERFIELD14").Changed = True
                        r_objSW.Fields("USERFIELD14").Label = Sys.Configuration.ProjUser14Label
                        r_objSW.Fields("USERFIELD14").Changed = True
                        r_objSW.Fields("USERFIELD15").Visible = True
                        r_objSW.Fields("USERFIELD15").Changed = True
                        r_objSW.Fields("USERFIELD15").Enabled = True
                        r_objSW.Fields("USERFIELD15").Changed = True
                        r_objSW.Fields("USERFIELD15").Label = Sys.Configuration.ProjUser15Label
                        r_objSW.Fields("USERFIELD15").Changed = True

                    Else
                        ' Labels are copied straight from configuration, so an empty configured
                        ' label gives an empty label on screen.
                        r_objSW.Fields("USERFIELD01").Label = Sys.Configuration.ProjUser01Label
                        r_objSW.Fields("USERFIELD01").Changed = True
                        r_objSW.Fields("USERFIELD02").Label = Sys.Configuration.ProjUser02Label
                        r_objSW.Fields("USERFIELD02").Changed = True
                        r_objSW.Fields("USERFIELD03").Label = Sys.Configuration.ProjUser03Label
                        r_objSW.Fields("USERFIELD03").Changed = True
                        r_objSW.Fields("USERFIELD04").Label = Sys.Configuration.ProjUser04Label
                        r_objSW.Fields("USERFIELD04").Changed = True
                        r_objSW.Fields("USERFIELD05").Label = Sys.Configuration.ProjUser05Label
                        r_objSW.Fields("USERFIELD05").Changed = True
                        r_objSW.Fields("USERFIELD06").Label = Sys.Configuration.ProjUser06Label
                        r_objSW.Fields("USERFIELD06").Changed = True
                        r_objSW.Fields("USERFIELD07").Label = Sys.Configuration.ProjUser07Label
                        r_objSW.Fields("USERFIELD07").Changed = True
                    End If

                Else

                    ' Table 89 opens on TABSUBMISSION tab 4 and gets none of the projects-only
                    ' rules.
                    r_objSW.Fields("TABSUBMISSION").Value = 4
                    r_objSW.Fields("TABSUBMISSION").Changed = True
                End If

            Case 43
                ' Table 43 shows the contact link button only when UseContactLinkForInvoices is
                ' set. The bill-to link is shown only for ZALBEVIO, the same rule quotes and table
                ' 124 use.
                If Not Program.UseContactLinkForInvoices Then
                    r_objSW.Fields("CMD_LINK_Contact").Visible = False
                    r_objSW.Fields("CMD_LINK_Contact").Enabled = False
                    r_objSW.Fields("CMD_LINK_Contact").Changed = True
                End If


                If Not Program.isZALBEVIO Then
                    r_objSW.Fields("CMD_LINK_ContactBillTo").Visible = False
                    r_objSW.Fields("CMD_LINK_ContactBillTo").Enabled = False
                    r_objSW.Fields("CMD_LINK_ContactBillTo").Changed = True

                End If

                ' The five total fields stay editable only when the back-door password was used or
                ' RepairInvoiceTotalsMode equals "Y". AndAlso skips the configuration test once
                ' the back-door password is known to be used.
                If Not Security.BackDoorPasswordUsed AndAlso Sys.Configuration.RepairInvoiceTotalsMode <> "Y" Then
                    r_objSW.Fields("BalanceDueAmount").Enabled = False
                    r_objSW.Fields("BalanceDueAmount").Changed = True

                    r_objSW.Fields("InvoiceAmount").Enabled = False
                    r_objSW.Fields("InvoiceAmount").Changed = True

                    r_objSW.Fields("PaymentAmount").Enabled = False
                    r_objSW.Fields("PaymentAmount").Changed = True

                    r_objSW.Fields("TaxableAmount").Enabled = False
                    r_objSW.Fields("TaxableAmount").Changed = True

                    r_objSW.Fields("TaxAmount").Enabled = False
                    r_objSW.Fields("TaxAmount").Changed = True
                End If

                ' UK hides TaxableAmount and TaxRate. No field is hidden for other countries,
                ' unlike the Taxable/VATCode tables.
                If Sys.Configuration.Country = "UK" Then
                    r_objSW.Fields("TaxableAmount").Visible = False
                    r_objSW.Fields("TaxableAmount").Changed = True
                    r_objSW.Fields("TaxRate").Visible = False
                    r_objSW.Fields("TaxRate").Changed = True
                End If
                ' For table 43 this restriction makes the whole screen view-only for every record.
                ' No AssignedTo comparison is made, unlike on activities.
                If isAVI = True And Security.LimitToAssigned Then
                    r_objSW.ViewOnly = True
                End If
                If isCybevik = True Then
                    ' Cybevik relabels ShipTrackingNumber as "Commission" here and on table 124.
                    r_objSW.Fields("ShipTrackingNumber").Label = "Commission"
                    r_objSW.Fields("ShipTrackingNumber").Changed = True
                End If


            Case 45

                If Sys.Configuration.Country = "UK" Then
                    r_objSW.Fields("Taxable").Visible = False
                    r_objSW.Fields("Taxable").Changed = True
                Else
                    r_objSW.Fields("VATCode").Visible = False
                    r_objSW.Fields("VATCode").Changed = True
                End If

            Case G_con_intTableQuotes
                ' Quotes hide the bill-to link for everyone except ZALBEVIO, and the TNS bid
                ' import button for everyone except DradaVio.
                If Not Program.isZALBEVIO Then

                    r_objSW.Fields("CMD_LINK_ContactBillTo").Visible = False
                    r_objSW.Fields("CMD_LINK_ContactBillTo").Enabled = False
                    r_objSW.Fields("CMD_LINK_ContactBillTo").Changed = True

                End If

                If Not isDradaVio Then
                    r_objSW.Fields("CMD_TNS_BID_IMPORT").Visible = False
                    r_objSW.Fields("CMD_TNS_BID_IMPORT").Enabled = False
                    r_objSW.Fields("CMD_TNS_BID_IMPORT").Changed = True
                End If

                ' This is the same unlock condition as table 43, applied to quoteAmount,
                ' TaxableAmount and TaxAmount.
                If Not Security.BackDoorPasswordUsed AndAlso Sys.Configuration.RepairInvoiceTotalsMode <> "Y" Then
                    r_objSW.Fields("quoteAmount").Enabled = False
                    r_objSW.Fields("quoteAmount").Changed = True

                    r_objSW.Fields("TaxableAmount").Enabled = False
                    r_objSW.Fields("TaxableAmount").Changed = True

                    r_objSW.Fields("TaxAmount").Enabled = False
                    r_objSW.Fields("TaxAmount").Changed = True
                End If

                ' UseSalesOrders drives both Enabled and Visible, so the convert button is either
                ' fully available or absent.
                r_objSW.Fields("CMD_CONVERT2SALESORDER").Enabled = UseSalesOrders
                r_objSW.Fields("CMD_CONVERT2SALESORDER").Visible = UseSalesOrders
                r_objSW.Fields("CMD_CONVERT2SALESORDER").Changed = True

                If isAVI Then
                    ' And evaluates every operand, so ValidUser is called even when PRO is
                    ' missing. AVI users with LimitToAssigned cannot convert, and elsewhere
                    ' SolreRio cannot.
                    r_objSW.Fields("CMD_CONVERT2INVOICE").Enabled = (Security.ValidUser("&Invoices Management", l_booAccess) And IsModuleInstalled("PRO") And Not Security.LimitToAssigned)
                Else
                    ' Outside AVI, the convert-to-invoice button needs the Invoices right and PRO,
                    ' and l_booAccess is not read for it.
                    r_objSW.Fields("CMD_CONVERT2INVOICE").Enabled = (Security.ValidUser("&Invoices Management", l_booAccess) And IsModuleInstalled("PRO") And Not isSolreRio)
                End If
                r_objSW.Fields("CMD_CONVERT2INVOICE").Changed = True

                If Sys.Configuration.Country = "UK" Then
                    r_objSW.Fields("TaxableAmount").Visible = False
                    r_objSW.Fields("TaxableAmount").Changed = True
                    r_objSW.Fields("TaxRate").Visible = False
                    r_objSW.Fields("TaxRate").Changed = True
                End If
                If isEVRIREN = True Then
                    ' A trimmed, non-empty ClassCode makes the quote view-only for EVRIREN
                    ' non-administrators. The value is taken from the screen field, not from the
                    ' database.
                    If Len(Trim(r_objSW.Fields("ClassCode").value)) > 0 And Not Security.IsAdministrator = True Then
                        'only administrators can modify if class code is set
                        r_objSW.ViewOnly = True
                    End If
                End If

                If isAGILE = True Then

                    ' The saved PricingAdjustType selects one radio button: "D" discount, "S"
                    ' sell-for, "M" margin. Example: "S" sets only RADIO_PRICE_SELLFOR to True and
                    ' leaves the other two as they were. Any other value clears all three. An
                    ' unopened query or an empty set leaves all three untouched.
                    Dim strSQL As String = "SELECT PricingAdjustType FROM Results_Quotes WHERE QuoteID = " & Val("" & r_objSW.Fields("QUOTEID").Value)
                    Dim v_rsSet As CommonDBLayer.Arrayset = Nothing
                    If CommonDB.OpenArraySet(strSQL, v_rsSet) Then
                        If Not v_rsSet.IsEmptySet Then
                            Dim strjob As String = v_rsSet.Fields("PricingAdjustType").Value
                            If strjob = "D" Then
                                r_objSW.Fields("RADIO_PRICE_DISCOUNT").Value = True
                                r_objSW.Fields("RADIO_PRICE_DISCOUNT").Changed = True
                            ElseIf strjob = "S" Then
                                r_objSW.Fields("RADIO_PRICE_SELLFOR").Value = True
                                r_objSW.Fields("RADIO_PRICE_SELLFOR").Changed = True
                            ElseIf strjob = "M" Then
                                r_objSW.Fields("RADIO_PRICE_MARGIN").Value = True
                                r_objSW.Fields("RADIO_PRICE_MARGIN").Changed = True
                            Else
                                r_objSW.Fields("RADIO_PRICE_DISCOUNT").Value = False
                                r_objSW.Fields("RADIO_PRICE_DISCOUNT").Changed = True
                                r_objSW.Fields("RADIO_PRICE_SELLFOR").Value = False
                                r_objSW.Fields("RADIO_PRICE_SELLFOR").Changed = True
                                r_objSW.Fields("RADIO_PRICE_MARGIN").Value = False
                                r_objSW.Fields("RADIO_PRICE_MARGIN").Changed = True
                            End If
                        End If
                    End If

                End If

            Case 97
                If Sys.Configuration.Country = "UK" Then
                    r_objSW.Fields("Taxable").Visible = False
                    r_objSW.Fields("Taxable").Changed = True
                Else
                    r_objSW.Fields("VATCode").Visible = False
                    r_objSW.Fields("VATCode").Changed = True
                End If
                If isEVRIREN = True Then
                    ' For table 97 the view-only decision follows the ClassCode stored on the
                    ' Results_Quotes row with this QUOTEID, not a field on this screen. A missing
                    ' row leaves ViewOnly unchanged.
                    Dim strSQL As String = "SELECT ClassCode FROM Results_Quotes WHERE QuoteID = " & Val("" & r_objSW.Fields("QUOTEID").Value)
                    Dim v_rsSet As CommonDBLayer.Arrayset = Nothing
                    If CommonDB.OpenArraySet(strSQL, v_rsSet) Then
                        If Not v_rsSet.IsEmptySet Then
                            If Len(Trim(v_rsSet.Fields("ClassCode").value)) > 0 And Not Security.IsAdministrator = True Then
                                r_objSW.ViewOnly = True
                            End If
                        End If
                    End If
                End If

            Case 124
                ' Table 124 repeats table 43's two link-button rules and locks TotalAmount,
                ' TaxableAmount and TaxAmount under the same back-door and repair condition.
                If Not Program.isZALBEVIO Then
                    r_objSW.Fields("CMD_LINK_ContactBillTo").Visible = False
                    r_objSW.Fields("CMD_LINK_ContactBillTo").Enabled = False
                    r_objSW.Fields("CMD_LINK_ContactBillTo").Changed = True
                End If
                If Not Program.UseContactLinkForInvoices Then
                    r_objSW.Fields("CMD_LINK_Contact").Visible = False
                    r_objSW.Fields("CMD_LINK_Contact").Enabled = False
                    r_objSW.Fields("CMD_LINK_Contact").Changed = True
                End If

                If Not Security.BackDoorPasswordUsed AndAlso Sys.Configuration.RepairInvoiceTotalsMode <> "Y" Then
                    r_objSW.Fields("TotalAmount").Enabled = False
                    r_objSW.Fields("TotalAmount").Changed = True

                    r_objSW.Fields("TaxableAmount").Enabled = False
                    r_objSW.Fields("TaxableAmount").Changed = True

                    r_objSW.Fields("TaxAmount").Enabled = False
                    r_objSW.Fields("TaxAmount").Changed = True
                End If


                ' The button is enabled only when the Invoices right passes and PRO is installed.
                ' And evaluates both calls, and l_booAccess is not read.
                r_objSW.Fields("CMD_CONVERTORDER2INVOICE").Enabled = (Security.ValidUser("&Invoices Management", l_booAccess) And IsModuleInstalled("PRO"))
                r_objSW.Fields("CMD_CONVERTORDER2INVOICE").Changed = True
                If Sys.Configuration.Country = "UK" Then
                    r_objSW.Fields("TaxableAmount").Visible = False
                    r_objSW.Fields("TaxableAmount").Changed = True
                    r_objSW.Fields("TaxRate").Visible = False
                    r_objSW.Fields("TaxRate").Changed = True
                End If

                If isCybevik = True Then
                    r_objSW.Fields("ShipTrackingNumber").Label = "Commission"
                    r_objSW.Fields("ShipTrackingNumber").Changed = True
                End If


            Case 123
                ' Tables 123 and 125 use the Taxable/VATCode country pair, while 126 hides
                ' TaxableAmount and TaxRate for UK as table 43 does.
                If Sys.Configuration.Country = "UK" Then
                    r_objSW.Fields("Taxable").Visible = False
                    r_objSW.Fields("Taxable").Changed = True
                Else
                    r_objSW.Fields("VATCode").Visible = False
                    r_objSW.Fields("VATCode").Changed = True
                End If

            Case 126
                If Sys.Configuration.Country = "UK" Then
                    r_objSW.Fields("TaxableAmount").Visible = False
                    r_objSW.Fields("TaxableAmount").Changed = True
                    r_objSW.Fields("TaxRate").Visible = False
                    r_objSW.Fields("TaxRate").Changed = True
                End If

            Case 125
                If Sys.Configuration.Country = "UK" Then
                    r_objSW.Fields("Taxable").Visible = False
                    r_objSW.Fields("Taxable").Changed = True
                Else
                    r_objSW.Fields("VATCode").Visible = False
                    r_objSW.Fields("VATCode").Changed = True
                End If

            Case 74
                ' Table 74 always locks the ordered quantity and always enables PurchaseOrderID,
                ' whatever the record holds.
                r_objSW.Fields("POQtyOrdered").Enabled = False
                r_objSW.Fields("POQtyOrdered").changed = True
                r_objSW.Fields("PurchaseOrderID").Enabled = True
                r_objSW.Fields("PurchaseOrderID").changed = True
                ' When QBIGlobals.NullZ gives a value above zero for PurchaseOrderID, the vendor
                ' field and its search button are locked, and PORemarks is filled from the
                ' matching RESULTS_PURCHASEORDERS row.
                If QBIGlobals.NullZ(r_objSW.Fields("PurchaseOrderID").Value) > 0 Then
                    r_objSW.Fields("POVendorID").Enabled = False
                    r_objSW.Fields("POVendorID").changed = True
                    r_objSW.Fields("CMD_VENDORID_SEARCH").Enabled = False
                    r_objSW.Fields("CMD_VENDORID_SEARCH").changed = True
                    Dim strSQL As String = "SELECT Remarks FROM RESULTS_PURCHASEORDERS WHERE PurchaseOrderID = " & Val("" & r_objSW.Fields("PurchaseOrderID").Value)
                    Dim v_rsSet As CommonDBLayer.Arrayset = Nothing
                    ' If that row cannot be read, PORemarks keeps its current value while the
                    ' vendor fields stay locked.
                    If CommonDB.OpenArraySet(strSQL, v_rsSet) Then
                        If Not v_rsSet.IsEmptySet Then
                            r_objSW.Fields("PORemarks").value = v_rsSet.Fields("Remarks").Value
                            r_objSW.Fields("PORemarks").changed = True
                        End If
                    End If
                End If
        End Select


    End Sub


End Module
