Imports QBXMLRP2Lib 'note: need to add reference to this file for QB 2003
Imports ResultsBusinessLogic
Imports System.IO
Imports System.Data.OleDb
Imports ResultsFramework
Imports Legacy.ScreenWizard.StatusMessaging
Imports Legacy.CommonDBLayer
Imports Legacy.ScreenWizard.WizardUpdateDataAccess

Partial Module QBIMain

    ''' <summary>
    ''' Records what kind of Projects we import
    ''' </summary>
    ''' <remarks>Old orag, introduced v5 or v6.2 1276</remarks>
    Enum JobImportHow
        ''' <summary>Our default</summary>
        NotInitialized
        ''' <summary>Setting Import Only Invoiced Jobs sets this</summary>
        InvoicesAsProjNoOpps
        ''' <summary>Import All Subordinate Jobs sets this</summary>
        AllAsProjects
        ''' <summary>
        ''' This is the value a run actually uses when neither import checkbox is set.
        ''' NotInitialized only makes the first call read the settings.
        ''' </summary>
        InvoicesAsProjNotAsOpp
    End Enum


    ''' <summary>
    ''' Import one job as a contact associate
    ''' </summary>
    ''' <param name="v_intImportType">0 if Auto, 1 if Manual</param>
    ''' <param name="r_frmImport">Preexisting import form instance</param>
    Sub DoJobAsAssoicateFor(ByRef v_strTopLevelListID As String, ByRef r_tblA As DataTable, l_intRow As Short,
            v_intImportType As Short, ByRef r_frmImport As Form)
        'V2.30 Moved ManualMatch call to occur later
        Dim DataID As Integer, l_strAddress As String = "", l_strQueryAlias As String = ""
        Dim l_strQBListID As String = "", l_strNotes As String = "", l_lngAssociateID As Integer
        Dim l_strFullName As String = "", l_strWhat As String = "", l_strInsertSql As String = ""
        Dim l_strSQLFields As String = "", l_strSQLInsertValues As String = "", l_strSQLUpdatePairs As String = ""
        Dim strShipTo2 As String = ""
        Dim blnOK As Boolean
        Dim l_arsTemp As CommonDBLayer.Arrayset = Nothing
        'do as contact associate

        l_strQBListID = QBIDataTable.GetDTValue(r_tblA, "<ListID>", CInt(l_intRow))
        Dim l_lngContactID As Integer
        'If we have already imported this customer as a project, we cannot change it into an associate. It's a Project now.
        'The user would have to go into Results and manually change the Project into an associate. Not our problem.
        If QBIDAO.IsQBListIDInProjects(l_strQBListID, "", "", Nothing) > 0 Then
            LogMe("Not importing job as associate because it is already a Project", 7)
            Exit Sub
        End If

        ' The contact is found by the top-level customer's list ID, not by the job's own ID.
        l_lngContactID = QBIDAO.IsQBListIDInContacts(v_strTopLevelListID, "", Nothing)

        'If we haven't imported this customer as a Contact yet, we can't save the job as an Associate
        'We can't insert customers here, because they need to be checked with dupe checker, etc. 
        'By the time the job code runs it gets file lock errors if we try to call the custom insert, etc. 
        'Just save this customer in the DT for insertion at the end of processing. We want this code to remain read only.
        If l_lngContactID <= 0 Then
            LogMe("Can't import job as associate because Customer not in Contacts file", 7)
            Exit Sub
        End If

        'l_strFullName holds the FullName, which is the primary key for associates table
        l_strFullName = QBIDataTable.GetDTValue(r_tblA, "<FullName>", CInt(l_intRow))
        'l_strQueryAlias holds the Name, which is used for querying associate table
        l_strQueryAlias = QBIDataTable.GetDTValue(r_tblA, "<Name>", CInt(l_intRow))

        'see if this associate exists
        'Store Contact ID for association
        QBIDataTable.StoreInDT(l_intRow, "<GenContactID>", "" & l_lngContactID, r_tblA, False)

        '923 If we have no Ship To we're going to use the Bill to as the ship to
        l_strAddress = QBIDataTable.GetDTValue(r_tblA, "<ShipAddress><Addr1>", CInt(l_intRow))
        l_strAddress = l_strAddress & QBIDataTable.GetDTValue(r_tblA, "<ShipAddress><Addr2>", CInt(l_intRow))
        l_strAddress = l_strAddress & QBIDataTable.GetDTValue(r_tblA, "<ShipAddress><City>", CInt(l_intRow))
        ' Bill To is copied into Ship To only when Addr1, Addr2 and City are all empty. The
        ' ship-line shift below then works on the copied lines.
        If l_strAddress = "" Then BillToIntoShipTo(r_tblA, l_intRow)
        DataID = QBIDAO.IsQBListIDInAssociates(l_strQBListID, "", Nothing)

        If DataID = 0 Then 'We don't already have this imported as an associate
            'see if we do MATCHING here

            If v_intImportType = 1 Then
                'V2.30 Added l_lngNewAssociateID as hoped return value from form
                Dim l_lngNewAssociateID As Integer = CInt(ManualMatch(r_tblA, l_intRow, l_strFullName, r_frmImport, l_lngContactID))
                ' Only an ID above 1 counts as a match. Otherwise DataID stays 0 and a new
                ' associate is inserted below.
                If l_lngNewAssociateID > 1 Then
                    DataID = l_lngNewAssociateID
                    QBIDAO.SetAssociateQBListID(l_strQBListID, l_lngNewAssociateID, l_strFullName)
                    QBIGlobals.g_lngImpMatchCount = QBIGlobals.g_lngImpMatchCount + 1
                End If
            Else
                l_lngAssociateID = QBIDAO.IsQBPersonInAssociates(l_strQueryAlias, l_lngContactID)
                ' Import type 2 never auto matches. It only logs the name at level 4 when no
                ' associate was found, and then falls through to an insert.
                If l_lngAssociateID > 1 And v_intImportType = 0 Then
                    DataID = l_lngAssociateID
                    LogMe(l_strFullName & " was auto matched in Results", 7)
                    QBIDAO.SetAssociateQBListID(l_strQBListID, l_lngAssociateID, l_strFullName)
                    QBIGlobals.g_lngImpMatchCount = QBIGlobals.g_lngImpMatchCount + 1
                Else
                    If v_intImportType = 2 And l_lngAssociateID <= 0 Then
                        LogMe(l_strFullName, 4)
                    End If
                End If
            End If
            ' This cleanup runs only for associates not yet imported. Already imported associates
            ' keep their Addr2 as is.
            strShipTo2 = QBIDataTable.GetDTValue(r_tblA, "<ShipAddress><Addr2>", CInt(l_intRow))
            If strShipTo2 = QBIDataTable.GetDTValue(r_tblA, "<CompanyName>", CInt(l_intRow)) Or strShipTo2 = QBIDataTable.GetDTValue(r_tblA, "<Contact>", CInt(l_intRow)) Or strShipTo2 = QBIDataTable.GetDTValue(r_tblA, "<FirstName>", CInt(l_intRow)) & " " & QBIDataTable.GetDTValue(r_tblA, "<LastName>", CInt(l_intRow)) Then
                QBIDataTable.StoreInDT(l_intRow, "<ShipAddress><Addr2>", QBIDataTable.GetDTValue(r_tblA, "<ShipAddress><Addr3>", CInt(l_intRow)), r_tblA, False)
                QBIDataTable.StoreInDT(l_intRow, "<ShipAddress><Addr3>", QBIDataTable.GetDTValue(r_tblA, "<ShipAddress><Addr4>", CInt(l_intRow)), r_tblA, False)
                QBIDataTable.StoreInDT(l_intRow, "<ShipAddress><Addr4>", QBIDataTable.GetDTValue(r_tblA, "<ShipAddress><Addr5>", CInt(l_intRow)), r_tblA, False)
            End If
            If DataID <= 0 Then
                'The earlier update SQL screws up if there's no associate ID.
                l_lngAssociateID = SWUtilities.NewSeqID(Program.CommonDB, "Results_ContactAssociates", "AssociateID", "SeqNumbers", "Results_ContactAssociates", False)
                'Set the associate ID we'll use if the job has to BE an associate
                QBIDataTable.StoreInDT(l_intRow, "<GenAssociateID>", "" & l_lngAssociateID, r_tblA, False)
                'If this is not manual matching, they've told us they will need it - we don't have the manual match screen for them
                QBIDataTable.StoreInDT(l_intRow, "<GenAssociateType>", QBIIni.GetIniParam("[QBI]", "QBI_DefaultAssociateImportContactType", ""), r_tblA, False)
            Else
                'Note that if it was auto matched, l_intDataID is the old associate post match.
                QBIDataTable.StoreInDT(l_intRow, "<GenAssociateID>", "" & DataID, r_tblA, False)
            End If
        Else
            'We have already imported it before. We now have more than one associate record with this QBListID. Used to be a bug, fixed in 2.22. But this is still bad.
            'We need to insert or update associate
            'Otheriwse, clean data so that the insert/update does what we want
            '921
            l_strNotes = QBIDataTable.GetDTValue(r_tblA, "<Notes>", CInt(l_intRow))
            ' With note import off, incoming notes are blanked in the row before the SQL strings
            ' are built. With it on, longer stored notes win. For example, 120 stored characters
            ' against 80 incoming blanks the incoming value. On equal length, or if the query
            ' fails, the incoming notes are used.
            If Not GetIniCheckboxBoolean("QBI_ImportNotes", False) Then
                QBIDataTable.StoreInDT(l_intRow, "<Notes>", "", r_tblA, False)
            Else
                l_strInsertSql = "Select Notes, AssociateID, DisplayName from Results_ContactAssociates  WHERE AssociateID = " & DataID
                blnOK = Program.CommonDB.OpenArraySet(l_strInsertSql, l_arsTemp)  'Open an arrayset on what's in Results
                If blnOK Then
                    If Len(NullB(l_arsTemp.Fields("Notes").Value)) > Len(l_strNotes) Then
                        LogMe("Notes shorter, not updated for " & l_arsTemp.Fields("AssociateID").value & " " & l_arsTemp.Fields("DisplayName").value, 5)
                        LogMe("Notes shorter, not updated for " & l_arsTemp.Fields("AssociateID").value & " " & l_arsTemp.Fields("DisplayName").value, 1)
                        LogMe("Notes shorter, not updated for " & l_arsTemp.Fields("AssociateID").value & " " & l_arsTemp.Fields("DisplayName").value, 7)
                        QBIDataTable.StoreInDT(l_intRow, "<Notes>", "", r_tblA, False)
                    End If
                End If
            End If
        End If

        'Set globals needed for associate import
        l_strWhat = g_strImportWhat
        ' g_strImportWhat is switched to "Associate" only around the SQL builder and then put
        ' back, so the caller keeps its own value.
        g_strImportWhat = "Associate"
        QBIDAO.GetResultsSQLInsertStrings3(r_tblA, CShort(l_intRow), l_strSQLFields, l_strSQLInsertValues, l_strSQLUpdatePairs, 0, False, "")
        g_strImportWhat = l_strWhat

        If DataID <= 0 Then
            ' Access gets the INSERT ... SELECT form; other databases get INSERT ... VALUES.
            If Program.Sys.DB_Type = ResultsSystem.DB_TYPE_TYPE.DBAccess Then
                l_strInsertSql = "INSERT INTO Results_ContactAssociates (" & l_strSQLFields & ") SELECT " & l_strSQLInsertValues & ";"
            Else
                l_strInsertSql = "INSERT INTO Results_ContactAssociates (" & l_strSQLFields & ") VALUES (" & l_strSQLInsertValues & ")"
            End If
            ' DataID takes the new ID so FixDataAssociate below works on the inserted record.
            DataID = CInt(Val(QBIDataTable.GetDTValue(r_tblA, "<GenAssociateID>", CInt(l_intRow))))
            LogMe("  Adding associate [" & l_strInsertSql & "] " & DataID, 7)
        Else
            ' With NoCustomerModifyOnImport set, an existing associate is left untouched. The
            ' empty SQL also skips the count and the follow-up fixes.
            If Not GetIniCheckboxBoolean("NoCustomerModifyOnImport", False) Then
                l_strInsertSql = "UPDATE Results_ContactAssociates SET " & l_strSQLUpdatePairs & " WHERE AssociateID = " & DataID
                LogMe("  Updating associate [" & l_strInsertSql & "]", 7)
            Else
                l_strInsertSql = ""
            End If
        End If
        If l_strInsertSql <> "" Then
            If Not Program.CommonDB.ExecuteSQL(l_strInsertSql) Then
                LogMe("Insert or Update failed for associate: " & l_strInsertSql, 7)
            Else
                ' This counts both inserts and updates, and only those that succeeded.
                g_lngAssocCount = g_lngAssocCount + 1
                FixDataAssociate(DataID)
                ' The extension fix is triggered by " x" in the update pairs, checked
                ' case-insensitively, even when an insert was run.
                If InStr(LCase(l_strSQLUpdatePairs), " x") > 0 Then FixImportedPhoneExtension("Results_ContactAssociates", l_strQBListID)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Import one job as a project or sales opportunity
    ''' </summary>
    Sub DoJobAsProjectFor(v_strTopLevelListID As String, ByRef r_tblA As DataTable, L_intRow As Integer,
            v_intImportType As Integer, ByRef r_frmImport As Form)
        Dim DataID As Integer, l_lngLinkType As Boolean = False, l_strAddress As String = "", l_strQueryAlias As String = ""
        Dim l_strQBListID As String = "", l_strNotes As String = "", l_lngProjectID As Long, l_lngAssociateID As Integer
        Dim l_lngContactID As Long, l_strFullName As String = "", l_jobCode As String = "", strShipTo2 As String = ""
        Dim l_dtNow As String = "", l_strWhat As String = "", l_strInsertSql As String = ""
        Dim l_strSQLFields As String = "", l_strSQLInsertValues As String = "", l_strSQLUpdatePairs As String = ""
        Dim blnOK As Boolean
        Dim l_arsTemp As CommonDBLayer.Arrayset = Nothing
        'do job as project
        'Bug 1276 - Add checkbox for import type
        Static l_JobImport As JobImportHow = JobImportHow.NotInitialized
        ' l_JobImport is Static, so the ini checkboxes are read once per process and kept for
        ' later calls. Calling with row -987 re-reads them and exits without importing a row. Use
        ' that after the settings change, or the old mode stays in force.
        If l_JobImport = JobImportHow.NotInitialized Or L_intRow = -987 Then    'Run our inits
            l_JobImport = JobImportHow.InvoicesAsProjNotAsOpp
            ' SOImpAllAsProj wins over SOImpInvAsProj when both are set. With neither set, the
            ' mode stays InvoicesAsProjNotAsOpp.
            If GetIniCheckboxBoolean("SOImpAllAsProj", False) Then
                l_JobImport = JobImportHow.AllAsProjects
            ElseIf GetIniCheckboxBoolean("SOImpInvAsProj", False) Then
                l_JobImport = JobImportHow.InvoicesAsProjNoOpps
            End If
            If L_intRow = -987 Then Exit Sub 'Run our inits
        End If

        ' As with associates, a project can only be made under a customer already in Contacts.
        l_lngContactID = QBIDAO.IsQBListIDInContacts(v_strTopLevelListID, "", Nothing)
        If l_lngContactID <= 0 Then
            LogMe("Can't import job as Project because Customer not in Contacts file", 7)
            Exit Sub
        End If

        'l_strFullName holds the FullName, which is the primary key for associates table
        l_strFullName = QBIDataTable.GetDTValue(r_tblA, "<FullName>", L_intRow)
        ' l_jobCode, passed here, is what becomes GenCode and GenProjectCode. It is also what gets
        ' compared with the stored name on update.
        OffWithTheJob(l_strFullName, l_jobCode, "*don't care*")
        'l_strQueryAlias holds the Name, which is used for querying associate table
        l_strQueryAlias = QBIDataTable.GetDTValue(r_tblA, "<Name>", L_intRow)

        'see if this job exists already
        'see if this customer exists
        QBIDataTable.StoreInDT(L_intRow, "<GenContactID>", "" & l_lngContactID, r_tblA, False)
        'Bug 1276
        QBIDataTable.StoreInDT(L_intRow, "<GenCode>", "" & l_jobCode, r_tblA, False)

        Dim l_jobProjName As String = QBIDataTable.GetDTValue(r_tblA, "<Contact>", L_intRow)
        ' The separator is added only when there is a contact. For example, contact "C" with
        ' company "Co" gives "C, Co", and no contact gives "Co".
        If Len(l_jobProjName) <> 0 Then l_jobProjName = l_jobProjName & ", "
        l_jobProjName = l_jobProjName & QBIDataTable.GetDTValue(r_tblA, "<CompanyName>", L_intRow)
        QBIDataTable.StoreInDT(L_intRow, "<GenProjName>", "" & l_jobProjName, r_tblA, False)

        strShipTo2 = QBIDataTable.GetDTValue(r_tblA, "<ShipAddress><Addr2>", L_intRow)
        If strShipTo2 = QBIDataTable.GetDTValue(r_tblA, "<CompanyName>", L_intRow) Or strShipTo2 = QBIDataTable.GetDTValue(r_tblA, "<Contact>", L_intRow) Or strShipTo2 = QBIDataTable.GetDTValue(r_tblA, "<FirstName>", L_intRow) & " " & QBIDataTable.GetDTValue(r_tblA, "<LastName>", L_intRow) Then
            QBIDataTable.StoreInDT(L_intRow, "<ShipAddress><Addr2>", QBIDataTable.GetDTValue(r_tblA, "<ShipAddress><Addr3>", L_intRow), r_tblA, False)
            QBIDataTable.StoreInDT(L_intRow, "<ShipAddress><Addr3>", QBIDataTable.GetDTValue(r_tblA, "<ShipAddress><Addr4>", L_intRow), r_tblA, False)
            QBIDataTable.StoreInDT(L_intRow, "<ShipAddress><Addr4>", QBIDataTable.GetDTValue(r_tblA, "<ShipAddress><Addr5>", L_intRow), r_tblA, False)
        End If
        Dim JobDescr As String = ""
        Dim DescrSpot As Integer
        DescrSpot = QBIDataTable.WhatCol3(r_tblA, "<JobDesc>", True)
        ' WhatCol3 returns 0 or less when the table has no <JobDesc> column, and the description
        ' then starts empty.
        If DescrSpot > 0 Then JobDescr = QBIDataTable.GetDTValue(r_tblA, DescrSpot, L_intRow)
        JobDescr = TackOn(JobDescr, GetAddressBlock(r_tblA, L_intRow, "<BillAddress>"))
        ' CrLf is added only when something comes before it, so there are no leading blank lines.
        If Len(JobDescr) <> 0 Then JobDescr = JobDescr & vbCrLf
        JobDescr = TackOn(JobDescr, QBIDataTable.GetDTValue(r_tblA, "<Phone>", L_intRow))
        JobDescr = TackOn(JobDescr, QBIDataTable.GetDTValue(r_tblA, "<Fax>", L_intRow))
        JobDescr = TackOn(JobDescr, QBIDataTable.GetDTValue(r_tblA, "<AltPhone>", L_intRow))
        If Len(JobDescr) <> 0 Then JobDescr = JobDescr & vbCrLf
        JobDescr = TackOn(JobDescr, GetAddressBlock(r_tblA, L_intRow, "<ShipAddress>"))

        ' The description is cut to its first 254 characters.
        QBIDataTable.StoreInDT(L_intRow, "<GenProjDescr>", Left(JobDescr, 254), r_tblA, False)

        Dim l_OldName As Object = Nothing
        l_strQBListID = QBIDataTable.GetDTValue(r_tblA, "<ListID>", L_intRow)
        l_lngProjectID = QBIDAO.IsQBListIDInProjects(l_strQBListID, l_jobCode, "", l_OldName)
        LogMe("      Is Project already linked? 0/1: " & l_lngProjectID, 1)
        If l_lngProjectID = 0 Then
            'see if we want to add an opportunity or project
            If l_JobImport <> JobImportHow.AllAsProjects Then
                ' l_lngLinkType is a Boolean, and True makes this job an opportunity. Under
                ' AllAsProjects the check is skipped, it stays False, and every new job becomes a
                ' project.
                l_lngLinkType = IsJobAnOpportunity(l_strQBListID)
            End If
            ' This takes the first 10 characters of TimeCreated, which is the yyyy-MM-dd part of
            ' an ISO-style timestamp.
            l_dtNow = Left(QBIDataTable.GetDTValue(r_tblA, "<TimeCreated>", L_intRow), 10)
            'We'd prefer to use Now, but there's no easy way to say 12:00 for external users
            'look for conver from quote to Actual, changes all info, can't duplicate anything
            'note: Can't enter job in Contacts form
            'these are new projects
            'use Invoiced Date as date project created
            If l_lngLinkType Then '930 If we want to make Opportunities, make the one record in Results_Projects have an IsOpportunity field into Selection list 
                '211 Oppportunities
                QBIDataTable.StoreInDT(L_intRow, "<GenOpportunity>", "Y", r_tblA, False)
                QBIDataTable.StoreInDT(L_intRow, "<GenProjType>", Program.Sys.Configuration.DefaultSalesOppType, r_tblA, False)
                QBIDataTable.StoreInDT(L_intRow, "<GenProjStage>", Program.Sys.Configuration.DefaultSalesOppStage, r_tblA, False)
                QBIDataTable.StoreInDT(L_intRow, "<GenProjStatus>", Program.Sys.Configuration.DefaultSalesOppStatus, r_tblA, False)
                QBIDataTable.StoreInDT(L_intRow, "<GenCreatedOppDate>", l_dtNow, r_tblA, False)
            Else
                QBIDataTable.StoreInDT(L_intRow, "<GenOpportunity>", "N", r_tblA, False)
                QBIDataTable.StoreInDT(L_intRow, "<GenProjType>", Program.Sys.Configuration.DefaultProjectType, r_tblA, False)
                QBIDataTable.StoreInDT(L_intRow, "<GenProjStage>", Program.Sys.Configuration.DefaultProjectStage, r_tblA, False)
                QBIDataTable.StoreInDT(L_intRow, "<GenProjStatus>", Program.Sys.Configuration.DefaultProjectStatus, r_tblA, False)
                QBIDataTable.StoreInDT(L_intRow, "<GenCreatedProjDate>", l_dtNow, r_tblA, False)
            End If
            QBIDataTable.StoreInDT(L_intRow, "<GenProjectCode>", l_jobCode, r_tblA, False)
            ' hh is the 12-hour clock, so tt (AM/PM) is needed to tell morning from afternoon.
            QBIDataTable.StoreInDT(L_intRow, "<GenDate>", Format(Now, "yyyy-MM-dd hh:mm:ss tt"), r_tblA, False)
            'If we're changing user later, we need to use what the user is really changing it to.
            QBIDataTable.StoreInDT(L_intRow, "<GenUserName>", Program.Security.ProperUserID, r_tblA, False)
        Else
            'We don't want to overwrite "our" notes with blank QB notes, set up for restore after insert/update is done.
            l_strNotes = QBIDataTable.GetDTValue(r_tblA, "<Notes>", L_intRow)
            If Not GetIniCheckboxBoolean("QBI_ImportNotes", False) Then
                QBIDataTable.StoreInDT(L_intRow, "<Notes>", "", r_tblA, False)
            Else
                l_strInsertSql = "Select Notes, Code from Results_Projects  WHERE QBI_ListID  = " & SQLString(l_strQBListID)
                blnOK = Program.CommonDB.OpenArraySet(l_strInsertSql, l_arsTemp)  'Open an arrayset on what's in Results
                If blnOK Then
                    If Len(NullB(l_arsTemp.Fields("Notes").Value)) > Len(l_strNotes) Then
                        LogMe("Notes shorter, not updated for Proj " & l_arsTemp.Fields("Code").value, 5)
                        LogMe("Notes shorter, not updated for Proj " & l_arsTemp.Fields("Code").value, 1)
                        LogMe("Notes shorter, not updated for Proj " & l_arsTemp.Fields("Code").value, 7)
                        QBIDataTable.StoreInDT(L_intRow, "<Notes>", "", r_tblA, False)
                    End If
                End If
            End If
        End If
        l_lngAssociateID = QBIDAO.IsQBListIDInAssociates(l_strQBListID, "", Nothing)
        QBIDataTable.StoreInDT(L_intRow, "<GenAssociateID>", "" & l_lngAssociateID, r_tblA, False)
        'NOW, new properties
        Dim l_strTemp As String = ""
        l_strTemp = DoesItMatch("QBI_UseProjectTypeMatch", QBIDataTable.GetDTValue(r_tblA, "<JobTypeRef><ListID>", L_intRow),    'fix for customer type / List Id
            "Lookup_ProjectTypes")
        If l_strTemp <> "" Then QBIDataTable.StoreInDT(L_intRow, "<GenProjType>", l_strTemp, r_tblA, False)

        ' This clearing has to come after the type match above. Otherwise the match would refill
        ' the type on existing projects that QBI_ProjTypeModifies says to leave alone.
        If l_lngProjectID <> 0 And Not GetIniCheckboxBoolean("QBI_ProjTypeModifies", False) Then
            QBIDataTable.StoreInDT(L_intRow, "<GenProjType>", "", r_tblA, False) '2.22  ProjTypeModifies CHECKBOX  1059
        End If

        'BUG 1207
        l_strTemp = DoesItMatch("QBI_UseProjectStatusMatch", QBIDataTable.GetDTValue(r_tblA, "<JobStatus>", L_intRow),
            "Lookup_ProjectStatus")
        If l_strTemp <> "" Then QBIDataTable.StoreInDT(L_intRow, "<GenProjStatus>", l_strTemp, r_tblA, False)

        ' The same order rule applies to status: match first, then blank it for existing projects
        ' unless QBI_ProjStatusModifies is set.
        If l_lngProjectID <> 0 And Not GetIniCheckboxBoolean("QBI_ProjStatusModifies", False) Then
            QBIDataTable.StoreInDT(L_intRow, "<GenProjStatus>", "", r_tblA, False) '2.22  ProjStatusModifies CHECKBOX
        End If

        If l_lngProjectID = 0 Then
            If QBIDataTable.GetDTValue(r_tblA, "<GenOpportunity>", L_intRow) = "" Then
                MsgBox("Would have generated a blank IsOpportunity for Project ID ")
                QBIDataTable.StoreInDT(L_intRow, "<GenOpportunity>", IIf(l_lngLinkType, "Y", "N"), r_tblA, False)
            End If
        End If


        'Bug 1246
        l_strWhat = g_strImportWhat
        ' As with associates, the import kind is set only for the builder call and restored
        ' afterwards.
        g_strImportWhat = "Project"
        QBIDAO.GetResultsSQLInsertStrings3(r_tblA, CShort(L_intRow), l_strSQLFields, l_strSQLInsertValues, l_strSQLUpdatePairs, 0, False, "")
        g_strImportWhat = l_strWhat
        If l_lngProjectID = 0 Then
            If Program.Sys.DB_Type = ResultsSystem.DB_TYPE_TYPE.DBAccess Then
                l_strInsertSql = "INSERT INTO Results_Projects (" & l_strSQLFields & ") SELECT " & l_strSQLInsertValues & ";"
            Else
                l_strInsertSql = "INSERT INTO Results_Projects (" & l_strSQLFields & ") VALUES (" & l_strSQLInsertValues & ")"
            End If
            l_strWhat = QBIDataTable.GetDTValue(r_tblA, "<GenCode>", L_intRow)
            'Bug #990
            'Bug #1246
            If l_lngLinkType And l_JobImport = JobImportHow.InvoicesAsProjNoOpps Then
                l_strInsertSql = ""
                LogMe("  Not adding opportunity " & l_strWhat & " because only Invoiced Jobs are imported", 7)
                LogMe("  Not adding opportunity " & l_strWhat & " because only Invoiced Jobs are imported", 1)
            Else
                ' l_lngProjectID is always 0 on this branch, so the log shows 0.
                l_strWhat = "  Adding " & IIf(l_lngLinkType, "Opportunity ", "Project ") & l_strWhat & " [" & l_strInsertSql & "] " & l_lngProjectID
                LogMe(l_strWhat, 7)
                LogMe(l_strWhat, 1)
            End If
        Else
            'Adding to clarify what's going on
            If l_OldName(0, 0) <> l_jobCode Then
                LogMe("Job NOT renamed from " & l_OldName(0, 0) & " to " & l_jobCode, 7)
            End If
            l_strInsertSql = "UPDATE Results_Projects SET " & l_strSQLUpdatePairs & " WHERE QBI_ListID  = " & SQLString(l_strQBListID)
        End If
        If Len(l_strInsertSql) > 0 Then
            LogMe("Imp Cust/Project Add/Update: " & l_strInsertSql, 9)
            If Not Program.CommonDB.ExecuteSQL(l_strInsertSql) Then
                LogMe("Insert or Update failed for Project: " & l_strInsertSql, 7)
            Else
                ' Projects and opportunities share this counter, and it counts both inserts and
                ' updates.
                g_lngProjCount = g_lngProjCount + 1
            End If
        End If

    End Sub


End Module
