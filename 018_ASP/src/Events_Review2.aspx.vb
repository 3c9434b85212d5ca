' Builds an event registration review page. On every request, Page_Init loads the event's
' stylesheet, image, welcome text and promo-code list from the database. It then rebuilds one
' cloned review block per guest from session lists, reading them from per-guest disk files when
' they are absent, and sums product prices into Session("TotalPrice"). Because the blocks and
' their Edit link buttons are recreated during Init, their Click events still fire on postback.
' The promo button turns a matching code into Session("DiscountAmount") and a struck-out grand
' total; Go renders the review tables with the mail stylesheet into Session("ReviewHTML") and
' moves to payment, while Edit and Back return to earlier pages.
Imports System.Web.UI
Imports System.Web.UI.WebControls

Partial Public Class Events_Events_Review2
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    ''' <summary>
    ''' Welcome text comes from the event stylesheet's ".ReviewCustomText" block via
    ''' SetStyleSheetAndImage. Page_Init copies it to lblWelcome only when it is non-empty, so
    ''' otherwise the label keeps its markup text.
    ''' </summary>
    Public EVENT_WELCOME As String = String.Empty
    Public GUEST_NUMBER As Integer
    ''' <summary>
    ''' Column indexes into the first row of the revDoubleTable template: cell 1 holds the nested
    ''' product table and cell 2 the nested contact table, each as its first control.
    ''' </summary>
    Public g_intProdCellNo As Integer = 1
    Public g_intContCellNo As Integer = 2
    Public sys As CommonSystem.clsSystem = Nothing
    ''' <summary>
    ''' Raw PromoCodes column of the event row. It is filled during Init on every request, so it is
    ''' ready before CmdApply_Click runs on a postback.
    ''' </summary>
    Dim m_PromoCodes As String
    Dim m_CSSFileName As String

    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        ' Cleared on every request; EditButtonClicked sets it again only when a guest's Edit link
        ' is used.
        Session("EditState") = ""

        sys = New CommonSystem.clsSystem
        ' Order matters: sys must exist before the database calls, SetStyleSheetAndImage fills
        ' EVENT_WELCOME and m_PromoCodes, and LoadMyControls sets Session("TotalPrice"), which the
        ' discount block below reads.
        InitializeCommonDB()
        SetStyleSheetAndImage()

        Call LoadMyControls()

        If EVENT_WELCOME <> "" Then
            lblWelcome.Text = EVENT_WELCOME
        End If

        ' A discount applied on an earlier postback is shown again here because LoadMyControls has
        ' just rewritten the grand-total cell with the undiscounted total. Example: TotalPrice 80
        ' and DiscountAmount 8 give a struck-out $80.00 over $72.00.
        If Val(Session("DiscountAmount")) > 0 Then
            txtPromoCode.Text = Session("PromoCode")
            Session("FinalPrice") = Val(Session("TotalPrice")) - Val(Session("DiscountAmount"))
            Dim strCalc As String
            strCalc = "<s>" + CStr(Format(Val(Session("TotalPrice")), "$#,##0.00")) + "</s><br />" 'strike out old price because we show ($ or %) off below
            strCalc = strCalc + CStr(Format(Val(Session("FinalPrice")), "$#,##0.00"))
            tblGrandTotal.Rows(0).Cells(1).Text = strCalc
        End If
    End Sub

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

    Protected Sub CmdGo_Click(sender As Object, e As EventArgs) Handles CmdGo.Click
        Dim strRedir As String
        Dim intX As Integer
        Dim lobjControl As System.Web.UI.Control

        ' Edit links are hidden so the captured HTML carries no clickable controls.
        For intX = 1 To Val(Session("NoOfGuests"))
            Dim N As String
            N = "lnkEditProduct_" & Trim(intX)
            lobjControl = FindControl(N)
            lobjControl.Visible = False
        Next

        Dim m_sr As System.IO.StreamReader
        Dim m_Style As String
        ' The mail stylesheet text is put in front of the rendered tables so the stored HTML
        ' carries its own styling.
        m_sr = New System.IO.StreamReader(Server.MapPath("StyleSheets\MailStyle.css"))
        m_Style = m_sr.ReadToEnd()
        m_sr.Close()
        Dim stringWriter As New System.IO.StringWriter
        Dim htmlWriter As New HtmlTextWriter(stringWriter)
        Dim myTab As Table
        myTab = FindControl("DoubleTableHolder")
        myTab.RenderControl(htmlWriter)
        Dim stringWriter2 As New System.IO.StringWriter
        Dim htmlWriter2 As New HtmlTextWriter(stringWriter2)
        myTab = FindControl("tblGrandTotal")
        myTab.RenderControl(htmlWriter2)

        ' The review HTML reaches the payment page only through this session value.
        Session("ReviewHTML") = m_Style + stringWriter.ToString + "<br />" + stringWriter2.ToString
        ' In test mode the same HTML is also written to disk under two file names.
        If Events_Utility.fnVELRIVIATesting Then
            WriteStringToDisk(Session("ReviewHTML"), "ReviewHTML.txt")
            WriteStringToDisk(Session("ReviewHTML"), "Review.HTML")
        End If

        ' Response.Redirect ends the current response, so nothing after it runs.
        strRedir = "Events_Payment.aspx"
        Response.Redirect(strRedir)


    End Sub

    Protected Sub CmdApply_Click(sender As Object, e As EventArgs) Handles cmdApply.Click
        Const C_DELIM = ";"
        Dim strPromoCodeToApply As String

        ' Normalises the list to upper case without spaces and wraps it in ";" so every entry can
        ' be found as ";CODE=". Example: "Save10=10; Flat=$5" becomes ";SAVE10=10;FLAT=$5;".
        m_PromoCodes = (Replace(m_PromoCodes, " ", "") & "").ToUpper()
        If Left(m_PromoCodes, 1) <> C_DELIM Then
            m_PromoCodes = C_DELIM & m_PromoCodes & C_DELIM
        End If
        lblPromoMsg.Visible = False
        strPromoCodeToApply = Replace(txtPromoCode.Text.ToUpper, " ", "")
        If Len(strPromoCodeToApply) > 0 Then
            Dim intFoundAt As Integer
            ' Including the leading ";" and the trailing "=" stops a match on part of a longer
            ' code; for example, "SAVE" does not match ";SAVE10=".
            intFoundAt = InStr(m_PromoCodes, C_DELIM & strPromoCodeToApply & "=")
            If intFoundAt > 0 Then
                Dim strCodeInfo As String
                Dim sngPercentOrAmount As Single
                Dim sngAmount As Single
                Dim strCalc As String

                ' Skips the ";" at the found position, so TextBetween takes the value from the
                ' first "=" up to the next ";", for example "10" or "$5".
                strCodeInfo = Mid(m_PromoCodes, intFoundAt + 1)
                strCodeInfo = TextBetween(strCodeInfo, "=", C_DELIM, False)
                sngAmount = MyVal(strCodeInfo)

                ' A "$" marks a fixed amount, capped at the total so the final price cannot go
                ' below zero; "$100" on a total of 80 gives 80. Otherwise the number is a
                ' percentage of the total rounded to cents, so 10 on a total of 80 gives 8.
                If InStr(strCodeInfo, "$") <> 0 Then
                    'store the discounted amount for display on the reveiw page
                    sngPercentOrAmount = sngAmount
                    'You can't take off more then the total price
                    If sngPercentOrAmount > Session("TotalPrice") Then
                        sngPercentOrAmount = Session("TotalPrice")
                    End If
                Else
                    sngPercentOrAmount = Math.Round((Session("TotalPrice") * sngAmount / 100), 2)
                End If
                ' The code, discount and final price go into session so Page_Init can show them
                ' again on later requests and later pages can read them.
                Session("DiscountAmount") = sngPercentOrAmount
                Session("PromoCode") = strPromoCodeToApply
                Session("FinalPrice") = Val(Session("TotalPrice")) - Val(Session("DiscountAmount"))
                strCalc = "<s>" + CStr(Format(Val(Session("TotalPrice")), "$#,##0.00")) + "</s><br />" 'strike out old price because we show ($ or %) off below
                strCalc = strCalc & CStr(Format(Val(Session("FinalPrice")), "$#,##0.00"))
                tblGrandTotal.Rows(0).Cells(1).Text = strCalc
            Else
                lblPromoMsg.Visible = True
                lblPromoMsg.Text = "Please enter a valid promo code"
            End If

        Else
            lblPromoMsg.Visible = True
            lblPromoMsg.Text = "Please enter a promo code"
        End If
        ' The red colour applies to both error messages; on success the label was already hidden
        ' above.
        lblPromoMsg.ForeColor = System.Drawing.Color.Red
    End Sub
    Sub InitializeCommonDB()
        ' The security object shares the same connection object, and the connection is not kept
        ' open between calls.
        Call SetCommonDBConnection(sys, sys.objCommonDB, sys.objRefCommonDB, False)
        sys.WebParent = Me
        sys.g_blnQueryBuilder = sys.LIC_OptionsPack
        sys.objSecurity = New CommonSystem.clsSecurity
        sys.objSecurity.objCommonDB = sys.objCommonDB
        sys.objCommonDB.ContinuousConnection = False
    End Sub

    Sub LoadMyControls()
        Dim dsTest As DataSet
        Dim dsProd As DataSet
        dsTest = Nothing
        dsProd = Nothing
        Dim strQ As String

        ' Loaded once per request and passed to every guest's AddProductsToTable for the
        ' buy-X-get-Y-free lookups.
        strQ = "Select ProductCode,BuyX,GetYFree from Results_ERP_Products where EventCode = " & SQLString(Session("EventCode"))
        sys.objCommonDB.OpenDataSet(strQ, dsProd, "hi")
        ' revDoubleTable is only a template: each guest gets a clone of it, and the original stays
        ' hidden.
        revDoubleTable.Visible = False
        Dim tblACopy As Table
        Dim DoubleTableHolder As Table = FindControl("DoubleTableHolder")
        ' Passed ByRef to every AddProductsToTable call, so it accumulates across all guests
        ' rather than per guest.
        Dim dblTotalPrice As Double = 0

        For intGuestNo As Integer = 1 To Val(Session("NoOfGuests"))
            Dim newRow As New TableRow
            Dim CellControl As New TableCell
            Dim newStrName As String
            tblACopy = New Table()
            tblACopy = MyCloneTable(revDoubleTable)
            ' The contact table is filled first because its returned name heads the same guest's
            ' product table.
            newStrName = AddContactToTable(intGuestNo, tblACopy.Rows(0).Cells(g_intContCellNo).Controls(0))
            AddProductsToTable(intGuestNo, tblACopy.Rows(0).Cells(g_intProdCellNo).Controls(0), newStrName, dblTotalPrice, dsProd)
            CellControl.Controls.Add(tblACopy)
            newRow.Cells.Add(CellControl)
            newRow.ViewStateMode = Web.UI.ViewStateMode.Enabled
            newRow.EnableViewState = True
            DoubleTableHolder.Rows.Add(newRow)
        Next
    End Sub
    Function SetStyleSheetAndImage() As String

        SetStyleSheetAndImage = ""

        Dim dsEvents As DataSet = Nothing
        Dim strCSSFileName As String
        Dim strImageName As String

        Dim strQ As String
        strQ = "Select * from Results_ERP_Events where EventCode = " & SQLString(Session("EventCode"))
        sys.objCommonDB.OpenDataSet(strQ, dsEvents, "hi")

        ' With no event row, the stylesheet link is cleared and m_PromoCodes and EVENT_WELCOME
        ' stay unset.
        If dsEvents.Tables(0).Rows.Count = 0 Then
            CType(Page.FindControl("FinalStyle"), HtmlControls.HtmlLink).Href = ""
            Exit Function
        End If
        Dim strPromoCodes As String

        strPromoCodes = Events_Utility.NullB(dsEvents.Tables(0).Rows(0).Item("PromoCodes"))
        strCSSFileName = Events_Utility.NullB(dsEvents.Tables(0).Rows(0).Item("CSSFileName"))
        ' A bare file name without "\" or "/" is resolved against the events stylesheet folder, so
        ' "Summer.css" becomes "../Events/StyleSheets/Summer.css"; a value with a path is used as
        ' is.
        If strCSSFileName <> "" Then
            If InStr(strCSSFileName, "\") = 0 And InStr(strCSSFileName, "/") = 0 Then
                strCSSFileName = "../Events/StyleSheets/" + strCSSFileName
            End If
        End If
        m_PromoCodes = strPromoCodes
        m_CSSFileName = strCSSFileName
        CType(Page.FindControl("FinalStyle"), HtmlControls.HtmlLink).Href = strCSSFileName

        strImageName = Trim(Events_Utility.NullB(dsEvents.Tables(0).Rows(0).Item("ReviewImageFileName")))
        If strImageName <> "" Then
            ' Only a backslash counts as a path here, so a bare name such as "banner.jpg" becomes
            ' "~/Events/Images/banner.jpg".
            If InStr(strImageName, "\") = 0 Then
                strImageName = "~/Events/Images/" + strImageName
            End If
        End If
        If strImageName <> "" Then
            CType(Page.FindControl("imgEvent"), Web.UI.WebControls.Image).ImageUrl = strImageName
        End If


        Dim strCustomText As String
        Dim strWelcome As String
        ' The welcome text is the part of the custom text after "lblWelcome:" up to the end of
        ' that line. The whole custom text is the function's return value.
        strCustomText = GetCustomTextFromCSS(strCSSFileName, ".ReviewCustomText")
        SetStyleSheetAndImage = strCustomText
        If strCustomText <> "" Then
            strWelcome = Trim(TextBetween(strCustomText, "lblWelcome:", vbCrLf, False))
            If strWelcome <> "" Then
                EVENT_WELCOME = strWelcome
            End If
        End If

    End Function
    ''' <summary>
    ''' Always returns False and does nothing else.
    ''' </summary>
    Function SaveSessionVariables() As Boolean
        SaveSessionVariables = False
    End Function

    ''' <summary>
    ''' Builds a fresh Table that copies the table's CssClass, GridLines and Width, plus each row as
    ''' MyCloneRow copies it. This lets the same template be reused for every guest.
    ''' </summary>
    Function MyCloneTable(ByVal OldTable As Table) As Table

        Dim NewTable As New Table
        Dim NewRow As TableRow
        NewTable.CssClass = OldTable.CssClass
        NewTable.GridLines = OldTable.GridLines
        NewTable.Width = OldTable.Width

        For Each oRow As TableRow In OldTable.Rows
            NewRow = MyCloneRow(oRow)
            NewTable.Rows.Add(NewRow)
        Next oRow

        MyCloneTable = NewTable


    End Function
    ''' <summary>
    ''' Copies each cell's Width, Text, CssClass and ColumnSpan. Of a cell's child controls only the
    ''' first is copied; it is treated as a Table and cloned recursively, so any other control in a
    ''' template cell is dropped and a non-Table first control fails the conversion.
    ''' </summary>
    Function MyCloneRow(ByVal oldRow As TableRow) As TableRow
        Dim newRow As New TableRow
        newRow.CssClass = oldRow.CssClass
        For Each nextCell As TableCell In oldRow.Cells
            Dim tempCell As New TableCell
            tempCell.Width = nextCell.Width
            tempCell.Text = nextCell.Text
            tempCell.CssClass = nextCell.CssClass
            tempCell.ColumnSpan = nextCell.ColumnSpan
            If nextCell.Controls.Count > 0 Then
                Dim newTable As Table = MyCloneTable(nextCell.Controls(0))
                tempCell.Controls.Add(newTable)
            End If
            newRow.Cells.Add(tempCell)
        Next nextCell
        MyCloneRow = newRow
    End Function
    ''' <summary>
    ''' Fills the nested contact table from the guest's "label^value" list and returns the display
    ''' text of the first data row, which is used as the guest's name.
    ''' </summary>
    Function AddContactToTable(ByVal GuestNo As Integer, ByVal tblA As Table) As String
        Dim intI As Integer = 1
        Dim SL As New SortedList
        AddContactToTable = ""
        Dim intLoc As Short
        Dim str_Disp_Key As String
        Dim strDispFileName As String
        Dim strDataFileName As String
        strDispFileName = "GDisp_" & Trim(GuestNo) & ".txt"
        str_Disp_Key = "GuestDisplay_" & Trim(GuestNo) & "_"
        strDataFileName = "GData_" & Trim(GuestNo) & ".txt"


        ' Both the display and data lists are read from the per-guest files only when the display
        ' list is not yet in session; later requests reuse the session copies.
        If (Session(str_Disp_Key) Is Nothing) Then
            Session(str_Disp_Key) = ReadListFromDisk(strDispFileName)
            Session("GuestData_" & Trim(GuestNo) & "_") = ReadListFromDisk(strDataFileName)
        End If
        SL = Session(str_Disp_Key)
        Dim strItem As String
        ' SortedList values come out in key order, and row 1 of the contact table is the template
        ' row. Each entry is split at the first "^": "Name^Ann" puts "Name" in cell 0 and an
        ' HTML-encoded "Ann" in cell 1. An entry without "^" gives Left a length of -1 and raises
        ' an error.
        For Each strItem In SL.Values
            Dim NewRow As New TableRow
            NewRow = MyCloneRow(tblA.Rows(1))
            intLoc = InStr(strItem, "^")
            NewRow.Cells(0).Text = Left(strItem, intLoc - 1)
            NewRow.Cells(1).Text = Server.HtmlEncode(Mid(strItem, intLoc + 1))
            tblA.Rows.Add(NewRow)

        Next
        ' The template row stays in the table but is hidden.
        tblA.Rows(1).Visible = False
        ' Row 2 is the first added entry. With no entries the index fails, the error is ignored,
        ' and the return value stays empty.
        On Error Resume Next
        AddContactToTable = tblA.Rows(2).Cells(1).Text

    End Function

    ''' <summary>
    ''' Adds one row per ordered product for a guest from session entries shaped
    ''' "CODE^quantity{price text}description", and adds each row's price to r_dblTotalPrice.
    ''' </summary>
    Sub AddProductsToTable(ByVal GuestNo As Integer, ByVal tblA As Table, ByVal strName As String, ByRef r_dblTotalPrice As Double, dsProd As DataSet)
        Dim intI As Integer = 1
        Dim iBuy As Integer
        Dim iGet As Integer
        Dim SL As New SortedList
        Dim intLoc As Short
        Dim dblTheSpace As Double
        Dim sngValue As Single
        Dim strTheSpace As String
        Dim strProdCode As String
        Dim strKey As String
        Dim strProdDisp_Key As String

        strProdDisp_Key = "Prod_" & Trim(GuestNo) & "_"
        If (Session(strProdDisp_Key) Is Nothing) Then
            Session(strProdDisp_Key) = ReadListFromDisk("ProdA_" & Trim(GuestNo) & ".txt")
        End If

        SL = Session(strProdDisp_Key)
        Dim strItem As String
        For Each strItem In SL.Values

            ' The quantity between "^" and "{" decides whether the line is shown; a zero quantity
            ' adds neither a row nor a price. Example: "TEE^2{$30.00}Large shirt" gives code TEE,
            ' quantity 2, price text "$30.00" and description "Large shirt".
            dblTheSpace = TextBetween(strItem, "^", "{", False)
            If dblTheSpace <> 0 Then
                strProdCode = Left(strItem, InStr(strItem, "^") - 1)
                ' Single quotes are doubled so the code can sit inside the DataTable.Select filter
                ' literal. The product must exist in dsProd, because the first match is read
                ' without a check.
                strKey = ("ProductCode = '" & Replace(strProdCode, "'", "''") & "'")
                Dim drProd() As DataRow = dsProd.Tables(0).Select(strKey)
                iBuy = NullZ(drProd(0).Item("BuyX"))
                iGet = NullZ(drProd(0).Item("GetYFree"))
                Dim NewRow As New TableRow
                NewRow = MyCloneRow(tblA.Rows(2))
                NewRow.Cells(0).Text = dblTheSpace
                intLoc = InStr(strItem, "}")
                NewRow.Cells(1).Text = Mid(strItem, intLoc + 1)
                strTheSpace = TextBetween(strItem, "{", "}", False)
                sngValue = MyVal(strTheSpace)
                ' When the product has a buy-X-get-Y offer and IsItFree marks this line as free,
                ' the price is shown struck out with "FREE!" and counts as zero. An already
                ' struck-out price is unwrapped first so the tags are not nested.
                If iBuy > 0 Then
                    If IsItFree(GuestNo, strProdCode, iBuy, iGet) Then
                        If Left(strTheSpace, 3) = "<s>" Then
                            strTheSpace = TextBetween(strTheSpace, "<s>", "</s>", False)
                        End If
                        strTheSpace = "<s>" & strTheSpace & "</s><br />" & "FREE!"
                        sngValue = 0
                    End If
                End If
                NewRow.Cells(2).Text = strTheSpace
                r_dblTotalPrice = r_dblTotalPrice + sngValue
                tblA.Rows.Add(NewRow)
            End If
            intI = intI + 1
            strItem = Session("C" & Trim(GuestNo) & "_I" & Trim(intI))


        Next

        ' Row 0 is the guest header: the contact name plus an Edit link whose ID ends in the guest
        ' number, which EditButtonClicked and CmdGo_Click both rely on.
        tblA.Rows(0).Cells(0).Text = strName
        Dim oEditButton As New LinkButton
        oEditButton.Text = "Edit"
        oEditButton.ID = "lnkEditProduct_" & Trim(GuestNo)
        oEditButton.CssClass = "RevTdTopLink"
        AddHandler oEditButton.Click, AddressOf EditButtonClicked
        tblA.Rows(0).Cells(1).Controls.Add(oEditButton)
        ' Rewritten after each guest with the running total, so only the value after the last
        ' guest is the page total. The grand-total cell shows it before any discount.
        Session("TotalPrice") = CDbl(r_dblTotalPrice)
        Session("FinalPrice") = Val(Session("TotalPrice")) - Val(Session("DiscountAmount"))
        tblGrandTotal.Rows(0).Cells(1).Text = Format(r_dblTotalPrice, "$#,##0.00")
        ' Row 2 is the product template row and is hidden once cloning is done.
        tblA.Rows(2).Visible = False
        Return
    End Sub

    Sub EditButtonClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim g_NoOfGuests As String
        Dim str_Redirect As String
        ' The guest number is the text after the first "_" in the button ID; "lnkEditProduct_3"
        ' gives "3".
        g_NoOfGuests = Mid(sender.id, InStr(sender.id, "_") + 1)
        Session("GuestNo") = g_NoOfGuests
        Session("EditState") = "EDIT_" & g_NoOfGuests
        str_Redirect = "Events_Contact.aspx"
        Response.Redirect(str_Redirect)

    End Sub
    Protected Sub cmdBack_Click(sender As Object, e As EventArgs) Handles cmdBack.Click
        Dim strRedir As String
        strRedir = "Events_Products.aspx"
        ' Going back selects the last guest on the products page.
        Session("GuestNo") = Trim(Session("NoOfGuests"))
        Response.Redirect(strRedir)
    End Sub

End Class
