' Decides whether the signed-in user may reach a security node, and supplies helpers for sorting
' ListView rows, putting images or arrows in ListView column headers and breaking ties in grid
' cell sorts. ResultsSecurity holds the user's identity fields, and ValidUser answers by querying
' group and user access rows through the shared database layer. SortHelper works out a data type
' for each sort column from a grid tag string once, then Compare walks those columns in order
' until one differs. SetImage4ListView sends Win32 ListView messages to change a column header's
' format and image.
Option Explicit On

Imports System.Runtime.InteropServices
Imports LorraTia.Results.Framework

''' <summary>
''' Identity and rights of the current user; the public fields are filled elsewhere, and ValidUser
''' reads UserID, UserNbr and Group from this instance.
''' </summary>
Public Class ResultsSecurity

    Public UserID As String

    Public BackDoorPasswordUsed As Boolean = False
    Public FirstName As String
    Public Group As Integer
    Public LastContactID As Integer
    Public LastName As String
    Public LimitToAssigned As Boolean
    Public OverridePrivateFlag As Boolean
    Public Password As String
    Public ProperUserID As String
    Public QBI As Boolean
    Public UserNbr As Integer
    Public WAM As Boolean
    ''' <summary>
    ''' Taken from Program.CommonDB when the instance is created; when it is Nothing, ValidUser
    ''' grants access only to the default admin ID.
    ''' </summary>
    Private _commonDB As CommonDBLayer.clsCommonDBLayer = Program.CommonDB
    Private _counter As Integer

    Private _defaultAdminID As String = "ADMIN"

    Public Property DefaultAdminID As String
        Get
            Return _defaultAdminID
        End Get
        Set(value As String)
            _defaultAdminID = UCase(value)
        End Set
    End Property

    Public ReadOnly Property IsAdministrator As Boolean
        Get
            Return Program.Security.ValidUser("&Users Maintenance")
        End Get
    End Property

    Public ReadOnly Property IsManager As Boolean
        Get
            ' True only when exactly one SecUsers row for Program.Security's ProperUserID has
            ' Field9 in the listed values, so zero or several rows give False.
            Return DatabaseHelper.CommandScalar("SELECT COUNT(*) FROM SecUsers WHERE UserID = '" & SWUtilities.ApostropheConvert(Program.Security.ProperUserID) & "' AND Field9 IN ('262531', '27')", Nothing) = 1
        End Get
    End Property

    ''' <summary>
    ''' Returns True when at least one access row exists for the node, and leaves viewOnly True only
    ''' when every row's Field3, after xx_uncrypt and trimming, is "Y", or when the system is locked
    ''' while licensing is enabled. Example: rows "Y" and "N" give True with viewOnly False, and no
    ''' rows give False.
    ''' </summary>
    Public Function ValidUser(node As Object, Optional ByRef viewOnly As Boolean = False) As Boolean
        Dim sqlstring As String
        Dim access As CommonDBLayer.Arrayset = Nothing
        ' Reset first because the ByRef argument may carry a value from an earlier call; the lock
        ' check can then set it again, even for the admin.
        viewOnly = False
        If DisableLicensing = False AndAlso Program.license.SystemLocked = True Then viewOnly = True
        'SYSTEM will run in "view only" mode
        If UserID = DefaultAdminID Then
            Return True
            'Admin user overrides everything!
        End If
        If VarType(node) = VariantType.String Then
            ' A string node is matched by its xx_crypt form in SecNodes.field3, and it reaches the
            ' user through the SecGroupUsers rows for the encoded user number.
            sqlstring = String.Format("SELECT SecAccess.Field3 FROM SecNodes, SecAccess, SecGroupUsers WHERE SecNodes.field3 = '{0}' AND SecAccess.field1 = SecNodes.field1 AND SecAccess.field2 = SecGroupUsers.field1 AND SecGroupUsers.field2 = '{1}'", SWUtilities.ApostropheConvert(SWUtilities.xx_crypt(CStr(node))), SWUtilities.ApostropheConvert(SWUtilities.xx_crypt(CStr(UserNbr))))

            ' A positive Group adds rows granted directly to that group value; a Group of 0 or
            ' below relies on the membership rows alone.
            If Group > 0 Then
                sqlstring += String.Format(" UNION ALL SELECT SecAccess.Field3 FROM SecNodes, SecAccess WHERE SecNodes.field3 = '{0}' AND SecAccess.field1 = SecNodes.field1 AND SecAccess.field2 = '{1}'", SWUtilities.ApostropheConvert(SWUtilities.xx_crypt(CStr(node))), SWUtilities.ApostropheConvert(SWUtilities.xx_crypt(CStr(Group))))
            End If

        Else
            sqlstring = String.Format("SELECT SecAccess.Field3 FROM SecAccess, SecGroupUsers WHERE SecAccess.field1 = '{0}' AND SecAccess.field2 = SecGroupUsers.field1 AND SecGroupUsers.field2 = '{1}'", SWUtilities.ApostropheConvert(SWUtilities.xx_crypt(CStr(node))), SWUtilities.ApostropheConvert(SWUtilities.xx_crypt(CStr(UserNbr))))

        End If
        If _commonDB IsNot Nothing AndAlso _commonDB.OpenArraySet(sqlstring, access) Then
            If access IsNot Nothing AndAlso Not access.IsEmptySet Then
                ' Starts as view-only and is cleared by the first row whose flag is not "Y", so
                ' one such row is enough to lift the restriction unless the licence lock applies.
                viewOnly = True
                access.MoveFirst()
                While Not access.EOF
                    If Trim(SWUtilities.xx_uncrypt(SWUtilities.CharacterCheck(access.Fields("Field3").Value))) <> "Y" Then
                        viewOnly = False
                        If DisableLicensing = False AndAlso Program.license.SystemLocked = True Then viewOnly = True
                        'SYSTEM will run in "view only" mode
                        Exit While
                    End If
                    access.MoveNext()
                End While
                Return True
            End If
        End If
        ' Reached when the database layer is missing, the query cannot be opened, or it returns no
        ' rows.
        Return False
    End Function

End Class 'Public Class ResultsSecurity
''' <summary>
''' Orders ListViewItems by one or more subitem columns, comparing each as a date, number, checkbox
''' or text according to the grid tag given to the constructor.
''' </summary>
Class SortHelper
    Implements IComparer
    ''' <summary>
    ''' Sort columns in priority order; a negative index reverses that column, and 9999 stands for
    ''' column 0, which cannot carry a minus sign.
    ''' </summary>
    Dim m_intCols() As Integer
    Dim m_soOrder As SortOrder
    Dim m_strDataFormats() As String

    Public Sub New()
        ReDim m_intCols(0)
        ReDim m_strDataFormats(0)
        m_intCols(0) = 0
        m_strDataFormats(0) = ""

    End Sub

    ''' <summary>
    ''' Each tag marker is searched for using the absolute column number, with the markers tried in
    ''' a fixed order so that date markers win. Example: tag "d2d$3$" with columns {2, -3} gives the
    ''' formats D and N, and column 3 is reversed.
    ''' </summary>
    Public Sub New(ByVal v_intColumns() As Integer, ByVal v_Order As SortOrder, ByVal v_strGridTag As String)
        Dim v_intColAdj As Integer
        Dim v_intDebugIndex As Integer
        Dim v_strFormat As String

        ReDim m_intCols(v_intColumns.Length - 1)
        ReDim m_strDataFormats(v_intColumns.Length - 1)
        Me.m_soOrder = v_Order

        'Build an array of data types (by examining the GridTag) for each of the columns
        'to be used in a sort.  Store the string in v_strFormat (D, T, S, K or N) 
        For v_intDebugIndex = 0 To v_intColumns.Length - 1
            m_intCols(v_intDebugIndex) = v_intColumns(v_intDebugIndex)
            v_intColAdj = Math.Abs(v_intColumns(v_intDebugIndex))
            If v_intColAdj = 9999 Then v_intColAdj = 0
            ' InStr with a binary comparison makes the marker letters case-sensitive, so "D2D" is
            ' not a date marker and falls through to S.
            If InStr(v_strGridTag, "d" & v_intColAdj & "d", CompareMethod.Binary) > 0 _
                    Or InStr(v_strGridTag, "dt" & v_intColAdj & "dt", CompareMethod.Binary) > 0 Then
                v_strFormat = "D"
            ElseIf InStr(v_strGridTag, "$" & v_intColAdj & "$", CompareMethod.Binary) > 0 Then ' Amount field
                v_strFormat = "N"
            ElseIf InStr(v_strGridTag, "n" & v_intColAdj & "n", CompareMethod.Binary) > 0 Then ' Amount field
                v_strFormat = "N"
            ElseIf InStr(v_strGridTag, "t" & v_intColAdj & "t", CompareMethod.Binary) > 0 Then
                v_strFormat = "T"
            ElseIf InStr(v_strGridTag, "p" & v_intColAdj & "p", CompareMethod.Binary) > 0 Then ' Percent field
                v_strFormat = "N"
            ElseIf InStr(v_strGridTag, "K" & v_intColAdj & "K", CompareMethod.Binary) > 0 Then ' Check field
                v_strFormat = "K"
            ElseIf InStr(v_strGridTag, "h" & v_intColAdj & "h", CompareMethod.Binary) > 0 Then ' Alpha Numeric
                v_strFormat = "N"
            Else
                v_strFormat = "S"
            End If
            Me.m_strDataFormats(v_intDebugIndex) = v_strFormat
        Next v_intDebugIndex


    End Sub
    ''' <summary>
    ''' Compares column by column and stops at the first non-zero result, so later columns only
    ''' break ties. Reversal swaps x and y, and the swap happens once even when a negative first
    ''' column meets a descending order, so that column is still reversed.
    ''' </summary>
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        Dim v_intCompareResult As Integer = 0
        Dim v_intColLoop As Integer = 0
        Dim v_intColLoopStore As Integer
        Dim v_objTempStore As Object
        Dim blnLeadingMinus As Boolean = False

        On Error GoTo L5
        While v_intCompareResult = 0 And v_intColLoop <= Me.m_intCols.Length - 1
            v_intColLoopStore = m_intCols(v_intColLoop)
            If v_intColLoopStore < 0 Then 'Trap for the leading minus
                blnLeadingMinus = True
                v_intColLoopStore = v_intColLoopStore * -1
            Else
                blnLeadingMinus = False
            End If

            If v_intColLoopStore = 9999 Then v_intColLoopStore = 0
            ' Flip x and y if 1) LeadingMinus or 2) not leadingminus but DESC order specified
            If blnLeadingMinus Or (m_soOrder = SortOrder.Descending AndAlso v_intColLoop = 0) Then
                v_objTempStore = x : x = y : y = v_objTempStore
            End If
            Select Case m_strDataFormats(v_intColLoop).ToUpper
                Case "D"    ' Date Fields
                    ' Text that CDate cannot parse jumps to L4, which falls back to a text
                    ' comparison for this column.
                    On Error GoTo L4
                    v_intCompareResult = Date.Compare(CDate(CType(x, ListViewItem).SubItems(v_intColLoopStore).Text), CDate(CType(y, ListViewItem).SubItems(v_intColLoopStore).Text))
                    On Error GoTo L5
                Case "N"    ' Amount Fields
                    ' Val reads only the leading numeric part, so "1,200" compares as 1 and empty
                    ' text compares as 0.
                    v_intCompareResult = Val(CType(x, ListViewItem).SubItems(v_intColLoopStore).Text).CompareTo( _
                    Val(CType(y, ListViewItem).SubItems(v_intColLoopStore).Text))
                Case "K"
                    ' CDbl(True) is -1 and CDbl(False) is 0, so without reversal a checked row
                    ' sorts first: -1.CompareTo(0) is -1.
                    v_intCompareResult = CDbl(CType(x, ListViewItem).Checked).CompareTo( _
                    CDbl(CType(y, ListViewItem).Checked))
                Case Else
                    v_intCompareResult = String.Compare(CType(x, ListViewItem).SubItems(v_intColLoopStore).Text, _
                    CType(y, ListViewItem).SubItems(v_intColLoopStore).Text)
            End Select
            'We only get here if no error raised
            ' Flip x and y back if 1) LeadingMinus or 2) not leadingminus but DESC order specified
            If blnLeadingMinus Or (m_soOrder = SortOrder.Descending AndAlso v_intColLoop = 0) Then
                v_objTempStore = x : x = y : y = v_objTempStore
            End If

            v_intColLoop = v_intColLoop + 1
        End While

        Return v_intCompareResult
L4: ' Error Handler - if Error occurs during Date comparison - try string compare
        ' Both texts pass through NullB before the compare; Resume Next then carries on after the
        ' failed Date.Compare, at the line that sets the handler back to L5.
        v_intCompareResult = String.Compare(NullB(CType(x, ListViewItem).SubItems(v_intColLoopStore).Text), NullB(CType(y, ListViewItem).SubItems(v_intColLoopStore).Text))
        Resume Next

L5:
        ' When fnDMATesting is true the error is shown and execution resumes; otherwise it resumes
        ' silently and v_intCompareResult keeps its earlier value.
        If fnDMATesting() = True Then
            MsgBox("Please report Error in sort compare: " & Err.Description)
            If fnDMATesting() = True Then Resume Next
        Else
            Resume Next
        End If

    End Function
End Class
''' <summary>
''' Sets a ListView column header's image or sort arrow by sending LVM_SETCOLUMN with a format built
''' from the chosen image placement and the column's text alignment.
''' </summary>
Public Class SetImage4ListView

    Public Shared Sub SetColumnHeaderImage(ByVal ListView1 As ListView, ByVal Column As Integer, ByVal ImageAlignment As HorizontalImageAlignment, ByVal ImageIndex As Integer, ByVal UseWinArrows As Boolean, Optional ByVal ImageList1 As ImageList = Nothing, Optional ByVal WinArrow As WindowsArrow = Nothing)

        Column = Math.Abs(Column)
        If Column = 9999 Then Column = 0

        Dim hWndListView As IntPtr
        Dim ret As IntPtr
        Dim col As LVCOLUMN

        If UseWinArrows = True Then
            hWndListView = SendMessage(ListView1.Handle, LVM_GETHEADER, 0, 0)

            'Arrows by Windows
            col.mask = LVCF_FMT Or LVCF_IMAGE
            ' LVCF_FMT replaces the whole format, so the column's text alignment is added back;
            ' for example, a right-aligned column with WIN_ARROW_UP gets &H400 + &H1000 + &H1 =
            ' &H1401.
            col.fmt = WinArrow + LVCFMT_BITMAP_ON_RIGHT
            col.fmt += IIf(ListView1.Columns(Column).TextAlign = HorizontalAlignment.Center, LVCFMT_CENTER, IIf(ListView1.Columns(Column).TextAlign = HorizontalAlignment.Right, LVCFMT_RIGHT, LVCFMT_LEFT))
            col.iImage = ImageIndex

            col.cchTextMax = 0
            col.cx = 0
            col.iOrder = 0
            col.iSubItem = 0
            col.pszText = 0

            ret = SendMessage(ListView1.Handle, LVM_SETCOLUMN, Column, col)
        Else
            hWndListView = SendMessage(ListView1.Handle, LVM_GETHEADER, 0, 0)
            ' This branch needs ImageList1, whose handle becomes the header's image list;
            ' ImageIndex then refers to an image in that list.
            ret = SendMessage(hWndListView, HDM_SETIMAGELIST, IntPtr.Zero, ImageList1.Handle)

            Dim A As LVCOLUMN

            A.mask = LVCF_FMT Or LVCF_IMAGE
            A.fmt = LVCFMT_IMAGE + ImageAlignment
            A.fmt += IIf(ListView1.Columns(Column).TextAlign = HorizontalAlignment.Center, LVCFMT_CENTER, IIf(ListView1.Columns(Column).TextAlign = HorizontalAlignment.Right, LVCFMT_RIGHT, LVCFMT_LEFT))
            A.iImage = ImageIndex
            A.cchTextMax = 0
            A.cx = 0
            A.iOrder = 0
            A.iSubItem = 0
            A.pszText = 0

            ret = SendMessage(ListView1.Handle, LVM_SETCOLUMN, Column, A)

        End If
    End Sub

#Region "Modential Declares & Enums"
    'ImageAlignment
    Public Enum HorizontalImageAlignment
        [Left] = 0
        Right = LVCFMT_BITMAP_ON_RIGHT
    End Enum

    'WinArrow
    Public Enum WindowsArrow
        WIN_ARROW_UP = &H400 ' - // back arrow pointer up
        WIN_ARROW_DOWN = &H200 '                  // back arrow pointer down
    End Enum

    '-----------------------------------------------------------------------------
    '  Send Message for Vista and XP
    '-----------------------------------------------------------------------------
    ' Windows XP and Vista
    <DllImport("User32.dll", EntryPoint:="SendMessage")> _
    Public Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal Msg As Integer, _
    ByVal wParam As Integer, ByVal lParam As Int32) As IntPtr
    End Function

    ''' <summary>
    ''' Passes pointer-sized arguments, such as handles, at their full width.
    ''' </summary>
    <DllImport("User32.dll", EntryPoint:="SendMessage")> _
    Private Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal Msg As Integer, _
    ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr
    End Function

    ''' <summary>
    ''' Takes the structure ByRef so that the marshaller passes its address as lParam for
    ''' LVM_SETCOLUMN.
    ''' </summary>
    <DllImport("User32", EntryPoint:="SendMessage", CharSet:=CharSet.Auto)> _
    Public Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal msg As Integer, _
                ByVal wParam As Integer, ByRef lParam As LVCOLUMN) As IntPtr
    End Function

    '  ------------------------------------------------------------------------
    Public Const LVM_GETHEADER = &H1000 + 31

    Public Const HDM_SETIMAGELIST = &H1200 + 8

    Public Const LVM_SETCOLUMN = &H1000 + 26
    Public Const LVCF_FMT = &H1
    Public Const LVCF_IMAGE = &H10

    ' Image
    Public Const LVCFMT_IMAGE = &H800
    Public Const LVCFMT_BITMAP_ON_RIGHT = &H1000
    Public Const LVCFMT_LEFT = &H0
    Public Const LVCFMT_RIGHT = &H1
    Public Const LVCFMT_CENTER = &H2

    ''' <summary>
    ''' Follows the order of the leading Win32 LVCOLUMN members; pszText is an IntPtr so that it
    ''' keeps pointer width in both 32-bit and 64-bit processes.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=8, CharSet:=CharSet.Auto)> _
    Public Structure LVCOLUMN
        Public mask As Integer ' Type: UINT
        Public fmt As Integer ' Type: int
        Public cx As Integer ' Type: int
        Public pszText As IntPtr ' Type: LPTSTR
        Public cchTextMax As Integer ' Type: int
        Public iSubItem As Integer ' Type: int
        Public iImage As Integer ' Type: int
        Public iOrder As Integer ' Type: int
    End Structure
#End Region
End Class

''' <summary>
''' Sorts grid cells by their value text, ignoring case, and breaks ties on the row's DisplayName
''' cell when the band is sorted by exactly one column.
''' </summary>
Public Class UltraSortComparer
    Implements IComparer

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        Dim c1 As Infragistics.Win.UltraWinGrid.UltraGridCell = CType(x, Infragistics.Win.UltraWinGrid.UltraGridCell)
        Dim c2 As Infragistics.Win.UltraWinGrid.UltraGridCell = CType(y, Infragistics.Win.UltraWinGrid.UltraGridCell)
        Dim str1 As String = Mid(c1.Value.ToString, 1)
        Dim str2 As String = Mid(c2.Value.ToString, 1)

        If c1.Row.Band.SortedColumns.Count = 1 Then
            If str1 = str2 Then
                ' An indicator name starting with "A" keeps the operands in order for the
                ' tie-break, and any other indicator swaps them, which reverses the DisplayName
                ' comparison.
                If Left(c1.Row.Band.SortedColumns(0).SortIndicator.ToString, 1) = "A" Then
                    str1 = CType(c1.Row.Cells("DisplayName").Text, String)
                    str2 = CType(c2.Row.Cells("DisplayName").Text, String)
                Else
                    str2 = CType(c1.Row.Cells("DisplayName").Text, String)
                    str1 = CType(c2.Row.Cells("DisplayName").Text, String)
                End If
            End If
        End If
        Compare = String.Compare(str1, str2, True)

    End Function

End Class
