' Wraps an in-memory result set held as a two-dimensional [column, row] array in a shared
' clsGlobal, and exposes it through a recordset-style cursor with BOF/EOF flags, Move methods and
' Field objects. SetFields, called directly or through Refresh, builds one Field per column
' definition and points each one at the same GlobalFields, so the shared Counter acts as the
' current row for every field. AddNew and Delete change only the GlobalFields state. AddToDB and
' DeleteFromDB send INSERT and DELETE statements, built from the current row, through the parent
' clsCommonDBLayer. TableName is re-derived from the SQL text each time SQL is assigned, and the
' primary key names used for deletes are fetched from the parent once and then cached.
Imports CommonDBLayer.clsCommonDBLayer

Public Class Arrayset
  ''' <summary>
  ''' Holds one Field per column, in column-definition order and keyed by column name. The
  ''' collection is 1-based, so Fields(i + 1) is column index i of the data array.
  ''' </summary>
  Public Fields As New Collection
  ''' <summary>
  ''' Shared with every Field this class creates; it holds the data array, the row and column bounds
  ''' and the cursor (Counter).
  ''' </summary>
  Public GlobalFields As New clsGlobal
  ''' <summary>
  ''' Overwritten by ParseTableName whenever SQL is set. It is used as written in the INSERT and
  ''' DELETE statements and when asking the parent for primary key names.
  ''' </summary>
  Public TableName As String

  ''' <summary>
  ''' Caches the primary key column names from the parent, loaded on the first GetPrimaryKey call;
  ''' Nothing means they are not loaded yet.
  ''' </summary>
  Private m_arrPrimaryFields

#Region "Defaults"
  ''' <summary>
  ''' Per-type placeholders that AddNew writes into new rows; SetFields and Clone also hand them to
  ''' GlobalFields and to every Field.
  ''' </summary>
  Private m_varDefNullString
  Private m_varDefNullNumeric
  Private m_varDefNullDate
  Private m_varDefNullBoolean

  Friend Property DefNullString() As Object
    Get
      DefNullString = m_varDefNullString
    End Get
    Set(Value As Object)
      m_varDefNullString = Value
    End Set
  End Property

  Friend Property DefNullNumeric() As Object
    Get
      DefNullNumeric = m_varDefNullNumeric
    End Get
    Set(Value As Object)
      m_varDefNullNumeric = Value
    End Set
  End Property

  Friend Property DefNullDate() As Object
    Get
      DefNullDate = m_varDefNullDate
    End Get
    Set(Value As Object)
      m_varDefNullDate = Value
    End Set
  End Property

  Friend Property DefNullBoolean() As Object
    Get
      DefNullBoolean = m_varDefNullBoolean
    End Get
    Set(Value As Object)
      m_varDefNullBoolean = Value
    End Set
  End Property
#End Region

#Region "Properties"
  ''' <summary>
  ''' Default property, so rs("NAME") or rs(1) returns a Field, because Collection lookup accepts
  ''' either a key name or a 1-based position.
  ''' </summary>
  Default Public ReadOnly Property DefField(ByVal Index As Object) As Field
    Get
      DefField = Fields(Index)
    End Get
  End Property

  ''' <summary>
  ''' The cursor lives in GlobalFields.Counter rather than in this class, so every Field sharing
  ''' that object sees each row move.
  ''' </summary>
  Private Property ArrPosition() As Long
    Get
      ArrPosition = GlobalFields.Counter
    End Get
    Set(Value As Long)
      GlobalFields.Counter = Value
    End Set
  End Property

  Public Property AbsolutePosition() As Long
    Get
      AbsolutePosition = ArrPosition
    End Get
    Set(Value As Long)
      ' On an empty set (MaxRows -1) the assignment is ignored. Otherwise the value is clamped
      ' into 0..MaxRows and BOF/EOF record which edge was hit; with MaxRows 4, setting 9 leaves
      ' the position at 4 with EOF True.
      If GlobalFields.MaxRows > -1 Then
        BOF = False
        EOF = False
        ArrPosition = Value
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
#End Region

#Region "DB Functions"
  Public Sub AddNew()
    Dim intCol As Integer
    Dim intMaxCols As Integer
    Dim objCol As Field
    BOF = False
    EOF = False
    ' The row is added first so that MaxRows already points at the new row when the cursor moves
    ' to it.
    GlobalFields.AddRow()
    ' Popolare tutte le colonne della riga aggiunta con valori di default init
    ArrPosition = GlobalFields.MaxRows ' Il nuovo record
    intMaxCols = GlobalFields.MaxFields
    ' Columns are 0-based in the array but the Fields collection is 1-based, hence intCol + 1.
    ' Types outside the four groups get Nothing.
    For intCol = 0 To intMaxCols
      objCol = Fields(intCol + 1)
      Select Case objCol.FType
      Case Field.FieldType.adBinary, Field.FieldType.adBSTR
        GlobalFields(ArrPosition, intCol, Field.FieldType.adChapter) = DefNullString
      Case Field.FieldType.adTinyInt, Field.FieldType.adSmallInt, Field.FieldType.adInteger, Field.FieldType.adBigInt, Field.FieldType.adSingle, Field.FieldType.adDouble, Field.FieldType.adCurrency
        GlobalFields(ArrPosition, intCol, Field.FieldType.adChapter) = DefNullNumeric
      Case Field.FieldType.adBoolean
        GlobalFields(ArrPosition, intCol, Field.FieldType.adChapter) = DefNullBoolean
      Case Field.FieldType.adDate, Field.FieldType.adDBDate, Field.FieldType.adDBTime, Field.FieldType.adDBTimeStamp
        GlobalFields(ArrPosition, intCol, Field.FieldType.adChapter) = DefNullDate
      Case Else
        GlobalFields(ArrPosition, intCol, Field.FieldType.adChapter) = Nothing
      End Select
    Next
    ' When GlobalFields is flagged Cloned, the parallel original-values array receives the same
    ' defaults, so both arrays keep the same shape.
    If GlobalFields.Cloned Then
      For intCol = 0 To intMaxCols
        objCol = Fields(intCol + 1)
        Select Case objCol.FType
        Case Field.FieldType.adBinary, Field.FieldType.adBSTR
          GlobalFields.OriginalDataValue(ArrPosition, intCol, Field.FieldType.adChapter) = DefNullString
        Case Field.FieldType.adTinyInt, Field.FieldType.adSmallInt, Field.FieldType.adInteger, Field.FieldType.adBigInt, Field.FieldType.adSingle, Field.FieldType.adDouble, Field.FieldType.adCurrency
          GlobalFields.OriginalDataValue(ArrPosition, intCol, Field.FieldType.adChapter) = DefNullNumeric
        Case Field.FieldType.adBoolean
          GlobalFields.OriginalDataValue(ArrPosition, intCol, Field.FieldType.adChapter) = DefNullBoolean
        Case Field.FieldType.adDate, Field.FieldType.adDBDate, Field.FieldType.adDBTime, Field.FieldType.adDBTimeStamp
          GlobalFields.OriginalDataValue(ArrPosition, intCol, Field.FieldType.adChapter) = DefNullDate
        Case Else
          GlobalFields.OriginalDataValue(ArrPosition, intCol, Field.FieldType.adChapter) = Nothing
        End Select
      Next
    End If
  End Sub

  Public Sub AddToDB()
    Dim strFields As String
    Dim strValues As String
    Dim strSQL As String
    Dim intCol As Integer
    Dim intTotCol As Integer
    Dim objCol As Field
    strFields = ""
    strValues = ""
    ' Builds the column list and the value list in step. A column is skipped when FieldToDB is
    ' False, when its type is adBinary, or when its trimmed name equals ROWID in any letter case.
    intTotCol = Fields.Count
    For intCol = 1 To intTotCol
      objCol = Fields(intCol)
      If Fields(intCol).FieldToDB Then
        If Fields(intCol).FType <> Field.FieldType.adBinary And Fields(intCol).FType <> Field.FieldType.adBinary And UCase(Trim(Fields(intCol).Name)) <> "ROWID" Then
          strFields = strFields & Fields(intCol).Name & ", "
          Select Case objCol.FType
          Case Field.FieldType.adBinary, Field.FieldType.adBSTR
            strValues = strValues & "'" & ApConv(CC(Fields(intCol).Value)) & "', "
          Case Field.FieldType.adDate, Field.FieldType.adDBDate, Field.FieldType.adDBTime, Field.FieldType.adDBTimeStamp
            ' A missing or empty date becomes SQL Null rather than a quoted string.
            If Not IsNothing(Fields(intCol).Value) And Not IsEmptyDate(Fields(intCol).Value) Then
              strValues = strValues & "'" & Format(Fields(intCol).Value, "yyyy-MM-dd HH:mm:ss") & "', "
            Else
              strValues = strValues & "Null, "
            End If
          Case Field.FieldType.adBoolean
            ' VB converts True to -1, so comparing with 0 maps False to 0 and True to 1.
            strValues = strValues & IIf((CType(Fields(intCol).Value, Boolean)) = 0, 0, 1) & ", "
          Case Field.FieldType.adChapter, Field.FieldType.adSingle, Field.FieldType.adDouble, Field.FieldType.adCurrency
            strValues = strValues & Fields(intCol).SQLValue & ", "
          Case Else
            strValues = strValues & Fields(intCol).Value & ", "
          End Select
        End If
      End If
    Next
    ' Each list part ends with ", ", so dropping the last two characters gives, for example, "ID,
    ' FLAG" and "5, 1" for an integer 5 and a True boolean. When no column qualifies, both lists
    ' stay empty.
    If Len(strFields) > 0 Then
      strFields = Left(strFields, Len(strFields) - 2)
      strValues = Left(strValues, Len(strValues) - 2)
    End If
    strSQL = "INSERT INTO " & TableName & " (" & strFields & ") VALUES (" & strValues & ")"
    m_objCommonDBParent.ExecuteSQL(strSQL)
  End Sub

  Public Sub CloseArraySet()
    ' Errors are suppressed so that closing an already released set does not raise.
    On Error Resume Next
    Fields = Nothing
    m_arrPrimaryFields = Nothing
    On Error GoTo 0
  End Sub

  Public Sub DeleteFromDB()
    Dim strSQL As String
    ' The WHERE clause is built from the current row's key values, so it has to be produced before
    ' Delete removes that row from the array.
    strSQL = "DELETE FROM " & TableName & " WHERE " & GetPrimaryKey()
    m_objCommonDBParent.ExecuteSQL(strSQL)
    Delete()
  End Sub

  Public Function IsEmptySet() As Boolean
    ' MaxRows is the last row index, so -1 means there are no rows.
    IsEmptySet = GlobalFields.MaxRows = -1
  End Function

  Public Sub Move(v_lngNumRecords As Long, Optional v_lngStart As Long = -1)
    If GlobalFields.MaxRows > -1 Then
      BOF = False
      EOF = False
      ' A v_lngStart of 0 or more first sets an absolute base; the offset is then applied and the
      ' result clamped. With MaxRows 4 and position 3, Move(5) ends at 4 with EOF True and
      ' Move(-10) ends at 0 with BOF True.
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

  'ArrayCount
  Public ReadOnly Property ArrayCount() As Long
    Get
      ' Returns the last row index rather than a row count: three rows give 2.
      ArrayCount = -1
      If GlobalFields.MaxFields > -1 Then ArrayCount = GlobalFields.MaxRows
    End Get
  End Property
  Public Function Clone() As Arrayset
    Dim NewArraySet As New Arrayset
    Dim intCol As Integer
    Dim intMaxCols As Integer
    Dim Newfield As Field
    Dim lctGlobal As New clsGlobal
    NewArraySet.CommonDBParent = Me.CommonDBParent
    NewArraySet.TableName = Me.TableName
    ' Assigning SQL runs ParseTableName again, so the TableName copied on the line above is
    ' replaced by the name parsed from the SQL text.
    NewArraySet.SQL = Me.SQL
    NewArraySet.GlobalFields.Counter = GlobalFields.Counter
    ' Array.Clone is a shallow copy: the new set gets its own array, but object cells still
    ' reference the same objects.
    If Not IsNothing(GlobalFields.Coldata) Then NewArraySet.GlobalFields.Coldata = CType(GlobalFields.Coldata, Array).Clone()
    NewArraySet.GlobalFields.MaxRows = GlobalFields.MaxRows
    NewArraySet.GlobalFields.MaxFields = GlobalFields.MaxFields
    ' The copy starts with Cloned set to False and without OriginalColData, so a later AddNew or
    ' Delete on it touches only Coldata.
    NewArraySet.GlobalFields.Cloned = False
    NewArraySet.GlobalFields.DefNullBoolean = DefNullBoolean
    NewArraySet.GlobalFields.DefNullDate = DefNullDate
    NewArraySet.GlobalFields.DefNullNumeric = DefNullNumeric
    NewArraySet.GlobalFields.DefNullString = DefNullString
    NewArraySet.DefNullBoolean = DefNullBoolean
    NewArraySet.DefNullDate = DefNullDate
    NewArraySet.DefNullNumeric = DefNullNumeric
    NewArraySet.DefNullString = DefNullString

    intMaxCols = Me.Fields.Count
    ' New Field objects are built instead of reusing this set's fields, so each one points at the
    ' clone's GlobalFields and follows the clone's cursor.
    For intCol = 1 To intMaxCols
      Newfield = New Field
      Newfield.Name = Me.Fields(intCol).Name
      Newfield.FType = Me.Fields(intCol).FType
      Newfield.Size = Me.Fields(intCol).Size
      Newfield.ColPos = Me.Fields(intCol).ColPos
      Newfield.FieldToDB = Me.Fields(intCol).FieldToDB
      Newfield.DefNullBoolean = Me.DefNullBoolean
      Newfield.DefNullDate = Me.DefNullDate
      Newfield.DefNullNumeric = Me.DefNullNumeric
      Newfield.DefNullString = Me.DefNullString
      Newfield.GlobalFields = NewArraySet.GlobalFields
      NewArraySet.Fields.Add(Newfield, Newfield.Name)
      Newfield = Nothing
    Next

    ' Goes through the clamping setter, which also clears BOF and EOF on a non-empty copy.
    NewArraySet.AbsolutePosition = Me.AbsolutePosition
    Clone = NewArraySet
  End Function

  Public Function Delete() As Boolean
    BOF = False
    EOF = False

    ' Removes the current row from the data array, and from the original-values array when Cloned,
    ' then lowers MaxRows.
    If GlobalFields.MaxRows > -1 Then
      GlobalFields.Coldata = Me.RemoveCol(GlobalFields.Coldata, ArrPosition)
      GlobalFields.MaxRows = GlobalFields.MaxRows - 1
      If GlobalFields.Cloned Then
        GlobalFields.OriginalColData = Me.RemoveCol(GlobalFields.OriginalColData, ArrPosition)
      End If
    End If

    ' RemoveCol returns Nothing when the removed row was the only one, and the set is then reset
    ' to the empty state. Otherwise the cursor keeps its index, clamped to the new last row:
    ' deleting row 2 of three leaves the cursor on row 1.
    If IsNothing(GlobalFields.Coldata) Then
      ArrPosition = -1
      GlobalFields.MaxRows = -1
      BOF = True
      EOF = True
    Else
      If ArrPosition > GlobalFields.MaxRows Then
        ArrPosition = GlobalFields.MaxRows
      End If
    End If
  End Function

  ''' <summary>
  ''' intMaxRows holds the upper bound of the first dimension (columns), and the removed index lies
  ''' along the second dimension (rows), matching the [column, row] layout.
  ''' </summary>
  Private Function RemoveCol(ByVal arrArray As Object, ByVal intCol2Remove As Long) As Object
    Dim intNewRow As Integer
    Dim intRow As Integer
    Dim intCol As Integer
    Dim intMaxRows As Integer
    Dim intMaxCols As Integer
    Dim arrNewArray As Object

    intMaxRows = UBound(arrArray, 1)
    intMaxCols = UBound(arrArray, 2)
    ' With a single row the second-dimension upper bound is 0, so nothing remains and Nothing is
    ' returned.
    If intMaxCols - 1 < 0 Then
      RemoveCol = Nothing
    Else
      ReDim arrNewArray(intMaxRows, intMaxCols - 1)
      ' intNewRow is the next free second-dimension index in the new array; it advances only for
      ' kept indexes, which closes the gap.
      intNewRow = -1
      For intCol = 0 To intMaxCols
        If intCol <> intCol2Remove Then
          intNewRow = intNewRow + 1
          For intRow = 0 To intMaxRows
            If VarType(arrArray(intRow, intCol)) = vbObject Then
              arrNewArray(intRow, intNewRow) = arrArray(intRow, intCol)
            Else
              arrNewArray(intRow, intNewRow) = arrArray(intRow, intCol)
            End If
          Next intRow
        End If
      Next intCol
    End If
    RemoveCol = arrNewArray
  End Function

  Public Sub Refresh()
    Dim arrNewData As Object
    Dim arrNewColDefs As Object
    ' Runs the stored SQL again through the parent. On failure the current data, fields and cursor
    ' are left untouched.
    If CType(CommonDBParent, clsCommonDBLayer).OpenSQL(SQL, arrNewData, arrNewColDefs, True) Then
      EOF = False
      BOF = False
      ArrPosition = 0
      SetFields(arrNewColDefs, arrNewData)
    End If
  End Sub


#End Region

  Private Function GetPrimaryKey() As String
    Dim intCurrKey As Integer
    Dim intTotKeys As Integer
    Dim intCol As Integer
    Dim intTotCols As Integer
    Dim The_Field As Field
    Dim The_String As String
    The_String = ""

    ' The key list is fetched once per set and then reused; CloseArraySet clears it.
    If IsNothing(m_arrPrimaryFields) Then
      m_arrPrimaryFields = m_objCommonDBParent.GetPrimaryFields(TableName)
    End If

    If Not (IsNothing(m_arrPrimaryFields)) Then
      intTotKeys = UBound(m_arrPrimaryFields)
      ' For each key name the fields are scanned for a case-insensitive name match. The first
      ' match adds "NAME = value AND ", and a key with no matching field adds nothing.
      For intCurrKey = 0 To intTotKeys
        intTotCols = Me.Fields.Count
        For intCol = 1 To intTotCols
          The_Field = Me.Fields(intCol)
          Select Case UCase(Me.Fields(intCol).Name)
          Case UCase(m_arrPrimaryFields(intCurrKey))
            Select Case The_Field.FType
            Case Field.FieldType.adBinary, Field.FieldType.adBSTR
              The_String = The_String & m_arrPrimaryFields(intCurrKey) & " = '" & ApConv(Fields(intCol).Value) & "' AND "
            Case Field.FieldType.adDate, Field.FieldType.adDBDate, Field.FieldType.adDBTime, Field.FieldType.adDBTimeStamp
              The_String = The_String & m_arrPrimaryFields(intCurrKey) & " = '" & Format(Fields(intCol).Value, "yyyy-MM-dd HH:mm:ss") & "' AND "
            Case Else
              The_String = The_String & m_arrPrimaryFields(intCurrKey) & " = " & Fields(intCol).Value & " AND "
            End Select
            Exit For
          End Select
        Next intCol
      Next intCurrKey
      ' Strips the trailing " AND " (5 characters), so keys ID = 7 and LINE = 2 give "ID = 7 AND
      ' LINE = 2".
      The_String = Left(The_String, Len(The_String) - 5)
    Else
      ' Raised when the parent returns no primary fields for TableName.
      Err.Raise(vbObjectError + 513, "CommonDBLayer.ArraySet", "No Primary Key Defined")
    End If
    GetPrimaryKey = The_String
  End Function

#Region "SetFields"
  Public Sub SetFields(ByRef R_arrColDefs As Object, ByRef r_arrData As Object)
    Dim lngRcdRow As Long
    Dim NewField As Field
    Dim lngColDef As Long
    Dim lngNumFields As Long
    Dim lngCurrField As Long
    Dim lngTotRows As Long
    Dim lngColData As Long 'Col loop index in array or field

    ' Removing index 1 repeatedly empties the collection, because the remaining items shift down
    ' after each removal.
    lngTotRows = Fields.Count
    For lngRcdRow = 1 To lngTotRows
      Fields.Remove(1)
    Next lngRcdRow
    If Not (IsNothing(R_arrColDefs)) Then
      ' Column definitions with no data give an empty set whose fields are still defined.
      If IsNothing(r_arrData) Then
        ArrPosition = -1
        GlobalFields.MaxRows = -1
      Else
        GlobalFields.Coldata = r_arrData
        ' The second dimension of the data array is the row dimension, so its upper bound is the
        ' last row index.
        GlobalFields.MaxRows = UBound(r_arrData, 2)
      End If
      lngColDef = UBound(R_arrColDefs)

      GlobalFields.MaxFields = lngColDef
      GlobalFields.DefNullBoolean = DefNullBoolean
      GlobalFields.DefNullDate = DefNullDate
      GlobalFields.DefNullString = DefNullString
      GlobalFields.DefNullNumeric = DefNullNumeric
      For lngColData = 0 To lngColDef
        NewField = New Field
        ' Each column-definition row holds the name, type and size in positions 0, 1 and 2. ColPos
        ' records the column's index in the data array.
        NewField.Name = R_arrColDefs(lngColData, 0)
        NewField.FType = R_arrColDefs(lngColData, 1)
        NewField.Size = R_arrColDefs(lngColData, 2)
        NewField.ColPos = lngColData
        NewField.DefNullBoolean = DefNullBoolean
        NewField.DefNullDate = DefNullDate
        NewField.DefNullString = DefNullString
        NewField.DefNullNumeric = DefNullNumeric
        NewField.FieldToDB = True
        NewField.GlobalFields = GlobalFields

        lngNumFields = Fields.Count
        ' Collection keys must be unique, so a repeated column name is added without a key: the
        ' field is reachable by position, while lookup by name returns the first column with that
        ' name. When the loop finds no match, lngCurrField ends at Count + 1.
        For lngCurrField = 1 To lngNumFields
          If Fields(lngCurrField).Name = R_arrColDefs(lngColData, 0) Then
            Exit For
          End If
        Next lngCurrField
        If lngCurrField > Fields.Count Then
          Fields.Add(NewField, R_arrColDefs(lngColData, 0))
        Else
          Fields.Add(NewField)
        End If
        NewField = Nothing
      Next lngColData

    End If

  End Sub

#End Region

#Region "BofEof"
  Private m_blnBOF As Boolean

  Public Property BOF() As Boolean
    Get
      ' An empty set reports BOF and EOF as True whatever value was last stored.
      If GlobalFields.MaxRows = -1 Then
        BOF = True
      Else
        BOF = m_blnBOF
      End If
    End Get
    Set(Value As Boolean)
      m_blnBOF = Value
    End Set
  End Property

  Private m_blnEOF As Boolean

  Public Property EOF() As Boolean
    Get
      If GlobalFields.MaxRows = -1 Then
        EOF = True
      Else
        EOF = m_blnEOF
      End If
    End Get
    Set(Value As Boolean)
      m_blnEOF = Value
    End Set
  End Property

  ''' <summary>
  ''' Does not check for an empty set, but BOF and EOF still read True there because of MaxRows.
  ''' </summary>
  Public Sub MoveFirst()
    BOF = False
    EOF = False
    ArrPosition = 0
  End Sub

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
  ''' A move past the last row keeps the cursor on that row and sets EOF; the cursor never goes
  ''' beyond MaxRows.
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
#End Region

#Region "Strings"
  Private m_strSQL As String

  Friend Property SQL() As String
    Get
      SQL = m_strSQL
    End Get
    Set(Value As String)
      m_strSQL = Value
      ' TableName is recomputed on every assignment, overwriting any value set directly.
      ParseTableName()
    End Set
  End Property

  Private Sub ParseTableName()
    Dim strDelimiters(3) As String
    Dim intPos1 As Integer, intPos2 As Integer, intPosDelim As Integer
    Dim intDelim As Integer
    strDelimiters(0) = " WHERE "
    strDelimiters(1) = " ORDER BY "
    strDelimiters(2) = " HAVING "
    strDelimiters(3) = " GROUP BY "
    ' The name starts just after " FROM " (matched case-insensitively) and ends at the earliest of
    ' the four clause keywords after it, or at the end of the text. "SELECT * FROM Orders WHERE
    ' x=1" gives a start of 15 and WHERE at 21, so TableName is "ORDERS". Any text in that span,
    ' such as an alias, is kept too. If " FROM " is absent, InStr returns 0 and the start becomes
    ' 6.
    intPos1 = InStr(m_strSQL, " FROM ", CompareMethod.Text) + 6
    intPos2 = 0
    For intDelim = 0 To UBound(strDelimiters)
      intPosDelim = InStr(intPos1, m_strSQL, strDelimiters(intDelim), CompareMethod.Text)
      If intPosDelim > 0 And (intPos2 = 0 Or intPosDelim < intPos2) Then intPos2 = intPosDelim
    Next intDelim
    If intPos2 = 0 Then
      intPos2 = Len(m_strSQL) + 1
    End If
    TableName = UCase(Mid(m_strSQL, intPos1, intPos2 - intPos1))
  End Sub
#End Region

#Region "Parent"
  ''' <summary>
  ''' The parent layer runs statements, returns primary key names and reloads data. It must be set
  ''' before AddToDB, DeleteFromDB or Refresh is called.
  ''' </summary>
  Private m_objCommonDBParent As clsCommonDBLayer

  Friend Property CommonDBParent() As clsCommonDBLayer
    Get
      CommonDBParent = m_objCommonDBParent
    End Get

    Set(Value As clsCommonDBLayer)
      m_objCommonDBParent = Value
    End Set
  End Property

#End Region

  ''' <summary>
  ''' Starts empty, with cursor 0, MaxRows -1 and no data, so BOF and EOF read True until SetFields
  ''' supplies rows.
  ''' </summary>
  Public Sub New()
    GlobalFields.Counter = 0
    GlobalFields.Coldata = Nothing
    GlobalFields.OriginalColData = Nothing
    GlobalFields.Cloned = False
    GlobalFields.MaxFields = 0
    GlobalFields.MaxRows = -1
    m_arrPrimaryFields = Nothing
  End Sub
End Class
