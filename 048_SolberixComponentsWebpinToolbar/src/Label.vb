Imports System.Web.UI
Imports System.ComponentModel

''' <summary>
'''  Label im Toobar 
''' </summary>
''' <remarks></remarks>
<TypeConverter(GetType(ExpandableObjectConverter))> _
Public Class Label
	Inherits ToolbarObject
	'Private Declarations
	Private m_sText As String = ""
	Private m_sImage As String = ""
	Private m_sTooltip As String = ""
#Region "Properties"

	<DescriptionAttribute("Defines the text.")> _
	<DefaultValue("")> _
	<CategoryAttribute("Behavior")> _
	<PersistenceMode(PersistenceMode.Attribute)> _
	<Bindable(False)> _
	Public Property Text() As String
		Get
			Return m_sText
		End Get
		Set(ByVal Value As String)
			m_sText = Trim(Value)
			' Double quotes become single quotes, so the stored text never holds one. Trim
			' also maps Nothing to an empty string.
			m_sText = m_sText.Replace("""", "'")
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
		' The id is "lbl" plus a random number, e.g. "lbl73001842". The Guid seed keeps labels
		' created in the same tick from sharing a sequence.
		Me.Id = "lbl" & r.Next()
	End Sub
#End Region
#Region "Public methods"
	''' <summary>
	''' Return object type
	''' </summary>
	''' <returns>object type (String)</returns>
	''' <remarks></remarks>
	Overrides Function ToString() As String
		Return "Label"
	End Function
#End Region
End Class
