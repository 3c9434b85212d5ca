Option Strict On
Option Explicit On

Namespace ASP
Partial Public Class requestcustomform_aspx
    Inherits Global.RequestCustomForm
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControldivValidSetup() As Global.System.Web.UI.HtmlControls.HtmlGenericControl
        Dim __ctrl As Global.System.Web.UI.HtmlControls.HtmlGenericControl
        __ctrl = New Global.System.Web.UI.HtmlControls.HtmlGenericControl("div")
        Me.divValidSetup = __ctrl
        __ctrl.ID = "divValidSetup"
        __ctrl.Visible = true
        Dim __parser As Global.System.Web.UI.IParserAccessor = CType(__ctrl,Global.System.Web.UI.IParserAccessor)
        Dim __tmp1 As Global.System.Web.UI.LiteralControl = Me.__BuildControl__control15
        __parser.AddParsedSubObject(__tmp1)
        Dim __tmp2 As Global.Telerik.Web.UI.RadPageLayout = Me.__BuildControlrplContent
        __parser.AddParsedSubObject(__tmp2)
        Dim __tmp3 As Global.System.Web.UI.LiteralControl = Me.__BuildControl__control182
        __parser.AddParsedSubObject(__tmp3)
        Dim __tmp4 As Global.System.Web.UI.WebControls.SqlDataSource = Me.__BuildControlSqlDataSourceState
        __parser.AddParsedSubObject(__tmp4)
        Dim __tmp5 As Global.System.Web.UI.LiteralControl = Me.__BuildControl__control183
        __parser.AddParsedSubObject(__tmp5)
        Dim __tmp6 As Global.System.Web.UI.WebControls.SqlDataSource = Me.__BuildControlSqlDataSourceCountries
        __parser.AddParsedSubObject(__tmp6)
        Dim __tmp7 As Global.System.Web.UI.LiteralControl = Me.__BuildControl__control184
        __parser.AddParsedSubObject(__tmp7)
        Dim __tmp8 As Global.System.Web.UI.WebControls.SqlDataSource = Me.__BuildControlSqlDataSourceRequiredDate
        __parser.AddParsedSubObject(__tmp8)
        Dim __tmp9 As Global.System.Web.UI.LiteralControl = Me.__BuildControl__control185
        __parser.AddParsedSubObject(__tmp9)
        Dim __tmp10 As Global.System.Web.UI.WebControls.SqlDataSource = Me.__BuildControlSqlDataSourceStructureType
        __parser.AddParsedSubObject(__tmp10)
        Dim __tmp11 As Global.System.Web.UI.LiteralControl = Me.__BuildControl__control186
        __parser.AddParsedSubObject(__tmp11)
        Dim __tmp12 As Global.System.Web.UI.WebControls.SqlDataSource = Me.__BuildControlSqlDataSourceElevatorType
        __parser.AddParsedSubObject(__tmp12)
        Dim __tmp13 As Global.System.Web.UI.LiteralControl = Me.__BuildControl__control187
        __parser.AddParsedSubObject(__tmp13)
        Dim __tmp14 As Global.System.Web.UI.WebControls.SqlDataSource = Me.__BuildControlSqlDataSourceBuildingType
        __parser.AddParsedSubObject(__tmp14)
        Dim __tmp15 As Global.System.Web.UI.LiteralControl = Me.__BuildControl__control188
        __parser.AddParsedSubObject(__tmp15)
        Dim __tmp16 As Global.System.Web.UI.WebControls.SqlDataSource = Me.__BuildControlSqlDataSourceElevatorStops
        __parser.AddParsedSubObject(__tmp16)
        Dim __tmp17 As Global.System.Web.UI.LiteralControl = Me.__BuildControl__control189
        __parser.AddParsedSubObject(__tmp17)
        Dim __tmp18 As Global.System.Web.UI.WebControls.SqlDataSource = Me.__BuildControlSqlDataSourceLanding
        __parser.AddParsedSubObject(__tmp18)
        Dim __tmp19 As Global.System.Web.UI.LiteralControl = Me.__BuildControl__control190
        __parser.AddParsedSubObject(__tmp19)
        Dim __tmp20 As Global.System.Web.UI.WebControls.SqlDataSource = Me.__BuildControlSqlDataSourceInstallationArea
        __parser.AddParsedSubObject(__tmp20)
        Dim __tmp21 As Global.System.Web.UI.LiteralControl = Me.__BuildControl__control191
        __parser.AddParsedSubObject(__tmp21)
        Dim __tmp22 As Global.System.Web.UI.WebControls.SqlDataSource = Me.__BuildControlSqlDataSourceFoundUs
        __parser.AddParsedSubObject(__tmp22)
        Dim __tmp23 As Global.System.Web.UI.LiteralControl = Me.__BuildControl__control192
        __parser.AddParsedSubObject(__tmp23)
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 2532, 45654, False})
        Return __ctrl
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control193() As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl
        __ctrl = New Global.System.Web.UI.LiteralControl(Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "    ")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 48186, 6, True})
        Return __ctrl
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControlformRequest() As Global.System.Web.UI.HtmlControls.HtmlForm
        Dim __ctrl As Global.System.Web.UI.HtmlControls.HtmlForm
        __ctrl = New Global.System.Web.UI.HtmlControls.HtmlForm
        Me.formRequest = __ctrl
        __ctrl.ID = "formRequest"
        Dim __parser As Global.System.Web.UI.IParserAccessor = CType(__ctrl,Global.System.Web.UI.IParserAccessor)
        Dim __tmp1 As Global.System.Web.UI.LiteralControl = Me.__BuildControl__control8
        __parser.AddParsedSubObject(__tmp1)
        Dim __tmp2 As Global.Telerik.Web.UI.RadSkinManager = Me.__BuildControlRadSkinManager1
        __parser.AddParsedSubObject(__tmp2)
        Dim __tmp3 As Global.System.Web.UI.LiteralControl = Me.__BuildControl__control11
        __parser.AddParsedSubObject(__tmp3)
        Dim __tmp4 As Global.Telerik.Web.UI.RadScriptManager = Me.__BuildControlRadScriptManager1
        __parser.AddParsedSubObject(__tmp4)
        Dim __tmp5 As Global.System.Web.UI.LiteralControl = Me.__BuildControl__control12
        __parser.AddParsedSubObject(__tmp5)
        Dim __tmp6 As Global.System.Web.UI.HtmlControls.HtmlGenericControl = Me.__BuildControldivInvalidSetup
        __parser.AddParsedSubObject(__tmp6)
        Dim __tmp7 As Global.System.Web.UI.LiteralControl = Me.__BuildControl__control14
        __parser.AddParsedSubObject(__tmp7)
        Dim __tmp8 As Global.System.Web.UI.HtmlControls.HtmlGenericControl = Me.__BuildControldivValidSetup
        __parser.AddParsedSubObject(__tmp8)
        Dim __tmp9 As Global.System.Web.UI.LiteralControl = Me.__BuildControl__control193
        __parser.AddParsedSubObject(__tmp9)
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 1808, 46391, False})
        Return __ctrl
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control194() As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl
        __ctrl = New Global.System.Web.UI.LiteralControl(Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "</body>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "</html>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 48199, 20, True})
        Return __ctrl
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub __BuildControlTree(ByVal __ctrl As requestcustomform_aspx)
        __ctrl.MaintainScrollPositionOnPostBack = true
        Me.InitializeCulture()
        Dim __parser As Global.System.Web.UI.IParserAccessor = CType(__ctrl,Global.System.Web.UI.IParserAccessor)
        Dim __tmp1 As Global.System.Web.UI.LiteralControl = Me.__BuildControl__control2
        __parser.AddParsedSubObject(__tmp1)
        Dim __tmp2 As Global.System.Web.UI.HtmlControls.HtmlHead = Me.__BuildControl__control3
        __parser.AddParsedSubObject(__tmp2)
        Dim __tmp3 As Global.System.Web.UI.LiteralControl = Me.__BuildControl__control7
        __parser.AddParsedSubObject(__tmp3)
        Dim __tmp4 As Global.System.Web.UI.HtmlControls.HtmlForm = Me.__BuildControlformRequest
        __parser.AddParsedSubObject(__tmp4)
        Dim __tmp5 As Global.System.Web.UI.LiteralControl = Me.__BuildControl__control194
        __parser.AddParsedSubObject(__tmp5)
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize
        Me.SetStringResourcePointer(__stringResource, 0)
        Me.__BuildControlTree(Me)
        Me.AddWrappedFileDependencies(__fileDependencies)
        Me.Request.ValidateInput
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Overrides Function GetTypeHashCode() As Integer
        Return 6865421
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Overrides Sub ProcessRequest(ByVal context As Global.System.Web.HttpContext)
        MyBase.ProcessRequest(context)
    End Sub
End Class
End Namespace
