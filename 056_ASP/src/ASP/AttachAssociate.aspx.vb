' Builds the full control tree of a popup page that lists associates in a Telerik RadGrid that can
' be filtered, sorted and paged, and hands a chosen associate ID back to the window that opened
' it. FrameworkInitialize calls BuildControlTree, which adds the head and then the form; BuildForm
' in turn calls the helper builders and stores each control it creates in the fields inherited
' from AttachAssociate. In the browser, double-clicking a row posts back to the grid with
' "RowDblClicked:" plus that row's AssociateID. The Return button runs post_value, which copies
' the txtAssociateID hidden value into the opener and closes the popup.
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports Telerik.Web.UI

Namespace ASP
    ''' <summary>
    ''' Fields such as form1, RadGrid1, txtAssociateID and cmdReturn are inherited from
    ''' AttachAssociate and are not declared here, so the base class can reach the controls assigned
    ''' below.
    ''' </summary>
    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class attachassociate_aspx
        Inherits Global.AttachAssociate

        ''' <summary>
        ''' Shared by every instance, so the dependency list is built only by the first page
        ''' constructed in the application domain.
        ''' </summary>
        Private Shared pageInitialized As Boolean
        ''' <summary>
        ''' Holds the wrapped dependency list that FrameworkInitialize registers on every request.
        ''' </summary>
        Private Shared pageFileDependencies As Object

        ''' <summary>
        ''' The virtual path is set on each construction, while the two-entry dependency list
        ''' (markup and code file) is built only once.
        ''' </summary>
        Public Sub New()
            Me.AppRelativeVirtualPath = "~/AttachAssociate.aspx"
            If Not pageInitialized Then
                ' VB array bounds are inclusive, so (1) gives exactly two slots, 0 and 1.
                Dim dependencies(1) As String
                dependencies(0) = "~/AttachAssociate.aspx"
                dependencies(1) = "~/AttachAssociate.aspx.vb"
                pageFileDependencies = Me.GetWrappedFileDependencies(dependencies)
                pageInitialized = True
            End If
            ' ScriptTimeout is in seconds, so 30000000 comes to about 347 days (30000000 / 86400).
            ' It is set on every construction.
            Me.Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' Returning False stops the page from binding handlers such as Page_Load by name, so any
        ''' handler needs an explicit Handles clause.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Controls render in the order they are added: doctype literal, head, opening body, form,
        ''' then the closing tags.
        ''' </summary>
        Private Sub BuildControlTree(page As attachassociate_aspx)
            ' Culture is initialised before any control is created, so the controls are built
            ' under the request culture.
            Me.InitializeCulture()
            Dim parser As IParserAccessor = page
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">" & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf))
            parser.AddParsedSubObject(BuildHead())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "<body>" & vbCrLf & vbTab))
            parser.AddParsedSubObject(BuildForm())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf))
        End Sub

        Private Function BuildHead() As HtmlHead
            Dim head As New HtmlHead("head")
            Dim parser As IParserAccessor = head

            Dim title As New HtmlTitle()
            Dim titleParser As IParserAccessor = title
            titleParser.AddParsedSubObject(New LiteralControl("Attachments"))
            parser.AddParsedSubObject(title)

            parser.AddParsedSubObject(BuildHttpEquivMeta("Content-Type", "text/html; charset=windows-1252"))
            parser.AddParsedSubObject(BuildNamedMeta("GENERATOR", "Microsoft Visual Studio .NET 7.1"))
            parser.AddParsedSubObject(BuildNamedMeta("CODE_LANGUAGE", "Visual Basic .NET 7.1"))
            parser.AddParsedSubObject(BuildNamedMeta("vs_defaultClientScript", "JavaScript"))
            parser.AddParsedSubObject(BuildNamedMeta("vs_targetSchema", "http://schemas.microsoft.com/intellisense/ie5"))
            parser.AddParsedSubObject(BuildHttpEquivMeta("Pragma", "no-cache"))
            parser.AddParsedSubObject(BuildHttpEquivMeta("Expires", "-1"))

            Dim link As New HtmlLink()
            Dim linkAttributes As IAttributeAccessor = link
            linkAttributes.SetAttribute("title", "ElriVia")
            link.Href = "ValroRix.css"
            linkAttributes.SetAttribute("type", "text/css")
            linkAttributes.SetAttribute("rel", "stylesheet")
            parser.AddParsedSubObject(link)

            Return head
        End Function

        ''' <summary>
        ''' Writes the key as an http-equiv attribute, whereas BuildNamedMeta below uses the name
        ''' attribute.
        ''' </summary>
        Private Shared Function BuildHttpEquivMeta(httpEquiv As String, content As String) As HtmlMeta
            Dim meta As New HtmlMeta()
            Dim attributes As IAttributeAccessor = meta
            attributes.SetAttribute("http-equiv", httpEquiv)
            meta.Content = content
            Return meta
        End Function

        Private Shared Function BuildNamedMeta(name As String, content As String) As HtmlMeta
            Dim meta As New HtmlMeta()
            meta.Content = content
            meta.Name = name
            Return meta
        End Function

        Private Function BuildForm() As HtmlForm
            Dim pageForm As New HtmlForm()
            form1 = pageForm
            pageForm.ID = "form1"
            Dim parser As IParserAccessor = pageForm

            ' Literal whitespace only reproduces the indentation of the emitted HTML and has no
            ' effect on behaviour.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & StrDup(2, vbTab)))

            ' The script manager is added ahead of the Telerik controls that depend on it.
            RadScriptManager1 = New RadScriptManager()
            RadScriptManager1.ID = "RadScriptManager1"
            parser.AddParsedSubObject(RadScriptManager1)

            parser.AddParsedSubObject(New LiteralControl(vbCrLf & StrDup(2, vbTab)))

            RadCodeBlock1 = New RadCodeBlock()
            RadCodeBlock1.ID = "RadCodeBlock1"
            ' The delegate replaces the code block's normal rendering, so the script is written at
            ' render time, after RadGrid1 exists and its UniqueID is known.
            RadCodeBlock1.SetRenderMethodDelegate(New RenderMethod(AddressOf RenderCodeBlock))
            parser.AddParsedSubObject(RadCodeBlock1)

            ' Div1 has a fixed 450px height, and the grid's 99% height is measured against this
            ' container.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & StrDup(2, vbTab) & "<div id=""Div1"" style=""height: 450px;"">" & vbCrLf & StrDup(3, vbTab)))

            ' The client script looks this input up by id "txtAssociateID". Because the page is
            ' the nearest naming container, the rendered id equals the ID set here.
            txtContactID = BuildHiddenInput("txtContactID", "ContactID")
            parser.AddParsedSubObject(txtContactID)

            parser.AddParsedSubObject(New LiteralControl(vbCrLf & StrDup(3, vbTab)))

            txtAssociateID = BuildHiddenInput("txtAssociateID", "txtAssociateID")
            parser.AddParsedSubObject(txtAssociateID)

            parser.AddParsedSubObject(New LiteralControl(vbCrLf & StrDup(3, vbTab)))

            txtColID = BuildHiddenInput("txtColID", "ColID")
            ' With Visible set to False, txtColID still exists on the server but is not written
            ' into the HTML at all.
            txtColID.Visible = False
            parser.AddParsedSubObject(txtColID)

            parser.AddParsedSubObject(New LiteralControl(vbCrLf & StrDup(3, vbTab) & "<br />" & vbCrLf & StrDup(3, vbTab)))

            parser.AddParsedSubObject(BuildGrid())

            parser.AddParsedSubObject(New LiteralControl(vbCrLf & StrDup(3, vbTab)))
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & StrDup(3, vbTab)))

            SqlRENVAREL_Main = New System.Web.UI.WebControls.SqlDataSource()
            SqlRENVAREL_Main.ID = "SqlRENVAREL_Main"
            parser.AddParsedSubObject(SqlRENVAREL_Main)

            parser.AddParsedSubObject(New LiteralControl(vbCrLf & StrDup(3, vbTab)))

            parser.AddParsedSubObject(BuildReturnButton())

            parser.AddParsedSubObject(New LiteralControl(vbCrLf & StrDup(2, vbTab) & "</div>" & vbCrLf & vbTab))

            Return pageForm
        End Function

        Private Shared Function BuildHiddenInput(id As String, name As String) As HtmlInputHidden
            Dim input As New HtmlInputHidden()
            Dim attributes As IAttributeAccessor = input
            attributes.SetAttribute("type", "hidden")
            input.Name = name
            input.ID = id
            Return input
        End Function

        ''' <summary>
        ''' The script is written in three parts so that RadGrid1.UniqueID can be inserted as the
        ''' postback target. The first __doPostBack line is a JavaScript comment, so only the
        ''' AssociateID version runs. For example, with UniqueID "RadGrid1" and key 42, the event
        ''' target is RadGrid1 and the argument is "RowDblClicked:42".
        ''' </summary>
        Private Sub RenderCodeBlock(writer As HtmlTextWriter, container As Control)
            writer.Write(vbCrLf & vbCrLf & StrDup(3, vbTab) & "<script type=""text/javascript"">" & vbCrLf &
                         StrDup(4, vbTab) & "function OnRowDblClick(sender, args) {" & vbCrLf &
                         StrDup(5, vbTab) & "//" & StrDup(2, vbTab) & "__doPostBack(""")
            writer.Write(RadGrid1.UniqueID)
            writer.Write(""", ""RowDblClicked:"" + args._itemIndexHierarchical);" & vbCrLf &
                         StrDup(5, vbTab) & "__doPostBack(""")
            writer.Write(RadGrid1.UniqueID)
            ' post_value needs an opener window whose document has a form SWMain with a field
            ' SW1761; the value is copied into that field before self.close().
            writer.Write(""", ""RowDblClicked:"" + args.getDataKeyValue(""AssociateID""));" & vbCrLf &
                         StrDup(4, vbTab) & "}" & vbCrLf &
                         StrDup(4, vbTab) & "function post_value() {" & vbCrLf &
                         StrDup(5, vbTab) & "var s = document.getElementById(""txtAssociateID"").value;" & vbCrLf &
                         StrDup(5, vbTab) & "opener.document.SWMain.SW1761.value = s;" & vbCrLf &
                         StrDup(5, vbTab) & "self.close();" & vbCrLf &
                         StrDup(4, vbTab) & "}" & vbCrLf &
                         StrDup(3, vbTab) & "</script>" & vbCrLf & vbCrLf & StrDup(2, vbTab))
        End Sub

        ''' <summary>
        ''' The skin is applied before any property is set, so the explicit settings below override
        ''' the skin's values.
        ''' </summary>
        Private Function BuildGrid() As RadGrid
            Dim grid As New RadGrid()
            RadGrid1 = grid
            grid.ApplyStyleSheetSkin(Me)
            grid.ID = "RadGrid1"
            grid.AllowFilteringByColumn = True
            grid.AllowPaging = True
            grid.AllowSorting = True
            grid.CellSpacing = 0
            grid.GridLines = System.Web.UI.WebControls.GridLines.None
            grid.ShowStatusBar = True
            grid.AutoGenerateColumns = False
            grid.Width = New System.Web.UI.WebControls.Unit(99, System.Web.UI.WebControls.UnitType.Percentage)
            grid.Height = New System.Web.UI.WebControls.Unit(99, System.Web.UI.WebControls.UnitType.Percentage)

            grid.HeaderContextMenu.CssClass = "GridContextMenu_Office2010Blue"

            grid.PagerStyle.AlwaysVisible = True
            ' In Advanced mode the pager shows up to 20 numeric page buttons.
            grid.PagerStyle.PageButtonCount = 20
            grid.PagerStyle.Mode = GridPagerMode.Advanced
            grid.PagerStyle.Position = GridPagerPosition.Bottom

            ConfigureMasterTableView(grid.MasterTableView)

            grid.ClientSettings.AllowGroupExpandCollapse = True
            grid.ClientSettings.AllowDragToGroup = True
            ' This must match the name of the JavaScript function written by RenderCodeBlock, or
            ' the double-click does nothing.
            grid.ClientSettings.ClientEvents.OnRowDblClick = "OnRowDblClick"
            grid.ClientSettings.Selecting.AllowRowSelect = True
            grid.ClientSettings.Scrolling.AllowScroll = True
            grid.ClientSettings.Scrolling.UseStaticHeaders = True
            grid.ClientSettings.Resizing.AllowColumnResize = True

            grid.FilterMenu.EnableImageSprites = False

            Return grid
        End Function

        ''' <summary>
        ''' ClientDataKeyNames exposes AssociateID to the browser; without it
        ''' args.getDataKeyValue("AssociateID") in OnRowDblClick returns nothing.
        ''' </summary>
        Private Shared Sub ConfigureMasterTableView(view As GridTableView)
            view.CommandItemDisplay = GridCommandItemDisplay.None
            view.ItemStyle.Wrap = False
            view.RowIndicatorColumn.ItemStyle.Wrap = False
            ' Client load mode expands and collapses grouped rows in the browser without a
            ' postback, which works with AllowGroupExpandCollapse.
            view.GroupLoadMode = GridGroupLoadMode.Client
            view.ClientDataKeyNames = New String() {"AssociateID"}

            view.CommandItemSettings.ExportToPdfText = "Export to PDF"

            Dim indicatorColumn As New GridRowIndicatorColumn()
            indicatorColumn.FilterControlAltText = "Filter RowIndicator column"
            indicatorColumn.ItemStyle.Wrap = False
            view.RowIndicatorColumn = indicatorColumn

            Dim expandColumn As New GridExpandColumn()
            expandColumn.FilterControlAltText = "Filter ExpandColumn column"
            view.ExpandCollapseColumn = expandColumn

            ' The AssociateID column gets a 60px item width, while its header keeps the 120px
            ' width set by BuildBoundColumn.
            Dim associateColumn As GridBoundColumn = BuildBoundColumn("AssociateID", "Associate ID")
            associateColumn.ItemStyle.Width = New System.Web.UI.WebControls.Unit(60, System.Web.UI.WebControls.UnitType.Pixel)
            view.Columns.Add(associateColumn)
            view.Columns.Add(BuildBoundColumn("DisplayName", "Display Name"))
            view.Columns.Add(BuildBoundColumn("AssociateType", "Associate Type"))
            view.Columns.Add(BuildBoundColumn("JobTitle", "Job Title"))
            view.Columns.Add(BuildBoundColumn("ALLPHONENUMBERS", "All Phone Numbers"))
            view.Columns.Add(BuildBoundColumn("Remarks", "Remarks"))
            view.Columns.Add(BuildBoundColumn("LastName", "Last Name"))
            view.Columns.Add(BuildBoundColumn("FirstName", "First Name"))
            view.Columns.Add(BuildBoundColumn("CompanyName", "Company Name"))

            view.EditFormSettings.EditColumn.FilterControlAltText = "Filter EditCommandColumn column"
            view.ItemStyle.Wrap = False
            view.PagerStyle.AlwaysVisible = True
        End Sub

        ''' <summary>
        ''' The data field doubles as the sort expression and the unique name. For example,
        ''' "LastName" gives the filter alt text "Filter LastName column" and a 120px header.
        ''' </summary>
        Private Shared Function BuildBoundColumn(dataField As String, headerText As String) As GridBoundColumn
            Dim column As New GridBoundColumn()
            column.DataField = dataField
            column.FilterControlAltText = "Filter " & dataField & " column"
            column.HeaderText = headerText
            column.SortExpression = dataField
            column.UniqueName = dataField
            column.HeaderStyle.Width = New System.Web.UI.WebControls.Unit(120, System.Web.UI.WebControls.UnitType.Pixel)
            column.ItemStyle.Wrap = False
            Return column
        End Function

        ''' <summary>
        ''' The type "button" keeps the click from submitting the form; the click only runs
        ''' post_value on the client.
        ''' </summary>
        Private Function BuildReturnButton() As HtmlButton
            Dim button As New HtmlButton()
            cmdReturn = button
            Dim attributes As IAttributeAccessor = button
            attributes.SetAttribute("value", "return")
            attributes.SetAttribute("type", "button")
            button.ID = "cmdReturn"
            attributes.SetAttribute("name", "cmdUpload")
            attributes.SetAttribute("onclick", "post_value();")
            Dim parser As IParserAccessor = button
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & StrDup(4, vbTab) & "Return"))
            Return button
        End Function

        ''' <summary>
        ''' The base initialisation runs first, then the tree is built, the file dependencies are
        ''' registered, and request validation is switched on. Validation means form, query string
        ''' and cookie values are checked when they are read.
        ''' </summary>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            BuildControlTree(Me)
            Me.AddWrappedFileDependencies(pageFileDependencies)
            Me.Request.ValidateInput()
        End Sub

        ''' <summary>
        ''' Returns a fixed value that the page framework uses to identify this page type.
        ''' </summary>
        Public Overrides Function GetTypeHashCode() As Integer
            Return -113485485
        End Function

        ''' <summary>
        ''' Passes the request straight to the base Page handling, with no extra processing.
        ''' </summary>
        Public Overrides Sub ProcessRequest(context As System.Web.HttpContext)
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
