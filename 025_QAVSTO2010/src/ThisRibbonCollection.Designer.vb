Option Strict On
Option Explicit On


<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "10.0.0.0")>  _
Partial Friend NotInheritable Class Globals
    
    Private Shared _factory As Global.Microsoft.Office.Tools.Outlook.Factory
    
    Private Shared _ThisRibbonCollection As ThisRibbonCollection
    
    Private Shared _ThisFormRegionCollection As ThisFormRegionCollection
    
    Private Sub New()
    End Sub
    
    Friend Shared Property ThisAddIn() As ThisAddIn
        Get
            Return _ThisAddIn
        End Get
        Set
            If (_ThisAddIn Is Nothing) Then
                _ThisAddIn = value
            Else
                Throw New Global.System.NotSupportedException()
            End If
        End Set
    End Property
    
    Friend Shared Property Factory() As Global.Microsoft.Office.Tools.Outlook.Factory
        Get
            Return _factory
        End Get
        Set
            If (_factory Is Nothing) Then
                _factory = value
            Else
                Throw New Global.System.NotSupportedException()
            End If
        End Set
    End Property
    
    Friend Shared ReadOnly Property Ribbons() As ThisRibbonCollection
        Get
            If (_ThisRibbonCollection Is Nothing) Then
                _ThisRibbonCollection = New ThisRibbonCollection(_factory.GetRibbonFactory())
            End If
            Return _ThisRibbonCollection
        End Get
    End Property
    
    Friend Shared ReadOnly Property FormRegions() As ThisFormRegionCollection
        Get
            If (_ThisFormRegionCollection Is Nothing) Then
                _ThisFormRegionCollection = New ThisFormRegionCollection(Globals.ThisAddIn.GetFormRegions())
            End If
            Return _ThisFormRegionCollection
        End Get
    End Property
End Class

<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "10.0.0.0")>  _
Friend NotInheritable Class ThisRibbonCollection
    Inherits Global.Microsoft.Office.Tools.Ribbon.RibbonCollectionBase
    
    Friend Sub New(ByVal factory As Global.Microsoft.Office.Tools.Ribbon.RibbonFactory)
        MyBase.New(factory)
    End Sub
    
    Default Friend ReadOnly Property Item(ByVal inspector As Global.Microsoft.Office.Interop.Outlook.Inspector) As ThisRibbonCollection
        Get
            Return Me.GetRibbonContextCollection(Of ThisRibbonCollection)(inspector)
        End Get
    End Property
    
    Default Friend ReadOnly Property Item(ByVal explorer As Global.Microsoft.Office.Interop.Outlook.Explorer) As ThisRibbonCollection
        Get
            Return Me.GetRibbonContextCollection(Of ThisRibbonCollection)(explorer)
        End Get
    End Property
End Class

<Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
Friend NotInheritable Class ThisFormRegionCollection
    Inherits Global.Microsoft.Office.Tools.Outlook.FormRegionCollectionBase
    
    Public Sub New(ByVal list As Global.System.Collections.Generic.IList(Of Global.Microsoft.Office.Tools.Outlook.IFormRegion))
        MyBase.New(list)
    End Sub
    
    Default Friend ReadOnly Property Item(ByVal explorer As Global.Microsoft.Office.Interop.Outlook.Explorer) As WindowFormRegionCollection
        Get
            Return CType(Globals.ThisAddIn.GetFormRegions(explorer, GetType(WindowFormRegionCollection)), WindowFormRegionCollection)
        End Get
    End Property
    
    Default Friend ReadOnly Property Item(ByVal inspector As Global.Microsoft.Office.Interop.Outlook.Inspector) As WindowFormRegionCollection
        Get
            Return CType(Globals.ThisAddIn.GetFormRegions(inspector, GetType(WindowFormRegionCollection)), WindowFormRegionCollection)
        End Get
    End Property
End Class

<Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
Friend NotInheritable Class WindowFormRegionCollection
    Inherits Global.Microsoft.Office.Tools.Outlook.FormRegionCollectionBase
    
    Public Sub New(ByVal list As Global.System.Collections.Generic.IList(Of Global.Microsoft.Office.Tools.Outlook.IFormRegion))
        MyBase.New(list)
    End Sub
End Class
