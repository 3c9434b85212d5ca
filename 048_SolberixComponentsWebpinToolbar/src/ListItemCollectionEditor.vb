' Designer editor for ListItemCollection: it offers ListItem as the only type to add and, after
' the base class builds its form, finds the form's PropertyGrid and shows its help pane and
' toolbar.
Imports System.Windows.Forms
Imports System.ComponentModel.Design

Public Class ListItemCollectionEditor
	Inherits System.ComponentModel.Design.CollectionEditor

	Public Sub New(ByVal t As Type)
		MyBase.New(t)
	End Sub
#Region " Protected Methods "
	Protected Overrides Function CreateNewItemTypes() As Type()
		Dim types(0) As Type
		types(0) = GetType(ListItem)
		Return types
	End Function
	Protected Overrides Function CreateCollectionForm() As CollectionEditor.CollectionForm
		' The base form must exist before its controls can be searched, so it is built first and
		' adjusted afterwards.
		Dim frm As CollectionEditor.CollectionForm = MyBase.CreateCollectionForm
		InitializeForm(frm)
		Return frm
	End Function
	Protected Sub InitializeForm(ByVal form As CollectionEditor.CollectionForm)
		Dim c As Control
		' The form's controls are searched, nested ones included. If no PropertyGrid is found,
		' the grid keeps its default settings.
		For Each c In form.Controls
			Dim grid As PropertyGrid = FindPropertyGrid(c)
			If grid IsNot Nothing Then
				InitializePropertyGrid(grid)
				Exit For
			End If
		Next
	End Sub
	Private Function FindPropertyGrid(ByVal ctl As Control) As PropertyGrid
		' Depth-first search: a control is checked before its children, and the first match found
		' is returned.
		If TypeOf ctl Is PropertyGrid Then Return CType(ctl, PropertyGrid)
		Dim child As Control
		For Each child In ctl.Controls
			Dim found As PropertyGrid = FindPropertyGrid(child)
			If found IsNot Nothing Then Return found
		Next
		Return Nothing
	End Function
	Protected Sub InitializePropertyGrid(ByVal propGrid As PropertyGrid)
		propGrid.BackColor = System.Drawing.SystemColors.Control
		propGrid.HelpVisible = True
		propGrid.ToolbarVisible = True
	End Sub
#End Region
End Class
