' Decides whether the current user may open a program area, and how. AccessRights first folds the
' many spellings of an area into one name and asks Security.ValidUser with a menu-style label. For
' Invoices, Payments and Quotes it then requires at least one contact record, and last it checks
' the area's license through CheckIfHasLicense. Each step can end the call with
' AccessRightType.None, and it shows a message box unless silent mode is on. GetParamValue
' separately pulls a value out of slash-delimited command text.
Imports System.Configuration.ConfigurationManager
Imports System.Globalization
Imports Infragistics
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Results.Biz
Imports System.Deployment.Application

Partial Module Program

#Region " Global Variables Declaration "

#End Region

#Region " Functions "

    ''' <summary>
    ''' Returns None, Readonly or Write. The checks run in a fixed order: permission, then contact
    ''' records (for Invoices, Payments and Quotes only), then license. The first check that fails
    ''' returns None.
    ''' </summary>
    Public Function AccessRights(ByVal dataCenter As String, Optional ByVal dataOrReports As String = "D", Optional ByVal isSilentMode As Boolean = False, Optional ByVal byPassSecurity As Boolean = False) As AccessRightType
        Dim f As Boolean
        Dim ret As Boolean = True
        Dim retAR As AccessRightType

        ' Bypass skips the Select, so dataCenter keeps its raw spelling. Below, only spellings
        ' that match "Invoices", "Payments" or "Quotes", or a license case after uppercasing,
        ' reach those checks.
        If byPassSecurity Then
            retAR = AccessRightType.Write
        Else
            ' Each Case rewrites dataCenter to one canonical name. The contact-record and license
            ' checks below test that name, not the caller's alias.
            Select Case dataCenter
                Case "Contacts", "Groups", "Associates", "CONTACTS", "CONTACTS-REPORTS", "CONTACTS-LABELS", "CONTACTS-SUMMARY", "CONTACTS-DUPLICATES",
                     "BASIC_SEARCH", "ADVANCED_SEARCH", "MAIL-MERGE_CONTACTS", "MAIL-MERGE_ASSOCIATES", "Contact Relations"
                    ' Any dataOrReports other than "D" picks the reports label. Labels are passed
                    ' verbatim, ampersands included, and f is handed to ValidUser and read after
                    ' the Select.
                    ret = Security.ValidUser(IIf(dataOrReports = "D", "&Contacts Management", "&Contacts Reports"), f)
                    dataCenter = "Contacts"
                Case "Activities", "ACTIVITIES"
                    ret = Security.ValidUser(IIf(dataOrReports = "D", "&Activities Management", "&Activities / Calendar Reports"), f)
                    dataCenter = "Activities"
                Case "Calendar", "CALENDAR"
                    ret = Security.ValidUser(IIf(dataOrReports = "D", "&Daily View", "&Activities / Calendar Reports"), f)
                    dataCenter = "Calendar"
                Case "Service Orders", "SERVICE-ORDERS"
                    ret = Security.ValidUser(IIf(dataOrReports = "D", "&Service Orders Management", "Service &Orders Reports"), f)
                    dataCenter = "Service Orders"
                Case "Documents"
                    ret = Security.ValidUser(IIf(dataOrReports = "D", "&Documents Management", "&Documents Management"), f)
                    dataCenter = "Documents"
                Case "Sales Opportunities", "SALES-OPPORTUNITIES", "SALES OPPORTUNITIES"
                    ret = Security.ValidUser(IIf(dataOrReports = "D", "&Sales Opportunities Management", "&Sales Opportunities Reports"), f)
                    dataCenter = "Sales Opportunities"
                Case "Quotes", "QUOTES"
                    ret = Security.ValidUser(IIf(dataOrReports = "D", "&Quotes Management", "&Quotes Reports"), f)
                    dataCenter = "Quotes"
                Case "Projects", "PROJECTS", "Project Resources"
                    ret = Security.ValidUser(IIf(dataOrReports = "D", "&Projects && Contracts Management", "&Projects && Contracts Reports"), f)
                    dataCenter = "Projects"
                Case "Sales Orders", "SALES-ORDERS", "SALESORDERS", "SALES ORDERS", "SALESORDERSDETAIL"
                    ' With isLANLERA set, data access is granted without calling ValidUser. f
                    ' stays False, so the result is Write unless the contact or license check
                    ' fails.
                    If isLANLERA And dataOrReports = "D" Then
                        ret = True
                    Else
                        ret = Security.ValidUser(IIf(dataOrReports = "D", "&Invoices Management", "&Invoices Reports"), f)
                    End If
                    dataCenter = "Sales Orders"
                ' Unlike Sales Orders and Invoices, data access here has no isLANLERA shortcut,
                ' though it asks with the same "&Invoices Management" label.
                Case "QB Purchase Orders", "Purchase Orders", "PURCHASE-ORDERS", "PURCHASEORDERS", "PURCHASE ORDERS", "PURCHASEORDERSDETAIL"
                    ret = Security.ValidUser(IIf(dataOrReports = "D", "&Invoices Management", "P&urchase Orders Reports"), f)
                    dataCenter = "Purchase Orders"
                Case "Invoices", "ORDERS-INVOICES", "ORDERS", "INVOICES", "ORDERSDETAIL", "OrdersDetail", "InvoiceLineItems"
                    If isLANLERA And dataOrReports = "D" Then
                        ret = True
                    Else
                        ret = Security.ValidUser(IIf(dataOrReports = "D", "&Invoices Management", "&Invoices Reports"), f)
                    End If
                    dataCenter = "Invoices"
                Case "Payments", "PAYMENTS"
                    If isLANLERA And dataOrReports = "D" Then
                        ret = True
                    Else
                        ret = Security.ValidUser(IIf(dataOrReports = "D", "&Payments Management", "&Payments Reports"), f)
                    End If
                    dataCenter = "Payments"
                Case "Expenses", "EXPENSES"
                    ret = Security.ValidUser(IIf(dataOrReports = "D", "&Expenses Management", "&Expenses Reports"), f)
                    dataCenter = "Expenses"
                Case "Products", "PRODUCTS"
                    ret = Security.ValidUser(IIf(dataOrReports = "D", "P&roducts && Pricing Management", "P&roducts && Pricing Management"), f)
                    dataCenter = "Products"
                ' This area checks Contacts labels but keeps its own name. CheckIfHasLicense has
                ' no case for it, so it always passes the license step.
                Case "FENMEDOR Products"
                    ret = Security.ValidUser(IIf(dataOrReports = "D", "&Contacts Management", "&Contacts Reports"), f)
                    dataCenter = "FENMEDOR Products"
                ' An unlisted name is used as the option label itself and left unchanged. That
                ' lets names like "OPT" or "TIMESHEET" still reach their license cases.
                Case Else
                    ret = Security.ValidUser(dataCenter, f)
            End Select

            ' In silent mode a denial shows no message and falls through to the f and ret tests
            ' below.
            If Not isSilentMode AndAlso Not ret Then
                MsgBox("You do not have Access Rights to this Option." & vbCrLf & vbCrLf & "Please contact your System Administrator.", , "No Access Rights")
                Return AccessRightType.None
            End If

            ' f is tested before ret, so a True f gives Readonly. ret alone gives Write.
            If f Then
                retAR = AccessRightType.Readonly
            ElseIf ret Then
                retAR = AccessRightType.Write
            Else
                Return AccessRightType.None
            End If
        End If

        ' Text compare makes this a case-insensitive substring search of the list. "QUOTES"
        ' matches, while "Sales Orders" returns 0 and skips the contact check.
        If InStr(1, "Invoices | Payments | Quotes ", dataCenter, CompareMethod.Text) > 0 Then
            If Not CheckIfContactRecordsExist(dataCenter, isSilentMode) Then
                Return AccessRightType.None
            End If
        End If

        ' The canonical name is uppercased there, so "Sales Orders" matches "SALES ORDERS". A name
        ' that has no license case, such as "FENMEDOR Products", passes.
        If Not CheckIfHasLicense(dataCenter, Not isSilentMode) Then
            Return AccessRightType.None
        End If

        Return retAR
    End Function

    ''' <summary>
    ''' dataCenter is not read. The result is False only when Sys.CountContactRecords is 0, and the
    ''' explanation is shown unless silent.
    ''' </summary>
    Public Function CheckIfContactRecordsExist(dataCenter As String, Optional silent As Boolean = False) As Boolean
        Dim ret As Boolean = True
        If Sys.CountContactRecords = 0 Then
            If Not silent Then
                MsgBox("This option is not available unless at least one Contact record has been Added or Imported into Results." & vbCrLf & vbCrLf & "Please Add or Import a Contact Record, before using this option.", MsgBoxStyle.OkOnly, "No Contact Records found.")
            End If
            ret = False
        End If

        Return ret
    End Function

    ''' <summary>
    ''' Maps an area name to a module code and returns IsModuleInstalled's answer, passing
    ''' showErrorMessage through. For example, "Service Orders" becomes "SERVICE ORDERS", which
    ''' needs "CRM+".
    ''' </summary>
    Public Function CheckIfHasLicense(dataCenter As String, Optional showErrorMessage As Boolean = True) As Boolean
        Dim isLicenseValid As Boolean = True
        ' Uppercasing makes the match case-insensitive. A Nothing name throws here.
        Select Case dataCenter.ToUpper()
            Case "CONTACTS", "BASIC_SEARCH", "ADVANCED_SEARCH", "MAIL-MERGE_CONTACTS", "MAIL-MERGE_ASSOCIATES"
                isLicenseValid = IsModuleInstalled("CRM", showErrorMessage)
            Case "ACTIVITIES"
                isLicenseValid = IsModuleInstalled("CRM", showErrorMessage)
            Case "CALENDAR"
                isLicenseValid = IsModuleInstalled("CRM", showErrorMessage)
            Case "SALES OPPORTUNITIES"
                isLicenseValid = IsModuleInstalled("CRM", showErrorMessage)
            Case "QUOTES"
                isLicenseValid = IsModuleInstalled("CRM", showErrorMessage)
            Case "SERVICE ORDERS"
                isLicenseValid = IsModuleInstalled("CRM+", showErrorMessage)
            Case "DOCUMENTS"
                isLicenseValid = IsModuleInstalled("CRM", showErrorMessage)
            Case "PROJECTS"
                isLicenseValid = IsModuleInstalled("CRM+", showErrorMessage)
            Case "SALES ORDERS"
                isLicenseValid = IsModuleInstalled("CRM", showErrorMessage)
            Case "PURCHASE ORDERS"
                isLicenseValid = IsModuleInstalled("SUITE", showErrorMessage)
            Case "INVOICES"
                isLicenseValid = IsModuleInstalled("SUITE", showErrorMessage)
            Case "PAYMENTS"
                isLicenseValid = IsModuleInstalled("SUITE", showErrorMessage)
            Case "EXPENSES"
                isLicenseValid = IsModuleInstalled("CRM", showErrorMessage)
            Case "PRODUCTS"
                isLicenseValid = IsModuleInstalled("CRM", showErrorMessage)
            Case "OPT"
                isLicenseValid = IsModuleInstalled("OPT", showErrorMessage)
            Case "QBI"
                isLicenseValid = IsModuleInstalled("QBI", showErrorMessage)
            Case "OIM"
                isLicenseValid = IsModuleInstalled("OIM", showErrorMessage)
            Case "CCI"
                isLicenseValid = IsModuleInstalled("CCI", showErrorMessage)
            Case "TIMESHEET"
                isLicenseValid = IsModuleInstalled("TIMESHEET", showErrorMessage)
            ' Names with no license case are treated as licensed.
            Case Else
                isLicenseValid = True
        End Select

        Return isLicenseValid
    End Function

    ''' <summary>
    ''' Finds the first case-insensitive occurrence of param in cmd and returns the trimmed text
    ''' after it, up to the next "/" or the end. inCmd reports whether param was found. For example,
    ''' cmd "/user=bob /db=x" with param "/user=" gives "bob".
    ''' </summary>
    Public Function GetParamValue(ByVal cmd As String, ByVal param As String, ByRef inCmd As Boolean) As String
        Dim i As Integer = InStr(UCase(cmd), UCase(param))
        Dim j As Integer

        If i <> 0 Then
            inCmd = True
            ' i now points just past param. In the example, 1 + 6 = 7.
            i = i + Len(param)
            ' The appended "/" ensures a match when the value runs to the end. With param "/db=",
            ' i is 15 and j is 16, so Mid returns "x".
            j = InStr(i, cmd & "/", "/")
            GetParamValue = Trim(Mid(cmd, i, j - i))
        Else
            inCmd = False
            ' "*not*" is returned as the value when param is absent. Callers can test it or inCmd.
            GetParamValue = "*not*"
        End If
    End Function

#End Region

End Module
