Class HourGlass
    ''' <summary>
    ''' Creating an instance shows the wait cursor; nothing in this class restores it.
    ''' </summary>
    Public Sub New()
        ' Set Wait cursor 
        System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
    End Sub

End Class
