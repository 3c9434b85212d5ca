Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP

    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class donations_donations_test_aspx
        Inherits Global.Donations_Donations_Test

        Private Shared __initialized As Boolean
        Private Shared __stringResource As Object
        Private Shared __fileDependencies As Object

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Sub New()
            MyBase.New()
            Me.AppRelativeVirtualPath = "~/Donations/Donations_Test.aspx"
            If Not donations_donations_test_aspx.__initialized Then
                ' Mono finds no string resource in the DLL: 'donations_donations_test_aspx.__stringResource = Me.ReadStringResource()
                Dim dependencies(2) As String
                dependencies(0) = "~/Donations/Donations_Test.aspx"
                dependencies(1) = "~/Donations/Donations_Test.aspx.vb"
                dependencies(2) = "~/includes/states.txt"
                donations_donations_test_aspx.__fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                donations_donations_test_aspx.__initialized = True
            End If
            Me.Server.ScriptTimeout = 30000000
        End Sub

        Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
            Get
                Return False
            End Get
        End Property

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control3() As HtmlTitle
            Dim titleControl As New HtmlTitle()
            Return titleControl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlFinalStyle() As HtmlLink
            Dim link As New HtmlLink()
            Me.FinalStyle = link
            link.ID = "FinalStyle"
            link.Href = "StyleSheets/DonationMod2.css"
            CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(link, IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlThisPgStyle() As HtmlLink
            Dim link As New HtmlLink()
            Me.ThisPgStyle = link
            link.ID = "ThisPgStyle"
            link.Href = "StyleSheets/DonationMod_NewAcct.css"
            CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(link, IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control2() As HtmlHead
            Dim headControl As New HtmlHead("head")
            Dim titleControl As HtmlTitle = Me.__BuildControl__control3()
            Dim parser As IParserAccessor = headControl
            parser.AddParsedSubObject(titleControl)
            parser.AddParsedSubObject(Me.__BuildControlFinalStyle())
            parser.AddParsedSubObject(Me.__BuildControlThisPgStyle())
            Return headControl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControllogo2() As System.Web.UI.WebControls.Image
            Dim img As New System.Web.UI.WebControls.Image()
            Me.logo2 = img
            img.ApplyStyleSheetSkin(Me)
            img.ID = "logo2"
            img.ImageUrl = "~/Donations/Images/Logo.Jpg"
            Return img
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlnothinghere() As Label
            Dim lbl As New Label()
            Me.nothinghere = lbl
            lbl.ApplyStyleSheetSkin(Me)
            lbl.ID = "nothinghere"
            lbl.Text = "Home"
            Return lbl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControllblWelcome() As Label
            Dim lbl As New Label()
            Me.lblWelcome = lbl
            lbl.ApplyStyleSheetSkin(Me)
            lbl.ID = "lblWelcome"
            lbl.Text = "Create A New Account"
            Return lbl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control7() As HtmlTableCell
            Dim cell As New HtmlTableCell("th")
            cell.ColSpan = 2
            Dim parser As IParserAccessor = cell
            parser.AddParsedSubObject(New LiteralControl("Account Information"))
            Return cell
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control6(ByVal cells As HtmlTableCellCollection)
            cells.Add(Me.__BuildControl__control7())
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control5() As HtmlTableRow
            Dim row As New HtmlTableRow()
            CType(row, IAttributeAccessor).SetAttribute("class", "frmHeader")
            Me.__BuildControl__control6(row.Cells)
            Return row
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control9() As HtmlTableCell
            Dim cell As New HtmlTableCell("td")
            CType(cell, IAttributeAccessor).SetAttribute("class", "frmLabel")
            Dim parser As IParserAccessor = cell
            parser.AddParsedSubObject(New LiteralControl("Name"))
            Return cell
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControltxtFullName() As TextBox
            Dim txt As New TextBox()
            Me.txtFullName = txt
            txt.ApplyStyleSheetSkin(Me)
            CType(txt, IAttributeAccessor).SetAttribute("class", "txtEntry")
            CType(txt, IAttributeAccessor).SetAttribute("size", "14")
            txt.MaxLength = 140
            CType(txt, IAttributeAccessor).SetAttribute("value", "")
            txt.ID = "txtFullName"
            txt.Width = New Unit(244.0R, UnitType.Pixel)
            Return txt
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControltxtFirstName() As TextBox
            Dim txt As New TextBox()
            Me.txtFirstName = txt
            txt.ApplyStyleSheetSkin(Me)
            CType(txt, IAttributeAccessor).SetAttribute("class", "txtEntry")
            CType(txt, IAttributeAccessor).SetAttribute("size", "14")
            txt.MaxLength = 40
            CType(txt, IAttributeAccessor).SetAttribute("value", "")
            txt.ID = "txtFirstName"
            txt.Width = New Unit(120.0R, UnitType.Pixel)
            Return txt
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControltxtLastName() As TextBox
            Dim txt As New TextBox()
            Me.txtLastName = txt
            txt.ApplyStyleSheetSkin(Me)
            CType(txt, IAttributeAccessor).SetAttribute("class", "txtEntry")
            CType(txt, IAttributeAccessor).SetAttribute("size", "14")
            txt.MaxLength = 40
            CType(txt, IAttributeAccessor).SetAttribute("value", "")
            txt.ID = "txtLastName"
            txt.Width = New Unit(115.0R, UnitType.Pixel)
            Return txt
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control10() As HtmlTableCell
            Dim cell As New HtmlTableCell("td")
            CType(cell, IAttributeAccessor).SetAttribute("class", "frmEntry")
            Dim parser As IParserAccessor = cell
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & StrDup(6, vbTab)))
            parser.AddParsedSubObject(Me.__BuildControltxtFullName())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & StrDup(6, vbTab) & "<!--" & vbCrLf & StrDup(6, vbTab)))
            parser.AddParsedSubObject(Me.__BuildControltxtFirstName())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & StrDup(6, vbTab)))
            parser.AddParsedSubObject(Me.__BuildControltxtLastName())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & StrDup(5, vbTab) & "  -->" & vbCrLf & StrDup(5, vbTab)))
            Return cell
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control8(ByVal cells As HtmlTableCellCollection)
            cells.Add(Me.__BuildControl__control9())
            cells.Add(Me.__BuildControl__control10())
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControltrCName() As HtmlTableRow
            Dim row As New HtmlTableRow()
            Me.trCName = row
            row.ID = "trCName"
            Me.__BuildControl__control8(row.Cells)
            Return row
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control12() As HtmlTableCell
            Dim cell As New HtmlTableCell("td")
            CType(cell, IAttributeAccessor).SetAttribute("class", "frmLabel")
            Dim parser As IParserAccessor = cell
            parser.AddParsedSubObject(New LiteralControl("Password twice"))
            Return cell
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControltxtPW1() As TextBox
            Dim txt As New TextBox()
            Me.txtPW1 = txt
            txt.ApplyStyleSheetSkin(Me)
            CType(txt, IAttributeAccessor).SetAttribute("class", "txtEntry")
            CType(txt, IAttributeAccessor).SetAttribute("size", "14")
            txt.MaxLength = 40
            CType(txt, IAttributeAccessor).SetAttribute("value", "")
            txt.ID = "txtPW1"
            txt.TextMode = TextBoxMode.Password
            txt.Width = New Unit(120.0R, UnitType.Pixel)
            Return txt
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControltxtPW2() As TextBox
            Dim txt As New TextBox()
            Me.txtPW2 = txt
            txt.ApplyStyleSheetSkin(Me)
            CType(txt, IAttributeAccessor).SetAttribute("class", "txtEntry")
            CType(txt, IAttributeAccessor).SetAttribute("size", "14")
            txt.MaxLength = 40
            CType(txt, IAttributeAccessor).SetAttribute("value", "")
            txt.ID = "txtPW2"
            txt.TextMode = TextBoxMode.Password
            txt.Width = New Unit(120.0R, UnitType.Pixel)
            Return txt
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control13() As HtmlTableCell
            Dim cell As New HtmlTableCell("td")
            CType(cell, IAttributeAccessor).SetAttribute("class", "frmEntry")
            Dim parser As IParserAccessor = cell
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & StrDup(6, vbTab)))
            parser.AddParsedSubObject(Me.__BuildControltxtPW1())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & StrDup(6, vbTab) & "<br />" & vbCrLf & StrDup(6, vbTab)))
            parser.AddParsedSubObject(Me.__BuildControltxtPW2())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & StrDup(5, vbTab)))
            Return cell
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control11(ByVal cells As HtmlTableCellCollection)
            cells.Add(Me.__BuildControl__control12())
            cells.Add(Me.__BuildControl__control13())
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControltrCPW() As HtmlTableRow
            Dim row As New HtmlTableRow()
            Me.trCPW = row
            row.ID = "trCPW"
            Me.__BuildControl__control11(row.Cells)
            Return row
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control15() As HtmlTableCell
            Dim cell As New HtmlTableCell("td")
            CType(cell, IAttributeAccessor).SetAttribute("class", "frmLabel")
            Dim parser As IParserAccessor = cell
            parser.AddParsedSubObject(New LiteralControl("Church"))
            Return cell
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControltxtChurch() As TextBox
            Dim txt As New TextBox()
            Me.txtChurch = txt
            txt.ApplyStyleSheetSkin(Me)
            CType(txt, IAttributeAccessor).SetAttribute("class", "txtEntry")
            CType(txt, IAttributeAccessor).SetAttribute("size", "14")
            txt.MaxLength = 40
            CType(txt, IAttributeAccessor).SetAttribute("value", "")
            txt.ID = "txtChurch"
            txt.Width = New Unit(244.0R, UnitType.Pixel)
            Return txt
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control16() As HtmlTableCell
            Dim cell As New HtmlTableCell("td")
            CType(cell, IAttributeAccessor).SetAttribute("class", "frmEntry")
            Dim txt As TextBox = Me.__BuildControltxtChurch()
            Dim parser As IParserAccessor = cell
            parser.AddParsedSubObject(txt)
            Return cell
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control14(ByVal cells As HtmlTableCellCollection)
            cells.Add(Me.__BuildControl__control15())
            cells.Add(Me.__BuildControl__control16())
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControltrCChurch() As HtmlTableRow
            Dim row As New HtmlTableRow()
            Me.trCChurch = row
            row.ID = "trCChurch"
            Me.__BuildControl__control14(row.Cells)
            Return row
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control18() As HtmlTableCell
            Dim cell As New HtmlTableCell("td")
            CType(cell, IAttributeAccessor).SetAttribute("class", "frmLabel")
            Dim parser As IParserAccessor = cell
            parser.AddParsedSubObject(New LiteralControl("Address"))
            Return cell
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControltxtAddr1() As TextBox
            Dim txt As New TextBox()
            Me.txtAddr1 = txt
            txt.ApplyStyleSheetSkin(Me)
            CType(txt, IAttributeAccessor).SetAttribute("class", "txtEntry")
            CType(txt, IAttributeAccessor).SetAttribute("size", "14")
            txt.MaxLength = 40
            CType(txt, IAttributeAccessor).SetAttribute("value", "")
            txt.ID = "txtAddr1"
            txt.Width = New Unit(244.0R, UnitType.Pixel)
            Return txt
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControltxtAddr2() As TextBox
            Dim txt As New TextBox()
            Me.txtAddr2 = txt
            txt.ApplyStyleSheetSkin(Me)
            CType(txt, IAttributeAccessor).SetAttribute("class", "txtEntry")
            CType(txt, IAttributeAccessor).SetAttribute("size", "14")
            txt.MaxLength = 40
            CType(txt, IAttributeAccessor).SetAttribute("value", "")
            txt.ID = "txtAddr2"
            txt.Width = New Unit(244.0R, UnitType.Pixel)
            Return txt
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control19() As HtmlTableCell
            Dim cell As New HtmlTableCell("td")
            CType(cell, IAttributeAccessor).SetAttribute("class", "frmEntry")
            Dim parser As IParserAccessor = cell
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & StrDup(5, vbTab) & "  "))
            parser.AddParsedSubObject(Me.__BuildControltxtAddr1())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            <br /> " & vbCrLf & StrDup(5, vbTab) & "  "))
            parser.AddParsedSubObject(Me.__BuildControltxtAddr2())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & StrDup(4, vbTab) & "  "))
            Return cell
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control17(ByVal cells As HtmlTableCellCollection)
            cells.Add(Me.__BuildControl__control18())
            cells.Add(Me.__BuildControl__control19())
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControltrCAddress() As HtmlTableRow
            Dim row As New HtmlTableRow()
            Me.trCAddress = row
            row.ID = "trCAddress"
            Me.__BuildControl__control17(row.Cells)
            Return row
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control21() As HtmlTableCell
            Dim cell As New HtmlTableCell("td")
            CType(cell, IAttributeAccessor).SetAttribute("class", "frmLabel")
            Dim parser As IParserAccessor = cell
            parser.AddParsedSubObject(New LiteralControl("City/Province"))
            Return cell
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControltxtCity() As TextBox
            Dim txt As New TextBox()
            Me.txtCity = txt
            txt.ApplyStyleSheetSkin(Me)
            CType(txt, IAttributeAccessor).SetAttribute("class", "txtEntry")
            CType(txt, IAttributeAccessor).SetAttribute("size", "14")
            txt.MaxLength = 40
            CType(txt, IAttributeAccessor).SetAttribute("value", "")
            txt.ID = "txtCity"
            txt.Width = New Unit(244.0R, UnitType.Pixel)
            Return txt
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control22() As HtmlTableCell
            Dim cell As New HtmlTableCell("td")
            CType(cell, IAttributeAccessor).SetAttribute("class", "frmEntry")
            Dim txt As TextBox = Me.__BuildControltxtCity()
            Dim parser As IParserAccessor = cell
            parser.AddParsedSubObject(txt)
            Return cell
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control20(ByVal cells As HtmlTableCellCollection)
            cells.Add(Me.__BuildControl__control21())
            cells.Add(Me.__BuildControl__control22())
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControltrCCity() As HtmlTableRow
            Dim row As New HtmlTableRow()
            Me.trCCity = row
            row.ID = "trCCity"
            Me.__BuildControl__control20(row.Cells)
            Return row
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control24() As HtmlTableCell
            Dim cell As New HtmlTableCell("td")
            CType(cell, IAttributeAccessor).SetAttribute("class", "frmLabel")
            Dim parser As IParserAccessor = cell
            parser.AddParsedSubObject(New LiteralControl("State / Zip"))
            Return cell
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control27() As ListItem
            Dim item As New ListItem()
            item.Value = ""
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control28() As ListItem
            Dim item As New ListItem()
            item.Value = "OT"
            item.Text = "Other"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control29() As ListItem
            Dim item As New ListItem()
            item.Value = "AL"
            item.Text = "Alabama"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control30() As ListItem
            Dim item As New ListItem()
            item.Value = "AK"
            item.Text = "Alaska"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control31() As ListItem
            Dim item As New ListItem()
            item.Value = "AZ"
            item.Text = "Arizona"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control32() As ListItem
            Dim item As New ListItem()
            item.Value = "AR"
            item.Text = "Arkansas"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control33() As ListItem
            Dim item As New ListItem()
            item.Value = "CA"
            item.Text = "California"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control34() As ListItem
            Dim item As New ListItem()
            item.Value = "CO"
            item.Text = "Colorado"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control35() As ListItem
            Dim item As New ListItem()
            item.Value = "CT"
            item.Text = "Connecticut"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control36() As ListItem
            Dim item As New ListItem()
            item.Value = "DE"
            item.Text = "Delaware"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control37() As ListItem
            Dim item As New ListItem()
            item.Value = "FL"
            item.Text = "Florida"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control38() As ListItem
            Dim item As New ListItem()
            item.Value = "GA"
            item.Text = "Georgia"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control39() As ListItem
            Dim item As New ListItem()
            item.Value = "HI"
            item.Text = "Hawaii"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control40() As ListItem
            Dim item As New ListItem()
            item.Value = "ID"
            item.Text = "Idaho"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control41() As ListItem
            Dim item As New ListItem()
            item.Value = "IL"
            item.Text = "Illinois"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control42() As ListItem
            Dim item As New ListItem()
            item.Value = "IN"
            item.Text = "Indiana"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control43() As ListItem
            Dim item As New ListItem()
            item.Value = "IA"
            item.Text = "Iowa"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control44() As ListItem
            Dim item As New ListItem()
            item.Value = "KS"
            item.Text = "Kansas"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control45() As ListItem
            Dim item As New ListItem()
            item.Value = "KY"
            item.Text = "Kentucky"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control46() As ListItem
            Dim item As New ListItem()
            item.Value = "LA"
            item.Text = "Louisiano"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control47() As ListItem
            Dim item As New ListItem()
            item.Value = "ME"
            item.Text = "Maine"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control48() As ListItem
            Dim item As New ListItem()
            item.Value = "MD"
            item.Text = "Maryland"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control49() As ListItem
            Dim item As New ListItem()
            item.Value = "MA"
            item.Text = "Massachusetts"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control50() As ListItem
            Dim item As New ListItem()
            item.Value = "MI"
            item.Text = "Michigan"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control51() As ListItem
            Dim item As New ListItem()
            item.Value = "MN"
            item.Text = "Minnesota"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control52() As ListItem
            Dim item As New ListItem()
            item.Value = "MS"
            item.Text = "Mississippi"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control53() As ListItem
            Dim item As New ListItem()
            item.Value = "MO"
            item.Text = "Missouri"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control54() As ListItem
            Dim item As New ListItem()
            item.Value = "MT"
            item.Text = "Montana"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control55() As ListItem
            Dim item As New ListItem()
            item.Value = "NE"
            item.Text = "Nebraska"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control56() As ListItem
            Dim item As New ListItem()
            item.Value = "NV"
            item.Text = "Nevada"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control57() As ListItem
            Dim item As New ListItem()
            item.Value = "NH"
            item.Text = "New Hampshire"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control58() As ListItem
            Dim item As New ListItem()
            item.Value = "NJ"
            item.Text = "New Jersey"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control59() As ListItem
            Dim item As New ListItem()
            item.Value = "NM"
            item.Text = "New Mexico"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control60() As ListItem
            Dim item As New ListItem()
            item.Value = "NY"
            item.Text = "New York"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control61() As ListItem
            Dim item As New ListItem()
            item.Value = "NC"
            item.Text = "North Carolina"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control62() As ListItem
            Dim item As New ListItem()
            item.Value = "ND"
            item.Text = "North Dakota"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control63() As ListItem
            Dim item As New ListItem()
            item.Value = "OH"
            item.Text = "Ohio"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control64() As ListItem
            Dim item As New ListItem()
            item.Value = "OK"
            item.Text = "Oklahoma"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control65() As ListItem
            Dim item As New ListItem()
            item.Value = "OR"
            item.Text = "Oregon"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control66() As ListItem
            Dim item As New ListItem()
            item.Value = "PA"
            item.Text = "Pennsylvania"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control67() As ListItem
            Dim item As New ListItem()
            item.Value = "RI"
            item.Text = "Rhode Island"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control68() As ListItem
            Dim item As New ListItem()
            item.Value = "SC"
            item.Text = "South Carolina"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control69() As ListItem
            Dim item As New ListItem()
            item.Value = "SD"
            item.Text = "South Dakota"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control70() As ListItem
            Dim item As New ListItem()
            item.Value = "TN"
            item.Text = "Tennessee"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control71() As ListItem
            Dim item As New ListItem()
            item.Value = "TX"
            item.Text = "Texas"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control72() As ListItem
            Dim item As New ListItem()
            item.Value = "UT"
            item.Text = "Utah"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control73() As ListItem
            Dim item As New ListItem()
            item.Value = "VT"
            item.Text = "Vermont"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control74() As ListItem
            Dim item As New ListItem()
            item.Value = "VA"
            item.Text = "Virginia"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control75() As ListItem
            Dim item As New ListItem()
            item.Value = "WA"
            item.Text = "Washington"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control76() As ListItem
            Dim item As New ListItem()
            item.Value = "DC"
            item.Text = "Washington, D.C."
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control77() As ListItem
            Dim item As New ListItem()
            item.Value = "WV"
            item.Text = "West Virginia"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control78() As ListItem
            Dim item As New ListItem()
            item.Value = "WI"
            item.Text = "Wisconsin"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control79() As ListItem
            Dim item As New ListItem()
            item.Value = "WY"
            item.Text = "Wyoming"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control26(ByVal items As ListItemCollection)
            items.Add(Me.__BuildControl__control27())
            items.Add(Me.__BuildControl__control28())
            items.Add(Me.__BuildControl__control29())
            items.Add(Me.__BuildControl__control30())
            items.Add(Me.__BuildControl__control31())
            items.Add(Me.__BuildControl__control32())
            items.Add(Me.__BuildControl__control33())
            items.Add(Me.__BuildControl__control34())
            items.Add(Me.__BuildControl__control35())
            items.Add(Me.__BuildControl__control36())
            items.Add(Me.__BuildControl__control37())
            items.Add(Me.__BuildControl__control38())
            items.Add(Me.__BuildControl__control39())
            items.Add(Me.__BuildControl__control40())
            items.Add(Me.__BuildControl__control41())
            items.Add(Me.__BuildControl__control42())
            items.Add(Me.__BuildControl__control43())
            items.Add(Me.__BuildControl__control44())
            items.Add(Me.__BuildControl__control45())
            items.Add(Me.__BuildControl__control46())
            items.Add(Me.__BuildControl__control47())
            items.Add(Me.__BuildControl__control48())
            items.Add(Me.__BuildControl__control49())
            items.Add(Me.__BuildControl__control50())
            items.Add(Me.__BuildControl__control51())
            items.Add(Me.__BuildControl__control52())
            items.Add(Me.__BuildControl__control53())
            items.Add(Me.__BuildControl__control54())
            items.Add(Me.__BuildControl__control55())
            items.Add(Me.__BuildControl__control56())
            items.Add(Me.__BuildControl__control57())
            items.Add(Me.__BuildControl__control58())
            items.Add(Me.__BuildControl__control59())
            items.Add(Me.__BuildControl__control60())
            items.Add(Me.__BuildControl__control61())
            items.Add(Me.__BuildControl__control62())
            items.Add(Me.__BuildControl__control63())
            items.Add(Me.__BuildControl__control64())
            items.Add(Me.__BuildControl__control65())
            items.Add(Me.__BuildControl__control66())
            items.Add(Me.__BuildControl__control67())
            items.Add(Me.__BuildControl__control68())
            items.Add(Me.__BuildControl__control69())
            items.Add(Me.__BuildControl__control70())
            items.Add(Me.__BuildControl__control71())
            items.Add(Me.__BuildControl__control72())
            items.Add(Me.__BuildControl__control73())
            items.Add(Me.__BuildControl__control74())
            items.Add(Me.__BuildControl__control75())
            items.Add(Me.__BuildControl__control76())
            items.Add(Me.__BuildControl__control77())
            items.Add(Me.__BuildControl__control78())
            items.Add(Me.__BuildControl__control79())
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControltxtState() As DropDownList
            Dim ddl As New DropDownList()
            Me.txtState = ddl
            ddl.ApplyStyleSheetSkin(Me)
            CType(ddl, IAttributeAccessor).SetAttribute("class", "txtEntry")
            CType(ddl, IAttributeAccessor).SetAttribute("value", "")
            ddl.ID = "txtState"
            ddl.Width = New Unit(150.0R, UnitType.Pixel)
            Me.__BuildControl__control26(ddl.Items)
            Return ddl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControltxtZip() As TextBox
            Dim txt As New TextBox()
            Me.txtZip = txt
            txt.ApplyStyleSheetSkin(Me)
            CType(txt, IAttributeAccessor).SetAttribute("class", "txtEntry")
            CType(txt, IAttributeAccessor).SetAttribute("size", "14")
            txt.MaxLength = 40
            CType(txt, IAttributeAccessor).SetAttribute("value", "")
            txt.ID = "txtZip"
            txt.Width = New Unit(85.0R, UnitType.Pixel)
            Return txt
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control25() As HtmlTableCell
            Dim cell As New HtmlTableCell("td")
            CType(cell, IAttributeAccessor).SetAttribute("class", "frmEntry")
            Dim parser As IParserAccessor = cell
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "  " & StrDup(5, vbTab)))
            parser.AddParsedSubObject(Me.__BuildControltxtState())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & StrDup(6, vbTab)))
            parser.AddParsedSubObject(Me.__BuildControltxtZip())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & StrDup(5, vbTab)))
            Return cell
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control23(ByVal cells As HtmlTableCellCollection)
            cells.Add(Me.__BuildControl__control24())
            cells.Add(Me.__BuildControl__control25())
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControltrCState() As HtmlTableRow
            Dim row As New HtmlTableRow()
            Me.trCState = row
            row.ID = "trCState"
            Me.__BuildControl__control23(row.Cells)
            Return row
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control81() As HtmlTableCell
            Dim cell As New HtmlTableCell("td")
            CType(cell, IAttributeAccessor).SetAttribute("class", "frmLabel")
            Dim parser As IParserAccessor = cell
            parser.AddParsedSubObject(New LiteralControl("Country"))
            Return cell
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControltxtCountry() As TextBox
            Dim txt As New TextBox()
            Me.txtCountry = txt
            txt.ApplyStyleSheetSkin(Me)
            CType(txt, IAttributeAccessor).SetAttribute("class", "txtEntry")
            CType(txt, IAttributeAccessor).SetAttribute("size", "14")
            txt.MaxLength = 40
            CType(txt, IAttributeAccessor).SetAttribute("value", "")
            txt.ID = "txtCountry"
            txt.Width = New Unit(244.0R, UnitType.Pixel)
            Return txt
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control82() As HtmlTableCell
            Dim cell As New HtmlTableCell("td")
            CType(cell, IAttributeAccessor).SetAttribute("class", "frmEntry")
            Dim txt As TextBox = Me.__BuildControltxtCountry()
            Dim parser As IParserAccessor = cell
            parser.AddParsedSubObject(txt)
            Return cell
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control80(ByVal cells As HtmlTableCellCollection)
            cells.Add(Me.__BuildControl__control81())
            cells.Add(Me.__BuildControl__control82())
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControltrCCountry() As HtmlTableRow
            Dim row As New HtmlTableRow()
            Me.trCCountry = row
            row.ID = "trCCountry"
            Me.__BuildControl__control80(row.Cells)
            Return row
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control84() As HtmlTableCell
            Dim cell As New HtmlTableCell("td")
            CType(cell, IAttributeAccessor).SetAttribute("class", "frmLabel")
            Dim parser As IParserAccessor = cell
            parser.AddParsedSubObject(New LiteralControl("Phone"))
            Return cell
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControltxtPhone() As TextBox
            Dim txt As New TextBox()
            Me.txtPhone = txt
            txt.ApplyStyleSheetSkin(Me)
            CType(txt, IAttributeAccessor).SetAttribute("class", "txtEntry")
            CType(txt, IAttributeAccessor).SetAttribute("size", "14")
            txt.MaxLength = 40
            CType(txt, IAttributeAccessor).SetAttribute("value", "")
            txt.ID = "txtPhone"
            txt.Width = New Unit(244.0R, UnitType.Pixel)
            Return txt
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control85() As HtmlTableCell
            Dim cell As New HtmlTableCell("td")
            CType(cell, IAttributeAccessor).SetAttribute("class", "frmEntry")
            Dim txt As TextBox = Me.__BuildControltxtPhone()
            Dim parser As IParserAccessor = cell
            parser.AddParsedSubObject(txt)
            Return cell
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control83(ByVal cells As HtmlTableCellCollection)
            cells.Add(Me.__BuildControl__control84())
            cells.Add(Me.__BuildControl__control85())
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControltrCPhone() As HtmlTableRow
            Dim row As New HtmlTableRow()
            Me.trCPhone = row
            row.ID = "trCPhone"
            Me.__BuildControl__control83(row.Cells)
            Return row
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control87() As HtmlTableCell
            Dim cell As New HtmlTableCell("td")
            CType(cell, IAttributeAccessor).SetAttribute("class", "frmLabel")
            Dim parser As IParserAccessor = cell
            parser.AddParsedSubObject(New LiteralControl("EMail"))
            Return cell
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControltxtEMail() As TextBox
            Dim txt As New TextBox()
            Me.txtEMail = txt
            txt.ApplyStyleSheetSkin(Me)
            CType(txt, IAttributeAccessor).SetAttribute("class", "txtEntry")
            CType(txt, IAttributeAccessor).SetAttribute("size", "14")
            txt.MaxLength = 40
            CType(txt, IAttributeAccessor).SetAttribute("value", "")
            txt.ID = "txtEMail"
            txt.Width = New Unit(244.0R, UnitType.Pixel)
            Return txt
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control88() As HtmlTableCell
            Dim cell As New HtmlTableCell("td")
            CType(cell, IAttributeAccessor).SetAttribute("class", "frmEntry")
            Dim txt As TextBox = Me.__BuildControltxtEMail()
            Dim parser As IParserAccessor = cell
            parser.AddParsedSubObject(txt)
            Return cell
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control86(ByVal cells As HtmlTableCellCollection)
            cells.Add(Me.__BuildControl__control87())
            cells.Add(Me.__BuildControl__control88())
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControltrCEMail() As HtmlTableRow
            Dim row As New HtmlTableRow()
            Me.trCEMail = row
            row.ID = "trCEMail"
            Me.__BuildControl__control86(row.Cells)
            Return row
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlcmdGo() As Button
            Dim btn As New Button()
            Me.cmdGo = btn
            btn.ApplyStyleSheetSkin(Me)
            btn.ID = "cmdGo"
            btn.Text = "Proceed to Donation"
            btn.CssClass = "contactButton"
            Return btn
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControllblMsg() As Label
            Dim lbl As New Label()
            Me.lblMsg = lbl
            lbl.ApplyStyleSheetSkin(Me)
            lbl.ID = "lblMsg"
            lbl.Text = "Some Error Message"
            lbl.Visible = False
            Return lbl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control91() As HtmlTableCell
            Dim cell As New HtmlTableCell("td")
            CType(cell, IAttributeAccessor).SetAttribute("class", "frmFooterCell")
            cell.ColSpan = 2
            Dim parser As IParserAccessor = cell
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & StrDup(5, vbTab) & "  <div class=""centerbutton"">" & vbCrLf & StrDup(6, vbTab)))
            parser.AddParsedSubObject(Me.__BuildControlcmdGo())
            parser.AddParsedSubObject(New LiteralControl(" <br />" & vbCrLf & StrDup(6, vbTab) & "</div>" & vbCrLf & StrDup(6, vbTab)))
            parser.AddParsedSubObject(Me.__BuildControllblMsg())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & StrDup(5, vbTab)))
            Return cell
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control90(ByVal cells As HtmlTableCellCollection)
            cells.Add(Me.__BuildControl__control91())
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control89() As HtmlTableRow
            Dim row As New HtmlTableRow()
            CType(row, IAttributeAccessor).SetAttribute("class", "frmFooterRow")
            Me.__BuildControl__control90(row.Cells)
            Return row
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control4(ByVal rows As HtmlTableRowCollection)
            rows.Add(Me.__BuildControl__control5())
            rows.Add(Me.__BuildControltrCName())
            rows.Add(Me.__BuildControltrCPW())
            rows.Add(Me.__BuildControltrCChurch())
            rows.Add(Me.__BuildControltrCAddress())
            rows.Add(Me.__BuildControltrCCity())
            rows.Add(Me.__BuildControltrCState())
            rows.Add(Me.__BuildControltrCCountry())
            rows.Add(Me.__BuildControltrCPhone())
            rows.Add(Me.__BuildControltrCEMail())
            rows.Add(Me.__BuildControl__control89())
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControltblContactTable() As HtmlTable
            Dim table As New HtmlTable()
            Me.tblContactTable = table
            CType(table, IAttributeAccessor).SetAttribute("class", "frmTable")
            table.ID = "tblContactTable"
            Me.__BuildControl__control4(table.Rows)
            Return table
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlform1() As HtmlForm
            Dim form As New HtmlForm()
            Me.form1 = form
            form.ID = "form1"
            Dim parser As IParserAccessor = form
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & StrDup(2, vbTab) & "<table width=""100%"" cellspacing=""0"" cellpadding=""0"" border=""0"" >" & vbCrLf & StrDup(3, vbTab) & "<tr>" & vbCrLf & StrDup(4, vbTab) & "<td width=""155px"" >" & vbCrLf & StrDup(5, vbTab)))
            parser.AddParsedSubObject(Me.__BuildControllogo2())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & StrDup(4, vbTab) & "</td>" & vbCrLf & StrDup(4, vbTab) & "<td class=""navbar2"" >" & vbCrLf & StrDup(5, vbTab) & "&nbsp;"))
            parser.AddParsedSubObject(Me.__BuildControlnothinghere())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & StrDup(4, vbTab) & "</td>" & vbCrLf & StrDup(3, vbTab) & "</tr>" & vbCrLf & StrDup(2, vbTab) & "</table>" & vbCrLf & vbCrLf & StrDup(2, vbTab) & "<table class=""tableWelcome"" width=""100%"" cellspacing=""0"" cellpadding=""0"" border=""0"" >" & vbCrLf & StrDup(3, vbTab) & "<tr class=""rowWelcome"">" & vbCrLf & StrDup(4, vbTab) & "<td class=""cellWelcome"" >" & vbCrLf & StrDup(5, vbTab)))
            parser.AddParsedSubObject(Me.__BuildControllblWelcome())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & " " & StrDup(4, vbTab) & "</td>" & vbCrLf & StrDup(3, vbTab) & "</tr>" & vbCrLf & StrDup(2, vbTab) & "</table>" & vbCrLf & "    <br />" & vbCrLf & vbCrLf & StrDup(2, vbTab) & "<!-- ***************** CONTACT DATA ENTRY TABLE IS HERE *************** -->" & vbCrLf & StrDup(3, vbTab) & "<center>"))
            parser.AddParsedSubObject(Me.__BuildControltblContactTable())
            parser.AddParsedSubObject(If(Me.CreateResourceBasedLiteralControl(3332, 380, True), New LiteralControl()))
            Return form
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControlTree(ByVal page As donations_donations_test_aspx)
            Me.InitializeCulture()
            Dim parser As IParserAccessor = page
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">" & vbCrLf & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf))
            parser.AddParsedSubObject(Me.__BuildControl__control2())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "<body>" & vbCrLf & "    "))
            parser.AddParsedSubObject(Me.__BuildControlform1())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf))
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            Me.SetStringResourcePointer(donations_donations_test_aspx.__stringResource, 0)
            Me.__BuildControlTree(Me)
            Me.AddWrappedFileDependencies(donations_donations_test_aspx.__fileDependencies)
            Me.Request.ValidateInput()
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            Return -600828660
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
            MyBase.ProcessRequest(context)
        End Sub

    End Class

End Namespace
