' Lists portal documents in a Telerik grid, filtered by the signed-in contact's attributes.
' Page_Load resolves Sys and redirects to the security page if that fails. The grid's
' NeedDataSource handler calls GetDataSource, which builds its SQL through SetGridQuery and then
' fills a DataTable. SetGridQuery leaves the manager status in m_sGBStatus, and GetDataSource
' reads it to bind @GBStatus, so the query must be built before the parameter is added.
Imports CommonDBLayer
Imports CommonSystem
Imports System.Data.SqlClient
Imports System.Web.UI.WebControls
Imports Telerik.Web.UI

Partial Public Class PortalDocuments
    Inherits XForm
    Implements System.Web.SessionState.IRequiresSessionState

    Dim Sys As clsSystem
    Dim m_lngTableNumber As Integer = 0
    Dim m_bViewOnly As Boolean = True
    Dim m_sGBStatus As String = Nothing

    Protected Sub Page_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        If CBool(Session("IsiPad")) Then
        End If

        If Not ResultsCommon.SetSys(Me, Sys) OrElse Sys.objSecurity Is Nothing Then
            Response.Redirect("Results.aspx?activity=security")
        Else
            ResultsCommon.SetLicensingValues(Sys)
        End If
    End Sub

    Protected Sub RadGrid1_ItemDataBound(sender As Object, e As GridItemEventArgs) Handles RadGrid1.ItemDataBound
        If TypeOf e.Item Is GridDataItem Then
            Dim editedItem As GridDataItem = DirectCast(e.Item, GridDataItem)
            Dim openButton As ImageButton = DirectCast(editedItem.FindControl("OpenColumn"), ImageButton)
            Dim documentURL As String = editedItem.GetDataKeyValue("DocumentURL").ToString()
            ' The URL is escaped so a quote inside it cannot end the JavaScript string, and return
            ' false stops the button from posting back.
            openButton.Attributes.Add("onClick", "OpenDocument('" + System.Web.HttpUtility.JavaScriptStringEncode(documentURL) + "');return false;")
        End If
    End Sub

    Protected Sub RadGrid1_NeedDataSource(source As Object, e As GridNeedDataSourceEventArgs) Handles RadGrid1.NeedDataSource
        RadGrid1.DataSource = GetDataSource()
    End Sub

    Public Function GetDataSource() As DataTable
        Dim sSQL As String
        sSQL = SetGridQuery()

        Dim dt As New DataTable
        Dim sConnectionString As String
        Try
            sConnectionString = SecurityHTML.BuildRENVARELConnectionString(Sys)
            Using cn As New SqlConnection(sConnectionString)
                cn.Open()
                Using da As New SqlDataAdapter(sSQL, cn)
                    ' m_sGBStatus is non-null only when the query text references @GBStatus, so
                    ' the parameter is added exactly when it is needed.
                    If m_sGBStatus IsNot Nothing Then
                        da.SelectCommand.Parameters.AddWithValue("@GBStatus", m_sGBStatus)
                    End If
                    da.Fill(dt)
                End Using
            End Using
        Catch Exception As Exception
            ' On failure the message is shown and the empty table is still returned, so the grid
            ' renders no rows instead of throwing.
            lblInfo.Text = Exception.Message
        End Try

        Return dt
    End Function

    Private Function SetGridQuery() As String
        Dim sTableName As String = "PortalDocuments"
        Dim sSQL As String
        Dim sWhere As String = ""
        ' Reset on every build so a status from an earlier call cannot be bound to a query without
        ' @GBStatus.
        m_sGBStatus = Nothing

        sSQL = "SELECT DocumentID, DocumentName, DocumentURL, Module "
        ' Without the reporting-portal session flag or a ContactType attribute, no WHERE clause is
        ' added and every row is listed.
        If CBool(Sys.WebParent.Session("DORLEDEXReportingPortal")) AndAlso Sys.objSecurity.Attributes.ContainsKey("ContactType") Then
            'Then find access to view
            Dim sContactType As String = Sys.objSecurity.Attributes.Item("ContactType")

            ' The check ignores case: a ContactType of "dx" becomes "DX" and matches rows whose
            ' Module contains D.
            If sContactType.ToUpper.StartsWith("D") Then
                sWhere = " Module like '%D%' "
            ElseIf sContactType.ToUpper.StartsWith("M") Then
                sWhere = " Module like '%M%' "

                If Sys.objSecurity.Attributes.ContainsKey("GBStatus") Then
                    Dim strManagerStatus As String = Sys.objSecurity.Attributes("GBStatus")

                    If Not String.IsNullOrEmpty(strManagerStatus) Then
                        m_sGBStatus = strManagerStatus
                        ' The OR widens the result, so a status of "A" also returns any row whose
                        ' Security contains "A", such as "AB".
                        sWhere = sWhere & " OR Security like '%' + @GBStatus + '%'"
                    End If
                End If
            Else
                ' Any other contact type sees only rows with an empty Module and a null Security.
                sWhere = " Module = '' AND Security is null "
            End If
        End If

        If sWhere.Length > 0 Then
            sSQL = sSQL & "FROM " & sTableName & " WHERE " & sWhere
        Else
            sSQL = sSQL & "FROM " & sTableName
        End If
        SetGridQuery = sSQL
    End Function

End Class
