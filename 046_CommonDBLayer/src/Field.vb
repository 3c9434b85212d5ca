''' <summary>
''' Exposes one column of a shared in-memory result grid as a typed value, reading and writing
''' through the clsGlobal in GlobalFields at column ColPos and the row that GlobalFields.Counter
''' points to. Every Field that shares one clsGlobal therefore moves together when ArrPosition
''' changes. When MaxRows is below zero, the getters return the per-type DefNull values and never
''' touch the arrays. The first write to Value or OriginalValue saves the current grid as the
''' original data and sets Cloned, and from then on OriginalValue reads that saved grid. SQLValue
''' renders the current cell as a literal for SQL text.
''' </summary>
Public Class Field
    Public Name As String
    ''' <summary>
    ''' Chooses the branch in each Select Case below and is passed on to clsGlobal.DataValue, which
    ''' uses it to pick the default that replaces a Nothing cell.
    ''' </summary>
    Public FType As FieldType
    Public Size As Long
    Public Tag As Object
    ''' <summary>
    ''' Column index into the shared grid; each cell is read as column ColPos of the current row.
    ''' </summary>
    Public ColPos As Long
    Private m_varValue As Object

    'This field isn't intended to go to the database
    'Mainly used as a flag calculated fields from Arrayset.CalcField
    Public FieldToDB As Boolean = True

    ''' <summary>
    ''' Per-group defaults that Value returns and SQLValue renders when the grid has no rows.
    ''' </summary>
    Public DefNullString As Object
    Public DefNullNumeric As Object
    Public DefNullDate As Object
    Public DefNullBoolean As Object

    ''' <summary>
    ''' Shared store for all Fields of one row set: the grid, the saved original grid, the current
    ''' row in Counter and the Cloned flag.
    ''' </summary>
    Public GlobalFields As clsGlobal

    ''' <summary>
    ''' Many members share a number, so they act as aliases. adNumeric and adDecimal both equal
    ''' adCurrency (15), so a Case listing adCurrency matches them too, and adLongVarChar (1) equals
    ''' adBinary, adGUID and adVariant.
    ''' </summary>
    Public Enum FieldType

        adBoolean = 3
        adTinyInt = 5
        adSmallInt = 7
        adInteger = 9
        adBigInt = 11
        adUnsignedTinyInt = 7
        adUnsignedSmallInt = 9
        adUnsignedInt = 11
        adUnsignedBigInt = 11
        adSingle = 13
        adDouble = 14
        adCurrency = 15
        adDecimal = 15
        adNumeric = 15
        adDate = 16
        adDBDate = 16
        adDBTime = 16
        adDBTimeStamp = 16
        adBSTR = 18
        adChar = 18
        adVarChar = 18
        adLongVarChar = 1
        adWChar = 18
        adVarWChar = 18
        adLongVarWChar = 1
        adBinary = 1
        adVarBinary = 1
        adLongVarBinary = 1
        adChapter = 0
        adFileTime = 16
        adPropVariant = 1
        adVariant = 1
        adIDispatch = 1
        adIUnknown = 1
        adGUID = 1
        adError = 0
        adVarNumeric = 0
        adUserDefined = 0
        adEmpty = 0

    End Enum

    ''' <summary>
    ''' Without an override the row comes from ArrPosition; a non-negative override reads that
    ''' absolute row without moving the shared Counter.
    ''' </summary>
    Public Property [Value](Optional v_lngAbsolutePostitionOverride As Long = -1) As Object

        Get
            If GlobalFields.MaxRows > -1 Then
                If v_lngAbsolutePostitionOverride < 0 Then
                    Return GlobalFields.DataValue(ArrPosition, ColPos, FType)
                Else
                    Return GlobalFields.DataValue(v_lngAbsolutePostitionOverride, ColPos, FType)
                End If
            End If


            ' No rows, so return the default for the type's group; a type outside every group,
            ' such as value 0, leaves the getter with no Return and yields Nothing.
            Select Case FType

                ' 129, 201 and 203 are raw numbers because no enum member has those values; the
                ' named members here also match every member numbered 18 or 1, so adWChar and
                ' adBinary take this branch.
                Case FieldType.adBSTR, FieldType.adVarChar, FieldType.adLongVarChar, 129, 201, 203

                    Return DefNullString

                Case FieldType.adTinyInt, FieldType.adSmallInt, FieldType.adInteger, FieldType.adBigInt, FieldType.adSingle, FieldType.adDouble, FieldType.adCurrency
                    Return DefNullNumeric

                Case FieldType.adBoolean
                    Return DefNullBoolean
                Case FieldType.adDBTimeStamp, FieldType.adDBDate, FieldType.adDBTime, 133, 134, 135

                    Return DefNullDate

            End Select


        End Get

        Set(ByVal NewValue As Object)

            ' With no rows the new value is silently dropped.
            If GlobalFields.MaxRows > -1 Then
                ' Save the grid as the original data once, before the first change, so
                ' OriginalValue still returns the pre-edit cell; Cloned keeps later writes from
                ' repeating this.
                If Not GlobalFields.Cloned Then
                    GlobalFields.OriginalColData = GlobalFields.Coldata
                    GlobalFields.Cloned = True
                End If

                ' clsGlobal's DataValue setter ignores the type argument, so any FieldType would
                ' do here.
                GlobalFields.DataValue(ArrPosition, ColPos, FieldType.adChapter) = NewValue
            End If

        End Set

    End Property

    Public ReadOnly Property SQLValue() As Object

        Get

            ' Inside this block, a Nothing string, an empty or Nothing date, or a Nothing Boolean
            ' returns nothing and falls through to the default-null rendering below.
            If GlobalFields.MaxRows > -1 Then

                Select Case FType

                    Case FieldType.adBSTR, FieldType.adVarChar, FieldType.adLongVarChar, 129, 201, 203


                        If (Not IsNothing(GlobalFields.Datavalue(ArrPosition, ColPos, FType))) Then

                            ' The text passes through ApConv before it is wrapped in single
                            ' quotes.
                            Return "'" & ApConv(CStr(GlobalFields.Datavalue(ArrPosition, ColPos, FType))) & "'"
                        End If


                    Case FieldType.adDBTimeStamp, FieldType.adDBDate, FieldType.adDBTime, 133, 134, 135


                        If IsEmptyDate(GlobalFields.Datavalue(ArrPosition, ColPos, FType)) = False And (Not IsNothing(GlobalFields.Datavalue(ArrPosition, ColPos, FType))) Then
                            Return "'" & Format(GlobalFields.Datavalue(ArrPosition, ColPos, FType), "yyyy-MM-dd HH:mm:ss") & "'"
                        End If


                    Case FieldType.adBoolean


                        If (Not IsNothing(GlobalFields.Datavalue(ArrPosition, ColPos, FType))) Then

                            ' Reads through Value again, so the current row is used, giving 1 for
                            ' True and 0 for False.
                            Return IIf(DirectCast(Value, Boolean), 1, 0)

                        End If

                    Case FieldType.adTinyInt, FieldType.adSmallInt, FieldType.adInteger, FieldType.adBigInt, FieldType.adSingle, FieldType.adDouble, FieldType.adCurrency

                        ' Concatenating with an empty string turns the NCSQL result into a String.
                        Return NCSQL(GlobalFields.Datavalue(ArrPosition, ColPos, FType)) & ""

                    Case Else

                        ' Other types, such as value 0, are emitted unquoted; a Nothing cell gives
                        ' an empty string.
                        Return "" & GlobalFields.Datavalue(ArrPosition, ColPos, FType)

                End Select

            End If

            'If we get here, then the recordset is presumably empty, or we're deliberately using
            'the default null values

            SQLValue = "Null"

            ' Start from the literal Null and replace it with the group's default: strings quoted,
            ' numbers and Booleans as plain text, and dates formatted only when DefNullDate is
            ' set, so a date field with no default stays Null.
            Select Case FType

                Case FieldType.adBSTR, FieldType.adVarChar, FieldType.adLongVarChar, 129, 201, 203

                    SQLValue = "'" & DefNullString & "'"

                Case FieldType.adTinyInt, FieldType.adSmallInt, FieldType.adInteger, FieldType.adBigInt, FieldType.adSingle, FieldType.adDouble, FieldType.adCurrency

                    SQLValue = "" & DefNullNumeric

                Case FieldType.adBoolean

                    SQLValue = "" & DefNullBoolean

                Case FieldType.adDBTimeStamp, FieldType.adDBDate, FieldType.adDBTime, 133, 134, 135

                    If (Not IsNothing(DefNullDate)) Then
                        SQLValue = "'" & Format(DefNullDate, "yyyy-MM-dd HH:mm:ss") & "'"
                    End If

            End Select

        End Get

    End Property


    Public Property OriginalValue() As Object

        Get

            ' Before any write (Cloned False) no saved grid exists, so the current cell serves as
            ' the original; with no rows the result is Nothing.
            OriginalValue = Nothing

            If GlobalFields.MaxRows > -1 Then

                If GlobalFields.Cloned Then

                    Return GlobalFields.OriginalDataValue(ArrPosition, ColPos, FType)

                Else

                    Return GlobalFields.Datavalue(ArrPosition, ColPos, FType)

                End If

            End If

        End Get

        Set(ByVal NewValue As Object)

            If GlobalFields.MaxRows > -1 Then

                If Not GlobalFields.Cloned Then
                    GlobalFields.OriginalColData = GlobalFields.Coldata
                    GlobalFields.Cloned = True
                End If

                ' Writes into the saved grid only; the live cell seen through Value is unchanged.
                GlobalFields.OriginalDataValue(ArrPosition, ColPos, FieldType.adChapter) = NewValue
            End If

        End Set

    End Property

    ''' <summary>
    ''' Proxies the shared Counter, so setting it on one Field moves the current row for every Field
    ''' on the same clsGlobal.
    ''' </summary>
    Public Property ArrPosition() As Long
        Get
            ArrPosition = GlobalFields.Counter
        End Get
        Set(ByVal NewValue As Long)
            GlobalFields.Counter = NewValue
        End Set
    End Property

End Class
