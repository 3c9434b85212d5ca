''' <summary>
''' The product search panel of the FENMEDOR products (also shown beside the contacts). GetFilter
''' gives the WHERE phrase over RESULTS_FENMEDOR_ProductsOrdered and its detail table, or "" when no field is set.
''' </summary>
Public Class FENMEDORProductsSearchControl
    Inherits BaseSearchControl

    Friend WithEvents ProductTextBox As New TextBox
    Friend WithEvents ProductTypeTextBox As New TextBox
    Friend WithEvents VersionYearTextBox As New TextBox
    Friend WithEvents LicenseNumberTextBox As New TextBox
    Friend WithEvents ProductKeyTextBox As New TextBox
    Friend WithEvents SalesRepComboBox As New Infragistics.Win.UltraWinGrid.UltraCombo

    Public Sub New()
        AddSearchField("Product:", ProductTextBox)
        AddSearchField("Product Type:", ProductTypeTextBox)
        AddSearchField("Version/Year:", VersionYearTextBox)
        AddSearchField("License Number:", LicenseNumberTextBox)
        AddSearchField("Product Key:", ProductKeyTextBox)
        AddSearchField("Sales Rep:", SalesRepComboBox)
        FillLookupCombo(SalesRepComboBox, UsersLookupSQL, "UserID")
        ResetFields()
        RENVARELType = RENVAREL.RENVARELType.FENMEDORProducts
    End Sub

    Public Overrides Sub ResetFields()
        ClearSearchFields()
    End Sub

    Public Function GetFilter() As String
        Dim filter As String = String.Empty
        filter = AddLikeFilter(filter, "RESULTS_FENMEDOR_ProductsOrdered.IRPProduct", ProductTextBox.Text)
        filter = AddLikeFilter(filter, "RESULTS_FENMEDOR_ProductsOrdered.IRPProductType", ProductTypeTextBox.Text)
        filter = AddLikeFilter(filter, "RESULTS_FENMEDOR_ProductsOrdered.IRPVersionYear", VersionYearTextBox.Text)
        filter = AddLikeFilter(filter, "RESULTS_FENMEDOR_ProductsOrderedDetail.LicenseNumber", LicenseNumberTextBox.Text)
        filter = AddLikeFilter(filter, "RESULTS_FENMEDOR_ProductsOrderedDetail.ProductKey", ProductKeyTextBox.Text)
        If SalesRepComboBox.Value IsNot Nothing AndAlso CStr(SalesRepComboBox.Value) <> "" Then
            filter = DBHelper.GetCombinedPhrase(filter, "RESULTS_FENMEDOR_ProductsOrdered.SalesRep = '" & SWUtilities.ApostropheConvert(CStr(SalesRepComboBox.Value)) & "'")
        End If
        Return filter
    End Function

    Private Function AddLikeFilter(filter As String, column As String, value As String) As String
        If Trim(value) = "" Then Return filter
        Return DBHelper.GetCombinedPhrase(filter, column & " LIKE '%" & SWUtilities.ApostropheConvert(Trim(value)) & "%'")
    End Function

End Class
