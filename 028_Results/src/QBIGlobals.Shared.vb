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

    ''' <summary>
    ''' Fills request line v_intLine's slots from row v_intLine - 1 of an export query's lines: a column named
    ''' "S12" fills slot 12, any other its column number (the invoice and sales order exports).
    ''' </summary>
    Public Sub SetSlotsFromLine(ByVal r_strParam(,) As String, ByVal v_intLine As Integer, ByVal v_vntLines As Object, ByVal v_vntCols As Object)
        Dim l_intCol, l_intSlot As Integer
        For l_intCol = 0 To UBound(v_vntLines, 2)
            l_intSlot = CInt(Val(Mid(CStr(v_vntCols(l_intCol, 0)), 2)))
            If l_intSlot = 0 Then l_intSlot = l_intCol + 1
            r_strParam(l_intSlot, v_intLine) = NullB(v_vntLines(v_intLine - 1, l_intCol))
        Next l_intCol
    End Sub

End Module
