Option Strict On
Option Explicit On


Namespace ASP
Partial Public Class requestcustomform_aspx
    Inherits Global.RequestCustomForm

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControlrcbElevatorType() As Global.Telerik.Web.UI.RadComboBox
        Dim __ctrl As Global.Telerik.Web.UI.RadComboBox
        __ctrl = New Global.Telerik.Web.UI.RadComboBox()
        Me.rcbElevatorType = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "rcbElevatorType"
        __ctrl.Width = New Global.System.Web.UI.WebControls.Unit(100.0R, Global.System.Web.UI.WebControls.UnitType.Percentage)
        __ctrl.EmptyMessage = "Select One"
        __ctrl.CssClass = "RadComboBox_Default"
        __ctrl.DropDownAutoWidth = Global.Telerik.Web.UI.RadComboBoxDropDownAutoWidth.Enabled
        __ctrl.DataSourceID = "SqlDataSourceElevatorType"
        __ctrl.DataTextField = "Description"
        __ctrl.DataValueField = "Code"
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 21981, 448, False})
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control92() As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl
        __ctrl = New Global.System.Web.UI.LiteralControl("" & vbCrLf & "                                                    ")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 22429, 54, True})
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control90() As Global.Telerik.Web.UI.LayoutColumn
        Dim __ctrl As Global.Telerik.Web.UI.LayoutColumn
        __ctrl = New Global.Telerik.Web.UI.LayoutColumn()
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.Span = 6
        __ctrl.SpanXs = 12
        __ctrl.CssClass = "contentColumn"
        Dim __ctrl1 As Global.System.Web.UI.LiteralControl = Me.__BuildControl__control91()
        Dim __ctrl2 As Global.Telerik.Web.UI.RadComboBox
        Dim __ctrl3 As Global.System.Web.UI.LiteralControl
        Dim __parser As Global.System.Web.UI.IParserAccessor = CType(__ctrl, Global.System.Web.UI.IParserAccessor)
        __parser.AddParsedSubObject(__ctrl1)
        __ctrl2 = Me.__BuildControlrcbElevatorType()
        __parser.AddParsedSubObject(__ctrl2)
        __ctrl3 = Me.__BuildControl__control92()
        __parser.AddParsedSubObject(__ctrl3)
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 21663, 843, False})
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control94() As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl
        __ctrl = New Global.System.Web.UI.LiteralControl("" & vbCrLf & "                                                        <label for=""rcbBuildingType"" class=""Label_Default"">" & vbCrLf & "                                                            Building Type</label>" & vbCrLf & "                                                        ")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 22628, 250, True})
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControlrcbBuildingType() As Global.Telerik.Web.UI.RadComboBox
        Dim __ctrl As Global.Telerik.Web.UI.RadComboBox
        __ctrl = New Global.Telerik.Web.UI.RadComboBox()
        Me.rcbBuildingType = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "rcbBuildingType"
        __ctrl.Width = New Global.System.Web.UI.WebControls.Unit(100.0R, Global.System.Web.UI.WebControls.UnitType.Percentage)
        __ctrl.EmptyMessage = "Select One"
        __ctrl.CssClass = "RadComboBox_Default"
        __ctrl.DropDownAutoWidth = Global.Telerik.Web.UI.RadComboBoxDropDownAutoWidth.Enabled
        __ctrl.DataSourceID = "SqlDataSourceBuildingType"
        __ctrl.DataTextField = "Description"
        __ctrl.DataValueField = "Code"
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 22878, 448, False})
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control95() As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl
        __ctrl = New Global.System.Web.UI.LiteralControl("" & vbCrLf & "                                                    ")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 23326, 54, True})
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control93() As Global.Telerik.Web.UI.LayoutColumn
        Dim __ctrl As Global.Telerik.Web.UI.LayoutColumn
        __ctrl = New Global.Telerik.Web.UI.LayoutColumn()
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.Span = 6
        __ctrl.SpanXs = 12
        __ctrl.CssClass = "contentColumn"
        Dim __ctrl1 As Global.System.Web.UI.LiteralControl = Me.__BuildControl__control94()
        Dim __ctrl2 As Global.Telerik.Web.UI.RadComboBox
        Dim __ctrl3 As Global.System.Web.UI.LiteralControl
        Dim __parser As Global.System.Web.UI.IParserAccessor = CType(__ctrl, Global.System.Web.UI.IParserAccessor)
        __parser.AddParsedSubObject(__ctrl1)
        __ctrl2 = Me.__BuildControlrcbBuildingType()
        __parser.AddParsedSubObject(__ctrl2)
        __ctrl3 = Me.__BuildControl__control95()
        __parser.AddParsedSubObject(__ctrl3)
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 22560, 843, False})
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub __BuildControl__control89(ByVal __ctrl As Global.Telerik.Web.UI.PageLayout.LayoutColumnCollection)
        Dim __ctrl1 As Global.Telerik.Web.UI.LayoutColumn = Me.__BuildControl__control90()
        __ctrl.Add(__ctrl1)
        Dim __ctrl2 As Global.Telerik.Web.UI.LayoutColumn = Me.__BuildControl__control93()
        __ctrl.Add(__ctrl2)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control88() As Global.Telerik.Web.UI.LayoutRow
        Dim __ctrl As Global.Telerik.Web.UI.LayoutRow
        __ctrl = New Global.Telerik.Web.UI.LayoutRow()
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.RowType = Global.Telerik.Web.UI.PageLayout.Enums.RowType.Region
        __ctrl.WrapperHtmlTag = Global.Telerik.Web.UI.PageLayout.TagName.Div
        __ctrl.CssClass = "contentRow"
        Me.__BuildControl__control89(__ctrl.Columns)
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 21474, 2055, False})
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control99() As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl
        __ctrl = New Global.System.Web.UI.LiteralControl("" & vbCrLf & "                                                        <label for=""rtbJobCity"" class=""Label_Required"">" & vbCrLf & "                                                            Job City*</label>" & vbCrLf & "                                                        ")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 23832, 242, True})
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControlrfvJobCity() As Global.System.Web.UI.WebControls.RequiredFieldValidator
        Dim __ctrl As Global.System.Web.UI.WebControls.RequiredFieldValidator
        __ctrl = New Global.System.Web.UI.WebControls.RequiredFieldValidator()
        Me.rfvJobCity = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "rfvJobCity"
        __ctrl.ControlToValidate = "rtbJobCity"
        __ctrl.ErrorMessage = "Please enter job city."
        __ctrl.Text = "[Required]"
        __ctrl.Display = Global.System.Web.UI.WebControls.ValidatorDisplay.Static
        __ctrl.CssClass = "Validation_Label"
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 24074, 281, False})
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control100() As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl
        __ctrl = New Global.System.Web.UI.LiteralControl("" & vbCrLf & "                                                        ")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 24355, 58, True})
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControlrtbJobCity() As Global.Telerik.Web.UI.RadTextBox
        Dim __ctrl As Global.Telerik.Web.UI.RadTextBox
        __ctrl = New Global.Telerik.Web.UI.RadTextBox()
        Me.rtbJobCity = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "rtbJobCity"
        __ctrl.Width = New Global.System.Web.UI.WebControls.Unit(100.0R, Global.System.Web.UI.WebControls.UnitType.Percentage)
        __ctrl.MaxLength = 50
        __ctrl.CssClass = "Input_Required"
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 24413, 184, False})
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control101() As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl
        __ctrl = New Global.System.Web.UI.LiteralControl("" & vbCrLf & "                                                    ")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 24597, 54, True})
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control98() As Global.Telerik.Web.UI.LayoutColumn
        Dim __ctrl As Global.Telerik.Web.UI.LayoutColumn
        __ctrl = New Global.Telerik.Web.UI.LayoutColumn()
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.Span = 6
        __ctrl.SpanXs = 12
        __ctrl.CssClass = "contentColumn"
        Dim __ctrl1 As Global.System.Web.UI.LiteralControl = Me.__BuildControl__control99()
        Dim __ctrl2 As Global.System.Web.UI.WebControls.RequiredFieldValidator
        Dim __ctrl3 As Global.System.Web.UI.LiteralControl
        Dim __ctrl4 As Global.Telerik.Web.UI.RadTextBox
        Dim __ctrl5 As Global.System.Web.UI.LiteralControl
        Dim __parser As Global.System.Web.UI.IParserAccessor = CType(__ctrl, Global.System.Web.UI.IParserAccessor)
        __parser.AddParsedSubObject(__ctrl1)
        __ctrl2 = Me.__BuildControlrfvJobCity()
        __parser.AddParsedSubObject(__ctrl2)
        __ctrl3 = Me.__BuildControl__control100()
        __parser.AddParsedSubObject(__ctrl3)
        __ctrl4 = Me.__BuildControlrtbJobCity()
        __parser.AddParsedSubObject(__ctrl4)
        __ctrl5 = Me.__BuildControl__control101()
        __parser.AddParsedSubObject(__ctrl5)
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 23764, 910, False})
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control103() As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl
        __ctrl = New Global.System.Web.UI.LiteralControl("" & vbCrLf & "                                                        <label for=""rcbJobState"" class=""Label_Required"">" & vbCrLf & "                                                            Job State*</label>" & vbCrLf & "                                                        ")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 24796, 244, True})
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControlrfvJobState() As Global.System.Web.UI.WebControls.RequiredFieldValidator
        Dim __ctrl As Global.System.Web.UI.WebControls.RequiredFieldValidator
        __ctrl = New Global.System.Web.UI.WebControls.RequiredFieldValidator()
        Me.rfvJobState = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "rfvJobState"
        __ctrl.ControlToValidate = "rcbJobState"
        __ctrl.ErrorMessage = "Please enter job state."
        __ctrl.Text = "[Required]"
        __ctrl.Display = Global.System.Web.UI.WebControls.ValidatorDisplay.Static
        __ctrl.CssClass = "Validation_Label"
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 25040, 284, False})
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control104() As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl
        __ctrl = New Global.System.Web.UI.LiteralControl("" & vbCrLf & "                                                        ")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 25324, 58, True})
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControlrcbJobState() As Global.Telerik.Web.UI.RadComboBox
        Dim __ctrl As Global.Telerik.Web.UI.RadComboBox
        __ctrl = New Global.Telerik.Web.UI.RadComboBox()
        Me.rcbJobState = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "rcbJobState"
        __ctrl.Width = New Global.System.Web.UI.WebControls.Unit(100.0R, Global.System.Web.UI.WebControls.UnitType.Percentage)
        __ctrl.DataSourceID = "SqlDataSourceState"
        __ctrl.CssClass = "RadComboBox_Required"
        __ctrl.DataTextField = "Description"
        __ctrl.DataValueField = "Code"
        __ctrl.EmptyMessage = "Select One"
        __ctrl.DropDownAutoWidth = Global.Telerik.Web.UI.RadComboBoxDropDownAutoWidth.Enabled
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 25382, 438, False})
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control105() As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl
        __ctrl = New Global.System.Web.UI.LiteralControl("" & vbCrLf & "                                                    ")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 25820, 54, True})
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control102() As Global.Telerik.Web.UI.LayoutColumn
        Dim __ctrl As Global.Telerik.Web.UI.LayoutColumn
        __ctrl = New Global.Telerik.Web.UI.LayoutColumn()
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.Span = 6
        __ctrl.SpanXs = 12
        __ctrl.CssClass = "contentColumn"
        Dim __ctrl1 As Global.System.Web.UI.LiteralControl = Me.__BuildControl__control103()
        Dim __ctrl2 As Global.System.Web.UI.WebControls.RequiredFieldValidator
        Dim __ctrl3 As Global.System.Web.UI.LiteralControl
        Dim __ctrl4 As Global.Telerik.Web.UI.RadComboBox
        Dim __ctrl5 As Global.System.Web.UI.LiteralControl
        Dim __parser As Global.System.Web.UI.IParserAccessor = CType(__ctrl, Global.System.Web.UI.IParserAccessor)
        __parser.AddParsedSubObject(__ctrl1)
        __ctrl2 = Me.__BuildControlrfvJobState()
        __parser.AddParsedSubObject(__ctrl2)
        __ctrl3 = Me.__BuildControl__control104()
        __parser.AddParsedSubObject(__ctrl3)
        __ctrl4 = Me.__BuildControlrcbJobState()
        __parser.AddParsedSubObject(__ctrl4)
        __ctrl5 = Me.__BuildControl__control105()
        __parser.AddParsedSubObject(__ctrl5)
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 24728, 1169, False})
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub __BuildControl__control97(ByVal __ctrl As Global.Telerik.Web.UI.PageLayout.LayoutColumnCollection)
        Dim __ctrl1 As Global.Telerik.Web.UI.LayoutColumn = Me.__BuildControl__control98()
        __ctrl.Add(__ctrl1)
        Dim __ctrl2 As Global.Telerik.Web.UI.LayoutColumn = Me.__BuildControl__control102()
        __ctrl.Add(__ctrl2)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control96() As Global.Telerik.Web.UI.LayoutRow
        Dim __ctrl As Global.Telerik.Web.UI.LayoutRow
        __ctrl = New Global.Telerik.Web.UI.LayoutRow()
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.RowType = Global.Telerik.Web.UI.PageLayout.Enums.RowType.Region
        __ctrl.WrapperHtmlTag = Global.Telerik.Web.UI.PageLayout.TagName.Div
        __ctrl.CssClass = "contentRow"
        Me.__BuildControl__control97(__ctrl.Columns)
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 23575, 2448, False})
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control108() As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl
        __ctrl = New Global.System.Web.UI.LiteralControl("" & vbCrLf & "                                                        <div class=""Div_ElevatorInfo"">" & vbCrLf & "                                                            ")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 26310, 150, True})
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control115() As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl
        __ctrl = New Global.System.Web.UI.LiteralControl("" & vbCrLf & "                                                                                    <label for=""rcbElevatorStops"" class=""Label_Required"">" & vbCrLf & "                                                                                        Number of Elevator Stops (any floor used for entry or exit)*</label>" & vbCrLf & "                                                                                    ")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 27119, 383, True})
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControlrfvElevatorStops() As Global.System.Web.UI.WebControls.RequiredFieldValidator
        Dim __ctrl As Global.System.Web.UI.WebControls.RequiredFieldValidator
        __ctrl = New Global.System.Web.UI.WebControls.RequiredFieldValidator()
        Me.rfvElevatorStops = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "rfvElevatorStops"
        __ctrl.ControlToValidate = "rcbElevatorStops"
        __ctrl.ErrorMessage = "Please enter number of elevator stops."
        __ctrl.Text = "[Required]"
        __ctrl.Display = Global.System.Web.UI.WebControls.ValidatorDisplay.Static
        __ctrl.CssClass = "Validation_Label"
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 27502, 426, False})
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control116() As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl
        __ctrl = New Global.System.Web.UI.LiteralControl("" & vbCrLf & "                                                                                    ")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 27928, 86, True})
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControlrcbElevatorStops() As Global.Telerik.Web.UI.RadComboBox
        Dim __ctrl As Global.Telerik.Web.UI.RadComboBox
        __ctrl = New Global.Telerik.Web.UI.RadComboBox()
        Me.rcbElevatorStops = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "rcbElevatorStops"
        __ctrl.Width = New Global.System.Web.UI.WebControls.Unit(100.0R, Global.System.Web.UI.WebControls.UnitType.Percentage)
        __ctrl.EmptyMessage = "Select One"
        __ctrl.CssClass = "RadComboBox_Required"
        __ctrl.DropDownAutoWidth = Global.Telerik.Web.UI.RadComboBoxDropDownAutoWidth.Enabled
        __ctrl.OnClientSelectedIndexChanged = "StopsSelected"
        __ctrl.DataSourceID = "SqlDataSourceElevatorStops"
        __ctrl.DataTextField = "Description"
        __ctrl.DataValueField = "Code"
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 28014, 580, False})
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control117() As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl
        __ctrl = New Global.System.Web.UI.LiteralControl("" & vbCrLf & "                                                                                ")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 28594, 82, True})
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control114() As Global.Telerik.Web.UI.LayoutColumn
        Dim __ctrl As Global.Telerik.Web.UI.LayoutColumn
        __ctrl = New Global.Telerik.Web.UI.LayoutColumn()
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.Span = 6
        __ctrl.SpanXs = 12
        __ctrl.CssClass = "contentColumn"
        Dim __ctrl1 As Global.System.Web.UI.LiteralControl = Me.__BuildControl__control115()
        Dim __ctrl2 As Global.System.Web.UI.WebControls.RequiredFieldValidator
        Dim __ctrl3 As Global.System.Web.UI.LiteralControl
        Dim __ctrl4 As Global.Telerik.Web.UI.RadComboBox
        Dim __ctrl5 As Global.System.Web.UI.LiteralControl
        Dim __parser As Global.System.Web.UI.IParserAccessor = CType(__ctrl, Global.System.Web.UI.IParserAccessor)
        __parser.AddParsedSubObject(__ctrl1)
        __ctrl2 = Me.__BuildControlrfvElevatorStops()
        __parser.AddParsedSubObject(__ctrl2)
        __ctrl3 = Me.__BuildControl__control116()
        __parser.AddParsedSubObject(__ctrl3)
        __ctrl4 = Me.__BuildControlrcbElevatorStops()
        __parser.AddParsedSubObject(__ctrl4)
        __ctrl5 = Me.__BuildControl__control117()
        __parser.AddParsedSubObject(__ctrl5)
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 27051, 1648, False})
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub __BuildControl__control113(ByVal __ctrl As Global.Telerik.Web.UI.PageLayout.LayoutColumnCollection)
        Dim __ctrl1 As Global.Telerik.Web.UI.LayoutColumn = Me.__BuildControl__control114()
        __ctrl.Add(__ctrl1)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control112() As Global.Telerik.Web.UI.LayoutRow
        Dim __ctrl As Global.Telerik.Web.UI.LayoutRow
        __ctrl = New Global.Telerik.Web.UI.LayoutRow()
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.RowType = Global.Telerik.Web.UI.PageLayout.Enums.RowType.Region
        __ctrl.WrapperHtmlTag = Global.Telerik.Web.UI.PageLayout.TagName.Div
        __ctrl.CssClass = "contentRow"
        Me.__BuildControl__control113(__ctrl.Columns)
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 26806, 2075, False})
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control121() As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl
        __ctrl = New Global.System.Web.UI.LiteralControl("" & vbCrLf & "                                                                                    <label for=""rtbHeightToSecond"" class=""Label_Default"">" & vbCrLf & "                                                                                        Height From 1<sup>st</sup> Floor to 2<sup>nd</sup> Finished Floor (in feet and inches)</label>" & vbCrLf & "                                                                                    ")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 29269, 409, True})
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControlrtbHeightToSecond() As Global.Telerik.Web.UI.RadTextBox
        Dim __ctrl As Global.Telerik.Web.UI.RadTextBox
        __ctrl = New Global.Telerik.Web.UI.RadTextBox()
        Me.rtbHeightToSecond = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "rtbHeightToSecond"
        __ctrl.Width = New Global.System.Web.UI.WebControls.Unit(100.0R, Global.System.Web.UI.WebControls.UnitType.Percentage)
        __ctrl.MaxLength = 50
        __ctrl.CssClass = "Input_Default"
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 29678, 307, False})
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control122() As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl
        __ctrl = New Global.System.Web.UI.LiteralControl("" & vbCrLf & "                                                                                ")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 29985, 82, True})
        Return __ctrl
    End Function

End Class
End Namespace
