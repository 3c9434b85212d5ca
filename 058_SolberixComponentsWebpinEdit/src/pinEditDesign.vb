' Provides design-time support for the pinEdit web control. A modal property editor passes a
' toolbar value to ToolbarEditorForm and returns whatever the form holds after its dialog closes.
' A Toolbar type keeps toolbar items keyed by their Id. A control designer draws a fixed preview
' box sized to the control. The editor opens its dialog only when the host supplies
' IWindowsFormsEditorService; otherwise the value passes through unchanged.
Imports System
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Windows.Forms.Design
Imports System.Drawing.Design
Imports System.Windows.Forms
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.Design
Imports System.Web.UI.Design.WebControls

#Region "ToolbarEditor"
Public Class ToolbarEditor
    Inherits System.Drawing.Design.UITypeEditor

    Public Overloads Overrides Function GetEditStyle(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.Drawing.Design.UITypeEditorEditStyle
        Return UITypeEditorEditStyle.Modal
    End Function

    ''' <summary>
    ''' The ShowDialog result is not read, so the form's Toolbar becomes the new value however the
    ''' dialog is closed. Finally disposes the form even if assigning the value throws.
    ''' </summary>
    Public Overloads Overrides Function EditValue(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal provider As System.IServiceProvider, ByVal value As Object) As Object
        Dim objValue As Object = value
        Dim objEditorService As IWindowsFormsEditorService

        If Not provider Is Nothing Then
            objEditorService = CType(provider.GetService(GetType(IWindowsFormsEditorService)), IWindowsFormsEditorService)
        End If

        If Not objEditorService Is Nothing Then
            Dim objForm As New ToolbarEditorForm
            
            Try
                objForm.Toolbar = value
                objEditorService.ShowDialog(objForm)
                Return objForm.Toolbar
            Finally
                objForm.Dispose()
            End Try
        Else : Return value
        End If

    End Function    
End Class
#End Region
#region "Toolbar"
Public Class Toolbar
    ''' <summary>
    ''' Items are keyed by their Id, so Collection.Add throws when a second item with the same Id is
    ''' added.
    ''' </summary>
    Private objToolbar As Collection
    Private m_sID As String
    
    Public Sub New(ByVal sId As String)
        objToolbar = new Collection
        m_sId = sId
    End Sub

    Public ReadOnly Property Id() As String
        Get
            Return m_sId
        End Get
    End Property

    Function Add(ByVal objToolbarItem As ToolbarItem)
        objToolbar.Add(objToolbarItem, objToolbarItem.Id)        
    End Function
    Function Remove(ByVal sID As String)
        ' Removing an Id that is not present becomes a silent no-op instead of an error.
        On Error Resume Next
        Items. Remove (sID)
    End Function
    ''' <summary>
    ''' Returns the live collection, so changes made through it affect this toolbar directly.
    ''' </summary>
    Function Items() As Collection
        Return objToolbar
    End Function
End Class
#End Region
#Region "ControlDesigner"
Public Class pinEditDesign
    Inherits System.Web.UI.Design.ControlDesigner

    Public Overrides ReadOnly Property AllowResize As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides Function GetDesignTimeHtml() As String
        Dim edit As pinEdit = CType(Component, pinEdit)
        
        Dim strHTML As String = "<table style='background-color: buttonface'>"
        strHTML  = strHTML  & "<tr><td><FONT face=Arial><STRONG><FONT size=4>pinEdit <FONT color=red>4.1</FONT></FONT></STRONG></FONT></td></tr>"
        strHTML  = strHTML  & "</table>"
        strHTML  = strHTML  & "<table>"
        strHTML  = strHTML  & "<tr><td></td></tr>"
        strHTML  = strHTML  & "</table>"
        
        ' The Width and Height Unit strings, such as "300px", go into the inline CSS so the
        ' preview matches the control's set size.
        Return "<p style='border: 2px inset;width:" & edit.Width.ToString & ";height:" & edit.Height.ToString & "'>" & strHTML  & "</p>"

    End Function

    Protected Overrides Function GetEmptyDesignTimeHtml() As String
        Return Me.CreatePlaceHolderDesignTimeHtml("Empty")
    End Function

    ''' <summary>
    ''' Shows the exception message inside the standard placeholder when rendering the preview
    ''' fails.
    ''' </summary>
    Protected Overrides Function GetErrorDesignTimeHtml(ByVal e As Exception) As String
        Return Me.CreatePlaceHolderDesignTimeHtml("Error: " & e.Message)
    End Function

End Class
#End Region
