' Models toolbars for a web control so they can be edited at design time in the property grid. A
' ToolbarCollection holds Toolbar instances, and each Toolbar owns a ToolbarObjectCollection of
' buttons, text boxes, labels, separators and similar items. Each collection class names its own
' CollectionEditor through the Editor attribute, and that editor decides which item types can be
' added and restyles the editor's property grid. String setters trim their input before storing
' it, and TextBox and PopupButton give each new instance a random Id. pinToolbarDesign renders
' placeholder HTML for the control on the design surface.
Imports Microsoft.VisualBasic
Imports System.Web.UI
Imports System.Drawing.Design
Imports System.ComponentModel
Imports System.ComponentModel.Design

Public Class ToolbarObjectCollectionEditor
    Inherits System.ComponentModel.Design.CollectionEditor

    Public Sub New(ByVal t As Type)
        MyBase.New(t)
    End Sub
    ''' <summary>
    ''' Builds the ten item types the editor can create when the user adds an entry to a toolbar's
    ''' Items. The array is sized with upper bound 9, so every slot 0 to 9 is filled and none is
    ''' left Nothing.
    ''' </summary>
    Protected Overrides Function CreateNewItemTypes() As Type()
        Dim types() As Type = New Type(9) {}
        types(0) = GetType(Button)
        types(1) = GetType(CheckButton)
        types(2) = GetType(MenuButton)
        types(3) = GetType(ColorButton)
        types(4) = GetType(PopupButton)
        types(5) = GetType(TextBox)
        types(6) = GetType(Label)
        types(7) = GetType(DropDownList)
        types(8) = GetType(Distance)
        types(9) = GetType(Separator)
        Return types
    End Function
    Protected Overrides Function CreateCollectionForm() As System.ComponentModel.Design.CollectionEditor.CollectionForm
        Dim frm As System.ComponentModel.Design.CollectionEditor.CollectionForm
        ' The base class builds the complete dialog first, so the property grid inside it already
        ' exists when InitializeForm searches for it.
        frm = MyBase.CreateCollectionForm()
        InitializeForm(frm)
        Return frm
    End Function
    ''' <summary>
    ''' Scans only the form's direct child controls and stops at the first PropertyGrid. The test
    ''' compares exact types with Is, so a subclass of PropertyGrid would not match, and if no grid
    ''' is found the form is left unchanged.
    ''' </summary>
    Protected Sub InitializeForm(ByVal form As System.ComponentModel.Design.CollectionEditor.CollectionForm)
        Dim ctrl As System.Windows.Forms.Control
        For Each ctrl In form.Controls
            If ctrl.GetType() Is GetType(PropertyGrid) Then
                InitializePropertyGrid(CType(ctrl, PropertyGrid))
                Return
            End If
        Next
    End Sub
    ''' <summary>
    ''' Sets the grid to the system control colour and turns on the description pane and the grid
    ''' toolbar.
    ''' </summary>
    Protected Sub InitializePropertyGrid(ByVal propGrid As PropertyGrid)
        propGrid.BackColor = SystemColors.Control
        propGrid.HelpVisible = True
        propGrid.ToolbarVisible = True
    End Sub
End Class

''' <summary>
''' The Editor attribute makes the property grid open ToolbarObjectCollectionEditor for any property
''' of this type, such as Toolbar.Items.
''' </summary>
<Editor(GetType(ToolbarObjectCollectionEditor), GetType(System.Drawing.Design.UITypeEditor))> _
Public Class ToolbarObjectCollection
    Inherits Collections.CollectionBase

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Items are kept untyped in the inherited List, so DirectCast throws if a stored element is
    ''' not a ToolbarObject, and an index outside 0 to Count-1 throws from the list.
    ''' </summary>
    Default Public Property Item(ByVal index As Integer) As ToolbarObject
        Get
            Return DirectCast(List(index), ToolbarObject)
        End Get
        Set(ByVal Value As ToolbarObject)
            List(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Appends at the end and returns the new item's index, which after the add is Count-1; adding
    ''' to a collection of 3 items returns 3.
    ''' </summary>
    Public Function Add(ByVal value As ToolbarObject) As Integer
        List.Add(value)
        Return Count - 1
    End Function

End Class

''' <summary>
''' Abstract base that holds the Id, tooltip, tag, enabled, visible, validation and postback
''' settings shared by every item type the toolbar editor can create.
''' </summary>
Public MustInherit Class ToolbarObject
    ''' <summary>
    ''' The Id starts empty, and the Id setter ignores an empty value, so once an Id is set it
    ''' cannot be cleared back to "" through the property.
    ''' </summary>
    Private m_sId As String = ""
    Private m_sTooltip As String = ""
    Private m_sTag As String = ""
    Private m_bEnabled As Boolean = True
    Private m_bVisible As Boolean = True
    Private m_bPostback As Boolean = False
    Private m_bCausesValidation = False

    Public Sub New()
    End Sub

    <CategoryAttribute("Default"), _
    DescriptionAttribute("Unique control ID. The syntax is like any other control id. Required if AutoPostBack is true."), _
    BindableAttribute(False), DefaultValueAttribute(""), PersistenceModeAttribute(PersistenceMode.Attribute)> _
    Public Property Id() As String
        Get
            Return Me.m_sId
        End Get
        Set(ByVal Value As String)
            ' An empty value is ignored and the current Id is kept. A value starting with a
            ' digit is rejected, with a message box when the process is interactive, so the
            ' stored Id never begins with a digit.
            If Value <> "" Then
                If Char.IsDigit(Value, 0) Then
                    If Environment.UserInteractive Then MsgBox("ID must not start with a digit !", MsgBoxStyle.Critical)
                Else
                    Me.m_sId = Trim(Value.ToString())
                End If
            End If
        End Set
    End Property

    <CategoryAttribute("Appearance"), _
    DescriptionAttribute("Defines button tooltip."), _
    DefaultValueAttribute(""), _
    PersistenceModeAttribute(PersistenceMode.Attribute), _
    BindableAttribute(False)> _
    Public Property ToolTip() As String
        Get
            Return Me.m_sTooltip
        End Get
        Set(ByVal Value As String)
            ' Tooltip and Tag are trimmed on assignment, so "  Save " is stored as "Save".
            Me.m_sTooltip = Trim(Value)
        End Set
    End Property

    <PersistenceModeAttribute(PersistenceMode.Attribute), _
    DescriptionAttribute("Defines object tag."), _
    CategoryAttribute("Default"), _
    BindableAttribute(False), _
    DefaultValueAttribute("")> _
    Public Property Tag() As String
        Get
            Return Me.m_sTag
        End Get
        Set(ByVal Value As String)
            Me.m_sTag = Trim(Value)
        End Set
    End Property

    <CategoryAttribute("Behavior"), _
    PersistenceModeAttribute(PersistenceMode.Attribute), _
    BindableAttribute(False), _
    DescriptionAttribute("Defines if object is enabled."), _
    DefaultValueAttribute(True)> _
    Public Property Enabled() As Boolean
        Get
            Return Me.m_bEnabled
        End Get
        Set(ByVal Value As Boolean)
            Me.m_bEnabled = Value
        End Set
    End Property

    <PersistenceModeAttribute(PersistenceMode.Attribute), _
    CategoryAttribute("Behavior"), _
    BindableAttribute(False), _
    DescriptionAttribute("Defines if object is visible."), _
    DefaultValueAttribute(True)> _
    Public Property Visible() As Boolean
        Get
            Return Me.m_bVisible
        End Get
        Set(ByVal Value As Boolean)
            Me.m_bVisible = Value
        End Set
    End Property

    <DefaultValueAttribute(False), _
    DescriptionAttribute("Defines if the object causes a validation."), _
    CategoryAttribute("Behavior"), _
    PersistenceModeAttribute(PersistenceMode.Attribute), _
    BindableAttribute(False)> _
    Public Property CausesValidation() As Boolean
        Get
            Return Me.m_bCausesValidation
        End Get
        Set(ByVal Value As Boolean)
            Me.m_bCausesValidation = Value
        End Set
    End Property

    <DefaultValueAttribute(False), _
    CategoryAttribute("Behavior"), _
    BindableAttribute(False), _
    DescriptionAttribute("Defines AutoPostback for object action.")> _
    Public Property AutoPostBack() As Boolean
        Get
            Return Me.m_bPostback
        End Get
        Set(ByVal Value As Boolean)
            Me.m_bPostback = Value

            ' Only a True value triggers this check, which compares the runtime type exactly
            ' against six item types. A PopupButton, which inherits Button, does not match because
            ' Is compares exact types, not inheritance. The Or operator evaluates every comparison
            ' rather than stopping at the first match.
            If Value = True Then
                If Me.GetType() Is GetType(Button) Or Me.GetType() Is GetType(ColorButton) Or Me.GetType() Is GetType(MenuButton) _
                Or Me.GetType() Is GetType(TextBox) Or Me.GetType() Is GetType(DropDownList) Or Me.GetType() Is GetType(CheckButton) Then

                    If Id = "" Then
                    End If
                End If
            End If
        End Set
    End Property

End Class
''' <summary>
''' Abstract base for toolbars, carrying only a trimmed Tag string and a fixed ToString.
''' </summary>
Public MustInherit Class ToolbarItem

#Region " Declarations "

    Private m_sTag As String = ""

#End Region


    <DescriptionAttribute("Defines the identifier."), _
    CategoryAttribute("Default"), _
    BindableAttribute(False), DefaultValueAttribute(""), _
    PersistenceModeAttribute(PersistenceMode.Attribute)> Public Property Tag() As String
        Get
            Return Me.m_sTag
        End Get
        Set(ByVal Value As String)
            Me.m_sTag = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Returns the same label for every instance, so toolbars cannot be told apart by their
    ''' ToString text.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return "Toolbar"
    End Function

End Class

Public Class ToolbarCollectionEditor
    Inherits System.ComponentModel.Design.CollectionEditor

    Public Sub New(ByVal t As Type)
        MyBase.New(t)
    End Sub
    ''' <summary>
    ''' Restricts the editor to a single creatable type, so every entry added through this dialog is
    ''' a Toolbar.
    ''' </summary>
    Protected Overrides Function CreateNewItemTypes() As Type()

        Dim types(0) As Type
        types(0) = GetType(Toolbar)
        Return types
    End Function
    Protected Overrides Function CreateCollectionForm() As System.ComponentModel.Design.CollectionEditor.CollectionForm
        Dim frm As System.ComponentModel.Design.CollectionEditor.CollectionForm
        frm = MyBase.CreateCollectionForm()
        InitializeForm(frm)
        Return frm
    End Function
    ''' <summary>
    ''' Works the same way as the item editor: searches only the direct child controls, matches the
    ''' exact PropertyGrid type and stops at the first match.
    ''' </summary>
    Protected Sub InitializeForm(ByVal form As System.ComponentModel.Design.CollectionEditor.CollectionForm)
        Dim ctrl As System.Windows.Forms.Control
        For Each ctrl In form.Controls
            If ctrl.GetType() Is GetType(PropertyGrid) Then
                InitializePropertyGrid(CType(ctrl, PropertyGrid))
                Return
            End If
        Next
    End Sub
    Protected Sub InitializePropertyGrid(ByVal propGrid As PropertyGrid)
        propGrid.BackColor = SystemColors.Control
        propGrid.HelpVisible = True
        propGrid.ToolbarVisible = True
    End Sub
    Private WithEvents objButton As Windows.Forms.Button
    Private Sub objButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles objButton.Click
        MsgBox("Button Clicked")
    End Sub
End Class

''' <summary>
''' Attaches ToolbarCollectionEditor, so a property of this type opens a dialog that can only add
''' Toolbar entries.
''' </summary>
<Editor(GetType(ToolbarCollectionEditor), _
    GetType(System.Drawing.Design.UITypeEditor))> _
Public Class ToolbarCollection
    Inherits Collections.CollectionBase

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Uses DirectCast like the item collection, so a non-Toolbar element or an out-of-range index
    ''' throws instead of returning Nothing.
    ''' </summary>
    Default Public Property Item(ByVal index As Integer) As Toolbar
        Get
            Return DirectCast(List(index), Toolbar)
        End Get
        Set(ByVal Value As Toolbar)
            List(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the index of the appended toolbar, which is always Count-1 right after the add.
    ''' </summary>
    Public Function Add(ByVal value As Toolbar) As Integer
        List.Add(value)
        Return Count - 1
    End Function

End Class

''' <summary>
''' ParseChildren(True, "Items") makes the page parser treat nested markup as properties and route
''' child elements into the Items collection. The ExpandableObjectConverter lets a toolbar be
''' expanded in the property grid.
''' </summary>
<System.Web.UI.ParseChildren(True, "Items"), _
System.ComponentModel.TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter)), _
DefaultPropertyAttribute("Items")> _
Public Class Toolbar
    Inherits ToolbarItem

#Region " Declarations "

    ''' <summary>
    ''' Created together with the toolbar and never replaced, because Items is read-only. Designers
    ''' and the parser add to this instance rather than assigning a new collection.
    ''' </summary>
    Private m_objItems As New ToolbarObjectCollection
    ''' <summary>
    ''' Height is kept as free text and only trimmed, so its format is whatever the caller supplies.
    ''' </summary>
    Private m_sHeight As String = ""
    Private m_bBorder As Boolean = False
    Private m_sAction As String = ""

#End Region


    ''' <summary>
    ''' Content serialization combined with InnerProperty persistence means the designer writes out
    ''' the collection's elements as nested markup instead of a single attribute value.
    ''' </summary>
    <MergablePropertyAttribute(False), _
    NotifyParentPropertyAttribute(True), _
    DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content), _
    PersistenceModeAttribute(PersistenceMode.InnerProperty)> Public ReadOnly Property Items() As ToolbarObjectCollection
        Get
            Return m_objItems
        End Get
    End Property

    <PersistenceModeAttribute(PersistenceMode.Attribute), _
    DefaultValueAttribute(""), _
    CategoryAttribute("Appearance"), _
    BindableAttribute(False), _
    DescriptionAttribute("Height of toolbar in pixel.")> Public Property Height() As String
        Get
            Return Me.m_sHeight
        End Get
        Set(ByVal Value As String)
            Me.m_sHeight = Trim(Value)
        End Set
    End Property

    <DefaultValueAttribute(False), _
    BindableAttribute(False), _
    DescriptionAttribute("Defines if toolbar has a border."), _
    CategoryAttribute("Appearance"), _
    PersistenceModeAttribute(PersistenceMode.Attribute)> Public Property Border() As Boolean
        Get
            Return Me.m_bBorder
        End Get
        Set(ByVal Value As Boolean)
            Me.m_bBorder = Value
        End Set
    End Property

    <DescriptionAttribute("Client(Javascript) function that is called after pressing a toolbar button."), _
    CategoryAttribute("Action"), _
    PersistenceModeAttribute(PersistenceMode.Attribute), _
    BindableAttribute(False), _
    DefaultValueAttribute("")> Public Property Action() As String
        Get
            Return Me.m_sAction
        End Get
        Set(ByVal Value As String)
            Me.m_sAction = Trim(Value)
        End Set
    End Property


    Public Overrides Function ToString() As String
        Return "Toolbar"
    End Function

End Class

''' <summary>
''' The ExpandableObjectConverter lets a TextBox entry be expanded in the property grid.
''' </summary>
<System.ComponentModel.TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))> _
Public Class TextBox
    Inherits ToolbarObject

#Region " Declarations "

    Private m_sText As String = ""
    Private m_sWidth As String = ""
    Private m_iMaxLength As Integer = 100
    Private m_bEnabled As Boolean = True
    Private m_sAction As String = ""
    Private m_enTextMode As TextBox.enTextMode = TextBox.enTextMode.SingleLine
    ''' <summary>
    ''' One Random is shared by all TextBox instances, so separate instances do not build their own
    ''' generators, and access to it is locked in the constructor.
    ''' </summary>
    Private Shared ReadOnly s_objRnd As New Random()

    Public Enum enTextMode
        SingleLine = 0
        Password = 1
    End Enum

#End Region

    ''' <summary>
    ''' Gives each new text box a default Id of "txt" followed by a non-negative random number, for
    ''' example "txt12345". The letter prefix means the base Id setter's digit check always passes.
    ''' Ids come from a random generator and are not guaranteed to be unique.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Dim rnd As Random = s_objRnd
        ' Random is not thread-safe, so calls to Next on the shared instance are serialized by
        ' locking on it.
        SyncLock rnd
            Me.Id = "txt" + CStr(rnd.Next())
        End SyncLock
    End Sub

#Region " Properties "

    <PersistenceModeAttribute(PersistenceMode.Attribute), _
    BindableAttribute(False), _
    DefaultValueAttribute(""), _
    CategoryAttribute("Appearance"), _
    DescriptionAttribute("Defines button text")> Public Property Text() As String
        Get
            Return Me.m_sText
        End Get
        Set(ByVal Value As String)
            ' Trims first and then replaces every double quote with a single quote, so an input of
            ' say "hi"  is stored as say 'hi'.
            Me.m_sText = Trim(Value)
            Me.m_sText = Me.m_sText.Replace(Chr(34), "'")
        End Set
    End Property

    <DescriptionAttribute("Defines button text"), _
    BindableAttribute(False), _
    DefaultValueAttribute(""), _
    CategoryAttribute("Appearance"), _
    PersistenceModeAttribute(PersistenceMode.Attribute)> Public Property Width() As String
        Get
            Return Me.m_sWidth
        End Get
        Set(ByVal Value As String)
            ' Width is stored as trimmed free text, and its units are not checked.
            Me.m_sWidth = Trim(Value)
        End Set
    End Property

    <DescriptionAttribute("Defines button text"), _
    BindableAttribute(False), _
    DefaultValueAttribute(100), _
    CategoryAttribute("Appearance"), _
    PersistenceModeAttribute(PersistenceMode.Attribute)> Public Property MaxLength() As Integer
        Get
            Return Me.m_iMaxLength
        End Get
        Set(ByVal Value As Integer)
            Me.m_iMaxLength = Trim(CStr(Value))
        End Set
    End Property

    <CategoryAttribute("Behavior"), _
    BindableAttribute(False), _
    DescriptionAttribute("Defines button tooltip"), _
    DefaultValueAttribute(TextBox.enTextMode.SingleLine), _
    PersistenceModeAttribute(PersistenceMode.Attribute)> Public Property TextMode() As TextBox.enTextMode
        Get
            Return Me.m_enTextMode
        End Get
        Set(ByVal Value As TextBox.enTextMode)
            Me.m_enTextMode = Trim(CStr(Value))
        End Set
    End Property

    <DescriptionAttribute("Client(Javascript) function that is called after pressing the button."), _
    CategoryAttribute("Action"), _
    PersistenceModeAttribute(PersistenceMode.Attribute), _
    BindableAttribute(False), _
    DefaultValueAttribute("")> Public Property Action() As String
        Get
            Return Me.m_sAction
        End Get
        Set(ByVal Value As String)
            ' Stored trimmed; the text is kept as given and not validated here.
            Me.m_sAction = Trim(Value)
        End Set
    End Property

#End Region

    Public Overrides Function ToString() As String
        Return "TextBox"
    End Function
End Class

''' <summary>
''' A separator adds only an optional trimmed image URL to the shared ToolbarObject settings.
''' </summary>
<System.ComponentModel.TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))> _
Public Class Separator
    Inherits ToolbarObject

#Region " Declarations "

    Private m_sImage As String = ""

#End Region

    <PersistenceModeAttribute(PersistenceMode.Attribute), _
    BindableAttribute(False), _
    DefaultValueAttribute(""), _
    CategoryAttribute("Appearance"), _
    DescriptionAttribute("Defines url of button image")> Public Property ImageUrl() As String
        Get
            Return Me.m_sImage
        End Get
        Set(ByVal Value As String)
            Me.m_sImage = Trim(Value)
        End Set
    End Property

    Public Overrides Function ToString() As String
        Return "Separator"
    End Function

End Class

''' <summary>
''' PopupButton extends Button with the popup window's URL, width and height, plus a value string.
''' All of these are stored as trimmed strings.
''' </summary>
<System.ComponentModel.TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))> _
Public Class PopupButton
    Inherits Button

#Region " Declarations "

    Private m_sPopupUrl As String = ""
    Private m_sPopupWidth As String = ""
    Private m_sPopupHeight As String = ""
    Private m_sValue As String = ""
    ''' <summary>
    ''' This Random is separate from the one TextBox uses, and it is shared by all PopupButton
    ''' instances.
    ''' </summary>
    Private Shared ReadOnly s_objRnd As New Random()

#End Region

    ''' <summary>
    ''' The Id is assigned after MyBase.New returns, so this "pop" prefixed random Id replaces any
    ''' Id set by the base constructor.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Dim rnd As Random = s_objRnd
        SyncLock rnd
            Me.Id = "pop" + CStr(rnd.Next())
        End SyncLock
    End Sub

#Region " Properties "
    <BindableAttribute(False), _
    PersistenceModeAttribute(PersistenceMode.Attribute), _
    CategoryAttribute("Appearance"), _
    DescriptionAttribute("Defines the url of the popup window."), _
    DefaultValueAttribute("")> Public Property PopupUrl() As String
        Get
            Return Me.m_sPopupUrl
        End Get
        Set(ByVal Value As String)
            Me.m_sPopupUrl = Trim(Value)
        End Set
    End Property

    <BindableAttribute(False), _
    CategoryAttribute("Appearance"), _
    DefaultValueAttribute(""), _
    PersistenceModeAttribute(PersistenceMode.Attribute), _
    DescriptionAttribute("Width of popup window in pixel")> Public Property PopupWidth() As String
        Get
            Return Me.m_sPopupWidth
        End Get
        Set(ByVal Value As String)
            ' Popup width and height are kept as trimmed strings, so "300" and " 300 " are stored
            ' the same way and no numeric check is done.
            Me.m_sPopupWidth = Trim(Value)
        End Set
    End Property

    <DefaultValueAttribute(""), _
    CategoryAttribute("Appearance"), _
    DescriptionAttribute("Height of popup window in pixel"), _
    BindableAttribute(False), _
    PersistenceModeAttribute(PersistenceMode.Attribute)> Public Property PopupHeight() As String
        Get
            Return Me.m_sPopupHeight
        End Get
        Set(ByVal Value As String)
            Me.m_sPopupHeight = Trim(Value)
        End Set
    End Property

    <BindableAttribute(False), _
    DefaultValueAttribute(""), _
    DescriptionAttribute("Returns the custom value that has been set in popup window."), _
    CategoryAttribute("Behavior"), _
    PersistenceModeAttribute(PersistenceMode.Attribute)> Public Property Value() As String
        Get
            Return Me.m_sValue
        End Get
        Set(ByVal sNewValue As String)
            Me.m_sValue = Trim(sNewValue)
        End Set
    End Property

#End Region

    Public Overrides Function ToString() As String
        Return "PopupButton"
    End Function

End Class

#Region "Toolbar Designer Class"

''' <summary>
''' Displays the pinToolbar in designer mode.
''' </summary>
Public Class pinToolbarDesign
    Inherits System.Web.UI.Design.ControlDesigner

    ''' <summary>
    ''' Returning True lets the user resize the control on the design surface.
    ''' </summary>
    Public Overrides ReadOnly Property AllowResize() As Boolean
        Get
            Return True
        End Get
    End Property
    ''' <summary>
    ''' Method that provides the Design Time HTML for an Web Control.
    ''' </summary>
    Public Overrides Function GetDesignTimeHtml() As String
        ' Builds the design surface view from the control's current state: a title table, a hint
        ' row and an outer paragraph sized to the control.
        Dim btn As pinToolbar
        Dim sResult As String
        Dim sMsg As String = ""
        Dim objMsg As Object = ""
        ' Component is the control instance this designer is attached to, cast to pinToolbar so
        ' its Items, Width and Height can be read.
        btn = CType(Me.Component, pinToolbar)

        ' The hint text is shown only while the control has no items. Otherwise objMsg stays "",
        ' and the second table renders an empty cell.
        If btn.Items.Count = 0 Then
            objMsg = "Please add Toolbar items through the Items property in the Property pane."
        End If

        sResult = "<table style='background-color: buttonface'>"
        sResult &= "<tr><td><FONT face=Arial><STRONG><FONT size=4>pinToolbar <FONT color=red>1.1</FONT></FONT></STRONG></FONT></td></tr>"
        sResult &= "</table>"
        sResult &= "<table>"
        sResult &= "<tr><td style='font-family:Arial;font-size: 11px'>" + objMsg + "</td></tr>"
        sResult &= "</table>"

        ' The paragraph's width and height come from the ToString of the control's Width and
        ' Height. A width whose ToString is "200px" produces "width:200px;".
        Return "<p style='border: 1px solid buttonface;" & _
               "width:" & btn.Width.ToString() & ";" & _
               "height:" & btn.Height.ToString() & "'>" & sResult & "</p>"
    End Function
    ''' <summary>
    ''' Method that provides the Empty Design Time HTML.
    ''' </summary>
    Protected Overrides Function GetEmptyDesignTimeHtml() As String
        ' Shown instead of the normal markup when the designer needs an empty-state view, using
        ' the base class's standard placeholder box labelled "Empty".
        Return CreatePlaceHolderDesignTimeHtml("Empty")
    End Function
    ''' <summary>
    ''' Method that provides the Error Design Time HTML.
    ''' </summary>
    Protected Overrides Function GetErrorDesignTimeHtml(ByVal e As System.Exception) As String
        ' Produces a placeholder box that shows "Error: " followed by the exception's message, so
        ' a rendering failure is displayed on the design surface rather than leaving it blank.
        Return CreatePlaceHolderDesignTimeHtml("Error: " + e.Message)
    End Function

End Class

#End Region
