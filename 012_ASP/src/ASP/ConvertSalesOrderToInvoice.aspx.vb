' Builds the Convert Sales Order to Invoice page's control tree in code on top of the inherited
' page class, storing each named control in an inherited field so the base page's logic can reach
' it. The constructor fixes the page's virtual path and script timeout. FrameworkInitialize then
' calls BuildControlTree, which adds literal markup, the head and the form in the same order they
' render. The form holds a Telerik script manager, a prompt panel with a message label and four
' buttons, and a hidden panel with an editable grid of order lines and its own buttons.
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP
    ''' <summary>
    ''' Page class for ~/ConvertSalesOrderToInvoice.aspx; fields such as lblMsg, btnPartial and
    ''' gridDetailItems are assigned here but declared in the inherited page class.
    ''' </summary>
    Public Class convertsalesordertoinvoice_aspx
        Inherits Global.ConvertSalesOrderToInvoice

        Public Sub New()
            ' Ties the instance to its .aspx path so relative URLs and theme lookups resolve
            ' against the application root.
            Me.AppRelativeVirtualPath = "~/ConvertSalesOrderToInvoice.aspx"
            ' ScriptTimeout is measured in seconds, so this lets a single request run for up to
            ' 30,000,000 seconds before the server ends it.
            Me.Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' Returning False means methods are not wired to page events by name (Page_Load and the
        ''' like), so only handlers attached explicitly run.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' The base call must come first, then the tree is built, and request validation is enabled
        ''' last, so posted form, query and cookie values are checked when first read later in the
        ''' page's life cycle.
        ''' </summary>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            BuildControlTree(Me)
            Me.Request.ValidateInput()
        End Sub

        Public Overrides Function GetTypeHashCode() As Integer
            ' A fixed value the framework uses to identify this page type, for example when
            ' matching view state to the page that produced it.
            Return 1631771180
        End Function

        ''' <summary>
        ''' InitializeCulture runs before any control is created so culture-dependent formatting
        ''' applies from the start. Children render in the order they are added, so the doctype
        ''' literal, the html tag, the head, the body opening, the form and the closing tags must be
        ''' added in exactly this sequence.
        ''' </summary>
        Private Sub BuildControlTree(page As convertsalesordertoinvoice_aspx)
            Me.InitializeCulture()
            Dim parser As IParserAccessor = page
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">" & vbCrLf))
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf))
            parser.AddParsedSubObject(BuildHead())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "<body>" & vbCrLf & "    "))
            parser.AddParsedSubObject(BuildForm())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf))
        End Sub

        Private Function BuildHead() As HtmlHead
            ' The constructor's argument is the tag name the head renders with.
            Dim head As New HtmlHead("head")
            Head1 = head
            head.ID = "Head1"
            Dim parser As IParserAccessor = head

            Dim pageTitle As New HtmlTitle()
            title = pageTitle
            pageTitle.ID = "title"
            ' The title text is added as a literal child, so it renders between the title tags.
            DirectCast(pageTitle, IParserAccessor).AddParsedSubObject(New LiteralControl("Convert Sales Order to Invoice"))
            parser.AddParsedSubObject(pageTitle)

            ' Each call yields a meta element rendered as name and content attributes; none of
            ' them affects server behaviour.
            parser.AddParsedSubObject(BuildMeta("GENERATOR", "Microsoft Visual Studio .NET 7.1"))
            parser.AddParsedSubObject(BuildMeta("CODE_LANGUAGE", "Visual Basic .NET 7.1"))
            parser.AddParsedSubObject(BuildMeta("vs_defaultClientScript", "JavaScript"))
            parser.AddParsedSubObject(BuildMeta("vs_targetSchema", "http://schemas.microsoft.com/intellisense/ie5"))

            Dim styleLink As New HtmlLink()
            ' Attributes set through IAttributeAccessor go straight into the link's attribute
            ' collection and render as written; only Href has a typed property.
            Dim linkAttributes As IAttributeAccessor = styleLink
            linkAttributes.SetAttribute("title", "ElriVia")
            styleLink.Href = "ValroRix.css"
            linkAttributes.SetAttribute("type", "text/css")
            linkAttributes.SetAttribute("rel", "stylesheet")
            parser.AddParsedSubObject(styleLink)

            ' Inline styles: .rforwtext gives the buttons side margins, .PartialPanel pads
            ' divPartialConvert, and the last rule stops RadGrid header cells from wrapping.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf &
                "    <style type=""text/css"">" & vbCrLf &
                "        .rforwtext" & vbCrLf &
                "        {" & vbCrLf &
                "            margin-left: 5px;" & vbCrLf &
                "            margin-right: 5px;" & vbCrLf &
                "        }" & vbCrLf &
                "        " & vbCrLf &
                "        .PartialPanel" & vbCrLf &
                "        {" & vbCrLf &
                "            padding: 20px 100px 20px 100px;" & vbCrLf &
                "        }" & vbCrLf &
                "        div.RadGrid .rgHeader" & vbCrLf &
                "        {" & vbCrLf &
                "            white-space: nowrap;" & vbCrLf &
                "        }" & vbCrLf &
                "    </style>" & vbCrLf))
            Return head
        End Function

        ''' <summary>
        ''' Helper that pairs a name with its content; both are rendered exactly as passed.
        ''' </summary>
        Private Function BuildMeta(name As String, content As String) As HtmlMeta
            Dim meta As New HtmlMeta()
            meta.Content = content
            meta.Name = name
            Return meta
        End Function

        Private Function BuildForm() As HtmlForm
            Dim form As New HtmlForm()
            form1 = form
            form.ID = "form1"
            Dim parser As IParserAccessor = form
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        "))

            ' The script manager is the first control inside the form, so it is set up before the
            ' grid and any other Telerik control that registers scripts through it.
            Dim scriptManager As New Telerik.Web.UI.RadScriptManager()
            RadScriptManager1 = scriptManager
            scriptManager.ID = "RadScriptManager1"
            parser.AddParsedSubObject(scriptManager)

            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        "))
            parser.AddParsedSubObject(BuildPromptPanel())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        "))
            parser.AddParsedSubObject(BuildPartialPanel())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            Return form
        End Function

        Private Function BuildPromptPanel() As Panel
            Dim panel As New Panel()
            divPrompt = panel
            ' ApplyStyleSheetSkin applies the page's style-sheet theme skin before any property is
            ' set, so the values assigned after it override the skin. The same order is kept for
            ' every control below.
            panel.ApplyStyleSheetSkin(Me)
            panel.ID = "divPrompt"
            Dim parser As IParserAccessor = panel
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            "))

            ' Hidden field starting at "false". With view state off, its value on a postback comes
            ' only from the posted form data, so a value changed in the browser reaches the
            ' server, but a value set in code on one request is not restored from view state on
            ' the next.
            Dim hidden As New HiddenField()
            hfConvertSalesOrder = hidden
            hidden.ID = "hfConvertSalesOrder"
            hidden.Value = "false"
            hidden.EnableViewState = False
            parser.AddParsedSubObject(hidden)

            parser.AddParsedSubObject(New LiteralControl(vbCrLf &
                "            <table cellspacing=""0"" cellpadding=""0"" width=""100%"" align=""center"" border=""0"">" & vbCrLf &
                "                <tr>" & vbCrLf &
                "                    <td align=""center"">" & vbCrLf &
                "                        <b>Convert Sales Order to Invoice</b>" & vbCrLf &
                "                    </td>" & vbCrLf &
                "                </tr>" & vbCrLf &
                "                <tr>" & vbCrLf &
                "                    <td>" & vbCrLf &
                "                        &nbsp;" & vbCrLf &
                "                    </td>" & vbCrLf &
                "                </tr>" & vbCrLf &
                "                <tr>" & vbCrLf &
                "                    <td align=""center"">" & vbCrLf &
                "                        "))

            ' Message label spanning the full table cell; it starts empty, so it renders nothing
            ' until code gives it text.
            Dim message As New Label()
            lblMsg = message
            message.ApplyStyleSheetSkin(Me)
            message.ID = "lblMsg"
            message.Visible = True
            message.Width = Unit.Percentage(100)
            parser.AddParsedSubObject(message)

            parser.AddParsedSubObject(New LiteralControl(vbCrLf &
                "                    </td>" & vbCrLf &
                "                </tr>" & vbCrLf &
                "                <tr>" & vbCrLf &
                "                    <td>" & vbCrLf &
                "                        &nbsp;" & vbCrLf &
                "                    </td>" & vbCrLf &
                "                </tr>" & vbCrLf &
                "                <tr>" & vbCrLf &
                "                    <td align=""center"">" & vbCrLf &
                "                        "))

            ' The button with ID btnPartial is labelled "OK"; its ID and its caption differ, so
            ' code refers to it as btnPartial.
            Dim partialButton As New Button()
            btnPartial = partialButton
            partialButton.ApplyStyleSheetSkin(Me)
            partialButton.ID = "btnPartial"
            partialButton.Text = "OK"
            partialButton.Width = Unit.Pixel(100)
            partialButton.CssClass = "rforwtext"
            parser.AddParsedSubObject(partialButton)

            ' Each non-breaking space literal separates neighbouring buttons in the same table
            ' cell.
            parser.AddParsedSubObject(New LiteralControl("&nbsp;" & vbCrLf & "                        "))

            Dim noButton As New Button()
            btnNo = noButton
            noButton.ApplyStyleSheetSkin(Me)
            noButton.ID = "btnNo"
            noButton.Text = "No"
            noButton.Width = Unit.Pixel(100)
            noButton.CssClass = "rforwtext"
            parser.AddParsedSubObject(noButton)

            parser.AddParsedSubObject(New LiteralControl("&nbsp;" & vbCrLf & "                        "))

            Dim cancelButton As New Button()
            btnCancel = cancelButton
            cancelButton.ApplyStyleSheetSkin(Me)
            cancelButton.ID = "btnCancel"
            cancelButton.CssClass = "rforwtext"
            cancelButton.Text = "Cancel"
            cancelButton.Width = Unit.Pixel(100)
            parser.AddParsedSubObject(cancelButton)

            parser.AddParsedSubObject(New LiteralControl("&nbsp;" & vbCrLf & "                        "))

            Dim invoiceButton As New Button()
            btnGoToInvoice = invoiceButton
            invoiceButton.ApplyStyleSheetSkin(Me)
            invoiceButton.ID = "btnGoToInvoice"
            invoiceButton.CssClass = "rforwtext"
            invoiceButton.Text = "Go To Invoice"
            invoiceButton.Width = Unit.Pixel(100)
            ' Starts hidden; a hidden server button is not rendered at all, so it cannot be
            ' clicked until code sets Visible to True.
            invoiceButton.Visible = False
            parser.AddParsedSubObject(invoiceButton)

            parser.AddParsedSubObject(New LiteralControl("&nbsp;" & vbCrLf &
                "                    </td>" & vbCrLf &
                "                </tr>" & vbCrLf &
                "            </table>" & vbCrLf &
                "        "))
            Return panel
        End Function

        ''' <summary>
        ''' Panel for choosing invoice quantities line by line. It starts hidden, and while hidden
        ''' neither it nor its children render, so the grid and its buttons appear only after code
        ''' shows the panel.
        ''' </summary>
        Private Function BuildPartialPanel() As Panel
            Dim panel As New Panel()
            divPartialConvert = panel
            panel.ApplyStyleSheetSkin(Me)
            panel.ID = "divPartialConvert"
            panel.Visible = False
            panel.CssClass = "PartialPanel"
            Dim parser As IParserAccessor = panel
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            "))

            ' This caption has no ID and is stored in no field, so code cannot change it later; it
            ' always shows this fixed text.
            Dim caption As New Label()
            caption.ApplyStyleSheetSkin(Me)
            caption.Text = "Enter the Invoice Quantities"
            parser.AddParsedSubObject(caption)

            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            <br />" & vbCrLf & "            <br />" & vbCrLf & "            "))
            parser.AddParsedSubObject(BuildDetailGrid())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            <br />" & vbCrLf & "            "))

            Dim addButton As New Button()
            btnAdd = addButton
            addButton.ApplyStyleSheetSkin(Me)
            addButton.ID = "btnAdd"
            addButton.Text = "Add Selected Products"
            addButton.CssClass = "rforwtext"
            addButton.Height = Unit.Pixel(30)
            parser.AddParsedSubObject(addButton)

            parser.AddParsedSubObject(New LiteralControl("&nbsp;" & vbCrLf & "            "))

            Dim cancelPartialButton As New Button()
            btnCanelPartial = cancelPartialButton
            cancelPartialButton.ApplyStyleSheetSkin(Me)
            cancelPartialButton.ID = "btnCanelPartial"
            cancelPartialButton.CssClass = "rforwtext"
            cancelPartialButton.Text = "Cancel"
            cancelPartialButton.Height = Unit.Pixel(30)
            ' The lowercase style declaration is passed through the attribute accessor as given,
            ' floating this Cancel button to the right of the add button.
            DirectCast(cancelPartialButton, IAttributeAccessor).SetAttribute("Style", "position: relative; float: right;")
            parser.AddParsedSubObject(cancelPartialButton)

            parser.AddParsedSubObject(New LiteralControl("&nbsp;" & vbCrLf & "                <br />" & vbCrLf & "            <br />" & vbCrLf & "            "))

            ' Red bold label for messages about the quantities entered; visible but empty until
            ' code sets its text.
            Dim partialMessage As New Label()
            lblPartialMessage = partialMessage
            partialMessage.ApplyStyleSheetSkin(Me)
            partialMessage.ID = "lblPartialMessage"
            partialMessage.ForeColor = System.Drawing.Color.Red
            partialMessage.Visible = True
            partialMessage.Width = Unit.Percentage(100)
            partialMessage.Font.Bold = True
            parser.AddParsedSubObject(partialMessage)

            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        "))
            Return panel
        End Function

        ''' <summary>
        ''' Grid of order detail lines with one editable quantity column.
        ''' </summary>
        Private Function BuildDetailGrid() As Telerik.Web.UI.RadGrid
            Dim grid As New Telerik.Web.UI.RadGrid()
            gridDetailItems = grid
            grid.ApplyStyleSheetSkin(Me)
            grid.ID = "gridDetailItems"
            ' Native render mode draws the grid with plain browser elements rather than the
            ' Telerik skinned rendering.
            grid.RenderMode = Telerik.Web.UI.RenderMode.Native
            ' With auto-generation off, only the seven columns added below appear, whatever fields
            ' the data source contains.
            grid.AutoGenerateColumns = False
            grid.AllowPaging = False
            ' Multi-row edit together with InPlace mode lets many rows be open for editing at
            ' once, each editing inside its own row rather than in a separate form.
            grid.AllowMultiRowEdit = True
            grid.ItemStyle.BackColor = System.Drawing.Color.White

            Dim tableView As Telerik.Web.UI.GridTableView = grid.MasterTableView
            ' Keying rows by SalesOrdersDetailID lets code read each row's detail ID from the
            ' grid's data keys, even though the ID column is hidden.
            tableView.DataKeyNames = New String() {"SalesOrdersDetailID"}
            tableView.EditMode = Telerik.Web.UI.GridEditMode.InPlace

            ' Hidden, read-only copy of the key field; it never renders and is never offered for
            ' editing.
            Dim idColumn As New Telerik.Web.UI.GridNumericColumn()
            idColumn.DataField = "SalesOrdersDetailID"
            idColumn.Visible = False
            idColumn.ReadOnly = True
            tableView.Columns.Add(idColumn)

            ' ToInv is the only column not marked ReadOnly, so in edit mode it is the only one
            ' that renders an input. Setting the data type to Integer makes it parse and show
            ' whole numbers.
            Dim toInvoiceColumn As New Telerik.Web.UI.GridNumericColumn()
            toInvoiceColumn.DataField = "ToInv"
            toInvoiceColumn.DataType = GetType(Integer)
            toInvoiceColumn.HeaderText = "Qty to Inv"
            tableView.Columns.Add(toInvoiceColumn)

            Dim productCodeColumn As New Telerik.Web.UI.GridBoundColumn()
            productCodeColumn.DataField = "ProductCode"
            productCodeColumn.HeaderText = "Product Code"
            productCodeColumn.ReadOnly = True
            tableView.Columns.Add(productCodeColumn)

            Dim descriptionColumn As New Telerik.Web.UI.GridBoundColumn()
            descriptionColumn.DataField = "Description"
            descriptionColumn.HeaderText = "Description"
            descriptionColumn.ReadOnly = True
            tableView.Columns.Add(descriptionColumn)

            ' The on-hand, ordered and previously invoiced columns are read-only integers, giving
            ' the user the figures to judge how many units to invoice per line.
            Dim onHandColumn As New Telerik.Web.UI.GridBoundColumn()
            onHandColumn.DataField = "QTYONHAND"
            onHandColumn.DataType = GetType(Integer)
            onHandColumn.HeaderText = "On Hand"
            onHandColumn.ReadOnly = True
            tableView.Columns.Add(onHandColumn)

            Dim orderedColumn As New Telerik.Web.UI.GridBoundColumn()
            orderedColumn.DataField = "QTYORDERED"
            orderedColumn.DataType = GetType(Integer)
            orderedColumn.HeaderText = "Ordered"
            orderedColumn.ReadOnly = True
            tableView.Columns.Add(orderedColumn)

            Dim invoicedColumn As New Telerik.Web.UI.GridBoundColumn()
            invoicedColumn.DataField = "QTYINVOICED"
            invoicedColumn.DataType = GetType(Integer)
            invoicedColumn.HeaderText = "Prev Inv"
            invoicedColumn.ReadOnly = True
            tableView.Columns.Add(invoicedColumn)

            Return grid
        End Function
    End Class
End Namespace
