Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports Telerik.Web.UI

Namespace ASP
    Public Class activitydocumentslookup_aspx
        Inherits Global.ActivityDocumentsLookup

        Public Sub New()
            Me.AppRelativeVirtualPath = "~/ActivityDocumentsLookup.aspx"
            Me.Server.ScriptTimeout = 30000000
        End Sub

        Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
            Get
                Return False
            End Get
        End Property

        Private Function __BuildControl__control2() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf)
            literal.TemplateControl = Me
            Return literal
        End Function

        Private Sub __BuildControlContent1(ByVal ctrl As Control)
            Dim literal As LiteralControl = __BuildControl__control2()
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(literal)
        End Sub

        Private Function __BuildControl__control3() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "    ")
            literal.TemplateControl = Me
            Return literal
        End Function

        Private Function __BuildControlRadCodeBlock1() As RadCodeBlock
            Dim codeBlock As New RadCodeBlock()
            RadCodeBlock1 = codeBlock
            codeBlock.TemplateControl = Me
            codeBlock.ID = "RadCodeBlock1"
            codeBlock.SetRenderMethodDelegate(New RenderMethod(AddressOf __RenderRadCodeBlock1))
            Return codeBlock
        End Function

        Private Sub __RenderRadCodeBlock1(ByVal writer As HtmlTextWriter, ByVal parameterContainer As Control)
            writer.Write(vbCrLf & vbCrLf &
                "        <style type=""text/css"">" & vbCrLf &
                "            .PagerButton {" & vbCrLf &
                "                display: inline-block;" & vbCrLf &
                "                width: 28px;" & vbCrLf &
                "                height: 28px;" & vbCrLf &
                "                background-image: url(images/pagerbuttons.gif);" & vbCrLf &
                "                background-repeat: repeat-x;" & vbCrLf &
                "                border: 1px solid #ADADAD;" & vbCrLf &
                "            }" & vbCrLf & vbCrLf &
                "                .PagerButton.PrevPage {" & vbCrLf &
                "                    background-position: left top;" & vbCrLf &
                "                    border-right: 0;" & vbCrLf &
                "                }" & vbCrLf & vbCrLf &
                "                .PagerButton.NextPage {" & vbCrLf &
                "                    background-position: right top;" & vbCrLf &
                "                    border-left: 0;" & vbCrLf &
                "                }" & vbCrLf & vbCrLf &
                "                .PagerButton.FirstPage {" & vbCrLf &
                "                    background-position: 0 -30px;" & vbCrLf &
                "                    border-right: 0;" & vbCrLf &
                "                }" & vbCrLf & vbCrLf &
                "                .PagerButton.LastPage {" & vbCrLf &
                "                    background-position: 0 -61px;" & vbCrLf &
                "                    border-left: 0;" & vbCrLf &
                "                }" & vbCrLf & vbCrLf &
                "            .disabled {" & vbCrLf &
                "                color: #ccc;" & vbCrLf &
                "            }" & vbCrLf &
                "                .disabled .PagerButton {" & vbCrLf &
                "                    background-color: #eee;" & vbCrLf &
                "                    border: 1px solid #adadad;" & vbCrLf &
                "                }" & vbCrLf &
                "        </style>" & vbCrLf & vbCrLf &
                "        <script type=""text/javascript"">" & vbCrLf &
                "            var gridClientID = """)
            writer.Write(RadGrid1.ClientID)
            writer.Write(""";" & vbCrLf & vbCrLf &
                "            function pageLoad() {" & vbCrLf & vbCrLf &
                "            }" & vbCrLf & vbCrLf &
                "            function ViewImages(ownerTbName, ownerRowIndex) {" & vbCrLf &
                "                var grid = $find(gridClientID);" & vbCrLf &
                "                var masterTableView = grid.get_masterTableView();" & vbCrLf &
                "                var documentID = masterTableView.getCellByColumnUniqueName(masterTableView.get_dataItems()[ownerRowIndex], ""DocumentID"").innerHTML;" & vbCrLf &
                "                var url = ""DocumentView.aspx?DocumentID="" + documentID;" & vbCrLf &
                "                radopen(url, ""ImageWindow"");" & vbCrLf &
                "            }" & vbCrLf & vbCrLf &
                "            function OnRowDblClick(sender, args) {" & vbCrLf &
                "                __doPostBack(""")
            writer.Write(RadGrid1.UniqueID)
            writer.Write(""", ""RowDblClicked:"" + args.getDataKeyValue(""ActivityID""));" & vbCrLf & "            }" & vbCrLf & vbCrLf & vbCrLf & "            function SplitterLoaded(splitter, arg) {" & vbCrLf & "                try {" & vbCrLf & "                    var splitter = $find(""")
            writer.Write(RadSplitter1.ClientID)
            writer.Write(""");" & vbCrLf & "                    var slidingZone = $find(""")
            writer.Write(RadSlidingZone1.ClientID)
            writer.Write(""");" & vbCrLf & "                    var searchFilterHeight = slidingZone.get_height();" & vbCrLf & "                    var pane = $find(""")
            writer.Write(RadPane2.ClientID)
            writer.Write(""");" & vbCrLf & "                    var grid = $find(""")
            writer.Write(RadGrid1.ClientID)
            writer.Write(""");" & vbCrLf & vbCrLf &
                "                    var validationSummary = $get(""")
            writer.Write(lblInfo.ClientID)
            writer.Write(""").innerHTML = '';" & vbCrLf & vbCrLf & "                //                var grid = $find(""")
            writer.Write(RadGrid1.ClientID)
            writer.Write(""");" & vbCrLf &
                "                }" & vbCrLf &
                "                catch (e) {" & vbCrLf & vbCrLf &
                "                }" & vbCrLf &
                "            }" & vbCrLf & vbCrLf &
                "            function ChangePage(arg) {" & vbCrLf &
                "                var grid = $find(gridClientID);" & vbCrLf &
                "                var MasterTable = grid.get_masterTableView();" & vbCrLf &
                "                var pageSize = MasterTable.get_currentPageIndex();" & vbCrLf &
                "                switch (arg) {" & vbCrLf &
                "                    case ""next"":" & vbCrLf &
                "                        currentPage = pageSize;" & vbCrLf &
                "                        changePage(pageSize + 1);" & vbCrLf &
                "                        break;" & vbCrLf &
                "                    case ""prev"":" & vbCrLf &
                "                        currentPage = pageSize;" & vbCrLf &
                "                        changePage(pageSize - 1);" & vbCrLf &
                "                        break;" & vbCrLf &
                "                    case ""last"":" & vbCrLf &
                "                        changePage(MasterTable.get_pageCount() - 1);" & vbCrLf &
                "                        break;" & vbCrLf &
                "                    case ""first"":" & vbCrLf &
                "                        changePage(0);" & vbCrLf &
                "                        break;" & vbCrLf &
                "                    default:" & vbCrLf &
                "                        changePage(pageSize);" & vbCrLf &
                "                        break;" & vbCrLf &
                "                }" & vbCrLf &
                "                return false; //Otherwise the page reloads" & vbCrLf &
                "            }" & vbCrLf & vbCrLf &
                "            function changePage(pageSize) {" & vbCrLf &
                "                var grid = $find(gridClientID);" & vbCrLf &
                "                var MasterTable = grid.get_masterTableView();" & vbCrLf &
                "                MasterTable.set_currentPageIndex(pageSize);" & vbCrLf &
                "            }" & vbCrLf & vbCrLf &
                "            function RadComboBox1_SelectedIndexChanged(sender, eventArgs) {" & vbCrLf &
                "                var grid = $find(gridClientID);" & vbCrLf &
                "                var MasterTable = grid.get_masterTableView();" & vbCrLf &
                "                MasterTable.set_pageSize(eventArgs.get_item().get_text() * 1);" & vbCrLf &
                "            }" & vbCrLf & vbCrLf &
                "            function txtCurrentPage_ValueChanged(sender, args) {" & vbCrLf &
                "                var pageSize = parseInt(sender.get_value()) - 1;" & vbCrLf &
                "                if (isNaN(pageSize)) {" & vbCrLf &
                "                    $get(""")
            writer.Write(lblInfo.ClientID)
            writer.Write(""").innerHTML = ""Please enter a valid page number."";" & vbCrLf &
                "                } else {" & vbCrLf &
                "                    changePage(pageSize);" & vbCrLf &
                "                }" & vbCrLf &
                "            }" & vbCrLf & vbCrLf &
                "        </script>" & vbCrLf & vbCrLf & vbCrLf &
                "    ")
        End Sub

        Private Function __BuildControl__control4() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "    ")
            literal.TemplateControl = Me
            Return literal
        End Function

        Private Function __BuildControl__control8() As AjaxUpdatedControl
            Dim updatedControl As New AjaxUpdatedControl()
            updatedControl.ControlID = "RadSplitter1"
            updatedControl.LoadingPanelID = "RadAjaxLoadingPane1"
            Return updatedControl
        End Function

        Private Sub __BuildControl__control7(ByVal ctrl As AjaxUpdatedControlsCollection)
            Dim updatedControl As AjaxUpdatedControl = __BuildControl__control8()
            ctrl.Add(updatedControl)
        End Sub

        Private Function __BuildControl__control6() As AjaxSetting
            Dim setting As New AjaxSetting()
            setting.AjaxControlID = "RadSplitter1"
            __BuildControl__control7(setting.UpdatedControls)
            Return setting
        End Function

        Private Sub __BuildControl__control5(ByVal ctrl As AjaxSettingsCollection)
            Dim setting As AjaxSetting = __BuildControl__control6()
            ctrl.Add(setting)
        End Sub

        Private Function __BuildControlRadAjaxManager1() As RadAjaxManager
            Dim manager As New RadAjaxManager()
            RadAjaxManager1 = manager
            manager.TemplateControl = Me
            manager.ApplyStyleSheetSkin(Me)
            manager.ID = "RadAjaxManager1"
            __BuildControl__control5(manager.AjaxSettings)
            Return manager
        End Function

        Private Function __BuildControl__control9() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "    ")
            literal.TemplateControl = Me
            Return literal
        End Function

        Private Function __BuildControl__control10() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "    ")
            Return literal
        End Function

        Private Function __BuildControlRadAjaxLoadingPane1() As RadAjaxLoadingPanel
            Dim loadingPanel As New RadAjaxLoadingPanel()
            RadAjaxLoadingPane1 = loadingPanel
            loadingPanel.TemplateControl = Me
            loadingPanel.ApplyStyleSheetSkin(Me)
            loadingPanel.ID = "RadAjaxLoadingPane1"
            Dim literal As LiteralControl = __BuildControl__control10()
            Dim parser As IParserAccessor = loadingPanel
            parser.AddParsedSubObject(literal)
            Return loadingPanel
        End Function

        Private Function __BuildControl__control11() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf &
                "    <br />" & vbCrLf &
                "    <div style=""left: 35px; position: absolute"">" & vbCrLf &
                "        <table cellspacing=""2"" cellpadding=""1"" border=""0"">" & vbCrLf &
                "            <tr>" & vbCrLf &
                "                <td>" & vbCrLf &
                "                    <b>Document Search</b>" & vbCrLf &
                "                </td>" & vbCrLf &
                "            </tr>" & vbCrLf &
                "            <tr>" & vbCrLf &
                "            </tr>" & vbCrLf &
                "        </table>" & vbCrLf &
                "    </div>" & vbCrLf &
                "    <br />" & vbCrLf &
                "    <br />" & vbCrLf &
                "    ")
            literal.TemplateControl = Me
            Return literal
        End Function

        Private Function __BuildControllblInfo() As Label
            Dim infoLabel As New Label()
            lblInfo = infoLabel
            infoLabel.TemplateControl = Me
            infoLabel.ApplyStyleSheetSkin(Me)
            infoLabel.ID = "lblInfo"
            infoLabel.CssClass = "ValroRixText"
            infoLabel.Font.Bold = True
            infoLabel.Font.Size = FontUnit.Large
            infoLabel.ForeColor = System.Drawing.Color.Red
            Return infoLabel
        End Function

        Private Function __BuildControl__control12() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "    <br />" & vbCrLf & "    ")
            literal.TemplateControl = Me
            Return literal
        End Function

        Private Function __BuildControl__control13() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "        ")
            Return literal
        End Function

        Private Function __BuildControl__control14() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "            ")
            Return literal
        End Function

        Private Function __BuildControl__control15() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                ")
            Return literal
        End Function

        Private Function __BuildControl__control16() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf &
                "                    <table cellspacing=""2"" cellpadding=""1"" border=""0"">" & vbCrLf &
                "                        <tr>" & vbCrLf &
                "                            <td width=""30%"">" & vbCrLf &
                "                            </td>" & vbCrLf &
                "                            <td>" & vbCrLf &
                "                                <b>Enter Search Criteria</b>" & vbCrLf &
                "                            </td>" & vbCrLf &
                "                        </tr>" & vbCrLf &
                "                        <tr>" & vbCrLf &
                "                            <td>" & vbCrLf &
                "                            </td>" & vbCrLf &
                "                            <td>" & vbCrLf &
                "                                ")
            Return literal
        End Function

        Private Function __BuildControl__control17() As LiteralControl
            Dim literal As New LiteralControl("Errors will appear here")
            Return literal
        End Function

        Private Function __BuildControllblErrors() As Label
            Dim errorsLabel As New Label()
            lblErrors = errorsLabel
            errorsLabel.ApplyStyleSheetSkin(Me)
            errorsLabel.ID = "lblErrors"
            errorsLabel.Font.Bold = True
            errorsLabel.ForeColor = System.Drawing.Color.Red
            errorsLabel.Font.Size = FontUnit.Smaller
            errorsLabel.Visible = False
            Dim literal As LiteralControl = __BuildControl__control17()
            Dim parser As IParserAccessor = errorsLabel
            parser.AddParsedSubObject(literal)
            Return errorsLabel
        End Function

        Private Function __BuildControl__control18() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf &
                "                            </td>" & vbCrLf &
                "                        </tr>" & vbCrLf &
                "                        <tr>" & vbCrLf &
                "                            <td align=""right"" class=""ValroRixText"">" & vbCrLf &
                "                                D#" & vbCrLf &
                "                            </td>" & vbCrLf &
                "                            <td>" & vbCrLf &
                "                                ")
            Return literal
        End Function

        Private Function __BuildControltxtDNumber() As TextBox
            Dim textBox As New TextBox()
            txtDNumber = textBox
            textBox.ApplyStyleSheetSkin(Me)
            textBox.ID = "txtDNumber"
            textBox.CssClass = "ValroRixTextBox"
            textBox.MaxLength = 7
            textBox.Width = New Unit(300.0, UnitType.Pixel)
            Return textBox
        End Function

        Private Function __BuildControl__control19() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf &
                "                            </td>" & vbCrLf &
                "                        </tr>" & vbCrLf &
                "                        <tr>" & vbCrLf &
                "                            <td align=""right"" class=""ValroRixText"">" & vbCrLf &
                "                                Address Line" & vbCrLf &
                "                            </td>" & vbCrLf &
                "                            <td>" & vbCrLf &
                "                                ")
            Return literal
        End Function

        Private Function __BuildControltxtAddressLine1() As TextBox
            Dim textBox As New TextBox()
            txtAddressLine1 = textBox
            textBox.ApplyStyleSheetSkin(Me)
            textBox.ID = "txtAddressLine1"
            textBox.CssClass = "ValroRixTextBox"
            textBox.MaxLength = 50
            textBox.Width = New Unit(300.0, UnitType.Pixel)
            Return textBox
        End Function

        Private Function __BuildControl__control20() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf &
                "                            </td>" & vbCrLf &
                "                        </tr>" & vbCrLf &
                "                        <tr>" & vbCrLf &
                "                            <td align=""right"" class=""ValroRixText"" nowrap=""nowrap"">" & vbCrLf &
                "                                City" & vbCrLf &
                "                            </td>" & vbCrLf &
                "                            <td>" & vbCrLf &
                "                                ")
            Return literal
        End Function

        Private Function __BuildControltxtCity() As TextBox
            Dim textBox As New TextBox()
            txtCity = textBox
            textBox.ApplyStyleSheetSkin(Me)
            textBox.ID = "txtCity"
            textBox.CssClass = "ValroRixTextBox"
            textBox.MaxLength = 100
            textBox.Width = New Unit(300.0, UnitType.Pixel)
            Return textBox
        End Function

        Private Function __BuildControl__control21() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf &
                "                            </td>" & vbCrLf &
                "                        </tr>" & vbCrLf &
                "                        <tr>" & vbCrLf &
                "                            <td align=""right"" class=""ValroRixText"" nowrap=""nowrap"">" & vbCrLf &
                "                                State" & vbCrLf &
                "                            </td>" & vbCrLf &
                "                            <td>" & vbCrLf &
                "                                ")
            Return literal
        End Function

        Private Function __BuildControlddlStates() As DropDownList
            Dim dropDown As New DropDownList()
            ddlStates = dropDown
            dropDown.ApplyStyleSheetSkin(Me)
            dropDown.ID = "ddlStates"
            dropDown.CssClass = "ValroRixTextBox"
            dropDown.Width = New Unit(305.0, UnitType.Pixel)
            dropDown.DataSourceID = "SqlStates"
            dropDown.DataTextField = "Description"
            dropDown.DataValueField = "Code"
            Return dropDown
        End Function

        Private Function __BuildControl__control22() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf &
                "                            </td>" & vbCrLf &
                "                        </tr>" & vbCrLf &
                "                        <tr>" & vbCrLf &
                "                            <td align=""right"" class=""ValroRixText"">" & vbCrLf &
                "                                Zip" & vbCrLf &
                "                            </td>" & vbCrLf &
                "                            <td>" & vbCrLf &
                "                                ")
            Return literal
        End Function

        Private Function __BuildControltxtZip() As TextBox
            Dim textBox As New TextBox()
            txtZip = textBox
            textBox.ApplyStyleSheetSkin(Me)
            textBox.ID = "txtZip"
            textBox.CssClass = "ValroRixTextBox"
            textBox.MaxLength = 50
            textBox.Width = New Unit(300.0, UnitType.Pixel)
            Return textBox
        End Function

        Private Function __BuildControl__control23() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf &
                "                            </td>" & vbCrLf &
                "                        </tr>" & vbCrLf &
                "                        <tr>" & vbCrLf &
                "                            <td align=""right"">" & vbCrLf &
                "                            </td>" & vbCrLf &
                "                            <td>" & vbCrLf &
                "                                ")
            Return literal
        End Function

        Private Function __BuildControlbtnSearch() As Button
            Dim searchButton As New Button()
            btnSearch = searchButton
            searchButton.ApplyStyleSheetSkin(Me)
            searchButton.ID = "btnSearch"
            searchButton.CssClass = "ValroRixText"
            searchButton.Text = "Search"
            searchButton.ToolTip = "Search"
            Return searchButton
        End Function

        Private Function __BuildControl__control24() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf &
                "                            </td>" & vbCrLf &
                "                        </tr>" & vbCrLf &
                "                    </table>" & vbCrLf &
                "                    ")
            Return literal
        End Function

        Private Function __BuildControlSqlStates() As SqlDataSource
            Dim dataSource As New SqlDataSource()
            SqlStates = dataSource
            dataSource.ID = "SqlStates"
            dataSource.SelectCommand = "SELECT '' as Code, '' as Description  UNION SELECT code, description FROM LOOKUP_STATES ORDER By Description"
            Return dataSource
        End Function

        Private Function __BuildControl__control25() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                ")
            Return literal
        End Function

        Private Function __BuildControlRadSlidingPane1() As RadSlidingPane
            Dim slidingPane As New RadSlidingPane()
            RadSlidingPane1 = slidingPane
            slidingPane.ApplyStyleSheetSkin(Me)
            slidingPane.ID = "RadSlidingPane1"
            slidingPane.Title = "Search Filter"
            slidingPane.Height = New Unit(210.0, UnitType.Pixel)
            slidingPane.Scrolling = SplitterPaneScrolling.Y
            slidingPane.EnableResize = False
            Dim parser As IParserAccessor = slidingPane
            parser.AddParsedSubObject(__BuildControl__control16())
            parser.AddParsedSubObject(__BuildControllblErrors())
            parser.AddParsedSubObject(__BuildControl__control18())
            parser.AddParsedSubObject(__BuildControltxtDNumber())
            parser.AddParsedSubObject(__BuildControl__control19())
            parser.AddParsedSubObject(__BuildControltxtAddressLine1())
            parser.AddParsedSubObject(__BuildControl__control20())
            parser.AddParsedSubObject(__BuildControltxtCity())
            parser.AddParsedSubObject(__BuildControl__control21())
            parser.AddParsedSubObject(__BuildControlddlStates())
            parser.AddParsedSubObject(__BuildControl__control22())
            parser.AddParsedSubObject(__BuildControltxtZip())
            parser.AddParsedSubObject(__BuildControl__control23())
            parser.AddParsedSubObject(__BuildControlbtnSearch())
            parser.AddParsedSubObject(__BuildControl__control24())
            parser.AddParsedSubObject(__BuildControlSqlStates())
            parser.AddParsedSubObject(__BuildControl__control25())
            Return slidingPane
        End Function

        Private Function __BuildControl__control26() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "            ")
            Return literal
        End Function

        Private Function __BuildControlRadSlidingZone1() As RadSlidingZone
            Dim slidingZone As New RadSlidingZone()
            RadSlidingZone1 = slidingZone
            slidingZone.ApplyStyleSheetSkin(Me)
            slidingZone.ID = "RadSlidingZone1"
            slidingZone.ClickToOpen = True
            slidingZone.DockedPaneId = "RadSlidingPane1"
            Dim parser As IParserAccessor = slidingZone
            parser.AddParsedSubObject(__BuildControl__control15())
            parser.AddParsedSubObject(__BuildControlRadSlidingPane1())
            parser.AddParsedSubObject(__BuildControl__control26())
            Return slidingZone
        End Function

        Private Function __BuildControl__control27() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "        ")
            Return literal
        End Function

        Private Function __BuildControlRadPane1() As RadPane
            Dim pane As New RadPane()
            RadPane1 = pane
            pane.ApplyStyleSheetSkin(Me)
            pane.ID = "RadPane1"
            pane.Height = New Unit(200.0, UnitType.Pixel)
            Dim parser As IParserAccessor = pane
            parser.AddParsedSubObject(__BuildControl__control14())
            parser.AddParsedSubObject(__BuildControlRadSlidingZone1())
            parser.AddParsedSubObject(__BuildControl__control27())
            Return pane
        End Function

        Private Function __BuildControl__control28() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "        ")
            Return literal
        End Function

        Private Function __BuildControl__control29() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "            ")
            Return literal
        End Function

        Private Sub __BuildControl__control30(ByVal ctrl As GridGroupingSettings)
            ctrl.CaseSensitive = False
        End Sub

        Private Function __BuildControl__control33() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                        <div style=""padding: 5px;"">" & vbCrLf & "                            ")
            literal.TemplateControl = Me
            Return literal
        End Function

        Private Function __BuildControl__control36() As RadToolBarButton
            Dim toolBarButton As New RadToolBarButton()
            toolBarButton.ApplyStyleSheetSkin(Me)
            toolBarButton.Text = "View Document"
            toolBarButton.ImageUrl = "~/IMAGES/openfile.gif"
            toolBarButton.CommandName = "View"
            toolBarButton.Visible = True
            toolBarButton.PostBack = False
            Return toolBarButton
        End Function

        Private Sub __BuildControl__control35(ByVal ctrl As RadToolBarItemCollection)
            Dim toolBarButton As RadToolBarButton = __BuildControl__control36()
            ctrl.Add(toolBarButton)
        End Sub

        Private Function __BuildControl__control34() As RadToolBar
            Dim toolBar As New RadToolBar()
            toolBar.TemplateControl = Me
            toolBar.ApplyStyleSheetSkin(Me)
            toolBar.ID = "rtbSV"
            toolBar.AutoPostBack = True
            toolBar.Visible = True
            toolBar.OnClientButtonClicking = "ViewImages"
            __BuildControl__control35(toolBar.Items)
            Return toolBar
        End Function

        Private Function __BuildControl__control37() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                        </div>" & vbCrLf & "                    ")
            literal.TemplateControl = Me
            Return literal
        End Function

        Private Sub __BuildControl__control32(ByVal ctrl As Control)
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(__BuildControl__control33())
            parser.AddParsedSubObject(__BuildControl__control34())
            parser.AddParsedSubObject(__BuildControl__control37())
        End Sub

        Private Function __BuildControl__control39() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                        ")
            literal.TemplateControl = Me
            Return literal
        End Function

        Private Function __BuildControl__control41() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf &
                "                            <div style=""margin: 0px; padding: 0px; float: left; margin-right: 100px; white-space: nowrap;"">" & vbCrLf &
                "                                <span style=""margin-right: 3px;"">Page size:</span>" & vbCrLf &
                "                                ")
            Return literal
        End Function

        Private Function __BuildControl__control42() As RadComboBox
            Dim comboBox As New RadComboBox()
            comboBox.ApplyStyleSheetSkin(Me)
            comboBox.ID = "RadComboBox1"
            CType(comboBox, IAttributeAccessor).SetAttribute("Style", "margin-right: 20px;")
            comboBox.Width = New Unit(40.0, UnitType.Pixel)
            comboBox.OnClientSelectedIndexChanged = "RadComboBox1_SelectedIndexChanged"
            AddHandler comboBox.DataBinding, AddressOf __DataBinding__control42
            Return comboBox
        End Function

        Public Sub __DataBinding__control42(ByVal sender As Object, ByVal e As EventArgs)
            Dim comboBox As RadComboBox = CType(sender, RadComboBox)
            Dim container As GridItem = CType(comboBox.BindingContainer, GridItem)
            comboBox.DataSource = New Object() {10, 15, 20, 25, 30, 35, 40, 45, 50}
            comboBox.SelectedValue = Convert.ToString(DataBinder.Eval(container, "Paging.PageSize"), System.Globalization.CultureInfo.CurrentCulture)
        End Sub

        Private Function __BuildControl__control43() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf &
                "                            </div>" & vbCrLf &
                "                            <div style=""margin: 0px; padding: 0px; float: left; margin-right: 100px; white-space: nowrap;"">" & vbCrLf &
                "                                ")
            Return literal
        End Function

        Private Function __BuildControl__control44() As Button
            Dim pagerButton As New Button()
            pagerButton.ApplyStyleSheetSkin(Me)
            pagerButton.ID = "Button1"
            pagerButton.OnClientClick = "ChangePage('first'); return false;"
            pagerButton.CommandName = "Page"
            pagerButton.CommandArgument = "First"
            pagerButton.Text = " "
            pagerButton.CssClass = "PagerButton FirstPage"
            Return pagerButton
        End Function

        Private Function __BuildControl__control45() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                                ")
            Return literal
        End Function

        Private Function __BuildControl__control46() As Button
            Dim pagerButton As New Button()
            pagerButton.ApplyStyleSheetSkin(Me)
            pagerButton.ID = "Button2"
            pagerButton.OnClientClick = "ChangePage('prev'); return false;"
            pagerButton.CommandName = "Page"
            pagerButton.CommandArgument = "Prev"
            pagerButton.Text = " "
            pagerButton.CssClass = "PagerButton PrevPage"
            Return pagerButton
        End Function

        Private Function __BuildControl__control47() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf &
                "                                <span style=""vertical-align: middle;"">Page:</span>" & vbCrLf &
                "                                ")
            Return literal
        End Function

        Private Sub __BuildControl__control49(ByVal ctrl As InputClientEvents)
            ctrl.OnValueChanged = "txtCurrentPage_ValueChanged"
        End Sub

        Private Sub __BuildControl__control50(ByVal ctrl As NumberFormatSettings)
            ctrl.DecimalDigits = 0
        End Sub

        Private Function __BuildControl__control48() As RadNumericTextBox
            Dim numericBox As New RadNumericTextBox()
            numericBox.ApplyStyleSheetSkin(Me)
            numericBox.ID = "txtCurrentPage"
            numericBox.Width = New Unit(30.0, UnitType.Pixel)
            numericBox.EnabledStyle.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Center
            __BuildControl__control49(numericBox.ClientEvents)
            __BuildControl__control50(numericBox.NumberFormat)
            AddHandler numericBox.DataBinding, AddressOf __DataBinding__control48
            Return numericBox
        End Function

        Public Sub __DataBinding__control48(ByVal sender As Object, ByVal e As EventArgs)
            Dim numericBox As RadNumericTextBox = CType(sender, RadNumericTextBox)
            Dim container As GridItem = CType(numericBox.BindingContainer, GridItem)
            numericBox.Value = CInt(DataBinder.Eval(container, "Paging.CurrentPageIndex")) + 1
        End Sub

        Private Function __BuildControl__control51() As DataBoundLiteralControl
            Dim literal As New DataBoundLiteralControl(2, 1)
            literal.SetStaticString(0, vbCrLf & "                                <span style=""vertical-align: middle;"">of" & vbCrLf & "                                    ")
            literal.SetStaticString(1, vbCrLf & "                                </span>" & vbCrLf & "                                ")
            AddHandler literal.DataBinding, AddressOf __DataBind__control51
            Return literal
        End Function

        Public Sub __DataBind__control51(ByVal sender As Object, ByVal e As EventArgs)
            Dim literal As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            Dim container As GridItem = CType(literal.BindingContainer, GridItem)
            literal.SetDataBoundString(0, Convert.ToString(DataBinder.Eval(container, "Paging.PageCount"), System.Globalization.CultureInfo.CurrentCulture))
        End Sub

        Private Function __BuildControl__control52() As Button
            Dim pagerButton As New Button()
            pagerButton.ApplyStyleSheetSkin(Me)
            pagerButton.ID = "Button3"
            pagerButton.OnClientClick = "ChangePage('next'); return false;"
            pagerButton.CommandName = "Page"
            pagerButton.CommandArgument = "Next"
            pagerButton.Text = " "
            pagerButton.CssClass = "PagerButton NextPage"
            Return pagerButton
        End Function

        Private Function __BuildControl__control53() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                                ")
            Return literal
        End Function

        Private Function __BuildControl__control54() As Button
            Dim pagerButton As New Button()
            pagerButton.ApplyStyleSheetSkin(Me)
            pagerButton.ID = "Button4"
            pagerButton.OnClientClick = "ChangePage('last'); return false;"
            pagerButton.CommandName = "Page"
            pagerButton.CommandArgument = "Last"
            pagerButton.Text = " "
            pagerButton.CssClass = "PagerButton LastPage"
            Return pagerButton
        End Function

        Private Function __BuildControl__control55() As DataBoundLiteralControl
            Dim literal As New DataBoundLiteralControl(4, 3)
            literal.SetStaticString(0, vbCrLf & "                            </div>" & vbCrLf & "                            <div style=""margin: 0px; float: left;"">" & vbCrLf & "                                Item" & vbCrLf & "                                ")
            literal.SetStaticString(1, vbCrLf & "                                to" & vbCrLf & "                                ")
            literal.SetStaticString(2, vbCrLf & "                                of" & vbCrLf & "                                ")
            literal.SetStaticString(3, vbCrLf & "                            </div>" & vbCrLf & "                            ")
            AddHandler literal.DataBinding, AddressOf __DataBind__control55
            Return literal
        End Function

        Public Sub __DataBind__control55(ByVal sender As Object, ByVal e As EventArgs)
            Dim literal As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            Dim container As GridItem = CType(literal.BindingContainer, GridItem)
            literal.SetDataBoundString(0, Convert.ToString(CInt(DataBinder.Eval(container, "Paging.FirstIndexInPage")) + 1, System.Globalization.CultureInfo.CurrentCulture))
            literal.SetDataBoundString(1, Convert.ToString(CInt(DataBinder.Eval(container, "Paging.LastIndexInPage")) + 1, System.Globalization.CultureInfo.CurrentCulture))
            literal.SetDataBoundString(2, Convert.ToString(DataBinder.Eval(container, "Paging.DataSourceCount"), System.Globalization.CultureInfo.CurrentCulture))
        End Sub

        Private Function __BuildControl__control57() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                            ")
            Return literal
        End Function

        Private Function __BuildControl__control56() As Panel
            Dim placeHolderPanel As New Panel()
            placeHolderPanel.ApplyStyleSheetSkin(Me)
            placeHolderPanel.ID = "NumericPagerPlaceHolder"
            Dim literal As LiteralControl = __BuildControl__control57()
            Dim parser As IParserAccessor = placeHolderPanel
            parser.AddParsedSubObject(literal)
            Return placeHolderPanel
        End Function

        Private Function __BuildControl__control58() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                        ")
            Return literal
        End Function

        Private Function __BuildControl__control40() As Panel
            Dim pagerPanel As New Panel()
            pagerPanel.TemplateControl = Me
            pagerPanel.ApplyStyleSheetSkin(Me)
            pagerPanel.ID = "PagerPanel"
            CType(pagerPanel, IAttributeAccessor).SetAttribute("Style", "padding: 6px; line-height: 24px")
            Dim parser As IParserAccessor = pagerPanel
            parser.AddParsedSubObject(__BuildControl__control41())
            parser.AddParsedSubObject(__BuildControl__control42())
            parser.AddParsedSubObject(__BuildControl__control43())
            parser.AddParsedSubObject(__BuildControl__control44())
            parser.AddParsedSubObject(__BuildControl__control45())
            parser.AddParsedSubObject(__BuildControl__control46())
            parser.AddParsedSubObject(__BuildControl__control47())
            parser.AddParsedSubObject(__BuildControl__control48())
            parser.AddParsedSubObject(__BuildControl__control51())
            parser.AddParsedSubObject(__BuildControl__control52())
            parser.AddParsedSubObject(__BuildControl__control53())
            parser.AddParsedSubObject(__BuildControl__control54())
            parser.AddParsedSubObject(__BuildControl__control55())
            parser.AddParsedSubObject(__BuildControl__control56())
            parser.AddParsedSubObject(__BuildControl__control58())
            Return pagerPanel
        End Function

        Private Function __BuildControl__control59() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                    ")
            literal.TemplateControl = Me
            Return literal
        End Function

        Private Sub __BuildControl__control38(ByVal ctrl As Control)
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(__BuildControl__control39())
            parser.AddParsedSubObject(__BuildControl__control40())
            parser.AddParsedSubObject(__BuildControl__control59())
        End Sub

        Private Sub __BuildControl__control60(ByVal ctrl As GridPagerStyle)
            ctrl.AlwaysVisible = True
            ctrl.PageButtonCount = 10
            ctrl.Mode = GridPagerMode.NumericPages
            ctrl.Position = GridPagerPosition.Bottom
        End Sub

        Private Sub __BuildControl__control63(ByVal ctrl As TableItemStyle)
            ctrl.Wrap = False
        End Sub

        Private Function __BuildControl__control62() As GridBoundColumn
            Dim column As New GridBoundColumn()
            column.DataField = "ActivityID"
            column.FilterControlAltText = "Filter ActivityID column"
            column.HeaderText = "Activity ID"
            column.SortExpression = "ActivityID"
            column.UniqueName = "ActivityID"
            column.HeaderStyle.Width = New Unit(125.0, UnitType.Pixel)
            __BuildControl__control63(column.ItemStyle)
            Return column
        End Function

        Private Sub __BuildControl__control65(ByVal ctrl As TableItemStyle)
            ctrl.Wrap = False
        End Sub

        Private Function __BuildControl__control64() As GridBoundColumn
            Dim column As New GridBoundColumn()
            column.DataField = "DocumentCount"
            column.FilterControlAltText = "Filter DocumentCount column"
            column.HeaderText = "Document Count"
            column.SortExpression = "DocumentCount"
            column.UniqueName = "DocumentCount"
            column.HeaderStyle.Width = New Unit(125.0, UnitType.Pixel)
            __BuildControl__control65(column.ItemStyle)
            Return column
        End Function

        Private Function __BuildControl__control68() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                                ")
            literal.TemplateControl = Me
            Return literal
        End Function

        Private Function __BuildControl__control69() As CheckBox
            Dim checkBox As New CheckBox()
            checkBox.TemplateControl = Me
            checkBox.ApplyStyleSheetSkin(Me)
            checkBox.ID = "ChkCompleted"
            checkBox.Enabled = False
            AddHandler checkBox.DataBinding, AddressOf __DataBinding__control69
            Return checkBox
        End Function

        Public Sub __DataBinding__control69(ByVal sender As Object, ByVal e As EventArgs)
            Dim checkBox As CheckBox = CType(sender, CheckBox)
            Dim container As GridItem = CType(checkBox.BindingContainer, GridItem)
            checkBox.Checked = CBool(IIf(Eval("Completed").ToString() = "Y", True, False))
        End Sub

        Private Function __BuildControl__control70() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                            ")
            literal.TemplateControl = Me
            Return literal
        End Function

        Private Sub __BuildControl__control67(ByVal ctrl As Control)
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(__BuildControl__control68())
            parser.AddParsedSubObject(__BuildControl__control69())
            parser.AddParsedSubObject(__BuildControl__control70())
        End Sub

        Private Function __BuildControl__control66() As GridTemplateColumn
            Dim column As New GridTemplateColumn()
            column.ItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control67), Nothing)
            column.DataField = "Completed"
            column.FilterControlAltText = "Filter Completed column"
            column.HeaderText = "Completed"
            column.SortExpression = "Completed"
            column.UniqueName = "Completed"
            column.HeaderStyle.Width = New Unit(125.0, UnitType.Pixel)
            Return column
        End Function

        Private Sub __BuildControl__control72(ByVal ctrl As TableItemStyle)
            ctrl.Wrap = False
        End Sub

        Private Function __BuildControl__control71() As GridBoundColumn
            Dim column As New GridBoundColumn()
            column.DataField = "AddressLine1"
            column.FilterControlAltText = "Filter AddressLine1 column"
            column.HtmlEncode = True
            column.HeaderText = "Address"
            column.SortExpression = "AddressLine1"
            column.UniqueName = "AddressLine1"
            column.HeaderStyle.Width = New Unit(300.0, UnitType.Pixel)
            __BuildControl__control72(column.ItemStyle)
            Return column
        End Function

        Private Sub __BuildControl__control74(ByVal ctrl As TableItemStyle)
            ctrl.Wrap = False
        End Sub

        Private Function __BuildControl__control73() As GridBoundColumn
            Dim column As New GridBoundColumn()
            column.DataField = "City"
            column.FilterControlAltText = "Filter City column"
            column.HtmlEncode = True
            column.HeaderText = "City"
            column.SortExpression = "City"
            column.UniqueName = "City"
            column.HeaderStyle.Width = New Unit(125.0, UnitType.Pixel)
            __BuildControl__control74(column.ItemStyle)
            Return column
        End Function

        Private Sub __BuildControl__control76(ByVal ctrl As TableItemStyle)
            ctrl.Wrap = False
        End Sub

        Private Function __BuildControl__control75() As GridBoundColumn
            Dim column As New GridBoundColumn()
            column.DataField = "State"
            column.FilterControlAltText = "Filter State column"
            column.HeaderText = "State"
            column.SortExpression = "State"
            column.UniqueName = "State"
            column.HeaderStyle.Width = New Unit(125.0, UnitType.Pixel)
            __BuildControl__control76(column.ItemStyle)
            Return column
        End Function

        Private Sub __BuildControl__control78(ByVal ctrl As TableItemStyle)
            ctrl.Wrap = False
        End Sub

        Private Function __BuildControl__control77() As GridBoundColumn
            Dim column As New GridBoundColumn()
            column.DataField = "ZipCode"
            column.FilterControlAltText = "Filter ZipCode column"
            column.HeaderText = "Zip Code"
            column.SortExpression = "ZipCode"
            column.UniqueName = "ZipCode"
            column.HeaderStyle.Width = New Unit(125.0, UnitType.Pixel)
            __BuildControl__control78(column.ItemStyle)
            Return column
        End Function

        Private Sub __BuildControl__control80(ByVal ctrl As TableItemStyle)
            ctrl.Wrap = False
        End Sub

        Private Function __BuildControl__control79() As GridBoundColumn
            Dim column As New GridBoundColumn()
            column.DataField = "StartDate"
            column.DataFormatString = "{0:g}"
            column.FilterControlAltText = "Filter StartDate column"
            column.HeaderText = "Start Date"
            column.SortExpression = "StartDate"
            column.UniqueName = "StartDate"
            column.HeaderStyle.Width = New Unit(125.0, UnitType.Pixel)
            __BuildControl__control80(column.ItemStyle)
            Return column
        End Function

        Private Sub __BuildControl__control82(ByVal ctrl As TableItemStyle)
            ctrl.Wrap = False
        End Sub

        Private Function __BuildControl__control81() As GridBoundColumn
            Dim column As New GridBoundColumn()
            column.DataField = "ActivityType"
            column.FilterControlAltText = "Filter ActivityType column"
            column.HtmlEncode = True
            column.HeaderText = "Activity Type"
            column.SortExpression = "ActivityType"
            column.UniqueName = "ActivityType"
            column.HeaderStyle.Width = New Unit(125.0, UnitType.Pixel)
            __BuildControl__control82(column.ItemStyle)
            Return column
        End Function

        Private Sub __BuildControl__control84(ByVal ctrl As TableItemStyle)
            ctrl.Wrap = False
        End Sub

        Private Function __BuildControl__control83() As GridBoundColumn
            Dim column As New GridBoundColumn()
            column.DataField = "Description"
            column.FilterControlAltText = "Filter Description column"
            column.HtmlEncode = True
            column.HeaderText = "Description"
            column.SortExpression = "Description"
            column.UniqueName = "Description"
            column.HeaderStyle.Width = New Unit(600.0, UnitType.Pixel)
            __BuildControl__control84(column.ItemStyle)
            Return column
        End Function

        Private Sub __BuildControl__control61(ByVal ctrl As GridColumnCollection)
            ctrl.Add(__BuildControl__control62())
            ctrl.Add(__BuildControl__control64())
            ctrl.Add(__BuildControl__control66())
            ctrl.Add(__BuildControl__control71())
            ctrl.Add(__BuildControl__control73())
            ctrl.Add(__BuildControl__control75())
            ctrl.Add(__BuildControl__control77())
            ctrl.Add(__BuildControl__control79())
            ctrl.Add(__BuildControl__control81())
            ctrl.Add(__BuildControl__control83())
        End Sub

        Private Sub __BuildControl__control85(ByVal ctrl As GridTableItemStyle)
            ctrl.Wrap = False
        End Sub

        Private Sub __BuildControl__control88(ByVal ctrl As GridTableItemStyle)
            ctrl.CssClass = "InnerHeaderStyle"
        End Sub

        Private Sub __BuildControl__control89(ByVal ctrl As GridTableItemStyle)
            ctrl.CssClass = "InnerItemStyle"
        End Sub

        Private Sub __BuildControl__control90(ByVal ctrl As GridTableItemStyle)
            ctrl.CssClass = "InnerAlernatingItemStyle"
        End Sub

        Private Function __BuildControl__control92() As GridClientSelectColumn
            Dim column As New GridClientSelectColumn()
            column.UniqueName = "ClientSelectColumn"
            column.HeaderStyle.Width = New Unit(60.0, UnitType.Pixel)
            Return column
        End Function

        Private Sub __BuildControl__control94(ByVal ctrl As TableItemStyle)
            ctrl.Wrap = False
        End Sub

        Private Function __BuildControl__control93() As GridBoundColumn
            Dim column As New GridBoundColumn()
            column.DataField = "FileName"
            column.FilterControlAltText = "Filter FileName column"
            column.HeaderText = "File Name"
            column.SortExpression = "FileName"
            column.UniqueName = "FileName"
            column.HeaderStyle.Width = New Unit(200.0, UnitType.Pixel)
            __BuildControl__control94(column.ItemStyle)
            Return column
        End Function

        Private Sub __BuildControl__control96(ByVal ctrl As TableItemStyle)
            ctrl.Wrap = False
        End Sub

        Private Function __BuildControl__control95() As GridBoundColumn
            Dim column As New GridBoundColumn()
            column.DataField = "Description"
            column.FilterControlAltText = "Filter FileName column"
            column.HeaderText = "Description"
            column.SortExpression = "Description"
            column.UniqueName = "Description"
            column.HeaderStyle.Width = New Unit(300.0, UnitType.Pixel)
            __BuildControl__control96(column.ItemStyle)
            Return column
        End Function

        Private Sub __BuildControl__control98(ByVal ctrl As TableItemStyle)
            ctrl.Wrap = False
        End Sub

        Private Function __BuildControl__control97() As GridBoundColumn
            Dim column As New GridBoundColumn()
            column.DataField = "DocumentDate"
            column.DataFormatString = "{0:g}"
            column.FilterControlAltText = "Filter DocumentDate column"
            column.HeaderText = "Document Date"
            column.SortExpression = "DocumentDate"
            column.UniqueName = "DocumentDate"
            column.HeaderStyle.Width = New Unit(125.0, UnitType.Pixel)
            __BuildControl__control98(column.ItemStyle)
            Return column
        End Function

        Private Sub __BuildControl__control100(ByVal ctrl As TableItemStyle)
            ctrl.Wrap = False
        End Sub

        Private Function __BuildControl__control99() As GridBoundColumn
            Dim column As New GridBoundColumn()
            column.DataField = "DocumentType"
            column.FilterControlAltText = "Filter DocumentType column"
            column.HeaderText = "Document Type"
            column.SortExpression = "DocumentType"
            column.UniqueName = "DocumentType"
            column.HeaderStyle.Width = New Unit(125.0, UnitType.Pixel)
            __BuildControl__control100(column.ItemStyle)
            Return column
        End Function

        Private Sub __BuildControl__control102(ByVal ctrl As TableItemStyle)
            ctrl.Wrap = False
        End Sub

        Private Function __BuildControl__control101() As GridBoundColumn
            Dim column As New GridBoundColumn()
            column.DataField = "DocumentID"
            column.FilterControlAltText = "Filter DocumentID column"
            column.HeaderText = "Document ID"
            column.SortExpression = "DocumentID"
            column.UniqueName = "DocumentID"
            column.HeaderStyle.Width = New Unit(60.0, UnitType.Pixel)
            __BuildControl__control102(column.ItemStyle)
            Return column
        End Function

        Private Sub __BuildControl__control91(ByVal ctrl As GridColumnCollection)
            ctrl.Add(__BuildControl__control92())
            ctrl.Add(__BuildControl__control93())
            ctrl.Add(__BuildControl__control95())
            ctrl.Add(__BuildControl__control97())
            ctrl.Add(__BuildControl__control99())
            ctrl.Add(__BuildControl__control101())
        End Sub

        Private Function __BuildControl__control87() As GridTableView
            Dim tableView As New GridTableView()
            tableView.ApplyStyleSheetSkin(Me)
            tableView.DataKeyNames = New String() {"DocumentID"}
            tableView.Name = "Documents"
            tableView.AutoGenerateColumns = False
            tableView.AllowFilteringByColumn = False
            tableView.CellPadding = 4
            tableView.GridLines = System.Web.UI.WebControls.GridLines.None
            __BuildControl__control88(tableView.HeaderStyle)
            __BuildControl__control89(tableView.ItemStyle)
            __BuildControl__control90(tableView.AlternatingItemStyle)
            __BuildControl__control91(tableView.Columns)
            Return tableView
        End Function

        Private Sub __BuildControl__control86(ByVal ctrl As GridTableViewCollection)
            Dim tableView As GridTableView = __BuildControl__control87()
            ctrl.Add(tableView)
        End Sub

        Private Sub __BuildControl__control31(ByVal ctrl As GridTableView)
            ctrl.CommandItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control32))
            ctrl.PagerTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control38))
            ctrl.ItemStyle.Wrap = False
            ctrl.RowIndicatorColumn.ItemStyle.Wrap = False
            ctrl.CommandItemDisplay = GridCommandItemDisplay.Bottom
            ctrl.ClientDataKeyNames = New String() {"ActivityID"}
            ctrl.DataKeyNames = New String() {"ActivityID"}
            ctrl.Name = "Activities"
            ctrl.TableLayout = GridTableLayout.Fixed
            __BuildControl__control60(ctrl.PagerStyle)
            __BuildControl__control61(ctrl.Columns)
            __BuildControl__control85(ctrl.ItemStyle)
            __BuildControl__control86(ctrl.DetailTables)
        End Sub

        Private Sub __BuildControl__control104(ByVal ctrl As GridClientEvents)
            ctrl.OnRowDblClick = "OnRowDblClick"
        End Sub

        Private Sub __BuildControl__control105(ByVal ctrl As GridSelecting)
            ctrl.AllowRowSelect = True
        End Sub

        Private Sub __BuildControl__control106(ByVal ctrl As GridScrolling)
            ctrl.AllowScroll = True
            ctrl.UseStaticHeaders = True
        End Sub

        Private Sub __BuildControl__control107(ByVal ctrl As GridResizing)
            ctrl.AllowColumnResize = False
        End Sub

        Private Sub __BuildControl__control103(ByVal ctrl As GridClientSettings)
            ctrl.AllowGroupExpandCollapse = True
            ctrl.AllowDragToGroup = True
            ctrl.AllowColumnsReorder = True
            __BuildControl__control104(ctrl.ClientEvents)
            __BuildControl__control105(ctrl.Selecting)
            __BuildControl__control106(ctrl.Scrolling)
            __BuildControl__control107(ctrl.Resizing)
        End Sub

        Private Sub __BuildControl__control108(ByVal ctrl As GridFilterMenu)
            ctrl.EnableImageSprites = False
        End Sub

        Private Function __BuildControlRadGrid1() As RadGrid
            Dim grid As New RadGrid()
            RadGrid1 = grid
            grid.ApplyStyleSheetSkin(Me)
            grid.ID = "RadGrid1"
            grid.AllowFilteringByColumn = True
            grid.AllowPaging = True
            grid.PageSize = 20
            grid.AllowSorting = True
            grid.CellSpacing = 0
            grid.GridLines = System.Web.UI.WebControls.GridLines.None
            grid.ShowStatusBar = True
            grid.AutoGenerateColumns = False
            grid.Width = New Unit(99.0, UnitType.Percentage)
            grid.Height = New Unit(99.0, UnitType.Percentage)
            grid.ShowGroupPanel = False
            grid.AllowMultiRowSelection = True
            grid.EnableHeaderContextMenu = False
            __BuildControl__control30(grid.GroupingSettings)
            __BuildControl__control31(grid.MasterTableView)
            __BuildControl__control103(grid.ClientSettings)
            __BuildControl__control108(grid.FilterMenu)
            AddHandler grid.DetailTableDataBind, AddressOf RadGrid1_DetailTableDataBind
            Return grid
        End Function

        Private Function __BuildControl__control109() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "        ")
            Return literal
        End Function

        Private Function __BuildControlRadPane2() As RadPane
            Dim pane As New RadPane()
            RadPane2 = pane
            pane.ApplyStyleSheetSkin(Me)
            pane.ID = "RadPane2"
            Dim parser As IParserAccessor = pane
            parser.AddParsedSubObject(__BuildControl__control29())
            parser.AddParsedSubObject(__BuildControlRadGrid1())
            parser.AddParsedSubObject(__BuildControl__control109())
            Return pane
        End Function

        Private Function __BuildControl__control110() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "    ")
            Return literal
        End Function

        Private Function __BuildControlRadSplitter1() As RadSplitter
            Dim splitter As New RadSplitter()
            RadSplitter1 = splitter
            splitter.TemplateControl = Me
            splitter.ApplyStyleSheetSkin(Me)
            splitter.ID = "RadSplitter1"
            splitter.Width = New Unit(99.0, UnitType.Percentage)
            splitter.OnClientLoad = "SplitterLoaded"
            splitter.Orientation = System.Web.UI.WebControls.Orientation.Horizontal
            Dim parser As IParserAccessor = splitter
            parser.AddParsedSubObject(__BuildControl__control13())
            parser.AddParsedSubObject(__BuildControlRadPane1())
            parser.AddParsedSubObject(__BuildControl__control28())
            parser.AddParsedSubObject(__BuildControlRadPane2())
            parser.AddParsedSubObject(__BuildControl__control110())
            Return splitter
        End Function

        Private Function __BuildControl__control111() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "    ")
            literal.TemplateControl = Me
            Return literal
        End Function

        Private Function __BuildControlImageWindow() As RadWindow
            Dim window As New RadWindow()
            ImageWindow = window
            window.ApplyStyleSheetSkin(Me)
            window.ID = "ImageWindow"
            window.Modal = True
            window.VisibleStatusbar = False
            window.KeepInScreenBounds = True
            window.DestroyOnClose = True
            Return window
        End Function

        Private Sub __BuildControl__control112(ByVal ctrl As WindowCollection)
            Dim window As RadWindow = __BuildControlImageWindow()
            ctrl.Add(window)
        End Sub

        Private Function __BuildControlRadWindowManager1() As RadWindowManager
            Dim windowManager As New RadWindowManager()
            RadWindowManager1 = windowManager
            windowManager.TemplateControl = Me
            windowManager.ApplyStyleSheetSkin(Me)
            windowManager.ID = "RadWindowManager1"
            __BuildControl__control112(windowManager.Windows)
            Return windowManager
        End Function

        Private Function __BuildControl__control113() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf)
            literal.TemplateControl = Me
            Return literal
        End Function

        Private Sub __BuildControlContent2(ByVal ctrl As Control)
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(__BuildControl__control3())
            parser.AddParsedSubObject(__BuildControlRadCodeBlock1())
            parser.AddParsedSubObject(__BuildControl__control4())
            parser.AddParsedSubObject(__BuildControlRadAjaxManager1())
            parser.AddParsedSubObject(__BuildControl__control9())
            parser.AddParsedSubObject(__BuildControlRadAjaxLoadingPane1())
            parser.AddParsedSubObject(__BuildControl__control11())
            parser.AddParsedSubObject(__BuildControllblInfo())
            parser.AddParsedSubObject(__BuildControl__control12())
            parser.AddParsedSubObject(__BuildControlRadSplitter1())
            parser.AddParsedSubObject(__BuildControl__control111())
            parser.AddParsedSubObject(__BuildControlRadWindowManager1())
            parser.AddParsedSubObject(__BuildControl__control113())
        End Sub

        Private Sub __BuildControlTree(ByVal ctrl As activitydocumentslookup_aspx)
            ctrl.Title = ""
            ctrl.MasterPageFile = "~/Results.master"
            Me.InitializeCulture()
            Me.AddContentTemplate("head", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControlContent1)))
            Me.AddContentTemplate("ContentPlaceHolder1", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControlContent2)))
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf))
            parser.AddParsedSubObject(New LiteralControl(vbCrLf))
        End Sub

        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            __BuildControlTree(Me)
            Me.Request.ValidateInput()
        End Sub

        Public Overrides Function GetTypeHashCode() As Integer
            Return -689688632
        End Function

        Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
