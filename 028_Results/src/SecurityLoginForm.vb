' Runs the application's login, either through a hosted password control on a visible form or
' silently from command-line switches when Program.QuickAdd or Program.AutoQBI is set. In the
' silent path, Load calls LoginWithParameters, which looks the user up in SecUsers, fills a fresh
' Program.Security and sets the success flag before the form closes itself. In the interactive
' path, the control's CommandExit event copies its result and security object back to Program.
' Callers read LoginSucceeded after the form closes. The constructor and FormClosing pair the
' subscription to the system UserPreferenceChanged event.
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Friend Class SecurityLoginForm
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Column positions in the SELECT list built by LoginWithParameters, not database field
    ''' numbers; for example pPASSWORD = 2 is Field6 and pGROUP = 6 is Field9 in that list.
    ''' </summary>
    Private Const pFIRSTNAME As Short = 3
    Private Const pGROUP As Short = 6
    Private Const pINDICATOR As Short = 1

    Private Const pLASTCONTACTID As Short = 9

    Private Const pLASTNAME As Short = 4
    Private Const pLIMITTOASSIGNED As Short = 7
    Private Const pOVERRIDEPRIVATEFLAG As Short = 8
    Private Const pPASSREQUIRED As Short = 5
    Private Const pPASSWORD As Short = 2
    Private Const pPROPERUSERID As Short = 10
    Private Const pQBI As Short = 11
    Private Const pUSERNBR As Short = 0
    Private Const pWAM As Short = 12

    ''' <summary>
    ''' Starts False and becomes True only on a matched login, so a cancelled, failed or errored
    ''' login reads as False.
    ''' </summary>
    Private _loginSucceeded As Boolean = False 'if cancelled, then no

	<System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
        ' SystemEvents is a static event source and keeps this form reachable until FormClosing
        ' removes the handler.
        AddHandler Microsoft.Win32.SystemEvents.UserPreferenceChanged, AddressOf SystemEvents_UserPreferenceChanged
        Me.Font = System.Drawing.SystemFonts.IconTitleFont
        Form_Initialize()
	End Sub

    Public Property LoginSucceeded() As Boolean
        Get
            Return _loginSucceeded
        End Get
        Set(ByVal Value As Boolean)
            _loginSucceeded = Value
        End Set
    End Property

#Region "Bubble Events to Container"

    ''' <summary>
    ''' The control decides success; Program.Security is replaced only when it succeeded, so a
    ''' cancel leaves the existing security object in place.
    ''' </summary>
    Private Sub ctlPasswordMain_CommandExit(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ctlPasswordMain.CommandExit
        _loginSucceeded = ctlPasswordMain.LoginSucceeded
        If _loginSucceeded = True Then
            Program.Security = ctlPasswordMain.Security
        End If
        Me.Close()
    End Sub
#End Region 'Bubble Events to Container

#Region "Initialize Form"
    Private Sub Form_Initialize()
        _loginSucceeded = False
    End Sub
#End Region 'Initialize Form

#Region "EMail, Web Browser"
    Private Sub lblEMail_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblEMail.Click
        WinAPIUtilities.MailTo(Handle.ToInt32(), "support@vendor.example")
    End Sub

    Private Sub lblWeb_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblWeb.Click
        WinAPIUtilities.ShowWebSite("www.vendor.example")
    End Sub
#End Region
    Public Sub LoginWithParameters()
        Dim aSQL As String
        Dim GroupID As String
        Dim parmUserName As String
        Dim parmPassWord As String
        Dim CommandLine As String

        Dim DatabaseRows As Object
        Dim CheckPasswordFlag As String
        Dim ColumnHasData As Boolean
        Dim ParameterExists As Boolean
        Try
            ' A new empty security object is created before any check, so even a failed silent
            ' login leaves Program.Security reset.
            Program.Security = New ResultsSecurity

            ' In any other mode this method only resets Program.Security and leaves
            ' _loginSucceeded unchanged.
            If Program.QuickAdd Or Program.AutoQBI Then
                ColumnHasData = False
                ParameterExists = False

                ' The whole command line is upper-cased, so the switch names match in any case and
                ' the password supplied is compared in upper case.
                CommandLine = UCase(Command())
                parmUserName = Program.GetParamValue(CommandLine, "/USERID:", ColumnHasData)
                parmPassWord = Program.GetParamValue(CommandLine, "/PW:", ParameterExists)
                ' GetParamValue returns "*not*" when the /USERID: switch is not found; the program
                ' then exits instead of trying an empty lookup.
                If parmUserName = "*not*" Then
                    MsgBox("You need to provide a UserID and a Password!")
                    Program.SystemExit(False, Program.SystemExitType.NORMAL)
                End If

                'common Logon code - used in a lot of places.
                aSQL = "SELECT Field1, Field5, Field6, Field2, Field3, Field8, Field9, LimitToAssigned, OverRidePrivateFlag, LastContactID, UserID, QBI, WAM, Department "
                ' The user name is run through xx_crypt before the lookup, so Field4 is matched
                ' against the stored encoded form rather than plain text.
                aSQL = aSQL & "FROM SecUsers WHERE Field4 = " & WinAPIUtilities.SQLString(SWUtilities.xx_crypt((parmUserName)))
                If Program.CommonDB.OpenSQL(aSQL, DatabaseRows, Nothing, False) = True Then
                    ' Only the first returned row is read; when no row comes back, nothing is
                    ' filled and the login fails.
                    If Not IsNothing(DatabaseRows) Then
                        Program.Security.UserID = UCase$(parmUserName)
                        Program.Security.ProperUserID = SWUtilities.CharacterCheck(DatabaseRows(0, 10))
                        ' The user number and group are stored encoded, so each is decoded and
                        ' then passed through Val before CInt, which turns a non-numeric result
                        ' into 0.
                        Program.Security.UserNbr = CInt(Val(SWUtilities.xx_uncrypt(CStr(SWUtilities.NumericCheck(DatabaseRows(0, pUSERNBR))))))
                        Program.Security.FirstName = SWUtilities.xx_uncrypt((DatabaseRows(0, pFIRSTNAME)))
                        Program.Security.LastName = SWUtilities.xx_uncrypt((DatabaseRows(0, pLASTNAME)))
                        Program.Security.LastContactID = CInt(SWUtilities.NumericCheck(DatabaseRows(0, pLASTCONTACTID)))
                        Program.Security.Password = UCase$(parmPassWord)
                        Program.Security.Group = CInt(Val(SWUtilities.xx_uncrypt(CStr(DatabaseRows(0, pGROUP)))))
                        Program.Security.LimitToAssigned = (SWUtilities.CharacterCheck(DatabaseRows(0, pLIMITTOASSIGNED)) <> "N")
                        Program.Security.OverridePrivateFlag = (SWUtilities.CharacterCheck(DatabaseRows(0, pOVERRIDEPRIVATEFLAG)) <> "N")
                        Program.Security.QBI = (SWUtilities.NumericCheck(DatabaseRows(0, pQBI)) <> 0)
                        Program.Security.WAM = (SWUtilities.NumericCheck(DatabaseRows(0, pWAM)) <> 0)
                        ' A null or empty pass-required column defaults to "Y", so a password is
                        ' checked unless the column explicitly holds "N" in either case.
                        CheckPasswordFlag = IIf(IsDBNull(DatabaseRows(0, pPASSREQUIRED)) Or Len(DatabaseRows(0, pPASSREQUIRED)) = 0, "Y", DatabaseRows(0, pPASSREQUIRED))
                        Program.CurrentUserDepartment = DatabaseRows(0, 13)
                        If UCase$(CheckPasswordFlag) <> "N" Then
                            GroupID = SWUtilities.CharacterCheck(DatabaseRows(0, pPASSWORD))
                            GroupID = UCase$(SWUtilities.xx_uncrypt(GroupID))
                            ' Both sides are upper case here, so the decoded stored password and
                            ' the /PW: value match regardless of the case each was typed in.
                            If GroupID = parmPassWord Then
                                _loginSucceeded = True
                            End If
                        Else
                            _loginSucceeded = True
                        End If
                    End If
                End If
            End If
        Catch
            ' Any error is shown and swallowed; _loginSucceeded keeps whatever value it had, and
            ' Program.Security may be only partly filled.
            MsgBox(ErrorToString())
        End Try
    End Sub
    Private Sub SecurityLoginForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' This pairs with the AddHandler in the constructor so the static event no longer
        ' references the closed form.
        RemoveHandler Microsoft.Win32.SystemEvents.UserPreferenceChanged, AddressOf SystemEvents_UserPreferenceChanged
    End Sub
#Region "Common KeyDown Handling"
    Private Sub SecurityLoginForm_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Dim keyCode As Integer = eventArgs.KeyCode

        If keyCode = System.Windows.Forms.Keys.F1 Then
            keyCode = 0
            ResultsHelp(Me)
        End If

    End Sub
    Public Sub SystemEvents_UserPreferenceChanged(ByVal Sender As Object, ByVal e As Microsoft.Win32.UserPreferenceChangedEventArgs)
        ' Only Window-category changes reapply the system icon title font, matching the font set
        ' in the constructor.
        If e.Category = Microsoft.Win32.UserPreferenceCategory.Window Then
            Me.Font = System.Drawing.SystemFonts.IconTitleFont
        End If
    End Sub

#End Region

    Private Sub SecurityLoginForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' In the silent modes the form never shows; it logs in from the command line and closes
        ' during Load, and the caller reads LoginSucceeded.
        If Program.QuickAdd OrElse Program.AutoQBI Then
            LoginWithParameters()
            Me.Close()
            Return
        End If
        ' The control needs its databases and type assigned before Init, which relies on them.
        ctlPasswordMain.CommonDB = Program.CommonDB
        ctlPasswordMain.RefCommonDB = Program.RefCommonDB
        ctlPasswordMain.DBType = Program.Sys.DB_Type
        ctlPasswordMain.Init()
        lblDateTime.Text = CStr(Now)

        ' With licensing disabled, the labels show fixed values and the application's own title
        ' and company instead of license data.
        If Program.DisableLicensing Then
            lblVersion.Text = My.Application.Info.Title & " " & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Build
            lblSerial.Text = " "
            lblLicensedTo.Text = My.Application.Info.CompanyName
            lblLicensedUsers.Text = "99"
            lblLicense_6.Visible = False
            lblLoggedOn.Text = " "
        Else
            If Not Program.isTALTATRA Then
                lblVersion.Text = Program.Sys.LIC_TypeName & " " & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Build
                ' A line feed is inserted only when both the company and the name are non-blank,
                ' so a single value is shown without an empty line.
                lblLicensedTo.Text = WinAPIUtilities.DPS_FixLabelText(Trim(Program.Sys.LIC_RegCompany)) & IIf(Len(Trim(Program.Sys.LIC_RegName)) > 0 And Len(Trim(Program.Sys.LIC_RegCompany)) > 0, CChar(vbLf), "") & WinAPIUtilities.DPS_FixLabelText(Trim(Program.Sys.LIC_RegName))
            Else
                lblVersion.Text = "Resultados por SP v" & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Build
                lblLicensedTo.Text = "Agentes en Sample Partner"
                lblPhone.Text = "(555)010-0142 / (555)010-0143"
                lblEMail.Text = "info@partner.example"
                lblWeb.Text = "www.partner.example"
                PictResultsLogo.Visible = False
                PictCustomLogo.Visible = True
            End If

            lblSerial.Text = "S/N: " & IIf(Len(Trim(Program.Sys.LIC_Serial)) > 0, Program.Sys.LIC_Serial, "-Not Available-")
            ' The user count is left-padded to four characters, for example 25 becomes "  25".
            lblLicensedUsers.Text = VB.Right("    " & Program.Sys.LIC_UsersCountMax, 4)
            lblLicense_6.Visible = Program.Sys.LIC_IsNetwork
            ' The logged-on count is fetched only for network licenses; otherwise the label is
            ' blanked.
            lblLoggedOn.Text = IIf((Program.Sys.LIC_IsNetwork), VB.Right("    " & Program.LIC_GetUsersLoggedOn(), 4), " ")
            ' For a demo license, the serial text set above is replaced by an activation prompt
            ' shown in bold.
            If Program.Sys.LIC_IsDemo Then
                lblEvaluation.Visible = True
                lblSerial.Text = "Call to Activate."
                lblSerial.Font = VB6.FontChangeBold(lblSerial.Font, True)
            End If
        End If
        ' The closing year comes from the current clock, so it follows the system date.
        lblCopyrightStatement.Text = "Copyright © 2002-" & System.DateTime.Now.Year & " Example Software Co."
        If Not Program.isTALTATRA Then
            lblTrademarkStatement.Text = "Results® is a Registered Trademark."
        Else
            lblTrademarkStatement.Text = "Results® and Sample Partner® are Registered Trademarks."
        End If
        ' Mapping Esc and Enter to the control's buttons routes both keys through the control,
        ' which raises CommandExit.
        Me.CancelButton = ctlPasswordMain.cmdCancel
        Me.AcceptButton = ctlPasswordMain.cmdOK

        ' The cursor starts in the password box.
        ctlPasswordMain.txtPassword.Select()
    End Sub

    Private Sub SplitContainer1_Panel2_Paint(sender As Object, e As PaintEventArgs) Handles SplitContainer1.Panel2.Paint

    End Sub

    Private Sub SplitContainer1_Panel1_Paint(sender As Object, e As PaintEventArgs) Handles SplitContainer1.Panel1.Paint

    End Sub

End Class
