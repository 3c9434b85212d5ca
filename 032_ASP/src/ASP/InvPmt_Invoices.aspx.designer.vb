Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP

    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class invoicepmt_invpmt_invoices_aspx
        Inherits Global.InvPmt_Invoices

        Private Shared initialized As Boolean
        Private Shared fileDependencies As Object

        Public Sub New()
            Me.AppRelativeVirtualPath = "~/InvoicePmt/InvPmt_Invoices.aspx"
            If Not initialized Then
                Dim dependencies(1) As String
                dependencies(0) = "~/InvoicePmt/InvPmt_Invoices.aspx"
                dependencies(1) = "~/InvoicePmt/InvPmt_Invoices.aspx.vb"
                fileDependencies = GetWrappedFileDependencies(dependencies)
                initialized = True
            End If
            Server.ScriptTimeout = 30000000
        End Sub

        Private Function BuildDocumentStart() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & vbCrLf & vbCrLf &
                "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">" & vbCrLf &
                "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf)
            Return literal
        End Function

        Private Function BuildStyleSheetLink() As HtmlLink
            Dim link As New HtmlLink()
            link.Href = "../ValroRix.css"
            CType(link, IAttributeAccessor).SetAttribute("type", "text/css")
            CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            Return link
        End Function

        Private Function BuildTitle() As HtmlTitle
            Dim title As New HtmlTitle()
            Return title
        End Function

        Private Function BuildStyleBlock() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & vbTab & "<style type=""text/css"">" & vbCrLf &
                vbTab & vbTab & ".frmPCell  {border:1px solid #3E3E3E; padding: 3px 7px 2px 7px;}" & vbCrLf &
                "    .frmPCost  {border:1px solid #3E3E3E; padding: 3px 7px 2px 7px;}" & vbCrLf &
                "    .frmPH     {border:1px solid #3E3E3E; padding: 3px 7px 2px 7px;}" & vbCrLf &
                "    .frmPHCost {border:1px solid #3E3E3E; padding: 3px 7px 2px 7px;}" & vbCrLf &
                "    " & vbCrLf &
                vbTab & vbTab & ".contactButton " & vbTab & vbTab & vbCrLf &
                vbTab & vbTab & "{" & vbCrLf &
                vbTab & vbTab & vbTab & "margin-top: 5px; " & vbCrLf &
                vbTab & vbTab & vbTab & "margin-bottom: 5px;" & vbCrLf &
                vbTab & vbTab & "}" & vbCrLf &
                vbTab & vbTab & ".frmPTable  {" & vbCrLf &
                " " & vbTab & vbTab & "border-collapse:collapse;" & vbCrLf &
                vbTab & " " & vbTab & "border:1px solid #3E3E3E;" & vbCrLf &
                vbTab & vbTab & "width: 90%;" & vbCrLf &
                vbTab & vbTab & "padding: 3px 7px 2px 7px;" & vbCrLf &
                vbTab & vbTab & "}" & vbCrLf &
                vbTab & vbTab & ".frmPItem { padding-left: 5px; padding-right: 5px;  text-align: left; width: 120px;}" & vbCrLf &
                vbTab & vbTab & ".frmPDescr { padding-left: 5px; padding-right: 5px; text-align: left; }" & vbCrLf &
                vbTab & vbTab & ".frmPCost { padding-left: 5px; padding-right: 5px;  text-align: right; }" & vbCrLf &
                vbTab & vbTab & ".productsWelcome" & vbCrLf &
                vbTab & vbTab & "{" & vbCrLf &
                vbTab & vbTab & vbTab & "height: 50px;" & vbCrLf &
                vbTab & vbTab & vbTab & "text-align: center;" & vbCrLf &
                vbTab & vbTab & vbTab & "font-weight: bold;" & vbCrLf &
                vbTab & vbTab & vbTab & "font-size: 20pt;" & vbCrLf &
                vbTab & vbTab & vbTab & "color: #8CA9CF;" & vbCrLf &
                vbTab & vbTab & vbTab & "border-left-style: solid;" & vbCrLf &
                vbTab & vbTab & vbTab & "border-left-width: thin;" & vbCrLf &
                vbTab & vbTab & vbTab & "border-left-color: #003366;" & vbCrLf &
                vbTab & vbTab & vbTab & "border-right-style: solid;" & vbCrLf &
                vbTab & vbTab & vbTab & "border-right-width: thin;" & vbCrLf &
                vbTab & vbTab & vbTab & "border-right-color: #003366;" & vbCrLf &
                vbTab & vbTab & "  color : yellow;                  /* color is the font color */" & vbCrLf &
                vbTab & vbTab & "  background-color: black ;" & vbCrLf &
                vbTab & vbTab & "}" & vbCrLf &
                vbTab & vbTab & ".imageHeader" & vbCrLf &
                vbTab & vbTab & "{" & vbCrLf &
                vbTab & vbTab & vbTab & "height: 60px;" & vbCrLf &
                vbTab & vbTab & "}" & vbCrLf &
                vbTab & vbTab & ".seperatorBar" & vbCrLf &
                vbTab & vbTab & "{" & vbCrLf &
                vbTab & vbTab & vbTab & "height: 40px;" & vbCrLf &
                vbTab & vbTab & vbTab & "background-color: #003366;" & vbCrLf &
                vbTab & vbTab & "}" & vbCrLf &
                vbCrLf &
                vbTab & vbTab & ".loginHeader" & vbCrLf &
                vbTab & vbTab & "{" & vbCrLf &
                vbTab & vbTab & vbTab & "text-align: center;" & vbCrLf &
                vbTab & vbTab & vbTab & "font-weight: bold;" & vbCrLf &
                vbTab & vbTab & vbTab & "font-size: 16pt;" & vbCrLf &
                vbTab & vbTab & vbTab & "color: #8CA9CF;" & vbCrLf &
                vbTab & vbTab & "}" & vbCrLf &
                vbTab & vbTab & ".tdLogin" & vbCrLf &
                vbTab & vbTab & "{" & vbCrLf &
                vbTab & vbTab & vbTab & "width: 50%;" & vbCrLf &
                vbTab & vbTab & vbTab & "height: 211px;" & vbCrLf &
                vbTab & vbTab & vbTab & "border-left-style: solid;" & vbCrLf &
                vbTab & vbTab & vbTab & "border-left-width: thin;" & vbCrLf &
                vbTab & vbTab & vbTab & "border-left-color: #003366;" & vbCrLf &
                vbTab & vbTab & "}" & vbCrLf &
                vbTab & vbTab & ".loginElements" & vbCrLf &
                vbTab & vbTab & "{" & vbCrLf &
                vbTab & vbTab & vbTab & "margin-left: 10px;" & vbCrLf &
                vbTab & vbTab & "}" & vbCrLf &
                vbTab & vbTab & ".submitButton" & vbCrLf &
                vbTab & vbTab & "{" & vbCrLf &
                vbTab & vbTab & vbTab & "border-color: #8CA9CF;" & vbCrLf &
                vbTab & vbTab & vbTab & "border-style: ridge;" & vbCrLf &
                vbTab & vbTab & vbTab & "color: #003366;" & vbCrLf &
                vbTab & vbTab & "}" & vbCrLf &
                vbTab & vbTab & ".tdAside" & vbCrLf &
                vbTab & vbTab & "{" & vbCrLf &
                vbTab & vbTab & vbTab & "width: 675px;" & vbCrLf &
                vbTab & vbTab & vbTab & "height: 211px;" & vbCrLf &
                vbTab & vbTab & vbTab & "border-right-style: solid;" & vbCrLf &
                vbTab & vbTab & vbTab & "border-right-width: thin;" & vbCrLf &
                vbTab & vbTab & vbTab & "border-right-color: #003366;" & vbCrLf &
                vbTab & vbTab & "}" & vbCrLf &
                vbTab & vbTab & ".divAside" & vbCrLf &
                vbTab & vbTab & "{" & vbCrLf &
                vbTab & vbTab & vbTab & "text-align: center;" & vbCrLf &
                vbTab & vbTab & vbTab & "height: 280px;" & vbCrLf &
                vbTab & vbTab & "}" & vbCrLf &
                vbTab & vbTab & ".tdSpacer" & vbCrLf &
                vbTab & vbTab & "{" & vbCrLf &
                vbTab & vbTab & vbTab & "width: 30%;" & vbCrLf &
                vbTab & vbTab & "}" & vbCrLf &
                vbTab & vbTab & ".tdFooter" & vbCrLf &
                vbTab & vbTab & "{" & vbCrLf &
                vbTab & vbTab & vbTab & "height: 82px;" & vbCrLf &
                vbTab & vbTab & vbTab & "border-left-style: solid;" & vbCrLf &
                vbTab & vbTab & vbTab & "border-left-width: thin;" & vbCrLf &
                vbTab & vbTab & vbTab & "border-left-color: #003366;" & vbCrLf &
                vbTab & vbTab & vbTab & "border-right-style: solid;" & vbCrLf &
                vbTab & vbTab & vbTab & "border-right-width: thin;" & vbCrLf &
                vbTab & vbTab & vbTab & "border-right-color: #003366;" & vbCrLf &
                vbTab & vbTab & vbTab & "border-bottom-style: solid;" & vbCrLf &
                vbTab & vbTab & vbTab & "border-bottom-width: thin;" & vbCrLf &
                vbTab & vbTab & vbTab & "border-bottom-color: #003366;" & vbCrLf &
                vbTab & vbTab & "}" & vbCrLf &
                vbTab & vbTab & ".divFooter" & vbCrLf &
                vbTab & vbTab & "{" & vbCrLf &
                vbTab & vbTab & vbTab & "height: 68px;" & vbCrLf &
                vbTab & vbTab & vbTab & "text-align: center;" & vbCrLf &
                vbTab & vbTab & vbTab & "font-style: italic;" & vbCrLf &
                vbTab & vbTab & vbTab & "font-size: 10pt;" & vbCrLf &
                vbTab & vbTab & "}" & vbCrLf &
                vbTab & vbTab & ".link" & vbCrLf &
                vbTab & vbTab & "{" & vbCrLf &
                vbTab & vbTab & vbTab & "font-style: normal;" & vbCrLf &
                vbTab & vbTab & vbTab & "font-size: 12pt;" & vbCrLf &
                vbTab & vbTab & "}" & vbCrLf &
                vbTab & vbTab & "</style>" & vbCrLf &
                vbCrLf &
                "  ")
            Return literal
        End Function

        Private Function BuildFinalStyle() As HtmlLink
            Dim link As New HtmlLink()
            FinalStyle = link
            link.ID = "FinalStyle"
            link.Href = ""
            CType(link, IAttributeAccessor).SetAttribute("type", "text/css")
            CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            Return link
        End Function

        Private Function BuildHead1() As HtmlHead
            Dim head As New HtmlHead("head")
            Head1 = head
            head.ID = "Head1"
            Dim styleSheetLink As HtmlLink = BuildStyleSheetLink()
            Dim title As HtmlTitle
            Dim styleBlock As LiteralControl
            Dim finalStyleLink As HtmlLink
            Dim parser As IParserAccessor = head
            parser.AddParsedSubObject(styleSheetLink)
            title = BuildTitle()
            parser.AddParsedSubObject(title)
            styleBlock = BuildStyleBlock()
            parser.AddParsedSubObject(styleBlock)
            finalStyleLink = BuildFinalStyle()
            parser.AddParsedSubObject(finalStyleLink)
            Return head
        End Function

        Private Function BuildBodyStart() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "<body>" & vbCrLf & vbTab)
            Return literal
        End Function

        Private Function BuildHeaderTableStart() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & vbTab & vbTab & "<div>" & vbCrLf &
                vbTab & vbTab & vbTab & "<table width=""100%"" cellspacing=""0"" cellpadding=""0"" border=""0"">" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<tr align=""center"">" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "<td class=""imageLoginHeader"">" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;")
            Return literal
        End Function

        Private Function BuildImgEvent() As Image
            Dim image As New Image()
            imgEvent = image
            image.ApplyStyleSheetSkin(Me)
            image.ID = "imgEvent"
            image.Height = New Unit(70.0R, UnitType.Pixel)
            image.ImageUrl = "~/Events/Images/Login.GIF"
            image.Width = New Unit(345.0R, UnitType.Pixel)
            Return image
        End Function

        Private Function BuildWelcomeCellStart() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "<td class=""productsWelcome"" bgcolor=""White"">" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
            Return literal
        End Function

        Private Function BuildLblWelcome() As Label
            Dim label As New Label()
            lblWelcome = label
            label.ApplyStyleSheetSkin(Me)
            label.ID = "lblWelcome"
            label.Text = "Invoice Selection -- So Far:  $0.00"
            Return label
        End Function

        Private Function BuildHeaderTableEnd() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf &
                vbTab & vbTab & vbTab & "</table>" & vbCrLf &
                "      " & vbCrLf &
                vbTab & vbTab & vbTab & "<br />" & vbCrLf &
                vbTab & vbTab & vbTab & "<center>")
            Return literal
        End Function

        Private Function BuildSelectText() As LiteralControl
            Dim literal As New LiteralControl("Select")
            Return literal
        End Function

        Private Function BuildSelectHeaderCell() As TableHeaderCell
            Dim cell As New TableHeaderCell()
            cell.ApplyStyleSheetSkin(Me)
            cell.CssClass = "frmPH"
            Dim text As LiteralControl = BuildSelectText()
            Dim parser As IParserAccessor = cell
            parser.AddParsedSubObject(text)
            Return cell
        End Function

        Private Function BuildInvoiceNoText() As LiteralControl
            Dim literal As New LiteralControl("Invoice No")
            Return literal
        End Function

        Private Function BuildInvoiceNoHeaderCell() As TableHeaderCell
            Dim cell As New TableHeaderCell()
            cell.ApplyStyleSheetSkin(Me)
            cell.CssClass = "frmPH"
            Dim text As LiteralControl = BuildInvoiceNoText()
            Dim parser As IParserAccessor = cell
            parser.AddParsedSubObject(text)
            Return cell
        End Function

        Private Function BuildDateText() As LiteralControl
            Dim literal As New LiteralControl("Date")
            Return literal
        End Function

        Private Function BuildDateHeaderCell() As TableHeaderCell
            Dim cell As New TableHeaderCell()
            cell.ApplyStyleSheetSkin(Me)
            cell.CssClass = "frmPH"
            Dim text As LiteralControl = BuildDateText()
            Dim parser As IParserAccessor = cell
            parser.AddParsedSubObject(text)
            Return cell
        End Function

        Private Function BuildBalanceDueText() As LiteralControl
            Dim literal As New LiteralControl("Balance Due")
            Return literal
        End Function

        Private Function BuildBalanceDueHeaderCell() As TableHeaderCell
            Dim cell As New TableHeaderCell()
            cell.ApplyStyleSheetSkin(Me)
            cell.CssClass = "frmPHCost"
            Dim text As LiteralControl = BuildBalanceDueText()
            Dim parser As IParserAccessor = cell
            parser.AddParsedSubObject(text)
            Return cell
        End Function

        Private Function BuildFirstLineItemText() As LiteralControl
            Dim literal As New LiteralControl("First Line Item")
            Return literal
        End Function

        Private Function BuildFirstLineItemHeaderCell() As TableHeaderCell
            Dim cell As New TableHeaderCell()
            cell.ApplyStyleSheetSkin(Me)
            cell.CssClass = "frmPHCost"
            Dim text As LiteralControl = BuildFirstLineItemText()
            Dim parser As IParserAccessor = cell
            parser.AddParsedSubObject(text)
            Return cell
        End Function

        Private Sub BuildHeaderCells(cells As TableCellCollection)
            Dim selectCell As TableHeaderCell = BuildSelectHeaderCell()
            cells.Add(selectCell)
            Dim invoiceNoCell As TableHeaderCell = BuildInvoiceNoHeaderCell()
            cells.Add(invoiceNoCell)
            Dim dateCell As TableHeaderCell = BuildDateHeaderCell()
            cells.Add(dateCell)
            Dim balanceDueCell As TableHeaderCell = BuildBalanceDueHeaderCell()
            cells.Add(balanceDueCell)
            Dim firstLineItemCell As TableHeaderCell = BuildFirstLineItemHeaderCell()
            cells.Add(firstLineItemCell)
        End Sub

        Private Function BuildHeaderRow() As TableHeaderRow
            Dim row As New TableHeaderRow()
            row.ApplyStyleSheetSkin(Me)
            row.CssClass = "frmPHeader"
            BuildHeaderCells(row.Cells)
            Return row
        End Function

        Private Function BuildCBInv0() As CheckBox
            Dim checkBox As New CheckBox()
            CBInv0 = checkBox
            checkBox.ApplyStyleSheetSkin(Me)
            checkBox.ID = "CBInv0"
            checkBox.Text = " "
            Return checkBox
        End Function

        Private Function BuildCheckBoxCell() As TableCell
            Dim cell As New TableCell()
            cell.ApplyStyleSheetSkin(Me)
            cell.CssClass = "frmPCell"
            Dim checkBox As CheckBox = BuildCBInv0()
            Dim parser As IParserAccessor = cell
            parser.AddParsedSubObject(checkBox)
            Return cell
        End Function

        Private Function BuildSampleInvoiceNoText() As LiteralControl
            Dim literal As New LiteralControl("Inv1No")
            Return literal
        End Function

        Private Function BuildSampleInvoiceNoCell() As TableCell
            Dim cell As New TableCell()
            cell.ApplyStyleSheetSkin(Me)
            cell.CssClass = "frmPCell"
            Dim text As LiteralControl = BuildSampleInvoiceNoText()
            Dim parser As IParserAccessor = cell
            parser.AddParsedSubObject(text)
            Return cell
        End Function

        Private Function BuildSampleDateText() As LiteralControl
            Dim literal As New LiteralControl("01/01/1982")
            Return literal
        End Function

        Private Function BuildSampleDateCell() As TableCell
            Dim cell As New TableCell()
            cell.ApplyStyleSheetSkin(Me)
            cell.CssClass = "frmPCell"
            Dim text As LiteralControl = BuildSampleDateText()
            Dim parser As IParserAccessor = cell
            parser.AddParsedSubObject(text)
            Return cell
        End Function

        Private Function BuildSampleBalanceText() As LiteralControl
            Dim literal As New LiteralControl("19.95")
            Return literal
        End Function

        Private Function BuildSampleBalanceCell() As TableCell
            Dim cell As New TableCell()
            cell.ApplyStyleSheetSkin(Me)
            cell.CssClass = "frmPCost"
            Dim text As LiteralControl = BuildSampleBalanceText()
            Dim parser As IParserAccessor = cell
            parser.AddParsedSubObject(text)
            Return cell
        End Function

        Private Function BuildSampleItemText() As LiteralControl
            Dim literal As New LiteralControl("Meatball Soup")
            Return literal
        End Function

        Private Function BuildSampleItemCell() As TableCell
            Dim cell As New TableCell()
            cell.ApplyStyleSheetSkin(Me)
            cell.CssClass = "frmPCost"
            Dim text As LiteralControl = BuildSampleItemText()
            Dim parser As IParserAccessor = cell
            parser.AddParsedSubObject(text)
            Return cell
        End Function

        Private Sub BuildTestRowCells(cells As TableCellCollection)
            Dim checkBoxCell As TableCell = BuildCheckBoxCell()
            cells.Add(checkBoxCell)
            Dim invoiceNoCell As TableCell = BuildSampleInvoiceNoCell()
            cells.Add(invoiceNoCell)
            Dim dateCell As TableCell = BuildSampleDateCell()
            cells.Add(dateCell)
            Dim balanceCell As TableCell = BuildSampleBalanceCell()
            cells.Add(balanceCell)
            Dim itemCell As TableCell = BuildSampleItemCell()
            cells.Add(itemCell)
        End Sub

        Private Function BuildTxtTest() As TableRow
            Dim row As New TableRow()
            txtTest = row
            row.ApplyStyleSheetSkin(Me)
            row.ID = "txtTest"
            row.Visible = True
            BuildTestRowCells(row.Cells)
            Return row
        End Function

        Private Sub BuildInvoiceRows(rows As TableRowCollection)
            Dim headerRow As TableHeaderRow = BuildHeaderRow()
            rows.Add(headerRow)
            Dim testRow As TableRow = BuildTxtTest()
            rows.Add(testRow)
        End Sub

        Private Function BuildTblInvoiceList() As Table
            Dim table As New Table()
            tblInvoiceList = table
            table.ApplyStyleSheetSkin(Me)
            table.CssClass = "frmPTable"
            table.ID = "tblInvoiceList"
            CType(table, IAttributeAccessor).SetAttribute("border", "1")
            BuildInvoiceRows(table.Rows)
            Return table
        End Function

        Private Function BuildInvoiceListEnd() As LiteralControl
            Dim literal As New LiteralControl("</center>" & vbCrLf &
                vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<center><br /><br />" & vbCrLf &
                "  " & vbTab & vbTab & vbTab)
            Return literal
        End Function

        Private Function BuildCmdGo() As Button
            Dim button As New Button()
            CmdGo = button
            button.ApplyStyleSheetSkin(Me)
            button.ID = "CmdGo"
            button.Height = New Unit(26.0R, UnitType.Pixel)
            button.Text = "Process Payment for Selected Invoices"
            button.Width = New Unit(258.0R, UnitType.Pixel)
            button.CssClass = "contactButton"
            Return button
        End Function

        Private Function BuildGoSpacer() As LiteralControl
            Dim literal As New LiteralControl(" " & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab)
            Return literal
        End Function

        Private Function BuildCbEMail() As CheckBox
            Dim checkBox As New CheckBox()
            cbEMail = checkBox
            checkBox.ApplyStyleSheetSkin(Me)
            checkBox.ID = "cbEMail"
            checkBox.Text = "Email a receipt to xxxxx"
            checkBox.Checked = True
            Return checkBox
        End Function

        Private Function BuildFooterStart() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<br />" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "</center>" & vbCrLf &
                vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<br />" & vbCrLf &
                "        <!--- Footer table with Back button and vendor link --->" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<table width=""100%"" class=""tblFooter"">" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "<td width=""240px""> " & vbCrLf &
                "  " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
            Return literal
        End Function

        Private Function BuildCmdBack() As Button
            Dim button As New Button()
            cmdBack = button
            button.ApplyStyleSheetSkin(Me)
            button.ID = "cmdBack"
            button.Height = New Unit(26.0R, UnitType.Pixel)
            button.Text = "Exit"
            button.Width = New Unit(120.0R, UnitType.Pixel)
            button.CssClass = "backButton"
            Return button
        End Function

        Private Function BuildFooterText() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "  <td align=""center"" id=""txtFooter"">" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "  " & vbTab & "<a href=""http://www.vendor.example"" class=""link"">www.vendor.example</a><br />" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&copy;2002-<script type=""text/javascript"">document.write(new Date().getFullYear());</script> Example Vendor Co." & vbCrLf &
                "          </td>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "<td width=""240px"" align=""right"">&nbsp" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
            Return literal
        End Function

        Private Function BuildCmdTest() As Button
            Dim button As New Button()
            cmdTest = button
            button.ApplyStyleSheetSkin(Me)
            button.ID = "cmdTest"
            button.Height = New Unit(26.0R, UnitType.Pixel)
            button.Text = "Test"
            button.Width = New Unit(120.0R, UnitType.Pixel)
            button.CssClass = "testButton"
            Return button
        End Function

        Private Function BuildFooterEnd() As LiteralControl
            Dim literal As New LiteralControl(" " & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf &
                "        </tr>" & vbCrLf &
                "        </table> " & vbTab & vbTab & vbCrLf &
                vbTab & vbTab & vbTab & "</div>" & vbCrLf &
                vbTab)
            Return literal
        End Function

        Private Function BuildForm1() As HtmlForm
            Dim form As New HtmlForm()
            form1 = form
            form.ID = "form1"
            Dim headerTableStart As LiteralControl = BuildHeaderTableStart()
            Dim emailCheckBox As CheckBox
            Dim footerStart As LiteralControl
            Dim backButton As Button
            Dim footerText As LiteralControl
            Dim testButton As Button
            Dim footerEnd As LiteralControl
            Dim eventImage As Image
            Dim welcomeCellStart As LiteralControl
            Dim welcomeLabel As Label
            Dim headerTableEnd As LiteralControl
            Dim invoiceTable As Table
            Dim invoiceListEnd As LiteralControl
            Dim goButton As Button
            Dim goSpacer As LiteralControl
            Dim parser As IParserAccessor = form
            parser.AddParsedSubObject(headerTableStart)
            eventImage = BuildImgEvent()
            parser.AddParsedSubObject(eventImage)
            welcomeCellStart = BuildWelcomeCellStart()
            parser.AddParsedSubObject(welcomeCellStart)
            welcomeLabel = BuildLblWelcome()
            parser.AddParsedSubObject(welcomeLabel)
            headerTableEnd = BuildHeaderTableEnd()
            parser.AddParsedSubObject(headerTableEnd)
            invoiceTable = BuildTblInvoiceList()
            parser.AddParsedSubObject(invoiceTable)
            invoiceListEnd = BuildInvoiceListEnd()
            parser.AddParsedSubObject(invoiceListEnd)
            goButton = BuildCmdGo()
            parser.AddParsedSubObject(goButton)
            goSpacer = BuildGoSpacer()
            parser.AddParsedSubObject(goSpacer)
            emailCheckBox = BuildCbEMail()
            parser.AddParsedSubObject(emailCheckBox)
            footerStart = BuildFooterStart()
            parser.AddParsedSubObject(footerStart)
            backButton = BuildCmdBack()
            parser.AddParsedSubObject(backButton)
            footerText = BuildFooterText()
            parser.AddParsedSubObject(footerText)
            testButton = BuildCmdTest()
            parser.AddParsedSubObject(testButton)
            footerEnd = BuildFooterEnd()
            parser.AddParsedSubObject(footerEnd)
            Return form
        End Function

        Private Function BuildDocumentEnd() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf)
            Return literal
        End Function

        Private Sub BuildControlTree(page As invoicepmt_invpmt_invoices_aspx)
            InitializeCulture()
            Dim documentStart As LiteralControl = BuildDocumentStart()
            Dim head As HtmlHead
            Dim bodyStart As LiteralControl
            Dim form As HtmlForm
            Dim documentEnd As LiteralControl
            Dim parser As IParserAccessor = page
            parser.AddParsedSubObject(documentStart)
            head = BuildHead1()
            parser.AddParsedSubObject(head)
            bodyStart = BuildBodyStart()
            parser.AddParsedSubObject(bodyStart)
            form = BuildForm1()
            parser.AddParsedSubObject(form)
            documentEnd = BuildDocumentEnd()
            parser.AddParsedSubObject(documentEnd)
        End Sub

        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            BuildControlTree(Me)
            AddWrappedFileDependencies(fileDependencies)
            Request.ValidateInput()
        End Sub

        Public Overrides Function GetTypeHashCode() As Integer
            Return -933768276
        End Function

        Public Overrides Sub ProcessRequest(context As System.Web.HttpContext)
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
