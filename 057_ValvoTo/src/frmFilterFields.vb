' Collects one filter condition for a single field: a comparison operation, a value, an AND/OR
' joining operator and begin/end group flags. The caller sets the public fields, calls Init to
' fill the two lists and show the input control for the field type, and may then set the
' properties to preload an existing condition. Init must come first, since the FieldOperation
' setter searches list items that Init creates. Each operation item carries an index into
' m_arrOperation, and CurrDatePlus switches date conditions between a calendar date and a day
' count from today. OK reads the controls back through the properties and sets OK2Save; Cancel
' clears it.
Imports CommonDBLayer
Imports VBP_Controls

Public Class frmFilterFields
    ''' <summary>
    ''' True only when cmdOK_Click accepted the input, so the caller can tell a confirmed condition
    ''' from a cancelled one.
    ''' </summary>
    Public OK2Save As Boolean
    ''' <summary>
    ''' Database codes compared with intDBType: they decide the sign of stored boolean values and
    ''' whether memo fields get comparison operators on SQL Server.
    ''' </summary>
    Private Const pACCESS As Integer = 0
    Private Const pORACLE As Integer = 1
    Private Const pSQLSERVER As Integer = 2
    Public intDBType As Integer
    ''' <summary>
    ''' "Y" stores boolean values as a numeric list index; any other value stores "N"/"Y" strings.
    ''' </summary>
    Public CheckType As String
    Public CrystalReportsFormatted As Boolean
    Public FieldName As String
    ''' <summary>
    ''' Type code that picks the input control and operation list: "N", "S" and "A" use numeric or
    ''' lookup input, "D" dates, "B" a two-item list, and "C" and "M" text or lookup input.
    ''' </summary>
    Public FieldType As String
    Public objSWCommonDB As CommonDBLayer.clsCommonDBLayer
    Public objRefCommonDB As CommonDBLayer.clsCommonDBLayer
    Public TableNumber As Long
    Public Col_ID As Long
    ''' <summary>
    ''' "Y" routes value entry through lkpValue, which Init configures with the connection and
    ''' lookup fields below.
    ''' </summary>
    Public CCombo As String
    Public MaxRows As Long
    Public WildChar As String
    Public Flags As String
    Private pstrFieldOperation As String
    Private pstrFieldOperator As String
    ''' <summary>
    ''' Holds a number, date, day count or string, depending on FieldType and CurrDatePlus.
    ''' </summary>
    Private pvarFieldValue As Object
    Private pbolBeginGroup As Boolean
    Private pbolEndGroup As Boolean
    ''' <summary>
    ''' True when a date condition is a day offset from today rather than a calendar date.
    ''' </summary>
    Private pbolCurrdatePlus As Boolean
    Private m_strDateType As String

    ''' <summary>
    ''' Operator text indexed by the Value of each cboOperation item; indices 11 to 13 repeat "=",
    ''' "&lt;" and "&gt;" for the relative-date choices, so one text maps to two indices.
    ''' </summary>
    Private m_arrOperation() As String

    ''' <summary>
    ''' Rejects input only when FieldType is "D", txtValue is visible and dteValue holds no date;
    ''' every other case passes.
    ''' </summary>
    Private Function ValidField() As Boolean
        Dim bolValid As Boolean

        bolValid = False
        If FieldType = "D" AndAlso txtValue.Visible AndAlso Not IsDate(dteValue.Value) Then
            MsgBox("Invalid Date!", vbCritical, "Validation")
            If txtValue.Enabled And txtValue.Visible Then
                txtValue.Focus()
            End If
        Else
            bolValid = True
        End If
        ValidField = bolValid
    End Function

    Private Sub cboOperation_Click(sender As Object, e As EventArgs) Handles cboOperation.Click
        Exit Sub
    End Sub

    ''' <summary>
    ''' Leaves the properties as they are but marks them as not to be saved.
    ''' </summary>
    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        OK2Save = False

        Me.Close()
    End Sub

    Private Sub cmdClear_Click(sender As Object, e As EventArgs) Handles cmdClear.Click
        ' Clears only the joining operator, so OK then stores an empty FieldOperator.
        cboOperator.SelectedIndex = -1
    End Sub

    ''' <summary>
    ''' Writes the controls back through the property setters, which also push the values into the
    ''' controls again; the form closes only on success.
    ''' </summary>
    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        FieldOperation = ""
        If cboOperation.SelectedIndex > -1 Then
            ' Uses the item's Value, not its list position, as the array index: date "After"
            ' carries Value 3 and yields " > ", and "Today" carries 11 and yields " = ".
            FieldOperation = m_arrOperation(cboOperation.Items(cboOperation.SelectedIndex).Value)
        End If
        ' Index 0 is the blank item, so choosing it also yields an empty operator.
        FieldOperator = IIf(cboOperator.SelectedIndex >= 0, cboOperator.Text, "")
        BeginGroup = chkBegin.Checked
        EndGroup = chkEnd.Checked

        ' Null and empty checks need no value, so validation is skipped and FieldValue becomes "".
        If Trim(cboOperation.Text) <> "Is Null" And Trim(cboOperation.Text) <> "Is Not Null" And Trim(cboOperation.Text) <> "Is Empty" And Trim(cboOperation.Text) <> "Is Empty/Blank" Then
            If ValidField() Then
                If FieldType = "N" Or FieldType = "S" Or FieldType = "A" Then
                    If CCombo = "Y" Then
                        FieldValue = lkpValue.Value
                    Else
                        FieldValue = dblValue.Value
                    End If
                ElseIf FieldType = "B" Then
                    If CheckType = "Y" Then
                        ' With CheckType "Y" the list index 0 or 1 is passed on, and the
                        ' FieldValue setter then applies the per-database sign.
                        FieldValue = cboValue.SelectedIndex
                    Else
                        FieldValue = IIf(cboValue.SelectedIndex = 0, "N", "Y")
                    End If
                ElseIf FieldType = "D" Then
                    ' Relative operations store a day count; "Today" stores 0, an offset of zero
                    ' days.
                    If Trim(cboOperation.Text) = "Before - Days from Today" Or Trim(cboOperation.Text) = "After - Days from Today" Then
                        FieldValue = dblValue.Value
                    ElseIf Trim(cboOperation.Text) = "Today" Then
                        FieldValue = 0
                    Else
                        FieldValue = dteValue.Value
                    End If
                ElseIf CCombo = "Y" Then
                    FieldValue = lkpValue.Text
                Else
                    FieldValue = txtValue.Text
                End If
                ' On failed validation the form stays open and OK2Save keeps its previous value.
                OK2Save = True
                Me.Close()
            End If
        Else
            FieldValue = ""
            OK2Save = True
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Builds the operator table that the item Values set in Init refer to.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        OK2Save = False
        ' Upper bound 13 gives indices 0 to 13.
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
        ' Entries 11 to 13 serve the Today, Before - Days from Today and After - Days from Today
        ' items.
        m_arrOperation(11) = " = "
        m_arrOperation(12) = " < "
        m_arrOperation(13) = " > "


    End Sub
    ''' <summary>
    ''' The setter stores the text and selects the list item whose Value indexes a matching entry.
    ''' </summary>
    Public Property FieldOperation() As String
        Get
            Dim strReturnVal As String

            strReturnVal = pstrFieldOperation
            Return strReturnVal
        End Get
        Set(ByVal Value As String)
            Dim X As Integer

            pstrFieldOperation = Value
            Dim Y As Integer
            If Len(Trim(pstrFieldOperation)) > 0 Then
                For X = 0 To UBound(m_arrOperation)
                    ' With CurrDatePlus true only indices 11 to 13 qualify, so " = " selects
                    ' "Today" rather than "On"; otherwise the lowest matching index wins, so " = "
                    ' maps to 0.
                    If Trim(m_arrOperation(X)) = Trim(pstrFieldOperation) And (Not CurrDatePlus Or X >= 11) Then
                        ' Searches by Value because list order differs from array order; if no
                        ' item carries that index the selection stays as it was.
                        For Y = 0 To cboOperation.Items.Count - 1
                            If X = cboOperation.Items(Y).Value Then
                                cboOperation.SelectedIndex = Y
                                Exit For
                            End If
                        Next Y
                        ' The outer search stops at the first text match even when no list item
                        ' matched it.
                        Exit For
                    End If
                Next X
                ' Hides the value inputs for null checks, as the selection handler does when the
                ' user changes the operation.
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
    ''' The setter also loads the value into whichever input control matches FieldType, CCombo and
    ''' CurrDatePlus.
    ''' </summary>
    Public Property FieldValue() As Object
        Get
            Dim varTemp As Object
            varTemp = pvarFieldValue
            Return varTemp
        End Get
        Set(ByVal Value As Object)
            If FieldType = "N" Or FieldType = "S" Or FieldType = "A" Then
                If CCombo = "Y" Then
                    lkpValue.Value = NC(Value)
                Else
                    dblValue.Value = NC(Value)
                End If
                pvarFieldValue = NC(Value)
            ElseIf FieldType = "D" Then
                ' A relative date value is a day count written to dblValue.Text, so CurrDatePlus
                ' must be set before FieldValue when preloading such a condition.
                If CurrDatePlus Then
                    dblValue.Text = Value
                    pvarFieldValue = Value
                Else
                    ' A value that is not a date is kept without touching dteValue.
                    If IsDate(Value) Then
                        dteValue.Value = CDate(Value)
                        pvarFieldValue = Value
                    Else
                        pvarFieldValue = Value
                    End If
                End If
            ElseIf FieldType = "B" Then
                If CheckType = "Y" Then
                    ' Math.Abs lets a negative stored value select the same list index as its
                    ' positive form.
                    cboValue.SelectedIndex = Math.Abs(NC(Value))
                    Select Case intDBType
                        Case pACCESS
                            ' On Access the stored value is multiplied by -1, so its sign is the
                            ' opposite of the one kept for Oracle and SQL Server; any other
                            ' intDBType leaves pvarFieldValue unchanged.
                            pvarFieldValue = NC(Value) * -1
                        Case pORACLE
                            pvarFieldValue = NC(Value)
                        Case pSQLSERVER
                            pvarFieldValue = NC(Value)
                    End Select
                Else
                    ' "N" selects index 0 and any other value index 1.
                    cboValue.SelectedIndex = IIf(CC(Value) = "N", 0, 1)

                    pvarFieldValue = CC(Value)
                End If
            Else
                ' Covers "C", "M" and any type code not handled above.
                If CCombo = "Y" Then
                    lkpValue.Value = CC(Value)
                Else
                    txtValue.Text = CC(Value)
                End If
                pvarFieldValue = CC(Value)
            End If
        End Set
    End Property
    ''' <summary>
    ''' The setter selects the AND/OR item whose trimmed text matches; an empty or unmatched value
    ''' leaves the selection Init made.
    ''' </summary>
    Public Property FieldOperator() As String
        Get
            Dim strReturnVal As String

            strReturnVal = pstrFieldOperator
            Return strReturnVal
        End Get
        Set(ByVal Value As String)
            Dim X As Integer

            pstrFieldOperator = Value
            If Len(Trim(pstrFieldOperator)) > 0 Then
                With Me.cboOperator
                    For X = 0 To .Items.Count - 1
                        If Trim(pstrFieldOperator) = Trim(.Items(X).Text) Then
                            .SelectedIndex = X
                            Exit For
                        End If
                    Next
                End With
            End If
        End Set
    End Property
    ''' <summary>
    ''' Setting the value also ticks the checkbox, so a preloaded condition shows its grouping.
    ''' </summary>
    Public Property BeginGroup() As Boolean
        Get
            Dim bolBegin As Boolean
            bolBegin = pbolBeginGroup
            Return bolBegin
        End Get
        Set(ByVal Value As Boolean)
            pbolBeginGroup = Value
            chkBegin.Checked = Value
        End Set
    End Property
    ''' <summary>
    ''' Set by the operation selection handler and read by the FieldOperation and FieldValue
    ''' setters.
    ''' </summary>
    Public Property CurrDatePlus() As Boolean
        Get
            Return pbolCurrdatePlus
        End Get
        Set(value As Boolean)
            pbolCurrdatePlus = value
        End Set
    End Property
    ''' <summary>
    ''' Always returns an empty string.
    ''' </summary>
    Public ReadOnly Property DateType() As String
        Get
            Dim strTemp As String = ""

            Return strTemp
        End Get
    End Property
    Public Property EndGroup() As Boolean
        Get
            Dim bolEnd As Boolean
            bolEnd = pbolEndGroup
            Return bolEnd
        End Get
        Set(ByVal Value As Boolean)
            pbolEndGroup = Value
            chkEnd.Checked = Value
        End Set
    End Property
    ''' <summary>
    ''' Clears and refills both lists, so repeated calls do not duplicate items; the public fields
    ''' must be set beforehand.
    ''' </summary>
    Public Sub Init()
        With Me.cboOperation
            .Items.Clear()
            Dim objItem As clsListBoxItem
            If FieldType = "D" Then
                objItem = New clsListBoxItem
                objItem.Text = " Before "
                ' Before maps to "<", After to ">" and On to "=" through m_arrOperation.
                objItem.Value = 1
                .Items.Add(objItem)
                objItem = New clsListBoxItem
                objItem.Text = " After "
                objItem.Value = 3
                .Items.Add(objItem)
                objItem = New clsListBoxItem
                objItem.Text = " On "
                objItem.Value = 0
                .Items.Add(objItem)
                objItem = New clsListBoxItem
                objItem.Text = " Today "
                objItem.Value = 11
                .Items.Add(objItem)
                objItem = New clsListBoxItem
                objItem.Text = " Before - Days from Today "
                objItem.Value = 12
                .Items.Add(objItem)
                objItem = New clsListBoxItem
                objItem.Text = " After - Days from Today "
                objItem.Value = 13
                .Items.Add(objItem)
                objItem = New clsListBoxItem
                objItem.Text = " Is Empty/Blank "
                ' "Is Empty/Blank" reuses index 8, the " Is Null " entry.
                objItem.Value = 8
                .Items.Add(objItem)

            Else
                ' Memo fields on SQL Server get no comparison items, only Like, Not Like and the
                ' null checks.
                If (intDBType = pSQLSERVER) And FieldType = "M" Then
                Else
                    objItem = New clsListBoxItem
                    objItem.Text = " =  Equal "
                    objItem.Value = 0
                    .Items.Add(objItem)

                    objItem = New clsListBoxItem
                    objItem.Text = " <  Less Than "
                    objItem.Value = 1
                    .Items.Add(objItem)

                    objItem = New clsListBoxItem
                    objItem.Text = " <= Less Than or Equal To "
                    objItem.Value = 2
                    .Items.Add(objItem)

                    objItem = New clsListBoxItem
                    objItem.Text = " >  Greater Than "
                    objItem.Value = 3
                    .Items.Add(objItem)

                    objItem = New clsListBoxItem
                    objItem.Text = " >= Greater Than or Equal To "
                    objItem.Value = 4
                    .Items.Add(objItem)

                    objItem = New clsListBoxItem
                    objItem.Text = " <> Does Not Equal To "
                    objItem.Value = 5
                    .Items.Add(objItem)
                End If

                If FieldType = "C" Or FieldType = "M" Then
                    objItem = New clsListBoxItem
                    objItem.Text = " Like "
                    objItem.Value = 6
                    .Items.Add(objItem)

                    objItem = New clsListBoxItem
                    objItem.Text = " Not Like "
                    objItem.Value = 7
                    .Items.Add(objItem)
                End If

                objItem = New clsListBoxItem
                objItem.Text = " Is Null "
                objItem.Value = 8
                .Items.Add(objItem)

                objItem = New clsListBoxItem
                objItem.Text = " Is Not Null "
                objItem.Value = 9
                .Items.Add(objItem)


                ' "Is Empty" is offered only when CrystalReportsFormatted is set; the date test is
                ' always true in this branch.
                If CrystalReportsFormatted And FieldType <> "D" Then
                    objItem = New clsListBoxItem
                    objItem.Text = " Is Empty "
                    objItem.Value = 10
                    .Items.Add(objItem)
                End If
            End If
            ' Neither branch produces an empty list, so an item is always preselected.
            .SelectedIndex = 0
        End With

        With Me.cboOperator
            .Items.Clear()
            Dim objItem As clsListBoxItem

            objItem = New clsListBoxItem
            objItem.Text = ""
            objItem.Value = 0
            .Items.Add(objItem)

            objItem = New clsListBoxItem
            objItem.Text = "AND"
            objItem.Value = 0
            .Items.Add(objItem)

            objItem = New clsListBoxItem
            objItem.Text = "OR"
            objItem.Value = 0
            .Items.Add(objItem)

            ' "AND" is the default joiner; the blank entry at index 0 allows no operator.
            .SelectedIndex = 1
            .Text = "AND"
        End With

        txtFieldName.Text = FieldName

        ' Shows one input control per type; the selection handler repeats this when the operation
        ' changes, and other type codes keep the designer visibility.
        Select Case FieldType
            Case "S", "A", "N"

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
                ' The date branch reuses dblValue for day counts, so its width is set here.
                dblValue.Width = 47
                cboValue.Visible = False
                lkpValue.Visible = False

            Case "B"

                txtValue.Visible = False
                dblValue.Visible = False
                cboValue.Visible = True
                lkpValue.Visible = False
                dteValue.Visible = False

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

        End Select

        If CCombo = "Y" Then
            ' The lookup is configured only when CCombo is "Y", from the connection and lookup
            ' fields the caller set.
            SetupLookup(objRefCommonDB, objSWCommonDB, intDBType, lkpValue, TableNumber, Col_ID, FieldType, MaxRows, WildChar, Flags, False, 0)
            ' Widens the form to keep a 33-unit margin right of the lookup: Left 100 and Width 400
            ' need a form width of 533.
            If lkpValue.Left + lkpValue.Width + 33 > Me.Width Then
                Me.Width = lkpValue.Left + lkpValue.Width + 33
            End If
            lkpValue.ResizeLookup()
        End If
    End Sub

    ''' <summary>
    ''' Keeps the visible input control and CurrDatePlus consistent with the chosen operation.
    ''' </summary>
    Private Sub cboOperation_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboOperation.SelectedIndexChanged
        If Trim(cboOperation.Text) = "Is Null" Or Trim(cboOperation.Text) = "Is Not Null" Or Trim(cboOperation.Text) = "Is Empty" Or Trim(cboOperation.Text) = "Is Empty/Blank" Then
            Label2.Visible = False
            txtValue.Visible = False
            txtValue.Visible = False
            lkpValue.Visible = False
            dteValue.Visible = False
            cboValue.Visible = False
            dblValue.Visible = False
            ' Resetting CurrDatePlus makes a later FieldValue set treat a date as a calendar date.
            CurrDatePlus = False
        Else
            Label2.Visible = True
            Select Case FieldType
                Case "S", "A", "N"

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

                    ' On, Before and After use the date picker; the remaining date operations use
                    ' a day count and set CurrDatePlus, and "Today" hides the count and fixes it
                    ' at 0.
                    If Trim(cboOperation.Text) = "On" Or Trim(cboOperation.Text) = "Before" Or Trim(cboOperation.Text) = "After" Then
                        dteValue.Visible = True
                        txtValue.Visible = False
                        dblValue.Visible = False
                        cboValue.Visible = False
                        lkpValue.Visible = False
                        CurrDatePlus = False
                    Else
                        txtValue.Visible = False
                        dblValue.Visible = True
                        If Trim(cboOperation.Text) = "Today" Then
                            dblValue.Visible = False
                            dblValue.Value = 0
                        End If
                        cboValue.Visible = False
                        lkpValue.Visible = False
                        dteValue.Visible = False
                        CurrDatePlus = True
                    End If

                Case "B"

                    txtValue.Visible = False
                    dblValue.Visible = False
                    cboValue.Visible = True
                    lkpValue.Visible = False
                    dteValue.Visible = False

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

            End Select

        End If
    End Sub
End Class
