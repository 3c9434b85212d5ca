' Serves a web page for creating, copying and editing mail-merge letters stored in the database,
' and for editing or previewing their HTML body in a rich-text editor. Page_Init checks the
' session through ResultsCommon.SetSys and adds extra toolbar buttons. Page_Load then copies
' query-string keys into a fresh clsMailMerge. On a first request it shows a properties panel
' (NEW, COPY, EDIT), a merged preview (Merge=Y) or the editor (any other Action). The properties
' buttons save letter metadata through MailMerge and redirect here with Action=HTML, which moves a
' new or copied letter into the editor. The editor buttons write the HTML back or return to the
' link kept in Session("currentLink").
Option Strict Off
Imports CommonSystem
Imports CommonDBLayer
Imports App_Code
Imports System.Web.HttpContext
Imports Solberix.Components.Web.pinEdit
Imports Solberix.Components.Web.pinToolbar

''' <summary>
''' Implements IRequiresSessionState because the copied letter text and the return link travel
''' between requests in Session.
''' </summary>
Public Class SWDocument
	Inherits XForm
	Implements System.Web.SessionState.IRequiresSessionState

	''' <summary>
	''' Fields from here down to BtnReturnDocument bind by ID to controls in the page markup; those
	''' marked WithEvents can be wired to handlers through Handles clauses.
	''' </summary>
	Protected WithEvents lblUser As Global.System.Web.UI.WebControls.Label
	Protected tboReturn As Global.Solberix.Components.Web.pinToolbar.Button
	Protected tboSave As Global.Solberix.Components.Web.pinToolbar.Button
	Protected WithEvents Pintoolbar1 As Global.Solberix.Components.Web.pinToolbar.pinToolbar
	Protected WithEvents lblTitle As Global.System.Web.UI.WebControls.Label
	Protected WithEvents lblErrors As Global.System.Web.UI.WebControls.Label
	Protected WithEvents txtbDocDesc As Global.System.Web.UI.WebControls.TextBox
	Protected WithEvents RegDocDesc As Global.System.Web.UI.WebControls.RegularExpressionValidator
	Protected WithEvents reqDocDesc As Global.System.Web.UI.WebControls.RequiredFieldValidator
	Protected WithEvents lblWin As Global.System.Web.UI.WebControls.Label
	Protected WithEvents lblWinFileName As Global.System.Web.UI.WebControls.Label
	Protected WithEvents lblCreatedOn As Global.System.Web.UI.WebControls.Label
	Protected WithEvents lblModifiedOn As Global.System.Web.UI.WebControls.Label
	Protected WithEvents ddlUsers As Global.System.Web.UI.WebControls.DropDownList
	Protected WithEvents ddlDocType As Global.System.Web.UI.WebControls.DropDownList
	Protected WithEvents cbTemplate As Global.System.Web.UI.WebControls.CheckBox
	Protected WithEvents cbPrivate As Global.System.Web.UI.WebControls.CheckBox
	Protected WithEvents btnSave As Global.System.Web.UI.WebControls.Button
	Protected WithEvents btnGrid As Global.System.Web.UI.WebControls.Button
	Protected WithEvents btnCancel As Global.System.Web.UI.WebControls.Button
	Protected WithEvents pnlSave As Global.System.Web.UI.WebControls.Panel
	Protected WithEvents cbShowTools As Global.System.Web.UI.WebControls.CheckBox
	Protected WithEvents lblLetterName As Global.System.Web.UI.WebControls.Label
	Protected lst32 As Global.Solberix.Components.Web.pinToolbar.ListItem
	Protected lst33 As Global.Solberix.Components.Web.pinToolbar.ListItem
	Protected lst34 As Global.Solberix.Components.Web.pinToolbar.ListItem
	Protected mnu17 As Global.Solberix.Components.Web.pinToolbar.MenuButton
	Protected tbo1007 As Global.Solberix.Components.Web.pinToolbar.Button
	Protected TM As Global.Solberix.Components.Web.pinToolbar.DropDownList
	Protected btn16083743812 As Global.Solberix.Components.Web.pinToolbar.Button
	Protected btn1314468406 As Global.Solberix.Components.Web.pinToolbar.Button
	Protected btn1303866488 As Global.Solberix.Components.Web.pinToolbar.Button
	Protected pop1339481142 As Global.Solberix.Components.Web.pinToolbar.PopupButton
	Protected btn1426388719 As Global.Solberix.Components.Web.pinToolbar.Button
	Protected tbo1012 As Global.Solberix.Components.Web.pinToolbar.Button
	Protected tbo1013 As Global.Solberix.Components.Web.pinToolbar.Button
	Protected tbo1016 As Global.Solberix.Components.Web.pinToolbar.Button
	Protected tbo1017 As Global.Solberix.Components.Web.pinToolbar.Button
	Protected tbo1008 As Global.Solberix.Components.Web.pinToolbar.Button
	Protected tbo1009 As Global.Solberix.Components.Web.pinToolbar.Button
	Protected tbo1010 As Global.Solberix.Components.Web.pinToolbar.Button
	Protected tbo1011 As Global.Solberix.Components.Web.pinToolbar.Button
	Protected btn1035280531 As Global.Solberix.Components.Web.pinToolbar.Button
	Protected tbo1005 As Global.Solberix.Components.Web.pinToolbar.Button
	Protected btn572235210 As Global.Solberix.Components.Web.pinToolbar.Button
	Protected btn768496715 As Global.Solberix.Components.Web.pinToolbar.Button
	Protected btn730445013 As Global.Solberix.Components.Web.pinToolbar.Button
	Protected pop134272115 As Global.Solberix.Components.Web.pinToolbar.PopupButton
	Protected btn649866887 As Global.Solberix.Components.Web.pinToolbar.Button
	Protected tbo1018 As Global.Solberix.Components.Web.pinToolbar.Button
	Protected btn1009037523 As Global.Solberix.Components.Web.pinToolbar.Button
	Protected btn1608374381 As Global.Solberix.Components.Web.pinToolbar.Button
	Protected btn1547169697 As Global.Solberix.Components.Web.pinToolbar.Button
	Protected btn1946951753 As Global.Solberix.Components.Web.pinToolbar.Button
	Protected btn16083743813 As Global.Solberix.Components.Web.pinToolbar.Button
	Protected btn991050889 As Global.Solberix.Components.Web.pinToolbar.Button
	Protected btn1594976373 As Global.Solberix.Components.Web.pinToolbar.Button
	Protected btn1763477635 As Global.Solberix.Components.Web.pinToolbar.Button
	Protected btn1748108179 As Global.Solberix.Components.Web.pinToolbar.Button
	Protected btn935538992 As Global.Solberix.Components.Web.pinToolbar.Button
	Protected btn213460005 As Global.Solberix.Components.Web.pinToolbar.Button
	Protected btn568461419 As Global.Solberix.Components.Web.pinToolbar.Button
	Protected btn1083903260 As Global.Solberix.Components.Web.pinToolbar.Button
	Protected lst273301603 As Global.Solberix.Components.Web.pinToolbar.ListItem
	Protected lst888719145 As Global.Solberix.Components.Web.pinToolbar.ListItem
	Protected lst1306144477 As Global.Solberix.Components.Web.pinToolbar.ListItem
	Protected lst958402109 As Global.Solberix.Components.Web.pinToolbar.ListItem
	Protected mnu1305071256 As Global.Solberix.Components.Web.pinToolbar.MenuButton
	Protected btn716385891 As Global.Solberix.Components.Web.pinToolbar.Button
	Protected btn675570998 As Global.Solberix.Components.Web.pinToolbar.Button
	Protected lst66793794 As Global.Solberix.Components.Web.pinToolbar.ListItem
	Protected lst926546780 As Global.Solberix.Components.Web.pinToolbar.ListItem
	Protected lst965799081 As Global.Solberix.Components.Web.pinToolbar.ListItem
	Protected lst721463637 As Global.Solberix.Components.Web.pinToolbar.ListItem
	Protected lst1502712021 As Global.Solberix.Components.Web.pinToolbar.ListItem
	Protected cmb806826516 As Global.Solberix.Components.Web.pinToolbar.DropDownList
	Protected tbo1014 As Global.Solberix.Components.Web.pinToolbar.Button
	Protected tbo1015 As Global.Solberix.Components.Web.pinToolbar.Button
	Protected btn581056848 As Global.Solberix.Components.Web.pinToolbar.Button
	Protected col38 As Global.Solberix.Components.Web.pinToolbar.ColorButton
	Protected col39 As Global.Solberix.Components.Web.pinToolbar.ColorButton
	Protected lst1 As Global.Solberix.Components.Web.pinToolbar.ListItem
	Protected STYLE As Global.Solberix.Components.Web.pinToolbar.DropDownList
	Protected lst663834352 As Global.Solberix.Components.Web.pinToolbar.ListItem
	Protected lst3 As Global.Solberix.Components.Web.pinToolbar.ListItem
	Protected lst4 As Global.Solberix.Components.Web.pinToolbar.ListItem
	Protected lst5 As Global.Solberix.Components.Web.pinToolbar.ListItem
	Protected lst6 As Global.Solberix.Components.Web.pinToolbar.ListItem
	Protected lst7 As Global.Solberix.Components.Web.pinToolbar.ListItem
	Protected lst8 As Global.Solberix.Components.Web.pinToolbar.ListItem
	Protected lst1498896576 As Global.Solberix.Components.Web.pinToolbar.ListItem
	Protected lst512970238 As Global.Solberix.Components.Web.pinToolbar.ListItem
	Protected lst2101664657 As Global.Solberix.Components.Web.pinToolbar.ListItem
	Protected lst5280983 As Global.Solberix.Components.Web.pinToolbar.ListItem
	Protected FORMAT As Global.Solberix.Components.Web.pinToolbar.DropDownList
	Protected L1 As Global.Solberix.Components.Web.pinToolbar.ListItem
	Protected L2 As Global.Solberix.Components.Web.pinToolbar.ListItem
	Protected L3 As Global.Solberix.Components.Web.pinToolbar.ListItem
	Protected L4 As Global.Solberix.Components.Web.pinToolbar.ListItem
	Protected L5 As Global.Solberix.Components.Web.pinToolbar.ListItem
	Protected FONT As Global.Solberix.Components.Web.pinToolbar.DropDownList
	Protected lst9 As Global.Solberix.Components.Web.pinToolbar.ListItem
	Protected lst10 As Global.Solberix.Components.Web.pinToolbar.ListItem
	Protected lst11 As Global.Solberix.Components.Web.pinToolbar.ListItem
	Protected lst12 As Global.Solberix.Components.Web.pinToolbar.ListItem
	Protected lst13 As Global.Solberix.Components.Web.pinToolbar.ListItem
	Protected lst14 As Global.Solberix.Components.Web.pinToolbar.ListItem
	Protected lst15 As Global.Solberix.Components.Web.pinToolbar.ListItem
	Protected FONTSIZE As Global.Solberix.Components.Web.pinToolbar.DropDownList
	Protected tbo2000 As Global.Solberix.Components.Web.pinToolbar.Button
	Protected tbo2001 As Global.Solberix.Components.Web.pinToolbar.Button
	Protected tbo2002 As Global.Solberix.Components.Web.pinToolbar.Button
	Protected tbo2005 As Global.Solberix.Components.Web.pinToolbar.Button
	Protected tbo2006 As Global.Solberix.Components.Web.pinToolbar.Button
	Protected tbo2007 As Global.Solberix.Components.Web.pinToolbar.Button
	Protected tbo2008 As Global.Solberix.Components.Web.pinToolbar.Button
	Protected tbo2009 As Global.Solberix.Components.Web.pinToolbar.Button
	Protected tbo2010 As Global.Solberix.Components.Web.pinToolbar.Button
	Protected tbo2011 As Global.Solberix.Components.Web.pinToolbar.Button
	Protected tbo2012 As Global.Solberix.Components.Web.pinToolbar.Button
	Protected tbo2003 As Global.Solberix.Components.Web.pinToolbar.Button
	Protected tbo2004 As Global.Solberix.Components.Web.pinToolbar.Button
	''' <summary>
	''' Items(0) and Items(1) of this toolbar are shown or hidden by ShowAllTools, and Items(2)
	''' receives the buttons that InitializeToolbar adds on every request.
	''' </summary>
	Protected WithEvents ToolbarTop As Global.Solberix.Components.Web.pinToolbar.pinToolbar
	Protected WithEvents tdToolbar As Global.System.Web.UI.HtmlControls.HtmlTableCell
	''' <summary>
	''' Its Text holds the letter HTML; Page_Load sets the spelling dictionary paths and loads or
	''' merges the content into it.
	''' </summary>
	Protected WithEvents editor As Global.Solberix.Components.Web.pinEdit.pinEdit
	Protected chk512199673 As Global.Solberix.Components.Web.pinToolbar.CheckButton
	Protected chk1274242189 As Global.Solberix.Components.Web.pinToolbar.CheckButton
	Protected WithEvents ToolbarBottom As Global.Solberix.Components.Web.pinToolbar.pinToolbar
	Protected WithEvents pnlPinedit As Global.System.Web.UI.WebControls.Panel
	Protected WithEvents BtnSaveDocument As Global.System.Web.UI.WebControls.Button
	Protected WithEvents BtnReturnDocument As Global.System.Web.UI.WebControls.Button

	''' <summary>
	''' Created anew in each Page_Load and given Sys. It holds the letter keys read from the query
	''' string and performs every database read and write this page makes for letters.
	''' </summary>
	Public MailMerge As clsMailMerge
	''' <summary>
	''' Filled through ResultsCommon.SetSys, which is called in both Page_Init and Page_Load.
	''' </summary>
	Public Sys As clsSystem

	''' <summary>
	''' Copied from MailMerge.LetterID during Page_Load. A new page instance serves each request, so
	''' this is 0 again until Load runs.
	''' </summary>
	Private LetterID As Long = 0
	''' <summary>
	''' Read back from MailMerge.LettersTableNumber in Page_Load and used in the SWLetters and
	''' SWDocument URLs built by the save buttons.
	''' </summary>
	Private TableNumber As Long = 0
	Private SysRowID As String = ""
	''' <summary>
	''' Filled with the merge field set by SWDocumentsCode.LoadMergeFields inside InitializeToolbar.
	''' </summary>
	Private m_arsSWFields As Arrayset
	Private designerPlaceholderDeclaration As System.Object

	Protected ReadOnly Property Profile() As System.Web.Profile.DefaultProfile
		Get
			Return Me.Context.Profile
		End Get
	End Property

	Protected ReadOnly Property ApplicationInstance() As ASP.global_asax
		Get
			Return Me.Context.ApplicationInstance
		End Get
	End Property

	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()

	End Sub

	''' <summary>
	''' Init runs before Load on every request, postbacks included. The extra toolbar buttons are
	''' therefore added again each time, before the toolbar restores its state. A failed SetSys
	''' sends the user to the login page instead.
	''' </summary>
	Private Sub Page_Init(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Init
		'CODEGEN: This method call is required by the Web Form Designer
		'Do not modify it using the code editor.
		InitializeComponent()

		If ResultsCommon.SetSys(CType(Me, XForm), Sys) = False Then
			XRedirect("Login.aspx?activity=security", True)
		Else
			' Only a positive value replaces the stored number. If a request arrives with
			' TableNumber=64, later requests without it still read 64 through
			' Val(XSession("TableNumber")), both in the toolbar setup and in merging.
			If NC(GetCgiValue(Sys, "TableNumber")) > 0 Then
				XSession("TableNumber") = NC(GetCgiValue(Sys, "TableNumber"))
			End If
			InitializeToolbar()
		End If
	End Sub

	''' <summary>
	''' Runs after Page_Init. It rejects the request when SetSys fails or no security object exists.
	''' It then fills MailMerge from the query string, and on the first request it picks a view from
	''' the Merge flag and Action. On postbacks it always shows the editor and rebuilds its
	''' toolbars.
	''' </summary>
	Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


		If ResultsCommon.SetSys(CType(Me, XForm), Sys) = False Or Sys.objSecurity Is Nothing Then
			XRedirect("Results.aspx?activity=security", True)
		Else

			' Licensing values are set here, before ShowAllTools (which reads Sys.LIC_OptionsPack)
			' runs further down.
			SetLicensingValues(Sys)
			Sys.BannerHTML = BannerString(Sys, Sys.BannerHeight, True)

			Dim blnMerging As Boolean = False
			' Merge=Y selects the read-only merged preview instead of the properties panel or the
			' plain editor.
			blnMerging = (GetCgiValue(Sys, "Merge") = "Y")
			MailMerge = New clsMailMerge
			MailMerge.Sys = Sys

			lblErrors.Visible = False
			lblUser.Text = "Logged in user:  " & Sys.objSecurity.UserID
			' Each key goes into MailMerge only when the query string supplies a positive number
			' or a non-empty string; otherwise MailMerge keeps its own value. The page fields
			' TableNumber, SysRowID and LetterID are then read back from MailMerge, so the two
			' always agree.
			If NC(GetCgiValue(Sys, "TableNumber")) > 0 Then
				MailMerge.LettersTableNumber = NC(GetCgiValue(Sys, "TableNumber"))
			End If
			TableNumber = CLng(NC(MailMerge.LettersTableNumber))
			If Len(GetCgiValue(Sys, "SysRowID")) > 0 Then
				MailMerge.LettersSysRowID = CC(GetCgiValue(Sys, "SysRowID"))
			End If
			SysRowID = CC(MailMerge.LettersSysRowID)

			If NC(GetCgiValue(Sys, "LetterID")) > 0 Then
				MailMerge.LetterID = NC(GetCgiValue(Sys, "LetterID"))
			End If
			LetterID = MailMerge.LetterID
			' These values are trimmed first, so a key that holds only spaces leaves the MailMerge
			' property unchanged.
			If Len(Trim(GetCgiValue(Sys, "ProjectCode"))) > 0 Then
				MailMerge.LettersProjectCode = Trim(GetCgiValue(Sys, "ProjectCode"))
			End If
			If Len(Trim(GetCgiValue(Sys, "ContactID"))) > 0 Then
				MailMerge.LettersContactID = Trim(GetCgiValue(Sys, "ContactID"))
			End If
			If Len(Trim(GetCgiValue(Sys, "AssociateID"))) > 0 Then
				MailMerge.LettersAssociateID = Trim(GetCgiValue(Sys, "AssociateID"))
			End If
			If Len(Trim(GetCgiValue(Sys, "InvoiceID"))) > 0 Then
				MailMerge.LettersInvoiceID = Trim(GetCgiValue(Sys, "InvoiceID"))
			End If
			If Len(Trim(GetCgiValue(Sys, "FormOnly"))) > 0 Then
				MailMerge.LettersFormOnly = Trim(GetCgiValue(Sys, "FormOnly"))
			End If


			' Both spell-check dictionaries are resolved under Sys.SWServerPath, so the editor
			' looks for them in the server's editor/add-on/spell folder.
			editor.SpellUserDictionaryPath = Sys.SWServerPath & "editor/add-on/spell/default.dict"
			editor.SpellDictionaryPath = Sys.SWServerPath & "editor/add-on/spell/us-english.dict"

			If Not Page.IsPostBack Then
				' Starts with the optional formatting tools hidden and the toolbar cell at its
				' short height. On postbacks the cbShowTools checkbox state is applied instead.
				ShowAllTools(False)
				If Not blnMerging Then
					' Binds the document type and user dropdowns before any branch below sets
					' SelectedValue. A SelectedValue only matches items that are already present.
					PropertiesPanel()
					' This match uses only Trim, so it is case-sensitive. For example, "copy"
					' falls through to Case Else and opens the editor, while the Select further
					' down upper-cases the same value.
					Select Case CC(GetCgiValue(Sys, "Action")).Trim
						' Loads the source letter's properties and marks the description as a
						' copy. The source HTML is kept in Session("editorText") because
						' btnSave_Click writes it into the new letter once that letter's ID
						' exists.
						Case "COPY"
							GetProperties(LetterID)
							txtbDocDesc.Text = "Copy of " & txtbDocDesc.Text
							lblCreatedOn.Text = Now.ToString
							Session("editorText") = MailMerge.GetDocumentText(LetterID)
							BtnSaveDocument.Visible = False
							BtnReturnDocument.Visible = False
						' Defaults for a blank letter: a template, not private, and no document
						' type selected. The Try ignores any exception from GetOwner, and the one
						' SelectedValue raises when the returned owner is not among the listed
						' users; the dropdown then keeps its default selection.
						Case "NEW"
							txtbDocDesc.Text = ""
							lblCreatedOn.Text = Now.ToString
							cbPrivate.Checked = False
							cbTemplate.Checked = True
							ddlDocType.SelectedIndex = -1
							BtnSaveDocument.Visible = False
							BtnReturnDocument.Visible = False
							Try
								ddlUsers.SelectedValue = MailMerge.GetOwner(CStr(Sys.objSecurity.UserID))
							Catch
							End Try

						' When the WIN query value is missing, it compares as an empty string,
						' which differs from "0". Only WIN=0 keeps btnSave visible; any other
						' value leaves btnGrid as the sole save button and relabels it.
						Case "EDIT"
							btnGrid.Visible = True
							If Request.QueryString("WIN") <> "0" Then
								btnSave.Visible = False
								btnGrid.Text = "Save & Edit Document"
							Else
								btnSave.Text = "Edit Documnet"
							End If
							GetProperties(LetterID)
							BtnSaveDocument.Visible = False
							BtnReturnDocument.Visible = False
						' Covers Action=HTML from the post-save redirects and any unrecognised
						' action. It loads the stored HTML and name into the editor and builds the
						' editor toolbars for the session's table number.
						Case Else
							pnlSave.Visible = False
							pnlPinedit.Visible = True
							'load content and show toolbar
							editor.Text = MailMerge.GetDocumentText(LetterID)
							lblLetterName.Text = MailMerge.GetDocumentName(LetterID)
							Pintoolbar1.Visible = True
							pinToolbarInterface.Create(Sys, Val(XSession("TableNumber")), Page, editor, ToolbarTop, ToolbarBottom)
							BtnSaveDocument.Visible = True
							BtnReturnDocument.Visible = True
					End Select
					' Labels keep their Text across postbacks, so the modified date that
					' btnSave_Click and btnGrid_Click pass on is the time the page was first
					' shown, not the time of the save.
					lblModifiedOn.Text = Now.ToString
				Else
					pnlSave.Visible = False
					pnlPinedit.Visible = True
					'load content and show toolbar
					lblLetterName.Text = MailMerge.GetDocumentName(LetterID)
					Pintoolbar1.Visible = True
					Pintoolbar1.Items(0).Items(1).Visible = True
					Pintoolbar1.Items(0).Items(2).Visible = False
					Pintoolbar1.Items(0).Items(3).Visible = False
					pinToolbarInterface.Create(Sys, Val(XSession("TableNumber")), Page, editor, ToolbarTop, ToolbarBottom)
					Dim arsFields As New CommonDBLayer.Arrayset
					SWDocumentsCode.LoadMergeFields(Sys, Sys.objRefCommonDB, Val(XSession("TableNumber")), arsFields, True, Nothing)
					editor.Text = SWDocumentsCode.MergeDocument(Sys, CLng(XSession("TableNumber")), arsFields, CC(XSession("LettersWhereClause")), MailMerge.GetDocumentText(LetterID.ToString), "", 0, "", "", "", "", "", False, "")
					BtnSaveDocument.Visible = False
					BtnReturnDocument.Visible = True
				End If
			Else
				ShowAllTools(cbShowTools.Checked)
				lblLetterName.Text = MailMerge.GetDocumentName(LetterID)
				pnlSave.Visible = False
				pnlPinedit.Visible = True
				Pintoolbar1.Visible = True
				'load content and show toolbar
				pinToolbarInterface.Create(Sys, Val(XSession("TableNumber")), Page, editor, ToolbarTop, ToolbarBottom)
			End If

			' For every Action value, including OPEN, Pintoolbar1 and its items 1 to 3 end up
			' hidden, which overrides the visibility set in the branches above.
			Select Case CC(GetCgiValue(Sys, "Action")).Trim.ToUpper
				Case "OPEN"
					Pintoolbar1.Visible = False
					Pintoolbar1.Items(0).Items(3).Visible = False
					Pintoolbar1.Items(0).Items(2).Visible = False
					Pintoolbar1.Items(0).Items(1).Visible = False

				Case Else
					Pintoolbar1.Visible = False
					Pintoolbar1.Items(0).Items(3).Visible = False
					Pintoolbar1.Items(0).Items(2).Visible = False
					Pintoolbar1.Items(0).Items(1).Visible = False
			End Select
		End If
	End Sub

	''' <summary>
	''' Emits the client handler onToolbar1ButtonClick. A SAVE tag submits the form. A RETURN tag
	''' reopens this page in the parent frame with the current table, row and user keys, and adds
	''' pgAction=RETURN unless the request already carries a pgAction value.
	''' </summary>
	Private Sub BuildToolbarEvents()
		Dim strEvent As String = ""
		Dim strLeft As String = "      window.open('"
		Dim strRight As String = "','_parent');"
		Dim strTarget As String = ""

		Dim strParentID As String = MailMerge.GetParentID(ConvertToWeb(TableNumber))
		strTarget = Sys.SWServerName & "SWDocument.aspx?TableNumber=" & TableNumber & "&SysRowID=" & SysRowID & "&UserString=" & Sys.objSecurity.UserString & strParentID & XFormsParameters()

		' The handler finds the clicked item through the toolbar's client object, whose name is
		' built from Pintoolbar1.ClientID, so the script follows whatever ID the control renders
		' with.
		strEvent = " <script language='javascript'> " & _
		" function onToolbar1ButtonClick(id) {" & _
		" var tag = __objToolbars_" & Pintoolbar1.ClientID & ".getElementById(id).tag;"
		strEvent &= "if(tag == 'SAVE')   document.Form1.submit();"
		strEvent &= "if(tag == 'RETURN')" & strLeft & strTarget & IIf(CC(GetCgiValue(Sys, "pgAction")).Length > 0, "", "&pgAction=RETURN") & strRight
		strEvent &= "} </script>"

		' Registration is keyed by page type and the name "onToolbar1Events", so a second call
		' with the same key does not emit the script twice.
		Page.ClientScript.RegisterClientScriptBlock(Page.GetType, "onToolbar1Events", strEvent)
	End Sub

	''' <summary>
	''' Switches to the metadata form, hiding the editor panel and Pintoolbar1. It binds both
	''' dropdowns so that later SelectedValue assignments can match their items.
	''' </summary>
	Private Sub PropertiesPanel()
		pnlSave.Visible = True
		pnlPinedit.Visible = False
		Pintoolbar1.Visible = False
		LoadDocTypes()
		SetUserDisplay()
		btnGrid.Visible = False
	End Sub

	''' <summary>
	''' Adds a PRINT button and a Fields button to the third toolbar of ToolbarTop, then the custom
	''' merge field items, then a closing separator. The order of Items.Add is the order shown on
	''' screen.
	''' </summary>
	Private Sub InitializeToolbar()

		'print toolbar button
		Dim ObjButton As New Solberix.Components.Web.pinToolbar.Button
		Dim ToolbarObjements As Solberix.Components.Web.pinToolbar.Toolbar = ToolbarTop.Items(2)

		With ObjButton
			.Action = "onToolbarButtonClick"
			.Id = "PRINT"
			.Tag = "PRINT"
			.ImageUrl = "design/image/style3/print.gif"
			.Text = ""
			.ToolTip = "Print Document"
			ToolbarObjements.Items.Add(ObjButton)
		End With

		'document field list button
		ObjButton = New Solberix.Components.Web.pinToolbar.Button
		With ObjButton
			.Action = "onDocumentFieldClicked"
			.Id = "DocField"
			.ImageUrl = "design/image/style3/image.gif"
			.Text = "Fields"
			.ToolTip = "Insert Fields"
			ToolbarObjements.Items.Add(ObjButton)
		End With

		' Both calls read the table number from the session value set in Page_Init. On a first
		' request without TableNumber they see whatever an earlier request stored.
		SWDocumentsCode.LoadMergeFields(Sys, Sys.objRefCommonDB, Val(XSession("TableNumber")), m_arsSWFields, True, Nothing)
		SWDocumentsCode.LoadCustomMergeFields(Sys, Val(XSession("TableNumber")), ToolbarObjements)


		Dim Separator As New Solberix.Components.Web.pinToolbar.Separator
		Separator.ImageUrl = "design/image/style3/tbend.gif"
		ToolbarObjements.Items.Add(Separator)
	End Sub

	''' <summary>
	''' Fills the properties form from the first row returned for the letter. It expects at least
	''' one row, since Rows(0) on an empty table raises an exception. Option Strict Off allows the
	''' column values to be assigned to text and Boolean properties through late-bound conversion.
	''' </summary>
	Private Sub GetProperties(ByVal LetterID As String)
		Dim dt As DataTable
		dt = MailMerge.GetDocProperties(LetterID)
		txtbDocDesc.Text = dt.Rows(0)("LetterName")
		lblCreatedOn.Text = dt.Rows(0)("CreatedDate")
		cbPrivate.Checked = dt.Rows(0)("Private")
		cbTemplate.Checked = dt.Rows(0)("Template")
		' An owner RowID of 0 or less falls back to the current user's owner. For example, a row
		' with RowID 0 selects whatever GetOwner returns for the logged-in UserID.
		If dt.Rows(0)("RowID") > 0 Then
			ddlUsers.SelectedValue = dt.Rows(0)("RowID")
		Else
			ddlUsers.SelectedValue = MailMerge.GetOwner(CStr(Sys.objSecurity.UserID))
		End If
		' The Windows file name labels appear only when the row has a non-empty LetterFileName.
		If Len(dt.Rows(0)("LetterFileName")) > 0 Then
			lblWinFileName.Text = dt.Rows(0)("LetterFileName")
			lblWinFileName.Visible = True
			lblWin.Visible = True
		Else
			lblWinFileName.Visible = False
			lblWin.Visible = False
		End If

		' A DPSCode missing from the bound document types makes SelectedValue throw; the exception
		' is swallowed, and the dropdown keeps its default selection.
		Try
			ddlDocType.SelectedValue = dt.Rows(0)("DPSCode")
		Catch ex As Exception
		End Try

	End Sub

	'* Subroutine to load Lookup_Document Types table into drop down box.
	Private Sub LoadDocTypes()
		Dim strSql As String = ""
		Dim arsDocTypes As New Arrayset
		Dim dt As New DataTable
		Dim strDescription As String = ""

		'Populate dropdown list with Lookup_DocumentTypes table
		dt.Columns.Add("Code")
		dt.Columns.Add("Description")

		' If the query fails or returns no rows, the dropdown is bound to the empty two-column
		' table and shows no items.
		strSql = "SELECT Code, Description FROM Lookup_DocumentTypes"
		If Sys.objCommonDB.OpenArraySet(strSql, arsDocTypes) Then
			If Not arsDocTypes.IsEmptySet Then
				While Not arsDocTypes.EOF
					' The value keeps the raw Code while the text shows the trimmed code and the
					' description. A row with Code "LTR " and Description "Letter" gives value
					' "LTR " and text "LTR | Letter".
					strDescription = arsDocTypes.DefField("Code").Value(-1).Trim & " | " & arsDocTypes.DefField("Description").Value(-1)
					Dim ar() As String = {arsDocTypes.DefField("Code").Value(-1), strDescription}
					dt.Rows.Add(ar)
					arsDocTypes.MoveNext()
				End While
			End If
		End If

		ddlDocType.DataSource = dt
		ddlDocType.DataValueField = "Code"
		ddlDocType.DataTextField = "Description"
		ddlDocType.DataBind()

	End Sub

	'* Subroutine which Saves the new HTML to the database if data is valid.
	Private Sub cmdSave_Click()
		' Text that is empty after trimming is refused. A saved document is read back from the
		' database, so the editor shows the stored form of the HTML.
		If Len(Trim(editor.Text)) > 0 Then
			lblErrors.Visible = False
			MailMerge.UpdateHTMLDOC(ApConv(editor.Text), LetterID)
			editor.Text = MailMerge.GetDocumentText(LetterID)
		Else
			lblErrors.Text = "Nothing to Save!"
			lblErrors.Visible = True
		End If
		ShowAllTools(cbShowTools.Checked)
	End Sub

	'* Populate Users DropDown with all users from Security_Users table.
	Private Sub SetUserDisplay()
		' Each item's value is the user's RowID and its text is the UserID. GetProperties matches
		' by RowID, while the save calls pass the selected item's text.
		Dim dsSecurity As DataSet = MailMerge.GetUserList(False)
		ddlUsers.DataSource = dsSecurity
		ddlUsers.DataTextField = "UserID"
		ddlUsers.DataValueField = "RowID"
		ddlUsers.ToolTip = ""
		ddlUsers.DataBind()
	End Sub

	'* Performs save for New and Edit letters
	Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
		' Runs only when the page validators pass. It dispatches on the raw query-string Action,
		' which is neither trimmed nor upper-cased here. Spaces in each redirect URL become %20;
		' no other characters are encoded.
		If Page.IsValid Then
			lblErrors.Visible = False
			Dim LetterFormPath As String = ""
			SysRowID = IIf(SysRowID Is Nothing, 0, SysRowID)

			Select Case Request.QueryString("Action")
				Case "EDIT"
					' EDIT updates the existing letter's properties, then returns to this page
					' with Action=HTML and Win=0 so the editor opens on the same letter.
					If MailMerge.UpdateProperties(LetterID, txtbDocDesc.Text, lblModifiedOn.Text, cbTemplate.Checked, ddlDocType.SelectedValue, cbPrivate.Checked, ddlUsers.SelectedItem.Text) Then
						LetterFormPath = Sys.SWServerName & "SWDocument.aspx?LetterID=" & MailMerge.LetterID & "&UserString=" & Sys.objSecurity.UserString & "&TableNumber=" & MailMerge.LettersTableNumber & "&SysRowID=" & MailMerge.LettersSysRowID & "&Win=0" & "&Action=HTML" & MailMerge.GetParentID(ConvertToWeb(TableNumber))
						LetterFormPath = Replace(LetterFormPath, " ", "%20")
						XRedirect(LetterFormPath, True)
					Else
						lblErrors.Text = "Error saving changes. Please try again."
						lblErrors.Visible = True
					End If

				' OPEN creates a new letter record from the form, stores the editor's current HTML
				' in it, and goes back to the SWLetters list.
				Case "OPEN"
					MailMerge.LetterID = MailMerge.SaveProperties(TableNumber, txtbDocDesc.Text, lblCreatedOn.Text, lblModifiedOn.Text, cbTemplate.Checked, ddlDocType.SelectedValue, cbPrivate.Checked, ddlUsers.SelectedItem.Text, SysRowID)
					MailMerge.UpdateHTMLDOC(ApConv(editor.Text), MailMerge.LetterID)
					LetterFormPath = Sys.SWServerName & "SWLetters.aspx?UserString=" & Sys.objSecurity.UserString & "&TableNumber=" & TableNumber & "&SysRowID=" & SysRowID & "&Return=Y" & MailMerge.GetParentID(ConvertToWeb(TableNumber))
					LetterFormPath = Replace(LetterFormPath, " ", "%20")
					XRedirect(LetterFormPath, True)
				Case "COPY"
					' The text kept by the COPY branch of Page_Load is gone when the session has
					' expired, so the user is sent to the timeout page before any record is
					' created.
					If (Session("editorText") Is Nothing) Then
						Response.Redirect("Results.aspx?Activity=Timeout")
						Return
					End If

					' SaveProperties returns the new letter's ID. The stored copy text is written
					' under that ID, and the redirect opens the copy in the editor.
					MailMerge.LetterID = MailMerge.SaveProperties(TableNumber, txtbDocDesc.Text, lblCreatedOn.Text, lblModifiedOn.Text, cbTemplate.Checked, ddlDocType.SelectedValue, cbPrivate.Checked, ddlUsers.SelectedItem.Text, SysRowID)

					MailMerge.UpdateHTMLDOC(Session("editorText").ToString(), MailMerge.LetterID)

					LetterFormPath = Sys.SWServerName & "SWDocument.aspx?LetterID=" & MailMerge.LetterID & "&UserString=" & Sys.objSecurity.UserString & "&TableNumber=" & MailMerge.LettersTableNumber & "&SysRowID=" & MailMerge.LettersSysRowID & "&Win=0" & "&Action=HTML" & MailMerge.GetParentID(ConvertToWeb(TableNumber))

					LetterFormPath = Replace(LetterFormPath, " ", "%20")
					XRedirect(LetterFormPath, True)
				Case "NEW"
					MailMerge.LetterID = MailMerge.SaveProperties(TableNumber, txtbDocDesc.Text, lblCreatedOn.Text, lblModifiedOn.Text, cbTemplate.Checked, ddlDocType.SelectedValue, cbPrivate.Checked, ddlUsers.SelectedItem.Text, SysRowID)
					' Stores a single paragraph holding only a non-breaking space as the new
					' letter's body. The editor loads that paragraph after the redirect to
					' Action=HTML.
					MailMerge.UpdateHTMLDOC("<P class=MsoNormal style=""MARGIN: 0in 0in 0pt""><FONT face=Arial size=2></FONT>&nbsp;</P>", MailMerge.LetterID)
					LetterFormPath = Sys.SWServerName & "SWDocument.aspx?LetterID=" & MailMerge.LetterID & "&UserString=" & Sys.objSecurity.UserString & "&TableNumber=" & MailMerge.LettersTableNumber & "&SysRowID=" & MailMerge.LettersSysRowID & "&Win=0" & "&Action=HTML" & MailMerge.GetParentID(ConvertToWeb(TableNumber))
					LetterFormPath = Replace(LetterFormPath, " ", "%20")
					XRedirect(LetterFormPath, True)

			End Select
			' Reached when no case redirected, for example when the EDIT update returned False. A
			' LetterID of 0 or less shows the save error.
			If NC(MailMerge.LetterID) <= 0 Then
				lblErrors.Text = "Error saving changes. Please try again."
				lblErrors.Visible = True
			End If
		End If
	End Sub
	''' <summary>
	''' Page_Load has already applied the checkbox state during this postback, and this handler
	''' applies it again with the same value.
	''' </summary>
	Private Sub cbShowTools_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbShowTools.CheckedChanged
		ShowAllTools(cbShowTools.Checked)
	End Sub
	''' <summary>
	''' Sets every item of the first two ToolbarTop toolbars to Show. When showing, items 1 to 8 of
	''' the first toolbar then follow Sys.LIC_OptionsPack, so that toolbar needs at least nine
	''' items. With Show True and the option off, item 0 and the whole second toolbar appear, items
	''' 1 to 8 stay hidden, and the cell grows to 83.
	''' </summary>
	Private Sub ShowAllTools(ByVal Show As Boolean)

		Dim c As Integer = ToolbarTop.Items(0).Items.Count
		For i As Integer = 0 To c - 1
			ToolbarTop.Items(0).Items(i).Visible = Show
		Next i

		c = ToolbarTop.Items(1).Items.Count
		For i As Integer = 0 To c - 1
			ToolbarTop.Items(1).Items(i).Visible = Show
		Next i

		If Show Then
			tdToolbar.Height = 83
			With ToolbarTop.Items(0)
				.Items(1).Visible = Sys.LIC_OptionsPack
				.Items(2).Visible = Sys.LIC_OptionsPack
				.Items(3).Visible = Sys.LIC_OptionsPack
				.Items(4).Visible = Sys.LIC_OptionsPack
				.Items(5).Visible = Sys.LIC_OptionsPack
				.Items(6).Visible = Sys.LIC_OptionsPack
				.Items(7).Visible = Sys.LIC_OptionsPack
				.Items(8).Visible = Sys.LIC_OptionsPack
			End With
		Else
			tdToolbar.Height = 33
		End If

	End Sub
	''' <summary>
	''' Builds a menu link for a menu row. A URL from CustomMenusNew wins, otherwise screenLink is
	''' used. For RowID 8 (no case there), field6 0 and screenLink "Reports.aspx", the link becomes
	''' "Reports.aspx?UserString=&lt;user string&gt;&amp;MenuRowID=8", which then gets the
	''' Sys.SWServerName prefix.
	''' </summary>
	Private Function GetLinkNew(ByRef Sys As CommonSystem.clsSystem, ByVal RowID As Integer, ByVal screenLink As String, ByVal field6 As Int32) As String

		Dim sTemp As String
		Dim blnViewOnly As Boolean = False
		Dim URL As String = CustomMenusNew(Sys, RowID)
		blnViewOnly = False
		' Any custom URL containing "javascript", including the alert strings CustomMenusNew
		' returns, is replaced with the edition alert.
		If URL.IndexOf("javascript") < 0 Then
			' A field6 of 0 skips the security check. Otherwise ValidUser decides access, and the
			' view-only test further down reads blnViewOnly after this call.
			If field6 = 0 OrElse Sys.objSecurity.ValidUser(field6, blnViewOnly) Then
				If Len(URL) > 0 Then
					sTemp = URL & "&MenuRowID=" & Convert.ToString(RowID)
				Else
					If field6 = 550 Or field6 = 555 Or field6 = 445 Or field6 = 565 Or field6 = 455 Then
						If Main_Results.IsModuleInstalled(Sys, "PRO", False) = False Then
							sTemp = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
						Else
							sTemp = Trim(screenLink)
							If Len(sTemp) > 0 Then
								' Appends "&" when the link already has a query string and "?"
								' when it does not, so the UserString and MenuRowID parameters
								' always follow a valid separator.
								If InStr(sTemp, "?") > 0 Then
									sTemp = sTemp & "&"
								Else
									sTemp = sTemp & "?"
								End If
								sTemp = sTemp & "UserString=" & Sys.objSecurity.UserString & "&MenuRowID=" & Convert.ToString(RowID)
							End If
						End If
					Else
						sTemp = Trim(screenLink)
						If Len(sTemp) > 0 Then
							If InStr(sTemp, "?") > 0 Then
								sTemp = sTemp & "&"
							Else
								sTemp = sTemp & "?"
							End If
							sTemp = sTemp & "UserString=" & Sys.objSecurity.UserString & "&MenuRowID=" & Convert.ToString(RowID)
						End If
					End If
				End If
				' Links that start with HTTP in any case, and javascript links, are left as they
				' are. Other links are made absolute with Sys.SWServerName, except that menu rows
				' 10, 15 and 23 always go to Results.aspx.
				If Not UCase(Left(sTemp, 4)) = "HTTP" And sTemp.IndexOf("javascript") < 0 Then
					If RowID = 10 Or RowID = 15 Or RowID = 23 Then
						sTemp = Sys.SWServerName & "Results.aspx?UserString=" & Sys.objSecurity.UserString
					Else
						sTemp = Sys.SWServerName & sTemp
					End If
				End If
				' For a view-only user, menu rows 7, 15, 16, 23, 45, 46, 48 and 51 are blocked
				' with an alert. Any other link gets "&ViewOnly=Y" appended.
				If blnViewOnly = True Then
					If RowID = 7 Or RowID = 15 Or RowID = 16 Or RowID = 23 Or RowID = 45 Or RowID = 46 Or RowID = 48 Or RowID = 51 Then
						sTemp = "javascript:alert('You do not have Access Rights. \n\nContact your System Administrator.')"
					Else
						sTemp = sTemp & "&ViewOnly=Y"
					End If
				End If
			Else
				sTemp = "javascript:alert('You do not have Access Rights. \n\nContact your System Administrator.')"
			End If
		Else
			sTemp = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
		End If
		Return sTemp
	End Function


	''' <summary>
	''' Maps a menu row ID to a screen URL, usually Sys.SWServerName plus a page and the user
	''' string. Rows with no case give an empty string. A non-empty v_strSysRowID is appended last,
	''' so row 13 with "R1" gives SWServerName &amp;
	''' "Results.aspx?TableNumber=33&amp;UserString=&lt;user string&gt;&amp;SysRowID=R1".
	''' </summary>
	Function CustomMenusNew(ByRef Sys As CommonSystem.clsSystem, ByVal v_lngRowID As Long, Optional ByVal v_strSysRowID As String = "", Optional ByVal v_strParentID As String = "", Optional ByVal v_intUDFTab As Integer = 0) As String
		Dim strScreen As String = ""
		Dim lngTableNumber As Long = 0

		Select Case v_lngRowID
			Case 0, 66
				strScreen = Sys.SWServerName & "ResultsHome.aspx?UserString=" & Sys.objSecurity.UserString
				lngTableNumber = 0
				strScreen = strScreen & "&ActType=Clear&Activity=MENU"
			Case 1
				strScreen = Sys.SWServerName & "RENVAREL_Contacts.aspx?UserString=" & Sys.objSecurity.UserString
				lngTableNumber = 64
			Case 2, 70
				' The appended timestamp, formatted yyyyMMddHHmmss, makes this URL change every
				' second.
				strScreen = Sys.SWServerName & "Results.aspx?Activity=Security"
				strScreen = strScreen & "&ActType=Clear&TimeString=" & Now.ToString("yyyyMMddHHmmss")
			Case 3
				' Rows 3 to 6, 23 and 46 produce a URL only when the PRO module is installed;
				' otherwise they return the edition alert, which GetLinkNew passes through as an
				' alert link.
				If Main_Results.IsModuleInstalled(Sys, "PRO", True) = True Then
					strScreen = Sys.SWServerName & "RENVAREL_Invoices.aspx?UserString=" & Sys.objSecurity.UserString
					lngTableNumber = 62
				Else
					strScreen = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
				End If
			Case 4
				If Main_Results.IsModuleInstalled(Sys, "PRO", True) = True Then
					strScreen = Sys.SWServerName & "RENVAREL_Payments.aspx?UserString=" & Sys.objSecurity.UserString
					lngTableNumber = 61
				Else
					strScreen = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
				End If
			Case 5
				If Main_Results.IsModuleInstalled(Sys, "PRO", True) = True Then
					strScreen = Sys.SWServerName & "RENVAREL_Products.aspx?UserString=" & Sys.objSecurity.UserString
					lngTableNumber = 60
				Else
					strScreen = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
				End If
			Case 6
				If Main_Results.IsModuleInstalled(Sys, "PRO", True) = True Then
					strScreen = Sys.SWServerName & "RENVAREL_Expenses.aspx?UserString=" & Sys.objSecurity.UserString
					lngTableNumber = 59
				Else
					strScreen = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
				End If
			Case 7
				' Where .ToString is called on an AppSettings value, a missing key raises
				' NullReferenceException. Rows 15 and 16 concatenate the value directly, so a
				' missing key there leaves TableNumber empty.
				strScreen = Sys.SWServerName & "Results.aspx?TableNumber=" & System.Configuration.ConfigurationManager.AppSettings("Contacts").ToString & "&UserString=" & Sys.objSecurity.UserString & "&Activity=NEW&FormOnly=Y"
				lngTableNumber = 64
			Case 12
				strScreen = Sys.SWServerName & "Results.aspx?TableNumber=" & 73 & "&UserString=" & Sys.objSecurity.UserString
				lngTableNumber = 73
			Case 13
				strScreen = Sys.SWServerName & "Results.aspx?TableNumber=33&UserString=" & Sys.objSecurity.UserString
				lngTableNumber = 33
			Case 14
				strScreen = Sys.SWServerName & "Results.aspx?TableNumber=14&UserString=" & Sys.objSecurity.UserString
				lngTableNumber = 14
			Case 15
				strScreen = Sys.SWServerName & "Results.aspx?TableNumber=" & System.Configuration.ConfigurationManager.AppSettings("Activities") & "&UserString=" & Sys.objSecurity.UserString & "&Activity=NEW&FormOnly=Y"
			Case 16
				strScreen = Sys.SWServerName & "Results.aspx?TableNumber=" & System.Configuration.ConfigurationManager.AppSettings("Quotes") & "&UserString=" & Sys.objSecurity.UserString & "&Activity=NEW&FormOnly=Y"
			Case 17
				strScreen = Sys.SWServerName & "Results.aspx?TableNumber=16&UserString=" & Sys.objSecurity.UserString
				lngTableNumber = 16
			Case 18
				strScreen = Sys.SWServerName & "Results.aspx?TableNumber=17&UserString=" & Sys.objSecurity.UserString
				lngTableNumber = 17
			Case 19
				strScreen = Sys.SWServerName & "Results.aspx?TableNumber=18&UserString=" & Sys.objSecurity.UserString
				lngTableNumber = 18
			Case 20
				strScreen = Sys.SWServerName & "Results.aspx?TableNumber=11&UserString=" & Sys.objSecurity.UserString
				lngTableNumber = 11
			Case 21
				strScreen = Sys.SWServerName & "Results.aspx?TableNumber=12&UserString=" & Sys.objSecurity.UserString
				lngTableNumber = 12
			Case 22
				strScreen = Sys.SWServerName & "Results.aspx?TableNumber=10&UserString=" & Sys.objSecurity.UserString
				lngTableNumber = 10
			Case 23
				If Main_Results.IsModuleInstalled(Sys, "PRO", True) = True Then
					strScreen = Sys.SWServerName & "Results.aspx?TableNumber=" & System.Configuration.ConfigurationManager.AppSettings("Invoices").ToString & "&UserString=" & Sys.objSecurity.UserString & "&Activity=NEW&FormOnly=Y"
					lngTableNumber = 62
				Else
					strScreen = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
				End If
			Case 24
				strScreen = Sys.SWServerName & "Results.aspx?TableNumber=29&UserString=" & Sys.objSecurity.UserString
				lngTableNumber = 29
			Case 25
				strScreen = Sys.SWServerName & "Results.aspx?TableNumber=23&UserString=" & Sys.objSecurity.UserString
				lngTableNumber = 23
			Case 26
				strScreen = Sys.SWServerName & "Results.aspx?TableNumber=9&UserString=" & Sys.objSecurity.UserString
				lngTableNumber = 9
			Case 27
				strScreen = Sys.SWServerName & "Results.aspx?TableNumber=8&UserString=" & Sys.objSecurity.UserString
				lngTableNumber = 8
			Case 28
				strScreen = Sys.SWServerName & "Results.aspx?TableNumber=15&UserString=" & Sys.objSecurity.UserString
				lngTableNumber = 15
			Case 29
				strScreen = Sys.SWServerName & "Results.aspx?TableNumber=4&UserString=" & Sys.objSecurity.UserString
				lngTableNumber = 4
			Case 30
				strScreen = Sys.SWServerName & "Results.aspx?TableNumber=5&UserString=" & Sys.objSecurity.UserString
				lngTableNumber = 5
			Case 31
				strScreen = Sys.SWServerName & "Results.aspx?TableNumber=25&UserString=" & Sys.objSecurity.UserString
				lngTableNumber = 25
			Case 32
				strScreen = SecurityHTML.SecurityUsers(Sys, False)
			Case 33
				strScreen = Sys.SWServerName & "Results.aspx?TableNumber=" & 1 & "&UserString=" & Sys.objSecurity.UserString
				lngTableNumber = 1
			Case 45
				strScreen = Sys.SWServerName & "Results.aspx?tablenumber=" & System.Configuration.ConfigurationManager.AppSettings("SaleOpportunities").ToString & "&UserString=" & Sys.objSecurity.UserString & "&Activity=NEW&FormOnly=Y"
			Case 71, 82
				strScreen = Sys.SWServerName & "WAMActivities.aspx?UserString=" & Sys.objSecurity.UserString
			Case 46
				If Main_Results.IsModuleInstalled(Sys, "PRO", True) = True Then
					strScreen = Sys.SWServerName & "Results.aspx?tablenumber=" & System.Configuration.ConfigurationManager.AppSettings("Expense").ToString & "&UserString=" & Sys.objSecurity.UserString & "&Activity=NEW&FormOnly=Y"
					lngTableNumber = 59
				Else
					strScreen = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
				End If
			Case 61
				strScreen = Sys.SWServerName & "Calendar.aspx?UserString=" & Sys.objSecurity.UserString
			Case 47
				strScreen = Sys.SWServerName & "Results.aspx?TableNumber=" & 57 & "&UserString=" & Sys.objSecurity.UserString
				' A UDF tab of 0 means the configured CFG_DEFAULTACTIVITYTAB value is used; any
				' other number is passed as given.
				If v_intUDFTab = 0 Then
					strScreen = strScreen & ("&UDFTab=" & Sys.Value("CFG_DEFAULTACTIVITYTAB"))
				Else
					strScreen = strScreen & "&UDFTab=" & v_intUDFTab
				End If
				lngTableNumber = 57
			Case 48
				strScreen = Sys.SWServerName & "Results.aspx?tablenumber=" & System.Configuration.ConfigurationManager.AppSettings("ServiceOrders").ToString & "&UserString=" & Sys.objSecurity.UserString & "&Activity=NEW&FormOnly=Y"
				lngTableNumber = 63
			Case 49
				strScreen = Sys.SWServerName & "RENVAREL_Projects.aspx?UserString=" & Sys.objSecurity.UserString
			Case 68, 100
				strScreen = Sys.SWServerName & "WebHelp/" & System.Configuration.ConfigurationManager.AppSettings("HelpFile").ToString & "?UserString=" & Sys.objSecurity.UserString
			Case 51
				strScreen = Sys.SWServerName & "Results.aspx?tablenumber=" & System.Configuration.ConfigurationManager.AppSettings("Project").ToString & "&UserString=" & Sys.objSecurity.UserString & "&Activity=NEW&FormOnly=Y"
			Case 52
				strScreen = Sys.SWServerName & "Results.aspx?TableNumber=78&UserString=" & Sys.objSecurity.UserString
			Case 53
				strScreen = Sys.SWServerName & "Results.aspx?TableNumber=80&UserString=" & Sys.objSecurity.UserString
			Case 54
				strScreen = Sys.SWServerName & "Results.aspx?TableNumber=79&UserString=" & Sys.objSecurity.UserString
			Case 56
				strScreen = Sys.SWServerName & "Results.aspx?TableNumber=" & 120 & "&UserString=" & Sys.objSecurity.UserString
			Case 58, 79
				strScreen = Sys.SWServerName & "Timesheet.aspx?UserString=" & Sys.objSecurity.UserString
			Case 60
				strScreen = Sys.SWServerName & "RENVAREL_Activities.aspx?UserString=" & Sys.objSecurity.UserString
			Case 62
				strScreen = Sys.SWServerName & "results.aspx?TableNumber=119&UserString=" & Sys.objSecurity.UserString
			Case 65
				strScreen = Sys.SWServerName & "results.aspx?TableNumber=116&UserString=" & Sys.objSecurity.UserString
			Case 67
				strScreen = Sys.SWServerName & "results.aspx?TableNumber=103&UserString=" & Sys.objSecurity.UserString
			Case 69
				strScreen = Sys.SWServerName & "results.aspx?TableNumber=92&UserString=" & Sys.objSecurity.UserString
			Case 73
				strScreen = Sys.SWServerName & "results.aspx?TableNumber=93&UserString=" & Sys.objSecurity.UserString
			Case 75
				strScreen = Sys.SWServerName & "RENVAREL_Quotes.aspx?UserString=" & Sys.objSecurity.UserString
			Case 76
				strScreen = Sys.SWServerName & "RENVAREL_SalesOpps.aspx?UserString=" & Sys.objSecurity.UserString
			Case 77
				strScreen = Sys.SWServerName & "RENVAREL_Quotes.aspx?UserString=" & Sys.objSecurity.UserString
			Case 80
				strScreen = Sys.SWServerName & "RENVAREL_Expenses.aspx?UserString=" & Sys.objSecurity.UserString
			Case 81
				strScreen = Sys.SWServerName & "RENVAREL_ServiceOrders.aspx?UserString=" & Sys.objSecurity.UserString
			Case 83
				strScreen = Sys.SWServerName & "results.aspx?TableNumber=96&UserString=" & Sys.objSecurity.UserString
		End Select
		If v_strSysRowID.Length > 0 Then
			strScreen = strScreen & "&SysRowID=" & v_strSysRowID
		End If
		Return strScreen
	End Function

	''' <summary>
	''' Refuses content that is blank after ApConv and trimming, and reloads the stored HTML into
	''' the editor so the user's view matches the database. Otherwise it overwrites the letter
	''' identified by the query-string LetterID.
	''' </summary>
	Protected Sub BtnSaveDocument_Click(sender As Object, e As EventArgs) Handles BtnSaveDocument.Click
		If ApConv(editor.Text).Trim.Length = 0 Then
			lblErrors.Visible = True
			lblErrors.Text = "The document content cannot be blank. Saving failed."
			editor.Text = MailMerge.GetDocumentText(LetterID)
		Else
			lblErrors.Visible = False
			lblErrors.Text = ""
			MailMerge.UpdateHTMLDOC(ApConv(editor.Text), LetterID)
		End If
	End Sub

	Protected Sub BtnReturnDocument_Click(sender As Object, e As EventArgs) Handles BtnReturnDocument.Click
		' Session("currentLink") is not set on this page. When it is missing, for example after a
		' session timeout, the user goes to the timeout page.
		If Session("currentLink") Is Nothing Then
			Response.Redirect("Results.aspx?Activity=Timeout")
			Return
		End If
		' Passing False to Response.Redirect lets the current request finish normally instead of
		' ending it at once.
		Response.Redirect(Session("currentLink").ToString, False)
	End Sub

	''' <summary>
	''' Saves the edited properties and goes to the SWLetters list. When UpdateProperties returns
	''' False the page simply re-renders.
	''' </summary>
	Protected Sub btnGrid_Click(sender As Object, e As EventArgs) Handles btnGrid.Click
		If Not Page.IsValid Then Exit Sub
		If MailMerge.UpdateProperties(LetterID, txtbDocDesc.Text, lblModifiedOn.Text, cbTemplate.Checked, ddlDocType.SelectedValue, cbPrivate.Checked, ddlUsers.SelectedItem.Text) Then
			Dim LetterFormPath As String = Sys.SWServerName & "SWLetters.aspx?UserString=" & Sys.objSecurity.UserString & "&TableNumber=" & TableNumber & "&SysRowID=" & SysRowID & "&Return=Y" & MailMerge.GetParentID(ConvertToWeb(TableNumber))
			LetterFormPath = Replace(LetterFormPath, " ", "%20")
			XRedirect(LetterFormPath, True)
		End If
	End Sub

	''' <summary>
	''' Works the same way as the editor's return button: it goes back to Session("currentLink"), or
	''' to the timeout page when that session value is gone.
	''' </summary>
	Protected Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
		If Session("currentLink") Is Nothing Then
			Response.Redirect("Results.aspx?Activity=Timeout")
			Return
		End If
		Response.Redirect(Session("currentLink").ToString, False)
	End Sub

End Class
