Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace ASP
    Partial Public Class renvarel_contacts_aspx
        Inherits Global.RENVAREL_Contacts

        <DebuggerNonUserCode()>
        Private Function __BuildControlTxtProduct() As TextBox
            Dim ctrl As TextBox = New TextBox()
            TxtProduct = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "TxtProduct"
            ctrl.CssClass = "ValroRixTextBox"
            ctrl.MaxLength = 100
            ctrl.Width = New Unit(300.0R, UnitType.Pixel)
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 15674, 155, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control44() As LiteralControl
            Dim ctrl As LiteralControl = New LiteralControl(vbCrLf &
                "                                    </td>" & vbCrLf &
                "                                </tr>" & vbCrLf &
                "                                <tr>" & vbCrLf &
                "                                    <td align=""right"" class=""ValroRixText"" nowrap=""nowrap"">" & vbCrLf &
                "                                        Referred by ID" & vbCrLf &
                "                                    </td>" & vbCrLf &
                "                                    <td>" & vbCrLf &
                "                                        ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 15829, 393, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlTxtReferID() As TextBox
            Dim ctrl As TextBox = New TextBox()
            TxtReferID = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "TxtReferID"
            ctrl.CssClass = "ValroRixTextBox"
            ctrl.MaxLength = 100
            ctrl.Width = New Unit(50.0R, UnitType.Pixel)
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 16222, 154, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control45() As LiteralControl
            Dim ctrl As LiteralControl = New LiteralControl(vbCrLf &
                "                                    </td>" & vbCrLf &
                "                                </tr>" & vbCrLf &
                "                                <tr>" & vbCrLf &
                "                                    <td>" & vbCrLf &
                "                                    </td>" & vbCrLf &
                "                                </tr>" & vbCrLf &
                "                                <tr>" & vbCrLf &
                "                                    <td align=""right"">" & vbCrLf &
                "                                        ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 16376, 380, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlcmdSearchBasic() As Button
            Dim ctrl As Button = New Button()
            cmdSearchBasic = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "cmdSearchBasic"
            ctrl.CssClass = "ValroRixText"
            ctrl.Text = "Apply"
            ctrl.ToolTip = "Apply Standard Search Filter"
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 16756, 167, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control46() As LiteralControl
            Dim ctrl As LiteralControl = New LiteralControl(vbCrLf &
                "                                    </td>" & vbCrLf &
                "                                    <td>" & vbCrLf &
                "                                        ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 16923, 127, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlcmdResetBasic() As Button
            Dim ctrl As Button = New Button()
            cmdResetBasic = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "cmdResetBasic"
            ctrl.CssClass = "ValroRixText"
            ctrl.Text = "Clear Search Options"
            ctrl.ToolTip = "Reset Standard Search Parameters"
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 17050, 185, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control47() As LiteralControl
            Dim ctrl As LiteralControl = New LiteralControl(vbCrLf &
                "                                    </td>" & vbCrLf &
                "                                </tr>" & vbCrLf &
                "                            </table>" & vbCrLf &
                "                            ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 17235, 150, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlSqlContactType() As SqlDataSource
            Dim ctrl As SqlDataSource = New SqlDataSource()
            SqlContactType = ctrl
            ctrl.ID = "SqlContactType"
            ctrl.SelectCommand = "SELECT '' as Code, '' as Description UNION SELECT Code, Code + ' - ' + Description as Description FROM Lookup_ContactTypes ORDER By Code"
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 17385, 257, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control48() As LiteralControl
            Dim ctrl As LiteralControl = New LiteralControl(vbCrLf &
                "                            ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 17642, 30, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlsqlCatCode() As SqlDataSource
            Dim ctrl As SqlDataSource = New SqlDataSource()
            sqlCatCode = ctrl
            ctrl.ID = "sqlCatCode"
            ctrl.SelectCommand = "SELECT '' as Code, '' as Description UNION SELECT Code, Code + ' - ' + Description as Description FROM Lookup_ContactCategoryCodes ORDER By Code"
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 17672, 261, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control49() As LiteralControl
            Dim ctrl As LiteralControl = New LiteralControl(vbCrLf &
                "                            ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 17933, 30, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlSqlAssignedTo() As SqlDataSource
            Dim ctrl As SqlDataSource = New SqlDataSource()
            SqlAssignedTo = ctrl
            ctrl.ID = "SqlAssignedTo"
            ctrl.SelectCommand = "SELECT '' as UserID, '' as FullName, 'Y' as IncludeInLookupList UNION SELECT UserID, FullName,IncludeInLookupList FROM SecUsers WHERE (IncludeInLookupList = 'Y') ORDER By UserID"
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 17963, 297, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control50() As LiteralControl
            Dim ctrl As LiteralControl = New LiteralControl(vbCrLf &
                "                            ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 18260, 30, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlSqlSource() As SqlDataSource
            Dim ctrl As SqlDataSource = New SqlDataSource()
            SqlSource = ctrl
            ctrl.ID = "SqlSource"
            ctrl.SelectCommand = "SELECT '' as Code, '' as Description UNION SELECT Code, Code + ' - ' + Description as Description FROM LOOKUP_CONTACTSOURCES ORDER By Code"
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 18290, 254, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control51() As LiteralControl
            Dim ctrl As LiteralControl = New LiteralControl(vbCrLf &
                "                        ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 18544, 26, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlpnlBasicSearch() As Panel
            Dim ctrl As Panel = New Panel()
            pnlBasicSearch = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "pnlBasicSearch"
            Dim firstLiteral As LiteralControl = Me.__BuildControl__control21()
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(firstLiteral)
            parser.AddParsedSubObject(Me.__BuildControllblErrors())
            parser.AddParsedSubObject(Me.__BuildControl__control23())
            parser.AddParsedSubObject(Me.__BuildControltxtbContactID())
            parser.AddParsedSubObject(Me.__BuildControl__control24())
            parser.AddParsedSubObject(Me.__BuildControltxtbFirstName())
            parser.AddParsedSubObject(Me.__BuildControl__control25())
            parser.AddParsedSubObject(Me.__BuildControlchkbFirstNameSoundex())
            parser.AddParsedSubObject(Me.__BuildControl__control26())
            parser.AddParsedSubObject(Me.__BuildControltxtbLastName())
            parser.AddParsedSubObject(Me.__BuildControl__control27())
            parser.AddParsedSubObject(Me.__BuildControlchkbLastNameSoundex())
            parser.AddParsedSubObject(Me.__BuildControl__control28())
            parser.AddParsedSubObject(Me.__BuildControltxtbCompanyName())
            parser.AddParsedSubObject(Me.__BuildControl__control29())
            parser.AddParsedSubObject(Me.__BuildControlchkbCompanyNameSoundex())
            parser.AddParsedSubObject(Me.__BuildControl__control30())
            parser.AddParsedSubObject(Me.__BuildControlTxtDisplayName())
            parser.AddParsedSubObject(Me.__BuildControl__control31())
            parser.AddParsedSubObject(Me.__BuildControlTxtAllPhoneNumber())
            parser.AddParsedSubObject(Me.__BuildControl__control32())
            parser.AddParsedSubObject(Me.__BuildControlddContactType())
            parser.AddParsedSubObject(Me.__BuildControl__control33())
            parser.AddParsedSubObject(Me.__BuildControlddAssignedTo())
            parser.AddParsedSubObject(Me.__BuildControl__control34())
            parser.AddParsedSubObject(Me.__BuildControlddSource())
            parser.AddParsedSubObject(Me.__BuildControl__control35())
            parser.AddParsedSubObject(Me.__BuildControlddlCategoryCode())
            parser.AddParsedSubObject(Me.__BuildControl__control36())
            parser.AddParsedSubObject(Me.__BuildControltxtbEmailAddress())
            parser.AddParsedSubObject(Me.__BuildControl__control37())
            parser.AddParsedSubObject(Me.__BuildControltxtbAddressLine1())
            parser.AddParsedSubObject(Me.__BuildControl__control38())
            parser.AddParsedSubObject(Me.__BuildControlTxtState())
            parser.AddParsedSubObject(Me.__BuildControl__control39())
            parser.AddParsedSubObject(Me.__BuildControlTxtZip())
            parser.AddParsedSubObject(Me.__BuildControl__control40())
            parser.AddParsedSubObject(Me.__BuildControlTxtRemarks())
            parser.AddParsedSubObject(Me.__BuildControl__control41())
            parser.AddParsedSubObject(Me.__BuildControlTxtNotes())
            parser.AddParsedSubObject(Me.__BuildControl__control42())
            parser.AddParsedSubObject(Me.__BuildControl__control43())
            parser.AddParsedSubObject(Me.__BuildControlTxtProduct())
            parser.AddParsedSubObject(Me.__BuildControl__control44())
            parser.AddParsedSubObject(Me.__BuildControlTxtReferID())
            parser.AddParsedSubObject(Me.__BuildControl__control45())
            parser.AddParsedSubObject(Me.__BuildControlcmdSearchBasic())
            parser.AddParsedSubObject(Me.__BuildControl__control46())
            parser.AddParsedSubObject(Me.__BuildControlcmdResetBasic())
            parser.AddParsedSubObject(Me.__BuildControl__control47())
            parser.AddParsedSubObject(Me.__BuildControlSqlContactType())
            parser.AddParsedSubObject(Me.__BuildControl__control48())
            parser.AddParsedSubObject(Me.__BuildControlsqlCatCode())
            parser.AddParsedSubObject(Me.__BuildControl__control49())
            parser.AddParsedSubObject(Me.__BuildControlSqlAssignedTo())
            parser.AddParsedSubObject(Me.__BuildControl__control50())
            parser.AddParsedSubObject(Me.__BuildControlSqlSource())
            parser.AddParsedSubObject(Me.__BuildControl__control51())
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4824, 13758, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control52() As LiteralControl
            Dim ctrl As LiteralControl = New LiteralControl(vbCrLf &
                "                    ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 18582, 22, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlRadSlidingPane1() As Global.Telerik.Web.UI.RadSlidingPane
            Dim ctrl As Global.Telerik.Web.UI.RadSlidingPane = New Global.Telerik.Web.UI.RadSlidingPane()
            RadSlidingPane1 = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "RadSlidingPane1"
            ctrl.Title = "Standard Search"
            ctrl.Width = New Unit(400.0R, UnitType.Pixel)
            Dim parser As IParserAccessor
            Dim firstLiteral As LiteralControl = Me.__BuildControl__control20()
            parser = ctrl
            parser.AddParsedSubObject(firstLiteral)
            parser.AddParsedSubObject(Me.__BuildControlpnlBasicSearch())
            parser.AddParsedSubObject(Me.__BuildControl__control52())
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4675, 13954, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control53() As LiteralControl
            Dim ctrl As LiteralControl = New LiteralControl(vbCrLf &
                "                    ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 18629, 22, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control54() As LiteralControl
            Dim ctrl As LiteralControl = New LiteralControl(vbCrLf &
                "                        ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 18774, 26, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control55() As LiteralControl
            Dim ctrl As LiteralControl = New LiteralControl(vbCrLf &
                "                            <table cellspacing=""2"" cellpadding=""1"" border=""0"">" & vbCrLf &
                "                                <tr>" & vbCrLf &
                "                                    <td>" & vbCrLf &
                "                                    </td>" & vbCrLf &
                "                                    <td>" & vbCrLf &
                "                                        <b>Select a Named Search</b>" & vbCrLf &
                "                                    </td>" & vbCrLf &
                "                                </tr>" & vbCrLf &
                "                                <tr>" & vbCrLf &
                "                                    <td>" & vbCrLf &
                "                                    </td>" & vbCrLf &
                "                                    <td align=""right"" class=""ValroRixText"" nowrap=""nowrap"">" & vbCrLf &
                "                                        ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 18846, 652, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlddlNamedSearch() As DropDownList
            Dim ctrl As DropDownList = New DropDownList()
            ddlNamedSearch = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "ddlNamedSearch"
            ctrl.CssClass = "ValroRixTextBox"
            ctrl.DataTextField = "QueryID"
            ctrl.DataValueField = "RowID"
            ctrl.DataSourceID = "SqlNamedSearch"
            ctrl.Width = New Unit(100.0R, UnitType.Percentage)
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 19498, 273, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control56() As LiteralControl
            Dim ctrl As LiteralControl = New LiteralControl(vbCrLf &
                "                                    </td>" & vbCrLf &
                "                                </tr>" & vbCrLf &
                "                                <tr>" & vbCrLf &
                "                                    <td>" & vbCrLf &
                "                                    </td>" & vbCrLf &
                "                                    <td nowrap=""nowrap"">" & vbCrLf &
                "                                        ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 19771, 305, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlcmdSearchNamed() As Button
            Dim ctrl As Button = New Button()
            cmdSearchNamed = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "cmdSearchNamed"
            ctrl.Text = "Apply"
            ctrl.CssClass = "ValroRixEditButton"
            ctrl.ToolTip = "Apply Named Search"
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 20076, 163, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control57() As LiteralControl
            Dim ctrl As LiteralControl = New LiteralControl("&nbsp;&nbsp;" & vbCrLf &
                "                                    </td>" & vbCrLf &
                "                                </tr>" & vbCrLf &
                "                            </table>" & vbCrLf &
                "                            ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 20239, 162, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlSqlNamedSearch() As SqlDataSource
            Dim ctrl As SqlDataSource = New SqlDataSource()
            SqlNamedSearch = ctrl
            ctrl.ID = "SqlNamedSearch"
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 20401, 74, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control58() As LiteralControl
            Dim ctrl As LiteralControl = New LiteralControl(vbCrLf &
                "                        ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 20475, 26, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlpnlNamedSearch() As Panel
            Dim ctrl As Panel = New Panel()
            pnlNamedSearch = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "pnlNamedSearch"
            Dim firstLiteral As LiteralControl = Me.__BuildControl__control55()
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(firstLiteral)
            parser.AddParsedSubObject(Me.__BuildControlddlNamedSearch())
            parser.AddParsedSubObject(Me.__BuildControl__control56())
            parser.AddParsedSubObject(Me.__BuildControlcmdSearchNamed())
            parser.AddParsedSubObject(Me.__BuildControl__control57())
            parser.AddParsedSubObject(Me.__BuildControlSqlNamedSearch())
            parser.AddParsedSubObject(Me.__BuildControl__control58())
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 18800, 1713, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control59() As LiteralControl
            Dim ctrl As LiteralControl = New LiteralControl(vbCrLf &
                "                    ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 20513, 22, True})
            Return ctrl
        End Function
    End Class
End Namespace
