' Describes a toolbar drop-down: a list of ListItem entries plus an Action string, a width and
' popup size strings, and a choice of which item field to show. ParseChildren(True, "Items") makes
' the ASP.NET parser turn the child tags of its markup into entries of Items, and the designer
' edits that same collection through ListItemCollectionEditor. GetSelectedItem scans Items in
' order and reports the first entry marked Selected.
Imports System.Web.UI
Imports System.ComponentModel
''' <summary>
''' Klasse, welches einen DropDownList Listenobjekt im Toolbar hält (muss immer das Erste vor den ListItemen sein)
''' </summary>
''' <remarks></remarks>
<ParseChildren(True, "Items"), _
 TypeConverter(GetType(ExpandableObjectConverter))> _
Public Class DropDownList
	Inherits ToolbarObject
	' Private Declarations
	Private m_objItems As New ListItemCollection
	Private m_sAction As String = ""
	Private m_sWidth As String = ""
	Private m_sPopupWidth As String = ""
	Private m_sPopupHeight As String = ""
	Private m_enDisplayValue As enDisplayValue
	''' <summary>
	''' Its three members match the names of ListItem's Text and Value and ListItemObject's Tag; an
	''' unset DisplayValue is Text, the enum's zero value.
	''' </summary>
	Public Enum enDisplayValue
		Text
		Value
		Tag
	End Enum

#Region "Properties"

	''' <summary>
	''' Read-only with Content serialization, so the parser and the designer add to this one list
	''' rather than replacing it; the list lives as long as the object.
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

	<DescriptionAttribute("Client(Javascript) function that is called after pressing the button.")> _
	<CategoryAttribute("Action")> _
	<PersistenceMode(PersistenceMode.Attribute)> _
	<DefaultValue("")> _
	<Bindable(False)> _
	Public Property Action() As String
		Get
			Return m_sAction
		End Get
		Set(ByVal Value As String)
			m_sAction = Trim(Value)
		End Set
	End Property

	''' <summary>
	''' The size properties keep strings as given apart from trimming, with no check that they are
	''' numbers, so "120" and " 120px " are stored as "120" and "120px".
	''' </summary>
	<DescriptionAttribute("Width of object in Pixel")> _
	<DefaultValue("")> _
	<CategoryAttribute("Appearance")> _
	<PersistenceMode(PersistenceMode.Attribute)> _
	<Bindable(False)> _
	Public Property Width() As String
		Get
			Return Me.m_sWidth
		End Get
		Set(ByVal Value As String)
			m_sWidth = Trim(Value)
		End Set
	End Property

	<DescriptionAttribute("Width of popup window in pixel")> _
	<DefaultValue("")> _
	<CategoryAttribute("Appearance")> _
	<PersistenceMode(PersistenceMode.Attribute)> _
	<Bindable(False)> _
	Public Property PopupWidth() As String
		Get
			Return Me.m_sPopupWidth
		End Get
		Set(ByVal Value As String)
			m_sPopupWidth = Trim(Value)
		End Set
	End Property

	<DescriptionAttribute("Height of popup window in pixel")> _
	<DefaultValue("")> _
	<CategoryAttribute("Appearance")> _
	<PersistenceMode(PersistenceMode.Attribute)> _
	<Bindable(False)> _
	Public Property PopupHeight() As String
		Get
			Return Me.m_sPopupHeight
		End Get
		Set(ByVal Value As String)
			m_sPopupHeight = Trim(Value)
		End Set
	End Property

	<DescriptionAttribute("Height of popup window in pixel")> _
	<DefaultValue("")> _
	<CategoryAttribute("Appearance")> _
	<PersistenceMode(PersistenceMode.Attribute)> _
	<Bindable(False)> _
	Public Property DisplayValue() As enDisplayValue
		Get
			Return Me.m_enDisplayValue
		End Get
		Set(ByVal Value As enDisplayValue)
			m_enDisplayValue = Trim(Value)
		End Set
	End Property
#End Region
#Region "Constructors"
	''' <summary>
	'''  Create new unique ID of the object
	''' </summary>
	Sub New()
		Dim r As Random
		r = New Random(Guid.NewGuid().GetHashCode())
		Me.Id = "cmb" & r.Next()
	End Sub
#End Region
#Region "Public Methods"
	''' <summary>
	''' Returns the type of the object.
	''' </summary>
	''' <returns>Type of objekt(String)</returns>
	''' <remarks>Does nothing more than returning the type of the object</remarks>
	Public Overrides Function ToString() As String
		Return "DropDownList"
	End Function
	''' <summary>
	''' Liefert das erste selektierte ListItem-Element
	''' </summary>
	''' <returns>Selektiertes ListItem-Element oder Nothing wenn kein Element selektiert wurde</returns>
	''' <remarks></remarks>
	Public Function GetSelectedItem() As ListItem
		Try
			' Items are checked in list order and the first selected one wins: with A unselected
			' and B and C both selected, B is returned.
			For Each obj As ListItem In Me.Items
				If obj.Selected = True Then Return obj
			Next
		Catch ex As Exception
		End Try
		' Reached when Items is empty, when nothing is selected, or when the scan throws, since
		' the empty Catch drops the exception.
		Return Nothing
	End Function
#End Region
End Class
