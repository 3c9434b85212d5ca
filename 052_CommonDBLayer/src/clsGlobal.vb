''' <summary>
''' Row storage shared by the Fields of one record set. Data is held as (column, row) so that ReDim
''' Preserve, which can only resize the last dimension, can add rows. The accessors take (row,
''' column) and swap the order themselves.
''' </summary>
Public Class clsGlobal
    ' DESCRIPTION: Global structure containing fixed data

    ' ** PUBLIC PROPERTIES **
    ' -----------------------------------------------------------
    Public Counter As Long    'Holds current row no.

    ' -----------------------------------------------------------
    ' ** PRIVATE PROPERTY **
    Private m_varColData As Object
    Private m_varOriginalColData As Object
    Public MaxFields As Integer
    Public Cloned As Boolean
    Public MaxRows As Long

    Public DefNullString As Object
    Public DefNullNumeric As Object
    Public DefNullDate As Object
    Public DefNullBoolean As Object
    '******************

    Public Sub AddRow()
        ' Example: with MaxFields 2 and MaxRows 4 before the call, the array afterwards has bounds
        ' (2, 5), that is 3 columns by 6 rows. The new row holds Nothing.
        MaxRows = MaxRows + 1
        ' Resize the underlying array to accommodate the new row.
        If IsNothing(m_varColData) Then
            ReDim m_varColData(MaxFields, MaxRows)
        Else
            ReDim Preserve m_varColData(MaxFields, MaxRows)
        End If
        ' The original-value array grows in step only once Cloned is set, keeping both arrays the
        ' same size.
        If Cloned Then
            If IsNothing(m_varOriginalColData) Then
                ReDim m_varOriginalColData(MaxFields, MaxRows)
            Else
                ReDim Preserve m_varOriginalColData(MaxFields, MaxRows)
            End If
        End If
    End Sub
    ' -----------------------------------------------------------
    ' -----------------------------------------------------------
    Public Property Coldata() As Object
        Get
            Coldata = m_varColData
        End Get
        Set(ByVal Value As Object)
            m_varColData = Value
        End Set
    End Property
    '*****
    Private Function NullCheck(ByRef r_varValue As Object, ByVal v_lngColType As Long) As Object
        NullCheck = r_varValue
        If IsNothing(r_varValue) Then
            Select Case v_lngColType
                Case Field.FieldType.adBSTR, Field.FieldType.adChar, Field.FieldType.adLongVarChar, Field.FieldType.adLongVarWChar, Field.FieldType.adVarChar, Field.FieldType.adVarWChar, Field.FieldType.adWChar
                    NullCheck = DefNullString                        ' Null string as defined by user
                Case Field.FieldType.adBoolean
                    NullCheck = DefNullBoolean                        ' Null boolean as defined by user
                Case Field.FieldType.adBigInt, Field.FieldType.adCurrency, Field.FieldType.adDecimal, Field.FieldType.adDouble, Field.FieldType.adInteger, Field.FieldType.adNumeric, Field.FieldType.adSingle, Field.FieldType.adSmallInt, Field.FieldType.adTinyInt, Field.FieldType.adUnsignedBigInt, Field.FieldType.adUnsignedInt, Field.FieldType.adUnsignedSmallInt, Field.FieldType.adUnsignedTinyInt
                    NullCheck = DefNullNumeric                        ' Null number as defined by user
                Case Field.FieldType.adDBDate, Field.FieldType.adDBTime, Field.FieldType.adDBTimeStamp, Field.FieldType.adDate, Field.FieldType.adFileTime, 133, 134, 135
                    NullCheck = DefNullDate                        'null date as defined by the user
            End Select
        End If
    End Function
    ''' <summary>
    ''' The type argument is used only when reading. Writes store Value as given, including Nothing.
    ''' </summary>
    Default Public Property DataValue(ByVal v_lngRow As Long, ByVal v_lngCol As Long, ByVal v_intFType As Field.FieldType) As Object
        Get
            ' Create a variable of Variant type for the precondition field.
            Dim varPrecondition As Object
            varPrecondition = m_varColData(v_lngCol, v_lngRow)

            ' Replace a null value with the user-defined default for the field type.
            varPrecondition = NullCheck(varPrecondition, v_intFType)

            ' Return the object's data.
            DataValue = varPrecondition
        End Get
        Set(ByVal Value As Object)
            ' Set the object's data.
            m_varColData(v_lngCol, v_lngRow) = Value
        End Set
    End Property

    ''' <summary>
    ''' Readable only after Cloned is set and the original array exists.
    ''' </summary>
    Public Property OriginalDataValue(ByVal v_lngRow As Long, ByVal v_lngCol As Long, ByVal v_intFType As Field.FieldType) As Object
        Get
            ' Create a variable of Variant type for the precondition field.
            Dim varPrecondition As Object
            varPrecondition = m_varOriginalColData(v_lngCol, v_lngRow)

            ' Replace a null value with the user-defined default for the field type.
            varPrecondition = NullCheck(varPrecondition, v_intFType)

            ' Return the object's data.
            OriginalDataValue = varPrecondition
        End Get
        Set(ByVal vNewValue As Object)
            ' Set the object's data.
            m_varOriginalColData(v_lngCol, v_lngRow) = vNewValue
        End Set
    End Property

    Public Property OriginalColData() As Object
        Get
            ' Create a variable of Variant type for the precondition field.
            Dim varPrecondition As Object
            varPrecondition = m_varOriginalColData

            ' Return the object's data.
            OriginalColData = varPrecondition
        End Get
        Set(ByVal vNewValue As Object)
            ' Set the object's data.
            m_varOriginalColData = vNewValue
        End Set
    End Property
    '********
End Class
