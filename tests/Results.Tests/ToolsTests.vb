Imports System.Windows.Forms
Imports Results
Imports Xunit

' Timesheets and the query builder as ProcessMenuOption opens them for the signed-in user.
Public Class ToolsTests
    <Fact>
    Public Sub Closing_the_timesheet_keeps_the_users_period()
        Desk.Start()
        Desk.Sql("UPDATE SecUsers SET TSPERIODDURATION = NULL, TSLASTPERIODSTARTINGDATE = NULL WHERE UserID = 'ADMIN'")
        Desk.Seen.Clear()
        Desk.Menu("Timesheets...")
        Assert.Contains(Desk.Seen, Function(s) s.StartsWith("TimesheetForm"))
        Dim row = LorraTia.Results.Framework.DatabaseHelper.Read("SELECT TSPERIODDURATION, TSLASTPERIODSTARTINGDATE FROM SecUsers WHERE UserID = 'ADMIN'", Nothing)(0)
        Assert.Equal(Of Object)("Weekly", row("TSPERIODDURATION"))
        Assert.IsType(Of System.DateTime)(row("TSLASTPERIODSTARTINGDATE"))
    End Sub

    <Fact>
    Public Sub Ad_hoc_reports_open_the_query_builder_on_contacts()
        Desk.Start()
        Dim seen As QueryBuilderForm = Nothing
        Desk.Menu("Ad-Hoc Reports...",
            Function(f)
                If TypeOf f Is QueryBuilderForm Then seen = DirectCast(f, QueryBuilderForm)
                Return False
            End Function)
        Assert.NotNull(seen)
        Assert.Equal(Program.G_con_intTableContacts, seen.TableNumber)
    End Sub

    ' Ad-Hoc Reports on contacts lists the fields of screen 27's dictionary (db/schema.sql): the user double-clicks Last
    ' Name and City into the display, drops City on the filters and sets it to = a city, runs, and reads the result.
    <Fact>
    Public Sub Ad_hoc_report_on_contacts_lists_the_name_and_city_of_the_contacts_in_the_given_city()
        Desk.Begin()
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID IN (9771, 9772, 9773)")
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, City, AssignedTo, Private) VALUES " &
            "(9771, 'Ames', 'Ames', 'Lille', 'ADMIN', 'N'), (9772, 'Bost', 'Bost', 'Lille', 'ADMIN', 'N'), (9773, 'Cole', 'Cole', 'Brest', 'ADMIN', 'N')")
        Desk.Start()
        Dim stage = 0, rows As String() = {}
        Dim Find = Function(c As Control, name As String) c.Controls.Find(name, True)(0)
        Try
            Desk.Menu("Ad-Hoc Reports...",
                Function(f)
                    If TypeOf f Is QueryBuilderForm Then
                        If stage > 0 Then Return stage < 3
                        stage = 1
                        ' (after the tick: the filter and result windows open modally from the builder)
                        f.BeginInvoke(Sub()
                            Try
                                Dim tree = DirectCast(Find(f, "treeFields"), TreeView), where = DirectCast(Find(f, "flxWhere"), DataGridView)
                                For Each label In {"Last Name", "City"}
                                    tree.SelectedNode = tree.Nodes(0).Nodes.Cast(Of TreeNode)().First(Function(n) n.Text = label)
                                    Desk.Call(tree, "OnDoubleClick", EventArgs.Empty)
                                Next
                                Desk.Call(DirectCast(f, QueryBuilderForm).ctlQueryBuilder1, "Add2Where")   ' City dropped on the filters
                                where.Rows(0).Selected = True
                                Desk.Call(where, "OnDoubleClick", EventArgs.Empty)
                                DirectCast(DirectCast(Find(f, "QBToolBar"), ToolStrip).Items("cmdRun"), ToolStripButton).PerformClick()
                            Finally
                                stage = 3
                            End Try
                        End Sub)
                        Return True
                    ElseIf f.GetType().Name = "frmFilterFields" AndAlso stage = 1 Then
                        stage = 2
                        DirectCast(Find(f, "cboOperation"), ComboBox).SelectedIndex = 0   ' =  Equal
                        DirectCast(Find(f, "txtValue"), VBP_Controls.ctlTextBox).Text = "Lille"
                        DirectCast(Find(f, "cmdOK"), Button).PerformClick()
                        Return True
                    ElseIf f.GetType().Name = "frmQuery" Then
                        rows = DirectCast(Find(f, "flxQuery"), DataGridView).Rows.Cast(Of DataGridViewRow)().Select(Function(r) String.Concat(r.Cells(0).Value, "|", r.Cells(1).Value)).OrderBy(Function(r) r).ToArray()
                    End If
                    Return False
                End Function)
            Assert.Equal(New String() {"Ames|Lille", "Bost|Lille"}, rows)
        Finally
            Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID IN (9771, 9772, 9773)")
        End Try
    End Sub

    <Fact>
    Public Sub Configuration_options_keep_the_users_choice_in_their_settings_and_the_shared_ones_in_the_ini()
        Desk.Start()
        Dim ini = Program.Sys.INIPath
        Program.Sys.INIPath = System.IO.Path.GetTempFileName()   ' OK rewrites the whole INI file
        Program.Sys.Configuration.PreviewNewScreens = "Y"
        Try
            Dim seen = False
            Desk.Menu("Configuration Options...",
                Function(f)
                    Dim c = TryCast(f, ConfigOptionsForm)
                    If c Is Nothing OrElse seen Then Return False
                    If New System.Diagnostics.StackTrace().GetFrames().Any(Function(x) x.GetMethod().Name = "OnLoad") Then Return True   ' still loading
                    seen = True
                    c.chkPreviewNewScreens.Checked = False
                    c.cmdOK.PerformClick()
                    Return True
                End Function)
            Assert.True(seen)
            Assert.Equal("N", Program.Sys.Configuration.PreviewNewScreens)
            Dim user = DirectCast(LorraTia.Results.Framework.DatabaseHelper.Read("SELECT UserConfiguration FROM SecUsers WHERE UserID = 'ADMIN'", Nothing)(0)("UserConfiguration"), String)
            Assert.Contains("CFG_PREVIEWNEWSCREENS=N" & vbCrLf, user)
            Dim [shared] = System.IO.File.ReadAllText(Program.Sys.INIPath)
            Assert.StartsWith("[GENERAL]", [shared])
            Assert.Contains("SQLSERVERDB=results", [shared])
            Assert.DoesNotContain("CFG_PREVIEWNEWSCREENS", [shared])
        Finally
            System.IO.File.Delete(Program.Sys.INIPath) : Program.Sys.INIPath = ini
        End Try
    End Sub

    ' Reset Year-To-Date Counters: refused to a user who is not an administrator; for ADMIN the exclusive access reconnects
    ' the program's connections, the counters are zeroed and the connections go on working.
    <Fact>
    Public Sub Reset_year_to_date_counters_zeroes_them_for_an_administrator_only()
        Desk.Start()
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID IN (9781, 9782)")
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, InvYTDBilled, InvYTDPaid) VALUES (9781, 'Ytd, Al', 1200.50, 800), (9782, 'Ytd, Bo', 340, 0)")
        Desk.Sql("DELETE FROM SecUsers WHERE UserID = 'TYTD'")
        Desk.Sql("INSERT INTO SecUsers (UserID, Field1, Field4, Field6, Field8, Field9, LoginAllowed) VALUES ('TYTD', @f1, @f4, @f6, 'Y', @f9, 'Y')",
            "@f1", SWUtilities.xx_crypt("97"), "@f4", SWUtilities.xx_crypt("TYTD"), "@f6", SWUtilities.xx_crypt("PW"), "@f9", SWUtilities.xx_crypt("0"))
        Dim Total = Function(db As CommonDBLayer.clsCommonDBLayer)
                        Dim rs As CommonDBLayer.Arrayset = Nothing
                        Assert.True(db.OpenArraySet("SELECT SUM(InvYTDBilled + InvYTDPaid) AS T FROM Results_Contacts WHERE ContactID IN (9781, 9782)", rs))
                        Return CDbl(rs.Fields("T").Value)
                    End Function
        Try
            Using login = New SecurityLoginForm()
                login.ctlPasswordMain.txtUserID.Text = "TYTD" : login.ctlPasswordMain.txtPassword.Text = "pw"
                Desk.Call(login.ctlPasswordMain, "cmdOK_Click", Nothing, EventArgs.Empty)
            End Using
            Desk.Seen.Clear()
            Desk.Menu("Reset Year-To-Date Counters")
            Assert.Contains(Desk.Seen, Function(s) s.Contains("No Access Rights"))
            Assert.Equal(2340.5, Total(Program.CommonDB))
            Desk.Start()
            Desk.Seen.Clear()
            Desk.Menu("Reset Year-To-Date Counters")
            Assert.DoesNotContain(Desk.Seen, Function(s) s.Contains("Connection Failure"))
            Assert.Equal(0.0, Total(Program.CommonDB))
            Assert.Equal(0.0, Total(Program.RefCommonDB))
        Finally
            Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID IN (9781, 9782)") : Desk.Sql("DELETE FROM SecUsers WHERE UserID = 'TYTD'")
        End Try
    End Sub
End Class
