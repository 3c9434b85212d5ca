' Shows an About dialog whose labels are filled at load time from the application version and from
' licensing values held in Sys. Its buttons close the form or launch the System Information tool,
' and two labels start a mail message or open a web page. The tool's location is read from the
' local machine registry under either of two keys and is used only if that file exists. While
' StartupProcessing is set, the licensed-user and logged-on labels are left blank.
Option Strict Off
Option Explicit On

Imports System.IO
Imports Microsoft.Win32

Friend Class AboutForm
    Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Returns True only when a registry entry names an existing file. The path is passed back
	''' ByRef; when False is returned it may still hold the text that was checked, or be empty.
	''' </summary>
	Public Function GetMsinfo32Path(ByRef path As String) As Boolean
		path = String.Empty
		
		Dim objKey As RegistryKey = Nothing
		Dim objVal As Object = Nothing
		Dim oRegKey As RegistryKey = Registry.LocalMachine
		
		If (oRegKey IsNot Nothing) Then
			objKey = oRegKey.OpenSubKey("Software\Microsoft\Shared Tools\MSInfo")
			If (objKey IsNot Nothing) Then
				objVal = objKey.GetValue("Path")
				objKey.Close()
			End If
			
			' Try the alternate key.
			If (objVal Is Nothing) Then
				' Reached only when the first key or its Path value is absent. This entry holds a
				' folder, so the executable name is appended: a value of "C:\Tools" gives
				' "C:\Tools\MSInfo32.exe".
				objKey = oRegKey.OpenSubKey("Software\Microsoft\Shared Tools Location")
				If (objKey IsNot Nothing) Then
					objVal = objKey.GetValue("MSInfo")
					objKey.Close()
					If (objVal IsNot Nothing) Then
						path = System.IO.Path.Combine(objVal.ToString(), "MSInfo32.exe")
					End If
				End If
			Else
				' The first key's Path value is taken as the full file path, unchanged.
				path = objVal.ToString()
			End If
			
			' Make sure the path is legitimate.
			Try
				' If neither key gave a value, path is still empty, and FileInfo rejects it with
				' an ArgumentException, so the function falls through to return False.
				Dim fi As New FileInfo(path)
				Return fi.Exists
			Catch exArg As ArgumentException
				' The path contains illegal characters.
                Dim ex As ArgumentException = exArg
				path = String.Empty
			End Try
		End If
		Return False
	End Function
	
	Sub StartSystemInformation()
		Dim strSysInfo As String = ""
		' The path is launched only after GetMsinfo32Path has confirmed that the file exists.
		If (GetMsinfo32Path(strSysInfo)) Then
			OpenAnyFile(strSysInfo)
		Else
			MsgBox("System Information is unavailable at this time.", _
				MsgBoxStyle.OkOnly, "System Information")
		End If
	End Sub

    Private Sub AboutForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        lblVersion.Text = My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Build & "." & My.Application.Info.Version.Revision
        lblDescription.Text = Sys.EXE_Description
        ' A serial that is empty or only spaces shows the placeholder text instead.
        lblSerial.Text = CStr(IIf(Len(Trim$(Sys.LIC_Serial)) > 0, Sys.LIC_Serial, "-Not Available-"))
        If Len(Trim(Sys.LIC_RegKey)) > 0 Then
            lblLicense(4).Visible = True
            lblRegKey.Text = Sys.LIC_RegKey
        Else
            lblLicense(4).Visible = False
            ' Without a registration key, the label shows the license kind instead; any other
            ' user-count type gives an empty label.
            lblRegKey.Text = CStr(IIf(Sys.LIC_UserCountType = ResultsSystem.UserCountType.Lic_NamedUsers, "Named User License", IIf(Sys.LIC_UserCountType = ResultsSystem.UserCountType.Lic_ConcurrentUsers, "Concurrent User License", "")))
        End If
        lblLicense(6).Visible = Sys.LIC_IsNetwork

        If StartupProcessing Then
            lblLicense(2).Visible = False
            lblLicensedUsers.Text = " "
            lblLoggedOn.Text = " "
        Else
            lblLicense(2).Visible = True
            ' Padding with four spaces and keeping the rightmost four characters right-aligns the
            ' number, so 25 becomes "  25".
            lblLicensedUsers.Text = Strings.Right("    " & CStr(Sys.LIC_UsersCountMax), 4)
            ' The logged-on count is only queried for network licenses; otherwise a single space
            ' keeps the label blank.
            lblLoggedOn.Text = CStr(IIf(Sys.LIC_IsNetwork, Strings.Right("    " & CStr(LIC_GetUsersLoggedOn()), 4), " "))
        End If

        lblLicensedTo.Text = DPS_FixLabelText(Trim$(Sys.LIC_RegCompany)) & vbCrLf & Sys.LIC_RegAddress1 & vbCrLf & Sys.LIC_RegAddress2 & vbCrLf & Sys.LIC_RegAddress3 & vbCrLf & Sys.LIC_RegAddress4
        lblDevelopedBy.Text = "Example Software, Inc." & vbCrLf & "100 Main Street; Suite 1; Springfield, ST 00000" & vbCrLf & "Voice:555.010.0100 / 555.010.0101" & "       Fax:555.010.0102"
        ' The end year follows the system clock at the moment the form loads.
        lblCopyrightStatement.Text = "Copyright © 2002-" & Date.Now.Year & " Example Software, Inc."
        lblTrademarkStatement.Text = "Results® is a Registered Trademark."
        lblProtectionStatement.Text = "Warning: This computer program is protected by copyright law and international treaties. Unauthorized reproduction or distribution of this program, or any portion of it, may result in severe civil and criminal penalties, and will be prosecuted to the maximum extent possible under the law."
        lblDataVersions(7).Text = G_strDataVer & "  " & G_strREFVer & "  " & G_strDConvVer

	End Sub

    Private Sub cmdOk_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Me.Close()
	End Sub

    Private Sub cmdSysInfo_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSysInfo.Click
        StartSystemInformation()
	End Sub

    Private Sub lblEMail_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblEMail.Click
        MailTo(Me.Handle.ToInt32, "support@vendor.example")
    End Sub

    Private Sub lblWeb_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblWeb.Click
        ShowWebSite("http://www.vendor.example")
    End Sub

    Private Sub _lblLicense_2_Click(sender As Object, e As EventArgs) Handles _lblLicense_2.Click

    End Sub
End Class
