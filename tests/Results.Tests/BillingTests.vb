Imports Results
Imports Xunit

' Invoicing jobs as ProcessMenuOption opens them for the signed-in user.
Public Class BillingTests

    <Fact>
    Public Sub Invoice_migration_moves_an_invoice_and_its_totals_to_the_new_contact()
        Desk.Begin()
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID IN (9101, 9102)")
        Desk.Sql("DELETE FROM Results_Orders WHERE InvoiceID = 9201")
        Desk.Sql("DELETE FROM Results_OrdersDetail WHERE InvoiceID = 9201")
        Desk.Sql("DELETE FROM Results_Payments WHERE InvoiceID = 9201")
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, InvYTDPaid, InvHTDPaid, InvYTDBilled, InvHTDBilled, InvBalanceDue) VALUES (9101, 'Old', 30, 30, 100, 100, 70), (9102, 'New', 0, 0, 0, 0, 0)")
        Desk.Sql("INSERT INTO Results_Orders (InvoiceID, ContactID, InvoiceDate, InvoiceAmount) VALUES (9201, 9101, @d, 100)", "@d", DateTime.Today)
        Desk.Sql("INSERT INTO Results_OrdersDetail (OrdersDetailID, InvoiceID, ContactID) VALUES (9301, 9201, 9101)")
        Desk.Sql("INSERT INTO Results_Payments (PaymentID, InvoiceID, ContactID, PaymentAmount, PaymentDate) VALUES (9401, 9201, 9101, 30, @d)", "@d", DateTime.Today)
        Desk.Start()   ' counts the contacts, as the start does
        MoveInvoice("9201", "9102")
        Dim rows = LorraTia.Results.Framework.DatabaseHelper.Read("SELECT (SELECT ContactID FROM Results_Orders WHERE InvoiceID = 9201) o, (SELECT ContactID FROM Results_OrdersDetail WHERE InvoiceID = 9201) d, (SELECT ContactID FROM Results_Payments WHERE InvoiceID = 9201) p", Nothing)(0)
        Assert.Equal("9102 9102 9102", $"{rows("o")} {rows("d")} {rows("p")}")
        Dim c = LorraTia.Results.Framework.DatabaseHelper.Read("SELECT ContactID, InvYTDPaid, InvHTDPaid, InvYTDBilled, InvHTDBilled, InvBalanceDue FROM Results_Contacts WHERE ContactID IN (9101, 9102) ORDER BY ContactID", Nothing)
        Assert.Equal("0 0 0 0 0", $"{c(0)("InvYTDPaid"):0} {c(0)("InvHTDPaid"):0} {c(0)("InvYTDBilled"):0} {c(0)("InvHTDBilled"):0} {c(0)("InvBalanceDue"):0}")
        Assert.Equal("30 30 100 100 70", $"{c(1)("InvYTDPaid"):0} {c(1)("InvHTDPaid"):0} {c(1)("InvYTDBilled"):0} {c(1)("InvHTDBilled"):0} {c(1)("InvBalanceDue"):0}")
    End Sub

    ' Moves one invoice to another contact through the Invoice Migration screen.
    Private Shared Sub MoveInvoice(invoice As String, newContact As String)
        ' What a passed check of a Suite licence leaves behind (License.New sets the type from the licence).
        Program.Sys.LIC_TypeCode = "PRO"
        Dim seen As Boolean = False
        Desk.Menu("Invoice Migration...", Function(f)
            If TypeOf f IsNot InvoiceMigrationForm OrElse seen Then Return False
            Dim m = DirectCast(f, InvoiceMigrationForm)
            seen = True
            m.txtInvoiceNo.Text = invoice
            m.txtNewContactID.Text = newContact
            m.cmdProceed_ClickEvent(m.cmdProceed, EventArgs.Empty)
            m.cmdMoveIt_ClickEvent(Nothing, EventArgs.Empty)
            m.Close()
            Return True
        End Function)
        Program.Sys.LIC_TypeCode = Nothing
        Assert.True(seen, String.Join("; ", Desk.Seen))
    End Sub

    ' Moves by contact: the user skips to the contact's last invoice and clicks Move All, which moves that invoice's totals once.
    <Fact>
    Public Sub Invoice_migration_move_all_from_the_last_invoice_of_a_contact_moves_its_totals_once()
        Desk.Begin()
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID IN (9103, 9104)")
        Desk.Sql("DELETE FROM Results_Orders WHERE InvoiceID IN (9202, 9203)")
        Desk.Sql("DELETE FROM Results_Payments WHERE InvoiceID IN (9202, 9203)")
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, InvYTDPaid, InvHTDPaid, InvYTDBilled, InvHTDBilled, InvBalanceDue) VALUES (9103, 'Old', 0, 0, 200, 200, 200), (9104, 'New', 0, 0, 0, 0, 0)")
        Desk.Sql("INSERT INTO Results_Orders (InvoiceID, ContactID, InvoiceDate, InvoiceAmount) VALUES (9202, 9103, @d, 100), (9203, 9103, @d, 100)", "@d", DateTime.Today)
        Desk.Start()
        Program.Sys.LIC_TypeCode = "PRO"
        Dim seen As Boolean = False
        Desk.Menu("Invoice Migration...", Function(f)
            If TypeOf f IsNot InvoiceMigrationForm Then Return False
            Dim m = DirectCast(f, InvoiceMigrationForm)
            If seen Then Return True
            seen = True
            ' Posted, so that Move All's closing message gets the timer's answer.
            m.BeginInvoke(CType(Sub()
                Try
                    m.txtInOldContactID.Text = "9103"
                    m.txtNewContactID.Text = "9104"
                    m.cmdProceed_ClickEvent(m.cmdProceed, EventArgs.Empty)
                    Desk.Call(m, "cmdSkip_ClickEvent", m.cmdSkip, EventArgs.Empty)
                    Desk.Call(m, "cmdMoveAll_ClickEvent", m.cmdMoveAll, EventArgs.Empty)
                Catch e As Exception
                    Desk.Seen.Add(e.ToString())
                Finally
                    m.Close()
                End Try
            End Sub, Action))
            Return True
        End Function)
        Program.Sys.LIC_TypeCode = Nothing
        Assert.True(seen, String.Join("; ", Desk.Seen))
        Assert.Equal(1, Convert.ToInt32(LorraTia.Results.Framework.DatabaseHelper.ReadScalar("SELECT COUNT(*) FROM Results_Orders WHERE ContactID = 9104 AND InvoiceID IN (9202, 9203)", Nothing)))
        Dim c = LorraTia.Results.Framework.DatabaseHelper.Read("SELECT ContactID, InvYTDBilled, InvHTDBilled, InvBalanceDue FROM Results_Contacts WHERE ContactID IN (9103, 9104) ORDER BY ContactID", Nothing)
        Assert.Equal("100 100 100", $"{c(0)("InvYTDBilled"):0} {c(0)("InvHTDBilled"):0} {c(0)("InvBalanceDue"):0}")
        Assert.Equal("100 100 100", $"{c(1)("InvYTDBilled"):0} {c(1)("InvHTDBilled"):0} {c(1)("InvBalanceDue"):0}")
    End Sub

    ' An invoice of last year with a payment this year, moved to a contact with no later invoice: the payment counts in its year to date.
    <Fact>
    Public Sub Invoice_migration_of_last_years_invoice_keeps_this_years_payment_in_the_new_contacts_year_to_date()
        Desk.Begin()
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID IN (9105, 9106)")
        Desk.Sql("DELETE FROM Results_Orders WHERE InvoiceID = 9204 OR ContactID IN (9105, 9106)")
        Desk.Sql("DELETE FROM Results_Payments WHERE InvoiceID = 9204")
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, InvYTDPaid, InvHTDPaid, InvYTDBilled, InvHTDBilled, InvBalanceDue) VALUES (9105, 'Old', 30, 30, 0, 100, 70), (9106, 'New', 0, 0, 0, 0, 0)")
        Desk.Sql("INSERT INTO Results_Orders (InvoiceID, ContactID, InvoiceDate, InvoiceAmount) VALUES (9204, 9105, @d, 100)", "@d", New DateTime(DateTime.Today.Year - 1, 6, 1))
        Desk.Sql("INSERT INTO Results_Payments (PaymentID, InvoiceID, ContactID, PaymentAmount, PaymentDate) VALUES (9402, 9204, 9105, 30, @d)", "@d", DateTime.Today)
        Desk.Start()
        MoveInvoice("9204", "9106")
        Dim c = LorraTia.Results.Framework.DatabaseHelper.Read("SELECT InvYTDPaid, InvHTDPaid, InvYTDBilled, InvHTDBilled, InvBalanceDue FROM Results_Contacts WHERE ContactID = 9106", Nothing)(0)
        Assert.Equal("30 30 0 100 70", $"{c("InvYTDPaid"):0} {c("InvHTDPaid"):0} {c("InvYTDBilled"):0} {c("InvHTDBilled"):0} {c("InvBalanceDue"):0}")
    End Sub

    <Fact>
    Public Sub Mass_renewal_extends_the_loaded_groups_expiration_by_the_groups_months()
        Dim expires = DateTime.Today.AddDays(-10)
        Desk.Begin()
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 9111")
        Desk.Sql("DELETE FROM Results_ContactCategories WHERE CategoryID = 9121")
        Desk.Sql("DELETE FROM Lookup_ContactCategoryCodes WHERE Code = 'RNWTEST'")
        Desk.Sql("DELETE FROM Results_Products WHERE ProductCode = 'RNWPROD'")
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName) VALUES (9111, 'Renewing')")
        Desk.Sql("INSERT INTO Lookup_ContactCategoryCodes (Code, Description, ProductCode, ExtendExpiration) VALUES ('RNWTEST', 'Members', 'RNWPROD', 12)")
        Desk.Sql("INSERT INTO Results_Products (ProductCode, ProductDescription, Price) VALUES ('RNWPROD', 'Membership', 50)")
        Desk.Sql("INSERT INTO Results_ContactCategories (CategoryID, ContactID, CategoryCode, EffectiveDate, ExpirationDate) VALUES (9121, 9111, 'RNWTEST', @e, @x)", "@e", expires.AddYears(-1), "@x", expires)
        Desk.Start()
        Dim seen As Boolean = False
        Desk.Menu("Mass Renewal...", Function(f)
            If TypeOf f IsNot MassRenewalForm OrElse seen Then Return False
            Dim m = DirectCast(f, MassRenewalForm)
            seen = True
            Desk.Call(m, "cmdLoadContacts_Click", m, EventArgs.Empty)
            m.ExtendExpirationDates()
            m.Close()
            Return True
        End Function)
        Assert.True(seen, String.Join("; ", Desk.Seen))
        Dim row = LorraTia.Results.Framework.DatabaseHelper.Read("SELECT ExpirationDate FROM Results_ContactCategories WHERE CategoryID = 9121", Nothing)(0)
        Assert.Equal(expires.AddMonths(12), row("ExpirationDate"))
    End Sub

    <Fact>
    Public Sub Mass_invoicing_bills_a_contacts_unbilled_activity_on_a_new_invoice()
        Dim day = DateTime.Today.AddDays(-3)
        Desk.Begin()
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 9131")
        Desk.Sql("DELETE FROM Results_Activities WHERE ActivityID = 9141")
        Desk.Sql("DELETE FROM Results_Products WHERE ProductCode = 'TBHOUR'")
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, InvTaxRate, InvDiscountRate) VALUES (9131, 'Billed', 0, 0)")
        Desk.Sql("INSERT INTO Results_Products (ProductCode, ProductDescription, Price, Taxable) VALUES ('TBHOUR', 'Consulting hour', 80, 'N')")
        Desk.Sql("INSERT INTO Results_Activities (ActivityID, ContactID, BillableActivity, BilledInvoiceID, Completed, StartDate, StartDateTime, EndDateTime, ProductCode, DurationTotal, BillQuantity, Description, AssignedTo, CategoryCode) VALUES (9141, 9131, 'Y', 0, 'Y', @d, @d, @e, 'TBHOUR', 90, 1.5, 'Design review', 'ADMIN', '')", "@d", day, "@e", day.AddHours(2))
        Desk.Start()
        Dim seen As Boolean = False
        Desk.Menu("Mass Invoicing...", Function(f)
            ' The run's billing window bills and closes itself; the grid's view-only window is closed as a user would.
            If TypeOf f Is TimeBillingForm Then Return Not DirectCast(f, TimeBillingForm).ViewOnly
            If TypeOf f IsNot MassInvoicingForm Then Return False
            Dim m = DirectCast(f, MassInvoicingForm)
            If seen Then Return True
            seen = True
            ' Posted, so that the windows the run opens get the timer's answers.
            m.BeginInvoke(CType(Sub()
                Try
                    m.chkInvPerProj.Checked = False
                    Desk.Call(m, "cmdLoadContacts_ClickEvent", m, EventArgs.Empty)
                    For Each r In m.ug2.Rows   ' only this test's contact is invoiced
                        r.Cells("ChkBox").Value = Equals(Convert.ToString(r.Cells("ContactID").Value), "9131")
                    Next
                    m.skipConfirmation = True
                    Desk.Call(m, "cmdProcess_ClickEvent", m, EventArgs.Empty)
                Catch e As Exception
                    Desk.Seen.Add(e.ToString())
                Finally
                    m.Close()
                End Try
            End Sub, Action))
            Return True
        End Function)
        Assert.True(seen, String.Join("; ", Desk.Seen))
        Dim a = LorraTia.Results.Framework.DatabaseHelper.Read("SELECT BilledInvoiceID FROM Results_Activities WHERE ActivityID = 9141", Nothing)(0)
        Dim line = LorraTia.Results.Framework.DatabaseHelper.Read("SELECT o.ContactID, d.QtyOrdered, d.TotalPrice FROM Results_Orders o JOIN Results_OrdersDetail d ON d.InvoiceID = o.InvoiceID WHERE d.ActivityID = 9141 AND o.InvoiceID = @i", Desk.P("@i", a("BilledInvoiceID")))
        Assert.True(line.Count = 1, String.Join("; ", Desk.Seen))
        Assert.Equal("9131 1.5 120", $"{line(0)("ContactID")} {line(0)("QtyOrdered")} {line(0)("TotalPrice"):0.##}")
    End Sub

    ' Time billing after the grid is sorted by a column header: the activity left ticked is the one billed.
    <Fact>
    Public Sub Time_billing_a_sorted_grid_bills_the_activity_left_ticked()
        Dim day = DateTime.Today.AddDays(-3)
        Desk.Start()
        Desk.Sql("DELETE FROM Results_Activities WHERE ActivityID IN (9161, 9162)")
        Desk.Sql("DELETE FROM Results_OrdersDetail WHERE InvoiceID = 9171")
        Desk.Sql("DELETE FROM Results_Orders WHERE InvoiceID = 9171")
        Desk.Sql("DELETE FROM Results_Products WHERE ProductCode = 'TBHOUR'")
        Desk.Sql("INSERT INTO Results_Products (ProductCode, ProductDescription, Price, Taxable) VALUES ('TBHOUR', 'Consulting hour', 80, 'N')")
        Desk.Sql("INSERT INTO Results_Orders (InvoiceID, ContactID, InvoiceDate, InvoiceAmount) VALUES (9171, 9151, @d, 0)", "@d", DateTime.Today)
        Desk.Sql("INSERT INTO Results_Activities (ActivityID, ContactID, BillableActivity, BilledInvoiceID, Completed, StartDate, StartDateTime, EndDateTime, ProductCode, DurationTotal, BillQuantity, Description, AssignedTo, CategoryCode) " &
            "VALUES (9161, 9151, 'Y', 0, 'Y', @d, @d, @e, 'TBHOUR', 60, 1, 'Alpha', 'ADMIN', ''), (9162, 9151, 'Y', 0, 'Y', @d, @e, @f, 'TBHOUR', 60, 1, 'Bravo', 'ADMIN', '')",
            "@d", day, "@e", day.AddHours(2), "@f", day.AddHours(3))
        Dim handled = False
        Using form = New TimeBillingForm With {.ContactID = 9151, .InvoiceID = 9171}
            Desk.Run(Sub() form.ShowDialog(), Function(f)
                If f IsNot form Then Return False
                If handled Then Return True
                handled = True
                form.BeginInvoke(CType(Sub()
                    Try
                        form.dtmStartDate.Value = day.AddDays(-7)
                        form.dtmEndDate.Value = DateTime.Today
                        Desk.Call(form, "cmdLoadActivities_ClickEvent", Nothing, EventArgs.Empty)
                        form.ug2.DisplayLayout.Bands(0).Columns("Description").SortIndicator = Infragistics.Win.UltraWinGrid.SortIndicator.Descending
                        form.ug2.Rows(0).Cells("Select").Value = False   ' Bravo, now on top
                        Desk.Call(form, "cmdProcess_ClickEvent", Nothing, EventArgs.Empty)
                    Catch e As Exception
                        Desk.Seen.Add(e.ToString())
                    Finally
                        form.Close()
                    End Try
                End Sub, Action))
                Return True
            End Function)
        End Using
        Dim billed = LorraTia.Results.Framework.DatabaseHelper.Read("SELECT ActivityID FROM Results_Activities WHERE BilledInvoiceID = 9171", Nothing)
        Assert.Equal("9161", String.Join(" ", billed.Select(Function(r) CStr(r("ActivityID")))))
    End Sub

    ' The invoice update screen: a sales rep picked and then cancelled leaves each line's own sales rep.
    <Fact>
    Public Sub Invoice_update_cancel_after_picking_a_sales_rep_keeps_the_lines_sales_rep()
        Desk.Begin()
        Desk.Sql("DELETE FROM Results_Orders WHERE InvoiceID = 9205")
        Desk.Sql("DELETE FROM Results_OrdersDetail WHERE InvoiceID = 9205")
        Desk.Sql("DELETE FROM SecUsers WHERE UserID = 'BILLBOB'")
        Desk.Sql("INSERT INTO SecUsers (UserID, FullName, IncludeInLookupList) VALUES ('BILLBOB', 'Bob', 'Y')")
        Desk.Sql("INSERT INTO Results_Orders (InvoiceID, ContactID, InvoiceDate, InvoiceAmount, TaxableAmount, TaxAmount, TaxRate, DiscountRate, SalesRep, CategoryCode) VALUES (9205, 9101, @d, 10, 0, 0, 0, 0, 'ANN', '')", "@d", DateTime.Today)
        Desk.Sql("INSERT INTO Results_OrdersDetail (OrdersDetailID, InvoiceID, ContactID, UnitPrice, DiscountRate, QtyOrdered, SalesRep, OrderedDate, CategoryCode) VALUES (9305, 9205, 9101, 10, 0, 1, 'ANN', @d, '')", "@d", DateTime.Today)
        Try
            Using form = New InvoiceSOQReplaceForm With {.m_intTransID = 9205, .m_strTransType = "Invoice"}
                form.Show()
                form.cboSalesRepNew.Text = "BILLBOB"
                Desk.Run(Sub() Desk.Call(form, "cmdCancel_ClickEvent", Nothing, EventArgs.Empty))   ' Yes: discard the changes
                Assert.Equal("ANN", form.lvwDetails.Items(0).SubItems(form.lvwDetails.Columns("Sales Rep").Index).Text)
            End Using
        Finally
            Desk.Sql("DELETE FROM SecUsers WHERE UserID = 'BILLBOB'")
        End Try
    End Sub
End Class
