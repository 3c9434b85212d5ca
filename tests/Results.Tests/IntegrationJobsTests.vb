Imports System.Collections.Generic
Imports System.Linq
Imports Microsoft.Office.Interop.Outlook
Imports LorraTia.Results.Framework
Imports Results
Imports Xunit

' The integration jobs, each through 028's own code behind the licence check (Desk.Begin), against the stand-ins.
Public Class IntegrationJobsTests
    <Fact>
    Public Sub Mail_sent_now_through_Outlook_is_filed_in_Sent_Items_and_one_without_an_address_is_refused()
        Desk.Begin()
        Dim cfg = Program.Sys.Configuration
        cfg.UseResultsEMailForm = "N" : cfg.AddActivityForEmail = "N" : cfg.UseOutLook = "Y" : cfg.UseOutLook64 = "N"
        Dim seen = New List(Of String)()
        Dim t = Desk.Answer(seen, "OK", "No")
        MAPIHelper.MasterSendEMail("ann@acme.example,bob@acme.example", "H22 quote", "Here it is", "", "", "", "", True, "PLAIN")
        Assert.Empty(seen)
        MAPIHelper.MasterSendEMail("", "H22 nobody", "Lost", "", "", "", "", True, "PLAIN")
        t.Stop()
        Assert.Contains("could not be sent (D1)", Assert.Single(seen))

        Dim mails = New Application().Session.GetDefaultFolder(OlDefaultFolders.olFolderSentMail).Items.Cast(Of MailItem)().ToList()
        Assert.True(mails.Single(Function(m) m.Subject = "H22 nobody").SentOn.Year = 4501)
        Dim mail = mails.Single(Function(m) m.Subject = "H22 quote")
        Assert.Equal("ann@acme.example; bob@acme.example", mail.To)
        Assert.Equal("Here it is", mail.Body)
        Assert.True(mail.SentOn.Year < 4501)
    End Sub

    <Fact>
    Public Sub A_note_added_in_the_BelnoRen_vault_from_the_home_page_is_kept_for_the_home_record()
        Desk.Start()
        Dim vault = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "h22-vault-" & System.Guid.NewGuid().ToString("N"))
        System.Environment.SetEnvironmentVariable("BELNOREN_VAULT", vault)
        Desk.Sql("DELETE FROM Results_SystemConfiguration")
        Desk.Sql("INSERT INTO Results_SystemConfiguration (CustomerID) VALUES ('H22')")
        Desk.Sql("UPDATE Results_Contacts SET QBI_ListID = NULL")

        ' Not switched on in the configuration: the vault is not opened.
        Program.Sys.Configuration.UseBelnoRen = "N"
        Desk.Seen.Clear()
        Desk.Menu("AttachBelnoRenDocs")
        Assert.Contains("BelnoRen Integration is not currently activated", Assert.Single(Desk.Seen))
        Assert.False(System.IO.Directory.Exists(vault))

        Program.Sys.Configuration.UseBelnoRen = "Y"
        Desk.Seen.Clear()
        Desk.Menu("AttachBelnoRenDocs", Function(f)
                                            If f.Text <> "Notes" Then Return False
                                            f.Controls.OfType(Of System.Windows.Forms.TextBox)().Single().Text = "Call back Monday"
                                            f.Controls.OfType(Of System.Windows.Forms.Button)().Single().PerformClick()
                                            Return False
                                        End Function)
        Assert.StartsWith("Form: Notes", Assert.Single(Desk.Seen))
        Dim notes = Results.BelnoRen.GetNotes("Home", "")
        Assert.Equal(1, notes.Count)
        Assert.Equal("Call back Monday", notes.TryGetByOrdinal(0).Name)
        ' The vault's View lists the record's documents and the note.
        Dim listed As String() = Nothing
        Desk.Menu("ViewBelnoRenDocs", Function(f)
                                          If f.Text = "Documents" Then listed = f.Controls.OfType(Of System.Windows.Forms.ListBox)().Single().Items.Cast(Of String)().ToArray()
                                          Return False
                                      End Function)
        Assert.Equal({"Note: Call back Monday"}, listed)
        Assert.Equal(40, DirectCast(DatabaseHelper.ReadScalar("SELECT BelnoRenID FROM Results_SystemConfiguration", Nothing), String).Length)
    End Sub

    <Fact>
    Public Sub A_document_goes_up_to_the_Results_folder_on_ShareFile_and_a_wrong_password_is_refused()
        Desk.Begin()
        Dim dir = System.IO.Directory.CreateDirectory(System.IO.Path.Combine(System.IO.Path.GetTempPath(), "h22-sharefile-" & System.Guid.NewGuid().ToString("N"))).FullName
        Dim file = System.IO.Path.Combine(dir, "h22-report.txt")
        System.IO.File.WriteAllText(file, "Quarterly figures")
        ' Mono's System.Web (the program's HttpUtility) puts its web configuration in place of the test host's app config;
        ' the host's is given back at the end for the tests after this one.
        Dim host = GetType(System.Configuration.ConfigurationManager).GetField("configSystem", System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Static)
        Dim config = host.GetValue(Nothing)
        Using sf = New ShareFile.StandIn.ShareFileServer(System.IO.Path.Combine(dir, "account"), 18223, "ann@acme.example", "secret")
            Try
                Dim cfg = Program.Sys.Configuration
                cfg.ShareFileUserName = "ann@acme.example"
                cfg.ShareFileWebAddress = sf.BaseUri
                cfg.ShareFilePassword = SWUtilities.xx_cryptHigh("wrong")
                Dim seen = New List(Of String)()
                Dim t = Desk.Answer(seen, "OK")
                Dim id As String = ""
                Assert.False(ConstContact.ShareFile_UploadAFile(file, "Q3", "", id))
                Assert.Contains("Invalid username or password", Assert.Single(seen))

                seen.Clear()
                cfg.ShareFilePassword = SWUtilities.xx_cryptHigh("secret")
                Assert.True(ConstContact.ShareFile_UploadAFile(file, "Q3", "", id))
                t.Stop()
                Assert.Contains("successfully uploaded", Assert.Single(seen))
                Assert.Equal(System.IO.Path.Combine(dir, "account", "Results_CRM", "h22-report.txt"), sf.FileOf(id))
                Assert.Equal("Quarterly figures", System.IO.File.ReadAllText(sf.FileOf(id)))
            Finally
                host.SetValue(Nothing, config)
            End Try
        End Using
    End Sub
End Class
