Namespace ASP
Partial Public Class renvarel_contacts_aspx
    Inherits Global.RENVAREL_Contacts

    '''<summary>
    '''__BuildControl__control133 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control133() As Telerik.Web.UI.GridBoundColumn
        Dim ctrl As Telerik.Web.UI.GridBoundColumn
        ctrl = New Telerik.Web.UI.GridBoundColumn()
        ctrl.DataField = "AssignedTo"
        ctrl.FilterControlAltText = "Filter AssignedTo column"
        ctrl.HtmlEncode = true
        ctrl.HeaderText = "Assigned To"
        ctrl.SortExpression = "AssignedTo"
        ctrl.UniqueName = "AssignedTo"
        ctrl.HeaderStyle.Width = New System.Web.UI.WebControls.Unit(125.0R, System.Web.UI.WebControls.UnitType.[Pixel])
        Me.__BuildControl__control134(ctrl.ItemStyle)
        Return ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub __BuildControl__control136(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)
        __ctrl.Wrap = false
    End Sub


    '''<summary>
    '''__BuildControl__control135 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control135() As Telerik.Web.UI.GridBoundColumn
        Dim ctrl As Telerik.Web.UI.GridBoundColumn
        ctrl = New Telerik.Web.UI.GridBoundColumn()
        ctrl.DataField = "ContactSalesRep"
        ctrl.FilterControlAltText = "Filter ContactSalesRep column"
        ctrl.HtmlEncode = true
        ctrl.HeaderText = "Sales Rep."
        ctrl.SortExpression = "ContactSalesRep"
        ctrl.UniqueName = "ContactSalesRep"
        ctrl.HeaderStyle.Width = New System.Web.UI.WebControls.Unit(125.0R, System.Web.UI.WebControls.UnitType.[Pixel])
        Me.__BuildControl__control136(ctrl.ItemStyle)
        Return ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub __BuildControl__control138(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)
        __ctrl.Wrap = false
    End Sub


    '''<summary>
    '''__BuildControl__control137 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control137() As Telerik.Web.UI.GridBoundColumn
        Dim ctrl As Telerik.Web.UI.GridBoundColumn
        ctrl = New Telerik.Web.UI.GridBoundColumn()
        ctrl.DataField = "ContactSource"
        ctrl.FilterControlAltText = "Filter ContactSource column"
        ctrl.HtmlEncode = true
        ctrl.HeaderText = "Contact Source"
        ctrl.SortExpression = "ContactSource"
        ctrl.UniqueName = "ContactSource"
        ctrl.HeaderStyle.Width = New System.Web.UI.WebControls.Unit(125.0R, System.Web.UI.WebControls.UnitType.[Pixel])
        Me.__BuildControl__control138(ctrl.ItemStyle)
        Return ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub __BuildControl__control140(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)
        __ctrl.Wrap = false
    End Sub


    '''<summary>
    '''__BuildControl__control139 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control139() As Telerik.Web.UI.GridBoundColumn
        Dim ctrl As Telerik.Web.UI.GridBoundColumn
        ctrl = New Telerik.Web.UI.GridBoundColumn()
        ctrl.DataField = "AddressLine1"
        ctrl.FilterControlAltText = "Filter AddressLine1 column"
        ctrl.HtmlEncode = true
        ctrl.HeaderText = "Address Line 1"
        ctrl.SortExpression = "AddressLine1"
        ctrl.UniqueName = "AddressLine1"
        ctrl.HeaderStyle.Width = New System.Web.UI.WebControls.Unit(300.0R, System.Web.UI.WebControls.UnitType.[Pixel])
        Me.__BuildControl__control140(ctrl.ItemStyle)
        Return ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub __BuildControl__control142(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)
        __ctrl.Wrap = false
    End Sub


    '''<summary>
    '''__BuildControl__control141 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control141() As Telerik.Web.UI.GridBoundColumn
        Dim ctrl As Telerik.Web.UI.GridBoundColumn
        ctrl = New Telerik.Web.UI.GridBoundColumn()
        ctrl.DataField = "AddressLine2"
        ctrl.FilterControlAltText = "Filter AddressLine2 column"
        ctrl.HtmlEncode = true
        ctrl.HeaderText = "Address Line 2"
        ctrl.SortExpression = "AddressLine2"
        ctrl.UniqueName = "AddressLine2"
        ctrl.HeaderStyle.Width = New System.Web.UI.WebControls.Unit(125.0R, System.Web.UI.WebControls.UnitType.[Pixel])
        Me.__BuildControl__control142(ctrl.ItemStyle)
        Return ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub __BuildControl__control144(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)
        __ctrl.Wrap = false
    End Sub


    '''<summary>
    '''__BuildControl__control143 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control143() As Telerik.Web.UI.GridBoundColumn
        Dim ctrl As Telerik.Web.UI.GridBoundColumn
        ctrl = New Telerik.Web.UI.GridBoundColumn()
        ctrl.DataField = "City"
        ctrl.FilterControlAltText = "Filter City column"
        ctrl.HtmlEncode = true
        ctrl.HeaderText = "City"
        ctrl.SortExpression = "City"
        ctrl.UniqueName = "City"
        ctrl.HeaderStyle.Width = New System.Web.UI.WebControls.Unit(125.0R, System.Web.UI.WebControls.UnitType.[Pixel])
        Me.__BuildControl__control144(ctrl.ItemStyle)
        Return ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub __BuildControl__control146(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)
        __ctrl.Wrap = false
    End Sub


    '''<summary>
    '''__BuildControl__control145 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control145() As Telerik.Web.UI.GridBoundColumn
        Dim ctrl As Telerik.Web.UI.GridBoundColumn
        ctrl = New Telerik.Web.UI.GridBoundColumn()
        ctrl.DataField = "State"
        ctrl.FilterControlAltText = "Filter State column"
        ctrl.HeaderText = "State"
        ctrl.SortExpression = "State"
        ctrl.UniqueName = "State"
        ctrl.HeaderStyle.Width = New System.Web.UI.WebControls.Unit(125.0R, System.Web.UI.WebControls.UnitType.[Pixel])
        Me.__BuildControl__control146(ctrl.ItemStyle)
        Return ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub __BuildControl__control148(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)
        __ctrl.Wrap = false
    End Sub


    '''<summary>
    '''__BuildControl__control147 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control147() As Telerik.Web.UI.GridBoundColumn
        Dim ctrl As Telerik.Web.UI.GridBoundColumn
        ctrl = New Telerik.Web.UI.GridBoundColumn()
        ctrl.DataField = "ZipCode"
        ctrl.FilterControlAltText = "Filter ZipCode column"
        ctrl.HeaderText = "Zip Code"
        ctrl.SortExpression = "ZipCode"
        ctrl.UniqueName = "ZipCode"
        ctrl.HeaderStyle.Width = New System.Web.UI.WebControls.Unit(125.0R, System.Web.UI.WebControls.UnitType.[Pixel])
        Me.__BuildControl__control148(ctrl.ItemStyle)
        Return ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub __BuildControl__control150(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)
        __ctrl.Wrap = false
    End Sub


    '''<summary>
    '''__BuildControl__control149 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control149() As Telerik.Web.UI.GridBoundColumn
        Dim ctrl As Telerik.Web.UI.GridBoundColumn
        ctrl = New Telerik.Web.UI.GridBoundColumn()
        ctrl.DataField = "Country"
        ctrl.FilterControlAltText = "Filter Country column"
        ctrl.HeaderText = "Country"
        ctrl.SortExpression = "Country"
        ctrl.UniqueName = "Country"
        ctrl.HeaderStyle.Width = New System.Web.UI.WebControls.Unit(125.0R, System.Web.UI.WebControls.UnitType.[Pixel])
        Me.__BuildControl__control150(ctrl.ItemStyle)
        Return ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub __BuildControl__control152(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)
        __ctrl.Wrap = false
    End Sub


    '''<summary>
    '''__BuildControl__control151 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control151() As Telerik.Web.UI.GridBoundColumn
        Dim ctrl As Telerik.Web.UI.GridBoundColumn
        ctrl = New Telerik.Web.UI.GridBoundColumn()
        ctrl.DataField = "AllPhoneNumbers"
        ctrl.FilterControlAltText = "Filter AllPhoneNumbers column"
        ctrl.HeaderText = "Phone Numbers"
        ctrl.SortExpression = "AllPhoneNumbers"
        ctrl.UniqueName = "AllPhoneNumbers"
        ctrl.HeaderStyle.Width = New System.Web.UI.WebControls.Unit(300.0R, System.Web.UI.WebControls.UnitType.[Pixel])
        Me.__BuildControl__control152(ctrl.ItemStyle)
        Return ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub __BuildControl__control154(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)
        __ctrl.Wrap = false
    End Sub


    '''<summary>
    '''__BuildControl__control153 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control153() As Telerik.Web.UI.GridBoundColumn
        Dim ctrl As Telerik.Web.UI.GridBoundColumn
        ctrl = New Telerik.Web.UI.GridBoundColumn()
        ctrl.DataField = "Email"
        ctrl.FilterControlAltText = "Filter Email column"
        ctrl.HtmlEncode = true
        ctrl.HeaderText = "Email"
        ctrl.SortExpression = "Email"
        ctrl.UniqueName = "Email"
        ctrl.HeaderStyle.Width = New System.Web.UI.WebControls.Unit(300.0R, System.Web.UI.WebControls.UnitType.[Pixel])
        Me.__BuildControl__control154(ctrl.ItemStyle)
        Return ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub __BuildControl__control156(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)
        __ctrl.Wrap = false
    End Sub


    '''<summary>
    '''__BuildControl__control155 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control155() As Telerik.Web.UI.GridBoundColumn
        Dim ctrl As Telerik.Web.UI.GridBoundColumn
        ctrl = New Telerik.Web.UI.GridBoundColumn()
        ctrl.DataField = "Salutation"
        ctrl.FilterControlAltText = "Filter Salutation column"
        ctrl.HtmlEncode = true
        ctrl.HeaderText = "Salutation"
        ctrl.SortExpression = "Salutation"
        ctrl.UniqueName = "Salutation"
        ctrl.HeaderStyle.Width = New System.Web.UI.WebControls.Unit(125.0R, System.Web.UI.WebControls.UnitType.[Pixel])
        Me.__BuildControl__control156(ctrl.ItemStyle)
        Return ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub __BuildControl__control158(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)
        __ctrl.Wrap = false
    End Sub


    '''<summary>
    '''__BuildControl__control157 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control157() As Telerik.Web.UI.GridBoundColumn
        Dim ctrl As Telerik.Web.UI.GridBoundColumn
        ctrl = New Telerik.Web.UI.GridBoundColumn()
        ctrl.DataField = "Suffix"
        ctrl.FilterControlAltText = "Filter Suffix column"
        ctrl.HtmlEncode = true
        ctrl.HeaderText = "Suffix"
        ctrl.SortExpression = "Suffix"
        ctrl.UniqueName = "Suffix"
        ctrl.HeaderStyle.Width = New System.Web.UI.WebControls.Unit(125.0R, System.Web.UI.WebControls.UnitType.[Pixel])
        Me.__BuildControl__control158(ctrl.ItemStyle)
        Return ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub __BuildControl__control160(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)
        __ctrl.Wrap = false
    End Sub


    '''<summary>
    '''__BuildControl__control159 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control159() As Telerik.Web.UI.GridBoundColumn
        Dim ctrl As Telerik.Web.UI.GridBoundColumn
        ctrl = New Telerik.Web.UI.GridBoundColumn()
        ctrl.DataField = "FullName"
        ctrl.FilterControlAltText = "Filter FullName column"
        ctrl.HtmlEncode = true
        ctrl.HeaderText = "Full Name"
        ctrl.SortExpression = "FullName"
        ctrl.UniqueName = "FullName"
        ctrl.HeaderStyle.Width = New System.Web.UI.WebControls.Unit(300.0R, System.Web.UI.WebControls.UnitType.[Pixel])
        Me.__BuildControl__control160(ctrl.ItemStyle)
        Return ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub __BuildControl__control162(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)
        __ctrl.Wrap = false
    End Sub


    '''<summary>
    '''__BuildControl__control161 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control161() As Telerik.Web.UI.GridBoundColumn
        Dim ctrl As Telerik.Web.UI.GridBoundColumn
        ctrl = New Telerik.Web.UI.GridBoundColumn()
        ctrl.DataField = "Remarks"
        ctrl.FilterControlAltText = "Filter Remarks column"
        ctrl.HtmlEncode = true
        ctrl.HeaderText = "Remarks"
        ctrl.SortExpression = "Remarks"
        ctrl.UniqueName = "Remarks"
        ctrl.HeaderStyle.Width = New System.Web.UI.WebControls.Unit(300.0R, System.Web.UI.WebControls.UnitType.[Pixel])
        Me.__BuildControl__control162(ctrl.ItemStyle)
        Return ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub __BuildControl__control164(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)
        __ctrl.Wrap = false
    End Sub


    '''<summary>
    '''__BuildControl__control163 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control163() As Telerik.Web.UI.GridBoundColumn
        Dim ctrl As Telerik.Web.UI.GridBoundColumn
        ctrl = New Telerik.Web.UI.GridBoundColumn()
        ctrl.DataField = "User01"
        ctrl.FilterControlAltText = "Filter User01 column"
        ctrl.HtmlEncode = true
        ctrl.HeaderText = "User Field #1"
        ctrl.SortExpression = "User01"
        ctrl.UniqueName = "User01"
        ctrl.HeaderStyle.Width = New System.Web.UI.WebControls.Unit(125.0R, System.Web.UI.WebControls.UnitType.[Pixel])
        Me.__BuildControl__control164(ctrl.ItemStyle)
        Return ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub __BuildControl__control166(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)
        __ctrl.Wrap = false
    End Sub


    '''<summary>
    '''__BuildControl__control165 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control165() As Telerik.Web.UI.GridBoundColumn
        Dim ctrl As Telerik.Web.UI.GridBoundColumn
        ctrl = New Telerik.Web.UI.GridBoundColumn()
        ctrl.DataField = "User02"
        ctrl.FilterControlAltText = "Filter User02 column"
        ctrl.HtmlEncode = true
        ctrl.HeaderText = "User Field #2"
        ctrl.SortExpression = "User02"
        ctrl.UniqueName = "User02"
        ctrl.HeaderStyle.Width = New System.Web.UI.WebControls.Unit(125.0R, System.Web.UI.WebControls.UnitType.[Pixel])
        Me.__BuildControl__control166(ctrl.ItemStyle)
        Return ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub __BuildControl__control168(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)
        __ctrl.Wrap = false
    End Sub


    '''<summary>
    '''__BuildControl__control167 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control167() As Telerik.Web.UI.GridBoundColumn
        Dim ctrl As Telerik.Web.UI.GridBoundColumn
        ctrl = New Telerik.Web.UI.GridBoundColumn()
        ctrl.DataField = "User03"
        ctrl.FilterControlAltText = "Filter User03 column"
        ctrl.HtmlEncode = true
        ctrl.HeaderText = "User Field #3"
        ctrl.SortExpression = "User03"
        ctrl.UniqueName = "User03"
        ctrl.HeaderStyle.Width = New System.Web.UI.WebControls.Unit(125.0R, System.Web.UI.WebControls.UnitType.[Pixel])
        Me.__BuildControl__control168(ctrl.ItemStyle)
        Return ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub __BuildControl__control170(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)
        __ctrl.Wrap = false
    End Sub


    '''<summary>
    '''__BuildControl__control169 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control169() As Telerik.Web.UI.GridBoundColumn
        Dim ctrl As Telerik.Web.UI.GridBoundColumn
        ctrl = New Telerik.Web.UI.GridBoundColumn()
        ctrl.DataField = "User04"
        ctrl.FilterControlAltText = "Filter User04 column"
        ctrl.HtmlEncode = true
        ctrl.HeaderText = "User Field #4"
        ctrl.SortExpression = "User04"
        ctrl.UniqueName = "User04"
        ctrl.HeaderStyle.Width = New System.Web.UI.WebControls.Unit(125.0R, System.Web.UI.WebControls.UnitType.[Pixel])
        Me.__BuildControl__control170(ctrl.ItemStyle)
        Return ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub __BuildControl__control172(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)
        __ctrl.Wrap = false
    End Sub


    '''<summary>
    '''__BuildControl__control171 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control171() As Telerik.Web.UI.GridBoundColumn
        Dim ctrl As Telerik.Web.UI.GridBoundColumn
        ctrl = New Telerik.Web.UI.GridBoundColumn()
        ctrl.DataField = "User05"
        ctrl.FilterControlAltText = "Filter User05 column"
        ctrl.HtmlEncode = true
        ctrl.HeaderText = "User Field #5"
        ctrl.SortExpression = "User05"
        ctrl.UniqueName = "User05"
        ctrl.HeaderStyle.Width = New System.Web.UI.WebControls.Unit(125.0R, System.Web.UI.WebControls.UnitType.[Pixel])
        Me.__BuildControl__control172(ctrl.ItemStyle)
        Return ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub __BuildControl__control174(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)
        __ctrl.Wrap = false
    End Sub


    '''<summary>
    '''__BuildControl__control173 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control173() As Telerik.Web.UI.GridBoundColumn
        Dim ctrl As Telerik.Web.UI.GridBoundColumn
        ctrl = New Telerik.Web.UI.GridBoundColumn()
        ctrl.DataField = "Event01Date"
        ctrl.FilterControlAltText = "Filter Event01Date column"
        ctrl.HeaderText = "Event #1 Date"
        ctrl.SortExpression = "Event01Date"
        ctrl.UniqueName = "Event01Date"
        ctrl.HeaderStyle.Width = New System.Web.UI.WebControls.Unit(125.0R, System.Web.UI.WebControls.UnitType.[Pixel])
        ctrl.DataFormatString = "{0:d}"
        Me.__BuildControl__control174(ctrl.ItemStyle)
        Return ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub __BuildControl__control176(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)
        __ctrl.Wrap = false
    End Sub


    '''<summary>
    '''__BuildControl__control175 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control175() As Telerik.Web.UI.GridBoundColumn
        Dim ctrl As Telerik.Web.UI.GridBoundColumn
        ctrl = New Telerik.Web.UI.GridBoundColumn()
        ctrl.DataField = "Event02Date"
        ctrl.FilterControlAltText = "Filter Event02Date column"
        ctrl.HeaderText = "Event #2 Date"
        ctrl.SortExpression = "Event02Date"
        ctrl.UniqueName = "Event02Date"
        ctrl.HeaderStyle.Width = New System.Web.UI.WebControls.Unit(125.0R, System.Web.UI.WebControls.UnitType.[Pixel])
        ctrl.DataFormatString = "{0:d}"
        Me.__BuildControl__control176(ctrl.ItemStyle)
        Return ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub __BuildControl__control178(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)
        __ctrl.Wrap = false
    End Sub


    '''<summary>
    '''__BuildControl__control177 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control177() As Telerik.Web.UI.GridBoundColumn
        Dim ctrl As Telerik.Web.UI.GridBoundColumn
        ctrl = New Telerik.Web.UI.GridBoundColumn()
        ctrl.DataField = "Event03Date"
        ctrl.FilterControlAltText = "Filter Event03Date column"
        ctrl.HeaderText = "Event #3 Date"
        ctrl.SortExpression = "Event03Date"
        ctrl.UniqueName = "Event03Date"
        ctrl.HeaderStyle.Width = New System.Web.UI.WebControls.Unit(125.0R, System.Web.UI.WebControls.UnitType.[Pixel])
        ctrl.DataFormatString = "{0:d}"
        Me.__BuildControl__control178(ctrl.ItemStyle)
        Return ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub __BuildControl__control180(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)
        __ctrl.Wrap = false
    End Sub

End Class
End Namespace
