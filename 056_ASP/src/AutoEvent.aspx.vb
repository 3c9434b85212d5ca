' Lets a signed-in user pick a configured event and create that event's follow-up activities for
' the contact and category given in the request values. Page_Load checks the session system object
' and reads the contact and category on every request. It fills the event list only on the first
' load. The trigger handler reads the chosen event's detail rows in print order and adds one
' activity per row. The exit button submits the opener window's form and closes this window.
Imports CommonDBLayer
Imports System.Data
Imports CommonSystem

Public Class AutoEvent
    Inherits XForm
    Implements System.Web.SessionState.IRequiresSessionState

    ''' <summary>
    ''' Set by SetSys on each load and then used by the click handlers, so it must be set before
    ''' either handler runs.
    ''' </summary>
    Private Sys As clsSystem
    ''' <summary>
    ''' These two values are read again from the request on every load, because page fields do not
    ''' keep their values across postbacks.
    ''' </summary>
    Private m_strCategoryCode As String
    Private m_strContactID As String

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#Region " Web Form Designer Generated Code "

    Protected WithEvents ddlEvents As System.Web.UI.WebControls.DropDownList
    Protected WithEvents btnTrigger As System.Web.UI.WebControls.Button
    Protected WithEvents btnExit As System.Web.UI.WebControls.Button
    Protected WithEvents lblErrors As System.Web.UI.WebControls.Label
    Protected WithEvents Form1 As System.Web.UI.HtmlControls.HtmlForm

    Private designerPlaceholderDeclaration As System.Object

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' When the system object cannot be set up or has no security object, the user is sent to
        ' the security results page and nothing else runs.
        If Not SetSys(Me, Sys) Or Sys.objSecurity Is Nothing Then
            XRedirect("Results.aspx?activity=security", True)
            Exit Sub
        End If

        Call ResultsCommon.SetLicensingValues(Sys)

        Sys.objCommonDB.ContinuousConnection = 0
        m_strCategoryCode = CC(GetCgiValue(Sys, "CategoryCode"))
        m_strContactID = NC(GetCgiValue(Sys, "ContactID"))

        ' On postback, view state keeps the list items and the user's choice, so rebinding here
        ' would overwrite the selection.
        If Not Page.IsPostBack Then

            Dim arset As Arrayset = New Arrayset
            Dim dsEvents As DataSet
            Dim strSQL As String
            Dim s As String()

            dsEvents = New DataSet
            dsEvents.Tables.Add()
            dsEvents.Tables(0).Columns.Add("EventID")
            dsEvents.Tables(0).Columns.Add("EventName")
            strSQL = "SELECT EventID, EventName FROM Results_Events ORDER BY EventName"

            If (Sys.objCommonDB.OpenArraySet(strSQL, arset) = True) Then
                ' An empty event table leaves the list unbound and empty; a trigger click then
                ' stops at the parse check.
                If arset.IsEmptySet = False Then
                    While arset.EOF = False
                        s = New String() _
                        {arset.DefField("EventID").Value, _
                         arset.DefField("EventName").Value}
                        dsEvents.Tables(0).Rows.Add(s)
                        arset.MoveNext()
                    End While
                    ddlEvents.DataSource = dsEvents
                    ddlEvents.SelectedIndex = 0
                    ddlEvents.DataBind()
                End If
            End If
            arset.CloseArraySet()
        End If
    End Sub

    Private Sub btnTrigger_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTrigger.Click
        Dim strSQL As String = ""
        Dim arset As Arrayset = New Arrayset
        Dim lngEventID As Long

        ' An empty or non-numeric selection ends the handler silently; a parsed value goes into
        ' the query only as a number.
        If Not Long.TryParse(ddlEvents.SelectedValue, lngEventID) Then Exit Sub

        strSQL = "SELECT RED.EventsDetailID,RE.EventName, RED.EventsDetailType, RED.ActivityType, RED.DaysFromTrigger," & _
                    "RED.DefaultPriority, RED.DefaultDescription, RED.DefaultAssignedTo, RED.DefaultNotes " & _
                    "FROM Results_EventsDetail RED INNER JOIN Results_Events RE ON RE.EventID = RED.EventID " & _
                    "WHERE RED.EventID = " & lngEventID & " ORDER BY RED.PrintSequence"

        If (Sys.objCommonDB.OpenArraySet(strSQL, arset) = True) Then
            If Not arset.IsEmptySet Then
                arset.MoveFirst()
                While arset.EOF = False
                    ' The due date is now plus DaysFromTrigger, so a value of 3 gives the current
                    ' time three days ahead. The event ID and detail ID are also passed to the new
                    ' activity.
                    Call AddActivity(Sys, arset.DefField("ActivityType").Value(), 0, "", "", Now.AddDays(arset.DefField("DaysFromTrigger").Value()), _
                        m_strContactID, "", "", 0, 0, "", m_strCategoryCode, "", 0, "AUTOEVENT", _
                        Convert.ToInt64(ddlEvents.SelectedValue), 0, 0.0, "", False, "", "", arset.DefField("EventsDetailID").Value(), False, "")
                    arset.MoveNext()
                End While
                ' Rewinds the record set because the loop left it at EOF; every row carries the
                ' same event name through the join.
                arset.MoveFirst()
                lblErrors.Text = "Auto Event " & arset.DefField("EventName").Value() & " has been created!"
                lblErrors.Visible = True
            End If
        End If
        arset.CloseArraySet()

    End Sub

    Protected Sub btnExit_Click(sender As Object, e As EventArgs) Handles btnExit.Click
        ' Runs in this popup: it submits the opener's first form so that page reloads, then closes
        ' the popup.
        Dim strScript As String = "<script language=""javascript"">window.opener.document.forms[0].submit();window.close();</script>"
        ClientScript.RegisterClientScriptBlock(Page.GetType(), "parentwindow", strScript)
    End Sub
End Class
