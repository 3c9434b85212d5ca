' Lets a signed-in contact choose which of their open invoices to pay and then sends the choice on
' to the event payment page. Page_Init runs the steps in order: it resolves the user string, opens
' the shared database through sys, applies the stylesheet and reads the portal address, and then
' builds one checkbox row per invoice with a positive balance. Each checkbox posts back to
' cbCheckedChanged, which keeps a running total in the welcome label. CmdGo_Click then copies the
' ticked invoices, total and email into session state and redirects.
Imports CommonSystem
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls

Partial Public Class InvPmt_Invoices
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    Const g_blnDoBorder As Boolean = False
    Const g_blnLimitSelection As Boolean = False
    Public InvoicePmt_WELCOME As String = String.Empty
    Public GUEST_NUMBER As Integer
    ''' <summary>
    ''' Created fresh in Page_Init on every request; every database call on the page goes through
    ''' its objCommonDB.
    ''' </summary>
    Public sys As clsSystem = Nothing
    Private m_strUserString As String
    ''' <summary>
    ''' Filled from the system configuration in SetStyleSheetAndImage and used by CmdGo_Click when
    ''' there is nothing to pay.
    ''' </summary>
    Private m_strPortalHomePageURL As String

    ''' <summary>
    ''' Invoice rows are built here rather than in Load because dynamically added controls must
    ''' exist, with the same IDs, before ASP.NET restores their posted state and raises
    ''' CheckedChanged on a postback.
    ''' </summary>
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Init
        Dim strPageTitle As String

        Me.cmdTest.Visible = False
        sys = New clsSystem()
        ' A user string in the query string wins and is remembered in session; on later postbacks
        ' without it the session copy is used.
        m_strUserString = Request.QueryString("UserString")
        If String.IsNullOrEmpty(m_strUserString) Then
            m_strUserString = Session("UserString")
        Else
            Session("UserString") = m_strUserString
        End If

        ' Must come before the other two calls, since both run queries through sys.objCommonDB.
        InitializeCommonDB()
        strPageTitle = SetStyleSheetAndImage()

        LoadMyControls()
    End Sub

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Protected Sub cbCheckedChanged(sender As Object, e As EventArgs)
        'http://forums.asp.net/t/2098864.aspx?Getting+Control+ID+on+checkbox+click+using+C+Method
        Dim clickedCheckBox As CheckBox
        Dim nextCB, previousCB As CheckBox
        Dim nCBNum As Integer = 0
        Dim n As Integer

        ' now - flip the states of the previous/next CB controls.
        clickedCheckBox = DirectCast(sender, CheckBox)
        ' Checkbox IDs are "cb" plus a 1-based invoice number, so "cb3" gives 3.
        nCBNum = Val(Mid(clickedCheckBox.ID, 3))

        Dim tblI As Table = FindControl("tblInvoiceList")
        If (False) And nCBNum > 1 Then
            n = nCBNum - 1
            previousCB = tblI.Rows(n + 1).Cells(0).Controls(0)
            previousCB.Enabled = Not clickedCheckBox.Checked
            If Not clickedCheckBox.Checked Then
            End If
        End If
        If (False) And nCBNum < tblI.Rows.Count Then
            n = nCBNum + 1
            nextCB = tblI.Rows(n + 1).Cells(0).Controls(0)
            nextCB.Enabled = clickedCheckBox.Checked

            If clickedCheckBox.Checked Then
            End If
        End If

        ' Now the total price:
        Dim nThisAmount As Single = MyVal(tblI.Rows(nCBNum + 1).Cells(3).Text)
        If Not clickedCheckBox.Checked Then nThisAmount = -nThisAmount

        Dim strCurrentPrice As String = lblWelcome.Text
        ' Appending "$" means a position is always found; with no "$" in the label it is one past
        ' the end, so the whole text is kept and the new total is appended.
        Dim nAddPos As Integer = InStr(strCurrentPrice & "$", "$")
        Dim nOldPrice As Single = MyVal(Mid(strCurrentPrice, nAddPos + 1))
        nOldPrice = nOldPrice + nThisAmount

        ' For example, "Name: Total $12.50" with a $7.50 invoice ticked keeps "Name: Total $" and
        ' adds "20.00".
        strCurrentPrice = Microsoft.VisualBasic.Left(strCurrentPrice, nAddPos) _
          & Format(nOldPrice, "#,##0.00")
        lblWelcome.Text = strCurrentPrice

        ' Payment can only proceed while the selected total is above zero.
        CmdGo.Enabled = nOldPrice > 0
    End Sub
    Protected Sub CmdGo_Click(sender As Object, e As EventArgs) Handles CmdGo.Click
        Dim strHomePageURL As String = ""
        Dim strMesg As String = ""
        Dim strURL As String = ""

        ' The button text is set to "Return to portal" by LoadMyControls when the contact has no
        ' open invoices, so it decides which branch runs.
        If (Me.CmdGo.Text <> "Return to portal") Then

            SaveDataIntoSession()

            strURL = "..\Events\Events_Payment.aspx"
        Else
            ' Sends the user back to the configured portal home page, passing the user string
            ' along.
            strURL = m_strPortalHomePageURL & "?UserString=" & m_strUserString
        End If
        Response.Redirect(strURL)
    End Sub


    Public Sub InitializeCommonDB()
        ' Sets up the common database connection on sys, then gives the security object that same
        ' database object.
        ResultsCommon.SetCommonDBConnection(sys, sys.objCommonDB, sys.objRefCommonDB, False)
        sys.WebParent = Me
        sys.g_blnQueryBuilder = sys.LIC_OptionsPack
        sys.objSecurity = New clsSecurity()
        sys.objSecurity.objCommonDB = sys.objCommonDB

        sys.objCommonDB.ContinuousConnection = False

    End Sub

    Public Sub LoadMyControls()
        Dim chkSelected As CheckBox
        Dim sCB As System.Collections.SortedList
        Dim qDs As DataSet = Nothing
        Dim nContactID As Integer
        Dim strItem As String
        Dim cellCB As TableCell
        Dim Inv2 As Integer

        Dim customerName As String
        ' The contact comes from session state; the first query expects that contact to exist,
        ' because row 0 is read without a check.
        nContactID = Val(Session("ContactID"))

        strItem = "Select FullName from Results_Contacts "
        strItem = strItem & "Where ContactID = " & nContactID & " "
        sys.objCommonDB.OpenDataSet(strItem, qDs, "hi")
        customerName = qDs.Tables(0).Rows(0).Item("FullName")

        ' The name is HTML-encoded and put in front of the label's markup text, which
        ' cbCheckedChanged later splits at the "$".
        lblWelcome.Text = Server.HtmlEncode(customerName) & ": " & lblWelcome.Text

        ' Now, the customer name is followed by all information from the invoices:
        strItem = "Select InvoiceID, InvoiceDate, BalanceDueAmount, InvoiceAmount "
        strItem = strItem & "from Results_Orders "
        strItem = strItem & "Where BalanceDueAmount > 0 and ContactID = " & nContactID & " "
        strItem = strItem & "Order By InvoiceDate"
        strItem = "SELECT H.InvoiceID, H.InvoiceDate, H.BalanceDueAmount, D.Description "
        strItem = strItem & " FROM Results_Orders H INNER JOIN Results_OrdersDetail D ON H.InvoiceID = D.InvoiceID"
        strItem = strItem & " WHERE BalanceDueAmount > 0 and H.ContactID = " & nContactID & " AND Exists (SELECT * FROM"
        ' The subquery finds each invoice's lowest PrintSequence, so only its first detail line
        ' supplies the Description and each invoice appears once.
        strItem = strItem & " (SELECT Min(PrintSequence) as MinID, InvoiceID as DInvID FROM Results_OrdersDetail GROUP BY InvoiceID) G"
        strItem = strItem & " WHERE G.MinID = D.PrintSequence  AND g.DInvID  = H.InvoiceID ) and"
        strItem = strItem & " h.ContactID = " & nContactID
        strItem = strItem & " order by InvoiceDate"

        sys.objCommonDB.OpenDataSet(strItem, qDs, "hi")

        Dim tblI As Table = CType(Me.FindControl("tblInvoiceList"), Table)
        ' The table's last row as loaded (the totals row) is hidden; invoice rows are appended
        ' after it.
        Dim rowTotal As TableRow = tblI.Rows(tblI.Rows.Count() - 1)
        rowTotal.Visible = False

        If qDs.Tables(0).Rows.Count() = 0 Then
            ' if there are no invoices - replace the text 'Proceed to payment' on 'Pay Online button' with 'Return to portal' and 
            ' display message 'You do not have any open invoices ' on the screeen in green.
            CmdGo.Text = "Return to portal"
            MesgBox("You do not have any open invoices ")
        Else
            CmdGo.Enabled = False

            Dim Inv As Integer
            Dim fBalanceDue As Single
            Dim strAmount As String
            Dim rowItem As DataRow
            Dim cellDateCB As TableCell
            Dim cellDate As TableCell
            Dim cellID As TableCell
            Dim cellAmount As TableCell
            Dim cellDescr As TableCell
            Dim rowInvoices As TableRow
            Dim chkInvoices As CheckBox

            For Inv = 0 To qDs.Tables(0).Rows.Count() - 1
                rowItem = qDs.Tables(0).Rows(Inv)
                cellDateCB = New TableCell()
                cellDate = New TableCell()
                cellID = New TableCell()
                cellAmount = New TableCell()
                cellDescr = New TableCell()

                rowInvoices = New TableRow()

                fBalanceDue = rowItem("BalanceDueAmount")
                strAmount = "$" & Format(fBalanceDue, "#,##0.00")

                chkInvoices = New CheckBox()
                ' Trim turns the number into text, giving IDs cb1, cb2, ... in query order, which
                ' cbCheckedChanged parses back.
                chkInvoices.ID = "cb" & Trim(Inv + 1)
                chkInvoices.Enabled = (Inv = 0) Or (True)
                ' AutoPostBack makes each tick post back at once so the running total refreshes.
                chkInvoices.AutoPostBack = True
                AddHandler chkInvoices.CheckedChanged, AddressOf Me.cbCheckedChanged

                cellDateCB.Controls.Add(chkInvoices)

                cellID.Text = NullB(rowItem("InvoiceID"))
                cellID.HorizontalAlign = HorizontalAlign.Left
                cellDate.Text = NullB(rowItem("InvoiceDate"))
                cellDate.HorizontalAlign = HorizontalAlign.Left
                cellAmount.Text = strAmount
                cellDescr.Text = NullB(rowItem("Description"))
                cellDescr.HorizontalAlign = HorizontalAlign.Left

                cellDateCB.CssClass = "frmPCell"
                cellID.CssClass = "frmPCell"
                cellDate.CssClass = "frmPCell"
                cellAmount.CssClass = "frmPCost"
                cellDescr.CssClass = "frmPCell"

                rowInvoices.Cells.Add(cellDateCB)
                rowInvoices.Cells.Add(cellID)
                rowInvoices.Cells.Add(cellDate)
                rowInvoices.Cells.Add(cellAmount)
                rowInvoices.Cells.Add(cellDescr)
                rowInvoices.ViewStateMode = System.Web.UI.ViewStateMode.Enabled
                rowInvoices.EnableViewState = True
                rowInvoices.CssClass = "invoiceTableRow"
                tblI.Rows.Add(rowInvoices)

                rowItem = Nothing
            Next
        End If

        ' Now - display email:
        Dim strEmail As String = ""

        strItem = "Select EMail from Results_Contacts "
        strItem = strItem & "Where  ContactID = " & nContactID
        sys.objCommonDB.OpenDataSet(strItem, qDs, "hi")

        ' When no email row comes back, a placeholder is shown and the checkbox is unticked and
        ' disabled, so SaveDataIntoSession never takes the placeholder as an address.
        If qDs.Tables(0).Rows.Count > 0 Then
            strEmail = NullB(qDs.Tables(0).Rows(0).Item("EMail"))
        Else
            strEmail = "<no email on file>"
            cbEMail.Checked = False
            cbEMail.Enabled = False
        End If
        ' The address replaces the "xxxxx" marker in the checkbox caption; SaveDataIntoSession
        ' later reads it back as the caption's last space-separated word.
        cbEMail.Text = Replace(cbEMail.Text, "xxxxx", strEmail)

        ' and now the list of invoices:
        sCB = New System.Collections.SortedList()

        ' Restores earlier ticks from session: keys look like "C" + GuestNo + "_I" + a four-digit
        ' row number, e.g. guest 2 and row 7 give "C2_I0007", and a nonzero number between "^" and
        ' "{" in the stored value ticks that row.
        If Session("PayTheseInvoices") IsNot Nothing Then
            sCB = CType(Session("PayTheseInvoices"), System.Collections.SortedList)
            For Inv2 = 1 To tblInvoiceList.Rows.Count() - 1
                strItem = "C" & Session("GuestNo") & "_I" & Right("000" & Trim(Inv2), 4)
                If (Val(TextBetween(sCB(strItem), "^", "{", False)) <> 0) Then
                    cellCB = tblInvoiceList.Rows(Inv2).Cells(0)
                    ' Rows without a control in their first cell are skipped.
                    If cellCB.Controls.Count > 0 Then
                        chkSelected = cellCB.Controls(0)
                        chkSelected.Checked = True
                    End If
                End If
            Next
        End If

    End Sub


    Public Function SetStyleSheetAndImage() As String
        Dim strStyleSheet As String
        Dim strItem As String
        Dim qDs As DataSet = Nothing
        Dim qDs2 As DataSet = Nothing
        Dim strPageTitle As String = ""
        Dim strWords As String

        'Add the portal's stylesheet
        strStyleSheet = "InvoicePmt.css"
        Dim CSSLink As HtmlLink
        ' The stylesheet and logo paths are fixed under ~/InvoicePmt rather than read from
        ' configuration.
        strStyleSheet = "~/InvoicePmt/StyleSheets/" & strStyleSheet
        CSSLink = CType(Me.FindControl("FinalStyle"), HtmlLink)
        CSSLink.Href = strStyleSheet

        'Add the Portals Image
        Dim strSponsorLogo As String
        strSponsorLogo = "Invoices.gif"

        strSponsorLogo = "~/InvoicePmt/Images/" & strSponsorLogo

        If (Not String.Equals(strSponsorLogo, "")) Then
            CType(Me.FindControl("imgEvent"), Image).ImageUrl = strSponsorLogo
        End If

        ' The page title comes from custom text kept in the stylesheet's .ProductsCustomText rule.
        strWords = GetCustomTextFromCSS(strStyleSheet, ".ProductsCustomText")
        strPageTitle = strWords

        strItem = "Select * from Results_SystemConfiguration"
        sys.objCommonDB.OpenDataSet(strItem, qDs2, "hi")
        ' Only the first configuration row is read, and only for the portal home page address.
        With qDs2.Tables(0).Rows(0)
            m_strPortalHomePageURL = NullB(.Item("InvPmt_PortalHomePageURL"))
        End With

        Return strPageTitle
    End Function


    Public Function SaveDataIntoSession() As Boolean
        Dim strTMP As String = ""
        Dim strItem As String
        Dim nPos As Integer
        Dim cellCB As TableCell
        Dim chkInvoices As CheckBox
        Dim row As Integer
        Dim nTotal As Single = 0

        SaveDataIntoSession = False
        For row = 1 To tblInvoiceList.Rows.Count - 1
            cellCB = tblInvoiceList.Rows(row).Cells(0)
            chkInvoices = cellCB.Controls(0)
            If chkInvoices.Checked Then
                SaveDataIntoSession = True
                ' Builds a comma-separated list from each ticked row's invoice ID cell, e.g.
                ' "101,105," then "101,105" once the trailing comma is cut below.
                strTMP &= CType(tblInvoiceList.Rows(row).Cells(1), TableCell).Text & ","
                nTotal = nTotal + MyVal(tblInvoiceList.Rows(row).Cells(3).Text)
            End If
        Next
        Session("InvoicesToPay") = Left(strTMP, Len(strTMP) - 1)

        ' Formatting to two decimals and parsing back rounds the total to cents; TotalPrice holds
        ' the same figure.
        Session("FinalPrice") = MyVal(Format(nTotal, "#,##0.00"))
        Session("TotalPrice") = Session("FinalPrice")

        If cbEMail.Checked Then
            strItem = cbEMail.Text
            ' Takes everything after the caption's last space, which is the email address written
            ' into it by LoadMyControls.
            nPos = InStrRev(strItem, " ") + 1
            Session("ContactEMail") = Mid(strItem, nPos)
        Else
            Session("ContactEMail") = ""
        End If
        SaveDataIntoSession = True
    End Function

    ''' <summary>
    ''' The button is hidden in Page_Init, so this handler runs only if that line is changed.
    ''' </summary>
    Protected Sub cmdTest_Click(sender As Object, e As EventArgs) Handles cmdTest.Click
        MesgBox("Hi Alex!")
    End Sub

    Protected Sub cmdBack_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdBack.Click
        ' Returns to the results home page with the same user string.
        Response.Redirect(String.Format("~/ResultsHome.aspx?UserString={0}", m_strUserString))
    End Sub

End Class
