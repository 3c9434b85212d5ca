''' <summary>
''' Presents rows of a query result, held in memory, as a recordset with a current-row cursor.
''' Refresh asks the parent clsCommonDBLayer to run the SQL, and SetFields then builds one Field per
''' column. Every Field shares a single clsGlobal, which holds the data array (fields by rows), the
''' highest row index, the highest field index and the current position, so a cursor move is seen by
''' all fields at once. The Move methods and AbsolutePosition keep the position within 0 to MaxRows
''' and raise BOF or EOF when they clamp it. AddNew and Delete change only the array, while AddToDB
''' and DeleteFromDB send INSERT and DELETE statements through the parent, using TableName, which is
''' derived when SQL is assigned. CommonDBParent and SQL must therefore be set before Refresh or any
''' database write, and MaxRows of -1 marks an empty set.
''' </summary>
Public Class Arrayset
    ''' <summary>
    ''' Keyed by field name and indexed from 1, so the Field for data column n sits at item n + 1.
    ''' </summary>
    Public Fields As New Collection
    ''' <summary>
    ''' Cache of the primary key column names from the parent, filled on the first call to
    ''' GetPrimaryKey and cleared only by CloseArraySet or a new instance.
    ''' </summary>
    Private m_arrPrimaryFields As Object
    Public GlobalFields As clsGlobal
    ''' <summary>
    ''' These four defaults are what AddNew writes into each new row, chosen by field type, and they
    ''' are also copied into GlobalFields and every Field.
    ''' </summary>
    Private m_varDefNullString As Object
    Private m_varDefNullNumeric As Object
    Private m_varDefNullDate As Object
    Private m_varDefNullBoolean As Object
    ''' <summary>
    ''' These flags are only stored values; the BOF and EOF getters ignore them and return True
    ''' whenever the set is empty.
    ''' </summary>
    Private m_blnBOF As Boolean
    Private m_blnEOF As Boolean
    Private m_strSQL As String

    Private m_objCommonDBParent As clsCommonDBLayer

    ''' <summary>
    ''' This is the default property, so a caller can write rs("NAME") or rs(1); a string looks up
    ''' the collection key and a number is a 1-based position.
    ''' </summary>
    Default Public ReadOnly Property DefField(ByVal Index As Object) As Field
        Get
            Dim FieldRef As Field
            FieldRef = Fields.Item(Index)
            DefField = FieldRef
        End Get
    End Property

    ''' <summary>
    ''' Builds the VALUES list from the current row of each field that has FieldToDB set. For
    ''' example, NAME (string "Ann") and AGE (integer 30) give INSERT INTO T (NAME, AGE) VALUES
    ''' ('Ann', 30).
    ''' </summary>
    Public Sub AddToDB()
        Dim strSQL As String
        Dim strFieldList As String
        Dim strValueList As String
        Dim mobjField As Field
        Dim intCount As Integer

        strFieldList = ""
        strValueList = ""

        For intCount = 1 To Fields.Count
            mobjField = Fields.Item(intCount)
            If Fields.Item(intCount).FieldToDB Then

                ' A column named ROWID is skipped in any case and with any surrounding spaces, so
                ' the database supplies that value.
                If Fields.Item(intCount).FType <> Field.FieldType.adBinary And Fields.Item(intCount).FType <> Field.FieldType.adBinary And UCase(Trim(Fields.Item(intCount).Name)) <> "ROWID" Then
                    strFieldList = strFieldList & Fields.Item(intCount).Name & ", "

                    Select Case mobjField.FType
                        Case CommonDBLayer.Field.FieldType.adBSTR, CommonDBLayer.Field.FieldType.adBinary
                            strValueList = strValueList & "'" & ApConv(CC(Fields.Item(intCount).Value)) & "', "
                        Case CommonDBLayer.Field.FieldType.adDate, CommonDBLayer.Field.FieldType.adDBDate, CommonDBLayer.Field.FieldType.adDBTime, CommonDBLayer.Field.FieldType.adDBTimeStamp
                            ' A date that is Nothing or counts as empty is sent as the SQL keyword
                            ' Null, not as a quoted string.
                            If Not IsNothing(Fields.Item(intCount).Value) And Not IsEmptyDate(Fields.Item(intCount).Value) Then
                                strValueList = strValueList & "'" & ApConv(Format(Fields.Item(intCount).Value, "yyyy-MM-dd HH:mm:ss")) & "', "
                            Else
                                strValueList = strValueList & "Null" & ", "
                            End If
                        Case CommonDBLayer.Field.FieldType.adBoolean
                            ' CBool gives False or True, and comparing it with 0 maps False to 0
                            ' and True to 1, so the database always receives a numeric bit.
                            strValueList = strValueList & IIf(CBool(Fields.Item(intCount).Value) = 0, 0, 1) & ", "
                        Case CommonDBLayer.Field.FieldType.adCurrency, CommonDBLayer.Field.FieldType.adDouble, CommonDBLayer.Field.FieldType.adSingle, CommonDBLayer.Field.FieldType.adChapter
                            strValueList = strValueList & Fields.Item(intCount).SQLValue & ", "
                        Case Else
                            strValueList = strValueList & SQLLiteral(Fields.Item(intCount).Value) & ", "
                    End Select
                End If
            End If
        Next intCount

        ' The guard stops Left being given a negative length; each list ends with ", ", so exactly
        ' two characters are trimmed.
        If Len(strFieldList) > 0 Then
            strFieldList = Left(strFieldList, Len(strFieldList) - 2)
            strValueList = Left(strValueList, Len(strValueList) - 2)
        End If

        strSQL = "INSERT INTO " & TableName & " (" & strFieldList & ") VALUES (" & strValueList & ")"
        m_objCommonDBParent.ExecuteSQL(strSQL)
    End Sub

    ''' <summary>
    ''' Releases the field collection and the cached key list. Errors are suppressed while it does
    ''' so, and GlobalFields is left as it is.
    ''' </summary>
    Public Sub CloseArraySet()
        On Error Resume Next
        Fields = Nothing
        m_arrPrimaryFields = Nothing
        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' The WHERE clause must be built before Delete removes the row locally, because GetPrimaryKey
    ''' reads the key values from the current row.
    ''' </summary>
    Public Sub DeleteFromDB()
        Dim strSQL As String

        strSQL = "DELETE FROM " & TableName & " WHERE " & GetPrimaryKey()
        m_objCommonDBParent.ExecuteSQL(strSQL)

        Delete()

    End Sub

    ''' <summary>
    ''' The cursor lives in GlobalFields.Counter instead of a field of this class, so it is the row
    ''' that every Field sharing that clsGlobal reads.
    ''' </summary>
    Private Property ArrPosition() As Long
        Get
            ArrPosition = GlobalFields.Counter
        End Get
        Set(ByVal NewVal As Long)
            GlobalFields.Counter = NewVal
        End Set
    End Property

    Friend Property DefNullString() As Object
        Get
            DefNullString = m_varDefNullString
        End Get
        Set(ByVal NewVal As Object)
            m_varDefNullString = NewVal
        End Set
    End Property

    Friend Property DefNullNumeric() As Object
        Get
            DefNullNumeric = m_varDefNullNumeric
        End Get
        Set(ByVal NewVal As Object)
            m_varDefNullNumeric = NewVal
        End Set
    End Property

    Friend Property DefNullDate() As Object
        Get
            DefNullDate = m_varDefNullDate
        End Get
        Set(ByVal NewVal As Object)
            m_varDefNullDate = NewVal
        End Set
    End Property

    Friend Property DefNullBoolean() As Object
        Get
            DefNullBoolean = m_varDefNullBoolean
        End Get
        Set(ByVal NewVal As Object)
            m_varDefNullBoolean = NewVal
        End Set
    End Property

    ''' <summary>
    ''' The setter does nothing on an empty set. Otherwise it clamps: with MaxRows 4, setting 7
    ''' gives position 4 with EOF, and setting -2 gives position 0 with BOF.
    ''' </summary>
    Public Property AbsolutePosition() As Long
        Get
            AbsolutePosition = ArrPosition
        End Get

        Set(newVal As Long)
            If GlobalFields.MaxRows > -1 Then
                BOF = False
                EOF = False
                ArrPosition = newVal

                If ArrPosition > GlobalFields.MaxRows Then
                    EOF = True
                    ArrPosition = GlobalFields.MaxRows
                End If

                If ArrPosition < 0 Then
                    BOF = True
                    ArrPosition = 0
                End If

            End If
        End Set
    End Property

    ''' <summary>
    ''' Appends a row through GlobalFields.AddRow, moves the cursor to the new last row, and fills
    ''' each column with the default for its type.
    ''' </summary>
    Public Sub AddNew()

        BOF = False
        EOF = False

        Dim lngMaxFields As Integer
        Dim intCounter As Integer

        GlobalFields.AddRow()
        ArrPosition = GlobalFields.MaxRows

        lngMaxFields = GlobalFields.MaxFields
        For intCounter = 0 To lngMaxFields
            ' Data columns start at 0 while the Fields collection starts at 1, hence the + 1 when
            ' the field type is looked up.
            Select Case (CType(Fields(intCounter + 1), Field).FType)
                Case Field.FieldType.adBSTR, Field.FieldType.adBinary
                    GlobalFields(ArrPosition, intCounter, Field.FieldType.adChapter) = DefNullString
                Case Field.FieldType.adTinyInt, Field.FieldType.adSmallInt, Field.FieldType.adInteger, Field.FieldType.adBigInt, Field.FieldType.adSingle, Field.FieldType.adDouble, Field.FieldType.adCurrency
                    GlobalFields(ArrPosition, intCounter, Field.FieldType.adChapter) = DefNullNumeric
                Case Field.FieldType.adBoolean
                    GlobalFields(ArrPosition, intCounter, Field.FieldType.adChapter) = DefNullBoolean
                Case Field.FieldType.adDate, Field.FieldType.adDBTimeStamp, Field.FieldType.adDBTime, Field.FieldType.adDBDate
                    GlobalFields(ArrPosition, intCounter, Field.FieldType.adChapter) = DefNullDate
                Case Else
                    GlobalFields(ArrPosition, intCounter, Field.FieldType.adChapter) = Nothing
            End Select
        Next intCounter


        ' When original values are being tracked, the matching row there gets the same defaults,
        ' so the two arrays stay aligned row by row.
        If GlobalFields.Cloned Then
            For intCounter = 0 To lngMaxFields
                Select Case (CType(Fields(intCounter + 1), Field).FType)
                    Case Field.FieldType.adBSTR, Field.FieldType.adBinary
                        GlobalFields.OriginalDataValue(ArrPosition, intCounter, Field.FieldType.adChapter) = DefNullString
                    Case Field.FieldType.adTinyInt, Field.FieldType.adSmallInt, Field.FieldType.adInteger, Field.FieldType.adBigInt, Field.FieldType.adSingle, Field.FieldType.adDouble, Field.FieldType.adCurrency
                        GlobalFields.OriginalDataValue(ArrPosition, intCounter, Field.FieldType.adChapter) = DefNullNumeric
                    Case Field.FieldType.adBoolean
                        GlobalFields.OriginalDataValue(ArrPosition, intCounter, Field.FieldType.adChapter) = DefNullBoolean
                    Case Field.FieldType.adDate, Field.FieldType.adDBTimeStamp, Field.FieldType.adDBTime, Field.FieldType.adDBDate
                        GlobalFields.OriginalDataValue(ArrPosition, intCounter, Field.FieldType.adChapter) = DefNullDate
                    Case Else
                        GlobalFields.OriginalDataValue(ArrPosition, intCounter, Field.FieldType.adChapter) = Nothing
                End Select
            Next intCounter
        End If

    End Sub

    ''' <summary>
    ''' Returns MaxRows, which is the highest row index and not the number of rows. Three loaded
    ''' rows give 2, and an empty set gives -1.
    ''' </summary>
    Public ReadOnly Property ArrayCount() As Long
        Get
            Dim lngRetVal As Long

            lngRetVal = -1
            If GlobalFields.MaxFields > -1 Then lngRetVal = GlobalFields.MaxRows
            ArrayCount = lngRetVal

        End Get

    End Property

    ''' <summary>
    ''' Makes an independent set: its own clsGlobal, a copy of the data array made by Array.Clone,
    ''' and new Field objects bound to that copy, so moving or editing the clone leaves this set
    ''' untouched.
    ''' </summary>
    Public Function [Clone]() As Arrayset
        Dim Retval As New Arrayset
        Dim objTmp As New clsGlobal
        Dim intCount As Integer
        Dim mobjFieldTmp As Field

        Retval.CommonDBParent = Me.CommonDBParent
        Retval.TableName = Me.TableName
        ' Assigning SQL runs ParseTableName, so the clone's TableName ends up derived again from
        ' the copied SQL.
        Retval.SQL = Me.SQL

        Retval.GlobalFields.Counter = GlobalFields.Counter
        If Not IsNothing(GlobalFields.Coldata) Then Retval.GlobalFields.Coldata = CType(GlobalFields.Coldata, Array).Clone()
        Retval.GlobalFields.MaxRows = GlobalFields.MaxRows
        Retval.GlobalFields.MaxFields = GlobalFields.MaxFields
        ' The copy starts without tracking original values, whatever this set's Cloned flag is.
        Retval.GlobalFields.Cloned = False

        Retval.GlobalFields.DefNullBoolean = DefNullBoolean
        Retval.GlobalFields.DefNullDate = DefNullDate
        Retval.GlobalFields.DefNullNumeric = DefNullNumeric
        Retval.GlobalFields.DefNullString = DefNullString

        Retval.DefNullBoolean = DefNullBoolean
        Retval.DefNullDate = DefNullDate
        Retval.DefNullNumeric = DefNullNumeric
        Retval.DefNullString = DefNullString

        For intCount = 1 To Me.Fields.Count
            mobjFieldTmp = New CommonDBLayer.Field
            mobjFieldTmp.Name = Fields.Item(intCount).Name
            mobjFieldTmp.FType = Fields.Item(intCount).FType
            mobjFieldTmp.Size = Fields.Item(intCount).Size
            mobjFieldTmp.ColPos = Fields.Item(intCount).ColPos
            mobjFieldTmp.FieldToDB = Fields.Item(intCount).FieldToDB
            mobjFieldTmp.DefNullBoolean = DefNullBoolean
            mobjFieldTmp.DefNullDate = DefNullDate
            mobjFieldTmp.DefNullNumeric = DefNullNumeric
            mobjFieldTmp.DefNullString = DefNullString

            mobjFieldTmp.GlobalFields = Retval.GlobalFields

            Retval.Fields.Add(mobjFieldTmp, mobjFieldTmp.Name)
            mobjFieldTmp = Nothing

        Next intCount

        ' Set last, because the setter clamps against the MaxRows copied above; doing it earlier
        ' on an empty clone would leave the position unchanged.
        Retval.AbsolutePosition = AbsolutePosition

        Return Retval

    End Function

    ''' <summary>
    ''' Removes the current row only from memory. Removing the last remaining row makes RemoveCol
    ''' return Nothing, and the set then becomes empty with both BOF and EOF True.
    ''' </summary>
    Public Function Delete() As Boolean

        BOF = False
        EOF = False

        If GlobalFields.MaxFields > -1 AndAlso Not IsNothing(GlobalFields.Coldata) Then
            GlobalFields.Coldata = RemoveCol(GlobalFields.Coldata, ArrPosition)
            GlobalFields.MaxRows = GlobalFields.MaxRows - 1
            If GlobalFields.Cloned Then GlobalFields.OriginalColData = RemoveCol(GlobalFields.OriginalColData, ArrPosition)
        End If

        If IsNothing(GlobalFields.Coldata) Then
            ArrPosition = -1
            GlobalFields.MaxRows = -1
            BOF = True
            EOF = True
        Else
            ' Deleting the final row moves the cursor back one. For example, with MaxRows 2 and
            ' position 2, MaxRows drops to 1 and the position becomes 1.
            If ArrPosition > GlobalFields.MaxRows Then ArrPosition = GlobalFields.MaxRows
        End If


    End Function

    ''' <summary>
    ''' Returns a new array with one index of the second dimension removed, which is one row, since
    ''' rows run along that dimension. The input array is not changed.
    ''' </summary>
    Private Function RemoveCol(ByVal arrArray As Object, ByVal intCol2Remove As Long) As Object
        Dim tmpArray As Object
        Dim intCount As Integer
        Dim c As Integer, i As Integer
        Dim rtArray As Object


        tmpArray = arrArray

        rtArray = Nothing

        ' A single-row array has an upper bound of 0, so this test fails and Nothing is returned,
        ' which Delete treats as empty.
        If UBound(arrArray, 2) - 1 >= 0 Then
            rtArray = New Object(UBound(tmpArray, 1), UBound(tmpArray, 2) - 1) {}
            ' c is the target row in the new array; it advances only for rows that are kept, which
            ' closes the gap.
            c = -1

            For i = 0 To UBound(tmpArray, 2)
                If i <> intCol2Remove Then
                    c = c + 1
                    For intCount = 0 To UBound(tmpArray, 1)
                        If VarType(arrArray(intCount, i)) = VariantType.Object Then
                            rtArray(intCount, c) = arrArray(intCount, i)
                        Else
                            rtArray(intCount, c) = arrArray(intCount, i)
                        End If
                    Next intCount
                End If
            Next
        End If

        Return rtArray

    End Function

    ''' <summary>
    ''' -1 in MaxRows is the empty-set marker used throughout this class.
    ''' </summary>
    Public Function IsEmptySet() As Boolean
        Return (GlobalFields.MaxRows = -1)

    End Function

    ''' <summary>
    ''' A start value of 0 or more first places the cursor there and then moves it by the offset.
    ''' With MaxRows 4, Move(3, 2) reaches 5, which is clamped to 4 with EOF set.
    ''' </summary>
    Public Sub Move(v_lngNumRecords As Long, Optional v_lngStart As Long = -1)


        If GlobalFields.MaxRows > -1 Then
            BOF = False
            EOF = False
            If v_lngStart > -1 Then ArrPosition = v_lngStart

            ArrPosition = ArrPosition + v_lngNumRecords

            If ArrPosition > GlobalFields.MaxRows Then
                EOF = True
                ArrPosition = GlobalFields.MaxRows
            End If

            If ArrPosition < 0 Then
                BOF = True
                ArrPosition = 0
            End If

        End If

    End Sub

    ''' <summary>
    ''' Sets position 0 without checking for rows; on an empty set the BOF and EOF getters still
    ''' report True.
    ''' </summary>
    Public Sub MoveFirst()
        BOF = False
        EOF = False
        ArrPosition = 0

    End Sub

    ''' <summary>
    ''' On an empty set the position is left as it is and both flags are raised.
    ''' </summary>
    Public Sub MoveLast()
        BOF = False
        EOF = False

        If GlobalFields.MaxRows > -1 Then
            ArrPosition = GlobalFields.MaxRows
        Else
            BOF = True
            EOF = True
        End If

    End Sub

    ''' <summary>
    ''' Going past the last row leaves the cursor on that row with EOF True; it does not move one
    ''' beyond it.
    ''' </summary>
    Public Sub MoveNext()

        If GlobalFields.MaxRows > -1 Then
            BOF = False
            EOF = False
            ArrPosition = ArrPosition + 1
            If ArrPosition > GlobalFields.MaxRows Then
                EOF = True
                ArrPosition = GlobalFields.MaxRows
            End If

        End If

    End Sub

    ''' <summary>
    ''' Going before the first row leaves the cursor at 0 with BOF True.
    ''' </summary>
    Public Sub MovePrevious()

        If GlobalFields.MaxRows > -1 Then
            BOF = False
            EOF = False
            ArrPosition = ArrPosition - 1

            If ArrPosition < 0 Then
                BOF = True
                ArrPosition = 0
            End If
        End If

    End Sub

    Private Sub ParseTableName()
        'Parse the sql to find the table name
        Dim intFirstDelPos As Integer
        Dim intLastDelPos As Integer
        ' The four keywords are padded with spaces so that only whole words match, not a column
        ' name that contains them.
        Dim arrKeywords() As String = New String(3) {}
        Dim counter As Integer
        Dim intKeyPos As Integer

        'Possible keywords that terminate the table list
        arrKeywords(0) = " WHERE "
        arrKeywords(1) = " ORDER BY "
        arrKeywords(2) = " HAVING "
        arrKeywords(3) = " GROUP BY "

        'Find the first delimter (after FROM keyword)
        intFirstDelPos = InStr(1, m_strSQL, " FROM ", CompareMethod.Text) + 6

        'Find the terminating keyword
        intLastDelPos = 0
        ' For "SELECT * FROM orders WHERE id = 1", " FROM " begins at 9, so the name starts at 15;
        ' " WHERE " begins at 21, which gives Mid(sql, 15, 6), upper-cased to "ORDERS".
        For counter = 0 To UBound(arrKeywords)
            ' The keyword that occurs earliest in the text after FROM ends the table name. The
            ' keywords are matched ignoring case.
            intKeyPos = InStr(intFirstDelPos, m_strSQL, arrKeywords(counter), CompareMethod.Text)
            ' 0 means that no keyword has been found yet, since InStr reports matches from
            ' position 1.
            If intKeyPos > 0 AndAlso (intLastDelPos = 0 OrElse intKeyPos < intLastDelPos) Then intLastDelPos = intKeyPos
        Next
        'If no terminating keyword found then make the last delimter the last characters in the SQL query
        If intLastDelPos = 0 Then
            ' Reached only when no keyword was found after FROM.
            intLastDelPos = Len(m_strSQL) + 1
        End If
        'Set the table name

        TableName = UCase(Mid(m_strSQL, intFirstDelPos, intLastDelPos - intFirstDelPos))

    End Sub

    ''' <summary>
    ''' Only when OpenSQL returns True is the cursor reset to row 0 and the fields rebuilt;
    ''' otherwise the current data and position stay as they were.
    ''' </summary>
    Public Sub Refresh()
        Dim colData As Object
        Dim colDefs As Object

        If CommonDBParent.OpenSQL(SQL, colData, colDefs, True) Then
            EOF = False
            BOF = False
            ArrPosition = 0

            SetFields(colDefs, colData)

        End If

    End Sub

    ''' <summary>
    ''' Builds a condition such as "ID = 5 AND CODE = 'A'" from the current row. Key names are
    ''' matched to fields without regard to case, and the trailing " AND " (five characters) is
    ''' removed at the end.
    ''' </summary>
    Private Function GetPrimaryKey() As String
        Dim strRetVal As String = ""
        Dim intCount As Integer
        Dim intCount2 As Integer


        ' The key list is fetched from the parent once per instance, using the TableName derived
        ' from SQL.
        If IsNothing(m_arrPrimaryFields) Then m_arrPrimaryFields = m_objCommonDBParent.GetPrimaryFields(TableName)
        If Not IsNothing(m_arrPrimaryFields) Then
            Dim FieldRef As Field
            For intCount = 0 To UBound(m_arrPrimaryFields)
                For intCount2 = 1 To Fields.Count
                    FieldRef = Fields.Item(intCount2)
                    If UCase(Fields.Item(intCount2).Name) = UCase(m_arrPrimaryFields(intCount)) Then
                        Select Case FieldRef.FType
                            Case CommonDBLayer.Field.FieldType.adBSTR, CommonDBLayer.Field.FieldType.adBinary
                                strRetVal = strRetVal & m_arrPrimaryFields(intCount) & " = '" & ApConv(Fields.Item(intCount2).Value) & "' AND "
                            Case CommonDBLayer.Field.FieldType.adDate, CommonDBLayer.Field.FieldType.adDBDate, CommonDBLayer.Field.FieldType.adDBTime, CommonDBLayer.Field.FieldType.adDBTimeStamp
                                strRetVal = strRetVal & m_arrPrimaryFields(intCount) & " = '" & ApConv(Format(Fields.Item(intCount2).Value, "yyyy-MM-dd HH:mm:ss")) & "' AND "
                            Case Else
                                strRetVal = strRetVal & m_arrPrimaryFields(intCount) & " = " & SQLLiteral(Fields.Item(intCount2).Value) & " AND "
                        End Select
                    End If
                Next intCount2
            Next intCount
            strRetVal = Left(strRetVal, Len(strRetVal) - 5)
        Else
            ' When the parent has no primary key for the table, this raises an error, so
            ' DeleteFromDB never runs an unfiltered DELETE.
            Err.Raise(-2147220991, "CommonDBLayer.ArraySet", "No Primary Key Defined")
        End If

        Return strRetVal

    End Function

    ''' <summary>
    ''' Converts a value into SQL text. Nothing and DBNull become Null; Booleans become True or
    ''' False; numbers are written with the invariant culture, so 2.5 always has a dot; numeric
    ''' strings pass through Decimal; and anything else is quoted through ApConv.
    ''' </summary>
    Private Function SQLLiteral(ByVal varValue As Object) As String
        If IsNothing(varValue) OrElse IsDBNull(varValue) Then Return "Null"
        If TypeOf varValue Is Boolean Then Return Convert.ToString(varValue, System.Globalization.CultureInfo.InvariantCulture)
        If IsNumeric(varValue) Then
            If TypeOf varValue Is String OrElse TypeOf varValue Is Char Then
                Return CDec(varValue).ToString(System.Globalization.CultureInfo.InvariantCulture)
            End If
            Return Convert.ToString(varValue, System.Globalization.CultureInfo.InvariantCulture)
        End If
        Return "'" & ApConv(CC(varValue)) & "'"
    End Function

    ''' <summary>
    ''' Rebuilds the fields from the column definitions, where column 0 is the name, 1 the type and
    ''' 2 the size, and binds the data array (fields by rows). When the definitions are Nothing, the
    ''' fields are only cleared.
    ''' </summary>
    Public Sub SetFields(ByRef R_arrColDefs As Object, ByRef r_arrData As Object)

        Dim intTmpCount As Long, intTmpCount2 As Long
        Dim FieldTmp As Field
        Dim intFieldListCount As Long

        ' The collection shrinks on each removal, so index 1 is removed every time, Count times in
        ' all.
        For intTmpCount = 1 To Fields.Count
            Fields.Remove(1)
        Next intTmpCount

        If Not IsNothing(R_arrColDefs) Then
            If IsNothing(r_arrData) Then
                ' Definitions without data give an empty set that still has fields, with MaxRows
                ' -1.
                ArrPosition = -1
                GlobalFields.MaxRows = -1
            Else
                GlobalFields.Coldata = r_arrData
                GlobalFields.MaxRows = UBound(r_arrData, 2)
            End If

            intFieldListCount = UBound(R_arrColDefs, 1)

            GlobalFields.MaxFields = intFieldListCount

            GlobalFields.DefNullBoolean = DefNullBoolean
            GlobalFields.DefNullDate = DefNullDate
            GlobalFields.DefNullString = DefNullString
            GlobalFields.DefNullNumeric = DefNullNumeric


            ' Each Field takes ColPos from its definition index, which is its column in the data
            ' array.
            For intTmpCount = 0 To intFieldListCount
                FieldTmp = New Field
                FieldTmp.Name = R_arrColDefs(intTmpCount, 0)
                FieldTmp.FType = R_arrColDefs(intTmpCount, 1)
                FieldTmp.Size = R_arrColDefs(intTmpCount, 2)
                FieldTmp.ColPos = intTmpCount
                FieldTmp.DefNullBoolean = DefNullBoolean
                FieldTmp.DefNullDate = DefNullDate
                FieldTmp.DefNullString = DefNullString
                FieldTmp.DefNullNumeric = DefNullNumeric
                FieldTmp.FieldToDB = True
                FieldTmp.GlobalFields = GlobalFields

                'Flag if the field has been already been read into the fields collection
                For intTmpCount2 = 1 To Fields.Count
                    If Fields.Item(intTmpCount2).Name = R_arrColDefs(intTmpCount, 0) Then Exit For
                Next intTmpCount2


                ' The loop runs past Count only when no earlier field has this name. A repeated
                ' name is therefore added without a key and can only be reached by position.
                If intTmpCount2 > Fields.Count Then
                    Fields.Add(FieldTmp, R_arrColDefs(intTmpCount, 0))
                Else
                    Fields.Add(FieldTmp)
                End If
                FieldTmp = Nothing
            Next intTmpCount

        End If


    End Sub

    ''' <summary>
    ''' An empty set always reports True here, whatever the stored flag holds.
    ''' </summary>
    Public Property BOF() As Boolean
        Get
            If GlobalFields.MaxRows = -1 Then
                BOF = True
            Else
                BOF = m_blnBOF
            End If
        End Get
        Set(ByVal NewVal As Boolean)
            m_blnBOF = NewVal
        End Set
    End Property

    ''' <summary>
    ''' An empty set always reports True here, as BOF does.
    ''' </summary>
    Public Property EOF() As Boolean
        Get
            If GlobalFields.MaxRows = -1 Then
                EOF = True
            Else
                EOF = m_blnEOF
            End If
        End Get
        Set(ByVal NewVal As Boolean)
            m_blnEOF = NewVal
        End Set
    End Property

    Friend Property SQL() As String
        Get
            SQL = m_strSQL
        End Get
        Set(ByVal NewVal As String)
            ' Setting SQL also re-derives TableName.
            m_strSQL = NewVal
            ParseTableName()
        End Set
    End Property

    Friend Property CommonDBParent() As clsCommonDBLayer
        Get
            CommonDBParent = m_objCommonDBParent
        End Get
        Set(ByVal NewVal As clsCommonDBLayer)
            m_objCommonDBParent = NewVal
        End Set
    End Property

    ''' <summary>
    ''' A new set starts empty, with MaxRows -1 and MaxFields 0, so ArrayCount returns -1 until data
    ''' is loaded.
    ''' </summary>
    Public Sub New()
        GlobalFields = New clsGlobal

        GlobalFields.Counter = 0
        GlobalFields.Coldata = Nothing
        GlobalFields.OriginalColData = Nothing
        GlobalFields.Cloned = False
        GlobalFields.MaxFields = 0
        GlobalFields.MaxRows = -1
        m_arrPrimaryFields = Nothing

    End Sub

    ''' <summary>
    ''' Upper-case table name taken from the SQL; AddToDB, DeleteFromDB and the primary key lookup
    ''' all use it.
    ''' </summary>
    Public TableName As String

End Class
