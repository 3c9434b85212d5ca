''' <summary>
''' The advanced (named search) panel of the contact associates data centre.
''' </summary>
Public Class AssociatesAdvancedSearchControl
    Inherits AdvancedSearchControl

    Public Sub New()
        RENVARELType = RENVAREL.RENVARELType.Associates
    End Sub

End Class
