Imports System.Windows.Forms
Imports Results
Imports Xunit

' The home page ("My Home Page" in ProcessMenuOption): the signed-in user's saved searches.
Public Class HomePageTests
    <Fact>
    Public Sub The_home_page_lists_the_users_saved_searches()
        Desk.Start()
        Desk.Sql("DELETE FROM Results_HomePages WHERE HomePageID IN (9101, 9102)")
        Desk.Sql("DELETE FROM Lookup_DataCenters WHERE DataCenterID = 91")
        Desk.Sql("INSERT INTO Lookup_DataCenters (DataCenterID, DCName, DCScreenNumber, DCMainTable, DCUniqueField) VALUES (91, 'Contacts', 26, 'Results_Contacts', 'ContactID')")
        Desk.Sql("INSERT INTO Results_HomePages (HomePageID, HPDataCenterID, HPNamedSearchID, HPSearchDescr, HPSequence, HPAssignedTo, HPShowCount) VALUES (9101, 91, 0, 'Mine', 1, 'ADMIN', 'N'), (9102, 91, 0, 'Theirs', 2, 'OTHER', 'N')")
        Desk.Menu("My Home Page")
        Dim home = HomePageForm.GetInstance()
        Dim grid = DirectCast(home.GetType().GetProperty("BaseGridView", System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Instance).GetValue(home), Infragistics.Win.UltraWinGrid.UltraGrid)
        Dim table = DirectCast(DirectCast(grid.DataSource, BindingSource).DataSource, System.Data.DataTable)
        Assert.Equal(New String() {"9101"}, table.Rows.Cast(Of System.Data.DataRow)().Select(Function(r) DirectCast(r("HomePageID"), String)).ToArray())
        Desk.CloseAll()
        Desk.Sql("DELETE FROM Results_HomePages WHERE HomePageID IN (9101, 9102)")
        Desk.Sql("DELETE FROM Lookup_DataCenters WHERE DataCenterID = 91")
    End Sub
End Class
