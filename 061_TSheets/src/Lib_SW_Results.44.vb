' Builds the row data for three detail grids and sets up the recurrence fields on the activity
' screen. The grids list follow-up activities, the products on an activity and the lines of an
' invoice. Each fill routine first clears the output array and sets the link target to "_top". It
' then does nothing more unless the screen record's key is above zero. Otherwise it queries the
' child rows, adds one array row per record and puts a link URL to that row's own screen in column
' 0, with the data columns after it. RecurrenceScreenFormat stands apart: it locks or unlocks the
' date, time and duration fields and fills a read-only recurrence label.
Option Strict Off
Option Explicit On

Imports CommonSystem
Imports CommonDBLayer
Imports ScreenWizard
Imports WebPlanner
Imports BelnoRen.Core
Imports BelnoRen.Rest
Imports System.Web


Partial Public Module Lib_SW_Results

  Private Sub FillFollowupGrid(ByRef Sys As clsSystem, ByRef R_objSW As clsSW, ByRef r_arrGridData As Object, ByVal v_blnGroupBookings As Boolean, ByRef r_strTarget As String)
    Dim vl_strWhere As String = ""
    Dim objFollowups As New Arrayset
    Dim vl_strContactName As String = ""
    Dim vl_strDescription As String = ""
    Dim vl_strCategory As String = ""
    Dim vl_strStaff As String = ""

    r_arrGridData = Nothing
    r_strTarget = "_top"

    ' A new or unsaved activity has an ActivityID of zero, so the grid stays Nothing and no query
    ' runs.
    If R_objSW.DefField("ActivityID").Value > 0 Then
      vl_strWhere = "SELECT RA.ActivityID, RA.Description, RA.ActivityType, RA.Priority, RA.Completed, " & _
                    "RA.StartDate, RA.StartTime, RA.DurationTotal " & _
                    "FROM Results_Activities RA " & _
                    "WHERE RA.Followup_ActivityID = " & R_objSW.DefField("ActivityID").Value & " " & _
                    "ORDER BY RA.StartDateTime DESC"
      ' Follow-ups are activities whose Followup_ActivityID points back at this one, newest
      ' StartDateTime first.
      If Sys.objCommonDB.OpenArraySet(vl_strWhere, objFollowups) Then
        If Not objFollowups.IsEmptySet Then
          With objFollowups
            .MoveFirst()
            Do While Not .EOF
              ' Each pass adds one row with column indexes up to 8, matching the highest column
              ' written below, and the row is addressed by the recordset's AbsolutePosition.
              r_arrGridData = AddRow(r_arrGridData, 8)

              ' These come from the screen record, not the follow-up row, so every row gets the
              ' same restriction and only SysRowID differs.
              vl_strCategory = CC(R_objSW.DefField("CategoryCode").Value)
              vl_strStaff = CC(R_objSW.DefField("ContactID").Value)

              ' The category restriction wins over the contact one; only when both are empty does
              ' the contact ID go to GetRecordRestrictions as its own argument. For example,
              ' category A'B becomes Results_Activities.CategoryCode=N'A''B'.
              If vl_strCategory.Length > 0 Then
                vl_strContactName = Sys.SWServerName & Sys.WebForm & "?TableNumber=57&SysRowID=" & .DefField("ActivityID").Value(-1) & "&HideSearch=Y" & _
                                  "&WhereClause=" & GetRecordRestrictions(Sys, 57, "", "Results_Activities.CategoryCode=N'" & Replace(vl_strCategory, "'", "''") & "'") & _
                                  "&UserString=" & Sys.objSecurity.UserString & _
                                  "&UDFTab=1" & IIf(Sys.FormOnly, "&FormOnly=Y", "") & Sys.WebParent.XFormsParameters
              ElseIf vl_strStaff.Length > 0 Then
                vl_strContactName = Sys.SWServerName & Sys.WebForm & "?TableNumber=57&SysRowID=" & .DefField("ActivityID").Value(-1) & "&HideSearch=Y" & _
                                  "&WhereClause=" & GetRecordRestrictions(Sys, 57, "", "Results_Activities.ContactID=N'" & Replace(vl_strStaff, "'", "''") & "'") & _
                                  "&UserString=" & Sys.objSecurity.UserString & _
                                  "&UDFTab=1" & IIf(Sys.FormOnly, "&FormOnly=Y", "") & Sys.WebParent.XFormsParameters
              Else
                vl_strContactName = Sys.SWServerName & Sys.WebForm & "?TableNumber=57&SysRowID=" & .DefField("ActivityID").Value(-1) & "&HideSearch=Y" & _
                                  "&WhereClause=" & GetRecordRestrictions(Sys, 57, CStr(R_objSW.DefField("ContactID").Value), "") & _
                                  "&UserString=" & Sys.objSecurity.UserString & _
                                  "&UDFTab=1" & IIf(Sys.FormOnly, "&FormOnly=Y", "") & Sys.WebParent.XFormsParameters
              End If

              ' Every single quote becomes \', so the doubled quotes from the where clause, such
              ' as N'A''B', end up as N\'A\'\'B\'.
              r_arrGridData(.AbsolutePosition, 0) = vl_strContactName.Replace("'", "\'")
              r_arrGridData(.AbsolutePosition, 1) = .DefField("ActivityID").Value(-1)
              r_arrGridData(.AbsolutePosition, 2) = .DefField("ActivityType").Value(-1)
              r_arrGridData(.AbsolutePosition, 3) = .DefField("Description").Value(-1)
              r_arrGridData(.AbsolutePosition, 4) = .DefField("Priority").Value(-1)
              r_arrGridData(.AbsolutePosition, 5) = .DefField("Completed").Value(-1)
              ' Format with "Short Date" renders the date in the current culture's short date
              ' pattern.
              r_arrGridData(.AbsolutePosition, 6) = Format(.DefField("StartDate").Value(-1), "Short Date")
              r_arrGridData(.AbsolutePosition, 7) = .DefField("StartTime").Value(-1)
              r_arrGridData(.AbsolutePosition, 8) = .DefField("Durationtotal").Value(-1)

              .MoveNext()
            Loop
          End With
        End If
      End If

    End If

  End Sub

#Region "Products Grid on Activities Screen (BIDS-708)"
  'BIDS-738 - Fill Products
  Private Sub FillActivityProductsGrid(ByRef Sys As clsSystem, ByRef R_objSW As clsSW, ByRef r_arrGridData As Object, ByVal v_blnGroupBookings As Boolean, ByRef r_strTarget As String)

    Dim vl_strWhere As String = ""
    Dim objProducts As New Arrayset
    Dim vl_strActivityURL As String = ""
    Dim vl_strCategory As String = ""
    Dim vl_strContact As String = ""
    Dim lngContactID As Long = 0

    r_arrGridData = Nothing
    r_strTarget = "_top"


    ' With no saved activity (ID of zero), neither query runs and the grid stays Nothing.
    If R_objSW.DefField("ActivityID").Value > 0 Then
      ' The first query only reads the activity's ContactID. It uses the same Arrayset that the
      ' products query reuses below.
      vl_strWhere = "SELECT CategoryCode, ContactID FROM Results_Activities WHERE ActivityID = " & R_objSW.DefField("ActivityID").Value

      If Sys.objCommonDB.OpenArraySet(vl_strWhere, objProducts) Then
        If Not objProducts.IsEmptySet Then
          ' If the activity row is missing, lngContactID stays 0 and no contact default is added
          ' to the links.
          lngContactID = objProducts.DefField("ContactID").Value(-1)
        End If
      End If

      ' Product lines are ordered by PrintSequence, so the grid follows the printed order rather
      ' than the key order.
      vl_strWhere = "SELECT Results_ActivitiesProducts.QtyOrdered, Results_ActivitiesProducts.ProductCode, " & _
         "Results_ActivitiesProducts.Description, Results_ActivitiesProducts.TotalPrice, Results_ActivitiesProducts.ActivitiesProductsID " & _
       "FROM Results_ActivitiesProducts " & _
       "WHERE Results_ActivitiesProducts.ActivityID = " & R_objSW.DefField("ActivityID").Value & " " & _
       "ORDER BY Results_ActivitiesProducts.PrintSequence"

      If Sys.objCommonDB.OpenArraySet(vl_strWhere, objProducts) Then
        If Not objProducts.IsEmptySet Then
          With objProducts
            .MoveFirst()
            Do While Not .EOF

              ' Four data columns plus the URL in column 0 give indexes up to 4.
              r_arrGridData = AddRow(r_arrGridData, 4)
              ' The link opens the product line (table 137) with the activity ID as a default, and
              ' it restricts that screen to lines of the same activity.
              vl_strActivityURL = Sys.SWServerName & Sys.WebForm & "?TableNumber=" & CInt(137) & "&SysRowID=" & .DefField("ActivitiesProductsID").Value(-1) & "&NDFACTIVITYID=" & R_objSW.DefField("ActivityID").Value & "&UserString=" & Sys.objSecurity.UserString & "&WHERECLAUSE=Results_ActivitiesProducts.ActivityID=" & R_objSW.DefField("ActivityID").Value

              ' The category default is preferred over the contact; when neither is set, no NDF
              ' default beyond the activity is added.
              If vl_strCategory.Length > 0 Then
                vl_strActivityURL = vl_strActivityURL & "&NDFCATEGORYCODE=" & vl_strCategory
              ElseIf lngContactID > 0 Then
                vl_strActivityURL = vl_strActivityURL & "&NDFCONTACTID=" & CStr(lngContactID)
              End If

              vl_strActivityURL = vl_strActivityURL & IIf(Sys.FormOnly, "&FormOnly=Y", "") & Sys.WebParent.XFormsParameters
              ' Only spaces are encoded. For example, a parameter value "A B" becomes "A%20B", and
              ' other characters pass through as they are.
              vl_strActivityURL = Replace(vl_strActivityURL, " ", "%20")
              r_arrGridData(.AbsolutePosition, 0) = vl_strActivityURL
              r_arrGridData(.AbsolutePosition, 1) = .DefField("QtyOrdered").Value(-1)
              r_arrGridData(.AbsolutePosition, 2) = .DefField("ProductCode").Value(-1)
              r_arrGridData(.AbsolutePosition, 3) = .DefField("Description").Value(-1)
              r_arrGridData(.AbsolutePosition, 4) = .DefField("TotalPrice").Value(-1)

              .MoveNext()
            Loop
          End With
        End If
      End If

    End If
  End Sub
#End Region
#Region "Transaction Details Grid (Form41)"
  Private Sub FillOrdersDetailGrid(ByRef Sys As clsSystem, ByRef R_objSW As clsSW, ByRef r_arrGridData As Object, ByVal v_blnGroupBookings As Boolean, ByRef r_strTarget As String)

    Dim vl_strWhere As String = ""
    Dim objOrdersDetail As New Arrayset
    Dim vl_strDesc As String = ""

    r_arrGridData = Nothing
    r_strTarget = "_top"

    ' An invoice ID of zero or less leaves the grid as Nothing.
    If R_objSW.DefField("InvoiceID").Value > 0 Then
      vl_strWhere = "SELECT Results_OrdersDetail.ProductCode, " & _
                        "Results_OrdersDetail.Description, " & _
                        "Results_OrdersDetail.QtyOrdered, " & _
                        "Results_OrdersDetail.QtyShipped, " & _
                        "Results_OrdersDetail.TaxAmount, " & _
                        "Results_OrdersDetail.TotalPrice , " & _
                        "Results_OrdersDetail.PrintSequence, " & _
                        "Results_OrdersDetail.OrdersDetailID " & _
                    "FROM Results_OrdersDetail " & _
                    "WHERE Results_OrdersDetail.InvoiceID = " & R_objSW.DefField("InvoiceID").Value & " " & _
                    "ORDER BY Results_OrdersDetail.PrintSequence"

      Dim strCat As String
      ' If the query fails or returns no lines, the grid stays Nothing, so callers see the same
      ' result as an empty invoice.
      If Sys.objCommonDB.OpenArraySet(vl_strWhere, objOrdersDetail) And Not objOrdersDetail.IsEmptySet Then
        With objOrdersDetail
          .MoveFirst()
          Do While Not .EOF
            ' Seven data columns after the URL give indexes up to 7.
            r_arrGridData = AddRow(r_arrGridData, 7)

            strCat = CC(R_objSW.DefField("CategoryCode").Value)
            ' Each line links to table 63 with the invoice as a default, and the target screen is
            ' restricted to lines of the same invoice.
            vl_strDesc = Sys.SWServerName & Sys.WebForm & "?TableNumber=" & CInt(63) & "&SysRowID=" & .DefField("OrdersDetailID").Value(-1) & "&NDFINVOICEID=" & R_objSW.DefField("InvoiceID").Value & "&UserString=" & Sys.objSecurity.UserString & "&WHERECLAUSE=Results_OrdersDetail.InvoiceID=" & R_objSW.DefField("InvoiceID").Value
            ' The contact default is added only for a positive CONTACTID, so a record without a
            ' contact gets no NDFCONTACTID parameter.
            If R_objSW.DefField("CONTACTID").Value > 0 Then
              vl_strDesc = vl_strDesc & "&NDFCONTACTID=" & R_objSW.DefField("CONTACTID").Value
            End If

            ' Only spaces are changed to %20 in the final URL.
            vl_strDesc = Replace(vl_strDesc, " ", "%20")

            r_arrGridData(.AbsolutePosition, 0) = vl_strDesc
            r_arrGridData(.AbsolutePosition, 1) = .DefField("ProductCode").Value(-1)
            r_arrGridData(.AbsolutePosition, 2) = .DefField("Description").Value(-1)
            r_arrGridData(.AbsolutePosition, 3) = .DefField("QtyOrdered").Value(-1)
            r_arrGridData(.AbsolutePosition, 4) = .DefField("QtyShipped").Value(-1)
            r_arrGridData(.AbsolutePosition, 5) = .DefField("TaxAmount").Value(-1)
            r_arrGridData(.AbsolutePosition, 6) = .DefField("TotalPrice").Value(-1)
            ' PrintSequence is shown as a column as well as being the sort key, so the order on
            ' screen can be checked against it.
            r_arrGridData(.AbsolutePosition, 7) = .DefField("PrintSequence").Value(-1)

            .MoveNext()
          Loop
        End With
      End If
    End If
  End Sub
#End Region
  '-----------------------------------------------------------------------------
  ' BUG 1347
  ' Tidy up how screen fields are viewed when you open a recurrence
  '-----------------------------------------------------------------------------
  Public Sub RecurrenceScreenFormat(ByRef Sys As clsSystem, ByRef R_objSW As clsSW, ByVal V_blnEditRecurrence As Boolean)
    ' Passing True locks each date, time and duration field; passing False unlocks them again.
    ' Every field is also flagged Changed, in the same way as lbl_Recurrence below.
    R_objSW.DefField("StartDate").Enabled = Not V_blnEditRecurrence
    R_objSW.DefField("StartDate").Changed = True
    R_objSW.DefField("enddate").Enabled = Not V_blnEditRecurrence
    R_objSW.DefField("enddate").Changed = True
    R_objSW.DefField("StartTime").Enabled = Not V_blnEditRecurrence
    R_objSW.DefField("StartTime").Changed = True
    R_objSW.DefField("EndTime").Enabled = Not V_blnEditRecurrence
    R_objSW.DefField("EndTime").Changed = True
    'don't allow any dates/times to change if we are editing the recurrence
    R_objSW.DefField("DurationDays").Enabled = Not V_blnEditRecurrence
    R_objSW.DefField("DurationDays").Changed = True
    R_objSW.DefField("DurationHours").Enabled = Not V_blnEditRecurrence
    R_objSW.DefField("DurationHours").Changed = True
    R_objSW.DefField("DurationMinutes").Enabled = Not V_blnEditRecurrence
    R_objSW.DefField("DurationMinutes").Changed = True
    ' AllDayActivity is locked along with the dates, since it also affects the activity's timing.
    R_objSW.DefField("AllDayActivity").Enabled = Not V_blnEditRecurrence
    R_objSW.DefField("AllDayActivity").Changed = True
    'add the Recurrence pattern to the Recurrence field on the screen - NOT AN EDITABLE FIELD
    If R_objSW.DefField("RecurrenceID").Value > 0 Then
      ' The label shows the pattern text built by ActivityRecurrencePattern for this RecurrenceID.
      R_objSW.DefField("lbl_Recurrence").Value = ActivityRecurrencePattern(Sys, CLng(R_objSW.DefField("RecurrenceID").Value))
    Else
      ' Clearing the label keeps text from an earlier recurrence from lingering on a record that
      ' has none.
      R_objSW.DefField("lbl_Recurrence").Value = ""
    End If
    ' With a RecurrenceID of 0, the label is both empty and hidden; with 5, it shows that
    ' recurrence's pattern.
    R_objSW.DefField("lbl_Recurrence").Visible = (R_objSW.DefField("RecurrenceID").Value > 0)
    R_objSW.DefField("lbl_Recurrence").Changed = True
  End Sub

End Module
