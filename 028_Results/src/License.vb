' Sets up licensing state at startup. The constructor first writes default license values into
' Sys, then gets a dictionary of license properties from the stored key. If no key is stored, or
' reading it fails, the properties come from the LicenseEntry dialog instead. When the INI file or
' data directory is unusable, it shows an error and asks the application to exit. Next it fills
' empty CustomerID and CompanyName settings in the system configuration, copies license values
' into Sys unless licensing is disabled, and fills the form header while it still holds
' placeholder text. Finally it maps the type code to an edition name.
Imports System.Collections.Generic
Imports System.IO
Imports LorraTia.Results.Framework
Imports LorraTia.Results.Licensing.Client

Public Class License

  ''' <summary>
  ''' Becomes True only when the license properties contain ReadOnlyEnabled with a true value.
  ''' </summary>
  Public SystemLocked As Boolean = False
  Public Sub New()

    Dim myLicense As Dictionary(Of String, Object)

    ' These defaults stay as the final values when Program.DisableLicensing is true, because the
    ' copy from the license below is skipped.
    Sys.LIC_TypeCode = "EVL"
    Sys.LIC_UsersCountMax = 1
    Sys.LIC_UserCountType = ResultsSystem.UserCountType.Lic_NamedUsers
    Sys.LIC_IsNetwork = True
    Sys.LIC_IsDemo = False
    ' Ten days after today's date, with the time part dropped by Now.Date.
    Sys.LIC_DemoExpires = DateAdd(DateInterval.Day, 10, Now.Date)
    Sys.LIC_GenericLookup = True
    Sys.LIC_OptionsPack = True
    Sys.LIC_QueryBuilder = True
    Sys.LIC_SpellCheck = True
    Sys.LIC_MSWord_Support = True
    Sys.LIC_ExportReports = True
    Sys.LIC_ZipCodeLookup = True
    Sys.LIC_Serial = " "
    Sys.LIC_RegKey = " "
    Sys.LIC_RegName = " "
    Sys.LIC_RegCompany = " "
    Sys.LIC_RegAddress1 = " "
    Sys.LIC_RegAddress2 = " "
    Sys.LIC_RegAddress3 = " "
    Sys.LIC_RegAddress4 = " "


    ' The client is pointed at the data directory before the key check below.
    LicensingClient.init("licensing-service.example", Sys.Configuration.DataDirectory, False)

    ' Without a stored key the checks run in order: INI file present, data directory set, then
    ' data directory existing. The first failure shows its message. The entry dialog appears only
    ' when all three pass and licensing is not disabled.
    If Not LicensingClient.licenseKeySet() Then
      If Not File.Exists(Sys.INIPath) Then
        MessageBox.Show("The system could not locate your license key. The specified INI file also appears to be invalid. It is likely that your Results shortcut does not have a correct INI file specified or that your INI file is inaccessible.", "No License Found", MessageBoxButtons.OK, MessageBoxIcon.Error)
        System.Windows.Forms.Application.Exit()
      ElseIf String.IsNullOrWhiteSpace(Sys.Configuration.DataDirectory) Then
        MessageBox.Show("The system could not locate your license key because there is no data directory specified in the INI file. Please correct this problem by adding a value to the ""DIR_DATA"" parameter of the INI file.", "No License Found", MessageBoxButtons.OK, MessageBoxIcon.Error)
        System.Windows.Forms.Application.Exit()
      ElseIf Not Directory.Exists(Sys.Configuration.DataDirectory) Then
        MessageBox.Show("The system could not locate your license key because the data directory specified in the INI file does not exist or is inaccessible. Please make sure that the application can access " + Sys.Configuration.DataDirectory, "No License Found", MessageBoxButtons.OK, MessageBoxIcon.Error)
        System.Windows.Forms.Application.Exit()
      ElseIf Not Program.DisableLicensing Then
        Dim licenseEntry = New LicenseEntry()
        ' ShowDialog blocks until the dialog closes, and only then are valid and properties read.
        licenseEntry.ShowDialog()
        If Not licenseEntry.valid Then System.Windows.Forms.Application.Exit()
        myLicense = licenseEntry.properties
      End If
    Else
      ' A stored key exists, but any exception while reading its properties falls back to the same
      ' entry dialog.
      Try
        myLicense = LicensingClient.getLicenseProperties()
      Catch ex As Exception
        If Not Program.DisableLicensing Then
          Dim licenseEntry = New LicenseEntry()
          licenseEntry.ShowDialog()
          If Not licenseEntry.valid Then System.Windows.Forms.Application.Exit()
          myLicense = licenseEntry.properties
        End If
      End Try

    End If

    Dim strSQL As String
    strSQL = "SELECT CustomerID FROM Results_SystemConfiguration"
    ' Each of the two configuration values is written only when it is currently empty, so an
    ' existing value is never overwritten. When the license value is empty, an empty string is
    ' stored instead.
    Dim obj = DatabaseHelper.ReadScalar(strSQL)
    If String.IsNullOrEmpty(obj.ToString) Then
      If Not String.IsNullOrEmpty(myLicense("ContactID")) Then
        ' The license value is passed as a parameter, not spliced into the SQL text.
        DatabaseHelper.Command("UPDATE Results_SystemConfiguration SET CustomerID = @ID", New Dictionary(Of String, Object) From {
          {"ID", myLicense.Item("ContactID")}})
      Else
        DatabaseHelper.Command("UPDATE Results_SystemConfiguration SET CustomerID = ''")
      End If
    End If

    strSQL = "SELECT CompanyName FROM Results_SystemConfiguration"
    obj = DatabaseHelper.ReadScalar(strSQL)
    If String.IsNullOrEmpty(obj.ToString) Then
      If Not String.IsNullOrEmpty(myLicense("CompanyName")) Then
        DatabaseHelper.Command("UPDATE Results_SystemConfiguration SET CompanyName = @CompanyName", New Dictionary(Of String, Object) From {
          {"CompanyName", myLicense.Item("CompanyName")}})
      Else
        DatabaseHelper.Command("UPDATE Results_SystemConfiguration SET CompanyName = ''")
      End If
    End If


    If Not Program.DisableLicensing Then

      ' Serial, company, address, user limit and type code from the license replace the defaults
      ' set at the top.
      Sys.LIC_Serial = myLicense("Serial")

      Sys.LIC_RegName = myLicense("CompanyName")
      Sys.LIC_RegCompany = myLicense("CompanyName")
      Sys.LIC_RegAddress1 = myLicense("AddressLine1")
      Sys.LIC_RegAddress2 = myLicense("AddressLine2")
      Sys.LIC_RegAddress3 = myLicense("AddressLine3")
      Sys.LIC_UsersCountMax = myLicense("MaxUsers")

      Sys.LIC_TypeCode = myLicense("TypeCode")

      If myLicense.ContainsKey("ReadOnlyEnabled") Then
        If myLicense("ReadOnlyEnabled") Then SystemLocked = True
      End If

    End If

    'set company name on form header
    If Sys.Configuration.FormHeaderLine01 = "Your Company Name" Then
      Sys.Configuration.FormHeaderLine01 = Sys.LIC_RegCompany
      Sys.Configuration.FormHeaderLine02 = Sys.LIC_RegAddress1
      Sys.Configuration.FormHeaderLine03 = Sys.LIC_RegAddress2
      Sys.Configuration.FormHeaderLine04 = Sys.LIC_RegAddress3
      Sys.Configuration.FormHeaderLine05 = " "
      Sys.Configuration.FormHeaderLine06 = myLicense("Phone1")
      Sys.Configuration.FormHeaderLine07 = myLicense("Phone2")
      Sys.Configuration.FormHeaderLine08 = ""
      Sys.Configuration.FormHeaderLine09 = ""
      Sys.Configuration.FormHeaderLine10 = ""
      Sys.Configuration.FormHeaderLine11 = ""
      Sys.Configuration.FormHeaderLine12 = ""
      Sys.Configuration.FormHeaderLine13 = ""
      Sys.Configuration.FormHeaderLine14 = ""
      Sys.Configuration.FormHeaderLine15 = ""
    End If

    'Only for Enterprise TypeCodes EVL, STD, PLUS, BUS, PRO, FSM
    Select Case Sys.LIC_TypeCode
      ' EVL, PLUS, PRO and BUS map to Business Suite, STD maps to CRM, and ENT and FSM map to
      ' Field Service. Any other code leaves LIC_TypeName unchanged.
      Case "EVL"
        Sys.LIC_TypeName = "Business Suite Edition"
      Case "STD"
        Sys.LIC_TypeName = "CRM Edition"
      Case "PLUS"
        Sys.LIC_TypeName = "Business Suite Edition"
      Case "PRO"
        Sys.LIC_TypeName = "Business Suite Edition"
      Case "BUS"
        Sys.LIC_TypeName = "Business Suite Edition"
      Case "ENT"
        Sys.LIC_TypeName = "Field Service Edition"
      Case "FSM"
        Sys.LIC_TypeName = "Field Service Edition"
    End Select

    ' The executable description follows the edition name chosen above.
    Sys.EXE_Description = Sys.LIC_TypeName

  End Sub

End Class
