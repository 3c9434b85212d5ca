''' <summary>
''' A compatibility control-array base that creates its components container in the parameterless
''' constructor and disposes it with itself; it gives its own type as the element type and wires up
''' no events.
''' </summary>
Public Class MyBaseControlArray
    Inherits Microsoft.VisualBasic.Compatibility.VB6.BaseControlArray

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerNonUserCode()> _
    Sub New(ByVal container As System.ComponentModel.IContainer)
        ' Chaining to the parameterless constructor creates the components container before this
        ' instance joins the given container.
        MyClass.New()
        If (container IsNot Nothing) Then
            container.Add(Me)
        End If
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If (disposing AndAlso components IsNot Nothing) Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
    End Sub

    Protected Overrides Function GetControlInstanceType() As System.Type
        Return GetType(MyBaseControlArray)
    End Function

    Protected Overrides Sub HookUpControlEvents(ByVal o As Object)
    End Sub

End Class
