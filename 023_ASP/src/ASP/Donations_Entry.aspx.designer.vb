Option Strict On
Option Explicit On

Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP
<System.Runtime.CompilerServices.CompilerGlobalScope()>
Public Class donations_donations_entry_aspx
    Inherits Global.InvoicePmt_TreeView
    Implements System.Web.SessionState.IRequiresSessionState

    Private Shared __initialized As Boolean
    Private Shared __fileDependencies As Object

    <DebuggerNonUserCode()>
    Public Sub New()
        Me.AppRelativeVirtualPath = "~/Donations/Donations_Entry.aspx"
        If Not __initialized Then
            Dim dependencies As String() = New String(1) {}
            dependencies(0) = "~/Donations/Donations_Entry.aspx"
            dependencies(1) = "~/Donations/Donations_Entry.aspx.vb"
            __fileDependencies = GetWrappedFileDependencies(dependencies)
            __initialized = True
        End If
        Server.ScriptTimeout = 30000000
    End Sub

    Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
        Get
            Return False
        End Get
    End Property

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control2() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf & vbCrLf &
            "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">" & vbCrLf & vbCrLf &
            "<html xmlns='http://www.w3.org/1999/xhtml'>" & vbCrLf & vbCrLf)
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control4() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf &
            "<script type=""text/javascript"">" & vbCrLf &
            vbTab & "/* var SoFar = 0;  Not good because of Back function */" & vbCrLf &
            vbTab & "var ThisCellStart=0;" & vbCrLf &
            vbTab & vbCrLf &
            vbTab & "function MyHandlerFocus(sender) {" & vbCrLf &
            vbTab & vbTab & "/* alert(""My Focus handler called with: "" + sender.id + "" "" + sender.value); */" & vbCrLf &
            vbTab & vbTab & "if (sender.value != ""NaN"") {" & vbCrLf &
            vbTab & vbTab & vbTab & "ThisCellStart = +sender.value;" & vbCrLf &
            vbTab & vbTab & "} else {" & vbCrLf &
            vbTab & vbTab & vbTab & "ThisCellStart = +0;" & vbCrLf &
            vbTab & vbTab & vbTab & "sender.value = """";" & vbCrLf &
            vbTab & vbTab & "}" & vbCrLf &
            vbTab & vbTab & "/* document.getElementById(""txtDonationTotalAmt"").value = ThisCellStart; */" & vbCrLf &
            vbTab & "}" & vbCrLf &
            vbTab & "function MyHandlerBlur(sender) {" & vbCrLf &
            vbTab & vbTab & "/* alert(""My Blur handler called with: "" + sender.id + "" "" + sender.value); */" & vbCrLf &
            vbTab & vbTab & "sender.value = parseFloat(Math.round(sender.value * 100) / 100).toFixed(2);" & vbCrLf &
            vbTab & vbTab & "if (sender.value != ""NaN"") {" & vbCrLf &
            vbTab & vbTab & " var ThisCellEnd = +sender.value;" & vbCrLf &
            vbTab & vbTab & " /* SoFar = SoFar - ThisCellStart + ThisCellEnd; */" & vbCrLf &
            vbTab & vbTab & " var SoFar = +document.getElementById(""txtTotalSoFar"").innerHTML - ThisCellStart + ThisCellEnd;" & vbCrLf &
            vbTab & vbTab & " /* alert(""My Blur handler called with: "" + sender.id + "" "" + sender.value + "" so far: "" + SoFar); */" & vbCrLf &
            vbTab & vbTab & " /* document.getElementById(""txtTotalSoFar"").value = SoFar; */" & vbCrLf &
            vbTab & vbTab & " var strOut = parseFloat(Math.round(SoFar * 100) / 100).toFixed(2);" & vbCrLf &
            vbTab & vbTab & " document.getElementById(""txtTotalSoFar"").innerHTML = strOut;" & vbCrLf &
            vbTab & vbTab & " document.getElementById(""txtTotalSoFar2"").innerHTML = strOut;" & vbCrLf &
            vbTab & vbTab & "} else {" & vbCrLf &
            vbTab & vbTab & vbTab & "sender.value = """";" & vbCrLf &
            vbTab & vbTab & "}" & vbCrLf &
            vbTab & vbTab & "if (sender.value == ""0.00"") { sender.value = """"; }" & vbCrLf &
            vbTab & "}" & vbCrLf &
            vbTab & "function doHourglass() {" & vbCrLf &
            vbTab & vbTab & "document.body.style.cursor = 'wait';" & vbCrLf &
            vbTab & "}" & vbCrLf &
            "</script>" & vbCrLf &
            vbTab & vbTab & vbCrLf &
            vbTab & "<script type=""text/javascript"" language=""javascript"">" & vbCrLf &
            vbTab & "  // function is added to textboxes by AddHandler in the code" & vbCrLf &
            vbTab & vbTab & "function ReCalcTot(strTextBoxID) {" & vbCrLf &
            vbTab & vbTab & vbTab & "document.getElementById(""txtTotal"").value = strTextBoxID;" & vbCrLf &
            vbTab & vbTab & "}" & vbCrLf &
            "  </script>" & vbCrLf &
            vbTab & vbCrLf &
            vbTab)
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control6() As LiteralControl
        Dim literal As New LiteralControl("Online Donations")
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control5() As HtmlTitle
        Dim title As New HtmlTitle()
        Dim literal As LiteralControl = __BuildControl__control6()
        Dim parser As IParserAccessor = title
        parser.AddParsedSubObject(literal)
        Return title
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control7() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf & vbCrLf &
            vbTab & vbTab & vbTab & "<style type=""text/css"">" & vbCrLf & vbCrLf &
            vbTab & vbTab & ".loginWelcome" & vbCrLf &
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
            vbTab & vbTab & vbCrLf &
            "table" & vbCrLf &
            "{" & vbCrLf &
            vbTab & "color: #384e73;" & vbCrLf &
            vbTab & "font-family: Arial;" & vbCrLf &
            vbTab & "margin-left: 0px;" & vbCrLf &
            vbTab & "margin-right: 0px;" & vbCrLf &
            "}" & vbCrLf &
            vbTab & vbCrLf &
            vbTab & vbTab & ".frmLabel {" & vbCrLf &
            " " & vbTab & vbTab & "border-collapse:collapse;" & vbCrLf &
            vbTab & " " & vbTab & "border:1px solid #3E3E3E;" & vbCrLf &
            vbTab & vbTab & "}" & vbCrLf &
            vbTab & vbTab & ".frmEntry  {" & vbCrLf &
            " " & vbTab & vbTab & "border-collapse:collapse;" & vbCrLf &
            vbTab & " " & vbTab & "border:1px solid #3E3E3E;" & vbCrLf &
            vbTab & vbTab & "}" & vbCrLf &
            vbTab & vbTab & ".txtEntry {" & vbCrLf &
            vbTab & "    border:1px solid #3E3E3E;" & vbCrLf &
            vbTab & vbTab & vbTab & "margin-left: 0px;" & vbCrLf &
            vbTab & vbTab & "}   " & vbCrLf &
            vbTab & vbTab & ".loginElements" & vbCrLf &
            vbTab & vbTab & "{" & vbCrLf &
            vbTab & vbTab & vbTab & "margin-left: 10px;" & vbCrLf &
            vbTab & vbTab & "}" & vbCrLf &
            vbTab & vbTab & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & ".style1" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "{" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "font-family: Arial, Helvetica, sans-serif;" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "font-size: large;" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "}" & vbCrLf &
            vbTab & vbTab & vbCrLf &
            vbTab & "</style>" & vbCrLf & vbCrLf &
            "  <!--- ")
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control8() As HtmlLink
        Dim link As New HtmlLink()
        DirectCast(link, IAttributeAccessor).SetAttribute("type", "text/css")
        link.Href = "StyleSheets\Donations.css"
        DirectCast(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
        Return link
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control9() As LiteralControl
        Dim literal As New LiteralControl("  --->" & vbCrLf & vbTab)
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlFinalStyle() As HtmlLink
        Dim link As New HtmlLink()
        FinalStyle = link
        link.ID = "FinalStyle"
        link.Href = "StyleSheets/DonationMod2.css"
        DirectCast(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
        DirectCast(link, IAttributeAccessor).SetAttribute("type", "text/css")
        Return link
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control3() As HtmlHead
        Dim head As New HtmlHead("head")
        Dim script As LiteralControl = __BuildControl__control4()
        Dim title As HtmlTitle
        Dim style As LiteralControl
        Dim link As HtmlLink
        Dim commentEnd As LiteralControl
        Dim finalLink As HtmlLink
        Dim parser As IParserAccessor = head
        parser.AddParsedSubObject(script)
        title = __BuildControl__control5()
        parser.AddParsedSubObject(title)
        style = __BuildControl__control7()
        parser.AddParsedSubObject(style)
        link = __BuildControl__control8()
        parser.AddParsedSubObject(link)
        commentEnd = __BuildControl__control9()
        parser.AddParsedSubObject(commentEnd)
        finalLink = __BuildControlFinalStyle()
        parser.AddParsedSubObject(finalLink)
        Return head
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control10() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf & "<body onbeforeunload=""doHourglass();"" onunload=""doHourglass();"">" & vbCrLf & "    ")
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control11() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf & vbCrLf &
            vbTab & "  <!--- Header logo and Home bar  --->" & vbCrLf &
            vbTab & vbTab & "<table width=""100%"" cellspacing=""0"" cellpadding=""0"" border=""0"" >" & vbCrLf &
            vbTab & vbTab & vbTab & "<tr>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "<td width=""155px"" >" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab)
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllogo2() As Global.System.Web.UI.WebControls.Image
        Dim img As New Global.System.Web.UI.WebControls.Image()
        logo2 = img
        img.ApplyStyleSheetSkin(Me)
        img.ID = "logo2"
        img.ImageUrl = "~/Donations/Images/Logo.Jpg"
        Return img
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control12() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "<td class=""navbar2"" >" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;")
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlnothinghere() As Label
        Dim lbl As New Label()
        nothinghere = lbl
        lbl.ApplyStyleSheetSkin(Me)
        lbl.ID = "nothinghere"
        lbl.Text = "Home"
        Return lbl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control13() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf &
            vbTab & vbTab & vbTab & "</tr>" & vbCrLf &
            vbTab & vbTab & "</table>" & vbCrLf & vbCrLf &
            vbTab & vbTab & "<table class=""tableEntryWelcome"" width=""100%"" cellspacing=""0"" cellpadding=""0"" border=""0"" >" & vbCrLf &
            vbTab & vbTab & vbTab & "<tr class=""rowEntryWelcome"">" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "<td class=""cellEntryWelcome"" >" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab)
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblEntryWelcome() As Label
        Dim lbl As New Label()
        lblEntryWelcome = lbl
        lbl.ApplyStyleSheetSkin(Me)
        lbl.ID = "lblEntryWelcome"
        lbl.Text = "Welcome Guest"
        Return lbl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control14() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf &
            vbTab & vbTab & vbTab & "</tr>" & vbCrLf &
            vbTab & vbTab & "</table>" & vbCrLf & vbCrLf &
            vbTab & vbTab & vbTab & "<br />" & vbCrLf &
            vbTab & vbTab & vbTab)
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblInstructions() As Label
        Dim lbl As New Label()
        lblInstructions = lbl
        lbl.ApplyStyleSheetSkin(Me)
        lbl.CssClass = "style1"
        lbl.ID = "lblInstructions"
        lbl.Text = "Instructions:" & ChrW(160) & " Click on the + on the left side to select where to dontate your money." & ChrW(160) & " Enter the amount in the textboxes next to the $"
        Return lbl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control15() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf &
            vbTab & vbTab & vbTab & "<br />" & vbCrLf &
            vbTab & vbTab & vbTab & "<br class=""style1"" />    " & vbCrLf &
            vbTab & vbTab & vbTab & "&nbsp; " & vbCrLf &
            vbTab & vbTab)
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtDonationTotalAmt() As TextBox
        Dim box As New TextBox()
        txtDonationTotalAmt = box
        box.ApplyStyleSheetSkin(Me)
        box.AutoPostBack = True
        box.ID = "txtDonationTotalAmt"
        DirectCast(box, IAttributeAccessor).SetAttribute("class", "txtDonateAmt")
        box.Height = New Unit(16.0, UnitType.Pixel)
        box.Visible = False
        Return box
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control16() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf & vbTab & vbTab & " " & vbCrLf & vbTab & vbTab)
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblSoFar() As Label
        Dim lbl As New Label()
        lblSoFar = lbl
        lbl.ApplyStyleSheetSkin(Me)
        DirectCast(lbl, IAttributeAccessor).SetAttribute("class", "lblSoFar")
        lbl.ID = "lblSoFar"
        lbl.Text = "Donated so Far:"
        Return lbl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control17() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf & vbTab & vbTab & "&nbsp " & vbCrLf & vbTab & vbTab)
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control18() As LiteralControl
        Dim literal As New LiteralControl("0.00")
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtTotalSoFar() As Label
        Dim lbl As New Label()
        txtTotalSoFar = lbl
        lbl.ApplyStyleSheetSkin(Me)
        DirectCast(lbl, IAttributeAccessor).SetAttribute("class", "lblSoFar")
        lbl.ID = "txtTotalSoFar"
        Dim literal As LiteralControl = __BuildControl__control18()
        Dim parser As IParserAccessor = lbl
        parser.AddParsedSubObject(literal)
        Return lbl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control19() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;" & vbCrLf & "    ")
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblPleaseEnterSomething() As Label
        Dim lbl As New Label()
        lblPleaseEnterSomething = lbl
        lbl.ApplyStyleSheetSkin(Me)
        lbl.ID = "lblPleaseEnterSomething"
        lbl.Text = "Please enter your donation below"
        lbl.Visible = False
        Return lbl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control20() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf & vbTab & vbTab & "&nbsp; " & vbCrLf & vbTab & vbTab)
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtRemaining() As TextBox
        Dim box As New TextBox()
        txtRemaining = box
        box.ApplyStyleSheetSkin(Me)
        box.ID = "txtRemaining"
        DirectCast(box, IAttributeAccessor).SetAttribute("class", "txtCalcAmt")
        box.ReadOnly = True
        box.Visible = False
        Return box
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control21() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf & vbTab & vbTab)
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlcmdLoadXML() As Button
        Dim btn As New Button()
        cmdLoadXML = btn
        btn.ApplyStyleSheetSkin(Me)
        btn.ID = "cmdLoadXML"
        btn.Text = "Load XML"
        btn.Visible = False
        Return btn
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control22() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf & vbTab & vbTab)
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlcmdGoToPayment() As Button
        Dim btn As New Button()
        cmdGoToPayment = btn
        btn.ApplyStyleSheetSkin(Me)
        btn.ID = "cmdGoToPayment"
        btn.Text = "Proceed to Payment screen"
        Return btn
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control23() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf & "    " & vbCrLf & vbTab & vbTab & "<div class=""aboveTree""></div>" & vbCrLf & vbTab & vbTab)
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlRadScriptManager1() As Telerik.Web.UI.RadScriptManager
        Dim manager As New Telerik.Web.UI.RadScriptManager()
        RadScriptManager1 = manager
        manager.ID = "RadScriptManager1"
        Return manager
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control24() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf & vbTab & vbTab & "<!--- Decorator specifies fonts, outlines, and lots of other things --->" & vbCrLf & vbTab & vbTab)
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control30() As DataBoundLiteralControl
        Dim literal As New DataBoundLiteralControl(2, 1)
        literal.TemplateControl = Me
        literal.SetStaticString(0, vbCrLf & "                            <div class=""node-album""><span class=""band"">")
        literal.SetStaticString(1, "</span>" & vbCrLf &
            New String(ControlChars.Tab, 14) & "<span class=""album"">Women's Ministries</span>" & vbCrLf &
            "                            </div>" & vbCrLf &
            "                        ")
        AddHandler literal.DataBinding, AddressOf __DataBind__control30
        Return literal
    End Function

    Public Sub __DataBind__control30(sender As Object, e As EventArgs)
        Dim node As Telerik.Web.UI.RadTreeNode
        Dim literal As DataBoundLiteralControl = DirectCast(sender, DataBoundLiteralControl)
        node = CType(literal.BindingContainer, Telerik.Web.UI.RadTreeNode)
        literal.SetDataBoundString(0, Convert.ToString(DataBinder.Eval(node, "Text"), System.Globalization.CultureInfo.CurrentCulture))
    End Sub

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control29(container As Control)
        Dim literal As DataBoundLiteralControl = __BuildControl__control30()
        Dim parser As IParserAccessor = container
        parser.AddParsedSubObject(literal)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control34() As DataBoundLiteralControl
        Dim literal As New DataBoundLiteralControl(2, 1)
        literal.TemplateControl = Me
        literal.SetStaticString(0, "<div class=""node-album-data"">" & vbCrLf & "                                    <span class=""album"">")
        literal.SetStaticString(1, "</span>" & vbCrLf &
            New String(ControlChars.Tab, 18) & "<span class=""details"">General</span>" & vbCrLf &
            "     " & New String(ControlChars.Tab, 8) & "               ")
        AddHandler literal.DataBinding, AddressOf __DataBind__control34
        Return literal
    End Function

    Public Sub __DataBind__control34(sender As Object, e As EventArgs)
        Dim node As Telerik.Web.UI.RadTreeNode
        Dim literal As DataBoundLiteralControl = DirectCast(sender, DataBoundLiteralControl)
        node = CType(literal.BindingContainer, Telerik.Web.UI.RadTreeNode)
        literal.SetDataBoundString(0, Convert.ToString(DataBinder.Eval(node, "Text"), System.Globalization.CultureInfo.CurrentCulture))
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control35() As TextBox
        Dim box As New TextBox()
        box.TemplateControl = Me
        box.ApplyStyleSheetSkin(Me)
        box.AutoPostBack = True
        box.ID = "TextBox3"
        box.Text = "woman general Amount"
        Return box
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control36() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf & "                                </div>")
        literal.TemplateControl = Me
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control33(container As Control)
        Dim literal As DataBoundLiteralControl = __BuildControl__control34()
        Dim box As TextBox
        Dim closing As LiteralControl
        Dim parser As IParserAccessor = container
        parser.AddParsedSubObject(literal)
        box = __BuildControl__control35()
        parser.AddParsedSubObject(box)
        closing = __BuildControl__control36()
        parser.AddParsedSubObject(closing)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control32() As Telerik.Web.UI.RadTreeNode
        Dim node As New Telerik.Web.UI.RadTreeNode()
        node.ApplyStyleSheetSkin(Me)
        node.NodeTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control33))
        node.Text = "W General"
        Return node
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control39() As DataBoundLiteralControl
        Dim literal As New DataBoundLiteralControl(2, 1)
        literal.TemplateControl = Me
        literal.SetStaticString(0, "<div class=""node-album-data"">" & vbCrLf & "                                        <span class=""album"">")
        literal.SetStaticString(1, "</span>" & vbCrLf &
            New String(ControlChars.Tab, 20) & "<span class=""details"">Additional Funds</span>" & vbCrLf &
            vbTab & vbTab & "     " & New String(ControlChars.Tab, 8) & "               ")
        AddHandler literal.DataBinding, AddressOf __DataBind__control39
        Return literal
    End Function

    Public Sub __DataBind__control39(sender As Object, e As EventArgs)
        Dim node As Telerik.Web.UI.RadTreeNode
        Dim literal As DataBoundLiteralControl = DirectCast(sender, DataBoundLiteralControl)
        node = CType(literal.BindingContainer, Telerik.Web.UI.RadTreeNode)
        literal.SetDataBoundString(0, Convert.ToString(DataBinder.Eval(node, "Text"), System.Globalization.CultureInfo.CurrentCulture))
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control40() As TextBox
        Dim box As New TextBox()
        box.TemplateControl = Me
        box.ApplyStyleSheetSkin(Me)
        box.AutoPostBack = True
        box.ID = "TextBox4"
        box.Text = "woman Addl Amount"
        Return box
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control41() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf & "                                    </div>")
        literal.TemplateControl = Me
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control38(container As Control)
        Dim literal As DataBoundLiteralControl = __BuildControl__control39()
        Dim box As TextBox
        Dim closing As LiteralControl
        Dim parser As IParserAccessor = container
        parser.AddParsedSubObject(literal)
        box = __BuildControl__control40()
        parser.AddParsedSubObject(box)
        closing = __BuildControl__control41()
        parser.AddParsedSubObject(closing)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control37() As Telerik.Web.UI.RadTreeNode
        Dim node As New Telerik.Web.UI.RadTreeNode()
        node.ApplyStyleSheetSkin(Me)
        node.NodeTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control38))
        node.Text = "W Additional funds"
        Return node
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control31(nodes As Telerik.Web.UI.RadTreeNodeCollection)
        Dim generalNode As Telerik.Web.UI.RadTreeNode = __BuildControl__control32()
        nodes.Add(generalNode)
        Dim additionalNode As Telerik.Web.UI.RadTreeNode = __BuildControl__control37()
        nodes.Add(additionalNode)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control28() As Telerik.Web.UI.RadTreeNode
        Dim node As New Telerik.Web.UI.RadTreeNode()
        node.ApplyStyleSheetSkin(Me)
        node.NodeTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control29))
        node.Text = "women"
        node.Expanded = False
        __BuildControl__control31(node.Nodes)
        Return node
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control27(nodes As Telerik.Web.UI.RadTreeNodeCollection)
        Dim node As Telerik.Web.UI.RadTreeNode = __BuildControl__control28()
        nodes.Add(node)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control26() As Telerik.Web.UI.RadTreeNode
        Dim node As New Telerik.Web.UI.RadTreeNode()
        node.ApplyStyleSheetSkin(Me)
        node.Text = "Donate To"
        node.Expanded = True
        node.CssClass = "root-node"
        __BuildControl__control27(node.Nodes)
        Return node
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control25(nodes As Telerik.Web.UI.RadTreeNodeCollection)
        Dim node As Telerik.Web.UI.RadTreeNode = __BuildControl__control26()
        nodes.Add(node)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControlRadTreeView1() As Telerik.Web.UI.RadTreeView
        Dim tree As New Telerik.Web.UI.RadTreeView()
        RadTreeView1 = tree
        tree.ApplyStyleSheetSkin(Me)
        tree.ID = "RadTreeView1"
        tree.Skin = "Outlook"
        tree.Font.Size = New FontUnit(New Unit(15.0, UnitType.Pixel))
        DirectCast(tree, IAttributeAccessor).SetAttribute("class", "EntryTree")
        __BuildControl__control25(tree.Nodes)
        Return tree
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control42() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf & vbCrLf & vbTab & vbTab & vbTab)
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlcmdBack() As Button
        Dim btn As New Button()
        cmdBack = btn
        btn.ApplyStyleSheetSkin(Me)
        btn.ID = "cmdBack"
        btn.Text = "Back"
        btn.CssClass = "cmdBack"
        Return btn
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control43() As LiteralControl
        Dim literal As New LiteralControl(" " & vbCrLf & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;" & vbCrLf & "  " & vbTab & vbTab)
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblSoFar2() As Label
        Dim lbl As New Label()
        lblSoFar2 = lbl
        lbl.ApplyStyleSheetSkin(Me)
        DirectCast(lbl, IAttributeAccessor).SetAttribute("class", "lblSoFar")
        lbl.ID = "lblSoFar2"
        lbl.Text = "Donated so Far:"
        Return lbl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control44() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf & vbTab & vbTab & "  &nbsp " & vbCrLf & vbTab & vbTab & "  ")
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control45() As LiteralControl
        Dim literal As New LiteralControl("0.00")
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtTotalSoFar2() As Label
        Dim lbl As New Label()
        txtTotalSoFar2 = lbl
        lbl.ApplyStyleSheetSkin(Me)
        lbl.ID = "txtTotalSoFar2"
        DirectCast(lbl, IAttributeAccessor).SetAttribute("class", "lblSoFar")
        Dim literal As LiteralControl = __BuildControl__control45()
        Dim parser As IParserAccessor = lbl
        parser.AddParsedSubObject(literal)
        Return lbl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control46() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp" & vbCrLf & vbTab & vbTab & vbTab)
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlcmdGoToPayment2() As Button
        Dim btn As New Button()
        cmdGoToPayment2 = btn
        btn.ApplyStyleSheetSkin(Me)
        btn.ID = "cmdGoToPayment2"
        btn.Text = "Proceed to Payment screen"
        Return btn
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control47() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf & "      <!---" & vbCrLf & vbTab & vbTab & vbTab)
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlcmdTest() As Button
        Dim btn As New Button()
        cmdTest = btn
        btn.ApplyStyleSheetSkin(Me)
        btn.ID = "cmdTest"
        btn.Text = "Test"
        btn.CssClass = "cmdTest"
        Return btn
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control48() As LiteralControl
        Dim literal As New LiteralControl(" " & vbCrLf &
            vbTab & vbTab & vbTab & "--->" & vbCrLf & vbCrLf &
            "      <!---Footer Class makes a black stripe at bottom of page --->" & vbCrLf &
            "        <div id=""footertextEntry"" class=""footertextEntry"">" & vbCrLf &
            "           <p class=""p-footer"">" & vbCrLf &
            "             " & vbTab & "Example Fellowship | 100 Main Street, Springfield, ST 00000 | 555.010.0100 | info@fellowship.example | Copyright 2015 All Rights Reserved" & vbCrLf &
            "           </p>" & vbCrLf &
            "       " & vbTab & "</div>" & vbCrLf & vbCrLf &
            "    ")
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlform1() As HtmlForm
        Dim form As New HtmlForm()
        form1 = form
        form.ID = "form1"
        Dim parser As IParserAccessor = form
        parser.AddParsedSubObject(__BuildControl__control11())
        parser.AddParsedSubObject(__BuildControllogo2())
        parser.AddParsedSubObject(__BuildControl__control12())
        parser.AddParsedSubObject(__BuildControlnothinghere())
        parser.AddParsedSubObject(__BuildControl__control13())
        parser.AddParsedSubObject(__BuildControllblEntryWelcome())
        parser.AddParsedSubObject(__BuildControl__control14())
        parser.AddParsedSubObject(__BuildControllblInstructions())
        parser.AddParsedSubObject(__BuildControl__control15())
        parser.AddParsedSubObject(__BuildControltxtDonationTotalAmt())
        parser.AddParsedSubObject(__BuildControl__control16())
        parser.AddParsedSubObject(__BuildControllblSoFar())
        parser.AddParsedSubObject(__BuildControl__control17())
        parser.AddParsedSubObject(__BuildControltxtTotalSoFar())
        parser.AddParsedSubObject(__BuildControl__control19())
        parser.AddParsedSubObject(__BuildControllblPleaseEnterSomething())
        parser.AddParsedSubObject(__BuildControl__control20())
        parser.AddParsedSubObject(__BuildControltxtRemaining())
        parser.AddParsedSubObject(__BuildControl__control21())
        parser.AddParsedSubObject(__BuildControlcmdLoadXML())
        parser.AddParsedSubObject(__BuildControl__control22())
        parser.AddParsedSubObject(__BuildControlcmdGoToPayment())
        parser.AddParsedSubObject(__BuildControl__control23())
        parser.AddParsedSubObject(__BuildControlRadScriptManager1())
        parser.AddParsedSubObject(__BuildControl__control24())
        parser.AddParsedSubObject(__BuildControlRadTreeView1())
        parser.AddParsedSubObject(__BuildControl__control42())
        parser.AddParsedSubObject(__BuildControlcmdBack())
        parser.AddParsedSubObject(__BuildControl__control43())
        parser.AddParsedSubObject(__BuildControllblSoFar2())
        parser.AddParsedSubObject(__BuildControl__control44())
        parser.AddParsedSubObject(__BuildControltxtTotalSoFar2())
        parser.AddParsedSubObject(__BuildControl__control46())
        parser.AddParsedSubObject(__BuildControlcmdGoToPayment2())
        parser.AddParsedSubObject(__BuildControl__control47())
        parser.AddParsedSubObject(__BuildControlcmdTest())
        parser.AddParsedSubObject(__BuildControl__control48())
        Return form
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control49() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf)
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControlTree(target As donations_donations_entry_aspx)
        InitializeCulture()
        Dim docType As LiteralControl = __BuildControl__control2()
        Dim head As HtmlHead
        Dim body As LiteralControl
        Dim form As HtmlForm
        Dim closing As LiteralControl
        Dim parser As IParserAccessor = target
        parser.AddParsedSubObject(docType)
        head = __BuildControl__control3()
        parser.AddParsedSubObject(head)
        body = __BuildControl__control10()
        parser.AddParsedSubObject(body)
        form = __BuildControlform1()
        parser.AddParsedSubObject(form)
        closing = __BuildControl__control49()
        parser.AddParsedSubObject(closing)
    End Sub

    <DebuggerNonUserCode()>
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        __BuildControlTree(Me)
        AddWrappedFileDependencies(__fileDependencies)
        Request.ValidateInput()
    End Sub

    <DebuggerNonUserCode()>
    Public Overrides Function GetTypeHashCode() As Integer
        Return -333936112
    End Function

    <DebuggerNonUserCode()>
    Public Overrides Sub ProcessRequest(context As System.Web.HttpContext)
        MyBase.ProcessRequest(context)
    End Sub
End Class
End Namespace
