Imports System.IO
Imports System.Web
Imports System.Web.SessionState
Imports CommonDBLayer
Imports CommonSystem
Imports Xunit

' 061, the site's shared code, against the MariaDB DSN `Results` (db/setup) and the stand-ins in stubs/.
Public Class SiteTests
    Shared Sub New()
        File.WriteAllText("tsheets-tests.ini", "ODBCDSName=Results" & vbCrLf & "ODBCUserID=results" & vbCrLf & "ODBCPassword=results" & vbCrLf)
    End Sub

    Friend Shared Function Db() As clsCommonDBLayer
        Dim layer = New clsCommonDBLayer With {.ConnectionType = clsCommonDBLayer.ConnectionTypeType.DBNetwork, .ODBCDSName = "Results", .ODBCUserID = "results", .ODBCPassword = "results"}
        layer.DefNullString = "" : layer.DefNullNumeric = 0
        Return layer
    End Function

    Friend Shared Sub Exec(ParamArray sql As String())
        Dim layer = Db()
        For Each s In sql : Assert.True(layer.ExecuteSQL(s), s) : Next
    End Sub

    Friend Shared Function Sys() As clsSystem
        Dim made = New clsSystem With {.INIFile = "tsheets-tests.ini"}
        made.LoadConfiguration()
        made.objCommonDB = Db()
        made.DBType = clsSystem.DBTypeType.DBSqlServer ' as ResultsCommon.SetCommonDBConnection sets it for the site's database
        made.objSecurity = New clsSecurity With {.objCommonDB = made.objCommonDB}
        Return made
    End Function

    ' A user JDOE (number 7, password SECRET) of group 3, and the ADMIN user, as the security tables hold them.
    Friend Shared Sub Users()
        Dim c As Func(Of String, String) = Function(s) Utility.xx_crypt(s)
        Exec("DELETE FROM SecUsers", "DELETE FROM SecGroups", "DELETE FROM SecNodes", "DELETE FROM SecAccess", "DELETE FROM SecGroupUsers",
            $"INSERT INTO SecUsers (UserID, Field1, Field2, Field3, Field4, Field5, Field6, Field8, Field9, LoginAllowed, ValroRix, WAM) VALUES " &
            $"('JDoe', '{c("7")}', '{c("John")}', '{c("Doe")}', '{c("JDOE")}', '{c("N")}', '{c("SECRET")}', 'Y', '{c("3")}', 'Y', 1, 0), " &
            $"('Admin', '{c("1")}', '{c("Admin")}', '{c("Admin")}', '{c("ADMIN")}', '{c("N")}', '{c("ADMINPW")}', 'Y', '{c("1")}', 'Y', 1, 0)",
            $"INSERT INTO SecGroups (Field1, Field2) VALUES ('{c("3")}', '{c("Sales")}'), ('{c("1")}', '{c("Administrators")}')",
            $"INSERT INTO SecNodes (Field1, Field3) VALUES ('{c("1020")}', '{c("&Attachments")}')",
            $"INSERT INTO SecAccess (Field1, Field2, Field3) VALUES ('{c("1020")}', '{c("3")}', '{c("N")}')",
            $"INSERT INTO SecGroupUsers (Field1, Field2) VALUES ('{c("3")}', '{c("7")}')")
    End Sub

    <Fact>
    Public Sub ValidUserLogsInTheUserAndRefusesAWrongPassword()
        Users()
        Dim theSys = Sys()
        Dim msg As String = ""
        Assert.True(SecurityHTML.ValidUser(theSys, "jdoe", "secret", "", msg))
        Assert.Equal("JDoe", theSys.objSecurity.ProperUserID)
        Assert.Equal(7, theSys.objSecurity.UserNbr)
        Assert.Equal("John", theSys.objSecurity.FirstName)
        Assert.False(theSys.objSecurity.SystemAdmin)

        Dim other = Sys()
        Assert.False(SecurityHTML.ValidUser(other, "jdoe", "wrong", "", msg))
        Assert.False(SecurityHTML.ValidUser(other, "nobody", "secret", "", msg))
    End Sub

    <Fact>
    Public Sub AnEncryptedPasswordRequiredFlagStillAsksForThePassword()
        Users()
        Exec($"UPDATE SecUsers SET Field8 = '{Utility.xx_crypt("Y")}' WHERE UserID = 'JDoe'") ' as InitPass writes the flag
        Dim msg As String = ""
        Assert.False(SecurityHTML.ValidUser(Sys(), "jdoe", "wrong", "", msg))
        Assert.True(SecurityHTML.ValidUser(Sys(), "jdoe", "secret", "", msg))
    End Sub

    <Fact>
    Public Sub UdfTabsFollowTheUsersNodesAndTheLicence()
        Users()
        Dim theSys = Sys()
        Dim msg As String = ""
        Assert.True(SecurityHTML.ValidUser(theSys, "jdoe", "secret", "", msg))
        Dim enabled As Boolean = True, visible As Boolean = True
        Lib_SW_Results.SWUDFTab(theSys, TableConstants.DB_INVOICE, "Attachments", enabled, visible)
        Assert.True(enabled)
        ' No licence row: the options pack is not installed, so the invoice tab stays disabled.
        Lib_SW_Results.SWUDFTab(theSys, TableConstants.DB_INVOICE, "Invoices", enabled, visible)
        Assert.False(enabled)

        Exec("DELETE FROM SecAccess")
        Dim refused = Sys()
        Assert.True(SecurityHTML.ValidUser(refused, "jdoe", "secret", "", msg))
        enabled = True
        Lib_SW_Results.SWUDFTab(refused, TableConstants.DB_INVOICE, "Attachments", enabled, visible)
        Assert.False(enabled)
    End Sub

    <Fact>
    Public Sub BeforeDeleteKeepsTheAdminUser()
        Users()
        Dim theSys = Sys()
        Dim ok As Boolean = True
        Lib_SW_Results.SWJustBeforeDelete(theSys, CLng(TblNum.Users), "UserID", "Admin", ok)
        Assert.False(ok)
        Assert.Contains("Admin", theSys.m_strErrors)

        ok = True
        Lib_SW_Results.SWJustBeforeDelete(theSys, CLng(TblNum.Users), "UserID", "JDoe", ok)
        Assert.True(ok)
    End Sub

    <Fact>
    Public Sub ANewUserGetsTheNextUserNumberAndTheAllUsersGroup()
        Users()
        Exec("DELETE FROM SeqNumbers", "INSERT INTO SeqNumbers (UserNbr) VALUES (7)", $"INSERT INTO SecGroups (Field1, Field2) VALUES ('{Utility.xx_crypt("9")}', '{Utility.xx_crypt("All_Users")}')")
        Dim theSys = Sys()
        theSys.objSecurity.ProperUserID = "JDoe"
        Dim sw = New ScreenWizard.clsSW()
        For Each name In New String() {"Field1", "Field9", "AddedOn", "AddedBy"} : sw.Fields.Add(New ScreenWizard.SWField With {.Name = name}, name) : Next
        Lib_SW_Results.SWBeforeNew(theSys, CLng(TblNum.Users), sw)
        Assert.Equal("8", sw("Field1").Value)
        Assert.Equal("9", sw("Field9").Value)
        Assert.Equal("JDoe", sw("AddedBy").Value)
        Assert.True(sw("Field9").Changed)
    End Sub

    ' A record screen's buffer: the named fields with their values.
    Private Shared Function Record(ParamArray nameValues As Object()) As ScreenWizard.clsSW
        Dim sw = New ScreenWizard.clsSW()
        For i = 0 To nameValues.Length - 1 Step 2 : sw.Fields.Add(New ScreenWizard.SWField With {.Name = DirectCast(nameValues(i), String), .Value = nameValues(i + 1)}, DirectCast(nameValues(i), String)) : Next
        Return sw
    End Function

    Private Shared Function Row(sql As String) As Object()
        Dim rows = New Arrayset()
        Assert.True(Db().OpenArraySet(sql, rows), sql)
        Return Enumerable.Range(1, rows.Fields.Count).Select(Function(i) rows(i).Value).ToArray()
    End Function

    <Fact>
    Public Sub AnInvoiceLineTakesItsProductsPriceLessDiscountShipsWhatIsOnHandAndIsTaxed()
        Exec("DELETE FROM Results_Products", "DELETE FROM Results_Orders",
            "INSERT INTO Results_Products (ProductCode, ProductDescription, Price, Cost, Taxable, UnitOfMeasure, Weight, QtyOnHand, TrackQtyOnHand) VALUES ('WIDGET', 'Widget', 20, 8, 'Y', 'EA', 1.5, 3, 'Y')",
            "INSERT INTO Results_Orders (InvoiceID, TaxRate) VALUES (501, 8)")
        Dim theSys = Sys()
        Dim line = Record("InvoiceID", 501, "ProductCode", "WIDGET", "Description", "", "DiscountRate", 12.5, "QtyOrdered", 5, "UnitPrice", 0, "QtyShipped", 0, "QtyBackOrdered", 0,
            "TotalPrice", 0, "TotalWeight", 0, "TaxAmount", 0, "Taxable", "N", "CostAtPOS", 0, "UnitOfMeasure", "", "Dbl_OldQtyOrdered", 0, "Dbl_OldTotalPrice", 0, "Str_OldTaxable", "",
            "Dbl_OldTaxAmount", 0, "Str_DescChgd", "", "Dbl_QtyOnHand", 0, "Dbl_Weight", 0, "Str_TrackQty", "", "Dbl_Cost", 0, "Dbl_ProductPrice", 0)
        ' The product code lookup of the invoice line screen (SWButtonClick's PRODUCTCODE).
        Lib_SW_Results.RecalcOrdersDetail(theSys, CLng(TblNum.OrdersDetail), False, "PRODUCTCODE", line, "EDIT")
        Assert.Equal("Widget", line("Description").Value)
        Assert.Equal(New Double() {17.5, 3, 2, 87.5, 7.5, 7.0}, New String() {"UnitPrice", "QtyShipped", "QtyBackOrdered", "TotalPrice", "TotalWeight", "TaxAmount"}.Select(Function(f) Convert.ToDouble(line(f).Value)))
    End Sub

    <Fact>
    Public Sub SavingAnInvoiceLineUpdatesTheInvoiceTotalsTheStockAndTheCustomersBalance()
        Exec("DELETE FROM Results_Products", "DELETE FROM Results_Orders", "DELETE FROM Results_OrdersDetail", "DELETE FROM Results_Payments", "DELETE FROM Results_Contacts",
            "INSERT INTO Results_Contacts (ContactID) VALUES (77)",
            "INSERT INTO Results_Products (ProductCode, QtyOnHand, SoldQtyToDate) VALUES ('WIDGET', 3, 10)",
            "INSERT INTO Results_Orders (InvoiceID, ContactID, InvoiceDate, PaymentAmount) VALUES (501, 77, CURRENT_TIMESTAMP, 40)",
            "INSERT INTO Results_OrdersDetail (OrdersDetailID, InvoiceID, ContactID, ProductCode, QtyOrdered, QtyShipped, TotalPrice, Taxable, TaxAmount) VALUES (1, 501, 77, 'WIDGET', 5, 3, 87.5, 'Y', 7), (2, 501, 77, 'FEE', 1, 1, 12.5, 'N', 0)",
            "INSERT INTO Results_Payments (PaymentID, ContactID, InvoiceID, PaymentAmount, PaymentDate) VALUES (1, 77, 501, 40, CURRENT_TIMESTAMP)")
        Dim theSys = Sys()
        Dim line = Record("OrdersDetailID", 1, "InvoiceID", 501, "ContactID", 77, "ProductCode", "WIDGET", "QtyOrdered", 5, "QtyShipped", 3, "Str_TrackQty", "Y")
        Lib_SW_Results.SWJustAfterSave(theSys, CLng(TblNum.OrdersDetail), line, "ADD")
        Assert.Equal(New Double() {7.0, 87.5, 107, 67}, Row("SELECT TaxAmount, TaxableAmount, InvoiceAmount, BalanceDueAmount FROM Results_Orders").Select(AddressOf Convert.ToDouble))
        Assert.Equal(New Double() {15.0, 0}, Row("SELECT SoldQtyToDate, QtyOnHand FROM Results_Products").Select(AddressOf Convert.ToDouble))
        Assert.Equal(New Double() {1.0, 107, 40, 107, 40, 67}, Row("SELECT InvLastDetailAdded, InvHTDBilled, InvHTDPaid, InvYTDBilled, InvYTDPaid, InvBalanceDue FROM Results_Contacts").Select(AddressOf Convert.ToDouble))
    End Sub

    <Fact>
    Public Sub CompletingAnActivityMovesItsProjectOnAndLogsTheNewNotes()
        Exec("DELETE FROM Results_Activities", "DELETE FROM Results_Projects", "DELETE FROM Lookup_ActivityTypes",
            "INSERT INTO Results_Projects (Code, ProjectStage, Notes) VALUES ('P1', 'OPEN', 'Kick-off')",
            "INSERT INTO Lookup_ActivityTypes (Code, UpdateProjectStageTo) VALUES ('VISIT', 'DONE')",
            "INSERT INTO Results_Activities (ActivityID, CategoryCode, ActivityType, Completed, Notes) VALUES (5, 'P1', 'VISIT', 'N', 'Booked')")
        Dim theSys = Sys()
        Dim activity = Record("ActivityID", 5, "CategoryCode", "P1", "Completed", "Y", "Notes", "Met the client", "UpdatedBy", "JDoe")
        Lib_SW_Results.SWJustBeforeSave(theSys, 57, activity, "EDIT") ' 57: Activities
        Dim project = Row("SELECT ProjectStage, Notes FROM Results_Projects")
        Assert.Equal("DONE", project(0))
        Assert.Contains("(JDoe) - The Notes field was updated for Activity ID# 5", DirectCast(project(1), String))
        Assert.EndsWith("Kick-off", DirectCast(project(1), String))
    End Sub

    <Fact>
    Public Sub ANewActivitysNotesAreLoggedAboveTheProjectsNotes()
        Exec("DELETE FROM Results_Activities", "DELETE FROM Results_Projects", "DELETE FROM Lookup_ActivityTypes",
            "INSERT INTO Results_Projects (Code, ProjectStage, Notes) VALUES ('P1', 'OPEN', 'Kick-off')")
        Dim activity = Record("ActivityID", 0, "CategoryCode", "P1", "Completed", "N", "Notes", "First call", "UpdatedBy", "JDoe")
        Lib_SW_Results.SWJustBeforeSave(Sys(), 57, activity, "ADD") ' 57: Activities
        Dim notes = DirectCast(Row("SELECT Notes FROM Results_Projects")(0), String)
        Assert.Contains("(JDoe) - The Notes field was updated for Activity ID# 0", notes)
        Assert.EndsWith("Kick-off", notes)
    End Sub

    <Fact>
    Public Sub AProjectForAnUnknownContactOrAbove100PercentIsRefused()
        Exec("DELETE FROM Results_Contacts", "INSERT INTO Results_Contacts (ContactID) VALUES (77)")
        Dim theSys = Sys()
        theSys.objSecurity.ProperUserID = "JDoe"
        Dim project As ScreenWizard.clsSW = Nothing
        Dim Valid As Func(Of Integer, Integer, Boolean) =
            Function(contact, percent)
                project = Record("ContactID", contact, "PercentComplete", percent, "UpdatedOn", Nothing, "UpdatedBy", "")
                Dim ok As Boolean = True
                Lib_SW_Results.SWValidInput(theSys, 142, True, "", project, ok, "EDIT") ' 142: Projects
                Return ok
            End Function
        Assert.True(Valid(77, 50))
        Assert.Equal("JDoe", project("UpdatedBy").Value) ' a valid record is stamped
        Assert.False(Valid(78, 50))
        Assert.Contains("The Contact ID '78' is not Valid", theSys.m_strErrors)
        Assert.False(Valid(77, 101))
        Assert.StartsWith("Percent Complete should be between 0% and 100%", theSys.m_strErrors)
    End Sub

    <Fact>
    Public Sub AQuoteConvertedToAnInvoiceIsMarkedWithTheInvoice()
        Exec("DELETE FROM Results_Quotes", "DELETE FROM Results_QuotesDetail", "DELETE FROM Results_Orders", "DELETE FROM SeqNumbers", "INSERT INTO SeqNumbers (Results_Orders) VALUES (700)",
            "INSERT INTO Results_Quotes (QuoteID, ContactID, TaxRate, DiscountRate, BillToAssociateID, ShipToAssociateID, Remarks) VALUES (99, 77, 0, 0, 0, 0, 'Spring')")
        Dim theSys = Sys()
        theSys.objSecurity.ProperUserID = "JDoe"
        Dim invoice = Lib_SW_Results.Convert2Invoice(theSys, 99, False)
        Assert.StartsWith("Converted to Invoice # " & invoice & " by JDoe", CStr(Row("SELECT Remarks FROM Results_Quotes")(0)))
    End Sub

    <Fact>
    Public Sub ResavingAPurchaseOrderLineSetsTheOrdersTaxToItsLinesTax()
        Exec("DELETE FROM Results_PurchaseOrders", "DELETE FROM Results_PurchaseOrdersDetail",
            "INSERT INTO Results_PurchaseOrders (PurchaseOrderID, TaxAmount, TaxableAmount, TotalAmount, BalanceDueAmount) VALUES (601, 2, 25, 27, 27)",
            "INSERT INTO Results_PurchaseOrdersDetail (PurchaseOrdersDetailID, PurchaseOrderID, TotalPrice, Taxable, TaxAmount) VALUES (1, 601, 25, 'Y', 3)")
        ' The line is saved again with its price unchanged and its tax now 3.
        Lib_SW_Results.SavePurchaseOrdersDetail(Sys(), Record("PurchaseOrderID", 601, "TotalPrice", 25, "Dbl_OldTotalPrice", 25), "EDIT")
        Assert.Equal(New Double() {3.0, 25, 28, 28}, Row("SELECT TaxAmount, TaxableAmount, TotalAmount, BalanceDueAmount FROM Results_PurchaseOrders").Select(AddressOf Convert.ToDouble))
    End Sub

    <Fact>
    Public Sub ATrackedLinesNewQuantityShipsWhatIsOnHandAndBackOrdersTheRest()
        Exec("DELETE FROM Results_Products", "DELETE FROM Results_Orders",
            "INSERT INTO Results_Products (ProductCode, ProductDescription, Price, Taxable, QtyOnHand, TrackQtyOnHand) VALUES ('WIDGET', 'Widget', 20, 'N', 3, 'Y')",
            "INSERT INTO Results_Orders (InvoiceID, TaxRate) VALUES (501, 8)")
        Dim line = Record("InvoiceID", 501, "ProductCode", "WIDGET", "Description", "Widget", "DiscountRate", 0, "QtyOrdered", 5, "UnitPrice", 20, "QtyShipped", 1, "QtyBackOrdered", 0,
            "TotalPrice", 20, "TotalWeight", 0, "TaxAmount", 0, "Taxable", "N", "CostAtPOS", 0, "UnitOfMeasure", "", "Dbl_OldQtyOrdered", 0, "Dbl_OldTotalPrice", 0, "Str_OldTaxable", "",
            "Dbl_OldTaxAmount", 0, "Str_DescChgd", "", "Dbl_QtyOnHand", 0, "Dbl_Weight", 0, "Str_TrackQty", "", "Dbl_Cost", 0, "Dbl_ProductPrice", 0)
        Lib_SW_Results.RecalcOrdersDetail(Sys(), CLng(TblNum.OrdersDetail), False, "QTYORDERED", line, "EDIT")
        Assert.Equal(New Double() {3.0, 2}, New String() {"QtyShipped", "QtyBackOrdered"}.Select(Function(f) Convert.ToDouble(line(f).Value)))
    End Sub

    <Fact>
    Public Sub AProjectsEventButtonCarriesItsWholeCode()
        Dim action As String = ""
        Lib_SW_Results.SWButtonClick(Sys(), 142, "CMDEVENT", Record("Code", "O'Brien & Sons", "ContactID", 77), "", action) ' 142: Projects
        Assert.Contains("AutoEvent.aspx?CategoryCode=O%27Brien+%26+Sons&ContactID=77&", action)
    End Sub

    <Fact>
    Public Sub AnAssociatesFullNameButtonCarriesItsWholePrefix()
        Dim action As String = ""
        Lib_SW_Results.SWButtonClick(Sys(), 65, "CMD_FULL_NAME", Record("Prefix", "Mr & Mrs", "FIRSTNAME", "Ann", "MIDDLENAME", "", "LastName", "O'Brien", "Suffix", "",
            "FULLNAME", "", "SALUTATION", "", "DisplayName", "", "CompanyName", "O'Brien & Sons"), "", action) ' 65: Contact associates
        Assert.Contains("?PrefixforAssoc=Mr+%26+Mrs&FirstNameforAssoc=Ann&MiddleNameforAssoc=&", action)
    End Sub

    ' The week of 2 March shows the activity of its Wednesday, and not one that ended in January.
    <Fact>
    Public Sub TheCalendarWeekShowsItsMidweekActivityAndNoOlderOne()
        Exec("DELETE FROM Results_Activities", "INSERT INTO Results_Activities (ActivityID, Description, StartDate, EndDate, StartTime, DurationTotal, AssignedTo, ShowInCalendar, Completed) VALUES " &
            "(601, 'Midweek', '2026-03-04', '2026-03-04', '09:00 AM', 60, 'JDoe', 'Y', 'N'), (602, 'Old', '2026-01-05', '2026-01-05', '09:00 AM', 60, 'JDoe', 'Y', 'N')")
        Dim planner = New BRIRENEX.WebPlanner.WebPlanner()
        Call New clsCalendar With {.Sys = Sys()}.LoadDataWeekNew("", New Date(2026, 3, 2), planner, "1")
        Assert.Equal({"601"}, planner.Items.Cast(Of BRIRENEX.WebPlanner.PlannerEvent)().Select(Function(e) e.Key))
    End Sub

    <Fact>
    Public Sub AReportsStoredFilterHoldsForEveryTermOfTheCallersFilter()
        Exec("DELETE FROM Results_Reports WHERE ReportName = 'T69.rpt'", "INSERT INTO Results_Reports (ReportName, ReportFilter) VALUES ('T69.rpt', '{T.Flag} = ''Y''')")
        Dim doc = New CrystalDecisions.CrystalReports.Engine.ReportDocument()
        Call New clsReport(doc).LoadReport(Sys(), "T69.rpt", Path.GetTempFileName(), "{T.ID} = 1 OR {T.ID} = 2")
        Assert.Equal("({T.ID} = 1 OR {T.ID} = 2) AND ({T.Flag} = 'Y')", doc.RecordSelectionFormula)
    End Sub

    ' An activity whose recurrence row is gone shows no pattern, as when the row cannot be opened.
    <Fact>
    Public Sub AMissingRecurrenceRowGivesNoPattern()
        Exec("DELETE FROM Results_Recurrences WHERE RecurrenceID = 4242")
        Assert.Equal("", Lib_SW_Results.ActivityRecurrencePattern(Sys(), 4242))
    End Sub

    ' Clearing an activity's end date leaves its start on the start date.
    <Fact>
    Public Sub ClearingAnActivitysEndDateKeepsItsStartDate()
        Dim activity = Record("StartDate", #3/2/2026#, "StartTime", "09:00 AM", "StartDateTime", #3/2/2026 9:00:00 AM#, "EndDate", Date.MinValue, "EndTime", "10:00 AM",
            "EndDateTime", #3/2/2026 10:00:00 AM#, "DurationTotal", 60, "DurationDays", 0, "DurationHours", 1, "DurationMinutes", 0)
        Lib_SW_Results.SynchDateTimeFlds(activity, "ENDDATE")
        Assert.Equal(#3/2/2026#, CDate(activity("StartDateTime").Value).Date)
    End Sub

    ' The site's SQL Server dates keep the style 101 slashes and colons under a culture with other separators.
    <Fact>
    Public Sub SqlServerDateIsWrittenTheSameUnderEveryCulture()
        Dim was = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("fi-FI")
        Try
            Assert.Equal("CONVERT(DateTime,'03/04/2020',101)", Utility.SQLDate(clsSystem.DBTypeType.DBSqlServer, #3/4/2020#, Nothing))
            Assert.Equal("CONVERT(DateTime,'03/04/2020 13:05:06',101)", Utility.SQLDate(clsSystem.DBTypeType.DBSqlServer, #3/4/2020#, #1:05:06 PM#))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = was
        End Try
    End Sub

    ' The portal's home page counts each search's records once, not once for every contact.
    <Fact>
    Public Sub ThePortalsHomePageCountsEachRecordOnce()
        Exec("DELETE FROM Results_Products", "DELETE FROM Results_Contacts", "DELETE FROM Results_HomePages", "DELETE FROM QBProperties WHERE RowID = 9801", "DELETE FROM Lookup_DataCenters WHERE DataCenterID = 98",
            "INSERT INTO Results_Products (ProductCode) VALUES ('WIDGET')", "INSERT INTO Results_Contacts (ContactID) VALUES (77), (78)",
            "INSERT INTO QBProperties (RowID, QueryID) VALUES (9801, 'All products')",
            "INSERT INTO Lookup_DataCenters (DataCenterID, DCName, DCScreenNumber, DCMainTable, DCUniqueField) VALUES (98, 'Products', 44, 'Results_Products', 'ProductCode')",
            "INSERT INTO Results_HomePages (HomePageID, HPDataCenterID, HPNamedSearchID, HPSearchDescr, HPSequence, HPAssignedTo, HPShowCount, SQLStatement) VALUES (9801, 98, 9801, 'Products', 1, '', 'Y', 'SELECT * FROM Results_Products')")
        Dim theSys = Sys()
        theSys.WebParent = New With {.Session = New Hashtable From {{"DORLEDEXReportingPortal", "true"}}}
        Dim errors As String = ""
        Assert.Equal("1", New clsHomePage().LoadDataCenterGrid(theSys, "", errors).Tables(0).Rows(0)("RecordCount"))
    End Sub
End Class
