' Lets a user send a message, for a chosen date and time, to the staff behind the timesheet rows
' picked in a grid. Page_Load checks security, points the grid's data source at a connection
' string built from the system object, and hides old errors. btnSend_Click then sends one
' notification for each selected row, collecting failures for the error label.
Imports System.Data.SqlClient

Partial Public Class NotifyStaff
    Inherits XForm
    Implements System.Web.SessionState.IRequiresSessionState

    Dim Sys As CommonSystem.clsSystem

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' A failed security check redirects and stops before any data source is set up.
        If Not SetSys(Me, Sys) OrElse Sys.objSecurity Is Nothing Then
            XRedirect("Results.aspx?activity=security", True)
            Exit Sub
        End If

        SetLicensingValues(Sys)
        ClearError()

        Dim strConnectionString As String

        strConnectionString = BuildRENVARELConnectionString(Sys)

        ' Set on every request, including postbacks, so the grid's data source always has a
        ' connection.
        Me.SqlDataSource1.ConnectionString = strConnectionString

        If Not Me.IsPostBack Then
            ' Set only on first load, so a chosen time survives postbacks, and MinDate blocks
            ' earlier times.
            Me.RadDateTimePicker1.SelectedDate = DateTime.Now
            Me.RadDateTimePicker1.MinDate = DateTime.Now
        End If

    End Sub

    Protected Sub btnSend_Click(sender As Object, e As EventArgs) Handles btnSend.Click
        Dim strError As String = String.Empty

        '*********************************************************
        ' employee selection required
        '*********************************************************

        If Me.RadGrid1.SelectedItems.Count >= 1 Then
            Dim strDateTime As String = String.Empty
            Dim strMessage As String = Me.txtMessage.Text

            Dim dtDateTime As DateTime

            If Not DateTime.TryParse(CType(Me.RadDateTimePicker1.SelectedDate, String), dtDateTime) Then
                DisplayError("Invalid date selected.")
            Else

                Dim TSheets As New clsTSheets(Sys)

                For Each fui As Telerik.Web.UI.GridDataItem In Me.RadGrid1.SelectedItems
                    Try
                        ' Only element (1,1) of this 3x3 array is filled, so each call covers a
                        ' single timesheet.
                        Dim intTSheetsIDs(2, 2) As Integer
                        intTSheetsIDs(1, 1) = CInt(fui("TSheetsID").Text)
                        TSheets.SendNotifications(strMessage, intTSheetsIDs, dtDateTime)
                    Catch ex As Exception
                        ' A failing row is recorded and the loop goes on, so the other rows are
                        ' still notified.
                        strError = strError & ex.Message & "<br/>"
                    End Try
                Next
            End If

        Else
            DisplayError("No users were selected to notify.")
        End If


        If Not String.IsNullOrEmpty(strError) Then
            DisplayError(strError)
        End If
    End Sub

    Private Sub DisplayError(ByVal strErrorMessage As String)

        Me.lblErrors.Text = strErrorMessage
        Me.lblErrors.Visible = True

    End Sub

    Private Sub ClearError()

        ' Runs on every load so errors from an earlier request don't linger.
        Me.lblErrors.Text = String.Empty
        Me.lblErrors.Visible = False

    End Sub

End Class
