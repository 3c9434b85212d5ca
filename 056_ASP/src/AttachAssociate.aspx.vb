' Shows a contact's associates in a grid and records the number from a double-clicked row.
' Page_Load redirects when the security session cannot be set up, and on the first request it
' copies ContactID from the query string into a hidden field. The grid's NeedDataSource reads that
' field through GetDataSource.
Option Explicit On

Imports CommonSystem
Imports System.Data.SqlClient
Imports CommonDBLayer.clsCommon
Imports System.Web.UI

Partial Class AttachAssociate
    Inherits XForm
    Implements System.Web.SessionState.IRequiresSessionState

    Dim Sys As clsSystem

    Protected Sub Page_Load(sender As Object, e As System.EventArgs) Handles Me.Load

        If (Not SetSys(Me, Sys)) OrElse Sys.objSecurity Is Nothing Then
            XRedirect("Results.aspx?activity=security", True)
            Exit Sub
        End If

        ' Postbacks rely on the hidden field keeping the ContactID from the first request.
        If Not IsPostBack Then

            txtContactID.Value = Request.QueryString.Item("ContactID")

        End If

    End Sub

    Protected Overrides Sub RaisePostBackEvent(sourceControl As IPostBackEventHandler, eventArgument As String)
        MyBase.RaisePostBackEvent(sourceControl, eventArgument)

        If sourceControl Is RadGrid1 AndAlso eventArgument.IndexOf("RowDblClicked") <> -1 Then
            ' For an argument like "RowDblClicked:3" this yields 3; a missing colon or non-numeric
            ' text throws.
            Dim RowIndex As Integer = Integer.Parse(eventArgument.Split(":"c)(1))

            Dim AssociateID = RowIndex

            txtAssociateID.Value = CStr(AssociateID)

        End If

    End Sub

    Protected Sub RadGrid1_NeedDataSource(ByVal source As Object, ByVal e As Telerik.Web.UI.GridNeedDataSourceEventArgs) Handles RadGrid1.NeedDataSource
        RadGrid1.DataSource = GetDataSource()
    End Sub

    Public Function GetDataSource() As DataTable
        Dim mTbl As New DataTable
        Dim sql As String = ""
        sql = "select AssociateID,displayName, AssociateType,jobTitle, AllPhoneNumbers,Remarks,LastName,FirstName,CompanyName from RESULTS_CONTACTASSOCIATES where ContactID=@ContactID"

        Dim RENVARELConnect As String = SecurityHTML.BuildRENVARELConnectionString(Sys)
        SqlRENVAREL_Main.ConnectionString = RENVARELConnect
        ' Only the data source control gets the order clause; the table returned below is filled
        ' from sql without it.
        SqlRENVAREL_Main.SelectCommand = sql & " order by AssociateID"
        SqlRENVAREL_Main.SelectParameters.Clear()
        SqlRENVAREL_Main.SelectParameters.Add("ContactID", txtContactID.Value)

        RENVARELConnect = SecurityHTML.BuildRENVARELConnectionString(Sys)

        Using mConn As New SqlConnection(RENVARELConnect)

            mConn.Open()
            Using da As New SqlDataAdapter(sql, mConn)
                ' An empty hidden field is still sent as the parameter.
                da.SelectCommand.Parameters.AddWithValue("@ContactID", txtContactID.Value)
                Call da.Fill(mTbl)
            End Using
        End Using
        Return mTbl
    End Function


End Class
