' Pushes projects, service products and activity types to TSheets in fixed-size batches, sends
' TSheets notifications to checked users, and prepares two selection screens on tabs of this form.
' Each export reads its rows and fills 1-based arrays up to m_TSheetsMaxBatch entries. It hands
' each full or final partial batch to a clsTSheets object, then clears the arrays. The selection
' screens share m_strOutput: an Init function sets it to "*CANCEL*" and only the Go button
' replaces it, so a caller still seeing "*CANCEL*" knows nothing was chosen.
Imports Infragistics.Win.UltraWinGrid
Imports Newtonsoft.Json.Linq

Partial Public Class ListViewForm
    Inherits System.Windows.Forms.Form

#Region "TimeSheetProjectExport  - - - - - - - "

    ''' <summary>
    ''' Sends projects to TSheets as sub-jobs; v_blnAdd picks unlinked projects (TSheetsID zero or
    ''' null), otherwise linked ones. Rows come from the XML query file qry_TSProjectSelect with the
    ''' chosen clause placed in strFields(1, 1).
    ''' </summary>
    Public Function TSExportProjectsAddOrEdit(ByVal v_blnAdd As Boolean) As Boolean
        ' Arrays are sized m_TSheetsMaxBatch + 1 because slots 1 to m_TSheetsMaxBatch hold a batch
        ' and slot 0 is never filled.
        Dim lngProjIDs(m_TSheetsMaxBatch + 1) As Integer
        Dim lngContactTSheetsID(m_TSheetsMaxBatch + 1) As Integer
        Dim lngOrgAbacusIDs(m_TSheetsMaxBatch + 1) As String
        Dim strProjectNames(m_TSheetsMaxBatch + 1) As String
        Dim intProjectTSheetsID(m_TSheetsMaxBatch + 1) As Integer

        Dim intCount As Integer, dstProjects As DataSet = Nothing
        Dim intAccumulate As Integer = 0
        Dim strFields(1, 1) As String
        Dim drProject As DataRow
        Dim InvocationCaption As String
        If v_blnAdd Then
            strFields(1, 1) = " (Results_Projects.TSheetsID=0 or Results_Projects.TSheetsID is Null) "
            InvocationCaption = "Add"
        Else
            strFields(1, 1) = " Results_Projects.TSheetsID>0 "
            InvocationCaption = "Edit"
        End If
        Dim strSQLSel As String = g_strThisPath & "XML\" & "qry_TSProjectSelect"
        QBIDAO.GetRecordsToSelectDS(strSQLSel, strFields, dstProjects)
        Dim intKount As Integer = 0
        intAccumulate = 0
        Dim tblProjects As DataTable = dstProjects.Tables(0)
        intCount = tblProjects.Rows.Count
        Dim objTSheets As New clsTSheets

        ' intAccumulate counts every row read, intKount only the rows placed in the current batch.
        For Each drProject In tblProjects.Rows
            intAccumulate = intAccumulate + 1
            ' An error in a row jumps to Bypass, which reports it and resumes at the statement
            ' after the one that failed, so the remaining rows are still processed.
            On Error GoTo Bypass
            ' A project without a positive ContactID is reported and left out of the batch, but
            ' still counts toward intAccumulate.
            If NullZ(drProject("ContactID")) > 0 Then
                intKount = intKount + 1
                lngProjIDs(intKount) = CInt(NullZ(drProject("ContactID")))
                lngContactTSheetsID(intKount) = CInt(NullZ(drProject("ContactTSheetsID")))
                intProjectTSheetsID(intKount) = CInt(NullZ(drProject("ProjectTSheetsID")))
                lngOrgAbacusIDs(intKount) = drProject("Code")
                strProjectNames(intKount) = NullB(drProject("ProjectName"))

                lblTSExportProcessing.Text = "Project:  " & intAccumulate & " of " & intCount & "  " & CStr(lngProjIDs(intKount)) & " " & lngOrgAbacusIDs(intKount) & " " & strProjectNames(intKount)
                MyDoEvents()
            Else
                MsgBox("Can't update project code " & drProject("Code") & " because its contact ID " & drProject("ContactID") & " is not in TSheets")
            End If
            ' Flush when the batch is full, or when the last row has been read with something
            ' pending. With a batch size of 50 and 120 rows this sends 50, 50, then 20; skipped
            ' rows still advance intAccumulate, so the final check fires.
            If intKount = m_TSheetsMaxBatch Or (intAccumulate >= intCount And intKount > 0) Then

                objTSheets.CreateOrUpdateSubJobFromProject(strProjectNames, lngOrgAbacusIDs, intProjectTSheetsID, lngContactTSheetsID)
                intKount = 0
                ReDim lngOrgAbacusIDs(m_TSheetsMaxBatch + 1)
                ReDim strProjectNames(m_TSheetsMaxBatch + 1)
            End If
        Next
        tblProjects = Nothing
        Exit Function
' fnDMATesting decides whether to break into the debugger before resuming.
Bypass:
        MsgBox("Error in processing: " & Err.Description)
        If fnDMATesting() Then
            Stop
        End If
        Resume Next
    End Function

    ''' <summary>
    ''' Sends service products to TSheets as custom field entries under the service item ID, then
    ''' records each returned ID against its ProductCode. Only products marked as services, not
    ''' discontinued and changed since their last export are read.
    ''' </summary>
    Public Function TSExportServiceItemsAddOrEdit(ByVal v_blnAdd As Boolean) As Boolean
        Dim intPowID(m_TSheetsMaxBatch + 1) As Integer
        Dim intCount As Integer, rstPowers As CommonDBLayer.Arrayset = Nothing
        Dim intAccumulate As Integer = 0
        Dim ls_sql As String
        Dim lngServiceID As Integer, Qbi As Integer
        Dim lngOrgAbacusIDs(m_TSheetsMaxBatch + 1) As String
        Dim myTaskID As Integer

        ls_sql = "Select ProductCode, ProductDescription, TSheetsID from Results_Products  "
        ls_sql += " Where (TSheetsLastExportedOn is null or  UpdatedOn > TSheetsLastExportedOn) AND "
        ' With v_blnAdd the clause ends "(TSheetsID=0 or TSheetsID is Null)", otherwise
        ' "(TSheetsID>0)"; the opening bracket sits in the literal before the IIf.
        ls_sql += " Service = 'Y' and Discontinued = 'N' and (TSheetsID" & IIf(v_blnAdd, "=0 or TSheetsID is Null)", ">0)") & " Order by ProductCode"
        Dim InvocationCaption As String = IIf(v_blnAdd, "Add", "Edit")
        Program.CommonDB.OpenArraySet(ls_sql, rstPowers)
        ' The count comes from the zero-based position of the last row, then the cursor rewinds;
        ' 37 rows give position 36 and a count of 37.
        rstPowers.MoveLast()
        intCount = rstPowers.AbsolutePosition + 1
        rstPowers.MoveFirst()
        Dim ii As Integer
        Dim objCustomFieldExport As New clsTSheets
        ' The service item ID is fetched once and used as the parent for every batch.
        myTaskID = objCustomFieldExport.GetServiceItemID

        Do While Not rstPowers.EOF
            intAccumulate = intAccumulate + 1
            lngServiceID = rstPowers.Fields("TSheetsID").value
            Dim strSubName As String = rstPowers.Fields("ProductCode").value


            lblTSExportProcessing.Text = "Service Product:  " & intAccumulate & " of " & intCount & "  " & strSubName
            Qbi = Qbi + 1
            intPowID(Qbi) = lngServiceID
            lngOrgAbacusIDs(Qbi) = strSubName
            ' Moving on before the batch check lets EOF show that the row just added was the last
            ' one.
            rstPowers.MoveNext()
            If Qbi = m_TSheetsMaxBatch Or (rstPowers.EOF And Qbi > 0) Then
                ' Returned IDs are read from index 1 to Qbi, the same slots as lngOrgAbacusIDs, so
                ' each is saved against the product code in its slot.
                Dim lngPowerIDs() As Integer = objCustomFieldExport.CreateOrUpdateCustomFields(myTaskID, lngOrgAbacusIDs, intPowID)
                For ii = 1 To Qbi
                    objCustomFieldExport.SaveStringKeyExportInfo(lngOrgAbacusIDs(ii), lngPowerIDs(ii), "Results_Products", "ProductCode")
                Next
                Qbi = 0
                ReDim lngOrgAbacusIDs(m_TSheetsMaxBatch + 1)
                ReDim intPowID(m_TSheetsMaxBatch + 1)
            End If
        Loop

    End Function
    ''' <summary>
    ''' Sends every code in Lookup_ActivityTypes as custom field entries under the service item ID,
    ''' in the same batch pattern as service products, without filtering rows or saving returned
    ''' IDs.
    ''' </summary>
    Public Function TSExportActivityTypes() As Boolean
        Dim intPowID(m_TSheetsMaxBatch + 1) As Integer
        Dim intCount As Integer, rstPowers As CommonDBLayer.Arrayset = Nothing
        Dim intAccumulate As Integer = 0
        Dim ls_sql As String
        Dim lngServiceID As Integer, Qbi As Integer
        Dim lngOrgAbacusIDs(m_TSheetsMaxBatch + 1) As String
        Dim myTaskID As Integer

        ls_sql = "Select Code from Lookup_ActivityTypes  "

        Program.CommonDB.OpenArraySet(ls_sql, rstPowers)
        rstPowers.MoveLast()
        intCount = rstPowers.AbsolutePosition + 1
        rstPowers.MoveFirst()
        Dim ii As Integer
        Dim objCustomFieldExport As New clsTSheets
        myTaskID = objCustomFieldExport.GetServiceItemID

        Do While Not rstPowers.EOF
            intAccumulate = intAccumulate + 1
            Dim strActCode As String = rstPowers.Fields("Code").value

            lblTSExportProcessing.Text = "Service Activity:  " & intAccumulate & " of " & intCount & "  " & strActCode

            Qbi = Qbi + 1
            lngOrgAbacusIDs(Qbi) = strActCode
            rstPowers.MoveNext()
            If Qbi = m_TSheetsMaxBatch Or (rstPowers.EOF And Qbi > 0) Then
                Dim lngPowerIDs() As Integer = objCustomFieldExport.CreateOrUpdateCustomFields(myTaskID, lngOrgAbacusIDs, intPowID)
                Qbi = 0
                ReDim lngOrgAbacusIDs(m_TSheetsMaxBatch + 1)
                ReDim intPowID(m_TSheetsMaxBatch + 1)
            End If
        Loop

    End Function

#End Region

#Region "Template date select stuff - - - - - - - -"
    ''' <summary>
    ''' Prepares tab page 6 for choosing an invoice date range and optional template name;
    ''' cmdTmpltGo builds the result.
    ''' </summary>
    Public Function InitTemplateDate() As Boolean
        '---------------------------------------------------------
        ' PURPOSE: Initialize form to allow user to select temnplate date
        ' Returns: true if successful, otherwise false
        '---------------------------------------------------------
        Dim blnFrameVis As Boolean = False
        Dim strSQL As String, rst As CommonDBLayer.Arrayset = Nothing
        m_strOutput = "*CANCEL*"
        tbcMain.SelectedIndex = 6 '  Tab page
        Dim outtype As String = m_strTransType.ToUpper
        Dim strText As String = m_strTransType
        ' An empty or INVOICE transaction type reads from the Orders table but shows "Invoice" in
        ' the caption.
        If outtype = "" Or outtype = "INVOICE" Then
            outtype = "Order"
            strText = "Invoice"
        End If
        Me.Text = strText & " Date Range Selection"
        fraTemplateDate.Text = Me.Text
        Call MyDoEvents()
        dteTmpltStart.Value = Format(Now, "yyyy/MM/dd")
        dteTmpltEnd.Value = Format(Now, "yyyy/MM/dd")
        InitTemplateDate = True
        cboTmplt.Items.Clear()
        ' This entry starts with "<", which cmdTmpltGo treats as no template filter.
        cboTmplt.Items.Add("<None> (include all)")
        ' The table name is outtype plus "s", so "Order" gives Results_Orders and "Estimate" gives
        ' Results_ESTIMATEs.
        strSQL = "Select distinct QBTemplateName from Results_" & outtype & "s "
        strSQL &= "Where QBTemplateName is not null Order by QBTemplateName "
        Program.CommonDB.OpenArraySet(strSQL, rst)
        Do While Not rst.EOF
            cboTmplt.Items.Add(rst.Fields(1).value)
            rst.MoveNext()
        Loop
        cboTmplt.Text = "<None> (include all)"
        ' The template label and list are hidden, so only the date range is offered, though
        ' cmdTmpltGo still reads the list text.
        lblTmplt.Visible = False
        cboTmplt.Visible = lblTmplt.Visible
        ' The form shrinks to the frame plus a 75-unit margin so only the frame shows.
        Me.Height = fraTemplateDate.Top + fraTemplateDate.Height + 75
        Me.Width = fraTemplateDate.Left + fraTemplateDate.Width + 75
        Me.StartPosition = FormStartPosition.CenterScreen

    End Function

    ''' <summary>
    ''' Builds a selection formula in m_strOutput using curly-brace field names and Date(year,
    ''' month, day) values.
    ''' </summary>
    Private Sub cmdTmpltGo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdTmpltGo.Click
        '----------------------------------------------------
        'Purpose: Processes the report search selections made by the user.
        '----------------------------------------------------
        m_strOutput = "("
        ' Start year 1980 and end year 3000 are the values cmdTmpltAnyDate sets; only when both
        ' match is the date clause left out.
        If Year(dteTmpltStart.Value) <> 1980 Or Year(dteTmpltEnd.Value) <> 3000 Then
            'date range is specified, so add two more parameters to filter by that date range
            m_strOutput &= "{Results_Orders.InvoiceDate} >= Date(" & Year(dteTmpltStart.Value) & "," & Month(dteTmpltStart.Value) & "," & DateAndTime.Day(dteTmpltStart.Value) & ") AND "
            m_strOutput &= "{Results_Orders.InvoiceDate} <= Date(" & Year(dteTmpltEnd.Value) & "," & Month(dteTmpltEnd.Value) & "," & DateAndTime.Day(dteTmpltEnd.Value) & ") AND "

        End If
        ' Single quotes in the template name are doubled, so a'b becomes a''b inside the quoted
        ' value.
        If Strings.Left(cboTmplt.Text, 1) <> "<" Then
            m_strOutput &= "{Results_Orders.QBTemplateName} = '" & Replace(cboTmplt.Text, "'", "''") & "'"
        End If
        ' Each date clause ends with " AND ", so a trailing one is cut when no template clause
        ' follows.
        If Strings.Right(m_strOutput, 5) = " AND " Then
            m_strOutput = Strings.Left(m_strOutput, Len(m_strOutput) - 5)
        End If
        ' With no dates and no template the text is just "(", which becomes an empty string
        ' meaning no filter, as opposed to "*CANCEL*".
        If m_strOutput = "(" Then
            m_strOutput = ""
        Else
            m_strOutput &= ")"
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' Sets the sentinel years that cmdTmpltGo reads as "any date".
    ''' </summary>
    Private Sub cmdTmpltAnyDate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdTmpltAnyDate.Click
        dteTmpltStart.Value = "1980/01/01"
        dteTmpltEnd.Value = "3000/01/01"
    End Sub

    ''' <summary>
    ''' Shared by three Cancel buttons; m_strOutput is left unchanged, so after InitTemplateDate or
    ''' InitActivitySearch the caller still sees "*CANCEL*".
    ''' </summary>
    Private Sub cmdTmpltCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdTmpltCancel.Click, cmdTSNCancel.Click, cmdTSSCancel.Click
        'cancel the search criteria selection.  try to return nothing
        Me.Close()

    End Sub
#End Region

#Region "TimeSheet Notification Controls - - - - - - - - - -"

    ''' <summary>
    ''' Sends the text in txtTSNText to checked users in batches and colours each sent row green or
    ''' red by its reply.
    ''' </summary>
    Private Sub cmdTSNGo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdTSNGo.Click
        Dim intInd As Integer
        Dim lngTSheetsID As Integer
        Dim clsTS As New clsTSheets
        Dim objUserNotifyResponse(m_TSheetsMaxBatch + 1) As JObject
        Dim msg As String = ""
        Dim blnSelected As Boolean = False
        Dim whenDatetime As Date
        Dim whendatestring As String
        Dim lngTSIDs(m_TSheetsMaxBatch + 1, 2) As Integer
        Dim qbi As Integer, ii As Integer
        Dim blnSent As Boolean, strUserName As String

        ' The 1980 date stands for "send now"; otherwise the picked date and the time text are
        ' joined and converted to a Date.
        If rbTSNWhenNow.Checked Then
            whenDatetime = "1980/01/01"
        Else
            whendatestring = Format(dtmTSNWhenDate.Value, "yyyy/MM/dd")
            whendatestring = whendatestring & " " & dtmTSNWhenTime.Text
            whenDatetime = whendatestring
        End If
        ' Restores row colours from an earlier run and notes whether any row is checked.
        For intInd = 0 To lvwPickTSNotify.Items.Count - 1
            lvwPickTSNotify.Items(intInd).BackColor = lblTSNStatus.BackColor
            blnSelected = blnSelected Or lvwPickTSNotify.Items(intInd).Checked
        Next
        If Not blnSelected Then
            msg = "Please check at least one user to receive the notification"
        End If
        MyDoEvents()
        If Trim(txtTSNText.Text) = "" Then
            If msg = "" Then
                msg = "Please enter some text to send."
            Else
                msg &= ", and please enter some text to send."

            End If
        End If
        ' Both checks add to msg, so a missing user and missing text are reported in one box.
        If msg = "" Then
            '  processing code:
            If clsTS.VerfiyPermissionSlip(True, Me, "") <> clsTSheets.TSHeetsPermissionType.ValidAdmin Then
                Exit Sub
            End If
            lblTSNStatus.Visible = True
            lblTSNStatus.Text = "Starting..."
            MyDoEvents()
            For intInd = 0 To lvwPickTSNotify.Items.Count - 1
                lvwPickTSNotify.Items(intInd).BackColor = txtPRAmountEnd.BackColor
                If lvwPickTSNotify.Items(intInd).Checked Then
                    lngTSheetsID = lvwPickTSNotify.Items(intInd).SubItems(m_TSheetsIDCol).Text
                    lblTSNStatus.Text = "Sending to " & lvwPickTSNotify.Items(intInd).SubItems(m_TSUserIDcol).Text & "(" & lngTSheetsID & ")..."
                    qbi = qbi + 1
                    ' Column 1 holds the TSheets user ID and column 2 the list row, so each reply
                    ' can be matched back to its row.
                    lngTSIDs(qbi, 1) = lngTSheetsID
                    lngTSIDs(qbi, 2) = intInd

                    MyDoEvents()
                End If
                ' And binds tighter than Or, so this flushes when the batch is full, or at the
                ' last list row when something is pending.
                If qbi = m_TSheetsMaxBatch Or intInd = lvwPickTSNotify.Items.Count - 1 And qbi > 0 Then
                    objUserNotifyResponse = clsTS.SendNotifications(txtTSNText.Text, lngTSIDs, whenDatetime)
                    For ii = 1 To qbi
                        ' A reply with a nonzero id counts as sent; otherwise its status message
                        ' and extra text are shown for that user.
                        lngTSheetsID = NullZ(objUserNotifyResponse(ii)("id"))
                        intInd = lngTSIDs(ii, 2)
                        If lngTSheetsID <> 0 Then
                            blnSent = True
                        Else
                            strUserName = lvwPickTSNotify.Items(intInd).SubItems(m_TSUserIDcol).Text
                            MsgBox("Notification failed for " & strUserName & vbCrLf & NullB(objUserNotifyResponse(ii)("_status_message")) & vbCrLf & NullB(objUserNotifyResponse(ii)("_status_extra")))
                            blnSent = False
                        End If
                        lvwPickTSNotify.Items(intInd).BackColor = IIf(blnSent, Color.LightGreen, Color.Red)


                    Next
                    qbi = 0
                    ReDim lngTSIDs(m_TSheetsMaxBatch + 1, 2)

                End If

            Next
            lblTSNStatus.Text = ""
            MyDoEvents()
            MsgBox("Notification processing has finished")

        Else
            '  errors exist on the screen, so show them.
            MsgBox(msg)

        End If

    End Sub

#End Region

#Region "Time sheet utility controls - - - - - - - - - - - - - - - - - -"

    ''' <summary>
    ''' Project export is only available while contact export is checked; unchecking contacts also
    ''' unchecks projects.
    ''' </summary>
    Private Sub chkTSExportContacts_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkTSExportContacts.CheckedChanged
        If chkTSExportContacts.Checked Then
            chkTSExportProjects.Enabled = True
        Else
            chkTSExportProjects.Enabled = False
            chkTSExportProjects.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' The user pick list is usable only while user export is checked.
    ''' </summary>
    Private Sub chkTSExportUsers_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkTSExportUsers.CheckedChanged
        lvwPickTSSynch.Enabled = chkTSExportUsers.Checked
    End Sub

    ''' <summary>
    ''' Lists every user from GetUserList("") with id, username and full name in one message box.
    ''' </summary>
    Private Sub Label11_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label11.DoubleClick
        Dim clsTS As New clsTSheets
        Dim msg As String = ""
        For Each user In clsTS.GetUserList("")
            msg &= user("id") & " username [" & user("username") & "] " & user("first_name") & " " & user("last_name") & vbCrLf
        Next
        MsgBox(msg)
    End Sub

#End Region

#Region "Activity Search Method - - - - - - - -"
    ''' <summary>
    ''' Prepares tab page 7 for an activity search, resetting the shared date pickers to today and
    ''' loading activity types into cboActivityType.
    ''' </summary>
    Public Function InitActivitySearch() As Boolean
        '---------------------------------------------------------
        ' PURPOSE: Initialize form to allow user to select Activtiy Range
        ' Returns: true if successful, otherwise false
        '---------------------------------------------------------
        Dim blnFrameVis As Boolean = False
        m_strOutput = "*CANCEL*"
        tbcMain.SelectedIndex = 7 '  Tab page
        Call MyDoEvents()
        dteTmpltStart.Value = Format(Now, "yyyy/MM/dd")
        dteTmpltEnd.Value = Format(Now, "yyyy/MM/dd")
        Dim strSQL As String
        strSQL = "SELECT Code, Description FROM Lookup_ActivityTypes ORDER BY PrintSequence, Code"
        Dim dstActType As New DataSet
        Dim dtbActType As DataTable, drw As DataRow, drw2 As DataRow, drw3 As DataRow

        If Program.CommonDB.OpenDataSet(strSQL, dstActType, "LookupActivityTypes") Then

            dtbActType = dstActType.Tables("LookupActivityTypes")
            ' A blank first row lets the user pick no activity type.
            If Not dtbActType Is Nothing Then
                drw = dtbActType.NewRow
                drw("Code") = ""
                drw("Description") = ""
                dtbActType.Rows.InsertAt(drw, 0)
            Else
                ' With no table returned, a placeholder table with Code and Description columns
                ' keeps the combo bound to the same members.
                dtbActType = New DataTable
                dtbActType.Columns.Add("Code")
                dtbActType.Columns.Add("Description")
                drw2 = dtbActType.NewRow
                drw2("Code") = ""
                drw2("Description") = "<<There are No Records in the Activity Table>>"
                dtbActType.Rows.InsertAt(drw2, 0)
            End If
        Else
            ' The same placeholder table is built when the query itself fails.
            dtbActType = New DataTable
            dtbActType.Columns.Add("Code")
            dtbActType.Columns.Add("Description")
            drw3 = dtbActType.NewRow
            drw3("Code") = ""
            drw3("Description") = "<<There are No Records in the Activity Table>>"
            dtbActType.Rows.InsertAt(drw3, 0)
        End If

        With cboActivityType
            SetDefaultBackColor(cboActivityType)
            ' Code serves as both displayed and stored value; headers are hidden and columns sized
            ' to the visible rows.
            .DisplayLayout.Bands(0).ColHeadersVisible = False
            .DisplayMember = "Code"
            .ValueMember = "Code"

            .DataSource = dtbActType
            .DisplayLayout.Bands(0).PerformAutoResizeColumns(True, PerformAutoSizeType.VisibleRows)

        End With

        Me.Height = fraActivitySearch.Top + fraActivitySearch.Height + 75
        Me.Width = fraActivitySearch.Left + fraActivitySearch.Width + 75

        Me.StartPosition = FormStartPosition.CenterScreen
        fraActivitySearch.Visible = True

    End Function

#End Region
End Class
