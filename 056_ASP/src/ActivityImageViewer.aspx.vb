' Shows a gallery of the documents whose IDs arrive in the DocIDs query string. Page_Load stores
' those IDs and sets up Sys, redirecting when security is missing. When the gallery raises
' NeedDataSource, GetDataTable queries Results_Documents with one parameter per ID, keeps only the
' rows GetFileLocation can turn into a URL, and returns them newest first.
Imports System.Data
Imports System.Data.SqlClient
Imports Telerik.Web.UI
Imports System.Web.UI

Partial Public Class ActivityImageViewer
    Inherits XForm
    Implements System.Web.SessionState.IRequiresSessionState

    Private Sys As CommonSystem.clsSystem
    Private docmentIDs As String
    ''' <summary>
    ''' Runs on every request, so docmentIDs and Sys are in place before the gallery requests data.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        docmentIDs = Request.QueryString("DocIDs")

        Dim bRet As Boolean = ResultsCommon.SetSys(Me, Sys)
        ' Either a failed SetSys or a missing security object sends the user to the security
        ' results page, skipping licensing setup.
        If Not bRet OrElse Sys.objSecurity Is Nothing Then
            XRedirect("~/Results.aspx?activity=security", True)
            Return
        End If
        ResultsCommon.SetLicensingValues(Sys)
    End Sub

    Protected Sub RadImageGallery1_NeedDataSource(ByVal sender As Object, ByVal e As ImageGalleryNeedDataSourceEventArgs)
        RadImageGallery1.DataSource = GetDataTable()
    End Sub

    Private Function GetDataTable() As DataView
        Dim dt As New DataTable()

        Dim idParams As New List(Of String)
        Dim idValues As New List(Of String)
        ' Example: "'12', 34,," splits into four parts; trimming spaces and then quotes leaves
        ' "12" and "34", which become @DocID0 and @DocID1, while the empty parts are dropped.
        For Each idPart As String In If(docmentIDs, String.Empty).Split(","c)
            Dim idValue As String = idPart.Trim().Trim("'"c)
            If idValue <> String.Empty Then
                idParams.Add("@DocID" & idParams.Count)
                idValues.Add(idValue)
            End If
        Next
        ' With no IDs the clause becomes IN (NULL), which matches no rows, instead of an empty IN
        ' list that SQL Server rejects.
        Dim idList As String = If(idParams.Count > 0, String.Join(", ", idParams), "NULL")

        'Changes made to link images and attachments (Report attachments) into on serverside folder in order to make the Collector portal independent of the DMS treeview
        Dim renvarelQuery = "SELECT DocumentID, Location, LocationType, DocumentType, DocumentDate, Description, '' as ImageUrl From Results_Documents WHERE DocumentID in (" + idList + ") AND Private <> 'Y' And DocumentType in (Select code From Lookup_DocumentTypes Where IncludeInClientPortal = 'Y')"
        Dim cn As String = SecurityHTML.BuildRENVARELConnectionString(Sys)
        Using conn As New SqlConnection(cn)
            conn.Open()

            'Added for use the document type from the results_documents table and filter out those documents which are restricted from the collector portal in the lookup table
            Using da As New SqlDataAdapter(renvarelQuery, conn)
                For i As Integer = 0 To idParams.Count - 1
                    ' Each name placed in idList gets its value here, so the IDs are never
                    ' concatenated into the SQL text.
                    da.SelectCommand.Parameters.AddWithValue(idParams(i), idValues(i))
                Next
                da.Fill(dt)
            End Using
        End Using


        ' Rows loaded by Fill are unchanged rows, so Delete only marks them and the enumeration
        ' survives; AcceptChanges below then removes them.
        For Each row As DataRow In dt.Rows
            Dim imgUrl As String = GetFileLocation(CStr(row("LocationType")), CStr(row("Location")))
            If Not String.IsNullOrEmpty(imgUrl) Then
                row("ImageUrl") = imgUrl
            Else
                row.Delete()
            End If
        Next
        dt.AcceptChanges()

        ' Counted after AcceptChanges, so rows without a URL are already excluded.
        If dt.Rows.Count = 0 Then
            lblInfo.Text = "No images to display"
            lblInfo.Visible = True
            Me.RadImageGallery1.Visible = False
        End If

        Dim dv = New DataView(dt)
        ' Newest documents show first in the gallery.
        dv.Sort = "DocumentDate DESC"
        Return dv
    End Function

    Private Function GetFileLocation(ByVal locationType As String, ByVal location As String) As String
        Dim strReturn As String = String.Empty
        ' Only types W, S and D yield a URL; any other type returns an empty string, and
        ' GetDataTable drops that row.
        If locationType = "W" Or locationType = "S" Or locationType = "D" Then

            ' The check ignores case; locations already starting with HTTP are used unchanged.
            If Left(location, 4).ToUpper() = "HTTP" Then
                strReturn = location
            Else
                ' Example: location "X:\Att\jobs\a.jpg" with DIR_ATTACHMENTS "X:\Att\" becomes
                ' "jobs\a.jpg", then "jobs/a.jpg", and the result is SWServerName followed by
                ' "_Attachments/jobs/a.jpg".
                Dim strLocationInfo As String = location.Replace(CStr(Sys.Value("DIR_ATTACHMENTS")), "")


                strLocationInfo = strLocationInfo.Replace("\", "/")
                strReturn = Sys.SWServerName & "_Attachments/" & strLocationInfo
            End If
        End If
        Return strReturn
    End Function

End Class
