Option Strict On
Option Explicit On


Namespace ASP
Partial Public Class renvarel_contactassociates_aspx
    Inherits Global.RENVAREL_ContactAssociates

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlpnlBasicSearch() As Global.System.Web.UI.WebControls.Panel
        Dim __ctrl As Global.System.Web.UI.WebControls.Panel
        __ctrl = New Global.System.Web.UI.WebControls.Panel
        Me.pnlBasicSearch = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "pnlBasicSearch"
        Dim __parser As System.Web.UI.IParserAccessor = CType(__ctrl, System.Web.UI.IParserAccessor)
        Dim LiteralControl1 As Global.System.Web.UI.LiteralControl
        LiteralControl1 = Me.__BuildControl__control20
        __parser.AddParsedSubObject(LiteralControl1)
        Dim lblErrors As Global.System.Web.UI.WebControls.Label
        lblErrors = Me.__BuildControllblErrors
        __parser.AddParsedSubObject(lblErrors)
        Dim LiteralControl2 As Global.System.Web.UI.LiteralControl
        LiteralControl2 = Me.__BuildControl__control22
        __parser.AddParsedSubObject(LiteralControl2)
        Dim txtbContactID As Global.System.Web.UI.WebControls.TextBox
        txtbContactID = Me.__BuildControltxtbContactID
        __parser.AddParsedSubObject(txtbContactID)
        Dim LiteralControl3 As Global.System.Web.UI.LiteralControl
        LiteralControl3 = Me.__BuildControl__control23
        __parser.AddParsedSubObject(LiteralControl3)
        Dim txtbAssociateID As Global.System.Web.UI.WebControls.TextBox
        txtbAssociateID = Me.__BuildControltxtbAssociateID
        __parser.AddParsedSubObject(txtbAssociateID)
        Dim LiteralControl4 As Global.System.Web.UI.LiteralControl
        LiteralControl4 = Me.__BuildControl__control24
        __parser.AddParsedSubObject(LiteralControl4)
        Dim txtbFirstName As Global.System.Web.UI.WebControls.TextBox
        txtbFirstName = Me.__BuildControltxtbFirstName
        __parser.AddParsedSubObject(txtbFirstName)
        Dim LiteralControl5 As Global.System.Web.UI.LiteralControl
        LiteralControl5 = Me.__BuildControl__control25
        __parser.AddParsedSubObject(LiteralControl5)
        Dim chkbFirstNameSoundex As Global.System.Web.UI.WebControls.CheckBox
        chkbFirstNameSoundex = Me.__BuildControlchkbFirstNameSoundex
        __parser.AddParsedSubObject(chkbFirstNameSoundex)
        Dim LiteralControl6 As Global.System.Web.UI.LiteralControl
        LiteralControl6 = Me.__BuildControl__control26
        __parser.AddParsedSubObject(LiteralControl6)
        Dim txtbLastName As Global.System.Web.UI.WebControls.TextBox
        txtbLastName = Me.__BuildControltxtbLastName
        __parser.AddParsedSubObject(txtbLastName)
        Dim LiteralControl7 As Global.System.Web.UI.LiteralControl
        LiteralControl7 = Me.__BuildControl__control27
        __parser.AddParsedSubObject(LiteralControl7)
        Dim chkbLastNameSoundex As Global.System.Web.UI.WebControls.CheckBox
        chkbLastNameSoundex = Me.__BuildControlchkbLastNameSoundex
        __parser.AddParsedSubObject(chkbLastNameSoundex)
        Dim LiteralControl8 As Global.System.Web.UI.LiteralControl
        LiteralControl8 = Me.__BuildControl__control28
        __parser.AddParsedSubObject(LiteralControl8)
        Dim txtbCompanyName As Global.System.Web.UI.WebControls.TextBox
        txtbCompanyName = Me.__BuildControltxtbCompanyName
        __parser.AddParsedSubObject(txtbCompanyName)
        Dim LiteralControl9 As Global.System.Web.UI.LiteralControl
        LiteralControl9 = Me.__BuildControl__control29
        __parser.AddParsedSubObject(LiteralControl9)
        Dim chkbCompanyNameSoundex As Global.System.Web.UI.WebControls.CheckBox
        chkbCompanyNameSoundex = Me.__BuildControlchkbCompanyNameSoundex
        __parser.AddParsedSubObject(chkbCompanyNameSoundex)
        Dim LiteralControl10 As Global.System.Web.UI.LiteralControl
        LiteralControl10 = Me.__BuildControl__control30
        __parser.AddParsedSubObject(LiteralControl10)
        Dim TxtDisplayName As Global.System.Web.UI.WebControls.TextBox
        TxtDisplayName = Me.__BuildControlTxtDisplayName
        __parser.AddParsedSubObject(TxtDisplayName)
        Dim LiteralControl11 As Global.System.Web.UI.LiteralControl
        LiteralControl11 = Me.__BuildControl__control31
        __parser.AddParsedSubObject(LiteralControl11)
        Dim TxtAllPhoneNumber As Global.System.Web.UI.WebControls.TextBox
        TxtAllPhoneNumber = Me.__BuildControlTxtAllPhoneNumber
        __parser.AddParsedSubObject(TxtAllPhoneNumber)
        Dim LiteralControl12 As Global.System.Web.UI.LiteralControl
        LiteralControl12 = Me.__BuildControl__control32
        __parser.AddParsedSubObject(LiteralControl12)
        Dim ddAssociateType As Global.System.Web.UI.WebControls.DropDownList
        ddAssociateType = Me.__BuildControlddAssociateType
        __parser.AddParsedSubObject(ddAssociateType)
        Dim LiteralControl13 As Global.System.Web.UI.LiteralControl
        LiteralControl13 = Me.__BuildControl__control33
        __parser.AddParsedSubObject(LiteralControl13)
        Dim txtbEmailAddress As Global.System.Web.UI.WebControls.TextBox
        txtbEmailAddress = Me.__BuildControltxtbEmailAddress
        __parser.AddParsedSubObject(txtbEmailAddress)
        Dim LiteralControl14 As Global.System.Web.UI.LiteralControl
        LiteralControl14 = Me.__BuildControl__control34
        __parser.AddParsedSubObject(LiteralControl14)
        Dim txtbAddressLine1 As Global.System.Web.UI.WebControls.TextBox
        txtbAddressLine1 = Me.__BuildControltxtbAddressLine1
        __parser.AddParsedSubObject(txtbAddressLine1)
        Dim LiteralControl15 As Global.System.Web.UI.LiteralControl
        LiteralControl15 = Me.__BuildControl__control35
        __parser.AddParsedSubObject(LiteralControl15)
        Dim TxtState As Global.System.Web.UI.WebControls.TextBox
        TxtState = Me.__BuildControlTxtState
        __parser.AddParsedSubObject(TxtState)
        Dim LiteralControl16 As Global.System.Web.UI.LiteralControl
        LiteralControl16 = Me.__BuildControl__control36
        __parser.AddParsedSubObject(LiteralControl16)
        Dim TxtZip As Global.System.Web.UI.WebControls.TextBox
        TxtZip = Me.__BuildControlTxtZip
        __parser.AddParsedSubObject(TxtZip)
        Dim LiteralControl17 As Global.System.Web.UI.LiteralControl
        LiteralControl17 = Me.__BuildControl__control37
        __parser.AddParsedSubObject(LiteralControl17)
        Dim TxtRemarks As Global.System.Web.UI.WebControls.TextBox
        TxtRemarks = Me.__BuildControlTxtRemarks
        __parser.AddParsedSubObject(TxtRemarks)
        Dim LiteralControl18 As Global.System.Web.UI.LiteralControl
        LiteralControl18 = Me.__BuildControl__control38
        __parser.AddParsedSubObject(LiteralControl18)
        Dim TxtNotes As Global.System.Web.UI.WebControls.TextBox
        TxtNotes = Me.__BuildControlTxtNotes
        __parser.AddParsedSubObject(TxtNotes)
        Dim LiteralControl19 As Global.System.Web.UI.LiteralControl
        LiteralControl19 = Me.__BuildControl__control39
        __parser.AddParsedSubObject(LiteralControl19)
        Dim cmdSearchBasic As Global.System.Web.UI.WebControls.Button
        cmdSearchBasic = Me.__BuildControlcmdSearchBasic
        __parser.AddParsedSubObject(cmdSearchBasic)
        Dim LiteralControl20 As Global.System.Web.UI.LiteralControl
        LiteralControl20 = Me.__BuildControl__control40
        __parser.AddParsedSubObject(LiteralControl20)
        Dim cmdResetBasic As Global.System.Web.UI.WebControls.Button
        cmdResetBasic = Me.__BuildControlcmdResetBasic
        __parser.AddParsedSubObject(cmdResetBasic)
        Dim LiteralControl21 As Global.System.Web.UI.LiteralControl
        LiteralControl21 = Me.__BuildControl__control41
        __parser.AddParsedSubObject(LiteralControl21)
        Dim SqlContactType As Global.System.Web.UI.WebControls.SqlDataSource
        SqlContactType = Me.__BuildControlSqlContactType
        __parser.AddParsedSubObject(SqlContactType)
        Dim LiteralControl22 As Global.System.Web.UI.LiteralControl
        LiteralControl22 = Me.__BuildControl__control42
        __parser.AddParsedSubObject(LiteralControl22)
        Me.__PageInspector_SetTraceData(__ctrl, Nothing, 4865, 10242, False)
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control43() As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl
        __ctrl = New Global.System.Web.UI.LiteralControl(vbCrLf & "                    ")
        Me.__PageInspector_SetTraceData(__ctrl, Nothing, 15107, 22, True)
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlRadSlidingPane1() As Global.Telerik.Web.UI.RadSlidingPane
        Dim __ctrl As Global.Telerik.Web.UI.RadSlidingPane
        __ctrl = New Global.Telerik.Web.UI.RadSlidingPane
        Me.RadSlidingPane1 = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "RadSlidingPane1"
        __ctrl.Title = "Standard Search"
        __ctrl.Width = New Global.System.Web.UI.WebControls.Unit(400.0!, Global.System.Web.UI.WebControls.UnitType.Pixel)
        Dim __parser As System.Web.UI.IParserAccessor = CType(__ctrl, System.Web.UI.IParserAccessor)
        Dim LiteralControl1 As Global.System.Web.UI.LiteralControl
        LiteralControl1 = Me.__BuildControl__control19
        __parser.AddParsedSubObject(LiteralControl1)
        Dim pnlBasicSearch As Global.System.Web.UI.WebControls.Panel
        pnlBasicSearch = Me.__BuildControlpnlBasicSearch
        __parser.AddParsedSubObject(pnlBasicSearch)
        Dim LiteralControl2 As Global.System.Web.UI.LiteralControl
        LiteralControl2 = Me.__BuildControl__control43
        __parser.AddParsedSubObject(LiteralControl2)
        Me.__PageInspector_SetTraceData(__ctrl, Nothing, 4716, 10438, False)
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control44() As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl
        __ctrl = New Global.System.Web.UI.LiteralControl(vbCrLf & "                    ")
        Me.__PageInspector_SetTraceData(__ctrl, Nothing, 15154, 22, True)
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control45() As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl
        __ctrl = New Global.System.Web.UI.LiteralControl(vbCrLf & "                        ")
        Me.__PageInspector_SetTraceData(__ctrl, Nothing, 15299, 26, True)
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control46() As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl
        __ctrl = New Global.System.Web.UI.LiteralControl(vbCrLf & "                            <table cellspacing=""2"" cellpadding=""1"" border=""0"">" & vbCrLf & "                                <tr>" & vbCrLf & "                                    <td>" & vbCrLf & "                                    </td>" & vbCrLf & "                                    <td>" & vbCrLf & "                                        <b>Select a Named Search</b>" & vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                                <tr>" & vbCrLf & "                                    <td>" & vbCrLf & "                                    </td>" & vbCrLf & "                                    <td align=""right"" class=""ValroRixText"" nowrap=""nowrap"">" & vbCrLf & "                                        ")
        Me.__PageInspector_SetTraceData(__ctrl, Nothing, 15371, 652, True)
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlddlNamedSearch() As Global.System.Web.UI.WebControls.DropDownList
        Dim __ctrl As Global.System.Web.UI.WebControls.DropDownList
        __ctrl = New Global.System.Web.UI.WebControls.DropDownList
        Me.ddlNamedSearch = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "ddlNamedSearch"
        __ctrl.CssClass = "ValroRixTextBox"
        __ctrl.DataTextField = "QueryID"
        __ctrl.DataValueField = "RowID"
        __ctrl.DataSourceID = "SqlNamedSearch"
        __ctrl.Width = New Global.System.Web.UI.WebControls.Unit(100.0!, Global.System.Web.UI.WebControls.UnitType.Percentage)
        Me.__PageInspector_SetTraceData(__ctrl, Nothing, 16023, 273, False)
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control47() As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl
        __ctrl = New Global.System.Web.UI.LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                                <tr>" & vbCrLf & "                                    <td>" & vbCrLf & "                                    </td>" & vbCrLf & "                                    <td nowrap=""nowrap"">" & vbCrLf & "                                        ")
        Me.__PageInspector_SetTraceData(__ctrl, Nothing, 16296, 305, True)
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlcmdSearchNamed() As Global.System.Web.UI.WebControls.Button
        Dim __ctrl As Global.System.Web.UI.WebControls.Button
        __ctrl = New Global.System.Web.UI.WebControls.Button
        Me.cmdSearchNamed = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "cmdSearchNamed"
        __ctrl.Text = "Apply"
        __ctrl.CssClass = "ValroRixEditButton"
        __ctrl.ToolTip = "Apply Named Search"
        Me.__PageInspector_SetTraceData(__ctrl, Nothing, 16601, 163, False)
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control48() As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl
        __ctrl = New Global.System.Web.UI.LiteralControl("&nbsp;&nbsp;" & vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                            </table>" & vbCrLf & "                            ")
        Me.__PageInspector_SetTraceData(__ctrl, Nothing, 16764, 162, True)
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlSqlNamedSearch() As Global.System.Web.UI.WebControls.SqlDataSource
        Dim __ctrl As Global.System.Web.UI.WebControls.SqlDataSource
        __ctrl = New Global.System.Web.UI.WebControls.SqlDataSource
        Me.SqlNamedSearch = __ctrl
        __ctrl.ID = "SqlNamedSearch"
        Me.__PageInspector_SetTraceData(__ctrl, Nothing, 16926, 74, False)
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control49() As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl
        __ctrl = New Global.System.Web.UI.LiteralControl(vbCrLf & "                        ")
        Me.__PageInspector_SetTraceData(__ctrl, Nothing, 17000, 26, True)
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlpnlNamedSearch() As Global.System.Web.UI.WebControls.Panel
        Dim __ctrl As Global.System.Web.UI.WebControls.Panel
        __ctrl = New Global.System.Web.UI.WebControls.Panel
        Me.pnlNamedSearch = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "pnlNamedSearch"
        Dim __parser As System.Web.UI.IParserAccessor = CType(__ctrl, System.Web.UI.IParserAccessor)
        Dim LiteralControl1 As Global.System.Web.UI.LiteralControl
        LiteralControl1 = Me.__BuildControl__control46
        __parser.AddParsedSubObject(LiteralControl1)
        Dim ddlNamedSearch As Global.System.Web.UI.WebControls.DropDownList
        ddlNamedSearch = Me.__BuildControlddlNamedSearch
        __parser.AddParsedSubObject(ddlNamedSearch)
        Dim LiteralControl2 As Global.System.Web.UI.LiteralControl
        LiteralControl2 = Me.__BuildControl__control47
        __parser.AddParsedSubObject(LiteralControl2)
        Dim cmdSearchNamed As Global.System.Web.UI.WebControls.Button
        cmdSearchNamed = Me.__BuildControlcmdSearchNamed
        __parser.AddParsedSubObject(cmdSearchNamed)
        Dim LiteralControl3 As Global.System.Web.UI.LiteralControl
        LiteralControl3 = Me.__BuildControl__control48
        __parser.AddParsedSubObject(LiteralControl3)
        Dim SqlNamedSearch As Global.System.Web.UI.WebControls.SqlDataSource
        SqlNamedSearch = Me.__BuildControlSqlNamedSearch
        __parser.AddParsedSubObject(SqlNamedSearch)
        Dim LiteralControl4 As Global.System.Web.UI.LiteralControl
        LiteralControl4 = Me.__BuildControl__control49
        __parser.AddParsedSubObject(LiteralControl4)
        Me.__PageInspector_SetTraceData(__ctrl, Nothing, 15325, 1713, False)
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control50() As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl
        __ctrl = New Global.System.Web.UI.LiteralControl(vbCrLf & "                    ")
        Me.__PageInspector_SetTraceData(__ctrl, Nothing, 17038, 22, True)
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlRadSlidingPane2() As Global.Telerik.Web.UI.RadSlidingPane
        Dim __ctrl As Global.Telerik.Web.UI.RadSlidingPane
        __ctrl = New Global.Telerik.Web.UI.RadSlidingPane
        Me.RadSlidingPane2 = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "RadSlidingPane2"
        __ctrl.Title = "Advanced Search"
        __ctrl.Width = New Global.System.Web.UI.WebControls.Unit(400.0!, Global.System.Web.UI.WebControls.UnitType.Pixel)
        Dim __parser As System.Web.UI.IParserAccessor = CType(__ctrl, System.Web.UI.IParserAccessor)
        Dim LiteralControl1 As Global.System.Web.UI.LiteralControl
        LiteralControl1 = Me.__BuildControl__control45
        __parser.AddParsedSubObject(LiteralControl1)
        Dim pnlNamedSearch As Global.System.Web.UI.WebControls.Panel
        pnlNamedSearch = Me.__BuildControlpnlNamedSearch
        __parser.AddParsedSubObject(pnlNamedSearch)
        Dim LiteralControl2 As Global.System.Web.UI.LiteralControl
        LiteralControl2 = Me.__BuildControl__control50
        __parser.AddParsedSubObject(LiteralControl2)
        Me.__PageInspector_SetTraceData(__ctrl, Nothing, 15176, 1909, False)
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control51() As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl
        __ctrl = New Global.System.Web.UI.LiteralControl(vbCrLf & "                ")
        Me.__PageInspector_SetTraceData(__ctrl, Nothing, 17085, 18, True)
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlRadSlidingZone1() As Global.Telerik.Web.UI.RadSlidingZone
        Dim __ctrl As Global.Telerik.Web.UI.RadSlidingZone
        __ctrl = New Global.Telerik.Web.UI.RadSlidingZone
        Me.RadSlidingZone1 = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "RadSlidingZone1"
        __ctrl.ClickToOpen = True
        Dim __parser As System.Web.UI.IParserAccessor = CType(__ctrl, System.Web.UI.IParserAccessor)
        Dim LiteralControl1 As Global.System.Web.UI.LiteralControl
        LiteralControl1 = Me.__BuildControl__control18
        __parser.AddParsedSubObject(LiteralControl1)
        Dim RadSlidingPane1 As Global.Telerik.Web.UI.RadSlidingPane
        RadSlidingPane1 = Me.__BuildControlRadSlidingPane1
        __parser.AddParsedSubObject(RadSlidingPane1)
        Dim LiteralControl2 As Global.System.Web.UI.LiteralControl
        LiteralControl2 = Me.__BuildControl__control44
        __parser.AddParsedSubObject(LiteralControl2)
        Dim RadSlidingPane2 As Global.Telerik.Web.UI.RadSlidingPane
        RadSlidingPane2 = Me.__BuildControlRadSlidingPane2
        __parser.AddParsedSubObject(RadSlidingPane2)
        Dim LiteralControl3 As Global.System.Web.UI.LiteralControl
        LiteralControl3 = Me.__BuildControl__control51
        __parser.AddParsedSubObject(LiteralControl3)
        Me.__PageInspector_SetTraceData(__ctrl, Nothing, 4615, 12513, False)
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control52() As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl
        __ctrl = New Global.System.Web.UI.LiteralControl(vbCrLf & "            ")
        Me.__PageInspector_SetTraceData(__ctrl, Nothing, 17128, 14, True)
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlRadPane1() As Global.Telerik.Web.UI.RadPane
        Dim __ctrl As Global.Telerik.Web.UI.RadPane
        __ctrl = New Global.Telerik.Web.UI.RadPane
        Me.RadPane1 = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "RadPane1"
        __ctrl.Width = New Global.System.Web.UI.WebControls.Unit(25.0!, Global.System.Web.UI.WebControls.UnitType.Pixel)
        Dim __parser As System.Web.UI.IParserAccessor = CType(__ctrl, System.Web.UI.IParserAccessor)
        Dim LiteralControl1 As Global.System.Web.UI.LiteralControl
        LiteralControl1 = Me.__BuildControl__control17
        __parser.AddParsedSubObject(LiteralControl1)
        Dim RadSlidingZone1 As Global.Telerik.Web.UI.RadSlidingZone
        RadSlidingZone1 = Me.__BuildControlRadSlidingZone1
        __parser.AddParsedSubObject(RadSlidingZone1)
        Dim LiteralControl2 As Global.System.Web.UI.LiteralControl
        LiteralControl2 = Me.__BuildControl__control52
        __parser.AddParsedSubObject(LiteralControl2)
        Me.__PageInspector_SetTraceData(__ctrl, Nothing, 4538, 12622, False)
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control53() As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl
        __ctrl = New Global.System.Web.UI.LiteralControl(vbCrLf & "            ")
        Me.__PageInspector_SetTraceData(__ctrl, Nothing, 17160, 14, True)
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control54() As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl
        __ctrl = New Global.System.Web.UI.LiteralControl(vbCrLf & "                ")
        Me.__PageInspector_SetTraceData(__ctrl, Nothing, 17237, 18, True)
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control55(ByVal __ctrl As Global.Telerik.Web.UI.GridGroupingSettings)
        __ctrl.CaseSensitive = False
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control58() As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl
        __ctrl = New Global.System.Web.UI.LiteralControl(vbCrLf & "                            <div style=""padding:5px;"">" & vbCrLf & "                                ")
        __ctrl.TemplateControl = Me
        Me.__PageInspector_SetTraceData(__ctrl, Nothing, 17990, 90, True)
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control60(ByVal __ctrl As Global.Telerik.Web.UI.RadButtonIcon)
        __ctrl.PrimaryIconUrl = "~/IMAGES/RENVAREL/document_add_16x16.png"
        __ctrl.PrimaryIconHeight = New Global.System.Web.UI.WebControls.Unit(25.0!, Global.System.Web.UI.WebControls.UnitType.Pixel)
        __ctrl.PrimaryIconWidth = New Global.System.Web.UI.WebControls.Unit(25.0!, Global.System.Web.UI.WebControls.UnitType.Pixel)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control59() As Global.Telerik.Web.UI.RadButton
        Dim __ctrl As Global.Telerik.Web.UI.RadButton
        __ctrl = New Global.Telerik.Web.UI.RadButton
        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "cmdNew"
        __ctrl.CommandName = "New"
        __ctrl.Text = "Add a New Associate"
        __ctrl.ToolTip = "Add a New Associate"
        Me.__BuildControl__control60(__ctrl.Icon)
        Me.__PageInspector_SetTraceData(__ctrl, Nothing, 18080, 323, False)
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control61() As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl
        __ctrl = New Global.System.Web.UI.LiteralControl("&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;" & vbCrLf & "                                ")
        __ctrl.TemplateControl = Me
        Me.__PageInspector_SetTraceData(__ctrl, Nothing, 18403, 82, True)
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control63(ByVal __ctrl As Global.Telerik.Web.UI.RadButtonIcon)
        __ctrl.PrimaryIconUrl = "~/IMAGES/RENVAREL/export_excel_16x16.png"
        __ctrl.PrimaryIconHeight = New Global.System.Web.UI.WebControls.Unit(25.0!, Global.System.Web.UI.WebControls.UnitType.Pixel)
        __ctrl.PrimaryIconWidth = New Global.System.Web.UI.WebControls.Unit(25.0!, Global.System.Web.UI.WebControls.UnitType.Pixel)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control62() As Global.Telerik.Web.UI.RadButton
        Dim __ctrl As Global.Telerik.Web.UI.RadButton
        __ctrl = New Global.Telerik.Web.UI.RadButton
        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "cmdExportExcel"
        __ctrl.CommandName = "ExportExcel"
        __ctrl.Text = "Export to Excel"
        __ctrl.ToolTip = "Export to Excel"
        Me.__BuildControl__control63(__ctrl.Icon)
        Me.__PageInspector_SetTraceData(__ctrl, Nothing, 18485, 331, False)
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control64() As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl
        __ctrl = New Global.System.Web.UI.LiteralControl("&nbsp;&nbsp;&nbsp;&nbsp;" & vbCrLf & "                                ")
        __ctrl.TemplateControl = Me
        Me.__PageInspector_SetTraceData(__ctrl, Nothing, 18816, 58, True)
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control66(ByVal __ctrl As Global.Telerik.Web.UI.RadButtonIcon)
        __ctrl.PrimaryIconUrl = "~/IMAGES/RENVAREL/export_acrobat_16x16.png"
        __ctrl.PrimaryIconHeight = New Global.System.Web.UI.WebControls.Unit(25.0!, Global.System.Web.UI.WebControls.UnitType.Pixel)
        __ctrl.PrimaryIconWidth = New Global.System.Web.UI.WebControls.Unit(25.0!, Global.System.Web.UI.WebControls.UnitType.Pixel)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control65() As Global.Telerik.Web.UI.RadButton
        Dim __ctrl As Global.Telerik.Web.UI.RadButton
        __ctrl = New Global.Telerik.Web.UI.RadButton
        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "cmdExportPDF"
        __ctrl.CommandName = "ExportPDF"
        __ctrl.Text = "Export to PDF"
        __ctrl.ToolTip = "Export to PDF"
        Me.__BuildControl__control66(__ctrl.Icon)
        Me.__PageInspector_SetTraceData(__ctrl, Nothing, 18874, 325, False)
        Return __ctrl
    End Function

End Class
End Namespace
