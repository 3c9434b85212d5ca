Option Strict On
Option Explicit On

Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls

Namespace ASP
<System.Runtime.CompilerServices.CompilerGlobalScope()>
Public Class donations_donations_contact_aspx
    Inherits Global.Donations_Donations_Contact

    Private Shared __initialized As Boolean
    Private Shared __stringResource As Object
    Private Shared __fileDependencies As Object

    <DebuggerNonUserCode()>
    Public Sub New()
        Me.AppRelativeVirtualPath = "~/Donations/Donations_Contact.aspx"
        If Not __initialized Then
            ' Mono finds no string resource in the DLL: '__stringResource = Me.ReadStringResource()
            Dim dependencies(2) As String
            dependencies(0) = "~/Donations/Donations_Contact.aspx"
            dependencies(1) = "~/Donations/Donations_Contact.aspx.vb"
            dependencies(2) = "~/includes/states.txt"
            __fileDependencies = GetWrappedFileDependencies(dependencies)
            __initialized = True
        End If
        Server.ScriptTimeout = 30000000
    End Sub

#Region "Page head"
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control2() As HtmlLink
        Dim link As New HtmlLink()
        link.Href = "../ValroRix.css"
        DirectCast(link, IAttributeAccessor).SetAttribute("type", "text/css")
        DirectCast(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
        Return link
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control3() As HtmlTitle
        Dim title As New HtmlTitle()
        Dim parser As IParserAccessor = title
        parser.AddParsedSubObject(New LiteralControl("DORLEDEX Donations"))
        Return title
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlFinalStyle() As HtmlLink
        Dim link As New HtmlLink()
        FinalStyle = link
        link.ID = "FinalStyle"
        link.Href = ""
        DirectCast(link, IAttributeAccessor).SetAttribute("type", "text/css")
        DirectCast(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
        Return link
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlHead1() As HtmlHead
        Dim head As New HtmlHead("head")
        Head1 = head
        head.ID = "Head1"
        Dim styleLink As HtmlLink = __BuildControl__control2()
        Dim title As HtmlTitle
        Dim finalLink As HtmlLink
        Dim parser As IParserAccessor = head
        parser.AddParsedSubObject(styleLink)
        title = __BuildControl__control3()
        parser.AddParsedSubObject(title)
        parser.AddParsedSubObject(If(Me.CreateResourceBasedLiteralControl(0, 2965, True), New LiteralControl()))
        finalLink = __BuildControlFinalStyle()
        parser.AddParsedSubObject(finalLink)
        Return head
    End Function
#End Region

#Region "Header area"
    <DebuggerNonUserCode()>
    Private Function __BuildControlimgEvent() As System.Web.UI.WebControls.Image
        Dim img As New System.Web.UI.WebControls.Image()
        imgEvent = img
        img.ApplyStyleSheetSkin(Me)
        img.ID = "imgEvent"
        img.Height = New Unit(70.0, UnitType.Pixel)
        img.ImageUrl = "~/Events/Images/Login.GIF"
        img.Width = New Unit(345.0, UnitType.Pixel)
        Return img
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblWelcome() As Label
        Dim lbl As New Label()
        lblWelcome = lbl
        lbl.ApplyStyleSheetSkin(Me)
        lbl.ID = "lblWelcome"
        lbl.Text = "Enter your Donation Information Here"
        Return lbl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblInstructions() As Label
        Dim lbl As New Label()
        lblInstructions = lbl
        lbl.ApplyStyleSheetSkin(Me)
        DirectCast(lbl, IAttributeAccessor).SetAttribute("class", "lblInstructions")
        lbl.ID = "lblInstructions"
        lbl.Text = "Text Blobl here for instructions -- lblInstructions"
        Return lbl
    End Function
#End Region

#Region "Donation information table"
    <DebuggerNonUserCode()>
    Private Function __BuildControllblInfoHdr() As Label
        Dim lbl As New Label()
        lblInfoHdr = lbl
        lbl.ApplyStyleSheetSkin(Me)
        DirectCast(lbl, IAttributeAccessor).SetAttribute("class", "lblHdrLabel")
        lbl.ID = "lblInfoHdr"
        lbl.Text = "Donation INformation"
        Return lbl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control7() As HtmlTableCell
        Dim cell As New HtmlTableCell("th")
        cell.ColSpan = 2
        Dim lbl As Label = __BuildControllblInfoHdr()
        Dim parser As IParserAccessor = cell
        parser.AddParsedSubObject(lbl)
        Return cell
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control6(ByVal __ctrl As HtmlTableCellCollection)
        Dim cell As HtmlTableCell = __BuildControl__control7()
        __ctrl.Add(cell)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control5() As HtmlTableRow
        Dim row As New HtmlTableRow()
        DirectCast(row, IAttributeAccessor).SetAttribute("class", "frmHeader")
        __BuildControl__control6(row.Cells)
        Return row
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblInfoAmt() As Label
        Dim lbl As New Label()
        lblInfoAmt = lbl
        lbl.ApplyStyleSheetSkin(Me)
        DirectCast(lbl, IAttributeAccessor).SetAttribute("class", "lblLabel")
        lbl.ID = "lblInfoAmt"
        lbl.Text = "Amount"
        Return lbl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control9() As HtmlTableCell
        Dim cell As New HtmlTableCell("td")
        cell.Width = "25%"
        DirectCast(cell, IAttributeAccessor).SetAttribute("class", "frmLabel")
        Dim lbl As Label
        Dim parser As IParserAccessor = cell
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "  "))
        lbl = __BuildControllblInfoAmt()
        parser.AddParsedSubObject(lbl)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab))
        Return cell
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtAmount() As TextBox
        Dim txt As New TextBox()
        txtAmount = txt
        txt.ApplyStyleSheetSkin(Me)
        DirectCast(txt, IAttributeAccessor).SetAttribute("class", "txtEntry")
        DirectCast(txt, IAttributeAccessor).SetAttribute("size", "14")
        txt.MaxLength = 40
        DirectCast(txt, IAttributeAccessor).SetAttribute("value", "")
        txt.ID = "txtAmount"
        txt.Width = New Unit(50.0, UnitType.Percentage)
        Return txt
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control10() As HtmlTableCell
        Dim cell As New HtmlTableCell("td")
        DirectCast(cell, IAttributeAccessor).SetAttribute("class", "frmEntry")
        Dim txt As TextBox
        Dim parser As IParserAccessor = cell
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab))
        txt = __BuildControltxtAmount()
        parser.AddParsedSubObject(txt)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab))
        Return cell
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control8(ByVal __ctrl As HtmlTableCellCollection)
        Dim labelCell As HtmlTableCell = __BuildControl__control9()
        __ctrl.Add(labelCell)
        Dim entryCell As HtmlTableCell = __BuildControl__control10()
        __ctrl.Add(entryCell)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControltr1() As HtmlTableRow
        Dim row As New HtmlTableRow()
        tr1 = row
        row.ID = "tr1"
        __BuildControl__control8(row.Cells)
        Return row
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblInfoTo() As Label
        Dim lbl As New Label()
        lblInfoTo = lbl
        lbl.ApplyStyleSheetSkin(Me)
        lbl.ID = "lblInfoTo"
        DirectCast(lbl, IAttributeAccessor).SetAttribute("class", "lblLabel")
        lbl.Text = "Donate To"
        Return lbl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control12() As HtmlTableCell
        Dim cell As New HtmlTableCell("td")
        DirectCast(cell, IAttributeAccessor).SetAttribute("class", "frmLabel")
        Dim lbl As Label = __BuildControllblInfoTo()
        Dim parser As IParserAccessor = cell
        parser.AddParsedSubObject(lbl)
        Return cell
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtDonateTo() As TextBox
        Dim txt As New TextBox()
        txtDonateTo = txt
        txt.ApplyStyleSheetSkin(Me)
        DirectCast(txt, IAttributeAccessor).SetAttribute("class", "txtEntry")
        DirectCast(txt, IAttributeAccessor).SetAttribute("size", "14")
        txt.MaxLength = 40
        DirectCast(txt, IAttributeAccessor).SetAttribute("value", "")
        txt.ID = "txtDonateTo"
        txt.Width = New Unit(95.0, UnitType.Percentage)
        txt.Height = New Unit(46.0, UnitType.Pixel)
        txt.TextMode = TextBoxMode.MultiLine
        Return txt
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control13() As HtmlTableCell
        Dim cell As New HtmlTableCell("td")
        DirectCast(cell, IAttributeAccessor).SetAttribute("class", "frmEntry")
        Dim txt As TextBox = __BuildControltxtDonateTo()
        Dim parser As IParserAccessor = cell
        parser.AddParsedSubObject(txt)
        Return cell
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control11(ByVal __ctrl As HtmlTableCellCollection)
        Dim labelCell As HtmlTableCell = __BuildControl__control12()
        __ctrl.Add(labelCell)
        Dim entryCell As HtmlTableCell = __BuildControl__control13()
        __ctrl.Add(entryCell)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControltr2() As HtmlTableRow
        Dim row As New HtmlTableRow()
        tr2 = row
        row.ID = "tr2"
        __BuildControl__control11(row.Cells)
        Return row
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control4(ByVal __ctrl As HtmlTableRowCollection)
        Dim headerRow As HtmlTableRow = __BuildControl__control5()
        __ctrl.Add(headerRow)
        Dim amountRow As HtmlTableRow = __BuildControltr1()
        __ctrl.Add(amountRow)
        Dim donateToRow As HtmlTableRow = __BuildControltr2()
        __ctrl.Add(donateToRow)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControlDonationInfo() As HtmlTable
        Dim table As New HtmlTable()
        DonationInfo = table
        DirectCast(table, IAttributeAccessor).SetAttribute("class", "frmTable")
        table.ID = "DonationInfo"
        __BuildControl__control4(table.Rows)
        Return table
    End Function
#End Region

#Region "Contact information table"
    <DebuggerNonUserCode()>
    Private Function __BuildControllblContactHdr() As Label
        Dim lbl As New Label()
        lblContactHdr = lbl
        lbl.ApplyStyleSheetSkin(Me)
        DirectCast(lbl, IAttributeAccessor).SetAttribute("class", "lblHdrLabel")
        lbl.ID = "lblContactHdr"
        lbl.Text = "Contact Information"
        Return lbl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control17() As HtmlTableCell
        Dim cell As New HtmlTableCell("th")
        cell.ColSpan = 2
        Dim lbl As Label = __BuildControllblContactHdr()
        Dim parser As IParserAccessor = cell
        parser.AddParsedSubObject(lbl)
        Return cell
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control16(ByVal __ctrl As HtmlTableCellCollection)
        Dim cell As HtmlTableCell = __BuildControl__control17()
        __ctrl.Add(cell)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control15() As HtmlTableRow
        Dim row As New HtmlTableRow()
        DirectCast(row, IAttributeAccessor).SetAttribute("class", "frmHeader")
        __BuildControl__control16(row.Cells)
        Return row
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblContName() As HtmlTableCell
        Dim cell As New HtmlTableCell("td")
        lblContName = cell
        DirectCast(cell, IAttributeAccessor).SetAttribute("class", "frmLabel")
        cell.ID = "lblContName"
        Dim parser As IParserAccessor = cell
        parser.AddParsedSubObject(New LiteralControl("Name"))
        Return cell
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtFirstName() As TextBox
        Dim txt As New TextBox()
        txtFirstName = txt
        txt.ApplyStyleSheetSkin(Me)
        DirectCast(txt, IAttributeAccessor).SetAttribute("class", "txtEntry")
        DirectCast(txt, IAttributeAccessor).SetAttribute("size", "14")
        txt.MaxLength = 40
        DirectCast(txt, IAttributeAccessor).SetAttribute("value", "")
        txt.ID = "txtFirstName"
        txt.Width = New Unit(44.0, UnitType.Percentage)
        Return txt
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtLastName() As TextBox
        Dim txt As New TextBox()
        txtLastName = txt
        txt.ApplyStyleSheetSkin(Me)
        DirectCast(txt, IAttributeAccessor).SetAttribute("class", "txtEntry")
        DirectCast(txt, IAttributeAccessor).SetAttribute("size", "14")
        txt.MaxLength = 40
        DirectCast(txt, IAttributeAccessor).SetAttribute("value", "")
        txt.ID = "txtLastName"
        txt.Width = New Unit(44.0, UnitType.Percentage)
        Return txt
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control19() As HtmlTableCell
        Dim cell As New HtmlTableCell("td")
        DirectCast(cell, IAttributeAccessor).SetAttribute("class", "frmEntry")
        Dim firstName, lastName As TextBox
        Dim parser As IParserAccessor = cell
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab))
        firstName = __BuildControltxtFirstName()
        parser.AddParsedSubObject(firstName)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab))
        lastName = __BuildControltxtLastName()
        parser.AddParsedSubObject(lastName)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab))
        Return cell
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control18(ByVal __ctrl As HtmlTableCellCollection)
        Dim labelCell As HtmlTableCell = __BuildControllblContName()
        __ctrl.Add(labelCell)
        Dim entryCell As HtmlTableCell = __BuildControl__control19()
        __ctrl.Add(entryCell)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControltrCName() As HtmlTableRow
        Dim row As New HtmlTableRow()
        trCName = row
        row.ID = "trCName"
        __BuildControl__control18(row.Cells)
        Return row
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblContChurch() As HtmlTableCell
        Dim cell As New HtmlTableCell("td")
        lblContChurch = cell
        DirectCast(cell, IAttributeAccessor).SetAttribute("class", "frmLabel")
        cell.ID = "lblContChurch"
        Dim parser As IParserAccessor = cell
        parser.AddParsedSubObject(New LiteralControl("Church / District"))
        Return cell
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtChurch() As TextBox
        Dim txt As New TextBox()
        txtChurch = txt
        txt.ApplyStyleSheetSkin(Me)
        DirectCast(txt, IAttributeAccessor).SetAttribute("class", "txtEntry")
        DirectCast(txt, IAttributeAccessor).SetAttribute("size", "14")
        txt.MaxLength = 40
        DirectCast(txt, IAttributeAccessor).SetAttribute("value", "")
        txt.ID = "txtChurch"
        txt.Width = New Unit(95.0, UnitType.Percentage)
        Return txt
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control21() As HtmlTableCell
        Dim cell As New HtmlTableCell("td")
        DirectCast(cell, IAttributeAccessor).SetAttribute("class", "frmEntry")
        Dim txt As TextBox = __BuildControltxtChurch()
        Dim parser As IParserAccessor = cell
        parser.AddParsedSubObject(txt)
        Return cell
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control20(ByVal __ctrl As HtmlTableCellCollection)
        Dim labelCell As HtmlTableCell = __BuildControllblContChurch()
        __ctrl.Add(labelCell)
        Dim entryCell As HtmlTableCell = __BuildControl__control21()
        __ctrl.Add(entryCell)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControltrCChurch() As HtmlTableRow
        Dim row As New HtmlTableRow()
        trCChurch = row
        row.ID = "trCChurch"
        __BuildControl__control20(row.Cells)
        Return row
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblContAddress() As HtmlTableCell
        Dim cell As New HtmlTableCell("td")
        lblContAddress = cell
        DirectCast(cell, IAttributeAccessor).SetAttribute("class", "frmLabel")
        cell.ID = "lblContAddress"
        Dim parser As IParserAccessor = cell
        parser.AddParsedSubObject(New LiteralControl("Address"))
        Return cell
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtAddr1() As TextBox
        Dim txt As New TextBox()
        txtAddr1 = txt
        txt.ApplyStyleSheetSkin(Me)
        DirectCast(txt, IAttributeAccessor).SetAttribute("class", "txtEntry")
        DirectCast(txt, IAttributeAccessor).SetAttribute("size", "14")
        txt.MaxLength = 40
        DirectCast(txt, IAttributeAccessor).SetAttribute("value", "")
        txt.ID = "txtAddr1"
        txt.Width = New Unit(95.0, UnitType.Percentage)
        Return txt
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtAddr2() As TextBox
        Dim txt As New TextBox()
        txtAddr2 = txt
        txt.ApplyStyleSheetSkin(Me)
        DirectCast(txt, IAttributeAccessor).SetAttribute("class", "txtEntry")
        DirectCast(txt, IAttributeAccessor).SetAttribute("size", "14")
        txt.MaxLength = 40
        DirectCast(txt, IAttributeAccessor).SetAttribute("value", "")
        txt.ID = "txtAddr2"
        txt.Width = New Unit(95.0, UnitType.Percentage)
        Return txt
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control23() As HtmlTableCell
        Dim cell As New HtmlTableCell("td")
        DirectCast(cell, IAttributeAccessor).SetAttribute("class", "frmEntry")
        Dim addr1, addr2 As TextBox
        Dim parser As IParserAccessor = cell
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "  "))
        addr1 = __BuildControltxtAddr1()
        parser.AddParsedSubObject(addr1)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            <br /> " & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "  "))
        addr2 = __BuildControltxtAddr2()
        parser.AddParsedSubObject(addr2)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbTab & vbTab & vbTab & vbTab & "  "))
        Return cell
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control22(ByVal __ctrl As HtmlTableCellCollection)
        Dim labelCell As HtmlTableCell = __BuildControllblContAddress()
        __ctrl.Add(labelCell)
        Dim entryCell As HtmlTableCell = __BuildControl__control23()
        __ctrl.Add(entryCell)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControltrCAddress() As HtmlTableRow
        Dim row As New HtmlTableRow()
        trCAddress = row
        row.ID = "trCAddress"
        __BuildControl__control22(row.Cells)
        Return row
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control25() As HtmlTableCell
        Dim cell As New HtmlTableCell("td")
        DirectCast(cell, IAttributeAccessor).SetAttribute("class", "frmLabel")
        Dim parser As IParserAccessor = cell
        parser.AddParsedSubObject(New LiteralControl("City/Province"))
        Return cell
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtCity() As TextBox
        Dim txt As New TextBox()
        txtCity = txt
        txt.ApplyStyleSheetSkin(Me)
        DirectCast(txt, IAttributeAccessor).SetAttribute("class", "txtEntry")
        DirectCast(txt, IAttributeAccessor).SetAttribute("size", "14")
        txt.MaxLength = 40
        DirectCast(txt, IAttributeAccessor).SetAttribute("value", "")
        txt.ID = "txtCity"
        txt.Width = New Unit(95.0, UnitType.Percentage)
        Return txt
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control26() As HtmlTableCell
        Dim cell As New HtmlTableCell("td")
        DirectCast(cell, IAttributeAccessor).SetAttribute("class", "frmEntry")
        Dim txt As TextBox = __BuildControltxtCity()
        Dim parser As IParserAccessor = cell
        parser.AddParsedSubObject(txt)
        Return cell
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control24(ByVal __ctrl As HtmlTableCellCollection)
        Dim labelCell As HtmlTableCell = __BuildControl__control25()
        __ctrl.Add(labelCell)
        Dim entryCell As HtmlTableCell = __BuildControl__control26()
        __ctrl.Add(entryCell)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControltrCCity() As HtmlTableRow
        Dim row As New HtmlTableRow()
        trCCity = row
        row.ID = "trCCity"
        __BuildControl__control24(row.Cells)
        Return row
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control28() As HtmlTableCell
        Dim cell As New HtmlTableCell("td")
        DirectCast(cell, IAttributeAccessor).SetAttribute("class", "frmLabel")
        Dim parser As IParserAccessor = cell
        parser.AddParsedSubObject(New LiteralControl("State / Zip"))
        Return cell
    End Function
#End Region

#Region "State list items"
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control31() As ListItem
        Dim item As New ListItem()
        item.Value = ""
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control32() As ListItem
        Dim item As New ListItem()
        item.Value = "OT"
        item.Text = "Other"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control33() As ListItem
        Dim item As New ListItem()
        item.Value = "AL"
        item.Text = "Alabama"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control34() As ListItem
        Dim item As New ListItem()
        item.Value = "AK"
        item.Text = "Alaska"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control35() As ListItem
        Dim item As New ListItem()
        item.Value = "AZ"
        item.Text = "Arizona"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control36() As ListItem
        Dim item As New ListItem()
        item.Value = "AR"
        item.Text = "Arkansas"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control37() As ListItem
        Dim item As New ListItem()
        item.Value = "CA"
        item.Text = "California"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control38() As ListItem
        Dim item As New ListItem()
        item.Value = "CO"
        item.Text = "Colorado"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control39() As ListItem
        Dim item As New ListItem()
        item.Value = "CT"
        item.Text = "Connecticut"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control40() As ListItem
        Dim item As New ListItem()
        item.Value = "DE"
        item.Text = "Delaware"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control41() As ListItem
        Dim item As New ListItem()
        item.Value = "FL"
        item.Text = "Florida"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control42() As ListItem
        Dim item As New ListItem()
        item.Value = "GA"
        item.Text = "Georgia"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control43() As ListItem
        Dim item As New ListItem()
        item.Value = "HI"
        item.Text = "Hawaii"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control44() As ListItem
        Dim item As New ListItem()
        item.Value = "ID"
        item.Text = "Idaho"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control45() As ListItem
        Dim item As New ListItem()
        item.Value = "IL"
        item.Text = "Illinois"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control46() As ListItem
        Dim item As New ListItem()
        item.Value = "IN"
        item.Text = "Indiana"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control47() As ListItem
        Dim item As New ListItem()
        item.Value = "IA"
        item.Text = "Iowa"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control48() As ListItem
        Dim item As New ListItem()
        item.Value = "KS"
        item.Text = "Kansas"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control49() As ListItem
        Dim item As New ListItem()
        item.Value = "KY"
        item.Text = "Kentucky"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control50() As ListItem
        Dim item As New ListItem()
        item.Value = "LA"
        item.Text = "Louisiano"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control51() As ListItem
        Dim item As New ListItem()
        item.Value = "ME"
        item.Text = "Maine"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control52() As ListItem
        Dim item As New ListItem()
        item.Value = "MD"
        item.Text = "Maryland"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control53() As ListItem
        Dim item As New ListItem()
        item.Value = "MA"
        item.Text = "Massachusetts"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control54() As ListItem
        Dim item As New ListItem()
        item.Value = "MI"
        item.Text = "Michigan"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control55() As ListItem
        Dim item As New ListItem()
        item.Value = "MN"
        item.Text = "Minnesota"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control56() As ListItem
        Dim item As New ListItem()
        item.Value = "MS"
        item.Text = "Mississippi"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control57() As ListItem
        Dim item As New ListItem()
        item.Value = "MO"
        item.Text = "Missouri"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control58() As ListItem
        Dim item As New ListItem()
        item.Value = "MT"
        item.Text = "Montana"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control59() As ListItem
        Dim item As New ListItem()
        item.Value = "NE"
        item.Text = "Nebraska"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control60() As ListItem
        Dim item As New ListItem()
        item.Value = "NV"
        item.Text = "Nevada"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control61() As ListItem
        Dim item As New ListItem()
        item.Value = "NH"
        item.Text = "New Hampshire"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control62() As ListItem
        Dim item As New ListItem()
        item.Value = "NJ"
        item.Text = "New Jersey"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control63() As ListItem
        Dim item As New ListItem()
        item.Value = "NM"
        item.Text = "New Mexico"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control64() As ListItem
        Dim item As New ListItem()
        item.Value = "NY"
        item.Text = "New York"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control65() As ListItem
        Dim item As New ListItem()
        item.Value = "NC"
        item.Text = "North Carolina"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control66() As ListItem
        Dim item As New ListItem()
        item.Value = "ND"
        item.Text = "North Dakota"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control67() As ListItem
        Dim item As New ListItem()
        item.Value = "OH"
        item.Text = "Ohio"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control68() As ListItem
        Dim item As New ListItem()
        item.Value = "OK"
        item.Text = "Oklahoma"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control69() As ListItem
        Dim item As New ListItem()
        item.Value = "OR"
        item.Text = "Oregon"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control70() As ListItem
        Dim item As New ListItem()
        item.Value = "PA"
        item.Text = "Pennsylvania"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control71() As ListItem
        Dim item As New ListItem()
        item.Value = "RI"
        item.Text = "Rhode Island"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control72() As ListItem
        Dim item As New ListItem()
        item.Value = "SC"
        item.Text = "South Carolina"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control73() As ListItem
        Dim item As New ListItem()
        item.Value = "SD"
        item.Text = "South Dakota"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control74() As ListItem
        Dim item As New ListItem()
        item.Value = "TN"
        item.Text = "Tennessee"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control75() As ListItem
        Dim item As New ListItem()
        item.Value = "TX"
        item.Text = "Texas"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control76() As ListItem
        Dim item As New ListItem()
        item.Value = "UT"
        item.Text = "Utah"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control77() As ListItem
        Dim item As New ListItem()
        item.Value = "VT"
        item.Text = "Vermont"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control78() As ListItem
        Dim item As New ListItem()
        item.Value = "VA"
        item.Text = "Virginia"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control79() As ListItem
        Dim item As New ListItem()
        item.Value = "WA"
        item.Text = "Washington"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control80() As ListItem
        Dim item As New ListItem()
        item.Value = "DC"
        item.Text = "Washington, D.C."
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control81() As ListItem
        Dim item As New ListItem()
        item.Value = "WV"
        item.Text = "West Virginia"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control82() As ListItem
        Dim item As New ListItem()
        item.Value = "WI"
        item.Text = "Wisconsin"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control83() As ListItem
        Dim item As New ListItem()
        item.Value = "WY"
        item.Text = "Wyoming"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control30(ByVal __ctrl As ListItemCollection)
        __ctrl.Add(__BuildControl__control31())
        __ctrl.Add(__BuildControl__control32())
        __ctrl.Add(__BuildControl__control33())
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
        __ctrl.Add(__BuildControl__control46())
        __ctrl.Add(__BuildControl__control47())
        __ctrl.Add(__BuildControl__control48())
        __ctrl.Add(__BuildControl__control49())
        __ctrl.Add(__BuildControl__control50())
        __ctrl.Add(__BuildControl__control51())
        __ctrl.Add(__BuildControl__control52())
        __ctrl.Add(__BuildControl__control53())
        __ctrl.Add(__BuildControl__control54())
        __ctrl.Add(__BuildControl__control55())
        __ctrl.Add(__BuildControl__control56())
        __ctrl.Add(__BuildControl__control57())
        __ctrl.Add(__BuildControl__control58())
        __ctrl.Add(__BuildControl__control59())
        __ctrl.Add(__BuildControl__control60())
        __ctrl.Add(__BuildControl__control61())
        __ctrl.Add(__BuildControl__control62())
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
    End Sub
#End Region

#Region "Contact information table, continued"
    <DebuggerNonUserCode()>
    Private Function __BuildControltxtState() As DropDownList
        Dim list As New DropDownList()
        txtState = list
        list.ApplyStyleSheetSkin(Me)
        DirectCast(list, IAttributeAccessor).SetAttribute("class", "txtEntry")
        DirectCast(list, IAttributeAccessor).SetAttribute("value", "")
        list.ID = "txtState"
        list.Width = New Unit(150.0, UnitType.Pixel)
        __BuildControl__control30(list.Items)
        Return list
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtZip() As TextBox
        Dim txt As New TextBox()
        txtZip = txt
        txt.ApplyStyleSheetSkin(Me)
        DirectCast(txt, IAttributeAccessor).SetAttribute("class", "txtEntry")
        DirectCast(txt, IAttributeAccessor).SetAttribute("size", "14")
        txt.MaxLength = 40
        DirectCast(txt, IAttributeAccessor).SetAttribute("value", "")
        txt.ID = "txtZip"
        txt.Width = New Unit(85.0, UnitType.Pixel)
        Return txt
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control29() As HtmlTableCell
        Dim cell As New HtmlTableCell("td")
        DirectCast(cell, IAttributeAccessor).SetAttribute("class", "frmEntry")
        Dim stateList As DropDownList
        Dim zip As TextBox
        Dim parser As IParserAccessor = cell
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "  " & vbTab & vbTab & vbTab & vbTab & vbTab))
        stateList = __BuildControltxtState()
        parser.AddParsedSubObject(stateList)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab))
        zip = __BuildControltxtZip()
        parser.AddParsedSubObject(zip)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab))
        Return cell
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control27(ByVal __ctrl As HtmlTableCellCollection)
        Dim labelCell As HtmlTableCell = __BuildControl__control28()
        __ctrl.Add(labelCell)
        Dim entryCell As HtmlTableCell = __BuildControl__control29()
        __ctrl.Add(entryCell)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControltrCState() As HtmlTableRow
        Dim row As New HtmlTableRow()
        trCState = row
        row.ID = "trCState"
        __BuildControl__control27(row.Cells)
        Return row
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control85() As HtmlTableCell
        Dim cell As New HtmlTableCell("td")
        DirectCast(cell, IAttributeAccessor).SetAttribute("class", "frmLabel")
        Dim parser As IParserAccessor = cell
        parser.AddParsedSubObject(New LiteralControl("Country"))
        Return cell
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtCountry() As TextBox
        Dim txt As New TextBox()
        txtCountry = txt
        txt.ApplyStyleSheetSkin(Me)
        DirectCast(txt, IAttributeAccessor).SetAttribute("class", "txtEntry")
        DirectCast(txt, IAttributeAccessor).SetAttribute("size", "14")
        txt.MaxLength = 40
        DirectCast(txt, IAttributeAccessor).SetAttribute("value", "")
        txt.ID = "txtCountry"
        txt.Width = New Unit(95.0, UnitType.Percentage)
        Return txt
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control86() As HtmlTableCell
        Dim cell As New HtmlTableCell("td")
        DirectCast(cell, IAttributeAccessor).SetAttribute("class", "frmEntry")
        Dim txt As TextBox = __BuildControltxtCountry()
        Dim parser As IParserAccessor = cell
        parser.AddParsedSubObject(txt)
        Return cell
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control84(ByVal __ctrl As HtmlTableCellCollection)
        Dim labelCell As HtmlTableCell = __BuildControl__control85()
        __ctrl.Add(labelCell)
        Dim entryCell As HtmlTableCell = __BuildControl__control86()
        __ctrl.Add(entryCell)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControltrCCountry() As HtmlTableRow
        Dim row As New HtmlTableRow()
        trCCountry = row
        row.ID = "trCCountry"
        __BuildControl__control84(row.Cells)
        Return row
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control88() As HtmlTableCell
        Dim cell As New HtmlTableCell("td")
        DirectCast(cell, IAttributeAccessor).SetAttribute("class", "frmLabel")
        Dim parser As IParserAccessor = cell
        parser.AddParsedSubObject(New LiteralControl("Phone"))
        Return cell
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtPhone() As TextBox
        Dim txt As New TextBox()
        txtPhone = txt
        txt.ApplyStyleSheetSkin(Me)
        DirectCast(txt, IAttributeAccessor).SetAttribute("class", "txtEntry")
        DirectCast(txt, IAttributeAccessor).SetAttribute("size", "14")
        txt.MaxLength = 40
        DirectCast(txt, IAttributeAccessor).SetAttribute("value", "")
        txt.ID = "txtPhone"
        txt.Width = New Unit(95.0, UnitType.Percentage)
        Return txt
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control89() As HtmlTableCell
        Dim cell As New HtmlTableCell("td")
        DirectCast(cell, IAttributeAccessor).SetAttribute("class", "frmEntry")
        Dim txt As TextBox = __BuildControltxtPhone()
        Dim parser As IParserAccessor = cell
        parser.AddParsedSubObject(txt)
        Return cell
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control87(ByVal __ctrl As HtmlTableCellCollection)
        Dim labelCell As HtmlTableCell = __BuildControl__control88()
        __ctrl.Add(labelCell)
        Dim entryCell As HtmlTableCell = __BuildControl__control89()
        __ctrl.Add(entryCell)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControltrCPhone() As HtmlTableRow
        Dim row As New HtmlTableRow()
        trCPhone = row
        row.ID = "trCPhone"
        __BuildControl__control87(row.Cells)
        Return row
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control91() As HtmlTableCell
        Dim cell As New HtmlTableCell("td")
        DirectCast(cell, IAttributeAccessor).SetAttribute("class", "frmLabel")
        Dim parser As IParserAccessor = cell
        parser.AddParsedSubObject(New LiteralControl("Email"))
        Return cell
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtEMail() As TextBox
        Dim txt As New TextBox()
        txtEMail = txt
        txt.ApplyStyleSheetSkin(Me)
        DirectCast(txt, IAttributeAccessor).SetAttribute("class", "txtEntry")
        DirectCast(txt, IAttributeAccessor).SetAttribute("size", "14")
        txt.MaxLength = 40
        DirectCast(txt, IAttributeAccessor).SetAttribute("value", "")
        txt.ID = "txtEMail"
        txt.Width = New Unit(95.0, UnitType.Percentage)
        Return txt
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control92() As HtmlTableCell
        Dim cell As New HtmlTableCell("td")
        DirectCast(cell, IAttributeAccessor).SetAttribute("class", "frmEntry")
        Dim txt As TextBox = __BuildControltxtEMail()
        Dim parser As IParserAccessor = cell
        parser.AddParsedSubObject(txt)
        Return cell
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control90(ByVal __ctrl As HtmlTableCellCollection)
        Dim labelCell As HtmlTableCell = __BuildControl__control91()
        __ctrl.Add(labelCell)
        Dim entryCell As HtmlTableCell = __BuildControl__control92()
        __ctrl.Add(entryCell)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControltrCEMail() As HtmlTableRow
        Dim row As New HtmlTableRow()
        trCEMail = row
        row.ID = "trCEMail"
        __BuildControl__control90(row.Cells)
        Return row
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlcmdGo() As Button
        Dim btn As New Button()
        cmdGo = btn
        btn.ApplyStyleSheetSkin(Me)
        btn.ID = "cmdGo"
        btn.Height = New Unit(26.0, UnitType.Pixel)
        btn.Text = "Proceed to Payment Entry"
        btn.Width = New Unit(201.0, UnitType.Pixel)
        btn.CssClass = "contactButton"
        Return btn
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblMsg() As Label
        Dim lbl As New Label()
        lblMsg = lbl
        lbl.ApplyStyleSheetSkin(Me)
        lbl.ID = "lblMsg"
        lbl.Text = "Some Error Message"
        lbl.Visible = False
        Return lbl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control95() As HtmlTableCell
        Dim cell As New HtmlTableCell("td")
        DirectCast(cell, IAttributeAccessor).SetAttribute("class", "frmFooter")
        cell.ColSpan = 2
        Dim goButton As Button
        Dim msgLabel As Label
        Dim parser As IParserAccessor = cell
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab))
        goButton = __BuildControlcmdGo()
        parser.AddParsedSubObject(goButton)
        parser.AddParsedSubObject(New LiteralControl(" <br />" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab))
        msgLabel = __BuildControllblMsg()
        parser.AddParsedSubObject(msgLabel)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab))
        Return cell
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control94(ByVal __ctrl As HtmlTableCellCollection)
        Dim cell As HtmlTableCell = __BuildControl__control95()
        __ctrl.Add(cell)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control93() As HtmlTableRow
        Dim row As New HtmlTableRow()
        __BuildControl__control94(row.Cells)
        Return row
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control14(ByVal __ctrl As HtmlTableRowCollection)
        Dim headerRow As HtmlTableRow = __BuildControl__control15()
        __ctrl.Add(headerRow)
        Dim footerRow As HtmlTableRow
        Dim nameRow As HtmlTableRow = __BuildControltrCName()
        __ctrl.Add(nameRow)
        Dim churchRow As HtmlTableRow = __BuildControltrCChurch()
        __ctrl.Add(churchRow)
        Dim addressRow As HtmlTableRow = __BuildControltrCAddress()
        __ctrl.Add(addressRow)
        Dim cityRow As HtmlTableRow = __BuildControltrCCity()
        __ctrl.Add(cityRow)
        Dim stateRow As HtmlTableRow = __BuildControltrCState()
        __ctrl.Add(stateRow)
        Dim countryRow As HtmlTableRow = __BuildControltrCCountry()
        __ctrl.Add(countryRow)
        Dim phoneRow As HtmlTableRow = __BuildControltrCPhone()
        __ctrl.Add(phoneRow)
        Dim emailRow As HtmlTableRow = __BuildControltrCEMail()
        __ctrl.Add(emailRow)
        footerRow = __BuildControl__control93()
        __ctrl.Add(footerRow)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControltblContactTable() As HtmlTable
        Dim table As New HtmlTable()
        tblContactTable = table
        DirectCast(table, IAttributeAccessor).SetAttribute("class", "frmTable")
        table.ID = "tblContactTable"
        __BuildControl__control14(table.Rows)
        Return table
    End Function
#End Region

#Region "Footer buttons and form"
    <DebuggerNonUserCode()>
    Private Function __BuildControlcmdBack() As Button
        Dim btn As New Button()
        cmdBack = btn
        btn.ApplyStyleSheetSkin(Me)
        btn.ID = "cmdBack"
        btn.Height = New Unit(26.0, UnitType.Pixel)
        btn.Text = "Back Not Used"
        btn.Width = New Unit(120.0, UnitType.Pixel)
        btn.CssClass = "backButton"
        btn.Visible = False
        Return btn
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlcmdTest() As Button
        Dim btn As New Button()
        cmdTest = btn
        btn.ApplyStyleSheetSkin(Me)
        btn.ID = "cmdTest"
        btn.Height = New Unit(26.0, UnitType.Pixel)
        btn.Text = "Test"
        btn.Width = New Unit(120.0, UnitType.Pixel)
        btn.CssClass = "testButton"
        Return btn
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlform1() As HtmlForm
        Dim frm As New HtmlForm()
        form1 = frm
        frm.ID = "form1"
        Dim eventImage As System.Web.UI.WebControls.Image
        Dim welcomeLabel, instructionsLabel As Label
        Dim donationTable, contactTable As HtmlTable
        Dim backButton, testButton As Button
        Dim parser As IParserAccessor = frm
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbTab & vbTab & "<div>" & vbCrLf &
            vbTab & vbTab & vbTab & "<table width=""100%"" cellspacing=""0"" cellpadding=""0"" border=""0"">" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "<tr align=""center"">" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "<td class=""imageLoginHeader"">" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;"))
        eventImage = __BuildControlimgEvent()
        parser.AddParsedSubObject(eventImage)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "<td class=""seperatorBar"">" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "<td class=""contactWelcome"" bgcolor=""White"">" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab))
        welcomeLabel = __BuildControllblWelcome()
        parser.AddParsedSubObject(welcomeLabel)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "  " & vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf &
            vbTab & vbTab & vbTab & "</table>" & vbCrLf & vbCrLf &
            vbTab & vbTab & vbTab))
        instructionsLabel = __BuildControllblInstructions()
        parser.AddParsedSubObject(instructionsLabel)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "      <br />" & vbCrLf &
            vbTab & vbTab & vbTab & vbCrLf &
            vbTab & vbTab & vbTab & "<!-- ***************** CONTACT DATA ENTRY TABLE IS HERE *************** -->" & vbCrLf &
            vbTab & vbTab & vbTab & "<center>" & vbCrLf & vbCrLf &
            vbTab & vbTab & vbTab))
        donationTable = __BuildControlDonationInfo()
        parser.AddParsedSubObject(donationTable)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "      <br />" & vbCrLf & vbTab & vbTab & vbTab))
        contactTable = __BuildControltblContactTable()
        parser.AddParsedSubObject(contactTable)
        parser.AddParsedSubObject(New LiteralControl("</center>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbCrLf &
            vbTab & vbTab & vbTab & "  <br />" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "<!--- Footer table with Back button and Harbor Point Labs link --->" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "<table width=""100%"" class=""tblFooter"">" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "<td width=""240px""> " & vbCrLf &
            "  " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab))
        backButton = __BuildControlcmdBack()
        parser.AddParsedSubObject(backButton)
        parser.AddParsedSubObject(If(Me.CreateResourceBasedLiteralControl(2965, 367, True), New LiteralControl()))
        testButton = __BuildControlcmdTest()
        parser.AddParsedSubObject(testButton)
        parser.AddParsedSubObject(New LiteralControl(" " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf &
            "        </tr>" & vbCrLf &
            "        </table> " & vbCrLf & vbCrLf &
            vbTab & vbTab & "</div>" & vbCrLf &
            vbTab))
        Return frm
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControlTree(ByVal __ctrl As donations_donations_contact_aspx)
        InitializeCulture()
        Dim head As HtmlHead
        Dim frm As HtmlForm
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & vbCrLf &
            "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">" & vbCrLf &
            "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf))
        head = __BuildControlHead1()
        parser.AddParsedSubObject(head)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "<body>" & vbCrLf & vbTab))
        frm = __BuildControlform1()
        parser.AddParsedSubObject(frm)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf))
    End Sub
#End Region

#Region "Page framework"
    <DebuggerNonUserCode()>
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        Me.SetStringResourcePointer(__stringResource, 0)
        __BuildControlTree(Me)
        Me.AddWrappedFileDependencies(__fileDependencies)
        Me.Request.ValidateInput()
    End Sub

    <DebuggerNonUserCode()>
    Public Overrides Function GetTypeHashCode() As Integer
        Return -785460966
    End Function

    <DebuggerNonUserCode()>
    Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
        MyBase.ProcessRequest(context)
    End Sub
#End Region
End Class
End Namespace
