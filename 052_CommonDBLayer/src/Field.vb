''' <summary>
''' One column of a record set. All row data and the current row live in the shared clsGlobal, so
''' GlobalFields must be set before any member is used. A MaxRows of -1 means there are no rows.
''' </summary>
Public Class Field

    Public Name As String
    Public FType As FieldType
    Public Size As Long
    Public Tag As Object        'Can store any user specified information.
    Public ColPos As Long
    Private m_varValue As Object
    Public FieldToDB As Boolean = True
    Public DefNullString As Object
    Public DefNullNumeric As Object
    Public DefNullDate As Object
    Public DefNullBoolean As Object
    ''' <summary>
    ''' Several names share a value. For example, adEmpty, adVarNumeric, adError, adChapter and
    ''' adUserDefined are all 0, and adBinary, adGUID and adLongVarChar are all 1. A Select Case on
    ''' FType therefore takes the first Case that lists any name with that value, and a stored FType
    ''' cannot tell those names apart.
    ''' </summary>
    Enum FieldType
        adEmpty = 0
        adTinyInt = 5    'Indicates a 1-byte signed integer.
        adSmallInt = 7    'Indicates a two-byte signed integer.
        adInteger = 9    'Indicates a four-byte signed integer.
        adBigInt = 11    'Indicates an eight-byte signed integer.
        adUnsignedTinyInt = 7    'Indicates a 1-byte unsigned integer.
        adUnsignedSmallInt = 9    'Indicates a two-byte unsigned integer.
        adUnsignedInt = 11    'Indicates a four-byte unsigned integer.
        adUnsignedBigInt = 11    'Indicates an eight-byte unsigned integer.
        adSingle = 13    'Indicates a single-precision floating-point value.
        adDouble = 14    'Indicates a double-precision floating-point value.
        adCurrency = 15    'Indicates a currency value. Currency is a fixed-point number...
        adDecimal = 15    'Indicates an exact numeric value with a fixed...
        adNumeric = 15   'Indicates an exact numeric value with a fixed...
        adVarNumeric = 0   'A variable length numeric value.
        adDBDate = 16   'Indicates a date value (yyyymmdd).
        adDBTime = 16   'Indicates a time value (hhmmss).
        adDBTimeStamp = 16   'Indicates a date/time stamp (yyyymmddhhmmss plus a fraction in billionths).
        adError = 0    'Indicates a 32-bit error code.
        adBoolean = 3    'Indicates a boolean value.
        adVariant = 1    'Indicates an Automation Variant.
        adIDispatch = 1    'Indicates an IDispatch interface on a COM object.
        adIUnknown = 1    'Indicates an IUnknown interface on a COM object.
        adGUID = 1    'Indicates a globally unique identifier (GUID).
        adDate = 16     'Indicates a Date value
        adBSTR = 18    'Indicates a null-terminated character string.
        adChar = 18   'Indicates a string value.
        adVarChar = 18   'Indicates a string value.
        adLongVarChar = 1   'Indicates a long string value.
        adWChar = 18   'Indicates a null-terminated Unicode character string.
        adVarWChar = 18   'Indicates a null-terminated Unicode character string.
        adLongVarWChar = 1   'Indicates a long null-terminated Unicode string value.
        adBinary = 1   'Indicates a binary value.
        adVarBinary = 1   'Indicates a binary value.
        adLongVarBinary = 1   'Indicates a long binary value.
        adChapter = 0   'Indicates a value for a table row.
        adFileTime = 16    'Indicates a 64-bit value representing the number of...
        adPropVariant = 1   'Indicates an Automation PROPVARIANT.
        adUserDefined = 0   'Indicates a user-defined variable.
    End Enum

    Public GlobalFields As clsGlobal

    ''' <summary>
    ''' A negative override uses the shared current row (ArrPosition). An override of 0 or more
    ''' addresses that row directly without moving the position.
    ''' </summary>
    Public Overloads Property Value(Optional ByVal v_lngAbsolutePostitionOverride As Long = -1) As Object
        Get
            If GlobalFields.MaxRows > -1 Then
                If v_lngAbsolutePostitionOverride < 0 Then
                    Value = GlobalFields.DataValue(ArrPosition, ColPos, FType)
                Else
                    Value = GlobalFields.DataValue(v_lngAbsolutePostitionOverride, ColPos, FType)
                End If
            Else
                ' With no rows the default is returned without NullCheck. Because adEmpty sits in
                ' the string case, every type valued 0, adVarNumeric included, gets DefNullString.
                ' Types with no matching case return Nothing.
                Value = Nothing
                Select Case FType

                    Case FieldType.adBSTR, FieldType.adChar, FieldType.adEmpty, FieldType.adLongVarChar, FieldType.adLongVarWChar, FieldType.adVarChar, FieldType.adVarWChar, FieldType.adWChar
                        Value = DefNullString                        ' Null string as defined by user
                    Case FieldType.adBoolean
                        Value = DefNullBoolean                        ' Null boolean as defined by user
                    Case FieldType.adBigInt, FieldType.adCurrency, FieldType.adDecimal, FieldType.adDouble, FieldType.adInteger, FieldType.adNumeric, FieldType.adSingle, FieldType.adSmallInt, FieldType.adTinyInt, FieldType.adUnsignedBigInt, FieldType.adUnsignedInt, FieldType.adUnsignedSmallInt, FieldType.adUnsignedTinyInt, FieldType.adVarNumeric
                        Value = DefNullNumeric                        ' Null number as defined by user
                    Case FieldType.adDBDate, FieldType.adDBTime, FieldType.adDBTimeStamp, FieldType.adDate, FieldType.adFileTime
                        Value = DefNullDate                        'null date as defined by the user
                End Select
            End If
        End Get
        Set(ByVal Value As Object)
            ' The first write stores Coldata as OriginalColData and sets Cloned, after which
            ' OriginalValue reads from OriginalColData. With no rows the write is dropped.
            If GlobalFields.MaxRows > -1 Then
                If Not GlobalFields.Cloned Then
                    GlobalFields.OriginalColData = GlobalFields.Coldata
                    GlobalFields.Cloned = True
                End If
                If v_lngAbsolutePostitionOverride < 0 Then
                    ' adChapter is only a placeholder, since DataValue ignores the type on write.
                    GlobalFields.DataValue(ArrPosition, ColPos, FieldType.adChapter) = Value
                Else
                    GlobalFields.DataValue(v_lngAbsolutePostitionOverride, ColPos, FieldType.adChapter) = Value
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Text for an SQL statement. It is an unquoted Null unless a case below replaces it.
    ''' </summary>
    Public ReadOnly Property SQLValue() As Object
        Get
            SQLValue = "Null"
            If GlobalFields.MaxRows > -1 Then
                Select Case FType
                    Case FieldType.adBSTR, FieldType.adBinary, FieldType.adChar, FieldType.adLongVarBinary, FieldType.adLongVarChar, FieldType.adLongVarWChar, FieldType.adVarBinary, FieldType.adVarChar, FieldType.adVarWChar, FieldType.adWChar
                        ' A null cell has already been replaced by DefNullString through
                        ' DataValue, so Null is produced only when that default is Nothing.
                        If Not IsNothing(GlobalFields.DataValue(ArrPosition, ColPos, FType)) Then
                            SQLValue = "'" & Utility.ApConv(GlobalFields.DataValue(ArrPosition, ColPos, FType)) & "'"
                        End If
                    Case FieldType.adDBDate, FieldType.adDBTime, FieldType.adDBTimeStamp, FieldType.adDate, FieldType.adFileTime
                        If Not IsNothing(GlobalFields.DataValue(ArrPosition, ColPos, FType)) And Not Utility.IsEmptyDate(GlobalFields.DataValue(ArrPosition, ColPos, FType)) Then
                            ' The result is quoted, 19 characters long, year-month-day followed by
                            ' 24-hour time. Values that IsEmptyDate reports as empty also stay
                            ' Null.
                            SQLValue = "'" & Format(GlobalFields.DataValue(ArrPosition, ColPos, FType), "yyyy-MM-dd HH:mm:ss") & "'"
                        End If
                    Case FieldType.adBoolean
                        If Not IsNothing(GlobalFields.DataValue(ArrPosition, ColPos, FType)) Then
                            ' True gives 1 and anything else gives 0, both unquoted.
                            SQLValue = IIf(GlobalFields.DataValue(ArrPosition, ColPos, FType) = True, 1, 0)
                        End If
                    Case FieldType.adBigInt, FieldType.adCurrency, FieldType.adChapter, FieldType.adDecimal, FieldType.adDouble, FieldType.adIDispatch, FieldType.adInteger, FieldType.adIUnknown, FieldType.adNumeric, FieldType.adSingle, FieldType.adSmallInt, FieldType.adTinyInt, FieldType.adUnsignedBigInt, FieldType.adUnsignedInt, FieldType.adUnsignedSmallInt, FieldType.adUnsignedTinyInt, FieldType.adVarNumeric
                        SQLValue = Utility.NCSQL(GlobalFields.DataValue(ArrPosition, ColPos, FType)) & ""
                    Case Else
                        SQLValue = "" & (GlobalFields.DataValue(ArrPosition, ColPos, FType))
                End Select
            Else
                SQLValue = "Null"
                Select Case FType
                    Case FieldType.adBSTR, FieldType.adBinary, FieldType.adChar, FieldType.adLongVarBinary, FieldType.adLongVarChar, FieldType.adLongVarWChar, FieldType.adVarBinary, FieldType.adVarChar, FieldType.adVarWChar, FieldType.adWChar
                        ' Unlike the row branch, this skips ApConv, and a Nothing default gives ''
                        ' rather than Null.
                        SQLValue = "'" & DefNullString & "'"
                    Case FieldType.adBigInt, FieldType.adCurrency, FieldType.adDecimal, FieldType.adDouble, FieldType.adInteger, FieldType.adNumeric, FieldType.adSingle, FieldType.adSmallInt, FieldType.adTinyInt, FieldType.adUnsignedBigInt, FieldType.adUnsignedInt, FieldType.adUnsignedSmallInt, FieldType.adUnsignedTinyInt, FieldType.adVarNumeric
                        ' A Nothing default yields empty text here, not Null.
                        SQLValue = "" & DefNullNumeric
                    Case FieldType.adBoolean
                        SQLValue = "" & DefNullBoolean
                    Case FieldType.adDBDate, FieldType.adDBTime, FieldType.adDBTimeStamp, FieldType.adDate, FieldType.adFileTime
                        ' A Nothing date default leaves Null.
                        If Not IsNothing(DefNullDate) Then
                            SQLValue = "'" & Format(DefNullDate, "yyyy-MM-dd HH:mm:ss") & "'"
                        End If
                End Select
            End If
        End Get
    End Property
    ''' <summary>
    ''' Until the first edit sets Cloned, the current value doubles as the original. With no rows it
    ''' returns Nothing.
    ''' </summary>
    Public Property OriginalValue() As Object
        Get
            OriginalValue = Nothing
            If GlobalFields.MaxRows > -1 Then
                If GlobalFields.Cloned Then
                    OriginalValue = GlobalFields.OriginalDataValue(ArrPosition, ColPos, FType)
                Else
                    OriginalValue = GlobalFields.DataValue(ArrPosition, ColPos, FType)
                End If
            End If
        End Get
        Set(ByVal Value As Object)
            If GlobalFields.MaxRows > -1 Then
                If Not GlobalFields.Cloned Then
                    GlobalFields.OriginalColData = GlobalFields.Coldata
                    GlobalFields.Cloned = True
                End If
                GlobalFields.OriginalDataValue(ArrPosition, ColPos, FType) = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Reads and moves GlobalFields.Counter, so moving one Field moves every Field that shares that
    ''' clsGlobal.
    ''' </summary>
    Public Property ArrPosition() As Long
        Get
            ArrPosition = GlobalFields.Counter
        End Get
        Set(ByVal Value As Long)
            GlobalFields.Counter = Value
        End Set
    End Property


End Class
