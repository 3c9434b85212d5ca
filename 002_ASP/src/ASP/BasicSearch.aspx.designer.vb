Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls

Namespace ASP
    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class basicsearch_aspx
        Inherits Global.BasicSearch

        Private Shared __initialized As Boolean

        Private Shared __fileDependencies As Object

        Private Shared __PageInspector_SetTraceDataMethod As System.Reflection.MethodInfo = __PageInspector_LoadHelper("SetTraceData")

        <DebuggerNonUserCode()>
        Public Sub New()
            MyBase.New()
            Me.AppRelativeVirtualPath = "~/BasicSearch.aspx"
            If Not __initialized Then
                Dim dependencies As String() = New String(1) {}
                dependencies(0) = "~/BasicSearch.aspx"
                dependencies(1) = "~/BasicSearch.aspx.vb"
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

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control2() As LiteralControl
            Dim ctrl As LiteralControl = New LiteralControl(vbCrLf & "<!DOCTYPE HTML PUBLIC ""-//W3C//DTD HTML 4.0 Transitional//EN"">" & vbCrLf &
                "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf &
                vbTab & "<head>" & vbCrLf &
                vbTab & vbTab)
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 102, 122, True})
            Return ctrl
        End Function

        Private Shared Function __PageInspector_LoadHelper(ByVal helperName As String) As System.Reflection.MethodInfo
            Dim helperType As Type = Type.GetType("Microsoft.VisualStudio.Web.PageInspector.Runtime.WebForms.TraceHelpers, Microsoft.VisualStudio.Web.PageInspector.Tracing, Version=15.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", False, False)
            If Not helperType Is Nothing Then
                Return helperType.GetMethod(helperName)
            Else
                Return Nothing
            End If
        End Function

        Private Sub __PageInspector_SetTraceData(ByVal parameters As Object())
            If Not __PageInspector_SetTraceDataMethod Is Nothing Then
                __PageInspector_SetTraceDataMethod.Invoke(Nothing, parameters)
            End If
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control3() As LiteralControl
            Dim ctrl As LiteralControl = New LiteralControl("Basic Search")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 257, 12, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltitle() As HtmlGenericControl
            Dim ctrl As HtmlGenericControl = New HtmlGenericControl("title")
            Me.title = ctrl
            ctrl.ID = "title"
            Dim parser As IParserAccessor = CType(ctrl, IParserAccessor)
            parser.AddParsedSubObject(Me.__BuildControl__control3())
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 224, 53, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control4() As LiteralControl
            Dim ctrl As LiteralControl = New LiteralControl(vbCrLf &
                vbTab & vbTab & "<meta content=""Microsoft Visual Studio .NET 7.1"" name=""GENERATOR""/>" & vbCrLf &
                vbTab & vbTab & "<meta content=""Visual Basic .NET 7.1"" name=""CODE_LANGUAGE""/>" & vbCrLf &
                vbTab & vbTab & "<meta content=""JavaScript"" name=""vs_defaultClientScript""/>" & vbCrLf &
                vbTab & vbTab & "<meta content=""http://schemas.microsoft.com/intellisense/ie5"" name=""vs_targetSchema""/>" & vbCrLf &
                vbTab & vbTab & "<link title=""ElriVia"" href=""ValroRix.css"" type=""text/css"" rel=""stylesheet""/>" & vbCrLf &
                vbTab & vbTab & "<meta http-equiv=""Pragma"" content=""no-cache""/>" & vbCrLf &
                vbTab & vbTab & "<meta http-equiv=""Expires"" content=""-1""/>" & vbCrLf &
                vbTab & "</head>" & vbCrLf &
                vbTab & "<body >" & vbCrLf &
                vbTab & vbTab)
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 277, 492, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control5() As LiteralControl
            Dim ctrl As LiteralControl = New LiteralControl(vbCrLf &
                vbTab & vbTab & vbTab & "<table cellspacing=""2"" cellpadding=""1"" border=""0"" width=""100%"">" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "<td></td>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "<td><b>Enter Search Criteria</b></td></tr>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "<td></td>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "<TD>")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 815, 180, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control6() As LiteralControl
            Dim ctrl As LiteralControl = New LiteralControl("Errors will appear here")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 1113, 23, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControllblErrors() As Label
            Dim ctrl As Label = New Label()
            Me.lblErrors = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "lblErrors"
            ctrl.Font.Bold = True
            ctrl.ForeColor = System.Drawing.Color.Red
            ctrl.Font.Size = FontUnit.Smaller
            ctrl.Visible = False
            Dim parser As IParserAccessor = CType(ctrl, IParserAccessor)
            parser.AddParsedSubObject(Me.__BuildControl__control6())
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 995, 153, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control7() As LiteralControl
            Dim ctrl As LiteralControl = New LiteralControl("</TD>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "<td class=""RforWtext"" align=""right"">Contact ID</td>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "<td>")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 1148, 95, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtbContactID() As TextBox
            Dim ctrl As TextBox = New TextBox()
            Me.txtbContactID = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "txtbContactID"
            ctrl.Width = New Unit(120.0R, UnitType.Pixel)
            ctrl.MaxLength = 10
            ctrl.CssClass = "ValroRixTextBox"
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 1243, 112, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control8() As LiteralControl
            Dim ctrl As LiteralControl = New LiteralControl("</td>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "<td>")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 1355, 16, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlrngtxtbContactID() As RangeValidator
            Dim ctrl As RangeValidator = New RangeValidator()
            Me.rngtxtbContactID = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "rngtxtbContactID"
            ctrl.CssClass = "ValroRixText"
            ctrl.ErrorMessage = "Please enter a valid Contact ID."
            ctrl.ControlToValidate = "txtbContactID"
            ctrl.Display = ValidatorDisplay.None
            ctrl.Type = ValidationDataType.Integer
            ctrl.MaximumValue = "2147483647"
            ctrl.MinimumValue = "0"
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 1371, 262, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control9() As LiteralControl
            Dim ctrl As LiteralControl = New LiteralControl("</td>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "<td class=""RforWtext"" align=""right"">Contact Type</td>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "<td>")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 1633, 97, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtbContactType() As TextBox
            Dim ctrl As TextBox = New TextBox()
            Me.txtbContactType = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "txtbContactType"
            ctrl.Width = New Unit(120.0R, UnitType.Pixel)
            ctrl.MaxLength = 5
            ctrl.CssClass = "ValroRixTextBox"
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 1730, 113, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlibtnLookupContactType() As HtmlImage
            Dim ctrl As HtmlImage = New HtmlImage()
            Me.ibtnLookupContactType = ctrl
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "rforwtextbox")
            ctrl.Alt = "ContactType"
            ctrl.ID = "ibtnLookupContactType"
            CType(ctrl, IAttributeAccessor).SetAttribute("title", "Lookup Contact Type")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "BORDER-TOP-STYLE: none; BORDER-RIGHT-STYLE: none; BORDER-LEFT-STYLE: none; BACKGROUND-COLOR: #f0f8ff; BORDER-BOTTOM-STYLE: none")
            CType(ctrl, IAttributeAccessor).SetAttribute("onclick", "openLookupDialog(Form1.txtbContactType, 'TableNumber=64&Col_ID=18', 'dialogHeight: 600px; dialogWidth: 400px;');")
            ctrl.Src = "Images\lookup.gif"
            ctrl.Align = "middle"
            CType(ctrl, IAttributeAccessor).SetAttribute("name", "ibtnLookupcontacttype")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 1843, 462, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control10() As LiteralControl
            Dim ctrl As LiteralControl = New LiteralControl("</td>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "<td>")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 2305, 16, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlregtxtbContactType() As RegularExpressionValidator
            Dim ctrl As RegularExpressionValidator = New RegularExpressionValidator()
            Me.regtxtbContactType = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "regtxtbContactType"
            ctrl.CssClass = "ValroRixText"
            ctrl.ValidationExpression = "^[A-Za-z0-9._%\-\s\,;#]{1,5}"
            ctrl.ErrorMessage = "Please enter only alphanumeric characters Contact Type field."
            ctrl.ControlToValidate = "txtbContactType"
            ctrl.Display = ValidatorDisplay.None
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 2321, 321, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control11() As LiteralControl
            Dim ctrl As LiteralControl = New LiteralControl("</td>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<TR>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "<TD class=""RforWtext"" align=""right"">First Name</TD>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "<TD>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 2642, 103, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtbFirstName() As TextBox
            Dim ctrl As TextBox = New TextBox()
            Me.txtbFirstName = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "txtbFirstName"
            ctrl.Width = New Unit(200.0R, UnitType.Pixel)
            ctrl.MaxLength = 30
            ctrl.CssClass = "ValroRixTextBox"
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 2745, 112, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control12() As LiteralControl
            Dim ctrl As LiteralControl = New LiteralControl("&nbsp;" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 2857, 14, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlchkbFirstNameSoundex() As CheckBox
            Dim ctrl As CheckBox = New CheckBox()
            Me.chkbFirstNameSoundex = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "chkbFirstNameSoundex"
            ctrl.Text = "Phonetic"
            ctrl.CssClass = "ValroRixText"
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 2871, 107, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control13() As LiteralControl
            Dim ctrl As LiteralControl = New LiteralControl("</TD>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "<TD>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 2978, 24, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlRegtxtbFirstName() As RegularExpressionValidator
            Dim ctrl As RegularExpressionValidator = New RegularExpressionValidator()
            Me.RegtxtbFirstName = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "RegtxtbFirstName"
            ctrl.ValidationExpression = "^[A-Za-z0-9._%\-\s\,;#]{1,30}"
            ctrl.ErrorMessage = "Please enter only alphanumeric characters in the First Name field."
            ctrl.CssClass = "ValroRixText"
            ctrl.ControlToValidate = "txtbFirstName"
            ctrl.Display = ValidatorDisplay.None
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3002, 315, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control14() As LiteralControl
            Dim ctrl As LiteralControl = New LiteralControl("</TD>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "</TR>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<TR>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "<TD class=""RforWtext"" align=""right"">Last Name</TD>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "<TD>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3317, 102, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtbLastName() As TextBox
            Dim ctrl As TextBox = New TextBox()
            Me.txtbLastName = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "txtbLastName"
            ctrl.Width = New Unit(200.0R, UnitType.Pixel)
            ctrl.MaxLength = 30
            ctrl.CssClass = "ValroRixTextBox"
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3419, 111, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control15() As LiteralControl
            Dim ctrl As LiteralControl = New LiteralControl("&nbsp;" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3530, 14, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlchkbLastNameSoundex() As CheckBox
            Dim ctrl As CheckBox = New CheckBox()
            Me.chkbLastNameSoundex = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "chkbLastNameSoundex"
            ctrl.Text = "Phonetic"
            ctrl.CssClass = "ValroRixText"
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3544, 106, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control16() As LiteralControl
            Dim ctrl As LiteralControl = New LiteralControl("</TD>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "<TD>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3650, 24, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlRegtxtbLastName() As RegularExpressionValidator
            Dim ctrl As RegularExpressionValidator = New RegularExpressionValidator()
            Me.RegtxtbLastName = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "RegtxtbLastName"
            ctrl.ValidationExpression = "^[A-Za-z0-9._%\-\s\,;#]{1,30}"
            ctrl.ErrorMessage = "Please enter only alphanumeric characters in the Last Name field."
            ctrl.CssClass = "ValroRixText"
            ctrl.ControlToValidate = "txtbLastName"
            ctrl.Display = ValidatorDisplay.None
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3674, 312, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control17() As LiteralControl
            Dim ctrl As LiteralControl = New LiteralControl("</TD>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "</TR>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<TR>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "<TD class=""RforWtext"" align=""right"">Company Name</TD>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "<TD>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3986, 105, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtbCompanyName() As TextBox
            Dim ctrl As TextBox = New TextBox()
            Me.txtbCompanyName = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "txtbCompanyName"
            ctrl.Width = New Unit(300.0R, UnitType.Pixel)
            ctrl.MaxLength = 100
            ctrl.CssClass = "ValroRixTextBox"
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4091, 115, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control18() As LiteralControl
            Dim ctrl As LiteralControl = New LiteralControl("&nbsp;" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4206, 14, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlchkbCompanyNameSoundex() As CheckBox
            Dim ctrl As CheckBox = New CheckBox()
            Me.chkbCompanyNameSoundex = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "chkbCompanyNameSoundex"
            ctrl.CssClass = "rforwtext"
            ctrl.Text = "Phonetic"
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4220, 109, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control19() As LiteralControl
            Dim ctrl As LiteralControl = New LiteralControl("</TD>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "<TD>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4329, 24, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlRegtxtbCompanyName() As RegularExpressionValidator
            Dim ctrl As RegularExpressionValidator = New RegularExpressionValidator()
            Me.RegtxtbCompanyName = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "RegtxtbCompanyName"
            ctrl.CssClass = "ValroRixText"
            ctrl.ValidationExpression = "^[A-Za-z0-9._%\-\s\,;#']{1,100}"
            ctrl.ErrorMessage = "Please enter only alphanumeric characters in the Company Name field."
            ctrl.ControlToValidate = "txtbCompanyName"
            ctrl.Display = ValidatorDisplay.None
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4353, 331, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control20() As LiteralControl
            Dim ctrl As LiteralControl = New LiteralControl("</TD>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "</TR>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "<td align=""right"" class=""RforWtext"">Address Line 1</td>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "<td>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4684, 107, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtbAddressLine1() As TextBox
            Dim ctrl As TextBox = New TextBox()
            Me.txtbAddressLine1 = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "txtbAddressLine1"
            ctrl.CssClass = "ValroRixTextBox"
            ctrl.MaxLength = 50
            ctrl.Width = New Unit(300.0R, UnitType.Pixel)
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4791, 115, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control21() As LiteralControl
            Dim ctrl As LiteralControl = New LiteralControl(vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "<td>")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4906, 23, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlregtxtbAddressLine1() As RegularExpressionValidator
            Dim ctrl As RegularExpressionValidator = New RegularExpressionValidator()
            Me.regtxtbAddressLine1 = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "regtxtbAddressLine1"
            ctrl.CssClass = "ValroRixText"
            ctrl.Display = ValidatorDisplay.None
            ctrl.ControlToValidate = "txtbAddressLine1"
            ctrl.ErrorMessage = "Please enter only alphanumeric characters in the Address Line 1 field."
            ctrl.ValidationExpression = "^[A-Za-z0-9._%\-\s\,;#]{1,50}"
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4929, 325, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control22() As LiteralControl
            Dim ctrl As LiteralControl = New LiteralControl("</td>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "<td align=""right"" class=""RforWtext"">Email Address</td>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "<td>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 5254, 106, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtbEmailAddress() As TextBox
            Dim ctrl As TextBox = New TextBox()
            Me.txtbEmailAddress = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "txtbEmailAddress"
            ctrl.CssClass = "ValroRixTextBox"
            ctrl.MaxLength = 100
            ctrl.Width = New Unit(300.0R, UnitType.Pixel)
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 5360, 116, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control23() As LiteralControl
            Dim ctrl As LiteralControl = New LiteralControl(vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "<td>")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 5476, 23, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlregtxtbEmailAddress() As RegularExpressionValidator
            Dim ctrl As RegularExpressionValidator = New RegularExpressionValidator()
            Me.regtxtbEmailAddress = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "regtxtbEmailAddress"
            ctrl.CssClass = "ValroRixText"
            ctrl.Display = ValidatorDisplay.None
            ctrl.ControlToValidate = "txtbEmailAddress"
            ctrl.ErrorMessage = "Please enter a valid email address."
            ctrl.ValidationExpression = "^[-!#$%&'*+/0-9=?A-Z^_a-z{|}~](\.?[-!#$%&'*+/0-9=?A-Z^_a-z{|}~])*@[a-zA-Z](-?[a-zA-Z0-9])*(\.[a-zA-Z](-?[a-zA-Z0-9])*)+$"
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 5499, 389, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control24() As LiteralControl
            Dim ctrl As LiteralControl = New LiteralControl("</td>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<tr><td align=""right"" class=""RforWtext"">Category / Group</td>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "  <td>")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 5888, 95, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtbCategoryCode() As TextBox
            Dim ctrl As TextBox = New TextBox()
            Me.txtbCategoryCode = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "txtbCategoryCode"
            ctrl.CssClass = "ValroRixTextBox"
            ctrl.MaxLength = 15
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 5983, 101, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlImg1() As HtmlImage
            Dim ctrl As HtmlImage = New HtmlImage()
            Me.Img1 = ctrl
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "rforwtextbox")
            ctrl.Alt = "CategoryCode"
            ctrl.ID = "Img1"
            CType(ctrl, IAttributeAccessor).SetAttribute("title", "Lookup Category Code")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "BORDER-TOP-STYLE: none; BORDER-RIGHT-STYLE: none; BORDER-LEFT-STYLE: none; BACKGROUND-COLOR: #f0f8ff; BORDER-BOTTOM-STYLE: none")
            CType(ctrl, IAttributeAccessor).SetAttribute("onclick", "openLookupDialog(Form1.txtbCategoryCode, 'TableNumber=26&Col_ID=3', 'dialogHeight: 600px; dialogWidth: 400px;');")
            ctrl.Src = "Images\lookup.gif"
            ctrl.Align = "middle"
            CType(ctrl, IAttributeAccessor).SetAttribute("name", "ibtnLookupcategorycode")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 6084, 448, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control25() As LiteralControl
            Dim ctrl As LiteralControl = New LiteralControl("</td>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "<td>&nbsp;</td>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "<td></td>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "<td>")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 6532, 96, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control27() As ListItem
            Dim item As ListItem = New ListItem()
            item.Selected = True
            item.Value = "AND"
            item.Text = "All specified criteria must match (AND)"
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control28() As ListItem
            Dim item As ListItem = New ListItem()
            item.Value = "OR"
            item.Text = "Any of the specified criteria can match (OR)"
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control26(ByVal __ctrl As ListItemCollection)
            __ctrl.Add(Me.__BuildControl__control27())
            __ctrl.Add(Me.__BuildControl__control28())
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlrblSearchType() As RadioButtonList
            Dim ctrl As RadioButtonList = New RadioButtonList()
            Me.rblSearchType = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "rblSearchType"
            ctrl.CssClass = "rforwtextbox"
            ctrl.BorderStyle = BorderStyle.Inset
            ctrl.CellPadding = 0
            ctrl.CellSpacing = 0
            Me.__BuildControl__control26(ctrl.Items)
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 6628, 367, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control29() As LiteralControl
            Dim ctrl As LiteralControl = New LiteralControl("</td>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "<td>&nbsp;</td>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "<td></td>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "<td>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 6995, 104, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlbtnSearch() As Button
            Dim ctrl As Button = New Button()
            Me.btnSearch = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "btnSearch"
            ctrl.Text = "Apply Filter"
            ctrl.Width = New Unit(80.0R, UnitType.Pixel)
            ctrl.ToolTip = "Apply filter."
            ctrl.CssClass = "ValroRixText"
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 7099, 141, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control30() As LiteralControl
            Dim ctrl As LiteralControl = New LiteralControl("&nbsp;")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 7240, 6, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlbtnClear() As Button
            Dim ctrl As Button = New Button()
            Me.btnClear = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "btnClear"
            ctrl.Text = "Show All (Clear Filter)"
            ctrl.ToolTip = "Clear filter."
            ctrl.CssClass = "ValroRixText"
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 7246, 138, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control31() As LiteralControl
            Dim ctrl As LiteralControl = New LiteralControl("&nbsp;<!--")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 7384, 10, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlbtnClearFields() As Button
            Dim ctrl As Button = New Button()
            Me.btnClearFields = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "btnClearFields"
            ctrl.Text = "Clear Fields"
            ctrl.Width = New Unit(80.0R, UnitType.Pixel)
            ctrl.ToolTip = "Clear fields."
            ctrl.CssClass = "ValroRixText"
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 7394, 146, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control32() As LiteralControl
            Dim ctrl As LiteralControl = New LiteralControl("&nbsp;<Button value=""Close"" class=""ValroRixText"" onclick=""javascript:window.close()"" type=""button"" " & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "title=""Close"">Close</Button>-->" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "<td></td>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "<td>")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 7540, 196, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlSQLString() As HtmlInputHidden
            Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
            Me.SQLString = ctrl
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "SQLString"
            ctrl.Name = "SQLString"
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 7736, 69, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control33() As LiteralControl
            Dim ctrl As LiteralControl = New LiteralControl("</td>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "<td></td>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "<td>")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 7805, 53, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlvsFilters() As ValidationSummary
            Dim ctrl As ValidationSummary = New ValidationSummary()
            Me.vsFilters = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "vsFilters"
            ctrl.CssClass = "ValroRixText"
            ctrl.DisplayMode = ValidationSummaryDisplayMode.List
            ctrl.ShowMessageBox = False
            ctrl.HeaderText = "Invalid Values:"
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 7858, 177, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control34() As LiteralControl
            Dim ctrl As LiteralControl = New LiteralControl("</td>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf &
                vbTab & vbTab & vbTab & "</table>" & vbCrLf &
                vbTab & vbTab)
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 8035, 33, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlForm1() As HtmlForm
            Dim ctrl As HtmlForm = New HtmlForm()
            Me.Form1 = ctrl
            ctrl.ID = "Form1"
            ctrl.Method = "post"
            Dim parser As IParserAccessor = CType(ctrl, IParserAccessor)
            parser.AddParsedSubObject(Me.__BuildControl__control5())
            parser.AddParsedSubObject(Me.__BuildControllblErrors())
            parser.AddParsedSubObject(Me.__BuildControl__control7())
            parser.AddParsedSubObject(Me.__BuildControltxtbContactID())
            parser.AddParsedSubObject(Me.__BuildControl__control8())
            parser.AddParsedSubObject(Me.__BuildControlrngtxtbContactID())
            parser.AddParsedSubObject(Me.__BuildControl__control9())
            parser.AddParsedSubObject(Me.__BuildControltxtbContactType())
            parser.AddParsedSubObject(Me.__BuildControlibtnLookupContactType())
            parser.AddParsedSubObject(Me.__BuildControl__control10())
            parser.AddParsedSubObject(Me.__BuildControlregtxtbContactType())
            parser.AddParsedSubObject(Me.__BuildControl__control11())
            parser.AddParsedSubObject(Me.__BuildControltxtbFirstName())
            parser.AddParsedSubObject(Me.__BuildControl__control12())
            parser.AddParsedSubObject(Me.__BuildControlchkbFirstNameSoundex())
            parser.AddParsedSubObject(Me.__BuildControl__control13())
            parser.AddParsedSubObject(Me.__BuildControlRegtxtbFirstName())
            parser.AddParsedSubObject(Me.__BuildControl__control14())
            parser.AddParsedSubObject(Me.__BuildControltxtbLastName())
            parser.AddParsedSubObject(Me.__BuildControl__control15())
            parser.AddParsedSubObject(Me.__BuildControlchkbLastNameSoundex())
            parser.AddParsedSubObject(Me.__BuildControl__control16())
            parser.AddParsedSubObject(Me.__BuildControlRegtxtbLastName())
            parser.AddParsedSubObject(Me.__BuildControl__control17())
            parser.AddParsedSubObject(Me.__BuildControltxtbCompanyName())
            parser.AddParsedSubObject(Me.__BuildControl__control18())
            parser.AddParsedSubObject(Me.__BuildControlchkbCompanyNameSoundex())
            parser.AddParsedSubObject(Me.__BuildControl__control19())
            parser.AddParsedSubObject(Me.__BuildControlRegtxtbCompanyName())
            parser.AddParsedSubObject(Me.__BuildControl__control20())
            parser.AddParsedSubObject(Me.__BuildControltxtbAddressLine1())
            parser.AddParsedSubObject(Me.__BuildControl__control21())
            parser.AddParsedSubObject(Me.__BuildControlregtxtbAddressLine1())
            parser.AddParsedSubObject(Me.__BuildControl__control22())
            parser.AddParsedSubObject(Me.__BuildControltxtbEmailAddress())
            parser.AddParsedSubObject(Me.__BuildControl__control23())
            parser.AddParsedSubObject(Me.__BuildControlregtxtbEmailAddress())
            parser.AddParsedSubObject(Me.__BuildControl__control24())
            parser.AddParsedSubObject(Me.__BuildControltxtbCategoryCode())
            parser.AddParsedSubObject(Me.__BuildControlImg1())
            parser.AddParsedSubObject(Me.__BuildControl__control25())
            parser.AddParsedSubObject(Me.__BuildControlrblSearchType())
            parser.AddParsedSubObject(Me.__BuildControl__control29())
            parser.AddParsedSubObject(Me.__BuildControlbtnSearch())
            parser.AddParsedSubObject(Me.__BuildControl__control30())
            parser.AddParsedSubObject(Me.__BuildControlbtnClear())
            parser.AddParsedSubObject(Me.__BuildControl__control31())
            parser.AddParsedSubObject(Me.__BuildControlbtnClearFields())
            parser.AddParsedSubObject(Me.__BuildControl__control32())
            parser.AddParsedSubObject(Me.__BuildControlSQLString())
            parser.AddParsedSubObject(Me.__BuildControl__control33())
            parser.AddParsedSubObject(Me.__BuildControlvsFilters())
            parser.AddParsedSubObject(Me.__BuildControl__control34())
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 769, 7306, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control35() As LiteralControl
            Dim ctrl As LiteralControl = New LiteralControl(vbCrLf &
                vbTab & "</body>" & vbCrLf &
                "</html>" & vbCrLf)
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 8075, 21, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControlTree(ByVal __ctrl As basicsearch_aspx)
            Me.InitializeCulture()
            Dim parser As IParserAccessor = CType(__ctrl, IParserAccessor)
            parser.AddParsedSubObject(Me.__BuildControl__control2())
            parser.AddParsedSubObject(Me.__BuildControltitle())
            parser.AddParsedSubObject(Me.__BuildControl__control4())
            parser.AddParsedSubObject(Me.__BuildControlForm1())
            parser.AddParsedSubObject(Me.__BuildControl__control35())
        End Sub

        <DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            Me.__BuildControlTree(Me)
            Me.AddWrappedFileDependencies(__fileDependencies)
            Me.Request.ValidateInput()
        End Sub

        <DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            Return -1791610489
        End Function

        <DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
            MyBase.ProcessRequest(context)
        End Sub

    End Class
End Namespace
