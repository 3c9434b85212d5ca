Imports System
Imports System.Configuration
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.web.UI.HtmlControls
Imports System.Xml
Imports Telerik.Web.UI
Imports System.Activator
Imports System.Web.UI.ControlCollection
Imports CommonSystem
Imports System.Collections

Partial Class InvoicePmt_TreeView
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' This is the scan cursor into m_strXmlTree. It is reset to 1 at the start of each sum.
    ''' </summary>
    Dim m_intXmlTreePostion As Integer
    Dim m_strXmlTree As String

    ''' <summary>
    ''' Keys are "ID^description^ClientID^" and values are the amounts. It is rebuilt on every sum.
    ''' </summary>
    Dim m_arlDonations As New SortedList         '   pack all entered into an Arraylist for use in Email
    ''' <summary>
    ''' This holds the list saved from an earlier visit. It is only filled on a non-postback load.
    ''' </summary>
    Dim m_arlDonationsB As New SortedList         '   because arln used as cross page variable we need to use a local variable in FM to traverse 
    Dim sys As CommonSystem.clsSystem = Nothing


    ''' <summary>
    ''' Init runs before Load, so the tree string is ready before FM scans it.
    ''' </summary>
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        ' Here is how you could (theoretically) "hard-load" a treeview
        ' These lines . . .
        '.. . . load an XmlDocument with the "static" Xml file
        '.. . .convert today's treeview information (FROM PURE ASP.NET CONTROL)to an XML string
        '.. . . 'dump' the static information and 'paste' the information from SOFO so that
        ''.. .it can eventually be retrieved in FM by 
        Dim xmlDoc As New XmlDocument()

        If Not IsPostBack Then
            RadTreeView1.LoadContentFile("xml\DonationTree.xml")         ' on page exit we will write to XmlFileName
        End If

        ' An unset session key also passes this test, so the first request of a session reads the
        ' file.
        If Session("xmlTreeString") = "" Then                                   ' transition between Telerik and Pure ASP.NET Treeview
            xmlDoc.Load(Server.MapPath("xml\DonationTree.xml"))
            ' The string is cached for the session. Edits to the file during a session change the
            ' tree but not this string, and the ID scan then falls out of step.
            m_strXmlTree = xmlDoc.InnerXml                                      'here is the full normal tree with bold fonts
            Session("xmlTreeString") = m_strXmlTree                              'on exit this session variable in our global module activated by a Global Variable (for Telerik Event)
        Else
            m_strXmlTree = Session("xmlTreeString")                             'or the "normal" tree has already been modified to control bold fonts
        End If

        '---------------------------------------------------------------
        ' attempt for tightened code in SOFO
        '---------------------------------------------------------------
        sys = New CommonSystem.clsSystem                             'allocate memory. 
        ' This needs sys to be created first, since it reads and sets members of sys.
        InitializeCommonDB()


        ' set a common text up so instructions are fran choosable
        Events_Utility.GetCustomTextFromTable(sys, "R4W_Donations_Entry", Me)   ' help windows come 'built up'

    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        If Page.IsPostBack Then
            FM(Nothing, Nothing)
        Else
            ' With no saved list, FM does not run, and the totals stay blank until the first
            ' postback.
            If Not Session("DonationArray") Is Nothing Then
                ' look at that you can pass a hashtable as cookie, or session, or cross-page
                ' .. . is you do not result into a string, or SESSION EVEN.
                m_arlDonationsB = Session("DonationArray")                  'local variable so we don't trouble FM with saves of enter information. . .  
                FM(Nothing, Nothing)
                ' FM has just stored its own list under this key. Refilled boxes are summed but
                ' not added to that list, so the session holds no donations until the next
                ' postback reads the boxes again.
                Session("DonationArray") = Nothing                       ' dump sessionarrylist into a local variable and free up session(var

            End If
        End If

    End Sub

    Sub FM(ByVal sender As Object, ByVal e As System.EventArgs)

        ' yes we actually write the sum of these boxes into the textbox so one can click on it and see a total
        ' a huge application might use Session("") variables
        'But a simple application might use this easy method of posting a total to the textbox which a client can retrieve

        txtTotalSoFar.Text = SumAndSessionAllTextBoxes()
        txtTotalSoFar2.Text = txtTotalSoFar.Text
        ' This depends on MyVal reading the "$ #,##0.00" text written by
        ' SumAndSessionAllTextBoxes. A pledge of 100 with a total of "$ 75.00" gives "25.00". A
        ' total of "$ 120.00" gives "-20.00".
        txtRemaining.Text = Format(MyVal(txtDonationTotalAmt.Text) - MyVal(txtTotalSoFar.Text), "#,##0.00")

    End Sub

    Function SumAndSessionAllTextBoxes() As String

        ' InStr needs a start of 1 or more. A start of 0 raises an error on the first search.
        m_intXmlTreePostion = 1 ' by setting initial starting point at 1, first loop in sumalltxbostyou get below m_strMytreepositino=0 and dont stick
        ' This runs twice when Go To Payment is pressed: once from Page_Load and once from the
        ' click handler. Without the Clear, the second pass would add keys that already exist, and
        ' SortedList.Add throws on a duplicate key.
        m_arlDonations.Clear()      ' yes reset the sortlist or it accumulates all clicks
        SumAndSessionAllTextBoxes = ""

        Dim x As Single
        Dim strX As String

        ' yes we could stuff this variable in the session if we wanted to use it elsewhere
        Dim theTree As RadTreeView = FindControl("RadTreeView1")

        x = SumAllTextboxesUnder(theTree.Controls)

        ' For example, 1234.5 becomes "$ 1,234.50".
        strX = Format(x, "$ #,##0.00")

        Session("DonationArray") = m_arlDonations           'THE KEY multidimensional collection of items clicked to be paid
        Session("FinalAmount") = x

        SumAndSessionAllTextBoxes = strX
    End Function

    Function SumAllTextboxesUnder(ByVal ctrlsA As ControlCollection) As Single
        Dim txtA As TextBox
        Dim ctrlA As Object
        Dim strXmlItemId As String              ' ID of item within XML file (Treeview)
        Dim strNewKey As String
        Dim strDescription As String
        Dim intX As Integer
        Dim rndA As RadTreeNode

        SumAllTextboxesUnder = 0

        For Each ctrlA In ctrlsA
            ' Controls are matched by type name. A matched control's children are never searched,
            ' and it is cast to a WebControls TextBox.
            If InStr(ctrlA.GetType.ToString, "TextBox") > 0 Then     'TEXTBOXS MUST BE 1RST ELEMENT OF TREEVIEW Template
                '.. . in these cases we are only concerned with the NUMBER IN THE TEXTBOX         
                txtA = ctrlA
                ' Each amount box takes the next ` ID="` in the cached tree string, and the 5
                ' skips those five characters to land on the first character of the value. So the
                ' boxes and the ID attributes must match one to one, in the same order. If no
                ' further ID is found, InStr returns 0 and the position becomes 5.
                m_intXmlTreePostion = InStr(m_intXmlTreePostion, m_strXmlTree, " ID=" & _
                   Chr(34)) + 5


                ' Any nonzero amount converts to True, so a negative amount is also summed and
                ' stored. Zero goes to the refill branch.
                If MyVal(txtA.Text) Then              ' If text box has a value to keep then point it to an item
                    SumAllTextboxesUnder = SumAllTextboxesUnder + MyVal(ctrlA.Text)  ' PLUS KEY to calculate the Total in additional charges box

                    ' alternate method. . .find next closing punctuation and use that as ID
                    intX = InStr(m_intXmlTreePostion, m_strXmlTree, Chr(34))                     ' our key sortlist variables, the reference (ID) and the description 
                    ' This takes the text between the ID start and the next quote. For ` ID="A1"`
                    ' it gives "A1".
                    strXmlItemId = Mid(m_strXmlTree, m_intXmlTreePostion, intX - m_intXmlTreePostion)   ' the ID (xml id that is)
                    rndA = txtA.Parent                                                          ' the Node which stores the textfield and label ("Description")
                    ' The node template must put the description Label at index 2. Any other
                    ' control there fails the cast.
                    strDescription = CType(rndA.Controls(2), Label).Text
                    rndA = rndA.Parent                                                          ' the node, a node specfic name (our ID), shich contains the "Description" label
                    strDescription = rndA.Text & " | " & Trim(strDescription)                   ' the nodename will contain the node one step above (supername)
                    ' The grandparent's text is added only below root level, so a description
                    ' holds at most three levels, e.g. "Cause | Campaign | Item".
                    If rndA.Parent.GetType().Name = "RadTreeNode" Then                          'but if there is a supername, remember it ONLY CONTAIN NAME
                        rndA = rndA.Parent
                        strDescription = rndA.Text & " | " & strDescription                     ' the nodename will contain the node one step above (supername)
                    End If
                    strDescription = Replace(strDescription, "&nbsp ", "")                      ' our tree is empty ,drop out unwanted characters

                    strXmlItemId = Replace(strXmlItemId, ",", "^")                              ' Telerik doesnt like commas in ID but SHOCKINGLY doesn't like vertical lines either. Use'^
                    ' The key is "ID^description^ClientID^". Because the ClientID is part of the
                    ' key, two boxes never collide even when their ID and description are the
                    ' same.
                    strNewKey = strXmlItemId & "^" & strDescription & "^" & txtA.ClientID & "^"
                    ' Store a) xmlItemID which directly points to XML file. . ..
                    '       b) The description which named the item so that the value under which it is filed need not be in the AMOUNT box.
                    '       c) ClientID(). . IT DOES NOT include MASTER: the name or ID attributes will include "MasterPageName:..... RadTreeView:...TxtBox" etc.
                    '       ghosts of ancestors parents until you write a loop to pick up the beginning
                    m_arlDonations.Add(strNewKey, MyVal(ctrlA.Text)) ' yes using clientID as our key.

                Else           ' If text box is empty on this button push, then see (from an earlier)
                    ' This list is filled only on the first, non-postback load, so boxes are
                    ' refilled only on that pass.
                    If m_arlDonationsB.Count > 0 Then
                        FillTextWithPriorDonation(txtA)                             'if necessary fill textbox with previous input 
                        SumAllTextboxesUnder = SumAllTextboxesUnder + MyVal(txtA.Text)
                    End If
                End If
            ElseIf ctrlA.controls.count > 0 Then
                ' The walk is depth-first in control order. This order is what lines up the boxes
                ' with the ID attributes of the XML string.
                SumAllTextboxesUnder = SumAllTextboxesUnder + SumAllTextboxesUnder(ctrlA.controls)   ' LOOP IN HERE
            End If
        Next

    End Function

    Sub FillTextWithPriorDonation(ByRef txtA As TextBox)
        ' we solve the problem of finding the ControlID partially within the Key in the sortlist 
        '   a) not knowing where the ID will be and
        '   b) instr defaults to finding the first ocurrance of pointer

        ' copies amount from a prior donation
        ' if a visitor backs into page and returns, they appropriately've had an opportinuity to 'back into 
        ' the prior page to correct an error. When the return back to this page, ideally we don't want to make them
        ' to have to do it again.

        Dim strX As String
        Dim intX As Integer

        ' The carets make only a whole ClientID match. "Txt_1" then does not match inside
        ' "Txt_12".
        strX = "^" & txtA.ClientID & "^"

        For intX = 0 To m_arlDonationsB.Count - 1
            ' The item ID always comes before the ClientID in the key, so a real match starts
            ' after position 1. Only the first match is used.
            If InStr(m_arlDonationsB.Keys(intX), strX) > 1 Then
                txtA.Text = Format(m_arlDonationsB.Values(intX), "#,##0.00")
                Exit For
            End If
        Next intX

    End Sub

    Protected Sub cmdLoadXML_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLoadXML.Click

        ' Here is how you could (theoretically) "hard-load" a treeview
        ' These lines . . .
        '.. . . load an XmlDocument with the "static" Xml file
        '.. . .convert today's treeview information (FROM PURE ASP.NET CONTROL)to an XML string
        '.. . . 'dump' the static information and 'paste' the information from SOFO so that
        ''.. .it can eventually be retrieved in FM by 
        Dim xmlDoc As New XmlDocument()

        ' This reloads the tree from the file, but keeps the session's cached string if one
        ' exists.
        RadTreeView1.LoadContentFile("xml\DonationTree.xml")         ' on page exit we will write to XmlFileName

        If Session("xmlTreeString") = "" Then                                   ' transition between Telerik and Pure ASP.NET Treeview
            xmlDoc.Load(Server.MapPath("xml\DonationTree.xml"))
            m_strXmlTree = xmlDoc.InnerXml
            Session("xmlTreeString") = m_strXmlTree                              'on exit this session variable in our global module activated by a Global Variable (for Telerik Event)
        Else
            m_strXmlTree = Session("xmlTreeString")
        End If


    End Sub

    Public Sub RadTreeView1_Template(ByVal sender As Object, ByVal e As Telerik.Web.UI.RadTreeNodeEventArgs) Handles RadTreeView1.TemplateNeeded

        Dim Xvalue As String
        Dim Xcount As Integer
        Xvalue = e.Node.Value
        Xcount = e.Node.Nodes.Count
        ' Only leaf nodes get the template, so only leaves carry amount boxes and ID-scanned
        ' entries.
        If Xcount = 0 Then
            SomeText = (e.Node.Text)
            SomeNode = (e.Node)
            Dim objCHNT = New ChildNodeTemplate()
            e.Node.NodeTemplate = objCHNT
        End If


    End Sub


    Protected Sub cmdGoToPayment_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdGoToPayment.Click, cmdGoToPayment2.Click
        Dim strPage As String

        ' Page_Load has already run FM on this postback, so the total label reflects the boxes as
        ' posted.
        If MyVal(txtTotalSoFar.Text) > 0 Then
            SumAndSessionAllTextBoxes()
            ' The price is read after the recount above. Response.Redirect then ends this
            ' response.
            Session("FinalPrice") = MyVal(txtTotalSoFar.Text)
            strPage = "..\Events\Events_Payment.aspx"   ' to DEMO how to call React4Windows payment page
            Response.Redirect(strPage)
        Else
            lblPleaseEnterSomething.Visible = True
        End If

    End Sub

    Protected Sub cmdBack_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdBack.Click


        Dim strPage As String

        strPage = "Donations_Start.aspx"
        Response.Redirect(strPage)

    End Sub

    Sub InitializeCommonDB()


        ResultsCommon.SetCommonDBConnection(sys, sys.objCommonDB, sys.objRefCommonDB, False)     ' connect to common database 



        ' ------> BEGIN parameter dependant code


        '   COULD HAVE g_blnQueryBuilder set to Page.Session("LIC_OptionsPack")
        sys.WebParent = Me
        sys.g_blnQueryBuilder = sys.LIC_OptionsPack

        '.. . .objSecurity object
        sys.objSecurity = New CommonSystem.clsSecurity
        'Set the CommonDB
        sys.objSecurity.objCommonDB = sys.objCommonDB
        sys.objCommonDB.ContinuousConnection = False        ' prevents close error post datareader


    End Sub

    Sub LoadTreeControlWithSessionData()

        Dim M As Object                     ' actually this shoudl be a mixd collectin KV of two values, a string (the XML ID) and a value (the amount paid)
        Dim dblAmt As Double
        Dim strKey As String
        Dim strValue As String
        Dim strDonationAccount() As String
        Dim dictEnum As IDictionaryEnumerator

        ' SortedList enumerates in key order, so entries come out ordered by item ID first.
        dictEnum = m_arlDonations.GetEnumerator()          ' BECAUSE DICTIONARY ARE SoFRIGGIN' JUST WONDERFUL

        While dictEnum.MoveNext

            M = dictEnum.Current
            dblAmt = M.value                '  our meaningful (amount) data is in PAY (index) of the collections

            'THE KEY THING is the sorted list is sorted be Key, the unique identifier. . . i.e. the XML ID
            ' THINK of this! an XML document has a RECORDSET of RECORDS with each RECORD identified with a UNIQUE ID (value)
            ' so this list which is sorted into the scnding sequence of the original XML document is EASILY connected back to
            ' our treeview document.

            '   our list has ONLY DONATIONS in it in order. 
            '       - so if our AMOUNT textboxes are under a group we'll have a sequence of text and amounts.
            '       - this means when we connect each AMOUNT back to our InvoicePmt_TreeView we DON'T NEED to do RECORD
            '         COMPARE COUNTING but can identify breaks in the sequence of data and develop the superior/subordinate
            '         relationship between a specific AMOUNT and its governing Text. 

            ' In addition to sequence of data and manageable record counting, this method does not generate a PRIMARY ID between on node
            'because RecordCounting thru a sorted XML record does not REQUIRE one. We do see, in the code we now have, a custom ID to
            'connect the text save for the amount box,

            'GET INFO FROM KEY OR VALUE OF sortLIST
            ' a reliable way to do this would be compose the KEY into VALUE items which point BACK into the treeview

            ' because the FID FILED element of the AMOUNT textbox is 
            ' itself a way.... it contains within itself the custom ID which identifies its particular node of the XML file
            'so we can recontantiate tree left at opportunity 1 from this site and at Store time in FM....

            strKey = M.key                      ' both description and ID are stored together in KEY
            strDonationAccount = strKey.Split("^")
            strValue = strDonationAccount(strDonationAccount.Length - 2)        ' again the textbox clientID (the ID of the radNode) '"TxtNumber_01"
        End While
    End Sub

End Class
