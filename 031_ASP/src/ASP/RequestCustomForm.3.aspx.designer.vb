Option Strict On
Option Explicit On


Namespace ASP
Partial Public Class requestcustomform_aspx
    Inherits Global.RequestCustomForm
    
    '''<summary>
    '''__BuildControl__control120 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control120() As Global.Telerik.Web.UI.LayoutColumn
        Dim ctrl As Global.Telerik.Web.UI.LayoutColumn
        ctrl = New Global.Telerik.Web.UI.LayoutColumn
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.Span = 12
        ctrl.SpanXs = 12
        ctrl.CssClass = "contentColumn"
        Dim contents As Global.System.Web.UI.IParserAccessor = CType(ctrl,Global.System.Web.UI.IParserAccessor)
        contents.AddParsedSubObject(Me.__BuildControl__control121)
        contents.AddParsedSubObject(Me.__BuildControlrtbHeightToSecond)
        contents.AddParsedSubObject(Me.__BuildControl__control122)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 29200, 890, False})
        Return ctrl
    End Function
    
    '''<summary>
    '''__BuildControl__control119 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub __BuildControl__control119(ByVal __ctrl As Global.Telerik.Web.UI.PageLayout.LayoutColumnCollection)
        Dim ctrl As Global.Telerik.Web.UI.LayoutColumn
        ctrl = Me.__BuildControl__control120
        __ctrl.Add(ctrl)
    End Sub
    
    '''<summary>
    '''__BuildControl__control118 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control118() As Global.Telerik.Web.UI.LayoutRow
        Dim ctrl As Global.Telerik.Web.UI.LayoutRow
        ctrl = New Global.Telerik.Web.UI.LayoutRow
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.RowType = Global.Telerik.Web.UI.PageLayout.Enums.RowType.Region
        ctrl.WrapperHtmlTag = Global.Telerik.Web.UI.PageLayout.TagName.Div
        ctrl.CssClass = "contentRow"
        Me.__BuildControl__control119(ctrl.Columns)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 28955, 1317, False})
        Return ctrl
    End Function
    
    '''<summary>
    '''__BuildControl__control125 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control125() As Global.System.Web.UI.LiteralControl
        Dim ctrl As Global.System.Web.UI.LiteralControl
        ctrl = New Global.System.Web.UI.LiteralControl
        ctrl.Text = vbCrLf & Space(84) & "<label for=""rtbHeightToThird"" class=""Label_Default"">" & _
            vbCrLf & Space(88) & "Height From 2<sup>nd</sup> Floor to 3<sup>rd</sup> Finished Floor (in feet and inches)</label>" & _
            vbCrLf & Space(84)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 30682, 408, True})
        Return ctrl
    End Function
    
    '''<summary>
    '''__BuildControlrtbHeightToThird control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControlrtbHeightToThird() As Global.Telerik.Web.UI.RadTextBox
        Dim ctrl As Global.Telerik.Web.UI.RadTextBox
        ctrl = New Global.Telerik.Web.UI.RadTextBox
        Me.rtbHeightToThird = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "rtbHeightToThird"
        ctrl.Width = New Global.System.Web.UI.WebControls.Unit(100!, Global.System.Web.UI.WebControls.UnitType.Percentage)
        ctrl.MaxLength = 50
        ctrl.CssClass = "Input_Default"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 31090, 306, False})
        Return ctrl
    End Function
    
    '''<summary>
    '''__BuildControl__control126 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control126() As Global.System.Web.UI.LiteralControl
        Dim ctrl As Global.System.Web.UI.LiteralControl
        ctrl = New Global.System.Web.UI.LiteralControl
        ctrl.Text = vbCrLf & Space(80)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 31396, 82, True})
        Return ctrl
    End Function
    
    '''<summary>
    '''__BuildControl__control124 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control124() As Global.Telerik.Web.UI.LayoutColumn
        Dim ctrl As Global.Telerik.Web.UI.LayoutColumn
        ctrl = New Global.Telerik.Web.UI.LayoutColumn
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.Span = 12
        ctrl.SpanXs = 12
        ctrl.CssClass = "contentColumn"
        Dim contents As Global.System.Web.UI.IParserAccessor = CType(ctrl,Global.System.Web.UI.IParserAccessor)
        contents.AddParsedSubObject(Me.__BuildControl__control125)
        contents.AddParsedSubObject(Me.__BuildControlrtbHeightToThird)
        contents.AddParsedSubObject(Me.__BuildControl__control126)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 30613, 888, False})
        Return ctrl
    End Function
    
    '''<summary>
    '''__BuildControl__control123 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub __BuildControl__control123(ByVal __ctrl As Global.Telerik.Web.UI.PageLayout.LayoutColumnCollection)
        Dim ctrl As Global.Telerik.Web.UI.LayoutColumn
        ctrl = Me.__BuildControl__control124
        __ctrl.Add(ctrl)
    End Sub
    
    '''<summary>
    '''__BuildControlrowHeightToThird control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControlrowHeightToThird() As Global.Telerik.Web.UI.LayoutRow
        Dim ctrl As Global.Telerik.Web.UI.LayoutRow
        ctrl = New Global.Telerik.Web.UI.LayoutRow
        Me.rowHeightToThird = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "rowHeightToThird"
        ctrl.RowType = Global.Telerik.Web.UI.PageLayout.Enums.RowType.Region
        ctrl.WrapperHtmlTag = Global.Telerik.Web.UI.PageLayout.TagName.Div
        ctrl.CssClass = "contentRow"
        Me.__BuildControl__control123(ctrl.Columns)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 30346, 1337, False})
        Return ctrl
    End Function
    
    '''<summary>
    '''__BuildControl__control129 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control129() As Global.System.Web.UI.LiteralControl
        Dim ctrl As Global.System.Web.UI.LiteralControl
        ctrl = New Global.System.Web.UI.LiteralControl
        ctrl.Text = vbCrLf & Space(84) & "<label for=""rtbHeightToFourth"" class=""Label_Default"">" & _
            vbCrLf & Space(88) & "Height From 3<sup>rd</sup> Floor to 4<sup>th</sup> Finished Floor (in feet and inches)</label>" & _
            vbCrLf & Space(84)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 32094, 409, True})
        Return ctrl
    End Function
    
    '''<summary>
    '''__BuildControlrtbHeightToFourth control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControlrtbHeightToFourth() As Global.Telerik.Web.UI.RadTextBox
        Dim ctrl As Global.Telerik.Web.UI.RadTextBox
        ctrl = New Global.Telerik.Web.UI.RadTextBox
        Me.rtbHeightToFourth = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "rtbHeightToFourth"
        ctrl.Width = New Global.System.Web.UI.WebControls.Unit(100!, Global.System.Web.UI.WebControls.UnitType.Percentage)
        ctrl.MaxLength = 50
        ctrl.CssClass = "Input_Default"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 32503, 307, False})
        Return ctrl
    End Function
    
    '''<summary>
    '''__BuildControl__control130 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control130() As Global.System.Web.UI.LiteralControl
        Dim ctrl As Global.System.Web.UI.LiteralControl
        ctrl = New Global.System.Web.UI.LiteralControl
        ctrl.Text = vbCrLf & Space(80)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 32810, 82, True})
        Return ctrl
    End Function
    
    '''<summary>
    '''__BuildControl__control128 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control128() As Global.Telerik.Web.UI.LayoutColumn
        Dim ctrl As Global.Telerik.Web.UI.LayoutColumn
        ctrl = New Global.Telerik.Web.UI.LayoutColumn
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.Span = 12
        ctrl.SpanXs = 12
        ctrl.CssClass = "contentColumn"
        Dim contents As Global.System.Web.UI.IParserAccessor = CType(ctrl,Global.System.Web.UI.IParserAccessor)
        contents.AddParsedSubObject(Me.__BuildControl__control129)
        contents.AddParsedSubObject(Me.__BuildControlrtbHeightToFourth)
        contents.AddParsedSubObject(Me.__BuildControl__control130)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 32025, 890, False})
        Return ctrl
    End Function
    
    '''<summary>
    '''__BuildControl__control127 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub __BuildControl__control127(ByVal __ctrl As Global.Telerik.Web.UI.PageLayout.LayoutColumnCollection)
        Dim ctrl As Global.Telerik.Web.UI.LayoutColumn
        ctrl = Me.__BuildControl__control128
        __ctrl.Add(ctrl)
    End Sub
    
    '''<summary>
    '''__BuildControlrowHeightToFourth control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControlrowHeightToFourth() As Global.Telerik.Web.UI.LayoutRow
        Dim ctrl As Global.Telerik.Web.UI.LayoutRow
        ctrl = New Global.Telerik.Web.UI.LayoutRow
        Me.rowHeightToFourth = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "rowHeightToFourth"
        ctrl.RowType = Global.Telerik.Web.UI.PageLayout.Enums.RowType.Region
        ctrl.WrapperHtmlTag = Global.Telerik.Web.UI.PageLayout.TagName.Div
        ctrl.CssClass = "contentRow"
        Me.__BuildControl__control127(ctrl.Columns)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 31757, 1340, False})
        Return ctrl
    End Function
    
    '''<summary>
    '''__BuildControl__control134 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control134() As Global.System.Web.UI.LiteralControl
        Dim ctrl As Global.System.Web.UI.LiteralControl
        ctrl = New Global.System.Web.UI.LiteralControl
        ctrl.Text = vbCrLf & Space(84) & "<label for=""rtbHeightToCeiling"" class=""Label_Default"">" & _
            vbCrLf & Space(88) & "Height From Top Floor to Ceiling (in feet and inches)</label>" & _
            vbCrLf & Space(84)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 33485, 377, True})
        Return ctrl
    End Function
    
    '''<summary>
    '''__BuildControlrtbHeightToCeiling control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControlrtbHeightToCeiling() As Global.Telerik.Web.UI.RadTextBox
        Dim ctrl As Global.Telerik.Web.UI.RadTextBox
        ctrl = New Global.Telerik.Web.UI.RadTextBox
        Me.rtbHeightToCeiling = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "rtbHeightToCeiling"
        ctrl.Width = New Global.System.Web.UI.WebControls.Unit(100!, Global.System.Web.UI.WebControls.UnitType.Percentage)
        ctrl.MaxLength = 50
        ctrl.CssClass = "Input_Default"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 33862, 308, False})
        Return ctrl
    End Function
    
    '''<summary>
    '''__BuildControl__control135 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control135() As Global.System.Web.UI.LiteralControl
        Dim ctrl As Global.System.Web.UI.LiteralControl
        ctrl = New Global.System.Web.UI.LiteralControl
        ctrl.Text = vbCrLf & Space(80)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 34170, 82, True})
        Return ctrl
    End Function
    
    '''<summary>
    '''__BuildControl__control133 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control133() As Global.Telerik.Web.UI.LayoutColumn
        Dim ctrl As Global.Telerik.Web.UI.LayoutColumn
        ctrl = New Global.Telerik.Web.UI.LayoutColumn
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.Span = 12
        ctrl.SpanXs = 12
        ctrl.CssClass = "contentColumn"
        Dim contents As Global.System.Web.UI.IParserAccessor = CType(ctrl,Global.System.Web.UI.IParserAccessor)
        contents.AddParsedSubObject(Me.__BuildControl__control134)
        contents.AddParsedSubObject(Me.__BuildControlrtbHeightToCeiling)
        contents.AddParsedSubObject(Me.__BuildControl__control135)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 33416, 859, False})
        Return ctrl
    End Function
    
    '''<summary>
    '''__BuildControl__control132 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub __BuildControl__control132(ByVal __ctrl As Global.Telerik.Web.UI.PageLayout.LayoutColumnCollection)
        Dim ctrl As Global.Telerik.Web.UI.LayoutColumn
        ctrl = Me.__BuildControl__control133
        __ctrl.Add(ctrl)
    End Sub
    
    '''<summary>
    '''__BuildControl__control131 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control131() As Global.Telerik.Web.UI.LayoutRow
        Dim ctrl As Global.Telerik.Web.UI.LayoutRow
        ctrl = New Global.Telerik.Web.UI.LayoutRow
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.RowType = Global.Telerik.Web.UI.PageLayout.Enums.RowType.Region
        ctrl.WrapperHtmlTag = Global.Telerik.Web.UI.PageLayout.TagName.Div
        ctrl.CssClass = "contentRow"
        Me.__BuildControl__control132(ctrl.Columns)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 33171, 1286, False})
        Return ctrl
    End Function
    
    '''<summary>
    '''__BuildControl__control139 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control139() As Global.System.Web.UI.LiteralControl
        Dim ctrl As Global.System.Web.UI.LiteralControl
        ctrl = New Global.System.Web.UI.LiteralControl
        ctrl.Text = vbCrLf & Space(84) & "<label for=""rtbFloorThickness"" class=""Label_Default"">" & _
            vbCrLf & Space(88) & "Floor Thickness Between Floors (in inches, best estimate)</label>" & _
            vbCrLf & Space(84)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 34845, 380, True})
        Return ctrl
    End Function
    
    '''<summary>
    '''__BuildControlrtbFloorThickness control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControlrtbFloorThickness() As Global.Telerik.Web.UI.RadTextBox
        Dim ctrl As Global.Telerik.Web.UI.RadTextBox
        ctrl = New Global.Telerik.Web.UI.RadTextBox
        Me.rtbFloorThickness = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "rtbFloorThickness"
        ctrl.Width = New Global.System.Web.UI.WebControls.Unit(100!, Global.System.Web.UI.WebControls.UnitType.Percentage)
        ctrl.MaxLength = 50
        ctrl.CssClass = "Input_Default"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 35225, 307, False})
        Return ctrl
    End Function
    
    '''<summary>
    '''__BuildControl__control140 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control140() As Global.System.Web.UI.LiteralControl
        Dim ctrl As Global.System.Web.UI.LiteralControl
        ctrl = New Global.System.Web.UI.LiteralControl
        ctrl.Text = vbCrLf & Space(80)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 35532, 82, True})
        Return ctrl
    End Function
    
    '''<summary>
    '''__BuildControl__control138 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control138() As Global.Telerik.Web.UI.LayoutColumn
        Dim ctrl As Global.Telerik.Web.UI.LayoutColumn
        ctrl = New Global.Telerik.Web.UI.LayoutColumn
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.Span = 12
        ctrl.SpanXs = 12
        ctrl.CssClass = "contentColumn"
        Dim contents As Global.System.Web.UI.IParserAccessor = CType(ctrl,Global.System.Web.UI.IParserAccessor)
        contents.AddParsedSubObject(Me.__BuildControl__control139)
        contents.AddParsedSubObject(Me.__BuildControlrtbFloorThickness)
        contents.AddParsedSubObject(Me.__BuildControl__control140)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 34776, 861, False})
        Return ctrl
    End Function
    
    '''<summary>
    '''__BuildControl__control137 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub __BuildControl__control137(ByVal __ctrl As Global.Telerik.Web.UI.PageLayout.LayoutColumnCollection)
        Dim ctrl As Global.Telerik.Web.UI.LayoutColumn
        ctrl = Me.__BuildControl__control138
        __ctrl.Add(ctrl)
    End Sub
    
    '''<summary>
    '''__BuildControl__control136 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control136() As Global.Telerik.Web.UI.LayoutRow
        Dim ctrl As Global.Telerik.Web.UI.LayoutRow
        ctrl = New Global.Telerik.Web.UI.LayoutRow
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.RowType = Global.Telerik.Web.UI.PageLayout.Enums.RowType.Region
        ctrl.WrapperHtmlTag = Global.Telerik.Web.UI.PageLayout.TagName.Div
        ctrl.CssClass = "contentRow"
        Me.__BuildControl__control137(ctrl.Columns)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 34531, 1288, False})
        Return ctrl
    End Function
    
    '''<summary>
    '''__BuildControl__control144 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control144() As Global.System.Web.UI.LiteralControl
        Dim ctrl As Global.System.Web.UI.LiteralControl
        ctrl = New Global.System.Web.UI.LiteralControl
        ctrl.Text = vbCrLf & Space(84) & "<label for=""rcbLanding"" class=""Label_Default"">" & _
            vbCrLf & Space(88) & "Describe Floor & Landing Set Up</label>" & _
            vbCrLf & Space(84)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 36207, 347, True})
        Return ctrl
    End Function
    
    '''<summary>
    '''__BuildControlrcbLanding control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControlrcbLanding() As Global.Telerik.Web.UI.RadComboBox
        Dim ctrl As Global.Telerik.Web.UI.RadComboBox
        ctrl = New Global.Telerik.Web.UI.RadComboBox
        Me.rcbLanding = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "rcbLanding"
        ctrl.Width = New Global.System.Web.UI.WebControls.Unit(100!, Global.System.Web.UI.WebControls.UnitType.Percentage)
        ctrl.EmptyMessage = "Select One"
        ctrl.CssClass = "RadComboBox_Default"
        ctrl.DataSourceID = "SqlDataSourceLanding"
        ctrl.DataTextField = "Description"
        ctrl.DataValueField = "Code"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 36554, 494, False})
        Return ctrl
    End Function
    
    '''<summary>
    '''__BuildControl__control145 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control145() As Global.System.Web.UI.LiteralControl
        Dim ctrl As Global.System.Web.UI.LiteralControl
        ctrl = New Global.System.Web.UI.LiteralControl
        ctrl.Text = vbCrLf & Space(80)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 37048, 82, True})
        Return ctrl
    End Function
    
    '''<summary>
    '''__BuildControl__control143 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control143() As Global.Telerik.Web.UI.LayoutColumn
        Dim ctrl As Global.Telerik.Web.UI.LayoutColumn
        ctrl = New Global.Telerik.Web.UI.LayoutColumn
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.Span = 12
        ctrl.SpanXs = 12
        ctrl.CssClass = "contentColumn"
        Dim contents As Global.System.Web.UI.IParserAccessor = CType(ctrl,Global.System.Web.UI.IParserAccessor)
        contents.AddParsedSubObject(Me.__BuildControl__control144)
        contents.AddParsedSubObject(Me.__BuildControlrcbLanding)
        contents.AddParsedSubObject(Me.__BuildControl__control145)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 36138, 1015, False})
        Return ctrl
    End Function
    
    '''<summary>
    '''__BuildControl__control142 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub __BuildControl__control142(ByVal __ctrl As Global.Telerik.Web.UI.PageLayout.LayoutColumnCollection)
        Dim ctrl As Global.Telerik.Web.UI.LayoutColumn
        ctrl = Me.__BuildControl__control143
        __ctrl.Add(ctrl)
    End Sub
    
    '''<summary>
    '''__BuildControl__control141 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control141() As Global.Telerik.Web.UI.LayoutRow
        Dim ctrl As Global.Telerik.Web.UI.LayoutRow
        ctrl = New Global.Telerik.Web.UI.LayoutRow
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.RowType = Global.Telerik.Web.UI.PageLayout.Enums.RowType.Region
        ctrl.WrapperHtmlTag = Global.Telerik.Web.UI.PageLayout.TagName.Div
        ctrl.CssClass = "contentRow"
        Me.__BuildControl__control142(ctrl.Columns)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 35893, 1442, False})
        Return ctrl
    End Function
    
    '''<summary>
    '''__BuildControl__control149 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control149() As Global.System.Web.UI.LiteralControl
        Dim ctrl As Global.System.Web.UI.LiteralControl
        ctrl = New Global.System.Web.UI.LiteralControl
        ctrl.Text = vbCrLf & Space(84) & "<label for=""rcbInstallationArea"" class=""Label_Default"">" & _
            vbCrLf & Space(88) & "Describe Installation Area</label>" & _
            vbCrLf & Space(84)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 37723, 351, True})
        Return ctrl
    End Function
    
    '''<summary>
    '''__BuildControlrcbInstallationArea control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControlrcbInstallationArea() As Global.Telerik.Web.UI.RadComboBox
        Dim ctrl As Global.Telerik.Web.UI.RadComboBox
        ctrl = New Global.Telerik.Web.UI.RadComboBox
        Me.rcbInstallationArea = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "rcbInstallationArea"
        ctrl.Width = New Global.System.Web.UI.WebControls.Unit(100!, Global.System.Web.UI.WebControls.UnitType.Percentage)
        ctrl.EmptyMessage = "Select One"
        ctrl.CssClass = "RadComboBox_Default"
        ctrl.DataSourceID = "SqlDataSourceInstallationArea"
        ctrl.DataTextField = "Description"
        ctrl.DataValueField = "Code"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 38074, 512, False})
        Return ctrl
    End Function
    
    '''<summary>
    '''__BuildControl__control150 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control150() As Global.System.Web.UI.LiteralControl
        Dim ctrl As Global.System.Web.UI.LiteralControl
        ctrl = New Global.System.Web.UI.LiteralControl
        ctrl.Text = vbCrLf & Space(80)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 38586, 82, True})
        Return ctrl
    End Function
    
    '''<summary>
    '''__BuildControl__control148 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control148() As Global.Telerik.Web.UI.LayoutColumn
        Dim ctrl As Global.Telerik.Web.UI.LayoutColumn
        ctrl = New Global.Telerik.Web.UI.LayoutColumn
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.Span = 12
        ctrl.SpanXs = 12
        ctrl.CssClass = "contentColumn"
        Dim contents As Global.System.Web.UI.IParserAccessor = CType(ctrl,Global.System.Web.UI.IParserAccessor)
        contents.AddParsedSubObject(Me.__BuildControl__control149)
        contents.AddParsedSubObject(Me.__BuildControlrcbInstallationArea)
        contents.AddParsedSubObject(Me.__BuildControl__control150)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 37654, 1037, False})
        Return ctrl
    End Function
    
End Class
End Namespace
