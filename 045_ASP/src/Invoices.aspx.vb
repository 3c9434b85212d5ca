' Lists the signed-in user's invoices in a Telerik grid. Page_Load checks security, uses session
' flags to decide whether to reuse a previously built query, records the requested URL, and then
' calls SetGridQuery, which leaves the SQL to run in Session("currentSql"). GetDataSource runs
' that SQL into a DataTable whenever the grid asks for data. Grid commands export the data or open
' the invoice payment page.
Option Strict Off
Imports System.Web
Imports System.Web.UI
Imports System.Web.SessionState
Imports System.Data
Imports System.Data.SqlClient
Imports Telerik.web.ui
Imports CommonSystem

Public Class Info_Invoices
    Inherits XForm
    Implements IRequiresSessionState

    Protected WithEvents RadCodeBlock1 As Global.Telerik.Web.UI.RadCodeBlock
    Protected WithEvents HiddenMenu As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents lblSearchType As Global.System.Web.UI.WebControls.Label
    Protected WithEvents Label2 As Global.System.Web.UI.WebControls.Label
    Protected WithEvents RadGrid1 As Global.Telerik.Web.UI.RadGrid

    ''' <summary>
    ''' Per-request system context set in Page_Load; the grid and command handlers read its security
    ''' object, so they depend on Page_Load having passed the security check.
    ''' </summary>
    Dim Sys As clsSystem

    Private m_lngTableNumber As Integer = 0

    Protected ReadOnly Property Profile() As System.Web.Profile.DefaultProfile
        Get
            Return CType(Context.Profile, System.Web.Profile.DefaultProfile)
        End Get
    End Property

    Protected ReadOnly Property ApplicationInstance() As ASP.global_asax
        Get
            Return CType(Context.ApplicationInstance, ASP.global_asax)
        End Get
    End Property

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        'added logic for iPad device
        Dim bIsiPad As Boolean = False
        ' CBool of a missing session value yields False, so the smaller grid (400 high, 10 rows
        ' per page) applies only when the flag holds a true value.
        If CBool(Session("IsiPad")) Then
            RadGrid1.Height = 400
            RadGrid1.PageSize = 10
        End If
        ' If setup fails or there is no security object, the user is sent to the security results
        ' page and the rest of the load is skipped.
        If Not SetSys(Me, Sys) OrElse (Sys.objSecurity Is Nothing) Then
            XRedirect("~/Results.aspx?activity=security", True)
            Exit Sub
        End If
        SetLicensingValues(Sys)

        'If the user came from the sidebar, set to use a pre-built sql string.
        If Not (Session("Counter") Is Nothing) Then
            If Session("counter") > 0 Then
                Session("UseSql") = "1"
            Else
                Session("UseSql") = "0"
                Session("sql") = ""
            End If
        Else
            Session("UseSql") = "0"
            Session("sql") = ""
        End If
        ' Resetting the counter to 0 means a prebuilt query is used only on the first load after
        ' the counter is set; later loads build the default query.
        Session("Counter") = 0
        If Not Session("requestString") Is Nothing Then
            Session("requestString") = Nothing
        End If
        ' Replaces any earlier list with a single entry keyed by the counter (now 0), holding the
        ' server host followed by the raw request URL.
        Dim requestString As System.Collections.SortedList = New System.Collections.SortedList
        requestString.Add(Session("Counter"), SysSWServerHost + Sys.WebParent.request.rawURL)

        Session("requestString") = requestString

        ' A missing or non-numeric InvoicesNameSearch setting raises an exception here and stops
        ' the load.
        m_lngTableNumber = CInt(System.Configuration.ConfigurationManager.AppSettings("InvoicesNameSearch").ToString())
        Dim strRENVARELConnection As String = BuildRENVARELConnectionString(Sys)

        SetGridQuery()
    End Sub

    Protected Sub RadGrid1_NeedDataSource(ByVal source As Object, ByVal e As Telerik.Web.UI.GridNeedDataSourceEventArgs) Handles RadGrid1.NeedDataSource
        RadGrid1.DataSource = GetDataSource()
    End Sub

    Private Sub SetGridQuery()
        Dim from_table As String = "Results_Orders LEFT JOIN Results_Contacts ON Results_Orders.ContactID = Results_Contacts.CONTACTID LEFT JOIN Lookup_InvoiceTerms ON Results_Orders.Term = Lookup_InvoiceTerms.CODE "
        Dim sqlWhere As String
        Dim Selectsql As String
        Dim CurrentPageNbr As Integer
        Dim NbrOfPages As Integer
        Dim strExtendedSelect As String = ""
        Dim strWhere As String = ""
        Dim Criteria As String
        Dim notinclause As String
        Dim tempsql As String
        Dim DisplayPageSize As Integer = 0
        Dim TotalRecCount As Integer
        Dim Ptr As Integer
        Dim strRestrictions As String = ""
        ' When reuse is flagged and a non-empty query exists, that query becomes the current one
        ' unchanged, and CurrentRecCount is set to 0, the default of the local count.
        If (Not (Session("UseSql") Is Nothing) AndAlso Not (Session("Sql") Is Nothing)) AndAlso (Session("UseSql").ToString.Equals("1")) And (Len(Session("Sql").ToString()) > 0) Then
            Session("currentSql") = Session("sql").ToString()
            Session("CurrentRecCount") = TotalRecCount
        Else
            '0 is PK, 1 is display name
            Selectsql = "SELECT Results_Orders.ContactID," _
             + " Results_Contacts.DisplayName," _
             + " Results_Orders.InvoiceID," _
             + " Results_Orders.InvoiceDate," _
             + " CASE WHEN Lookup_InvoiceTerms.Days Is NULL THEN NULL ELSE DateAdd(day,Lookup_InvoiceTerms.Days,Results_Orders.InvoiceDate) END as DueDate," _
             + " Results_Orders.PurchaseOrder," _
             + " Results_Orders.InvoiceAmount," _
             + " Results_Orders.TaxAmount, " _
             + " Results_Orders.PaymentAmount," _
             + " Results_Orders.BalanceDueAmount," _
             + " Results_Orders.SalesRep," _
             + " Results_Orders.CATEGORYCODE," _
             + " Results_Orders.PrintedDate, " _
             + " Results_Orders.Term," _
             + " Results_Orders.TaxRate," _
             + " Results_Orders.DiscountRate," _
             + " Results_Orders.Remarks," _
             + " Results_Orders.UpdatedOn," _
             + " Results_Orders.Updatedby, " _
             + " Results_Orders.QBI_QBInvoiceNo," _
             + " Results_Orders.QBI_ExportOn," _
             + " Results_Orders.QBI_ImportOn," _
             + " Results_Orders.QBI_Match "

            ' The select computes DueDate by adding the term's Days to InvoiceDate, so a 30-day
            ' term gives a date 30 days after the invoice; an unmatched term leaves DueDate NULL
            ' through the left join.
            Criteria = GetRecordRestrictions(Sys, 62, "", "")
            ' Any record restrictions are ANDed onto the contact filter, so a row must belong to
            ' the user's contact ID and also meet the restrictions; with no restrictions, only the
            ' contact filter applies.
            If Criteria.Length > 0 Then
                Selectsql = Selectsql _
               + "FROM " + from_table _
               + " WHERE Results_Contacts.CONTACTID = " & Sys.objSecurity.UserNbr & " AND " + Criteria
            Else
                Selectsql = Selectsql _
            + "FROM " + from_table _
            + " WHERE Results_Contacts.CONTACTID = " & Sys.objSecurity.UserNbr
            End If

            ' The query is stored under both keys so that a later flagged load can reuse it and
            ' GetDataSource can run it.
            Session("sql") = Selectsql
            Session("currentSql") = Selectsql
        End If
    End Sub

    Sub PopulateGrid()
        SetGridQuery()
        RadGrid1.DataSource = GetDataSource()
        RadGrid1.DataBind()
    End Sub

    Function GetDataSource() As DataTable
        Dim table As New DataTable
        ' Builds the query first when none is stored; both branches of SetGridQuery write
        ' currentSql before the adapter reads it.
        If Session("currentSql") = Nothing Then
            SetGridQuery()
        End If
        Dim strRENVARELConnection As String = BuildRENVARELConnectionString(Sys)
        ' The connection and adapter are disposed at the end of their Using blocks even if Fill
        ' throws; a query that matches no invoices returns an empty table.
        Using con As New SqlConnection(strRENVARELConnection)
            con.Open()
            Using adapter As New SqlDataAdapter(CStr(Session("currentSql")), con)
                adapter.Fill(table)
            End Using
        End Using
        Return table
    End Function

    Protected Sub RadGrid1_ItemComand(ByVal source As Object, ByVal e As Telerik.Web.UI.GridCommandEventArgs) Handles RadGrid1.ItemCommand
        Select Case e.CommandName
            Case "ExportExcel"
                RadGrid1.MasterTableView.ExportToExcel()
            Case "ExportPDF"
                RadGrid1.MasterTableView.ExportToPdf()
            ' Stores the user's number as ContactID for the payment page and passes the user
            ' string in the query string.
            Case "OpenInvoicePayment"
                Session("ContactID") = Sys.objSecurity.UserNbr
                Response.Redirect(String.Format("~/InvoicePmt/InvPmt_Invoices.aspx?UserString={0}", Sys.objSecurity.UserString))
        End Select
    End Sub

    ''' <summary>
    ''' Only forwards to the base implementation, so postback handling is the same as in XForm.
    ''' </summary>
    Protected Overrides Sub RaisePostBackEvent(ByVal sourceControl As IPostBackEventHandler, ByVal eventArgument As String)
        MyBase.RaisePostBackEvent(sourceControl, eventArgument)
    End Sub
End Class
