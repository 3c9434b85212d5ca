' Runs one QuickBooks import of the kind named by the global g_strImportWhat, with the start date
' taken from txtLastImport. Load builds the captions, loads the last import date and sizes the
' window, and cmdBegin_Click dispatches to the matching import routine and then offers the logs.
' The Import, Skip and Match buttons only store a choice in FraMatch.Tag ("IMPORT", "SKIP" or a
' Results Contact ID) and take no other action. When g_blnDoingAll is set, Load starts the import
' itself and closes the form.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Partial Friend Class QBIImportCustomersVendorsForm
	Inherits System.Windows.Forms.Form
	Private Sub QBIImportCustomersVendorsForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        QBIXML.SetQBIMainVariables()

        Icon = ImportForm.Icon

        lblTitle.Text = QBIMain.GetACI("Abbreviation") & " Import: " & g_strImportWhat & "s"
        Text = QBIMain.GetACI("Abbreviation") & "  Import " & g_strImportWhat & "s"
        ' Without this override the generic caption would read "Import UnbilledCostss", because an
        ' "s" is appended to g_strImportWhat.
        If g_strImportWhat = "UnbilledCosts" Then
            Text = QBIMain.GetACI("Abbreviation") & " Import: Unbilled Costs"
        End If
        ' The prefix test ignores case: "Customer" lowercases to "customer" and matches "custom",
        ' so its title gains " and Jobs", while "Vendor" does not.
        If Strings.Left(g_strImportWhat.ToLower, 6) = "custom" Then
            lblTitle.Text = lblTitle.Text & " and Jobs"
        End If

        lblNoModification.Visible = GetIniCheckboxBoolean("NoCustomerModifyOnImport", False)

        ' An empty Tag means the user has not typed a date, so optImportType_CheckedChanged falls
        ' back to GetLastDateImport.
        txtLastImport.Tag = ""

        ' These three imports have no per-record matching, so the match options are hidden and the
        ' title built above is replaced.
        If g_strImportWhat = "PriceLevel" Then
            lblTitle.Text = "Import All QuickBooks Price Level Data"
            fraMatchOptions.Visible = False
        ElseIf g_strImportWhat = "ProductGroup" Then
            lblTitle.Text = "Import All QuickBooks Product Group Data"
            fraMatchOptions.Visible = False
        ElseIf g_strImportWhat = "UnbilledCosts" Then
            lblTitle.Text = "Import All QuickBooks Unbilled Costs Data"
            fraMatchOptions.Visible = False
        End If

        txtLastImport.Value = GetLastDateImport()

		cmdViewLog.Visible = False
		cmdViewLogDet.Visible = False
		txtProgress.Visible = False
		lblProgressLbl.Visible = False

		' Option 0 is checked before SetWindowHeight so the window opens in the short layout
		' without FraMatch.
		optImportType.Item(0).Checked = True

		SetWindowHeight()

        ' In an unattended run the form is shown, the import starts straight away, and the form
        ' closes without waiting for the user.
        If g_blnDoingAll Then
            Me.Visible = True
            optImportType.Item(0).Checked = True
            cmdBegin_Click(cmdBegin, New System.EventArgs())
            Me.Close()
        End If
	End Sub
	
	Private Sub cmdBegin_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBegin.Click
		Dim blnStatus As Boolean
		Dim strmsg As String
        Dim lngError As Integer
		
        ' The same duplicate check runs again after the import; here it cancels the run, but
        ' afterwards it only reports. Each message is logged twice, under codes 0 and 7, and 7 is
        ' the code that cmdViewLogDet passes to ShowTheLog.
        If GetIniCheckboxBoolean("ImportJobsAsProjects", False) Then
            If AreThereDuplicateListIDs("Results_Projects", "QBI_ListID", "Code") Then
                strmsg = "not performing import due to duplicate ListIDs in the Project table"
                lngError = 0
                LogMe(strmsg, lngError)
                strmsg = "not performing import due to duplicate ListIDs in the Project table"
                lngError = 7
                LogMe(strmsg, lngError)
                MsgBox("not performing import due to duplicate ListIDs in the Project table")
                Exit Sub
            End If
        End If

        SetWindowHeight()
		FraImportInfo.Visible = True
		cmdViewLog.Visible = False
		cmdViewLogDet.Visible = False
		txtProgress.Visible = True
		txtProgress.Text = "Starting..."
		lblProgressLbl.Visible = True
		txtProgress.Focus()
		
		' Begin stays disabled while the import runs, so a second click cannot start another run;
		' it is re-enabled whatever the result.
		cmdBegin.Enabled = False
        If g_strImportWhat = "PriceLevel" Then
            ' do price level import
            blnStatus = ImportPriceLevels(txtProgress, Me, txtLastImport.Value)
            ' This value selects the log shown below: 400 + 17 gives ShowTheLog("417"). The
            ' DoAnImport branch leaves g_intDoingWhat unchanged here.
            g_intDoingWhat = 17
        ElseIf g_strImportWhat = "ProductGroup" Then
            ' do product group import
            blnStatus = ImportProductGroups(txtProgress, Me, txtLastImport.Value)
            g_intDoingWhat = 17
        ElseIf g_strImportWhat = "UnbilledCosts" Then
            ' do unbilled costs import
            g_lngImpExpCount = 0
            blnStatus = ImportUnbilledTime(txtProgress, Me, txtLastImport.Value)
            If blnStatus Then
                Call ImportUnbilledCostsFromReport(txtProgress)
            End If
            g_intDoingWhat = 17
        Else
            blnStatus = DoAnImport(txtLastImport.Value, txtProgress, Me, "")
            ' save the current widths
            WriteLastGridWidthsNet(lvwResMatch2, "GridWidthsImpCV", Nothing, False, "", "")
        End If
		
		cmdBegin.Enabled = True
        ' Checking option 0 and calling SetWindowHeight shrinks the window and hides FraMatch.
        ' Re-checking option 1 keeps the frame hidden but fires optImportType_CheckedChanged
        ' again, which reloads the date.
        If optImportType.Item(1).Checked Then
            optImportType.Item(0).Checked = True
            SetWindowHeight()
            optImportType.Item(1).Checked = True
        End If
		
        If blnStatus Then
            cmdViewLog.Visible = True
            cmdViewLogDet.Visible = True
        Else
            txtProgress.Visible = False
            lblProgressLbl.Visible = False
        End If

        If Not g_blnDoingAll Then
            ' The log is skipped when the progress text contains "Completed0".
            If InStr(txtProgress.Text, "Completed0") = 0 Then
                strmsg = CStr(400 + g_intDoingWhat)
                ShowTheLog(strmsg)
                If g_blnImportantMsg Then
                    Call ShowImportantMessage()
                End If

            End If
        End If

        If GetIniCheckboxBoolean("ImportJobsAsProjects", False) Then
            If AreThereDuplicateListIDs("Results_Projects", "QBI_ListID", "Code") Then
                strmsg = "THERE ARE NOW duplicate ListIDs in the Project table"
                lngError = 0
                LogMe(strmsg, lngError)
                strmsg = "THERE ARE NOW duplicate ListIDs in the Project table"
                lngError = 7
                LogMe(strmsg, lngError)
                MsgBox("Pleaes report that there are now duplicate ListIDs in the Project table")
            End If
        End If
	End Sub
	
	Private Sub cmdExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExit.Click
		g_blnExitClicked = True
        Me.Close()
	End Sub
	
	Private Sub cmdImport_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdImport.Click
		FraMatch.Tag = "IMPORT"
	End Sub
	
	Private Sub cmdMatch_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdMatch.Click
		' If the ID box is empty, Tag stays "" and the user is asked for an ID.
		FraMatch.Tag = txtMatchID.Text
		If FraMatch.Tag = "" Then
			MsgBox("Please enter a Results Contact ID in the text box")
		End If
	End Sub
	
	Private Sub cmdSkip_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSkip.Click
		FraMatch.Tag = "SKIP"
	End Sub
	
	Private Sub cmdViewLogDet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdViewLogDet.Click
		Call ShowTheLog(CStr(7))
	End Sub
	
	Private Sub cmdViewLog_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdViewLog.Click
		Call ShowTheLog("")
	End Sub
	
    Private Sub lvwResMatch2_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lvwResMatch2.SelectedIndexChanged
        Dim thisItem As ListView = CType(sender, ListView)
        If thisItem.SelectedItems.Count > 0 Then
            ' Val reads the leading number in the first column, so text that is not numeric gives
            ' 0 and the box shows "0".
            Dim lngMatchID As Long = CLng(Val(thisItem.SelectedItems.Item(0).Text))
            txtMatchID.Text = lngMatchID.ToString
        End If

    End Sub

    Private Sub optImportType_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optImportType.CheckedChanged
        ' The handler fires for the button being unchecked as well as the one being checked, and
        ' acts only on the checked one.
        If CBool(eventSender.Checked) Then
            Dim Index As Short = optImportType.GetIndex(eventSender)
            If Index <> 2 Then
                ' Options other than 2 keep a date the user typed, which txtLastImport_Leave saved
                ' in Tag.
                If txtLastImport.Tag.ToString = "" Then
                    txtLastImport.Value = GetLastDateImport()
                Else
                    txtLastImport.Value = CDate(txtLastImport.Tag.ToString)
                End If
            Else
                Dim oldimptype As Object = g_strImportWhat
                ' g_strImportWhat is set to "xxx" only while GetLastDateImport runs, then
                ' restored, so the date is looked up under that value.
                g_strImportWhat = "xxx"
                txtLastImport.Value = GetLastDateImport()
                g_strImportWhat = CStr(oldimptype)
            End If

        End If
    End Sub


    Private Sub QBIImportCustomersVendorsForm_FormClosed(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        WriteLastGridWidthsNet(lvwResMatch2, "GridWidthsImpCV", Nothing, False, "", "")
    End Sub
    ''' <summary>
    ''' Saved column widths are loaded under "GridWidthsImpCV", the same key that cmdBegin_Click and
    ''' FormClosed write.
    ''' </summary>
    Public Sub SetupGrid(ByRef lvwA As ListView)
        Dim dblNewX As Single
        dblNewX = lvwA.Columns(0).Width
        GetLastGridWidthsNet(lvwResMatch2, "GridWidthsImpCV", Nothing, "!!*!!", "", 1)
    End Sub

	Public Sub SetWindowHeight()
		
		If optImportType(1).Checked = True Then
			' The height is the bottom of FraMatch (or of cmdBegin below) plus 600 twips,
			' converted from pixels to twips and back.
			Me.Height = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(FraMatch.Top) + VB6.PixelsToTwipsY(FraMatch.Height) + 600)
			FraMatch.Visible = True
			' Each time the frame is shown, the choice buttons start disabled and the text boxes
			' are cleared.
			cmdMatch.Enabled = False
			cmdImport.Enabled = False
			cmdSkip.Enabled = False
			txtQBData.Text = ""
			txtMatchID.Text = ""
            SetupGrid(lvwResMatch2)
        Else
			Me.Height = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(cmdBegin.Top) + VB6.PixelsToTwipsY(cmdBegin.Height) + 600)
			FraMatch.Visible = False
		End If
	End Sub

    Private Sub txtLastImport_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtLastImport.Leave
        txtLastImport.Tag = txtLastImport.Value
    End Sub
End Class
