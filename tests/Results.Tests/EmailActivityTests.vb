Imports System.Windows.Forms
Imports LorraTia.Results.Framework
Imports Results
Imports Xunit
Imports Outlook = Microsoft.Office.Interop.Outlook

' E-mail to contacts ticked in the Contacts data centre ("Email" on its toolbar), sent from the program's own mail form
' (EmailOutForm) with Create Activity ticked as by default: the send logs the e-mail as an activity of each contact.
Public Class EmailActivityTests
    Private Shared Function All(c As Control) As IEnumerable(Of Control)
        Return (New Control() {c}).Concat(c.Controls.Cast(Of Control)().SelectMany(AddressOf All))
    End Function

    <Fact>
    Public Sub Mail_to_two_contacts_is_sent_and_each_gets_its_email_activity()
        Dim main = Desk.Start()
        Desk.Sql("DELETE FROM Results_Activities WHERE ContactID IN (9291, 9292)") : Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID IN (9291, 9292)")
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, Email, AssignedTo, Private, UpdatedOn) VALUES " &
            "(9291, 'Mail, Ann', 'Mail', 'ann@h28b.example', 'ADMIN', 'N', NOW() + INTERVAL 1 DAY), (9292, 'Mail, Bob', 'Mail', 'bob@h28b.example', 'ADMIN', 'N', NOW() + INTERVAL 1 DAY)")
        Program.Sys.Configuration.UseOutLook = "Y" : Program.Sys.Configuration.UseOutLook64 = "N"
        Try
            Dim grid = DataCentreTests.Open(main, "My Contacts").GridControl
            For Each r In grid.BaseGridView.Rows.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridRow)().Where(Function(x) x.Cells("ContactID").Value.ToString().StartsWith("929"))
                r.Cells("Checked").Value = True
            Next
            Dim email = All(grid).OfType(Of ToolStrip)().SelectMany(Function(t) t.Items.Cast(Of ToolStripItem)()).First(Function(i) i.Text = "Email")
            Desk.Seen.Clear()
            Dim sentTo As String = Nothing
            Desk.Run(AddressOf email.PerformClick, Function(f)
                                                       ' (Cancel ends the parse's retries, where the request it parses is not held.)
                                                       If Desk.MsgText(f).Contains("Error in Parse") Then f.Controls.OfType(Of Button)().First(Function(b) b.Text = "Cancel").PerformClick() : Return True
                                                       Dim m = TryCast(f, EmailOutForm)
                                                       If m Is Nothing OrElse sentTo IsNot Nothing Then Return m IsNot Nothing
                                                       sentTo = m.txtTo.Text
                                                       m.txtSubject.Text = "Price list h28b"
                                                       m.BeginInvoke(New Action(AddressOf m.cmdSend.PerformClick))
                                                       Return True
                                                   End Function)
            Assert.Equal("ann@h28b.example;bob@h28b.example", sentTo)
            Assert.DoesNotContain(Desk.Seen, Function(s) s.Contains("Error"))
            Dim sent = New Outlook.Application().Session.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderSentMail).Items.Cast(Of Outlook.MailItem)()
            Assert.Single(sent, Function(x) x.Subject = "Price list h28b")
            Dim logged = DatabaseHelper.Read("SELECT ContactID, ActivityType, IsEmail FROM Results_Activities WHERE ContactID IN (9291, 9292) AND Description LIKE 'Price list h28b%' ORDER BY ContactID", Nothing)
            Assert.Equal({"9291 Email Y", "9292 Email Y"}, logged.Select(Function(r) String.Join(" ", r.Values)).ToArray())
        Finally
            DataCentreTests.Close(main)
            Desk.Sql("DELETE FROM Results_Activities WHERE ContactID IN (9291, 9292)") : Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID IN (9291, 9292)")
        End Try
    End Sub

    ' The mail helper's own send (no mail form configured) with "Add Activity" answered Yes, for an address of no
    ' contact: there is no contact to log it for, and the mail is still sent.
    <Fact>
    Public Sub Mail_to_an_address_of_no_contact_is_sent_when_the_user_asks_for_an_activity()
        Desk.Start()
        Dim cfg = Program.Sys.Configuration
        cfg.UseResultsEMailForm = "N" : cfg.AddActivityForEmail = "Y" : cfg.UseOutLook = "Y" : cfg.UseOutLook64 = "N"
        Desk.Seen.Clear()
        Desk.Run(Sub() MAPIHelper.MasterSendEMail("cy@h28c.example", "Agenda h28c", "", "", SendNow:=True))
        Assert.Contains(Desk.Seen, Function(s) s.Contains("Do you want to add an Activity"))
        Dim sent = New Outlook.Application().Session.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderSentMail).Items.Cast(Of Outlook.MailItem)()
        Assert.Single(sent, Function(x) x.Subject = "Agenda h28c")
    End Sub

    ' The program's mail form: an address list with an empty slot asks whether to go on; answered No, nothing is sent and
    ' no activity is logged.
    <Fact>
    Public Sub Mail_declined_at_the_address_check_is_not_logged_as_an_activity()
        Desk.Start()
        Desk.Sql("DELETE FROM Results_Activities WHERE ContactID = 9293") : Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 9293")
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, Email, AssignedTo, Private) VALUES (9293, 'Mail, Cy', 'Mail', 'cy@h28d.example', 'ADMIN', 'N')")
        Dim cfg = Program.Sys.Configuration
        cfg.UseResultsEMailForm = "Y" : cfg.UseOutLook = "Y" : cfg.UseOutLook64 = "N"
        Try
            Dim asked = False, clicked = False
            Desk.Run(Sub() MAPIHelper.MasterSendEMail("cy@h28d.example;", "Minutes h28d", "", "9293"),
                     Function(f)
                         If Desk.MsgText(f).Contains("proceed anyway") Then asked = True : f.Controls.OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = "No").PerformClick() : Return True
                         Dim m = TryCast(f, EmailOutForm)
                         If m IsNot Nothing AndAlso Not clicked Then clicked = True : m.BeginInvoke(New Action(AddressOf m.cmdSend.PerformClick))
                         Return m IsNot Nothing
                     End Function)
            Assert.True(asked)
            Dim sent = New Outlook.Application().Session.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderSentMail).Items.Cast(Of Outlook.MailItem)()
            Assert.DoesNotContain(sent, Function(x) x.Subject = "Minutes h28d")
            Assert.Empty(DatabaseHelper.Read("SELECT ActivityID FROM Results_Activities WHERE ContactID = 9293", Nothing))
        Finally
            Desk.Sql("DELETE FROM Results_Activities WHERE ContactID = 9293") : Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 9293")
        End Try
    End Sub
End Class
