Imports System.Web.UI
Imports System.ComponentModel

''' <summary>
'''  Objekt, das den Platzhalter für die Darstellung des Abstandes im Toolbar hält
''' </summary>
''' <remarks></remarks>
<TypeConverter(GetType(ExpandableObjectConverter))> _
Public Class Distance
	Inherits ToolbarObject
	'Private Declarations
	Private m_sWidth As String = ""
	''' <summary>
	''' The background is used by default.
	''' </summary>
	Private m_bUseBackground As Boolean = True

#Region "Properties"

	<DescriptionAttribute("Defines button text")> _
	<DefaultValue("")> _
	<CategoryAttribute("Appearance")> _
	<PersistenceMode(PersistenceMode.Attribute)> _
	<Bindable(False)> _
	Public Property Width() As String
		Get
			Return m_sWidth
		End Get
		Set(ByVal Value As String)
			' Width is kept as trimmed text, as written in the markup, and is empty by
			' default.
			m_sWidth = Trim(Value)
		End Set
	End Property


	<DescriptionAttribute("Defines button text")> _
	<DefaultValue("")> _
	<CategoryAttribute("Appearance")> _
	<PersistenceMode(PersistenceMode.Attribute)> _
	<Bindable(False)> _
	Public Property UseBackground() As Boolean
		Get
			Return m_bUseBackground
		End Get
		Set(ByVal Value As Boolean)
			m_bUseBackground = Trim(Value)
		End Set
	End Property
#End Region
#Region "Public methods"
	''' <summary>
	''' Return object type
	''' </summary>
	''' <returns>object type (String)</returns>
	''' <remarks></remarks>
	Overrides Function ToString() As String
		' Distance sets no Id of its own, so it keeps whatever its base constructor gives it.
		Return "Distance"
	End Function
#End Region
End Class
