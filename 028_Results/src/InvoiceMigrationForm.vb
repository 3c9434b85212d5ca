' Moves invoices, with their order detail and payment rows, from one contact to another, and
' shifts both contacts' running billed, paid and balance totals to match. The user enters either
' an invoice number or an old contact ID, plus a new contact ID, and Proceed loads the invoice
' into the confirm panel. For a contact, that contact's invoice IDs are kept in m_invArry, with
' m_invRow as the current position, and Move It, Skip and Move All walk that list. Each move takes
' the invoice's figures off the old contact, adds them to the new one, then re-points the rows.
' m_invRow is -1 when a single invoice was entered, so a move never advances to a next invoice.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports Microsoft.VisualBasic.Compatibility
Imports CDLTLL = Legacy.CommonDBLayer
Imports SWUT = LorraTia.SWUtilities
Imports VBP = Microsoft.VisualBasic.PowerPacks

Partial Friend Class InvoiceMigrationForm
	Inherits System.Windows.Forms.Form
	
	Private m_blnMovingAll As Boolean
	''' <summary>
	''' Invoice IDs of the entered contact as a two-dimensional (row, column) array from OpenSQL,
	''' with the ID in column 0.
	''' </summary>
	Private m_invArry As Object
	''' <summary>
	''' Zero-based row of m_invArry now shown, or -1 in single-invoice mode.
	''' </summary>
	Private m_invRow As Integer
	
	''' <summary>
	''' Applies the shown invoice's figures to one contact's totals: True subtracts them, False adds
	''' them. The amounts are read from the confirm panel, so FillInvoiceInfo and FillPaymentInfo
	''' must already have run. Example, subtracting an invoice of 500 dated this year with 100 paid
	''' this year and 50 in prior years: billed YTD and HTD each fall by 500, paid YTD by 100, paid
	''' HTD by 150, and the balance by 350.
	''' </summary>
	Private Sub AddSub(ByVal r_blnSub As Boolean, ByVal r_lngContactID As Integer)
		
		Dim Sign As Integer
		Dim SQL As String
		Dim InvoiceAmount As Decimal
		Dim YTDInvoice As Decimal
		Dim YTDPayment As Decimal
		Dim HTDPayment As Decimal
		Dim Balance As Decimal
		Dim rsTemp As Object = Nothing
		
		If r_blnSub Then
			Sign = - 1
		Else
			Sign = 1
		End If
		
		InvoiceAmount = MyVal(txtInvoiceAmount.Text) * Sign
		' For an invoice dated in an earlier year YTDInvoice stays 0, so only the HTD billed total
		' changes.
		If Year(CDate(txtInvoiceDate.Text)) = Year(Now) Then
			YTDInvoice = MyVal(txtInvoiceAmount.Text) * Sign
		End If
		
		YTDPayment = MyVal(txtPayThisYr.Text) * Sign
		
		' YTDPayment already carries the sign, so the HTD figure is this year's payments plus
		' prior years', both signed.
		HTDPayment = CDec(YTDPayment) + (MyVal(txtPayPriorYrs.Text) * Sign)
		
		Balance = InvoiceAmount - HTDPayment
		
		' Every column is incremented by a signed amount, so subtracting from one contact and
		' adding to the other leaves the combined totals unchanged.
		SQL = "UPDATE RESULTS_CONTACTS Set InvYTDPaid = InvYTDPaid + " & YTDPayment & ", " & "InvHTDPaid = InvHTDPaid + " & HTDPayment & ", " & "InvYTDBilled = InvYTDBilled + " & YTDInvoice & ", " & "InvHTDBilled = InvHTDBilled + " & InvoiceAmount & ", " & "InvBalanceDue = InvBalanceDue + " & Balance & " " & "Where ContactID = " & r_lngContactID
		Program.CommonDB.ExecuteSQL(SQL)
		
		' This runs only for the new contact, and only for an invoice from a prior year. If the
		' new contact has no invoice dated after this one, its year-to-date billed total is reset
		' to zero.
		If (Sign = 1) And Not (Year(CDate(txtInvoiceDate.Text)) = Year(Now)) Then
			' Looks for any invoice of the new contact dated after this one; SQLDate formats the
			' date for the configured database type.
			SQL = "Select Top 1 InvoiceDate from Results_Orders " & "WHERE ContactID = " & r_lngContactID & " and InvoiceDate > " & SWUtilities.SQLDate(Program.Sys.DB_Type, txtInvoiceDate, Nothing)
			If Program.CommonDB.OpenSQL(SQL, rsTemp, Nothing, False) Then
				' An empty result leaves rsTemp as something other than an array.
				If Not IsArray(rsTemp) Then
					SQL = "UPDATE RESULTS_CONTACTS Set InvYTDBilled = 0 " & "Where ContactID = " & r_lngContactID
					Program.CommonDB.ExecuteSQL(SQL)
				End If
			End If
		End If
		
	End Sub
	
	
	''' <summary>
	''' Both contact IDs come from the confirm panel: the old one as loaded with the invoice, the
	''' new one as typed.
	''' </summary>
	Private Sub ChangeFinancialInfo()
		
		AddSub(True, Val(txtOldContactID.Text))
		AddSub(False, Val(txtNewContactID.Text))
		
	End Sub
	
	
	''' <summary>
	''' Points the invoice header, its detail lines and its payments at the new contact, matching
	''' all three tables on INVOICEID.
	''' </summary>
	Private Sub ChangeInvPayContact(ByVal r_lngInvoiceID As Integer, ByVal r_lngNewContactID As Integer)
		
		
		Dim SQL As String
		
		SQL = "UPDATE RESULTS_ORDERS  Set ContactID = " & r_lngNewContactID & " Where INVOICEID = " & r_lngInvoiceID
		Program.CommonDB.ExecuteSQL(SQL)
		
		SQL = "UPDATE RESULTS_ORDERSDETAIL  Set ContactID = " & r_lngNewContactID & " Where INVOICEID = " & r_lngInvoiceID
		Program.CommonDB.ExecuteSQL(SQL)
		
		SQL = "UPDATE RESULTS_PAYMENTS  Set ContactID = " & r_lngNewContactID & " Where INVOICEID = " & r_lngInvoiceID
		Program.CommonDB.ExecuteSQL(SQL)
		
	End Sub
	
	
	Private Sub cmdCancel_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		ShowConfirm(False)
	End Sub
	
	
	Private Sub cmdExit_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExit.Click
		Me.Close()
	End Sub
	
	
	''' <summary>
	''' Each MoveAnInvoice call moves the shown invoice and, while Skip is enabled, loads the next;
	''' SetXofYCaption disables Skip on the last row, which ends the loop.
	''' </summary>
	Private Sub cmdMoveAll_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdMoveAll.Click
		
		
		Do 
			
			MoveAnInvoice()
			
		Loop While (cmdSkip.Enabled = True)
		
		' The loop stops once the last invoice is shown but before it is moved, so this call moves
		' it. If the loop has already moved it, cmdMoveIt is disabled and no call is made.
		If cmdMoveIt.Enabled Then
			MoveAnInvoice()
		End If
		
		ShowConfirm(False)
		
		MsgBox("Requested Invoices for the Contact were moved successfully.")
        txtInvoiceNo.Focus()
		
	End Sub
	
	
	Public Sub cmdMoveIt_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdMoveIt.Click
		
		m_blnMovingAll = False
		MoveAnInvoice()
		
		' With no sender, as when the method is called from code, the message is skipped.
		If Not eventSender Is Nothing Then
			MsgBox("Done! Invoice moved successfully")
		End If
        txtInvoiceNo.Focus()
		
	End Sub
	
	
	Public Sub cmdProceed_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdProceed.Click
		
		' Requires either an invoice number or an old contact ID, plus a new contact ID; the two
		' input boxes clear each other, so usually only one holds text.
		If (Len(txtInvoiceNo.Text) + Len(txtInOldContactID.Text)) > 0 And Len(txtNewContactID.Text) > 0 Then
			' A nonzero length counts as True, so an entered invoice number takes precedence.
			If Len(txtInvoiceNo.Text) Then
				' -1 makes MoveAnInvoice return to input after the move instead of advancing.
				m_invRow = - 1
				txtOutInoviceNo.Text = txtInvoiceNo.Text
				lblXofY.Visible = False
				cmdSkip.Visible = False
				cmdMoveAll.Visible = False
				ConfirmInvoice()
			Else
				ConfirmContact(Val(txtInOldContactID.Text))
			End If
		Else
			MsgBox("You must enter either an Invoice ID or a Contact ID, plus the new Contact ID.")
		End If
		
	End Sub
	
	
	Private Sub cmdSkip_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSkip.Click
		
		GetToContactsNextInvoice()
		
	End Sub
	
	
	''' <summary>
	''' Skip and Move All are shown and enabled only on this contact path.
	''' </summary>
	Private Sub ConfirmContact(ByVal r_lngContactID As Integer)
		
		Dim SQL As String
		
		SQL = "Select InvoiceID FROM Results_Orders WHERE ContactID=" & r_lngContactID
		
		If Program.CommonDB.OpenSQL(SQL, m_invArry, Nothing, False) Then
			If IsArray(m_invArry) Then
				cmdSkip.Visible = True
				cmdMoveAll.Visible = True
				
				cmdSkip.Enabled = True
				cmdMoveAll.Enabled = True
				
				txtOutInoviceNo.Text = m_invArry(0, 0)
				m_invRow = 0
				
				ConfirmInvoice()
				
				SetXofYCaption()
			Else
				MsgBox("Invalid contact ID or No Invoices To Move.  Please try again.")
				lblXofY.Visible = False
			End If
		End If
		
	End Sub
	
	
	''' <summary>
	''' The panel is shown before loading. Payments and the new contact are filled only when the
	''' invoice was found, because a miss clears txtOldContactID through SetDefaults(True).
	''' </summary>
	Private Sub ConfirmInvoice()
		
		Dim lngInvoiceNo As Integer
		
		lngInvoiceNo = CInt(Val(txtOutInoviceNo.Text))
		
		ShowConfirm(True)
		
		FillInvoiceInfo(lngInvoiceNo)
		
		If Not (txtOldContactID.Text = "") Then
			FillPaymentInfo(lngInvoiceNo)
			FillNewContactInfo(CInt(Val(txtNewContactID.Text)))
		End If
		
	End Sub
	
	
	''' <summary>
	''' The RIGHT JOIN keeps the invoice even when it has no matching contact row. Columns used: 1
	''' date, 2 contact ID, 3 display name, 6 amount.
	''' </summary>
	Private Sub FillInvoiceInfo(ByRef r_lngInvoiceNo As Integer)
		
		
		Dim rsTemp As Object = Nothing
		Dim SQL As String
		
		SQL = "Select InvoiceID, InvoiceDate, Results_Orders.ContactID,  Results_Contacts.DisplayName, Results_Contacts.City, Results_Contacts.State, Results_Orders.InvoiceAmount, Results_Orders.TaxAmount, " & " Results_Orders.InvoiceDate, Results_Orders.Term , Results_Orders.SalesRep, Results_Orders.ShipVia, Results_Orders.Remarks " & "FROM (Results_Contacts RIGHT JOIN Results_Orders ON Results_Contacts.ContactID = results_Orders.ContactID) " & "WHERE Results_Orders.InvoiceID=" & r_lngInvoiceNo
		
		If Program.CommonDB.OpenSQL(SQL, rsTemp, Nothing, False) Then
			If IsArray(rsTemp) Then
				txtInvoiceDate.Text = VB6.Format(rsTemp(0, 1), "short date")
				txtInvoiceAmount.Text = VB6.Format(Val(rsTemp(0, 6)), Program.Sys.Configuration.GridsFormatDollars)
				txtOldContactID.Text = rsTemp(0, 2)
				txtOldContactFullName.Text = rsTemp(0, 3)
				
				cmdMoveIt.Enabled = True
			Else
				' True keeps the user's input boxes and clears only the confirm fields.
				SetDefaults(True)
				
				txtOldContactFullName.Text = "* Invoice # " & r_lngInvoiceNo & " not found *"
				
				cmdMoveIt.Enabled = False
			End If
		End If
		
	End Sub
	
	
	''' <summary>
	''' A missing new contact disables every move button, which also ends a Move All loop at its
	''' next check.
	''' </summary>
	Private Sub FillNewContactInfo(ByVal r_lngContactID As Integer)
		
		Dim rsTemp As Object = Nothing
		Dim SQL As String
		
		SQL = "Select ContactID, DisplayName FROM Results_Contacts WHERE ContactID=" & r_lngContactID
		
		If Program.CommonDB.OpenSQL(SQL, rsTemp, Nothing, False) Then
			If IsArray(rsTemp) Then
				txtNewContactFullName.Text = rsTemp(0, 1)
				cmdMoveIt.Enabled = True
			Else
				txtNewContactFullName.Text = "* New Contact ID " & r_lngContactID & " not found *"
				
				cmdMoveIt.Enabled = False
				cmdSkip.Enabled = False
				cmdMoveAll.Enabled = False
			End If
		End If
		
	End Sub
	
	
	''' <summary>
	''' Counts the invoice's payments and splits their total by whether each payment date falls in
	''' the current calendar year; payments of 40 this year and 60 earlier give 40 and 60. AddSub
	''' reads these two fields.
	''' </summary>
	Private Sub FillPaymentInfo(ByRef r_lngInvoiceNo As Integer)
		
		Dim rsTemp As Object = Nothing
		Dim SQL As String
		Dim intX As Integer
		Dim ThisYr As Decimal
		Dim PriorYr As Decimal
		
		SQL = "Select InvoiceID, PaymentID, PaymentAmount, PaymentDate " & "FROM Results_Payments " & "WHERE InvoiceID=" & r_lngInvoiceNo
		
		If Program.CommonDB.OpenSQL(SQL, rsTemp, Nothing, False) Then
			If IsArray(rsTemp) Then
				' The upper bound of dimension 1 is the last row index, so adding 1 gives the row
				' count.
				txtNumberOfPayments.Text = UBound(rsTemp, 1) + 1
				
				For intX = 0 To UBound(rsTemp, 1)
					If Year(rsTemp(intX, 3)) = Year(Now) Then
						ThisYr = ThisYr + Val(rsTemp(intX, 2))
					Else
						PriorYr = PriorYr + Val(rsTemp(intX, 2))
					End If
				Next intX
				
				txtPayThisYr.Text = VB6.Format(ThisYr, Program.Sys.Configuration.GridsFormatDollars)
				txtPayPriorYrs.Text = VB6.Format(PriorYr, Program.Sys.Configuration.GridsFormatDollars)
				
			Else
				txtNumberOfPayments.Text = 0
				txtPayThisYr.Text = VB6.Format(0, Program.Sys.Configuration.GridsFormatDollars)
				txtPayPriorYrs.Text = VB6.Format(0, Program.Sys.Configuration.GridsFormatDollars)
			End If
		End If
		
	End Sub
	
	
	''' <summary>
	''' Past the last row only Skip is disabled, and the current invoice stays on screen. UBound
	''' without a dimension reads dimension 1, the rows.
	''' </summary>
	Public Sub GetToContactsNextInvoice()
		
		m_invRow = m_invRow + 1
		
		If m_invRow <= UBound(m_invArry) Then
			txtOutInoviceNo.Text = m_invArry(m_invRow, 0)
			ConfirmInvoice()
			SetXofYCaption()
		Else
			cmdSkip.Enabled = False
		End If
		
	End Sub
	
	
	Private Sub InvoiceMigrationForm_HelpButtonClicked(ByVal sender As Object, ByVal e As CancelEventArgs) Handles Me.HelpButtonClicked
		SWUtilities.ResultsHelp(Me)
	End Sub
	
	Private Sub InvoiceMigrationForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		SetDefaults((False))
		frmInput.Visible = True
		frmConfirm.Visible = False
		
	End Sub
	
	
	''' <summary>
	''' The totals must change while the text boxes still hold this invoice; advancing first would
	''' apply the next invoice's figures.
	''' </summary>
	Private Sub MoveAnInvoice()
		
		ChangeFinancialInfo()
		
		ChangeInvPayContact(Val(txtOutInoviceNo.Text), Val(txtNewContactID.Text))
		
		' Advances only in contact mode while a further invoice remains; otherwise it returns to
		' input mode.
		If (m_invRow >= 0) And (cmdSkip.Enabled = True) Then
			GetToContactsNextInvoice()
		Else
			ShowConfirm(False)
		End If
		
	End Sub
	
	
	''' <summary>
	''' Keeps only digits, "." and "-" from formatted text before Val, so "$1,234.50" becomes
	''' "1234.50" and yields 1234.5.
	''' </summary>
	Private Function MyVal(ByRef r_strTx As String) As Decimal
		
		Dim intX As Integer
		Dim strValTx As String
		
		strValTx = ""
		For intX = 1 To Len(r_strTx)
			If InStr("0123456789.-", Mid(r_strTx, intX, 1)) Then
				strValTx = strValTx & Mid(r_strTx, intX, 1)
			End If
		Next 
		
		MyVal = Val(strValTx)
		
	End Function
	
	
	''' <summary>
	''' True keeps the three input boxes and clears only the confirm fields.
	''' </summary>
	Private Sub SetDefaults(ByRef r_blnJustConfirm As Boolean)
		
		'set defaults on screen
		
		If Not (r_blnJustConfirm) Then
			txtInvoiceNo.Text = ""
			txtInOldContactID.Text = ""
			txtNewContactID.Text = ""
		End If
		
		txtInvoiceAmount.Text = ""
		txtInvoiceDate.Text = ""
		txtNewContactFullName.Text = ""
		txtNumberOfPayments.Text = ""
		txtOldContactFullName.Text = ""
		txtOldContactFullName.Text = ""
		txtOldContactID.Text = ""
		
	End Sub
	
	
	Private Sub SetXofYCaption()
		
		lblXofY.Visible = True
		' At row 2 of a five-row array this shows "( 3 of 5 )", and Skip is disabled only on the
		' last row.
		lblXofY.Text = "( " & m_invRow + 1 & " of " & UBound(m_invArry) + 1 & " )"
		cmdSkip.Enabled = Not (m_invRow = UBound(m_invArry))
		
	End Sub
	
	
	''' <summary>
	''' Switches between input mode, where Proceed and Exit are enabled, and confirm mode, where
	''' Cancel and the move buttons are enabled.
	''' </summary>
	Private Sub ShowConfirm(ByRef r_blnShow As Boolean)
		
		If r_blnShow Then
			frmConfirm.Visible = True
			cmdMoveIt.Enabled = True
			cmdMoveIt.Focus()
		Else
            txtInvoiceNo.Focus()
		End If
		
		cmdProceed.Enabled = Not r_blnShow
		cmdExit.Enabled = Not r_blnShow
		cmdCancel.Enabled = r_blnShow
		cmdMoveIt.Enabled = r_blnShow
		cmdMoveAll.Enabled = r_blnShow
		' Skip is enabled here even on the last invoice; in contact mode SetXofYCaption runs after
		' ConfirmInvoice and sets its final state.
		cmdSkip.Enabled = r_blnShow
		
	End Sub
	
	
	''' <summary>
	''' Entering a contact ID clears the invoice number, so Proceed takes the contact path.
	''' </summary>
	Private Sub txtInOldContactID_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtInOldContactID.TextChanged
		
		If Len(txtInOldContactID.Text) Then
			txtInvoiceNo.Text = ""
		End If
		
	End Sub
	
	
	''' <summary>
	''' Entering an invoice number clears the contact ID.
	''' </summary>
	Private Sub txtInvoiceNo_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtInvoiceNo.TextChanged
		
		If Len(txtInvoiceNo.Text) Then
			txtInOldContactID.Text = ""
		End If
		
	End Sub
End Class
