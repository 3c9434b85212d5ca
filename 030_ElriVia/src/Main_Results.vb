' Declares the named constants shared by the program and one licence check. The constants fall
' into groups: database kinds, slot positions within a per-field array (with a nested set for the
' lookup slot), numeric table identifiers, tab numbers and help-topic numbers. IsModuleInstalled
' reads licence settings through Sys.GetValue and returns whether the named feature may be used.
Option Strict Off
Option Explicit On

Imports CommonDBLayer
Imports CommonSystem
Module Main_Results
    
    ''' <summary>
    ''' Database kinds are numbered 0 to 2, with one distinct value per engine.
    ''' </summary>
    Public Const G_con_intDBAccess As Integer = 0
    Public Const G_con_intDBOracle As Integer = 1
    Public Const G_con_intDBSQLServer As Integer = 2

    ''' <summary>
    ''' Slot indexes into a per-field array: 0 holds the field, 1 the value and 2 the enabled flag,
    ''' with slot 3 and slots 4 to 7 following. Any code that indexes the array by these names
    ''' depends on each slot keeping its own distinct number.
    ''' </summary>
    Public Const G_con_intSW_ArrField As Integer = 0
    Public Const G_con_intSW_ArrValue As Integer = 1
    Public Const G_con_intSW_ArrEnabled As Integer = 2
    
    ''' <summary>
    ''' Slot 3 holds a nested lookup array whose indexes restart at 0. ChildName, ChildVal and
    ''' ChildType therefore share the numbers 0 to 2 with the outer slots, but apply only inside the
    ''' lookup entry.
    ''' </summary>
    Public Const G_con_intSW_ArrLookup As Integer = 3
    Public Const G_con_intSW_ArrLookupChildName As Integer = 0
    Public Const G_con_intSW_ArrLookupChildVal As Integer = 1
    Public Const G_con_intSW_ArrLookupChildType As Integer = 2

    ''' <summary>
    ''' Slots 4 to 7 continue the outer numbering after the lookup slot, so the outer array needs
    ''' eight positions, 0 to 7.
    ''' </summary>
    Public Const G_con_intSW_ArrChanged As Integer = 4
    Public Const G_con_intSW_ArrColColor As Integer = 5
    Public Const G_con_intSW_ArrSetFocus As Integer = 6
    Public Const G_con_intSW_ArrVisisble As Integer = 7
    
    ''' <summary>
    ''' Table identifiers are all distinct but neither contiguous nor ordered by name. For example,
    ''' Secgroups is 1 while Secusers is 72, and Contacts is 64 while ContactSources is 29. Adding a
    ''' table means choosing a number not used anywhere in this list.
    ''' </summary>
    Public Const G_con_intTableSecgroups As Integer = 1
    Public Const G_con_intTableSecusers As Integer = 72
    Public Const G_con_intTableStates As Integer = 4
    Public Const G_con_intTableCountries As Integer = 5
    Public Const G_con_intTableActivityTypes As Integer = 73
    Public Const G_con_intTableContactAssociateTypes As Integer = 8
    Public Const G_con_intTableContactCategoryCodes As Integer = 9
    Public Const G_con_intTableContactTypes As Integer = 10
    Public Const G_con_intTableExpenseCategories As Integer = 11
    Public Const G_con_intTableExpenseTypes As Integer = 12
    Public Const G_con_intTableInvoiceTerms As Integer = 14
    Public Const G_con_intTableMailingCodes As Integer = 15
    Public Const G_con_intTablePaymentTypes As Integer = 16
    Public Const G_con_intTableProductCategories As Integer = 17
    Public Const G_con_intTableProductLocations As Integer = 18
    
    Public Const G_con_intTableReportModules As Integer = 21
    Public Const G_con_intTableReportTypes As Integer = 22
    Public Const G_con_intTableTerritories As Integer = 23
    
    Public Const G_con_intTableZipcodes As Integer = 25
    Public Const G_con_intTableContactCategories As Integer = 26
    ''' <summary>
    ''' The main record tables sit in the 57 to 66 block, apart from the lookup tables numbered
    ''' below 30.
    ''' </summary>
    Public Const G_con_intTableContacts As Integer = 64
    Public Const G_con_intTableContactSources As Integer = 29
    Public Const G_con_intTableActivities As Integer = 57
    Public Const G_con_intTableContactAssociates As Integer = 65
    Public Const G_con_intTableDocuments As Integer = 66
    Public Const G_con_intTableDocumentTypes As Integer = 33
    
    Public Const G_con_intTablePayments As Integer = 61
    
    
    Public Const G_con_intTableActivityDuration As Integer = 35
    ''' <summary>
    ''' The Select_ identifiers occupy 35 to 41 apart from ActivityDuration, and the mail-merge
    ''' selections take 46 to 48, with InvoiceMailMerge at 47 between the contact and associate
    ''' ones.
    ''' </summary>
    Public Const G_con_intTableSelect_Invoice As Integer = 37
    Public Const G_con_intTableSelect_Report As Integer = 38
    Public Const G_con_intTableSelect_Attachment As Integer = 39
    
    Public Const G_con_intTableSelect_Associate As Integer = 40
    Public Const G_con_intTableSelect_Contact As Integer = 41
    
    
    Public Const G_con_intTableExpenses As Integer = 59
    
    Public Const G_con_intTableOrders As Integer = 62
    Public Const G_con_intTableProducts As Integer = 60
    Public Const G_con_intTableOrdersDetail As Integer = 63
    
    Public Const G_con_intTableSelect_ContactsMailMerge As Integer = 46
    Public Const G_con_intTableSelect_ContactAssociatesMailMerge As Integer = 48
    Public Const G_con_intTableSelect_InvoiceMailMerge As Integer = 47
    
    
    ''' <summary>
    ''' This name differs from the others only by its lower-case prefix. Because Visual Basic names
    ''' are case-insensitive, it could not coexist with a G_con_ constant of the same spelling.
    ''' </summary>
    Public Const g_con_intTableLookup_ZipCodes As Integer = 50
    
    
    ''' <summary>
    ''' The most recently grouped tables use 74 and 81 to 83, above the rest of the list.
    ''' </summary>
    Public Const G_con_intTableProjectTrackingCategoryCodes As Integer = 81
    Public Const G_con_intTableActivitiesProducts As Integer = 74
    Public Const G_con_intTableEvents As Integer = 82
    Public Const G_con_intTableEventsDetail As Integer = 83
    
    
    ''' <summary>
    ''' Tab numbers run from 1 to 14 without gaps or repeats, so a new tab would take 15.
    ''' </summary>
    Public Const G_con_intTab_Activities As Integer = 1
    
    ' add email tab
    Public Const G_con_intTab_Email As Integer = 2
    
    Public Const G_con_intTab_Summary As Integer = 3
    
    Public Const G_con_intTab_Categories As Integer = 4
    Public Const G_con_intTab_UserFields As Integer = 5
    Public Const G_con_intTab_Attachments As Integer = 6
    Public Const G_con_intTab_Associates As Integer = 7
    Public Const G_con_intTab_Notes As Integer = 8
    Public Const G_con_intTab_Finances As Integer = 9
    Public Const G_con_intTab_Orders As Integer = 10
    Public Const G_con_intTab_OrdersDetail As Integer = 11
    Public Const G_con_intTab_Payments As Integer = 12
    Public Const G_con_intTab_Products As Integer = 13
    Public Const G_con_intTab_Expenses As Integer = 14
    
    
    ''' <summary>
    ''' Help-topic numbers are grouped by area in blocks. Calendar topics run 210 to 240 in steps of
    ''' 10, import 740 to 760 and export 770 to 780, so related topics stay next to each other.
    ''' </summary>
    Public Const G_con_intHelpCalendarDaily As Integer = 210
    Public Const G_con_intHelpCalendarMonthly As Integer = 220
    Public Const G_con_intHelpCalendarPlanning As Integer = 230
    Public Const G_con_intHelpCalendarTask As Integer = 240
    
    Public Const G_con_intHelpImportMain As Integer = 740
    Public Const G_con_intHelpImportSelectFields As Integer = 750
    Public Const G_con_intHelpImportDPSMain As Integer = 760
        
    Public Const G_con_intHelpExportMain As Integer = 770
    Public Const G_con_intHelpExportFields As Integer = 780
    
    Public Const G_con_intHelpSelectDirectory As Integer = 790
    
    Public Const G_con_intHelpTutorial As Integer = 800
        
    ''' <summary>
    ''' Configuration topics go up in hundreds from 1000, leaving room for sub-topics inside each
    ''' block.
    ''' </summary>
    Public Const G_con_intHelpConfigMain As Integer = 1000
    
    Public Const G_con_intHelpConfigContacts As Integer = 1100
    Public Const G_con_intHelpConfigCalendar As Integer = 1200
       
    Public Const G_con_intHelpRecurringSetupMain As Integer = 2000
    
    Public Const G_con_intHelpOnLineUpdateMain As Integer = 2500
    Public Const G_con_intHelpOnLineUpdateSetup As Integer = 2600
    
    Public Const G_con_intHelpNotesEditPrint As Integer = 2700
    Public Const G_con_intHelpZipDupCityLookup As Integer = 2800
    
    Public Const G_con_intHelpEditorMain As Integer = 3000
    Public Const G_con_intHelpEditorMailMerge As Integer = 3500
    
    Public Const G_con_intHelpTimeBillingMain As Integer = 4000
    
    Public Const G_con_intHelpReportsMain As Integer = 5000
    
    ''' <summary>
    ''' The SW tool topics step by 100 from 7000 to 7400, while the security topics below step by 10
    ''' from 8000.
    ''' </summary>
    Public Const G_con_intHelpSWQueryBuilder As Integer = 7000
    Public Const G_con_intHelpSWSearchStandard As Integer = 7100
    Public Const G_con_intHelpSWSearchAdvanced As Integer = 7200
    Public Const G_con_intHelpSWLookupField As Integer = 7300
    Public Const G_con_intHelpSWMergeCode As Integer = 7400
    
    Public Const G_con_intHelpSecurityTree As Integer = 8000
    Public Const G_con_intHelpSecurityGroupUsers As Integer = 8010
    Public Const G_con_intHelpSecurityLogin As Integer = 8020
    
    
    Public Const G_con_intHelpConvertPhoneNumbers As Integer = 8100
    Public Const G_con_intHelpCalculateElapsedTime As Integer = 8200
    
    ''' <summary>
    ''' Product topics start at 9000, and support uses 9999, the highest number in the list.
    ''' </summary>
    Public Const G_con_intHelpProductActivation As Integer = 9000
    Public Const G_con_intHelpProductUpdate As Integer = 9100
    Public Const G_con_intHelpTechnicalSupport As Integer = 9999
        
    ' return the module Yes/No
    Public Function IsModuleInstalled(ByRef Sys As clsSystem, V_strModuleName As String, Optional V_blnShowErrorMessage As Boolean = True) As Boolean
        ' The result starts as available, and only a failing check below clears it, so a module
        ' name matched by neither case returns True. Despite its int prefix, the variable is a
        ' Boolean.
        Dim l_intReturnValue As Boolean = True
        Dim l_strErrorMessage As String = "The Required Feature is not Activated/Registered on this computer."
        
        Select Case V_strModuleName
            Case "OPT" 'no License on Options Package not implemented yet
                ' pack not licensed
                If Not (Sys.GetValue("LIC_OptionsPack")) Then
                    l_intReturnValue = False
                    l_strErrorMessage = "The Results Options Pack is required for this Feature."
                End If
            Case "PRO" 'license on Level PRO (business)
                ' level less than PRO
                If Sys.GetValue("LIC_TypeCode") <> "EVL" And Sys.GetValue("LIC_TypeCode") <> "PRO" Then
                    l_intReturnValue = False
                    l_strErrorMessage = "The Results Business Suite Edition is required for this Feature."
                End If
        End Select
        
        If l_intReturnValue = False And V_blnShowErrorMessage = True Then
        End If
        
        Return l_intReturnValue
    End Function

End Module
