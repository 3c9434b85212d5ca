' Ties the pager user control to its markup path and runs an empty tree build after base
' initialization, so its child controls come from the pager's own code.
Namespace ASP
	<System.Runtime.CompilerServices.CompilerGlobalScope()> _
	Public Class datagridpager_ascx
		Inherits Global.DataGridPager

		Private Shared __initialized As Boolean

		<System.Diagnostics.DebuggerNonUserCode()> _
		Public Sub New()
			MyBase.New()
			Me.AppRelativeVirtualPath = "~/DataGridPager.ascx"
			If Not __initialized Then
				__initialized = True
			End If
		End Sub

		''' <summary>
		''' False stops ASP.NET from wiring Page_ named methods automatically, so handlers must be
		''' attached explicitly.
		''' </summary>
		Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
			Get
				Return False
			End Get
		End Property

		<System.Diagnostics.DebuggerNonUserCode()> _
		Private Sub __BuildControlTree(ByVal __ctrl As datagridpager_ascx)
		End Sub

		<System.Diagnostics.DebuggerNonUserCode()> _
		Protected Overrides Sub FrameworkInitialize()
			MyBase.FrameworkInitialize()
			Me.__BuildControlTree(Me)
		End Sub
	End Class
End Namespace
