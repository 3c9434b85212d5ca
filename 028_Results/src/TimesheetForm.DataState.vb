Partial Friend Class TimesheetForm

    ''' <summary>
    ''' The state codes of m_udt_CellInfo.intDataState (c_DSLoaded, c_DSModified).
    ''' </summary>
    Private Enum TSDataState
        LoadedState = c_DSLoaded
        ModifiedState = c_DSModified
    End Enum

End Class
