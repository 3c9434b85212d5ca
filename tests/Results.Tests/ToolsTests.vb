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
End Class
