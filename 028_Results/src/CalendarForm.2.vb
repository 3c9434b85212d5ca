' Customizes how the schedule controls paint day headers by acting as an Infragistics draw filter.
' GetPhasesToFilter tells the control which elements to hand over, and DrawElement then paints
' those elements itself. Only week-view day-number elements are requested, in the before-draw
' phase. ShowUIElements is a separate diagnostic that lists the month view's element tree in a
' message box.
Imports Infragistics.Win
Imports CBLWay = Legacy.CommonDBLayer
Imports Infragistics.Win.UltraWinSchedule.OutlookGroupByAppointmentCollection

Imports Infragistics.Win.UltraWinSchedule


Partial Public Class CalendarForm
    Inherits System.Windows.Forms.Form
    Implements IUIElementDrawFilter

    Public Function DrawElement(Drawphase As DrawPhase, ByRef drawparams As UIElementDrawParams) As Boolean Implements IUIElementDrawFilter.DrawElement
        If drawparams.Element.GetType() Is GetType(MonthViewSingle.DayUIElement) Then
            drawparams.Graphics.FillRectangle(System.Drawing.SystemBrushes.Control, drawparams.Element.Rect)
            drawparams.DrawString(drawparams.Element.Rect, "Good Golly", True, True)
        ElseIf drawparams.Element.GetType() Is GetType(WeekView.DayNumberUIElement) Then
            Dim o As Object = drawparams.Element.Parent
            ' The parent is read late-bound, so its date property is resolved at run time rather
            ' than checked at compile time.
            Dim d As Date = o.date
            Dim r As Rectangle = drawparams.Element.Rect
            Dim dts As String = Format(d, "dddd MMM d, yyyy")
            Dim sizer As SizeF = drawparams.Graphics.MeasureString(dts, drawparams.Font)
            Dim w As Integer = sizer.Width
            ' Centers the text horizontally. With a 200-pixel element and 120-pixel text, the
            ' offset is 100 - 60 = 40, so the text starts 40 pixels in.
            Dim wd As Integer = r.Width / 2 - w / 2
            r.X = r.X + wd
            drawparams.Graphics.FillRectangle(Brushes.LightBlue, drawparams.Element.Rect)
            drawparams.Graphics.DrawRectangle(Pens.Blue, drawparams.Element.Rect)
            drawparams.DrawString(r, dts, False, False)
            ' Returning True in the before-draw phase skips the control's own drawing of this
            ' element.
            Return True
        ElseIf drawparams.Element.GetType() Is GetType(MonthViewSingle.WeekNumberUIElement) Then
            drawparams.DrawString(drawparams.Element.Rect, "      2014 Day No", True, True)

        End If
    End Function
    Public Function GetPhasesToFilter(ByRef drawparams As UIElementDrawParams) As DrawPhase Implements IUIElementDrawFilter.GetPhasesToFilter
        Dim logstuff As Boolean = False
        ' Logging stays off while logstuff is False. When it is on, it records the type name from
        ' "WeekView" onward with a timestamp.
        If logstuff And fnDMATesting() Then
            Dim a As String = drawparams.Element.GetType().ToString
            Dim pos As Integer = InStr(a, "WeekView")
            If pos > 0 Then
                Dim s As String = Now & "  " & Mid(a, pos)
                LogMe(s, 862)
            End If
        End If
        If drawparams.Element.GetType() Is GetType(WeekView.DayNumberUIElement) Then
            Return DrawPhase.BeforeDrawElement
        Else
            ' Zero asks for no phases, so every other element draws normally.
            Return 0
        End If
    End Function

    Private Sub ShowUIElements()
        Dim s As String = "The descendant elements of the control's main UIElement are: " & vbCrLf & vbCrLf
        EnumerateChildElements(Me.UltraMonthViewSingle1.UIElement, s)
        MessageBox.Show(s, "EnumerateUIElements", MessageBoxButtons.OK)
    End Sub


End Class
