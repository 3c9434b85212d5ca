Imports System.Reflection
Imports System.Runtime.CompilerServices
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP
<CompilerGlobalScope()>
Public Class events_events_review2_aspx
    Inherits Global.Events_Events_Review2

    ' The page's handlers are bound by Handles clauses (AutoEventWireup="false", as the part's other pages), not by name.
    Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
        Get
            Return False
        End Get
    End Property

    Private Shared __initialized As Boolean
    Private Shared __fileDependencies As Object
    Private Shared __PageInspector_SetTraceDataMethod As MethodInfo = __PageInspector_LoadHelper("SetTraceData")

    <DebuggerNonUserCode()>
    Public Sub New()
        Me.AppRelativeVirtualPath = "~/Events/Events_Review2.aspx"
        If Not __initialized Then
            Dim dependencies(1) As String
            dependencies(0) = "~/Events/Events_Review2.aspx"
            dependencies(1) = "~/Events/Events_Review2.aspx.vb"
            __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
            __initialized = True
        End If
        Me.Server.ScriptTimeout = 30000000
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control2() As LiteralControl
        Dim lit As New LiteralControl(vbCrLf & vbCrLf & vbCrLf &
            "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">" & vbCrLf &
            "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf)
        Me.__PageInspector_SetTraceData(New Object() {lit, Nothing, 115, 174, True})
        Return lit
    End Function

    Private Shared Function __PageInspector_LoadHelper(helperName As String) As MethodInfo
        Dim helperType As Type = Type.GetType("Microsoft.VisualStudio.Web.PageInspector.Runtime.WebForms.TraceHelpers, Microsoft.VisualStudio.Web.PageInspector.Tracing, Version=15.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", False, False)
        If helperType IsNot Nothing Then
            Return helperType.GetMethod(helperName)
        Else
            Return Nothing
        End If
    End Function

    Private Sub __PageInspector_SetTraceData(parameters As Object())
        If __PageInspector_SetTraceDataMethod IsNot Nothing Then
            __PageInspector_SetTraceDataMethod.Invoke(Nothing, parameters)
        End If
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control3() As HtmlLink
        Dim link As New HtmlLink()
        link.Href = "../ValroRix.css"
        DirectCast(link, IAttributeAccessor).SetAttribute("type", "text/css")
        DirectCast(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
        Me.__PageInspector_SetTraceData(New Object() {link, Nothing, 324, 61, False})
        Return link
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control4() As HtmlTitle
        Dim title As New HtmlTitle()
        Me.__PageInspector_SetTraceData(New Object() {title, Nothing, 388, 15, False})
        Return title
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control5() As LiteralControl
        Dim lit As New LiteralControl(vbCrLf &
            vbTab & "<style type=""text/css"">" & vbCrLf &
            vbTab & "  table td {border-width: 1px 1px 1px 1px;" & vbCrLf &
            vbTab & "            border-color: Black Black Black Black;" & vbCrLf &
            vbTab & "            border-style : none none none none;" & vbCrLf &
            " " & vbTab & "            padding: 3px 5px 3px 5px;  /* Top Right Bottom Left  */" & vbCrLf &
            " " & vbTab & "            color: Black;" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "text-align: left; " & vbCrLf &
            vbTab & "            }" & vbCrLf &
            "    .RevTdTopHdg    {border-style: solid solid solid solid;   /* Top Right Bottom Left  */" & vbCrLf &
            "                     color: white; background-color: black; " & vbCrLf &
            "                    }  " & vbCrLf &
            "    .RevTdTopLink   {color: yellow; padding-left:12px; text-align:right;}" & vbCrLf &
            vbTab & "  .RevTdProdQty   {width: 50px;  border-style: none  solid solid solid;}  /* Top Right Bottom Left  */" & vbCrLf &
            vbTab & "  .RevTdProdItem  {width: 400px; border-style: none  solid solid none; }" & vbCrLf &
            vbTab & "  .RevTdProdPrice {width: 50px;  border-style: none  solid solid none; text-align: right;}" & vbCrLf &
            vbTab & vbTab & ".RevTdContLbl   {width: 150px; border-style : none  solid solid solid; vertical-align: top;}" & vbCrLf &
            vbTab & vbTab & ".RevTdContData  {width: 350px; border-style : none  solid solid none; }" & vbCrLf &
            "    .RevDTOnlyRow   {vertical-align:top; }" & vbCrLf &
            vbCrLf &
            vbTab & vbTab & ".tblPromoCode {border-style: solid solid solid solid;}" & vbCrLf &
            vbTab & vbTab & ".cellPromoCode {border-style: none solid solid solid;}" & vbCrLf &
            vbTab & vbTab & ".contactButton " & vbTab & vbTab & vbCrLf &
            vbTab & vbTab & "{" & vbCrLf &
            vbTab & vbTab & vbTab & "margin-top: 5px; " & vbCrLf &
            vbTab & vbTab & vbTab & "margin-bottom: 5px;" & vbCrLf &
            vbTab & vbTab & "}" & vbCrLf &
            vbTab & vbTab & ".frmPTable  {" & vbCrLf &
            "   " & vbTab & vbTab & "padding: 3px 7px 2px 7px;" & vbCrLf &
            "   " & vbTab & vbTab & "border-style: none none none none;" & vbCrLf &
            vbTab & vbTab & "}" & vbCrLf &
            vbTab & vbTab & ".frmPItem { padding-left: 5px; padding-right: 5px;  text-align: left; width: 120px;}" & vbCrLf &
            vbTab & vbTab & ".frmPDescr { padding-left: 5px; padding-right: 5px; text-align: left; }" & vbCrLf &
            vbTab & vbTab & ".frmPCost { padding-left: 5px; padding-right: 5px;  text-align: right; }" & vbCrLf &
            vbTab & vbTab & vbCrLf &
            vbTab & vbTab & ".reviewWelcome" & vbCrLf &
            vbTab & vbTab & "{" & vbCrLf &
            vbTab & vbTab & vbTab & "height: 50px;" & vbCrLf &
            vbTab & vbTab & vbTab & "text-align: center;" & vbCrLf &
            vbTab & vbTab & vbTab & "font-weight: bold;" & vbCrLf &
            vbTab & vbTab & vbTab & "font-size: 20pt;" & vbCrLf &
            vbTab & vbTab & vbTab & "color: #8CA9CF;" & vbCrLf &
            vbTab & vbTab & vbTab & "border-left-style: solid;" & vbCrLf &
            vbTab & vbTab & vbTab & "border-left-width: thin;" & vbCrLf &
            vbTab & vbTab & vbTab & "border-left-color: #003366;" & vbCrLf &
            vbTab & vbTab & vbTab & "border-right-style: solid;" & vbCrLf &
            vbTab & vbTab & vbTab & "border-right-width: thin;" & vbCrLf &
            vbTab & vbTab & vbTab & "border-right-color: #003366;" & vbCrLf &
            vbTab & vbTab & "  color : yellow;                  /* color is the font color */" & vbCrLf &
            vbTab & vbTab & "  background-color: blue;" & vbCrLf &
            vbTab & vbTab & "}" & vbCrLf &
            vbTab & vbTab & ".imageHeader" & vbCrLf &
            vbTab & vbTab & "{" & vbCrLf &
            vbTab & vbTab & vbTab & "height: 60px;" & vbCrLf &
            vbTab & vbTab & "}" & vbCrLf &
            vbTab & vbTab & ".seperatorBar" & vbCrLf &
            vbTab & vbTab & "{" & vbCrLf &
            vbTab & vbTab & vbTab & "height: 40px;" & vbCrLf &
            vbTab & vbTab & vbTab & "background-color: #003366;" & vbCrLf &
            vbTab & vbTab & "}" & vbCrLf &
            vbCrLf &
            vbTab & vbTab & ".loginHeader" & vbCrLf &
            vbTab & vbTab & "{" & vbCrLf &
            vbTab & vbTab & vbTab & "text-align: center;" & vbCrLf &
            vbTab & vbTab & vbTab & "font-weight: bold;" & vbCrLf &
            vbTab & vbTab & vbTab & "font-size: 16pt;" & vbCrLf &
            vbTab & vbTab & vbTab & "color: #8CA9CF;" & vbCrLf &
            vbTab & vbTab & "}" & vbCrLf &
            vbTab & vbTab & ".tdLogin" & vbCrLf &
            vbTab & vbTab & "{" & vbCrLf &
            vbTab & vbTab & vbTab & "width: 50%;" & vbCrLf &
            vbTab & vbTab & vbTab & "height: 211px;" & vbCrLf &
            vbTab & vbTab & vbTab & "border-left-style: solid;" & vbCrLf &
            vbTab & vbTab & vbTab & "border-left-width: thin;" & vbCrLf &
            vbTab & vbTab & vbTab & "border-left-color: #003366;" & vbCrLf &
            vbTab & vbTab & "}" & vbCrLf &
            vbTab & vbTab & ".loginElements" & vbCrLf &
            vbTab & vbTab & "{" & vbCrLf &
            vbTab & vbTab & vbTab & "margin-left: 10px;" & vbCrLf &
            vbTab & vbTab & "}" & vbCrLf &
            vbTab & vbTab & ".submitButton" & vbCrLf &
            vbTab & vbTab & "{" & vbCrLf &
            vbTab & vbTab & vbTab & "border-color: #8CA9CF;" & vbCrLf &
            vbTab & vbTab & vbTab & "border-style: ridge;" & vbCrLf &
            vbTab & vbTab & vbTab & "color: #003366;" & vbCrLf &
            vbTab & vbTab & "}" & vbCrLf &
            vbTab & vbTab & ".tdAside" & vbCrLf &
            vbTab & vbTab & "{" & vbCrLf &
            vbTab & vbTab & vbTab & "width: 675px;" & vbCrLf &
            vbTab & vbTab & vbTab & "height: 211px;" & vbCrLf &
            vbTab & vbTab & vbTab & "border-right-style: solid;" & vbCrLf &
            vbTab & vbTab & vbTab & "border-right-width: thin;" & vbCrLf &
            vbTab & vbTab & vbTab & "border-right-color: #003366;" & vbCrLf &
            vbTab & vbTab & "}" & vbCrLf &
            vbTab & vbTab & ".divAside" & vbCrLf &
            vbTab & vbTab & "{" & vbCrLf &
            vbTab & vbTab & vbTab & "text-align: center;" & vbCrLf &
            vbTab & vbTab & vbTab & "height: 280px;" & vbCrLf &
            vbTab & vbTab & "}" & vbCrLf &
            vbTab & vbTab & ".tdSpacer" & vbCrLf &
            vbTab & vbTab & "{" & vbCrLf &
            vbTab & vbTab & vbTab & "width: 30%;" & vbCrLf &
            vbTab & vbTab & "}" & vbCrLf &
            vbTab & vbTab & ".tdFooter" & vbCrLf &
            vbTab & vbTab & "{" & vbCrLf &
            vbTab & vbTab & vbTab & "height: 82px;" & vbCrLf &
            vbTab & vbTab & vbTab & "border-left-style: solid;" & vbCrLf &
            vbTab & vbTab & vbTab & "border-left-width: thin;" & vbCrLf &
            vbTab & vbTab & vbTab & "border-left-color: #003366;" & vbCrLf &
            vbTab & vbTab & vbTab & "border-right-style: solid;" & vbCrLf &
            vbTab & vbTab & vbTab & "border-right-width: thin;" & vbCrLf &
            vbTab & vbTab & vbTab & "border-right-color: #003366;" & vbCrLf &
            vbTab & vbTab & vbTab & "border-bottom-style: solid;" & vbCrLf &
            vbTab & vbTab & vbTab & "border-bottom-width: thin;" & vbCrLf &
            vbTab & vbTab & vbTab & "border-bottom-color: #003366;" & vbCrLf &
            vbTab & vbTab & "}" & vbCrLf &
            vbTab & vbTab & ".divFooter" & vbCrLf &
            vbTab & vbTab & "{" & vbCrLf &
            vbTab & vbTab & vbTab & "height: 68px;" & vbCrLf &
            vbTab & vbTab & vbTab & "text-align: center;" & vbCrLf &
            vbTab & vbTab & vbTab & "font-style: italic;" & vbCrLf &
            vbTab & vbTab & vbTab & "font-size: 10pt;" & vbCrLf &
            vbTab & vbTab & "}" & vbCrLf &
            vbTab & vbTab & ".link" & vbCrLf &
            vbTab & vbTab & "{" & vbCrLf &
            vbTab & vbTab & vbTab & "font-style: normal;" & vbCrLf &
            vbTab & vbTab & vbTab & "font-size: 12pt;" & vbCrLf &
            vbTab & vbTab & "}" & vbCrLf &
            vbTab & vbTab & ".style1" & vbCrLf &
            vbTab & vbTab & "{" & vbCrLf &
            vbTab & vbTab & vbTab & "height: 82px;" & vbCrLf &
            vbTab & vbTab & vbTab & "width: 632px;" & vbCrLf &
            vbTab & vbTab & "}" & vbCrLf &
            vbTab & vbTab & "</style>" & vbCrLf &
            vbCrLf &
            "  ")
        Me.__PageInspector_SetTraceData(New Object() {lit, Nothing, 403, 3373, True})
        Return lit
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlFinalStyle() As HtmlLink
        Dim link As New HtmlLink()
        FinalStyle = link
        link.ID = "FinalStyle"
        link.Href = ""
        DirectCast(link, IAttributeAccessor).SetAttribute("type", "text/css")
        DirectCast(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
        Me.__PageInspector_SetTraceData(New Object() {link, Nothing, 3776, 65, False})
        Return link
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlHead1() As HtmlHead
        Dim head As New HtmlHead("head")
        Head1 = head
        head.ID = "Head1"
        Dim parser As IParserAccessor = head
        parser.AddParsedSubObject(Me.__BuildControl__control3())
        parser.AddParsedSubObject(Me.__BuildControl__control4())
        parser.AddParsedSubObject(Me.__BuildControl__control5())
        parser.AddParsedSubObject(Me.__BuildControlFinalStyle())
        Me.__PageInspector_SetTraceData(New Object() {head, Nothing, 289, 3563, False})
        Return head
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control6() As LiteralControl
        Dim lit As New LiteralControl(vbCrLf & "<body>" & vbCrLf & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {lit, Nothing, 3852, 11, True})
        Return lit
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control7() As LiteralControl
        Dim lit As New LiteralControl(vbCrLf &
            vbTab & vbTab & "<div>" & vbCrLf &
            vbTab & vbTab & vbTab & "<table width=""100%"" cellspacing=""0"" cellpadding=""0"" border=""0"">" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "<tr align=""center"">" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "<td class=""imageLoginHeader"">" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<center>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {lit, Nothing, 3895, 162, True})
        Return lit
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlimgEvent() As WebControls.Image
        Dim img As New WebControls.Image()
        imgEvent = img
        img.ApplyStyleSheetSkin(Me)
        img.ID = "imgEvent"
        img.Height = New Unit(70, UnitType.Pixel)
        img.ImageUrl = "~/Events/Images/Login.GIF"
        img.Width = New Unit(345, UnitType.Pixel)
        DirectCast(img, IAttributeAccessor).SetAttribute("style", "text-align: center")
        Me.__PageInspector_SetTraceData(New Object() {img, Nothing, 4057, 134, False})
        Return img
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control8() As LiteralControl
        Dim lit As New LiteralControl(vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</center>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "<td class=""seperatorBar"">" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "<td class=""reviewWelcome"">" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {lit, Nothing, 4191, 156, True})
        Return lit
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblWelcome() As Label
        Dim lbl As New Label()
        lblWelcome = lbl
        lbl.ApplyStyleSheetSkin(Me)
        lbl.ID = "lblWelcome"
        lbl.Text = "Review Your Order"
        Me.__PageInspector_SetTraceData(New Object() {lbl, Nothing, 4347, 69, False})
        Return lbl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control9() As LiteralControl
        Dim lit As New LiteralControl(vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf &
            vbTab & vbTab & vbTab & "</table>" & vbCrLf &
            vbCrLf &
            vbTab & vbTab & vbTab & "<!-- ******* Below is a DoubleTable that gets cloned for each person registered ******* -->" & vbCrLf &
            vbTab & vbTab & vbTab & "<!--         do not put any controls into this table or it will fail                    -->" & vbCrLf &
            vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {lit, Nothing, 4416, 236, True})
        Return lit
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control12() As TableCell
        Dim cell As New TableCell()
        cell.ApplyStyleSheetSkin(Me)
        cell.Width = New Unit(1, UnitType.Pixel)
        cell.CssClass = "RevDTLeftSide"
        Me.__PageInspector_SetTraceData(New Object() {cell, Nothing, 4824, 68, False})
        Return cell
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control17() As LiteralControl
        Dim lit As New LiteralControl("Jane Sample")
        Me.__PageInspector_SetTraceData(New Object() {lit, Nothing, 5191, 11, True})
        Return lit
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control16() As TableCell
        Dim cell As New TableCell()
        cell.ApplyStyleSheetSkin(Me)
        cell.CssClass = "RevTdTopHdg"
        cell.ColumnSpan = 2
        Dim lit As LiteralControl = Me.__BuildControl__control17()
        Dim parser As IParserAccessor = cell
        parser.AddParsedSubObject(lit)
        Me.__PageInspector_SetTraceData(New Object() {cell, Nothing, 5137, 81, False})
        Return cell
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control19() As LiteralControl
        Dim lit As New LiteralControl("<Center>EditBtn</Center>")
        Me.__PageInspector_SetTraceData(New Object() {lit, Nothing, 5266, 24, True})
        Return lit
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control18() As TableCell
        Dim cell As New TableCell()
        cell.ApplyStyleSheetSkin(Me)
        cell.CssClass = "RevTdTopHdg"
        Dim lit As LiteralControl = Me.__BuildControl__control19()
        Dim parser As IParserAccessor = cell
        parser.AddParsedSubObject(lit)
        Me.__PageInspector_SetTraceData(New Object() {cell, Nothing, 5228, 78, False})
        Return cell
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control15(__ctrl As TableCellCollection)
        __ctrl.Add(Me.__BuildControl__control16())
        __ctrl.Add(Me.__BuildControl__control18())
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControlTablerow1() As TableRow
        Dim row As New TableRow()
        Tablerow1 = row
        row.ApplyStyleSheetSkin(Me)
        row.ID = "Tablerow1"
        Me.__BuildControl__control15(row.Cells)
        Me.__PageInspector_SetTraceData(New Object() {row, Nothing, 5081, 249, False})
        Return row
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control22() As LiteralControl
        Dim lit As New LiteralControl("Qty")
        Me.__PageInspector_SetTraceData(New Object() {lit, Nothing, 5436, 3, True})
        Return lit
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control21() As TableCell
        Dim cell As New TableCell()
        cell.ApplyStyleSheetSkin(Me)
        cell.CssClass = "RevTdProdQty"
        Dim lit As LiteralControl = Me.__BuildControl__control22()
        Dim parser As IParserAccessor = cell
        parser.AddParsedSubObject(lit)
        Me.__PageInspector_SetTraceData(New Object() {cell, Nothing, 5396, 59, False})
        Return cell
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control24() As LiteralControl
        Dim lit As New LiteralControl("Item")
        Me.__PageInspector_SetTraceData(New Object() {lit, Nothing, 5519, 4, True})
        Return lit
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control23() As TableCell
        Dim cell As New TableCell()
        cell.ApplyStyleSheetSkin(Me)
        cell.CssClass = "RevTdProdItem"
        cell.Width = New Unit(400, UnitType.Pixel)
        Dim lit As LiteralControl = Me.__BuildControl__control24()
        Dim parser As IParserAccessor = cell
        parser.AddParsedSubObject(lit)
        Me.__PageInspector_SetTraceData(New Object() {cell, Nothing, 5465, 74, False})
        Return cell
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control26() As LiteralControl
        Dim lit As New LiteralControl("Price")
        Me.__PageInspector_SetTraceData(New Object() {lit, Nothing, 5603, 5, True})
        Return lit
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control25() As TableCell
        Dim cell As New TableCell()
        cell.ApplyStyleSheetSkin(Me)
        cell.CssClass = "RevTdProdPrice"
        cell.Width = New Unit(50, UnitType.Pixel)
        Dim lit As LiteralControl = Me.__BuildControl__control26()
        Dim parser As IParserAccessor = cell
        parser.AddParsedSubObject(lit)
        Me.__PageInspector_SetTraceData(New Object() {cell, Nothing, 5549, 75, False})
        Return cell
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control20(__ctrl As TableCellCollection)
        __ctrl.Add(Me.__BuildControl__control21())
        __ctrl.Add(Me.__BuildControl__control23())
        __ctrl.Add(Me.__BuildControl__control25())
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControlTablerow2() As TableRow
        Dim row As New TableRow()
        Tablerow2 = row
        row.ApplyStyleSheetSkin(Me)
        row.ID = "Tablerow2"
        Me.__BuildControl__control20(row.Cells)
        Me.__PageInspector_SetTraceData(New Object() {row, Nothing, 5339, 310, False})
        Return row
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control29() As LiteralControl
        Dim lit As New LiteralControl("14")
        Me.__PageInspector_SetTraceData(New Object() {lit, Nothing, 5755, 2, True})
        Return lit
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control28() As TableCell
        Dim cell As New TableCell()
        cell.ApplyStyleSheetSkin(Me)
        cell.CssClass = "RevTdProdQty"
        Dim lit As LiteralControl = Me.__BuildControl__control29()
        Dim parser As IParserAccessor = cell
        parser.AddParsedSubObject(lit)
        Me.__PageInspector_SetTraceData(New Object() {cell, Nothing, 5715, 58, False})
        Return cell
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control31() As LiteralControl
        Dim lit As New LiteralControl("this is what it is")
        Me.__PageInspector_SetTraceData(New Object() {lit, Nothing, 5837, 18, True})
        Return lit
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control30() As TableCell
        Dim cell As New TableCell()
        cell.ApplyStyleSheetSkin(Me)
        cell.CssClass = "RevTdProdItem"
        cell.Width = New Unit(400, UnitType.Pixel)
        Dim lit As LiteralControl = Me.__BuildControl__control31()
        Dim parser As IParserAccessor = cell
        parser.AddParsedSubObject(lit)
        Me.__PageInspector_SetTraceData(New Object() {cell, Nothing, 5783, 88, False})
        Return cell
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control33() As LiteralControl
        Dim lit As New LiteralControl("$57")
        Me.__PageInspector_SetTraceData(New Object() {lit, Nothing, 5935, 3, True})
        Return lit
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control32() As TableCell
        Dim cell As New TableCell()
        cell.ApplyStyleSheetSkin(Me)
        cell.CssClass = "RevTdProdPrice"
        cell.Width = New Unit(50, UnitType.Pixel)
        Dim lit As LiteralControl = Me.__BuildControl__control33()
        Dim parser As IParserAccessor = cell
        parser.AddParsedSubObject(lit)
        Me.__PageInspector_SetTraceData(New Object() {cell, Nothing, 5881, 73, False})
        Return cell
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control27(__ctrl As TableCellCollection)
        __ctrl.Add(Me.__BuildControl__control28())
        __ctrl.Add(Me.__BuildControl__control30())
        __ctrl.Add(Me.__BuildControl__control32())
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControlTablerow3() As TableRow
        Dim row As New TableRow()
        Tablerow3 = row
        row.ApplyStyleSheetSkin(Me)
        row.ID = "Tablerow3"
        Me.__BuildControl__control27(row.Cells)
        Me.__PageInspector_SetTraceData(New Object() {row, Nothing, 5658, 321, False})
        Return row
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control14(__ctrl As TableRowCollection)
        __ctrl.Add(Me.__BuildControlTablerow1())
        __ctrl.Add(Me.__BuildControlTablerow2())
        __ctrl.Add(Me.__BuildControlTablerow3())
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControlTable1() As Table
        Dim tbl As New Table()
        Table1 = tbl
        tbl.ApplyStyleSheetSkin(Me)
        tbl.ID = "Table1"
        tbl.CssClass = "RevTblProduct"
        tbl.CellSpacing = 0
        tbl.CellPadding = 0
        DirectCast(tbl, IAttributeAccessor).SetAttribute("border", "0")
        Me.__BuildControl__control14(tbl.Rows)
        Me.__PageInspector_SetTraceData(New Object() {tbl, Nothing, 4964, 1035, False})
        Return tbl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control13() As TableCell
        Dim cell As New TableCell()
        cell.ApplyStyleSheetSkin(Me)
        cell.Width = New Unit(500, UnitType.Pixel)
        cell.CssClass = "RevDTProdHolder"
        Dim tbl As Table = Me.__BuildControlTable1()
        Dim parser As IParserAccessor = cell
        parser.AddParsedSubObject(tbl)
        Me.__PageInspector_SetTraceData(New Object() {cell, Nothing, 4900, 1124, False})
        Return cell
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control39() As LiteralControl
        Dim lit As New LiteralControl("Registrant Information")
        Me.__PageInspector_SetTraceData(New Object() {lit, Nothing, 6282, 22, True})
        Return lit
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control38() As TableCell
        Dim cell As New TableCell()
        cell.ApplyStyleSheetSkin(Me)
        cell.CssClass = "RevTdTopHdg"
        cell.ColumnSpan = 2
        Dim lit As LiteralControl = Me.__BuildControl__control39()
        Dim parser As IParserAccessor = cell
        parser.AddParsedSubObject(lit)
        Me.__PageInspector_SetTraceData(New Object() {cell, Nothing, 6229, 91, False})
        Return cell
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control37(__ctrl As TableCellCollection)
        __ctrl.Add(Me.__BuildControl__control38())
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control36() As TableRow
        Dim row As New TableRow()
        row.ApplyStyleSheetSkin(Me)
        Me.__BuildControl__control37(row.Cells)
        Me.__PageInspector_SetTraceData(New Object() {row, Nothing, 6215, 120, False})
        Return row
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control42() As LiteralControl
        Dim lit As New LiteralControl("Name")
        Me.__PageInspector_SetTraceData(New Object() {lit, Nothing, 6440, 4, True})
        Return lit
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control41() As TableCell
        Dim cell As New TableCell()
        cell.ApplyStyleSheetSkin(Me)
        cell.CssClass = "RevTdContLbl"
        Dim lit As LiteralControl = Me.__BuildControl__control42()
        Dim parser As IParserAccessor = cell
        parser.AddParsedSubObject(lit)
        Me.__PageInspector_SetTraceData(New Object() {cell, Nothing, 6401, 59, False})
        Return cell
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control44() As LiteralControl
        Dim lit As New LiteralControl("Jane Sample")
        Me.__PageInspector_SetTraceData(New Object() {lit, Nothing, 6512, 11, True})
        Return lit
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control43() As TableCell
        Dim cell As New TableCell()
        cell.ApplyStyleSheetSkin(Me)
        cell.CssClass = "RevTdContData"
        Dim lit As LiteralControl = Me.__BuildControl__control44()
        Dim parser As IParserAccessor = cell
        parser.AddParsedSubObject(lit)
        Me.__PageInspector_SetTraceData(New Object() {cell, Nothing, 6472, 67, False})
        Return cell
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control40(__ctrl As TableCellCollection)
        __ctrl.Add(Me.__BuildControl__control41())
        __ctrl.Add(Me.__BuildControl__control43())
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControlTablerow4() As TableRow
        Dim row As New TableRow()
        Tablerow4 = row
        row.ApplyStyleSheetSkin(Me)
        row.ID = "Tablerow4"
        Me.__BuildControl__control40(row.Cells)
        Me.__PageInspector_SetTraceData(New Object() {row, Nothing, 6344, 220, False})
        Return row
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control35(__ctrl As TableRowCollection)
        __ctrl.Add(Me.__BuildControl__control36())
        __ctrl.Add(Me.__BuildControlTablerow4())
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControlTable2() As Table
        Dim tbl As New Table()
        Table2 = tbl
        tbl.ApplyStyleSheetSkin(Me)
        tbl.ID = "Table2"
        tbl.CssClass = "frmSingleTable"
        tbl.CellSpacing = 0
        tbl.CellPadding = 0
        DirectCast(tbl, IAttributeAccessor).SetAttribute("border", "0")
        Me.__BuildControl__control35(tbl.Rows)
        Me.__PageInspector_SetTraceData(New Object() {tbl, Nothing, 6097, 488, False})
        Return tbl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control34() As TableCell
        Dim cell As New TableCell()
        cell.ApplyStyleSheetSkin(Me)
        cell.Width = New Unit(500, UnitType.Pixel)
        cell.CssClass = "RevDTContHolder"
        Dim tbl As Table = Me.__BuildControlTable2()
        Dim parser As IParserAccessor = cell
        parser.AddParsedSubObject(tbl)
        Me.__PageInspector_SetTraceData(New Object() {cell, Nothing, 6033, 577, False})
        Return cell
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control11(__ctrl As TableCellCollection)
        __ctrl.Add(Me.__BuildControl__control12())
        __ctrl.Add(Me.__BuildControl__control13())
        __ctrl.Add(Me.__BuildControl__control34())
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControlTablerow0() As TableRow
        Dim row As New TableRow()
        Tablerow0 = row
        row.ApplyStyleSheetSkin(Me)
        row.ID = "Tablerow0"
        row.CssClass = "RevDTOnlyRow"
        Me.__BuildControl__control11(row.Cells)
        Me.__PageInspector_SetTraceData(New Object() {row, Nothing, 4746, 1889, False})
        Return row
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control10(__ctrl As TableRowCollection)
        __ctrl.Add(Me.__BuildControlTablerow0())
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControlrevDoubleTable() As Table
        Dim tbl As New Table()
        revDoubleTable = tbl
        tbl.ApplyStyleSheetSkin(Me)
        tbl.CssClass = "RevDoubleTable"
        tbl.ID = "revDoubleTable"
        tbl.Visible = True
        Me.__BuildControl__control10(tbl.Rows)
        Me.__PageInspector_SetTraceData(New Object() {tbl, Nothing, 4652, 2003, False})
        Return tbl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control45() As LiteralControl
        Dim lit As New LiteralControl(vbCrLf & vbCrLf &
            vbTab & vbTab & vbTab & "<br />" & vbCrLf &
            vbTab & vbTab & vbTab & "<!-- Below is that table that will hold one DoubleTable for each person registered -->" & vbCrLf &
            vbTab & vbTab & vbTab & "<center>" & vbCrLf &
            vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {lit, Nothing, 6655, 122, True})
        Return lit
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlDoubleTableHolder() As Table
        Dim tbl As New Table()
        DoubleTableHolder = tbl
        tbl.ApplyStyleSheetSkin(Me)
        tbl.CssClass = "frmPTable"
        tbl.ID = "DoubleTableHolder"
        tbl.CellSpacing = 0
        tbl.CellPadding = 0
        DirectCast(tbl, IAttributeAccessor).SetAttribute("border", "0")
        Me.__PageInspector_SetTraceData(New Object() {tbl, Nothing, 6777, 130, False})
        Return tbl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control46() As LiteralControl
        Dim lit As New LiteralControl(vbCrLf &
            vbTab & vbTab & vbTab & "</center>" & vbCrLf &
            vbCrLf &
            vbTab & vbTab & vbTab & "<hr />  <!-- This is a horizontal line -->" & vbCrLf &
            vbCrLf &
            vbTab & vbTab & vbTab & "<!-- Below is that table that will hold the grand total table  -->" & vbCrLf &
            "  " & vbTab & vbTab & "<center>" & vbCrLf &
            vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {lit, Nothing, 6907, 155, True})
        Return lit
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control51() As LiteralControl
        Dim lit As New LiteralControl("Grand Total:")
        Me.__PageInspector_SetTraceData(New Object() {lit, Nothing, 7215, 12, True})
        Return lit
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control50() As TableCell
        Dim cell As New TableCell()
        cell.ApplyStyleSheetSkin(Me)
        Dim lit As LiteralControl = Me.__BuildControl__control51()
        Dim parser As IParserAccessor = cell
        parser.AddParsedSubObject(lit)
        Me.__PageInspector_SetTraceData(New Object() {cell, Nothing, 7200, 43, False})
        Return cell
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control52() As LiteralControl
        Dim lit As New LiteralControl("$xxx.yy")
        Me.__PageInspector_SetTraceData(New Object() {lit, Nothing, 7285, 7, True})
        Return lit
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlcellGrandTotal() As TableCell
        Dim cell As New TableCell()
        cellGrandTotal = cell
        cell.ApplyStyleSheetSkin(Me)
        cell.ID = "cellGrandTotal"
        Dim lit As LiteralControl = Me.__BuildControl__control52()
        Dim parser As IParserAccessor = cell
        parser.AddParsedSubObject(lit)
        Me.__PageInspector_SetTraceData(New Object() {cell, Nothing, 7250, 58, False})
        Return cell
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control49(__ctrl As TableCellCollection)
        __ctrl.Add(Me.__BuildControl__control50())
        __ctrl.Add(Me.__BuildControlcellGrandTotal())
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control48() As TableRow
        Dim row As New TableRow()
        row.ApplyStyleSheetSkin(Me)
        Me.__BuildControl__control49(row.Cells)
        Me.__PageInspector_SetTraceData(New Object() {row, Nothing, 7180, 149, False})
        Return row
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control47(__ctrl As TableRowCollection)
        __ctrl.Add(Me.__BuildControl__control48())
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControltblGrandTotal() As Table
        Dim tbl As New Table()
        tblGrandTotal = tbl
        tbl.ApplyStyleSheetSkin(Me)
        tbl.CssClass = "tblGrandTotal"
        tbl.ID = "tblGrandTotal"
        tbl.CellSpacing = 0
        tbl.CellPadding = 0
        DirectCast(tbl, IAttributeAccessor).SetAttribute("border", "0")
        Me.__BuildControl__control47(tbl.Rows)
        Me.__PageInspector_SetTraceData(New Object() {tbl, Nothing, 7062, 285, False})
        Return tbl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control53() As LiteralControl
        Dim lit As New LiteralControl(vbCrLf &
            vbTab & vbTab & vbTab & "</center>" & vbCrLf &
            vbTab & vbTab & vbTab & "<br />" & vbCrLf &
            vbTab & vbTab & vbTab & vbCrLf &
            vbTab & vbTab & vbTab & "<!-- Below is that table that holds the promo code table  -->" & vbCrLf &
            "  " & vbTab & vbTab & "<center>" & vbCrLf &
            vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {lit, Nothing, 7347, 115, True})
        Return lit
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control58() As LiteralControl
        Dim lit As New LiteralControl("Promo Code")
        Me.__PageInspector_SetTraceData(New Object() {lit, Nothing, 7658, 10, True})
        Return lit
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control57() As TableCell
        Dim cell As New TableCell()
        cell.ApplyStyleSheetSkin(Me)
        cell.ColumnSpan = 2
        cell.ForeColor = System.Drawing.Color.White
        cell.BackColor = System.Drawing.Color.Black
        Dim lit As LiteralControl = Me.__BuildControl__control58()
        Dim parser As IParserAccessor = cell
        parser.AddParsedSubObject(lit)
        Me.__PageInspector_SetTraceData(New Object() {cell, Nothing, 7592, 92, False})
        Return cell
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control56(__ctrl As TableCellCollection)
        __ctrl.Add(Me.__BuildControl__control57())
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control55() As TableRow
        Dim row As New TableRow()
        row.ApplyStyleSheetSkin(Me)
        Me.__BuildControl__control56(row.Cells)
        Me.__PageInspector_SetTraceData(New Object() {row, Nothing, 7572, 133, False})
        Return row
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtPromoCode() As TextBox
        Dim txt As New TextBox()
        txtPromoCode = txt
        txt.ApplyStyleSheetSkin(Me)
        txt.ID = "txtPromoCode"
        Me.__PageInspector_SetTraceData(New Object() {txt, Nothing, 7772, 60, False})
        Return txt
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control61() As TableCell
        Dim cell As New TableCell()
        cell.ApplyStyleSheetSkin(Me)
        cell.CssClass = "cellPromoCode"
        Dim txt As TextBox = Me.__BuildControltxtPromoCode()
        Dim parser As IParserAccessor = cell
        parser.AddParsedSubObject(txt)
        Me.__PageInspector_SetTraceData(New Object() {cell, Nothing, 7731, 117, False})
        Return cell
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlcmdApply() As Button
        Dim btn As New Button()
        cmdApply = btn
        btn.ApplyStyleSheetSkin(Me)
        btn.ID = "cmdApply"
        btn.Text = "Apply"
        Me.__PageInspector_SetTraceData(New Object() {btn, Nothing, 7895, 67, False})
        Return btn
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control62() As TableCell
        Dim cell As New TableCell()
        cell.ApplyStyleSheetSkin(Me)
        cell.CssClass = "cellPromoCode"
        Dim btn As Button = Me.__BuildControlcmdApply()
        Dim parser As IParserAccessor = cell
        parser.AddParsedSubObject(btn)
        Me.__PageInspector_SetTraceData(New Object() {cell, Nothing, 7855, 123, False})
        Return cell
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control60(__ctrl As TableCellCollection)
        __ctrl.Add(Me.__BuildControl__control61())
        __ctrl.Add(Me.__BuildControl__control62())
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control59() As TableRow
        Dim row As New TableRow()
        row.ApplyStyleSheetSkin(Me)
        Me.__BuildControl__control60(row.Cells)
        Me.__PageInspector_SetTraceData(New Object() {row, Nothing, 7711, 288, False})
        Return row
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblMsg() As Label
        Dim lbl As New Label()
        lblMsg = lbl
        lbl.ApplyStyleSheetSkin(Me)
        lbl.ID = "lblMsg"
        lbl.Text = "Some Error Message"
        Me.__PageInspector_SetTraceData(New Object() {lbl, Nothing, 8124, 66, False})
        Return lbl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control64() As TableCell
        Dim cell As New TableCell()
        cell.ApplyStyleSheetSkin(Me)
        cell.ColumnSpan = 2
        cell.ForeColor = System.Drawing.Color.Red
        cell.BackColor = System.Drawing.Color.White
        Dim lbl As Label = Me.__BuildControllblMsg()
        Dim parser As IParserAccessor = cell
        parser.AddParsedSubObject(lbl)
        Me.__PageInspector_SetTraceData(New Object() {cell, Nothing, 8054, 158, False})
        Return cell
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control63(__ctrl As TableCellCollection)
        __ctrl.Add(Me.__BuildControl__control64())
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControlrowMsg() As TableRow
        Dim row As New TableRow()
        rowMsg = row
        row.ApplyStyleSheetSkin(Me)
        row.ID = "rowMsg"
        row.Visible = False
        Me.__BuildControl__control63(row.Cells)
        Me.__PageInspector_SetTraceData(New Object() {row, Nothing, 8005, 228, False})
        Return row
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control54(__ctrl As TableRowCollection)
        __ctrl.Add(Me.__BuildControl__control55())
        __ctrl.Add(Me.__BuildControl__control59())
        __ctrl.Add(Me.__BuildControlrowMsg())
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControlTable4() As Table
        Dim tbl As New Table()
        Table4 = tbl
        tbl.ApplyStyleSheetSkin(Me)
        tbl.CssClass = "tblPromoCode"
        tbl.ID = "Table4"
        tbl.CellSpacing = 0
        tbl.CellPadding = 0
        DirectCast(tbl, IAttributeAccessor).SetAttribute("border", "0")
        Me.__BuildControl__control54(tbl.Rows)
        Me.__PageInspector_SetTraceData(New Object() {tbl, Nothing, 7462, 788, False})
        Return tbl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control65() As LiteralControl
        Dim lit As New LiteralControl(vbCrLf &
            vbTab & vbTab & vbTab & "</center>" & vbCrLf &
            vbTab & vbTab & vbTab & "<br />" & vbTab & vbTab & vbTab & vbCrLf &
            vbTab & vbTab & vbTab & vbCrLf &
            vbTab & vbTab & vbTab & "<center>" & vbCrLf &
            vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {lit, Nothing, 8250, 51, True})
        Return lit
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblPromoMsg() As Label
        Dim lbl As New Label()
        lblPromoMsg = lbl
        lbl.ApplyStyleSheetSkin(Me)
        lbl.ID = "lblPromoMsg"
        lbl.Text = "Some Error Message"
        lbl.Visible = False
        DirectCast(lbl, IAttributeAccessor).SetAttribute("color", "red")
        Me.__PageInspector_SetTraceData(New Object() {lbl, Nothing, 8301, 99, False})
        Return lbl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control66() As LiteralControl
        Dim lit As New LiteralControl(vbCrLf &
            vbTab & vbTab & vbTab & "</center>" & vbCrLf &
            vbCrLf &
            vbTab & " " & vbTab & vbTab & "<hr />  <!-- This is a horizontal line -->" & vbCrLf &
            "  " & vbTab & vbTab & vbCrLf &
            vbTab & vbTab & vbTab & "        <!--- Footer table with Back button and Sample Vendor link --->" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "<table width=""100%"" class=""tblFooter"">" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "<td width=""15%""> " & vbCrLf &
            "  " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {lit, Nothing, 8400, 237, True})
        Return lit
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlcmdBack() As Button
        Dim btn As New Button()
        cmdBack = btn
        btn.ApplyStyleSheetSkin(Me)
        btn.ID = "cmdBack"
        btn.Height = New Unit(26, UnitType.Pixel)
        btn.Text = "Back"
        btn.Width = New Unit(120, UnitType.Pixel)
        btn.CssClass = "backButton"
        Me.__PageInspector_SetTraceData(New Object() {btn, Nothing, 8637, 105, False})
        Return btn
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control67() As LiteralControl
        Dim lit As New LiteralControl(" " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "  <td align=""center"" id=""Td1"">" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<center>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {lit, Nothing, 8742, 73, True})
        Return lit
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlCmdGo() As Button
        Dim btn As New Button()
        CmdGo = btn
        btn.ApplyStyleSheetSkin(Me)
        btn.ID = "CmdGo"
        btn.Height = New Unit(26, UnitType.Pixel)
        btn.Text = "Continue to Payment form"
        btn.Width = New Unit(229, UnitType.Pixel)
        btn.CssClass = "contactButton"
        Me.__PageInspector_SetTraceData(New Object() {btn, Nothing, 8815, 125, False})
        Return btn
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control68() As LiteralControl
        Dim lit As New LiteralControl("          " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</center>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "<td width=""15%"" align=""right"">&nbsp" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {lit, Nothing, 8940, 90, True})
        Return lit
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlButton2() As Button
        Dim btn As New Button()
        Button2 = btn
        btn.ApplyStyleSheetSkin(Me)
        btn.ID = "Button2"
        btn.Height = New Unit(26, UnitType.Pixel)
        btn.Text = "Test"
        btn.Width = New Unit(120, UnitType.Pixel)
        btn.CssClass = "testButton"
        Me.__PageInspector_SetTraceData(New Object() {btn, Nothing, 9030, 105, False})
        Return btn
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control69() As LiteralControl
        Dim lit As New LiteralControl(" " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf &
            "        </tr>" & vbCrLf &
            "        </table> " & vbTab & vbTab & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbCrLf &
            vbTab & vbTab & vbTab & "<br />" & vbTab & vbTab & vbTab & vbCrLf &
            vbTab & vbTab & vbTab & "<center>" & vbCrLf &
            vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {lit, Nothing, 9135, 121, True})
        Return lit
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblErrMsg() As Label
        Dim lbl As New Label()
        lblErrMsg = lbl
        lbl.ApplyStyleSheetSkin(Me)
        lbl.ID = "lblErrMsg"
        lbl.Text = "Some Error Message"
        lbl.Visible = False
        DirectCast(lbl, IAttributeAccessor).SetAttribute("Color", "red")
        Me.__PageInspector_SetTraceData(New Object() {lbl, Nothing, 9256, 97, False})
        Return lbl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control70() As LiteralControl
        Dim lit As New LiteralControl(vbCrLf &
            vbTab & vbTab & vbTab & "</center>" & vbCrLf &
            vbCrLf &
            vbTab & vbTab & vbTab & "<br />" & vbTab & vbTab & vbTab & vbCrLf &
            vbTab & vbTab & vbTab & vbCrLf &
            vbTab & vbTab & vbTab & "<center>" & vbCrLf &
            vbTab & vbTab & vbTab & "<a href=""http://www.vendor-site.example"" class=""link"">www.vendor-site.example</a><br />" & vbCrLf &
            vbTab & vbTab & vbTab & "&copy;2002-<script type=""text/javascript"">document.write(new Date().getFullYear());</script> Sample Vendor LLC" & vbCrLf &
            vbTab & vbTab & vbTab & "</center>" & vbCrLf &
            vbTab & vbTab & "</div>" & vbCrLf &
            vbTab)
        Me.__PageInspector_SetTraceData(New Object() {lit, Nothing, 9353, 292, True})
        Return lit
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlform1() As HtmlForm
        Dim form As New HtmlForm()
        form1 = form
        form.ID = "form1"
        Dim parser As IParserAccessor = form
        parser.AddParsedSubObject(Me.__BuildControl__control7())
        parser.AddParsedSubObject(Me.__BuildControlimgEvent())
        parser.AddParsedSubObject(Me.__BuildControl__control8())
        parser.AddParsedSubObject(Me.__BuildControllblWelcome())
        parser.AddParsedSubObject(Me.__BuildControl__control9())
        parser.AddParsedSubObject(Me.__BuildControlrevDoubleTable())
        parser.AddParsedSubObject(Me.__BuildControl__control45())
        parser.AddParsedSubObject(Me.__BuildControlDoubleTableHolder())
        parser.AddParsedSubObject(Me.__BuildControl__control46())
        parser.AddParsedSubObject(Me.__BuildControltblGrandTotal())
        parser.AddParsedSubObject(Me.__BuildControl__control53())
        parser.AddParsedSubObject(Me.__BuildControlTable4())
        parser.AddParsedSubObject(Me.__BuildControl__control65())
        parser.AddParsedSubObject(Me.__BuildControllblPromoMsg())
        parser.AddParsedSubObject(Me.__BuildControl__control66())
        parser.AddParsedSubObject(Me.__BuildControlcmdBack())
        parser.AddParsedSubObject(Me.__BuildControl__control67())
        parser.AddParsedSubObject(Me.__BuildControlCmdGo())
        parser.AddParsedSubObject(Me.__BuildControl__control68())
        parser.AddParsedSubObject(Me.__BuildControlButton2())
        parser.AddParsedSubObject(Me.__BuildControl__control69())
        parser.AddParsedSubObject(Me.__BuildControllblErrMsg())
        parser.AddParsedSubObject(Me.__BuildControl__control70())
        Me.__PageInspector_SetTraceData(New Object() {form, Nothing, 3863, 5789, False})
        Return form
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control71() As LiteralControl
        Dim lit As New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf)
        Me.__PageInspector_SetTraceData(New Object() {lit, Nothing, 9652, 20, True})
        Return lit
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControlTree(__ctrl As events_events_review2_aspx)
        Me.InitializeCulture()
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(Me.__BuildControl__control2())
        parser.AddParsedSubObject(Me.__BuildControlHead1())
        parser.AddParsedSubObject(Me.__BuildControl__control6())
        parser.AddParsedSubObject(Me.__BuildControlform1())
        parser.AddParsedSubObject(Me.__BuildControl__control71())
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
        Return -441016395
    End Function

    <DebuggerNonUserCode()>
    Public Overrides Sub ProcessRequest(context As HttpContext)
        MyBase.ProcessRequest(context)
    End Sub
End Class
End Namespace
