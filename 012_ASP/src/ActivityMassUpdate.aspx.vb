' Lets an authorized user change the assignee, project and start date/time of a batch of
' activities, chosen by the comma-separated "aid" request value, and optionally turn them into one
' purchase order. Page_Load checks security, reduces the ID list to its numeric entries in
' l_strQueryID, fills the grid and, for one customer code only, decides whether PO creation may be
' offered. btnUpdate_Click runs UpdateFields first and calls ConvertActivities2PurchaseOrder only
' when that succeeds. The conversion inserts a PO header with zero totals, marks the activities as
' converted, then adds one detail line per activity through ActivityToPurchaseOrder. Each new line
' is read back and passed to SavePurchaseOrdersDetail, which rolls its price, tax and weight into
' the header.
Imports Telerik.Web.UI
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Text
Imports System.Drawing

Imports CommonSystem
Imports Utility
Imports CommonDBLayer
Imports Events_Utility

Partial Public Class ActivityMassUpdate
    Inherits XForm
    Implements System.Web.SessionState.IRequiresSessionState
    ''' <summary>
    ''' Filled by SetSys at the start of every request; the connection strings, the user identity
    ''' and the database helper used by the other methods all come from it.
    ''' </summary>
    Dim Sys As clsSystem
    ''' <summary>
    ''' Passed to ValidUser on each load; it starts as True before that call.
    ''' </summary>
    Dim m_bViewOnly As Boolean = True
    ''' <summary>
    ''' Comma-separated list of numeric activity IDs. It is rebuilt on every request, including
    ''' postbacks, and is spliced into the IN (...) clause of every query in this class, so it must
    ''' hold only digits, signs and commas.
    ''' </summary>
    Dim l_strQueryID As String = ""

    ''' <summary>
    ''' Security and ID parsing run on every request; the grid, the count label and the PO panel are
    ''' prepared only on the first request.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Sends the user to the security result page when the session system can't be set up or
        ' has no security object.
        If (Not SetSys(Me, Sys)) Or (Sys.objSecurity Is Nothing) Then
            XRedirect("Results.aspx?activity=security", True)
            Exit Sub
        End If

        SetLicensingValues(Sys)

        ' Two checks must both pass: ValidUser with a fixed permission number, and the mass-update
        ' right. Failing either sends the user to the unauthorized page with their user string.
        If (Not Sys.objSecurity.ValidUser(1043, m_bViewOnly)) Or (Not Sys.objSecurity.AllowMassUpdate()) Then
            XRedirect("Unauthorized.aspx?UserString=" & Sys.objSecurity.UserString, False)
            Exit Sub
        End If

        Dim strRENVARELConnect As String
        strRENVARELConnect = SecurityHTML.BuildRENVARELConnectionString(Sys)

        ' The raw "aid" value arrives as a comma-separated list from the request.
        l_strQueryID = UtilityWeb.GetCgiValue(Sys, "aid")
        Dim lngParsedID As Long
        ' Keeps only the entries that parse as Long, in their original order. For example,
        ' "12,abc,15" splits into "12", "abc" and "15", the filter drops "abc", and the join gives
        ' "12,15".
        l_strQueryID = String.Join(",", l_strQueryID.Split(","c).Where(Function(strID) Long.TryParse(strID, lngParsedID)))
        Dim activityIDs() As String = l_strQueryID.Split(",")

        ' The SQL data sources receive the connection string on every request, postbacks included,
        ' because it is not kept between requests.
        SqlAssignedToSource.ConnectionString = strRENVARELConnect
        SqlProjectSource.ConnectionString = strRENVARELConnect
        SqlPOVendorSource.ConnectionString = strRENVARELConnect
        SqlPOClassSource.ConnectionString = strRENVARELConnect

        If Not IsPostBack Then
            LoadDataForRadGrid1(strRENVARELConnect)
            Label1.Text = activityIDs.Count & " Selected Activities"

            ' String.Equals compares ordinally and case-sensitively, so only this exact customer
            ' code shows the PO panel.
            If String.Equals(Sys.Customer, "ZALTEMEX") Then

                divPO.Visible = True

                Dim dsZaltemexData As New DataSet
                Dim bCanCreatePO As Boolean
                Dim sbSQL As New StringBuilder
                ' Three SELECTs go in one batch, and the DataSet gets their results as Tables(0),
                ' (1) and (2) in this order. The checks below index the tables by position, so the
                ' statements must stay in this order. Table 0 lists activities already linked to a
                ' PO, table 1 the distinct assignees, and table 2 the distinct project codes.
                sbSQL.AppendFormat("SELECT ActivityID, ConvertedToPOID FROM Results_Activities WHERE ActivityID In ({0}) AND (ConvertedToPOID > 0) ", l_strQueryID)
                sbSQL.AppendFormat("SELECT UserID, FullName FROM SecUsers WHERE USERID IN (SELECT Distinct(AssignedTo) FROM Results_Activities WHERE ActivityID in ({0})) ", l_strQueryID)
                sbSQL.AppendFormat("SELECT Distinct(CategoryCode) FROM Results_Activities WHERE ActivityID in ({0}) ", l_strQueryID)
                Sys.objCommonDB.OpenDataSet(sbSQL.ToString, dsZaltemexData, "ZALTEMEXData")

                Dim strWithData As String = String.Empty
                ' Joins the already-converted IDs with commas. For IDs 12 and 15 the loop gives
                ' "12,15,", and the Substring below trims that to "12,15".
                For Each dr As DataRow In dsZaltemexData.Tables(0).Rows
                    strWithData += dr("ActivityID").ToString + ","
                Next

                If strWithData.Length > 0 Then
                    strWithData = strWithData.Substring(0, strWithData.Length - 1)
                    ' The IDs are appended to whatever text the warning label already holds.
                    Me.lblWarnAlreadyConverted.Text += strWithData
                    Me.lblWarnAlreadyConverted.Style("display") = "inherit"
                Else
                    Me.lblWarnAlreadyConverted.Style("display") = "none"
                End If

                ' PO creation starts as allowed and is switched off by each check that fails. Both
                ' warnings are evaluated independently, so both can show at once.
                bCanCreatePO = True

                ' Exactly one distinct assignee is required. It is then pre-filled into the search
                ' box by full name.
                If dsZaltemexData.Tables(1).Rows.Count <> 1 Then
                    Me.lblWarnAssignedTo.Style("display") = "inherit"
                    bCanCreatePO = False
                Else
                    Me.RadSearchBoxAssignedTo.Text = dsZaltemexData.Tables(1).Rows(0).Item("FullName").ToString
                    Me.lblWarnAssignedTo.Style("display") = "none"
                End If

                ' Exactly one distinct project code is required, because the PO header takes a
                ' single CategoryCode.
                If dsZaltemexData.Tables(2).Rows.Count <> 1 Then
                    Me.lblWarnProject.Style("display") = "inherit"
                    bCanCreatePO = False
                Else
                    Me.RadSearchBoxProject.Text = dsZaltemexData.Tables(2).Rows(0).Item("CategoryCode").ToString
                    Me.lblWarnProject.Style("display") = "none"
                End If

                ' The PO checkbox and the vendor and class boxes are only ever enabled here.
                ' Otherwise they keep the state set in the markup.
                If bCanCreatePO Then
                    Me.cbxCreatePO.Enabled = True
                    Me.RadSearchBoxVendor.Enabled = True
                    Me.RadSearchBoxPOClass.Enabled = True
                End If
            End If

        End If


    End Sub 'Page_Load

    Private Sub LoadDataForRadGrid1(ByVal strRENVARELConnect As String)
        RadGrid1.DataSource = GetDataTable(strRENVARELConnect)
    End Sub

    ''' <summary>
    ''' Loads the ID and description of each selected activity into a new DataTable over its own
    ''' connection. The Using blocks close the adapter and the connection even if Fill throws.
    ''' </summary>
    Public Function GetDataTable(ByVal strRENVARELConnect As String) As DataTable
        Dim temptable As New DataTable()

        Dim query As String = "SELECT ActivityID, Description FROM Results_Activities WHERE ActivityID in (" + l_strQueryID + ")"

        Using connection As New SqlClient.SqlConnection(strRENVARELConnect)
            connection.Open()

            'Fill Content Table
            Using cmd As New SqlClient.SqlDataAdapter(query, connection)
                cmd.Fill(temptable)
            End Using
        End Using

        Return temptable

    End Function

    ''' <summary>
    ''' The PO step needs both a successful field update and a ticked checkbox. A vendor value that
    ''' Val reads as 0 or less produces a message and no PO.
    ''' </summary>
    Protected Sub btnUpdate_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim _bUpdateOK As Boolean

        _bUpdateOK = UpdateFields()

        If _bUpdateOK And Me.cbxCreatePO.Checked Then
            If Val(Me.hfVendor.Value) > 0 Then
                ConvertActivities2PurchaseOrder(Me.l_strQueryID, CInt(Me.hfVendor.Value), Me.hfPOClass.Value)
            Else
                Me.lblMessage.Text = "Please select a Vendor ID for the PO"
                Me.lblMessage.ForeColor = Color.Red
            End If
        End If
    End Sub


    ''' <summary>
    ''' Applies the chosen assignee, project and start date/time to every selected activity, one
    ''' UPDATE per row. Returns False only when an exception is caught, and True otherwise,
    ''' including when nothing was selected to change.
    ''' </summary>
    Private Function UpdateFields() As Boolean
        Dim strConn As String
        Dim _dtpNewStartDate As DateTime
        Dim _strStartDate As String = String.Empty
        Dim _strStartTime As String = String.Empty

        Try
            ' The start date is optional. When it is chosen, the date part becomes "yyyy-MM-dd"
            ' and the time part a short time string in the current culture.
            If Not IsNothing(Me.dtpStartDateTime.DbSelectedDate) Then
                _dtpNewStartDate = Me.dtpStartDateTime.DbSelectedDate
                _strStartDate = _dtpNewStartDate.ToString("yyyy-MM-dd")
                Dim _prevStartTime As TimeSpan = _dtpNewStartDate.TimeOfDay
                _strStartTime = _dtpNewStartDate.ToShortTimeString
            End If


            ' Skips the database entirely when no assignee, start date or project was given.
            If Not String.IsNullOrEmpty(hfAssignedTo.Value) OrElse Not String.IsNullOrEmpty(_strStartDate) OrElse Not String.IsNullOrEmpty(_strStartTime) OrElse Not String.IsNullOrEmpty(hfProject.Value) Then
                strConn = SecurityHTML.BuildRENVARELConnectionString(Sys)
                Dim temptable As New DataTable()
                ' Each row's stored duration is needed to move its end together with its new
                ' start.
                Dim query As String = "Select ActivityID, DurationTotal, StartDate, StartTime, StartDateTime, EndDate, EndTime, EndDateTime FROM Results_Activities WHERE ActivityID in (" + l_strQueryID + ")"
                Using connection As New SqlClient.SqlConnection(strConn)
                    connection.Open()

                    'Fill Content Table
                    Using cmd As New SqlClient.SqlDataAdapter(query, connection)
                        cmd.Fill(temptable)
                    End Using
                End Using

                ' The new end is the new start plus DurationTotal minutes. For example, a start at
                ' 09:00 with a duration of 90 gives an end at 10:30.
                For Each row As DataRow In temptable.Rows
                    Dim duration As Double
                    duration = CType(row("DurationTotal"), Double)
                    Dim _strEndDate As String = String.Empty
                    Dim _strEndTime As String = String.Empty
                    Dim _newEndDate As DateTime
                    If duration > 0 AndAlso Not IsNothing(_strStartDate) Then
                        _newEndDate = DateAdd(DateInterval.Minute, duration, _dtpNewStartDate)
                        _strEndDate = _newEndDate.ToString("yyyy-MM-dd")
                        _strEndTime = _newEndDate.ToShortTimeString
                    End If


                    Dim sbSQL As New StringBuilder
                    sbSQL.Append("UPDATE Results_Activities SET ")
                    If Not String.IsNullOrEmpty(hfAssignedTo.Value) Then
                        ' The subselect yields NULL when no SecUsers row has this UserID, so an
                        ' unknown ID clears AssignedTo instead of storing the raw text.
                        sbSQL.Append(" AssignedTo = (SELECT UserID FROM SecUsers WHERE UserID = '" + sqlEncode(hfAssignedTo.Value) + "'),")
                    End If

                    If Not String.IsNullOrEmpty(hfProject.Value) Then
                        ' Works the same way as the assignee: an unknown project code sets
                        ' CategoryCode to NULL.
                        sbSQL.Append(" CategoryCode =  (SELECT Code FROM Results_Projects WHERE Code = '" + sqlEncode(hfProject.Value) + "'),")
                    End If

                    ' Start and end columns are written only when a new start was chosen. A row
                    ' with no positive duration has its end columns set to NULL.
                    If Not String.IsNullOrEmpty(_strStartDate) Then
                        sbSQL.Append(" StartDate = '" + _strStartDate + "',")
                        sbSQL.Append(" StartTime = '" + _strStartTime + "',")
                        sbSQL.Append(" StartDateTime = '" + _dtpNewStartDate.ToString + "',")
                        If Not String.IsNullOrEmpty(_strEndDate) Then
                            sbSQL.Append(" EndDate = '" + _strEndDate + "',")
                            sbSQL.Append(" EndTime = '" + _strEndTime + "',")
                            sbSQL.Append(" EndDateTime = '" + _newEndDate.ToString + "',")
                        Else
                            sbSQL.Append(" EndDate = NULL,")
                            sbSQL.Append(" EndTime = NULL,")
                            sbSQL.Append(" EndDateTime = NULL,")
                        End If
                    End If
                    ' Each SET clause ends with a comma. When at least one clause was added, the
                    ' last comma is removed and the audit columns are appended with leading
                    ' commas, which keeps the SQL valid.
                    If sbSQL.ToString.EndsWith(",") Then
                        sbSQL.Remove(sbSQL.Length - 1, 1)
                        sbSQL.Append(" ,UpdatedOn = '" & DateTime.Now & "'")
                        sbSQL.Append(" ,UpdatedBy = '" & sqlEncode(Sys.objSecurity.UserID) & "'")
                        sbSQL.Append(" WHERE ActivityID = " & row("ActivityId"))
                        Sys.objCommonDB.ExecuteSQL(sbSQL.ToString)
                    End If

                Next
                ' The success message is set once, after every row has been processed.
                Me.lblMessage.Text = "Update completed successfully."
                Me.lblMessage.ForeColor = Color.Green
            End If
        Catch ex As Exception
            Me.lblMessage.Text = "Error updating activities."
            Me.lblMessage.ForeColor = Color.Red
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Builds one purchase order for the vendor from all activities in v_strIDs. It writes the
    ''' header first, then flags the activities, then adds one detail line per activity. The header
    ''' totals start at zero and grow as each line is saved.
    ''' </summary>
    Sub ConvertActivities2PurchaseOrder(ByVal v_strIDs As String, ByVal v_intVendorID As Integer, ByVal v_strClass As String)
        Dim sql As String
        Dim ars_Header As Arrayset = Nothing
        Dim ars_Detail As Arrayset = Nothing
        Dim intSeqCounter As Integer
        Dim sngToInv As Single
        Dim lngPurchaseOrderID As Integer
        Dim lngActivityID As Integer
        Dim oSW As New ScreenWizard.clsSW
        Dim intCounter As Integer = 0
        Dim strNewPONumber As String = ""
        Dim arsProj As Arrayset = Nothing
        Dim strCategoryCodeOK As String
        Dim sngSubTotal As Single
        Dim strCRFromCont As String = ""
        Dim strTerm As String

        ' Looks up the vendor contact. When no row matches, the method stops before any insert,
        ' with a message.
        sql = "Select InvTaxRate, InvTerm, ContactSalesRep from Results_Contacts where ContactID = " & v_intVendorID
        Sys.objCommonDB.OpenArraySet(sql, ars_Header)
        If ars_Header.EOF Then
            Me.lblMessage.Text = "Invalid Contact ID for the Vendor.  Please try again " & v_intVendorID
            Me.lblMessage.ForeColor = Color.Red
            Exit Sub
        End If

        sngSubTotal = 0

        strTerm = NullB(ars_Header.Fields(2).value)

        If (Sys.Customer.Equals("ZALTEMEX")) Then
            strCRFromCont = NullB(ars_Header.Fields("ContactSalesRep").value)
        End If
        ars_Header = Nothing

        ' Each activity's DurationTotal is divided by 60 to give the quantity to order, ToInv; for
        ' example, 120 becomes 2.
        sql = "SELECT ActivityID as DetailID, DurationTotal/60  AS ToInv, CategoryCode,  "
        sql &= " ActivityType "
        sql &= " From Results_Activities"
        sql &= " Where ActivityID In (" & v_strIDs & ")"
        Sys.objCommonDB.OpenArraySet(sql, ars_Detail)

        ' The new PO ID comes from the sequence table before any insert.
        lngPurchaseOrderID = UtilityDB.NewSeqID(Sys.objCommonDB, "Results_PurchaseOrders",
            "PurchaseOrderID", "SeqNumbers", "Results_PurchaseOrders", False)

        'set up the custom screen field values and add to the object
        strCategoryCodeOK = NullB(ars_Detail.Fields("CategoryCode").Value)
        ' Page_Load enables PO creation only when the selected activities share one CategoryCode,
        ' so the first row's code stands for all of them. That project's AssociateID becomes the
        ' ship-to associate.
        If (strCategoryCodeOK <> "") Then
            GetProjectNameFromCode(strCategoryCodeOK, "", arsProj)
            intCounter = arsProj.Fields("AssociateID").value
        End If
        'define the header screen wizard information
        AddSWField(oSW, strTerm, "Term")
        AddSWField(oSW, "", "ShipVia")
        AddSWField(oSW, "", "FOB")
        AddSWField(oSW, strCRFromCont, "SalesRep")
        AddSWField(oSW, strCategoryCodeOK, "CategoryCode")
        AddSWField(oSW, "0", "BillToAssociateID")
        AddSWField(oSW, intCounter, "ShipToAssociateID")
        AddSWField(oSW, v_intVendorID, "ContactID")
        AddSWField(oSW, "", "Remarks")
        AddSWField(oSW, "", "Notes")
        AddSWField(oSW, v_strClass, "ClassCode")

        'define the first detail screen wizard information
        AddSWField(oSW, ars_Detail.Fields("DetailID").value, "ActivityID")
        'add the common data for all the rows

        sql = "INSERT INTO Results_PurchaseOrders (PurchaseOrderID, OpenPurchaseOrder, ContactID, OrderDate, CategoryCode, SalesRep, Term, ShipVia, FOB, TaxRate, TotalWeight, DiscountRate, TotalAmount, TaxableAmount, TaxAmount, PaymentAmount, BalanceDueAmount, BillToAssociateID, ShipToAssociateID,LinkedContactID, Remarks, Notes, ClassCode, AddedBy, AddedOn, UpdatedBy, UpdatedOn,  ConvertedFromActivitiesOn, ConvertedFromActivitiesBy ) VALUES (" & lngPurchaseOrderID & ", " &
            "'Y', " &
            v_intVendorID & ", " &
            SQLDate(Sys.DBType, Date.Today) & ", " &
            SQLString(oSW.Fields("CategoryCode").Value) & ", " &
            SQLString(oSW.Fields("SalesRep").Value) & ", " &
            SQLString(oSW.Fields("Term").Value) & ", " &
            SQLString(oSW.Fields("ShipVia").Value) & ", " &
            SQLString(oSW.Fields("FOB").Value) & ", " &
            sngSubTotal & ", " &
        " 0, " &
        "0, " &   'discount is per PO, even though detail doesnt reflect it
        "0, " &
        "0, " &
        "0, " &
        "0, " &
        "0, 0, " &
        oSW.Fields("BillToAssociateID").Value & ", " &
        oSW.Fields("ShipToAssociateID").Value & "," &
        oSW.Fields("ContactID").Value & ", " &
            SQLString(oSW.Fields("Remarks").Value) & ", " &
            SQLString(oSW.Fields("Notes").Value) & ", " &
            SQLString(oSW.Fields("ClassCode").Value) & ", " &
            SQLString(Sys.objSecurity.ProperUserID) & ", " &
            SQLDate(Sys.DBType, Date.Now, Date.Now) & ", " &
            SQLString(Sys.objSecurity.ProperUserID) & ", " &
            SQLDate(Sys.DBType, Date.Now, Date.Now) & ", " &
            SQLDate(Sys.DBType, Date.Now, Date.Now) & ", " &
            SQLString(Sys.objSecurity.ProperUserID) & " )"
        Sys.objCommonDB.ExecuteSQL(sql)

        ' All selected activities get the new PO ID in one statement, before any detail line is
        ' written.
        sql = "UPDATE Results_Activities SET ConvertedToPOID = " & lngPurchaseOrderID & ","
        sql &= " ConvertedToPOBy = " & SQLString(Sys.objSecurity.ProperUserID) & ","
        sql &= " ConvertedToPOOn = " & SQLDate(Sys.DBType, Date.Now, Date.Now) & ","
        sql &= " UpdatedBy = " & SQLString(Sys.objSecurity.ProperUserID) & ", UpdatedOn = " & SQLDate(Sys.DBType, Date.Now, Date.Now)
        sql &= " WHERE ActivityID In (" & v_strIDs & ")"
        Sys.objCommonDB.ExecuteSQL(sql)

        intSeqCounter = 0
        ' The cursor is rewound because the first row was already read above.
        ars_Detail.MoveFirst()
        While Not ars_Detail.EOF
            lngActivityID = ars_Detail.Fields("DetailID").value
            'round the value on the hours to 4 decimal places, adjust throughout
            sngToInv = System.Math.Round(ars_Detail.Fields("ToInv").value, 4)
            ' The counter runs 1, 2, 3, and ActivityToPurchaseOrder stores ten times it as
            ' PrintSequence (10, 20, 30), in the order the rows were returned.
            intSeqCounter = intSeqCounter + 1
            ActivityToPurchaseOrder(lngPurchaseOrderID, lngActivityID, sngToInv, sngSubTotal, v_intVendorID, intSeqCounter)
            ars_Detail.MoveNext()
        End While

        lblMessage.Text = "Purchase Order " & lngPurchaseOrderID & " has been added!"
        Me.lblMessage.ForeColor = Color.Green
    End Sub

    ''' <summary>
    ''' Wraps a value and a name in an SWField and adds it to the wizard's Fields collection under
    ''' that name, so the value can later be read with Fields(name).
    ''' </summary>
    Sub AddSWField(ByRef SWObj As ScreenWizard.clsSW, ByVal SWFValue As Object, ByVal SWFName As String)
        Dim oSWF As ScreenWizard.SWField

        oSWF = New ScreenWizard.SWField
        oSWF.Value = SWFValue
        oSWF.Name = SWFName
        SWObj.Fields.Add(oSWF, oSWF.Name)
    End Sub

    ''' <summary>
    ''' Returns the project name for a code, or the code itself when no project matches. When a
    ''' project is found, the open arrayset is handed back through r_arsProj. o_strOtherFields is
    ''' appended directly after AssociateID in the column list, so any extra columns must begin with
    ''' a comma.
    ''' </summary>
    Function GetProjectNameFromCode(ByVal v_strCode As String, ByVal r_strProjAssocName As Object, Optional ByRef r_arsProj As Arrayset = Nothing, Optional ByRef o_strOtherFields As String = "") As String
        Dim ars As Arrayset = Nothing
        Dim sql As String
        Dim blnProjFound As Boolean

        GetProjectNameFromCode = v_strCode

        sql = "SELECT Results_Projects.PROJECTNAME, Results_ContactAssociates.DisplayName, Results_Projects.ContactID, "
        sql &= "Results_Projects.AssociateID " & o_strOtherFields
        sql &= " FROM Results_Projects LEFT JOIN Results_ContactAssociates ON Results_Projects.ASSOCIATEID = Results_ContactAssociates.AssociateID "
        sql &= " WHERE Results_Projects.Code = " & SQLString(v_strCode)
        blnProjFound = Sys.objCommonDB.OpenArraySet(sql, ars)

        If (blnProjFound) Then
            GetProjectNameFromCode = ars.Fields(1).Value
            r_strProjAssocName = ars.Fields(2).Value
            'return the arrayset
            r_arsProj = ars
        End If

    End Function

    ''' <summary>
    ''' Inserts one purchase order detail line for a single activity, priced from the product whose
    ''' ProductCode equals the activity's ActivityType. It then passes the new line to
    ''' SavePurchaseOrdersDetail so the header totals take it in.
    ''' </summary>
    Sub ActivityToPurchaseOrder(ByVal v_lngPurchaseOrderID As Integer, ByVal v_lngActivityID As Integer, ByVal v_sngQtyOrdered As Single,
        ByVal v_dblTaxRate As Double, ByVal v_intVendorID As Integer, ByVal v_intLineCount As Integer)

        Dim sql As String
        Dim ars_Header As Arrayset = Nothing
        Dim ars_Detail As Arrayset = Nothing
        Dim lngPurchaseOrdersDetailID As Integer
        Dim dblTotalPrice As Double
        Dim dblUnitPrice As Double
        Dim strTaxable As String
        Dim sngTotalWeight As Single
        Dim dblTaxAmount As Double
        Dim sngQtyShipped As Single
        Dim r_arsPurchaseOrderDetail As Arrayset = Nothing

        sql = "SELECT Results_Activities.*, Results_Products.Price as UnitPrice, Results_Products.Cost as CostAtPOS, "
        sql &= "Results_Products.Weight, Results_Products.UnitOfMeasure, Results_Activities.Description as ProdDescr, "
        sql &= "Results_Activities.Notes as ProdRemarks "
        sql &= "From Results_Activities Left Join Results_Products on Results_Activities.ActivityType = Results_Products.ProductCode "
        sql &= " where ActivityID = " & v_lngActivityID

        ' From here on, any runtime error shows a message and continues at the next statement.
        On Error GoTo SQL_Error
        Sys.objCommonDB.OpenArraySet(sql, ars_Detail)

        sngQtyShipped = v_sngQtyOrdered
        ' Line weight is the quantity times the product weight, rounded to 4 places. For example,
        ' 1.5 × 2.0 = 3. A NULL weight counts as 0.
        sngTotalWeight = System.Math.Round(v_sngQtyOrdered * NullZ(ars_Detail.Fields("Weight").Value), 4) 'TotalWeight calculations

        ' The header is re-read so the line takes its ClassCode and SalesRep from the PO that was
        ' just inserted.
        sql = "Select * from Results_PurchaseOrders where PurchaseOrderID = " & v_lngPurchaseOrderID
        Sys.objCommonDB.OpenArraySet(sql, ars_Header)

        'Note:  this is the Product price for the product - use the fields from (dblUnitPrice, dblTotalPrice)
        lngPurchaseOrdersDetailID = UtilityDB.NewSeqID(Sys.objCommonDB, "Results_PurchaseOrdersDetail",
                "PurchaseOrdersDetailID", "SeqNumbers", "Results_PurchaseOrdersDetails", False)

        'Ok, start the actual calculations
        dblUnitPrice = IIf(NullZ(ars_Detail.Fields("CostAtPOS").Value) > 0, NullZ(ars_Detail.Fields("CostAtPOS").Value),
            NullZ(ars_Detail.Fields("UnitPrice").Value))

        ' The unit price is the product cost when that is above 0, otherwise the product price.
        ' For example, with cost 0, price 40 and quantity 1.5, the unit price is 40 and the total
        ' is Round(60, 2) = 60.
        dblTotalPrice = System.Math.Round(v_sngQtyOrdered * dblUnitPrice, 2)
        strTaxable = "N"        ' no taxes on this item
        dblTaxAmount = 0      'there is nothing added to the tax amount for the SalesOrder 07/27/2009

        sql = "INSERT INTO Results_PurchaseOrdersDetail (PurchaseOrdersDetailID, " &
            "PurchaseOrderID, " &
            "ContactID, " &
            "CustContactID, " &
            "CategoryCode, " &
            "PrintSequence, " &
            "ProductCode, " &
            "OrderedDate, " &
            "Description, " &
            "UnitOfMeasure, " &
            "TotalWeight, " &
            "QtyOrdered, " &
            "QtyShipped, " &
            "DiscountRate, " &
            "UnitPrice, " &
            "CostAtPOS, " &
            "TotalPrice, " &
            "Taxable, " &
            "ClassCode, " &
            "AddedBy, " &
            "AddedOn, " &
            "UpdatedBy, " &
            "UpdatedOn, " &
            "TaxAmount, " &
            "FromActivityID, " &
            "Remarks, " &
            "SalesRep " &
            " ) VALUES (" & lngPurchaseOrdersDetailID & ", " &
            v_lngPurchaseOrderID & ", " &
            v_intVendorID & ", " &
            ars_Detail.Fields("ContactID").Value & ", " &
            SQLString(ars_Detail.Fields("CategoryCode").Value) & ", " &
            v_intLineCount * 10 & ", " &
            SQLString(ars_Detail.Fields("ActivityType").Value) & ", " &
            SQLDate(Sys.DBType, Date.Now) & ", " &
            SQLString(ars_Detail.Fields("ProdDescr").Value) & ", " &
            SQLString(ars_Detail.Fields("UnitOfMeasure").Value) & ", " &
            sngTotalWeight & ", " &
            v_sngQtyOrdered & ", " &
            sngQtyShipped & ", " &
            "0, " &   'discount is per PO, even though detail doesnt reflect it
            dblUnitPrice & ", " &
            "0, " &
            dblTotalPrice & ", " &
            SQLString(strTaxable) & ", " &
            SQLString(ars_Header.Fields("ClassCode").Value) & ", " &
            SQLString(Sys.objSecurity.ProperUserID) & ", " &
            SQLDate(Sys.DBType, Date.Now, Date.Now) & ", " &
            SQLString(Sys.objSecurity.ProperUserID) & ", " &
            SQLDate(Sys.DBType, Date.Now, Date.Now) & ", " &
            dblTaxAmount & ", " &
            v_lngActivityID & "," &
            SQLString(ars_Detail.Fields("ProdRemarks").Value) & ", " &
            SQLString(ars_Header.Fields("SalesRep").Value) & ")"

        On Error GoTo SQL_Error

        Sys.objCommonDB.ExecuteSQL(sql)

        ' Switches the error handler off, so errors from here on go to the caller.
        On Error GoTo 0
        'update the working POD record with any information
        ' - added Remarks for costs being added in - 2/17/2012
        sql = "SELECT *, 0 As Dbl_OldQtyOrdered, 0 As Dbl_OldQtyShipped, 0 As Dbl_OldTotalPrice, 0 As Dbl_OldTaxAmount, 'N' As Dbl_OldTaxable, 'N' As str_TrackQty " &
            "FROM Results_PurchaseOrdersDetail " &
            "WHERE PurchaseOrdersDetailID = " & lngPurchaseOrdersDetailID
        ' The line is read back with zero "old" quantity, price and tax columns.
        ' SavePurchaseOrdersDetail then treats it as brand new and adds its full TotalPrice to the
        ' header.
        If (Sys.objCommonDB.OpenArraySet(sql, r_arsPurchaseOrderDetail)) Then
            SavePurchaseOrdersDetail(r_arsPurchaseOrderDetail, "ADD")
        End If
        Exit Sub

' Resume Next continues after the failing statement, so the later steps still run after the
' message is set.
SQL_Error:
        Me.lblMessage.Text = "SQL A2PO Problem: " & Err.Description
        Me.lblMessage.ForeColor = Color.Red
        If fnVELRIVIATesting() Then Stop
        Resume Next

    End Sub

    ''' <summary>
    ''' Moves the header totals by the change that one detail line brings. The price change is the
    ''' line's TotalPrice minus Dbl_OldTotalPrice. Tax and taxable amounts come from the sums over
    ''' the PO's lines marked Taxable = 'Y', and for "DEL" the line's own taxable values are
    ''' subtracted from those sums.
    ''' </summary>
    Sub SavePurchaseOrdersDetail(ByVal r_arsValues As Object, ByVal v_strActivity As String)

        'v_strActivity tells whether a record has been added, deleted, or just plain updated
        'make sure and do certain things with certain activities

        Dim sql As String

        'update the UpdateDate on the header so we know that something has changed.
        SetUpdatedInfo("Results_PurchaseOrders", "PurchaseOrderID", r_arsValues.Fields("PurchaseOrderID").Value, "", False)

        'Check to see if we are deleting or adding a PO or updating.  Check the information to be sure

        Dim strFld As String
        Dim strCurrTotWt As String
        Dim dblHeaderTAX_AM As Double
        Dim dblHeaderTaxableAmount As Double

        Dim dblTotalPrice As Double
        Dim arsTaxAmt As Arrayset = Nothing

        ' For a new line, the old price is 0, so the full price counts. NumericCheck turns a
        ' missing or non-numeric old value into 0.
        dblTotalPrice = Math.Round(r_arsValues.Fields("TotalPrice").Value - NumericCheck(r_arsValues.Fields("Dbl_OldTotalPrice").Value), 2)

        strFld = "SELECT Sum(TotalPrice) As SumTaxableAmount, Sum(TaxAmount) as SumTaxAmount " &
            "FROM Results_PurchaseOrdersDetail " &
            "WHERE PurchaseOrderID = " & r_arsValues.Fields("PurchaseOrderID").Value & " AND Taxable = 'Y'"

        dblHeaderTaxableAmount = 0

        If Sys.objCommonDB.OpenArraySet(strFld, arsTaxAmt) Then
            If (Not arsTaxAmt.IsEmptySet) Then
                dblHeaderTaxableAmount = arsTaxAmt.Fields("SumTaxableAmount").Value
                dblHeaderTAX_AM = arsTaxAmt.Fields("SumTaxAmount").Value

            End If
        End If

        If v_strActivity = "DEL" Then
            'need to calculate the loss to the header in TAX_AM and subtract from the TAX_AM at the order level
            'taxable amount for the tax calculation is what is on the salesorderdetail line, totalprice  
            strFld = "SELECT TotalPrice As TaxableAmount, TaxAmount " &
                "FROM Results_PurchaseOrdersDetail " &
                "WHERE PurchaseOrdersDetailID = " & r_arsValues.Fields("PurchaseOrdersDetailID").Value & " AND Taxable = 'Y'"
            If Sys.objCommonDB.OpenArraySet(strFld, arsTaxAmt) Then
                If (Not arsTaxAmt.IsEmptySet) Then
                    dblHeaderTaxableAmount = dblHeaderTaxableAmount - arsTaxAmt.Fields("TaxableAmount").Value
                    dblHeaderTAX_AM = dblHeaderTAX_AM - arsTaxAmt.Fields("TaxAmount").Value
                End If
            End If
        End If

        dblHeaderTAX_AM = Math.Round(dblHeaderTAX_AM, 2)

        'update the total weight, and totalamount and tax amount with any changes
        sql = "UPDATE Results_PurchaseOrders " &
            "SET TaxAmount = TaxAmount + " & dblHeaderTAX_AM & ", " &
            "TaxableAmount = " & dblHeaderTaxableAmount & ", " &
            "TotalAmount = TotalAmount - TaxAmount + " & (dblTotalPrice + dblHeaderTAX_AM) & ", " &
            "BalanceDueAmount = BalanceDueAmount - TaxAmount + " & (dblTotalPrice + dblHeaderTAX_AM) & ", " &
            "TotalWeight = *TotalWeightCalc* , UpdatedBy = " & SQLString(Sys.objSecurity.ProperUserID) & ", UpdatedOn = " &
            SQLDate(Sys.DBType, Date.Now, Date.Now) & " WHERE PurchaseOrderID = " & CStr(r_arsValues.Fields("PurchaseOrderID").Value)
        ' The placeholder is replaced with a subquery. TotalWeight is therefore recomputed as the
        ' sum of all detail weights for the PO, not adjusted by a difference.
        strCurrTotWt = Replace(sql, "*TotalWeightCalc*", "(select sum(TotalWeight) from Results_PurchaseOrdersDetail Where PurchaseOrderID = " & CStr(r_arsValues.Fields("PurchaseOrderID").Value) & ") ")
        Sys.objCommonDB.ExecuteSQL(strCurrTotWt)

    End Sub
    ''' <summary>
    ''' Stamps UpdatedBy and UpdatedOn, and optionally AddedBy and AddedOn, on one row. The row is
    ''' matched by v_intRecID when v_strRecID is empty and the ID is non-zero, or by the quoted
    ''' v_strRecID when the ID is 0. If both or neither are given, no statement runs.
    ''' </summary>
    Sub SetUpdatedInfo(ByVal v_strTable As String, ByVal v_strIDField As String, ByVal v_intRecID As Integer, ByVal v_strRecID As String, ByVal v_blnAddedInfoAlso As Boolean)

        Dim strSQL As String

        On Error GoTo SQL_Error

        strSQL = "Update " & v_strTable & " set UpdatedBy = " & SQLString(Sys.objSecurity.ProperUserID) & ", UpdatedOn = " & SQLDate(Sys.DBType, Date.Now, Date.Now)
        If (v_blnAddedInfoAlso) Then strSQL = strSQL & ", AddedBy = " & SQLString(Sys.objSecurity.ProperUserID) & ", AddedOn = " & SQLDate(Sys.DBType, Date.Now, Date.Now)
        If (v_strRecID = "" And Not v_intRecID = 0) Then
            strSQL = strSQL & " WHERE " & v_strIDField & " = " & v_intRecID
            Sys.objCommonDB.ExecuteSQL(strSQL)
        End If
        If (Not v_strRecID = "" And v_intRecID = 0) Then
            strSQL = strSQL & " WHERE " & v_strIDField & " = " & SQLString(v_strRecID) 'ecode is not an integer, so needs !!SQLString()
            Sys.objCommonDB.ExecuteSQL(strSQL)
        End If

        Exit Sub

SQL_Error:

        lblMessage.Text = "Unexpected error in Set Updated Info: " & Err.Description
        lblMessage.ForeColor = Color.Red
        ' When fnVELRIVIATesting returns True, Resume retries the failing statement. Otherwise
        ' Resume Next carries on after it.
        If fnVELRIVIATesting() Then Resume

        Resume Next

    End Sub

    ''' <summary>
    ''' Returns 0 for DBNull or for any value IsNumeric rejects, and otherwise the value itself
    ''' converted to Double. For example, "abc" gives 0 and "12.5" gives 12.5.
    ''' </summary>
    Function NumericCheck(ByVal value As Object) As Double
        NumericCheck = IIf(IsDBNull(value) Or Not IsNumeric(value), 0, value)
    End Function

End Class
