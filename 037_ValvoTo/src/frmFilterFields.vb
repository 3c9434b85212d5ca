' A modal dialog that edits one filter condition on a single field: a comparison operation, a
' value, an AND/OR connector and begin/end grouping flags. The caller fills the public fields
' (FieldType, CCombo, CheckType, intDBType, the DB layer objects and lookup settings) and calls
' Init, which builds the operation and connector lists and shows the value control that fits the
' type. It can then preset the condition through FieldOperation, FieldValue, FieldOperator,
' BeginGroup and EndGroup. Each operation list item carries an index into m_arrOperation, which
' holds the operator text handed back in FieldOperation. OK writes the controls back into those
' properties and sets OK2Save before closing, and Cancel clears OK2Save, so the caller reads the
' properties only when OK2Save is true.
Imports CommonDBLayer
Public Class frmFilterFields
    Inherits Form

    ''' <summary>
    ''' True only after OK accepts the input; the constructor and Cancel set it to False.
    ''' </summary>
    Public OK2Save As Boolean
    ' DBType Defines
    Const pACCESS As Integer = 0
    Const pORACLE As Integer = 1
    Const pSQLSERVER As Integer = 2
    Public intDBType As Integer
    ''' <summary>
    ''' When "Y", boolean values travel as the combo's numeric index; otherwise they travel as the
    ''' text "N" or "Y".
    ''' </summary>
    Public CheckType As String
    Public CrystalReportsFormatted As Boolean
    Public FieldName, FieldType As String
    Public objSWCommonDB As clsCommonDBLayer
    Public objRefCommonDB As clsCommonDBLayer
    Public TableNumber As Long
    Public Col_ID As Long
    ''' <summary>
    ''' "Y" makes the lookup control lkpValue carry the value in place of txtValue or dblValue.
    ''' </summary>
    Public CCombo As String
    Public MaxRows As Long
    Public WildChar As String
    Public Flags As String

    Private pstrFieldOperation As String
    Private pstrFieldOperator As String
    Private pvarFieldValue As Object
    Private pbolBeginGroup As Boolean
    Private pbolEndGroup As Boolean
    Private pbolCurrdatePlus As Boolean
    Private m_strDateType As String
    ''' <summary>
    ''' Filled with indices 0 to 13; each operation combo item's Value is an index here. Entries 11
    ''' to 13 repeat " = ", " &lt; " and " &gt; " so that day-offset date operations map to their
    ''' own items.
    ''' </summary>
    Private m_arrOperation() As String

    ''' <summary>
    ''' Fails only for a date field whose txtValue is visible while dteValue does not hold a date;
    ''' it shows a message, moves focus and returns False. Every other case returns True.
    ''' </summary>
    Private Function ValidField() As Boolean
        Dim bolValid As Boolean = False

        bolValid = False
        If FieldType = "D" Then
            If txtValue.Visible Then
                If Not IsDate(dteValue.Value) Then
                    MsgBox("Invalid Date!", vbCritical, "Validation")
                    If txtValue.Enabled And txtValue.Visible Then txtValue.Focus()
                    Exit Function
                End If
            End If
        End If
        bolValid = True
        Return bolValid
    End Function
    Private Sub cboOperation_Click(sender As Object, e As EventArgs) Handles cboOperation.Click

    End Sub
    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        OK2Save = False
        Me.Close()
    End Sub
    Private Sub cmdClear_Click(sender As Object, e As EventArgs) Handles cmdClear.Click
        cboOperator.SelectedIndex = -1
    End Sub
    ''' <summary>
    ''' Reads the whole condition back from the controls; the dialog closes only when the value
    ''' validates or the operation needs no value.
    ''' </summary>
    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click

        ' Clear value so it errors like it did with the pvarFieldValue not set
        FieldOperation = ""
        ' The item's Value is the array index, so "Before - Days from Today" (Value 12) yields " <
        ' ". Assigning through the property also re-runs its combo search.
        If cboOperation.SelectedIndex > -1 Then
            FieldOperation = m_arrOperation(CInt(cboOperation.Items(cboOperation.SelectedIndex).Value))
        End If
        ' Yields "" when no connector is selected, e.g. after Clear.
        FieldOperator = CStr(IIf(cboOperator.SelectedIndex >= 0, cboOperator.Text, ""))
        BeginGroup = chkBegin.Checked
        EndGroup = chkEnd.Checked

        ' Item texts are padded (" Is Null "), so Trim is needed for these matches. Operations
        ' that take no value skip validation and store "" as the value.
        If Trim(cboOperation.Text) <> "Is Null" And Trim(cboOperation.Text) <> "Is Not Null" And Trim(cboOperation.Text) <> "Is Empty" And Trim(cboOperation.Text) <> "Is Empty/Blank" Then
            If (ValidField()) Then

                If (FieldType = "N") Or (FieldType = "S") Or (FieldType = "A") Then
                    If CCombo = "Y" Then
                        FieldValue = lkpValue.Value
                    Else
                        FieldValue = dblValue.Value
                    End If
                ElseIf (FieldType = "B") Then
                    ' With CheckType "Y" the raw index is stored; otherwise index 0 gives "N" and
                    ' any other index gives "Y".
                    If CheckType = "Y" Then
                        FieldValue = cboValue.SelectedIndex
                    Else
                        FieldValue = IIf(cboValue.SelectedIndex = 0, "N", "Y")
                    End If
                ElseIf FieldType = "D" Then
                    ' IF DATA FROM CRYSTAL SET THE DATE TYPE AND VALUE CORRECTLY
                    If Trim(cboOperation.Text) = "Before - Days from Today" Or Trim(cboOperation.Text) = "After - Days from Today" Then
                        FieldValue = dblValue.Value
                    ElseIf Trim(cboOperation.Text) = "Today" Then
                        FieldValue = 0
                    Else
                        FieldValue = dteValue.Value
                    End If
                Else
                    If CCombo = "Y" Then
                        FieldValue = lkpValue.Text
                    Else
                        FieldValue = txtValue.Text
                    End If
                End If
                ' Reached only when ValidField passed; on failure the dialog stays open with
                ' OK2Save unchanged.
                OK2Save = True
                Me.Close()
            End If
        Else
            FieldValue = ""
            OK2Save = True
            Me.Close()
        End If
    End Sub

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        OK2Save = False
        ' Populate Operation Array
        ReDim m_arrOperation(13)
        m_arrOperation(0) = " = "
        m_arrOperation(1) = " < "
        m_arrOperation(2) = " <= "
        m_arrOperation(3) = " > "
        m_arrOperation(4) = " >= "
        m_arrOperation(5) = " <> "
        m_arrOperation(6) = " Like "
        m_arrOperation(7) = " Not Like "
        m_arrOperation(8) = " Is Null "
        m_arrOperation(9) = " Is Not Null "
        m_arrOperation(10) = " Is Empty "

        ' Only matched by the FieldOperation setter when CurrDatePlus is True.
        m_arrOperation(11) = " = " ' For Dates on Crystal
        m_arrOperation(12) = " < "
        m_arrOperation(13) = " > "

    End Sub

    ''' <summary>
    ''' Needs Init to have filled cboOperation first, because the setter selects the matching item
    ''' there.
    ''' </summary>
    Public Property FieldOperation() As String
        Get
            Return (pstrFieldOperation)
        End Get
        Set(strValue As String)

            Dim i As Integer = 0
            Dim j As Integer = 0
            Dim intMaxRange As Integer

            pstrFieldOperation = strValue
            ' Get Index value into list of operations
            If Len(Trim(pstrFieldOperation)) > 0 Then
                intMaxRange = UBound(m_arrOperation)
                For i = 0 To intMaxRange
                    ' With CurrDatePlus only indices 11 and up match, so " < " selects "Before -
                    ' Days from Today" (Value 12) instead of "Before" (Value 1). Without it the
                    ' first match wins, e.g. " = " finds index 0, which is "On" for dates. If no
                    ' item carries the index, the selection is left as it was.
                    If Trim(m_arrOperation(i)) = Trim(pstrFieldOperation) And (Not CurrDatePlus Or i >= 11) Then
                        For j = 0 To (cboOperation.Items.Count - 1)
                            If i = cboOperation.Items(j).Value Then
                                ' Changing SelectedIndex raises cboOperation_SelectedIndexChanged,
                                ' which resets control visibility and, for dates,
                                ' pbolCurrdatePlus.
                                cboOperation.SelectedIndex = j
                                Exit For
                            End If
                        Next j
                        Exit For
                    End If
                Next
                ' Hides every value control and the label for the two null tests.
                If Trim(cboOperation.Text) = "Is Null" Or Trim(cboOperation.Text) = "Is Not Null" Then
                    Label2.Visible = False
                    txtValue.Visible = False
                    dblValue.Visible = False
                    lkpValue.Visible = False
                    dteValue.Visible = False
                End If
            End If

        End Set
    End Property

    ''' <summary>
    ''' Pushes the value into whichever control the type uses and stores a copy in pvarFieldValue;
    ''' set FieldType, CCombo, CheckType and CurrDatePlus before assigning.
    ''' </summary>
    Public Property FieldValue() As Object
        Get
            Return (pvarFieldValue)
        End Get
        Set(varVal As Object)

            If FieldType = "N" Or FieldType = "S" Or FieldType = "A" Then
                If CCombo = "Y" Then
                    lkpValue.Value = NC(varVal)
                Else
                    dblValue.Value = NC(varVal)
                End If
                pvarFieldValue = NC(varVal)
            ElseIf FieldType = "D" Then

                ' FORMAT DATE TO CRYSTAL SPECIFICATIONS
                If CurrDatePlus Then
                    dblValue.Text = varVal
                    pvarFieldValue = varVal
                Else
                    ' A value that is not a date is still stored, but dteValue keeps its previous
                    ' date.
                    If IsDate(varVal) Then
                        dteValue.Value = CDate(varVal)
                        pvarFieldValue = varVal
                    Else
                        pvarFieldValue = varVal
                    End If
                End If
            ElseIf FieldType = "B" Then
                If CheckType = "Y" Then
                    ' The absolute value means a result of -1 or 1 both select index 1. Access
                    ' values are stored negated, so 1 becomes -1; for any intDBType other than the
                    ' three constants pvarFieldValue is left unchanged.
                    cboValue.SelectedIndex = Math.Abs(NC(varVal))
                    Select Case intDBType
                        Case pORACLE, pSQLSERVER
                            pvarFieldValue = NC(varVal)
                        Case pACCESS
                            pvarFieldValue = NC(varVal) * -1
                    End Select
                Else
                    ' "N" selects index 0 and any other text selects index 1.
                    cboValue.SelectedIndex = IIf(CC(varVal) = "N", 0, 1)
                    pvarFieldValue = CC(varVal)
                End If
            Else
                ' IF NOT AS ABOVE THERE MUST BE A MEMO FIELD OR A STORED PROCEDURE
                ' IF STORED PROCEDURE - CONVERT VALUE TO ID AND DO NOTHING AT ALL
                If CCombo = "Y" Then
                    lkpValue.Value = CC(varVal)
                Else
                    txtValue.Text = CC(varVal)
                End If
                pvarFieldValue = CC(varVal)
            End If
        End Set
    End Property

    Public Property FieldOperator() As String
        Get
            Return (pstrFieldOperator)
        End Get
        Set(strValue As String)

            Dim i As Integer = 0
            Dim j As Integer = 0

            pstrFieldOperator = strValue
            ' An empty operator leaves the combo as it is; a match needs equal trimmed text, so a
            ' value not in the list changes nothing.
            If Len(Trim(pstrFieldOperator)) > 0 Then
                With cboOperator
                    ' Get Or / And Value
                    For j = 0 To (.Items.Count - 1)
                        If Trim(pstrFieldOperator) = Trim(.Items(j).Text) Then
                            .SelectedIndex = j
                            Exit For
                        End If
                    Next j
                End With
            End If
        End Set
    End Property

    ''' <summary>
    ''' Setting it also ticks or clears chkBegin so the dialog shows the preset.
    ''' </summary>
    Public Property BeginGroup() As Boolean
        Get
            Return (pbolBeginGroup)
        End Get
        Set(bolval As Boolean)
            pbolBeginGroup = bolval
            chkBegin.Checked = bolval
        End Set
    End Property
    ''' <summary>
    ''' Also set by cboOperation_SelectedIndexChanged. Init selects the first date item, which sets
    ''' it back to False, so a caller must set it after Init.
    ''' </summary>
    Public Property CurrDatePlus() As Boolean
        Get
            Return (pbolCurrdatePlus)
        End Get
        Set(bolval As Boolean)
            pbolCurrdatePlus = bolval
        End Set
    End Property
    ''' <summary>
    ''' Returns an empty string in every case.
    ''' </summary>
    Public ReadOnly Property DateType() As String
        Get
            Return ""
        End Get
    End Property

    Public Property EndGroup() As Boolean
        Get
            Return (pbolEndGroup)
        End Get
        Set(bolval As Boolean)
            pbolEndGroup = bolval
            chkEnd.Checked = bolval
        End Set
    End Property

    ''' <summary>
    ''' Must run after the public fields are set and before any property setter, since those setters
    ''' search or fill the controls built here.
    ''' </summary>
    Public Sub Init()

        Dim varItem As clsListBoxItem

        Dim pCBOperation As ComboBox
        pCBOperation = cboOperation
        pCBOperation.Items.Clear()

        ' Condition
        If FieldType = "D" Then
            varItem = New clsListBoxItem
            varItem.Text = " Before "
            varItem.Value = 1
            pCBOperation.Items.Add(varItem)

            varItem = New clsListBoxItem
            varItem.Text = " After "
            varItem.Value = 3
            pCBOperation.Items.Add(varItem)
            varItem = New clsListBoxItem
            varItem.Text = " On "
            varItem.Value = 0
            pCBOperation.Items.Add(varItem)

            varItem = New clsListBoxItem
            varItem.Text = " Today "
            varItem.Value = 11
            pCBOperation.Items.Add(varItem)

            varItem = New clsListBoxItem
            varItem.Text = " Before - Days from Today "
            varItem.Value = 12
            pCBOperation.Items.Add(varItem)

            varItem = New clsListBoxItem
            varItem.Text = " After - Days from Today "
            varItem.Value = 13
            pCBOperation.Items.Add(varItem)

            varItem = New clsListBoxItem
            varItem.Text = " Is Empty/Blank "
            varItem.Value = 8
            pCBOperation.Items.Add(varItem)

        Else

            ' The six comparisons are left out only when intDBType is 2 and the field type is "M".
            If (intDBType <> 2) Or (FieldType <> "M") Then
                varItem = New clsListBoxItem
                varItem.Text = " =  Equal "
                varItem.Value = 0
                pCBOperation.Items.Add(varItem)

                varItem = New clsListBoxItem
                varItem.Text = " <  Less Than "
                varItem.Value = 1
                pCBOperation.Items.Add(varItem)
                varItem = New clsListBoxItem
                varItem.Text = " <= Less Than or Equal To "
                varItem.Value = 2
                pCBOperation.Items.Add(varItem)
                varItem = New clsListBoxItem
                varItem.Text = " >  Greater Than "
                varItem.Value = 3
                pCBOperation.Items.Add(varItem)
                varItem = New clsListBoxItem
                varItem.Text = " >= Greater Than or Equal To "
                varItem.Value = 4
                pCBOperation.Items.Add(varItem)
                varItem = New clsListBoxItem
                varItem.Text = " <> Does Not Equal To "
                varItem.Value = 5
                pCBOperation.Items.Add(varItem)

            End If

            ' Pattern matching is offered only for C and M fields.
            If FieldType = "C" Or FieldType = "M" Then
                varItem = New clsListBoxItem
                varItem.Text = " Like "
                varItem.Value = 6
                pCBOperation.Items.Add(varItem)

                varItem = New clsListBoxItem
                varItem.Text = " Not Like "
                varItem.Value = 7
                pCBOperation.Items.Add(varItem)
            End If
            varItem = New clsListBoxItem
            varItem.Text = " Is Null "
            varItem.Value = 8
            pCBOperation.Items.Add(varItem)
            varItem = New clsListBoxItem
            varItem.Text = " Is Not Null "
            varItem.Value = 9
            pCBOperation.Items.Add(varItem)

            ' The date test is always true inside this branch, so only CrystalReportsFormatted
            ' decides.
            If CrystalReportsFormatted And FieldType <> "D" Then
                varItem = New clsListBoxItem
                varItem.Text = " Is Empty "
                varItem.Value = 10
                pCBOperation.Items.Add(varItem)
            End If

        End If

        ' Raises SelectedIndexChanged, which sets control visibility and, for dates (first item
        ' "Before"), clears pbolCurrdatePlus.
        pCBOperation.SelectedIndex = 0

        Dim pCBOperator As ComboBox
        pCBOperator = cboOperator
        pCBOperator.Items.Clear()

        ' Condition
        varItem = New clsListBoxItem
        ' Every connector has Value 0, so FieldOperator finds items by text alone.
        varItem.Text = ""
        varItem.Value = 0
        pCBOperator.Items.Add(varItem)

        varItem = New clsListBoxItem
        varItem.Text = "AND"
        varItem.Value = 0
        pCBOperator.Items.Add(varItem)

        varItem = New clsListBoxItem
        varItem.Text = "OR"
        varItem.Value = 0
        pCBOperator.Items.Add(varItem)

        ' AND is the default connector until a caller or the user changes it.
        pCBOperator.SelectedIndex = 1
        pCBOperator.Text = "AND"

        ' Field Name
        txtFieldName.Text = FieldName

        ' Display correct field size controls
        Select Case FieldType
            Case "C", "M"
                If CCombo = "Y" Then
                    lkpValue.Visible = True
                    txtValue.Visible = False
                Else
                    lkpValue.Visible = False
                    txtValue.Visible = True
                End If
                dblValue.Visible = False
                cboValue.Visible = False
                dteValue.Visible = False
            Case "N", "S", "A"
                If CCombo = "Y" Then
                    lkpValue.Visible = True
                    dblValue.Visible = False
                Else
                    lkpValue.Visible = False
                    dblValue.Visible = True
                End If
                txtValue.Visible = False
                cboValue.Visible = False
                dteValue.Visible = False
            Case "D"

                dteValue.Visible = True
                txtValue.Visible = False
                dblValue.Visible = False
                ' Narrows dblValue for the day count shown later by the day-offset operations.
                dblValue.Width = 47
                cboValue.Visible = False
                lkpValue.Visible = False
            Case "B"
                txtValue.Visible = False
                dblValue.Visible = False
                cboValue.Visible = True
                lkpValue.Visible = False
                dteValue.Visible = False
        End Select

        ' New lookup
        If CCombo = "Y" Then
            ' The lookup is set up only in lookup mode, using the field's table, column and row
            ' limit settings.
            SetupLookup(objRefCommonDB, objSWCommonDB, intDBType, lkpValue, TableNumber, Col_ID, FieldType, MaxRows, WildChar, Flags, False, 0)
            ' Widens the form to keep a 33-pixel margin right of the lookup; Left 100 and Width
            ' 300 need a form width of at least 433.
            If lkpValue.Left + lkpValue.Width + 33 > Width Then
                Width = lkpValue.Left + lkpValue.Width + 33
            End If
            lkpValue.ResizeLookup()
        End If

    End Sub

    ''' <summary>
    ''' Keeps the value controls in step with the chosen operation. For dates it also decides
    ''' day-offset mode: Today and the days-from-today items set pbolCurrdatePlus, while On, Before,
    ''' After and the no-value tests clear it.
    ''' </summary>
    Private Sub cboOperation_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboOperation.SelectedIndexChanged

        If Trim(cboOperation.Text) = "Is Null" Or Trim(cboOperation.Text) = "Is Not Null" Or Trim(cboOperation.Text) = "Is Empty" Or Trim(cboOperation.Text) = "Is Empty/Blank" Then
            Label2.Visible = False
            txtValue.Visible = False
            ' The second line repeats the first; dblValue is hidden further down.
            txtValue.Visible = False
            lkpValue.Visible = False
            dteValue.Visible = False
            cboValue.Visible = False
            dblValue.Visible = False
            pbolCurrdatePlus = False
        Else
            Label2.Visible = True
            Select Case FieldType
                Case "C", "M"
                    If CCombo = "Y" Then
                        lkpValue.Visible = True
                        txtValue.Visible = False
                    Else
                        lkpValue.Visible = False
                        txtValue.Visible = True
                    End If
                    dblValue.Visible = False
                    cboValue.Visible = False
                    dteValue.Visible = False
                Case "N", "S", "A"
                    If CCombo = "Y" Then
                        lkpValue.Visible = True
                        dblValue.Visible = False
                    Else
                        lkpValue.Visible = False
                        dblValue.Visible = True
                    End If
                    txtValue.Visible = False
                    cboValue.Visible = False
                    dteValue.Visible = False
                Case "D"
                    ' Calendar date comparisons use the date picker, and every other date
                    ' operation uses the numeric day box.
                    If Trim(cboOperation.Text) = "On" Or Trim(cboOperation.Text) = "Before" Or Trim(cboOperation.Text) = "After" Then
                        dteValue.Visible = True
                        txtValue.Visible = False
                        dblValue.Visible = False
                        cboValue.Visible = False
                        lkpValue.Visible = False
                        pbolCurrdatePlus = False
                    Else
                        txtValue.Visible = False
                        dblValue.Visible = True
                        ' Today needs no input, so the box is hidden and its value forced to 0.
                        If Trim(cboOperation.Text) = "Today" Then
                            dblValue.Visible = False
                            dblValue.Value = 0
                        End If
                        cboValue.Visible = False
                        lkpValue.Visible = False
                        dteValue.Visible = False
                        pbolCurrdatePlus = True
                    End If
                Case "B"
                    txtValue.Visible = False
                    dblValue.Visible = False
                    cboValue.Visible = True
                    lkpValue.Visible = False
                    dteValue.Visible = False
            End Select
        End If

    End Sub

End Class
