' Holds the settings of one toolbar button: a caption, an image URL and an Action string, each
' trimmed as it is set, plus an Id made in the constructor. The attributes let the ASP.NET parser
' read each property from a tag attribute and let the designer group and describe it. ColorButton,
' CheckButton and MenuButton derive from it, so their constructors run after this one and replace
' its Id.
Imports System.Web.UI
Imports System.ComponentModel

''' <summary>
''' Klasse, die einen Button im Toolbar hält
''' </summary>
''' <remarks></remarks>
<TypeConverter(GetType(ExpandableObjectConverter))> _
Public Class Button
	Inherits ToolbarObject
	'Private Declarations
	Private m_sText As String = ""
	Private m_sImage As String = ""
	Private m_sAction As String = ""
#Region "Properties"

	<DescriptionAttribute("Defines button text")> _
	<DefaultValue("")> _
	<CategoryAttribute("Appearance")> _
	<PersistenceMode(PersistenceMode.Attribute)> _
	<Bindable(False)> _
	Property Text() As String
		Get
			Return m_sText
		End Get
		Set(ByVal Value As String)
			m_sText = Trim(Value)
			' Inner double quotes become single quotes, so a value of ' Say "Hi" ' is stored as
			' Say 'Hi'.
			m_sText = m_sText.Replace("""", "'")
		End Set
	End Property

	<DescriptionAttribute("Defines url of button image")> _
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

#End Region

#Region "Constructor"
	''' <summary>
	'''  Create new unique ID of the object
	''' </summary>
	''' <remarks></remarks>
	Sub New()
		Dim r As Random
		' A fresh GUID's hash seeds the generator instead of the clock, so buttons built in the
		' same clock tick normally draw different numbers.
		r = New Random(Guid.NewGuid().GetHashCode())
		' Next gives 0 to Int32.MaxValue - 1, so an Id looks like btn1804289383.
		Me.Id = "btn" & r.Next()
	End Sub
#End Region

#Region "Public methods"
	''' <summary>
	''' Return object type
	''' </summary>
	''' <returns>object type (String)</returns>
	''' <remarks></remarks>
	Overrides Function ToString() As String
		Return "Button"
	End Function
#End Region
End Class
