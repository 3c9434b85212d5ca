Option Strict On
Option Explicit On

Namespace ASP
Partial Public Class renvarel_contactassociates_aspx
    Inherits Global.RENVAREL_ContactAssociates

    Private Function __BuildControl__control83() As System.Web.UI.WebControls.Panel
        Dim __ctrl As System.Web.UI.WebControls.Panel

        __ctrl = New System.Web.UI.WebControls.Panel

        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me.Page)
        __ctrl.ID = "PagerPanel"
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("Style", "padding: 6px; line-height: 24px")
        Dim __ctrl1 As System.Web.UI.LiteralControl = Me.__BuildControl__control84()
        Dim __ctrl2 As Telerik.Web.UI.RadComboBox
        Dim __ctrl3 As System.Web.UI.LiteralControl
        Dim __ctrl4 As System.Web.UI.WebControls.Button
        Dim __ctrl5 As System.Web.UI.LiteralControl
        Dim __ctrl6 As System.Web.UI.WebControls.Button
        Dim __ctrl7 As System.Web.UI.LiteralControl
        Dim __ctrl8 As Telerik.Web.UI.RadNumericTextBox
        Dim __ctrl9 As System.Web.UI.DataBoundLiteralControl
        Dim __ctrl10 As System.Web.UI.WebControls.Button
        Dim __ctrl11 As System.Web.UI.LiteralControl
        Dim __ctrl12 As System.Web.UI.WebControls.Button
        Dim __ctrl13 As System.Web.UI.DataBoundLiteralControl
        Dim __ctrl14 As System.Web.UI.WebControls.Panel
        Dim __ctrl15 As System.Web.UI.LiteralControl
        Dim parser As System.Web.UI.IParserAccessor = CType(__ctrl, System.Web.UI.IParserAccessor)
        parser.AddParsedSubObject(__ctrl1)

        __ctrl2 = Me.__BuildControl__control85()
        parser.AddParsedSubObject(__ctrl2)

        __ctrl3 = Me.__BuildControl__control86()
        parser.AddParsedSubObject(__ctrl3)

        __ctrl4 = Me.__BuildControl__control87()
        parser.AddParsedSubObject(__ctrl4)

        __ctrl5 = Me.__BuildControl__control88()
        parser.AddParsedSubObject(__ctrl5)

        __ctrl6 = Me.__BuildControl__control89()
        parser.AddParsedSubObject(__ctrl6)

        __ctrl7 = Me.__BuildControl__control90()
        parser.AddParsedSubObject(__ctrl7)

        __ctrl8 = Me.__BuildControl__control91()
        parser.AddParsedSubObject(__ctrl8)

        __ctrl9 = Me.__BuildControl__control94()
        parser.AddParsedSubObject(__ctrl9)

        __ctrl10 = Me.__BuildControl__control95()
        parser.AddParsedSubObject(__ctrl10)

        __ctrl11 = Me.__BuildControl__control96()
        parser.AddParsedSubObject(__ctrl11)

        __ctrl12 = Me.__BuildControl__control97()
        parser.AddParsedSubObject(__ctrl12)

        __ctrl13 = Me.__BuildControl__control98()
        parser.AddParsedSubObject(__ctrl13)

        __ctrl14 = Me.__BuildControl__control99()
        parser.AddParsedSubObject(__ctrl14)

        __ctrl15 = Me.__BuildControl__control101()
        parser.AddParsedSubObject(__ctrl15)
        Return __ctrl
    End Function

    Private Function __BuildControl__control102() As System.Web.UI.LiteralControl
        Dim __ctrl As System.Web.UI.LiteralControl

        __ctrl = New System.Web.UI.LiteralControl(vbCrLf & "                        ")

        __ctrl.TemplateControl = Me
        Return __ctrl
    End Function

    Private Sub __BuildControl__control81(ByVal __ctrl As System.Web.UI.Control)

        Dim __ctrl1 As System.Web.UI.LiteralControl = Me.__BuildControl__control82()
        Dim __ctrl2 As System.Web.UI.WebControls.Panel
        Dim __ctrl3 As System.Web.UI.LiteralControl
        Dim parser As System.Web.UI.IParserAccessor = CType(__ctrl, System.Web.UI.IParserAccessor)
        parser.AddParsedSubObject(__ctrl1)

        __ctrl2 = Me.__BuildControl__control83()
        parser.AddParsedSubObject(__ctrl2)

        __ctrl3 = Me.__BuildControl__control102()
        parser.AddParsedSubObject(__ctrl3)

    End Sub

    Private Function __BuildControl__control103() As Telerik.Web.UI.GridRowIndicatorColumn
        Dim __ctrl As Telerik.Web.UI.GridRowIndicatorColumn

        __ctrl = New Telerik.Web.UI.GridRowIndicatorColumn

        __ctrl.FilterControlAltText = "Filter RowIndicator column"
        Return __ctrl
    End Function

    Private Function __BuildControl__control104() As Telerik.Web.UI.GridExpandColumn
        Dim __ctrl As Telerik.Web.UI.GridExpandColumn

        __ctrl = New Telerik.Web.UI.GridExpandColumn

        __ctrl.FilterControlAltText = "Filter ExpandColumn column"
        Return __ctrl
    End Function

    Private Sub __BuildControl__control105(ByVal __ctrl As Telerik.Web.UI.GridPagerStyle)

        __ctrl.AlwaysVisible = True

        __ctrl.PageButtonCount = 10

        __ctrl.Mode = Telerik.Web.UI.GridPagerMode.NumericPages

        __ctrl.Position = Telerik.Web.UI.GridPagerPosition.Bottom

    End Sub

    Private Function __BuildControl__control109() As System.Web.UI.LiteralControl
        Dim __ctrl As System.Web.UI.LiteralControl

        __ctrl = New System.Web.UI.LiteralControl(vbCrLf & "                                    ")

        __ctrl.TemplateControl = Me
        Return __ctrl
    End Function

    Private Function __BuildControl__control110() As System.Web.UI.WebControls.ImageButton
        Dim __ctrl As System.Web.UI.WebControls.ImageButton

        __ctrl = New System.Web.UI.WebControls.ImageButton

        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me.Page)
        __ctrl.ImageUrl = "~/IMAGES/openfile.gif"
        __ctrl.ID = "OpenColumn"
        __ctrl.CommandName = "OpenColumn"
        AddHandler __ctrl.DataBinding, AddressOf __DataBinding__control110
        Return __ctrl
    End Function

    Public Sub __DataBinding__control110(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim dataBindingExpressionBuilderTarget As System.Web.UI.WebControls.ImageButton
        dataBindingExpressionBuilderTarget = CType(sender, System.Web.UI.WebControls.ImageButton)
        Dim Container As Telerik.Web.UI.GridItem
        Container = CType(dataBindingExpressionBuilderTarget.BindingContainer, Telerik.Web.UI.GridItem)
        dataBindingExpressionBuilderTarget.CommandArgument = System.Convert.ToString(Me.Eval("AssociateID").ToString(), System.Globalization.CultureInfo.CurrentCulture)
    End Sub

    Private Function __BuildControl__control111() As System.Web.UI.LiteralControl
        Dim __ctrl As System.Web.UI.LiteralControl

        __ctrl = New System.Web.UI.LiteralControl(vbCrLf & "                                ")

        __ctrl.TemplateControl = Me
        Return __ctrl
    End Function

    Private Sub __BuildControl__control108(ByVal __ctrl As System.Web.UI.Control)

        Dim __ctrl1 As System.Web.UI.LiteralControl = Me.__BuildControl__control109()
        Dim __ctrl2 As System.Web.UI.WebControls.ImageButton
        Dim __ctrl3 As System.Web.UI.LiteralControl
        Dim parser As System.Web.UI.IParserAccessor = CType(__ctrl, System.Web.UI.IParserAccessor)
        parser.AddParsedSubObject(__ctrl1)

        __ctrl2 = Me.__BuildControl__control110()
        parser.AddParsedSubObject(__ctrl2)

        __ctrl3 = Me.__BuildControl__control111()
        parser.AddParsedSubObject(__ctrl3)

    End Sub

    Private Function __BuildControl__control107() As Telerik.Web.UI.GridTemplateColumn
        Dim __ctrl As Telerik.Web.UI.GridTemplateColumn

        __ctrl = New Telerik.Web.UI.GridTemplateColumn

        Dim __itmpl As System.Web.UI.ITemplate

        __itmpl = New System.Web.UI.CompiledBindableTemplateBuilder(New System.Web.UI.BuildTemplateMethod(AddressOf __BuildControl__control108), Nothing)

        __ctrl.ItemTemplate = __itmpl
        __ctrl.HeaderStyle.Width = New System.Web.UI.WebControls.Unit(40.0, System.Web.UI.WebControls.UnitType.Pixel)

        __ctrl.Reorderable = False

        __ctrl.Resizable = False

        __ctrl.ShowSortIcon = False

        __ctrl.UniqueName = "opencolumn"

        __ctrl.AllowFiltering = False

        Return __ctrl
    End Function

    Private Sub __BuildControl__control113(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)

        __ctrl.Wrap = False

    End Sub

    Private Function __BuildControl__control112() As Telerik.Web.UI.GridBoundColumn
        Dim __ctrl As Telerik.Web.UI.GridBoundColumn

        __ctrl = New Telerik.Web.UI.GridBoundColumn

        __ctrl.DataField = "ContactID"
        __ctrl.FilterControlAltText = "Filter ContactID column"
        __ctrl.HeaderText = "Contact ID"
        __ctrl.SortExpression = "ContactID"
        __ctrl.UniqueName = "ContactID"
        __ctrl.HeaderStyle.Width = New System.Web.UI.WebControls.Unit(125.0, System.Web.UI.WebControls.UnitType.Pixel)

        __ctrl.ItemStyle.Width = New System.Web.UI.WebControls.Unit(125.0, System.Web.UI.WebControls.UnitType.Pixel)

        __BuildControl__control113(__ctrl.ItemStyle)
        Return __ctrl
    End Function

    Private Sub __BuildControl__control115(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)

        __ctrl.Wrap = False

    End Sub

    Private Function __BuildControl__control114() As Telerik.Web.UI.GridBoundColumn
        Dim __ctrl As Telerik.Web.UI.GridBoundColumn

        __ctrl = New Telerik.Web.UI.GridBoundColumn

        __ctrl.DataField = "ContactName"
        __ctrl.FilterControlAltText = "Filter ContactName column"
        __ctrl.HtmlEncode = True
        __ctrl.HeaderText = "Contact Name"
        __ctrl.SortExpression = "ContactName"
        __ctrl.UniqueName = "ContactName"
        __ctrl.HeaderStyle.Width = New System.Web.UI.WebControls.Unit(300.0, System.Web.UI.WebControls.UnitType.Pixel)

        __ctrl.ItemStyle.Width = New System.Web.UI.WebControls.Unit(300.0, System.Web.UI.WebControls.UnitType.Pixel)

        __BuildControl__control115(__ctrl.ItemStyle)
        Return __ctrl
    End Function

    Private Sub __BuildControl__control117(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)

        __ctrl.Wrap = False

    End Sub

    Private Function __BuildControl__control116() As Telerik.Web.UI.GridBoundColumn
        Dim __ctrl As Telerik.Web.UI.GridBoundColumn

        __ctrl = New Telerik.Web.UI.GridBoundColumn

        __ctrl.DataField = "ContactType"
        __ctrl.FilterControlAltText = "Filter ContactType column"
        __ctrl.HtmlEncode = True
        __ctrl.HeaderText = "Contact Type"
        __ctrl.SortExpression = "ContactType"
        __ctrl.UniqueName = "ContactType"
        __ctrl.HeaderStyle.Width = New System.Web.UI.WebControls.Unit(125.0, System.Web.UI.WebControls.UnitType.Pixel)

        __ctrl.ItemStyle.Width = New System.Web.UI.WebControls.Unit(125.0, System.Web.UI.WebControls.UnitType.Pixel)

        __BuildControl__control117(__ctrl.ItemStyle)
        Return __ctrl
    End Function

    Private Sub __BuildControl__control119(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)

        __ctrl.Wrap = False

    End Sub

    Private Function __BuildControl__control118() As Telerik.Web.UI.GridBoundColumn
        Dim __ctrl As Telerik.Web.UI.GridBoundColumn

        __ctrl = New Telerik.Web.UI.GridBoundColumn

        __ctrl.DataField = "AssociateID"
        __ctrl.FilterControlAltText = "Filter AssociateID column"
        __ctrl.HeaderText = "Associate ID"
        __ctrl.SortExpression = "AssociateID"
        __ctrl.UniqueName = "AssociateID"
        __ctrl.HeaderStyle.Width = New System.Web.UI.WebControls.Unit(125.0, System.Web.UI.WebControls.UnitType.Pixel)

        __ctrl.ItemStyle.Width = New System.Web.UI.WebControls.Unit(125.0, System.Web.UI.WebControls.UnitType.Pixel)

        __BuildControl__control119(__ctrl.ItemStyle)
        Return __ctrl
    End Function

    Private Sub __BuildControl__control121(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)

        __ctrl.Wrap = False

    End Sub

    Private Function __BuildControl__control120() As Telerik.Web.UI.GridBoundColumn
        Dim __ctrl As Telerik.Web.UI.GridBoundColumn

        __ctrl = New Telerik.Web.UI.GridBoundColumn

        __ctrl.DataField = "DisplayName"
        __ctrl.FilterControlAltText = "Filter DisplayName column"
        __ctrl.HtmlEncode = True
        __ctrl.HeaderText = "Display Name"
        __ctrl.SortExpression = "DisplayName"
        __ctrl.UniqueName = "DisplayName"
        __ctrl.HeaderStyle.Width = New System.Web.UI.WebControls.Unit(300.0, System.Web.UI.WebControls.UnitType.Pixel)

        __ctrl.ItemStyle.Width = New System.Web.UI.WebControls.Unit(300.0, System.Web.UI.WebControls.UnitType.Pixel)

        __BuildControl__control121(__ctrl.ItemStyle)
        Return __ctrl
    End Function

    Private Sub __BuildControl__control123(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)

        __ctrl.Wrap = False

    End Sub

    Private Function __BuildControl__control122() As Telerik.Web.UI.GridBoundColumn
        Dim __ctrl As Telerik.Web.UI.GridBoundColumn

        __ctrl = New Telerik.Web.UI.GridBoundColumn

        __ctrl.DataField = "AssociateType"
        __ctrl.FilterControlAltText = "Filter AssociateType column"
        __ctrl.HeaderText = "Associate Type"
        __ctrl.SortExpression = "AssociateType"
        __ctrl.UniqueName = "AssociateType"
        __ctrl.HeaderStyle.Width = New System.Web.UI.WebControls.Unit(125.0, System.Web.UI.WebControls.UnitType.Pixel)

        __ctrl.ItemStyle.Width = New System.Web.UI.WebControls.Unit(125.0, System.Web.UI.WebControls.UnitType.Pixel)

        __BuildControl__control123(__ctrl.ItemStyle)
        Return __ctrl
    End Function

    Private Sub __BuildControl__control125(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)

        __ctrl.Wrap = False

    End Sub

    Private Function __BuildControl__control124() As Telerik.Web.UI.GridBoundColumn
        Dim __ctrl As Telerik.Web.UI.GridBoundColumn

        __ctrl = New Telerik.Web.UI.GridBoundColumn

        __ctrl.DataField = "FirstName"
        __ctrl.FilterControlAltText = "Filter FirstName column"
        __ctrl.HtmlEncode = True
        __ctrl.HeaderText = "First Name"
        __ctrl.SortExpression = "FirstName"
        __ctrl.UniqueName = "FirstName"
        __ctrl.HeaderStyle.Width = New System.Web.UI.WebControls.Unit(125.0, System.Web.UI.WebControls.UnitType.Pixel)

        __ctrl.ItemStyle.Width = New System.Web.UI.WebControls.Unit(125.0, System.Web.UI.WebControls.UnitType.Pixel)

        __BuildControl__control125(__ctrl.ItemStyle)
        Return __ctrl
    End Function

    Private Sub __BuildControl__control127(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)

        __ctrl.Wrap = False

    End Sub

    Private Function __BuildControl__control126() As Telerik.Web.UI.GridBoundColumn
        Dim __ctrl As Telerik.Web.UI.GridBoundColumn

        __ctrl = New Telerik.Web.UI.GridBoundColumn

        __ctrl.DataField = "LastName"
        __ctrl.FilterControlAltText = "Filter LastName column"
        __ctrl.HtmlEncode = True
        __ctrl.HeaderText = "Last Name"
        __ctrl.SortExpression = "LastName"
        __ctrl.UniqueName = "LastName"
        __ctrl.HeaderStyle.Width = New System.Web.UI.WebControls.Unit(125.0, System.Web.UI.WebControls.UnitType.Pixel)

        __ctrl.ItemStyle.Width = New System.Web.UI.WebControls.Unit(125.0, System.Web.UI.WebControls.UnitType.Pixel)

        __BuildControl__control127(__ctrl.ItemStyle)
        Return __ctrl
    End Function

    Private Sub __BuildControl__control129(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)

        __ctrl.Wrap = False

    End Sub

    Private Function __BuildControl__control128() As Telerik.Web.UI.GridBoundColumn
        Dim __ctrl As Telerik.Web.UI.GridBoundColumn

        __ctrl = New Telerik.Web.UI.GridBoundColumn

        __ctrl.DataField = "CompanyName"
        __ctrl.FilterControlAltText = "Filter CompanyName column"
        __ctrl.HtmlEncode = True
        __ctrl.HeaderText = "Company Name"
        __ctrl.SortExpression = "CompanyName"
        __ctrl.UniqueName = "CompanyName"
        __ctrl.HeaderStyle.Width = New System.Web.UI.WebControls.Unit(300.0, System.Web.UI.WebControls.UnitType.Pixel)

        __ctrl.ItemStyle.Width = New System.Web.UI.WebControls.Unit(300.0, System.Web.UI.WebControls.UnitType.Pixel)

        __BuildControl__control129(__ctrl.ItemStyle)
        Return __ctrl
    End Function

    Private Sub __BuildControl__control131(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)

        __ctrl.Wrap = False

    End Sub

    Private Function __BuildControl__control130() As Telerik.Web.UI.GridBoundColumn
        Dim __ctrl As Telerik.Web.UI.GridBoundColumn

        __ctrl = New Telerik.Web.UI.GridBoundColumn

        __ctrl.DataField = "AddressLine1"
        __ctrl.FilterControlAltText = "Filter AddressLine1 column"
        __ctrl.HtmlEncode = True
        __ctrl.HeaderText = "Address Line 1"
        __ctrl.SortExpression = "AddressLine1"
        __ctrl.UniqueName = "AddressLine1"
        __ctrl.HeaderStyle.Width = New System.Web.UI.WebControls.Unit(300.0, System.Web.UI.WebControls.UnitType.Pixel)

        __ctrl.ItemStyle.Width = New System.Web.UI.WebControls.Unit(300.0, System.Web.UI.WebControls.UnitType.Pixel)

        __BuildControl__control131(__ctrl.ItemStyle)
        Return __ctrl
    End Function

    Private Sub __BuildControl__control133(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)

        __ctrl.Wrap = False

    End Sub

    Private Function __BuildControl__control132() As Telerik.Web.UI.GridBoundColumn
        Dim __ctrl As Telerik.Web.UI.GridBoundColumn

        __ctrl = New Telerik.Web.UI.GridBoundColumn

        __ctrl.DataField = "AddressLine2"
        __ctrl.FilterControlAltText = "Filter AddressLine2 column"
        __ctrl.HtmlEncode = True
        __ctrl.HeaderText = "Address Line 2"
        __ctrl.SortExpression = "AddressLine2"
        __ctrl.UniqueName = "AddressLine2"
        __ctrl.HeaderStyle.Width = New System.Web.UI.WebControls.Unit(125.0, System.Web.UI.WebControls.UnitType.Pixel)

        __ctrl.ItemStyle.Width = New System.Web.UI.WebControls.Unit(125.0, System.Web.UI.WebControls.UnitType.Pixel)

        __BuildControl__control133(__ctrl.ItemStyle)
        Return __ctrl
    End Function

    Private Sub __BuildControl__control135(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)

        __ctrl.Wrap = False

    End Sub

    Private Function __BuildControl__control134() As Telerik.Web.UI.GridBoundColumn
        Dim __ctrl As Telerik.Web.UI.GridBoundColumn

        __ctrl = New Telerik.Web.UI.GridBoundColumn

        __ctrl.DataField = "City"
        __ctrl.FilterControlAltText = "Filter City column"
        __ctrl.HtmlEncode = True
        __ctrl.HeaderText = "City"
        __ctrl.SortExpression = "City"
        __ctrl.UniqueName = "City"
        __ctrl.HeaderStyle.Width = New System.Web.UI.WebControls.Unit(125.0, System.Web.UI.WebControls.UnitType.Pixel)

        __ctrl.ItemStyle.Width = New System.Web.UI.WebControls.Unit(125.0, System.Web.UI.WebControls.UnitType.Pixel)

        __BuildControl__control135(__ctrl.ItemStyle)
        Return __ctrl
    End Function

    Private Sub __BuildControl__control137(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)

        __ctrl.Wrap = False

    End Sub

    Private Function __BuildControl__control136() As Telerik.Web.UI.GridBoundColumn
        Dim __ctrl As Telerik.Web.UI.GridBoundColumn

        __ctrl = New Telerik.Web.UI.GridBoundColumn

        __ctrl.DataField = "State"
        __ctrl.FilterControlAltText = "Filter State column"
        __ctrl.HeaderText = "State"
        __ctrl.SortExpression = "State"
        __ctrl.UniqueName = "State"
        __ctrl.HeaderStyle.Width = New System.Web.UI.WebControls.Unit(125.0, System.Web.UI.WebControls.UnitType.Pixel)

        __ctrl.ItemStyle.Width = New System.Web.UI.WebControls.Unit(125.0, System.Web.UI.WebControls.UnitType.Pixel)

        __BuildControl__control137(__ctrl.ItemStyle)
        Return __ctrl
    End Function

    Private Sub __BuildControl__control139(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)

        __ctrl.Wrap = False

    End Sub

End Class
End Namespace
