' Builds a page that lists activities visible to one fixed user in a grid and shows how many such
' activities there are in a label. Page_Load first points the data source at the configured
' connection and gives it its select query. It then runs a separate count query on its own
' connection, using the same joins and filter. Finally it binds the grid. None of this checks for
' postback, so all of it runs again on every request.
Option Strict On
Option Explicit On

Imports System
Imports System.Data.SqlClient
Imports System.Configuration

''' <summary>
''' The page implements IRequiresSessionState, so it runs with read/write session state available.
''' </summary>
Public Class GridandMenuTest
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    '''<summary>
    '''Label1 control.
    '''</summary>
    Protected WithEvents Label1 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''gvRenvarelMain control.
    '''</summary>
    Protected WithEvents gvRenvarelMain As Global.System.Web.UI.WebControls.GridView

    '''<summary>
    '''SqlRENVAREL_Main control.
    '''</summary>
    Protected WithEvents SqlRENVAREL_Main As Global.System.Web.UI.WebControls.SqlDataSource

    '''<summary>
    '''Profile property.
    '''</summary>
    Protected ReadOnly Property Profile() As Global.System.Web.Profile.DefaultProfile
        Get
            ' CType throws InvalidCastException if the context's profile is not a DefaultProfile.
            Return CType(Context.Profile, Global.System.Web.Profile.DefaultProfile)
        End Get
    End Property

    '''<summary>
    '''ApplicationInstance property.
    '''</summary>
    Protected ReadOnly Property ApplicationInstance() As Global.ASP.global_asax
        Get
            ' As with Profile, the cast throws if the running application object is not of the
            ' global_asax type.
            Return CType(Context.ApplicationInstance, Global.ASP.global_asax)
        End Get
    End Property

    Protected Sub Page_Load(sender As Object, e As System.EventArgs) Handles Me.Load

        ' If no connection string with this name is configured, the lookup returns Nothing and
        ' ToString throws before any query runs.
        SqlRENVAREL_Main.ConnectionString = ConfigurationManager.ConnectionStrings("results_developmentConnectionString").ToString()

        ' A row is kept when the activity is assigned to the fixed user or is not marked Private =
        ' 'Y', and it either has no contact (NULL or 0) or its contact passes the same
        ' user-or-not-private test. For example, a private activity of another user is dropped,
        ' while a public one with ContactID 0 is kept. A NULL Private value makes NOT (Private =
        ' 'Y') unknown, so that row passes only through the AssignedTo branch. Results are newest
        ' first by StartDateTime.
        SqlRENVAREL_Main.SelectCommand = "SELECT distinct " & _
                                "Results_Activities.Completed, " & _
                                "Results_Activities.AssignedTo, " & _
                                "Results_Activities.ActivityID, " & _
                                "Results_Activities.ActivityType, " & _
                                "Results_Activities.Priority, " & _
                                "Results_Activities.StartDate, " & _
                                "Results_Activities.StartTime, " & _
                                " Results_Activities.DurationTotal/60 as TotalHours, " & _
                                "Results_Activities.Description, " & _
                                "Results_Activities.ContactID, " & _
                                "Results_Contacts.DisplayName, " & _
                                " Results_Activities.AssociateID, " & _
                                "Results_ContactAssociates.DisplayName, " & _
                                "Results_Activities.CategoryCode as ProjectCode, " & _
                                " Results_Activities.BillableActivity, " & _
                                "Results_Activities.BillQuantity, " & _
                                " results_Activities.UpdatedOn, " & _
                                "results_Activities.Updatedby, " & _
                                "Results_Activities.StartDateTime " & _
                                "FROM Results_Activities LEFT JOIN  Results_Contacts  ON  Results_Activities.ContactID =  Results_Contacts.ContactID " & _
                                "LEFT JOIN  Results_ContactAssociates  ON  Results_Activities.AssociateID = Results_ContactAssociates.AssociateID " & _
                                "LEFT JOIN  Lookup_ActivityTypes  ON  Results_Activities.ActivityType = Lookup_ActivityTypes.Code  " & _
                                "WHERE ((Results_Activities.AssignedTo = 'ASmith' OR NOT (Results_Activities.Private = 'Y')) AND " & _
                                "(Results_Activities.ContactID IS Null OR Results_Activities.ContactID = 0 OR EXISTS " & _
                                "(SELECT Results_Contacts.ContactID FROM Results_Contacts WHERE Results_Contacts.ContactID = Results_Activities.ContactID AND " & _
                                "(Results_Contacts.AssignedTo = 'ASmith' OR NOT (Results_Contacts.Private = 'Y'))))) " & _
                                "order by StartDateTime desc"


        ' This connection is separate from the data source's and is used only for the count.
        Dim myConnection As New SqlClient.SqlConnection(ConfigurationManager.ConnectionStrings("results_developmentConnectionString").ToString())
        myConnection.Open()
        Try
        ' The joins and WHERE text repeat the select query's, so a change to either filter must be
        ' copied to the other for the label to describe the same rows.
        Dim myCommad As New SqlClient.SqlCommand("SELECT count(*) as countNumber FROM Results_Activities LEFT JOIN  Results_Contacts  ON  Results_Activities.ContactID =  Results_Contacts.ContactID " & _
                                                "LEFT JOIN  Results_ContactAssociates  ON  Results_Activities.AssociateID = Results_ContactAssociates.AssociateID " & _
                                                "LEFT JOIN  Lookup_ActivityTypes  ON  Results_Activities.ActivityType = Lookup_ActivityTypes.Code  " & _
                                                "WHERE ((Results_Activities.AssignedTo = 'ASmith' OR NOT (Results_Activities.Private = 'Y')) AND " & _
                                                "(Results_Activities.ContactID IS Null OR Results_Activities.ContactID = 0 OR EXISTS " & _
                                                "(SELECT Results_Contacts.ContactID FROM Results_Contacts WHERE Results_Contacts.ContactID = Results_Activities.ContactID AND " & _
                                                "(Results_Contacts.AssignedTo = 'ASmith' OR NOT (Results_Contacts.Private = 'Y'))))) " _
                                                , myConnection)

        ' count(*) always yields exactly one row, so ExecuteScalar returns a number here, never
        ' Nothing.
        Label1.Text = myCommad.ExecuteScalar.ToString()
        Finally
        ' Finally closes the connection even if the count query throws. Open is outside the Try,
        ' so a failed open leaves nothing to close.
        myConnection.Close()
        End Try

        ' Binding happens after the select command is assigned, so whatever source the grid draws
        ' from sees the query set above on this request.
        gvRenvarelMain.DataBind()

    End Sub

End Class
