''' <summary>
''' A dialog for editing how one field is displayed: its title, width, character count, digit
''' formatting, sort order, format and aggregate. The caller sets objRefCommonDB, FieldName,
''' FieldType and the current property values before showing the form. Form_Load copies those values
''' into the controls and fills the format list with QBFormat rows for FieldType. cmdOK_Click copies
''' the controls back into the properties, sets OK2Save to True and closes, while Cancel sets it to
''' False. The caller should check OK2Save before reading the properties back.
''' </summary>
Public Class frmDisplayFields
    '~~> reference to common data-stuff

    Public objRefCommonDB As CommonDBLayer.clsCommonDBLayer

    '~~> flags user input was ok

    Public OK2Save As Boolean = True

    '~~> name of the field that is being edited

    Public FieldName As String

    '~~> private storage for the properties, for use in this class only

    Private pstrFieldAgg As String
    Private pstrFieldTitle As String
    Private pstrFieldFormat As String
    Private pintFieldNumChars As Int32
    Private plngFieldSize As Long
    Private pstrFieldSort As String
    Private pstrFieldType As String
    Private pintFmtIntDigits As Int32
    Private pintFmtDecDigits As Int32
    Private pbolLeadingZeros As Boolean

    '~~> constants

    Private Const pDESCRIPTION As Int32 = 0
    ''' <summary>
    ''' These constants are column indexes into parrQBFormat, matching the SELECT order. Form_Load
    ''' also uses them as the sort combo indexes 0 and 1.
    ''' </summary>
    Private Const pFIELDFORMAT As Int32 = 1

    '~~> array setup for QBFORMAT's

    Private parrQBFormat

    Private Sub cmdAggregate_Click()
        cboFieldAgg.SelectedIndex = -1
    End Sub

    Private Sub cmdCancel_Click( _
    ByVal sender As System.Object, _
    ByVal e As System.EventArgs) _
    Handles cmdCancel.Click
        ' Tells the caller to discard the edits, since the properties were not updated.
        OK2Save = False
        Close()
    End Sub

    Private Sub cmdClear_Click( _
    ByVal sender As System.Object, _
    ByVal e As System.EventArgs) _
    Handles cmdClear.Click
        cboFieldFormat.SelectedIndex = -1
    End Sub

    Private Sub cmdOK_Click( _
    ByVal sender As System.Object, _
    ByVal e As System.EventArgs) _
    Handles cmdOK.Click
        FieldTitle = txtFieldTitle.Text
        ' Sizes are stored in twips, 1440 per inch, rounded to the nearest twip, so 1.5 inches gives 2160
        ' and 1.50007 inches gives 2160 as well.
        FieldSize = Math.Round(txtFieldSize.Value * 1440)
        FieldNumChars = txtFieldNumChars.Value
        FmtIntDigits = txtFmtIntDigits.Value
        FmtDecDigits = txtFmtDecDigits.Value
        LeadingZeros = chkLeadingZeros.Checked
        ' If no sort item is selected, FieldSort keeps its earlier value. Form_Load always selects
        ' an item, so this normally does not happen.
        With cboFieldSort
            Select Case .SelectedIndex
                Case 0
                    FieldSort = "N"
                Case 1
                    FieldSort = "A"
                Case 2
                    FieldSort = "D"
            End Select
        End With

        ' Items were added to cboFieldFormat in the same order as the rows of parrQBFormat, so the
        ' selected index is also the row holding the stored format code. The code is saved, not
        ' the description. With no selection, or when the list loaded empty, FieldFormat is blank.
        FieldFormat = ""
        If cboFieldFormat.SelectedIndex >= 0 Then
            FieldFormat = Trim(parrQBFormat(cboFieldFormat.SelectedIndex, pFIELDFORMAT))
        End If

        ' A blank FieldAgg means no aggregate. The aggregate button clears the selection to reach
        ' this case.
        FieldAgg = ""
        If cboFieldAgg.SelectedIndex >= 0 Then
            FieldAgg = cboFieldAgg.Text
        End If
        OK2Save = True
        Close()
    End Sub

    Public Property FieldTitle() As String
        Get
            FieldTitle = pstrFieldTitle
        End Get
        Set(ByVal value As String)
            pstrFieldTitle = value
        End Set
    End Property

    ''' <summary>
    ''' Holds twips, and the dialog converts to and from inches.
    ''' </summary>
    Public Property FieldSize() As Long
        Get
            FieldSize = plngFieldSize
        End Get
        Set(ByVal value As Long)
            plngFieldSize = value
        End Set
    End Property

    Public Property FieldSort() As String
        Get
            FieldSort = pstrFieldSort
        End Get
        Set(ByVal value As String)
            pstrFieldSort = value
        End Set
    End Property

    Public Property FieldFormat() As String
        Get
            FieldFormat = pstrFieldFormat
        End Get
        Set(ByVal value As String)
            pstrFieldFormat = value
        End Set
    End Property

    Private Sub Form_Load( _
    ByVal sender As System.Object, _
    ByVal e As System.EventArgs) _
    Handles MyBase.Load

        Dim strSQL As String
        Dim intLoop1 As Int32

        '~~> set up boxes with defaults

        txtFieldTitle.Text = IIf(Len(Trim(FieldTitle)) = 0, FieldName, FieldTitle)
        ' Converts twips back to inches, so 2160 shows as 1.5.
        txtFieldSize.Value = FieldSize / 1440
        txtFieldNumChars.Value = FieldNumChars
        txtFmtDecDigits.Value = FmtDecDigits
        txtFmtIntDigits.Value = FmtIntDigits
        chkLeadingZeros.Checked = LeadingZeros
        txtFieldName.Text = FieldName

        '~~> load sort combo box

        With cboFieldSort
            .Items.Clear()
            .Items.Add("No Order")
            .Items.Add("Ascending")
            .Items.Add("Descending")
            ' Starts on "No Order", so an empty or unrecognised FieldSort ends up as "N" when OK
            ' is pressed.
            .SelectedIndex = pDESCRIPTION
            Select Case FieldSort
                Case "N"
                    cboFieldSort.SelectedIndex = pDESCRIPTION
                Case "A"
                    ' Uses the constant only for its value 1, which is the "Ascending" item.
                    cboFieldSort.SelectedIndex = pFIELDFORMAT
                Case "D"
                    cboFieldSort.SelectedIndex = 2
            End Select
        End With

        '~~> load format combo box

        With cboFieldFormat
            .Items.Clear()
            ' Clears any earlier selection before the list is reloaded from the database.
            .SelectedIndex = -1
        End With

        ' Doubling single quotes keeps a FieldType that contains an apostrophe inside the SQL
        ' string literal.
        strSQL = "SELECT Description, FieldFormat FROM QBFormat " & _
                 "WHERE FieldType = '" & Replace(FieldType, "'", "''") & "' " & _
                 "ORDER BY Description"

        ' OpenSQL fills parrQBFormat as a two-dimensional array, indexed by row and then by
        ' column. If the call fails or returns no rows, the format list stays empty.
        If objRefCommonDB.OpenSQL(strSQL, _
        parrQBFormat, Nothing, False) Then

            If Not IsNothing(parrQBFormat) Then

                For intLoop1 = 0 To UBound(parrQBFormat, 1)
                    With cboFieldFormat
                        .Items.Add(parrQBFormat(intLoop1, pDESCRIPTION))
                        ' The stored format is matched by its trimmed code. If several rows carry
                        ' the same code, the last one stays selected.
                        If Trim(parrQBFormat(intLoop1, pFIELDFORMAT)) = FieldFormat Then
                            .SelectedIndex = .Items.Count - 1
                        End If
                    End With
                Next

            End If

        End If

        '~~> fill aggregate combo box

        With cboFieldAgg
            .Items.Clear()
            ' Nothing is selected unless the loop below finds FieldAgg among the items.
            .SelectedIndex = -1
            .Items.Add("Avg")
            .Items.Add("Count")
            .Items.Add("Min")
            .Items.Add("Max")
            .Items.Add("Sum")
            For intLoop1 = 0 To .Items.Count - 1
                ' Stops at the first matching item. A FieldAgg that matches no item leaves the box
                ' with no selection, and OK then saves a blank FieldAgg.
                If Trim(.Items(intLoop1)) = FieldAgg Then
                    .SelectedIndex = intLoop1
                    Exit For
                End If
            Next
        End With
    End Sub

    ''' <summary>
    ''' Chooses which QBFormat rows Form_Load offers, so it must be set before the form loads.
    ''' </summary>
    Public Property FieldType() As String
        Get
            FieldType = pstrFieldType
        End Get
        Set(ByVal value As String)
            pstrFieldType = value
        End Set
    End Property

    Public Property FieldAgg() As String
        Get
            FieldAgg = pstrFieldAgg
        End Get
        Set(ByVal value As String)
            pstrFieldAgg = value
        End Set
    End Property

    Public Property FieldNumChars() As Int32
        Get
            FieldNumChars = pintFieldNumChars
        End Get
        Set(ByVal value As Int32)
            pintFieldNumChars = value
        End Set
    End Property

    Public Property FmtIntDigits() As Int32
        Get
            FmtIntDigits = pintFmtIntDigits
        End Get
        Set(ByVal value As Int32)
            pintFmtIntDigits = value
        End Set
    End Property

    Public Property FmtDecDigits() As Int32
        Get
            FmtDecDigits = pintFmtDecDigits
        End Get
        Set(ByVal value As Int32)
            pintFmtDecDigits = value
        End Set
    End Property

    Public Property LeadingZeros() As Boolean
        Get
            LeadingZeros = pbolLeadingZeros
        End Get
        Set(ByVal value As Boolean)
            pbolLeadingZeros = value
        End Set
    End Property

    Private Sub cmdAggregate_Click1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAggregate.Click
        ' Removes the aggregate choice, so that OK stores a blank FieldAgg.
        cboFieldAgg.SelectedIndex = -1
    End Sub
End Class
