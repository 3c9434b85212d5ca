' Backs a transaction entry form. On load it fills the project, term, class and sales-rep lists
' and sets up the grid. When the contact ID box is left with a changed value, NewContactIDGiven
' checks it and, if the contact is found, fills the addresses, associate lists, contact-specific
' projects and defaults. The text box's Tag holds the last accepted contact ID, and that value is
' put back whenever a new ID is rejected.
Option Strict Off
Option Explicit On

Imports Infragistics.Win.UltraWinGrid
Imports System.Data.SqlClient
Imports CefSharp
Imports CefSharp.WinForms

Partial Public Class Transaction
    Inherits System.Windows.Forms.Form

    Public WithEvents txtDfltDiscount As System.Windows.Forms.TextBox
    Public WithEvents txtDfltTaxRate As System.Windows.Forms.TextBox
    Public WithEvents TextBox5 As System.Windows.Forms.TextBox
    Public WithEvents TextBox4 As System.Windows.Forms.TextBox
    Public WithEvents TextBox3 As System.Windows.Forms.TextBox
    Public WithEvents lblContactInfo As System.Windows.Forms.Label
    Public WithEvents CtlDateBox1 As VBP_Controls.ctlDateBox
    Public WithEvents dtmDate As VBP_Controls.ctlDateBox
    Public WithEvents TextBox2 As System.Windows.Forms.TextBox
    Public WithEvents TextBox1 As System.Windows.Forms.TextBox
    Public WithEvents lblTransID As System.Windows.Forms.Label
    Public WithEvents cmdContactEdit As System.Windows.Forms.Button
    Public WithEvents cmdContactAdd As System.Windows.Forms.Button
    Public WithEvents txtAddressShipTo As System.Windows.Forms.TextBox
    Public WithEvents txtAddressBillTo As System.Windows.Forms.TextBox
    Public WithEvents txtCheckNo As System.Windows.Forms.TextBox
    Public WithEvents lblTransTerm As System.Windows.Forms.Label
    Public WithEvents txtContactID As System.Windows.Forms.TextBox
    Public WithEvents cmdContactFindDonor As System.Windows.Forms.Button
    Public WithEvents lblOnlyContact As System.Windows.Forms.Label



    Private Sub Transaction_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FillProjectCDList(cboProject, "Results_Projects", 0, "")
        FillProjectCDList(cboTerm, "Lookup_InvoiceTerms", 0, "")
        FillProjectCDList(cboClass, "Lookup_Class", 0, "Class")
        FillSalesRepList(cboSalesRep)
        ' Anchoring all four sides makes the splitter stretch with the form when it is resized.
        spltA.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right

        SetupGrid("", False)

    End Sub
    Private Sub txtContactID_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtContactID.Leave
        Dim txtContact As TextBox
        txtContact = DirectCast(sender, TextBox)
        Dim intContactID As Integer

        ' An unchanged ID skips the lookup, so leaving the box again does not overwrite addresses
        ' the user has edited.
        If MyVal(txtContact.Text) = MyVal(txtContact.Tag) Then
        Else
            intContactID = NewContactIDGiven(NullB(txtContact.Text))
            If intContactID <> 0 Then
                txtContact.Tag = intContactID
            Else
                ' Restores the last accepted ID. If none was accepted yet, Tag is Nothing and the
                ' box ends up empty.
                txtContact.Text = CType(txtContact.Tag, String)

            End If
        End If

    End Sub
    ''' <summary>
    ''' Returns the accepted ID, or 0 after showing a message box. The Leave handler treats 0 as a
    ''' rejection.
    ''' </summary>
    Function NewContactIDGiven(ByVal v_strContactID As String) As Integer
        Dim intContactID As Integer
        NewContactIDGiven = 0

        'check if valid # given
        If IsNumeric(v_strContactID) = True AndAlso Val(v_strContactID) > 0 AndAlso Val(v_strContactID) <= Integer.MaxValue AndAlso Val(v_strContactID) = Int(Val(v_strContactID)) Then
            ' Val returns a Double; only whole numbers within the Integer range reach this
            ' assignment.
            intContactID = Val(v_strContactID)
            Dim strContactInfo As String = Trim(LookupLabelInfo("CONTACT", "NAME_ADDRESS", intContactID))
            ' An empty lookup result is treated as "contact not found".
            If strContactInfo <> "" Then
                lblContactInfo.Text = strContactInfo
                txtAddressBillTo.Text = LookupLabelInfo("CONTACT", "NAME_FULL_ADDRESS", intContactID)
                ' Ship-to starts as a copy of bill-to and can be edited separately afterwards.
                txtAddressShipTo.Text = txtAddressBillTo.Text
                FillAssociateList(cboAssocBillTo, intContactID)
                FillAssociateList(cboAssocShipTo, intContactID)

                ' Reloads the project list, this time passing the contact ID instead of 0.
                FillProjectCDList(cboProject, "Results_Projects", intContactID, "")
                FillContactDefaults(intContactID)
                If ugInv.Rows.Count = 0 Then
                    DORLEDEX_Remittance.AddRowForDataEntry(True, ugInv, m_dataTableInv)

                    ' Captures the sixth cell's value of the new row before FillNewRowDefaults
                    ' changes it.
                    m_objEmptyCellValue = ugInv.Rows(0).Cells(5).Value
                    FillNewRowDefaults()


                End If
                NewContactIDGiven = intContactID
            Else
                MsgBox("Contact ID " & v_strContactID & " not found.  Please try again")
            End If

        Else
            MsgBox("Please enter a valid ContactID")
        End If
    End Function

End Class
