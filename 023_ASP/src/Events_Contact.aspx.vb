' Collects a guest's contact details for an event donation flow, checks them, stores a new
' Results_Contacts row, and sends the browser on to the donation entry page. Page_Init prepares
' the shared database object `sys` before it does anything else. It then reads the event row to
' set the stylesheet, image and contact type, and refills the inputs from this guest's session
' list or, for the first guest, from the saved contact. Last, it hides table rows using a built-in
' spec that also fills the required-field list. On Go, ValidateContactInfo reads that list.
' CreateContactRecord inserts the row, and SaveDataIntoSession stores the row values per guest
' number so a later visit can restore them.
Option Explicit On
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports CommonSystem
Imports CommonDBLayer

Partial Public Class Events_Events_Contact
    Inherits System.Web.UI.Page

    Public EVENT_CONTACT_WELCOME As String = String.Empty
    Public GUEST_NUMBER As Integer
    ''' <summary>
    ''' Holds the connection, security object and license flags for every query on this page; it is
    ''' Nothing until Page_Init creates it.
    ''' </summary>
    Dim sys As clsSystem = Nothing

    ''' <summary>
    ''' Filled by HideRows with comma-separated entries shaped like "txtCity(city)";
    ''' ValidateContactInfo parses it, so HideRows must run first.
    ''' </summary>
    Private m_strValidateRows As String 'which rows are the required ones
    ''' <summary>
    ''' Set by SetStyleSheetAndImage: "???" when no event row matches, "?Event?" when the row's
    ''' ContactTypeMain is blank; CreateContactRecord writes it into the ContactType column.
    ''' </summary>
    Private m_strContactType As String ' Which contact type (i.e., TPE) 
    '=============================================================================
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        ' #4966 add this to allow them to change existing info from the login page
        If Left(CStr(Session("EditState")), 4) = "EDIT" Then cmdBack.Enabled = False
        ' Order matters: the connection must exist before SetStyleSheetAndImage and LoadMyControls
        ' query through sys.objCommonDB, and HideRows must fill m_strValidateRows before any click
        ' handler validates.
        sys = New clsSystem()
        InitializeCommonDB()
        SetStyleSheetAndImage()
        LoadMyControls()
        HideRows()
        cmdTest.Visible = FnERPTestButtons() 'display test button
    End Sub
    '=============================================================================
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

      ' Page_Load runs after Page_Init, so when LoadMyControls has restored a first name the
      ' cursor goes to the last name instead.
      If String.IsNullOrEmpty(txtFirstName.Text) Then
        txtFirstName.Focus()
      Else
        txtLastName.Focus()
      End If

    End Sub
    '=============================================================================
    Protected Sub cmdGo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdGo.Click
      Dim strFullName As String = ""
      Dim strWhere As String = ""

      ' ValidateContactInfo returns an empty string when every check passes, so the message length
      ' decides whether to save.
      lblMsg.Text = ValidateContactInfo()
      'First make sure all the values are there that need to be there
      If Len(lblMsg.Text) > 0 Then
        lblMsg.ForeColor = Drawing.Color.Red
        lblMsg.Visible = True
      Else
        ' Save and use ContactID
        Dim intContactID As Integer = CreateContactRecord()
        ' CreateContactRecord returns 0 when the insert fails, because its error handler never
        ' assigns the function result.
        If intContactID = 0 Then
          lblMsg.Text = "Unable to save your contact information -- please try again."
          lblMsg.ForeColor = Drawing.Color.Red
          lblMsg.Visible = True
          Exit Sub
        End If
        ' LoadMyControls reads this ID on a later visit to reload the record for the first guest.
        Session("ContactID") = intContactID
        'Save info that is not part of model into session variables and disk
        SaveDataIntoSession()
        Session("GuestName") = Trim(txtFullName.Text)
        strWhere = "../Donations/Donations_Entry.aspx"
        Response.Redirect(strWhere)
        Exit Sub
      End If

    End Sub
    '=============================================================================
    Sub InitializeCommonDB()
      ' Builds the shared connection that the other methods query through; sys.WebParent links it
      ' back to this page.
      ResultsCommon.SetCommonDBConnection(sys, sys.objCommonDB, sys.objRefCommonDB, False)
      sys.WebParent = Me
      sys.g_blnQueryBuilder = sys.LIC_OptionsPack
      sys.objSecurity = New clsSecurity
      sys.objSecurity.objCommonDB = sys.objCommonDB
      sys.objCommonDB.ContinuousConnection = False
    End Sub
    '=============================================================================
    Sub LoadMyControls()
      Dim objControl As Object
      Dim SL As New SortedList
      Dim strKey As String, strVarName As String, strName As String
      Dim strSQL As String, ary As Arrayset = Nothing

      ' The key looks like "GuestData_2_" for guest 2, and its list is the one SaveDataIntoSession
      ' wrote on an earlier submit. When it exists, the inputs are refilled from it instead of
      ' from the database.
      SL = Session("GuestData_" & Session("GuestNo") & "_")
      If SL IsNot Nothing Then
        For Each strKey In SL.Keys
          ' Keys look like "C2_txtCity", so the text after the first underscore is the control ID,
          ' here "txtCity".
          strVarName = Mid(strKey, InStr(strKey, "_") + 1)
          objControl = FindControl(strVarName)
          ' Stored values have the form "label^value^", as written by SaveDataIntoSession, and
          ' only the part between the carets goes back into the control.
          strName = CStr(SL.Item(strKey))
          'Note: need to wipe out anything funky here like carat, etc.

          objControl.text = TextBetween(strName, "^", "^", False)
        Next strKey
      Else
        ' Load the existing contact only if contactID is filled in
        ' and this is the first guest!
        If Val(Session("ContactID")) > 0 _
              And Val(Session("GuestNo")) <= 1 Then
          strSQL = "Select * from Results_Contacts where ContactID = " & Session("ContactID")
          sys.objCommonDB.OpenArraySet(strSQL, ary)
          With ary
            txtFirstName.Text = NullB(.Fields("FirstName").value)
            txtLastName.Text = NullB(.Fields("LastName").value)
            txtAddr1.Text = NullB(.Fields("AddressLine1").value)
            txtAddr2.Text = NullB(.Fields("AddressLine2").value)
            txtCity.Text = NullB(.Fields("City").value)
            txtState.Text = NullB(.Fields("State").value)
            txtZip.Text = NullB(.Fields("ZipCode").value)
            txtCountry.Text = NullB(.Fields("Country").value)
            ' PhoneWork maps to txtPhone, matching the column CreateContactRecord fills from that
            ' box.
            txtPhone.Text = NullB(.Fields("PhoneWork").value)
            txtEMail.Text = NullB(.Fields("EMail").value)
          End With
        End If
      End If

      Exit Sub


    End Sub
    '=============================================================================
    Public Function SetStyleSheetAndImage() As String
      Dim dst As DataSet = Nothing
      Dim strSQL As String, strCSS As String, strImage As String, strMsg As String = ""

      ' Single quotes in the event code are doubled so they stay inside the SQL string literal.
      strSQL = "Select * from Results_ERP_Events where EventCode = '" & Replace(CStr(Session("EventCode")), "'", "''") & "'"
      sys.objCommonDB.OpenDataSet(strSQL, dst, "hi")
      ' With no matching event row, no stylesheet, image or custom text is applied.
      If dst.Tables(0).Rows.Count = 0 Then
        m_strContactType = "???"
      Else
        m_strContactType = NullB(dst.Tables(0).Rows(0)("ContactTypeMain"))
        If m_strContactType = "" Then m_strContactType = "?Event?"
        strCSS = NullB(dst.Tables(0).Rows(0)("CSSFileName"))
        If strCSS <> "" Then
          'See if a relative path => make it absolute
          If InStr(strCSS, "\") = 0 And InStr(strCSS, "/") = 0 Then strCSS = "../Donations/StyleSheets/" & strCSS
          FinalStyle.Href = strCSS
        End If
        strImage = Trim(NullB(dst.Tables(0).Rows(0)("ContactImageFileName")))
        If strImage <> "" Then
          ' Only a backslash counts as a path here: "logo.png" becomes
          ' "~/Donations/Images/logo.png", but "pics/logo.png" is used unchanged.
          If InStr(strImage, "\") = 0 Then strImage = "~/Donations/Images/" & strImage
        End If
        If strImage <> "" Then

          Dim imgTest As Image = CType(Me.FindControl("imgEvent"), Image)
          imgTest.ImageUrl = strImage

        End If

        'Let's get different label paramters here...
        GetCustomTextFromTable(sys, "R4W_Donations_NewAcct", Me)

      End If

      Return strMsg
    End Function
    '=============================================================================
    Sub HideRows()
      Dim intRow As Integer
      ' intDesired stays 0, so the ShowRows1 and Required1 lines of the spec are the ones read.
      Dim intDesired As Integer = 0 ' Which one should we show (1 or 2)
      ' Each spec line is "Key: comma list" ended by CRLF. ShowRows lists row-ID suffixes to keep
      ' visible, and Required lists "controlID(label)" entries for validation.
      Dim strAllRowData As String = "  ShowRows1: Name, Church, Address, City, State, Country, Phone, EMail, PW" & vbCrLf
      strAllRowData &= "  Required1: txtFullName(full name), txtPhone(phone number), txtEMail(Email address), txtAddr1(address line 1), "
      strAllRowData &= " txtCity(city), txtState(state), txtZip(zip), txtPW1 (Password 1), txtPW2 (Password 2)"
      strAllRowData &= vbCrLf
      Dim strDesired As String

      If intDesired <= 1 Then
        strDesired = Trim(TextBetween(strAllRowData, "ShowRows1:", vbCrLf, False))
        m_strValidateRows = Trim(TextBetween(strAllRowData, "Required1:", vbCrLf, False))
      Else
        strDesired = Trim(TextBetween(strAllRowData, "ShowRows2:", vbCrLf, False))
        m_strValidateRows = Trim(TextBetween(strAllRowData, "Required2:", vbCrLf, False))
      End If

      Dim strID As String
      If Len(strDesired) <> 0 Then
        ' Removing spaces, upper-casing and wrapping in commas gives ",NAME,CHURCH,...,PW,", so a
        ' match must be a whole name and not part of one.
        strDesired = "," & Replace(strDesired, " ", "").ToUpper & ","
        'Now ==> let's hide the ones not wanted
        Dim objTbl As HtmlControls.HtmlTable = CType(FindControl("tblContactTable"), HtmlTable)
        With objTbl
          For intRow = 0 To .Controls.Count - 1
            ' Only rows whose ID begins with "trC" are toggled. For example, "trCCity" gives
            ' "CITY", which is in the list, so the row is shown, and a "trC" row whose suffix is
            ' not listed is hidden. Rows with other IDs keep their markup visibility.
            If Left(.Controls(intRow).ID, 3) = "trC" Then
              strID = (Mid(.Controls(intRow).ID, 4)).ToUpper
              If InStr(strDesired, "," & strID & ",") > 0 Then
                CType(.Controls(intRow), HtmlControls.HtmlTableRow).Visible = True
              Else
                CType(.Controls(intRow), HtmlControls.HtmlTableRow).Visible = False
              End If
            End If
          Next intRow

        End With
      End If


      Exit Sub
err:
      MesgBox("Contact unable to hide desired row: [" & strID & "]" & vbCrLf & Err.Description)
      Resume Next
    End Sub
    '=============================================================================
    Sub SaveDataIntoSession()
      'must mimic SaveDataIntoSession()  in entry page TPE version 3/4
      Dim ctlObj As Object, cell As HtmlControls.HtmlTableCell
      Dim strBet As String, strVal As String, strVarName As String
      Dim SL As New SortedList
      Dim SLDisplay As New SortedList
      Dim strSortName As String
      Dim intLineNo As Integer = 0
      'var1^value1`
      Dim strPrefix As String = "C" & Session("GuestNo") & "_"

      Dim objTbl As HtmlControls.HtmlTable = CType(FindControl("tblContactTable"), HtmlTable)
      With tblContactTable
        For Each xRow As HtmlControls.HtmlTableRow In tblContactTable.Rows
          'Handle 3 column special
          If xRow.Visible = True And xRow.Cells.Count > 1 Then
            If xRow.Cells(1).Controls.Count > 0 Then 'Otherwise ignore the whole rig
              cell = xRow.Cells(1)
              strVal = ""
              strBet = " " ' put this between things on the <TD>
              ' Address rows join their boxes with a break tag so each part shows on its own line
              ' in the display list.
              If Left(xRow.Cells(0).InnerText, 4).ToUpper = "ADDR" Then strBet = "<br \>"
              '==============================================================
              For Each ctlObj In cell.Controls
                ' Only TextBox and DropDownList controls are read, matched by type name, and .Text
                ' is reached through late binding.
                If ctlObj.GetType.Name.ToUpper = "TEXTBOX" Or ctlObj.GetType.Name.ToUpper = "DROPDOWNLIST" Then
                  strVarName = strPrefix & ctlObj.ID
                  strVal &= ctlObj.Text & strBet
                  ' SortedList.Add throws on a duplicate key, so each control ID must be unique
                  ' among the saved rows.
                  SL.Add(strVarName, xRow.Cells(0).InnerText & "^" & ctlObj.Text & "^")

                End If
              Next ctlObj
              'Then add them in order
              '=============================================================
              If Len(strVal) > 0 Then
                ' Strips the trailing separator. For example, "1 Elm<br \>" plus an empty second
                ' box gives "1 Elm<br \><br \>", and this leaves "1 Elm<br \>".
                strVal = Left(strVal, Len(strVal) - Len(strBet)) ' Wipe out " "
                ' A row whose only box is empty gives " ", which becomes "" here, so the row is
                ' left out of the display list.
                If Len(strVal) > 0 Then
                  intLineNo = intLineNo + 1
                  ' Format(1, "000_") gives "001_", so keys like "001_C2_Name" make the SortedList
                  ' keep table order, not label order.
                  strSortName = Format(intLineNo, "000_") & strPrefix & xRow.Cells(0).InnerText
                  SLDisplay.Add(strSortName, xRow.Cells(0).InnerText & "^" & Trim(strVal))
                End If
              End If
            End If ' ignore cell count =0
          End If 'Visible and row 1 Cell count > 1
        Next xRow

      End With

      ' GuestDisplay holds label-to-text lines for display, and GuestData holds per-control values
      ' that LoadMyControls uses to refill the form.
      Session("GuestDisplay_" & Session("GuestNo") & "_") = SLDisplay
      Session("GuestData_" & Session("GuestNo") & "_") = SL '  display only data in the receipt

      ' When fnVELRIVIATesting returns true, both lists are also written to files named by guest
      ' number.
      If fnVELRIVIATesting() Then
        WriteListToDisk(SL, "GData_" & Session("GuestNo") & ".txt")
        WriteListToDisk(SLDisplay, "GDisp_" & Session("GuestNo") & ".txt")
      End If


      Exit Sub

    End Sub
    '=============================================================================
    Function SessCombine(ByRef htblA As Hashtable, _
                  ByVal strSessVarGuest As String, _
                  ByVal strVar1 As String, _
                  ByVal strVar2 As String, _
                  ByVal strBetween As String) As String
      Dim strRes As String

      ' Entries are keyed by guest prefix plus variable name, for example "C2_" & "txtAddr1".
      strRes = CStr(htblA(strSessVarGuest & strVar1))
      ' A string compares greater than "" only when it is non-empty. When both entries are set,
      ' the text between the carets of the second is appended after strBetween. When only the
      ' second is set, its whole stored string is used.
      If htblA(strSessVarGuest & strVar2) > "" Then
        If (strRes > "") Then
          strRes = strRes & strBetween & TextBetween(CStr(htblA(strSessVarGuest & strVar2)), "^", "^", False)
        Else
          strRes = CStr(htblA(strSessVarGuest & strVar2))
        End If

      End If
      strRes = strRes.Trim
      'Now put in dirty marker on the old one
      htblA(strSessVarGuest & strVar1) = "`" & htblA(strSessVarGuest & strVar1)
      htblA(strSessVarGuest & strVar2) = "`" & htblA(strSessVarGuest & strVar2)

      Return strRes
    End Function
    '=============================================================================
    Protected Sub cmdBack_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdBack.Click
      ' #3605
      ' Go back to the start of the cart
      Dim strNext As String = "../Donations/Donations_Start.aspx"

      ' Page_Init disables this button when Session("EditState") begins with "EDIT".
      Response.Redirect(strNext)
    End Sub
    '=============================================================================
    Public Sub PutInTestData()
      'TEST LINE !!!!!!!!!!!!
      If Val(Session("GuestNo")) <= 1 Then

        txtFirstName.Text = "Pat"
        txtLastName.Text = "Sample"
        txtFullName.Text = "Mr. Pat Q. Sample"
        txtChurch.Text = "COG"
        txtAddr1.Text = "100 Example Lane"
        txtAddr2.Text = "Apt. 1a"
        txtCity.Text = "Sampletown"
        txtState.Text = "IL"
        txtZip.Text = "12345"
        txtEMail.Text = "testguest@mail.example"
        txtPhone.Text = "555-010-7777"

      End If
      If Val(Session("GuestNo")) = 2 Then
        txtFirstName.Text = "John"
        txtLastName.Text = "Doe"
        txtChurch.Text = "COG DORLEDEX"
        txtPhone.Text = "555-010-7123"
        txtEMail.Text = "testguest2@mail.example"
      End If
      If Val(Session("GuestNo")) = 3 Then
        txtFirstName.Text = "Sam"
        txtLastName.Text = "Flynn"
        txtChurch.Text = "Wonderment"
        txtPhone.Text = "555-010-3333"
        txtEMail.Text = "testguest3@mail.example"
      End If
      If Val(Session("GuestNo")) = 4 Then
        txtFirstName.Text = "Quinn"
        txtLastName.Text = "Theskimo"
        txtChurch.Text = "First Floral"
        txtPhone.Text = "555-010-4444"
        txtEMail.Text = "testguest4@mail.example"
      End If
      If Val(Session("GuestNo")) = 5 Then
        txtFirstName.Text = "Quinn5"
        txtLastName.Text = "Theskimo5"
        txtChurch.Text = "First 5 Floral"
        txtPhone.Text = "555-010-5555"
        txtEMail.Text = "testguest5@mail.example"
      End If
      If Val(Session("GuestNo")) = 6 Then
        txtFirstName.Text = "Quinn6"
        txtLastName.Text = "TheEskimo6"
        txtChurch.Text = "First 6 Floral"
        txtPhone.Text = "555-010-6666"
        txtEMail.Text = "testguest6@mail.example"
      End If
      If Val(Session("GuestNo")) >= 7 Then
        txtFirstName.Text = "Quinn" & Session("GuestNo")
        txtLastName.Text = "TheEskimo" & Session("GuestNo")
        txtChurch.Text = "First " & Session("GuestNo") & " Floral"
        txtPhone.Text = "555-010-IDNK"
        txtEMail.Text = "testguest" & Session("GuestNo") & "@mail.example"
      End If


    End Sub
    '=============================================================================
    Protected Sub cmdTest_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdTest.Click
      PutInTestData()
    End Sub
    '=============================================================================
    Function ValidateContactInfo() As String
      'look to see that all the required fields are filled in
      'return the missing values
      ' Also, check for dup email
      ' and for proper email (@ is there)
      Dim iValidate As Object
      Dim i As Integer, strValidation As String = ""
      Dim ary As Arrayset = Nothing
      Dim strAryValidate() As String
      Dim intStart As Integer, strMustBeThere As String
      Dim strSQL As String, strResult As String = ""

      ' Entries keep their leading spaces, and one has a space before "(", so the control name is
      ' trimmed before lookup.
      strAryValidate = Split(m_strValidateRows, ",")
      For i = 0 To strAryValidate.Length - 1 ' go thru all the ones that need to be filled in 
        'get the field in (  )
        intStart = InStr(strAryValidate(i), "(")
        ' An entry without "(" is reported through MesgBox and skipped, not counted as missing.
        If intStart > 0 Then
          strMustBeThere = Trim(Left(strAryValidate(i), intStart - 1))
          iValidate = FindControl(strMustBeThere)
          If iValidate Is Nothing Then
            MesgBox("Required bad control: " & strMustBeThere & "  in " & m_strValidateRows)
          Else
            ' An empty Text counts as missing, and the label inside the parentheses is added to
            ' the list.
            If iValidate.text = "" Then
              strValidation &= TextBetween(strAryValidate(i), "(", ")", False) & ", "
            End If
          End If
        Else
          MesgBox("VC, Required missing '(', needs to look like: Required1: txtFirstName(first name), txtLastName(last name)," & vbCrLf _
                  & i & " {" & m_strValidateRows & "}")
        End If
      Next i
      If strValidation = "" Then
        strResult = ""
      Else
        ' Drops the final ", ": missing city and zip gives "Please make an entry for city, zip".
        strResult = "Please make an entry for " & Left(strValidation, Len(strValidation) - 2 - 0)
      End If
      ' validate email address if enterd
      If strResult = "" Then
        ' Email checks run only after all required fields are present, and the format check is
        ' only that "@" appears.
        If InStr(txtEMail.Text, "@") = 0 Then
          strResult = "Please enter a valid email address"
        Else
          ' CreateContactRecord stores the email as PortalLoginUserName, so this refuses a second
          ' account with the same email.
          strSQL = "Select count(*) as NumDups from Results_Contacts where PortalLoginUserName = " & _
            SQLString(txtEMail.Text)
          sys.objCommonDB.OpenArraySet(strSQL, ary)

          If Val(ary.Fields("NumDups").value) > 0 Then
            strResult = "That email address is already in our system -- please try again."
          End If
        End If
      End If 'NOT NULL
      If strResult = "" Then
        ' The passwords are compared after trimming, and only when every earlier check has passed,
        ' so at most one message is returned.
        If Trim(txtPW1.Text) <> Trim(txtPW2.Text) Then
          strResult = "The passwords entered do not match"
        End If
      End If
      Return strResult

    End Function
    ' #5595   Let's be careful with test cookie settings
    Sub SetVELRIVIATestingCookie(ByVal CookieName As String, ByVal l_strWhat As String)
      Dim cooTest As New HttpCookie(CookieName)
      Dim strMsg As String = ""

      ' Upper-casing here lets "on", "True", "off" and "false" all match the tests below.
      l_strWhat = l_strWhat.ToUpper

      ' This replaces the fresh instance with the request's cookie, or Nothing when the browser
      ' sent none.
      cooTest = Request.Cookies(CookieName)

      ' A new cookie is created only for one of the four recognized values. With any other value
      ' and no incoming cookie, cooTest stays Nothing, and neither branch below touches it.
      If cooTest Is Nothing Then
        ' Cookie has not yet been created
        If l_strWhat.ToUpper = "ON" Or l_strWhat.ToUpper = "TRUE" Or _
              l_strWhat.ToUpper = "OFF" Or _
              l_strWhat.ToUpper = "FALSE" Then
          cooTest = New HttpCookie(CookieName)
          cooTest.Value = "it is VELRIVIA"
          Response.Cookies.Add(cooTest)
        End If
        strMsg = "ERP Cookie does not exist"
      Else
        strMsg = "ERP Cookie is currently set to [" & cooTest.Value & "]"
      End If


      If l_strWhat.ToUpper = "ON" Or l_strWhat.ToUpper = "TRUE" Then
        cooTest.Value = "TRUE"
        ' Expires on the first of January five years after the current year.
        cooTest.Expires = CDate("01/01/" & CInt(Year(Now())) + 5)
        Response.Cookies.Set(cooTest)
        strMsg = "ERP Cookie will be TRUE"
        ' Each of the two known cookie names maps to its own session flag, and other names change
        ' only the cookie.
        If CookieName.ToUpper = "ERP-DMATESTING" Then
          Session("VELRIVIATesting") = "True"
        ElseIf CookieName.ToUpper = "ERPTESTBUTTONS" Then
          Session("ERPTestButtons") = "True"
        End If


      End If
      If l_strWhat.ToUpper = "OFF" Or l_strWhat.ToUpper = "FALSE" Then
        cooTest.Value = "FALSE"
        cooTest.Expires = CDate("01/01/2020")
        Response.Cookies.Set(cooTest)
        strMsg = "ERP Cookie will be FALSE"
        If CookieName.ToUpper = "ERP-DMATESTING" Then
          Session("VELRIVIATesting") = "False"
        ElseIf CookieName.ToUpper = "ERPTESTBUTTONS" Then
          Session("ERPTestButtons") = "False"
        End If

      End If
      ' Shows the last message set, so an on/off request reports the new value rather than the
      ' earlier state.
      MesgBox("COOKIE " & CookieName & ": " & strMsg)


    End Sub
    '=============================================================================
    Function CreateContactRecord() As Integer
      Dim intSeq As Integer
      Dim strFirstName As String
      Dim strMiddleName As String, strLastName As String
      Dim strSuffix As String, strTitle As String
      Dim strNewSQL As String, strFullName As String
      Dim dtNow As String, strRemarks As String
      strFirstName = ""
      strMiddleName = ""
      strLastName = ""
      strSuffix = ""
      strTitle = ""
      strFullName = ""
      strRemarks = "Created from donation new account"

      ' The new ContactID comes from NewSeqID using the "SeqNumbers" sequence for
      ' Results_Contacts, and it is taken before the insert runs.
      intSeq = CInt(NewSeqID(sys.objCommonDB, "Results_Contacts", "ContactID",
                  "SeqNumbers", "Results_Contacts", False))

      ' One database-formatted timestamp fills both UpdatedOn and AddedOn.
      dtNow = SQLDate(sys.DBType, Now(), Now()) ' Of database (now)
      ' get name parts as best we can
      ParseName(txtFullName.Text,
        strTitle, strFirstName, strMiddleName, strLastName,
        strSuffix, strFullName, "", "")
      strNewSQL = "INSERT INTO Results_Contacts "
      strNewSQL &= " (ContactID, FirstName, LastName, AddressLine1, AddressLine2,"
      strNewSQL &= " Prefix, MiddleName, Suffix, FullName, " & vbCrLf
      strNewSQL &= " City, State, ZipCode, Country, PhoneWork," & vbCrLf
      strNewSQL &= " EMail, ContactType, Remarks, " ' #4964 -- Added ContactType for member table
      strNewSQL &= " PortalLoginUserName, PortalLoginPassword, "
      strNewSQL &= " AddedBy, UpdatedBy, UpdatedOn, AddedOn)"
      strNewSQL &= " VALUES (" & vbCrLf
      ' Each SQLStuff call takes values plus one type letter per value, and the groups mirror the
      ' column lines above (5, 4, 5, 3, 2, then 4 literals, 23 in total). A new column needs its
      ' value in the same position of the matching group.
      strNewSQL &= SQLStuff(New String() {CStr(intSeq), strFirstName, strLastName, txtAddr1.Text, txtAddr2.Text}, "NSSSS")
      strNewSQL &= SQLStuff(New String() {strTitle, strMiddleName, strSuffix, txtFullName.Text}, "SSSS")
      strNewSQL &= SQLStuff(New String() {txtCity.Text, txtState.Text, txtZip.Text, txtCountry.Text, txtPhone.Text}, "SSSSS")
      strNewSQL &= SQLStuff(New String() {txtEMail.Text, m_strContactType, strRemarks}, "SSS")
      ' The email is stored both as EMail and as the portal login user name.
      strNewSQL &= SQLStuff(New String() {txtEMail.Text, txtPW1.Text}, "SS")

      strNewSQL &= "'_Donation_', '_Donation_',"
      strNewSQL &= dtNow & ","
      strNewSQL &= dtNow
      strNewSQL &= ")"
      ' Only ExecuteSQL is guarded. On failure the SQL is shown through MesgBox and the function
      ' returns 0, which cmdGo_Click reports as a save failure.
      On Error GoTo error1
      sys.objCommonDB.ExecuteSQL(strNewSQL)
      On Error GoTo 0
      CreateContactRecord = intSeq
      ' FixData runs only after a successful insert and receives the new ID.
      FixData(CreateContactRecord, sys, "_Donation_", "Nada")
      Exit Function

error1:      ' error
      MesgBox("SQL Error: " & Err.Description & vbCrLf & vbCrLf & strNewSQL)

    End Function
End Class
'=============================================================================
' ==== end of Contact.aspx.vb ====
'=============================================================================
