Option Strict On
Option Explicit On

Imports System.Reflection
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP
<System.Runtime.CompilerServices.CompilerGlobalScope()>
Public Class events_events_who_aspx
    Inherits Global.Events_Events_Who

    Private Shared __initialized As Boolean
    Private Shared __fileDependencies As Object
    Private Shared __PageInspector_SetTraceDataMethod As MethodInfo = events_events_who_aspx.__PageInspector_LoadHelper("SetTraceData")

    <DebuggerNonUserCode()>
    Public Sub New()
        Me.AppRelativeVirtualPath = "~/Events/Events_Who.aspx"
        If Not events_events_who_aspx.__initialized Then
            Dim dependencies As String() = New String(1) {}
            dependencies(0) = "~/Events/Events_Who.aspx"
            dependencies(1) = "~/Events/Events_Who.aspx.vb"
            events_events_who_aspx.__fileDependencies = Me.GetWrappedFileDependencies(dependencies)
            events_events_who_aspx.__initialized = True
        End If
        Me.Server.ScriptTimeout = 30000000
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control2() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf & vbCrLf & vbCrLf &
            "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">" & vbCrLf &
            "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf)
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 107, 174, True})
        Return literal
    End Function

    Private Shared Function __PageInspector_LoadHelper(ByVal helperName As String) As MethodInfo
        Dim helperType As Type = Type.GetType("Microsoft.VisualStudio.Web.PageInspector.Runtime.WebForms.TraceHelpers, Microsoft.VisualStudio.Web.PageInspector.Tracing, Version=15.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", False, False)
        If helperType IsNot Nothing Then
            Return helperType.GetMethod(helperName)
        End If
        Return Nothing
    End Function

    Private Sub __PageInspector_SetTraceData(ByVal parameters As Object())
        If events_events_who_aspx.__PageInspector_SetTraceDataMethod IsNot Nothing Then
            events_events_who_aspx.__PageInspector_SetTraceDataMethod.Invoke(Nothing, parameters)
        End If
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control3() As HtmlLink
        Dim ctrl As New HtmlLink()
        ctrl.Href = "../ValroRix.css"
        DirectCast(ctrl, IAttributeAccessor).SetAttribute("type", "text/css")
        DirectCast(ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 316, 61, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control4() As HtmlTitle
        Dim ctrl As New HtmlTitle()
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 380, 15, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control5() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf & vbTab & "<style type=""text/css"">" & vbCrLf &
            vbTab & vbTab & ".imageHeader" & vbCrLf &
            vbTab & vbTab & "{" & vbCrLf &
            vbTab & vbTab & vbTab & "height: 60px;" & vbCrLf &
            vbTab & vbTab & "}" & vbCrLf &
            vbTab & vbTab & ".seperatorBar" & vbCrLf &
            vbTab & vbTab & "{" & vbCrLf &
            vbTab & vbTab & vbTab & "height: 40px;" & vbCrLf &
            vbTab & vbTab & vbTab & "background-color: #003366;  " & vbCrLf &
            vbTab & vbTab & "}" & vbCrLf &
            vbTab & vbTab & ".whoWelcome" & vbCrLf &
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
            vbTab & vbTab & "  background-color: blue ;" & vbCrLf &
            vbTab & vbTab & "}" & vbCrLf &
            vbTab & vbTab & ".divLogin" & vbCrLf &
            vbTab & vbTab & "{" & vbCrLf &
            vbTab & vbTab & vbTab & "background-color: #DFE4E8;" & vbCrLf &
            vbTab & vbTab & vbTab & "height: 280px;" & vbCrLf &
            vbTab & vbTab & "}" & vbCrLf &
            vbTab & vbTab & ".divLoginHeader" & vbCrLf &
            vbTab & vbTab & "{" & vbCrLf &
            vbTab & vbTab & vbTab & "text-align: center;" & vbCrLf &
            vbTab & vbTab & "}" & vbCrLf &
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
            vbTab & vbTab & ".tdAsideHeader" & vbCrLf &
            vbTab & vbTab & "{" & vbCrLf &
            vbTab & vbTab & vbTab & "width: 70%;" & vbCrLf &
            vbTab & vbTab & vbTab & "text-align: center;" & vbCrLf &
            vbTab & vbTab & vbTab & "font-weight: bold;" & vbCrLf &
            vbTab & vbTab & vbTab & "font-size: 16pt;" & vbCrLf &
            vbTab & vbTab & vbTab & "color: #8CA9CF;" & vbCrLf &
            vbTab & vbTab & "}" & vbCrLf &
            vbTab & vbTab & ".tdAsideBody" & vbCrLf &
            vbTab & vbTab & "{" & vbCrLf &
            vbTab & vbTab & vbTab & "height: 93px;" & vbCrLf &
            vbTab & vbTab & vbTab & "text-align: center;" & vbCrLf &
            vbTab & vbTab & vbTab & "width: 70%;" & vbCrLf &
            vbTab & vbTab & "}" & vbCrLf &
            vbTab & vbTab & ".tdAsideFooter" & vbCrLf &
            vbTab & vbTab & "{" & vbCrLf &
            vbTab & vbTab & vbTab & "height: 93px;" & vbCrLf &
            vbTab & vbTab & vbTab & "width: 70%;" & vbCrLf &
            vbTab & vbTab & vbTab & "text-align: center;" & vbCrLf &
            vbTab & vbTab & vbTab & "font-weight: bold;" & vbCrLf &
            vbTab & vbTab & vbTab & "font-size: 10pt;" & vbCrLf &
            vbTab & vbTab & vbTab & "color: #8CA9CF;" & vbCrLf &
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
            vbTab & vbTab & ".whoIWish" & vbCrLf &
            vbTab & vbTab & "{}" & vbCrLf &
            vbTab & vbTab & ".whoTotalGuests" & vbCrLf &
            vbTab & vbTab & "{}" & vbCrLf &
            vbTab & vbTab & ".whoMultiText" & vbCrLf &
            vbTab & vbTab & "{}" & vbCrLf &
            vbTab & "</style>" & vbCrLf & vbCrLf & "  ")
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 395, 2306, True})
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlFinalStyle() As HtmlLink
        Dim ctrl As New HtmlLink()
        Me.FinalStyle = ctrl
        ctrl.ID = "FinalStyle"
        ctrl.Href = ""
        DirectCast(ctrl, IAttributeAccessor).SetAttribute("type", "text/css")
        DirectCast(ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 2701, 65, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlHead1() As HtmlHead
        Dim ctrl As New HtmlHead("head")
        Me.Head1 = ctrl
        ctrl.ID = "Head1"
        Dim link As HtmlLink = Me.__BuildControl__control3()
        Dim title As HtmlTitle
        Dim styleLiteral As LiteralControl
        Dim finalLink As HtmlLink
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(link)
        title = Me.__BuildControl__control4()
        parser.AddParsedSubObject(title)
        styleLiteral = Me.__BuildControl__control5()
        parser.AddParsedSubObject(styleLiteral)
        finalLink = Me.__BuildControlFinalStyle()
        parser.AddParsedSubObject(finalLink)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 281, 2498, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control6() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf & "<body>" & vbCrLf & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 2779, 11, True})
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control7() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf & vbTab & vbTab & "<div>" & vbCrLf &
            vbTab & vbTab & vbTab & "<table width=""100%"" cellspacing=""0"" cellpadding=""0"" border=""0"">" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "<tr class=""whoImage"">" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "<td class=""whoImage"" align=""center"" >" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;")
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 2822, 162, True})
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlimgEventSelect() As Image
        Dim ctrl As New Image()
        Me.imgEventSelect = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "imgEventSelect"
        ctrl.Height = New Unit(70.0R, UnitType.Pixel)
        ctrl.ImageUrl = "~/Events/Images/Select.GIF"
        ctrl.Width = New Unit(345.0R, UnitType.Pixel)
        ctrl.CssClass = "whoImage"
        ctrl.ImageAlign = ImageAlign.Middle
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 2984, 155, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control8() As LiteralControl
        Dim literal As New LiteralControl("  " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "<td class=""seperatorBar"">" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "<td class=""whoWelcome"" bgcolor=""White"">" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 3139, 154, True})
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblWelcome() As Label
        Dim ctrl As New Label()
        Me.lblWelcome = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "lblWelcome"
        ctrl.Text = "<%= EVENT_WHO_WELCOME%>"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3293, 75, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control9() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 3368, 8, True})
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblMulti() As Label
        Dim ctrl As New Label()
        Me.lblMulti = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "lblMulti"
        ctrl.Text = "<%= EVENT_WHO_MULTI%>"
        ctrl.Visible = False
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3376, 87, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control10() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 3463, 29, True})
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control13() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br /><br />" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 3570, 28, True})
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlrdNew() As RadioButton
        Dim ctrl As New RadioButton()
        Me.rdNew = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "rdNew"
        ctrl.Text = "New Registrant, not yet in system"
        ctrl.GroupName = "radioWho"
        ctrl.Checked = True
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3598, 122, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control14() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "  &nbsp;&nbsp;" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 3720, 29, True})
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlrdExists() As RadioButton
        Dim ctrl As New RadioButton()
        Me.rdExists = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "rdExists"
        ctrl.Text = "Prior Registrant or exists in system"
        ctrl.GroupName = "radioWho"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3749, 113, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control15() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf &
            vbTab & vbTab & vbTab & "      <br /><br />" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 3862, 30, True})
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control12() As HtmlTableCell
        Dim cell As New HtmlTableCell("td")
        DirectCast(cell, IAttributeAccessor).SetAttribute("class", "whoRadio")
        cell.Align = "center"
        Dim leadLiteral As LiteralControl = Me.__BuildControl__control13()
        Dim newRadio As RadioButton
        Dim spaceLiteral As LiteralControl
        Dim existsRadio As RadioButton
        Dim trailLiteral As LiteralControl
        Dim parser As IParserAccessor = cell
        parser.AddParsedSubObject(leadLiteral)
        newRadio = Me.__BuildControlrdNew()
        parser.AddParsedSubObject(newRadio)
        spaceLiteral = Me.__BuildControl__control14()
        parser.AddParsedSubObject(spaceLiteral)
        existsRadio = Me.__BuildControlrdExists()
        parser.AddParsedSubObject(existsRadio)
        trailLiteral = Me.__BuildControl__control15()
        parser.AddParsedSubObject(trailLiteral)
        Me.__PageInspector_SetTraceData(New Object() {cell, Nothing, 3534, 363, False})
        Return cell
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control11(ByVal cells As HtmlTableCellCollection)
        Dim cell As HtmlTableCell = Me.__BuildControl__control12()
        cells.Add(cell)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControltrWhoRadio() As HtmlTableRow
        Dim row As New HtmlTableRow()
        Me.trWhoRadio = row
        row.ID = "trWhoRadio"
        Me.__BuildControl__control11(row.Cells)
        Me.__PageInspector_SetTraceData(New Object() {row, Nothing, 3492, 416, False})
        Return row
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control16() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 3908, 6, True})
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control19() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "  <br />" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 3992, 23, True})
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblIWish() As Label
        Dim ctrl As New Label()
        Me.lblIWish = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "lblIWish"
        ctrl.Text = "I wish to register the following:"
        ctrl.CssClass = "whoIWish"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4015, 104, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control20() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf &
            "  " & vbTab & vbTab & vbTab & vbTab & "  <br /><br />" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 4119, 29, True})
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control18() As HtmlTableCell
        Dim cell As New HtmlTableCell("td")
        DirectCast(cell, IAttributeAccessor).SetAttribute("class", "whoIWish")
        cell.Align = "center"
        Dim leadLiteral As LiteralControl = Me.__BuildControl__control19()
        Dim wishLabel As Label
        Dim trailLiteral As LiteralControl
        Dim parser As IParserAccessor = cell
        parser.AddParsedSubObject(leadLiteral)
        wishLabel = Me.__BuildControllblIWish()
        parser.AddParsedSubObject(wishLabel)
        trailLiteral = Me.__BuildControl__control20()
        parser.AddParsedSubObject(trailLiteral)
        Me.__PageInspector_SetTraceData(New Object() {cell, Nothing, 3956, 197, False})
        Return cell
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control17(ByVal cells As HtmlTableCellCollection)
        Dim cell As HtmlTableCell = Me.__BuildControl__control18()
        cells.Add(cell)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControltrWhoIWish() As HtmlTableRow
        Dim row As New HtmlTableRow()
        Me.trWhoIWish = row
        row.ID = "trWhoIWish"
        Me.__BuildControl__control17(row.Cells)
        Me.__PageInspector_SetTraceData(New Object() {row, Nothing, 3914, 251, False})
        Return row
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control21() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 4165, 6, True})
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control24() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "  <br />" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 4257, 23, True})
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblTotalGuests() As Label
        Dim ctrl As New Label()
        Me.lblTotalGuests = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "lblTotalGuests"
        ctrl.Text = "Total Guests:"
        ctrl.CssClass = "whoTotalGuests"
        DirectCast(ctrl, IAttributeAccessor).SetAttribute("text-align", "center")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4280, 126, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control25() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 4406, 28, True})
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtTotalGuests() As TextBox
        Dim ctrl As New TextBox()
        Me.txtTotalGuests = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "txtTotalGuests"
        ctrl.Text = "1"
        ctrl.CssClass = "whoTotalGuests"
        ctrl.Width = New Unit(63.0R, UnitType.Pixel)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4434, 111, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control26() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br /><br />" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 4545, 28, True})
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlcmdGo() As Button
        Dim ctrl As New Button()
        Me.cmdGo = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "cmdGo"
        ctrl.Height = New Unit(26.0R, UnitType.Pixel)
        ctrl.Text = "Submit"
        ctrl.Width = New Unit(126.0R, UnitType.Pixel)
        ctrl.CssClass = "loginElements"
        DirectCast(ctrl, IAttributeAccessor).SetAttribute("AutoPostBack", "true")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4573, 127, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control27() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 4700, 7, True})
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control23() As HtmlTableCell
        Dim cell As New HtmlTableCell("td")
        DirectCast(cell, IAttributeAccessor).SetAttribute("class", "whoTotalGuests")
        cell.Align = "center"
        Dim leadLiteral As LiteralControl = Me.__BuildControl__control24()
        Dim guestsLabel As Label
        Dim spaceLiteral As LiteralControl
        Dim guestsBox As TextBox
        Dim breakLiteral As LiteralControl
        Dim goButton As Button
        Dim trailLiteral As LiteralControl
        Dim parser As IParserAccessor = cell
        parser.AddParsedSubObject(leadLiteral)
        guestsLabel = Me.__BuildControllblTotalGuests()
        parser.AddParsedSubObject(guestsLabel)
        spaceLiteral = Me.__BuildControl__control25()
        parser.AddParsedSubObject(spaceLiteral)
        guestsBox = Me.__BuildControltxtTotalGuests()
        parser.AddParsedSubObject(guestsBox)
        breakLiteral = Me.__BuildControl__control26()
        parser.AddParsedSubObject(breakLiteral)
        goButton = Me.__BuildControlcmdGo()
        parser.AddParsedSubObject(goButton)
        trailLiteral = Me.__BuildControl__control27()
        parser.AddParsedSubObject(trailLiteral)
        Me.__PageInspector_SetTraceData(New Object() {cell, Nothing, 4214, 498, False})
        Return cell
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control22(ByVal cells As HtmlTableCellCollection)
        Dim cell As HtmlTableCell = Me.__BuildControl__control23()
        cells.Add(cell)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControltrWhoGuests() As HtmlTableRow
        Dim row As New HtmlTableRow()
        Me.trWhoGuests = row
        row.ID = "trWhoGuests"
        Me.__BuildControl__control22(row.Cells)
        Me.__PageInspector_SetTraceData(New Object() {row, Nothing, 4171, 552, False})
        Return row
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control28() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf & vbCrLf & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 4723, 8, True})
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control31() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br /><br />" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 4826, 28, True})
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblWhoMultiLn1() As Label
        Dim ctrl As New Label()
        Me.lblWhoMultiLn1 = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "lblWhoMultiLn1"
        ctrl.Text = "You have selected to register multiple individuals"
        ctrl.CssClass = "whoMultiText"
        ctrl.Width = New Unit(796.0R, UnitType.Pixel)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4854, 144, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control32() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br /><br />" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 4998, 28, True})
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblWhoMultiLn2() As Label
        Dim ctrl As New Label()
        Me.lblWhoMultiLn2 = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "lblWhoMultiLn2"
        ctrl.Text = "You will be prompted to register each individual seperately."
        ctrl.CssClass = "whoMultiText"
        DirectCast(ctrl, IAttributeAccessor).SetAttribute("text-align", "center")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 5026, 160, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control33() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "  <br /><br />" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 5186, 29, True})
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblWhoMultiLn3() As Label
        Dim ctrl As New Label()
        Me.lblWhoMultiLn3 = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "lblWhoMultiLn3"
        ctrl.Text = "When you are done, click Add to Cart to go to the next individual."
        ctrl.CssClass = "whoMultiText"
        DirectCast(ctrl, IAttributeAccessor).SetAttribute("text-align", "center")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 5215, 166, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control34() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "  <br /><br />" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 5381, 29, True})
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlcmdGo2() As Button
        Dim ctrl As New Button()
        Me.cmdGo2 = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "cmdGo2"
        ctrl.Height = New Unit(26.0R, UnitType.Pixel)
        ctrl.Text = "Continue"
        ctrl.Width = New Unit(126.0R, UnitType.Pixel)
        ctrl.CssClass = "loginElements"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 5410, 110, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control35() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 5520, 8, True})
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlcmdMultiGoBack() As Button
        Dim ctrl As New Button()
        Me.cmdMultiGoBack = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "cmdMultiGoBack"
        ctrl.Height = New Unit(26.0R, UnitType.Pixel)
        ctrl.Text = "Go Back"
        ctrl.Width = New Unit(126.0R, UnitType.Pixel)
        ctrl.CssClass = "loginElements"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 5528, 117, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control36() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 5645, 7, True})
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control30() As HtmlTableCell
        Dim cell As New HtmlTableCell("td")
        DirectCast(cell, IAttributeAccessor).SetAttribute("class", "whoMulti")
        cell.Align = "center"
        Dim leadLiteral As LiteralControl = Me.__BuildControl__control31()
        Dim backButton As Button
        Dim endLiteral As LiteralControl
        Dim line1Label As Label
        Dim break1Literal As LiteralControl
        Dim line2Label As Label
        Dim break2Literal As LiteralControl
        Dim line3Label As Label
        Dim break3Literal As LiteralControl
        Dim continueButton As Button
        Dim spaceLiteral As LiteralControl
        Dim parser As IParserAccessor = cell
        parser.AddParsedSubObject(leadLiteral)
        line1Label = Me.__BuildControllblWhoMultiLn1()
        parser.AddParsedSubObject(line1Label)
        break1Literal = Me.__BuildControl__control32()
        parser.AddParsedSubObject(break1Literal)
        line2Label = Me.__BuildControllblWhoMultiLn2()
        parser.AddParsedSubObject(line2Label)
        break2Literal = Me.__BuildControl__control33()
        parser.AddParsedSubObject(break2Literal)
        line3Label = Me.__BuildControllblWhoMultiLn3()
        parser.AddParsedSubObject(line3Label)
        break3Literal = Me.__BuildControl__control34()
        parser.AddParsedSubObject(break3Literal)
        continueButton = Me.__BuildControlcmdGo2()
        parser.AddParsedSubObject(continueButton)
        spaceLiteral = Me.__BuildControl__control35()
        parser.AddParsedSubObject(spaceLiteral)
        backButton = Me.__BuildControlcmdMultiGoBack()
        parser.AddParsedSubObject(backButton)
        endLiteral = Me.__BuildControl__control36()
        parser.AddParsedSubObject(endLiteral)
        Me.__PageInspector_SetTraceData(New Object() {cell, Nothing, 4789, 868, False})
        Return cell
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control29(ByVal cells As HtmlTableCellCollection)
        Dim cell As HtmlTableCell = Me.__BuildControl__control30()
        cells.Add(cell)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControltrWhoMulti() As HtmlTableRow
        Dim row As New HtmlTableRow()
        Me.trWhoMulti = row
        row.ID = "trWhoMulti"
        row.Visible = False
        Me.__BuildControl__control29(row.Cells)
        Me.__PageInspector_SetTraceData(New Object() {row, Nothing, 4731, 937, False})
        Return row
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control37() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf & vbCrLf & vbCrLf & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "<td class=""tdFooter"">" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 5668, 52, True})
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control38() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br /><br />" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<a href=""http://www.eventvendor.example"" class=""link"">www.eventvendor.example</a><br />" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&copy;2002-<script type=""text/javascript"">document.write(new Date().getFullYear());</script> Contoso Registration LLC" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 5768, 254, True})
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlDiv1() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("div")
        Me.Div1 = ctrl
        ctrl.ID = "Div1"
        DirectCast(ctrl, IAttributeAccessor).SetAttribute("class", "divFooter")
        Dim footerLiteral As LiteralControl = Me.__BuildControl__control38()
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(footerLiteral)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 5720, 308, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control39() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf &
            vbTab & vbTab & vbTab & "</table>" & vbCrLf &
            vbTab & vbTab & "</div>" & vbCrLf &
            vbTab)
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 6028, 49, True})
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlform1() As HtmlForm
        Dim ctrl As New HtmlForm()
        Me.form1 = ctrl
        ctrl.ID = "form1"
        Dim openLiteral As LiteralControl = Me.__BuildControl__control7()
        Dim iWishRow As HtmlTableRow
        Dim afterIWishLiteral As LiteralControl
        Dim guestsRow As HtmlTableRow
        Dim afterGuestsLiteral As LiteralControl
        Dim multiRow As HtmlTableRow
        Dim footerOpenLiteral As LiteralControl
        Dim footerDiv As HtmlGenericControl
        Dim closeLiteral As LiteralControl
        Dim selectImage As Image
        Dim afterImageLiteral As LiteralControl
        Dim welcomeLabel As Label
        Dim betweenLabelsLiteral As LiteralControl
        Dim multiLabel As Label
        Dim afterWelcomeLiteral As LiteralControl
        Dim radioRow As HtmlTableRow
        Dim afterRadioLiteral As LiteralControl
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(openLiteral)
        selectImage = Me.__BuildControlimgEventSelect()
        parser.AddParsedSubObject(selectImage)
        afterImageLiteral = Me.__BuildControl__control8()
        parser.AddParsedSubObject(afterImageLiteral)
        welcomeLabel = Me.__BuildControllblWelcome()
        parser.AddParsedSubObject(welcomeLabel)
        betweenLabelsLiteral = Me.__BuildControl__control9()
        parser.AddParsedSubObject(betweenLabelsLiteral)
        multiLabel = Me.__BuildControllblMulti()
        parser.AddParsedSubObject(multiLabel)
        afterWelcomeLiteral = Me.__BuildControl__control10()
        parser.AddParsedSubObject(afterWelcomeLiteral)
        radioRow = Me.__BuildControltrWhoRadio()
        parser.AddParsedSubObject(radioRow)
        afterRadioLiteral = Me.__BuildControl__control16()
        parser.AddParsedSubObject(afterRadioLiteral)
        iWishRow = Me.__BuildControltrWhoIWish()
        parser.AddParsedSubObject(iWishRow)
        afterIWishLiteral = Me.__BuildControl__control21()
        parser.AddParsedSubObject(afterIWishLiteral)
        guestsRow = Me.__BuildControltrWhoGuests()
        parser.AddParsedSubObject(guestsRow)
        afterGuestsLiteral = Me.__BuildControl__control28()
        parser.AddParsedSubObject(afterGuestsLiteral)
        multiRow = Me.__BuildControltrWhoMulti()
        parser.AddParsedSubObject(multiRow)
        footerOpenLiteral = Me.__BuildControl__control37()
        parser.AddParsedSubObject(footerOpenLiteral)
        footerDiv = Me.__BuildControlDiv1()
        parser.AddParsedSubObject(footerDiv)
        closeLiteral = Me.__BuildControl__control39()
        parser.AddParsedSubObject(closeLiteral)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 2790, 3294, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control40() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf)
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 6084, 20, True})
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControlTree(ByVal target As events_events_who_aspx)
        Me.InitializeCulture()
        Dim openLiteral As LiteralControl = Me.__BuildControl__control2()
        Dim head As HtmlHead
        Dim bodyLiteral As LiteralControl
        Dim form As HtmlForm
        Dim closeLiteral As LiteralControl
        Dim parser As IParserAccessor = target
        parser.AddParsedSubObject(openLiteral)
        head = Me.__BuildControlHead1()
        parser.AddParsedSubObject(head)
        bodyLiteral = Me.__BuildControl__control6()
        parser.AddParsedSubObject(bodyLiteral)
        form = Me.__BuildControlform1()
        parser.AddParsedSubObject(form)
        closeLiteral = Me.__BuildControl__control40()
        parser.AddParsedSubObject(closeLiteral)
    End Sub

    <DebuggerNonUserCode()>
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        Me.__BuildControlTree(Me)
        Me.AddWrappedFileDependencies(events_events_who_aspx.__fileDependencies)
        Me.Request.ValidateInput()
    End Sub

    <DebuggerNonUserCode()>
    Public Overrides Function GetTypeHashCode() As Integer
        Return 87997075
    End Function

    <DebuggerNonUserCode()>
    Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
        MyBase.ProcessRequest(context)
    End Sub
End Class
End Namespace
