' Shows purchase orders in a read-only style grid by hiding the add, delete, reports and
' send-email toolbar items. They are hidden once at construction and again after every bind,
' because each BindGrid overload calls the base bind first.
Imports ResultsFramework

''' <summary>
''' Grid listing purchase orders
''' </summary>
Public Class PurchaseOrdersGridControl
    Inherits BaseGridControl

    Public Sub New()
        InitializeComponent()
        ' Runs after InitializeComponent so that the toolbar items it hides already exist.
        Initialize()
        Me.RENVARELType = RENVAREL.RENVARELType.PurchaseOrders
    End Sub
    Public Overloads Overrides Sub BindGrid(ByVal sql As String, Optional ByVal datasetName As String = "RENVARELDataset", Optional ByVal loading As Boolean = False)
        ' The datasetName argument is ignored, and "PurchaseOrders" is always passed.
        MyBase.BindGrid(sql, "PurchaseOrders", loading)
        ' Re-hidden after the base bind, so the items stay hidden whatever that bind sets.
        Me.AddItem.SharedProps.Visible = False
        Me.DeleteItem.SharedProps.Visible = False
        Me.ReportsItem.SharedProps.Visible = False
        Me.SendEmailItem.SharedProps.Visible = False
    End Sub

    Public Overloads Overrides Sub BindGrid(ByVal dt As DataTable, Optional ByVal loading As Boolean = False)
        MyBase.BindGrid(dt, loading)
        Me.AddItem.SharedProps.Visible = False
        Me.DeleteItem.SharedProps.Visible = False
        Me.ReportsItem.SharedProps.Visible = False
        Me.SendEmailItem.SharedProps.Visible = False
    End Sub
    Public Overrides Sub SetPrimaryIDName(ByVal primaryIDName As String)
        ' Only forwards to the base class and adds no behaviour.
        MyBase.SetPrimaryIDName(primaryIDName)
    End Sub


    Private Sub Initialize()

        Me.AddItem.SharedProps.Visible = False

        Me.DeleteItem.SharedProps.Visible = False

        Me.ReportsItem.SharedProps.Visible = False

        Me.SendEmailItem.SharedProps.Visible = False

    End Sub

End Class
