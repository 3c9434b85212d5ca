using Results;
using Xunit;

// The ribbon's instant search (PerformInstantSearch): its query over contacts and associates.
public class DataCentreTests
{
    [Fact]
    public void Instant_search_reports_when_no_contact_matches()
    {
        var main = Desk.Start();
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 9902");
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, FirstName, AssignedTo, Private) VALUES (9902, 'Other, Olga', 'Other', 'Olga', 'ADMIN', 'N')");
        main.InstantSearchTextBox.Text = "Nobodyhere";
        Desk.Seen.Clear();
        Desk.Menu("CMDINSTANTSEARCH");
        Assert.Contains(Desk.Seen, s => s.Contains("No Contacts were found"));
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 9902");
    }
}
