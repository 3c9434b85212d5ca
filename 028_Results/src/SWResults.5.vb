' Fills screen-wizard purchase-order fields with defaults from the database, works out activity
' start/end times and duration breakdowns, builds document file paths, and looks up contact
' emails, contact IDs and the contact screen number. DefaultPurchaseOrders calls
' DefaultPurchaseOrdersContact first, so project values land on the form before the contact's
' invoice settings are applied over them. Each lookup reads the first row of an Arrayset filled by
' CommonDB.OpenArraySet, and most leave their outputs at the starting value when that call returns
' False. Form fields are updated by setting Value and then Changed = True. DocumentFileFromID only
' fetches the stored location and hands the path work to DocumentFileFromLocation.
Imports CommonDBLayer
Imports ResultsAPI.clsUpdate
Imports Infragistics.Win.UltraWinGrid
Imports System.Data.SqlClient
Imports Results.WinAPIUtilities
Imports TorviLin
Imports TorviLin.clsSW
Imports Results.EncryptionUtilities
Imports Results.clsCustFieldInfo
Imports ResultsServer.Import
Imports Results.Utility
Imports Results.ResultsUtility
Imports Results.LicensingGlobals
Imports Legacy.ScreenWizard
Imports Results.QBIClasses
Imports Legacy.ScreenWizard.enumSWActions
Imports System.Configuration
Imports System.ServiceModel
Imports System.IO
Imports System.ServiceProcess
Imports Results.PhoneUtilities
Imports Legacy.Controls
Imports Infragistics4.Win.UltraWinToolbars
Imports CrystalDecisions.CrystalReports.Engine
Imports Legacy.CodeFields
Imports Results.clsServiceCommunicator
Imports System.Web
Imports Results.clsGenFields
Imports Legacy.Lookup
Imports System.Net.Mail
Imports Infragistics4.Win.UltraWinExplorerBar
Imports Results.FileUtilities
Imports Results.VersionUpgrade
Imports Legacy.UserDefinedFields
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Module SWResults


    ''' <summary>
    ''' In full mode this writes into existing form fields and flags each one Changed. In simple
    ''' mode it passes values through AddSWField instead, and also supplies the bill-to and ship-to
    ''' associate IDs, which full mode never sets here. r_dfltArrySet receives the contact row so
    ''' the caller can read its columns afterwards.
    ''' </summary>
    Public Sub DefaultPurchaseOrders(ByRef r_objSW As clsSW, Optional ByVal r_blnSimple As Boolean = False, Optional ByRef r_dfltArrySet As Arrayset = Nothing)
        Dim l_strSQL As String
        Dim l_arsDefaults As Arrayset = Nothing
        Dim l_lngContactID As Int32

        If Not r_blnSimple Then
            l_lngContactID = r_objSW.Fields("ContactID").Value
        Else
            l_lngContactID = r_objSW.Fields("ContactID").Value
        End If

        ' Runs before the contact lookup, so in full mode a SalesRep copied from the project is
        ' overwritten whenever the contact row is found.
        DefaultPurchaseOrdersContact(r_objSW)


        ' A ContactID of zero or less skips the contact defaults, leaving only what
        ' DefaultPurchaseOrdersContact set.
        If l_lngContactID > 0 Then
            ' Tax/Discount are read from the contact's invoice settings
            l_strSQL = "SELECT InvDiscountRate, InvTaxRate, InvBillToAssociateID, InvShipToAssociateID, " &
                        "InvTerm, AssignedTo, ContactSalesRep FROM Results_Contacts WHERE ContactID = " & l_lngContactID
            If CommonDB.OpenArraySet(l_strSQL, l_arsDefaults) Then
                ' Handed back before the simple branch rewrites assignedto, so the caller sees the
                ' resolved sales rep in that column.
                r_dfltArrySet = l_arsDefaults
                With l_arsDefaults
                    'overwrites the defaults
                    If Not r_blnSimple Then
                        r_objSW.Fields("discountrate").Value = .Fields("InvDiscountRate").Value
                        r_objSW.Fields("discountrate").Changed = True

                        r_objSW.Fields("TaxRate").Value = .Fields("InvTaxRate").Value
                        r_objSW.Fields("TaxRate").Changed = True

                        r_objSW.Fields("Term").Value = .Fields("InvTerm").Value
                        r_objSW.Fields("Term").Changed = True

                        ' Sales rep precedence is ContactSalesRep if non-blank, else AssignedTo if
                        ' non-blank, else Security.ProperUserID; for example a blank
                        ' ContactSalesRep and an AssignedTo of "JS" gives "JS".
                        If Len(Trim$(.Fields("ContactSalesRep").Value)) > 0 Then ' SalesMan/AssignedTo
                            r_objSW.Fields("SalesRep").Value = .Fields("ContactSalesRep").Value
                        Else
                            r_objSW.Fields("SalesRep").Value = IIf(Len(Trim$(.Fields("assignedto").Value)) > 0, .Fields("assignedto").Value, Security.ProperUserID) ' SalesMan/AssignedTo
                        End If

                        r_objSW.Fields("SalesRep").Changed = True

                        r_objSW.Fields("Lbl_Contact_Info").Value = LookupLabelInfo("CONTACT", "NAME_ADDRESS", r_objSW.Fields("ContactID").Value)
                        r_objSW.Fields("Lbl_Contact_Info").Changed = True

                    Else

                        ' Simple mode uses the row's column values directly under the wizard's
                        ' field names, with no Changed flags.
                        AddSWField(r_objSW, .Fields("InvDiscountRate").Value, "DiscountRate")
                        AddSWField(r_objSW, .Fields("InvTaxRate").Value, "TaxRate")
                        AddSWField(r_objSW, .Fields("InvBillToAssociateID").Value, "BillToAssociateID")
                        AddSWField(r_objSW, .Fields("InvShipToAssociateID").Value, "ShipToAssociateID")
                        AddSWField(r_objSW, .Fields("InvTerm").Value, "Term")
                        If Len(Trim$(.Fields("ContactSalesRep").Value)) > 0 Then ' SalesMan/AssignedTo
                            AddSWField(r_objSW, .Fields("ContactSalesRep").Value, "SalesRep")
                            ' Keeps assignedto in the returned row equal to the SalesRep just
                            ' added, so both agree for the caller.
                            .Fields("assignedto").Value = .Fields("ContactSalesRep").Value
                        Else
                            AddSWField(r_objSW, IIf(Len(Trim$(.Fields("assignedto").Value)) > 0, .Fields("assignedto").Value, Security.ProperUserID), "SalesRep")
                            .Fields("assignedto").Value = IIf(Len(Trim$(.Fields("assignedto").Value)) > 0, .Fields("assignedto").Value, Security.ProperUserID) ' SalesMan/AssignedTo
                        End If

                    End If
                End With
            End If
        End If


    End Sub


    ''' <summary>
    ''' When CategoryCode is non-blank, copies the project's contact, associate and sales rep; if no
    ''' project matches, the linked contact and ship-to are reset to 0 while SalesRep keeps its old
    ''' value but is still flagged Changed. The bill-to and ship-to labels are then rebuilt from
    ''' whatever IDs the fields hold, even when CategoryCode is blank.
    ''' </summary>
    Public Sub DefaultPurchaseOrdersContact(ByRef r_objSW As clsSW)
        Dim l_strSQL As String
        Dim l_arsProjInfo As Arrayset = Nothing


        ' check to see if it's defaulting from a project
        If Len(Trim$(r_objSW.Fields("CategoryCode").Value)) > 0 Then
            ' The code is quoted through SQLString, unlike the numeric IDs that other queries here
            ' concatenate directly.
            l_strSQL = "SELECT ContactID, AssociateID, SalesRep FROM Results_Projects WHERE CODE = " &
                        SQLString(Trim$(r_objSW.Fields("CategoryCode").Value))
            If CommonDB.OpenArraySet(l_strSQL, l_arsProjInfo) Then

                r_objSW.Fields("LinkedContactID").Value = l_arsProjInfo.Fields("ContactID").Value
                r_objSW.Fields("ShipToAssociateID").Value = l_arsProjInfo.Fields("AssociateID").Value

                r_objSW.Fields("SalesRep").Value = l_arsProjInfo.Fields("SalesRep").Value

            Else
                r_objSW.Fields("LinkedContactID").Value = 0
                r_objSW.Fields("ShipToAssociateID").Value = 0
            End If

            r_objSW.Fields("LinkedContactID").Changed = True
            r_objSW.Fields("ShipToAssociateID").Changed = True
            r_objSW.Fields("SalesRep").Changed = True

        End If


        ' IDs of zero or less produce a single-space label rather than a lookup.
        If r_objSW.Fields("LinkedContactID").Value > 0 Then
            r_objSW.Fields("Lbl_BillTo_Info").Value = LookupLabelInfo("CONTACT", "NAME_FULL_ADDRESS", r_objSW.Fields("LinkedContactID").Value)
        Else
            r_objSW.Fields("Lbl_BillTo_Info").Value = " "

        End If

        If r_objSW.Fields("ShipToAssociateID").Value > 0 Then
            r_objSW.Fields("Lbl_ShipTo_Info").Value = LookupLabelInfo("ASSOCIATE", "NAME_FULL_ADDRESS", r_objSW.Fields("ShipToAssociateID").Value)
        Else
            r_objSW.Fields("Lbl_ShipTo_Info").Value = " "

        End If

        r_objSW.Fields("Lbl_ShipTo_Info").Changed = True
        r_objSW.Fields("Lbl_BillTo_Info").Changed = True
    End Sub

    ''' <summary>
    ''' A start date equal to the default Date value (l_dtmNull is never assigned) clears every
    ''' output. Otherwise the start time string and total duration in minutes produce the start and
    ''' end date/time values and a days/hours/minutes split.
    ''' </summary>
    Public Sub DetermineActivityDateTimeValues(ByRef r_dtmStartDate As Date, ByRef r_strStartTime As String, ByRef r_dblDurationTotal As Double, ByRef r_dtmStartDateTime As Date, ByRef r_dtmEndDate As Date, ByRef r_strEndTime As String, ByRef r_dtmEndDateTime As Date, ByRef r_intDurationDays As Short, ByRef r_intDurationHours As Short, ByRef r_intDurationMinutes As Short)
        Dim l_dtmNull As Date

        If r_dtmStartDate = l_dtmNull Then
            r_strStartTime = ""
            r_dblDurationTotal = 0
            r_dtmStartDateTime = l_dtmNull
            r_dtmEndDate = l_dtmNull
            r_strEndTime = ""
            r_dtmEndDateTime = l_dtmNull
            r_intDurationDays = 0
            r_intDurationHours = 0
            r_intDurationMinutes = 0
        Else
            ' Joins the date part of the start date with the time parsed from the start time
            ' string.
            r_dtmStartDateTime = (DateValue(CStr(r_dtmStartDate)) & " ") + DPS_TimeValue(r_strStartTime)

            ' The end date and end time string both come from the same start-plus-duration moment,
            ' so a duration that crosses midnight moves the end date forward.
            r_dtmEndDate = DPS_Date(DateAdd(DateInterval.Minute, r_dblDurationTotal, r_dtmStartDateTime), "SHORT")
            r_strEndTime = DPS_AMPM(DateAdd(DateInterval.Minute, r_dblDurationTotal, r_dtmStartDateTime), "AM/PM")

            ' Rebuilt from the end date and time just formatted, so all three end outputs agree.
            r_dtmEndDateTime = (DateValue(CStr(r_dtmEndDate)) & " ") + DPS_TimeValue(r_strEndTime)

            ' The Double total is converted to Short here, so fractional minutes are rounded and
            ' totals outside the Short range raise an overflow.
            r_intDurationMinutes = r_dblDurationTotal
            ' Example: 1500 minutes gives 1500 \ 1440 = 1 day, leaving 60, which becomes 1 hour
            ' and 0 minutes.
            r_intDurationDays = r_intDurationMinutes \ 1440
            r_intDurationMinutes = r_intDurationMinutes - (r_intDurationDays * 1440)
            r_intDurationHours = 0
            If r_intDurationMinutes <> 0 Then
                r_intDurationHours = r_intDurationMinutes \ 60
                r_intDurationMinutes = r_intDurationMinutes - (r_intDurationHours * 60)
            End If
        End If
    End Sub

    Public Function DocumentFileFromID(v_lngDocumentID As Int32, ByRef r_blnExists As Boolean) As String
        Dim l_strSQL As String
        Dim l_arsDocInfo As Arrayset = Nothing
        ' With no matching document row the result stays empty and r_blnExists stays False.
        DocumentFileFromID = ""
        r_blnExists = False
        l_strSQL = "SELECT Location, LocationType FROM Results_Documents WHERE DocumentID = " & v_lngDocumentID
        If CommonDB.OpenArraySet(l_strSQL, l_arsDocInfo) Then
            DocumentFileFromID = DocumentFileFromLocation(l_arsDocInfo.Fields("Location").Value, l_arsDocInfo.Fields("LocationType").Value, r_blnExists)
        End If
    End Function

    ''' <summary>
    ''' Line feeds, carriage returns and tabs are stripped first. A location containing ":" or "\\"
    ''' is taken as a full path; otherwise type "D" prefixes the attachments directory and turns "/"
    ''' into "\", type "M" prefixes the documents directory, and any other type gives an empty path.
    ''' The directory is joined with no separator added, so "sub/a.pdf" of type "D" becomes
    ''' AttachmentsDirectory &amp; "sub\a.pdf".
    ''' </summary>
    Public Function DocumentFileFromLocation(v_strLocation As String, v_strLocationType As String, ByRef r_blnExists As Boolean) As String
        Dim l_strReturn As String


        l_strReturn = ""
        v_strLocation = Replace(v_strLocation, Chr(10), "")
        v_strLocation = Replace(v_strLocation, Chr(13), "")
        v_strLocation = Replace(v_strLocation, Chr(9), "")
        r_blnExists = False
        If InStr(1, v_strLocation, ":", CompareMethod.Text) > 0 Or InStr(1, v_strLocation, "\\", CompareMethod.Text) > 0 Then
            l_strReturn = Trim(v_strLocation)
        Else
            If v_strLocationType = "D" Then
                l_strReturn = Sys.Configuration.AttachmentsDirectory & Replace(LTrim(Trim(v_strLocation)), "/", "\")
            Else
                If v_strLocationType = "M" Then
                    l_strReturn = Sys.Configuration.DocumentsDirectory & Trim(v_strLocation)
                End If
            End If
        End If

        ' If Dir raises on a malformed path, the handler sets r_blnExists to False and Resume Next
        ' carries on to return the built path anyway.
        On Error GoTo ErrHand
        r_blnExists = (Dir(l_strReturn) <> "")
        On Error GoTo 0

        DocumentFileFromLocation = l_strReturn

        Exit Function
ErrHand:
        r_blnExists = False
        Resume Next
    End Function

    ''' <summary>
    ''' Writes days as three digits and hours and minutes as two; for example 1505 minutes gives
    ''' "001", "01" and "05". A zero duration skips the division and writes all zeros.
    ''' </summary>
    Public Sub FormatActivityDuration(ByRef r_objSW As clsSW, v_lngDuration As Integer)
        Dim l_intDurationDays As Integer
        Dim l_intDurationHours As Integer

        If v_lngDuration <> 0 Then
            l_intDurationDays = v_lngDuration \ 1440 '24 * 60
            v_lngDuration = v_lngDuration - (l_intDurationDays * 1440) '24 * 60

            If v_lngDuration <> 0 Then
                l_intDurationHours = v_lngDuration \ 60
                v_lngDuration = v_lngDuration - (l_intDurationHours * 60)
            End If
        End If

        r_objSW.Fields("DurationDays").Value = VB6.Format(l_intDurationDays, "000")
        r_objSW.Fields("DurationDays").Changed = True
        r_objSW.Fields("DurationHours").Value = VB6.Format(l_intDurationHours, "00")
        r_objSW.Fields("DurationHours").Changed = True
        r_objSW.Fields("DurationMinutes").Value = VB6.Format(v_lngDuration, "00")
        r_objSW.Fields("DurationMinutes").Changed = True
    End Sub

    ''' <summary>
    ''' A non-blank Email2 is always appended to Email with "; " between them, or used alone when
    ''' Email is blank; for example "A" and "B" give "A; B". With no row the result is empty.
    ''' </summary>
    Public Function GetContactEmail(contactID As Integer, Optional v_blnSecondaryAlso As Boolean = False) As String

        Dim l_strSQL As String = $"SELECT Email,EMail2 FROM Results_Contacts WHERE ContactID = {contactID}"
        Dim l_arsEmails As Arrayset = Nothing
        Dim l_strEmail As String = ""
        Dim l_strEmail2 As String = ""

        If CommonDB.OpenArraySet(l_strSQL, l_arsEmails) Then
            If Not l_arsEmails.IsEmptySet Then
                l_strEmail = Trim$(NullB(l_arsEmails.Fields("Email").Value))
                l_strEmail2 = Trim$(NullB(l_arsEmails.Fields("Email2").Value))


                If l_strEmail2 <> "" Then
                    If l_strEmail = "" Then
                        l_strEmail = l_strEmail2
                    Else
                        l_strEmail = l_strEmail & "; " & l_strEmail2
                    End If
                End If
            End If
        End If

        GetContactEmail = l_strEmail

    End Function

    Public Function GetAssociateEmail(AssociateID As Integer, Optional v_blnSecondaryAlso As Boolean = False, Optional v_strOtherFields As String = "", Optional ByRef r_arsReturn As Arrayset = Nothing) As String
        ' v_strOtherFields is inserted verbatim after Email2, so any extra columns must start with
        ' their own comma, as in ", Name".
        Dim l_strSQL As String = $"SELECT Email, Email2 {v_strOtherFields} FROM Results_ContactAssociates WHERE AssociateID = {AssociateID}"
        Dim l_arsEmails As Arrayset = Nothing
        Dim l_strEmail As String = ""
        Dim l_strEmail2 As String = ""

        If CommonDB.OpenArraySet(l_strSQL, l_arsEmails) Then
            If Not l_arsEmails.IsEmptySet Then
                l_strEmail = Trim$(NullB(l_arsEmails.Fields("Email").Value))
                l_strEmail2 = Trim$(NullB(l_arsEmails.Fields("Email2").Value))

                If l_strEmail2 <> "" Then
                    If l_strEmail = "" Then
                        l_strEmail = l_strEmail2
                    Else
                        l_strEmail = l_strEmail & "; " & l_strEmail2
                    End If
                End If
            End If
        End If

        ' Handed back whether or not a row was found, so callers can read the extra columns
        ' requested through v_strOtherFields.
        r_arsReturn = l_arsEmails

        GetAssociateEmail = l_strEmail
    End Function

    Public Function GetContactIDFromRowID(v_lngRowID As Int32) As Int32

        'PURPOSE: Used the ContactID from the RowID
        'PARAMETERS: v_lngRowID
        'RETURNS: ContactID
        'CHANGES: Brought over from QBI On Bank File Import

        Dim l_lngContactID As Int32
        Dim l_arsConact As Arrayset = Nothing
        Dim l_strSQL As String

        ' Starts as the row ID itself, which is what is returned when no contact has that RowID.
        l_lngContactID = v_lngRowID

        l_strSQL = "SELECT ContactID FROM Results_Contacts WHERE RowID = " & v_lngRowID

        If CommonDB.OpenArraySet(l_strSQL, l_arsConact) Then
            If Not l_arsConact.IsEmptySet Then
                l_lngContactID = l_arsConact.Fields("ContactID").Value
            End If
        End If

        GetContactIDFromRowID = l_lngContactID

    End Function

    Public Function GetContactScreenToUse() As Integer
        ' Uses the configured default contact screen code.
        Return GetContactScreenToUse(Sys.Configuration.UseAsDefaultContactScreen)
    End Function

    ''' <summary>
    ''' Maps a screen code to a screen number: "N" gives 130, "B" gives 127, "P" gives 1027, and any
    ''' other value, blank included, falls back to G_con_intTableContacts.
    ''' </summary>
    Public Function GetContactScreenToUse(screen As String) As Integer

        '     CONTACT SCREENS
        '     8 New Contact
        '     61 ?
        '     114 Business Contact(O/C, club members)
        '     126 New Contact (custom)
        '     127 New Business Contact
        '     (SWStageContactSetup)
        '     22  New Attorney
        '     55  Attorney Entry Screen
        '     114 Club Screen


        Select Case screen
            Case "N" ' New Contact Access = 'J'
                Return 130
            Case "B" ' Business Contact
                Return 127
            Case "P" ' Personal Contact
                Return 1027
            Case Else
                Return G_con_intTableContacts
        End Select

    End Function

End Module
