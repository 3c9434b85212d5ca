' Authenticates a caller from encrypted credentials and passes an XML message to an import routine
' chosen by a numeric type. A binding list of appointment owners is also built, optionally
' filtered by department. The current user, when found, goes first, and an unassigned entry may
' follow. A companion function returns the distinct departments. All database access goes through
' the shared system object.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.ComponentModel
Imports System.Xml
Imports ValroRixImportExport


<System.Web.Services.WebService(Namespace:="http://tempuri.org/ElriVia/ResultsQuickAdd")> _
Public Class ResultsQuickAdd
    Inherits System.Web.Services.WebService
    Dim Sys As CommonSystem.clsSystem

#Region " Web Services Designer Generated Code "

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

#End Region

    <WebMethod()> _
    Public Function AddToResults(ByVal UserName As String, ByVal UserPW As String, ByVal MsgXML As XmlDocument, ByRef iType As Integer) As Integer
        ' Stays 0 when WSSetSys fails or iType is outside 0 to 2. A return of -1 means the
        ' credentials could not be decoded or validated.
        AddToResults = 0

        Dim auth As New clsAuthenticate
        Dim strUserName As String = ""
        Dim strPassword As String = ""
        Try
            ' If either value fails to decode, the method returns -1 before Sys is used.
            strUserName = Utility.xx_uncryptHigh(UserName)
            strPassword = Utility.xx_uncryptHigh(UserPW)
        Catch ex As Exception
            Return -1
        End Try

        If auth.WSSetSys(Sys) = True Then
            ' The import routines receive the proper-cased name, while the decoded name as given
            ' is stored as ProperUserID and used for validation.
            Dim strRealUserName As String = ResultsCommon.ProperCase(strUserName)
            Sys.objSecurity.ProperUserID = strUserName

            Dim strMsg As String = ""
            If SecurityHTML.ValidUser(Sys, strUserName, strPassword, "", strMsg) = False Then
                Return -1
            End If

            Dim cIE As New clsImportExport

            ' iType is taken ByRef but is not changed here. Type 2 adds a contact.
            Select Case iType
                Case 0 'Emails
                    AddToResults = cIE.AddEmail(Sys, strRealUserName, MsgXML)
                Case 1 'Calendar
                    AddToResults = cIE.AddCalendar(Sys, strRealUserName, MsgXML)
                Case 2
                    AddToResults = cIE.AddContact(Sys, strRealUserName, MsgXML)
                Case Else
                    'Do nothing
            End Select
        End If
    End Function

End Class

Public Class AppointmentOwnerList
    Inherits System.ComponentModel.BindingList(Of AppointmentOwnerItem)

    Public Shared Function GetAppointmentOwners(ByRef sys As CommonSystem.clsSystem, ByVal strDeptFilter As String) As AppointmentOwnerList

        Dim result As AppointmentOwnerList = New AppointmentOwnerList()
        Dim IncludesUnassigned = False
        Dim uas As Object = Nothing
        ' Finds activities with no assignee. IsArray(uas) is taken as the sign that at least one
        ' exists, which adds an unassigned entry to the list.
        Dim strSql = "Select ActivityID From Results_Activities Where Results_Activities.AssignedTo IS NULL OR LTRIM(Results_Activities.AssignedTo) = ''"
        Dim objError As Object = Nothing
        If (sys.objCommonDB.OpenSQL(strSql, uas, objError, False)) Then
            IncludesUnassigned = IsArray(uas)
        End If

        Dim sb As New Text.StringBuilder()
        sb.Append("SELECT UserID, FullName FROM SecUsers WHERE IncludeInLookupList = 'Y' ")

        Dim strWhereClause As String = String.Empty
        Select Case strDeptFilter
            Case "Unassigned"
                strWhereClause = " and Department is null "
            Case "All"
                strWhereClause = String.Empty
            Case Else
                ' Apostrophes are doubled so the department stays a single SQL literal.
                ' "Unassigned" matches null departments, and "All" adds no filter.
                strWhereClause = " and Department = '" & Replace(strDeptFilter, "'", "''") & "'"
        End Select
        sb.Append(strWhereClause)
        sb.Append(" ORDER By UserID")

        Dim ds As New DataSet()

        If (sys.objCommonDB.OpenDataSet(sb.ToString(), ds, "dsSecUsers")) Then
            Dim table As DataTable = ds.Tables("dsSecUsers")
            If (table IsNot Nothing) Then
                'find the current user and put that at the top of the list
                Dim keys(0) As DataColumn
                ' Making UserID the primary key lets Rows.Find look up the current user so that
                ' user can be placed at the head of the list.
                keys(0) = table.Columns(0)
                table.PrimaryKey = keys
                Dim auxRow As DataRow = table.Rows.Find(sys.objSecurity.ProperUserID)
                If (Not auxRow Is Nothing) Then
                    result.Add(AppointmentOwnerItem.AddAppointmentOwner(auxRow(0).ToString(), auxRow(1).ToString()))
                End If

                For Each row As DataRow In table.Rows
                    Dim stUserId As String = row("UserID").ToString()
                    ' The case-insensitive test keeps the current user from being listed twice.
                    ' Blank user IDs are skipped but still request the unassigned entry.
                    If UCase(stUserId) <> UCase(sys.objSecurity.ProperUserID) Then
                        If Trim(stUserId) = "" Then
                            IncludesUnassigned = True
                        Else
                            result.Add(AppointmentOwnerItem.LoadAppointmentOwner(row))
                        End If
                    End If
                Next

                If IncludesUnassigned Then
                    ' Math.Min puts <Unassigned> at index 1, so [me, a, b] becomes [me,
                    ' <Unassigned>, a, b]. An empty list takes it at index 0. If the current user
                    ' was not found, it lands after the first other user.
                    result.Insert(Math.Min(1, result.Count), AppointmentOwnerItem.AddAppointmentOwner("<Unassigned>", ""))
                End If
            End If
        End If
        Return result

    End Function

    ''' <summary>
    ''' Returns Nothing when the query fails.
    ''' </summary>
    Public Shared Function GetAppointmentOwnersDepartments(ByRef sys As CommonSystem.clsSystem) As DataTable
        Dim strSql As String = "SELECT Distinct(Department) FROM SecUsers WHERE IncludeInLookupList = 'Y' ORDER BY Department"
        Dim ds As New DataSet()
        Dim table As DataTable = Nothing
        If (sys.objCommonDB.OpenDataSet(strSql, ds, "dsSecUsersDepartments")) Then
            table = ds.Tables("dsSecUsersDepartments")
        End If
        GetAppointmentOwnersDepartments = table
    End Function
End Class
