Imports CommonDBLayer
Public Class frmDisplayFields
  '-Need reference to database for SQL queries
  Public objRefCommonDB As clsCommonDBLayer
  '-To tell the calling rountine when field info should be saved
  Public OK2Save As Boolean = True 'OK until proven otherwise
  '-The rest of the public properties are specific to each tab
  Public FieldName As String
  '-Private variables to store values
  Private pstrFieldTitle As String
  Private pstrFieldFormat As String
  Private pintFieldNumChars As Integer
  Private plngFieldSize As Long
  Private pstrFieldSort As String
  Private pstrFieldType As String
  Private pintFmtIntDigits As Integer
  Private pintFmtDecDigits As Integer
  Private pbolLeadingZeros As Boolean
  ''' <summary>
  ''' These column indexes must match the column order in the SELECT below.
  ''' </summary>
  Const pDESCRIPTION = 0
  Const pFIELDFORMAT = 1
  Dim parrQBFormat As Object
  Private pstrFieldAgg As String
  Private Sub cmdAggregate_Click()
    cboFieldAgg.SelectedIndex = -1
  End Sub
  Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
    '-No change in field settings if Cancel button clicked
    OK2Save = False
    Me.Close()
  End Sub
  Private Sub cmdClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClear.Click
    cboFieldFormat.SelectedIndex = -1
  End Sub
  Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
    '-Save Title
    FieldTitle = txtFieldTitle.Text
    '-Customize size to user specified format
    FieldSize = CLng(Math.Round(txtFieldSize.Value * 1440))
    FieldNumChars = txtFieldNumChars.Value
    FmtIntDigits = txtFmtIntDigits.Value
    FmtDecDigits = txtFmtDecDigits.Value
    LeadingZeros = chkLeadingZeros.Checked
    ' These indexes must follow the order the items are added in Form_Load.
    Select Case cboFieldSort.SelectedIndex
      Case 0 : FieldSort = "N"
      Case 1 : FieldSort = "A"
      Case 2 : FieldSort = "D"
    End Select
    FieldFormat = ""
    ' The combo index doubles as the row index into parrQBFormat, so the list must hold exactly
    ' one item per row, added in row order. The stored FieldFormat code is saved, not the
    ' Description that is shown.
    If cboFieldFormat.SelectedIndex > -1 Then FieldFormat = Trim(parrQBFormat(cboFieldFormat.SelectedIndex, pFIELDFORMAT))
    FieldAgg = ""
    ' The item text is saved, and Form_Load matches against these same strings.
    If cboFieldAgg.SelectedIndex > -1 Then FieldAgg = cboFieldAgg.Text
    OK2Save = True
    Me.Close()
  End Sub
  Public Property FieldTitle() As String
    Get
      FieldTitle = pstrFieldTitle
    End Get
    Set(ByVal NewValue As String)
      pstrFieldTitle = NewValue
    End Set
  End Property
  Public Property FieldSize() As Long
    Get
      FieldSize = plngFieldSize
    End Get
    Set(ByVal NewValue As Long)
      plngFieldSize = NewValue
    End Set
  End Property
  Public Property FieldSort() As String
    Get
      FieldSort = pstrFieldSort
    End Get
    Set(ByVal NewValue As String)
      pstrFieldSort = NewValue
    End Set
  End Property
  Public Property FieldFormat() As String
    Get
      FieldFormat = pstrFieldFormat
    End Get
    Set(ByVal NewValue As String)
      pstrFieldFormat = NewValue
    End Set
  End Property
  Private Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
    Dim SQL As String, ix As Integer, UB As Integer
    '-Initialize File Size setting (converting from twips to inches)
    txtFieldTitle.Text = IIf(Len(Trim(FieldTitle)) = 0, FieldName, FieldTitle)
    ' The size is kept in twips, at 1440 per inch: 2160 twips shows as 1.5 inches. On OK, the
    ' product is rounded to the nearest twip, so 1.5 inches goes back to 2160.
    txtFieldSize.Value = FieldSize / 1440
    txtFieldNumChars.Value = FieldNumChars
    txtFmtDecDigits.Value = FmtDecDigits
    txtFmtIntDigits.Value = FmtIntDigits
    chkLeadingZeros.Checked = LeadingZeros
    txtFieldName.Text = FieldName
    '-Set sort values in combo box, highlight current value (if any)
    With cboFieldSort
      .Items.Clear()
      .Items.Add("No Order") '-Add sort values in order shown
      .Items.Add("Ascending")
      .Items.Add("Descending")
      ' An empty or unknown FieldSort shows as No Order and is saved back as "N".
      .SelectedIndex = 0 'Pre-select no order
      Select Case FieldSort
        Case "N" : cboFieldSort.SelectedIndex = 0
        Case "A" : cboFieldSort.SelectedIndex = 1
        Case "D" : cboFieldSort.SelectedIndex = 2
      End Select
    End With
    '-Get Query Builder Format List
    cboFieldFormat.Items.Clear()
    cboFieldFormat.SelectedIndex = -1
    ' Single quotes in FieldType are doubled so the value stays inside the SQL string literal.
    SQL = "SELECT Description, FieldFormat FROM QBFormat WHERE FieldType = '" & Replace(FieldType, "'", "''") & "' ORDER BY Description"
    ' If the query fails or returns no rows, the list stays empty, and OK then saves an empty
    ' format.
    If objRefCommonDB.OpenSQL(SQL, parrQBFormat, Nothing, False) Then
      If Not IsNothing(parrQBFormat) Then
        With cboFieldFormat
          UB = UBound(parrQBFormat)
          For ix = 0 To UB
            .Items.Add(parrQBFormat(ix, pDESCRIPTION))
            ' The stored format is trimmed before comparing. If several rows match, the last one
            ' stays selected.
            If Trim(parrQBFormat(ix, pFIELDFORMAT)) = FieldFormat Then
              'Current format, set to selected item in list
              .SelectedIndex = .Items.Count - 1
            End If
          Next ix
        End With 'cboFieldFormat
      End If 'Not IsNothing(parrQBFormat)
    End If 'SQL = QBFormat
    '-Set aggregate values in combo box, highlight current value (if any)
    With cboFieldAgg
      .Items.Clear()
      ' This stays -1 when FieldAgg matches no item, so OK saves an empty aggregate.
      .SelectedIndex = -1 'No default value
      .Items.Add("Avg") '-Add aggregate values
      .Items.Add("Count")
      .Items.Add("Min")
      .Items.Add("Max")
      .Items.Add("Sum")
      UB = .Items.Count - 1
      For ix = 0 To UB
        If Trim(.Items(ix)) = FieldAgg Then
          .SelectedIndex = ix
          Exit For 'Pre-selective value to show current agg (if any)
        End If
      Next ix
    End With 'cboFieldAgg
  End Sub

  Public Property FieldType() As String
    Get
      FieldType = pstrFieldType
    End Get
    Set(ByVal NewValue As String)
      pstrFieldType = NewValue
    End Set
  End Property
  Public Property FieldAgg() As String
    Get
      FieldAgg = pstrFieldAgg
    End Get
    Set(ByVal NewValue As String)
      pstrFieldAgg = NewValue
    End Set
  End Property

  Public Property FieldNumChars() As Integer
    Get
      FieldNumChars = pintFieldNumChars
    End Get
    Set(ByVal NewValue As Integer)
      pintFieldNumChars = NewValue
    End Set
  End Property

  Public Property FmtIntDigits() As Integer
    Get
      FmtIntDigits = pintFmtIntDigits
    End Get
    Set(ByVal NewValue As Integer)
      pintFmtIntDigits = NewValue
    End Set
  End Property

  Public Property FmtDecDigits() As Integer
    Get
      FmtDecDigits = pintFmtDecDigits
    End Get
    Set(ByVal NewValue As Integer)
      pintFmtDecDigits = NewValue
    End Set
  End Property

  Public Property LeadingZeros() As Boolean
    Get
      LeadingZeros = pbolLeadingZeros
    End Get
    Set(ByVal NewValue As Boolean)
      pbolLeadingZeros = NewValue
    End Set
  End Property

  Private Sub cmdAggregate_Click1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAggregate.Click
    cboFieldAgg.SelectedIndex = -1
  End Sub
End Class
