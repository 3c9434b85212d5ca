Partial Module QBIGlobals

    ''' <summary>
    ''' The accounting period a lock check is made for; IsTransacInClosedPeriod takes it as its
    ''' record type, and type 1 gives the "not allowed" message.
    ''' </summary>
    Public Enum PeriodLockLevel_Enum
        Invoices_AR = 1
    End Enum

    ''' <summary>
    ''' Log numbers for import problems: a handled one, one that is only logged, and a record that
    ''' is not in the database (7, as the job import logs it).
    ''' </summary>
    Public Enum eAppErr
        Handled = 0
        NoUI = 1
        NotInDB = 7
    End Enum

    ''' <summary>
    ''' The vendor's testing switch that shows the test fields and stops. The desktop program has no
    ''' way to set it, so it is always off.
    ''' </summary>
    Public Function fnVELRIVIATesting() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' True when a form of that name is open but hidden.
    ''' </summary>
    Public Function FormLoadedNotVis(ByVal v_strFormName As String) As Boolean
        For Each frm As Form In Application.OpenForms
            If frm.Name = v_strFormName AndAlso Not frm.Visible Then Return True
        Next
        Return False
    End Function

End Module
