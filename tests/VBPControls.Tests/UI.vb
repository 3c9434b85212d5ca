Imports System
Imports System.Linq
Imports System.Reflection
Imports System.Windows.Forms

' Reaches the designer fields of a control and feeds it keys, as a user would under xvfb.
Public NotInheritable Class UI
    Const All As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance

    Public Shared Function [Get](Of T)(o As Object, name As String) As T
        Return DirectCast(If(o.GetType().GetProperty(name, All)?.GetValue(o), o.GetType().GetField(name, All).GetValue(o)), T)
    End Function

    Public Shared Function [Call](o As Object, name As String, ParamArray args As Object()) As Object
        Return o.GetType().GetMethods(All).First(Function(m) m.Name = name AndAlso m.GetParameters().Length = args.Length).Invoke(o, args)
    End Function

    Public Shared Sub [Type](c As Control, text As String)
        For Each ch In text : [Call](c, "OnKeyPress", New KeyPressEventArgs(ch)) : Next
    End Sub

    ' Sends each character as the window message a key press makes, so the box itself inserts it.
    Public Shared Sub Keys(c As Control, text As String)
        For Each ch In text
            Dim m = Message.Create(c.Handle, &H102, New IntPtr(AscW(ch)), IntPtr.Zero)
            c.GetType().GetMethod("WndProc", All).Invoke(c, New Object() {m})
        Next
    End Sub

    Public Shared Sub Key(c As Control, k As Keys)
        [Call](c, "OnKeyDown", New KeyEventArgs(k))
    End Sub

    ' Runs the action on the first open form of type T once a modal loop shows it.
    Public Shared Sub WhenShown(Of T As Form)(act As Action(Of T))
        Dim timer = New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub(s, e)
                                   Dim f = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(x) x.Visible)
                                   If f Is Nothing Then Return
                                   timer.Stop()
                                   act(f)
                               End Sub
        timer.Start()
    End Sub

    Public Shared Function Host(ParamArray cs As Control()) As Form
        Dim f = New Form()
        f.Controls.AddRange(cs)
        f.Show()
        Application.DoEvents()
        Return f
    End Function
End Class
