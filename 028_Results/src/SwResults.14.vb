' Recalculates activity start, end and duration fields, either on one screen-wizard record or on
' rows of an activity array set, and opens a few helper forms for the results module. For
' activities, the start date and time are joined into a start timestamp, and the duration parts
' are added up as total minutes. The end timestamp, date and time are then derived from those two
' values. A missing or out-of-range start date clears every timing field instead. The remaining
' routines open the contact reset form, the Outlook export options and the rapid-add form; the
' rapid-add outcome is passed back to the calling wizard through its Changed flags or RefreshGrid.
Option Explicit On

Imports ResultsBusinessLogic.Controls
Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports SKCL
Imports System.Reflection
Imports CommonDBLayer

Partial Module SWResults

    ''' <summary>
    ''' Works on the wizard record when r_objSW is passed. Otherwise it uses r_arsActivities if
    ''' passed, or else every row of Results_Activities read in StartDate order. Note that
    ''' blnUseGiven is True when no wizard is passed.
    ''' </summary>
    Public Sub ResetActivityTimes(Optional ByRef r_objSW As TorviLin.clsSW = Nothing,
                                  Optional ByRef r_arsActivities As Arrayset = Nothing)

        Dim m_arsActivities As Arrayset = Nothing
        Dim blnReset As Boolean
        Dim datBlank As Date
        Dim strSQL As String
        Dim blnUseGiven As Boolean
        Dim blnUseAll As Boolean
        blnUseGiven = (r_objSW Is Nothing)
        blnUseAll = (r_arsActivities IsNot Nothing)
        Dim objHourGlass As New HourGlass
        Dim FoundResult As Boolean

        If blnUseGiven Then
            If blnUseAll Then
                ' use the entire array set ( do them all)
                m_arsActivities = r_arsActivities
            Else
                ' r_objsw has been set to nothing and r_arsactivities refer to nothing
                blnReset = CommonDB.ContinuousConnection
                CommonDB.ContinuousConnection = True
                strSQL = "SELECT ActivityID, StartDate, StartDateTime, StartTime, EndDate, EndDateTime, EndTime, DurationDays, DurationHours, DurationMinutes, DurationTotal FROM Results_Activities ORDER BY StartDate"
                If Not CommonDB.OpenArraySet(strSQL, m_arsActivities) Then
                    GoTo Cleanup
                End If
            End If
            With m_arsActivities

                If Not .IsEmptySet Then
                    While Not .EOF
                        ' A null StartDate leaves FoundResult True, so that row is cleared rather
                        ' than recalculated.
                        FoundResult = True
                        If Not VB.IsDBNull(.Fields("StartDate").Value) Then
                            ' datBlank is never assigned, so it holds the default Date value. Any
                            ' start earlier than the cutoff literal, including that default,
                            ' counts as invalid.
                            FoundResult = (.Fields("StartDate").Value < #1/1/1753# Or .Fields("StartDate").Value = datBlank)
                        End If
                        If FoundResult Then
                            ' Start Date is zero and other date and time info is a screwed up mess
                            .Fields("StartDate").Value = datBlank
                            .Fields("StartTime").Value = ""
                            .Fields("StartDateTime").Value = datBlank
                            .Fields("enddate").Value = datBlank
                            .Fields("EndTime").Value = ""
                            .Fields("EndDateTime").Value = datBlank
                            .Fields("DurationDays").Value = 0
                            .Fields("DurationHours").Value = 0
                            .Fields("DurationMinutes").Value = 0
                            .Fields("Durationtotal").Value = 0
                        Else
                            ' The start date text and the StartTime value are joined and parsed
                            ' into one timestamp. StartTime is then rewritten from that timestamp
                            ' in AM/PM form.
                            .Fields("StartDateTime").Value = CDate(.Fields("StartDate").Value & " " & DPS_TimeValue(.Fields("StartTime").Value))
                            .Fields("StartTime").Value = DPS_AMPM(DPS_TimeValue(.Fields("StartDateTime").Value), "AM/PM")

                            ' Durations are converted to minutes: 1 day, 2 hours and 30 minutes
                            ' gives 1440 + 120 + 30 = 1590.
                            .Fields("Durationtotal").Value = (.Fields("DurationDays").Value * 1440) + (.Fields("DurationHours").Value * 60) + (.Fields("DurationMinutes").Value)

                            ' calc endtime
                            .Fields("EndDateTime").Value = DateAdd(Microsoft.VisualBasic.DateInterval.Minute, .Fields("Durationtotal").Value, .Fields("StartDateTime").Value)
                            ' EndDateTime must be set first, because the end date and end time are
                            ' both read from it. For example, 1590 minutes after 9:00 AM ends at
                            ' 11:30 AM the following day.
                            .Fields("enddate").Value = DateValue(.Fields("EndDateTime").Value)
                            .Fields("EndTime").Value = DPS_AMPM(DPS_TimeValue(.Fields("EndDateTime").Value), "AM/PM")

                        End If
                        ' With a caller-supplied array set, only the current row is processed and
                        ' the sub returns here without reaching Cleanup.
                        If blnUseAll Then Exit Sub
                        .MoveNext()
                    End While
                End If
            End With
Cleanup:
            ' Restores the connection mode saved above. This runs after the loop ends or when the
            ' query fails to open.
            CommonDB.ContinuousConnection = blnReset
        Else
            ' use the current screen wizard
            FoundResult = (r_objSW.Fields("StartDate").Value = datBlank Or r_objSW.Fields("StartDate").Value < #1/1/1753#)
            If FoundResult Then
                ' Each cleared field is also flagged Changed, so the wizard records it as
                ' modified.
                r_objSW.Fields("StartDate").Value = datBlank
                r_objSW.Fields("StartDate").Changed = True
                r_objSW.Fields("StartTime").Value = ""
                r_objSW.Fields("StartTime").Changed = True
                r_objSW.Fields("StartDateTime").Value = datBlank
                r_objSW.Fields("StartDateTime").Changed = True
                r_objSW.Fields("enddate").Value = datBlank
                r_objSW.Fields("enddate").Changed = True
                r_objSW.Fields("EndTime").Value = ""
                r_objSW.Fields("EndTime").Changed = True
                r_objSW.Fields("EndDateTime").Value = datBlank
                r_objSW.Fields("EndDateTime").Changed = True
                r_objSW.Fields("DurationDays").Value = 0
                r_objSW.Fields("DurationDays").Changed = True
                r_objSW.Fields("DurationHours").Value = 0
                r_objSW.Fields("DurationHours").Changed = True
                r_objSW.Fields("DurationMinutes").Value = 0
                r_objSW.Fields("DurationMinutes").Changed = True
                r_objSW.Fields("Durationtotal").Value = 0
                r_objSW.Fields("Durationtotal").Changed = True
            Else
                ' Same derivation as the array-set branch, with each field written here also
                ' flagged Changed.
                r_objSW.Fields("StartDateTime").Value = CDate(r_objSW.Fields("StartDate").Value & " " & DPS_TimeValue(r_objSW.Fields("StartTime").Value))
                r_objSW.Fields("StartDateTime").Changed = True
                r_objSW.Fields("StartTime").Value = DPS_AMPM(DPS_TimeValue(r_objSW.Fields("StartDateTime").Value), "AM/PM")
                r_objSW.Fields("StartTime").Changed = True
                r_objSW.Fields("Durationtotal").Value = (r_objSW.Fields("DurationDays").Value * 1440) + (r_objSW.Fields("DurationHours").Value * 60) + (r_objSW.Fields("DurationMinutes").Value)
                r_objSW.Fields("Durationtotal").Changed = True
                ' calc endtime
                r_objSW.Fields("EndDateTime").Value = DateAdd(Microsoft.VisualBasic.DateInterval.Minute, r_objSW.Fields("Durationtotal").Value, r_objSW.Fields("StartDateTime").Value)
                r_objSW.Fields("EndDateTime").Changed = True
                r_objSW.Fields("enddate").Value = DateValue(r_objSW.Fields("EndDateTime").Value)
                r_objSW.Fields("enddate").Changed = True
                r_objSW.Fields("EndTime").Value = DPS_AMPM(DPS_TimeValue(r_objSW.Fields("EndDateTime").Value), "AM/PM")
                r_objSW.Fields("EndTime").Changed = True
            End If
        End If
    End Sub

    Public Sub ResetContacts()

        ' The form is shown non-modally so it is visible while its ResetContacts runs, and it is
        ' closed once that call returns.
        Dim frmObj As New ResetContactsForm
        frmObj.Show()
        frmObj.ResetContacts()
        frmObj.Close()

        frmObj = Nothing

    End Sub

    Public Sub RunOutlookExport()

        ' The helper is built with the product label and then presents its own export choices.
        Dim objOutlookHelper As New OutlookHelper("Results Software")
        objOutlookHelper.DisplayExportOptions()

    End Sub

    Public Sub RunRapidAdd(ByRef r_objSW As TorviLin.clsSW,
                           ByVal v_lngRecID As Integer,
                           ByVal v_str_Module As String)

        ' Using disposes the form after the dialog closes and the wizard has been updated.
        Using frmAdd As New ContactCategoriesAddForm
            frmAdd.RecID = v_lngRecID

            ' Module names are matched upper-cased, with and without spaces. An unlisted name
            ' leaves AddWhat at the form's default. Group variants also set m_blnGroup, and
            ' ACTIVITYPO passes the wizard's CategoryCode field in as the incoming record ID.
            Select Case VB.UCase(v_str_Module)
                Case "GROUPS" : frmAdd.AddWhat = ""
                Case "QUOTES" : frmAdd.AddWhat = "Quote"
                Case "SALES ORDERS", "SALESORDERS" : frmAdd.AddWhat = "SalesOrder"
                Case "INVOICES" : frmAdd.AddWhat = "Invoice"
                Case "PURCHASE ORDERS", "PURCHASEORDERS" : frmAdd.AddWhat = "PurchaseOrder"
                Case "INVOICEGROUPS" : frmAdd.AddWhat = "Invoice" : frmAdd.m_blnGroup = True
                Case "QUOTEGROUPS" : frmAdd.AddWhat = "Quote" : frmAdd.m_blnGroup = True
                Case "SALESORDERGROUPS", "SALES ORDERGROUPS" : frmAdd.AddWhat = "SalesOrder" : frmAdd.m_blnGroup = True
                Case "PURCHASE ORDERGROUPS", "PURCHASEORDERGROUPS" : frmAdd.AddWhat = "PurchaseOrder" : frmAdd.m_blnGroup = True
                Case "ACTIVITYPO" : frmAdd.AddWhat = "ActivityPO" : frmAdd.m_strRecIDIn = r_objSW.Fields("CategoryCode")
            End Select

            frmAdd.ShowDialog()

            ' The wizard is only updated when the dialog reports at least one addition. GROUPS
            ' flags its GroupsTab field, and the listed document modules request a grid refresh
            ' instead.
            If frmAdd.AddedCount > 0 Then
                Select Case VB.UCase(v_str_Module)
                    Case "GROUPS" : r_objSW.Fields("GroupsTab").Changed = True
                    Case "QUOTES", "SALES ORDERS", "SALESORDERS", "INVOICES", "PURCHASE ORDERS", "PURCHASEORDERS", "QUOTEGROUPS",
                            "SALESORDERGROUPS", "INVOICEGROUPS", "PURCHASEORDERGROUPS",
                            "ACTIVITYPO"

                        r_objSW.RefreshGrid = True
                End Select
            End If

        End Using


    End Sub

End Module
