' Shows one activity to the signed-in user. Page_Load checks the security context, reads the
' activity id from the query string, queries that activity joined to its contact and associate,
' and passes the result to BindDataToFields to fill the labels. The WHERE clause requires the
' activity's contact to equal the current user's number, so another user's activity returns no
' rows and shows the same "Invalid Activity ID." message as a malformed id.
Imports System.Data
Imports System.Data.SqlClient
Imports CommonSystem
Imports System.Web.Profile
Imports System.Text

Partial Public Class Info_Info_ActivityDetail
    Inherits XForm
#Region " Page Properties "
    Private Sys As clsSystem
#End Region

#Region " Page Events "
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' If SetSys fails or leaves no security object, the page redirects and stops, since the
        ' query later needs Sys.objSecurity.UserNbr.
        If Not ResultsCommon.SetSys(Me, Sys) OrElse Sys.objSecurity Is Nothing Then
            XRedirect("~/Results.aspx?activity=security", True)
            Exit Sub
        End If

        ' Set Licensing Related Values
        ResultsCommon.SetLicensingValues(Sys)

        Dim activityID As Integer
        Dim id As String = Context.Request.QueryString("id")
        ' A missing or non-numeric id, such as "abc", fails TryParse, so the error label shows and
        ' the activity panel is hidden.
        If Not Int32.TryParse(id, activityID) Then
            lblErrors.Text = "Invalid Activity ID."
            lblErrors.Visible = True
            pnlActivity.Visible = False
            Exit Sub
        End If

        Dim sql As New StringBuilder
        sql.Append("Select RA.ActivityID, RA.ActivityType, RA.Completed, RA.Priority, ")
        ' Style 101 returns the dates as mm/dd/yyyy text, which the labels show unchanged.
        sql.Append("Convert(varchar,RA.StartDate, 101 ) as StartDate, RA.StartTime, Convert(varchar,RA.EndDate, 101 ) as EndDate, RA.EndTime, RA.AssignedTo, RA.AllDayActivity, RA.Description, RA.Private, RA.Notes, ")
        sql.Append("RCA.DisplayName as AssociateDisplayName")
        sql.Append(" From Results_Activities RA ")
        sql.Append(" Left Outer Join Results_Contacts RC on RC.ContactID = RA.ContactID ")
        sql.Append(" Left Outer Join Results_ContactAssociates RCA on RCA.AssociateID = RA.AssociateID ")
        ' Testing RC.ContactID in WHERE drops rows with no matching contact, so that left join
        ' keeps only matched rows.
        sql.Append(" WHERE RA.ActivityID = @ActivityID and RC.ContactID = @ContactID")

        Dim dt As New DataTable()
        Dim connection As String = SecurityHTML.BuildRENVARELConnectionString(Sys)
        Using connect As New SqlConnection(connection)
            connect.Open()
            Using da As New SqlDataAdapter(sql.ToString, connect)
                da.SelectCommand.Parameters.AddWithValue("@ActivityID", activityID)
                da.SelectCommand.Parameters.AddWithValue("@ContactID", Sys.objSecurity.UserNbr)
                da.Fill(dt)
            End Using
        End Using

        ' Zero rows means either no such activity or one that belongs to another contact.
        If dt.Rows.Count = 0 Then
            lblErrors.Text = "Invalid Activity ID."
            lblErrors.Visible = True
            pnlActivity.Visible = False
            Exit Sub
        End If

        BindDataToFields(dt)
    End Sub
#End Region

#Region " Page Methods "
    ''' <summary>
    ''' Reads only the first row, and ToString turns DBNull values into empty label text.
    ''' </summary>
    Protected Sub BindDataToFields(ByVal dt As DataTable)
        lblTitle.Text = "Activity " & dt.Rows(0).Item("ActivityID").ToString
        lblID.Text = dt.Rows(0).Item("ActivityID").ToString
        lblType.Text = dt.Rows(0).Item("ActivityType").ToString
        lblStartDate.Text = dt.Rows(0).Item("StartDate").ToString
        lblStartTime.Text = dt.Rows(0).Item("StartTime").ToString
        lblEndDate.Text = dt.Rows(0).Item("EndDate").ToString
        lblEndTime.Text = dt.Rows(0).Item("EndTime").ToString
        lblDescription.Text = dt.Rows(0).Item("Description").ToString
        lblAssignedTo.Text = dt.Rows(0).Item("AssignedTo").ToString
        lblNotes.Text = dt.Rows(0).Item("Notes").ToString
    End Sub
#End Region

#Region " Page Controls "
#End Region

End Class
