''' <summary>
''' Holds one field's display, layout, tab and grid settings as public values, with Index starting
''' at -1. Only the two container properties guard their state: assigning either one a different
''' value sets ContainerChanged, and nothing in this class clears it again.
''' </summary>
Public Class SWField
    Public Index As Integer
    Public BackColor as Color
    Public Changed As Boolean
    Public ColColor as Color
    Public ComboData As Object
    Public CursorPosition As Long
    Public DefWhereClause As String
    Public DefaultValue As String
    Public Enabled As Boolean
    Public FieldType As String
    Public Font as Font
    Public ForeColor as Color
    Public GridSQLWhere As String
    Public GridAddEnabled As Boolean
    Public GridReplicateEnabled As Boolean
    Public GridEditEnabled As Boolean
    Public GridDeleteEnabled As Boolean
    Public GridPrintEnabled As Boolean
    Public Label As String
    Public Lookup As Object
    Public Name As String
    Public PasswordChar As String = ""
    Public PreviousTab As Integer
    Public Required As Boolean
    Public SetFocus As Boolean
    ''' <summary>
    ''' Each new SWField gets its own empty Collection for tab enablement, one for visibility and
    ''' one for captions.
    ''' </summary>
    Public TabEnabled As New Collection
    Public TabVisible As New Collection
    Public TabCaption As New Collection
    Public TabsPerRow As Integer
    Public Tabs As Integer
    Public Value As Object
    Public Value2Insert As String
    Public Visible As Boolean

    Public Top As Long
    Public Left As Long
    Public Height As Long
    Public Width As Long

    Private m_lngContainer_Col_ID        As long
    Private m_intContainer_Tab       As Integer

    Public ContainerChanged As Boolean = False
    Public Sub New()
        Index = -1
    End Sub
    Public Property Container_Col_ID() As Long
        Get
            Container_Col_ID = m_lngContainer_Col_ID
        End Get
        Set(ByVal Value As Long)
            ' The comparison keeps repeated assignments from flagging a change. If the column ID
            ' is 5, setting 5 again leaves ContainerChanged as it was, while setting 7 sets it
            ' True.
            If m_lngContainer_Col_ID <> Value Then ContainerChanged = True
            m_lngContainer_Col_ID = Value
        End Set
    End Property
    Public Property Container_Tab() As Integer
        Get
            Container_Tab = m_intContainer_Tab
        End Get
        Set(ByVal Value As Integer)
            If m_intContainer_Tab <> Value Then ContainerChanged = True
            m_intContainer_Tab = Value
        End Set
    End Property
End Class
