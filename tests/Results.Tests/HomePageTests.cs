using System.Linq;
using System.Windows.Forms;
using Results;
using Xunit;

// The home page ("My Home Page" in ProcessMenuOption): the signed-in user's saved searches.
public class HomePageTests
{
    [Fact]
    public void The_home_page_lists_the_users_saved_searches()
    {
        Desk.Start();
        Desk.Sql("DELETE FROM Results_HomePages WHERE HomePageID IN (9101, 9102)");
        Desk.Sql("DELETE FROM Lookup_DataCenters WHERE DataCenterID = 91");
        Desk.Sql("INSERT INTO Lookup_DataCenters (DataCenterID, DCName, DCScreenNumber, DCMainTable, DCUniqueField) VALUES (91, 'Contacts', 26, 'Results_Contacts', 'ContactID')");
        Desk.Sql("INSERT INTO Results_HomePages (HomePageID, HPDataCenterID, HPNamedSearchID, HPSearchDescr, HPSequence, HPAssignedTo, HPShowCount) VALUES (9101, 91, 0, 'Mine', 1, 'ADMIN', 'N'), (9102, 91, 0, 'Theirs', 2, 'OTHER', 'N')");
        Desk.Menu("My Home Page");
        var home = HomePageForm.GetInstance();
        var grid = (Infragistics.Win.UltraWinGrid.UltraGrid)home.GetType().GetProperty("BaseGridView", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.Instance).GetValue(home);
        var table = (System.Data.DataTable)((BindingSource)grid.DataSource).DataSource;
        Assert.Equal(new[] { "9101" }, table.Rows.Cast<System.Data.DataRow>().Select(r => (string)r["HomePageID"]).ToArray());
        Desk.CloseAll();
        Desk.Sql("DELETE FROM Results_HomePages WHERE HomePageID IN (9101, 9102)");
        Desk.Sql("DELETE FROM Lookup_DataCenters WHERE DataCenterID = 91");
    }
}
