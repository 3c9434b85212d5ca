' Extends Button with a second image URL, a second tooltip and a Color string, all trimmed as they
' are set. Button's constructor runs first and sets a btn Id, which this class's constructor then
' replaces with a col one.
Imports System.Web.UI
Imports System.ComponentModel

''' <summary>
''' Klasse, die einen Colorbutton im Toolbar hält
''' </summary>
''' <remarks></remarks>
<TypeConverter(GetType(ExpandableObjectConverter))> _
Public Class ColorButton
	Inherits Button
	'Private Declarations
	Private m_sTooltip2 As String = ""
	Private m_sImage2 As String = ""
	Private m_sGroup As String = ""
	''' <summary>
	''' Unlike the other fields this one has no initializer, so Color returns Nothing until it is
	''' set; once set through the property, Trim turns even Nothing into an empty string.
	''' </summary>
	Private m_sColor As String
#Region "Properties"

	<DescriptionAttribute("Defines url of button arrow image")> _
	<DefaultValue("")> _
	<CategoryAttribute("Appearance")> _
	<PersistenceMode(PersistenceMode.Attribute)> _
	<Bindable(False)> _
	Property ImageUrl2() As String
		Get
			Return m_sImage2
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
			Return m_sTooltip2
		End Get
		Set(ByVal Value As String)
			m_sTooltip2 = Trim(Value)
		End Set
	End Property

	<DescriptionAttribute("Selected color")> _
	<DefaultValue("")> _
	<CategoryAttribute("Appearance")> _
	<PersistenceMode(PersistenceMode.Attribute)> _
	<Bindable(False)> _
	Property Color() As String
		Get
			Return m_sColor
		End Get
		Set(ByVal Value As String)
			m_sColor = Trim(Value)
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
		r = New Random(Guid.NewGuid().GetHashCode())
		' Same scheme as Button: the prefix plus a nonnegative random Integer from a GUID-seeded
		' generator, giving for example col42.
		Me.Id = "col" & r.Next()
	End Sub
#End Region
#Region "Public methods"
	''' <summary>
	''' Return object type
	''' </summary>
	''' <returns>object type (String)</returns>
	''' <remarks></remarks>
	Overrides Function ToString() As String
		Return "ColorButton"
	End Function
#End Region
End Class
