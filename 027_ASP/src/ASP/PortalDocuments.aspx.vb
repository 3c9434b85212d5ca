' Builds the document-list page's server control tree and writes its browser script. During
' framework initialization the page picks its master page, sets culture and registers two content
' templates. The main template nests a script block, a message label and a div that holds a
' splitter, a pane and a RadGrid. The grid's pager is a custom template with a page-size combo,
' first/previous/next/last buttons, a current-page box and item-range text, each filled in its
' DataBinding handler from the owning GridItem's Paging data. Every builder reports to optional
' tracing helpers, which do nothing when the tracing assembly can't be loaded.
Imports System.Globalization
Imports System.Reflection
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls
Imports Telerik.Web.UI

Namespace ASP
    ''' <summary>
    ''' Page class built on PortalDocuments. It supplies the markup-defined controls and stores
    ''' RadGrid1, RadPane1, RadSplitter1, lblInfo and divDocMain in their members as each control is
    ''' built, before the tree is attached to the page.
    ''' </summary>
    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class portaldocuments_aspx
        Inherits Global.PortalDocuments

        ''' <summary>
        ''' Shared by all instances in the application domain; guards the one-time dependency setup
        ''' in the constructor.
        ''' </summary>
        Private Shared __initialized As Boolean
        ''' <summary>
        ''' Shared string resource. FrameworkInitialize hands it to SetStringResourcePointer, and
        ''' the render method reads slices of it with WriteUTF8ResourceString.
        ''' </summary>
        Private Shared __stringResource As Object
        ''' <summary>
        ''' Wrapped form of the four file paths. It is computed once and attached to every instance
        ''' in FrameworkInitialize.
        ''' </summary>
        Private Shared __fileDependencies As Object
        ''' <summary>
        ''' Looked up once when the type loads. It stays Nothing when the tracing assembly is
        ''' absent, which makes every SetTraceData call a no-op. The two fields below follow the
        ''' same rule for render tracing.
        ''' </summary>
        Private Shared __PageInspector_SetTraceDataMethod As MethodInfo = __PageInspector_LoadHelper("SetTraceData")
        Private Shared __PageInspector_BeginRenderTracingMethod As MethodInfo = __PageInspector_LoadHelper("BeginRenderTracing")
        Private Shared __PageInspector_EndRenderTracingMethod As MethodInfo = __PageInspector_LoadHelper("EndRenderTracing")

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Sub New()
            MyBase.New()
            ' Gives the page its app-relative path, which ASP.NET uses when it resolves relative
            ' URLs inside the page.
            Me.AppRelativeVirtualPath = "~/PortalDocuments.aspx"
            ' Runs on the first construction only; later instances reuse the shared dependency
            ' object built here.
            If Not __initialized Then
                __stringResource = Nothing
                ' In VB, New String(3) makes four slots, 0 through 3, matching the four paths
                ' assigned below.
                Dim dependencies As String() = New String(3) {}
                dependencies(0) = "~/PortalDocuments.aspx"
                dependencies(1) = "~/Results.master"
                dependencies(2) = "~/Results.master.vb"
                dependencies(3) = "~/PortalDocuments.aspx.vb"
                ' Wraps the paths into the form that AddWrappedFileDependencies expects later, so
                ' each request can attach them without rebuilding the list.
                __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                __initialized = True
            End If
            ' ScriptTimeout counts seconds, so 30000000 allows roughly 347 days. Unlike the block
            ' above, it is set on every construction.
            Me.Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' Returning False means handlers named like Page_Load are not hooked up by name. The base
        ''' page has to wire its own events, for example with Handles.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
            Get
                Return False
            End Get
        End Property

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control2() As LiteralControl
            ' Whitespace literal for the head content. Setting TemplateControl ties it to this
            ' page before it is reported to tracing.
            Dim literal As New LiteralControl(vbCrLf)
            literal.TemplateControl = Me
            ' SetTraceData receives the control plus numbers that are passed through unchanged.
            ' With no tracing helper loaded, the call does nothing.
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 341, 2, True})
            Return literal
        End Function

        ''' <summary>
        ''' Returns Nothing instead of throwing when the tracing type can't be found, because
        ''' GetType is called with throwOnError False. GetMethod likewise returns Nothing for an
        ''' unknown helper name.
        ''' </summary>
        Private Shared Function __PageInspector_LoadHelper(ByVal helperName As String) As MethodInfo
            ' ignoreCase is False, so the type name must match exactly.
            Dim helperType As Type = Type.GetType("Microsoft.VisualStudio.Web.PageInspector.Runtime.WebForms.TraceHelpers, Microsoft.VisualStudio.Web.PageInspector.Tracing, Version=15.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", False, False)
            If helperType IsNot Nothing Then
                Return helperType.GetMethod(helperName)
            End If
            Return Nothing
        End Function

        ''' <summary>
        ''' Invokes a static method (the target is Nothing) with the array as its argument list. The
        ''' array has to fit the helper's parameters, or Invoke throws.
        ''' </summary>
        Private Sub __PageInspector_SetTraceData(ByVal parameters As Object())
            If __PageInspector_SetTraceDataMethod IsNot Nothing Then
                __PageInspector_SetTraceDataMethod.Invoke(Nothing, parameters)
            End If
        End Sub

        ''' <summary>
        ''' Opens a traced span on the writer. Every call in the render method is paired with an
        ''' EndRenderTracing right after its write.
        ''' </summary>
        Private Sub __PageInspector_BeginRenderTracing(ByVal parameters As Object())
            If __PageInspector_BeginRenderTracingMethod IsNot Nothing Then
                __PageInspector_BeginRenderTracingMethod.Invoke(Nothing, parameters)
            End If
        End Sub

        ''' <summary>
        ''' Closes the span opened by the matching BeginRenderTracing on the same writer.
        ''' </summary>
        Private Sub __PageInspector_EndRenderTracing(ByVal parameters As Object())
            If __PageInspector_EndRenderTracingMethod IsNot Nothing Then
                __PageInspector_EndRenderTracingMethod.Invoke(Nothing, parameters)
            End If
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControlContent1(ByVal __ctrl As Control)
            ' Fills the "head" content area with a single line break.
            Dim literal As LiteralControl = __BuildControl__control2()
            ' The container implements IParserAccessor. AddParsedSubObject appends children in
            ' call order, and that is the order they render.
            Dim parser As IParserAccessor = CType(__ctrl, IParserAccessor)
            parser.AddParsedSubObject(literal)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control3() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "    ")
            literal.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 444, 6, True})
            Return literal
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control4() As RadCodeBlock
            ' RadCodeBlock renders through the delegate set below rather than through child
            ' controls. Because of this, the ClientID values are read at render time, after the
            ' controls have their final naming-container prefixes.
            Dim codeBlock As New RadCodeBlock()
            codeBlock.TemplateControl = Me
            ' The render delegate replaces normal child rendering for this block; without it the
            ' script would not be written.
            codeBlock.SetRenderMethodDelegate(New RenderMethod(AddressOf Me.__Render__control4))
            Me.__PageInspector_SetTraceData(New Object() {codeBlock, Nothing, 450, 1363, False})
            Return codeBlock
        End Function

        ''' <summary>
        ''' Writes one continuous script in a fixed order. Static text, resource slices and the
        ''' ClientIDs of RadGrid1, RadSplitter1 and RadPane1 interleave so that each ID lands inside
        ''' a $find("...") string. For example, the first write ends with $find(" and the next write
        ''' supplies RadGrid1's ClientID. Reordering or dropping any write would break the
        ''' JavaScript.
        ''' </summary>
        Private Sub __Render__control4(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/PortalDocuments.aspx", 487, 164, True})
            ' Declares a page-wide tableView variable and opens pageLoad, which the ASP.NET AJAX
            ' client library calls after each load. The string ends partway through a $find call,
            ' waiting for the grid ID.
            __w.Write(vbCrLf & vbCrLf & "        <script type=""text/javascript"">" & vbCrLf & vbCrLf & "            var tableView = null;" & vbCrLf & "            function pageLoad(sender, args) {" & vbCrLf & "                tableView = $find(""")
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/PortalDocuments.aspx", 651, 24, False})
            __w.Write(RadGrid1.ClientID)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/PortalDocuments.aspx", 675, 627, True})
            ' Copies the slice of the shared string resource at offset 1710, length 627, straight
            ' into the output.
            Me.WriteUTF8ResourceString(__w, 1710, 627, True)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/PortalDocuments.aspx", 1302, 28, False})
            __w.Write(RadSplitter1.ClientID)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/PortalDocuments.aspx", 1330, 39, True})
            ' Closes the previous $find call and opens the next one, which receives the pane's
            ' ClientID.
            __w.Write(""");" & vbCrLf & "                var pane = $find(""")
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/PortalDocuments.aspx", 1369, 24, False})
            __w.Write(RadPane1.ClientID)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/PortalDocuments.aspx", 1393, 39, True})
            ' Same pattern again: a grid lookup follows the pane lookup.
            __w.Write(""");" & vbCrLf & "                var grid = $find(""")
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/PortalDocuments.aspx", 1432, 24, False})
            __w.Write(RadGrid1.ClientID)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/PortalDocuments.aspx", 1456, 334, True})
            ' The last resource slice, at offset 2337 with length 334, completes the script
            ' written above.
            Me.WriteUTF8ResourceString(__w, 2337, 334, True)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control5() As LiteralControl
            ' Opens divMain, which stays open until the literal from __BuildControl__control50
            ' closes it. The label and divDocMain built in between render inside it.
            Dim literal As New LiteralControl(vbCrLf & "    <div id=""divMain"" style=""text-align:center;"">" & vbCrLf & "        <br />" & vbCrLf & "        ")
            literal.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 1813, 77, True})
            Return literal
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control6() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "        <br />" & vbCrLf & "        ")
            literal.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 2198, 26, True})
            Return literal
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControllblInfo() As Label
            Dim label As New Label()
            ' Stores the label in lblInfo so page code can set message text on it.
            lblInfo = label
            label.TemplateControl = Me
            ' ApplyStyleSheetSkin applies the page's stylesheet theme first, so the explicit
            ' CssClass, font and color settings after it take precedence.
            label.ApplyStyleSheetSkin(Me)
            label.ID = "lblInfo"
            label.CssClass = "ValroRixText"
            label.Font.Bold = True
            ' Bold red text in the ValroRixText class, so messages in this label stand out.
            label.ForeColor = System.Drawing.Color.Red
            Me.__PageInspector_SetTraceData(New Object() {label, Nothing, 2224, 105, False})
            Return label
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control7() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "        <br />" & vbCrLf & "        ")
            literal.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 2329, 26, True})
            Return literal
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control8() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "            ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 2447, 14, True})
            Return literal
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control9() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 2576, 18, True})
            Return literal
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control10() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                    ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 2671, 22, True})
            Return literal
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control13() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                                ")
            literal.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 3428, 34, True})
            Return literal
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control15() As LiteralControl
            ' Opens the page-size block. It floats left with nowrap so the "Page size:" label and
            ' the combo stay on one line.
            Dim literal As New LiteralControl(vbCrLf & "                                    <div style=""margin: 0px; padding: 0px; float: left; margin-right: 100px; white-space: nowrap;"">" & vbCrLf & "                                        <span style=""margin-right: 3px;"">Page size:</span>" & vbCrLf & "                                        ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 3544, 267, True})
            Return literal
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control16() As RadComboBox
            Dim combo As New RadComboBox()
            combo.ApplyStyleSheetSkin(Me)
            combo.ID = "RadComboBox1"
            ' Setting Style through IAttributeAccessor writes it as a raw attribute rather than
            ' through a typed property.
            CType(combo, IAttributeAccessor).SetAttribute("Style", "margin-right: 20px;")
            combo.Width = New Unit(40.0, UnitType.Pixel)
            ' Selection changes are handled by the named browser function; this builder wires no
            ' server-side change event.
            combo.OnClientSelectedIndexChanged = "RadComboBox1_SelectedIndexChanged"
            ' Items and the selected value are filled when the pager item data binds, because both
            ' depend on the grid's current paging state.
            AddHandler combo.DataBinding, AddressOf Me.__DataBinding__control16
            Me.__PageInspector_SetTraceData(New Object() {combo, Nothing, 3811, 453, False})
            Return combo
        End Function

        ''' <summary>
        ''' Runs in each pager item's DataBinding. BindingContainer must be a GridItem, or the CType
        ''' throws InvalidCastException.
        ''' </summary>
        Public Sub __DataBinding__control16(ByVal sender As Object, ByVal e As EventArgs)
            Dim combo As RadComboBox = CType(sender, RadComboBox)
            Dim container As GridItem = CType(combo.BindingContainer, GridItem)
            ' New Object(8) holds nine entries: 10 through 50 in steps of 5.
            Dim pageSizes As Object() = New Object(8) {}
            pageSizes(0) = 10
            pageSizes(1) = 15
            pageSizes(2) = 20
            pageSizes(3) = 25
            pageSizes(4) = 30
            pageSizes(5) = 35
            pageSizes(6) = 40
            pageSizes(7) = 45
            pageSizes(8) = 50
            combo.DataSource = pageSizes
            ' Reads Paging.PageSize from the grid item and selects the entry with that text. With
            ' the grid's PageSize of 15, the combo shows 15.
            combo.SelectedValue = Convert.ToString(DataBinder.Eval(container, "Paging.PageSize"), CultureInfo.CurrentCulture)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control17() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                                    </div>" & vbCrLf & "                                    <div style=""margin: 0px; padding: 0px; float: left; margin-right: 100px; white-space: nowrap;"">" & vbCrLf & "                                        ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 4264, 219, True})
            Return literal
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control18() As Button
            Dim pagerButton As New Button()
            pagerButton.ApplyStyleSheetSkin(Me)
            pagerButton.ID = "Button1"
            ' Returning false cancels the button's own submit in the browser, so moving pages
            ' depends on the client ChangePage function. CommandName Page with argument First is
            ' the grid's paging command if this button ever posts.
            pagerButton.OnClientClick = "ChangePage('first'); return false;"
            pagerButton.CommandName = "Page"
            pagerButton.CommandArgument = "First"
            ' A single space as text leaves the button's look to the PagerButton and FirstPage
            ' classes.
            pagerButton.Text = " "
            pagerButton.CssClass = "PagerButton FirstPage"
            Me.__PageInspector_SetTraceData(New Object() {pagerButton, Nothing, 4483, 276, False})
            Return pagerButton
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control19() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                                        ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 4759, 42, True})
            Return literal
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control20() As Button
            Dim pagerButton As New Button()
            pagerButton.ApplyStyleSheetSkin(Me)
            pagerButton.ID = "Button2"
            ' Same as the first-page button, but it calls ChangePage with 'prev'; the command
            ' argument Prev and the PrevPage class keep it consistent.
            pagerButton.OnClientClick = "ChangePage('prev'); return false;"
            pagerButton.CommandName = "Page"
            pagerButton.CommandArgument = "Prev"
            pagerButton.Text = " "
            pagerButton.CssClass = "PagerButton PrevPage"
            Me.__PageInspector_SetTraceData(New Object() {pagerButton, Nothing, 4801, 273, False})
            Return pagerButton
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control21() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                                        <span style=""vertical-align: middle;"">Page:</span>" & vbCrLf & "                                        ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 5074, 134, True})
            Return literal
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control23(ByVal __ctrl As InputClientEvents)
            ' A change in the page box is handled by the named browser function.
            __ctrl.OnValueChanged = "txtCurrentPage_ValueChanged"
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control24(ByVal __ctrl As NumberFormatSettings)
            ' Zero decimal digits keeps the page number box to whole numbers.
            __ctrl.DecimalDigits = 0
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control22() As RadNumericTextBox
            Dim pageBox As New RadNumericTextBox()
            pageBox.ApplyStyleSheetSkin(Me)
            pageBox.ID = "txtCurrentPage"
            pageBox.Width = New Unit(30.0, UnitType.Pixel)
            ' Centers the number inside the 30-pixel box while it is enabled.
            pageBox.EnabledStyle.HorizontalAlign = HorizontalAlign.Center
            __BuildControl__control23(pageBox.ClientEvents)
            __BuildControl__control24(pageBox.NumberFormat)
            ' The displayed page number comes from the pager item's paging state at bind time, not
            ' from markup.
            AddHandler pageBox.DataBinding, AddressOf Me.__DataBinding__control22
            Me.__PageInspector_SetTraceData(New Object() {pageBox, Nothing, 5208, 529, False})
            Return pageBox
        End Function

        Public Sub __DataBinding__control22(ByVal sender As Object, ByVal e As EventArgs)
            Dim pageBox As RadNumericTextBox = CType(sender, RadNumericTextBox)
            Dim container As GridItem = CType(pageBox.BindingContainer, GridItem)
            ' CurrentPageIndex is zero-based, so adding 1 shows the first page as 1; an index of 2
            ' shows 3. The sum is converted to Double because the box's Value is numeric.
            pageBox.Value = CDbl(CInt(DataBinder.Eval(container, "Paging.CurrentPageIndex")) + 1)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control25() As DataBoundLiteralControl
            ' Two static strings and one bound slot render in the order static 0, bound 0, static
            ' 1, producing "of N".
            Dim literal As New DataBoundLiteralControl(2, 1)
            literal.SetStaticString(0, vbCrLf & "                                        <span style=""vertical-align: middle;"">of" & vbCrLf & "                                            ")
            literal.SetStaticString(1, vbCrLf & "                                        </span>" & vbCrLf & "                                        ")
            AddHandler literal.DataBinding, AddressOf Me.__DataBind__control25
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 5737, 180, False})
            Return literal
        End Function

        Public Sub __DataBind__control25(ByVal sender As Object, ByVal e As EventArgs)
            Dim literal As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            Dim container As GridItem = CType(literal.BindingContainer, GridItem)
            ' The page count is formatted with the current culture; for example, a PageCount of 4
            ' renders "of 4".
            literal.SetDataBoundString(0, Convert.ToString(DataBinder.Eval(container, "Paging.PageCount"), CultureInfo.CurrentCulture))
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control26() As Button
            Dim pagerButton As New Button()
            pagerButton.ApplyStyleSheetSkin(Me)
            pagerButton.ID = "Button3"
            ' Next-page button. As with the others, return false keeps the click in the browser,
            ' and the Next argument mirrors the client 'next' call.
            pagerButton.OnClientClick = "ChangePage('next'); return false;"
            pagerButton.CommandName = "Page"
            pagerButton.CommandArgument = "Next"
            pagerButton.Text = " "
            pagerButton.CssClass = "PagerButton NextPage"
            Me.__PageInspector_SetTraceData(New Object() {pagerButton, Nothing, 6008, 273, False})
            Return pagerButton
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control27() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                                        ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 6281, 42, True})
            Return literal
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control28() As Button
            Dim pagerButton As New Button()
            pagerButton.ApplyStyleSheetSkin(Me)
            pagerButton.ID = "Button4"
            ' Last-page button, following the same pattern with 'last' and the Last command
            ' argument.
            pagerButton.OnClientClick = "ChangePage('last'); return false;"
            pagerButton.CommandName = "Page"
            pagerButton.CommandArgument = "Last"
            pagerButton.Text = " "
            pagerButton.CssClass = "PagerButton LastPage"
            Me.__PageInspector_SetTraceData(New Object() {pagerButton, Nothing, 6323, 273, False})
            Return pagerButton
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control29() As DataBoundLiteralControl
            ' Four static strings and three bound slots interleave to form "Item A to B of C".
            Dim literal As New DataBoundLiteralControl(4, 3)
            literal.SetStaticString(0, vbCrLf & "                                    </div>" & vbCrLf & "                                    <div style=""margin: 0px; float: left;"">" & vbCrLf & "                                        Item" & vbCrLf & "                                        ")
            literal.SetStaticString(1, vbCrLf & "                                        to" & vbCrLf & "                                        ")
            literal.SetStaticString(2, vbCrLf & "                                        of" & vbCrLf & "                                        ")
            literal.SetStaticString(3, vbCrLf & "                                    </div>" & vbCrLf & "                                    ")
            AddHandler literal.DataBinding, AddressOf Me.__DataBind__control29
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 6596, 590, False})
            Return literal
        End Function

        Public Sub __DataBind__control29(ByVal sender As Object, ByVal e As EventArgs)
            Dim literal As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            Dim container As GridItem = CType(literal.BindingContainer, GridItem)
            ' FirstIndexInPage and LastIndexInPage are zero-based, so both get +1. With values 15
            ' and 29 and a DataSourceCount of 40, the text reads "Item 16 to 30 of 40".
            literal.SetDataBoundString(0, Convert.ToString(CInt(DataBinder.Eval(container, "Paging.FirstIndexInPage")) + 1, CultureInfo.CurrentCulture))
            literal.SetDataBoundString(1, Convert.ToString(CInt(DataBinder.Eval(container, "Paging.LastIndexInPage")) + 1, CultureInfo.CurrentCulture))
            ' DataSourceCount is already a count, so it is used without adjustment.
            literal.SetDataBoundString(2, Convert.ToString(DataBinder.Eval(container, "Paging.DataSourceCount"), CultureInfo.CurrentCulture))
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control31() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                                    ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 7323, 38, True})
            Return literal
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control30() As Panel
            Dim placeHolder As New Panel()
            placeHolder.ApplyStyleSheetSkin(Me)
            ' Apart from whitespace, the panel is empty. Its ID is the name RadGrid looks for when
            ' placing numeric page links in a custom pager, so renaming it would lose those links.
            placeHolder.ID = "NumericPagerPlaceHolder"
            Dim literal As LiteralControl = __BuildControl__control31()
            Dim parser As IParserAccessor = CType(placeHolder, IParserAccessor)
            parser.AddParsedSubObject(literal)
            Me.__PageInspector_SetTraceData(New Object() {placeHolder, Nothing, 7268, 105, False})
            Return placeHolder
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control32() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                                ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 7373, 34, True})
            Return literal
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control14() As Panel
            Dim pagerPanel As New Panel()
            pagerPanel.TemplateControl = Me
            pagerPanel.ApplyStyleSheetSkin(Me)
            pagerPanel.ID = "PagerPanel"
            ' Padding and a 24px line height line up the floated blocks, buttons and boxes in the
            ' pager row.
            CType(pagerPanel, IAttributeAccessor).SetAttribute("Style", "padding: 6px; line-height: 24px")
            ' Children are appended in display order: page-size block, first/prev buttons, current
            ' page box, page count, next/last buttons, item range, numeric placeholder.
            Dim leadingLiteral As LiteralControl = __BuildControl__control15()
            Dim parser As IParserAccessor = CType(pagerPanel, IParserAccessor)
            parser.AddParsedSubObject(leadingLiteral)
            Dim pageSizeCombo As RadComboBox = __BuildControl__control16()
            parser.AddParsedSubObject(pageSizeCombo)
            Dim literal17 As LiteralControl = __BuildControl__control17()
            parser.AddParsedSubObject(literal17)
            Dim firstButton As Button = __BuildControl__control18()
            parser.AddParsedSubObject(firstButton)
            Dim literal19 As LiteralControl = __BuildControl__control19()
            parser.AddParsedSubObject(literal19)
            Dim prevButton As Button = __BuildControl__control20()
            parser.AddParsedSubObject(prevButton)
            Dim literal21 As LiteralControl = __BuildControl__control21()
            parser.AddParsedSubObject(literal21)
            Dim currentPageBox As RadNumericTextBox = __BuildControl__control22()
            parser.AddParsedSubObject(currentPageBox)
            Dim pageCountLiteral As DataBoundLiteralControl = __BuildControl__control25()
            parser.AddParsedSubObject(pageCountLiteral)
            Dim nextButton As Button = __BuildControl__control26()
            parser.AddParsedSubObject(nextButton)
            Dim literal27 As LiteralControl = __BuildControl__control27()
            parser.AddParsedSubObject(literal27)
            Dim lastButton As Button = __BuildControl__control28()
            parser.AddParsedSubObject(lastButton)
            Dim itemRangeLiteral As DataBoundLiteralControl = __BuildControl__control29()
            parser.AddParsedSubObject(itemRangeLiteral)
            Dim numericPlaceHolder As Panel = __BuildControl__control30()
            parser.AddParsedSubObject(numericPlaceHolder)
            Dim trailingLiteral As LiteralControl = __BuildControl__control32()
            parser.AddParsedSubObject(trailingLiteral)
            Me.__PageInspector_SetTraceData(New Object() {pagerPanel, Nothing, 3462, 3957, False})
            Return pagerPanel
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control33() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                            ")
            literal.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 7419, 30, True})
            Return literal
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control12(ByVal __ctrl As Control)
            ' Runs each time the grid instantiates the pager template. Fresh controls are created
            ' on every call, so each pager gets its own combo, buttons and box.
            Dim leadingLiteral As LiteralControl = __BuildControl__control13()
            Dim parser As IParserAccessor = CType(__ctrl, IParserAccessor)
            parser.AddParsedSubObject(leadingLiteral)
            Dim pagerPanel As Panel = __BuildControl__control14()
            parser.AddParsedSubObject(pagerPanel)
            Dim trailingLiteral As LiteralControl = __BuildControl__control33()
            parser.AddParsedSubObject(trailingLiteral)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control34(ByVal __ctrl As GridPagerStyle)
            ' AlwaysVisible keeps the pager visible even when every row fits on one page.
            __ctrl.AlwaysVisible = True
            ' Ten numeric page buttons at most, shown in NumericPages mode in the placeholder
            ' panel; the pager sits below the rows.
            __ctrl.PageButtonCount = 10
            __ctrl.Mode = GridPagerMode.NumericPages
            __ctrl.Position = GridPagerPosition.Bottom
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control38() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                                        ")
            literal.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 7787, 42, True})
            Return literal
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control39() As ImageButton
            ' The open icon is repeated in every data row. The ID stays unique because each row is
            ' its own naming container.
            Dim openButton As New ImageButton()
            openButton.TemplateControl = Me
            openButton.ApplyStyleSheetSkin(Me)
            openButton.ImageUrl = "~/IMAGES/openfile.gif"
            openButton.ID = "OpenColumn"
            Me.__PageInspector_SetTraceData(New Object() {openButton, Nothing, 7829, 82, False})
            Return openButton
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control40() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                                    ")
            literal.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 7911, 38, True})
            Return literal
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control37(ByVal __ctrl As Control)
            ' Builds the content of one open-column cell; it runs once per row the grid creates.
            Dim leadingLiteral As LiteralControl = __BuildControl__control38()
            Dim parser As IParserAccessor = CType(__ctrl, IParserAccessor)
            parser.AddParsedSubObject(leadingLiteral)
            Dim openButton As ImageButton = __BuildControl__control39()
            parser.AddParsedSubObject(openButton)
            Dim trailingLiteral As LiteralControl = __BuildControl__control40()
            parser.AddParsedSubObject(trailingLiteral)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control36() As GridTemplateColumn
            Dim openColumn As New GridTemplateColumn()
            ' The builder has no extract method, so the template can be instantiated but provides
            ' no two-way bound values.
            openColumn.ItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control37), Nothing)
            ' A narrow, fixed utility column, excluded from reordering, resizing, the sort icon
            ' and filtering.
            openColumn.HeaderStyle.Width = New Unit(40.0, UnitType.Pixel)
            openColumn.Reorderable = False
            openColumn.Resizable = False
            openColumn.ShowSortIcon = False
            ' Code that finds this column must use the UniqueName "opencolumn", which differs from
            ' the button ID "OpenColumn".
            openColumn.UniqueName = "opencolumn"
            openColumn.AllowFiltering = False
            Return openColumn
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control41() As GridBoundColumn
            Dim nameColumn As New GridBoundColumn()
            ' DataField must name a field of the grid's data source. SortExpression uses the same
            ' name, so sorting on this column orders rows by DocumentName.
            nameColumn.DataField = "DocumentName"
            nameColumn.FilterControlAltText = "Filter DocumentName column"
            nameColumn.HeaderText = "Document"
            nameColumn.SortExpression = "DocumentName"
            nameColumn.UniqueName = "DocumentName"
            nameColumn.HeaderStyle.HorizontalAlign = HorizontalAlign.Center
            nameColumn.ItemStyle.HorizontalAlign = HorizontalAlign.Left
            Return nameColumn
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control35(ByVal __ctrl As GridColumnCollection)
            ' Columns are added in order: the open icon first, then the document name.
            Dim openColumn As GridTemplateColumn = __BuildControl__control36()
            __ctrl.Add(openColumn)
            Dim nameColumn As GridBoundColumn = __BuildControl__control41()
            __ctrl.Add(nameColumn)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control11(ByVal __ctrl As GridTableView)
            ' The grid calls __BuildControl__control12 whenever it creates a pager, which replaces
            ' the default pager content.
            __ctrl.PagerTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control12))
            __ctrl.ItemStyle.Wrap = False
            __ctrl.RowIndicatorColumn.ItemStyle.Wrap = False
            ' New String(0) makes a one-element array.
            Dim keyNames As String() = New String(0) {}
            keyNames(0) = "DocumentURL"
            ' Makes each row's DocumentURL readable in the browser, for example through
            ' getDataKeyValue("DocumentURL"). The field has to exist in the bound data.
            __ctrl.ClientDataKeyNames = keyNames
            ' Auto layout sizes columns to their content rather than to fixed widths.
            __ctrl.TableLayout = GridTableLayout.Auto
            __BuildControl__control34(__ctrl.PagerStyle)
            __BuildControl__control35(__ctrl.Columns)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control43(ByVal __ctrl As GridClientEvents)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control44(ByVal __ctrl As GridSelecting)
            ' Clicking a row selects it. With AllowMultiRowSelection False, at most one row is
            ' selected at a time.
            __ctrl.AllowRowSelect = True
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control45(ByVal __ctrl As GridScrolling)
            __ctrl.AllowScroll = True
            ' Static headers keep the column headers fixed while rows scroll within the grid's
            ' height.
            __ctrl.UseStaticHeaders = True
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control46(ByVal __ctrl As GridResizing)
            __ctrl.AllowColumnResize = True
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control42(ByVal __ctrl As GridClientSettings)
            ' Lets users drag a column header to group rows and expand or collapse the groups in
            ' the browser.
            __ctrl.AllowGroupExpandCollapse = True
            __ctrl.AllowDragToGroup = True
            __BuildControl__control43(__ctrl.ClientEvents)
            __BuildControl__control44(__ctrl.Selecting)
            __BuildControl__control45(__ctrl.Scrolling)
            __BuildControl__control46(__ctrl.Resizing)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlRadGrid1() As RadGrid
            Dim grid As New RadGrid()
            ' The member is set before configuration, so RadGrid1 refers to this grid as soon as
            ' it exists, including in the script render.
            RadGrid1 = grid
            grid.ApplyStyleSheetSkin(Me)
            grid.ID = "RadGrid1"
            grid.AllowPaging = True
            grid.AllowFilteringByColumn = False
            grid.HorizontalAlign = HorizontalAlign.Center
            ' Fifteen rows per page. This is the value the pager combo selects through
            ' Paging.PageSize on first display.
            grid.PageSize = 15
            grid.AllowSorting = True
            grid.CellSpacing = 0
            grid.GridLines = GridLines.Horizontal
            grid.ShowStatusBar = True
            ' With auto-generation off, only the two declared columns appear.
            grid.AutoGenerateColumns = False
            grid.Width = New Unit(100.0, UnitType.Percentage)
            ' A height of 100% makes the grid fill its pane, which is what its internal scrolling
            ' works against.
            grid.Height = New Unit(100.0, UnitType.Percentage)
            grid.AllowMultiRowSelection = False
            ' Configures the master table view (pager, keys, columns) before the client settings;
            ' both are complete before the grid is added to the pane.
            __BuildControl__control11(grid.MasterTableView)
            __BuildControl__control42(grid.ClientSettings)
            Me.__PageInspector_SetTraceData(New Object() {grid, Nothing, 2693, 6899, False})
            Return grid
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control47() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 9592, 18, True})
            Return literal
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlRadPane1() As RadPane
            Dim pane As New RadPane()
            RadPane1 = pane
            pane.ApplyStyleSheetSkin(Me)
            pane.ID = "RadPane1"
            ' With pane scrolling off, overflow is handled by the grid's own scrolling.
            pane.Scrolling = SplitterPaneScrolling.None
            ' An 800-pixel pane, matching the width of divDocMain.
            pane.Width = New Unit(800.0, UnitType.Pixel)
            Dim leadingLiteral As LiteralControl = __BuildControl__control10()
            Dim parser As IParserAccessor = CType(pane, IParserAccessor)
            parser.AddParsedSubObject(leadingLiteral)
            Dim grid As RadGrid = __BuildControlRadGrid1()
            parser.AddParsedSubObject(grid)
            Dim trailingLiteral As LiteralControl = __BuildControl__control47()
            parser.AddParsedSubObject(trailingLiteral)
            Me.__PageInspector_SetTraceData(New Object() {pane, Nothing, 2594, 7034, False})
            Return pane
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control48() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "            ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 9628, 14, True})
            Return literal
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlRadSplitter1() As RadSplitter
            Dim splitter As New RadSplitter()
            RadSplitter1 = splitter
            splitter.ApplyStyleSheetSkin(Me)
            splitter.ID = "RadSplitter1"
            splitter.Width = New Unit(100.0, UnitType.Percentage)
            ' Names a browser function that the page's script has to define; the splitter calls it
            ' when it loads on the client.
            splitter.OnClientLoad = "SplitterLoaded"
            Dim leadingLiteral As LiteralControl = __BuildControl__control9()
            Dim parser As IParserAccessor = CType(splitter, IParserAccessor)
            parser.AddParsedSubObject(leadingLiteral)
            Dim pane As RadPane = __BuildControlRadPane1()
            parser.AddParsedSubObject(pane)
            Dim trailingLiteral As LiteralControl = __BuildControl__control48()
            parser.AddParsedSubObject(trailingLiteral)
            Me.__PageInspector_SetTraceData(New Object() {splitter, Nothing, 2461, 7203, False})
            Return splitter
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control49() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "        ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 9664, 10, True})
            Return literal
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControldivDocMain() As HtmlGenericControl
            Dim docDiv As New HtmlGenericControl("div")
            divDocMain = docDiv
            docDiv.TemplateControl = Me
            docDiv.ID = "divDocMain"
            ' Style is set as a raw lowercase attribute. An 800px width with auto margins centers
            ' the block.
            CType(docDiv, IAttributeAccessor).SetAttribute("style", "text-align:center; margin: 0 auto; width:800px")
            Dim leadingLiteral As LiteralControl = __BuildControl__control8()
            Dim parser As IParserAccessor = CType(docDiv, IParserAccessor)
            parser.AddParsedSubObject(leadingLiteral)
            Dim splitter As RadSplitter = __BuildControlRadSplitter1()
            parser.AddParsedSubObject(splitter)
            Dim trailingLiteral As LiteralControl = __BuildControl__control49()
            parser.AddParsedSubObject(trailingLiteral)
            Me.__PageInspector_SetTraceData(New Object() {docDiv, Nothing, 2355, 7325, False})
            Return docDiv
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control50() As LiteralControl
            ' Closes divMain, which was opened by the literal from __BuildControl__control5.
            Dim literal As New LiteralControl(vbCrLf & "    </div>" & vbCrLf)
            literal.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 9680, 14, True})
            Return literal
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControlContent2(ByVal __ctrl As Control)
            ' The ContentPlaceHolder1 content renders in this order: script block, divMain
            ' opening, break, lblInfo, break, divDocMain, closing tag.
            Dim literal3 As LiteralControl = __BuildControl__control3()
            Dim parser As IParserAccessor = CType(__ctrl, IParserAccessor)
            parser.AddParsedSubObject(literal3)
            Dim codeBlock As RadCodeBlock = __BuildControl__control4()
            parser.AddParsedSubObject(codeBlock)
            Dim literal5 As LiteralControl = __BuildControl__control5()
            parser.AddParsedSubObject(literal5)
            Dim literal6 As LiteralControl = __BuildControl__control6()
            parser.AddParsedSubObject(literal6)
            Dim infoLabel As Label = __BuildControllblInfo()
            parser.AddParsedSubObject(infoLabel)
            Dim literal7 As LiteralControl = __BuildControl__control7()
            parser.AddParsedSubObject(literal7)
            Dim docDiv As HtmlGenericControl = __BuildControldivDocMain()
            parser.AddParsedSubObject(docDiv)
            Dim literal50 As LiteralControl = __BuildControl__control50()
            parser.AddParsedSubObject(literal50)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControlTree(ByVal __ctrl As portaldocuments_aspx)
            __ctrl.Title = " Management Center"
            ' The master page has to be set this early; ASP.NET accepts MasterPageFile changes
            ' only up to PreInit.
            __ctrl.MasterPageFile = "~/Results.master"
            ' Calls InitializeCulture before any content is built, so an override can set the
            ' culture that the pager's Convert.ToString calls format with.
            Me.InitializeCulture()
            ' Template names must match ContentPlaceHolder IDs in Results.master, which
            ' instantiates these templates later.
            Me.AddContentTemplate("head", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControlContent1)))
            Me.AddContentTemplate("ContentPlaceHolder1", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControlContent2)))
            Dim parser As IParserAccessor = CType(__ctrl, IParserAccessor)
            ' Two line breaks added as direct children of the page.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf))
            parser.AddParsedSubObject(New LiteralControl(vbCrLf))
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            ' The base class runs first. The string resource pointer is set before the tree is
            ' built so render can read its slices, and the file dependencies and input validation
            ' follow.
            MyBase.FrameworkInitialize()
            Me.SetStringResourcePointer(__stringResource, 0)
            Me.__BuildControlTree(Me)
            Me.AddWrappedFileDependencies(__fileDependencies)
            ' Turns on request validation, so form, query-string and cookie values that look like
            ' markup throw HttpRequestValidationException when they are first read.
            Me.Request.ValidateInput()
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            Return -1763787156
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(ByVal context As HttpContext)
            ' Passes the request straight to the base page, which runs the full page lifecycle.
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
