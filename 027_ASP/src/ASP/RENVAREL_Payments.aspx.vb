' Builds the whole payments screen in code and connects it to the RENVAREL_Payments code-behind
' and the Results master page. FrameworkInitialize sets the shared string resource, calls
' __BuildControlTree, adds the shared file dependencies and then validates request input. The tree
' builder sets the title and master page and registers two content templates, which the master
' later fills into its head and ContentPlaceHolder1 placeholders. The main content is a chain of
' __BuildControl functions, each creating one control or markup literal and adding its children in
' render order, ending in a splitter with sliding search panes beside a RadGrid. The grid's
' command bar, custom pager and open-file column are templates built on demand through delegates,
' and their data-binding handlers read paging values and PaymentID from the item being bound.
Imports System.Globalization
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports Telerik.Web.UI

Namespace ASP
''' <summary>
''' Page class for the payments screen: it builds the search panes, the AJAX and persistence
''' managers and the payments grid on top of the RENVAREL_Payments code-behind and the Results master
''' page.
''' </summary>
<System.Runtime.CompilerServices.CompilerGlobalScope()>
Public Class renvarel_payments_aspx
    Inherits Global.RENVAREL_Payments

    ''' <summary>
    ''' Shared flag for the whole application domain. Only the constructor checks and sets it, after
    ''' the dependency list is stored, so later instances skip rebuilding the shared values.
    ''' </summary>
    Private Shared initialized As Boolean
    ''' <summary>
    ''' Shared by all instances. FrameworkInitialize hands it to SetStringResourcePointer, and
    ''' __RenderRadCodeBlock1 reads its script chunks by offset and length from that pointer.
    ''' </summary>
    Private Shared stringResource As Object
    ''' <summary>
    ''' Wrapped list of the four page files, built once by GetWrappedFileDependencies and added to
    ''' every response in FrameworkInitialize. Response file dependencies tie any output-cached copy
    ''' of the page to those files, so editing one of them drops the cached output.
    ''' </summary>
    Private Shared fileDependencies As Object


    ''' <summary>
    ''' ASP.NET creates a new page instance for each request, so this constructor runs every time.
    ''' Only the part inside the initialized guard is done once.
    ''' </summary>
    <DebuggerNonUserCode()>
    Public Sub New()
        MyBase.New()
        ' This virtual path names the page to ASP.NET. It is the same path as the first file
        ' dependency below, so both must change together if the page moves.
        Me.AppRelativeVirtualPath = "~/RENVAREL_Payments.aspx"
        ' The string resource and dependency list are shared by all instances in the application
        ' domain and are built only by the first instance that finds initialized False.
        If Not initialized Then
            stringResource = Nothing
            ' A VB upper bound of 3 gives four slots, 0 to 3, one for each file below.
            Dim dependencies(3) As String
            dependencies(0) = "~/RENVAREL_Payments.aspx"
            dependencies(1) = "~/Results.master"
            dependencies(2) = "~/Results.master.vb"
            dependencies(3) = "~/RENVAREL_Payments.aspx.vb"
            ' GetWrappedFileDependencies turns the virtual paths into the form that
            ' AddWrappedFileDependencies accepts later. A new file that the page depends on needs
            ' a wider array and its own path here.
            fileDependencies = Me.GetWrappedFileDependencies(dependencies)
            ' The flag is set last, so an instance on the same thread that sees True also finds
            ' fileDependencies already filled.
            initialized = True
        End If
        ' This sits outside the initialized guard, so every page instance sets it. 30,000,000
        ' seconds is about 347 days, which in effect removes the limit for long exports.
        Me.Server.ScriptTimeout = 30000000
    End Sub

    ''' <summary>
    ''' With auto events off, Page_Load and the other page events are not bound by name. Handlers
    ''' must be attached with Handles or AddHandler, or they never run.
    ''' </summary>
    Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Builds the single line break that makes up the whole head content, so the page adds only
    ''' whitespace to the master page's head.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control2() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf)
        literal.TemplateControl = Me
        Return literal
    End Function

    ''' <summary>
    ''' Template method for the "head" placeholder. ASP.NET calls it with the placeholder's
    ''' container, and each object added through the parser accessor becomes a child of that
    ''' container, in order.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControlContent1(ctrl As Control)
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(__BuildControl__control2())
    End Sub

    ''' <summary>
    ''' Whitespace placed before the script block in the main content. Like the other plain
    ''' LiteralControl builders, it only keeps the rendered HTML indented.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control3() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf & "    ")
        literal.TemplateControl = Me
        Return literal
    End Function

    ''' <summary>
    ''' Creates the block that holds the page script. Its output comes from a render delegate rather
    ''' than from child controls. The client IDs it writes are therefore read at render time, after
    ''' every control in the content exists and has its final naming-container prefix.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlRadCodeBlock1() As RadCodeBlock
        Dim codeBlock As New RadCodeBlock()
        ' Assigning the page field before returning lets the code-behind reach the block as
        ' RadCodeBlock1. Every other named control builder does the same with its own field.
        RadCodeBlock1 = codeBlock
        codeBlock.TemplateControl = Me
        codeBlock.ID = "RadCodeBlock1"
        codeBlock.SetRenderMethodDelegate(New RenderMethod(AddressOf __RenderRadCodeBlock1))
        Return codeBlock
    End Function

    ''' <summary>
    ''' Writes the page script as alternating pieces: literal text, three chunks from the string
    ''' resource, and the client or unique IDs of RadGrid1, RadSlidingZone1, RadSplitter1, RadPane2
    ''' and RadAjaxManager1. Each ID is written at the point where the script passes it to $find or
    ''' to a postback call, so the order of writes must stay as it is. The parameterContainer
    ''' argument is not used.
    ''' </summary>
    Private Sub __RenderRadCodeBlock1(writer As HtmlTextWriter, parameterContainer As Control)
        writer.Write(vbCrLf & vbCrLf &
            "        <script type=""text/javascript"">" & vbCrLf & vbCrLf &
            "            var tableView = null;" & vbCrLf &
            "            function pageLoad(sender, args) {" & vbCrLf &
            "                tableView = $find(""")
        ' ClientID is the rendered element ID that $find needs. Under a master page it carries the
        ' content placeholder's prefix, which is why it is read from the control instead of being
        ' typed as "RadGrid1".
        writer.Write(RadGrid1.ClientID)
        ' The three resource chunks are contiguous: 0+519 = 519 and 519+378 = 897, where the next
        ' chunk starts. Changing any offset or length shifts every later chunk and corrupts the
        ' script.
        Me.WriteUTF8ResourceString(writer, 0, 519, True)
        ' UniqueID is the server-side name that routes a postback to the grid, unlike ClientID.
        ' The argument built next is "RowDblClicked:" followed by the row's PaymentID, so
        ' double-clicking payment 42 sends "RowDblClicked:42".
        writer.Write(RadGrid1.UniqueID)
        writer.Write(""", ""RowDblClicked:"" + args.getDataKeyValue(""PaymentID""));" & vbCrLf &
            "            }" & vbCrLf & vbCrLf &
            "            function CloseSearchPanes(sender, args) {" & vbCrLf &
            "                var slidingZone = $find(""")
        ' Starts CloseSearchPanes, which the grid calls when a row is selected. The sliding zone
        ' is looked up by its client ID.
        writer.Write(RadSlidingZone1.ClientID)
        Me.WriteUTF8ResourceString(writer, 519, 378, True)
        ' The splitter's client ID comes right after the second resource chunk, so this write must
        ' stay between that chunk and the closing quote written below.
        writer.Write(RadSplitter1.ClientID)
        writer.Write(""");" & vbCrLf &
            "                var slidingZone = $find(""")
        writer.Write(RadSlidingZone1.ClientID)
        writer.Write(""");" & vbCrLf &
            "                var pane = $find(""")
        ' RadPane2 is the pane that holds the grid.
        writer.Write(RadPane2.ClientID)
        writer.Write(""");" & vbCrLf &
            "                var grid = $find(""")
        writer.Write(RadGrid1.ClientID)
        ' Chunk 897 for 813 bytes sits between the grid ID and the AJAX manager ID, so the manager
        ' lookup below depends on this exact sequence.
        Me.WriteUTF8ResourceString(writer, 897, 813, True)
        ' The script turns AJAX off on RadAjaxManager1 by this ID. A file download such as the
        ' Excel or PDF export cannot be returned through a partial-page update, so renaming the
        ' manager breaks this call.
        writer.Write(RadAjaxManager1.ClientID)
        ' Closes the set_enableAJAX call, the open function blocks and the script tag. The
        ' trailing spaces only indent the markup that follows.
        writer.Write("').set_enableAJAX(false);" & vbCrLf &
            "                }" & vbCrLf &
            "            }" & vbCrLf &
            "        </script>" & vbCrLf & vbCrLf &
            "    ")
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control4() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf & "    ")
        literal.TemplateControl = Me
        Return literal
    End Function

    ''' <summary>
    ''' Names the only control the persistence manager handles. ControlID is matched against the
    ''' grid's ID, so renaming RadGrid1 without changing this string leaves saved grid state
    ''' unapplied.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control6() As PersistenceSetting
        Dim setting As New PersistenceSetting()
        setting.ControlID = "RadGrid1"
        Return setting
    End Function

    ''' <summary>
    ''' Creates the persistence manager with exactly one setting. Only RadGrid1's state goes through
    ''' it, and the search fields and panes are not persisted.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlRadPersistenceManager1() As RadPersistenceManager
        Dim manager As New RadPersistenceManager()
        RadPersistenceManager1 = manager
        manager.TemplateControl = Me
        manager.ID = "RadPersistenceManager1"
        manager.PersistenceSettings.Add(__BuildControl__control6())
        Return manager
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control7() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf & "    ")
        literal.TemplateControl = Me
        Return literal
    End Function

    ''' <summary>
    ''' The update target is the splitter, and LoadingPanelID points to the loading panel by its
    ''' exact ID "RadAjaxLoadingPane1". If either ID changes without the other, the partial update
    ''' or the loading overlay stops working.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control11() As AjaxUpdatedControl
        Dim updated As New AjaxUpdatedControl()
        updated.ControlID = "RadSplitter1"
        updated.LoadingPanelID = "RadAjaxLoadingPane1"
        Return updated
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control9() As AjaxSetting
        Dim setting As New AjaxSetting()
        ' The splitter both starts and receives its own AJAX updates, so any postback inside it,
        ' grid included, refreshes only the splitter region.
        setting.AjaxControlID = "RadSplitter1"
        setting.UpdatedControls.Add(__BuildControl__control11())
        Return setting
    End Function

    ''' <summary>
    ''' Builds the AJAX manager. ApplyStyleSheetSkin runs before the explicit settings, as in the
    ''' other builders, so theme skin values are applied first and the settings that follow override
    ''' them.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlRadAjaxManager1() As RadAjaxManager
        Dim manager As New RadAjaxManager()
        RadAjaxManager1 = manager
        manager.TemplateControl = Me
        manager.ApplyStyleSheetSkin(Me)
        manager.ID = "RadAjaxManager1"
        ' The manager calls a client function named onRequestStart before each AJAX request. That
        ' name must exist in the page script.
        manager.ClientEvents.OnRequestStart = "onRequestStart"
        ' This is the manager's only setting. Only postbacks from inside RadSplitter1 become AJAX
        ' requests, and controls outside it, such as Label2 and the page heading, are not
        ' refreshed by them.
        manager.AjaxSettings.Add(__BuildControl__control9())
        Return manager
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control12() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf & "    ")
        literal.TemplateControl = Me
        Return literal
    End Function

    ''' <summary>
    ''' The loading panel's only child is this whitespace.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control13() As LiteralControl
        Return New LiteralControl(vbCrLf & "    ")
    End Function

    ''' <summary>
    ''' Loading panel shown over RadSplitter1 while an AJAX request runs, as the updated-control
    ''' entry above specifies.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlRadAjaxLoadingPane1() As RadAjaxLoadingPanel
        Dim panel As New RadAjaxLoadingPanel()
        RadAjaxLoadingPane1 = panel
        panel.TemplateControl = Me
        panel.ApplyStyleSheetSkin(Me)
        panel.ID = "RadAjaxLoadingPane1"
        Dim parser As IParserAccessor = panel
        parser.AddParsedSubObject(__BuildControl__control13())
        Return panel
    End Function

    ''' <summary>
    ''' Opens the "Div1" container and the page heading. The div stays open here and is closed by
    ''' the literal from __BuildControl__control152, so Label2 and the splitter render inside it.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control14() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf &
            "    <div id=""Div1"">" & vbCrLf &
            "        <br />" & vbCrLf &
            "        <div style=""left: 35px; position: absolute"">" & vbCrLf &
            "            <table cellspacing=""2"" cellpadding=""1"" border=""0"">" & vbCrLf &
            "                <tr>" & vbCrLf &
            "                    <td>" & vbCrLf &
            "                        <b>Payments Data Management Center</b>" & vbCrLf &
            "                    </td>" & vbCrLf &
            "                </tr>" & vbCrLf &
            "                <tr>" & vbCrLf &
            "                </tr>" & vbCrLf &
            "            </table>" & vbCrLf &
            "        </div>" & vbCrLf &
            "        <br />" & vbCrLf &
            "        ")
        literal.TemplateControl = Me
        Return literal
    End Function

    ''' <summary>
    ''' Message label above the splitter. No text is set here, so it renders empty until code sets
    ''' Text. It sits outside RadSplitter1, so it changes only on full postbacks, not on the
    ''' splitter's AJAX updates.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlLabel2() As Global.System.Web.UI.WebControls.Label
        Dim label As New Global.System.Web.UI.WebControls.Label()
        Label2 = label
        label.TemplateControl = Me
        label.ApplyStyleSheetSkin(Me)
        label.ID = "Label2"
        label.CssClass = "ValroRixText"
        label.Font.Bold = True
        label.ForeColor = System.Drawing.Color.Red
        Return label
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control15() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf &
            "        <br />" & vbCrLf &
            "        ")
        literal.TemplateControl = Me
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control16() As LiteralControl
        Return New LiteralControl(vbCrLf & "            ")
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control17() As LiteralControl
        Return New LiteralControl(vbCrLf & "                ")
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control18() As LiteralControl
        Return New LiteralControl(vbCrLf & "                    ")
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control19() As LiteralControl
        Return New LiteralControl(vbCrLf & "                        ")
    End Function

    ''' <summary>
    ''' Opens a 70%-wide, two-column table for the standard search form: a right-aligned caption
    ''' column and an input column. __BuildControl__control30 closes the table. The header row's
    ''' second cell is left open so that lblErrors renders inside it.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control20() As LiteralControl
        Return New LiteralControl(vbCrLf &
            "                            <table cellspacing=""2"" cellpadding=""1"" border=""0"" width=""70%"">" & vbCrLf &
            "                                <tr>" & vbCrLf &
            "                                    <td width=""30%"">" & vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                    <td>" & vbCrLf &
            "                                        <b>Enter Standard Search Criteria</b>" & vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                </tr>" & vbCrLf &
            "                                <tr>" & vbCrLf &
            "                                    <td>" & vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                    <td>" & vbCrLf &
            "                                        ")
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control21() As LiteralControl
        Return New LiteralControl("Errors will appear here")
    End Function

    ''' <summary>
    ''' Error label in the search form's header row. Unlike Label2 it sits inside RadSplitter1, so
    ''' an AJAX update of the splitter can show or hide it.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControllblErrors() As Global.System.Web.UI.WebControls.Label
        Dim label As New Global.System.Web.UI.WebControls.Label()
        lblErrors = label
        label.ApplyStyleSheetSkin(Me)
        label.ID = "lblErrors"
        label.Font.Bold = True
        label.ForeColor = System.Drawing.Color.Red
        label.Font.Size = FontUnit.Smaller
        ' Hidden until the code-behind has an error to show. The inner text is only a placeholder.
        label.Visible = False
        Dim parser As IParserAccessor = label
        parser.AddParsedSubObject(__BuildControl__control21())
        Return label
    End Function

    ''' <summary>
    ''' Closes the header row and opens the Invoice ID row. Its input cell is left open for
    ''' txtInvoiceID and its validator.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control22() As LiteralControl
        Return New LiteralControl(vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                </tr>" & vbCrLf &
            "                                <tr>" & vbCrLf &
            "                                    <td nowrap=""nowrap"" style=""width: 10%"" class=""ValroRixText"" align=""right"">" & vbCrLf &
            "                                        Invoice ID" & vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                    <td>" & vbCrLf &
            "                                        ")
    End Function

    ''' <summary>
    ''' Invoice ID filter box. rngtxtbInvoiceID finds it through ControlToValidate by this ID, so
    ''' renaming it means changing that setting too.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControltxtInvoiceID() As Global.System.Web.UI.WebControls.TextBox
        Dim textBox As New Global.System.Web.UI.WebControls.TextBox()
        txtInvoiceID = textBox
        textBox.ApplyStyleSheetSkin(Me)
        textBox.ID = "txtInvoiceID"
        textBox.Width = New Unit(60, UnitType.Pixel)
        ' Ten characters is exactly enough for 2147483647, the Int32 maximum that the range
        ' validator allows.
        textBox.MaxLength = 10
        textBox.CssClass = "ValroRixTextBox"
        Return textBox
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control23() As LiteralControl
        Return New LiteralControl(vbCrLf & "                                        ")
    End Function

    ''' <summary>
    ''' Range check on the Invoice ID box. No ValidationGroup is set, so it belongs to the default
    ''' group. Any button in that group that causes validation, such as the standard Apply button,
    ''' checks it before posting.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlrngtxtbInvoiceID() As Global.System.Web.UI.WebControls.RangeValidator
        Dim validator As New Global.System.Web.UI.WebControls.RangeValidator()
        rngtxtbInvoiceID = validator
        validator.ApplyStyleSheetSkin(Me)
        validator.ID = "rngtxtbInvoiceID"
        validator.CssClass = "ValroRixText"
        ' A RangeValidator skips empty input, so a blank Invoice ID passes and only non-integers
        ' or values outside 0 to 2147483647 fail.
        validator.ErrorMessage = "Please enter a valid Invoice ID."
        validator.ControlToValidate = "txtInvoiceID"
        ' Display None means the message is never drawn next to the box. It reaches the user only
        ' through ValidationSummary, which shows it in a message box.
        validator.Display = ValidatorDisplay.None
        ' The Integer type makes the comparison numeric, not textual. "12.5" or "abc" fail, and
        ' "2147483648" fits the 10-character box but fails because it is above the maximum.
        validator.Type = ValidationDataType.Integer
        validator.MaximumValue = "2147483647"
        ' A minimum of 0 rejects negatives such as "-5".
        validator.MinimumValue = "0"
        Return validator
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control24() As LiteralControl
        Return New LiteralControl(vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                </tr>" & vbCrLf &
            "                                <tr>" & vbCrLf &
            "                                    <td nowrap=""nowrap"" class=""ValroRixText"" align=""right"">" & vbCrLf &
            "                                        Payment Date after" & vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                    <td nowrap=""nowrap"" class=""ValroRixText"">" & vbCrLf &
            "                                        ")
    End Function

    ''' <summary>
    ''' Lower date bound of the search. No range, default or link to dpDateEnd is set, so nothing
    ''' here stops an end date that is earlier than the start date.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControldpDateStart() As RadDatePicker
        Dim picker As New RadDatePicker()
        dpDateStart = picker
        picker.ApplyStyleSheetSkin(Me)
        picker.ID = "dpDateStart"
        Return picker
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control25() As LiteralControl
        Return New LiteralControl(vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                </tr>" & vbCrLf &
            "                                <tr>" & vbCrLf &
            "                                    <td nowrap=""nowrap"" class=""ValroRixText"" align=""right"">" & vbCrLf &
            "                                        and before" & vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                    <td>" & vbCrLf &
            "                                        ")
    End Function

    ''' <summary>
    ''' Upper date bound, set up the same way as dpDateStart.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControldpDateEnd() As RadDatePicker
        Dim picker As New RadDatePicker()
        dpDateEnd = picker
        picker.ApplyStyleSheetSkin(Me)
        picker.ID = "dpDateEnd"
        Return picker
    End Function

    ''' <summary>
    ''' Closes the date row and opens the Contact Display Name row.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control26() As LiteralControl
        Return New LiteralControl(vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                </tr>" & vbCrLf &
            "                                <tr>" & vbCrLf &
            "                                    <td class=""ValroRixText"" align=""right"">" & vbCrLf &
            "                                        Contact Display Name" & vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                    <td>" & vbCrLf &
            "                                        ")
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtDispName() As Global.System.Web.UI.WebControls.TextBox
        Dim textBox As New Global.System.Web.UI.WebControls.TextBox()
        txtDispName = textBox
        textBox.ApplyStyleSheetSkin(Me)
        textBox.ID = "txtDispName"
        textBox.Width = New Unit(200, UnitType.Pixel)
        ' Limits the contact name filter to 30 characters.
        textBox.MaxLength = 30
        textBox.CssClass = "ValroRixTextBox"
        Return textBox
    End Function

    ''' <summary>
    ''' Non-breaking space between the name box and the phonetic checkbox. It still renders while
    ''' the checkbox is hidden.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control27() As LiteralControl
        Return New LiteralControl(vbCrLf &
            "                                        &nbsp;" & vbCrLf &
            "                                        ")
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlchkDispNameSoundex() As Global.System.Web.UI.WebControls.CheckBox
        Dim checkBox As New Global.System.Web.UI.WebControls.CheckBox()
        chkDispNameSoundex = checkBox
        checkBox.ApplyStyleSheetSkin(Me)
        checkBox.ID = "chkDispNameSoundex"
        checkBox.Text = "Phonetic"
        ' The phonetic option is never shown to the user, so it stays unchecked unless code sets
        ' it.
        checkBox.Visible = False
        checkBox.CssClass = "ValroRixText"
        Return checkBox
    End Function

    ''' <summary>
    ''' Closes the name row, adds an empty spacer row, and opens the button row, whose first cell
    ''' right-aligns the Apply button.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control28() As LiteralControl
        Return New LiteralControl(vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                </tr>" & vbCrLf &
            "                                <tr>" & vbCrLf &
            "                                    <td>" & vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                </tr>" & vbCrLf &
            "                                <tr>" & vbCrLf &
            "                                    <td align=""right"">" & vbCrLf &
            "                                        ")
    End Function

    ''' <summary>
    ''' Apply button for the standard search. No click handler is attached here, and with auto
    ''' events off the code-behind must attach one with Handles or AddHandler. The button sits
    ''' inside RadSplitter1, so its postback goes through the AJAX manager and refreshes only the
    ''' splitter.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlcmdSearchBasic() As Global.System.Web.UI.WebControls.Button
        Dim button As New Global.System.Web.UI.WebControls.Button()
        cmdSearchBasic = button
        button.ApplyStyleSheetSkin(Me)
        button.ID = "cmdSearchBasic"
        button.CssClass = "ValroRixText"
        button.Text = "Apply"
        button.ToolTip = "Apply Standard Search Filter"
        Return button
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control29() As LiteralControl
        Return New LiteralControl(vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                    <td>" & vbCrLf &
            "                                        ")
    End Function

    ''' <summary>
    ''' Reset button for the standard search. Like Apply, it has no handler attached in this class
    ''' and posts back inside the splitter.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlcmdResetBasic() As Global.System.Web.UI.WebControls.Button
        Dim button As New Global.System.Web.UI.WebControls.Button()
        cmdResetBasic = button
        button.ApplyStyleSheetSkin(Me)
        button.ID = "cmdResetBasic"
        button.CssClass = "ValroRixText"
        button.Text = "Clear Search Options"
        button.ToolTip = "Reset Standard Search Parameters"
        Return button
    End Function

    ''' <summary>
    ''' Closes the button row and the search table that __BuildControl__control20 opened.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control30() As LiteralControl
        Return New LiteralControl(vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                </tr>" & vbCrLf &
            "                            </table>" & vbCrLf &
            "                            ")
    End Function

    ''' <summary>
    ''' Reports validation errors only in a browser message box, because ShowMessageBox is on and
    ''' ShowSummary is off and nothing is written into the page. With a bad Invoice ID, the user
    ''' sees "Please enter a valid Invoice ID." in that box.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlValidationSummary() As Global.System.Web.UI.WebControls.ValidationSummary
        Dim summary As New Global.System.Web.UI.WebControls.ValidationSummary()
        ValidationSummary = summary
        summary.ApplyStyleSheetSkin(Me)
        summary.ID = "ValidationSummary"
        summary.ShowMessageBox = True
        summary.ShowSummary = False
        Return summary
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control31() As LiteralControl
        Return New LiteralControl(vbCrLf & "                        ")
    End Function

    ''' <summary>
    ''' Panel that holds the standard search form. Children are added in render order, and the HTML
    ''' table is split across several literals, each opening tags that a later one closes. Any
    ''' control added or removed here must keep those tags balanced.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlpnlBasicSearch() As Global.System.Web.UI.WebControls.Panel
        Dim panel As New Global.System.Web.UI.WebControls.Panel()
        pnlBasicSearch = panel
        panel.ApplyStyleSheetSkin(Me)
        panel.ID = "pnlBasicSearch"
        Dim parser As IParserAccessor = panel
        parser.AddParsedSubObject(__BuildControl__control20())
        parser.AddParsedSubObject(__BuildControllblErrors())
        parser.AddParsedSubObject(__BuildControl__control22())
        parser.AddParsedSubObject(__BuildControltxtInvoiceID())
        parser.AddParsedSubObject(__BuildControl__control23())
        parser.AddParsedSubObject(__BuildControlrngtxtbInvoiceID())
        parser.AddParsedSubObject(__BuildControl__control24())
        parser.AddParsedSubObject(__BuildControldpDateStart())
        parser.AddParsedSubObject(__BuildControl__control25())
        parser.AddParsedSubObject(__BuildControldpDateEnd())
        parser.AddParsedSubObject(__BuildControl__control26())
        parser.AddParsedSubObject(__BuildControltxtDispName())
        parser.AddParsedSubObject(__BuildControl__control27())
        parser.AddParsedSubObject(__BuildControlchkDispNameSoundex())
        parser.AddParsedSubObject(__BuildControl__control28())
        parser.AddParsedSubObject(__BuildControlcmdSearchBasic())
        parser.AddParsedSubObject(__BuildControl__control29())
        parser.AddParsedSubObject(__BuildControlcmdResetBasic())
        parser.AddParsedSubObject(__BuildControl__control30())
        parser.AddParsedSubObject(__BuildControlValidationSummary())
        parser.AddParsedSubObject(__BuildControl__control31())
        Return panel
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control32() As LiteralControl
        Return New LiteralControl(vbCrLf & "                    ")
    End Function

    ''' <summary>
    ''' First sliding pane. Its Title is the tab text shown in the sliding zone, and its content is
    ''' the standard search panel.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlRadSlidingPane1() As RadSlidingPane
        Dim pane As New RadSlidingPane()
        RadSlidingPane1 = pane
        pane.ApplyStyleSheetSkin(Me)
        pane.ID = "RadSlidingPane1"
        pane.Title = "Standard Search"
        pane.Width = New Unit(400, UnitType.Pixel)
        Dim parser As IParserAccessor = pane
        parser.AddParsedSubObject(__BuildControl__control19())
        parser.AddParsedSubObject(__BuildControlpnlBasicSearch())
        parser.AddParsedSubObject(__BuildControl__control32())
        Return pane
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control33() As LiteralControl
        Return New LiteralControl(vbCrLf & "                    ")
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control34() As LiteralControl
        Return New LiteralControl(vbCrLf & "                        ")
    End Function

    ''' <summary>
    ''' Opens the named-search table: a heading row, then a row whose right cell is left open for
    ''' the drop-down list.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control35() As LiteralControl
        Return New LiteralControl(vbCrLf &
            "                            <table cellspacing=""2"" cellpadding=""1"" border=""0"">" & vbCrLf &
            "                                <tr>" & vbCrLf &
            "                                    <td>" & vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                    <td>" & vbCrLf &
            "                                        <b>Select a Named Search</b>" & vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                </tr>" & vbCrLf &
            "                                <tr>" & vbCrLf &
            "                                    <td>" & vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                    <td align=""right"" class=""ValroRixText"" nowrap=""nowrap"">" & vbCrLf &
            "                                        ")
    End Function

    ''' <summary>
    ''' Lists saved searches. DataSourceID binds it to the control with ID SqlNamedSearch, so the
    ''' list fills when it data-binds, and renaming either control breaks the link.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlddlNamedSearch() As Global.System.Web.UI.WebControls.DropDownList
        Dim dropDown As New Global.System.Web.UI.WebControls.DropDownList()
        ddlNamedSearch = dropDown
        dropDown.ApplyStyleSheetSkin(Me)
        dropDown.ID = "ddlNamedSearch"
        dropDown.CssClass = "ValroRixTextBox"
        ' The list shows QueryID and posts RowID. The named search is applied by RowID, not by the
        ' visible text.
        dropDown.DataTextField = "QueryID"
        dropDown.DataValueField = "RowID"
        dropDown.DataSourceID = "SqlNamedSearch"
        ' The 100% width is relative to the table cell that holds the list.
        dropDown.Width = New Unit(100, UnitType.Percentage)
        Return dropDown
    End Function

    ''' <summary>
    ''' Closes the list row and opens the row for the named-search Apply button.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control36() As LiteralControl
        Return New LiteralControl(vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                </tr>" & vbCrLf &
            "                                <tr>" & vbCrLf &
            "                                    <td>" & vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                    <td nowrap=""nowrap"">" & vbCrLf &
            "                                        ")
    End Function

    ''' <summary>
    ''' Apply button for the named search. It has no handler attached here and, like the standard
    ''' Apply button, posts back inside the splitter.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlcmdSearchNamed() As Global.System.Web.UI.WebControls.Button
        Dim button As New Global.System.Web.UI.WebControls.Button()
        cmdSearchNamed = button
        button.ApplyStyleSheetSkin(Me)
        button.ID = "cmdSearchNamed"
        button.Text = "Apply"
        button.CssClass = "ValroRixEditButton"
        button.ToolTip = "Apply Named Search"
        Return button
    End Function

    ''' <summary>
    ''' Adds two non-breaking spaces after the button and closes the named-search table.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control37() As LiteralControl
        Return New LiteralControl("&nbsp;&nbsp;" & vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                </tr>" & vbCrLf &
            "                            </table>" & vbCrLf &
            "                            ")
    End Function

    ''' <summary>
    ''' Data source for ddlNamedSearch. It renders no markup, so its place after the button does not
    ''' affect layout. This class sets only its ID.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlSqlNamedSearch() As Global.System.Web.UI.WebControls.SqlDataSource
        Dim dataSource As New Global.System.Web.UI.WebControls.SqlDataSource()
        SqlNamedSearch = dataSource
        dataSource.ID = "SqlNamedSearch"
        Return dataSource
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control38() As LiteralControl
        Return New LiteralControl(vbCrLf & "                        ")
    End Function

    ''' <summary>
    ''' Panel with the named-search form. It holds both the list and its data source, in the same
    ''' order in which they are added.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlpnlNamedSearch() As Global.System.Web.UI.WebControls.Panel
        Dim panel As New Global.System.Web.UI.WebControls.Panel()
        pnlNamedSearch = panel
        panel.ApplyStyleSheetSkin(Me)
        panel.ID = "pnlNamedSearch"
        Dim parser As IParserAccessor = panel
        parser.AddParsedSubObject(__BuildControl__control35())
        parser.AddParsedSubObject(__BuildControlddlNamedSearch())
        parser.AddParsedSubObject(__BuildControl__control36())
        parser.AddParsedSubObject(__BuildControlcmdSearchNamed())
        parser.AddParsedSubObject(__BuildControl__control37())
        parser.AddParsedSubObject(__BuildControlSqlNamedSearch())
        parser.AddParsedSubObject(__BuildControl__control38())
        Return panel
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control39() As LiteralControl
        Return New LiteralControl(vbCrLf & "                    ")
    End Function

    ''' <summary>
    ''' Second sliding pane, titled "Advanced Search". Its content is the named-search panel, not a
    ''' second set of filter fields.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlRadSlidingPane2() As RadSlidingPane
        Dim pane As New RadSlidingPane()
        RadSlidingPane2 = pane
        pane.ApplyStyleSheetSkin(Me)
        pane.ID = "RadSlidingPane2"
        pane.Title = "Advanced Search"
        pane.Width = New Unit(400, UnitType.Pixel)
        Dim parser As IParserAccessor = pane
        parser.AddParsedSubObject(__BuildControl__control34())
        parser.AddParsedSubObject(__BuildControlpnlNamedSearch())
        parser.AddParsedSubObject(__BuildControl__control39())
        Return pane
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control40() As LiteralControl
        Return New LiteralControl(vbCrLf & "                ")
    End Function

    ''' <summary>
    ''' Holds both sliding panes as tabs. CloseSearchPanes in the page script looks this zone up by
    ''' its client ID.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlRadSlidingZone1() As RadSlidingZone
        Dim zone As New RadSlidingZone()
        RadSlidingZone1 = zone
        zone.ApplyStyleSheetSkin(Me)
        zone.ID = "RadSlidingZone1"
        ' Panes open on click, not on hover, so moving the mouse across the tabs does not cover
        ' the grid.
        zone.ClickToOpen = True
        Dim parser As IParserAccessor = zone
        parser.AddParsedSubObject(__BuildControl__control18())
        parser.AddParsedSubObject(__BuildControlRadSlidingPane1())
        parser.AddParsedSubObject(__BuildControl__control33())
        parser.AddParsedSubObject(__BuildControlRadSlidingPane2())
        parser.AddParsedSubObject(__BuildControl__control40())
        Return zone
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control41() As LiteralControl
        Return New LiteralControl(vbCrLf & "            ")
    End Function

    ''' <summary>
    ''' Left splitter pane. It holds only the sliding zone.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlRadPane1() As RadPane
        Dim pane As New RadPane()
        RadPane1 = pane
        pane.ApplyStyleSheetSkin(Me)
        pane.ID = "RadPane1"
        ' This narrow pane holds only the sliding zone tabs. The 400px sliding panes open over the
        ' grid rather than resizing it.
        pane.Width = New Unit(25, UnitType.Pixel)
        Dim parser As IParserAccessor = pane
        parser.AddParsedSubObject(__BuildControl__control17())
        parser.AddParsedSubObject(__BuildControlRadSlidingZone1())
        parser.AddParsedSubObject(__BuildControl__control41())
        Return pane
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control42() As LiteralControl
        Return New LiteralControl(vbCrLf & "            ")
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control43() As LiteralControl
        Return New LiteralControl(vbCrLf & "                ")
    End Function

    ''' <summary>
    ''' Opens a padded div around the command bar contents. __BuildControl__control69 closes it.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control47() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf &
            "                            <div style=""padding: 5px;"">" & vbCrLf &
            "                                ")
        literal.TemplateControl = Me
        Return literal
    End Function

    ''' <summary>
    ''' Creates the "Add a New Payment" button of the command item template. Unlike the page-level
    ''' controls, template buttons are not stored in page fields, because the grid creates them when
    ''' it builds its command item. Code reaches them through that item.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control48() As RadButton
        Dim button As New RadButton()
        button.TemplateControl = Me
        button.ApplyStyleSheetSkin(Me)
        button.ID = "cmdNew"
        ' The command item buttons bubble their CommandName to the grid's ItemCommand. Handling
        ' must match "New", "ExportExcel", "ExportPDF", "SaveSettings" and "ClearSettings"
        ' exactly.
        button.CommandName = "New"
        button.Text = "Add a New Payment"
        button.ToolTip = "Add a New Payment"
        button.Icon.PrimaryIconUrl = "~/IMAGES/RENVAREL/document_add_16x16.png"
        button.Icon.PrimaryIconHeight = New Unit(25, UnitType.Pixel)
        button.Icon.PrimaryIconWidth = New Unit(25, UnitType.Pixel)
        Return button
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control50() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf &
            "                                &nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;" & vbCrLf &
            "                                ")
        literal.TemplateControl = Me
        Return literal
    End Function

    ''' <summary>
    ''' Excel export button. The export's content comes from the grid's ExportSettings: every
    ''' filtered row, data only, with structure columns removed.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control51() As RadButton
        Dim button As New RadButton()
        button.TemplateControl = Me
        button.ApplyStyleSheetSkin(Me)
        button.ID = "cmdExportExcel"
        button.CommandName = "ExportExcel"
        button.Text = "Export to Excel"
        button.ToolTip = "Export to Excel"
        button.Icon.PrimaryIconUrl = "~/IMAGES/RENVAREL/export_excel_16x16.png"
        button.Icon.PrimaryIconHeight = New Unit(25, UnitType.Pixel)
        button.Icon.PrimaryIconWidth = New Unit(25, UnitType.Pixel)
        Return button
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control53() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf &
            "                                &nbsp;&nbsp;&nbsp;&nbsp;" & vbCrLf &
            "                                ")
        literal.TemplateControl = Me
        Return literal
    End Function

    ''' <summary>
    ''' PDF export button. The PDF page size is set on the grid's ExportSettings.Pdf, not here.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control54() As RadButton
        Dim button As New RadButton()
        button.TemplateControl = Me
        button.ApplyStyleSheetSkin(Me)
        button.ID = "cmdExportPDF"
        button.CommandName = "ExportPDF"
        button.Text = "Export to PDF"
        button.ToolTip = "Export to PDF"
        button.Icon.PrimaryIconUrl = "~/IMAGES/RENVAREL/export_acrobat_16x16.png"
        button.Icon.PrimaryIconHeight = New Unit(25, UnitType.Pixel)
        button.Icon.PrimaryIconWidth = New Unit(25, UnitType.Pixel)
        Return button
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control56() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf &
            "                                &nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;" & vbCrLf &
            "                                ")
        literal.TemplateControl = Me
        Return literal
    End Function

    ''' <summary>
    ''' Command for saving the grid's layout. RadPersistenceManager1 is set up for RadGrid1 alone,
    ''' so the grid is the only control whose state it covers.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control57() As RadButton
        Dim button As New RadButton()
        button.TemplateControl = Me
        button.ApplyStyleSheetSkin(Me)
        button.ID = "cmdSaveSettings"
        button.CommandName = "SaveSettings"
        button.Text = "Save Grid Settings"
        button.ToolTip = "Save Grid Settings"
        button.Icon.PrimaryIconUrl = "~/IMAGES/RENVAREL/save_workspace_16x16.png"
        button.Icon.PrimaryIconHeight = New Unit(25, UnitType.Pixel)
        button.Icon.PrimaryIconWidth = New Unit(25, UnitType.Pixel)
        Return button
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control59() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf &
            "                                &nbsp;&nbsp;&nbsp;&nbsp;" & vbCrLf &
            "                                ")
        literal.TemplateControl = Me
        Return literal
    End Function

    ''' <summary>
    ''' Command for clearing saved grid settings. Its name must match the grid command handling
    ''' exactly, as for the other buttons.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control60() As RadButton
        Dim button As New RadButton()
        button.TemplateControl = Me
        button.ApplyStyleSheetSkin(Me)
        button.ID = "cmdClearSettings"
        button.CommandName = "ClearSettings"
        button.Text = "Clear Grid Settings"
        button.ToolTip = "Clear Grid Settings"
        button.Icon.PrimaryIconUrl = "~/IMAGES/RENVAREL/clear_16x16.png"
        button.Icon.PrimaryIconHeight = New Unit(25, UnitType.Pixel)
        button.Icon.PrimaryIconWidth = New Unit(25, UnitType.Pixel)
        Return button
    End Function

    ''' <summary>
    ''' Spacing between the Clear button and the toolbar.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control62() As LiteralControl
        Dim literal As New LiteralControl("&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;" & vbCrLf &
            "                                ")
        literal.TemplateControl = Me
        Return literal
    End Function

    ''' <summary>
    ''' Toolbar button whose CommandName "SV_Docs" reaches the server on the toolbar's postback. The
    ''' text and image only affect display.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control67() As RadToolBarButton
        Dim button As New RadToolBarButton()
        button.ApplyStyleSheetSkin(Me)
        button.Text = "Attach & View BelnoRen Docs"
        button.ImageUrl = "~/IMAGES/RENVAREL/folder_open_16x16.png"
        button.CommandName = "SV_Docs"
        Return button
    End Function

    ''' <summary>
    ''' It stays in the drop-down's button list while hidden, so code can still find it and show it.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control68() As RadToolBarButton
        Dim button As New RadToolBarButton()
        button.ApplyStyleSheetSkin(Me)
        button.Text = "Enter & View BelnoRen Notes"
        button.ImageUrl = "~/IMAGES/RENVAREL/notepad_16x16.png"
        button.CommandName = "SV_Notes"
        ' The notes entry is hidden, so only the document command is reachable from the drop-down.
        button.Visible = False
        Return button
    End Function

    ''' <summary>
    ''' Drop-down on the toolbar that groups the two BelnoRen commands. Only the buttons added to it
    ''' appear as entries.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control65() As RadToolBarDropDown
        Dim dropDown As New RadToolBarDropDown()
        dropDown.ApplyStyleSheetSkin(Me)
        dropDown.Text = "BelnoRen"
        dropDown.ForeColor = System.Drawing.Color.Green
        dropDown.ImageUrl = "~/IMAGES/RENVAREL/BelnoRen_Icon_16x16.png"
        dropDown.Buttons.Add(__BuildControl__control67())
        dropDown.Buttons.Add(__BuildControl__control68())
        Return dropDown
    End Function

    ''' <summary>
    ''' Toolbar in the command bar. With AutoPostBack on, each button click posts back to the server
    ''' with that button's command, after the client clicking handler has run.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control63() As RadToolBar
        Dim toolBar As New RadToolBar()
        toolBar.TemplateControl = Me
        toolBar.ApplyStyleSheetSkin(Me)
        toolBar.ID = "rtbSV"
        toolBar.AutoPostBack = True
        toolBar.Visible = True
        ' Must name a client function on the page. It runs before the toolbar postback.
        toolBar.OnClientButtonClicking = "onToolBarClientButtonClicking"
        ' The toolbar's only item is the BelnoRen drop-down.
        toolBar.Items.Add(__BuildControl__control65())
        Return toolBar
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control69() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf &
            "                            </div>" & vbCrLf &
            "                        ")
        literal.TemplateControl = Me
        Return literal
    End Function

    ''' <summary>
    ''' Command item template. The grid calls it with the command item's container whenever it
    ''' creates that item, which CommandItemDisplay.Top places above the rows. The calls below set
    ''' the left-to-right order: New, Excel, PDF, Save, Clear, then the toolbar.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control46(ctrl As Control)
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(__BuildControl__control47())
        parser.AddParsedSubObject(__BuildControl__control48())
        parser.AddParsedSubObject(__BuildControl__control50())
        parser.AddParsedSubObject(__BuildControl__control51())
        parser.AddParsedSubObject(__BuildControl__control53())
        parser.AddParsedSubObject(__BuildControl__control54())
        parser.AddParsedSubObject(__BuildControl__control56())
        parser.AddParsedSubObject(__BuildControl__control57())
        parser.AddParsedSubObject(__BuildControl__control59())
        parser.AddParsedSubObject(__BuildControl__control60())
        parser.AddParsedSubObject(__BuildControl__control62())
        parser.AddParsedSubObject(__BuildControl__control63())
        parser.AddParsedSubObject(__BuildControl__control69())
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control71() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf & "                            ")
        literal.TemplateControl = Me
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control73() As LiteralControl
        Return New LiteralControl(vbCrLf &
            "                                <div style=""margin: 0px; padding: 0px; float: left; margin-right: 100px; white-space: nowrap;"">" & vbCrLf &
            "                                    <span style=""margin-right: 3px;"">Page size:</span>" & vbCrLf &
            "                                    ")
    End Function

    ''' <summary>
    ''' Page size chooser in the pager template. Its items and selection are filled only in
    ''' __DataBinding__control74, so it stays empty until the pager item is data-bound.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control74() As RadComboBox
        Dim comboBox As New RadComboBox()
        comboBox.ApplyStyleSheetSkin(Me)
        comboBox.ID = "RadComboBox1"
        CType(comboBox, IAttributeAccessor).SetAttribute("Style", "margin-right: 20px;")
        comboBox.Width = New Unit(40, UnitType.Pixel)
        ' Page size changes are handled on the client by this function, not by a server event.
        comboBox.OnClientSelectedIndexChanged = "RadComboBox1_SelectedIndexChanged"
        AddHandler comboBox.DataBinding, AddressOf __DataBinding__control74
        Return comboBox
    End Function

    ''' <summary>
    ''' Fills the page size list when the pager item binds. The binding container must be a
    ''' GridItem, or the cast throws. The list holds nine fixed sizes from 10 to 50 in steps of 5,
    ''' and the selection is the grid's current page size as text, so the default of 15 selects
    ''' "15".
    ''' </summary>
    Public Sub __DataBinding__control74(sender As Object, e As EventArgs)
        Dim comboBox As RadComboBox = CType(sender, RadComboBox)
        Dim container As GridItem = CType(comboBox.BindingContainer, GridItem)
        ' A page size that is not in the list, such as 12, has no matching item to select.
        comboBox.DataSource = New Object() {10, 15, 20, 25, 30, 35, 40, 45, 50}
        comboBox.SelectedValue = Convert.ToString(DataBinder.Eval(container, "Paging.PageSize"), CultureInfo.CurrentCulture)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control75() As LiteralControl
        Return New LiteralControl(vbCrLf &
            "                                </div>" & vbCrLf &
            "                                <div style=""margin: 0px; padding: 0px; float: left; margin-right: 100px; white-space: nowrap;"">" & vbCrLf &
            "                                    ")
    End Function

    ''' <summary>
    ''' First-page button. Its Page command with argument First would be handled by the grid's own
    ''' paging only if a postback happened, so CommandName and CommandArgument matter only without
    ''' the client-side cancel.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control76() As Global.System.Web.UI.WebControls.Button
        Dim button As New Global.System.Web.UI.WebControls.Button()
        button.ApplyStyleSheetSkin(Me)
        button.ID = "Button1"
        ' The trailing "return false" cancels the postback, so the Page/First command never
        ' reaches the server. Paging is done by the client ChangePage function. The same applies
        ' to the other three pager buttons.
        button.OnClientClick = "ChangePage('first'); return false;"
        button.CommandName = "Page"
        button.CommandArgument = "First"
        ' A single space keeps the button non-empty. The arrow comes from the PagerButton CSS
        ' classes.
        button.Text = " "
        button.CssClass = "PagerButton FirstPage"
        Return button
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control77() As LiteralControl
        Return New LiteralControl(vbCrLf & "                                    ")
    End Function

    ''' <summary>
    ''' Previous-page button. It follows the same pattern as Button1 and passes 'prev' to
    ''' ChangePage.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control78() As Global.System.Web.UI.WebControls.Button
        Dim button As New Global.System.Web.UI.WebControls.Button()
        button.ApplyStyleSheetSkin(Me)
        button.ID = "Button2"
        button.OnClientClick = "ChangePage('prev'); return false;"
        button.CommandName = "Page"
        button.CommandArgument = "Prev"
        button.Text = " "
        button.CssClass = "PagerButton PrevPage"
        Return button
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control79() As LiteralControl
        Return New LiteralControl(vbCrLf &
            "                                    <span style=""vertical-align: middle;"">Page:</span>" & vbCrLf &
            "                                    ")
    End Function

    ''' <summary>
    ''' Current page box in the pager. No minimum or maximum is set here, so range handling is left
    ''' to the client function txtCurrentPage_ValueChanged.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control80() As RadNumericTextBox
        Dim textBox As New RadNumericTextBox()
        textBox.ApplyStyleSheetSkin(Me)
        textBox.ID = "txtCurrentPage"
        textBox.Width = New Unit(30, UnitType.Pixel)
        textBox.EnabledStyle.HorizontalAlign = HorizontalAlign.Center
        ' Typing a page number pages through this client handler, not through a postback.
        textBox.ClientEvents.OnValueChanged = "txtCurrentPage_ValueChanged"
        ' Zero decimal digits shows whole page numbers, for example 3 rather than 3.00.
        textBox.NumberFormat.DecimalDigits = 0
        AddHandler textBox.DataBinding, AddressOf __DataBinding__control80
        Return textBox
    End Function

    Public Sub __DataBinding__control80(sender As Object, e As EventArgs)
        Dim textBox As RadNumericTextBox = CType(sender, RadNumericTextBox)
        Dim container As GridItem = CType(textBox.BindingContainer, GridItem)
        ' CurrentPageIndex is zero-based. Index 0 shows as page 1, and the value is widened to
        ' Double because that is what the numeric box holds.
        textBox.Value = CDbl(CInt(DataBinder.Eval(container, "Paging.CurrentPageIndex")) + 1)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control83() As DataBoundLiteralControl
        ' Two static strings around one bound value: static 0, then PageCount, then static 1.
        Dim literal As New DataBoundLiteralControl(2, 1)
        literal.SetStaticString(0, vbCrLf &
            "                                    <span style=""vertical-align: middle;"">of" & vbCrLf &
            "                                        ")
        literal.SetStaticString(1, vbCrLf &
            "                                    </span>" & vbCrLf &
            "                                    ")
        AddHandler literal.DataBinding, AddressOf __DataBind__control83
        Return literal
    End Function

    ''' <summary>
    ''' Writes the page count into the literal's single bound slot. For example, 47 rows at 15 per
    ''' page give 4 pages, so the text reads "of 4".
    ''' </summary>
    Public Sub __DataBind__control83(sender As Object, e As EventArgs)
        Dim literal As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
        Dim container As GridItem = CType(literal.BindingContainer, GridItem)
        literal.SetDataBoundString(0, Convert.ToString(DataBinder.Eval(container, "Paging.PageCount"), CultureInfo.CurrentCulture))
    End Sub

    ''' <summary>
    ''' Next-page button. It passes 'next' to ChangePage and cancels its own postback.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control84() As Global.System.Web.UI.WebControls.Button
        Dim button As New Global.System.Web.UI.WebControls.Button()
        button.ApplyStyleSheetSkin(Me)
        button.ID = "Button3"
        button.OnClientClick = "ChangePage('next'); return false;"
        button.CommandName = "Page"
        button.CommandArgument = "Next"
        button.Text = " "
        button.CssClass = "PagerButton NextPage"
        Return button
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control85() As LiteralControl
        Return New LiteralControl(vbCrLf & "                                    ")
    End Function

    ''' <summary>
    ''' Last-page button. It passes 'last' to ChangePage and cancels its own postback.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control86() As Global.System.Web.UI.WebControls.Button
        Dim button As New Global.System.Web.UI.WebControls.Button()
        button.ApplyStyleSheetSkin(Me)
        button.ID = "Button4"
        button.OnClientClick = "ChangePage('last'); return false;"
        button.CommandName = "Page"
        button.CommandArgument = "Last"
        button.Text = " "
        button.CssClass = "PagerButton LastPage"
        Return button
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control87() As DataBoundLiteralControl
        ' Four static strings interleaved with three bound values: "Item", first, "to", last,
        ' "of", total, then the closing markup.
        Dim literal As New DataBoundLiteralControl(4, 3)
        literal.SetStaticString(0, vbCrLf &
            "                                </div>" & vbCrLf &
            "                                <div style=""margin: 0px; float: left;"">" & vbCrLf &
            "                                    Item" & vbCrLf &
            "                                    ")
        literal.SetStaticString(1, vbCrLf &
            "                                    to" & vbCrLf &
            "                                    ")
        literal.SetStaticString(2, vbCrLf &
            "                                    of" & vbCrLf &
            "                                    ")
        literal.SetStaticString(3, vbCrLf &
            "                                </div>" & vbCrLf &
            "                                ")
        AddHandler literal.DataBinding, AddressOf __DataBind__control87
        Return literal
    End Function

    Public Sub __DataBind__control87(sender As Object, e As EventArgs)
        Dim literal As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
        Dim container As GridItem = CType(literal.BindingContainer, GridItem)
        ' Both indexes are zero-based, so 1 is added. On page 2 with 15 rows per page, indexes 15
        ' to 29 show as "Item 16 to 30".
        literal.SetDataBoundString(0, Convert.ToString(CInt(DataBinder.Eval(container, "Paging.FirstIndexInPage")) + 1, CultureInfo.CurrentCulture))
        literal.SetDataBoundString(1, Convert.ToString(CInt(DataBinder.Eval(container, "Paging.LastIndexInPage")) + 1, CultureInfo.CurrentCulture))
        ' DataSourceCount is the total across all pages, not the rows on this page.
        literal.SetDataBoundString(2, Convert.ToString(DataBinder.Eval(container, "Paging.DataSourceCount"), CultureInfo.CurrentCulture))
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control89() As LiteralControl
        Return New LiteralControl(vbCrLf & "                                ")
    End Function

    ''' <summary>
    ''' Named panel inside the pager that holds only whitespace here. It can be found by its ID
    ''' "NumericPagerPlaceHolder" within the pager item.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control88() As Global.System.Web.UI.WebControls.Panel
        Dim panel As New Global.System.Web.UI.WebControls.Panel()
        panel.ApplyStyleSheetSkin(Me)
        panel.ID = "NumericPagerPlaceHolder"
        Dim parser As IParserAccessor = panel
        parser.AddParsedSubObject(__BuildControl__control89())
        Return panel
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control90() As LiteralControl
        Return New LiteralControl(vbCrLf & "                            ")
    End Function

    ''' <summary>
    ''' Pager layout built from floated divs that span several literals. __BuildControl__control73
    ''' opens the page-size div, and __BuildControl__control75 closes it and opens the navigation
    ''' div. The first static string of __BuildControl__control87 then closes that div and opens the
    ''' item-range div, which its last string closes. Reordering the objects below unbalances those
    ''' divs.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control72() As Global.System.Web.UI.WebControls.Panel
        Dim panel As New Global.System.Web.UI.WebControls.Panel()
        panel.TemplateControl = Me
        panel.ApplyStyleSheetSkin(Me)
        panel.ID = "PagerPanel"
        CType(panel, IAttributeAccessor).SetAttribute("Style", "padding: 6px; line-height: 24px")
        Dim parser As IParserAccessor = panel
        parser.AddParsedSubObject(__BuildControl__control73())
        parser.AddParsedSubObject(__BuildControl__control74())
        parser.AddParsedSubObject(__BuildControl__control75())
        parser.AddParsedSubObject(__BuildControl__control76())
        parser.AddParsedSubObject(__BuildControl__control77())
        parser.AddParsedSubObject(__BuildControl__control78())
        parser.AddParsedSubObject(__BuildControl__control79())
        parser.AddParsedSubObject(__BuildControl__control80())
        parser.AddParsedSubObject(__BuildControl__control83())
        parser.AddParsedSubObject(__BuildControl__control84())
        parser.AddParsedSubObject(__BuildControl__control85())
        parser.AddParsedSubObject(__BuildControl__control86())
        parser.AddParsedSubObject(__BuildControl__control87())
        parser.AddParsedSubObject(__BuildControl__control88())
        parser.AddParsedSubObject(__BuildControl__control90())
        Return panel
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control91() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf & "                        ")
        literal.TemplateControl = Me
        Return literal
    End Function

    ''' <summary>
    ''' Pager template method. The grid calls it with the pager item's container, and
    ''' PagerStyle.Position Bottom places that pager under the rows.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control70(ctrl As Control)
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(__BuildControl__control71())
        parser.AddParsedSubObject(__BuildControl__control72())
        parser.AddParsedSubObject(__BuildControl__control91())
    End Sub

    ''' <summary>
    ''' Row indicator column. It is assigned to the table view's RowIndicatorColumn rather than
    ''' added to the regular column list.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control92() As GridRowIndicatorColumn
        Dim column As New GridRowIndicatorColumn()
        column.FilterControlAltText = "Filter RowIndicator column"
        Return column
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control93() As GridExpandColumn
        Dim column As New GridExpandColumn()
        column.FilterControlAltText = "Filter ExpandColumn column"
        Return column
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control98() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf & "                                    ")
        literal.TemplateControl = Me
        Return literal
    End Function

    ''' <summary>
    ''' Open-file button in each row. Its command bubbles up through the grid, so a click raises the
    ''' grid's ItemCommand with CommandName "OpenColumn".
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control99() As Global.System.Web.UI.WebControls.ImageButton
        Dim button As New Global.System.Web.UI.WebControls.ImageButton()
        button.TemplateControl = Me
        button.ApplyStyleSheetSkin(Me)
        button.ImageUrl = "~/IMAGES/openfile.gif"
        button.ID = "OpenColumn"
        button.CommandName = "OpenColumn"
        AddHandler button.DataBinding, AddressOf __DataBinding__control99
        Return button
    End Function

    ''' <summary>
    ''' Runs as each row binds. Me.Eval is the page's Eval, which reads from the data item currently
    ''' being bound, here the row's item.
    ''' </summary>
    Public Sub __DataBinding__control99(sender As Object, e As EventArgs)
        Dim button As Global.System.Web.UI.WebControls.ImageButton = CType(sender, Global.System.Web.UI.WebControls.ImageButton)
        Dim container As GridItem = CType(button.BindingContainer, GridItem)
        ' CommandArgument carries the row's PaymentID, so the OpenColumn command knows which
        ' payment to open without reading the grid.
        button.CommandArgument = Convert.ToString(Me.Eval("PaymentID").ToString(), CultureInfo.CurrentCulture)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control100() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf & "                                ")
        literal.TemplateControl = Me
        Return literal
    End Function

    ''' <summary>
    ''' Item template method for the open-file column. Each data row gets its own button from it.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control97(ctrl As Control)
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(__BuildControl__control98())
        parser.AddParsedSubObject(__BuildControl__control99())
        parser.AddParsedSubObject(__BuildControl__control100())
    End Sub

    ''' <summary>
    ''' Passing Nothing as the extract method to CompiledBindableTemplateBuilder makes the template
    ''' bind one way only. No values are read back from it.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control96() As GridTemplateColumn
        Dim column As New GridTemplateColumn()
        column.ItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control97), Nothing)
        column.HeaderStyle.Width = New Unit(40, UnitType.Pixel)
        ' The open-file column is fixed in place, width and sort so it stays the first, narrow
        ' action column.
        column.Reorderable = False
        column.Resizable = False
        column.ShowSortIcon = False
        column.UniqueName = "opencolumn"
        ' Also leaves this column without a filter box.
        column.AllowFiltering = False
        Return column
    End Function

    ''' <summary>
    ''' Payment ID column. DataField names the data column, and UniqueName is how code and saved
    ''' grid state refer to the column. PaymentID is also the client data key, so the data source
    ''' must keep providing it.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control101() As GridBoundColumn
        Dim column As New GridBoundColumn()
        column.DataField = "PaymentID"
        column.FilterControlAltText = "Filter PaymentID column"
        column.HeaderText = "Payment ID"
        column.SortExpression = "PaymentID"
        column.UniqueName = "PaymentID"
        column.HeaderStyle.Width = New Unit(125, UnitType.Pixel)
        column.ItemStyle.Wrap = False
        Return column
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control103() As GridBoundColumn
        Dim column As New GridBoundColumn()
        column.DataField = "ContactID"
        column.FilterControlAltText = "Filter ContactID column"
        column.HeaderText = "Contact ID"
        column.SortExpression = "ContactID"
        column.UniqueName = "ContactID"
        column.HeaderStyle.Width = New Unit(125, UnitType.Pixel)
        column.ItemStyle.Wrap = False
        Return column
    End Function

    ''' <summary>
    ''' Display name column. Cells show the DisplayName field, but sorting uses the expression
    ''' ContactDisplayName and the column's UniqueName is ContactDisplayName, so code that looks the
    ''' column up must use that name.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control105() As GridBoundColumn
        Dim column As New GridBoundColumn()
        column.DataField = "DisplayName"
        column.FilterControlAltText = "Filter ContactDisplayName column"
        ' Free-text columns are HTML-encoded, so stored markup shows as text. ID, amount and date
        ' columns are shown without encoding.
        column.HtmlEncode = True
        column.HeaderText = "Contact Display Name"
        column.SortExpression = "ContactDisplayName"
        column.UniqueName = "ContactDisplayName"
        column.HeaderStyle.Width = New Unit(300, UnitType.Pixel)
        column.ItemStyle.Wrap = False
        Return column
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control107() As GridBoundColumn
        Dim column As New GridBoundColumn()
        column.DataField = "InvoiceID"
        column.FilterControlAltText = "Filter InvoiceID column"
        column.HeaderText = "Invoice ID"
        column.SortExpression = "InvoiceID"
        column.UniqueName = "InvoiceID"
        column.HeaderStyle.Width = New Unit(125, UnitType.Pixel)
        column.ItemStyle.Wrap = False
        Return column
    End Function

    ''' <summary>
    ''' Payment date column. Unlike UpdatedOn, no DataType is set here.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control109() As GridBoundColumn
        Dim column As New GridBoundColumn()
        column.DataField = "PaymentDate"
        column.FilterControlAltText = "Filter PaymentDate column"
        column.HeaderText = "Payment Date"
        column.SortExpression = "PaymentDate"
        column.UniqueName = "PaymentDate"
        column.HeaderStyle.Width = New Unit(125, UnitType.Pixel)
        ' "{0:d}" renders a short date in the current culture. The date columns below use the same
        ' format.
        column.DataFormatString = "{0:d}"
        column.ItemStyle.Wrap = False
        Return column
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control111() As GridBoundColumn
        Dim column As New GridBoundColumn()
        column.DataField = "PaymentAmount"
        column.FilterControlAltText = "Filter PaymentAmount column"
        column.HeaderText = "Amount"
        column.SortExpression = "PaymentAmount"
        column.UniqueName = "PaymentAmount"
        column.HeaderStyle.Width = New Unit(125, UnitType.Pixel)
        ' "{0:c}" renders currency in the current culture. For example, 1234.5 shows as $1,234.50
        ' under en-US.
        column.DataFormatString = "{0:c}"
        column.ItemStyle.Wrap = False
        Return column
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control113() As GridBoundColumn
        Dim column As New GridBoundColumn()
        column.DataField = "PaymentType"
        column.FilterControlAltText = "Filter PaymentType column"
        column.HtmlEncode = True
        column.HeaderText = "Type"
        column.SortExpression = "PaymentType"
        column.UniqueName = "PaymentType"
        column.HeaderStyle.Width = New Unit(125, UnitType.Pixel)
        column.ItemStyle.Wrap = False
        Return column
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control115() As GridBoundColumn
        Dim column As New GridBoundColumn()
        column.DataField = "PaymentReference"
        column.FilterControlAltText = "Filter PaymentReference column"
        column.HtmlEncode = True
        column.HeaderText = "Ref #"
        column.SortExpression = "PaymentReference"
        column.UniqueName = "PaymentReference"
        column.HeaderStyle.Width = New Unit(125, UnitType.Pixel)
        column.ItemStyle.Wrap = False
        Return column
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control117() As GridBoundColumn
        Dim column As New GridBoundColumn()
        column.DataField = "CCExpiration"
        column.FilterControlAltText = "Filter CCExpiration column"
        column.HeaderText = "CC Expires"
        column.SortExpression = "CCExpiration"
        column.UniqueName = "CCExpiration"
        column.HeaderStyle.Width = New Unit(125, UnitType.Pixel)
        column.DataFormatString = "{0:d}"
        column.ItemStyle.Wrap = False
        Return column
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control119() As GridBoundColumn
        Dim column As New GridBoundColumn()
        column.DataField = "CCAuthorization"
        column.FilterControlAltText = "Filter CCAuthorization column"
        column.HeaderText = "CC Auth."
        column.SortExpression = "CCAuthorization"
        column.UniqueName = "CCAuthorization"
        column.HeaderStyle.Width = New Unit(125, UnitType.Pixel)
        column.ItemStyle.Wrap = False
        Return column
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control121() As GridBoundColumn
        Dim column As New GridBoundColumn()
        column.DataField = "PaymentDescription"
        column.FilterControlAltText = "Filter PaymentDescription column"
        column.HtmlEncode = True
        column.HeaderText = "Description"
        column.SortExpression = "PaymentDescription"
        column.UniqueName = "PaymentDescription"
        column.HeaderStyle.Width = New Unit(125, UnitType.Pixel)
        column.ItemStyle.Wrap = False
        Return column
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control123() As GridBoundColumn
        Dim column As New GridBoundColumn()
        column.DataField = "CategoryCode"
        column.FilterControlAltText = "Filter CategoryCode column"
        column.HtmlEncode = True
        column.HeaderText = "Proj./Opp. Code"
        column.SortExpression = "CategoryCode"
        column.UniqueName = "CategoryCode"
        column.HeaderStyle.Width = New Unit(125, UnitType.Pixel)
        column.ItemStyle.Wrap = False
        Return column
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control125() As GridBoundColumn
        Dim column As New GridBoundColumn()
        column.DataField = "ProductCode"
        column.FilterControlAltText = "Filter ProductCode column"
        column.HtmlEncode = True
        column.HeaderText = "Product Code"
        column.SortExpression = "ProductCode"
        column.UniqueName = "ProductCode"
        column.HeaderStyle.Width = New Unit(125, UnitType.Pixel)
        column.ItemStyle.Wrap = False
        Return column
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control127() As GridBoundColumn
        Dim column As New GridBoundColumn()
        column.DataField = "BatchNumber"
        column.FilterControlAltText = "Filter BatchNumber column"
        column.HeaderText = "Batch #"
        column.SortExpression = "BatchNumber"
        column.UniqueName = "BatchNumber"
        column.HeaderStyle.Width = New Unit(125, UnitType.Pixel)
        column.ItemStyle.Wrap = False
        Return column
    End Function

    ''' <summary>
    ''' Date of the QB export, shown in the same short-date format as the other date columns.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control129() As GridBoundColumn
        Dim column As New GridBoundColumn()
        column.DataField = "QBI_ExportOn"
        column.FilterControlAltText = "Filter QBI_ExportOn column"
        column.HeaderText = "Exported To QB"
        column.SortExpression = "QBI_ExportOn"
        column.UniqueName = "QBI_ExportOn"
        column.HeaderStyle.Width = New Unit(125, UnitType.Pixel)
        column.DataFormatString = "{0:d}"
        column.ItemStyle.Wrap = False
        Return column
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control131() As GridBoundColumn
        Dim column As New GridBoundColumn()
        column.DataField = "QBI_ImportOn"
        column.FilterControlAltText = "Filter QBI_ImportOn column"
        column.HeaderText = "Imported From QB"
        column.SortExpression = "QBI_ImportOn"
        column.UniqueName = "QBI_ImportOn"
        column.HeaderStyle.Width = New Unit(125, UnitType.Pixel)
        column.DataFormatString = "{0:d}"
        column.ItemStyle.Wrap = False
        Return column
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control133() As GridBoundColumn
        Dim column As New GridBoundColumn()
        column.DataField = "QBI_Match"
        column.FilterControlAltText = "Filter QBI_Match column"
        column.HeaderText = "QB Match"
        column.SortExpression = "QBI_Match"
        column.UniqueName = "QBI_Match"
        column.HeaderStyle.Width = New Unit(125, UnitType.Pixel)
        column.ItemStyle.Wrap = False
        Return column
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control135() As GridBoundColumn
        Dim column As New GridBoundColumn()
        column.DataField = "UpdatedOn"
        ' An explicit DateTime type makes filtering on this column compare dates, not text.
        column.DataType = GetType(DateTime)
        column.FilterControlAltText = "Filter UpdatedOn column"
        column.HeaderText = "Updated On"
        column.SortExpression = "UpdatedOn"
        column.UniqueName = "UpdatedOn"
        column.DataFormatString = "{0:d}"
        column.HeaderStyle.Width = New Unit(125, UnitType.Pixel)
        column.ItemStyle.Wrap = False
        Return column
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control137() As GridBoundColumn
        Dim column As New GridBoundColumn()
        column.DataField = "Updatedby"
        column.FilterControlAltText = "Filter Updatedby column"
        column.HtmlEncode = True
        column.HeaderText = "Updated By"
        column.SortExpression = "Updatedby"
        column.UniqueName = "Updatedby"
        column.HeaderStyle.Width = New Unit(125, UnitType.Pixel)
        column.ItemStyle.Wrap = False
        Return column
    End Function

    ''' <summary>
    ''' Adds twenty columns in display order: the open-file template column first, then nineteen
    ''' bound columns from PaymentID to Updatedby.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control95(columns As GridColumnCollection)
        columns.Add(__BuildControl__control96())
        columns.Add(__BuildControl__control101())
        columns.Add(__BuildControl__control103())
        columns.Add(__BuildControl__control105())
        columns.Add(__BuildControl__control107())
        columns.Add(__BuildControl__control109())
        columns.Add(__BuildControl__control111())
        columns.Add(__BuildControl__control113())
        columns.Add(__BuildControl__control115())
        columns.Add(__BuildControl__control117())
        columns.Add(__BuildControl__control119())
        columns.Add(__BuildControl__control121())
        columns.Add(__BuildControl__control123())
        columns.Add(__BuildControl__control125())
        columns.Add(__BuildControl__control127())
        columns.Add(__BuildControl__control129())
        columns.Add(__BuildControl__control131())
        columns.Add(__BuildControl__control133())
        columns.Add(__BuildControl__control135())
        columns.Add(__BuildControl__control137())
    End Sub

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control45(tableView As GridTableView)
        ' The command bar and the pager both come from templates. The pager template replaces the
        ' grid's built-in pager, so the PagerStyle settings below only decide whether and where it
        ' shows.
        tableView.CommandItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control46))
        tableView.PagerTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control70))
        tableView.CommandItemDisplay = GridCommandItemDisplay.Top
        tableView.ItemStyle.Wrap = False
        tableView.RowIndicatorColumn.ItemStyle.Wrap = False
        ' In client group load mode, the rows of each group are sent to the browser, so expanding
        ' or collapsing a group does not post back. This works together with
        ' AllowGroupExpandCollapse on the grid.
        tableView.GroupLoadMode = GridGroupLoadMode.Client
        ' Removing PaymentID here makes args.getDataKeyValue("PaymentID") in pageLoad return
        ' nothing, and double-click postbacks then carry no payment.
        tableView.ClientDataKeyNames = New String() {"PaymentID"}
        tableView.TableLayout = GridTableLayout.Auto
        tableView.RowIndicatorColumn = __BuildControl__control92()
        tableView.ExpandCollapseColumn = __BuildControl__control93()
        ' Keeps the custom pager visible even when all rows fit on one page.
        tableView.PagerStyle.AlwaysVisible = True
        tableView.PagerStyle.PageButtonCount = 10
        tableView.PagerStyle.Mode = GridPagerMode.NumericPages
        tableView.PagerStyle.Position = GridPagerPosition.Bottom
        ' Column order here is the default display order. Users can still reorder columns, and the
        ' persistence manager saves that order.
        __BuildControl__control95(tableView.Columns)
        tableView.EditFormSettings.EditColumn.FilterControlAltText = "Filter EditCommandColumn column"
        tableView.ItemStyle.Wrap = False
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControlRadGrid1() As RadGrid
        Dim grid As New RadGrid()
        RadGrid1 = grid
        grid.ApplyStyleSheetSkin(Me)
        grid.ID = "RadGrid1"
        grid.AllowFilteringByColumn = True
        grid.AllowPaging = True
        ' Default page size. On first load the pager's combo box selects 15 and the item range
        ' reads 1 to 15.
        grid.PageSize = 15
        grid.AllowSorting = True
        grid.CellSpacing = 0
        grid.GridLines = GridLines.None
        grid.ShowStatusBar = True
        ' Only the columns added in __BuildControl__control95 appear. Other fields in the data
        ' source are neither shown nor exported.
        grid.AutoGenerateColumns = False
        grid.Width = New Unit(99, UnitType.Percentage)
        ' Percentage sizes leave 1% slack so the grid does not force scrollbars on the pane.
        grid.Height = New Unit(99, UnitType.Percentage)
        ' Together with AllowDragToGroup below, this lets users drag a column header onto the
        ' panel to group by that column.
        grid.ShowGroupPanel = True
        ' Only one row can be selected at a time, which matches opening a single payment.
        grid.AllowMultiRowSelection = False
        grid.EnableHeaderContextMenu = True
        ' Group and filter matching ignore case, so "smith" and "Smith" fall into one group.
        grid.GroupingSettings.CaseSensitive = False
        __BuildControl__control45(grid.MasterTableView)
        ' Exports include every row matching the current filters, not just the visible page.
        grid.ExportSettings.IgnorePaging = True
        ' Structure columns such as the row indicator and expand column are left out of exports.
        grid.ExportSettings.HideStructureColumns = True
        ' A data-only export leaves out the controls inside cells, such as the open-file button.
        grid.ExportSettings.ExportOnlyData = True
        ' The export is sent as a download that opens separately, not rendered in place of the
        ' page.
        grid.ExportSettings.OpenInNewWindow = True
        ' 420 by 594 mm is ISO A2. The width is the larger value, so PDF pages come out landscape
        ' to fit the 20 columns.
        grid.ExportSettings.Pdf.PageHeight = New Unit(420, UnitType.Mm)
        grid.ExportSettings.Pdf.PageWidth = New Unit(594, UnitType.Mm)
        grid.ClientSettings.AllowGroupExpandCollapse = True
        grid.ClientSettings.AllowDragToGroup = True
        grid.ClientSettings.AllowColumnsReorder = True
        ' The grid calls the client function named OnRowDblClick on a double-click, so that name
        ' must exist in the page script.
        grid.ClientSettings.ClientEvents.OnRowDblClick = "OnRowDblClick"
        ' Selecting a row closes any open search pane through CloseSearchPanes in the page script.
        grid.ClientSettings.ClientEvents.OnRowSelected = "CloseSearchPanes"
        grid.ClientSettings.Selecting.AllowRowSelect = True
        ' Scrolling uses the grid's 99% height, so rows scroll inside the pane instead of making
        ' the page longer.
        grid.ClientSettings.Scrolling.AllowScroll = True
        ' Static headers stay in place while rows scroll. They only take effect because scrolling
        ' is enabled on the line above.
        grid.ClientSettings.Scrolling.UseStaticHeaders = True
        ' Column resizing starts from the HeaderStyle widths set on each column.
        grid.ClientSettings.Resizing.AllowColumnResize = True
        grid.FilterMenu.EnableImageSprites = False
        Return grid
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control150() As LiteralControl
        Return New LiteralControl(vbCrLf & "            ")
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlRadPane2() As RadPane
        Dim pane As New RadPane()
        RadPane2 = pane
        pane.ApplyStyleSheetSkin(Me)
        pane.ID = "RadPane2"
        ' Only horizontal scrolling is allowed on the pane, because the grid does its own vertical
        ' scrolling.
        pane.Scrolling = SplitterPaneScrolling.X
        Dim parser As IParserAccessor = pane
        parser.AddParsedSubObject(__BuildControl__control43())
        parser.AddParsedSubObject(__BuildControlRadGrid1())
        parser.AddParsedSubObject(__BuildControl__control150())
        Return pane
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control151() As LiteralControl
        Return New LiteralControl(vbCrLf & "        ")
    End Function

    ''' <summary>
    ''' Splitter with two panes side by side: the 25px RadPane1 holding the search tabs, and
    ''' RadPane2 holding the grid. It is also the AJAX-enabled control, so a postback from any child
    ''' refreshes the whole splitter.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlRadSplitter1() As RadSplitter
        Dim splitter As New RadSplitter()
        RadSplitter1 = splitter
        splitter.TemplateControl = Me
        splitter.ApplyStyleSheetSkin(Me)
        splitter.ID = "RadSplitter1"
        splitter.Width = New Unit(99, UnitType.Percentage)
        ' A client function named SplitterLoaded must exist on the page. It runs when the splitter
        ' finishes loading.
        splitter.OnClientLoad = "SplitterLoaded"
        Dim parser As IParserAccessor = splitter
        parser.AddParsedSubObject(__BuildControl__control16())
        parser.AddParsedSubObject(__BuildControlRadPane1())
        parser.AddParsedSubObject(__BuildControl__control42())
        parser.AddParsedSubObject(__BuildControlRadPane2())
        parser.AddParsedSubObject(__BuildControl__control151())
        Return splitter
    End Function

    ''' <summary>
    ''' Closes "Div1", which the literal from __BuildControl__control14 opened.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control152() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf & "    </div>" & vbCrLf)
        literal.TemplateControl = Me
        Return literal
    End Function

    ''' <summary>
    ''' Template method for ContentPlaceHolder1. The master page instantiates it, so page fields
    ''' such as RadGrid1 are filled only when it runs, not when __BuildControlTree registers it. The
    ''' script block is built first but reads the grid and splitter IDs only at render, when all
    ''' later controls already exist.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControlContent2(ctrl As Control)
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(__BuildControl__control3())
        parser.AddParsedSubObject(__BuildControlRadCodeBlock1())
        parser.AddParsedSubObject(__BuildControl__control4())
        parser.AddParsedSubObject(__BuildControlRadPersistenceManager1())
        parser.AddParsedSubObject(__BuildControl__control7())
        parser.AddParsedSubObject(__BuildControlRadAjaxManager1())
        parser.AddParsedSubObject(__BuildControl__control12())
        parser.AddParsedSubObject(__BuildControlRadAjaxLoadingPane1())
        parser.AddParsedSubObject(__BuildControl__control14())
        parser.AddParsedSubObject(__BuildControlLabel2())
        parser.AddParsedSubObject(__BuildControl__control15())
        parser.AddParsedSubObject(__BuildControlRadSplitter1())
        parser.AddParsedSubObject(__BuildControl__control152())
    End Sub

    ''' <summary>
    ''' Sets page-level properties and registers the two content templates. MasterPageFile may be
    ''' set only in or before PreInit, and that holds here because FrameworkInitialize runs earlier.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControlTree(ctrl As renvarel_payments_aspx)
        ctrl.Title = "Payments Data Management Center"
        ctrl.MasterPageFile = "~/Results.master"
        ' Culture is set before the content is built, so currency, date and page-number formatting
        ' all use the request's culture.
        Me.InitializeCulture()
        ' "head" and "ContentPlaceHolder1" must match ContentPlaceHolder IDs in Results.master, or
        ' the content has no place to render.
        Me.AddContentTemplate("head", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControlContent1)))
        Me.AddContentTemplate("ContentPlaceHolder1", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControlContent2)))
        Dim parser As IParserAccessor = ctrl
        ' Whitespace placed outside the content areas.
        parser.AddParsedSubObject(New LiteralControl(vbCrLf))
        parser.AddParsedSubObject(New LiteralControl(vbCrLf))
    End Sub

    <DebuggerNonUserCode()>
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        ' The resource pointer must be set before the control tree is built, because RadCodeBlock1
        ' renders its script from offsets into this resource.
        Me.SetStringResourcePointer(stringResource, 0)
        ' The tree is built after the resource pointer is set and before any page event runs, so
        ' handlers in the code-behind find every control in place.
        __BuildControlTree(Me)
        ' The constructor runs before FrameworkInitialize, so the shared dependency list already
        ' exists when it is added here.
        Me.AddWrappedFileDependencies(fileDependencies)
        ' Request validation rejects markup-like form or query input, for example a display name
        ' containing "<b", with an HttpRequestValidationException. This happens before any search
        ' handler runs.
        Me.Request.ValidateInput()
    End Sub

    ''' <summary>
    ''' Fixed hash for this page type. ASP.NET uses a page's type hash code in view-state handling,
    ''' so it must be the same for every instance of the class.
    ''' </summary>
    <DebuggerNonUserCode()>
    Public Overrides Function GetTypeHashCode() As Integer
        Return 5336846
    End Function

    ''' <summary>
    ''' Passes the request straight to the base page handler. That handler runs the page life cycle,
    ''' including FrameworkInitialize above and the rendering of the script block.
    ''' </summary>
    <DebuggerNonUserCode()>
    Public Overrides Sub ProcessRequest(context As HttpContext)
        MyBase.ProcessRequest(context)
    End Sub
End Class
End Namespace
