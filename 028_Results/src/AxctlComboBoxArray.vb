' Groups ctlComboBox controls into one indexed array and forwards each member's events to the
' array, so one handler serves every member and tells them apart by the uniqueID argument. Storage
' and index bookkeeping go to the base class through the Base* calls, and this class only casts to
' and from ctlComboBox. The designer's Index extender property is served by GetIndex, SetIndex,
' ResetIndex and ShouldSerializeIndex, which are named after the ProvideProperty attribute. Event
' wiring happens per control in HookUpControlEvents, after the base class's own hookup.
Imports System.ComponentModel
''' <summary>
''' The designer shows an Index property on each ctlComboBox and reaches it through the Get, Set,
''' Reset and ShouldSerialize methods of that name below.
''' </summary>
<ProvideProperty("Index", GetType(VBP_Controls.ctlComboBox))>
Public Class AxctlComboBoxArray
    Inherits Results.MyBaseControlArray
    Implements IExtenderProvider

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(Container As IContainer)
        MyBase.New(Container)
    End Sub

    ''' <summary>
    ''' Shadows hides any base-class members of the same names; each event passes the sending
    ''' control's uniqueID first, then the member control's own arguments.
    ''' </summary>
    Public Shadows Event Change(ByVal uniqueID As Object)
    Public Shadows Event Click(ByVal uniqueID As Object)
    Public Shadows Event ComboEdit(ByVal uniqueID As Object)
    Public Shadows Event DropDownChange(ByVal uniqueID As Object)
    ''' <summary>
    ''' e is ByRef, so a subscriber that assigns a new KeyEventArgs passes it back through
    ''' HandleKeyDownEvent to the control that raised KeyDown.
    ''' </summary>
    Public Shadows Event KeyDown(ByVal uniqueID As Object, ByRef e As System.Windows.Forms.KeyEventArgs)
    Public Shadows Event KeyPress(ByVal uniqueID As Object, ByVal keyAscii As Integer)
    Public Shadows Event KeyUp(ByVal uniqueID As Object, ByVal keyCode As Integer, ByVal shift As Integer)
    Public Shadows Event MouseDown(ByVal uniqueID As Object, ByVal button As Integer, ByVal x As Single, ByVal y As Single)
    Public Shadows Event MouseMove(ByVal uniqueID As Object, ByVal button As Integer, ByVal x As Single, ByVal y As Single)
    Public Shadows Event MouseUp(ByVal uniqueID As Object, ByVal button As Integer, ByVal x As Single, ByVal y As Single)

    Default Public Shadows ReadOnly Property Item(ByVal Index As Short) As VBP_Controls.ctlComboBox
        Get
            ' The cast throws InvalidCastException if the base returns an object that is not a
            ' ctlComboBox, and Nothing passes through as Nothing.
            Return CType(MyBase.BaseGetItem(Index), VBP_Controls.ctlComboBox)
        End Get
    End Property

    <EditorBrowsable(EditorBrowsableState.Never)>
    Public Function CanExtend(ByVal target As Object) As Boolean Implements System.ComponentModel.IExtenderProvider.CanExtend
        ' For any other type the function ends without a Return, so it yields False, the default
        ' Boolean value.
        If TypeOf target Is VBP_Controls.ctlComboBox Then
            Return MyBase.BaseCanExtend(target)
        End If
    End Function

    Public Function GetIndex(ByVal o As VBP_Controls.ctlComboBox) As Short
        Return MyBase.BaseGetIndex(o)
    End Function

    <EditorBrowsable(EditorBrowsableState.Never)>
    Public Sub ResetIndex(ByVal o As VBP_Controls.ctlComboBox)
        MyBase.BaseResetIndex(o)
    End Sub

    <EditorBrowsable(EditorBrowsableState.Never)>
    Public Sub SetIndex(ByVal o As VBP_Controls.ctlComboBox, ByVal Index As Short)
        MyBase.BaseSetIndex(o, Index, False)
    End Sub

    <EditorBrowsable(EditorBrowsableState.Never)>
    Public Function ShouldSerializeIndex(ByVal o As VBP_Controls.ctlComboBox) As Boolean
        Return MyBase.BaseShouldSerializeIndex(o)
    End Function

    'UPGRADE_NOTE: Code has been inserted to provide a new implementation for this function. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
    Protected Overrides Function GetControlInstanceType() As System.Type
        ' Tells the base class which control type this array holds.
        Return GetType(VBP_Controls.ctlComboBox)
    End Function

    Protected Overrides Sub HookUpControlEvents(ByVal o As Object)
        Dim ctl As VBP_Controls.ctlComboBox = CType(o, VBP_Controls.ctlComboBox)
        MyBase.HookUpControlEvents(o)
        ' ChangeEvent and its siblings are the hidden delegate fields VB creates for the events
        ' above, and each is Nothing while no handler is attached. A control therefore gets a
        ' forwarding handler only for events the array already has subscribers for, and handlers
        ' added to the array later do not reach controls hooked up earlier.
        If ChangeEvent IsNot Nothing Then
            AddHandler ctl.Change, New VBP_Controls.ctlComboBox.ChangeEventHandler(AddressOf HandleChangeEvent)
        End If
        If DropDownChangeEvent IsNot Nothing Then
            AddHandler ctl.DropDownChange, New VBP_Controls.ctlComboBox.DropDownChangeEventHandler(AddressOf HandleDropDownChangeEvent)
        End If
        If ClickEvent IsNot Nothing Then
            AddHandler ctl.Click, New VBP_Controls.ctlComboBox.ClickEventHandler(AddressOf HandleClickEvent)
        End If
        If KeyDownEvent IsNot Nothing Then
            AddHandler ctl.KeyDown, New VBP_Controls.ctlComboBox.KeyDownEventHandler(AddressOf HandleKeyDownEvent)
        End If
        If KeyPressEvent IsNot Nothing Then
            AddHandler ctl.KeyPress, New VBP_Controls.ctlComboBox.KeyPressEventHandler(AddressOf HandleKeyPressEvent)
        End If
        If KeyUpEvent IsNot Nothing Then
            AddHandler ctl.KeyUp, New VBP_Controls.ctlComboBox.KeyUpEventHandler(AddressOf HandleKeyUpEvent)
        End If
        If MouseDownEvent IsNot Nothing Then
            AddHandler ctl.MouseDown, New VBP_Controls.ctlComboBox.MouseDownEventHandler(AddressOf HandleMouseDownEvent)
        End If
        If MouseMoveEvent IsNot Nothing Then
            AddHandler ctl.MouseMove, New VBP_Controls.ctlComboBox.MouseMoveEventHandler(AddressOf HandleMouseMoveEvent)
        End If
        If MouseUpEvent IsNot Nothing Then
            AddHandler ctl.MouseUp, New VBP_Controls.ctlComboBox.MouseUpEventHandler(AddressOf HandleMouseUpEvent)
        End If
        If ComboEditEvent IsNot Nothing Then
            AddHandler ctl.ComboEdit, New VBP_Controls.ctlComboBox.ComboEditEventHandler(AddressOf HandleComboEdit)
        End If
    End Sub

    ''' <summary>
    ''' Each Handle method below re-raises the member's event from the array with the arguments
    ''' unchanged.
    ''' </summary>
    Private Sub HandleChangeEvent(ByVal uniqueID As Object)
        RaiseEvent Change(uniqueID)
    End Sub

    Private Sub HandleClickEvent(ByVal uniqueID As Object)
        RaiseEvent Click(uniqueID)
    End Sub
    Private Sub HandleComboEdit(ByVal uniqueID As Object)
        RaiseEvent ComboEdit(uniqueID)
    End Sub

    Private Sub HandleDropDownChangeEvent(ByVal uniqueID As Object)
        RaiseEvent DropDownChange(uniqueID)
    End Sub

    Private Sub HandleKeyDownEvent(ByVal uniqueID As Object, ByRef e As System.Windows.Forms.KeyEventArgs)
        RaiseEvent KeyDown(uniqueID, e)
    End Sub

    Private Sub HandleKeyPressEvent(ByVal uniqueID As Object, ByVal keyAscii As Integer)
        RaiseEvent KeyPress(uniqueID, keyAscii)
    End Sub

    Private Sub HandleKeyUpEvent(ByVal uniqueID As Object, ByVal keyCode As Integer, ByVal shift As Integer)
        RaiseEvent KeyUp(uniqueID, keyCode, shift)
    End Sub

    Private Sub HandleMouseDownEvent(ByVal uniqueID As Object, ByVal button As Integer, ByVal x As Single, ByVal y As Single)
        RaiseEvent MouseDown(uniqueID, button, x, y)
    End Sub

    Private Sub HandleMouseMoveEvent(ByVal uniqueID As Object, ByVal button As Integer, ByVal x As Single, ByVal y As Single)
        RaiseEvent MouseMove(uniqueID, button, x, y)
    End Sub

    Private Sub HandleMouseUpEvent(ByVal uniqueID As Object, ByVal button As Integer, ByVal x As Single, ByVal y As Single)
        RaiseEvent MouseUp(uniqueID, button, x, y)
    End Sub
End Class
