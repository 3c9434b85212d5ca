Imports System.IO
Imports System.Text
Imports BelnoRen.Rest
Imports TSheets.StandIn
Imports Xunit

' 061's clients of outside services, each against its stand-in in stubs/.
Public Class ServiceTests
    <Fact>
    Public Sub ClockInSendsATimesheetThatGetClockedInReadsBack()
        Using api = New TSheetsServer(18061)
            SiteTests.Exec("DELETE FROM Results_SystemConfiguration", "DELETE FROM Results_Projects", "DELETE FROM SecUsers",
                $"INSERT INTO Results_SystemConfiguration (TSheetsClientID, TSheetsToken) VALUES ('{Utility.xx_cryptHigh("client")}', '{Utility.xx_cryptHigh("token-1")}')",
                "INSERT INTO Results_Projects (Code, ProjectName) VALUES ('GENERAL', 'General work')",
                "INSERT INTO SecUsers (UserID, TSheetsID) VALUES ('JDoe', 55)")
            Dim sys = SiteTests.Sys()
            sys.objSecurity.ProperUserID = "JDoe"
            sys("TSHEETS_BASEURI") = api.BaseUri
            Dim ts = New clsTSheets(sys)
            Assert.True(ts.isEnabled)

            ts.ClockIn("JDoe")
            Dim status = ts.GetClockedIn("JDoe")
            Assert.Equal("General work", status("jobcode_name"))
            Dim sheet = api.List("timesheets").Values.Single()
            Assert.Equal(status("timesheet_id"), CType(sheet("id"), String))
            Assert.Equal(55, CType(sheet("user_id"), Integer))
            ' The new jobcode's id was stored on the project, so a second clock-in makes no second jobcode.
            ts.ClockOut("JDoe", False)
            ts.ClockIn("JDoe")
            Assert.Single(api.List("jobcodes"))
            Assert.Throws(Of Exception)(Sub() ts.ClockIn("Nobody"))
        End Using
    End Sub

    ' St John's is 3h30 behind Greenwich in winter: 09:00 there is 12:30 UTC.
    <Fact>
    Public Sub ANotificationIsDueAtTheUtcTimeOfAZoneHalfAnHourOffWestOfGreenwich()
        Dim tz = Environment.GetEnvironmentVariable("TZ")
        Using api = New TSheetsServer(18062)
            Try
                Environment.SetEnvironmentVariable("TZ", "America/St_Johns")
                TimeZoneInfo.ClearCachedData()
                SiteTests.Exec("DELETE FROM Results_SystemConfiguration",
                    $"INSERT INTO Results_SystemConfiguration (TSheetsClientID, TSheetsToken) VALUES ('{Utility.xx_cryptHigh("client")}', '{Utility.xx_cryptHigh("token-1")}')")
                Dim sys = SiteTests.Sys()
                sys("TSHEETS_BASEURI") = api.BaseUri
                Dim ids(51, 1) As Integer
                ids(1, 1) = 55
                Call New clsTSheets(sys).SendNotifications("Call Ann", ids, New Date(2026, 1, 15, 9, 0, 0))
                Assert.Equal(New Date(2026, 1, 15, 12, 30, 0), CType(api.List("notifications").Values.Single()("delivery_time"), Date).ToUniversalTime())
            Finally
                Environment.SetEnvironmentVariable("TZ", tz)
                TimeZoneInfo.ClearCachedData()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub VaultUploadsListsDownloadsAndDeletesARecordsDocuments()
        Dim root = Path.Combine(Path.GetTempPath(), "vault-" & Guid.NewGuid().ToString("N"))
        Environment.SetEnvironmentVariable("BELNOREN_VAULT", root)
        SiteTests.Exec("DELETE FROM Results_SystemConfiguration",
            "INSERT INTO Results_SystemConfiguration (BelnoRenID, BelnoRenRestPin, BelnoRenRestEMail, BelnoRenQBFileID) VALUES ('F1', '1234', 'me@example.test', 'Q1')")
        Dim sys = SiteTests.Sys()
        Directory.CreateDirectory(Path.Combine(root, "nodes", "app", "Results A", "F1"))
        Assert.True(BelnoRenMod.BelnoRen_LogIn2(sys))

        Dim target = New BelnoRenMod.SVRecordHeirarchy With {.strApplicationType = "Results A", .strFileID = "F1", .strRecordType = "Contacts", .strRecordID = "12"}
        BelnoRenMod.BelnoRen_UploadStream(New MemoryStream(Encoding.UTF8.GetBytes("hello")), "note.txt", "A note", target)
        Dim files = BelnoRenMod.SVBrowseDocs("Contacts", "12", "Results A", "F1")
        Assert.Single(files)
        Assert.Equal("note.txt", files(0).Name)
        Assert.Equal("A note", files(0).Description)
        Using reader = New StreamReader(BelnoRenMod.BelnoRen_DownloadStream(files(0).DownloadUri))
            Assert.Equal("hello", reader.ReadToEnd())
        End Using
        Assert.True(BelnoRenMod.BelnoRen_Delete(files(0).DavUri))
        Assert.Empty(BelnoRenMod.SVBrowseDocs("Contacts", "12", "Results A", "F1"))
    End Sub
End Class
