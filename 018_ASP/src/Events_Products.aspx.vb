' Builds a per-guest product selection page for an event. During Init it connects the shared
' clsSystem context to the common database, applies the event's stylesheet, image and optional
' welcome text, then fills tblProductsList with one row per event product and re-checks the
' products this guest chose earlier. CmdGo_Click saves the selected rows into a SortedList held in
' session under the guest number, then sends the user to the next guest's contact page or to the
' review page. Saving and restoring must agree on table row indexes, cell positions and the key
' format, which is C, the guest number, _I and a four-digit row number.
Imports System.Web
Imports System.Web.Security
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports CommonSystem
Imports CommonDBLayer

Partial Public Class Events_Events_Products
    Inherits System.Web.UI.Page

    Protected WithEvents FinalStyle As System.Web.UI.HtmlControls.HtmlLink
    Protected WithEvents Head1 As System.Web.UI.HtmlControls.HtmlHead
    Protected WithEvents imgEvent As System.Web.UI.WebControls.Image
    Protected WithEvents lblWelcome As System.Web.UI.WebControls.Label
    Protected WithEvents CBProd1 As System.Web.UI.WebControls.CheckBox
    Protected WithEvents txtTest As System.Web.UI.WebControls.TableRow
    Protected WithEvents tblProductsList As System.Web.UI.WebControls.Table
    Protected WithEvents CmdGo As System.Web.UI.WebControls.Button
    Protected WithEvents lblMsg As System.Web.UI.WebControls.Label
    Protected WithEvents cmdBack As System.Web.UI.WebControls.Button
    Protected WithEvents cmdTest As System.Web.UI.WebControls.Button
    Protected WithEvents form1 As System.Web.UI.HtmlControls.HtmlForm

    ''' <summary>
    ''' Welcome text for this request. It stays empty unless SetStyleSheetAndImage finds a
    ''' lblWelcome override, and in that case Page_Init uses the override instead of the label's
    ''' markup text.
    ''' </summary>
    Public EVENT_WELCOME As String = String.Empty
    Public GUEST_NUMBER As Integer '2021.09.06
    ''' <summary>
    ''' Shared context that holds the database connection and security object. Page_Init creates it
    ''' before any query runs.
    ''' </summary>
    Public sys As clsSystem = Nothing

    Protected Sub Page_Init(sender As Object, e As System.EventArgs) Handles Me.Init
        sys = New clsSystem
        Call Me.InitializeCommonDB()

        Dim strStyleSheet As String
        ' SetStyleSheetAndImage must run after InitializeCommonDB because it queries through
        ' sys.objCommonDB. It must also run before the EVENT_WELCOME check, so a stylesheet
        ' override wins over the label text. Product rows are built here in Init, and checkbox IDs
        ' stay stable so posted values can map back to the same controls.
        strStyleSheet = Me.SetStyleSheetAndImage

        'I do not like this functionality, but, really just a band-aid, Welcome [guestNo], [name]

        'Need a way to save/restore custom welcome message to customer
        Call LoadMyControls()
        If EVENT_WELCOME = "" Then 'Only set first time
            EVENT_WELCOME = CType(FindControl("lblWelcome"), Label).Text
        End If

        '2021.09.06
        'Welcome [guestNo], [name]    was   Welcome all guest numbers and names
        EVENT_WELCOME = Left(EVENT_WELCOME, InStrRev(" " & EVENT_WELCOME, " ") - 1) & " " & HttpUtility.HtmlEncode(Trim(Session("GuestNo") & ", " & Session("GuestName")))
        ' The line above drops the last word of the base text and appends the HTML-encoded guest
        ' number and name. For example, with base text Welcome Guest, GuestNo 2 and GuestName Ann,
        ' InStrRev on the padded text returns 9 and Left keeps 8 characters, giving Welcome 2,
        ' Ann. A base text with no space gives an empty prefix, so the result is a space followed
        ' by 2, Ann.
        CType(FindControl("lblWelcome"), Label).Text = EVENT_WELCOME


    End Sub
    Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

    Protected Sub CmdGo_Click(sender As Object, e As EventArgs) Handles CmdGo.Click
        Dim strNextPage As String = ""

        Call ResultsCommon.SetLicensingValues(sys)


        Session("InfoPortal") = "true"
        Session("LoggedIn") = "true"


        'Save products for this guest into session
        Call SaveDataIntoSession()


        'If edit, then go back to the review page.
        If Session("EditState") = "EDIT_" & Trim(Session("GuestNo")) Then
            ' Editing one guest goes straight back to review without advancing GuestNo.
            strNextPage = "Events_Review2.aspx"
        Else
            ' For example, GuestNo 2 with NoOfGuests 3 sets GuestNo to 3 and opens the contact
            ' page, while GuestNo 3 of 3 goes to review. Val gives 0 for a missing NoOfGuests,
            ' which sends every guest to review.
            If Val(Session("GuestNo")) >= Val(Session("NoOfGuests")) Then
                strNextPage = "Events_Review2.aspx"
            Else
                'increment the guest number
                Session("GuestNo") = Trim(Val(Session("GuestNo")) + 1)
                strNextPage = "Events_Contact.aspx"
            End If
        End If

        ' Response.Redirect with only a URL ends the current response, so nothing after this line
        ' runs.
        Response.Redirect(strNextPage)
    End Sub


    ''' <summary>
    ''' Must run before any OpenDataSet call on this page. The security object is given the same
    ''' objCommonDB instance, so both work through one database object.
    ''' </summary>
    Sub InitializeCommonDB()
        Call ResultsCommon.SetCommonDBConnection(sys, sys.objCommonDB, sys.objRefCommonDB, False)
        sys.WebParent = Me
        sys.g_blnQueryBuilder = sys.LIC_OptionsPack
        sys.objSecurity = New clsSecurity
        sys.objSecurity.objCommonDB = sys.objCommonDB
        sys.objCommonDB.ContinuousConnection = False
    End Sub

    ''' <summary>
    ''' Adds one table row per event product with a checkbox, fixed Yes text or nothing in the first
    ''' cell, then checks the boxes whose saved quantity for this guest is non-zero.
    ''' </summary>
    Public Sub LoadMyControls()
        Dim intFreeBuyX As Integer
        Dim intFreeGetY As Integer
        Dim sngPrice As Single
        Dim strPrice As String
        Dim dsGetProducts As DataSet = Nothing
        Dim strEventCode As String = Session("EventCode")
        Dim strCommand As String

        'Changed to use ResultsProducts
        strCommand = "Select Results_ERP_Products.ProductCode as ThisProdCode, Results_ERP_Products.*, Results_Products.* "
        ' ThisProdCode is aliased because both joined tables have a ProductCode column. Only
        ' products present in both tables appear, ordered by DisplayOrder.
        strCommand = strCommand & "from Results_ERP_Products "
        strCommand = strCommand & "Inner Join Results_Products on Results_ERP_Products.ProductCode = Results_Products.ProductCode "
        strCommand = strCommand & "Where Results_ERP_Products.EventCode = " & SQLString(strEventCode) & " "
        strCommand = strCommand & "Order By Results_ERP_Products.DisplayOrder"
        sys.objCommonDB.OpenDataSet(strCommand, dsGetProducts, "hi")
        ' With no products the method stops before touching the table, so no rows are added or
        ' restored.
        If dsGetProducts.Tables(0).Rows.Count = 0 Then
            Call MesgBox("You need to put in at least one product for this event (" & strEventCode & "), and it must match a product in the Products table")
            Exit Sub
        End If

        Dim tblList As Table = CType(FindControl("tblProductsList"), Table)
        ' Hides whichever row is last in the table before the product rows are appended.
        tblList.Rows(tblList.Rows.Count - 1).Visible = False

        Dim rowFreeProd As Integer = 0
        For rowPointer As Integer = rowFreeProd To dsGetProducts.Tables(0).Rows.Count - 1
            Dim row As TableRow
            Dim cbpurchaseRow As CheckBox = New CheckBox
            Dim cellMustPurchaseHidden As TableCell = New TableCell
            Dim cellThisProduct As TableCell = New TableCell
            Dim cellThisDescription As TableCell = New TableCell
            Dim cellThisPrice As TableCell = New TableCell
            Dim cellThisNotes As TableCell = New TableCell
            ' IDs follow data row order, so the first product gets cbox1. Rebuilding them
            ' identically on each request lets posted checkbox values reach the same controls.
            cbpurchaseRow.ID = "cbox" & Trim(CStr(rowPointer + 1))
            row = New TableRow
            With dsGetProducts.Tables(0).Rows(rowPointer)
                sngPrice = .Item("Price")
                ' A non-zero override replaces Price. For example, Price 12 with override 9.5
                ' shows $9.50.
                If NullZ(.Item("OverrideRegularPrice")) <> 0 Then sngPrice = .Item("OverrideRegularPrice")
                strPrice = "$" & Format(sngPrice, "#,##0.00")

                intFreeBuyX = NullZ(.Item("BuyX"))
                intFreeGetY = NullZ(.Item("GetYFree"))
                ' Free offers apply only from the second guest on, and IsItFree decides using the
                ' guest number and the buy and get counts. The struck-through HTML price is the
                ' text that SaveDataIntoSession later stores.
                If intFreeBuyX > 0 And Session("GuestNo") > 1 Then
                    If IsItFree(Session("GuestNo"), .Item("ThisProdCode"), intFreeBuyX, intFreeGetY) = True Then
                        strPrice = "<s>" & strPrice & "</s><br />FREE!"
                    End If
                End If

                ' The first cell decides selectability. MustPurchase puts the text Yes there and
                ' is always saved as selected. CanNotPurchase leaves it blank and clears the
                ' price, so it is never saved. Every other product gets a checkbox.
                If NullB(.Item("MustPurchase")).ToUpper = "Y" Then
                    cellMustPurchaseHidden.Text = "Yes"
                ElseIf NullB(.Item("CanNotPurchase")).ToUpper = "Y" Then
                    cellMustPurchaseHidden.Text = ""
                    strPrice = ""
                Else
                    cellMustPurchaseHidden.Controls.Add(cbpurchaseRow)
                End If


                cellThisProduct.Text = NullB(.Item("ThisProdCode"))
                cellThisDescription.Text = NullB(.Item("ProductDescription"))
                ' Notes replace the visible description only when DisplayNotesOrDescription is N
                ' and Notes is non-empty. The hidden fifth cell keeps ProductDescription either
                ' way.
                If NullB(.Item("DisplayNotesOrDescription")) = "N" And NullB(.Item("Notes")) <> "" Then
                    cellThisDescription.Text = NullB(.Item("Notes"))
                End If
                cellThisNotes.Text = NullB(.Item("ProductDescription"))

                cellThisPrice.Text = strPrice


                cellMustPurchaseHidden.CssClass = "frmPCell"
                cellThisProduct.CssClass = "frmPCell"
                cellThisDescription.CssClass = "frmPCell"
                cellThisPrice.CssClass = "frmPCost"
                cellThisNotes.Visible = False

                ' SaveDataIntoSession relies on this cell order: 0 is the selection, 1 the product
                ' code, 3 the price and 4 the hidden description.
                row.Cells.Add(cellMustPurchaseHidden)
                row.Cells.Add(cellThisProduct)
                row.Cells.Add(cellThisDescription)
                row.Cells.Add(cellThisPrice)
                row.Cells.Add(cellThisNotes)
                row.ViewStateMode = ViewStateMode.Enabled
                row.EnableViewState = True
                row.CssClass = "productsTableRow"


                tblList.Rows.Add(row)
            End With

        Next rowPointer

        'Retrieve products already selected in session
        Dim listOfProductsSelected As SortedList = New SortedList
        Dim prodGuestHeader As String
        prodGuestHeader = "Prod_" & Trim(Session("GuestNo")) & "_"
        If Not Session(prodGuestHeader) Is Nothing Then
            listOfProductsSelected = Session(prodGuestHeader)
        End If
        Dim sessionItem As String
        Dim tablecell As TableCell
        Dim checkboxAsControl As CheckBox
        ' Keys use table row indexes, matching SaveDataIntoSession, and row 0 is skipped. For
        ' example, guest 2 at row 3 gives C2_I0003, and row 12 gives C2_I0012 because Right keeps
        ' four characters.
        For rowPointer As Integer = 1 To (tblProductsList.Rows.Count - 1)
            sessionItem = "C" & Session("GuestNo") & "_I" & Right("000" & Trim(rowPointer), 4)
            ' The text between ^ and { is the saved quantity, and a non-zero value means the
            ' product was chosen before. Rows without a checkbox are left unchanged.
            If Val(TextBetween(listOfProductsSelected(sessionItem), "^", "{", False)) <> 0 Then
                tablecell = tblProductsList.Rows(rowPointer).Cells(0)
                If tablecell.Controls.Count > 0 Then
                    checkboxAsControl = CType(tablecell.Controls(0), CheckBox)
                    checkboxAsControl.Checked = True
                End If
            End If
        Next rowPointer


    End Sub


    ''' <summary>
    ''' Reads the event row, sets the stylesheet link and product image, and may fill EVENT_WELCOME.
    ''' It returns the stylesheet's .ProductsCustomText text, or an empty string when the event is
    ''' not found.
    ''' </summary>
    Function SetStyleSheetAndImage() As String
        Dim strStyleSheet As String
        Dim strImageFileName As String
        Dim dsGetEvents As DataSet = Nothing
        Dim strCommand As String
        Dim strCustomText As String
        Dim strOverrideWelcome As String
        SetStyleSheetAndImage = ""

        strCommand = "Select * from Results_ERP_Events where EventCode = " & SQLString(CStr(Session("EventCode")))
        sys.objCommonDB.OpenDataSet(strCommand, dsGetEvents, "hi")

        ' For an unknown event this clears the stylesheet link and leaves the image and welcome
        ' text unchanged.
        If dsGetEvents.Tables(0).Rows.Count = 0 Then
            CType(Me.FindControl("FinalStyle"), HtmlControls.HtmlLink).Href = ""
            Exit Function
        End If
        With dsGetEvents.Tables(0).Rows(0)
            strStyleSheet = NullB(.Item("CSSFileName"))
            If strStyleSheet <> "" Then
                ' A name containing a backslash or slash is used as given; any other name is taken from the
                ' Events folder.
                If InStr(strStyleSheet, "\") = 0 And InStr(strStyleSheet, "/") = 0 Then
                    strStyleSheet = "../Events/StyleSheets/" & strStyleSheet
                End If
            End If
            CType(Me.FindControl("FinalStyle"), HtmlControls.HtmlLink).Href = strStyleSheet

            strImageFileName = Trim(NullB(.Item("ProductsImageFileName")))
            If strImageFileName <> "" Then
                ' Only a backslash is checked here, so a name such as img/a.png still gets the
                ' ~/Events/Images/ prefix. The stylesheet rule above also checks for a forward
                ' slash.
                If InStr(strImageFileName, "\") = 0 Then
                    strImageFileName = "~/Events/Images/" & strImageFileName
                End If
            End If
            If strImageFileName <> "" Then
                CType(Me.FindControl("imgEvent"), System.Web.UI.WebControls.Image).ImageUrl = strImageFileName
            End If

            'Get custom text
            strCustomText = GetCustomTextFromCSS(strStyleSheet, ".ProductsCustomText")
            ' The custom text is read from the resolved stylesheet path, which may be empty.
            SetStyleSheetAndImage = strCustomText
            If strCustomText <> "" Then
                ' A line such as lblWelcome: Hello sets EVENT_WELCOME to the trimmed text before
                ' the next CRLF.
                strOverrideWelcome = Trim(TextBetween(strCustomText, "lblWelcome:", vbCrLf, False))
                If strOverrideWelcome <> "" Then EVENT_WELCOME = strOverrideWelcome
            End If
        End With

    End Function


#Region "Save session data"

    ''' <summary>
    ''' This saves the data into the sorted list session table under prod_ guestnumber _
    ''' </summary>
    Function SaveDataIntoSession() As Boolean
        Dim tableCell As TableCell
        Dim checkboxAsControl As CheckBox
        Dim chkField As Boolean
        Dim strIName As String
        Dim strIValues As String
        Dim intQuantity As Integer
        'Create a sorted list of products selected and store it in session.

        Dim listOfProductsSelected As SortedList = New SortedList
        Dim rowPointer As Integer
        Dim prodGuestHeader As String
        Dim anyProductsSelected As Boolean = False
        For rowPointer = 1 To (tblProductsList.Rows.Count - 1)
            tableCell = tblProductsList.Rows(rowPointer).Cells(0)
            If tableCell.Controls.Count > 0 Then 'the first cell contains either a check box or the text "yes"
                checkboxAsControl = CType(tableCell.Controls(0), CheckBox)
                chkField = checkboxAsControl.Checked
            Else
                ' A cell without a checkbox counts as selected only when its text starts with Y,
                ' which is the MustPurchase Yes text. CanNotPurchase cells are blank.
                chkField = (Left(tableCell.Text, 1).ToUpper = "Y")
            End If
            If chkField = True Then 'add to list
                anyProductsSelected = True
                intQuantity = 1
                strIName = "C" & Session("GuestNo") & "_I" & Right("000" & Trim(rowPointer), 4)
                ' Each value has the form code^quantity{price text}description, for example
                ' ABC^1{$10.00}Widget. LoadMyControls reads the quantity between ^ and {.
                strIValues = tblProductsList.Rows(rowPointer).Cells(1).Text & "^" & Trim(intQuantity) & "{" & tblProductsList.Rows(rowPointer).Cells(3).Text & "}" & tblProductsList.Rows(rowPointer).Cells(4).Text
                ' SortedList.Add throws on a duplicate key, but each row index produces a distinct
                ' key.
                Call listOfProductsSelected.Add(strIName, strIValues)
            End If
        Next rowPointer

        ' Produces the same Prod_ key that LoadMyControls reads, as long as the guest number is
        ' trimmed, for example Prod_2_.
        prodGuestHeader = "Prod_" & Trim(Session("GuestNo") & "_")
        Session(prodGuestHeader) = listOfProductsSelected
        ' When fnDMATesting returns True, the list is also written to a ProdA_ text file for this
        ' guest.
        If fnDMATesting() = True Then
            Call WriteListToDisk(listOfProductsSelected, "ProdA_" & Trim(Session("GuestNo")) & ".txt")
        End If
        ' Returns True when at least one row was saved, MustPurchase rows included.
        Return anyProductsSelected
    End Function


#End Region

    ''' <summary>
    ''' Returns to the contact page without saving the current checkboxes, so the session keeps the
    ''' previous selection.
    ''' </summary>
    Protected Sub cmdBack_Click(sender As Object, e As EventArgs) Handles cmdBack.Click

        Dim strPage As String = "Events_Contact.aspx"
        Response.Redirect(strPage)

    End Sub

    Protected Sub cmdTest_Click(sender As Object, e As EventArgs) Handles cmdTest.Click
        Call MesgBox("Hi Sam!")

    End Sub
End Class
