Imports System.Web.UI
Imports System.ComponentModel

''' <summary>
''' Klasse, die einen markierbaren Button im Toolbar hält
''' </summary>
''' <remarks>Die Klasse repräsentiert einen Button im Toolbar.</remarks>
<TypeConverter(GetType(ExpandableObjectConverter))> _
Public Class CheckButton
	Inherits Button
	'Private Declarations
	Private m_sGroup As String = ""
	Private m_bSelected As Boolean = False
#Region "Properties"

	<CategoryAttribute("Behavior")> _
	<DescriptionAttribute("Defines if button is selected.")> _
	<DefaultValue(False)> _
	<PersistenceMode(PersistenceMode.Attribute)> _
	<Bindable(False)> _
	Public Property [Selected]() As Boolean
		Get
			Return m_bSelected
		End Get
		Set(ByVal Value As Boolean)
			m_bSelected = Value
		End Set
	End Property

	<CategoryAttribute("Behavior")> _
	<DescriptionAttribute("Defines the group of the button.")> _
	<DefaultValue("")> _
	<PersistenceMode(PersistenceMode.Attribute)> _
	<Bindable(False)> _
	Public Property Group() As String
		Get
			Return m_sGroup
		End Get
		Set(ByVal Value As String)
			m_sGroup = Trim(Value)
		End Set
	End Property
#End Region
#Region "Constructors"
	''' <summary>
	'''  Create new unique ID of the object
	''' </summary>
	''' <remarks></remarks>
	Sub New()
		Dim r As Random
		' Uses its own Guid seed, for the same reason as in Button.
		r = New Random(Guid.NewGuid().GetHashCode())
		' This runs after Button's constructor, so the "btn" id set there is replaced by "chk"
		' plus a random number, e.g. "chk204518733".
		Me.Id = "chk" & r.Next()
	End Sub
#End Region
#Region "Public Methods"
	''' <summary>
	''' Returns the type of the object.
	''' </summary>
	''' <returns>Type of objekt(String)</returns>
	''' <remarks>Does nothing more than returning the type of the object</remarks>
	Public Overrides Function ToString() As String
		' Overridden so the kind reads "CheckButton" rather than the inherited "Button".
		Return "CheckButton"
	End Function
#End Region
End Class
