Option Strict On
Option Explicit On

Imports System.Globalization
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace ASP
<System.Runtime.CompilerServices.CompilerGlobalScope()>
Public Class renvarel_purchaseorders_aspx
    Inherits Global.RENVAREL_PurchaseOrders

    Private Shared __initialized As Boolean
    Private Shared __stringResource As Object
    Private Shared __fileDependencies As Object

    Public Sub New()
        MyBase.New()
        Me.AppRelativeVirtualPath = "~/RENVAREL_PurchaseOrders.aspx"
        If Not __initialized Then
            __stringResource = Nothing
            Dim dependencies(3) As String
            dependencies(0) = "~/RENVAREL_PurchaseOrders.aspx"
            dependencies(1) = "~/Results.master"
            dependencies(2) = "~/Results.master.vb"
            dependencies(3) = "~/RENVAREL_PurchaseOrders.aspx.vb"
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

    Private Function __BuildControl__control2() As LiteralControl
        Dim lit As New LiteralControl(vbCrLf)
        lit.TemplateControl = Me
        Return lit
    End Function

    Private Sub __BuildControlContent1(ByVal __ctrl As Control)
        Dim lit As LiteralControl = __BuildControl__control2()
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(lit)
    End Sub

    Private Function __BuildControl__control3() As LiteralControl
        Dim lit As New LiteralControl(vbCrLf & "    ")
        lit.TemplateControl = Me
        Return lit
    End Function

    Private Function __BuildControlRadCodeBlock1() As Telerik.Web.UI.RadCodeBlock
        Dim codeBlock As New Telerik.Web.UI.RadCodeBlock()
        RadCodeBlock1 = codeBlock
        codeBlock.TemplateControl = Me
        codeBlock.ID = "RadCodeBlock1"
        codeBlock.SetRenderMethodDelegate(New RenderMethod(AddressOf __RenderRadCodeBlock1))
        Return codeBlock
    End Function

    Private Sub __RenderRadCodeBlock1(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
        __w.Write(vbCrLf & vbCrLf & "        <script type=""text/javascript"">" & vbCrLf & vbCrLf & "            var tableView = null;" & vbCrLf & "            function pageLoad(sender, args) {" & vbCrLf & "                tableView = $find(""")
        __w.Write(RadGrid1.ClientID)
        Me.WriteUTF8ResourceString(__w, 0, 519, True)
        __w.Write(RadGrid1.UniqueID)
        __w.Write(""", ""RowDblClicked:"" + args.getDataKeyValue(""PurchaseOrderID""));" & vbCrLf & "            }" & vbCrLf & vbCrLf & "            function CloseSearchPanes(sender, args) {" & vbCrLf & "                var slidingZone = $find(""")
        __w.Write(RadSlidingZone1.ClientID)
        Me.WriteUTF8ResourceString(__w, 519, 378, True)
        __w.Write(RadSplitter1.ClientID)
        __w.Write(""");" & vbCrLf & "                var slidingZone = $find(""")
        __w.Write(RadSlidingZone1.ClientID)
        __w.Write(""");" & vbCrLf & "                var pane = $find(""")
        __w.Write(RadPane2.ClientID)
        __w.Write(""");" & vbCrLf & "                var grid = $find(""")
        __w.Write(RadGrid1.ClientID)
        Me.WriteUTF8ResourceString(__w, 897, 813, True)
        __w.Write(RadAjaxManager1.ClientID)
        __w.Write("').set_enableAJAX(false);" & vbCrLf & "                }" & vbCrLf & "            }" & vbCrLf & "        </script>" & vbCrLf & vbCrLf & "    ")
    End Sub

    Private Function __BuildControl__control4() As LiteralControl
        Dim lit As New LiteralControl(vbCrLf & "    ")
        lit.TemplateControl = Me
        Return lit
    End Function

    Private Function __BuildControl__control6() As Telerik.Web.UI.PersistenceSetting
        Dim setting As New Telerik.Web.UI.PersistenceSetting()
        setting.ControlID = "RadGrid1"
        Return setting
    End Function

    Private Sub __BuildControl__control5(ByVal __ctrl As Telerik.Web.UI.PersistenceFramework.PersistenceSettingsCollection)
        Dim setting As Telerik.Web.UI.PersistenceSetting = __BuildControl__control6()
        __ctrl.Add(setting)
    End Sub

    Private Function __BuildControlRadPersistenceManager1() As Telerik.Web.UI.RadPersistenceManager
        Dim manager As New Telerik.Web.UI.RadPersistenceManager()
        RadPersistenceManager1 = manager
        manager.TemplateControl = Me
        manager.ID = "RadPersistenceManager1"
        __BuildControl__control5(manager.PersistenceSettings)
        Return manager
    End Function

    Private Function __BuildControl__control7() As LiteralControl
        Dim lit As New LiteralControl(vbCrLf & "    ")
        lit.TemplateControl = Me
        Return lit
    End Function

    Private Function __BuildControl__control11() As Telerik.Web.UI.AjaxUpdatedControl
        Dim updated As New Telerik.Web.UI.AjaxUpdatedControl()
        updated.ControlID = "RadSplitter1"
        updated.LoadingPanelID = "RadAjaxLoadingPane1"
        Return updated
    End Function

    Private Sub __BuildControl__control10(ByVal __ctrl As Telerik.Web.UI.AjaxUpdatedControlsCollection)
        Dim updated As Telerik.Web.UI.AjaxUpdatedControl = __BuildControl__control11()
        __ctrl.Add(updated)
    End Sub

    Private Function __BuildControl__control9() As Telerik.Web.UI.AjaxSetting
        Dim setting As New Telerik.Web.UI.AjaxSetting()
        setting.AjaxControlID = "RadSplitter1"
        __BuildControl__control10(setting.UpdatedControls)
        Return setting
    End Function

    Private Sub __BuildControl__control8(ByVal __ctrl As Telerik.Web.UI.AjaxSettingsCollection)
        Dim setting As Telerik.Web.UI.AjaxSetting = __BuildControl__control9()
        __ctrl.Add(setting)
    End Sub

    Private Function __BuildControlRadAjaxManager1() As Telerik.Web.UI.RadAjaxManager
        Dim manager As New Telerik.Web.UI.RadAjaxManager()
        RadAjaxManager1 = manager
        manager.TemplateControl = Me
        manager.ApplyStyleSheetSkin(Me)
        manager.ID = "RadAjaxManager1"
        manager.ClientEvents.OnRequestStart = "onRequestStart"
        __BuildControl__control8(manager.AjaxSettings)
        Return manager
    End Function

    Private Function __BuildControl__control12() As LiteralControl
        Dim lit As New LiteralControl(vbCrLf & "    ")
        lit.TemplateControl = Me
        Return lit
    End Function

    Private Function __BuildControl__control13() As LiteralControl
        Dim lit As New LiteralControl(vbCrLf & "    ")
        Return lit
    End Function

    Private Function __BuildControlRadAjaxLoadingPane1() As Telerik.Web.UI.RadAjaxLoadingPanel
        Dim loadingPanel As New Telerik.Web.UI.RadAjaxLoadingPanel()
        RadAjaxLoadingPane1 = loadingPanel
        loadingPanel.TemplateControl = Me
        loadingPanel.ApplyStyleSheetSkin(Me)
        loadingPanel.ID = "RadAjaxLoadingPane1"
        Dim parser As IParserAccessor = loadingPanel
        parser.AddParsedSubObject(__BuildControl__control13())
        Return loadingPanel
    End Function

    Private Function __BuildControl__control14() As LiteralControl
        Dim lit As New LiteralControl(vbCrLf & "    <div id=""MainDiv"">" & vbCrLf & "        <br />" & vbCrLf & "        <div style=""left: 35px; position: absolute"">" & vbCrLf & "            <table cellspacing=""2"" cellpadding=""1"" border=""0"">" & vbCrLf & "                <tr>" & vbCrLf & "                    <td>" & vbCrLf & "                        <b>QB Purchase Orders Data Management Center</b>" & vbCrLf & "                    </td>" & vbCrLf & "                </tr>" & vbCrLf & "                <tr>" & vbCrLf & "                </tr>" & vbCrLf & "            </table>" & vbCrLf & "        </div>" & vbCrLf & "        <br />" & vbCrLf & "        ")
        lit.TemplateControl = Me
        Return lit
    End Function

    Private Function __BuildControllblInfo() As Label
        Dim lbl As New Label()
        lblInfo = lbl
        lbl.TemplateControl = Me
        lbl.ApplyStyleSheetSkin(Me)
        lbl.ID = "lblInfo"
        lbl.CssClass = "ValroRixText"
        lbl.Font.Bold = True
        lbl.ForeColor = System.Drawing.Color.Red
        Return lbl
    End Function

    Private Function __BuildControl__control15() As LiteralControl
        Dim lit As New LiteralControl(vbCrLf & "        <br />" & vbCrLf & "        ")
        lit.TemplateControl = Me
        Return lit
    End Function

    Private Function __BuildControl__control16() As LiteralControl
        Return New LiteralControl(vbCrLf & "            ")
    End Function

    Private Function __BuildControl__control17() As LiteralControl
        Return New LiteralControl(vbCrLf & "                ")
    End Function

    Private Function __BuildControl__control18() As LiteralControl
        Return New LiteralControl(vbCrLf & "                    ")
    End Function

    Private Function __BuildControl__control19() As LiteralControl
        Return New LiteralControl(vbCrLf & "                        ")
    End Function

    Private Function __BuildControl__control20() As LiteralControl
        Return New LiteralControl(vbCrLf & "                            <table cellspacing=""2"" cellpadding=""1"" border=""0"" width=""70%"">" & vbCrLf & "                                <tr>" & vbCrLf & "                                    <td width=""30%"">" & vbCrLf & "                                    </td>" & vbCrLf & "                                    <td>" & vbCrLf & "                                        <b>Enter Standard Search Criteria</b>" & vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                                <tr>" & vbCrLf & "                                    <td>" & vbCrLf & "                                    </td>" & vbCrLf & "                                    <td>" & vbCrLf & "                                        ")
    End Function

    Private Function __BuildControl__control21() As LiteralControl
        Return New LiteralControl("Errors will appear here")
    End Function

    Private Function __BuildControllblErrors() As Label
        Dim lbl As New Label()
        lblErrors = lbl
        lbl.ApplyStyleSheetSkin(Me)
        lbl.ID = "lblErrors"
        lbl.Font.Bold = True
        lbl.ForeColor = System.Drawing.Color.Red
        lbl.Font.Size = FontUnit.Smaller
        lbl.Visible = False
        Dim parser As IParserAccessor = lbl
        parser.AddParsedSubObject(__BuildControl__control21())
        Return lbl
    End Function

    Private Function __BuildControl__control22() As LiteralControl
        Return New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                                <tr>" & vbCrLf & "                                    <td class=""ValroRixText"" align=""right"">" & vbCrLf & "                                        Purchase Order #" & vbCrLf & "                                    </td>" & vbCrLf & "                                    <td>" & vbCrLf & "                                        ")
    End Function

    Private Function __BuildControltxtbPurchaseOrder() As TextBox
        Dim txt As New TextBox()
        txtbPurchaseOrder = txt
        txt.ApplyStyleSheetSkin(Me)
        txt.ID = "txtbPurchaseOrder"
        txt.Width = New Unit(280, UnitType.Pixel)
        txt.CssClass = "ValroRixTextBox"
        Return txt
    End Function

    Private Function __BuildControl__control23() As LiteralControl
        Return New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                                <tr>" & vbCrLf & "                                    <td class=""ValroRixText"" align=""right"" nowrap=""nowrap"">" & vbCrLf & "                                        QB P.O. #" & vbCrLf & "                                    </td>" & vbCrLf & "                                    <td>" & vbCrLf & "                                        ")
    End Function

    Private Function __BuildControltxtbQBPurchaseOrder() As TextBox
        Dim txt As New TextBox()
        txtbQBPurchaseOrder = txt
        txt.ApplyStyleSheetSkin(Me)
        txt.ID = "txtbQBPurchaseOrder"
        txt.Width = New Unit(280, UnitType.Pixel)
        txt.CssClass = "ValroRixTextBox"
        Return txt
    End Function

    Private Function __BuildControl__control24() As LiteralControl
        Return New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                                <tr>" & vbCrLf & "                                    <td align=""right"" class=""ValroRixText"" nowrap=""nowrap"">" & vbCrLf & "                                        Vendor Display Name" & vbCrLf & "                                    </td>" & vbCrLf & "                                    <td>" & vbCrLf & "                                        ")
    End Function

    Private Function __BuildControltxtbDisplayName() As TextBox
        Dim txt As New TextBox()
        txtbDisplayName = txt
        txt.ApplyStyleSheetSkin(Me)
        txt.ID = "txtbDisplayName"
        txt.CssClass = "ValroRixTextBox"
        txt.MaxLength = 100
        txt.Width = New Unit(280, UnitType.Pixel)
        Return txt
    End Function

    Private Function __BuildControl__control25() As LiteralControl
        Return New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                                <tr>" & vbCrLf & "                                    <td nowrap=""nowrap"" class=""ValroRixText"" align=""right"">" & vbCrLf & "                                        P.O. Date After" & vbCrLf & "                                    </td>" & vbCrLf & "                                    <td nowrap=""nowrap"" class=""ValroRixText"">" & vbCrLf & "                                        ")
    End Function

    Private Function __BuildControldpDateStart() As Telerik.Web.UI.RadDatePicker
        Dim picker As New Telerik.Web.UI.RadDatePicker()
        dpDateStart = picker
        picker.ApplyStyleSheetSkin(Me)
        picker.ID = "dpDateStart"
        Return picker
    End Function

    Private Function __BuildControl__control26() As LiteralControl
        Return New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                                <tr>" & vbCrLf & "                                    <td nowrap=""nowrap"" class=""ValroRixText"" align=""right"">" & vbCrLf & "                                        P.O. Date Before" & vbCrLf & "                                    </td>" & vbCrLf & "                                    <td>" & vbCrLf & "                                        ")
    End Function

    Private Function __BuildControldpDateEnd() As Telerik.Web.UI.RadDatePicker
        Dim picker As New Telerik.Web.UI.RadDatePicker()
        dpDateEnd = picker
        picker.ApplyStyleSheetSkin(Me)
        picker.ID = "dpDateEnd"
        Return picker
    End Function

    Private Function __BuildControl__control27() As LiteralControl
        Return New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                                <tr>" & vbCrLf & "                                    <td class=""ValroRixText"" align=""right"">" & vbCrLf & "                                        Vendor ID" & vbCrLf & "                                    </td>" & vbCrLf & "                                    <td>" & vbCrLf & "                                        ")
    End Function

    Private Function __BuildControltxtbVendorID() As TextBox
        Dim txt As New TextBox()
        txtbVendorID = txt
        txt.ApplyStyleSheetSkin(Me)
        txt.ID = "txtbVendorID"
        txt.Width = New Unit(120, UnitType.Pixel)
        txt.MaxLength = 10
        txt.CssClass = "ValroRixTextBox"
        Return txt
    End Function

    Private Function __BuildControl__control28() As LiteralControl
        Return New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                                <tr>" & vbCrLf & "                                    <td align=""right"" class=""ValroRixText"" nowrap=""nowrap"">" & vbCrLf & "                                        Status" & vbCrLf & "                                    </td>" & vbCrLf & "                                    <td>" & vbCrLf & "                                        ")
    End Function

    Private Function __BuildControl__control30() As ListItem
        Dim item As New ListItem()
        Return item
    End Function

    Private Function __BuildControl__control31() As ListItem
        Dim item As New ListItem()
        item.Text = "Open"
        Return item
    End Function

    Private Function __BuildControl__control32() As ListItem
        Dim item As New ListItem()
        item.Text = "Closed"
        Return item
    End Function

    Private Sub __BuildControl__control29(ByVal __ctrl As ListItemCollection)
        __ctrl.Add(__BuildControl__control30())
        __ctrl.Add(__BuildControl__control31())
        __ctrl.Add(__BuildControl__control32())
    End Sub

    Private Function __BuildControlCboProjStat() As DropDownList
        Dim ddl As New DropDownList()
        CboProjStat = ddl
        ddl.ApplyStyleSheetSkin(Me)
        ddl.ID = "CboProjStat"
        ddl.CssClass = "ValroRixTextBox"
        ddl.Width = New Unit(280, UnitType.Pixel)
        ddl.DataTextField = "Description"
        ddl.DataValueField = "Code"
        __BuildControl__control29(ddl.Items)
        Return ddl
    End Function

    Private Function __BuildControl__control33() As LiteralControl
        Return New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                                <tr>" & vbCrLf & "                                    <td>" & vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                                <tr>" & vbCrLf & "                                    <td align=""right"">" & vbCrLf & "                                        ")
    End Function

    Private Function __BuildControlcmdSearchBasic() As Button
        Dim btn As New Button()
        cmdSearchBasic = btn
        btn.ApplyStyleSheetSkin(Me)
        btn.ID = "cmdSearchBasic"
        btn.CssClass = "ValroRixText"
        btn.Text = "Apply"
        btn.ToolTip = "Apply Standard Search Filter"
        Return btn
    End Function

    Private Function __BuildControl__control34() As LiteralControl
        Return New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                    <td>" & vbCrLf & "                                        ")
    End Function

    Private Function __BuildControlcmdResetBasic() As Button
        Dim btn As New Button()
        cmdResetBasic = btn
        btn.ApplyStyleSheetSkin(Me)
        btn.ID = "cmdResetBasic"
        btn.CssClass = "ValroRixText"
        btn.Text = "Clear Search Options"
        btn.ToolTip = "Reset Standard Search Parameters"
        Return btn
    End Function

    Private Function __BuildControl__control35() As LiteralControl
        Return New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                            </table>" & vbCrLf & "                        ")
    End Function

    Private Function __BuildControlpnlBasicSearch() As Panel
        Dim pnl As New Panel()
        pnlBasicSearch = pnl
        pnl.ApplyStyleSheetSkin(Me)
        pnl.ID = "pnlBasicSearch"
        Dim parser As IParserAccessor = pnl
        parser.AddParsedSubObject(__BuildControl__control20())
        parser.AddParsedSubObject(__BuildControllblErrors())
        parser.AddParsedSubObject(__BuildControl__control22())
        parser.AddParsedSubObject(__BuildControltxtbPurchaseOrder())
        parser.AddParsedSubObject(__BuildControl__control23())
        parser.AddParsedSubObject(__BuildControltxtbQBPurchaseOrder())
        parser.AddParsedSubObject(__BuildControl__control24())
        parser.AddParsedSubObject(__BuildControltxtbDisplayName())
        parser.AddParsedSubObject(__BuildControl__control25())
        parser.AddParsedSubObject(__BuildControldpDateStart())
        parser.AddParsedSubObject(__BuildControl__control26())
        parser.AddParsedSubObject(__BuildControldpDateEnd())
        parser.AddParsedSubObject(__BuildControl__control27())
        parser.AddParsedSubObject(__BuildControltxtbVendorID())
        parser.AddParsedSubObject(__BuildControl__control28())
        parser.AddParsedSubObject(__BuildControlCboProjStat())
        parser.AddParsedSubObject(__BuildControl__control33())
        parser.AddParsedSubObject(__BuildControlcmdSearchBasic())
        parser.AddParsedSubObject(__BuildControl__control34())
        parser.AddParsedSubObject(__BuildControlcmdResetBasic())
        parser.AddParsedSubObject(__BuildControl__control35())
        Return pnl
    End Function

    Private Function __BuildControl__control36() As LiteralControl
        Return New LiteralControl(vbCrLf & "                    ")
    End Function

    Private Function __BuildControlRadSlidingPane1() As Telerik.Web.UI.RadSlidingPane
        Dim pane As New Telerik.Web.UI.RadSlidingPane()
        RadSlidingPane1 = pane
        pane.ApplyStyleSheetSkin(Me)
        pane.ID = "RadSlidingPane1"
        pane.Title = "Standard Search"
        pane.Width = New Unit(400, UnitType.Pixel)
        Dim parser As IParserAccessor = pane
        parser.AddParsedSubObject(__BuildControl__control19())
        parser.AddParsedSubObject(__BuildControlpnlBasicSearch())
        parser.AddParsedSubObject(__BuildControl__control36())
        Return pane
    End Function

    Private Function __BuildControl__control37() As LiteralControl
        Return New LiteralControl(vbCrLf & "                    ")
    End Function

    Private Function __BuildControl__control38() As LiteralControl
        Return New LiteralControl(vbCrLf & "                        ")
    End Function

    Private Function __BuildControl__control39() As LiteralControl
        Return New LiteralControl(vbCrLf & "                            <table cellspacing=""2"" cellpadding=""1"" border=""0"">" & vbCrLf & "                                <tr>" & vbCrLf & "                                    <td>" & vbCrLf & "                                    </td>" & vbCrLf & "                                    <td>" & vbCrLf & "                                        <b>Select a Named Search</b>" & vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                                <tr>" & vbCrLf & "                                    <td>" & vbCrLf & "                                    </td>" & vbCrLf & "                                    <td align=""right"" class=""ValroRixText"" nowrap=""nowrap"">" & vbCrLf & "                                        ")
    End Function

    Private Function __BuildControlddlNamedSearch() As DropDownList
        Dim ddl As New DropDownList()
        ddlNamedSearch = ddl
        ddl.ApplyStyleSheetSkin(Me)
        ddl.ID = "ddlNamedSearch"
        ddl.CssClass = "ValroRixTextBox"
        ddl.DataTextField = "QueryID"
        ddl.DataValueField = "RowID"
        ddl.DataSourceID = "SqlNamedSearch"
        ddl.Width = New Unit(100, UnitType.Percentage)
        Return ddl
    End Function

    Private Function __BuildControl__control40() As LiteralControl
        Return New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                                <tr>" & vbCrLf & "                                    <td>" & vbCrLf & "                                    </td>" & vbCrLf & "                                    <td nowrap=""nowrap"">" & vbCrLf & "                                        ")
    End Function

    Private Function __BuildControlcmdSearchNamed() As Button
        Dim btn As New Button()
        cmdSearchNamed = btn
        btn.ApplyStyleSheetSkin(Me)
        btn.ID = "cmdSearchNamed"
        btn.Text = "Apply"
        btn.CssClass = "ValroRixEditButton"
        btn.ToolTip = "Apply Named Search"
        Return btn
    End Function

    Private Function __BuildControl__control41() As LiteralControl
        Return New LiteralControl("&nbsp;&nbsp;" & vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                            </table>" & vbCrLf & "                            ")
    End Function

    Private Function __BuildControlSqlNamedSearch() As SqlDataSource
        Dim source As New SqlDataSource()
        SqlNamedSearch = source
        source.ID = "SqlNamedSearch"
        Return source
    End Function

    Private Function __BuildControl__control42() As LiteralControl
        Return New LiteralControl(vbCrLf & "                        ")
    End Function

    Private Function __BuildControlpnlNamedSearch() As Panel
        Dim pnl As New Panel()
        pnlNamedSearch = pnl
        pnl.ApplyStyleSheetSkin(Me)
        pnl.ID = "pnlNamedSearch"
        Dim parser As IParserAccessor = pnl
        parser.AddParsedSubObject(__BuildControl__control39())
        parser.AddParsedSubObject(__BuildControlddlNamedSearch())
        parser.AddParsedSubObject(__BuildControl__control40())
        parser.AddParsedSubObject(__BuildControlcmdSearchNamed())
        parser.AddParsedSubObject(__BuildControl__control41())
        parser.AddParsedSubObject(__BuildControlSqlNamedSearch())
        parser.AddParsedSubObject(__BuildControl__control42())
        Return pnl
    End Function

    Private Function __BuildControl__control43() As LiteralControl
        Return New LiteralControl(vbCrLf & "                    ")
    End Function

    Private Function __BuildControlRadSlidingPane2() As Telerik.Web.UI.RadSlidingPane
        Dim pane As New Telerik.Web.UI.RadSlidingPane()
        RadSlidingPane2 = pane
        pane.ApplyStyleSheetSkin(Me)
        pane.ID = "RadSlidingPane2"
        pane.Title = "Advanced Search"
        pane.Width = New Unit(400, UnitType.Pixel)
        Dim parser As IParserAccessor = pane
        parser.AddParsedSubObject(__BuildControl__control38())
        parser.AddParsedSubObject(__BuildControlpnlNamedSearch())
        parser.AddParsedSubObject(__BuildControl__control43())
        Return pane
    End Function

    Private Function __BuildControl__control44() As LiteralControl
        Return New LiteralControl(vbCrLf & "                ")
    End Function

    Private Function __BuildControlRadSlidingZone1() As Telerik.Web.UI.RadSlidingZone
        Dim zone As New Telerik.Web.UI.RadSlidingZone()
        RadSlidingZone1 = zone
        zone.ApplyStyleSheetSkin(Me)
        zone.ID = "RadSlidingZone1"
        zone.ClickToOpen = True
        Dim parser As IParserAccessor = zone
        parser.AddParsedSubObject(__BuildControl__control18())
        parser.AddParsedSubObject(__BuildControlRadSlidingPane1())
        parser.AddParsedSubObject(__BuildControl__control37())
        parser.AddParsedSubObject(__BuildControlRadSlidingPane2())
        parser.AddParsedSubObject(__BuildControl__control44())
        Return zone
    End Function

    Private Function __BuildControl__control45() As LiteralControl
        Return New LiteralControl(vbCrLf & "            ")
    End Function

    Private Function __BuildControlRadPane1() As Telerik.Web.UI.RadPane
        Dim pane As New Telerik.Web.UI.RadPane()
        RadPane1 = pane
        pane.ApplyStyleSheetSkin(Me)
        pane.ID = "RadPane1"
        pane.Width = New Unit(25, UnitType.Pixel)
        Dim parser As IParserAccessor = pane
        parser.AddParsedSubObject(__BuildControl__control17())
        parser.AddParsedSubObject(__BuildControlRadSlidingZone1())
        parser.AddParsedSubObject(__BuildControl__control45())
        Return pane
    End Function

    Private Function __BuildControl__control46() As LiteralControl
        Return New LiteralControl(vbCrLf & "            ")
    End Function

    Private Function __BuildControl__control47() As LiteralControl
        Return New LiteralControl(vbCrLf & "                ")
    End Function

    Private Sub __BuildControl__control48(ByVal __ctrl As Telerik.Web.UI.GridGroupingSettings)
        __ctrl.CaseSensitive = False
    End Sub

    Private Function __BuildControl__control51() As LiteralControl
        Dim lit As New LiteralControl(vbCrLf & "                            <div style=""padding: 5px;"">" & vbCrLf & "                                ")
        lit.TemplateControl = Me
        Return lit
    End Function

    Private Function __BuildControl__control52() As LiteralControl
        Dim lit As New LiteralControl(vbCrLf & "                                ")
        lit.TemplateControl = Me
        Return lit
    End Function

    Private Sub __BuildControl__control54(ByVal __ctrl As Telerik.Web.UI.RadButtonIcon)
        __ctrl.PrimaryIconUrl = "~/IMAGES/RENVAREL/export_excel_16x16.png"
        __ctrl.PrimaryIconHeight = New Unit(25, UnitType.Pixel)
        __ctrl.PrimaryIconWidth = New Unit(25, UnitType.Pixel)
    End Sub

    Private Function __BuildControl__control53() As Telerik.Web.UI.RadButton
        Dim btn As New Telerik.Web.UI.RadButton()
        btn.TemplateControl = Me
        btn.ApplyStyleSheetSkin(Me)
        btn.ID = "cmdExportExcel"
        btn.CommandName = "ExportExcel"
        btn.Text = "Export to Excel"
        btn.ToolTip = "Export to Excel"
        __BuildControl__control54(btn.Icon)
        Return btn
    End Function

    Private Function __BuildControl__control55() As LiteralControl
        Dim lit As New LiteralControl(vbCrLf & "                                &nbsp;&nbsp;&nbsp;&nbsp;" & vbCrLf & "                                ")
        lit.TemplateControl = Me
        Return lit
    End Function

    Private Sub __BuildControl__control57(ByVal __ctrl As Telerik.Web.UI.RadButtonIcon)
        __ctrl.PrimaryIconUrl = "~/IMAGES/RENVAREL/export_acrobat_16x16.png"
        __ctrl.PrimaryIconHeight = New Unit(25, UnitType.Pixel)
        __ctrl.PrimaryIconWidth = New Unit(25, UnitType.Pixel)
    End Sub

    Private Function __BuildControl__control56() As Telerik.Web.UI.RadButton
        Dim btn As New Telerik.Web.UI.RadButton()
        btn.TemplateControl = Me
        btn.ApplyStyleSheetSkin(Me)
        btn.ID = "cmdExportPDF"
        btn.CommandName = "ExportPDF"
        btn.Text = "Export to PDF"
        btn.ToolTip = "Export to PDF"
        __BuildControl__control57(btn.Icon)
        Return btn
    End Function

    Private Function __BuildControl__control58() As LiteralControl
        Dim lit As New LiteralControl(vbCrLf & "                                &nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;" & vbCrLf & "                                ")
        lit.TemplateControl = Me
        Return lit
    End Function

    Private Sub __BuildControl__control60(ByVal __ctrl As Telerik.Web.UI.RadButtonIcon)
        __ctrl.PrimaryIconUrl = "~/IMAGES/RENVAREL/save_workspace_16x16.png"
        __ctrl.PrimaryIconHeight = New Unit(25, UnitType.Pixel)
        __ctrl.PrimaryIconWidth = New Unit(25, UnitType.Pixel)
    End Sub

    Private Function __BuildControl__control59() As Telerik.Web.UI.RadButton
        Dim btn As New Telerik.Web.UI.RadButton()
        btn.TemplateControl = Me
        btn.ApplyStyleSheetSkin(Me)
        btn.ID = "cmdSaveSettings"
        btn.CommandName = "SaveSettings"
        btn.Text = "Save Grid Settings"
        btn.ToolTip = "Save Grid Settings"
        __BuildControl__control60(btn.Icon)
        Return btn
    End Function

    Private Function __BuildControl__control61() As LiteralControl
        Dim lit As New LiteralControl(vbCrLf & "                                &nbsp;&nbsp;&nbsp;&nbsp;" & vbCrLf & "                                ")
        lit.TemplateControl = Me
        Return lit
    End Function

    Private Sub __BuildControl__control63(ByVal __ctrl As Telerik.Web.UI.RadButtonIcon)
        __ctrl.PrimaryIconUrl = "~/IMAGES/RENVAREL/clear_16x16.png"
        __ctrl.PrimaryIconHeight = New Unit(25, UnitType.Pixel)
        __ctrl.PrimaryIconWidth = New Unit(25, UnitType.Pixel)
    End Sub

    Private Function __BuildControl__control62() As Telerik.Web.UI.RadButton
        Dim btn As New Telerik.Web.UI.RadButton()
        btn.TemplateControl = Me
        btn.ApplyStyleSheetSkin(Me)
        btn.ID = "cmdClearSettings"
        btn.CommandName = "ClearSettings"
        btn.Text = "Clear Grid Settings"
        btn.ToolTip = "Clear Grid Settings"
        __BuildControl__control63(btn.Icon)
        Return btn
    End Function

    Private Function __BuildControl__control64() As LiteralControl
        Dim lit As New LiteralControl("&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;" & vbCrLf & "                                ")
        lit.TemplateControl = Me
        Return lit
    End Function

    Private Function __BuildControl__control69() As Telerik.Web.UI.RadToolBarButton
        Dim btn As New Telerik.Web.UI.RadToolBarButton()
        btn.ApplyStyleSheetSkin(Me)
        btn.Text = "Attach & View BelnoRen Docs"
        btn.ImageUrl = "~/IMAGES/RENVAREL/folder_open_16x16.png"
        btn.CommandName = "SV_Docs"
        Return btn
    End Function

    Private Function __BuildControl__control70() As Telerik.Web.UI.RadToolBarButton
        Dim btn As New Telerik.Web.UI.RadToolBarButton()
        btn.ApplyStyleSheetSkin(Me)
        btn.Text = "Enter & View BelnoRen Notes"
        btn.ImageUrl = "~/IMAGES/RENVAREL/notepad_16x16.png"
        btn.CommandName = "SV_Notes"
        btn.Visible = False
        Return btn
    End Function

    Private Sub __BuildControl__control68(ByVal __ctrl As Telerik.Web.UI.RadToolBarButtonCollection)
        __ctrl.Add(__BuildControl__control69())
        __ctrl.Add(__BuildControl__control70())
    End Sub

    Private Function __BuildControl__control67() As Telerik.Web.UI.RadToolBarDropDown
        Dim dropDown As New Telerik.Web.UI.RadToolBarDropDown()
        dropDown.ApplyStyleSheetSkin(Me)
        dropDown.Text = "BelnoRen"
        dropDown.ForeColor = System.Drawing.Color.Green
        dropDown.ImageUrl = "~/IMAGES/RENVAREL/BelnoRen_Icon_16x16.png"
        __BuildControl__control68(dropDown.Buttons)
        Return dropDown
    End Function

    Private Sub __BuildControl__control66(ByVal __ctrl As Telerik.Web.UI.RadToolBarItemCollection)
        Dim dropDown As Telerik.Web.UI.RadToolBarDropDown = __BuildControl__control67()
        __ctrl.Add(dropDown)
    End Sub

    Private Function __BuildControl__control65() As Telerik.Web.UI.RadToolBar
        Dim toolBar As New Telerik.Web.UI.RadToolBar()
        toolBar.TemplateControl = Me
        toolBar.ApplyStyleSheetSkin(Me)
        toolBar.ID = "rtbSV"
        toolBar.AutoPostBack = True
        toolBar.Visible = True
        toolBar.OnClientButtonClicking = "onToolBarClientButtonClicking"
        __BuildControl__control66(toolBar.Items)
        Return toolBar
    End Function

    Private Function __BuildControl__control71() As LiteralControl
        Dim lit As New LiteralControl(vbCrLf & "                            </div>" & vbCrLf & "                        ")
        lit.TemplateControl = Me
        Return lit
    End Function

    Private Sub __BuildControl__control50(ByVal __ctrl As Control)
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(__BuildControl__control51())
        parser.AddParsedSubObject(__BuildControl__control52())
        parser.AddParsedSubObject(__BuildControl__control53())
        parser.AddParsedSubObject(__BuildControl__control55())
        parser.AddParsedSubObject(__BuildControl__control56())
        parser.AddParsedSubObject(__BuildControl__control58())
        parser.AddParsedSubObject(__BuildControl__control59())
        parser.AddParsedSubObject(__BuildControl__control61())
        parser.AddParsedSubObject(__BuildControl__control62())
        parser.AddParsedSubObject(__BuildControl__control64())
        parser.AddParsedSubObject(__BuildControl__control65())
        parser.AddParsedSubObject(__BuildControl__control71())
    End Sub

    Private Function __BuildControl__control73() As LiteralControl
        Dim lit As New LiteralControl(vbCrLf & "                            ")
        lit.TemplateControl = Me
        Return lit
    End Function

    Private Function __BuildControl__control75() As LiteralControl
        Return New LiteralControl(vbCrLf & "                                <div style=""margin: 0px; padding: 0px; float: left; margin-right: 100px; white-space: nowrap;"">" & vbCrLf & "                                    <span style=""margin-right: 3px;"">Page size:</span>" & vbCrLf & "                                    ")
    End Function

    Private Function __BuildControl__control76() As Telerik.Web.UI.RadComboBox
        Dim combo As New Telerik.Web.UI.RadComboBox()
        combo.ApplyStyleSheetSkin(Me)
        combo.ID = "RadComboBox1"
        CType(combo, IAttributeAccessor).SetAttribute("Style", "margin-right: 20px;")
        combo.Width = New Unit(40, UnitType.Pixel)
        combo.OnClientSelectedIndexChanged = "RadComboBox1_SelectedIndexChanged"
        AddHandler combo.DataBinding, AddressOf Me.__DataBinding__control76
        Return combo
    End Function

    Public Sub __DataBinding__control76(ByVal sender As Object, ByVal e As EventArgs)
        Dim combo As Telerik.Web.UI.RadComboBox = CType(sender, Telerik.Web.UI.RadComboBox)
        Dim container As Telerik.Web.UI.GridItem = CType(combo.BindingContainer, Telerik.Web.UI.GridItem)
        combo.DataSource = New Object() {10, 15, 20, 25, 30, 35, 40, 45, 50}
        combo.SelectedValue = Convert.ToString(DataBinder.Eval(container, "Paging.PageSize"), CultureInfo.CurrentCulture)
    End Sub

    Private Function __BuildControl__control77() As LiteralControl
        Return New LiteralControl(vbCrLf & "                                </div>" & vbCrLf & "                                <div style=""margin: 0px; padding: 0px; float: left; margin-right: 100px; white-space: nowrap;"">" & vbCrLf & "                                    ")
    End Function

    Private Function __BuildControl__control78() As Button
        Dim btn As New Button()
        btn.ApplyStyleSheetSkin(Me)
        btn.ID = "Button1"
        btn.OnClientClick = "ChangePage('first'); return false;"
        btn.CommandName = "Page"
        btn.CommandArgument = "First"
        btn.Text = " "
        btn.CssClass = "PagerButton FirstPage"
        Return btn
    End Function

    Private Function __BuildControl__control79() As LiteralControl
        Return New LiteralControl(vbCrLf & "                                    ")
    End Function

    Private Function __BuildControl__control80() As Button
        Dim btn As New Button()
        btn.ApplyStyleSheetSkin(Me)
        btn.ID = "Button2"
        btn.OnClientClick = "ChangePage('prev'); return false;"
        btn.CommandName = "Page"
        btn.CommandArgument = "Prev"
        btn.Text = " "
        btn.CssClass = "PagerButton PrevPage"
        Return btn
    End Function

    Private Function __BuildControl__control81() As LiteralControl
        Return New LiteralControl(vbCrLf & "                                    <span style=""vertical-align: middle;"">Page:</span>" & vbCrLf & "                                    ")
    End Function

    Private Sub __BuildControl__control83(ByVal __ctrl As Telerik.Web.UI.InputClientEvents)
        __ctrl.OnValueChanged = "txtCurrentPage_ValueChanged"
    End Sub

    Private Sub __BuildControl__control84(ByVal __ctrl As Telerik.Web.UI.NumberFormatSettings)
        __ctrl.DecimalDigits = 0
    End Sub

    Private Function __BuildControl__control82() As Telerik.Web.UI.RadNumericTextBox
        Dim txt As New Telerik.Web.UI.RadNumericTextBox()
        txt.ApplyStyleSheetSkin(Me)
        txt.ID = "txtCurrentPage"
        txt.Width = New Unit(30, UnitType.Pixel)
        txt.EnabledStyle.HorizontalAlign = HorizontalAlign.Center
        __BuildControl__control83(txt.ClientEvents)
        __BuildControl__control84(txt.NumberFormat)
        AddHandler txt.DataBinding, AddressOf Me.__DataBinding__control82
        Return txt
    End Function

    Public Sub __DataBinding__control82(ByVal sender As Object, ByVal e As EventArgs)
        Dim txt As Telerik.Web.UI.RadNumericTextBox = CType(sender, Telerik.Web.UI.RadNumericTextBox)
        Dim container As Telerik.Web.UI.GridItem = CType(txt.BindingContainer, Telerik.Web.UI.GridItem)
        txt.Value = CInt(DataBinder.Eval(container, "Paging.CurrentPageIndex")) + 1
    End Sub

    Private Function __BuildControl__control85() As DataBoundLiteralControl
        Dim lit As New DataBoundLiteralControl(2, 1)
        lit.SetStaticString(0, vbCrLf & "                                    <span style=""vertical-align: middle;"">of" & vbCrLf & "                                        ")
        lit.SetStaticString(1, vbCrLf & "                                    </span>" & vbCrLf & "                                    ")
        AddHandler lit.DataBinding, AddressOf Me.__DataBind__control85
        Return lit
    End Function

    Public Sub __DataBind__control85(ByVal sender As Object, ByVal e As EventArgs)
        Dim lit As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
        Dim container As Telerik.Web.UI.GridItem = CType(lit.BindingContainer, Telerik.Web.UI.GridItem)
        lit.SetDataBoundString(0, Convert.ToString(DataBinder.Eval(container, "Paging.PageCount"), CultureInfo.CurrentCulture))
    End Sub

    Private Function __BuildControl__control86() As Button
        Dim btn As New Button()
        btn.ApplyStyleSheetSkin(Me)
        btn.ID = "Button3"
        btn.OnClientClick = "ChangePage('next'); return false;"
        btn.CommandName = "Page"
        btn.CommandArgument = "Next"
        btn.Text = " "
        btn.CssClass = "PagerButton NextPage"
        Return btn
    End Function

    Private Function __BuildControl__control87() As LiteralControl
        Return New LiteralControl(vbCrLf & "                                    ")
    End Function

    Private Function __BuildControl__control88() As Button
        Dim btn As New Button()
        btn.ApplyStyleSheetSkin(Me)
        btn.ID = "Button4"
        btn.OnClientClick = "ChangePage('last'); return false;"
        btn.CommandName = "Page"
        btn.CommandArgument = "Last"
        btn.Text = " "
        btn.CssClass = "PagerButton LastPage"
        Return btn
    End Function

    Private Function __BuildControl__control89() As DataBoundLiteralControl
        Dim lit As New DataBoundLiteralControl(4, 3)
        lit.SetStaticString(0, vbCrLf & "                                </div>" & vbCrLf & "                                <div style=""margin: 0px; float: left;"">" & vbCrLf & "                                    Item" & vbCrLf & "                                    ")
        lit.SetStaticString(1, vbCrLf & "                                    to" & vbCrLf & "                                    ")
        lit.SetStaticString(2, vbCrLf & "                                    of" & vbCrLf & "                                    ")
        lit.SetStaticString(3, vbCrLf & "                                </div>" & vbCrLf & "                                ")
        AddHandler lit.DataBinding, AddressOf Me.__DataBind__control89
        Return lit
    End Function

    Public Sub __DataBind__control89(ByVal sender As Object, ByVal e As EventArgs)
        Dim lit As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
        Dim container As Telerik.Web.UI.GridItem = CType(lit.BindingContainer, Telerik.Web.UI.GridItem)
        lit.SetDataBoundString(0, Convert.ToString(CInt(DataBinder.Eval(container, "Paging.FirstIndexInPage")) + 1, CultureInfo.CurrentCulture))
        lit.SetDataBoundString(1, Convert.ToString(CInt(DataBinder.Eval(container, "Paging.LastIndexInPage")) + 1, CultureInfo.CurrentCulture))
        lit.SetDataBoundString(2, Convert.ToString(DataBinder.Eval(container, "Paging.DataSourceCount"), CultureInfo.CurrentCulture))
    End Sub

    Private Function __BuildControl__control91() As LiteralControl
        Return New LiteralControl(vbCrLf & "                                ")
    End Function

    Private Function __BuildControl__control90() As Panel
        Dim pnl As New Panel()
        pnl.ApplyStyleSheetSkin(Me)
        pnl.ID = "NumericPagerPlaceHolder"
        Dim parser As IParserAccessor = pnl
        parser.AddParsedSubObject(__BuildControl__control91())
        Return pnl
    End Function

    Private Function __BuildControl__control92() As LiteralControl
        Return New LiteralControl(vbCrLf & "                            ")
    End Function

    Private Function __BuildControl__control74() As Panel
        Dim pnl As New Panel()
        pnl.TemplateControl = Me
        pnl.ApplyStyleSheetSkin(Me)
        pnl.ID = "PagerPanel"
        CType(pnl, IAttributeAccessor).SetAttribute("Style", "padding: 6px; line-height: 24px")
        Dim parser As IParserAccessor = pnl
        parser.AddParsedSubObject(__BuildControl__control75())
        parser.AddParsedSubObject(__BuildControl__control76())
        parser.AddParsedSubObject(__BuildControl__control77())
        parser.AddParsedSubObject(__BuildControl__control78())
        parser.AddParsedSubObject(__BuildControl__control79())
        parser.AddParsedSubObject(__BuildControl__control80())
        parser.AddParsedSubObject(__BuildControl__control81())
        parser.AddParsedSubObject(__BuildControl__control82())
        parser.AddParsedSubObject(__BuildControl__control85())
        parser.AddParsedSubObject(__BuildControl__control86())
        parser.AddParsedSubObject(__BuildControl__control87())
        parser.AddParsedSubObject(__BuildControl__control88())
        parser.AddParsedSubObject(__BuildControl__control89())
        parser.AddParsedSubObject(__BuildControl__control90())
        parser.AddParsedSubObject(__BuildControl__control92())
        Return pnl
    End Function

    Private Function __BuildControl__control93() As LiteralControl
        Dim lit As New LiteralControl(vbCrLf & "                        ")
        lit.TemplateControl = Me
        Return lit
    End Function

    Private Sub __BuildControl__control72(ByVal __ctrl As Control)
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(__BuildControl__control73())
        parser.AddParsedSubObject(__BuildControl__control74())
        parser.AddParsedSubObject(__BuildControl__control93())
    End Sub

    Private Function __BuildControl__control94() As Telerik.Web.UI.GridRowIndicatorColumn
        Dim column As New Telerik.Web.UI.GridRowIndicatorColumn()
        column.FilterControlAltText = "Filter RowIndicator column"
        Return column
    End Function

    Private Function __BuildControl__control95() As Telerik.Web.UI.GridExpandColumn
        Dim column As New Telerik.Web.UI.GridExpandColumn()
        column.FilterControlAltText = "Filter ExpandColumn column"
        Return column
    End Function

    Private Sub __BuildControl__control96(ByVal __ctrl As Telerik.Web.UI.GridPagerStyle)
        __ctrl.AlwaysVisible = True
        __ctrl.PageButtonCount = 10
        __ctrl.Mode = Telerik.Web.UI.GridPagerMode.NumericPages
        __ctrl.Position = Telerik.Web.UI.GridPagerPosition.Bottom
    End Sub

    Private Function __BuildControl__control100() As LiteralControl
        Dim lit As New LiteralControl(vbCrLf & "                                    ")
        lit.TemplateControl = Me
        Return lit
    End Function

    Private Function __BuildControl__control101() As ImageButton
        Dim btn As New ImageButton()
        btn.TemplateControl = Me
        btn.ApplyStyleSheetSkin(Me)
        btn.ImageUrl = "~/IMAGES/openfile.gif"
        btn.ID = "OpenColumn"
        btn.CommandName = "OpenColumn"
        AddHandler btn.DataBinding, AddressOf Me.__DataBinding__control101
        Return btn
    End Function

    Public Sub __DataBinding__control101(ByVal sender As Object, ByVal e As EventArgs)
        Dim btn As ImageButton = CType(sender, ImageButton)
        Dim container As Telerik.Web.UI.GridItem = CType(btn.BindingContainer, Telerik.Web.UI.GridItem)
        btn.CommandArgument = Convert.ToString(Me.Eval("PurchaseOrderID").ToString(), CultureInfo.CurrentCulture)
    End Sub

    Private Function __BuildControl__control102() As LiteralControl
        Dim lit As New LiteralControl(vbCrLf & "                                ")
        lit.TemplateControl = Me
        Return lit
    End Function

    Private Sub __BuildControl__control99(ByVal __ctrl As Control)
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(__BuildControl__control100())
        parser.AddParsedSubObject(__BuildControl__control101())
        parser.AddParsedSubObject(__BuildControl__control102())
    End Sub

    Private Function __BuildControl__control98() As Telerik.Web.UI.GridTemplateColumn
        Dim column As New Telerik.Web.UI.GridTemplateColumn()
        column.ItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control99), Nothing)
        column.HeaderStyle.Width = New Unit(40, UnitType.Pixel)
        column.Reorderable = False
        column.Resizable = False
        column.ShowSortIcon = False
        column.UniqueName = "opencolumn"
        column.AllowFiltering = False
        Return column
    End Function

    Private Sub __BuildControl__control104(ByVal __ctrl As TableItemStyle)
        __ctrl.Wrap = False
    End Sub

    Private Function __BuildControl__control103() As Telerik.Web.UI.GridBoundColumn
        Dim column As New Telerik.Web.UI.GridBoundColumn()
        column.DataField = "PurchaseOrderID"
        column.FilterControlAltText = "Filter PurchaseOrderID column"
        column.HeaderText = "PO ID"
        column.SortExpression = "PurchaseOrderID"
        column.UniqueName = "PurchaseOrderID"
        column.HeaderStyle.Width = New Unit(125, UnitType.Pixel)
        __BuildControl__control104(column.ItemStyle)
        Return column
    End Function

    Private Sub __BuildControl__control106(ByVal __ctrl As TableItemStyle)
        __ctrl.Wrap = False
    End Sub

    Private Function __BuildControl__control105() As Telerik.Web.UI.GridBoundColumn
        Dim column As New Telerik.Web.UI.GridBoundColumn()
        column.DataField = "QBI_QBOrderNo"
        column.FilterControlAltText = "Filter QBI_QBOrderNo column"
        column.HeaderText = "QB PO #"
        column.SortExpression = "QBI_QBOrderNo"
        column.UniqueName = "QBI_QBOrderNo"
        column.HeaderStyle.Width = New Unit(125, UnitType.Pixel)
        __BuildControl__control106(column.ItemStyle)
        Return column
    End Function

    Private Sub __BuildControl__control108(ByVal __ctrl As TableItemStyle)
        __ctrl.Wrap = False
    End Sub

    Private Function __BuildControl__control107() As Telerik.Web.UI.GridBoundColumn
        Dim column As New Telerik.Web.UI.GridBoundColumn()
        column.DataField = "OpenPurchaseOrder"
        column.FilterControlAltText = "Filter OpenPurchaseOrder column"
        column.HeaderText = "Open Status"
        column.SortExpression = "OpenPurchaseOrder"
        column.UniqueName = "OpenPurchaseOrder"
        column.HeaderStyle.Width = New Unit(125, UnitType.Pixel)
        __BuildControl__control108(column.ItemStyle)
        Return column
    End Function

    Private Sub __BuildControl__control110(ByVal __ctrl As TableItemStyle)
        __ctrl.Wrap = False
    End Sub

    Private Function __BuildControl__control109() As Telerik.Web.UI.GridBoundColumn
        Dim column As New Telerik.Web.UI.GridBoundColumn()
        column.DataField = "VendContID"
        column.FilterControlAltText = "Filter VendContID column"
        column.HeaderText = "Vendor ID"
        column.SortExpression = "VendContID"
        column.UniqueName = "VendContID"
        column.HeaderStyle.Width = New Unit(125, UnitType.Pixel)
        __BuildControl__control110(column.ItemStyle)
        Return column
    End Function

    Private Sub __BuildControl__control112(ByVal __ctrl As TableItemStyle)
        __ctrl.Wrap = False
    End Sub

    Private Function __BuildControl__control111() As Telerik.Web.UI.GridBoundColumn
        Dim column As New Telerik.Web.UI.GridBoundColumn()
        column.DataField = "VendDispName"
        column.FilterControlAltText = "Filter VendDispName column"
        column.HtmlEncode = True
        column.HeaderText = "Vendor Display Name"
        column.SortExpression = "VendDispName"
        column.UniqueName = "VendDispName"
        column.HeaderStyle.Width = New Unit(300, UnitType.Pixel)
        __BuildControl__control112(column.ItemStyle)
        Return column
    End Function

    Private Sub __BuildControl__control114(ByVal __ctrl As TableItemStyle)
        __ctrl.Wrap = False
    End Sub

    Private Function __BuildControl__control113() As Telerik.Web.UI.GridBoundColumn
        Dim column As New Telerik.Web.UI.GridBoundColumn()
        column.DataField = "OrderDate"
        column.FilterControlAltText = "Filter OrderDate column"
        column.HeaderText = "Order Date"
        column.SortExpression = "OrderDate"
        column.UniqueName = "OrderDate"
        column.HeaderStyle.Width = New Unit(150, UnitType.Pixel)
        __BuildControl__control114(column.ItemStyle)
        Return column
    End Function

    Private Sub __BuildControl__control116(ByVal __ctrl As TableItemStyle)
        __ctrl.Wrap = False
    End Sub

    Private Function __BuildControl__control115() As Telerik.Web.UI.GridBoundColumn
        Dim column As New Telerik.Web.UI.GridBoundColumn()
        column.DataField = "DueDate"
        column.FilterControlAltText = "Filter DueDate column"
        column.HeaderText = "Due"
        column.SortExpression = "DueDate"
        column.UniqueName = "DueDate"
        column.HeaderStyle.Width = New Unit(150, UnitType.Pixel)
        __BuildControl__control116(column.ItemStyle)
        Return column
    End Function

    Private Sub __BuildControl__control118(ByVal __ctrl As TableItemStyle)
        __ctrl.Wrap = False
    End Sub

    Private Function __BuildControl__control117() As Telerik.Web.UI.GridBoundColumn
        Dim column As New Telerik.Web.UI.GridBoundColumn()
        column.DataField = "ExpectedDate"
        column.FilterControlAltText = "Filter ExpectedDate column"
        column.HeaderText = "Expected"
        column.SortExpression = "ExpectedDate"
        column.UniqueName = "ExpectedDate"
        column.HeaderStyle.Width = New Unit(150, UnitType.Pixel)
        __BuildControl__control118(column.ItemStyle)
        Return column
    End Function

    Private Sub __BuildControl__control120(ByVal __ctrl As TableItemStyle)
        __ctrl.Wrap = False
    End Sub

    Private Function __BuildControl__control119() As Telerik.Web.UI.GridBoundColumn
        Dim column As New Telerik.Web.UI.GridBoundColumn()
        column.DataField = "ManufacturerPartNumber"
        column.FilterControlAltText = "Filter ManufacturerPartNumber column"
        column.HtmlEncode = True
        column.HeaderText = "Mfg Part #"
        column.SortExpression = "ManufacturerPartNumber"
        column.UniqueName = "ManufacturerPartNumber"
        column.HeaderStyle.Width = New Unit(125, UnitType.Pixel)
        __BuildControl__control120(column.ItemStyle)
        Return column
    End Function

    Private Sub __BuildControl__control122(ByVal __ctrl As TableItemStyle)
        __ctrl.Wrap = False
    End Sub

    Private Function __BuildControl__control121() As Telerik.Web.UI.GridBoundColumn
        Dim column As New Telerik.Web.UI.GridBoundColumn()
        column.DataField = "ProductCode"
        column.FilterControlAltText = "Filter ProductCode column"
        column.HtmlEncode = True
        column.HeaderText = "Prod Code"
        column.SortExpression = "ProductCode"
        column.UniqueName = "ProductCode"
        column.HeaderStyle.Width = New Unit(125, UnitType.Pixel)
        __BuildControl__control122(column.ItemStyle)
        Return column
    End Function

    Private Sub __BuildControl__control124(ByVal __ctrl As TableItemStyle)
        __ctrl.Wrap = False
    End Sub

    Private Function __BuildControl__control123() As Telerik.Web.UI.GridBoundColumn
        Dim column As New Telerik.Web.UI.GridBoundColumn()
        column.DataField = "Description"
        column.FilterControlAltText = "Filter Description column"
        column.HtmlEncode = True
        column.HeaderText = "Description"
        column.SortExpression = "Description"
        column.UniqueName = "Description"
        column.HeaderStyle.Width = New Unit(300, UnitType.Pixel)
        __BuildControl__control124(column.ItemStyle)
        Return column
    End Function

    Private Sub __BuildControl__control126(ByVal __ctrl As TableItemStyle)
        __ctrl.Wrap = False
    End Sub

    Private Function __BuildControl__control125() As Telerik.Web.UI.GridBoundColumn
        Dim column As New Telerik.Web.UI.GridBoundColumn()
        column.DataField = "QtyOrdered"
        column.FilterControlAltText = "Filter QtyOrdered column"
        column.HeaderText = "Qty Ord"
        column.SortExpression = "QtyOrdered"
        column.UniqueName = "QtyOrdered"
        column.HeaderStyle.Width = New Unit(125, UnitType.Pixel)
        __BuildControl__control126(column.ItemStyle)
        Return column
    End Function

    Private Sub __BuildControl__control128(ByVal __ctrl As TableItemStyle)
        __ctrl.Wrap = False
    End Sub

    Private Function __BuildControl__control127() As Telerik.Web.UI.GridBoundColumn
        Dim column As New Telerik.Web.UI.GridBoundColumn()
        column.DataField = "QtyReceived"
        column.FilterControlAltText = "Filter QtyReceived column"
        column.HeaderText = "Qty Rcvd"
        column.SortExpression = "QtyReceived"
        column.UniqueName = "QtyReceived"
        column.HeaderStyle.Width = New Unit(125, UnitType.Pixel)
        __BuildControl__control128(column.ItemStyle)
        Return column
    End Function

    Private Sub __BuildControl__control130(ByVal __ctrl As TableItemStyle)
        __ctrl.Wrap = False
    End Sub

    Private Function __BuildControl__control129() As Telerik.Web.UI.GridBoundColumn
        Dim column As New Telerik.Web.UI.GridBoundColumn()
        column.DataField = "UnitPrice"
        column.FilterControlAltText = "Filter UnitPrice column"
        column.HeaderText = "Rate"
        column.SortExpression = "UnitPrice"
        column.UniqueName = "UnitPrice"
        column.HeaderStyle.Width = New Unit(125, UnitType.Pixel)
        __BuildControl__control130(column.ItemStyle)
        Return column
    End Function

    Private Sub __BuildControl__control132(ByVal __ctrl As TableItemStyle)
        __ctrl.Wrap = False
    End Sub

    Private Function __BuildControl__control131() As Telerik.Web.UI.GridBoundColumn
        Dim column As New Telerik.Web.UI.GridBoundColumn()
        column.DataField = "TotalPrice"
        column.FilterControlAltText = "Filter TotalPrice column"
        column.HeaderText = "Amount"
        column.SortExpression = "TotalPrice"
        column.UniqueName = "TotalPrice"
        column.HeaderStyle.Width = New Unit(125, UnitType.Pixel)
        __BuildControl__control132(column.ItemStyle)
        Return column
    End Function

    Private Sub __BuildControl__control134(ByVal __ctrl As TableItemStyle)
        __ctrl.Wrap = False
    End Sub

    Private Function __BuildControl__control133() As Telerik.Web.UI.GridBoundColumn
        Dim column As New Telerik.Web.UI.GridBoundColumn()
        column.DataField = "CustContactID"
        column.FilterControlAltText = "Filter CustContactID column"
        column.HeaderText = "Cust ID"
        column.SortExpression = "CustContactID"
        column.UniqueName = "CustContactID"
        column.HeaderStyle.Width = New Unit(125, UnitType.Pixel)
        __BuildControl__control134(column.ItemStyle)
        Return column
    End Function

    Private Sub __BuildControl__control136(ByVal __ctrl As TableItemStyle)
        __ctrl.Wrap = False
    End Sub

    Private Function __BuildControl__control135() As Telerik.Web.UI.GridBoundColumn
        Dim column As New Telerik.Web.UI.GridBoundColumn()
        column.DataField = "SalesRep"
        column.FilterControlAltText = "Filter SalesRep column"
        column.HtmlEncode = True
        column.HeaderText = "Sales Rep."
        column.SortExpression = "SalesRep"
        column.UniqueName = "SalesRep"
        column.HeaderStyle.Width = New Unit(125, UnitType.Pixel)
        __BuildControl__control136(column.ItemStyle)
        Return column
    End Function

    Private Sub __BuildControl__control138(ByVal __ctrl As TableItemStyle)
        __ctrl.Wrap = False
    End Sub

    Private Function __BuildControl__control137() As Telerik.Web.UI.GridBoundColumn
        Dim column As New Telerik.Web.UI.GridBoundColumn()
        column.DataField = "CategoryCode"
        column.FilterControlAltText = "Filter CategoryCode column"
        column.HtmlEncode = True
        column.HeaderText = "Proj./Opp. Code"
        column.SortExpression = "CategoryCode"
        column.UniqueName = "CategoryCode"
        column.HeaderStyle.Width = New Unit(125, UnitType.Pixel)
        __BuildControl__control138(column.ItemStyle)
        Return column
    End Function

    Private Sub __BuildControl__control140(ByVal __ctrl As TableItemStyle)
        __ctrl.Wrap = False
    End Sub

    Private Function __BuildControl__control139() As Telerik.Web.UI.GridBoundColumn
        Dim column As New Telerik.Web.UI.GridBoundColumn()
        column.DataField = "Term"
        column.FilterControlAltText = "Filter Term column"
        column.HtmlEncode = True
        column.HeaderText = "Term"
        column.SortExpression = "Term"
        column.UniqueName = "Term"
        column.HeaderStyle.Width = New Unit(125, UnitType.Pixel)
        __BuildControl__control140(column.ItemStyle)
        Return column
    End Function

    Private Sub __BuildControl__control142(ByVal __ctrl As TableItemStyle)
        __ctrl.Wrap = False
    End Sub

    Private Function __BuildControl__control141() As Telerik.Web.UI.GridBoundColumn
        Dim column As New Telerik.Web.UI.GridBoundColumn()
        column.DataField = "ShipVia"
        column.FilterControlAltText = "Filter ShipVia column"
        column.HtmlEncode = True
        column.HeaderText = "Ship Via"
        column.SortExpression = "ShipVia"
        column.UniqueName = "ShipVia"
        column.HeaderStyle.Width = New Unit(125, UnitType.Pixel)
        __BuildControl__control142(column.ItemStyle)
        Return column
    End Function

    Private Sub __BuildControl__control144(ByVal __ctrl As TableItemStyle)
        __ctrl.Wrap = False
    End Sub

    Private Function __BuildControl__control143() As Telerik.Web.UI.GridBoundColumn
        Dim column As New Telerik.Web.UI.GridBoundColumn()
        column.DataField = "Remarks"
        column.FilterControlAltText = "Filter Remarks column"
        column.HtmlEncode = True
        column.HeaderText = "Vendor Message"
        column.SortExpression = "Remarks"
        column.UniqueName = "Remarks"
        column.HeaderStyle.Width = New Unit(300, UnitType.Pixel)
        __BuildControl__control144(column.ItemStyle)
        Return column
    End Function

    Private Sub __BuildControl__control146(ByVal __ctrl As TableItemStyle)
        __ctrl.Wrap = False
    End Sub

    Private Function __BuildControl__control145() As Telerik.Web.UI.GridBoundColumn
        Dim column As New Telerik.Web.UI.GridBoundColumn()
        column.DataField = "UpdatedOn"
        column.DataType = GetType(DateTime)
        column.FilterControlAltText = "Filter UpdatedOn column"
        column.HeaderText = "Updated On"
        column.SortExpression = "UpdatedOn"
        column.UniqueName = "UpdatedOn"
        column.DataFormatString = "{0:d}"
        column.HeaderStyle.Width = New Unit(125, UnitType.Pixel)
        __BuildControl__control146(column.ItemStyle)
        Return column
    End Function

    Private Sub __BuildControl__control148(ByVal __ctrl As TableItemStyle)
        __ctrl.Wrap = False
    End Sub

    Private Function __BuildControl__control147() As Telerik.Web.UI.GridBoundColumn
        Dim column As New Telerik.Web.UI.GridBoundColumn()
        column.DataField = "Updatedby"
        column.FilterControlAltText = "Filter Updatedby column"
        column.HtmlEncode = True
        column.HeaderText = "Updated By"
        column.SortExpression = "Updatedby"
        column.UniqueName = "Updatedby"
        column.HeaderStyle.Width = New Unit(125, UnitType.Pixel)
        __BuildControl__control148(column.ItemStyle)
        Return column
    End Function

    Private Sub __BuildControl__control150(ByVal __ctrl As TableItemStyle)
        __ctrl.Wrap = False
    End Sub

    Private Function __BuildControl__control149() As Telerik.Web.UI.GridBoundColumn
        Dim column As New Telerik.Web.UI.GridBoundColumn()
        column.DataField = "QBI_ImportOn"
        column.FilterControlAltText = "Filter QBI_ImportOn column"
        column.HeaderText = "Imported From QB"
        column.SortExpression = "QBI_ImportOn"
        column.UniqueName = "QBI_ImportOn"
        column.DataFormatString = "{0:d}"
        column.HeaderStyle.Width = New Unit(125, UnitType.Pixel)
        __BuildControl__control150(column.ItemStyle)
        Return column
    End Function

    Private Sub __BuildControl__control97(ByVal __ctrl As Telerik.Web.UI.GridColumnCollection)
        __ctrl.Add(__BuildControl__control98())
        __ctrl.Add(__BuildControl__control103())
        __ctrl.Add(__BuildControl__control105())
        __ctrl.Add(__BuildControl__control107())
        __ctrl.Add(__BuildControl__control109())
        __ctrl.Add(__BuildControl__control111())
        __ctrl.Add(__BuildControl__control113())
        __ctrl.Add(__BuildControl__control115())
        __ctrl.Add(__BuildControl__control117())
        __ctrl.Add(__BuildControl__control119())
        __ctrl.Add(__BuildControl__control121())
        __ctrl.Add(__BuildControl__control123())
        __ctrl.Add(__BuildControl__control125())
        __ctrl.Add(__BuildControl__control127())
        __ctrl.Add(__BuildControl__control129())
        __ctrl.Add(__BuildControl__control131())
        __ctrl.Add(__BuildControl__control133())
        __ctrl.Add(__BuildControl__control135())
        __ctrl.Add(__BuildControl__control137())
        __ctrl.Add(__BuildControl__control139())
        __ctrl.Add(__BuildControl__control141())
        __ctrl.Add(__BuildControl__control143())
        __ctrl.Add(__BuildControl__control145())
        __ctrl.Add(__BuildControl__control147())
        __ctrl.Add(__BuildControl__control149())
    End Sub

    Private Sub __BuildControl__control152(ByVal __ctrl As Telerik.Web.UI.GridEditCommandColumn)
        __ctrl.FilterControlAltText = "Filter EditCommandColumn column"
    End Sub

    Private Sub __BuildControl__control151(ByVal __ctrl As Telerik.Web.UI.GridEditFormSettings)
        __BuildControl__control152(__ctrl.EditColumn)
    End Sub

    Private Sub __BuildControl__control153(ByVal __ctrl As Telerik.Web.UI.GridTableItemStyle)
        __ctrl.Wrap = False
    End Sub

    Private Sub __BuildControl__control49(ByVal __ctrl As Telerik.Web.UI.GridTableView)
        __ctrl.CommandItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control50))
        __ctrl.PagerTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control72))
        __ctrl.CommandItemDisplay = Telerik.Web.UI.GridCommandItemDisplay.Top
        __ctrl.ItemStyle.Wrap = False
        __ctrl.RowIndicatorColumn.ItemStyle.Wrap = False
        __ctrl.GroupLoadMode = Telerik.Web.UI.GridGroupLoadMode.Client
        __ctrl.ClientDataKeyNames = New String() {"PurchaseOrderID"}
        __ctrl.TableLayout = Telerik.Web.UI.GridTableLayout.Auto
        __ctrl.RowIndicatorColumn = __BuildControl__control94()
        __ctrl.ExpandCollapseColumn = __BuildControl__control95()
        __BuildControl__control96(__ctrl.PagerStyle)
        __BuildControl__control97(__ctrl.Columns)
        __BuildControl__control151(__ctrl.EditFormSettings)
        __BuildControl__control153(__ctrl.ItemStyle)
    End Sub

    Private Sub __BuildControl__control155(ByVal __ctrl As Telerik.Web.UI.GridPdfSettings)
        __ctrl.PageHeight = New Unit(420, UnitType.Mm)
        __ctrl.PageWidth = New Unit(594, UnitType.Mm)
    End Sub

    Private Sub __BuildControl__control154(ByVal __ctrl As Telerik.Web.UI.GridExportSettings)
        __ctrl.IgnorePaging = True
        __ctrl.HideStructureColumns = True
        __ctrl.ExportOnlyData = True
        __ctrl.OpenInNewWindow = True
        __BuildControl__control155(__ctrl.Pdf)
    End Sub

    Private Sub __BuildControl__control157(ByVal __ctrl As Telerik.Web.UI.GridClientEvents)
        __ctrl.OnRowDblClick = "OnRowDblClick"
        __ctrl.OnRowSelected = "CloseSearchPanes"
    End Sub

    Private Sub __BuildControl__control158(ByVal __ctrl As Telerik.Web.UI.GridSelecting)
        __ctrl.AllowRowSelect = True
    End Sub

    Private Sub __BuildControl__control159(ByVal __ctrl As Telerik.Web.UI.GridScrolling)
        __ctrl.AllowScroll = True
        __ctrl.UseStaticHeaders = True
    End Sub

    Private Sub __BuildControl__control160(ByVal __ctrl As Telerik.Web.UI.GridResizing)
        __ctrl.AllowColumnResize = True
    End Sub

    Private Sub __BuildControl__control156(ByVal __ctrl As Telerik.Web.UI.GridClientSettings)
        __ctrl.AllowGroupExpandCollapse = True
        __ctrl.AllowDragToGroup = True
        __ctrl.AllowColumnsReorder = True
        __BuildControl__control157(__ctrl.ClientEvents)
        __BuildControl__control158(__ctrl.Selecting)
        __BuildControl__control159(__ctrl.Scrolling)
        __BuildControl__control160(__ctrl.Resizing)
    End Sub

    Private Sub __BuildControl__control161(ByVal __ctrl As Telerik.Web.UI.GridFilterMenu)
        __ctrl.EnableImageSprites = False
    End Sub

    Private Function __BuildControlRadGrid1() As Telerik.Web.UI.RadGrid
        Dim grid As New Telerik.Web.UI.RadGrid()
        RadGrid1 = grid
        grid.ApplyStyleSheetSkin(Me)
        grid.ID = "RadGrid1"
        grid.AllowFilteringByColumn = True
        grid.AllowPaging = True
        grid.PageSize = 15
        grid.AllowSorting = True
        grid.CellSpacing = 0
        grid.GridLines = GridLines.None
        grid.ShowStatusBar = True
        grid.AutoGenerateColumns = False
        grid.Width = New Unit(99, UnitType.Percentage)
        grid.Height = New Unit(99, UnitType.Percentage)
        grid.ShowGroupPanel = True
        grid.AllowMultiRowSelection = False
        grid.EnableHeaderContextMenu = True
        __BuildControl__control48(grid.GroupingSettings)
        __BuildControl__control49(grid.MasterTableView)
        __BuildControl__control154(grid.ExportSettings)
        __BuildControl__control156(grid.ClientSettings)
        __BuildControl__control161(grid.FilterMenu)
        Return grid
    End Function

    Private Function __BuildControl__control162() As LiteralControl
        Return New LiteralControl(vbCrLf & "            ")
    End Function

    Private Function __BuildControlRadPane2() As Telerik.Web.UI.RadPane
        Dim pane As New Telerik.Web.UI.RadPane()
        RadPane2 = pane
        pane.ApplyStyleSheetSkin(Me)
        pane.ID = "RadPane2"
        pane.Scrolling = Telerik.Web.UI.SplitterPaneScrolling.None
        Dim parser As IParserAccessor = pane
        parser.AddParsedSubObject(__BuildControl__control47())
        parser.AddParsedSubObject(__BuildControlRadGrid1())
        parser.AddParsedSubObject(__BuildControl__control162())
        Return pane
    End Function

    Private Function __BuildControl__control163() As LiteralControl
        Return New LiteralControl(vbCrLf & "        ")
    End Function

    Private Function __BuildControlRadSplitter1() As Telerik.Web.UI.RadSplitter
        Dim splitter As New Telerik.Web.UI.RadSplitter()
        RadSplitter1 = splitter
        splitter.TemplateControl = Me
        splitter.ApplyStyleSheetSkin(Me)
        splitter.ID = "RadSplitter1"
        splitter.Width = New Unit(99, UnitType.Percentage)
        splitter.OnClientLoad = "SplitterLoaded"
        Dim parser As IParserAccessor = splitter
        parser.AddParsedSubObject(__BuildControl__control16())
        parser.AddParsedSubObject(__BuildControlRadPane1())
        parser.AddParsedSubObject(__BuildControl__control46())
        parser.AddParsedSubObject(__BuildControlRadPane2())
        parser.AddParsedSubObject(__BuildControl__control163())
        Return splitter
    End Function

    Private Function __BuildControl__control164() As LiteralControl
        Dim lit As New LiteralControl(vbCrLf & "    </div>" & vbCrLf)
        lit.TemplateControl = Me
        Return lit
    End Function

    Private Sub __BuildControlContent2(ByVal __ctrl As Control)
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(__BuildControl__control3())
        parser.AddParsedSubObject(__BuildControlRadCodeBlock1())
        parser.AddParsedSubObject(__BuildControl__control4())
        parser.AddParsedSubObject(__BuildControlRadPersistenceManager1())
        parser.AddParsedSubObject(__BuildControl__control7())
        parser.AddParsedSubObject(__BuildControlRadAjaxManager1())
        parser.AddParsedSubObject(__BuildControl__control12())
        parser.AddParsedSubObject(__BuildControlRadAjaxLoadingPane1())
        parser.AddParsedSubObject(__BuildControl__control14())
        parser.AddParsedSubObject(__BuildControllblInfo())
        parser.AddParsedSubObject(__BuildControl__control15())
        parser.AddParsedSubObject(__BuildControlRadSplitter1())
        parser.AddParsedSubObject(__BuildControl__control164())
    End Sub

    Private Sub __BuildControlTree(ByVal __ctrl As renvarel_purchaseorders_aspx)
        __ctrl.Title = "Purcahse Orders Data Management Center"
        __ctrl.MasterPageFile = "~/Results.master"
        Me.InitializeCulture()
        Me.AddContentTemplate("head", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControlContent1)))
        Me.AddContentTemplate("ContentPlaceHolder1", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControlContent2)))
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf))
        parser.AddParsedSubObject(New LiteralControl(vbCrLf))
    End Sub

    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        Me.SetStringResourcePointer(__stringResource, 0)
        Me.__BuildControlTree(Me)
        Me.AddWrappedFileDependencies(__fileDependencies)
        Me.Request.ValidateInput()
    End Sub

    Public Overrides Function GetTypeHashCode() As Integer
        Return -133760872
    End Function

    Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
        MyBase.ProcessRequest(context)
    End Sub
End Class
End Namespace
