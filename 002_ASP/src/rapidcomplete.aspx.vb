' Marks one activity as completed or pending from a popup window, showing one of three panels at a
' time. On the first load the query string picks the starting step. A recurrence ID shows the
' recurrence question, a billable completion shows the billing panel, and anything else applies
' the status change at once. Answering the recurrence question stores the choice in a hidden field
' and continues through CheckBillable, and saving billing runs UpdateCompletedStatus. Every close
' or cancel button reloads the opener's activity list and closes the popup.
Imports Microsoft.VisualBasic
Imports System
Imports System.Web
Imports System.Web.SessionState
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Web.Services
Imports CommonSystem
Imports CommonDBLayer

Public Class RapidComplete
    Inherits XForm

    Protected WithEvents lblRecur As Global.System.Web.UI.WebControls.Label
    Protected WithEvents btnYes As Global.System.Web.UI.WebControls.Button
    Protected WithEvents btnNo As Global.System.Web.UI.WebControls.Button
    Protected WithEvents btnRecurCancel As Global.System.Web.UI.WebControls.Button
    Protected WithEvents pnlRecur As Global.System.Web.UI.WebControls.Panel
    Protected WithEvents lblBillable As Global.System.Web.UI.WebControls.Label
    Protected WithEvents chkbBillable As Global.System.Web.UI.WebControls.CheckBox
    Protected WithEvents txtbBilledHours As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents reqtxtBilledHours As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents txtbBillCode As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents reqtxtbBillCode As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents chkbOverridePrice As Global.System.Web.UI.WebControls.CheckBox
    Protected WithEvents txtbOverrideprice As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents rngOverridePrice As Global.System.Web.UI.WebControls.RangeValidator
    Protected WithEvents btnSave As Global.System.Web.UI.WebControls.Button
    Protected WithEvents btnBillCancel As Global.System.Web.UI.WebControls.Button
    Protected WithEvents pnlBillable As Global.System.Web.UI.WebControls.Panel
    Protected WithEvents lblCompleted As Global.System.Web.UI.WebControls.Label
    Protected WithEvents btnClose As Global.System.Web.UI.WebControls.Button
    Protected WithEvents pnlCompleted As Global.System.Web.UI.WebControls.Panel
    ''' <summary>
    ''' Carries the recurrence answer across postbacks: 0 means only this activity, and the query's
    ''' RecurID means the whole recurrence.
    ''' </summary>
    Protected WithEvents hiddenRecurID As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents Form1 As Global.System.Web.UI.HtmlControls.HtmlForm

    Public WAMActivities As clsWAM
    Private Sys As clsSystem
    ''' <summary>
    ''' These are filled from the query string in Page_Load on every request, so button handlers
    ''' posting back can rely on them too.
    ''' </summary>
    Private m_iRecurID As Integer = 0
    Private m_strBillable As String = ""
    Private m_strCompleted As String = ""
    Private m_iActivityID As Integer = 0

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim strScript As String
        ' Without a system object and a security context the page cannot work, so the user is
        ' redirected to the security results page.
        If Not SetSys(Me, Sys) Or Sys.objSecurity Is Nothing Then
            XRedirect("Results.aspx?activity=security", True)
            Exit Sub
        End If
        SetLicensingValues(Sys)

        m_iRecurID = CInt(NC(GetCgiValue(Sys, "RecurID")))
        m_strBillable = CC(GetCgiValue(Sys, "Billable"))
        m_strCompleted = CC(GetCgiValue(Sys, "Completed"))
        m_iActivityID = CInt(NC(GetCgiValue(Sys, "ActivityID")))

        ' The starting panel is chosen only on the first load; later steps are driven by button
        ' postbacks.
        If Not (Page.IsPostBack) Then
            If m_iRecurID > 0 Then
                pnlRecur.Visible = True
            ElseIf m_strBillable = "Y" And m_strCompleted = "Y" Then
                pnlBillable.Visible = True
                CheckBillable(Sys)
            Else
                pnlCompleted.Visible = True
                'Update the activity to changed status
                UpdateCompletedStatus(Sys)
            End If

        End If

        ' Registered on every request, including postbacks, so the modal dialog script is always
        ' present.
        strScript = SWModalDialogScript(Sys, "")
        ClientScript.RegisterClientScriptBlock(Page.GetType, "ModalDialog", strScript)
    End Sub

    Private Sub UpdateCompletedStatus(ByVal Sys As clsSystem)

        ' Validators matter only when billing is on; with billable unchecked the billing fields
        ' are not validated.
        If chkbBillable.Checked Then
            Page.Validate()
            If Not (Page.IsValid) Then
                Exit Sub
            End If
        End If

        Dim strCompleted As String = ""
        Dim objWAM As New clsWAM
        Dim strNewID As String = ""
        Dim strID As String
        Dim strBillable As String
        Dim strOverrideFlag As String

        strID = m_iActivityID.ToString
        strBillable = IIf(chkbBillable.Checked, "Y", "N")
        strOverrideFlag = IIf(chkbOverridePrice.Checked, "Y", "N")

        ' A zero hidden value together with a positive RecurID in the query means the user
        ' answered No, so this activity is detached from its recurrence before its status changes.
        If CDbl(hiddenRecurID.Value) = 0 AndAlso NC(GetCgiValue(Sys, "RecurID")) > 0 Then
            strCompleted = "UPDATE  Results_Activities SET RecurrenceID = 0 WHERE ActivityID = " & strID
            Sys.objCommonDB.ExecuteSQL(strCompleted)
        End If

        ' Billed hours and override price are converted to Decimal, and strNewID is read
        ' afterwards as the ID of any auto event created by the update.
        If Not (objWAM.UpdateCompletedFlag(Sys, strID, m_strCompleted, strNewID, CDec(DC(txtbBilledHours.Text)), CC(ResultsCommon.sqlEncode(txtbBillCode.Text)), strBillable, strOverrideFlag, CDec(DC(txtbOverrideprice.Text)))) Then
            lblCompleted.Text = "Unable to change the Completed <br>status of Activity ID " & strID & "."
            lblCompleted.Text = lblCompleted.Text & "<br><br>Verify the Activity details or <br> have your system administrator <br>"
            lblCompleted.Text = lblCompleted.Text & "review the ValroRix error log in <br> the Results/Temp folder on the web server."
            ' SetAbort and SetComplete vote on the outcome of the surrounding COM+ transaction
            ' context.
            EnterpriseServices.ContextUtil.SetAbort()
        Else
            ' The auto event notice applies only to completion, not to a change back to pending.
            If (strNewID.Trim.Length > 0) And (m_strCompleted = "Y") Then
                lblCompleted.Text = "Auto Event " & strNewID & " has been created."
            End If

            If CC(lblCompleted.Text).Trim.Length > 0 Then
                lblCompleted.Text = lblCompleted.Text & "<br><br>"
            End If

            If NC(hiddenRecurID.Value) <= 0 Then
                lblCompleted.Text = lblCompleted.Text & "The status of Activity ID " & strID & " has <br> been changed to " _
                    & IIf(m_strCompleted = "Y", "Completed", "Pending") & "."
            Else
                ' When the whole recurrence was chosen this assignment replaces the label,
                ' dropping any auto event notice set above.
                lblCompleted.Text = "The status of all Activities in this Recurrence <br> has been changed to " _
                    & IIf(m_strCompleted = "Y", "Completed", "Pending") & "."
            End If

            EnterpriseServices.ContextUtil.SetComplete()
        End If

        objWAM = Nothing

    End Sub


    Private Sub chkbOverridePrice_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkbOverridePrice.CheckedChanged
        txtbOverrideprice.Enabled = chkbOverridePrice.Checked
    End Sub

    Private Sub chkbBillable_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkbBillable.CheckedChanged
        ' Unchecking billable disables every billing input, and UpdateCompletedStatus then skips
        ' validation.
        txtbBillCode.Enabled() = chkbBillable.Checked
        txtbBilledHours.Enabled = chkbBillable.Checked
        chkbOverridePrice.Enabled = chkbBillable.Checked
        txtbOverrideprice.Enabled = chkbBillable.Checked
    End Sub
    ''' <summary>
    ''' Called from the first load or after the recurrence answer. It re-checks the flags so the
    ''' recurrence path also gets the billing step when needed, and otherwise updates at once.
    ''' </summary>
    Private Sub CheckBillable(ByVal Sys As clsSystem)

        If m_strBillable = "Y" And m_strCompleted = "Y" Then
            pnlBillable.Visible = True

            Dim strBillCode As String = ""
            Dim decBilledHours As Decimal = CDec(DC(0))
            Dim decOverridePrice As Decimal
            Dim boolOverridePrice As Boolean = False
            decOverridePrice = CDec(DC(0))
            Dim objWAM As New clsWAM

            ' Defaults come from the stored billing info; if the lookup fails the fields keep
            ' their rendered values.
            If (objWAM.GetBillingInfo(Sys, m_iActivityID, strBillCode, decBilledHours, boolOverridePrice, decOverridePrice)) Then
                chkbBillable.Checked = IIf(m_strBillable = "Y", True, False)
                txtbBillCode.Text = strBillCode
                txtbBilledHours.Text = decBilledHours.ToString
                chkbOverridePrice.Checked = boolOverridePrice

                ' The override price is filled only when an override is stored; otherwise its box
                ' is disabled.
                If chkbOverridePrice.Checked Then
                    txtbOverrideprice.Text = decOverridePrice.ToString
                Else
                    txtbOverrideprice.Enabled = False
                End If
            End If

            objWAM = Nothing
        Else
            pnlCompleted.Visible = True
            'Update the activity to changed status
            UpdateCompletedStatus(Sys)

        End If


    End Sub
    ''' <summary>
    ''' Leaving the billing panel before the update lets the completed panel show the result
    ''' message.
    ''' </summary>
    Protected Sub btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click
        pnlBillable.Visible = False
        pnlCompleted.Visible = True
        UpdateCompletedStatus(Sys)
    End Sub

    Protected Sub btnNo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnYes.Click, btnNo.Click

        pnlRecur.Visible = False
        ' Yes and No share this handler and are told apart by the button caption, so any caption
        ' other than "No" acts as Yes.
        If sender.text = "No" Then
            hiddenRecurID.Value = 0
        Else
            hiddenRecurID.Value = NC(GetCgiValue(Sys, "RecurID"))
        End If

        CheckBillable(Sys)

    End Sub
    Protected Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRecurCancel.Click, btnBillCancel.Click, btnClose.Click
        Dim strURL As String
        Dim strScript As String

        ' Apostrophes in the forwarded form parameters become HTML entities before the URL goes
        ' into the script string.
        strURL = Sys.SWServerName & "WAMActivities.aspx?UserString=" & Sys.objSecurity.UserString & Replace(XFormsParameters(), "'", "&#39;")

        ' Sends the opener's parent frame back to the activity list, then closes this popup.
        strScript = "<script language=""javascript"">window.opener.parent.location.href=""" & strURL & """;window.close();</script>"
        ClientScript.RegisterClientScriptBlock(Page.GetType, "parentwindow", strScript)
    End Sub

End Class
