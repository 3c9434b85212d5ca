' Runs the product's activation and registration dialog. On load it hides the unused tabs, fills
' the license labels through SetLicenseInfo and records the session code that is shown to the
' user. The user activates either online with a License ID and password, or by typing two
' registration keys; both paths pass the result to TCode on Program.LFileMain and then refresh the
' labels. The registration tab is filled from, and saved back to, the same LFileMain fields.
' Closing a demo whose expiry date has been reached ends the program instead of returning.
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.Compatibility.VB6

Friend Class ActivationForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set by the caller before the form is shown; when True, the OK button is relabelled "Close"
    ''' during Load.
    ''' </summary>
    Public FromMain As Boolean

    ''' <summary>
    ''' Captured once in Load from LFileMain.TCSessionCode and shown in lblCodeEntry, so the manual
    ''' key path applies keys against the same code the user saw.
    ''' </summary>
    Dim m_lngSessionCode As Integer

    ''' <summary>
    ''' Shows the registration tab and loads each text box from the stored registration fields,
    ''' trimming all except the numeric serial.
    ''' </summary>
    Private Sub AllowRegistration()

        SSTab_Activation.TabPages.Item(2).Enabled = True
        SSTab_Activation.TabPages.Item(2).Visible = True
        txtSerialText.Text = Trim(Program.LFileMain.SerialText)
        txtSerialNum.Text = Program.LFileMain.SerialNum
        TxtUser.Text = Trim(Program.LFileMain.RegUser)
        txtCompany.Text = Trim(Program.LFileMain.RegCompany)
        txtAddr1.Text = Trim(Program.LFileMain.RegAddress1)
        txtAddr2.Text = Trim(Program.LFileMain.RegAddress2)
        txtAddr3.Text = Trim(Program.LFileMain.RegAddress3)
        txtPhone1.Text = Trim(Program.LFileMain.RegPhone1)
        txtPhone2.Text = Trim(Program.LFileMain.RegPhone2)

    End Sub
    Private Sub cmdGetCode2_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdGetCode2.Click

        ' Str puts a leading space before a non-negative number, so 1234 shows as " 1234". The
        ' button hides itself so the ID is fetched once per showing.
        lblComputerID.Text = Str(Program.LFileMain.CPCompNo)
        cmdGetCode2.Enabled = False
        cmdGetCode2.Visible = False

    End Sub
    Private Sub cmdOk_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click

        If Program.Sys.LIC_IsDemo Then
            ' Closing is allowed only while the expiry is still in the future. Expiry tomorrow
            ' gives 1 and the form closes; expiry today gives 0 and the program exits.
            If Not (DateDiff(DateInterval.Day, Today, Program.Sys.LIC_DemoExpires) > 0) Then
                Call MsgBox("Activation Period has expired!  Please contact Results for immediate reactivation!", MsgBoxStyle.Critical, "Results")
                Call Program.SystemExit(True, Program.SystemExitType.CONTACT)
                Exit Sub
            End If
        End If
        Close()

    End Sub
    Private Sub cmdProxy_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdProxy.Click

        ' The Using block disposes the proxy dialog once it has been closed.
        Using frm = New ProxyForm()
            frm.ShowDialog(Me)
        End Using

    End Sub
    Private Sub cmdPurchase_Click()

        Call ShowWebSite("http://www.vendor.example")

    End Sub
    Private Sub cmdSave_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSave.Click

        Program.LFileMain.SerialText = Trim(txtSerialText.Text)
        ' Val reads leading digits and gives 0 for text with none, so "12ab" stores 12 and "ab"
        ' stores 0.
        Program.LFileMain.SerialNum = Val(txtSerialNum.Text)
        Program.LFileMain.RegUser = Trim(TxtUser.Text)
        Program.LFileMain.RegCompany = Trim(txtCompany.Text)
        Program.LFileMain.RegAddress1 = Trim(txtAddr1.Text)
        Program.LFileMain.RegAddress2 = Trim(txtAddr2.Text)
        Program.LFileMain.RegAddress3 = Trim(txtAddr3.Text)
        Program.LFileMain.RegPhone1 = Trim(txtPhone1.Text)
        Program.LFileMain.RegPhone2 = Trim(txtPhone2.Text)
        ' Called once, after every field has been written.
        Call Program.LFileMain.ForceStatusChanged()

    End Sub
    Private Sub cmdValidKey_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdValidKey.Click

        Dim lngMsgNum As Integer
        Dim lngSessionCode As Integer
        Dim strRtnMessage As String
        Dim lngLicID As Integer
        Dim lngLicIDX As Integer
        Dim sUnused As FixedLengthString
        Dim sCompanyName As FixedLengthString
        Dim sFirstName As FixedLengthString
        Dim sPhone As FixedLengthString
        Dim sLastName As FixedLengthString
        Dim sErrorMsg As FixedLengthString

        sUnused = New FixedLengthString(50)
        sCompanyName = New FixedLengthString(50)
        sFirstName = New FixedLengthString(50)
        sPhone = New FixedLengthString(50)
        sLastName = New FixedLengthString(50)
        sErrorMsg = New FixedLengthString(50)

        ' The ID must be positive and the password must not be blank or spaces only; otherwise the
        ' user is prompted and focus returns to the faulty box.
        If (txtLicenseID.Value <= 0) Then

            Call MsgBox("Please enter a valid License ID!", MsgBoxStyle.Exclamation, "Results")
            txtLicenseID.Focus()

        ElseIf (Len(Trim(txtPassword.Text)) = 0) Then

            Call MsgBox("Please enter a valid Password!", MsgBoxStyle.Exclamation, "Results")
            txtPassword.Focus()

        Else

            lngSessionCode = Program.LFileMain.TCSessionCode
            ' Preallocates a 60-character buffer for the message argument.
            strRtnMessage = Space(60)

            lngMsgNum = SK_GetTCData("www.softwarekey.com", Program.LFileMain.GetUserString(5), "/unlock/getcode.asp", txtLicenseID.Value, txtPassword.Text, lngSessionCode, Program.LFileMain.CPCompNo, lngLicID, lngLicIDX, strRtnMessage)

            ' Codes 100 and 7 get their own wording; any other nonzero code is turned into text by
            ' SK_GetErrorStr and shown with a blank line before it.
            If (lngMsgNum = 100) Then

                Call MsgBox("The information entered was not validated by the server. Please try again or contact Technical Support.")

            ElseIf (lngMsgNum = 7) Then

                Call MsgBox("That LicenseID has already been used the allotted number of times. Please contact Technical Support to obtain more software keys.")

            ElseIf (lngMsgNum <> 0) Then

                Call SK_GetErrorStr(lngMsgNum, sErrorMsg.Value)
                Call MsgBox("The following error occurred when trying to validate your LicenseID and Password!" & Chr(13) + Chr(10) & Chr(13) + Chr(10) & sErrorMsg.Value, MsgBoxStyle.Critical, "Results")

            Else

                With Program.LFileMain
                    ' The 50-character fixed strings act as buffers for the returned company, name
                    ' and phone; the fields this form does not use all share sUnused.
                    lngMsgNum = SK_GetRegData("swk", Program.LFileMain.GetUserString(5), "/customers/getregdata.asp", txtLicenseID.Value, txtPassword.Text, sCompanyName.Value, sFirstName.Value, sLastName.Value, sPhone.Value, sUnused.Value, sUnused.Value, sUnused.Value, sUnused.Value, sUnused.Value)
                    If (lngMsgNum = 0) Then
                        .RegCompany = sCompanyName.Value
                        .RegUser = sFirstName.Value
                        .RegPhone1 = sPhone.Value
                        ' The parentheses pass a copy of lngLicID, so nothing TCode does to that
                        ' argument reaches the local variable. LFileMain is updated only when the
                        ' registration data call returned 0.
                        Call .TCode((lngLicID), lngLicIDX, lngSessionCode, 0, 0)
                    End If
                    Call MsgBox("Your LicenseID has been validated. Thank you for purchasing " & Program.Sys.EXE_Description & "!", MsgBoxStyle.Exclamation, "Results")
                End With

                ' Refreshes the license labels before the registration tab is opened, so it shows
                ' the state after TCode.
                Call SetLicenseInfo()
                Call AllowRegistration()

            End If

        End If

    End Sub
    Private Sub cmdValidRegKey_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdValidRegKey.Click

        ' Key 1 must be positive, while key 2 may be zero.
        If (txtRegKey1.Value <= 0) Then

            Call MsgBox("Please Enter a Valid Reg Key 1!", MsgBoxStyle.Exclamation, "Results")
            txtRegKey1.Focus()

        ElseIf (txtRegKey2.Value < 0) Then

            Call MsgBox("Please Enter a Valid Reg Key 2!", MsgBoxStyle.Exclamation, "Results")
            txtRegKey2.Focus()

        Else
            Program.LFileMain.UseEZTrigger = False
            ' Uses the session code shown at load rather than reading a new one.
            Call Program.LFileMain.TCode(txtRegKey1.Value, txtRegKey2.Value, m_lngSessionCode, 0, 0)
            Call SetLicenseInfo()
            ' The registration tab opens only when the keys have moved the license out of demo
            ' mode.
            If Program.Sys.LIC_IsDemo = False Then Call AllowRegistration()

        End If

    End Sub
    Private Sub cmdWeb_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdWeb.Click

        Call ShowWebSite("http://www.vendor.example")

    End Sub
    Private Sub frmActivation_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

    End Sub
    Private Sub frmActivation_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        With SSTab_Activation
            .SelectedIndex = 1
            ' Index 1 is selected before the other pages are removed, so only the remaining page
            ' stays in the control.
            .TabPages.Remove(_SSTab_Activation_TabPage0)
            .TabPages.Remove(_SSTab_Activation_TabPage2)
            .TabPages.Remove(_SSTab_Activation_TabPage3)
        End With

        Call SetLicenseInfo()

        m_lngSessionCode = Program.LFileMain.TCSessionCode
        lblCodeEntry.Text = Str(m_lngSessionCode)
        lblComputerID.Text = ""
        cmdGetCode2.Enabled = True
        cmdGetCode2.Visible = True
        fraDemo.Visible = Program.Sys.LIC_IsDemo
        fraLicense.Visible = Not Program.Sys.LIC_IsDemo

        txtKey.Text = Program.LFileMain.GetUserString(6)
        If Program.Sys.LIC_IsDemo Then
            ' Trim removes the leading space Str adds, so a 5-day gap reads "You have 5 days
            ' left".
            lblNumDays.Text = ("You have " & Trim(Str(DateDiff(DateInterval.Day, Today, Program.Sys.LIC_DemoExpires))) & " days left to Activate Results.")
        End If
        If (FromMain = True) Then
            cmdOK.Text = "Close"
        End If
    End Sub
    Private Sub lblCodeEntry_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblCodeEntry.Click

    End Sub
    Private Sub lblWeb_Click()

        Call ShowWebSite("http://www.vendor.example")

    End Sub
    Private Sub SetLicenseInfo()
        Dim s As String

        lblSerial.Text = IIf(Len(Trim(Program.Sys.LIC_Serial)) > 0, Program.Sys.LIC_Serial, "-Not Available-")
        lblDescription.Text = Program.Sys.EXE_Description
        ' Left-pads the user count to a fixed width: 25 becomes "    25" and Right keeps "  25".
        s = "    " & Program.Sys.LIC_UsersCountMax
        lblLicensedUsers.Text = Strings.Right(s, 4)

        ' Lets the updated labels repaint before control returns to the caller.
        System.Windows.Forms.Application.DoEvents()

    End Sub
    Private Sub _lblLicense_3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _lblLicense_3.Click

    End Sub
End Class
