Option Strict On
Option Explicit On

Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP
<System.Runtime.CompilerServices.CompilerGlobalScope()>
Public Class events_events_payment_aspx
    Inherits Global.Events_Events_Payment

    Private Shared __initialized As Boolean
    Private Shared __stringResource As Object
    Private Shared __fileDependencies As Object

    <DebuggerNonUserCode()>
    Public Sub New()
        Me.AppRelativeVirtualPath = "~/Events/Events_Payment.aspx"
        If Not __initialized Then
            ' Mono finds no string resource in the DLL: '__stringResource = Me.ReadStringResource()
            Dim dependencies(4) As String
            dependencies(0) = "~/Events/Events_Payment.aspx"
            dependencies(1) = "~/Events/Events_Payment.aspx.vb"
            dependencies(2) = "~/includes/months.txt"
            dependencies(3) = "~/includes/years.txt"
            dependencies(4) = "~/includes/states.txt"
            __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
            __initialized = True
        End If
        Server.ScriptTimeout = 30000000
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control2() As HtmlLink
        Dim ctrl As New HtmlLink()
        ctrl.Href = "../ValroRix.css"
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "text/css")
        CType(ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control3() As HtmlTitle
        Dim ctrl As New HtmlTitle()
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlFinalStyle() As HtmlLink
        Dim ctrl As New HtmlLink()
        FinalStyle = ctrl
        ctrl.ID = "FinalStyle"
        ctrl.Href = ""
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "text/css")
        CType(ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlHead1() As HtmlHead
        Dim ctrl As New HtmlHead("head")
        Head1 = ctrl
        ctrl.ID = "Head1"
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(If(Me.CreateResourceBasedLiteralControl(0, 391, True), New LiteralControl()))
        parser.AddParsedSubObject(__BuildControl__control2())
        parser.AddParsedSubObject(__BuildControl__control3())
        parser.AddParsedSubObject(If(Me.CreateResourceBasedLiteralControl(391, 3232, True), New LiteralControl()))
        parser.AddParsedSubObject(__BuildControlFinalStyle())
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlimgEvent() As Image
        Dim ctrl As New Image()
        imgEvent = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "imgEvent"
        ctrl.Height = New Unit(70.0R, UnitType.Pixel)
        ctrl.ImageUrl = "~/Events/Images/Login.GIF"
        ctrl.Width = New Unit(345.0R, UnitType.Pixel)
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblWelcome() As Label
        Dim ctrl As New Label()
        lblWelcome = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "lblWelcome"
        ctrl.Text = "Payment: Amt"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control7() As HtmlTableCell
        Dim ctrl As New HtmlTableCell("th")
        ctrl.ColSpan = 2
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl("Credit Card Information!!"))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control6(ByVal __ctrl As HtmlTableCellCollection)
        __ctrl.Add(__BuildControl__control7())
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control5() As HtmlTableRow
        Dim ctrl As New HtmlTableRow()
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "frmHeader")
        __BuildControl__control6(ctrl.Cells)
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control9() As HtmlTableCell
        Dim ctrl As New HtmlTableCell("td")
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "frmLabel")
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl("Credit Card Type&nbsp; Number"))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control12() As ListItem
        Dim item As New ListItem()
        item.Enabled = False
        item.Value = "CC_Amex"
        item.Text = "American Express"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control11(ByVal __ctrl As ListItemCollection)
        __ctrl.Add(__BuildControl__control12())
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControlcboCCType() As DropDownList
        Dim ctrl As New DropDownList()
        cboCCType = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "txtEntry")
        CType(ctrl, IAttributeAccessor).SetAttribute("value", "")
        ctrl.ID = "cboCCType"
        ctrl.Width = New Unit(90.0R, UnitType.Percentage)
        __BuildControl__control11(ctrl.Items)
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtCCNumber() As TextBox
        Dim ctrl As New TextBox()
        txtCCNumber = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "txtEntry")
        CType(ctrl, IAttributeAccessor).SetAttribute("size", "14")
        ctrl.MaxLength = 40
        CType(ctrl, IAttributeAccessor).SetAttribute("value", "")
        ctrl.ID = "txtCCNumber"
        ctrl.Width = New Unit(90.0R, UnitType.Percentage)
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control10() As HtmlTableCell
        Dim ctrl As New HtmlTableCell("td")
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "style3")
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "  "))
        parser.AddParsedSubObject(__BuildControlcboCCType())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br />" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "  "))
        parser.AddParsedSubObject(__BuildControltxtCCNumber())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control8(ByVal __ctrl As HtmlTableCellCollection)
        __ctrl.Add(__BuildControl__control9())
        __ctrl.Add(__BuildControl__control10())
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControltr3() As HtmlTableRow
        Dim ctrl As New HtmlTableRow()
        tr3 = ctrl
        ctrl.ID = "tr3"
        __BuildControl__control8(ctrl.Cells)
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control14() As HtmlTableCell
        Dim ctrl As New HtmlTableCell("td")
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "frmLabel")
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl("CVV (if present)"))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtCVV() As TextBox
        Dim ctrl As New TextBox()
        txtCVV = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "txtEntry")
        CType(ctrl, IAttributeAccessor).SetAttribute("size", "14")
        ctrl.MaxLength = 40
        CType(ctrl, IAttributeAccessor).SetAttribute("value", "")
        ctrl.ID = "txtCVV"
        ctrl.Width = New Unit(90.0R, UnitType.Percentage)
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control15() As HtmlTableCell
        Dim ctrl As New HtmlTableCell("td")
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "style3")
        Dim textBox As TextBox = __BuildControltxtCVV()
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(textBox)
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control13(ByVal __ctrl As HtmlTableCellCollection)
        __ctrl.Add(__BuildControl__control14())
        __ctrl.Add(__BuildControl__control15())
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControltr4() As HtmlTableRow
        Dim ctrl As New HtmlTableRow()
        tr4 = ctrl
        ctrl.ID = "tr4"
        __BuildControl__control13(ctrl.Cells)
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control17() As HtmlTableCell
        Dim ctrl As New HtmlTableCell("td")
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "frmLabel")
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl("Expiration Date"))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control20() As ListItem
        Dim item As New ListItem()
        item.Value = ""
        item.Selected = True
        item.Text = "--Month--"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control21() As ListItem
        Dim item As New ListItem()
        item.Value = "01"
        item.Text = "January (01)"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control22() As ListItem
        Dim item As New ListItem()
        item.Value = "02"
        item.Text = "February (02)"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control23() As ListItem
        Dim item As New ListItem()
        item.Value = "03"
        item.Text = "March (03)"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control24() As ListItem
        Dim item As New ListItem()
        item.Value = "04"
        item.Text = "April (04)"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control25() As ListItem
        Dim item As New ListItem()
        item.Value = "05"
        item.Text = "May (05)"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control26() As ListItem
        Dim item As New ListItem()
        item.Value = "06"
        item.Text = "June (06)"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control27() As ListItem
        Dim item As New ListItem()
        item.Value = "07"
        item.Text = "July (07)"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control28() As ListItem
        Dim item As New ListItem()
        item.Value = "08"
        item.Text = "August (08)"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control29() As ListItem
        Dim item As New ListItem()
        item.Value = "09"
        item.Text = "September (09)"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control30() As ListItem
        Dim item As New ListItem()
        item.Value = "10"
        item.Text = "October (10)"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control31() As ListItem
        Dim item As New ListItem()
        item.Value = "11"
        item.Text = "November (11)"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control32() As ListItem
        Dim item As New ListItem()
        item.Value = "12"
        item.Text = "December (12)"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control19(ByVal __ctrl As ListItemCollection)
        __ctrl.Add(__BuildControl__control20())
        __ctrl.Add(__BuildControl__control21())
        __ctrl.Add(__BuildControl__control22())
        __ctrl.Add(__BuildControl__control23())
        __ctrl.Add(__BuildControl__control24())
        __ctrl.Add(__BuildControl__control25())
        __ctrl.Add(__BuildControl__control26())
        __ctrl.Add(__BuildControl__control27())
        __ctrl.Add(__BuildControl__control28())
        __ctrl.Add(__BuildControl__control29())
        __ctrl.Add(__BuildControl__control30())
        __ctrl.Add(__BuildControl__control31())
        __ctrl.Add(__BuildControl__control32())
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtMonth() As DropDownList
        Dim ctrl As New DropDownList()
        txtMonth = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "txtEntry")
        CType(ctrl, IAttributeAccessor).SetAttribute("value", "")
        ctrl.ID = "txtMonth"
        ctrl.Width = New Unit(118.0R, UnitType.Pixel)
        __BuildControl__control19(ctrl.Items)
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control34() As ListItem
        Dim item As New ListItem()
        item.Value = ""
        item.Selected = True
        item.Text = "-Year-"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control35() As ListItem
        Dim item As New ListItem()
        item.Text = "2014"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control36() As ListItem
        Dim item As New ListItem()
        item.Text = "2015"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control37() As ListItem
        Dim item As New ListItem()
        item.Text = "2016"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control38() As ListItem
        Dim item As New ListItem()
        item.Text = "2017"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control39() As ListItem
        Dim item As New ListItem()
        item.Text = "2018"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control40() As ListItem
        Dim item As New ListItem()
        item.Text = "2019"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control41() As ListItem
        Dim item As New ListItem()
        item.Text = "2020"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control42() As ListItem
        Dim item As New ListItem()
        item.Text = "2021"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control43() As ListItem
        Dim item As New ListItem()
        item.Text = "2022"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control44() As ListItem
        Dim item As New ListItem()
        item.Text = "2023"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control45() As ListItem
        Dim item As New ListItem()
        item.Text = "2024"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control33(ByVal __ctrl As ListItemCollection)
        __ctrl.Add(__BuildControl__control34())
        __ctrl.Add(__BuildControl__control35())
        __ctrl.Add(__BuildControl__control36())
        __ctrl.Add(__BuildControl__control37())
        __ctrl.Add(__BuildControl__control38())
        __ctrl.Add(__BuildControl__control39())
        __ctrl.Add(__BuildControl__control40())
        __ctrl.Add(__BuildControl__control41())
        __ctrl.Add(__BuildControl__control42())
        __ctrl.Add(__BuildControl__control43())
        __ctrl.Add(__BuildControl__control44())
        __ctrl.Add(__BuildControl__control45())
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtYear() As DropDownList
        Dim ctrl As New DropDownList()
        txtYear = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "txtEntry")
        CType(ctrl, IAttributeAccessor).SetAttribute("value", "")
        ctrl.ID = "txtYear"
        ctrl.Width = New Unit(70.0R, UnitType.Pixel)
        __BuildControl__control33(ctrl.Items)
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control18() As HtmlTableCell
        Dim ctrl As New HtmlTableCell("td")
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "style3")
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab))
        parser.AddParsedSubObject(__BuildControltxtMonth())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;<span class=""style2"">/</span>&nbsp;" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab))
        parser.AddParsedSubObject(__BuildControltxtYear())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control16(ByVal __ctrl As HtmlTableCellCollection)
        __ctrl.Add(__BuildControl__control17())
        __ctrl.Add(__BuildControl__control18())
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControltr1() As HtmlTableRow
        Dim ctrl As New HtmlTableRow()
        tr1 = ctrl
        ctrl.ID = "tr1"
        __BuildControl__control16(ctrl.Cells)
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control4(ByVal __ctrl As HtmlTableRowCollection)
        __ctrl.Add(__BuildControl__control5())
        __ctrl.Add(__BuildControltr3())
        __ctrl.Add(__BuildControltr4())
        __ctrl.Add(__BuildControltr1())
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControltblCCInfo() As HtmlTable
        Dim ctrl As New HtmlTable()
        tblCCInfo = ctrl
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "frmTable")
        ctrl.ID = "tblCCInfo"
        __BuildControl__control4(ctrl.Rows)
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control49() As HtmlTableCell
        Dim ctrl As New HtmlTableCell("th")
        ctrl.ColSpan = 2
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl("Credit Card Billing Information"))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control48(ByVal __ctrl As HtmlTableCellCollection)
        __ctrl.Add(__BuildControl__control49())
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control47() As HtmlTableRow
        Dim ctrl As New HtmlTableRow()
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "frmHeader")
        __BuildControl__control48(ctrl.Cells)
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control51() As HtmlTableCell
        Dim ctrl As New HtmlTableCell("td")
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "frmLabel")
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl("Name"))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtFirstName() As TextBox
        Dim ctrl As New TextBox()
        txtFirstName = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "txtEntry")
        CType(ctrl, IAttributeAccessor).SetAttribute("size", "14")
        ctrl.MaxLength = 40
        CType(ctrl, IAttributeAccessor).SetAttribute("value", "")
        ctrl.ID = "txtFirstName"
        ctrl.Width = New Unit(45.0R, UnitType.Percentage)
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtLastName() As TextBox
        Dim ctrl As New TextBox()
        txtLastName = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "txtEntry")
        CType(ctrl, IAttributeAccessor).SetAttribute("size", "14")
        ctrl.MaxLength = 40
        CType(ctrl, IAttributeAccessor).SetAttribute("value", "")
        ctrl.ID = "txtLastName"
        ctrl.Width = New Unit(45.0R, UnitType.Percentage)
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control52() As HtmlTableCell
        Dim ctrl As New HtmlTableCell("td")
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "frmEntry")
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab))
        parser.AddParsedSubObject(__BuildControltxtFirstName())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab))
        parser.AddParsedSubObject(__BuildControltxtLastName())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control50(ByVal __ctrl As HtmlTableCellCollection)
        __ctrl.Add(__BuildControl__control51())
        __ctrl.Add(__BuildControl__control52())
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControltrCName() As HtmlTableRow
        Dim ctrl As New HtmlTableRow()
        trCName = ctrl
        ctrl.ID = "trCName"
        __BuildControl__control50(ctrl.Cells)
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control54() As HtmlTableCell
        Dim ctrl As New HtmlTableCell("td")
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "frmLabel")
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl("Address"))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtAddr1() As TextBox
        Dim ctrl As New TextBox()
        txtAddr1 = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "txtEntry")
        CType(ctrl, IAttributeAccessor).SetAttribute("size", "14")
        ctrl.MaxLength = 40
        CType(ctrl, IAttributeAccessor).SetAttribute("value", "")
        ctrl.ID = "txtAddr1"
        ctrl.Width = New Unit(95.0R, UnitType.Percentage)
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtAddr2() As TextBox
        Dim ctrl As New TextBox()
        txtAddr2 = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "txtEntry")
        CType(ctrl, IAttributeAccessor).SetAttribute("size", "14")
        ctrl.MaxLength = 40
        CType(ctrl, IAttributeAccessor).SetAttribute("value", "")
        ctrl.ID = "txtAddr2"
        ctrl.Width = New Unit(95.0R, UnitType.Percentage)
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control55() As HtmlTableCell
        Dim ctrl As New HtmlTableCell("td")
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "frmEntry")
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "  "))
        parser.AddParsedSubObject(__BuildControltxtAddr1())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            <br /> " & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "  "))
        parser.AddParsedSubObject(__BuildControltxtAddr2())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbTab & vbTab & vbTab & vbTab & "  "))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control53(ByVal __ctrl As HtmlTableCellCollection)
        __ctrl.Add(__BuildControl__control54())
        __ctrl.Add(__BuildControl__control55())
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControltrCAddress() As HtmlTableRow
        Dim ctrl As New HtmlTableRow()
        trCAddress = ctrl
        ctrl.ID = "trCAddress"
        __BuildControl__control53(ctrl.Cells)
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control57() As HtmlTableCell
        Dim ctrl As New HtmlTableCell("td")
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "frmLabel")
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl("City/Province"))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtCity() As TextBox
        Dim ctrl As New TextBox()
        txtCity = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "txtEntry")
        CType(ctrl, IAttributeAccessor).SetAttribute("size", "14")
        ctrl.MaxLength = 40
        CType(ctrl, IAttributeAccessor).SetAttribute("value", "")
        ctrl.ID = "txtCity"
        ctrl.Width = New Unit(95.0R, UnitType.Percentage)
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control58() As HtmlTableCell
        Dim ctrl As New HtmlTableCell("td")
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "frmEntry")
        Dim textBox As TextBox = __BuildControltxtCity()
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(textBox)
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control56(ByVal __ctrl As HtmlTableCellCollection)
        __ctrl.Add(__BuildControl__control57())
        __ctrl.Add(__BuildControl__control58())
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControltrCCity() As HtmlTableRow
        Dim ctrl As New HtmlTableRow()
        trCCity = ctrl
        ctrl.ID = "trCCity"
        __BuildControl__control56(ctrl.Cells)
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control60() As HtmlTableCell
        Dim ctrl As New HtmlTableCell("td")
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "frmLabel")
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl("State / Zip"))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control63() As ListItem
        Dim item As New ListItem()
        item.Value = ""
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control64() As ListItem
        Dim item As New ListItem()
        item.Value = "OT"
        item.Text = "Other"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control65() As ListItem
        Dim item As New ListItem()
        item.Value = "AL"
        item.Text = "Alabama"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control66() As ListItem
        Dim item As New ListItem()
        item.Value = "AK"
        item.Text = "Alaska"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control67() As ListItem
        Dim item As New ListItem()
        item.Value = "AZ"
        item.Text = "Arizona"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control68() As ListItem
        Dim item As New ListItem()
        item.Value = "AR"
        item.Text = "Arkansas"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control69() As ListItem
        Dim item As New ListItem()
        item.Value = "CA"
        item.Text = "California"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control70() As ListItem
        Dim item As New ListItem()
        item.Value = "CO"
        item.Text = "Colorado"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control71() As ListItem
        Dim item As New ListItem()
        item.Value = "CT"
        item.Text = "Connecticut"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control72() As ListItem
        Dim item As New ListItem()
        item.Value = "DE"
        item.Text = "Delaware"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control73() As ListItem
        Dim item As New ListItem()
        item.Value = "FL"
        item.Text = "Florida"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control74() As ListItem
        Dim item As New ListItem()
        item.Value = "GA"
        item.Text = "Georgia"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control75() As ListItem
        Dim item As New ListItem()
        item.Value = "HI"
        item.Text = "Hawaii"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control76() As ListItem
        Dim item As New ListItem()
        item.Value = "ID"
        item.Text = "Idaho"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control77() As ListItem
        Dim item As New ListItem()
        item.Value = "IL"
        item.Text = "Illinois"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control78() As ListItem
        Dim item As New ListItem()
        item.Value = "IN"
        item.Text = "Indiana"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control79() As ListItem
        Dim item As New ListItem()
        item.Value = "IA"
        item.Text = "Iowa"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control80() As ListItem
        Dim item As New ListItem()
        item.Value = "KS"
        item.Text = "Kansas"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control81() As ListItem
        Dim item As New ListItem()
        item.Value = "KY"
        item.Text = "Kentucky"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control82() As ListItem
        Dim item As New ListItem()
        item.Value = "LA"
        item.Text = "Louisiano"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control83() As ListItem
        Dim item As New ListItem()
        item.Value = "ME"
        item.Text = "Maine"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control84() As ListItem
        Dim item As New ListItem()
        item.Value = "MD"
        item.Text = "Maryland"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control85() As ListItem
        Dim item As New ListItem()
        item.Value = "MA"
        item.Text = "Massachusetts"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control86() As ListItem
        Dim item As New ListItem()
        item.Value = "MI"
        item.Text = "Michigan"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control87() As ListItem
        Dim item As New ListItem()
        item.Value = "MN"
        item.Text = "Minnesota"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control88() As ListItem
        Dim item As New ListItem()
        item.Value = "MS"
        item.Text = "Mississippi"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control89() As ListItem
        Dim item As New ListItem()
        item.Value = "MO"
        item.Text = "Missouri"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control90() As ListItem
        Dim item As New ListItem()
        item.Value = "MT"
        item.Text = "Montana"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control91() As ListItem
        Dim item As New ListItem()
        item.Value = "NE"
        item.Text = "Nebraska"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control92() As ListItem
        Dim item As New ListItem()
        item.Value = "NV"
        item.Text = "Nevada"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control93() As ListItem
        Dim item As New ListItem()
        item.Value = "NH"
        item.Text = "New Hampshire"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control94() As ListItem
        Dim item As New ListItem()
        item.Value = "NJ"
        item.Text = "New Jersey"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control95() As ListItem
        Dim item As New ListItem()
        item.Value = "NM"
        item.Text = "New Mexico"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control96() As ListItem
        Dim item As New ListItem()
        item.Value = "NY"
        item.Text = "New York"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control97() As ListItem
        Dim item As New ListItem()
        item.Value = "NC"
        item.Text = "North Carolina"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control98() As ListItem
        Dim item As New ListItem()
        item.Value = "ND"
        item.Text = "North Dakota"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control99() As ListItem
        Dim item As New ListItem()
        item.Value = "OH"
        item.Text = "Ohio"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control100() As ListItem
        Dim item As New ListItem()
        item.Value = "OK"
        item.Text = "Oklahoma"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control101() As ListItem
        Dim item As New ListItem()
        item.Value = "OR"
        item.Text = "Oregon"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control102() As ListItem
        Dim item As New ListItem()
        item.Value = "PA"
        item.Text = "Pennsylvania"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control103() As ListItem
        Dim item As New ListItem()
        item.Value = "RI"
        item.Text = "Rhode Island"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control104() As ListItem
        Dim item As New ListItem()
        item.Value = "SC"
        item.Text = "South Carolina"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control105() As ListItem
        Dim item As New ListItem()
        item.Value = "SD"
        item.Text = "South Dakota"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control106() As ListItem
        Dim item As New ListItem()
        item.Value = "TN"
        item.Text = "Tennessee"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control107() As ListItem
        Dim item As New ListItem()
        item.Value = "TX"
        item.Text = "Texas"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control108() As ListItem
        Dim item As New ListItem()
        item.Value = "UT"
        item.Text = "Utah"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control109() As ListItem
        Dim item As New ListItem()
        item.Value = "VT"
        item.Text = "Vermont"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control110() As ListItem
        Dim item As New ListItem()
        item.Value = "VA"
        item.Text = "Virginia"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control111() As ListItem
        Dim item As New ListItem()
        item.Value = "WA"
        item.Text = "Washington"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control112() As ListItem
        Dim item As New ListItem()
        item.Value = "DC"
        item.Text = "Washington, D.C."
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control113() As ListItem
        Dim item As New ListItem()
        item.Value = "WV"
        item.Text = "West Virginia"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control114() As ListItem
        Dim item As New ListItem()
        item.Value = "WI"
        item.Text = "Wisconsin"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control115() As ListItem
        Dim item As New ListItem()
        item.Value = "WY"
        item.Text = "Wyoming"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control62(ByVal __ctrl As ListItemCollection)
        __ctrl.Add(__BuildControl__control63())
        __ctrl.Add(__BuildControl__control64())
        __ctrl.Add(__BuildControl__control65())
        __ctrl.Add(__BuildControl__control66())
        __ctrl.Add(__BuildControl__control67())
        __ctrl.Add(__BuildControl__control68())
        __ctrl.Add(__BuildControl__control69())
        __ctrl.Add(__BuildControl__control70())
        __ctrl.Add(__BuildControl__control71())
        __ctrl.Add(__BuildControl__control72())
        __ctrl.Add(__BuildControl__control73())
        __ctrl.Add(__BuildControl__control74())
        __ctrl.Add(__BuildControl__control75())
        __ctrl.Add(__BuildControl__control76())
        __ctrl.Add(__BuildControl__control77())
        __ctrl.Add(__BuildControl__control78())
        __ctrl.Add(__BuildControl__control79())
        __ctrl.Add(__BuildControl__control80())
        __ctrl.Add(__BuildControl__control81())
        __ctrl.Add(__BuildControl__control82())
        __ctrl.Add(__BuildControl__control83())
        __ctrl.Add(__BuildControl__control84())
        __ctrl.Add(__BuildControl__control85())
        __ctrl.Add(__BuildControl__control86())
        __ctrl.Add(__BuildControl__control87())
        __ctrl.Add(__BuildControl__control88())
        __ctrl.Add(__BuildControl__control89())
        __ctrl.Add(__BuildControl__control90())
        __ctrl.Add(__BuildControl__control91())
        __ctrl.Add(__BuildControl__control92())
        __ctrl.Add(__BuildControl__control93())
        __ctrl.Add(__BuildControl__control94())
        __ctrl.Add(__BuildControl__control95())
        __ctrl.Add(__BuildControl__control96())
        __ctrl.Add(__BuildControl__control97())
        __ctrl.Add(__BuildControl__control98())
        __ctrl.Add(__BuildControl__control99())
        __ctrl.Add(__BuildControl__control100())
        __ctrl.Add(__BuildControl__control101())
        __ctrl.Add(__BuildControl__control102())
        __ctrl.Add(__BuildControl__control103())
        __ctrl.Add(__BuildControl__control104())
        __ctrl.Add(__BuildControl__control105())
        __ctrl.Add(__BuildControl__control106())
        __ctrl.Add(__BuildControl__control107())
        __ctrl.Add(__BuildControl__control108())
        __ctrl.Add(__BuildControl__control109())
        __ctrl.Add(__BuildControl__control110())
        __ctrl.Add(__BuildControl__control111())
        __ctrl.Add(__BuildControl__control112())
        __ctrl.Add(__BuildControl__control113())
        __ctrl.Add(__BuildControl__control114())
        __ctrl.Add(__BuildControl__control115())
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtState() As DropDownList
        Dim ctrl As New DropDownList()
        txtState = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "txtEntry")
        CType(ctrl, IAttributeAccessor).SetAttribute("value", "")
        ctrl.ID = "txtState"
        ctrl.Width = New Unit(160.0R, UnitType.Pixel)
        __BuildControl__control62(ctrl.Items)
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtZip() As TextBox
        Dim ctrl As New TextBox()
        txtZip = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "txtEntry")
        CType(ctrl, IAttributeAccessor).SetAttribute("size", "14")
        ctrl.MaxLength = 5
        CType(ctrl, IAttributeAccessor).SetAttribute("value", "")
        ctrl.ID = "txtZip"
        ctrl.Width = New Unit(77.0R, UnitType.Pixel)
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control61() As HtmlTableCell
        Dim ctrl As New HtmlTableCell("td")
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "frmEntry")
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab))
        parser.AddParsedSubObject(__BuildControltxtState())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab))
        parser.AddParsedSubObject(__BuildControltxtZip())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control59(ByVal __ctrl As HtmlTableCellCollection)
        __ctrl.Add(__BuildControl__control60())
        __ctrl.Add(__BuildControl__control61())
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControltrCState() As HtmlTableRow
        Dim ctrl As New HtmlTableRow()
        trCState = ctrl
        ctrl.ID = "trCState"
        __BuildControl__control59(ctrl.Cells)
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control117() As HtmlTableCell
        Dim ctrl As New HtmlTableCell("td")
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "frmLabel")
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl("Country"))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtCountry() As TextBox
        Dim ctrl As New TextBox()
        txtCountry = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "txtEntry")
        CType(ctrl, IAttributeAccessor).SetAttribute("size", "14")
        ctrl.MaxLength = 40
        CType(ctrl, IAttributeAccessor).SetAttribute("value", "")
        ctrl.ID = "txtCountry"
        ctrl.Width = New Unit(95.0R, UnitType.Percentage)
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control118() As HtmlTableCell
        Dim ctrl As New HtmlTableCell("td")
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "frmEntry")
        Dim textBox As TextBox = __BuildControltxtCountry()
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(textBox)
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control116(ByVal __ctrl As HtmlTableCellCollection)
        __ctrl.Add(__BuildControl__control117())
        __ctrl.Add(__BuildControl__control118())
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControltrCCountry() As HtmlTableRow
        Dim ctrl As New HtmlTableRow()
        trCCountry = ctrl
        ctrl.ID = "trCCountry"
        __BuildControl__control116(ctrl.Cells)
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control120() As HtmlTableCell
        Dim ctrl As New HtmlTableCell("td")
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "frmLabel")
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl("Phone"))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtPhone() As TextBox
        Dim ctrl As New TextBox()
        txtPhone = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "txtEntry")
        CType(ctrl, IAttributeAccessor).SetAttribute("size", "14")
        ctrl.MaxLength = 40
        CType(ctrl, IAttributeAccessor).SetAttribute("value", "")
        ctrl.ID = "txtPhone"
        ctrl.Width = New Unit(95.0R, UnitType.Percentage)
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control121() As HtmlTableCell
        Dim ctrl As New HtmlTableCell("td")
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "frmEntry")
        Dim textBox As TextBox = __BuildControltxtPhone()
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(textBox)
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control119(ByVal __ctrl As HtmlTableCellCollection)
        __ctrl.Add(__BuildControl__control120())
        __ctrl.Add(__BuildControl__control121())
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControltrCPhone() As HtmlTableRow
        Dim ctrl As New HtmlTableRow()
        trCPhone = ctrl
        ctrl.ID = "trCPhone"
        __BuildControl__control119(ctrl.Cells)
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control123() As HtmlTableCell
        Dim ctrl As New HtmlTableCell("td")
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "frmLabel")
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl("EMail"))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtEMail() As TextBox
        Dim ctrl As New TextBox()
        txtEMail = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "txtEntry")
        CType(ctrl, IAttributeAccessor).SetAttribute("size", "14")
        ctrl.MaxLength = 40
        CType(ctrl, IAttributeAccessor).SetAttribute("value", "")
        ctrl.ID = "txtEMail"
        ctrl.Width = New Unit(95.0R, UnitType.Percentage)
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control124() As HtmlTableCell
        Dim ctrl As New HtmlTableCell("td")
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "frmEntry")
        Dim textBox As TextBox = __BuildControltxtEMail()
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(textBox)
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control122(ByVal __ctrl As HtmlTableCellCollection)
        __ctrl.Add(__BuildControl__control123())
        __ctrl.Add(__BuildControl__control124())
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControltrCEMail() As HtmlTableRow
        Dim ctrl As New HtmlTableRow()
        trCEMail = ctrl
        ctrl.ID = "trCEMail"
        __BuildControl__control122(ctrl.Cells)
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblMsg() As Label
        Dim ctrl As New Label()
        lblMsg = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "lblMsg"
        ctrl.Text = "Some Error Message"
        ctrl.Visible = False
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control127() As HtmlTableCell
        Dim ctrl As New HtmlTableCell("td")
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "frmFooter")
        ctrl.ColSpan = 2
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab))
        parser.AddParsedSubObject(__BuildControllblMsg())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control126(ByVal __ctrl As HtmlTableCellCollection)
        __ctrl.Add(__BuildControl__control127())
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control125() As HtmlTableRow
        Dim ctrl As New HtmlTableRow()
        __BuildControl__control126(ctrl.Cells)
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control46(ByVal __ctrl As HtmlTableRowCollection)
        __ctrl.Add(__BuildControl__control47())
        __ctrl.Add(__BuildControltrCName())
        __ctrl.Add(__BuildControltrCAddress())
        __ctrl.Add(__BuildControltrCCity())
        __ctrl.Add(__BuildControltrCState())
        __ctrl.Add(__BuildControltrCCountry())
        __ctrl.Add(__BuildControltrCPhone())
        __ctrl.Add(__BuildControltrCEMail())
        __ctrl.Add(__BuildControl__control125())
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControltblBillingInfo() As HtmlTable
        Dim ctrl As New HtmlTable()
        tblBillingInfo = ctrl
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "frmTable")
        ctrl.ID = "tblBillingInfo"
        __BuildControl__control46(ctrl.Rows)
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlcmdBack() As Button
        Dim ctrl As New Button()
        cmdBack = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "cmdBack"
        ctrl.Height = New Unit(26.0R, UnitType.Pixel)
        ctrl.Text = "Back"
        ctrl.Width = New Unit(120.0R, UnitType.Pixel)
        ctrl.CssClass = "backButton"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlcmdGo() As Button
        Dim ctrl As New Button()
        cmdGo = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "cmdGo"
        ctrl.Text = "Submit"
        ctrl.Width = New Unit(201.0R, UnitType.Pixel)
        ctrl.CssClass = "contactButton"
        ctrl.OnClientClick = "ButtonIsWorking(this)"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlcmdTest() As Button
        Dim ctrl As New Button()
        cmdTest = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "cmdTest"
        ctrl.Height = New Unit(26.0R, UnitType.Pixel)
        ctrl.Text = "Test"
        ctrl.Width = New Unit(120.0R, UnitType.Pixel)
        ctrl.CssClass = "testButton"
        ctrl.Visible = False
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlform1() As HtmlForm
        Dim ctrl As New HtmlForm()
        form1 = ctrl
        ctrl.ID = "form1"
        CType(ctrl, IAttributeAccessor).SetAttribute("autocomplete", "off")
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbTab & vbTab & "<div>" & vbCrLf & vbTab & vbTab & vbTab & "<table width=""100%"" cellspacing=""0"" cellpadding=""0"" border=""0"" >" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "<tr align=""center"">" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "<td class=""imageLoginHeader"">" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;"))
        parser.AddParsedSubObject(__BuildControlimgEvent())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "<td class=""seperatorBar"">" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "<td class=""PaymentWelcome"" bgcolor=""White"">" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab))
        parser.AddParsedSubObject(__BuildControllblWelcome())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "  " & vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf & vbTab & vbTab & vbTab & "</table>" & vbCrLf & vbCrLf & vbTab & vbTab & vbTab & "<!-- ***************  Credit Card Number Table ********************---> " & vbCrLf & vbTab & vbTab & vbTab & "<center>"))
        parser.AddParsedSubObject(__BuildControltblCCInfo())
        parser.AddParsedSubObject(New LiteralControl("</center>" & vbCrLf & vbCrLf & "      <!-- ***************  Billing Information Table ********************---> " & vbCrLf & vbTab & vbTab & vbTab & "<center>"))
        parser.AddParsedSubObject(__BuildControltblBillingInfo())
        parser.AddParsedSubObject(New LiteralControl("</center>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbCrLf & vbTab & vbTab & vbTab & vbTab & "        <!--- Footer table with Back button and Sample Vendor link --->" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "<table width=""100%"" class=""tblFooter"">" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "<td width=""15%""> " & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab))
        parser.AddParsedSubObject(__BuildControlcmdBack())
        parser.AddParsedSubObject(New LiteralControl(" " & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "  <td align=""center"" id=""txtFooter"">" & vbCrLf & "       " & vbTab & vbTab & vbTab & "<center>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab))
        parser.AddParsedSubObject(__BuildControlcmdGo())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbTab & "          </center>" & vbCrLf & "          </td>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "<td width=""15%"" align=""right"">&nbsp" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab))
        parser.AddParsedSubObject(__BuildControlcmdTest())
        parser.AddParsedSubObject(If(Me.CreateResourceBasedLiteralControl(3623, 786, True), New LiteralControl()))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControlTree(ByVal __ctrl As events_events_payment_aspx)
        InitializeCulture()
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & vbCrLf & "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">" & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf))
        parser.AddParsedSubObject(__BuildControlHead1())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "<body>" & vbCrLf & vbTab))
        parser.AddParsedSubObject(__BuildControlform1())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf))
    End Sub

    <DebuggerNonUserCode()>
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        Me.SetStringResourcePointer(__stringResource, 0)
        __BuildControlTree(Me)
        Me.AddWrappedFileDependencies(__fileDependencies)
        Request.ValidateInput()
    End Sub

    <DebuggerNonUserCode()>
    Public Overrides Function GetTypeHashCode() As Integer
        Return -1357303291
    End Function

    <DebuggerNonUserCode()>
    Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
        MyBase.ProcessRequest(context)
    End Sub
End Class
End Namespace
