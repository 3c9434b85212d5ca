''' <summary>
''' A six-page setup wizard. Load fills the parallel title and text arrays for pages 0 to 5 and
''' shows page 0. Back and Next step the shared position m_intPos and pass it to SetPosition, which
''' relabels the form, sets the navigation buttons and shows the one action button for that page.
''' Each action button first asks Security.ValidUser about its module, then opens a modal dialog, or
''' shows a no-access message when the check fails. Load must run before SetPosition, because the
''' arrays are only sized there.
''' </summary>
Friend Class StartWizardForm
	Inherits System.Windows.Forms.Form
	'*******************************************************************************
	'StartWizardForm    (FRMStartWizard.FRM)
	'
	'Description:       provides setup utilities to Results
	'Dependencies:      SWUtilities.bas, SWMainForm.frm
	'*******************************************************************************
	
	Dim m_intPos As Short
	
	Public DisplayCheck As Boolean
	
	Private Const pCONFIG As Short = 4
	Private Const pCONTACTTYPES As Short = 1
	Private Const pIMPORT As Short = 2
	Private Const pTUTORIAL As Short = 5
	Private Const pUSERS As Short = 3
	Private Const pWELCOME As Short = 0
	
	''' <summary>
	''' Page text, read in step with m_arrTitle, with both indexed by the page position that Load
	''' and SetPosition use.
	''' </summary>
	Private m_arrText() As String
	Private m_arrTitle() As String
	
	
	
	''' <summary>
	''' There is no lower-bound check here; SetPosition disables Back on page 0, which keeps the
	''' position from going below zero.
	''' </summary>
	Private Sub cmdBack_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBack.Click
		m_intPos = m_intPos - 1
		SetPosition(m_intPos)
	End Sub
	
	Private Sub cmdConfig_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdConfig.Click
		Dim blnView As Boolean
		
		' The same blnView variable is passed to ValidUser; in the SWMainForm handlers it is then
		' handed on as ViewOnly, but this dialog does not use it.
		If Security.ValidUser("Configuration &Options...", blnView) Then
			Using ConfigOptionsForm As New ConfigOptionsForm
				ConfigOptionsForm.ShowDialog(Me)
			End Using
		Else
			MsgBox("You do not have Access Rights to this module." & vbCrLf & vbCrLf & "Contact your System Administrator.", MsgBoxStyle.OkOnly, "No Access Rights")
		End If
		
	End Sub
	
	Private Sub cmdContactTypes_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdContactTypes.Click
		Dim blnView As Boolean
		
		If Security.ValidUser("Contact &Types", blnView) Then
			Using SWMainForm As New SWMainForm
				With SWMainForm
					.CommonDB = CommonDB
					.RefCommonDB = RefCommonDB
					' The properties are set first, then Init, then ShowDialog; the Groups and
					' Users buttons follow the same order with table numbers 1 and 2.
					.TableNumber = 10
					.ViewOnly = blnView
					.Init()
					.ShowDialog(Me)
				End With
			End Using
		Else
			MsgBox("You do not have Access Rights to this module." & vbCrLf & vbCrLf & "Contact your System Administrator.", MsgBoxStyle.OkOnly, "No Access Rights")
		End If
		
	End Sub
	
	Private Sub cmdExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExit.Click
		Dim strMsg As String
		
		' Position 5 is the last page, where SetPosition has relabelled this button Finish; only
		' there is the closing message shown, and both branches then close the form.
		If m_intPos = 5 Then
			strMsg = "This concludes the Results Startup Wizard." & vbCr & vbCr & "Thank you for choosing Results!"
			MsgBox(strMsg, MsgBoxStyle.OkOnly, "Results Startup Wizard")
			Me.Close()
		Else
			Me.Close()
		End If
		
	End Sub
	
	Private Sub cmdGroups_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdGroups.Click
		Dim blnView As Boolean
		Dim blnUserAccess As Boolean
		
		'allow access to groups maintenance from either SWster utility
		'   or from the security form
		blnUserAccess = Security.ValidUser("&Groups Maintenance", blnView)
		' Or does not short-circuit, so both checks always run. Access is granted if either entry
		' passes, and ViewOnly gets whatever blnView holds after the second call.
		blnUserAccess = blnUserAccess Or Security.ValidUser("MNUSECURITYGROUPS", blnView)
		
		If blnUserAccess Then
			Using SWMainForm As New SWMainForm
				With SWMainForm
					.CommonDB = CommonDB
					.RefCommonDB = RefCommonDB
					.ViewOnly = blnView
					.TableNumber = 1
					.Text = "Groups Maintenance"
					.Init()
					.ShowDialog(Me)
				End With
			End Using
		Else
			MsgBox("You do not have Access Rights to this module." & vbCrLf & vbCrLf & "Contact your System Administrator.", MsgBoxStyle.OkOnly, "No Access Rights")
		End If
	End Sub
	
	Private Sub cmdImport_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdImport.Click
		Dim blnView As Boolean
		
		If Security.ValidUser("&Import...", blnView) Then
			Using ImportForm As New ImportForm
				ImportForm.ShowDialog(Me)
			End Using
		Else
			MsgBox("You do not have Access Rights to this module." & vbCrLf & vbCrLf & "Contact your System Administrator.", MsgBoxStyle.OkOnly, "No Access Rights")
		End If
		
	End Sub
	
	Private Sub cmdNext_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNext.Click
		
		' SetPosition disables Next on page 5, which keeps the position inside the arrays' bounds
		' of 0 to 5.
		m_intPos = m_intPos + 1
		SetPosition(m_intPos)
		
		
	End Sub
	
	Private Sub cmdTutorial_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdTutorial.Click
		
		ResultsHelp(Me)
		
	End Sub
	
	Private Sub cmdUsers_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdUsers.Click
		'allow access from either SWster utility or from the security form
		Dim blnView As Boolean
		Dim blnUserAccess As Boolean
		' Default field values for a new record, handed to SWMainForm through NewDefaults.
		Dim dfFields As New TorviLin.DefFields
		
		blnUserAccess = Security.ValidUser("&Users Maintenance", blnView)
		blnUserAccess = blnUserAccess Or Security.ValidUser("MNUSECURITYUSERS", blnView)
		
		If blnUserAccess Then
			Using SWMainForm As New SWMainForm
				With SWMainForm
					.CommonDB = CommonDB
					.RefCommonDB = RefCommonDB
					.ViewOnly = blnView
					
					'   initiates the new record with the user number UID
					dfFields.Add("FIELD1", Str(NewSeqID(CommonDB, "SecUsers", "Field1", "SeqNumbers", "UserNbr", True)), "")
					.NewDefaults = dfFields
					
					.TableNumber = 2
					.Init()
					.ShowDialog(Me)
				End With
			End Using
		Else
			MsgBox("You do not have Access Rights to this module." & vbCrLf & vbCrLf & "Contact your System Administrator.", MsgBoxStyle.OkOnly, "No Access Rights")
		End If
		
	End Sub
	
	Private Sub SetPosition(ByVal v_intPos As Integer)
		
		' Back is enabled on pages 1 to 5 and Next on pages 0 to 4. For example, on page 5 Next is
		' off and the exit button reads Finish, which also switches cmdExit_Click to its closing
		' message.
		cmdBack.Enabled = v_intPos > 0
		cmdNext.Enabled = v_intPos < 5
		cmdExit.Text = IIf(v_intPos = 5, "&Finish", "&Exit")
		
		' Lets pending window messages, such as the repaint of the buttons just changed, run
		' before the labels and buttons below are updated.
		System.Windows.Forms.Application.DoEvents()
		
		' Assumes v_intPos is 0 to 5; any other value would index past the six-element arrays.
		lblTitle.Text = m_arrTitle(v_intPos)
		lblText.Text = m_arrText(v_intPos)
		
		' All six action buttons are hidden first, so at most one is shown afterwards; pages 0 and
		' 5 end with none visible, since Groups and Tutorial stay hidden in every case.
		cmdContactTypes.Visible = False
		cmdImport.Visible = False
		cmdUsers.Visible = False
		cmdGroups.Visible = False
		cmdConfig.Visible = False
		cmdTutorial.Visible = False
		
		Select Case v_intPos
			Case 1
				cmdContactTypes.Visible = True
			Case 2
				cmdImport.Visible = True
			Case 3
				cmdUsers.Visible = True
				cmdGroups.Visible = False
			Case 4
				cmdConfig.Visible = True
			Case 5
				cmdTutorial.Visible = False '   not available yet.
				' Puts focus on the Finish button on the last page, so that pressing Enter
				' completes the wizard.
				cmdExit.Focus()
		End Select
		
		System.Windows.Forms.Application.DoEvents()
		
	End Sub
	
	Private Sub StartWizardForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		CenterToScreen()
		
		'   resize array
		ReDim m_arrTitle(5)
		ReDim m_arrText(5)
		
		m_arrTitle(0) = "Welcome to the Results Startup Wizard!"
		m_arrText(0) = "The Startup Wizard helps you setup Results in a simple process." & vbCr & vbCr & "You will be provided with the option to perform one or more of the following steps:" & vbCr & vbCr & "    1.  Define Contact Types" & vbCr & "    2.  Import Contact records into Results" & vbCr & "    3.  Create System Users and establish their access rights" & vbCr & "    4.  Review/Edit the default Configuration Options" & vbCr & vbCr & "You can perform one or more of these steps as needed. You can exit from this Wizard at any time." & vbCr & vbCr & "This Wizard will be automatically displayed each time you start Results as long as the Contacts table contains no records. You can also access this Wizard directly from the help menu at any time."
		
		m_arrTitle(1) = "Define Contact Types"
		m_arrText(1) = "In Results, Contact Types define the reason a record might exist in the Contacts database.  To use Results effectively, you will need to specify one or more Contact Type by which you will track your contacts. For example, if you represent a typical business, your contacts are likely to be ""Clients"", ""Prospects"", ""Vendors"" and ""Employees""." & vbCr & vbCr & "Results includes sample Contact Types for a typical business or an association. You can use these Contact Types for the time being or you might wish to customize the list to your specific business needs." & vbCr & vbCr & "Note: Contact Types are used to identify imported Contact records. It will be useful to review and change the Contact Types before importing Contact Records."
		
		
		m_arrTitle(2) = "Import Contact Records"
		m_arrText(2) = "You can import Contact records from many data sources including Excel." & vbCr & vbCr & "To import from Excel, save the Excel file as a ""text (tab delimited)"" type file." & vbCr & vbCr & "Results requires that the Contact list file that you are importing into Results be either in a text (tab delimited) format or in a dBase III+ format. If this Contact list is not in either of these formats, use Excel or Access to convert your list into a tab delimited text file."
		
		m_arrTitle(3) = "Create System Users"
		m_arrText(3) = "Results provides an integrated security module that allows you to define user access to the various system features as Full Access, View Only or No Access."
		
		m_arrTitle(4) = "Configuration Options"
		m_arrText(4) = "Results includes various Configuration Options to empower you to customize Results to your personal preferences." & vbCr & vbCr & "You can optionally review and edit any of the default settings."
		
		m_arrTitle(5) = "You are ready to use Results"
		m_arrText(5) = "This concludes the Startup Wizard." & vbCr & vbCr & "You are now ready to start using Results. After clicking on the ""Finish"" button below, use the ""Home"" menu for the most typical usage options." & vbCr & vbCr & "We are available to help you get Results. Please refer to the ""Contact Support"" or ""About"" menu options, under the Help main menu, for how to contact us."
		
		' Page 0 is set up directly rather than through SetPosition. Only Back is disabled by
		' hand, so the other buttons keep the state they were given when the form was designed.
		m_intPos = 0
		lblTitle.Text = m_arrTitle(m_intPos)
		lblText.Text = m_arrText(m_intPos)
		cmdBack.Enabled = False
		
		
		img16BitColor.Visible = True
		img8BitColor.Visible = False
		
		
	End Sub
End Class
