Option Strict On
Option Explicit On

Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace ASP
Partial Public Class renvarel_contacts_aspx
    Inherits Global.RENVAREL_Contacts

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtbFirstName() As TextBox
        Dim ctrl As TextBox = New TextBox()
        Me.txtbFirstName = ctrl
        ctrl.ApplyStyleSheetSkin(CType(Me, Page))
        ctrl.ID = "txtbFirstName"
        ctrl.Width = New Unit(200.0R, UnitType.Pixel)
        ctrl.MaxLength = 30
        ctrl.CssClass = "ValroRixTextBox"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 6600, 112, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control25() As LiteralControl
        Dim ctrl As LiteralControl = New LiteralControl("&nbsp;" & vbCrLf & "                                        ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 6712, 48, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlchkbFirstNameSoundex() As CheckBox
        Dim ctrl As CheckBox = New CheckBox()
        Me.chkbFirstNameSoundex = ctrl
        ctrl.ApplyStyleSheetSkin(CType(Me, Page))
        ctrl.ID = "chkbFirstNameSoundex"
        ctrl.Text = "Phonetic"
        ctrl.CssClass = "ValroRixText"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 6760, 149, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control26() As LiteralControl
        Dim ctrl As LiteralControl = New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                                <tr>" & vbCrLf & "                                    <td class=""ValroRixText"" width=""10%"" align=""right"" nowrap=""nowrap"">" & vbCrLf & "                                        Last Name" & vbCrLf & "                                    </td>" & vbCrLf & "                                    <td width=""30%"">" & vbCrLf & "                                        ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 6909, 412, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtbLastName() As TextBox
        Dim ctrl As TextBox = New TextBox()
        Me.txtbLastName = ctrl
        ctrl.ApplyStyleSheetSkin(CType(Me, Page))
        ctrl.ID = "txtbLastName"
        ctrl.Width = New Unit(200.0R, UnitType.Pixel)
        ctrl.MaxLength = 30
        ctrl.CssClass = "ValroRixTextBox"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 7321, 111, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control27() As LiteralControl
        Dim ctrl As LiteralControl = New LiteralControl("&nbsp;" & vbCrLf & "                                        ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 7432, 48, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlchkbLastNameSoundex() As CheckBox
        Dim ctrl As CheckBox = New CheckBox()
        Me.chkbLastNameSoundex = ctrl
        ctrl.ApplyStyleSheetSkin(CType(Me, Page))
        ctrl.ID = "chkbLastNameSoundex"
        ctrl.Text = "Phonetic"
        ctrl.CssClass = "ValroRixText"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 7480, 148, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control28() As LiteralControl
        Dim ctrl As LiteralControl = New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                                <tr>" & vbCrLf & "                                    <td class=""ValroRixText"" align=""right"">" & vbCrLf & "                                        Company Name" & vbCrLf & "                                    </td>" & vbCrLf & "                                    <td nowrap=""nowrap"">" & vbCrLf & "                                        ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 7628, 391, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtbCompanyName() As TextBox
        Dim ctrl As TextBox = New TextBox()
        Me.txtbCompanyName = ctrl
        ctrl.ApplyStyleSheetSkin(CType(Me, Page))
        ctrl.ID = "txtbCompanyName"
        ctrl.Width = New Unit(200.0R, UnitType.Pixel)
        ctrl.MaxLength = 100
        ctrl.CssClass = "ValroRixTextBox"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 8019, 115, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control29() As LiteralControl
        Dim ctrl As LiteralControl = New LiteralControl("&nbsp;" & vbCrLf & "                                        ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 8134, 48, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlchkbCompanyNameSoundex() As CheckBox
        Dim ctrl As CheckBox = New CheckBox()
        Me.chkbCompanyNameSoundex = ctrl
        ctrl.ApplyStyleSheetSkin(CType(Me, Page))
        ctrl.ID = "chkbCompanyNameSoundex"
        ctrl.CssClass = "ValroRixText"
        ctrl.Text = "Phonetic"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 8182, 151, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control30() As LiteralControl
        Dim ctrl As LiteralControl = New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                                <tr>" & vbCrLf & "                                    <td align=""right"" class=""ValroRixText"" nowrap=""nowrap"">" & vbCrLf & "                                        Display Name" & vbCrLf & "                                    </td>" & vbCrLf & "                                    <td>" & vbCrLf & "                                        ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 8333, 391, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlTxtDisplayName() As TextBox
        Dim ctrl As TextBox = New TextBox()
        Me.TxtDisplayName = ctrl
        ctrl.ApplyStyleSheetSkin(CType(Me, Page))
        ctrl.ID = "TxtDisplayName"
        ctrl.CssClass = "ValroRixTextBox"
        ctrl.MaxLength = 100
        ctrl.Width = New Unit(300.0R, UnitType.Pixel)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 8724, 159, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control31() As LiteralControl
        Dim ctrl As LiteralControl = New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                                <tr>" & vbCrLf & "                                    <td align=""right"" class=""ValroRixText"">" & vbCrLf & "                                        Phone#'s" & vbCrLf & "                                    </td>" & vbCrLf & "                                    <td>" & vbCrLf & "                                        ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 8883, 371, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlTxtAllPhoneNumber() As TextBox
        Dim ctrl As TextBox = New TextBox()
        Me.TxtAllPhoneNumber = ctrl
        ctrl.ApplyStyleSheetSkin(CType(Me, Page))
        ctrl.ID = "TxtAllPhoneNumber"
        ctrl.CssClass = "ValroRixTextBox"
        ctrl.MaxLength = 50
        ctrl.Width = New Unit(300.0R, UnitType.Pixel)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 9254, 161, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control32() As LiteralControl
        Dim ctrl As LiteralControl = New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                                <tr>" & vbCrLf & "                                    <td class=""ValroRixText"" align=""right"">" & vbCrLf & "                                        Contact Type" & vbCrLf & "                                    </td>" & vbCrLf & "                                    <td>" & vbCrLf & "                                        ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 9415, 375, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlddContactType() As DropDownList
        Dim ctrl As DropDownList = New DropDownList()
        Me.ddContactType = ctrl
        ctrl.ApplyStyleSheetSkin(CType(Me, Page))
        ctrl.ID = "ddContactType"
        ctrl.Width = New Unit(300.0R, UnitType.Pixel)
        ctrl.CssClass = "ValroRixTextBox"
        ctrl.DataSourceID = "SqlContactType"
        ctrl.DataTextField = "Description"
        ctrl.DataValueField = "Code"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 9790, 276, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control33() As LiteralControl
        Dim ctrl As LiteralControl = New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                                <tr>" & vbCrLf & "                                    <td class=""ValroRixText"" align=""right"">" & vbCrLf & "                                        Rep./Assign" & vbCrLf & "                                    </td>" & vbCrLf & "                                    <td>" & vbCrLf & "                                        ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 10066, 374, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlddAssignedTo() As DropDownList
        Dim ctrl As DropDownList = New DropDownList()
        Me.ddAssignedTo = ctrl
        ctrl.ApplyStyleSheetSkin(CType(Me, Page))
        ctrl.ID = "ddAssignedTo"
        ctrl.Width = New Unit(300.0R, UnitType.Pixel)
        ctrl.CssClass = "ValroRixTextBox"
        ctrl.DataSourceID = "SqlAssignedTo"
        ctrl.DataTextField = "FullName"
        ctrl.DataValueField = "UserID"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 10440, 273, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control34() As LiteralControl
        Dim ctrl As LiteralControl = New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                                <tr>" & vbCrLf & "                                    <td align=""right"" class=""ValroRixText"" nowrap=""nowrap"">" & vbCrLf & "                                        Source" & vbCrLf & "                                    </td>" & vbCrLf & "                                    <td>" & vbCrLf & "                                        ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 10713, 385, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlddSource() As DropDownList
        Dim ctrl As DropDownList = New DropDownList()
        Me.ddSource = ctrl
        ctrl.ApplyStyleSheetSkin(CType(Me, Page))
        ctrl.ID = "ddSource"
        ctrl.Width = New Unit(300.0R, UnitType.Pixel)
        ctrl.CssClass = "ValroRixTextBox"
        ctrl.DataSourceID = "SqlSource"
        ctrl.DataTextField = "Description"
        ctrl.DataValueField = "Code"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 11098, 264, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control35() As LiteralControl
        Dim ctrl As LiteralControl = New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                                <tr>" & vbCrLf & "                                    <td align=""right"" class=""ValroRixText"" nowrap=""nowrap"">" & vbCrLf & "                                        Category / Group" & vbCrLf & "                                    </td>" & vbCrLf & "                                    <td>" & vbCrLf & "                                        ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 11362, 395, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlddlCategoryCode() As DropDownList
        Dim ctrl As DropDownList = New DropDownList()
        Me.ddlCategoryCode = ctrl
        ctrl.ApplyStyleSheetSkin(CType(Me, Page))
        ctrl.ID = "ddlCategoryCode"
        ctrl.Width = New Unit(300.0R, UnitType.Pixel)
        ctrl.CssClass = "ValroRixTextBox"
        ctrl.DataSourceID = "SqlCatCode"
        ctrl.DataTextField = "Description"
        ctrl.DataValueField = "Code"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 11757, 272, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control36() As LiteralControl
        Dim ctrl As LiteralControl = New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                                <tr>" & vbCrLf & "                                    <td align=""right"" class=""ValroRixText"" nowrap=""nowrap"">" & vbCrLf & "                                        Email Address" & vbCrLf & "                                    </td>" & vbCrLf & "                                    <td>" & vbCrLf & "                                        ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 12029, 392, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtbEmailAddress() As TextBox
        Dim ctrl As TextBox = New TextBox()
        Me.txtbEmailAddress = ctrl
        ctrl.ApplyStyleSheetSkin(CType(Me, Page))
        ctrl.ID = "txtbEmailAddress"
        ctrl.CssClass = "ValroRixTextBox"
        ctrl.MaxLength = 100
        ctrl.Width = New Unit(300.0R, UnitType.Pixel)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 12421, 161, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control37() As LiteralControl
        Dim ctrl As LiteralControl = New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                                <tr>" & vbCrLf & "                                    <td align=""right"" class=""ValroRixText"">" & vbCrLf & "                                        Address Line" & vbCrLf & "                                    </td>" & vbCrLf & "                                    <td>" & vbCrLf & "                                        ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 12582, 375, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtbAddressLine1() As TextBox
        Dim ctrl As TextBox = New TextBox()
        Me.txtbAddressLine1 = ctrl
        ctrl.ApplyStyleSheetSkin(CType(Me, Page))
        ctrl.ID = "txtbAddressLine1"
        ctrl.CssClass = "ValroRixTextBox"
        ctrl.MaxLength = 50
        ctrl.Width = New Unit(300.0R, UnitType.Pixel)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 12957, 160, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control38() As LiteralControl
        Dim ctrl As LiteralControl = New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                                <tr>" & vbCrLf & "                                    <td align=""right"" class=""ValroRixText"" nowrap=""nowrap"">" & vbCrLf & "                                        State" & vbCrLf & "                                    </td>" & vbCrLf & "                                    <td>" & vbCrLf & "                                        ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 13117, 384, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlTxtState() As TextBox
        Dim ctrl As TextBox = New TextBox()
        Me.TxtState = ctrl
        ctrl.ApplyStyleSheetSkin(CType(Me, Page))
        ctrl.ID = "TxtState"
        ctrl.CssClass = "ValroRixTextBox"
        ctrl.MaxLength = 100
        ctrl.Width = New Unit(300.0R, UnitType.Pixel)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 13501, 153, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control39() As LiteralControl
        Dim ctrl As LiteralControl = New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                                <tr>" & vbCrLf & "                                    <td align=""right"" class=""ValroRixText"">" & vbCrLf & "                                        Zip" & vbCrLf & "                                    </td>" & vbCrLf & "                                    <td>" & vbCrLf & "                                        ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 13654, 366, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlTxtZip() As TextBox
        Dim ctrl As TextBox = New TextBox()
        Me.TxtZip = ctrl
        ctrl.ApplyStyleSheetSkin(CType(Me, Page))
        ctrl.ID = "TxtZip"
        ctrl.CssClass = "ValroRixTextBox"
        ctrl.MaxLength = 50
        ctrl.Width = New Unit(300.0R, UnitType.Pixel)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 14020, 105, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control40() As LiteralControl
        Dim ctrl As LiteralControl = New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                                <tr>" & vbCrLf & "                                    <td align=""right"" class=""ValroRixText"" nowrap=""nowrap"">" & vbCrLf & "                                        Remarks" & vbCrLf & "                                    </td>" & vbCrLf & "                                    <td>" & vbCrLf & "                                        ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 14125, 386, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlTxtRemarks() As TextBox
        Dim ctrl As TextBox = New TextBox()
        Me.TxtRemarks = ctrl
        ctrl.ApplyStyleSheetSkin(CType(Me, Page))
        ctrl.ID = "TxtRemarks"
        ctrl.CssClass = "ValroRixTextBox"
        ctrl.MaxLength = 100
        ctrl.Width = New Unit(300.0R, UnitType.Pixel)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 14511, 155, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control41() As LiteralControl
        Dim ctrl As LiteralControl = New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                                <tr>" & vbCrLf & "                                    <td align=""right"" class=""ValroRixText"">" & vbCrLf & "                                        Notes" & vbCrLf & "                                    </td>" & vbCrLf & "                                    <td>" & vbCrLf & "                                        ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 14666, 368, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlTxtNotes() As TextBox
        Dim ctrl As TextBox = New TextBox()
        Me.TxtNotes = ctrl
        ctrl.ApplyStyleSheetSkin(CType(Me, Page))
        ctrl.ID = "TxtNotes"
        ctrl.CssClass = "ValroRixTextBox"
        ctrl.MaxLength = 100
        ctrl.Width = New Unit(300.0R, UnitType.Pixel)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 15034, 153, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control42() As LiteralControl
        Dim ctrl As LiteralControl = New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                                <tr>" & vbCrLf & "                                    <td align=""right"" class=""ValroRixText"" nowrap=""nowrap"">" & vbCrLf & "                                        Product Ordered" & vbCrLf & "                                    </td>" & vbCrLf & "                                    <td>" & vbCrLf & "                                        ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 15187, 394, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control43() As LiteralControl
        Dim ctrl As LiteralControl = New LiteralControl(vbCrLf & "                                        ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 15632, 42, True})
        Return ctrl
    End Function

End Class
End Namespace
