' Holds one entry of a DropDownList or MenuButton list: text, value, image URL, tooltip and a
' Selected flag, on top of the Id, Tag and Enabled kept by ListItemObject. The owning control's
' GetSelectedItem returns the first entry whose Selected is True. Text, Value, ImageUrl and
' ToolTip are trimmed when set.
Imports System.Web.UI
Imports System.ComponentModel

''' <summary>
''' Klasse, die die einzelnen ListItems einer DropDownList halten
''' </summary>
<TypeConverter(GetType(ExpandableObjectConverter))> _
Public Class ListItem
	Inherits ListItemObject
	' Private Declaration
	Private m_sText As String = ""
	Private m_sValue As String = ""
	Private m_sTag1 As String = ""
	Private m_sTag2 As String = ""
	Private m_sImage As String = ""
	Private m_sTooltip As String = ""
	Private m_bSelected AS Boolean = false
#Region "Properties"

	<DescriptionAttribute("Defines item text")> _
	<DefaultValue("")> _
	<CategoryAttribute("Appearance")> _
	<PersistenceMode(PersistenceMode.Attribute)> _
	<Bindable(False)> _
	Public Property Text() As String
		Get
			Return m_sText
		End Get
		Set(ByVal Value As String)
			m_sText = Trim(Value)
			' Double quotes turn into single quotes, so the stored text never holds a double
			' quote; a"b becomes a'b.
			m_sText = m_sText.Replace("""", "'")
		End Set
	End Property

	<DescriptionAttribute("Defines url of item image")> _
	<DefaultValue("")> _
	<CategoryAttribute("Appearance")> _
	<PersistenceMode(PersistenceMode.Attribute)> _
	<Bindable(False)> _
	Public Property ImageUrl() As String
		Get
			Return m_sImage
		End Get
		Set(ByVal Value As String)
			m_sImage = Trim(Value)
		End Set
	End Property

	<DescriptionAttribute("Defines item value")> _
	<DefaultValue("")> _
	<CategoryAttribute("Appearance")> _
	<PersistenceMode(PersistenceMode.Attribute)> _
	<Bindable(False)> _
	Public Property Value() As String
		Get
			Return m_sValue
		End Get
		Set(ByVal Value As String)
			m_sValue = Trim(Value)
		End Set
	End Property

	<DescriptionAttribute("Defines item tooltip")> _
	<DefaultValue("")> _
	<CategoryAttribute("Appearance")> _
	<PersistenceMode(PersistenceMode.Attribute)> _
	<Bindable(False)> _
	Public Property ToolTip() As String
		Get
			Return m_sTooltip
		End Get
		Set(ByVal Value As String)
			m_sTooltip = Trim(Value)
		End Set
	End Property

	<DescriptionAttribute("Determines if item is selected.")> _
	<DefaultValue("")> _
	<CategoryAttribute("Behavior")> _
	<PersistenceMode(PersistenceMode.Attribute)> _
	<Bindable(False)> _
	Public Property [Selected]() As Boolean
		Get
			Return m_bSelected
		End Get
		Set(ByVal Value As Boolean)
			' Nothing here clears Selected on sibling entries, so several entries of one list can
			' be selected at once.
			m_bSelected = Value
		End Set
	End Property


#End Region

#Region "Constructors"

	''' <summary>
	''' ListItemObject's constructor runs first and sets an li Id through its field; this
	''' constructor then overwrites it through the Id property, so entries get lst Ids such as
	''' lst12345.
	''' </summary>
	Sub New()
		Dim r As Random
		r = New Random(Guid.NewGuid().GetHashCode())
		Me.Id = "lst" & r.Next
	End Sub

#End Region


	Public Overrides Function ToString() As String
		Return "ListItem"
	End Function

End Class
