' Extends Button with a list of ListItem entries shown in a popup, a second image and tooltip, a
' popup width and an Update flag, while Text, ImageUrl and Action come from Button.
' ParseChildren(True, "Items") makes the parser place the child tags of its markup into Items,
' which the designer edits with ListItemCollectionEditor. GetSelectedItem scans Items in order for
' the first entry marked Selected. The Id is first set by Button's constructor and then replaced
' with an mnu one.
Imports System.Web.UI
Imports System.ComponentModel

''' <summary>
''' Klasse, die einen MenuButton im Toolbar hält
''' </summary>
''' <remarks></remarks>
<ParseChildren(True, "Items"), _
TypeConverter(GetType(ExpandableObjectConverter))> _
Public Class MenuButton
	Inherits Button
	' Private Declarations
	Private m_objItems As New ListItemCollection
	Private m_sTooltip2 As String = ""
	Private m_sImage2 As String = ""
	Private m_sPopupWidth As String = ""
	Private m_bUpdate As Boolean = true

#Region "Properties"
	''' <summary>
	''' Read-only and serialized by content, so markup and the designer fill this single list
	''' instead of assigning a new one.
	''' </summary>
	<NotifyParentProperty(True), _
PersistenceMode(PersistenceMode.InnerProperty), _
MergableProperty(False), _
DesignerSerializationVisibility(DesignerSerializationVisibility.Content)> _
	Public ReadOnly Property Items() As ListItemCollection
		Get
			Return Me.m_objItems
		End Get
	End Property

	<DescriptionAttribute("Defines url of button arrow image")> _
<DefaultValue("")> _
<CategoryAttribute("Appearance")> _
<PersistenceMode(PersistenceMode.Attribute)> _
<Bindable(False)> _
Property ImageUrl2() As String
		Get
			Return Me.m_sImage2
		End Get
		Set(ByVal Value As String)
			m_sImage2 = Trim(Value)
		End Set
	End Property

	<DescriptionAttribute("Tooltip for arrow button.")> _
	<DefaultValue("")> _
<CategoryAttribute("Appearance")> _
<PersistenceMode(PersistenceMode.Attribute)> _
<Bindable(False)> _
Property Tooltip2() As String
		Get
			Return Me.m_sTooltip2
		End Get
		Set(ByVal Value As String)
			m_sTooltip2 = Trim(Value)
		End Set
	End Property

	<CategoryAttribute("Appearance"), _
		DefaultValue(""), _
		Description("Width of popup window in pixel"), _
		PersistenceMode(PersistenceMode.Attribute), _
		Bindable(False)> _
	Public Property PopupWidth() As String
		Get
			Return Me.m_sPopupWidth
		End Get
		Set(ByVal Value As String)
			m_sPopupWidth = Trim(Value)
		End Set
	End Property


	<PersistenceMode(PersistenceMode.Attribute)> _
	<DefaultValue(True)> _
	<Bindable(False)> _
	<CategoryAttribute("Behavior")> _
	<DescriptionAttribute("Defines if text and icon are changed after item select.")> _
	Public Property Update() As Boolean
		Get
			Return Me.m_bUpdate
		End Get
		Set(ByVal Value As Boolean)
			Me.m_bUpdate = Value
		End Set
	End Property
#End Region
#Region "Constructors"

	Sub New()
		Dim r As Random
		r = New Random(Guid.NewGuid().GetHashCode())
		' Overwrites the btn Id set by Button's constructor, giving for example mnu98765.
		Me.Id = "mnu" & r.Next()
	End Sub
#End Region
#Region "Public Methods"
	''' <summary>
	''' Returns the type of the object.
	''' </summary>
	''' <returns>Type of objekt(String)</returns>
	''' <remarks>Does nothing more than returning the type of the object</remarks>
	Public Overrides Function ToString() As String
		Return "MenuButton"
	End Function
	''' <summary>
	'''  Return selected item
	''' </summary>
	''' <returns>ListItem that represents selected item (ListItem)</returns>
	''' <remarks>Returns the selected ListItem, else returns Nothing</remarks>
	Public Function GetSelectedItem() As ListItem
		Try
			' The first selected entry in list order wins; an empty list, no selection or any
			' exception caught below gives Nothing.
			For Each obj As ListItem In Me.Items
				If obj.Selected = True Then Return obj
			Next
		Catch ex As Exception
		End Try
		Return Nothing
	End Function
#End Region
End Class
