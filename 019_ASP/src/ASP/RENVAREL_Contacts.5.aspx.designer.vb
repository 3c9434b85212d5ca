Namespace ASP
Partial Public Class renvarel_contacts_aspx
    Inherits Global.RENVAREL_Contacts

    '''<summary>
    '''__BuildControl__control96 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control96() As Global.System.Web.UI.WebControls.Button
        Dim ctrl As Global.System.Web.UI.WebControls.Button
        Dim __ctrl As Global.System.Web.UI.WebControls.Button

        __ctrl = New Global.System.Web.UI.WebControls.Button

        __ctrl.ApplyStyleSheetSkin(Me)

        __ctrl.ID = "Button1"

        __ctrl.OnClientClick = "ChangePage('first'); return false;"

        __ctrl.CommandName = "Page"

        __ctrl.CommandArgument = "First"

        __ctrl.Text = " "

        __ctrl.CssClass = "PagerButton FirstPage"
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 26490, 268, False})

        ctrl = __ctrl

        Return ctrl
    End Function

    '''<summary>
    '''__BuildControl__control97 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control97() As Global.System.Web.UI.LiteralControl
        Dim ctrl As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl

        __ctrl = New Global.System.Web.UI.LiteralControl("" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                                    ")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 26758, 38, True})

        ctrl = __ctrl

        Return ctrl
    End Function

    '''<summary>
    '''__BuildControl__control98 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control98() As Global.System.Web.UI.WebControls.Button
        Dim ctrl As Global.System.Web.UI.WebControls.Button
        Dim __ctrl As Global.System.Web.UI.WebControls.Button

        __ctrl = New Global.System.Web.UI.WebControls.Button

        __ctrl.ApplyStyleSheetSkin(Me)

        __ctrl.ID = "Button2"

        __ctrl.OnClientClick = "ChangePage('prev'); return false;"

        __ctrl.CommandName = "Page"

        __ctrl.CommandArgument = "Prev"

        __ctrl.Text = " "

        __ctrl.CssClass = "PagerButton PrevPage"
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 26796, 265, False})

        ctrl = __ctrl

        Return ctrl
    End Function

    '''<summary>
    '''__BuildControl__control99 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control99() As Global.System.Web.UI.LiteralControl
        Dim ctrl As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl

        __ctrl = New Global.System.Web.UI.LiteralControl("" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                                    <span style=""vert" & _
                "ical-align: middle;"">Page:</span>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                                    ")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 27061, 126, True})

        ctrl = __ctrl

        Return ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub __BuildControl__control101(ByVal __ctrl As Global.Telerik.Web.UI.InputClientEvents)


        __ctrl.OnValueChanged = "txtCurrentPage_ValueChanged"
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub __BuildControl__control102(ByVal __ctrl As Global.Telerik.Web.UI.NumberFormatSettings)


        __ctrl.DecimalDigits = 0
    End Sub

    '''<summary>
    '''__BuildControl__control100 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control100() As Global.Telerik.Web.UI.RadNumericTextBox
        Dim ctrl As Global.Telerik.Web.UI.RadNumericTextBox
        Dim __ctrl As Global.Telerik.Web.UI.RadNumericTextBox

        __ctrl = New Global.Telerik.Web.UI.RadNumericTextBox

        __ctrl.ApplyStyleSheetSkin(Me)

        __ctrl.ID = "txtCurrentPage"

        __ctrl.Width = New Global.System.Web.UI.WebControls.Unit(30, Global.System.Web.UI.WebControls.UnitType.Pixel)

        __ctrl.EnabledStyle.HorizontalAlign = Global.System.Web.UI.WebControls.HorizontalAlign.Center

        __BuildControl__control101(__ctrl.ClientEvents)

        __BuildControl__control102(__ctrl.NumberFormat)

        AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control100
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 27187, 512, False})

        ctrl = __ctrl

        Return ctrl
    End Function

    Public Sub __DataBinding__control100(ByVal sender As Object, ByVal e As Global.System.EventArgs)

        Dim Container As Global.Telerik.Web.UI.GridItem
        Dim target As Global.Telerik.Web.UI.RadNumericTextBox

        target = CType(sender, Global.Telerik.Web.UI.RadNumericTextBox)

        Container = CType(target.BindingContainer, Global.Telerik.Web.UI.GridItem)

        target.Value = CType(CType((Global.System.Web.UI.DataBinder.Eval(Container, "Paging.CurrentPageIndex")), Integer) + 1, Double)
    End Sub

    '''<summary>
    '''__BuildControl__control103 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control103() As Global.System.Web.UI.DataBoundLiteralControl
        Dim ctrl As Global.System.Web.UI.DataBoundLiteralControl
        Dim __ctrl As Global.System.Web.UI.DataBoundLiteralControl

        __ctrl = New Global.System.Web.UI.DataBoundLiteralControl(2, 1)
        __ctrl.SetStaticString(0, "" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                                    <span style=""ver" & _
                "tical-align: middle;"">of" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                                        ")
        __ctrl.SetStaticString(1, "" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                                    </span>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                         " & _
                "           ")
        AddHandler __ctrl.DataBinding, AddressOf Me.__DataBind__control103
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 27699, 172, False})

        ctrl = __ctrl

        Return ctrl
    End Function

    Public Sub __DataBind__control103(ByVal sender As Object, ByVal e As Global.System.EventArgs)

        Dim Container As Global.Telerik.Web.UI.GridItem
        Dim target As Global.System.Web.UI.DataBoundLiteralControl

        target = CType(sender, Global.System.Web.UI.DataBoundLiteralControl)

        Container = CType(target.BindingContainer, Global.Telerik.Web.UI.GridItem)

        target.SetDataBoundString(0, Global.System.Convert.ToString((Global.System.Web.UI.DataBinder.Eval(Container, "Paging.PageCount")), Global.System.Globalization.CultureInfo.CurrentCulture))
    End Sub

    '''<summary>
    '''__BuildControl__control104 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control104() As Global.System.Web.UI.WebControls.Button
        Dim ctrl As Global.System.Web.UI.WebControls.Button
        Dim __ctrl As Global.System.Web.UI.WebControls.Button

        __ctrl = New Global.System.Web.UI.WebControls.Button

        __ctrl.ApplyStyleSheetSkin(Me)

        __ctrl.ID = "Button3"

        __ctrl.OnClientClick = "ChangePage('next'); return false;"

        __ctrl.CommandName = "Page"

        __ctrl.CommandArgument = "Next"

        __ctrl.Text = " "

        __ctrl.CssClass = "PagerButton NextPage"
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 27954, 265, False})

        ctrl = __ctrl

        Return ctrl
    End Function

    '''<summary>
    '''__BuildControl__control105 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control105() As Global.System.Web.UI.LiteralControl
        Dim ctrl As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl

        __ctrl = New Global.System.Web.UI.LiteralControl("" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                                    ")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 28219, 38, True})

        ctrl = __ctrl

        Return ctrl
    End Function

    '''<summary>
    '''__BuildControl__control106 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control106() As Global.System.Web.UI.WebControls.Button
        Dim ctrl As Global.System.Web.UI.WebControls.Button
        Dim __ctrl As Global.System.Web.UI.WebControls.Button

        __ctrl = New Global.System.Web.UI.WebControls.Button

        __ctrl.ApplyStyleSheetSkin(Me)

        __ctrl.ID = "Button4"

        __ctrl.OnClientClick = "ChangePage('last'); return false;"

        __ctrl.CommandName = "Page"

        __ctrl.CommandArgument = "Last"

        __ctrl.Text = " "

        __ctrl.CssClass = "PagerButton LastPage"
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 28257, 265, False})

        ctrl = __ctrl

        Return ctrl
    End Function

    '''<summary>
    '''__BuildControl__control107 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control107() As Global.System.Web.UI.DataBoundLiteralControl
        Dim ctrl As Global.System.Web.UI.DataBoundLiteralControl
        Dim __ctrl As Global.System.Web.UI.DataBoundLiteralControl

        __ctrl = New Global.System.Web.UI.DataBoundLiteralControl(4, 3)
        __ctrl.SetStaticString(0, "" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                                </div>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "            " & _
                "                    <div style=""margin: 0px; float: left;"">" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                                    Item" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                         " & _
                "           ")
        __ctrl.SetStaticString(1, "" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                                    to" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                         " & _
                "           ")
        __ctrl.SetStaticString(2, "" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                                    of" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                         " & _
                "           ")
        __ctrl.SetStaticString(3, "" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                                </div>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "   " & _
                "                             ")
        AddHandler __ctrl.DataBinding, AddressOf Me.__DataBind__control107
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 28522, 558, False})

        ctrl = __ctrl

        Return ctrl
    End Function

    Public Sub __DataBind__control107(ByVal sender As Object, ByVal e As Global.System.EventArgs)

        Dim Container As Global.Telerik.Web.UI.GridItem
        Dim target As Global.System.Web.UI.DataBoundLiteralControl

        target = CType(sender, Global.System.Web.UI.DataBoundLiteralControl)

        Container = CType(target.BindingContainer, Global.Telerik.Web.UI.GridItem)

        target.SetDataBoundString(0, Global.System.Convert.ToString(CType(Global.System.Web.UI.DataBinder.Eval(Container, "Paging.FirstIndexInPage"), Integer) + 1, Global.System.Globalization.CultureInfo.CurrentCulture))
        target.SetDataBoundString(1, Global.System.Convert.ToString(CType(Global.System.Web.UI.DataBinder.Eval(Container, "Paging.LastIndexInPage"), Integer) + 1, Global.System.Globalization.CultureInfo.CurrentCulture))
        target.SetDataBoundString(2, Global.System.Convert.ToString((Global.System.Web.UI.DataBinder.Eval(Container, "Paging.DataSourceCount")), Global.System.Globalization.CultureInfo.CurrentCulture))
    End Sub

    '''<summary>
    '''__BuildControl__control109 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control109() As Global.System.Web.UI.LiteralControl
        Dim ctrl As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl

        __ctrl = New Global.System.Web.UI.LiteralControl("" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                                ")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 29209, 34, True})

        ctrl = __ctrl

        Return ctrl
    End Function

    '''<summary>
    '''__BuildControl__control108 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control108() As Global.System.Web.UI.WebControls.Panel
        Dim ctrl As Global.System.Web.UI.WebControls.Panel
        Dim __ctrl As Global.System.Web.UI.WebControls.Panel

        __ctrl = New Global.System.Web.UI.WebControls.Panel

        __ctrl.ApplyStyleSheetSkin(Me)

        __ctrl.ID = "NumericPagerPlaceHolder"


        Dim __ctrl_lc As Global.System.Web.UI.LiteralControl = __BuildControl__control109()

        CType(__ctrl, Global.System.Web.UI.IParserAccessor).AddParsedSubObject(__ctrl_lc)
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 29154, 101, False})

        ctrl = __ctrl

        Return ctrl
    End Function

    '''<summary>
    '''__BuildControl__control110 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control110() As Global.System.Web.UI.LiteralControl
        Dim ctrl As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl

        __ctrl = New Global.System.Web.UI.LiteralControl("" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                            ")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 29255, 30, True})

        ctrl = __ctrl

        Return ctrl
    End Function

    '''<summary>
    '''__BuildControl__control92 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control92() As Global.System.Web.UI.WebControls.Panel
        Dim ctrl As Global.System.Web.UI.WebControls.Panel
        Dim __ctrl As Global.System.Web.UI.WebControls.Panel

        __ctrl = New Global.System.Web.UI.WebControls.Panel

        __ctrl.TemplateControl = Me

        __ctrl.ApplyStyleSheetSkin(Me)

        __ctrl.ID = "PagerPanel"

        DirectCast(__ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("Style", "padding: 6px; line-height: 24px")


        Dim __ctrl_lc As Global.System.Web.UI.LiteralControl = __BuildControl__control93()

        CType(__ctrl, Global.System.Web.UI.IParserAccessor).AddParsedSubObject(__ctrl_lc)


        Dim __ctrl_dd As Global.Telerik.Web.UI.RadComboBox = __BuildControl__control94()

        CType(__ctrl, Global.System.Web.UI.IParserAccessor).AddParsedSubObject(__ctrl_dd)


        Dim __ctrl_lc_25542 As Global.System.Web.UI.LiteralControl = __BuildControl__control95()

        CType(__ctrl, Global.System.Web.UI.IParserAccessor).AddParsedSubObject(__ctrl_lc_25542)


        Dim __ctrl_btn1 As Global.System.Web.UI.WebControls.Button = __BuildControl__control96()

        CType(__ctrl, Global.System.Web.UI.IParserAccessor).AddParsedSubObject(__ctrl_btn1)


        Dim __ctrl_lc_26755 As Global.System.Web.UI.LiteralControl = __BuildControl__control97()

        CType(__ctrl, Global.System.Web.UI.IParserAccessor).AddParsedSubObject(__ctrl_lc_26755)


        Dim __ctrl_btn2 As Global.System.Web.UI.WebControls.Button = __BuildControl__control98()

        CType(__ctrl, Global.System.Web.UI.IParserAccessor).AddParsedSubObject(__ctrl_btn2)


        Dim __ctrl_lc_26793 As Global.System.Web.UI.LiteralControl = __BuildControl__control99()

        CType(__ctrl, Global.System.Web.UI.IParserAccessor).AddParsedSubObject(__ctrl_lc_26793)


        Dim __ctrl_rtb As Global.Telerik.Web.UI.RadNumericTextBox = __BuildControl__control100()

        CType(__ctrl, Global.System.Web.UI.IParserAccessor).AddParsedSubObject(__ctrl_rtb)


        Dim __ctrl_dblc As Global.System.Web.UI.DataBoundLiteralControl = __BuildControl__control103()

        CType(__ctrl, Global.System.Web.UI.IParserAccessor).AddParsedSubObject(__ctrl_dblc)


        Dim __ctrl_btn3 As Global.System.Web.UI.WebControls.Button = __BuildControl__control104()

        CType(__ctrl, Global.System.Web.UI.IParserAccessor).AddParsedSubObject(__ctrl_btn3)


        Dim __ctrl_lc_28216 As Global.System.Web.UI.LiteralControl = __BuildControl__control105()

        CType(__ctrl, Global.System.Web.UI.IParserAccessor).AddParsedSubObject(__ctrl_lc_28216)


        Dim __ctrl_btn4 As Global.System.Web.UI.WebControls.Button = __BuildControl__control106()

        CType(__ctrl, Global.System.Web.UI.IParserAccessor).AddParsedSubObject(__ctrl_btn4)


        Dim __ctrl_firstdblc As Global.System.Web.UI.DataBoundLiteralControl = __BuildControl__control107()

        CType(__ctrl, Global.System.Web.UI.IParserAccessor).AddParsedSubObject(__ctrl_firstdblc)


        Dim __ctrl_nump As Global.System.Web.UI.WebControls.Panel = __BuildControl__control108()

        CType(__ctrl, Global.System.Web.UI.IParserAccessor).AddParsedSubObject(__ctrl_nump)


        Dim __ctrl_lc_29252 As Global.System.Web.UI.LiteralControl = __BuildControl__control110()

        CType(__ctrl, Global.System.Web.UI.IParserAccessor).AddParsedSubObject(__ctrl_lc_29252)
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 25506, 3791, False})

        ctrl = __ctrl

        Return ctrl
    End Function

    '''<summary>
    '''__BuildControl__control111 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control111() As Global.System.Web.UI.LiteralControl
        Dim ctrl As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl

        __ctrl = New Global.System.Web.UI.LiteralControl("" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                        ")
        __ctrl.TemplateControl = Me
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 29297, 26, True})

        ctrl = __ctrl

        Return ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub __BuildControl__control90(ByVal __ctrl As Global.System.Web.UI.Control)

        Dim __ctrl_lc As Global.System.Web.UI.LiteralControl = __BuildControl__control91()

        Dim __ctrl_pp As Global.System.Web.UI.WebControls.Panel = __BuildControl__control92()

        Dim __ctrl_lc_29294 As Global.System.Web.UI.LiteralControl = __BuildControl__control111()

        Dim __parser As Global.System.Web.UI.IParserAccessor

        __parser = CType(__ctrl, Global.System.Web.UI.IParserAccessor)

        __parser.AddParsedSubObject(__ctrl_lc)

        __parser.AddParsedSubObject(__ctrl_pp)

        __parser.AddParsedSubObject(__ctrl_lc_29294)

    End Sub

    '''<summary>
    '''__BuildControl__control112 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control112() As Global.Telerik.Web.UI.GridRowIndicatorColumn
        Dim ctrl As Global.Telerik.Web.UI.GridRowIndicatorColumn
        Dim __ctrl As Global.Telerik.Web.UI.GridRowIndicatorColumn

        __ctrl = New Global.Telerik.Web.UI.GridRowIndicatorColumn

        __ctrl.FilterControlAltText = "Filter RowIndicator column"

        ctrl = __ctrl

        Return ctrl
    End Function

    '''<summary>
    '''__BuildControl__control113 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control113() As Global.Telerik.Web.UI.GridExpandColumn
        Dim ctrl As Global.Telerik.Web.UI.GridExpandColumn
        Dim __ctrl As Global.Telerik.Web.UI.GridExpandColumn

        __ctrl = New Global.Telerik.Web.UI.GridExpandColumn

        __ctrl.FilterControlAltText = "Filter ExpandColumn column"

        ctrl = __ctrl

        Return ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub __BuildControl__control114(ByVal __ctrl As Global.Telerik.Web.UI.GridPagerStyle)


        __ctrl.AlwaysVisible = True


        __ctrl.PageButtonCount = 10

        __ctrl.Mode = Global.Telerik.Web.UI.GridPagerMode.NumericPages


        __ctrl.Position = Global.Telerik.Web.UI.GridPagerPosition.Bottom
    End Sub

    '''<summary>
    '''__BuildControl__control118 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control118() As Global.System.Web.UI.LiteralControl
        Dim ctrl As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl

        __ctrl = New Global.System.Web.UI.LiteralControl("" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                                    ")
        __ctrl.TemplateControl = Me
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 29644, 38, True})

        ctrl = __ctrl

        Return ctrl
    End Function

    '''<summary>
    '''__BuildControl__control119 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control119() As Global.System.Web.UI.WebControls.ImageButton
        Dim ctrl As Global.System.Web.UI.WebControls.ImageButton
        Dim __ctrl As Global.System.Web.UI.WebControls.ImageButton

        __ctrl = New Global.System.Web.UI.WebControls.ImageButton

        __ctrl.TemplateControl = Me

        __ctrl.ApplyStyleSheetSkin(Me)

        __ctrl.ImageUrl = "~/IMAGES/openfile.gif"

        __ctrl.ID = "OpenColumn"

        __ctrl.CommandName = "OpenColumn"

        AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control119
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 29682, 203, False})

        ctrl = __ctrl

        Return ctrl
    End Function

    Public Sub __DataBinding__control119(ByVal sender As Object, ByVal e As Global.System.EventArgs)

        Dim Container As Global.Telerik.Web.UI.GridItem
        Dim target As Global.System.Web.UI.WebControls.ImageButton

        target = CType(sender, Global.System.Web.UI.WebControls.ImageButton)

        Container = CType(target.BindingContainer, Global.Telerik.Web.UI.GridItem)

        target.CommandArgument = Global.System.Convert.ToString(Eval("ContactID").ToString(), Global.System.Globalization.CultureInfo.CurrentCulture)
    End Sub

    '''<summary>
    '''__BuildControl__control120 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control120() As Global.System.Web.UI.LiteralControl
        Dim ctrl As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl

        __ctrl = New Global.System.Web.UI.LiteralControl("" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                                ")
        __ctrl.TemplateControl = Me
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 29885, 34, True})

        ctrl = __ctrl

        Return ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub __BuildControl__control117(ByVal __ctrl As Global.System.Web.UI.Control)

        Dim __ctrl_lc As Global.System.Web.UI.LiteralControl = __BuildControl__control118()

        Dim __ctrl_ib As Global.System.Web.UI.WebControls.ImageButton = __BuildControl__control119()

        Dim __ctrl_lc_29882 As Global.System.Web.UI.LiteralControl = __BuildControl__control120()

        Dim __parser As Global.System.Web.UI.IParserAccessor

        __parser = CType(__ctrl, Global.System.Web.UI.IParserAccessor)

        __parser.AddParsedSubObject(__ctrl_lc)

        __parser.AddParsedSubObject(__ctrl_ib)

        __parser.AddParsedSubObject(__ctrl_lc_29882)

    End Sub

    '''<summary>
    '''__BuildControl__control116 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control116() As Global.Telerik.Web.UI.GridTemplateColumn
        Dim ctrl As Global.Telerik.Web.UI.GridTemplateColumn
        Dim __ctrl As Global.Telerik.Web.UI.GridTemplateColumn

        __ctrl = New Global.Telerik.Web.UI.GridTemplateColumn

        __ctrl.ItemTemplate = New Global.System.Web.UI.CompiledBindableTemplateBuilder(AddressOf Me.__BuildControl__control117, Nothing)

        __ctrl.HeaderStyle.Width = New Global.System.Web.UI.WebControls.Unit(40, Global.System.Web.UI.WebControls.UnitType.Pixel)

        __ctrl.Reorderable = False

        __ctrl.Resizable = False

        __ctrl.ShowSortIcon = False

        __ctrl.UniqueName = "opencolumn"

        __ctrl.AllowFiltering = False

        ctrl = __ctrl

        Return ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub __BuildControl__control122(ByVal __ctrl As Global.System.Web.UI.WebControls.TableItemStyle)


        __ctrl.Wrap = False
    End Sub

    '''<summary>
    '''__BuildControl__control121 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control121() As Global.Telerik.Web.UI.GridBoundColumn
        Dim ctrl As Global.Telerik.Web.UI.GridBoundColumn
        Dim __ctrl As Global.Telerik.Web.UI.GridBoundColumn

        __ctrl = New Global.Telerik.Web.UI.GridBoundColumn

        __ctrl.DataField = "ContactID"

        __ctrl.FilterControlAltText = "Filter ContactID column"

        __ctrl.HeaderText = "Contact ID"

        __ctrl.SortExpression = "ContactID"

        __ctrl.UniqueName = "ContactID"

        __ctrl.HeaderStyle.Width = New Global.System.Web.UI.WebControls.Unit(125, Global.System.Web.UI.WebControls.UnitType.Pixel)


        Me.__BuildControl__control122(__ctrl.ItemStyle)

        ctrl = __ctrl

        Return ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub __BuildControl__control124(ByVal __ctrl As Global.System.Web.UI.WebControls.TableItemStyle)


        __ctrl.Wrap = False
    End Sub

    '''<summary>
    '''__BuildControl__control123 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control123() As Global.Telerik.Web.UI.GridBoundColumn
        Dim ctrl As Global.Telerik.Web.UI.GridBoundColumn
        Dim __ctrl As Global.Telerik.Web.UI.GridBoundColumn

        __ctrl = New Global.Telerik.Web.UI.GridBoundColumn

        __ctrl.DataField = "DisplayName"

        __ctrl.FilterControlAltText = "Filter DisplayName column"

        __ctrl.HtmlEncode = True

        __ctrl.HeaderText = "Display Name"

        __ctrl.SortExpression = "DisplayName"

        __ctrl.UniqueName = "DisplayName"

        __ctrl.HeaderStyle.Width = New Global.System.Web.UI.WebControls.Unit(300, Global.System.Web.UI.WebControls.UnitType.Pixel)


        Me.__BuildControl__control124(__ctrl.ItemStyle)

        ctrl = __ctrl

        Return ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub __BuildControl__control126(ByVal __ctrl As Global.System.Web.UI.WebControls.TableItemStyle)


        __ctrl.Wrap = False
    End Sub

    '''<summary>
    '''__BuildControl__control125 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control125() As Global.Telerik.Web.UI.GridBoundColumn
        Dim ctrl As Global.Telerik.Web.UI.GridBoundColumn
        Dim __ctrl As Global.Telerik.Web.UI.GridBoundColumn

        __ctrl = New Global.Telerik.Web.UI.GridBoundColumn

        __ctrl.DataField = "ContactType"

        __ctrl.FilterControlAltText = "Filter ContactType column"

        __ctrl.HtmlEncode = True

        __ctrl.HeaderText = "Type"

        __ctrl.SortExpression = "ContactType"

        __ctrl.UniqueName = "ContactType"

        __ctrl.HeaderStyle.Width = New Global.System.Web.UI.WebControls.Unit(125, Global.System.Web.UI.WebControls.UnitType.Pixel)


        Me.__BuildControl__control126(__ctrl.ItemStyle)

        ctrl = __ctrl

        Return ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub __BuildControl__control128(ByVal __ctrl As Global.System.Web.UI.WebControls.TableItemStyle)


        __ctrl.Wrap = False
    End Sub

    '''<summary>
    '''__BuildControl__control127 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control127() As Global.Telerik.Web.UI.GridBoundColumn
        Dim ctrl As Global.Telerik.Web.UI.GridBoundColumn
        Dim __ctrl As Global.Telerik.Web.UI.GridBoundColumn

        __ctrl = New Global.Telerik.Web.UI.GridBoundColumn

        __ctrl.DataField = "FirstName"

        __ctrl.FilterControlAltText = "Filter FirstName column"

        __ctrl.HtmlEncode = True

        __ctrl.HeaderText = "First Name"

        __ctrl.SortExpression = "FirstName"

        __ctrl.UniqueName = "FirstName"

        __ctrl.HeaderStyle.Width = New Global.System.Web.UI.WebControls.Unit(125, Global.System.Web.UI.WebControls.UnitType.Pixel)


        Me.__BuildControl__control128(__ctrl.ItemStyle)

        ctrl = __ctrl

        Return ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub __BuildControl__control130(ByVal __ctrl As Global.System.Web.UI.WebControls.TableItemStyle)


        __ctrl.Wrap = False
    End Sub

    '''<summary>
    '''__BuildControl__control129 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control129() As Global.Telerik.Web.UI.GridBoundColumn
        Dim ctrl As Global.Telerik.Web.UI.GridBoundColumn
        Dim __ctrl As Global.Telerik.Web.UI.GridBoundColumn

        __ctrl = New Global.Telerik.Web.UI.GridBoundColumn

        __ctrl.DataField = "LastName"

        __ctrl.FilterControlAltText = "Filter LastName column"

        __ctrl.HtmlEncode = True

        __ctrl.HeaderText = "Last Name"

        __ctrl.SortExpression = "LastName"

        __ctrl.UniqueName = "LastName"

        __ctrl.HeaderStyle.Width = New Global.System.Web.UI.WebControls.Unit(125, Global.System.Web.UI.WebControls.UnitType.Pixel)


        Me.__BuildControl__control130(__ctrl.ItemStyle)

        ctrl = __ctrl

        Return ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub __BuildControl__control132(ByVal __ctrl As Global.System.Web.UI.WebControls.TableItemStyle)


        __ctrl.Wrap = False
    End Sub

    '''<summary>
    '''__BuildControl__control131 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control131() As Global.Telerik.Web.UI.GridBoundColumn
        Dim ctrl As Global.Telerik.Web.UI.GridBoundColumn
        Dim __ctrl As Global.Telerik.Web.UI.GridBoundColumn

        __ctrl = New Global.Telerik.Web.UI.GridBoundColumn

        __ctrl.DataField = "CompanyName"

        __ctrl.FilterControlAltText = "Filter CompanyName column"

        __ctrl.HtmlEncode = True

        __ctrl.HeaderText = "Company Name"

        __ctrl.SortExpression = "CompanyName"

        __ctrl.UniqueName = "CompanyName"

        __ctrl.HeaderStyle.Width = New Global.System.Web.UI.WebControls.Unit(300, Global.System.Web.UI.WebControls.UnitType.Pixel)


        Me.__BuildControl__control132(__ctrl.ItemStyle)

        ctrl = __ctrl

        Return ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub __BuildControl__control134(ByVal __ctrl As Global.System.Web.UI.WebControls.TableItemStyle)


        __ctrl.Wrap = False
    End Sub

End Class
End Namespace
