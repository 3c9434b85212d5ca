' Holds the cell grid shared by the Field objects of one row set, indexed (column, row), together
' with a saved original grid, the current row in Counter and the defaults substituted for Nothing
' cells. Fields read and write cells through DataValue and OriginalDataValue, which swap their
' (row, column) arguments into the grid's order. AddRow grows the live grid by one row, and the
' original grid as well once Cloned is set.
Option Explicit On

Public Class clsGlobal

    ''' <summary>
    ''' Current row index, read and set through Field.ArrPosition.
    ''' </summary>
    Public Counter As Long


    Private m_varColData As Object
    Private m_varOriginalColData As Object

    Public MaxFields As Integer
    Public Cloned As Boolean
    Public MaxRows As Long

    Public DefNullString As Object
    Public DefNullNumeric As Object
    Public DefNullDate As Object
    Public DefNullBoolean As Object


    Public Sub AddRow()
        ' Rows are the last dimension because ReDim Preserve can only resize the last one; MaxRows
        ' is the upper row bound, so starting from -1 the first call creates row 0.
        MaxRows += 1


        If IsNothing(m_varColData) Then

            m_varColData = New Object(MaxFields, MaxRows) {}

        Else

            ReDim Preserve m_varColData(MaxFields, MaxRows)

        End If

        ' Before Cloned is set there is no original grid to grow; the Field setters create it from
        ' Coldata.
        If Cloned Then

            If IsNothing(m_varOriginalColData) Then

                m_varOriginalColData = New Object(MaxFields, MaxRows) {}

            Else

                ReDim Preserve m_varOriginalColData(MaxFields, MaxRows)

            End If

        End If

    End Sub

    Public Property Coldata() As Object

        Get
            Coldata = m_varColData
        End Get

        Set(ByVal NewValue As Object)
            m_varColData = NewValue
        End Set

    End Property


    ''' <summary>
    ''' Replaces a Nothing cell with its group's default and returns other cells unchanged; unlike
    ''' Field's branches, the raw string codes 129, 201 and 203 get no default here.
    ''' </summary>
    Private Function NullCheck(ByRef r_varValue As Object, v_lngColType As Long) As Object

        NullCheck = r_varValue

        If IsNothing(r_varValue) Then

            Select Case v_lngColType

                Case Field.FieldType.adBSTR, Field.FieldType.adLongVarChar, Field.FieldType.adVarChar

                    NullCheck = DefNullString

                Case Field.FieldType.adInteger, Field.FieldType.adNumeric, Field.FieldType.adSingle, Field.FieldType.adSmallInt, Field.FieldType.adTinyInt, Field.FieldType.adBigInt, Field.FieldType.adDouble

                    NullCheck = DefNullNumeric

                Case Field.FieldType.adBoolean

                    NullCheck = DefNullBoolean

                Case Field.FieldType.adDate, Field.FieldType.adDBDate, Field.FieldType.adDBTime, Field.FieldType.adDBTimeStamp, 133, 134, 135

                    NullCheck = DefNullDate

            End Select

        End If

    End Function


    Public Property DataValue(ByVal v_lngRow As Long, ByVal v_lngCol As Long, v_intFType As Field.FieldType) As Object
        Get


            ' Arguments arrive as (row, column) and are swapped for the (column, row) grid.
            Return NullCheck(m_varColData(v_lngCol, v_lngRow), v_intFType)

        End Get
        Set(ByVal value As Object)

            ' The type argument is not used when writing.
            m_varColData(v_lngCol, v_lngRow) = value

        End Set
    End Property

    Public Property OriginalDataValue(ByVal v_lngRow As Long, ByVal v_lngCol As Long, v_intFType As Field.FieldType) As Object
        Get

            Return NullCheck(m_varOriginalColData(v_lngCol, v_lngRow), v_intFType)

        End Get
        Set(ByVal vNewValue As Object)

            m_varOriginalColData(v_lngCol, v_lngRow) = vNewValue

        End Set
    End Property

    Public Property OriginalColData() As Object

        Get
            OriginalColData = m_varOriginalColData
        End Get

        Set(ByVal NewValue As Object)
            m_varOriginalColData = NewValue
        End Set

    End Property

End Class
