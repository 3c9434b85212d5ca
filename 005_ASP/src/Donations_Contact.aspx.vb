Imports System.Web
Imports System.Web.UI
Imports Telerik.Web.UI
Imports CommonDBLayer
Imports CommonSystem

Partial Public Class Donations_Donations_Contact
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    Protected WithEvents FinalStyle As Global.System.Web.UI.HtmlControls.HtmlLink
    Protected WithEvents Head1 As Global.System.Web.UI.HtmlControls.HtmlHead
    Protected WithEvents imgEvent As Global.System.Web.UI.WebControls.Image
    Protected WithEvents lblWelcome As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblInstructions As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblInfoHdr As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblInfoAmt As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txtAmount As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents tr1 As Global.System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents lblInfoTo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txtDonateTo As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents tr2 As Global.System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents DonationInfo As Global.System.Web.UI.HtmlControls.HtmlTable
    Protected WithEvents lblContactHdr As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblContName As Global.System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents txtFirstName As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents txtLastName As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents trCName As Global.System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents lblContChurch As Global.System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents txtChurch As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents trCChurch As Global.System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents lblContAddress As Global.System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents txtAddr1 As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents txtAddr2 As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents trCAddress As Global.System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents txtCity As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents trCCity As Global.System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents txtState As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents txtZip As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents trCState As Global.System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents txtCountry As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents trCCountry As Global.System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents txtPhone As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents trCPhone As Global.System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents txtEMail As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents trCEMail As Global.System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents cmdGo As Global.System.Web.UI.WebControls.Button
    Protected WithEvents lblMsg As Global.System.Web.UI.WebControls.Label
    Protected WithEvents tblContactTable As Global.System.Web.UI.HtmlControls.HtmlTable
    Protected WithEvents cmdBack As Global.System.Web.UI.WebControls.Button
    Protected WithEvents cmdTest As Global.System.Web.UI.WebControls.Button
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm

    Public EVENT_CONTACT_WELCOME As String = String.Empty
    Public GUEST_NUMBER As Integer
    Public sys As clsSystem = Nothing
    Public m_strValidateRows As String


    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init

        If Microsoft.VisualBasic.Left(Session("EditState"), 4) = "EDIT" Then
            'WE ARE IN EDIT MODE, DISBLE THE BACK OTHERWISE EXTRA ROWS GET ADDED
            Me.cmdBack.Enabled = False
        End If

        Session("GuestNo") = 1 'Will be set later on the Who page.
        Session("EventCode") = "**Donations**"

        Me.sys = New clsSystem()
        Me.InitializeCommonDB()

        Dim l_strScriptHeader As String = Me.SetStyleSheetAndImage()

        Me.LoadMyControls()

        cmdTest.Visible = fnERPTestButtons()

    End Sub


    Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        If String.IsNullOrEmpty(Me.txtFirstName.Text) Then
            Me.txtFirstName.Focus()
        Else
            Me.txtLastName.Focus()
        End If

    End Sub


    Protected Sub cmdGo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdGo.Click 'Go to Data Entry Page
        Dim l_strPath As String
        Dim l_strWelcome As String = ""
        l_strPath = ""

        If Me.txtFirstName.Text = "VELRIVIATestinG" Then
            Me.SetVELRIVIATestingCookie("ERP-VELRIVIATesting", Me.txtLastName.Text)
        ElseIf Me.txtFirstName.Text = "ERPTestButtons" Then
            Me.SetVELRIVIATestingCookie("ERPTestButtons", Me.txtLastName.Text)
        Else

            Me.lblMsg.Text = Me.ValidateContactInfo()
            If Len(Me.lblMsg.Text) > 0 Then
                'One or more required fields is missing - lblMsg tells what field.
                Me.lblMsg.ForeColor = System.Drawing.Color.Red
                Me.lblMsg.Visible = True
            Else

                Me.SaveDataIntoSession()  'Saves TextBoxes from Contact Page into the session.

                Session("FinalPrice") = MyVal(Me.txtAmount.Text) ' this will overwirte thingsas user moves around the site.
                Session("GuestName") = Trim(NullB(Me.txtFirstName.Text) + " " + NullB(Me.txtLastName.Text))
                Session("DonateTo") = NullB(Me.txtDonateTo.Text)

                l_strPath = "..\Events\Events_Payment.aspx"
                Response.Redirect(l_strPath)
            End If
        End If

    End Sub

    Public Sub InitializeCommonDB() 'This sub initializes the CommonDB to be used on the specified page. And sets QueryBuilder etc.
        'SET THE CONNECTION PARAMETERS FROM THE WEB.CONF FILE
        SetCommonDBConnection(Me.sys, Me.sys.objCommonDB, Me.sys.objRefCommonDB, False)
        Me.sys.WebParent = Me  'Set the parent web form.
        Me.sys.g_blnQueryBuilder = Me.sys.LIC_OptionsPack

        Me.sys.objSecurity = New clsSecurity()
        Me.sys.objSecurity.objCommonDB = Me.sys.objCommonDB
        Me.sys.objCommonDB.ContinuousConnection = False
        Exit Sub
    End Sub

    'LoadMyControls
    ' Purpose: This routine loads the values saved in the session (or the contact record)
    '    into the controls on the page.
    ' 
    Public Sub LoadMyControls() 'New Version

        Dim c As Object
        Dim l_strControlID As String
        Dim l_sl As New SortedList()
        Dim l_strXSQL As String
        Dim l_objXData As Arrayset = Nothing
        Dim l_strControlIDWanted As String
        Dim l_strControlTextValue As String

        'the use of Session("GuestData_" + CStr(Session("GuestNo")) + "_") is so that if we go back and forth
        'between the guest screen and the product screen we come back and the contact information is populated 
        l_sl = CType(Session("GuestData_" + CStr(Session("GuestNo")) + "_"), System.Collections.SortedList)

        'Then search through all items in the page (asp:textbox, asp:Radiobutton, etc) to see if there is some data for it to put in.
        If Not l_sl Is Nothing Then
            'there was data in the session - use that.
            For Each l_strControlID In l_sl.Keys
                l_strControlIDWanted = Mid(l_strControlID, InStr(l_strControlID, "_") + 1)
                c = Me.FindControl(l_strControlIDWanted)
                'find the value in the sortlist for the control ID
                l_strControlTextValue = CStr(l_sl.Item(l_strControlID))
                'then put into the control the value from the sort list.
                c.text = TextBetween(l_strControlTextValue, "^", "^", False)
            Next

        ElseIf Val(Session("ContactID")) > 0 And Val(Session("GuestNo")) <= 1 Then
            'there was no info in session - try from the database (since they are a VELRIVIA member)
            l_strXSQL = "Select * from Results_Contacts where ContactID = " + CStr(Val(Session("ContactID")))
            Me.sys.objCommonDB.OpenArraySet(l_strXSQL, l_objXData)
            With l_objXData
                Me.txtFirstName.Text = NullB(.Fields("FirstName").value)
                Me.txtLastName.Text = NullB(.Fields("LastName").value)
                Me.txtAddr1.Text = NullB(.Fields("AddressLine1").value)
                Me.txtAddr2.Text = NullB(.Fields("AddressLine2").value)
                Me.txtCity.Text = NullB(.Fields("City").value)
                Me.txtState.Text = NullB(.Fields("State").value)
                Me.txtZip.Text = NullB(.Fields("ZipCode").value)
                Me.txtCountry.Text = NullB(.Fields("Country").value)
                Me.txtPhone.Text = NullB(.Fields("PhoneWork").value)
                Me.txtEMail.Text = NullB(.Fields("EMail").value)
            End With
        End If

    End Sub
    'SetStyleSheetAndImage ----------------------------------------------------------
    'Purpose: This routine sets the cascading stylesheet and the title image.
    '---------------------------------------------------------------------------------
    Public Function SetStyleSheetAndImage() As String

        Dim l_objXData As DataSet = Nothing
        Dim strScriptHeader As String = ""
        Dim strStyleSheet As String
        Dim strImage As String
        Dim l_strWelcomeMessages As String
        strStyleSheet = "Donations.css"
        strStyleSheet = "~/Donations/StyleSheets/" + strStyleSheet
        CType(Me.FindControl("FinalStyle"), HtmlControls.HtmlLink).Href = strStyleSheet

        strImage = "Donations.gif"
        strImage = "~/Donations/Images/" + strImage

        If strImage <> "" Then
            CType(Me.FindControl("imgEvent"), Global.System.Web.UI.WebControls.Image).ImageUrl = strImage
        End If

        l_strWelcomeMessages = GetCustomTextFromTable(Me.sys, "R4W_Donations_Contact", Me)
        Return strScriptHeader
    End Function

    Public Sub SaveDataIntoSession() 'This loads the guest data into the session for easy retrieval.
        Dim l_htmltc As System.Web.UI.HtmlControls.HtmlTableCell
        Dim l_slList As New System.Collections.SortedList()
        Dim l_slDisplay As New System.Collections.SortedList()
        Dim l_s As String
        Dim l_intNumber As Integer = 0

        Dim l_html As System.Web.UI.HtmlControls.HtmlTableRow
        Dim k, l_strPosition As String
        Dim l_textbox As Object
        Dim l_strBetween As String
        Dim l_strSessVar As String = "C" + CStr(Session("GuestNo")) + "_"  'Var1 and Var2 are now gone - no longer needed.

        ' Loop through all the rows in the table and get all the Textboxes and there contents
        Dim html1 As System.Web.UI.HtmlControls.HtmlTable = CType(Me.FindControl("tblContactTable"), System.Web.UI.HtmlControls.HtmlTable)

        For Each l_html In Me.tblContactTable.Rows
            'For the combined entry this is an issue.
            'Perhaps we should check to see if Var2 is filled in and if not, skip this row, 
            'we will need to check if it is the combined information, or combine them in the product object or in events_payment.

            If l_html.Visible And l_html.Cells.Count > 1 Then
                ' Pick up the textbox in the table cell, adding to HTML with resulting value
                'Check to see if there is a control (textbox or dropdown)
                If l_html.Cells(1).Controls.Count > 0 Then
                    l_htmltc = CType(l_html.Cells(1), System.Web.UI.HtmlControls.HtmlTableCell)
                    k = ""
                    l_strBetween = " "
                    If Microsoft.VisualBasic.Left(l_html.Cells(0).InnerText, 4).ToUpper() = "ADDR" Then
                        l_strBetween = "<br \>"
                    End If
                    For Each l_textbox In l_htmltc.Controls
                        If l_textbox.GetType().Name.ToUpper() = "TEXTBOX" Or l_textbox.GetType().Name.ToUpper() = "DROPDOWNLIST" Then  ' If it is a textbox or dropdown
                            l_strPosition = l_strSessVar & CType(l_textbox, Object).ID
                            'If it gets here, 
                            '    go into the cntl location [Events_Payment] and uncomment lines and recompile
                            'Then on a page where the error comes up run your code in Contact, Product or Payment to populate the controls so the error does not occur.
                            k = k & CType(l_textbox, Object).Text & l_strBetween
                            'Put the key (l_strPosition) with the value (CType(l_textbox,object).Text into a sorted list so it will work
                            'Add a bar after the key because the key can have underlines in it, so the bar will separate the key from its contents
                            l_slList.Add(l_strPosition, l_html.Cells(0).InnerText + "^" & CType(l_textbox, Object).Text & "^")
                        End If

                    Next
                    If Len(k) > 0 Then
                        k = Microsoft.VisualBasic.Left(k, Len(k) - Len(l_strBetween))

                        ' ADD THE DATA FOR DISPLAY ROUTINE
                        If Len(k) > 0 Then
                            l_intNumber = l_intNumber + 1
                            l_s = Format(l_intNumber, "000_") + l_strSessVar + l_html.Cells(0).InnerText
                            l_slDisplay.Add(l_s, l_html.Cells(0).InnerText + "^" + Trim(k))
                        End If
                    End If
                End If
            End If
        Next

        ' PUT THE DATA INTO THE SESSION
        Session("GuestDisplay_" + CStr(Session("GuestNo")) + "_") = l_slDisplay
        Session("GuestData_" + CStr(Session("GuestNo")) + "_") = l_slList


        If fnVELRIVIATesting() Then
            WriteListToDisk(l_slList, "GData_" + CStr(Session("GuestNo")) + ".txt")
            WriteListToDisk(l_slDisplay, "GDisp_" + CStr(Session("GuestNo")) + ".txt")
        End If

    End Sub

    Public Function SessCombine(ByRef htblA As Hashtable, _
                                ByVal strSessVarGuest As String, _
                                ByVal strVar1 As String, _
                                ByVal strVar2 As String, _
                                ByVal strBetween As String) As String
        'strVar1 is the code, such as: Var2_cgenr-ProjectCode
        'strVar2 is the name, such as: Var2_cgenm-ProjectCode
        'Both may have code and the names are entered separately, but they need to be combined in the session
        'as Var1 and then the possible name is set to null so the product object just needs to look at Var1 to get all the info.
        'The place where each is needed must be combined into one variable.

        Dim combinedvalue As String = CStr(htblA.Item(strSessVarGuest + strVar1))
        'Add a junk character in front of each so they will keep the same relative position they are in currently 
        'and they will override anything inthe sessionwhen loaded back into the session.

        If htblA.Item(strSessVarGuest + strVar2) > "" Then
            If combinedvalue > "" Then
                combinedvalue = combinedvalue + strBetween + TextBetween(CStr(htblA.Item(strSessVarGuest + strVar2)), "^", "^", False)
            Else
                combinedvalue = (CStr(htblA.Item(strSessVarGuest + strVar2)))
            End If
        End If

        combinedvalue = combinedvalue.Trim

        htblA.Item(strSessVarGuest + strVar1) = "`" & htblA.Item(strSessVarGuest + strVar1)
        htblA.Item(strSessVarGuest + strVar2) = "`" & htblA.Item(strSessVarGuest + strVar2)

        Return (combinedvalue)
    End Function

    Protected Sub cmdBack_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdBack.Click 'Back to Previous page

        Dim l_strPath As String

        If Session("GuestNo") <= 1 Then
            Session("State") = ""
            l_strPath = "Donations_Who.aspx"
        Else
            Session("GuestNo") = Val(Session("GuestNo")) - 1
            l_strPath = "Donations_Products.aspx"
        End If
        Response.Redirect(l_strPath)
    End Sub

    Public Sub PutInTestData()
        If Not Val(Session("GuestNo")) > 1 Then
            ' the next lines put stuff in the contact for testing.

            Me.txtFirstName.Text = "Donate"
            Me.txtLastName.Text = "Tester"
            Me.txtChurch.Text = "COG"
            Me.txtAddr1.Text = "100 Sample Street"
            Me.txtAddr2.Text = "Apt. 5Donate"
            Me.txtCity.Text = "Springfield"
            Me.txtState.Text = "IL"
            Me.txtZip.Text = "12345"
            Me.txtEMail.Text = "donor@mail.example"
            Me.txtPhone.Text = "555-555-0100"
            Me.txtAmount.Text = "23.45"
            Me.txtDonateTo.Text = "Sample Recipient"

        End If
    End Sub

    Protected Sub cmdTest_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdTest.Click

        Call PutInTestData()
    End Sub

    Public Function ValidateContactInfo() As String
        Dim l_obj As Object
        Dim k, l_strRow As Integer
        Dim l_strCRow() As String
        Dim l_strRet As String = ""
        Dim l_strControl As String
        Dim l_strMesg As String = ""

        ' All the required fields must be in the form require(ReqName1,ReqName2,...)
        '   where ReqName is the Sessions Variables like "Var2_cgenr-LastName"

        l_strCRow = Split(Me.m_strValidateRows, ",")

        For l_strRow = 0 To l_strCRow.Length - 1
            k = InStr(l_strCRow(l_strRow), "(")  'just the control portion of the row (before the parenthises)
            If k > 0 Then
                l_strControl = Trim((Left(l_strCRow(l_strRow), k - 1)))
                l_obj = FindControl(l_strControl)
                If l_obj Is Nothing Then
                    MesgBox("Required bad control: " + l_strControl + "  in " + Me.m_strValidateRows)
                ElseIf l_obj.text = "" Then
                    l_strRet = l_strRet + TextBetween(l_strCRow(l_strRow), "(", ")", False) + ", "  ' IT IS REQUIRED, SO TELL THEM TO FILL IT IN.
                End If
            Else
                MesgBox("VC, Required missing '(', needs to look like: Required1: txtFirstName(first name), txtLastName(last name)," & vbCrLf & l_strRow & " {" & m_strValidateRows & "}")
            End If
        Next l_strRow

        If l_strRet = "" Then
            l_strMesg = ""  'No Value missing
        Else
            l_strMesg = "Please make an entry for " + Microsoft.VisualBasic.Left(l_strRet, Len(l_strRet) - 2) 'whatever fields was not filled in.
        End If
        Return l_strMesg

    End Function
    Public Sub SetVELRIVIATestingCookie(CookieName As String, l_strWhat As String)
        Dim l_strMesg As String
        Dim VELRIVIATestingCookie As New HttpCookie(CookieName)
        l_strMesg = ""

        l_strWhat = l_strWhat.ToUpper()

        VELRIVIATestingCookie = Request.Cookies(CookieName)

        If VELRIVIATestingCookie Is Nothing Then ' see if there already is a cookie
            If l_strWhat.ToUpper() = "ON" Or l_strWhat.ToUpper() = "TRUE" Or l_strWhat.ToUpper() = "OFF" Or l_strWhat.ToUpper() = "FALSE" Then ' is there
                ' if there isn't one then create one.
                VELRIVIATestingCookie = New HttpCookie(CookieName)
                VELRIVIATestingCookie.Value = "haha"
                Response.Cookies.Add(VELRIVIATestingCookie)
            End If
            l_strMesg = "ERP Cookie does not exist"
        Else
            l_strMesg = "ERP Cookie is currently set to [" + VELRIVIATestingCookie.Value + "]"
        End If

        If l_strWhat.ToUpper() = "ON" Or l_strWhat.ToUpper() = "TRUE" Then
            VELRIVIATestingCookie.Value = "TRUE"
            VELRIVIATestingCookie.Expires = DateTime.MaxValue
            Response.Cookies.Set(VELRIVIATestingCookie)
            l_strMesg = "ERP Cookie will be TRUE"
            If CookieName.ToUpper() = "ERP-DMATESTING" Then
                Session("VELRIVIATesting") = "True"
            ElseIf CookieName.ToUpper() = "ERPTESTBUTTONS" Then
                Session("ERPTestButtons") = "True"
            End If
        End If

        If l_strWhat.ToUpper() = "OFF" Or l_strWhat.ToUpper() = "FALSE" Then
            VELRIVIATestingCookie.Value = "FALSE"
            VELRIVIATestingCookie.Expires = CDate("01/01/2020")
            Response.Cookies.Set(VELRIVIATestingCookie)
            l_strMesg = "ERP Cookie will be FALSE"
            If CookieName.ToUpper() = "ERP-DMATESTING" Then
                Session("VELRIVIATesting") = "False"
            ElseIf CookieName.ToUpper() = "ERPTESTBUTTONS" Then
                Session("ERPTestButtons") = "False"
            End If
        End If

        Call MesgBox("COOKIE " + CookieName + ": " + l_strMesg)

    End Sub

End Class
