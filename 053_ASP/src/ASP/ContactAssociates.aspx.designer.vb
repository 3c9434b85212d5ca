Namespace ASP
Partial Public Class renvarel_contactassociates_aspx
    Inherits Global.RENVAREL_ContactAssociates

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control67() As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl

        __ctrl = New Global.System.Web.UI.LiteralControl("&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                                ")
        __ctrl.TemplateControl = Me

        Me.__PageInspector_SetTraceData(__ctrl, Nothing, 19199, 82, True)
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub __BuildControl__control69(ByVal __ctrl As Global.Telerik.Web.UI.RadButtonIcon)
        __ctrl.PrimaryIconUrl = "~/IMAGES/RENVAREL/save_workspace_16x16.png"

        __ctrl.PrimaryIconHeight = New Global.System.Web.UI.WebControls.Unit(25, Global.System.Web.UI.WebControls.UnitType.Pixel)

        __ctrl.PrimaryIconWidth = New Global.System.Web.UI.WebControls.Unit(25, Global.System.Web.UI.WebControls.UnitType.Pixel)

    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control68() As Global.Telerik.Web.UI.RadButton
        Dim __ctrl As Global.Telerik.Web.UI.RadButton

        __ctrl = New Global.Telerik.Web.UI.RadButton
        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me)

        __ctrl.ID = "cmdSaveSettings"

        __ctrl.CommandName = "SaveSettings"

        __ctrl.Text = "Save Grid Settings"

        __ctrl.ToolTip = "Save Grid Settings"

        Me.__BuildControl__control69(__ctrl.Icon)
        Me.__PageInspector_SetTraceData(__ctrl, Nothing, 19281, 341, False)
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control70() As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl

        __ctrl = New Global.System.Web.UI.LiteralControl("&nbsp;&nbsp;&nbsp;&nbsp;" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                                ")
        __ctrl.TemplateControl = Me

        Me.__PageInspector_SetTraceData(__ctrl, Nothing, 19622, 58, True)
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub __BuildControl__control72(ByVal __ctrl As Global.Telerik.Web.UI.RadButtonIcon)
        __ctrl.PrimaryIconUrl = "~/IMAGES/RENVAREL/clear_16x16.png"

        __ctrl.PrimaryIconHeight = New Global.System.Web.UI.WebControls.Unit(25, Global.System.Web.UI.WebControls.UnitType.Pixel)

        __ctrl.PrimaryIconWidth = New Global.System.Web.UI.WebControls.Unit(25, Global.System.Web.UI.WebControls.UnitType.Pixel)

    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control71() As Global.Telerik.Web.UI.RadButton
        Dim __ctrl As Global.Telerik.Web.UI.RadButton

        __ctrl = New Global.Telerik.Web.UI.RadButton
        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me)

        __ctrl.ID = "cmdClearSettings"

        __ctrl.CommandName = "ClearSettings"

        __ctrl.Text = "Clear Grid Settings"

        __ctrl.ToolTip = "Clear Grid Settings"

        Me.__BuildControl__control72(__ctrl.Icon)
        Me.__PageInspector_SetTraceData(__ctrl, Nothing, 19680, 336, False)
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control73() As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl

        __ctrl = New Global.System.Web.UI.LiteralControl("&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                                ")
        __ctrl.TemplateControl = Me

        Me.__PageInspector_SetTraceData(__ctrl, Nothing, 20016, 82, True)
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control78() As Global.Telerik.Web.UI.RadToolBarButton
        Dim __ctrl As Global.Telerik.Web.UI.RadToolBarButton

        __ctrl = New Global.Telerik.Web.UI.RadToolBarButton
        __ctrl.ApplyStyleSheetSkin(Me)

        __ctrl.Text = "Attach & View BelnoRen Docs"

        __ctrl.ImageUrl = "~/IMAGES/RENVAREL/folder_open_16x16.png"

        __ctrl.CommandName = "SV_Docs"

        Me.__PageInspector_SetTraceData(__ctrl, Nothing, 20542, 159, False)
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control79() As Global.Telerik.Web.UI.RadToolBarButton
        Dim __ctrl As Global.Telerik.Web.UI.RadToolBarButton

        __ctrl = New Global.Telerik.Web.UI.RadToolBarButton
        __ctrl.ApplyStyleSheetSkin(Me)

        __ctrl.Text = "Enter & View BelnoRen Notes"

        __ctrl.ImageUrl = "~/IMAGES/RENVAREL/notepad_16x16.png"

        __ctrl.CommandName = "SV_Notes"

        __ctrl.Visible = False

        Me.__PageInspector_SetTraceData(__ctrl, Nothing, 20751, 171, False)
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub __BuildControl__control77(ByVal __ctrl As Global.Telerik.Web.UI.RadToolBarButtonCollection)
        Dim child1 As Global.Telerik.Web.UI.RadToolBarButton = Me.__BuildControl__control78

        __ctrl.Add(child1)

        Dim child2 As Global.Telerik.Web.UI.RadToolBarButton = Me.__BuildControl__control79

        __ctrl.Add(child2)

    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control76() As Global.Telerik.Web.UI.RadToolBarDropDown
        Dim __ctrl As Global.Telerik.Web.UI.RadToolBarDropDown

        __ctrl = New Global.Telerik.Web.UI.RadToolBarDropDown
        __ctrl.ApplyStyleSheetSkin(Me)

        __ctrl.Text = "BelnoRen"

        __ctrl.ForeColor = System.Drawing.Color.Green

        __ctrl.ImageUrl = "~/IMAGES/RENVAREL/BelnoRen_Icon_16x16.png"

        Me.__BuildControl__control77(__ctrl.Buttons)
        Me.__PageInspector_SetTraceData(__ctrl, Nothing, 20321, 728, False)
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub __BuildControl__control75(ByVal __ctrl As Global.Telerik.Web.UI.RadToolBarItemCollection)
        Dim child As Global.Telerik.Web.UI.RadToolBarDropDown = Me.__BuildControl__control76

        __ctrl.Add(child)

    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control74() As Global.Telerik.Web.UI.RadToolBar
        Dim __ctrl As Global.Telerik.Web.UI.RadToolBar

        __ctrl = New Global.Telerik.Web.UI.RadToolBar
        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me)

        __ctrl.ID = "rtbSV"

        __ctrl.AutoPostBack = True

        __ctrl.Visible = True

        __ctrl.OnClientButtonClicking = "onToolBarClientButtonClicking"

        Me.__BuildControl__control75(__ctrl.Items)
        Me.__PageInspector_SetTraceData(__ctrl, Nothing, 20098, 1052, False)
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control80() As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl

        __ctrl = New Global.System.Web.UI.LiteralControl("" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                            </div>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                        ")
        __ctrl.TemplateControl = Me

        Me.__PageInspector_SetTraceData(__ctrl, Nothing, 21150, 62, True)
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub __BuildControl__control57(ByVal __ctrl As Global.System.Web.UI.Control)
        Dim child1 As Global.System.Web.UI.LiteralControl = Me.__BuildControl__control58

        Dim __parser As Global.System.Web.UI.IParserAccessor = CType(__ctrl, Global.System.Web.UI.IParserAccessor)

        __parser.AddParsedSubObject(child1)

        Dim child2 As Global.Telerik.Web.UI.RadButton = Me.__BuildControl__control59

        __parser.AddParsedSubObject(child2)

        Dim child3 As Global.System.Web.UI.LiteralControl = Me.__BuildControl__control61

        __parser.AddParsedSubObject(child3)

        Dim child4 As Global.Telerik.Web.UI.RadButton = Me.__BuildControl__control62

        __parser.AddParsedSubObject(child4)

        Dim child5 As Global.System.Web.UI.LiteralControl = Me.__BuildControl__control64

        __parser.AddParsedSubObject(child5)

        Dim child6 As Global.Telerik.Web.UI.RadButton = Me.__BuildControl__control65

        __parser.AddParsedSubObject(child6)

        Dim child7 As Global.System.Web.UI.LiteralControl = Me.__BuildControl__control67

        __parser.AddParsedSubObject(child7)

        Dim child8 As Global.Telerik.Web.UI.RadButton = Me.__BuildControl__control68

        __parser.AddParsedSubObject(child8)

        Dim child9 As Global.System.Web.UI.LiteralControl = Me.__BuildControl__control70

        __parser.AddParsedSubObject(child9)

        Dim child10 As Global.Telerik.Web.UI.RadButton = Me.__BuildControl__control71

        __parser.AddParsedSubObject(child10)

        Dim child11 As Global.System.Web.UI.LiteralControl = Me.__BuildControl__control73

        __parser.AddParsedSubObject(child11)

        Dim child12 As Global.Telerik.Web.UI.RadToolBar = Me.__BuildControl__control74

        __parser.AddParsedSubObject(child12)

        Dim child13 As Global.System.Web.UI.LiteralControl = Me.__BuildControl__control80

        __parser.AddParsedSubObject(child13)

    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control82() As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl

        __ctrl = New Global.System.Web.UI.LiteralControl("" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                            ")
        __ctrl.TemplateControl = Me

        Me.__PageInspector_SetTraceData(__ctrl, Nothing, 21685, 30, True)
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control84() As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl

        __ctrl = New Global.System.Web.UI.LiteralControl("" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                                <div style=""margin: 0px; padding: 0px; float: left; margin-right: 100px; white-space: nowrap;"">" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                                    <span style=""margin-right: 3px;"">Page size:</span>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                                    ")

        Me.__PageInspector_SetTraceData(__ctrl, Nothing, 21797, 255, True)
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control85() As Global.Telerik.Web.UI.RadComboBox
        Dim __ctrl As Global.Telerik.Web.UI.RadComboBox

        __ctrl = New Global.Telerik.Web.UI.RadComboBox
        __ctrl.ApplyStyleSheetSkin(Me)

        __ctrl.ID = "RadComboBox1"

        CType(__ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("Style", "margin-right: 20px;")

        __ctrl.Width = New Global.System.Web.UI.WebControls.Unit(40, Global.System.Web.UI.WebControls.UnitType.Pixel)

        __ctrl.OnClientSelectedIndexChanged = "RadComboBox1_SelectedIndexChanged"

        AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control85
        Me.__PageInspector_SetTraceData(__ctrl, Nothing, 22052, 441, False)
        Return __ctrl
    End Function

    Public Sub __DataBinding__control85(ByVal sender As Object, ByVal e As Global.System.EventArgs)
        Dim Container As Global.Telerik.Web.UI.GridItem
        Dim targetControl As Global.Telerik.Web.UI.RadComboBox
        targetControl = CType(sender, Global.Telerik.Web.UI.RadComboBox)
        Container = CType(targetControl.BindingContainer, Global.Telerik.Web.UI.GridItem)
        targetControl.DataSource = New Object() {10, 15, 20, 25, 30, 35, 40, 45, 50}

        targetControl.SelectedValue = System.Convert.ToString(Global.System.Web.UI.DataBinder.Eval(Container, "Paging.PageSize"), System.Globalization.CultureInfo.CurrentCulture)

    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control86() As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl

        __ctrl = New Global.System.Web.UI.LiteralControl("" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                                </div>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                                <div style=""margin: 0px; padding: 0px; float: left; margin-right: 100px; white-space: nowrap;"">" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                                    ")

        Me.__PageInspector_SetTraceData(__ctrl, Nothing, 22493, 207, True)
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control87() As Global.System.Web.UI.WebControls.Button
        Dim __ctrl As Global.System.Web.UI.WebControls.Button

        __ctrl = New Global.System.Web.UI.WebControls.Button
        __ctrl.ApplyStyleSheetSkin(Me)

        __ctrl.ID = "Button1"

        __ctrl.OnClientClick = "ChangePage('first'); return false;"

        __ctrl.CommandName = "Page"

        __ctrl.CommandArgument = "First"

        __ctrl.Text = " "

        __ctrl.CssClass = "PagerButton FirstPage"

        Me.__PageInspector_SetTraceData(__ctrl, Nothing, 22700, 268, False)
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control88() As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl

        __ctrl = New Global.System.Web.UI.LiteralControl("" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                                    ")

        Me.__PageInspector_SetTraceData(__ctrl, Nothing, 22968, 38, True)
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control89() As Global.System.Web.UI.WebControls.Button
        Dim __ctrl As Global.System.Web.UI.WebControls.Button

        __ctrl = New Global.System.Web.UI.WebControls.Button
        __ctrl.ApplyStyleSheetSkin(Me)

        __ctrl.ID = "Button2"

        __ctrl.OnClientClick = "ChangePage('prev'); return false;"

        __ctrl.CommandName = "Page"

        __ctrl.CommandArgument = "Prev"

        __ctrl.Text = " "

        __ctrl.CssClass = "PagerButton PrevPage"

        Me.__PageInspector_SetTraceData(__ctrl, Nothing, 23006, 265, False)
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control90() As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl

        __ctrl = New Global.System.Web.UI.LiteralControl("" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                                    <span style=""vertical-align: middle;"">Page:</span>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                                    ")

        Me.__PageInspector_SetTraceData(__ctrl, Nothing, 23271, 126, True)
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub __BuildControl__control92(ByVal __ctrl As Global.Telerik.Web.UI.InputClientEvents)

        __ctrl.OnValueChanged = "txtCurrentPage_ValueChanged"

    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub __BuildControl__control93(ByVal __ctrl As Global.Telerik.Web.UI.NumberFormatSettings)

        __ctrl.DecimalDigits = 0

    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control91() As Global.Telerik.Web.UI.RadNumericTextBox
        Dim __ctrl As Global.Telerik.Web.UI.RadNumericTextBox

        __ctrl = New Global.Telerik.Web.UI.RadNumericTextBox
        __ctrl.ApplyStyleSheetSkin(Me)

        __ctrl.ID = "txtCurrentPage"

        __ctrl.Width = New Global.System.Web.UI.WebControls.Unit(30, Global.System.Web.UI.WebControls.UnitType.Pixel)

        __ctrl.EnabledStyle.HorizontalAlign = Global.System.Web.UI.WebControls.HorizontalAlign.Center

        Me.__BuildControl__control92(__ctrl.ClientEvents)
        Me.__BuildControl__control93(__ctrl.NumberFormat)
        AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control91
        Me.__PageInspector_SetTraceData(__ctrl, Nothing, 23397, 513, False)
        Return __ctrl
    End Function

    Public Sub __DataBinding__control91(ByVal sender As Object, ByVal e As Global.System.EventArgs)
        Dim Container As Global.Telerik.Web.UI.GridItem
        Dim targetControl As Global.Telerik.Web.UI.RadNumericTextBox
        targetControl = CType(sender, Global.Telerik.Web.UI.RadNumericTextBox)
        Container = CType(targetControl.BindingContainer, Global.Telerik.Web.UI.GridItem)

        targetControl.Value = CType(((CType(Global.System.Web.UI.DataBinder.Eval(Container, "Paging.CurrentPageIndex"), Integer) + 1)), Double?)

    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control94() As Global.System.Web.UI.DataBoundLiteralControl
        Dim __ctrl As Global.System.Web.UI.DataBoundLiteralControl

        __ctrl = New Global.System.Web.UI.DataBoundLiteralControl(2, 1)
        __ctrl.SetStaticString(0, "" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                                    <span style=""vertical-align: middle;"">of" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                                        ")
        __ctrl.SetStaticString(1, "" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                                    </span>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                                    ")

        AddHandler __ctrl.DataBinding, AddressOf Me.__DataBind__control94
        Me.__PageInspector_SetTraceData(__ctrl, Nothing, 23910, 172, False)
        Return __ctrl
    End Function

    Public Sub __DataBind__control94(ByVal sender As Object, ByVal e As Global.System.EventArgs)
        Dim Container As Global.Telerik.Web.UI.GridItem
        Dim target As Global.System.Web.UI.DataBoundLiteralControl = CType(sender, Global.System.Web.UI.DataBoundLiteralControl)
        Container = CType(target.BindingContainer, Global.Telerik.Web.UI.GridItem)
        target.SetDataBoundString(0, System.Convert.ToString(Global.System.Web.UI.DataBinder.Eval(Container, "Paging.PageCount"), System.Globalization.CultureInfo.CurrentCulture))
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control95() As Global.System.Web.UI.WebControls.Button
        Dim __ctrl As Global.System.Web.UI.WebControls.Button

        __ctrl = New Global.System.Web.UI.WebControls.Button
        __ctrl.ApplyStyleSheetSkin(Me)

        __ctrl.ID = "Button3"

        __ctrl.OnClientClick = "ChangePage('next'); return false;"

        __ctrl.CommandName = "Page"

        __ctrl.CommandArgument = "Next"

        __ctrl.Text = " "

        __ctrl.CssClass = "PagerButton NextPage"

        Me.__PageInspector_SetTraceData(__ctrl, Nothing, 24165, 265, False)
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control96() As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl

        __ctrl = New Global.System.Web.UI.LiteralControl("" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                                    ")

        Me.__PageInspector_SetTraceData(__ctrl, Nothing, 24430, 38, True)
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control97() As Global.System.Web.UI.WebControls.Button
        Dim __ctrl As Global.System.Web.UI.WebControls.Button

        __ctrl = New Global.System.Web.UI.WebControls.Button
        __ctrl.ApplyStyleSheetSkin(Me)

        __ctrl.ID = "Button4"

        __ctrl.OnClientClick = "ChangePage('last'); return false;"

        __ctrl.CommandName = "Page"

        __ctrl.CommandArgument = "Last"

        __ctrl.Text = " "

        __ctrl.CssClass = "PagerButton LastPage"

        Me.__PageInspector_SetTraceData(__ctrl, Nothing, 24468, 265, False)
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control98() As Global.System.Web.UI.DataBoundLiteralControl
        Dim __ctrl As Global.System.Web.UI.DataBoundLiteralControl

        __ctrl = New Global.System.Web.UI.DataBoundLiteralControl(4, 3)
        __ctrl.SetStaticString(0, "" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                                </div>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                                <div style=""margin: 0px; float: left;"">" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                                    Item" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                                    ")
        __ctrl.SetStaticString(1, "" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                                    to" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                                    ")
        __ctrl.SetStaticString(2, "" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                                    of" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                                    ")
        __ctrl.SetStaticString(3, "" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                                </div>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                                ")

        AddHandler __ctrl.DataBinding, AddressOf Me.__DataBind__control98
        Me.__PageInspector_SetTraceData(__ctrl, Nothing, 24733, 558, False)
        Return __ctrl
    End Function

    Public Sub __DataBind__control98(ByVal sender As Object, ByVal e As Global.System.EventArgs)
        Dim Container As Global.Telerik.Web.UI.GridItem
        Dim target As Global.System.Web.UI.DataBoundLiteralControl = CType(sender, Global.System.Web.UI.DataBoundLiteralControl)
        Container = CType(target.BindingContainer, Global.Telerik.Web.UI.GridItem)
        target.SetDataBoundString(0, System.Convert.ToString((CType(Global.System.Web.UI.DataBinder.Eval(Container, "Paging.FirstIndexInPage"), Integer) + 1), System.Globalization.CultureInfo.CurrentCulture))
        target.SetDataBoundString(1, System.Convert.ToString((CType(Global.System.Web.UI.DataBinder.Eval(Container, "Paging.LastIndexInPage"), Integer) + 1), System.Globalization.CultureInfo.CurrentCulture))
        target.SetDataBoundString(2, System.Convert.ToString(Global.System.Web.UI.DataBinder.Eval(Container, "Paging.DataSourceCount"), System.Globalization.CultureInfo.CurrentCulture))
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control100() As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl

        __ctrl = New Global.System.Web.UI.LiteralControl("" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                                ")

        Me.__PageInspector_SetTraceData(__ctrl, Nothing, 25420, 34, True)
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control99() As Global.System.Web.UI.WebControls.Panel
        Dim __ctrl As Global.System.Web.UI.WebControls.Panel

        __ctrl = New Global.System.Web.UI.WebControls.Panel
        __ctrl.ApplyStyleSheetSkin(Me)

        __ctrl.ID = "NumericPagerPlaceHolder"

        Dim child1 As Global.System.Web.UI.LiteralControl = Me.__BuildControl__control100()

        Dim __parser As Global.System.Web.UI.IParserAccessor = CType(__ctrl, Global.System.Web.UI.IParserAccessor)
        __parser.AddParsedSubObject(child1)

        Me.__PageInspector_SetTraceData(__ctrl, Nothing, 25365, 101, False)
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control101() As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl

        __ctrl = New Global.System.Web.UI.LiteralControl("" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                            ")

        Me.__PageInspector_SetTraceData(__ctrl, Nothing, 25466, 30, True)
        Return __ctrl
    End Function

End Class
End Namespace
