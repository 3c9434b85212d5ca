Imports System.Runtime.InteropServices

Public Class BaseForm

    ' Margins Struct
    <StructLayout(LayoutKind.Sequential)> _
    Public Structure MARGINS
        ''' <summary>
        ''' Field order must match the native MARGINS layout; sequential layout passes the fields in
        ''' this order.
        ''' </summary>
        Public Left As Integer, Right As Integer, Top As Integer, Bottom As Integer
    End Structure

    ' DWM Extend Frame Into Client Area
    <DllImport("dwmapi.dll", EntryPoint:="DwmExtendFrameIntoClientArea", PreserveSig:=False)> _
    Public Shared Sub DwmExtendFrameIntoClientArea(ByVal hwnd As IntPtr, ByRef margins As MARGINS)
    End Sub

    ' DWM Composition Enabled? Returns: 1 = true, 0 = false
    <DllImport("dwmapi.dll", EntryPoint:="DwmIsCompositionEnabled", PreserveSig:=False)> _
    Public Shared Function DwmIsCompositionEnabled() As Boolean
    End Function

    Private _margins As MARGINS

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)

        ' With PreserveSig off, a failing DWM call raises an exception.
        If DwmIsCompositionEnabled() Then
            _margins = New MARGINS
            _margins.Top = 20
            _margins.Left = 20
            _margins.Bottom = 20
            _margins.Right = 20
            DwmExtendFrameIntoClientArea(Handle, _margins)
        End If
    End Sub

        Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
            MyBase.OnPaintBackground(e)

            If DwmIsCompositionEnabled() = True Then
                ' Clear the area inside the frame to black to make it glass'y
                e.Graphics.Clear(Color.Black)

                ' The inner area sits inside the margins, so a 300x200 client gives a 260x160
                ' rectangle at (20, 20). If composition was off at load, the margins stay zero and
                ' the whole client gets BackColor.
                Dim rect = New Rectangle(_margins.Left, _margins.Top, ClientRectangle.Width - _margins.Left - _margins.Right, ClientRectangle.Height - _margins.Top - _margins.Bottom)
                Dim brush As Brush = New SolidBrush(Me.BackColor)

                e.Graphics.FillRectangle(brush, rect)
                brush.Dispose()
            End If
        End Sub

End Class
