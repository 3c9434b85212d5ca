Imports System.Globalization
Imports System.Reflection
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports TB = Solberix.Components.Web.pinToolbar

Namespace ASP

    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class swletters_aspx
        Inherits Global.SWLetters

        Private Shared __initialized As Boolean
        Private Shared __stringResource As Object
        Private Shared __fileDependencies As Object
        Private Shared __PageInspector_SetTraceDataMethod As MethodInfo = __PageInspector_LoadHelper("SetTraceData")

        Public Sub New()
            Me.AppRelativeVirtualPath = "~/SWLetters.aspx"
            If Not __initialized Then
                __stringResource = Nothing
                Dim dependencies As String() = {"~/SWLetters.aspx", "~/SWLetters.aspx.vb", "~/Results.master", "~/Results.master.vb", "~/DataGridPager.ascx", "~/DataGridPager.ascx.vb"}
                __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                __initialized = True
            End If
            Me.Server.ScriptTimeout = 30000000
        End Sub

        Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
            Get
                Return False
            End Get
        End Property

        Private Shared Function __PageInspector_LoadHelper(helperName As String) As MethodInfo
            Dim helperType As Type = Type.GetType("Microsoft.VisualStudio.Web.PageInspector.Runtime.WebForms.TraceHelpers, Microsoft.VisualStudio.Web.PageInspector.Tracing, Version=15.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", False, False)
            If helperType IsNot Nothing Then
                Return helperType.GetMethod(helperName)
            End If
            Return Nothing
        End Function

        Private Sub __PageInspector_SetTraceData(parameters As Object())
            If __PageInspector_SetTraceDataMethod IsNot Nothing Then
                __PageInspector_SetTraceDataMethod.Invoke(Nothing, parameters)
            End If
        End Sub

        Private Function __BuildControl__control2() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf)
            ctrl.TemplateControl = Me
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 578, 2, True})
            Return ctrl
        End Function

        Private Sub __BuildControlContent1(__ctrl As Control)
            Dim ctrl As LiteralControl = __BuildControl__control2()
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(ctrl)
        End Sub

        Private Function __BuildControl__control3() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & vbCrLf & vbTab & "<div>" & vbCrLf & vbCrLf &
                StrDup(3, vbTab) & "<SCRIPT LANGUAGE=""JavaScript"">" & vbCrLf &
                StrDup(3, vbTab) & "<!-- Begin" & vbCrLf &
                StrDup(3, vbTab) & "document.cookie = ""ScreenWidth="" + document.body.scrollWidth" & vbCrLf &
                StrDup(3, vbTab) & "End -->" & vbCrLf &
                StrDup(3, vbTab) & "</SCRIPT>" & vbCrLf & vbCrLf &
                "  <table cellspacing=""0"" cellpadding=""0"" width=""100%"" border=""0"" >" & vbCrLf &
                "   <tr>" & vbCrLf &
                "     <td align=""left"" height=""20"">" & vbCrLf &
                "     </td>" & vbCrLf &
                "   </tr>" & vbCrLf &
                "    <tr>" & vbCrLf &
                "      <td valign=""top"" align=""right"" width=""50%"" colspan=""2"">         " & vbCrLf &
                "          ")
            ctrl.TemplateControl = Me
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 681, 384, True})
            Return ctrl
        End Function

        Private Function __BuildControllblUser() As Label
            Dim ctrl As New Label()
            lblUser = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "lblUser"
            ctrl.Font.Size = FontUnit.Smaller
            ctrl.Font.Italic = True
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 1065, 90, False})
            Return ctrl
        End Function

        Private Function __BuildControl__control4() As LiteralControl
            Dim ctrl As New LiteralControl("</td>" & vbCrLf &
                "      </tr>" & vbCrLf &
                "    </table>" & vbCrLf &
                StrDup(3, vbTab) & "<table cellSpacing=""0"" cellPadding=""0"" width=""100%"" border=""0"">" & StrDup(4, vbTab) & vbCrLf &
                StrDup(4, vbTab) & "<tr>" & vbCrLf &
                StrDup(5, vbTab) & "<td colSpan=""4"">")
            ctrl.TemplateControl = Me
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 1155, 137, True})
            Return ctrl
        End Function

        Private Function __BuildControl__control8() As TB.Separator
            Dim ctrl As New TB.Separator()
            ctrl.ImageUrl = "design/image/style3/tbbegin.gif"
            Return ctrl
        End Function

        Private Function __BuildControltboRetContact() As TB.Button
            Dim ctrl As New TB.Button()
            tboRetContact = ctrl
            ctrl.Id = "tboRetContact"
            ctrl.ImageUrl = "../images/Exit.gif"
            ctrl.Text = "<font style=""font-family: MS Sans Serif; font-size: 10pt; ""></font>"
            ctrl.ToolTip = "Return"
            ctrl.Tag = "RETURN"
            Return ctrl
        End Function

        Private Function __BuildControl__control9() As TB.Separator
            Dim ctrl As New TB.Separator()
            ctrl.ImageUrl = "design/image/style3/separator.gif"
            Return ctrl
        End Function

        Private Function __BuildControltboNew() As TB.Button
            Dim ctrl As New TB.Button()
            tboNew = ctrl
            ctrl.Id = "tboNew"
            ctrl.ImageUrl = "../images/Add.gif"
            ctrl.Text = "<font style=""font-family: MS Sans Serif; font-size: 10pt; ""></font>"
            ctrl.ToolTip = "Create a new document."
            ctrl.Tag = "NEW"
            Return ctrl
        End Function

        Private Function __BuildControl__control10() As TB.Separator
            Dim ctrl As New TB.Separator()
            ctrl.ImageUrl = "design/image/style3/separator.gif"
            Return ctrl
        End Function

        Private Function __BuildControltboRefresh() As TB.Button
            Dim ctrl As New TB.Button()
            tboRefresh = ctrl
            ctrl.Id = "tboRefresh"
            ctrl.ImageUrl = "../images/refresh.gif"
            ctrl.Text = "<font style=""font-family: MS Sans Serif; font-size: 10pt; ""></font>"
            ctrl.ToolTip = "Refresh documents grid."
            ctrl.Tag = "REFRESH"
            Return ctrl
        End Function

        Private Function __BuildControl__control11() As TB.Separator
            Dim ctrl As New TB.Separator()
            ctrl.ImageUrl = "design/image/style3/separator.gif"
            Return ctrl
        End Function

        Private Function __BuildControltboConfig() As TB.Button
            Dim ctrl As New TB.Button()
            tboConfig = ctrl
            ctrl.ImageUrl = "../images/Properties.gif"
            ctrl.Text = "<font style=""font-family: MS Sans Serif; font-size: 10pt; ""></font>"
            ctrl.Tag = "CONFIGURE"
            ctrl.Id = "tboConfig"
            ctrl.ToolTip = "Configure mail server access options."
            Return ctrl
        End Function

        Private Sub __BuildControl__control7(__ctrl As TB.ToolbarObjectCollection)
            __ctrl.Add(__BuildControl__control8())
            __ctrl.Add(__BuildControltboRetContact())
            __ctrl.Add(__BuildControl__control9())
            __ctrl.Add(__BuildControltboNew())
            __ctrl.Add(__BuildControl__control10())
            __ctrl.Add(__BuildControltboRefresh())
            __ctrl.Add(__BuildControl__control11())
            __ctrl.Add(__BuildControltboConfig())
        End Sub

        Private Function __BuildControl__control6() As TB.Toolbar
            Dim ctrl As New TB.Toolbar()
            ctrl.Action = "onToolbarButtonClick"
            __BuildControl__control7(ctrl.Items)
            Return ctrl
        End Function

        Private Sub __BuildControl__control5(__ctrl As TB.ToolbarCollection)
            __ctrl.Add(__BuildControl__control6())
        End Sub

        Private Function __BuildControlToolbarTop() As TB.pinToolbar
            Dim ctrl As New TB.pinToolbar()
            ToolbarTop = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "ToolbarTop"
            ctrl.Height = New Unit(40.0, UnitType.Pixel)
            ctrl.Width = New Unit(100.0, UnitType.Percentage)
            __BuildControl__control5(ctrl.Items)
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 1292, 1450, False})
            Return ctrl
        End Function

        Private Function __BuildControl__control12() As LiteralControl
            Dim ctrl As New LiteralControl("</td>" & vbCrLf &
                StrDup(4, vbTab) & "</tr>" & vbCrLf &
                StrDup(3, vbTab) & "</table>" & vbCrLf &
                StrDup(5, vbTab) & "     " & vbCrLf &
                StrDup(3, vbTab) & "<TABLE cellSpacing=""3"" cellPadding=""3"" width=""99%"" align=""center"" border=""0"">" & vbCrLf &
                StrDup(4, vbTab) & "<tr>" & vbCrLf &
                StrDup(5, vbTab) & "<td vAlign=""middle"" align=""left"" colSpan=""2"" height=""14"">")
            ctrl.TemplateControl = Me
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 2742, 197, True})
            Return ctrl
        End Function

        Private Function __BuildControllblTitle() As Label
            Dim ctrl As New Label()
            lblTitle = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "lblTitle"
            ctrl.Text = "Mail Merge - Document Maintenance"
            ctrl.Font.Size = FontUnit.Larger
            ctrl.Font.Bold = True
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 2939, 137, False})
            Return ctrl
        End Function

        Private Function __BuildControl__control13() As LiteralControl
            Dim ctrl As New LiteralControl("</td>" & StrDup(5, vbTab) & vbCrLf &
                StrDup(4, vbTab) & "</tr>" & vbCrLf &
                StrDup(4, vbTab) & "<TR vAlign=""middle"">" & vbCrLf &
                StrDup(5, vbTab) & "<TD noWrap align=""left"" width=""20%"">")
            ctrl.TemplateControl = Me
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3076, 90, True})
            Return ctrl
        End Function

        Private Function __BuildControlcbWebOnly() As CheckBox
            Dim ctrl As New CheckBox()
            cbWebOnly = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "cbWebOnly"
            ctrl.TabIndex = 1
            ctrl.AutoPostBack = True
            ctrl.Text = "Show Web Documents/Templates only."
            ctrl.Checked = True
            ctrl.Visible = False
            ctrl.CssClass = "ValroRixText"
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3166, 194, False})
            Return ctrl
        End Function

        Private Function __BuildControl__control14() As LiteralControl
            Dim ctrl As New LiteralControl("</TD>" & vbCrLf &
                StrDup(5, vbTab) & "<TD vAlign=""middle"" align=""center"">")
            ctrl.TemplateControl = Me
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3360, 47, True})
            Return ctrl
        End Function

        Private Function __BuildControl__control15() As LiteralControl
            Dim ctrl As New LiteralControl("Show")
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3467, 4, True})
            Return ctrl
        End Function

        Private Function __BuildControllblShow() As Label
            Dim ctrl As New Label()
            lblShow = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "lblShow"
            ctrl.CssClass = "rforwtext"
            Dim text As LiteralControl = __BuildControl__control15()
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(text)
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3407, 76, False})
            Return ctrl
        End Function

        Private Function __BuildControl__control17() As ListItem
            Dim item As New ListItem()
            item.Selected = True
            item.Value = "0"
            item.Text = "Documents & Templates"
            Return item
        End Function

        Private Function __BuildControl__control18() As ListItem
            Dim item As New ListItem()
            item.Value = "1"
            item.Text = "Templates Only"
            Return item
        End Function

        Private Function __BuildControl__control19() As ListItem
            Dim item As New ListItem()
            item.Value = "2"
            item.Text = "Documents Only"
            Return item
        End Function

        Private Sub __BuildControl__control16(__ctrl As ListItemCollection)
            __ctrl.Add(__BuildControl__control17())
            __ctrl.Add(__BuildControl__control18())
            __ctrl.Add(__BuildControl__control19())
        End Sub

        Private Function __BuildControlrblDocTypes() As RadioButtonList
            Dim ctrl As New RadioButtonList()
            rblDocTypes = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "rblDocTypes"
            ctrl.AutoPostBack = True
            ctrl.CssClass = "ValrorixText"
            ctrl.RepeatDirection = RepeatDirection.Horizontal
            ctrl.CellSpacing = 1
            ctrl.RepeatLayout = RepeatLayout.Flow
            __BuildControl__control16(ctrl.Items)
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3483, 410, False})
            Return ctrl
        End Function

        Private Function __BuildControl__control20() As LiteralControl
            Dim ctrl As New LiteralControl("</TD>" & vbCrLf &
                StrDup(5, vbTab) & "<td vAlign=""middle"" align=""right"" width=""25%"">")
            ctrl.TemplateControl = Me
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3893, 58, True})
            Return ctrl
        End Function

        Private Function __BuildControl__control21() As LiteralControl
            Dim ctrl As New LiteralControl("Show&nbsp;")
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4028, 10, True})
            Return ctrl
        End Function

        Private Function __BuildControllblPageSize() As Label
            Dim ctrl As New Label()
            lblPageSize = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "lblPageSize"
            ctrl.TabIndex = 4
            ctrl.CssClass = "ValroRixText"
            Dim text As LiteralControl = __BuildControl__control21()
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(text)
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3951, 99, False})
            Return ctrl
        End Function

        Private Function __BuildControltxtbPageSize() As TextBox
            Dim ctrl As New TextBox()
            txtbPageSize = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "txtbPageSize"
            ctrl.TabIndex = 5
            ctrl.CssClass = "ValroRixTextBox"
            ctrl.AutoPostBack = True
            ctrl.Width = New Unit(30.0, UnitType.Pixel)
            ctrl.Text = "20"
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4050, 140, False})
            Return ctrl
        End Function

        Private Function __BuildControl__control22() As LiteralControl
            Dim ctrl As New LiteralControl("&nbsp;rows per page.")
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4262, 20, True})
            Return ctrl
        End Function

        Private Function __BuildControlLabel1() As Label
            Dim ctrl As New Label()
            Label1 = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "Label1"
            ctrl.TabIndex = 4
            ctrl.CssClass = "ValroRixText"
            Dim text As LiteralControl = __BuildControl__control22()
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(text)
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4190, 104, False})
            Return ctrl
        End Function

        Private Function __BuildControl__control23() As LiteralControl
            Dim ctrl As New LiteralControl("&nbsp;&nbsp;" & vbCrLf & StrDup(6, vbTab))
            ctrl.TemplateControl = Me
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4294, 20, True})
            Return ctrl
        End Function

        Private Function __BuildControlreqtxtbPageSize() As RequiredFieldValidator
            Dim ctrl As New RequiredFieldValidator()
            reqtxtbPageSize = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "reqtxtbPageSize"
            ctrl.CssClass = "ValroRixText"
            ctrl.ErrorMessage = "Please specify the page size."
            ctrl.ControlToValidate = "txtbPageSize"
            ctrl.Display = ValidatorDisplay.None
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4314, 215, False})
            Return ctrl
        End Function

        Private Function __BuildControlrngtxtbPageSize() As RangeValidator
            Dim ctrl As New RangeValidator()
            rngtxtbPageSize = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "rngtxtbPageSize"
            ctrl.CssClass = "ValroRixText"
            ctrl.ErrorMessage = "Please specify a page size between 1 and 100."
            ctrl.ControlToValidate = "txtbPageSize"
            ctrl.Display = ValidatorDisplay.None
            ctrl.Type = ValidationDataType.Integer
            ctrl.MaximumValue = "100"
            ctrl.MinimumValue = "1"
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4529, 266, False})
            Return ctrl
        End Function

        Private Function __BuildControl__control24() As LiteralControl
            Dim ctrl As New LiteralControl("</td>" & vbCrLf &
                StrDup(4, vbTab) & "</TR>" & vbCrLf &
                StrDup(4, vbTab) & "<TR>" & vbCrLf &
                StrDup(5, vbTab) & "<TD noWrap align=""left"" colSpan=""3"">")
            ctrl.TemplateControl = Me
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4795, 69, True})
            Return ctrl
        End Function

        Private Function __BuildControl__control25() As LiteralControl
            Dim ctrl As New LiteralControl("Errors")
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4967, 6, True})
            Return ctrl
        End Function

        Private Function __BuildControllblErrors() As Label
            Dim ctrl As New Label()
            lblErrors = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "lblErrors"
            ctrl.TabIndex = 9
            ctrl.Font.Bold = True
            ctrl.Visible = False
            ctrl.ForeColor = System.Drawing.Color.Red
            Dim text As LiteralControl = __BuildControl__control25()
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(text)
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4864, 121, False})
            Return ctrl
        End Function

        Private Function __BuildControl__control26() As LiteralControl
            Dim ctrl As New LiteralControl("</TD>" & vbCrLf &
                StrDup(4, vbTab) & "</TR>" & vbCrLf &
                StrDup(4, vbTab) & "<tr>" & vbCrLf &
                StrDup(5, vbTab) & "<TD vAlign=""bottom"" noWrap align=""left"" colSpan=""3"">")
            ctrl.TemplateControl = Me
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4985, 85, True})
            Return ctrl
        End Function

        Private Function __BuildControllblCount() As Label
            Dim ctrl As New Label()
            lblCount = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "lblCount"
            ctrl.TabIndex = 11
            ctrl.CssClass = "ValroRixText"
            ctrl.Font.Bold = True
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 5070, 104, False})
            Return ctrl
        End Function

        Private Function __BuildControl__control27() As LiteralControl
            Dim ctrl As New LiteralControl("</TD>" & vbCrLf &
                StrDup(4, vbTab) & "</tr>" & vbCrLf &
                StrDup(4, vbTab) & "<TR>" & vbCrLf &
                StrDup(5, vbTab) & "<TD vAlign=""top"" align=""left"" colSpan=""3"">" & vbCrLf &
                StrDup(6, vbTab))
            ctrl.TemplateControl = Me
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 5174, 83, True})
            Return ctrl
        End Function

        Private Sub __BuildControl__control28(__ctrl As TableItemStyle)
            __ctrl.CssClass = "ValroRixDataGridFooter"
        End Sub

        Private Sub __BuildControl__control29(__ctrl As TableItemStyle)
            __ctrl.CssClass = "ValroRixDataGridAlternateItem"
        End Sub

        Private Sub __BuildControl__control30(__ctrl As TableItemStyle)
            __ctrl.CssClass = "ValroRixDataGridItem"
        End Sub

        Private Sub __BuildControl__control31(__ctrl As TableItemStyle)
            __ctrl.ForeColor = System.Drawing.Color.FromArgb(204, 204, 51)
            __ctrl.CssClass = "ValroRixDataGridHeader"
        End Sub

        Private Function __BuildControl__control35() As DataBoundLiteralControl
            Dim ctrl As New DataBoundLiteralControl(2, 1)
            ctrl.TemplateControl = Me
            ctrl.SetStaticString(0, vbCrLf & StrDup(10, vbTab))
            ctrl.SetStaticString(1, vbCrLf & StrDup(9, vbTab))
            AddHandler ctrl.DataBinding, AddressOf __DataBind__control35
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 5978, 49, False})
            Return ctrl
        End Function

        Public Sub __DataBind__control35(sender As Object, e As EventArgs)
            Dim target As DataBoundLiteralControl = DirectCast(sender, DataBoundLiteralControl)
            Dim Container As DataGridItem = DirectCast(target.BindingContainer, DataGridItem)
            target.SetDataBoundString(0, System.Convert.ToString(Container.DataItem("LetterID"), CultureInfo.CurrentCulture))
        End Sub

        Private Sub __BuildControl__control34(__ctrl As Control)
            Dim ctrl As DataBoundLiteralControl = __BuildControl__control35()
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(ctrl)
        End Sub

        Private Function __BuildControl__control33() As TemplateColumn
            Dim column As New TemplateColumn()
            column.ItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control34))
            column.Visible = False
            Return column
        End Function

        Private Function __BuildControl__control38() As DataBoundLiteralControl
            Dim ctrl As New DataBoundLiteralControl(2, 1)
            ctrl.TemplateControl = Me
            ctrl.SetStaticString(0, vbCrLf & StrDup(10, vbTab))
            ctrl.SetStaticString(1, vbCrLf & StrDup(9, vbTab))
            AddHandler ctrl.DataBinding, AddressOf __DataBind__control38
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 6155, 44, False})
            Return ctrl
        End Function

        Public Sub __DataBind__control38(sender As Object, e As EventArgs)
            Dim target As DataBoundLiteralControl = DirectCast(sender, DataBoundLiteralControl)
            Dim Container As DataGridItem = DirectCast(target.BindingContainer, DataGridItem)
            target.SetDataBoundString(0, System.Convert.ToString(Container.DataItem("Web"), CultureInfo.CurrentCulture))
        End Sub

        Private Sub __BuildControl__control37(__ctrl As Control)
            Dim ctrl As DataBoundLiteralControl = __BuildControl__control38()
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(ctrl)
        End Sub

        Private Function __BuildControl__control36() As TemplateColumn
            Dim column As New TemplateColumn()
            column.ItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control37))
            column.Visible = False
            Return column
        End Function

        Private Function __BuildControl__control41() As DataBoundLiteralControl
            Dim ctrl As New DataBoundLiteralControl(2, 1)
            ctrl.TemplateControl = Me
            ctrl.SetStaticString(0, vbCrLf & StrDup(10, vbTab))
            ctrl.SetStaticString(1, vbCrLf & StrDup(9, vbTab))
            AddHandler ctrl.DataBinding, AddressOf __DataBind__control41
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 6327, 44, False})
            Return ctrl
        End Function

        Public Sub __DataBind__control41(sender As Object, e As EventArgs)
            Dim target As DataBoundLiteralControl = DirectCast(sender, DataBoundLiteralControl)
            Dim Container As DataGridItem = DirectCast(target.BindingContainer, DataGridItem)
            target.SetDataBoundString(0, System.Convert.ToString(Container.DataItem("Win"), CultureInfo.CurrentCulture))
        End Sub

        Private Sub __BuildControl__control40(__ctrl As Control)
            Dim ctrl As DataBoundLiteralControl = __BuildControl__control41()
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(ctrl)
        End Sub

        Private Function __BuildControl__control39() As TemplateColumn
            Dim column As New TemplateColumn()
            column.ItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control40))
            column.Visible = False
            Return column
        End Function

        Private Function __BuildControl__control44() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & StrDup(10, vbTab))
            ctrl.TemplateControl = Me
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 6647, 12, True})
            Return ctrl
        End Function

        Private Function __BuildControl__control45() As ImageButton
            Dim ctrl As New ImageButton()
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "ibEdit"
            ctrl.ToolTip = "Edit Properties"
            ctrl.CommandName = "EDIT"
            ctrl.ImageUrl = "images\properties.gif"
            AddHandler ctrl.DataBinding, AddressOf __DataBinding__control45
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 6659, 281, False})
            Return ctrl
        End Function

        Public Sub __DataBinding__control45(sender As Object, e As EventArgs)
            Dim target As ImageButton = DirectCast(sender, ImageButton)
            Dim Container As DataGridItem = DirectCast(target.BindingContainer, DataGridItem)
            target.CommandArgument = System.Convert.ToString(Container.DataItem("LetterID") & ", " & Container.DataItem("Win") & ", " & Container.DataItem("Web"), CultureInfo.CurrentCulture)
        End Sub

        Private Function __BuildControl__control46() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & StrDup(10, vbTab))
            ctrl.TemplateControl = Me
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 6940, 12, True})
            Return ctrl
        End Function

        Private Function __BuildControl__control47() As ImageButton
            Dim ctrl As New ImageButton()
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "ibCopy"
            ctrl.ToolTip = "Copy Document"
            ctrl.CommandName = "COPY"
            ctrl.ImageUrl = "images\copy.gif"
            AddHandler ctrl.DataBinding, AddressOf __DataBinding__control47
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 6952, 386, False})
            Return ctrl
        End Function

        Public Sub __DataBinding__control47(sender As Object, e As EventArgs)
            Dim target As ImageButton = DirectCast(sender, ImageButton)
            Dim Container As DataGridItem = DirectCast(target.BindingContainer, DataGridItem)
            target.CommandArgument = System.Convert.ToString(Container.DataItem("LetterID") & ", " & Container.DataItem("Win") & ", " & Container.DataItem("Web"), CultureInfo.CurrentCulture)
            target.Visible = Clickable(CInt(DataBinder.Eval(Container.DataItem, "Win")), CInt(DataBinder.Eval(Container.DataItem, "Web")))
        End Sub

        Private Function __BuildControl__control48() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & StrDup(10, vbTab))
            ctrl.TemplateControl = Me
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 7338, 12, True})
            Return ctrl
        End Function

        Private Function __BuildControl__control49() As ImageButton
            Dim ctrl As New ImageButton()
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "ibDelete"
            ctrl.ToolTip = "Delete Document"
            ctrl.CommandName = "DELETE"
            ctrl.ImageUrl = "images\delete.gif"
            AddHandler ctrl.DataBinding, AddressOf __DataBinding__control49
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 7350, 394, False})
            Return ctrl
        End Function

        Public Sub __DataBinding__control49(sender As Object, e As EventArgs)
            Dim target As ImageButton = DirectCast(sender, ImageButton)
            Dim Container As DataGridItem = DirectCast(target.BindingContainer, DataGridItem)
            target.CommandArgument = System.Convert.ToString(Container.DataItem("LetterID") & ", " & Container.DataItem("Win") & ", " & Container.DataItem("Web"), CultureInfo.CurrentCulture)
            target.Visible = Clickable(CInt(DataBinder.Eval(Container.DataItem, "Win")), CInt(DataBinder.Eval(Container.DataItem, "Web")))
        End Sub

        Private Function __BuildControl__control50() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & StrDup(9, vbTab))
            ctrl.TemplateControl = Me
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 7744, 11, True})
            Return ctrl
        End Function

        Private Sub __BuildControl__control43(__ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(__BuildControl__control44())
            parser.AddParsedSubObject(__BuildControl__control45())
            parser.AddParsedSubObject(__BuildControl__control46())
            parser.AddParsedSubObject(__BuildControl__control47())
            parser.AddParsedSubObject(__BuildControl__control48())
            parser.AddParsedSubObject(__BuildControl__control49())
            parser.AddParsedSubObject(__BuildControl__control50())
        End Sub

        Private Function __BuildControl__control42() As TemplateColumn
            Dim column As New TemplateColumn()
            column.ItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control43))
            column.ItemStyle.HorizontalAlign = HorizontalAlign.Center
            column.FooterStyle.HorizontalAlign = HorizontalAlign.Center
            column.HeaderText = "Maintain"
            column.HeaderStyle.HorizontalAlign = HorizontalAlign.Center
            column.ItemStyle.Wrap = False
            Return column
        End Function

        Private Function __BuildControl__control53() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & StrDup(10, vbTab))
            ctrl.TemplateControl = Me
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 8017, 12, True})
            Return ctrl
        End Function

        Private Function __BuildControl__control54() As ImageButton
            Dim ctrl As New ImageButton()
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "ibOpen"
            ctrl.ToolTip = "Merge & Open"
            ctrl.CommandName = "OPEN"
            ctrl.ImageUrl = "images\openfile.gif"
            AddHandler ctrl.DataBinding, AddressOf __DataBinding__control54
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 8029, 389, False})
            Return ctrl
        End Function

        Public Sub __DataBinding__control54(sender As Object, e As EventArgs)
            Dim target As ImageButton = DirectCast(sender, ImageButton)
            Dim Container As DataGridItem = DirectCast(target.BindingContainer, DataGridItem)
            target.CommandArgument = System.Convert.ToString(Container.DataItem("LetterID") & ", " & Container.DataItem("Win") & ", " & Container.DataItem("Web"), CultureInfo.CurrentCulture)
            target.Visible = Clickable(CInt(DataBinder.Eval(Container.DataItem, "Win")), CInt(DataBinder.Eval(Container.DataItem, "Web")))
        End Sub

        Private Function __BuildControl__control55() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & StrDup(10, vbTab))
            ctrl.TemplateControl = Me
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 8418, 12, True})
            Return ctrl
        End Function

        Private Function __BuildControl__control56() As ImageButton
            Dim ctrl As New ImageButton()
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "ibPrint"
            ctrl.ToolTip = "Merge & Print"
            ctrl.CommandName = "PRINT"
            ctrl.ImageUrl = "images\print.gif"
            AddHandler ctrl.DataBinding, AddressOf __DataBinding__control56
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 8430, 388, False})
            Return ctrl
        End Function

        Public Sub __DataBinding__control56(sender As Object, e As EventArgs)
            Dim target As ImageButton = DirectCast(sender, ImageButton)
            Dim Container As DataGridItem = DirectCast(target.BindingContainer, DataGridItem)
            target.CommandArgument = System.Convert.ToString(Container.DataItem("LetterID") & ", " & Container.DataItem("Win") & ", " & Container.DataItem("Web"), CultureInfo.CurrentCulture)
            target.Visible = Clickable(CInt(DataBinder.Eval(Container.DataItem, "Win")), CInt(DataBinder.Eval(Container.DataItem, "Web")))
        End Sub

        Private Function __BuildControl__control57() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & StrDup(10, vbTab))
            ctrl.TemplateControl = Me
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 8818, 12, True})
            Return ctrl
        End Function

        Private Function __BuildControl__control58() As ImageButton
            Dim ctrl As New ImageButton()
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "ibEmail"
            ctrl.ToolTip = "Merge & Email"
            ctrl.CommandName = "EMAIL"
            ctrl.ImageUrl = "images\email.gif"
            AddHandler ctrl.DataBinding, AddressOf __DataBinding__control58
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 8830, 388, False})
            Return ctrl
        End Function

        Public Sub __DataBinding__control58(sender As Object, e As EventArgs)
            Dim target As ImageButton = DirectCast(sender, ImageButton)
            Dim Container As DataGridItem = DirectCast(target.BindingContainer, DataGridItem)
            target.CommandArgument = System.Convert.ToString(Container.DataItem("LetterID") & ", " & Container.DataItem("Win") & ", " & Container.DataItem("Web"), CultureInfo.CurrentCulture)
            target.Visible = Clickable(CInt(DataBinder.Eval(Container.DataItem, "Win")), CInt(DataBinder.Eval(Container.DataItem, "Web")))
        End Sub

        Private Function __BuildControl__control59() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & StrDup(9, vbTab))
            ctrl.TemplateControl = Me
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 9218, 11, True})
            Return ctrl
        End Function

        Private Sub __BuildControl__control52(__ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(__BuildControl__control53())
            parser.AddParsedSubObject(__BuildControl__control54())
            parser.AddParsedSubObject(__BuildControl__control55())
            parser.AddParsedSubObject(__BuildControl__control56())
            parser.AddParsedSubObject(__BuildControl__control57())
            parser.AddParsedSubObject(__BuildControl__control58())
            parser.AddParsedSubObject(__BuildControl__control59())
        End Sub

        Private Function __BuildControl__control61() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & StrDup(10, vbTab))
            ctrl.TemplateControl = Me
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 9271, 12, True})
            Return ctrl
        End Function

        Private Function __BuildControl__control62() As Button
            Dim ctrl As New Button()
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "bSearch"
            ctrl.Text = "Search"
            ctrl.CommandName = "Search"
            ctrl.ToolTip = "Filter Records"
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 9283, 113, False})
            Return ctrl
        End Function

        Private Function __BuildControl__control63() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & StrDup(9, vbTab))
            ctrl.TemplateControl = Me
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 9396, 11, True})
            Return ctrl
        End Function

        Private Sub __BuildControl__control60(__ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(__BuildControl__control61())
            parser.AddParsedSubObject(__BuildControl__control62())
            parser.AddParsedSubObject(__BuildControl__control63())
        End Sub

        Private Function __BuildControl__control51() As TemplateColumn
            Dim column As New TemplateColumn()
            column.ItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control52))
            column.FooterTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control60))
            column.ItemStyle.HorizontalAlign = HorizontalAlign.Center
            column.FooterStyle.HorizontalAlign = HorizontalAlign.Center
            column.HeaderText = "Merge"
            column.HeaderStyle.HorizontalAlign = HorizontalAlign.Center
            column.ItemStyle.Wrap = False
            Return column
        End Function

        Private Function __BuildControl__control66() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & StrDup(10, vbTab))
            ctrl.TemplateControl = Me
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 9682, 12, True})
            Return ctrl
        End Function

        Private Function __BuildControl__control68() As DataBoundLiteralControl
            Dim ctrl As New DataBoundLiteralControl(1, 1)
            AddHandler ctrl.DataBinding, AddressOf __DataBind__control68
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 10011, 62, False})
            Return ctrl
        End Function

        Public Sub __DataBind__control68(sender As Object, e As EventArgs)
            Dim target As DataBoundLiteralControl = DirectCast(sender, DataBoundLiteralControl)
            Dim Container As DataGridItem = DirectCast(target.BindingContainer, DataGridItem)
            target.SetDataBoundString(0, System.Convert.ToString(MailMerge.Truncate(CStr(Container.DataItem("LetterName")), 24), CultureInfo.CurrentCulture))
        End Sub

        Private Function __BuildControl__control67() As HyperLink
            Dim ctrl As New HyperLink()
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.Target = "_top"
            ctrl.ID = "hlDocument"
            Dim text As DataBoundLiteralControl = __BuildControl__control68()
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(text)
            AddHandler ctrl.DataBinding, AddressOf __DataBinding__control67
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 9694, 407, False})
            Return ctrl
        End Function

        Public Sub __DataBinding__control67(sender As Object, e As EventArgs)
            Dim target As HyperLink = DirectCast(sender, HyperLink)
            Dim Container As DataGridItem = DirectCast(target.BindingContainer, DataGridItem)
            target.ToolTip = System.Convert.ToString("Edit HTML for " & Container.DataItem("LetterName"), CultureInfo.CurrentCulture)
            target.NavigateUrl = System.Convert.ToString(Me.GetURL(CStr(DataBinder.Eval(Container.DataItem, "LetterID")), CInt(DataBinder.Eval(Container.DataItem, "Win")), CInt(DataBinder.Eval(Container.DataItem, "Web")), CBool("0"), "HTML"), CultureInfo.CurrentCulture)
        End Sub

        Private Function __BuildControl__control69() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & StrDup(9, vbTab))
            ctrl.TemplateControl = Me
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 10101, 11, True})
            Return ctrl
        End Function

        Private Sub __BuildControl__control65(__ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(__BuildControl__control66())
            parser.AddParsedSubObject(__BuildControl__control67())
            parser.AddParsedSubObject(__BuildControl__control69())
        End Sub

        Private Function __BuildControl__control71() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & StrDup(10, vbTab))
            ctrl.TemplateControl = Me
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 10154, 12, True})
            Return ctrl
        End Function

        Private Function __BuildControl__control72() As TextBox
            Dim ctrl As New TextBox()
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "txtbSrchLetterName"
            ctrl.Width = New Unit(100.0, UnitType.Percentage)
            ctrl.CssClass = "ValroRixText"
            ctrl.ForeColor = System.Drawing.Color.Navy
            AddHandler ctrl.DataBinding, AddressOf __DataBinding__control72
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 10166, 169, False})
            Return ctrl
        End Function

        Public Sub __DataBinding__control72(sender As Object, e As EventArgs)
            Dim target As TextBox = DirectCast(sender, TextBox)
            Dim Container As DataGridItem = DirectCast(target.BindingContainer, DataGridItem)
            target.Text = System.Convert.ToString(GetValue("txtbSrchLetterName"), CultureInfo.CurrentCulture)
        End Sub

        Private Function __BuildControl__control73() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & StrDup(10, vbTab))
            ctrl.TemplateControl = Me
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 10335, 12, True})
            Return ctrl
        End Function

        Private Function __BuildControl__control74() As RegularExpressionValidator
            Dim ctrl As New RegularExpressionValidator()
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "RegSrchLetterName"
            ctrl.CssClass = "ValroRixText"
            ctrl.Display = ValidatorDisplay.None
            ctrl.ControlToValidate = "txtbSrchLetterName"
            ctrl.ErrorMessage = "Please enter only alphanumeric characters in the Description search column."
            ctrl.ValidationExpression = "^[\w\s]{1,254}"
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 10347, 319, False})
            Return ctrl
        End Function

        Private Function __BuildControl__control75() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & StrDup(9, vbTab))
            ctrl.TemplateControl = Me
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 10666, 11, True})
            Return ctrl
        End Function

        Private Sub __BuildControl__control70(__ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(__BuildControl__control71())
            parser.AddParsedSubObject(__BuildControl__control72())
            parser.AddParsedSubObject(__BuildControl__control73())
            parser.AddParsedSubObject(__BuildControl__control74())
            parser.AddParsedSubObject(__BuildControl__control75())
        End Sub

        Private Sub __BuildControl__control76(__ctrl As TableItemStyle)
            __ctrl.Wrap = False
        End Sub

        Private Function __BuildControl__control64() As TemplateColumn
            Dim column As New TemplateColumn()
            column.ItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control65))
            column.FooterTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control70))
            column.SortExpression = "LetterName"
            column.ItemStyle.Width = New Unit(30.0, UnitType.Percentage)
            column.HeaderStyle.Wrap = False
            column.HeaderText = "Description: Click to Add/Edit HTML."
            __BuildControl__control76(column.ItemStyle)
            Return column
        End Function

        Private Function __BuildControl__control79() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & StrDup(10, vbTab))
            ctrl.TemplateControl = Me
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 10963, 12, True})
            Return ctrl
        End Function

        Private Function __BuildControl__control80() As ImageButton
            Dim ctrl As New ImageButton()
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "ibTemplate"
            ctrl.ImageUrl = "images\Check.gif"
            ctrl.Enabled = False
            AddHandler ctrl.DataBinding, AddressOf __DataBinding__control80
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 10975, 165, False})
            Return ctrl
        End Function

        Public Sub __DataBinding__control80(sender As Object, e As EventArgs)
            Dim target As ImageButton = DirectCast(sender, ImageButton)
            Dim Container As DataGridItem = DirectCast(target.BindingContainer, DataGridItem)
            target.Visible = CBool(Container.DataItem("Template"))
        End Sub

        Private Function __BuildControl__control81() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & StrDup(9, vbTab))
            ctrl.TemplateControl = Me
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 11140, 11, True})
            Return ctrl
        End Function

        Private Sub __BuildControl__control78(__ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(__BuildControl__control79())
            parser.AddParsedSubObject(__BuildControl__control80())
            parser.AddParsedSubObject(__BuildControl__control81())
        End Sub

        Private Function __BuildControl__control83() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & StrDup(10, vbTab))
            ctrl.TemplateControl = Me
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 11256, 12, True})
            Return ctrl
        End Function

        Private Function __BuildControl__control86() As ListItem
            Dim item As New ListItem()
            item.Value = "0"
            item.Selected = True
            item.Text = "All"
            Return item
        End Function

        Private Function __BuildControl__control87() As ListItem
            Dim item As New ListItem()
            item.Value = "1"
            item.Text = "Templates"
            Return item
        End Function

        Private Function __BuildControl__control88() As ListItem
            Dim item As New ListItem()
            item.Value = "2"
            item.Text = "Documents"
            Return item
        End Function

        Private Sub __BuildControl__control85(__ctrl As ListItemCollection)
            __ctrl.Add(__BuildControl__control86())
            __ctrl.Add(__BuildControl__control87())
            __ctrl.Add(__BuildControl__control88())
        End Sub

        Private Function __BuildControl__control84() As DropDownList
            Dim ctrl As New DropDownList()
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "ddlSrchTemplate"
            ctrl.Width = New Unit(100.0, UnitType.Percentage)
            ctrl.CssClass = "ValroRixText"
            ctrl.ForeColor = System.Drawing.Color.Navy
            __BuildControl__control85(ctrl.Items)
            AddHandler ctrl.DataBinding, AddressOf __DataBinding__control84
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 11268, 375, False})
            Return ctrl
        End Function

        Public Sub __DataBinding__control84(sender As Object, e As EventArgs)
            Dim target As DropDownList = DirectCast(sender, DropDownList)
            Dim Container As DataGridItem = DirectCast(target.BindingContainer, DataGridItem)
            target.SelectedIndex = CInt(GetValue("ddlSrchTemplate"))
        End Sub

        Private Function __BuildControl__control89() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & StrDup(9, vbTab))
            ctrl.TemplateControl = Me
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 11643, 11, True})
            Return ctrl
        End Function

        Private Sub __BuildControl__control82(__ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(__BuildControl__control83())
            parser.AddParsedSubObject(__BuildControl__control84())
            parser.AddParsedSubObject(__BuildControl__control89())
        End Sub

        Private Sub __BuildControl__control90(__ctrl As TableItemStyle)
            __ctrl.HorizontalAlign = HorizontalAlign.Center
        End Sub

        Private Sub __BuildControl__control91(__ctrl As TableItemStyle)
            __ctrl.HorizontalAlign = HorizontalAlign.Center
            __ctrl.Width = New Unit(60.0, UnitType.Pixel)
        End Sub

        Private Sub __BuildControl__control92(__ctrl As TableItemStyle)
            __ctrl.HorizontalAlign = HorizontalAlign.Center
        End Sub

        Private Function __BuildControl__control77() As TemplateColumn
            Dim column As New TemplateColumn()
            column.ItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control78))
            column.FooterTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control82))
            column.SortExpression = "Template"
            column.HeaderText = "Template"
            __BuildControl__control90(column.HeaderStyle)
            __BuildControl__control91(column.ItemStyle)
            __BuildControl__control92(column.FooterStyle)
            Return column
        End Function

        Private Function __BuildControl__control95() As DataBoundLiteralControl
            Dim ctrl As New DataBoundLiteralControl(2, 1)
            ctrl.TemplateControl = Me
            ctrl.SetStaticString(0, vbCrLf & StrDup(10, vbTab))
            ctrl.SetStaticString(1, vbCrLf & StrDup(9, vbTab))
            AddHandler ctrl.DataBinding, AddressOf __DataBind__control95
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 11809, 48, False})
            Return ctrl
        End Function

        Public Sub __DataBind__control95(sender As Object, e As EventArgs)
            Dim target As DataBoundLiteralControl = DirectCast(sender, DataBoundLiteralControl)
            Dim Container As DataGridItem = DirectCast(target.BindingContainer, DataGridItem)
            target.SetDataBoundString(0, System.Convert.ToString(Container.DataItem("DPSCode"), CultureInfo.CurrentCulture))
        End Sub

        Private Sub __BuildControl__control94(__ctrl As Control)
            Dim ctrl As DataBoundLiteralControl = __BuildControl__control95()
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(ctrl)
        End Sub

        Private Function __BuildControl__control97() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & StrDup(10, vbTab))
            ctrl.TemplateControl = Me
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 11910, 12, True})
            Return ctrl
        End Function

        Private Function __BuildControl__control98() As TextBox
            Dim ctrl As New TextBox()
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "txtbSrchDPSCode"
            ctrl.Width = New Unit(100.0, UnitType.Percentage)
            ctrl.CssClass = "ValroRixText"
            ctrl.ForeColor = System.Drawing.Color.Navy
            AddHandler ctrl.DataBinding, AddressOf __DataBinding__control98
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 11922, 163, False})
            Return ctrl
        End Function

        Public Sub __DataBinding__control98(sender As Object, e As EventArgs)
            Dim target As TextBox = DirectCast(sender, TextBox)
            Dim Container As DataGridItem = DirectCast(target.BindingContainer, DataGridItem)
            target.Text = System.Convert.ToString(GetValue("txtbSrchDPSCode"), CultureInfo.CurrentCulture)
        End Sub

        Private Function __BuildControl__control99() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & StrDup(10, vbTab))
            ctrl.TemplateControl = Me
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 12085, 12, True})
            Return ctrl
        End Function

        Private Function __BuildControl__control100() As RegularExpressionValidator
            Dim ctrl As New RegularExpressionValidator()
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "RegtxtbSrchDPSCode"
            ctrl.CssClass = "ValroRixText"
            ctrl.Display = ValidatorDisplay.None
            ctrl.ControlToValidate = "txtbSrchDPSCode"
            ctrl.ErrorMessage = "Please enter only alphanumeric characters in the Document Type search column."
            ctrl.ValidationExpression = "^[\w\s_]{1,15}"
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 12097, 319, False})
            Return ctrl
        End Function

        Private Function __BuildControl__control101() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & StrDup(9, vbTab))
            ctrl.TemplateControl = Me
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 12416, 11, True})
            Return ctrl
        End Function

        Private Sub __BuildControl__control96(__ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(__BuildControl__control97())
            parser.AddParsedSubObject(__BuildControl__control98())
            parser.AddParsedSubObject(__BuildControl__control99())
            parser.AddParsedSubObject(__BuildControl__control100())
            parser.AddParsedSubObject(__BuildControl__control101())
        End Sub

        Private Function __BuildControl__control93() As TemplateColumn
            Dim column As New TemplateColumn()
            column.ItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control94))
            column.FooterTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control96))
            column.SortExpression = "DPSCode"
            column.HeaderText = "Document Type"
            Return column
        End Function

        Private Function __BuildControl__control104() As DataBoundLiteralControl
            Dim ctrl As New DataBoundLiteralControl(2, 1)
            ctrl.TemplateControl = Me
            ctrl.SetStaticString(0, vbCrLf & StrDup(10, vbTab))
            ctrl.SetStaticString(1, vbCrLf & StrDup(9, vbTab))
            AddHandler ctrl.DataBinding, AddressOf __DataBind__control104
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 12572, 46, False})
            Return ctrl
        End Function

        Public Sub __DataBind__control104(sender As Object, e As EventArgs)
            Dim target As DataBoundLiteralControl = DirectCast(sender, DataBoundLiteralControl)
            Dim Container As DataGridItem = DirectCast(target.BindingContainer, DataGridItem)
            target.SetDataBoundString(0, System.Convert.ToString(Container.DataItem("Owner"), CultureInfo.CurrentCulture))
        End Sub

        Private Sub __BuildControl__control103(__ctrl As Control)
            Dim ctrl As DataBoundLiteralControl = __BuildControl__control104()
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(ctrl)
        End Sub

        Private Function __BuildControl__control106() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & StrDup(10, vbTab))
            ctrl.TemplateControl = Me
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 12671, 12, True})
            Return ctrl
        End Function

        Private Function __BuildControl__control107() As TextBox
            Dim ctrl As New TextBox()
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "txtbSrchOwner"
            ctrl.Width = New Unit(100.0, UnitType.Percentage)
            ctrl.CssClass = "ValroRixText"
            ctrl.ForeColor = System.Drawing.Color.Navy
            AddHandler ctrl.DataBinding, AddressOf __DataBinding__control107
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 12683, 159, False})
            Return ctrl
        End Function

        Public Sub __DataBinding__control107(sender As Object, e As EventArgs)
            Dim target As TextBox = DirectCast(sender, TextBox)
            Dim Container As DataGridItem = DirectCast(target.BindingContainer, DataGridItem)
            target.Text = System.Convert.ToString(GetValue("txtbSrchOwner"), CultureInfo.CurrentCulture)
        End Sub

        Private Function __BuildControl__control108() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & StrDup(10, vbTab))
            ctrl.TemplateControl = Me
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 12842, 12, True})
            Return ctrl
        End Function

        Private Function __BuildControl__control109() As RegularExpressionValidator
            Dim ctrl As New RegularExpressionValidator()
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "regtxtbSrchOwner"
            ctrl.CssClass = "ValroRixText"
            ctrl.Display = ValidatorDisplay.None
            ctrl.ControlToValidate = "txtbSrchOwner"
            ctrl.ErrorMessage = "Please enter only alphanumeric characters in the Owner search column."
            ctrl.ValidationExpression = "^[\w_]{1,50}"
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 12854, 305, False})
            Return ctrl
        End Function

        Private Function __BuildControl__control110() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & StrDup(9, vbTab))
            ctrl.TemplateControl = Me
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 13159, 11, True})
            Return ctrl
        End Function

        Private Sub __BuildControl__control105(__ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(__BuildControl__control106())
            parser.AddParsedSubObject(__BuildControl__control107())
            parser.AddParsedSubObject(__BuildControl__control108())
            parser.AddParsedSubObject(__BuildControl__control109())
            parser.AddParsedSubObject(__BuildControl__control110())
        End Sub

        Private Function __BuildControl__control102() As TemplateColumn
            Dim column As New TemplateColumn()
            column.ItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control103))
            column.FooterTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control105))
            column.SortExpression = "Owner"
            column.HeaderText = "Owner"
            Return column
        End Function

        Private Function __BuildControl__control113() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & StrDup(10, vbTab))
            ctrl.TemplateControl = Me
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 13454, 12, True})
            Return ctrl
        End Function

        Private Function __BuildControl__control114() As ImageButton
            Dim ctrl As New ImageButton()
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "ibPrivate"
            ctrl.ImageUrl = "images\Check.gif"
            AddHandler ctrl.DataBinding, AddressOf __DataBinding__control114
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 13466, 149, False})
            Return ctrl
        End Function

        Public Sub __DataBinding__control114(sender As Object, e As EventArgs)
            Dim target As ImageButton = DirectCast(sender, ImageButton)
            Dim Container As DataGridItem = DirectCast(target.BindingContainer, DataGridItem)
            target.Visible = CBool(Container.DataItem("Private"))
        End Sub

        Private Function __BuildControl__control115() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & StrDup(9, vbTab))
            ctrl.TemplateControl = Me
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 13615, 11, True})
            Return ctrl
        End Function

        Private Sub __BuildControl__control112(__ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(__BuildControl__control113())
            parser.AddParsedSubObject(__BuildControl__control114())
            parser.AddParsedSubObject(__BuildControl__control115())
        End Sub

        Private Function __BuildControl__control117() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & StrDup(10, vbTab))
            ctrl.TemplateControl = Me
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 13731, 12, True})
            Return ctrl
        End Function

        Private Function __BuildControl__control120() As ListItem
            Dim item As New ListItem()
            item.Value = "0"
            item.Selected = True
            item.Text = "All"
            Return item
        End Function

        Private Function __BuildControl__control121() As ListItem
            Dim item As New ListItem()
            item.Value = "1"
            item.Text = "Public"
            Return item
        End Function

        Private Function __BuildControl__control122() As ListItem
            Dim item As New ListItem()
            item.Value = "2"
            item.Text = "Private"
            Return item
        End Function

        Private Sub __BuildControl__control119(__ctrl As ListItemCollection)
            __ctrl.Add(__BuildControl__control120())
            __ctrl.Add(__BuildControl__control121())
            __ctrl.Add(__BuildControl__control122())
        End Sub

        Private Function __BuildControl__control118() As DropDownList
            Dim ctrl As New DropDownList()
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "ddlSrchPrivate"
            ctrl.Width = New Unit(100.0, UnitType.Percentage)
            ctrl.CssClass = "ValroRixText"
            ctrl.ForeColor = System.Drawing.Color.Navy
            __BuildControl__control119(ctrl.Items)
            AddHandler ctrl.DataBinding, AddressOf __DataBinding__control118
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 13743, 366, False})
            Return ctrl
        End Function

        Public Sub __DataBinding__control118(sender As Object, e As EventArgs)
            Dim target As DropDownList = DirectCast(sender, DropDownList)
            Dim Container As DataGridItem = DirectCast(target.BindingContainer, DataGridItem)
            target.SelectedIndex = CInt(GetValue("ddlSrchPrivate"))
        End Sub

        Private Function __BuildControl__control123() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & StrDup(9, vbTab))
            ctrl.TemplateControl = Me
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 14109, 11, True})
            Return ctrl
        End Function

        Private Sub __BuildControl__control116(__ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(__BuildControl__control117())
            parser.AddParsedSubObject(__BuildControl__control118())
            parser.AddParsedSubObject(__BuildControl__control123())
        End Sub

        Private Sub __BuildControl__control124(__ctrl As TableItemStyle)
            __ctrl.HorizontalAlign = HorizontalAlign.Center
        End Sub

        Private Sub __BuildControl__control125(__ctrl As TableItemStyle)
            __ctrl.HorizontalAlign = HorizontalAlign.Center
            __ctrl.Width = New Unit(60.0, UnitType.Pixel)
        End Sub

        Private Sub __BuildControl__control126(__ctrl As TableItemStyle)
            __ctrl.HorizontalAlign = HorizontalAlign.Center
        End Sub

        Private Function __BuildControl__control111() As TemplateColumn
            Dim column As New TemplateColumn()
            column.ItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control112))
            column.FooterTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control116))
            column.SortExpression = "Private"
            column.HeaderText = "Private"
            __BuildControl__control124(column.HeaderStyle)
            __BuildControl__control125(column.ItemStyle)
            __BuildControl__control126(column.FooterStyle)
            Return column
        End Function

        Private Function __BuildControl__control129() As DataBoundLiteralControl
            Dim ctrl As New DataBoundLiteralControl(2, 1)
            ctrl.TemplateControl = Me
            ctrl.SetStaticString(0, vbCrLf & StrDup(10, vbTab))
            ctrl.SetStaticString(1, vbCrLf & StrDup(9, vbTab))
            AddHandler ctrl.DataBinding, AddressOf __DataBind__control129
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 14278, 57, False})
            Return ctrl
        End Function

        Public Sub __DataBind__control129(sender As Object, e As EventArgs)
            Dim target As DataBoundLiteralControl = DirectCast(sender, DataBoundLiteralControl)
            Dim Container As DataGridItem = DirectCast(target.BindingContainer, DataGridItem)
            target.SetDataBoundString(0, System.Convert.ToString(Container.DataItem("LastModifiedDate"), CultureInfo.CurrentCulture))
        End Sub

        Private Sub __BuildControl__control128(__ctrl As Control)
            Dim ctrl As DataBoundLiteralControl = __BuildControl__control129()
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(ctrl)
        End Sub

        Private Function __BuildControl__control131() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & StrDup(10, vbTab))
            ctrl.TemplateControl = Me
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 14388, 12, True})
            Return ctrl
        End Function

        Private Function __BuildControl__control132() As TextBox
            Dim ctrl As New TextBox()
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "txtbSrchLastModifiedDate"
            ctrl.Width = New Unit(100.0, UnitType.Percentage)
            ctrl.CssClass = "ValroRixText"
            ctrl.ForeColor = System.Drawing.Color.Navy
            AddHandler ctrl.DataBinding, AddressOf __DataBinding__control132
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 14400, 181, False})
            Return ctrl
        End Function

        Public Sub __DataBinding__control132(sender As Object, e As EventArgs)
            Dim target As TextBox = DirectCast(sender, TextBox)
            Dim Container As DataGridItem = DirectCast(target.BindingContainer, DataGridItem)
            target.Text = System.Convert.ToString(GetValue("txtbSrchLastModifiedDate"), CultureInfo.CurrentCulture)
        End Sub

        Private Function __BuildControl__control133() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & StrDup(10, vbTab))
            ctrl.TemplateControl = Me
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 14581, 12, True})
            Return ctrl
        End Function

        Private Function __BuildControl__control134() As RangeValidator
            Dim ctrl As New RangeValidator()
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "RngtxtbSrchModified"
            ctrl.CssClass = "ValroRixText"
            ctrl.Display = ValidatorDisplay.None
            ctrl.ControlToValidate = "txtbSrchLastModifiedDate"
            ctrl.ErrorMessage = "Please enter a search date in this format: 99/99/9999."
            ctrl.MinimumValue = "1/1/1900"
            ctrl.MaximumValue = "12/31/2100"
            ctrl.Type = ValidationDataType.Date
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 14593, 318, False})
            Return ctrl
        End Function

        Private Function __BuildControl__control135() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & StrDup(9, vbTab))
            ctrl.TemplateControl = Me
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 14911, 11, True})
            Return ctrl
        End Function

        Private Sub __BuildControl__control130(__ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(__BuildControl__control131())
            parser.AddParsedSubObject(__BuildControl__control132())
            parser.AddParsedSubObject(__BuildControl__control133())
            parser.AddParsedSubObject(__BuildControl__control134())
            parser.AddParsedSubObject(__BuildControl__control135())
        End Sub

        Private Function __BuildControl__control127() As TemplateColumn
            Dim column As New TemplateColumn()
            column.ItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control128))
            column.FooterTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control130))
            column.SortExpression = "LastModifiedDate"
            column.HeaderText = "Updated"
            Return column
        End Function

        Private Function __BuildControl__control138() As DataBoundLiteralControl
            Dim ctrl As New DataBoundLiteralControl(2, 1)
            ctrl.TemplateControl = Me
            ctrl.SetStaticString(0, vbCrLf & StrDup(10, vbTab))
            ctrl.SetStaticString(1, vbCrLf & StrDup(9, vbTab))
            AddHandler ctrl.DataBinding, AddressOf __DataBind__control138
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 15075, 52, False})
            Return ctrl
        End Function

        Public Sub __DataBind__control138(sender As Object, e As EventArgs)
            Dim target As DataBoundLiteralControl = DirectCast(sender, DataBoundLiteralControl)
            Dim Container As DataGridItem = DirectCast(target.BindingContainer, DataGridItem)
            target.SetDataBoundString(0, System.Convert.ToString(Container.DataItem("CreatedDate"), CultureInfo.CurrentCulture))
        End Sub

        Private Sub __BuildControl__control137(__ctrl As Control)
            Dim ctrl As DataBoundLiteralControl = __BuildControl__control138()
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(ctrl)
        End Sub

        Private Function __BuildControl__control140() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & StrDup(10, vbTab))
            ctrl.TemplateControl = Me
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 15180, 12, True})
            Return ctrl
        End Function

        Private Function __BuildControl__control141() As TextBox
            Dim ctrl As New TextBox()
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "txtbSrchCreatedDate"
            ctrl.Width = New Unit(100.0, UnitType.Percentage)
            ctrl.CssClass = "ValroRixText"
            ctrl.ForeColor = System.Drawing.Color.Navy
            AddHandler ctrl.DataBinding, AddressOf __DataBinding__control141
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 15192, 171, False})
            Return ctrl
        End Function

        Public Sub __DataBinding__control141(sender As Object, e As EventArgs)
            Dim target As TextBox = DirectCast(sender, TextBox)
            Dim Container As DataGridItem = DirectCast(target.BindingContainer, DataGridItem)
            target.Text = System.Convert.ToString(GetValue("txtbSrchCreatedDate"), CultureInfo.CurrentCulture)
        End Sub

        Private Function __BuildControl__control142() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & StrDup(10, vbTab))
            ctrl.TemplateControl = Me
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 15363, 12, True})
            Return ctrl
        End Function

        Private Function __BuildControl__control143() As RangeValidator
            Dim ctrl As New RangeValidator()
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "rngtxtbSrhCreateDate"
            ctrl.CssClass = "ValroRixText"
            ctrl.Display = ValidatorDisplay.None
            ctrl.ControlToValidate = "txtbSrchCreatedDate"
            ctrl.ErrorMessage = "Please enter a search date in this format: 99/99/9999."
            ctrl.MinimumValue = "1/1/1900"
            ctrl.MaximumValue = "12/31/2100"
            ctrl.Type = ValidationDataType.Date
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 15375, 314, False})
            Return ctrl
        End Function

        Private Function __BuildControl__control144() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & StrDup(9, vbTab))
            ctrl.TemplateControl = Me
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 15689, 11, True})
            Return ctrl
        End Function

        Private Sub __BuildControl__control139(__ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(__BuildControl__control140())
            parser.AddParsedSubObject(__BuildControl__control141())
            parser.AddParsedSubObject(__BuildControl__control142())
            parser.AddParsedSubObject(__BuildControl__control143())
            parser.AddParsedSubObject(__BuildControl__control144())
        End Sub

        Private Function __BuildControl__control136() As TemplateColumn
            Dim column As New TemplateColumn()
            column.ItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control137))
            column.FooterTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control139))
            column.SortExpression = "CreatedDate"
            column.HeaderText = "Created"
            Return column
        End Function

        Private Sub __BuildControl__control32(__ctrl As DataGridColumnCollection)
            __ctrl.Add(__BuildControl__control33())
            __ctrl.Add(__BuildControl__control36())
            __ctrl.Add(__BuildControl__control39())
            __ctrl.Add(__BuildControl__control42())
            __ctrl.Add(__BuildControl__control51())
            __ctrl.Add(__BuildControl__control64())
            __ctrl.Add(__BuildControl__control77())
            __ctrl.Add(__BuildControl__control93())
            __ctrl.Add(__BuildControl__control102())
            __ctrl.Add(__BuildControl__control111())
            __ctrl.Add(__BuildControl__control127())
            __ctrl.Add(__BuildControl__control136())
        End Sub

        Private Sub __BuildControl__control145(__ctrl As DataGridPagerStyle)
            __ctrl.Visible = False
        End Sub

        Private Function __BuildControldgSWLetters() As DataGrid
            Dim ctrl As New DataGrid()
            dgSWLetters = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "dgSWLetters"
            ctrl.TabIndex = 10
            ctrl.CssClass = "ValroRixDataGrid"
            ctrl.DataKeyField = "LetterID"
            ctrl.BorderColor = System.Drawing.Color.FromArgb(54, 54, 171)
            ctrl.PagerStyle.Visible = False
            ctrl.ShowFooter = True
            ctrl.AllowSorting = True
            ctrl.AutoGenerateColumns = False
            ctrl.AllowPaging = True
            ctrl.CellPadding = 2
            ctrl.BorderStyle = BorderStyle.Solid
            __BuildControl__control28(ctrl.FooterStyle)
            __BuildControl__control29(ctrl.AlternatingItemStyle)
            __BuildControl__control30(ctrl.ItemStyle)
            __BuildControl__control31(ctrl.HeaderStyle)
            __BuildControl__control32(ctrl.Columns)
            __BuildControl__control145(ctrl.PagerStyle)
            AddHandler ctrl.ItemCommand, AddressOf ManageRecords
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 5257, 10583, False})
            Return ctrl
        End Function

        Private Function __BuildControl__control146() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf &
                StrDup(6, vbTab) & "<table width=""100%"">" & vbCrLf &
                StrDup(7, vbTab) & "<tr>" & vbCrLf &
                StrDup(8, vbTab) & "<td width=""20%""></td>" & vbCrLf &
                StrDup(8, vbTab) & "<td class=""ValroRixText"" noWrap align=""center"">")
            ctrl.TemplateControl = Me
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 15840, 126, True})
            Return ctrl
        End Function

        Private Function __BuildControldgPager() As datagridpager_ascx
            Dim ctrl As New datagridpager_ascx()
            dgPager = ctrl
            ctrl.InitializeAsUserControl(Me.Page)
            ctrl.ID = "dgPager"
            ctrl.DataGridToAttachTo = "dgSWLetters"
            ctrl.Visible = False
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 15966, 112, False})
            Return ctrl
        End Function

        Private Function __BuildControl__control147() As LiteralControl
            Dim ctrl As New LiteralControl("</td>" & vbCrLf &
                StrDup(8, vbTab) & "<td align=""right"">&nbsp;")
            ctrl.TemplateControl = Me
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 16078, 39, True})
            Return ctrl
        End Function

        Private Function __BuildControl__control148() As LiteralControl
            Dim ctrl As New LiteralControl("Page 1 of 1")
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 16191, 11, True})
            Return ctrl
        End Function

        Private Function __BuildControllblPage() As Label
            Dim ctrl As New Label()
            lblPage = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "lblPage"
            ctrl.TabIndex = 12
            ctrl.CssClass = "ValroRixText"
            Dim text As LiteralControl = __BuildControl__control148()
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(text)
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 16117, 97, False})
            Return ctrl
        End Function

        Private Function __BuildControl__control149() As LiteralControl
            Dim ctrl As New LiteralControl("</td>" & vbCrLf &
                StrDup(7, vbTab) & "</tr>" & vbCrLf &
                StrDup(7, vbTab) & "<tr>" & vbCrLf &
                StrDup(8, vbTab) & "<td colSpan=""3"">")
            ctrl.TemplateControl = Me
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 16214, 58, True})
            Return ctrl
        End Function

        Private Function __BuildControlvsFilters() As ValidationSummary
            Dim ctrl As New ValidationSummary()
            vsFilters = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "vsFilters"
            ctrl.CssClass = "ValroRixText"
            ctrl.HeaderText = "Invalid Values:"
            ctrl.ShowMessageBox = True
            ctrl.DisplayMode = ValidationSummaryDisplayMode.List
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 16272, 179, False})
            Return ctrl
        End Function

        Private Function __BuildControl__control150() As LiteralControl
            Dim ctrl As New LiteralControl("</td>" & vbCrLf &
                StrDup(7, vbTab) & "</tr>" & vbCrLf &
                StrDup(6, vbTab) & "</table>" & vbCrLf &
                StrDup(5, vbTab) & "</TD>" & vbCrLf &
                StrDup(4, vbTab) & "</TR>" & vbCrLf &
                StrDup(3, vbTab) & "</TABLE>" & vbCrLf &
                "</div>" & vbCrLf)
            ctrl.TemplateControl = Me
            __PageInspector_SetTraceData(New Object() {ctrl, Nothing, 16451, 81, True})
            Return ctrl
        End Function

        Private Sub __BuildControlContent2(__ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(__BuildControl__control3())
            parser.AddParsedSubObject(__BuildControllblUser())
            parser.AddParsedSubObject(__BuildControl__control4())
            parser.AddParsedSubObject(__BuildControlToolbarTop())
            parser.AddParsedSubObject(__BuildControl__control12())
            parser.AddParsedSubObject(__BuildControllblTitle())
            parser.AddParsedSubObject(__BuildControl__control13())
            parser.AddParsedSubObject(__BuildControlcbWebOnly())
            parser.AddParsedSubObject(__BuildControl__control14())
            parser.AddParsedSubObject(__BuildControllblShow())
            parser.AddParsedSubObject(__BuildControlrblDocTypes())
            parser.AddParsedSubObject(__BuildControl__control20())
            parser.AddParsedSubObject(__BuildControllblPageSize())
            parser.AddParsedSubObject(__BuildControltxtbPageSize())
            parser.AddParsedSubObject(__BuildControlLabel1())
            parser.AddParsedSubObject(__BuildControl__control23())
            parser.AddParsedSubObject(__BuildControlreqtxtbPageSize())
            parser.AddParsedSubObject(__BuildControlrngtxtbPageSize())
            parser.AddParsedSubObject(__BuildControl__control24())
            parser.AddParsedSubObject(__BuildControllblErrors())
            parser.AddParsedSubObject(__BuildControl__control26())
            parser.AddParsedSubObject(__BuildControllblCount())
            parser.AddParsedSubObject(__BuildControl__control27())
            parser.AddParsedSubObject(__BuildControldgSWLetters())
            parser.AddParsedSubObject(__BuildControl__control146())
            parser.AddParsedSubObject(__BuildControldgPager())
            parser.AddParsedSubObject(__BuildControl__control147())
            parser.AddParsedSubObject(__BuildControllblPage())
            parser.AddParsedSubObject(__BuildControl__control149())
            parser.AddParsedSubObject(__BuildControlvsFilters())
            parser.AddParsedSubObject(__BuildControl__control150())
        End Sub

        Private Sub __BuildControlTree(__ctrl As swletters_aspx)
            __ctrl.MasterPageFile = "~/Results.master"
            Me.InitializeCulture()
            Me.AddContentTemplate("head", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControlContent1)))
            Me.AddContentTemplate("ContentPlaceHolder1", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControlContent2)))
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf))
            parser.AddParsedSubObject(New LiteralControl(vbCrLf))
        End Sub

        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            Me.SetStringResourcePointer(__stringResource, 0)
            __BuildControlTree(Me)
            Me.AddWrappedFileDependencies(__fileDependencies)
            Me.Request.ValidateInput()
        End Sub

        Public Overrides Function GetTypeHashCode() As Integer
            Return -2093060901
        End Function

        Public Overrides Sub ProcessRequest(context As HttpContext)
            MyBase.ProcessRequest(context)
        End Sub

    End Class

End Namespace
