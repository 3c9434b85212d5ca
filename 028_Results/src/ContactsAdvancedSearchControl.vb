Imports Infragistics.Win.UltraWinGrid
Imports System.ComponentModel
Public Class ContactsAdvancedSearchControl


    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Initialize()
        ' Tags this panel as the contacts search for hosts that read RENVARELType.
        RENVARELType = RENVAREL.RENVARELType.Contacts

    End Sub
    'All resitting happens here
    Overrides Sub ResetFields()
        MyBase.ResetFields()

    End Sub


    Private Sub Initialize()

    End Sub

End Class
