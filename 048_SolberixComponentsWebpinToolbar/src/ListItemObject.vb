' Abstract base that gives each list entry an Id, a Tag and an Enabled flag, with Id and Tag
' trimmed when set. Its constructor fills the Id before any derived constructor runs, so a
' subclass that sets Id replaces this value.
Imports System.Web.UI
Imports System.ComponentModel

''' <summary>
'''  Abstract class from which the ListItem class inherits.
''' </summary>
''' <remarks></remarks>
Public MustInherit Class ListItemObject
	' Private Declarations
	Private m_sId As String = ""
	Private m_sTag As String = ""
	''' <summary>
	''' Entries are enabled unless markup or code sets Enabled to False, matching
	''' DefaultValue(True).
	''' </summary>
	Private m_bEnabled As Boolean = True
#Region "Properties"


	<DescriptionAttribute("Defines button tag")> _
	<Bindable(False)> _
	<DefaultValue("")> _
	<CategoryAttribute("Default")> _
	<PersistenceMode(PersistenceMode.Attribute)> _
	Public Property Id() As String
		Get
			Return m_sId
		End Get
		Set(ByVal Value As String)
			m_sId = Trim(Value)
		End Set
	End Property

	<DescriptionAttribute("Defines button tag")> _
	<Bindable(False)> _
	<DefaultValue("")> _
	<CategoryAttribute("Default")> _
	<PersistenceMode(PersistenceMode.Attribute)> _
	Public Property Tag() As String
		Get
			Return m_sTag
		End Get
		Set(ByVal Value As String)
			m_sTag = Trim(Value)
		End Set
	End Property


	<DescriptionAttribute("Defines if button is enabled.")> _
	<Bindable(False)> _
	<CategoryAttribute("Behavior")> _
	<PersistenceMode(PersistenceMode.Attribute)> _
	<DefaultValue(True)> _
	Public Property Enabled() As Boolean
		Get
			Return m_bEnabled
		End Get
		Set(ByVal Value As Boolean)
			m_bEnabled = Value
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
		r = New Random(Guid.NewGuid().GetHashCode())
		' The field is written directly rather than through Id; the result is li followed by a
		' nonnegative random Integer from a GUID-seeded generator, for example li7731.
		m_sId = "li" & r.Next()
	End Sub
#End Region

End Class
