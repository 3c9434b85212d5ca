' Serves a mobile project page and an XML lookup for one project's details. On the first,
' non-postback load the page requires a logged-in session, builds a system object from the
' UserString query value, checks access, and stores the resolved user ID for the page to read
' through UserID. The shared script method has no page or session state, so it rebuilds the same
' system object from the user string it is given. It returns one project row together with the
' project status and project type lookup lists, all as DataSet XML.
Imports CommonSystem.clsModule
Imports System.Xml
Imports System.Data
Imports System.Web.Services
Imports System.Web.Script.Services
Imports System.Text

Partial Public Class Mobile_mProject
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' This is set only on the first, non-postback load, so on postbacks UserID returns an empty
    ''' string.
    ''' </summary>
    Private _userID As String = String.Empty

    Public ReadOnly Property UserID() As String
        Get
            Return _userID
        End Get
    End Property


    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Dim blnHasAccess As Boolean

        ' The session value must be the string "true"; a missing or any other value sends the user
        ' to the security results page.
        If Session("LoggedIn") Is Nothing OrElse Session("LoggedIn") <> "true" Then
            Response.Redirect("../Results.aspx?activity=security")
        ElseIf Not IsPostBack Then

            Dim UserString As String = String.Empty

            ' When UserString is absent, an empty string is passed to SetSysMobile.
            If Not Request.QueryString("UserString") Is Nothing Then
                UserString = Request.QueryString("UserString")
            End If

            Dim objSystem As New CommonSystem.clsSystem
            Dim errMsg As String = String.Empty

            ' Or evaluates both operands, so objSecurity is checked even when SetSysMobile reports
            ' success.
            If Not (ResultsCommon.SetSysMobile(UserString, objSystem, errMsg)) Or (objSystem.objSecurity Is Nothing) Then
                Response.Redirect("../Results.aspx?activity=security")
            End If

            'check for user access
            If Not objSystem.objSecurity.ValidUser(1067, blnHasAccess) Then
                ' Passing True ends the request here, so _userID is never assigned for a user who
                ' fails the access check.
                Response.Redirect("../Unauthorized.aspx?UserString=" & objSystem.objSecurity.UserString, True)
            End If

            _userID = objSystem.objSecurity.ProperUserID

        End If

    End Sub

    <WebMethod()>
    <ScriptMethod(ResponseFormat:=ResponseFormat.Xml)>
    Public Shared Function GetProjectDetails(ByVal userString As String, ByVal code As String) As String

        Dim objSystem As New CommonSystem.clsSystem
        Dim errMsg As String = String.Empty

        If Not (ResultsCommon.SetSysMobile(userString, objSystem, errMsg)) Or (objSystem.objSecurity Is Nothing) Then
            Throw New UnauthorizedAccessException(errMsg)
        End If

        ' The code is URL-decoded, trimmed and run through sqlEncode before it is placed inside
        ' quotes in the WHERE clause.
        code = HttpUtility.UrlDecode(code).Trim
        code = ResultsCommon.sqlEncode(code)

        Try
            Dim xmlString As String = String.Empty

            Dim ds As DataSet
            Dim strSelect As New StringBuilder

            ' Style 101 in Convert formats the start date as mm/dd/yyyy.
            strSelect.Append("SELECT RP.Code, RP.ProjectName, RP.ProjectType, RP.ProjectStatus, RP.SalesRep, Convert(varchar,RP.ProjectStarted , 101 ) as ProjectStarted, RP.Description, RP.Notes")
            If objSystem.objSecurity.IsEmployee Then
                ' Only employees get this column, so other callers receive XML without a
                ' ContractAmount element; STR(x,10,3) gives a ten-character string with three
                ' decimals, e.g. 1234.5 becomes "  1234.500".
                strSelect.Append(", STR(ContractAmount,10,3) as ContractAmount ")
            End If
            strSelect.Append(" FROM Results_Projects RP")
            strSelect.Append(" WHERE RP.Code = '" & code & "'")

            ' The batch returns three result sets: the project, then the status lookup, then the
            ' type lookup; GetXml serializes them together.
            strSelect.Append(" SELECT Code, Description from Lookup_ProjectStatus ")
            strSelect.Append(" SELECT Code, Description From Lookup_ProjectTypes ")

            ds = New DataSet
            If objSystem.objCommonDB.OpenDataSet(strSelect.ToString(), ds, "Project") Then
                xmlString = ds.GetXml()
            Else
                Throw New DataException("No Records - GetInvoiceDetails")
            End If

            Return xmlString

        Catch ex As Exception
            ' Every failure inside the Try, including the DataException above, is logged and then
            ' rethrown with its message appended.
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString, Nothing)
            Throw New Exception("Failed To Get Project.  " & ex.Message)
        End Try

    End Function


End Class
