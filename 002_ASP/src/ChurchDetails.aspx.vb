' Backs the church details page in two independent parts. Page_Load opens a clsSystem connection,
' loads licensing values and redirects to ../Results.aspx?activity=security unless the licensed
' customer equals one fixed code. The Shared GetChurchDetails web method, posted to by the page's
' script, builds its own clsSystem and returns one contact's address and phone columns from
' Results_Contacts as DataSet XML. The query limits rows to contact types from a configuration
' value with a fixed default, and any failure is logged and rethrown with a prefixed message.
Imports System.Text
Imports System.Web.Script.Services
Imports System.Web.Services
Imports System.Data
Imports CommonSystem

<ScriptService()> _
Public Class ChurchDetails
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim objSystem As New clsSystem
        ResultsCommon.SetCommonDBConnection(objSystem, objSystem.objCommonDB, objSystem.objRefCommonDB, False)
        ResultsCommon.SetLicensingValues(objSystem)
        If Not objSystem.Customer.Equals("DORLEDEX") Then
            Response.Redirect("../Results.aspx?activity=security")
        End If
    End Sub


    <WebMethod()> _
    <ScriptMethod(ResponseFormat:=ResponseFormat.Xml)> _
    Public Shared Function GetChurchDetails(ByVal userString As String, ByVal contactID As String) As String
        Dim results As String
        Dim objSystem As New clsSystem
        ResultsCommon.SetCommonDBConnection(objSystem, objSystem.objCommonDB, objSystem.objRefCommonDB, False)

        Try
            Dim strResults As String = String.Empty
            Dim strSQLItemList As New Text.StringBuilder



            strSQLItemList.Append("Select RC.ContactID, RC.CompanyName, RC.AddressLine1, RC.AddressLine2, RC.City, RC.State, " _
                & "RC.ZipCode, RC.PhoneWork, RC.PhoneWorkExt, RC.PhoneHome, RC.PhoneHomeExt, RC.PhoneFax, RC.PhoneFaxExt, RC.PhoneMobile, RC.PhoneMobileExt, RC.Email ") _
            .Append(" From Results_Contacts RC ")

            Dim contactIDValue As Long
            ' Numeric ids go in unquoted ("42" gives RC.ContactID = 42). Anything else becomes a
            ' quoted literal with each ' doubled, so A'1 gives 'A''1'.
            If Long.TryParse(contactID, contactIDValue) Then
                strSQLItemList.Append(" WHERE RC.ContactID = " & contactIDValue.ToString)
            Else
                strSQLItemList.Append(" WHERE RC.ContactID = '" & Replace(contactID, "'", "''") & "'")
            End If
            ' Only the churches the finder lists are shown, as no login is asked for.
            Dim sChurchList As String = IIf(String.IsNullOrEmpty(objSystem.Value("DORLEDEX_ACTIVE_CHURCH_DESIGNATOR")), "C-CH,C-CI,C-CM,C-CN,C-CP,C-PM", objSystem.Value("DORLEDEX_ACTIVE_CHURCH_DESIGNATOR"))
            ' With the default list this appends AND RC.ContactType in
            ' ('C-CH','C-CI','C-CM','C-CN','C-CP','C-PM'). Items are not trimmed, so spaces after
            ' commas in the setting become part of each value.
            strSQLItemList.Append(" AND RC.ContactType in ('" & Join(sChurchList.Split(",").Select(Function(c) Replace(c, "'", "''")).ToArray, "','") & "')")


            Dim objData As New DataSet
            ' Naming the table Contact makes GetXml wrap each row's columns in a Contact element,
            ' with children such as AddressLine1 and ZipCode that the page script reads with
            ' find(...).eq(0).
            Dim blnResults As Boolean = objSystem.objCommonDB.OpenDataSet(strSQLItemList.ToString, objData, "Contact")
            If blnResults Then
                strResults = objData.GetXml()
            Else
                Throw New DataException("No Records - GetChurchDetails")
            End If
            results = strResults

        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString, Nothing)
            ' The client shows this text from the fault's Message field, for example "Failed to
            ' GetChurchDetails.  No Records - GetChurchDetails".
            Throw New Exception("Failed to GetChurchDetails.  " & ex.Message)
        End Try

        Return results

    End Function


End Class
