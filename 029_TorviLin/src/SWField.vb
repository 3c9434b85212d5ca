' Holds one form field's settings: appearance, value, grid permissions, tab settings and its place
' on a container. Callers read and write most members directly. Only the two container properties
' carry logic, and they raise ContainerChanged when the column ID or tab really changes.
Option Explicit On

Public Class SWField

    Public Index As Int32 = -1
    Public BackColor As Color
    Public Changed As Boolean
    Public ColColor As Color
    Public ComboData As Object
    Public CursorPosition As Int64
    Public DefWhereClause As String
    Public DefaultValue As String
    Public Enabled As Boolean
    Public FieldType As String
    Public Font As Font
    Public ForeColor As Color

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
    Public PreviousTab As Int32
    Public Required As Boolean
    Public SetFocus As Boolean
    ''' <summary>
    ''' These are Visual Basic Collections, indexed from 1 or by key. Each instance creates its own,
    ''' so fields never share tab lists.
    ''' </summary>
    Public TabEnabled As New Collection
    Public TabVisible As New Collection
    Public TabCaption As New Collection
    Public TabsPerRow As Int32
    Public Tabs As Int32
    Public Value As Object
    Public Value2Insert As String
    Public Visible As Boolean

    'Physical and Logical Location
    Public Top As Int64
    Public Left As Int64
    Public Height As Int64
    Public Width As Int64
    Private m_lngContainer_Col_ID As Int64
    Private m_intContainer_Tab As Int32
    Public ContainerChanged As Boolean = False
    ''' <summary>
    ''' Writing the same value leaves ContainerChanged untouched: setting 7 when the ID is already 7
    ''' changes nothing, while 8 sets the flag. Nothing here clears the flag, so it stays True until
    ''' a caller resets it.
    ''' </summary>
    Public Property Container_Col_ID() As Int64
        Get
            Return (m_lngContainer_Col_ID)
        End Get
        Set(value As Int64)
            If m_lngContainer_Col_ID <> value Then
                ContainerChanged = True
            End If
            m_lngContainer_Col_ID = value
        End Set
    End Property
    ''' <summary>
    ''' This follows the same rule as Container_Col_ID: the flag is set only when the tab actually
    ''' changes.
    ''' </summary>
    Public Property Container_Tab() As Int32
        Get
            Return (m_intContainer_Tab)
        End Get
        Set(value As Int32)
            If m_intContainer_Tab <> value Then
                ContainerChanged = True
            End If
            m_intContainer_Tab = value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
    End Sub

End Class
