' A CollectionBase list of ListItem entries whose designer editor is ListItemCollectionEditor.
Imports System.Web.UI
Imports System.ComponentModel

<Editor(GetType(ListItemCollectionEditor), GetType(Drawing.Design.UITypeEditor))> _
Public Class ListItemCollection
	Inherits CollectionBase
	Public Function Add(ByVal value As ListItem) As Integer
		Me.List.Add(value)
		' Count - 1 is the new item's index: adding to a list of two items returns 2.
		Return Me.Count - 1
	End Function

	Default Public Property Item(ByVal index As Integer) As ListItem
		Get
			Return CType(List(index), ListItem)
		End Get
		Set(ByVal Value As ListItem)
			List(index) = Value
		End Set
	End Property

End Class
