Imports Infragistics.Win

Partial Public Class CalendarForm

    Partial Public Class CustomAppointmentTextCreationFilter

        ''' <summary>
        ''' The starting layout of an appointment's icons: the widest and tallest icon, the top-left
        ''' corner just inside the appointment, and whether they run side by side (isVertical), which
        ''' they do unless the appointment is tall enough to stack them all.
        ''' </summary>
        Private Sub InitVariables(ByRef r_intIconWidth As Integer, ByRef r_intMaxIconHeight As Integer, ByRef r_intIconLeft As Integer,
                                  ByRef r_intIconTop As Integer, ByRef r_blnIsVertical As Boolean, ByVal parent As UIElement, ByVal bitmaps As Bitmap())
            r_intIconWidth = 0
            r_intMaxIconHeight = 0
            For Each bmp As Bitmap In bitmaps
                r_intIconWidth = Math.Max(r_intIconWidth, bmp.Width)
                r_intMaxIconHeight = Math.Max(r_intMaxIconHeight, bmp.Height)
            Next
            r_intIconLeft = parent.Rect.Left + 2
            r_intIconTop = parent.Rect.Top + 1
            r_blnIsVertical = parent.Rect.Height < r_intMaxIconHeight * bitmaps.Length
        End Sub

    End Class

End Class
