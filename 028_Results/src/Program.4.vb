' Holds per-customer startup state (customer flags, department access flags, display formats and
' switches) along with the routines that reset, set and apply it. DefaultGeneralGlobals and
' DefaultCustomCodeGlobals put globals back to defaults. SetCustomVariables then turns on the
' flags and table-number overrides chosen by the last five characters of the license serial.
' SetCustomScreenNumberVariables reads those flags to rewrite stored screen numbers and column
' labels and to derive department access, so its customer-specific work happens only once
' SetCustomVariables has run. ParseArguments splits command-line arguments into flags and
' key-value pairs and hands each to ProcessFlagArgument or ProcessKeyValueArgument.
Imports Infragistics.Win.UltraWinExplorerBar
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinTree

Imports Telerik.WinControls.UI.Docking

Partial Module Program

    Public ContactIDForAddingFromRENVAREL As Integer
    Public DisableLicensing As Boolean

    ''' <summary>
    ''' SetCustomVariables only ever sets these flags True, and DefaultCustomCodeGlobals is what
    ''' clears them. Evaluating a second serial without that reset leaves flags from both serials
    ''' on.
    ''' </summary>
    Public isTorneRo As Boolean
    Public isGalvaVan As Boolean
    Public isZalveMex As Boolean
    Public isDravaLia As Boolean
    Public isWelleTra As Boolean
    Public isSolsanexRugs As Boolean
    Public isBriraLin As Boolean
    Public isGartalix As Boolean
    Public isObraLix As Boolean
    Public isrenteTec As Boolean
    Public isDradaVio As Boolean

    ''' <summary>
    ''' Computed from CurrentUserDepartment in SetCustomScreenNumberVariables, and only when
    ''' isDORLEDEX is True. Otherwise they keep their last value, which DefaultCustomCodeGlobals
    ''' sets to False.
    ''' </summary>
    Public DORLEDEX_CanAccess_MCD As Boolean
    Public DORLEDEX_CanAccess_AR As Boolean

    Public isADM As Boolean

    Public isGARDELOR As Boolean
    Public isEVRIREN As Boolean
    Public isDORNEVO As Boolean
    Public isBRINOZO As Boolean
    Public isSYNOLIA As Boolean
    Public isLANLERA As Boolean
    ''' <summary>
    ''' Computed from CurrentUserDepartment only when isLANLERA is True, and reset to False by
    ''' DefaultCustomCodeGlobals.
    ''' </summary>
    Public LANLERA_CanAccess_ACCT As Boolean
    Public LANLERA_CanAccess_PURCH As Boolean
    Public isZALBEVIO As Boolean
    Public isZENTEZO As Boolean
    Public isTORLEVAN As Boolean
    Public isTALTATRA As Boolean
    Public isAGILE As Boolean
    Public isZalraLio As Boolean
    Public isAVI As Boolean
    Public isGalreLix As Boolean
    Public isBelveRia As Boolean
    Public isDefender As Boolean
    Public isTaltaRa As Boolean
    Public isCybevik As Boolean

    Public SkipRestrictedToAssigned As Boolean

    Public UseContactLinkForInvoices As Boolean
    Public UseSalesOrders As Boolean

    ''' <summary>
    ''' Most serial cases in SetCustomVariables assign this. A case that assigns nothing leaves the
    ''' earlier value, and neither default routine here resets it.
    ''' </summary>
    Public SpecialCustomerOptions As String

    Public DateFormat As String
    Public DateTimeFormat As String

    Public UseFileSystemINI As Boolean
    Public UseStandardSOSScreen As Boolean

    ''' <summary>
    ''' Only the TALTATRA serial case touches this, setting it False.
    ''' </summary>
    Private _loadSplash As Boolean



    ''' <summary>
    ''' Applies the flags and G_con_int* table numbers chosen by SetCustomVariables to stored data:
    ''' screen numbers in Lookup_DataCenters, audit and label settings in RefParent and RefColumn.
    ''' It also derives department access flags and configuration labels. Each database step reads
    ''' first and writes only when the stored value still matches the expected old value, so repeat
    ''' runs make no further changes.
    ''' </summary>
    Sub SetCustomScreenNumberVariables()
        Dim lclSQL As String = ""
        Dim mySet As CommonDBLayer.Arrayset
        ' Data center 1 is remapped for four flags, each with its own contacts table. For isADM a
        ' stored 27 becomes 147, and for isGalreLix it becomes 200.
        If isDORLEDEX = True Or isADM = True Or isGalreLix = True Or isIntuitFENMEDOR = True Then
            lclSQL = "SELECT DCScreenNumber FROM Lookup_DataCenters WHERE DATACENTERID = 1 "
            If CommonDB.OpenArraySet(lclSQL, mySet) = True Then
                If mySet.IsEmptySet = False Then
                    ' Each remap runs only while the stored number still equals the old value, so
                    ' running it again after the update does nothing. For DORLEDEX, 27 becomes 139.
                    If mySet.Fields("DCScreenNumber").Value = 27 Then
                        lclSQL = "UPDATE Lookup_DataCenters SET DCScreenNumber = " & G_con_intTableContacts & " WHERE DataCenterID = 1"
                        CommonDB.ExecuteSQL(lclSQL)
                    End If
                End If
            End If
        End If

        ' RefParent row 139 serves as the marker: once its AUDITTABLE reads "Y", the whole block
        ' is skipped. The update includes 139 itself, so a single successful run sets the marker
        ' for later starts.
        If isDORLEDEX = True And Right(Trim(Sys.LIC_Serial), 5) = "27683" Then
            lclSQL = "SELECT AUDITTABLE FROM RefParent WHERE Tab_LinkID = 139"
            If RefCommonDB.OpenArraySet(lclSQL, mySet) = True Then
                If mySet.IsEmptySet = False Then
                    If NullB(mySet.Fields("AUDITTABLE").Value) <> "Y" Then
                        lclSQL = "UPDATE RefParent SET AUDITTABLE = 'Y' WHERE (Tab_LinkID = 30 OR Tab_LinkID = 91 OR Tab_LinkID = 74" _
                               & " OR Tab_LinkID = 165 OR Tab_LinkID = 164 OR Tab_LinkID = 26" _
                               & " OR Tab_LinkID = 137 OR Tab_LinkID = 127 OR Tab_LinkID = 130 OR Tab_LinkID = 139 OR Tab_LinkID = 32 OR Tab_LinkID = 82" _
                               & " OR Tab_LinkID = 83 OR Tab_LinkID = 42 OR Tab_LinkID = 43 OR Tab_LinkID = 45 OR Tab_LinkID = 161 OR Tab_LinkID = 44 OR Tab_LinkID = 101 OR Tab_LinkID = 76 OR Tab_LinkID = 89 OR Tab_LinkID = 126" _
                               & " OR Tab_LinkID = 125 OR Tab_LinkID = 95 OR Tab_LinkID = 97 OR Tab_LinkID = 49 OR Tab_LinkID = 124" _
                               & " OR Tab_LinkID = 123 OR Tab_LinkID = 2)"
                        RefCommonDB.ExecuteSQL(lclSQL)
                    End If
                End If
            End If
        End If

        ' The check covers only data center 13. When it still holds 91, data center 13 becomes 152
        ' and data center 4 is set to 156 in the same pass, whatever data center 4 held. Once 13
        ' reads 152, neither update repeats.
        If isBRINOZO Then
            lclSQL = "SELECT DCScreenNumber FROM Lookup_DataCenters WHERE DATACENTERID = 13 "
            If CommonDB.OpenArraySet(lclSQL, mySet) = True Then
                If mySet.IsEmptySet = False Then
                    If mySet.Fields("DCScreenNumber").Value = 91 Then
                        lclSQL = "UPDATE Lookup_DataCenters SET DCScreenNumber = " & G_con_intTableActivityServices & " WHERE DataCenterID = 13"
                        CommonDB.ExecuteSQL(lclSQL)
                        lclSQL = "UPDATE Lookup_DataCenters SET DCScreenNumber = " & G_con_intTableDocuments & " WHERE DataCenterID = 4"
                        CommonDB.ExecuteSQL(lclSQL)
                    End If
                End If
            End If
        End If

        ' Data center 5 moves from 76 to this serial's projects table: 151 here, and 174 in the
        ' isSolsanexRugs block below.
        If isDORNEVO Then
            lclSQL = "SELECT DCScreenNumber FROM Lookup_DataCenters WHERE DATACENTERID = 5 "
            If CommonDB.OpenArraySet(lclSQL, mySet) = True Then
                If mySet.IsEmptySet = False Then
                    If mySet.Fields("DCScreenNumber").Value = 76 Then
                        lclSQL = "UPDATE Lookup_DataCenters SET DCScreenNumber = " & G_con_intTableProjects & " WHERE DataCenterID = 5"
                        CommonDB.ExecuteSQL(lclSQL)
                    End If
                End If
            End If
        End If

        If isSolsanexRugs Then
            lclSQL = "SELECT DCScreenNumber FROM Lookup_DataCenters WHERE DATACENTERID = 5 "
            If CommonDB.OpenArraySet(lclSQL, mySet) = True Then
                If mySet.IsEmptySet = False Then
                    If mySet.Fields("DCScreenNumber").Value = 76 Then
                        lclSQL = "UPDATE Lookup_DataCenters SET DCScreenNumber = " & G_con_intTableProjects & " WHERE DataCenterID = 5"
                        CommonDB.ExecuteSQL(lclSQL)
                    End If
                End If
            End If
        End If

        ' Data center 12 moves from 95 to the quotes table set for the serial: 150 for isEVRIREN,
        ' 172 for isAGILE, 208 for isDefender.
        If isEVRIREN Or isAGILE Or isDefender Then
            lclSQL = "SELECT DCScreenNumber FROM Lookup_DataCenters WHERE DATACENTERID = 12 "
            If CommonDB.OpenArraySet(lclSQL, mySet) = True Then
                If mySet.IsEmptySet = False Then
                    If mySet.Fields("DCScreenNumber").Value = 95 Then
                        lclSQL = "UPDATE Lookup_DataCenters SET DCScreenNumber = " & G_con_intTableQuotes & " WHERE DataCenterID = 12"
                        CommonDB.ExecuteSQL(lclSQL)
                    End If
                End If
            End If
        End If

        ' This runs for every customer, not just flagged ones. For DORLEDEX, a stored 34 becomes
        ' 161.
        lclSQL = "SELECT DCScreenNumber FROM Lookup_DataCenters WHERE DATACENTERID = 7 "
        If CommonDB.OpenArraySet(lclSQL, mySet) = True Then
            If mySet.IsEmptySet = False Then
                ' The second test uses the current G_con_intTableQuotes. Under isEVRIREN that
                ' value is 150, so a data center 7 holding 150 is also moved to the payments table
                ' number.
                If mySet.Fields("DCScreenNumber").Value = 34 Or mySet.Fields("DCScreenNumber").Value = G_con_intTableQuotes Then
                    lclSQL = "UPDATE Lookup_DataCenters SET DCScreenNumber = " & G_con_intTablePayments & " WHERE DataCenterID = 7"
                    CommonDB.ExecuteSQL(lclSQL)
                End If
            End If
        End If

        ' Trim lets a stored "Home " still match. The rename then applies to column 53 on tables
        ' 27, 31, 127 and 130 together, although only table 27 is checked.
        If isGartalix Then
            lclSQL = "SELECT SLabel FROM RefColumn WHERE Tab_LinkID = 27 AND Col_ID = 53"
            If RefCommonDB.OpenArraySet(lclSQL, mySet) = True Then
                If mySet.IsEmptySet = False Then
                    If Trim(mySet.Fields("SLabel").Value) = "Home" Then
                        lclSQL = "UPDATE RefColumn SET SLabel = 'Office Phone 2', Description = 'Office Phone 2' WHERE (Tab_LinkID = 27 OR Tab_LinkID = 31 OR Tab_LinkID = 127 OR Tab_LinkID = 130) AND (Col_ID = 53) "
                        RefCommonDB.ExecuteSQL(lclSQL)
                    End If
                End If
            End If
        End If

        If isDORLEDEX Then
            ' Wrapping the department list in pipes matches whole entries only. "AR|GO" becomes
            ' "|AR|GO|" and grants MCD, but "GOLD" does not. A "*" anywhere grants both flags, and
            ' CompareMethod.Text ignores case. The default department " " grants neither.
            DORLEDEX_CanAccess_MCD = InStr(1, "|" & CurrentUserDepartment & "|", "|GO|", CompareMethod.Text) > 0 Or InStr(1, CurrentUserDepartment, "*", CompareMethod.Text) > 0
            DORLEDEX_CanAccess_AR = InStr(1, "|" & CurrentUserDepartment & "|", "|AR|", CompareMethod.Text) > 0 Or InStr(1, CurrentUserDepartment, "*", CompareMethod.Text) > 0
        End If

        If isLANLERA Then
            ' These are plain substring tests, so a department such as "Accounting Mgr" or
            ' "AP/Purchasing" also matches.
            LANLERA_CanAccess_ACCT = InStr(1, UCase(CurrentUserDepartment), "ACCOUNTING", CompareMethod.Text) > 0
            LANLERA_CanAccess_PURCH = InStr(1, UCase(CurrentUserDepartment), "PURCHASING", CompareMethod.Text) > 0
        End If

        ' A label already set to "Mgr. CPA" also gets the matching search label, even when
        ' isGalvaVan is False.
        If isGalvaVan OrElse Sys.Configuration.SalesRepContactProjectFieldLabel = "Mgr. CPA" Then
            Sys.Configuration.SalesRepContactProjectFieldLabel = "Mgr. CPA"
            Sys.Configuration.SalesRepContactProjectSearchLabel = "CPA/Assign:"
        End If

        If isZalraLio Then
            ' Administrators keep their own defaults; only other users get this default tab,
            ' display name format and required source.
            If Security.IsAdministrator = False Then
                Sys.Configuration.DefaultContactTab = "14"
                Sys.Configuration.SetDefaultDisplayName = "Last, First (Company)"
                Sys.Configuration.SourceReq = "Y"
            End If
        End If

        ' This step runs after the "Mgr. CPA" assignment above, so a label changed there is copied
        ' into RefColumn in the same run.
        Try
            lclSQL = "SELECT SLabel FROM RefColumn WHERE Tab_LinkID = 27 AND Col_ID = 1423"
            If RefCommonDB.OpenArraySet(lclSQL, mySet) = True Then
                If mySet.IsEmptySet = False Then
                    ' Only table 27's label is compared. When it differs, both table 27 column
                    ' 1423 and table 76 column 1504 get the configuration label. Single quotes are
                    ' doubled for SQL, so O'Neil is written as O''Neil. Any exception here is
                    ' swallowed.
                    If Sys.Configuration.SalesRepContactProjectFieldLabel <> mySet.Fields("SLabel").Value Then
                        lclSQL = "UPDATE RefColumn SET SLabel = '" & Replace(Sys.Configuration.SalesRepContactProjectFieldLabel, "'", "''") _
                               & "', Description = '" & Replace(Sys.Configuration.SalesRepContactProjectFieldLabel, "'", "''") & "' WHERE Tab_LinkID = 27 AND Col_ID = 1423"
                        RefCommonDB.ExecuteSQL(lclSQL)
                        lclSQL = "UPDATE RefColumn SET SLabel = '" & Replace(Sys.Configuration.SalesRepContactProjectFieldLabel, "'", "''") _
                               & "', Description = '" & Replace(Sys.Configuration.SalesRepContactProjectFieldLabel, "'", "''") & "' WHERE Tab_LinkID = 76 AND Col_ID = 1504"
                        RefCommonDB.ExecuteSQL(lclSQL)
                    End If
                End If
            End If
        Catch ex As Exception
            ' Some customers may not have upgraded and not have this column
        End Try

    End Sub

    ''' <summary>
    ''' Picks the customer by the license serial's last five characters. It sets that customer's
    ''' flag, any G_con_int* table-number overrides and SpecialCustomerOptions, then recomputes the
    ''' two options that a flag or a configuration setting can enable.
    ''' </summary>
    Sub SetCustomVariables()
        ' Trim comes before Right, so trailing spaces on the serial don't shift the five
        ' characters taken. A serial shorter than five characters is compared whole and falls to
        ' Case Else.
        Select Case Right(Trim(Sys.LIC_Serial), 5)
            Case "19347"
                isGalvaVan = True
            Case "19344"
                isDravaLia = True
            Case "21315"
                isSolsanexRugs = True
                G_con_intTableProjects = 174
                SpecialCustomerOptions = "SOLSANEX"
            Case "26393"
                isBriraLin = True
            Case "26547"
                isObraLix = True
            Case "27539"
                isDradaVio = True
                Sys.Configuration.IsProjectCodeRequired = "Y"
                Sys.Configuration.IsClassCodeRequired = "Y"
                SpecialCustomerOptions = "TNS"
            Case "27683"
                isDORLEDEX = True
                G_con_intTableContacts = 139
                ' The contacts, associates and payments numbers set here are the targets that
                ' SetCustomScreenNumberVariables later writes for data centers 1 and 7.
                G_con_intTableContactAssociates = 165
                G_con_intTablePayments = 161
                SpecialCustomerOptions = "DORLEDEX"
            Case "26877"
                isADM = True
                G_con_intTableContacts = 147
                SpecialCustomerOptions = "ADM"
            Case "29378"
                isGARDELOR = True
                SpecialCustomerOptions = "GARDELOR"
            Case "28105"
                isEVRIREN = True
                G_con_intTableQuotes = 150
                SpecialCustomerOptions = "EVRIREN"
            Case "27461"
                isDORNEVO = True
                G_con_intTableProjects = 151
                SpecialCustomerOptions = "DORNEVO"
            Case "31724"
                isBRINOZO = True
                G_con_intTableActivityServices = 152
                G_con_intTableDocuments = 156
                SpecialCustomerOptions = "BRINOZO"
            Case "31674"
                isSYNOLIA = True
                SpecialCustomerOptions = "SYNOLIA"
            Case "32026"
                isLANLERA = True
                SpecialCustomerOptions = "LANLERA"
            ' Serials 31827 and 33266 set the same flag and options, so both serials behave
            ' identically.
            Case "31827"
                isZALBEVIO = True
                SpecialCustomerOptions = "ZALBEVIO"
            Case "33266"
                isZALBEVIO = True
                SpecialCustomerOptions = "ZALBEVIO"
            Case "32209"
                isZENTEZO = True
                SpecialCustomerOptions = "ZENTEZO"
            Case "26073"
                isTORLEVAN = True
                SpecialCustomerOptions = "TORLEVAN"
            Case "31837"
                isTALTATRA = True
                SpecialCustomerOptions = "TALTATRA"
                _loadSplash = False
            Case "32502"
                isAGILE = True
                G_con_intTableQuotes = 172
                SpecialCustomerOptions = "AGILE"
            Case "32432"
                isZalraLio = True
                SpecialCustomerOptions = "A1G"
            Case "20223"
                isAVI = True
                SpecialCustomerOptions = "AVI"
            Case "26559"
                isGalreLix = True
                G_con_intTableContacts = 200
                SpecialCustomerOptions = "GALRELIX"
            Case "34459"
                isBelveRia = True
                SpecialCustomerOptions = "BELVERIA"
            Case "33457"
                isDefender = True
                G_con_intTableQuotes = 208
                SpecialCustomerOptions = "DEFENDER"
            Case "20941"
                isTaltaRa = True
                SpecialCustomerOptions = "TALTARA"
            Case "27150"
                isCybevik = True
                SpecialCustomerOptions = "CYBEVIK"
            Case "16795"
                isWelleTra = True
            Case "18452"
                isZalveMex = True
                G_con_intTableContacts = 138
            Case "19766"
                isLanroVio = True
            Case "19952"
                isTorneRo = True
            Case "26514"
                isGartalix = True
            Case "26970"
                isrenteTec = True

                ' After the QBI main variables are set up, this serial also has two QBI options
                ' written to the [QBI] section as "Y".
                QBIXML.SetQBIMainVariables()

                QBIIni.WriteIniParam("[QBI]", "QBI_Other1ToCost", "Y", "")
                QBIIni.WriteIniParam("[QBI]", "QBI_Other2ToUOM", "Y", "")
                SpecialCustomerOptions = "RENTETEC"
            Case Else
                'Nothing that is already set before the Select Case should be changed in the Case Else
        End Select

        ' Both options are recomputed here after DefaultGeneralGlobals cleared them. Each is on
        ' when its customer flag is set or the matching configuration value is "Y".
        UseContactLinkForInvoices = isLanroVio OrElse Sys.Configuration.AllowUseOfContactLinkForInvoices = "Y"
        UseSalesOrders = isTorneRo OrElse Sys.Configuration.AllowUseOfSalesOrders = "Y"

    End Sub

    ''' <summary>
    ''' Resets general globals: feature switches off, user permission strings to their permissive
    ''' defaults, login and licensing switches cleared, and date formats rebuilt from SWUtilities.
    ''' It does not reset SpecialCustomerOptions or any customer flag.
    ''' </summary>
    Sub DefaultGeneralGlobals()
        UsePriceLevelControl = False
        UseSalesOrders = False

        UseContactLinkForInvoices = False

        SkipRestrictedToAssigned = False

        DateFormat = SWUtilities.GetDateFormat(False)
        ' Both time formats are built by appending the same " hh:nn" pattern to the matching date
        ' format, so they change together with the date formats.
        DateTimeFormat = DateFormat & " hh:nn"
        ShortDateFormat = SWUtilities.GetDateFormat(True)
        ShortDateTimeFormat = ShortDateFormat & " hh:nn"

        ' A single space is not empty, but it contains none of the department tokens checked
        ' later, so every department-based access flag computes to False until a real department
        ' is assigned.
        CurrentUserDepartment = " "
        DisableRecordDeletionForUser = "N"
        AllowMassUpdateForUser = "Y"
        AllowContactCombinationForUser = "Y"
        AllowExportForUser = "Y"

        UseFileSystemINI = False
        UseStandardSOSScreen = False

        QuickAdd = False
        AutoQBI = False

        IsLoggedIn = False

        DisableLicensing = False
        DisableLogin = False

        ContactIDForAddingFromRENVAREL = 0

    End Sub

    ''' <summary>
    ''' Clears every customer flag and the derived department access flags so that
    ''' SetCustomVariables starts from a clean state. The G_con_int* table numbers and
    ''' SpecialCustomerOptions are left as they are.
    ''' </summary>
    Sub DefaultCustomCodeGlobals()
        isWelleTra = False
        isZalveMex = False
        isGalvaVan = False
        isDravaLia = False
        isLanroVio = False
        isTorneRo = False
        isSolsanexRugs = False
        isBriraLin = False
        isGartalix = False
        isObraLix = False
        isrenteTec = False
        isDradaVio = False

        isDORLEDEX = False
        DORLEDEX_CanAccess_MCD = False
        DORLEDEX_CanAccess_AR = False

        isResults = False
        isADM = False
        isGARDELOR = False
        isEVRIREN = False
        isDORNEVO = False
        isBRINOZO = False
        isSYNOLIA = False
        isLANLERA = False
        LANLERA_CanAccess_ACCT = False
        LANLERA_CanAccess_PURCH = False
        isZALBEVIO = False
        isZENTEZO = False
        isTORLEVAN = False
        isTALTATRA = False
        isAGILE = False
        isZalraLio = False
        isAVI = False
        isGalreLix = False
        isBelveRia = False
        isDefender = False
        isTaltaRa = False
        isCybevik = False

        isIntuitFENMEDOR = False

    End Sub

    ''' <summary>
    ''' Makes two passes over the arguments, with the executable path dropped by Skip(1). The first
    ''' pass, matching case-insensitively, notes whether -fenmedor is present and where -noframework
    ''' sits. The second pairs keys with values and reports stray values as warnings in
    ''' InitializationMessages.
    ''' </summary>
    Private Sub ParseArguments()
        'Parse Arguments 
        Dim args As String() = Environment.GetCommandLineArgs.Skip(1).ToArray
        Dim currentKey As String = Nothing

        'Due to limitations in our registration framework, all customers have to pass in this option in non-flash mode
        Dim hasNoFrameworkFlag As Boolean = False
        'capture the index for these flags
        Dim noFrameworkFlagIndex As Integer = -1
        Dim index As Integer = 0
        ' Only the last -noframework position is kept, so with several copies and -fenmedor
        ' present, only that last one is blanked.
        For Each arg In args
            Dim lowerCaseArg As String = arg.ToLower
            Select Case lowerCaseArg
                Case "-fenmedor"
                    'no need to store value because we are managing this in the framework
                    hasNoFrameworkFlag = True
                Case "-noframework"
                    noFrameworkFlagIndex = index
            End Select
            index += 1
        Next arg

        'Skip the additional errors by setting these unused arguments to the empty string 
        If hasNoFrameworkFlag = True And noFrameworkFlagIndex <> -1 Then
            ' The blank entry is written into the args array itself, which is what lets the second
            ' loop see and skip it.
            args.SetValue("", noFrameworkFlagIndex)
        End If

        For Each arg As String In args
            ' The -noframework entry blanked above is skipped here, so it never reaches
            ' ProcessFlagArgument when -fenmedor is also present.
            If arg Is "" Then
                Continue For
            End If
            If arg.StartsWith("-") Then
                ' In VB a String compared with Nothing acts as an empty string. A lone "-"
                ' therefore trims to "" and is never held as a key, and a value after it is
                ' reported as having no key.
                If currentKey <> Nothing Then
                    'we found another key before a value was set, flag operation and continue
                    ProcessFlagArgument(currentKey)
                    currentKey = Nothing
                End If
                ' TrimStart strips every leading dash, so "--mode" and "-mode" give the same key.
                ' Unlike the first pass, key case is kept here.
                arg = arg.TrimStart("-"c)
                If arg.Contains("=") Then
                    ' we found a complete key value pair, process immediately
                    Dim pair = arg.Split("="c)

                    ' Only the first two pieces are used. "-path=C:\a=b" warns, then passes key
                    ' "path" and value "C:\a", and "b" is dropped. "-key=" passes an empty value.
                    If pair.Length > 2 Then
                        'Check for too many "=" characters in this argument.
                        'This usally means that a desktop path is being improperly quoted by the runner
                        InitializationMessages.Add(New InitializationMessage With {.message = String.Format("The argument -{0} contains too many equal signs.", arg), .severity = MessageSeverity.Warning})
                    End If

                    Dim aKey = pair(0)
                    Dim aValue = pair(1)


                    ' The pair is processed at once, and any key held from an earlier argument was
                    ' already flushed as a flag above.
                    ProcessKeyValueArgument(aKey, aValue)

                    currentKey = Nothing

                Else
                    'store our key, we might encounter the value in the next loop
                    currentKey = arg
                End If

            ElseIf arg.StartsWith("/") Then
                'ignore slashes
                Continue For
            Else
                'Assume that we encountered a value.
                If currentKey <> Nothing Then
                    'process the value with the key
                    ProcessKeyValueArgument(currentKey, arg)
                    ' A "/" argument between a key and its value leaves currentKey untouched, so
                    ' "-key /x value" still pairs "key" with "value".
                    currentKey = Nothing

                Else
                    'log error
                    'Note:Flag arguments are handled in the ElseIf block "arg.StartsWith("-")"
                    ' or can be ignored if found to be unwanted
                    InitializationMessages.Add(New InitializationMessage With {.message = String.Format("The value argument {0} has no corresponding key argument.", arg), .severity = MessageSeverity.Warning})
                End If
            End If
        Next arg
        'process dangling flag
        If currentKey <> Nothing Then
            ' A key at the very end with no value is treated as a flag, the same as a key followed
            ' by another key.
            ProcessFlagArgument(currentKey)
        End If
    End Sub

End Module
