' A product grid built on BaseGridControl. The constructor first runs the designer setup and then
' Initialize, which adds a "Linked Contact" tool and hides two inherited menu items. Only after
' that does it set the RENVAREL type. BindGrid passes the SQL to the base class under the fixed
' name "FenMEDORProducts"-style key "FENMEDORProducts". The toolbar handlers gather the ContactID
' values of the selected rows and raise a base-class event, or show a message box when no IDs come
' back.
Option Strict On
Option Explicit On

Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars


Public Class FENMEDORProductsGridControl
	Inherits BaseGridControl

	''' <summary>
	''' Initialize must follow InitializeComponent, because it uses designer-created tools such as
	''' LinkedContactButtonTool, EditItem and UltraToolbarsManager1.
	''' </summary>
	Public Sub New()
		' This call is required by the designer.
		InitializeComponent()

		' Add any initialization after the InitializeComponent() call.
		Initialize()

		Me.RENVARELType = RENVAREL.RENVARELType.FENMEDORProducts

	End Sub


#Region "Overrides"


	Public Overloads Sub BindGrid(ByVal sql As String)
		MyBase.BindGrid(sql, "FENMEDORProducts", False)

	End Sub

	Public Overrides Sub SetPrimaryIDName(ByVal primaryIDName As String)
		MyBase.SetPrimaryIDName(primaryIDName)

	End Sub

#End Region

	Protected Overridable Sub LinkedContactButtonTool_ToolClick(
	   ByVal sender As Object,
	   ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) _
	   Handles LinkedContactButtonTool.ToolClick


		' This passes False as the second argument, while SendEmailItem_Click passes True.
		Dim selectedIDs() As String = MyBase.GetSelectedIDs("ContactID", False)
		If selectedIDs.Length > 0 Then
			' The clicked tool's key travels with the IDs, so handlers of the base event can tell
			' which tool fired.
			MyBase.OnOpenLinkedItem(New BaseGridControl.GridLinkedContactEventArgs(e.Tool.Key, selectedIDs))
		Else
			MsgBox("This Product does not currently have a Linked Contact.", MsgBoxStyle.OkOnly, "No Linked Contact")
		End If
	End Sub

	Protected Overrides Sub SendEmailItem_Click(ByVal sender As Object, ByVal e As ToolClickEventArgs)
		Dim selectedIDs() As String = MyBase.GetSelectedIDs("ContactID", True)

		If selectedIDs.Length > 0 Then
			MyBase.OnSendEmailItem(New BaseGridControl.GridLinkedContactEventArgs(e.Tool.Key, selectedIDs))
		Else
			MsgBox("Please select a row.", MsgBoxStyle.OkOnly, "No Rows Selected")
		End If
	End Sub

	Private Sub Initialize()


		' This is set before the tool is added to both the manager and EditItem below.
		Me.LinkedContactButtonTool.SharedPropsInternal.AllowMultipleInstances = True


		Me.LinkedContactButtonTool.SharedPropsInternal.Caption = "Linked Contact"

		' The tool is registered with the toolbar manager before it is placed in EditItem's
		' dropdown.
		UltraToolbarsManager1.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {Me.LinkedContactButtonTool})

		EditItem.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {Me.LinkedContactButtonTool})
		EditItem.DropDownArrowStyle = Infragistics.Win.UltraWinToolbars.DropDownArrowStyle.Segmented

		' Reset returns the shared properties to their defaults before the item is hidden and
		' disabled.
		Me.BelnoRenItem.SharedProps.Reset()
		Me.BelnoRenItem.SharedProps.Visible = False
		Me.BelnoRenItem.SharedProps.Enabled = False

		Me.ReportsItem.SharedProps.Reset()
		Me.ReportsItem.SharedProps.Enabled = False
		Me.ReportsItem.SharedProps.Visible = False

	End Sub


End Class
