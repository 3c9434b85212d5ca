' Dialog that lists merge fields for the owning letters form and returns the chosen field's name
' and value. On load it asks the LettersForm found through Owner to fill a two-column table for
' TableNumber, turns each row into a ListItem and binds them to the list box. OK or a double-click
' copies the selected item into FieldName and FieldValue and sets DialogResult; F1 and the
' title-bar help button both open help.
Option Explicit On
Imports System.Windows.Forms
Friend Class MergeFieldsForm
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Pairs a display name with a merge value; the list box binds to its Text and Value properties
    ''' by name, so renaming them breaks the binding.
    ''' </summary>
    Private Class ListItem
        Private _text As String = ""
        Private _value As String = ""

        Sub New()

        End Sub

        Sub New(text As String, value As String)
            _text = text
            _value = value
        End Sub

        Property Text() As String
            Get
                Return _text
            End Get
            Set(Value As String)
                _text = Value
            End Set
        End Property

        Property Value() As String
            Get
                Return _value
            End Get
            Set(Value As String)
                _value = Value
            End Set
        End Property
    End Class

    Private _fieldName As String = ""
	Private _fieldValue As String = ""
	Private _tableNumber As Integer

	ReadOnly Property FieldName() As String
		Get
			Return _fieldName
		End Get
	End Property

	ReadOnly Property FieldValue() As String
		Get
			Return _fieldValue
		End Get
	End Property

	Property TableNumber() As Integer
		Get
			Return _tableNumber
		End Get
		Set(value As Integer)
			_tableNumber = value
		End Set
	End Property

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Dim item As ListItem
        item = TryCast(lstFields.SelectedItem, ListItem)

        If item IsNot Nothing Then
            _fieldValue = item.Value
            _fieldName = item.Text
            ' Setting DialogResult on a modal form closes it, so no explicit Close is needed; with
            ' no selection the dialog ends as Cancel and FieldName and FieldValue keep their
            ' previous values, which are empty at start.
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Else
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        End If


    End Sub

    Private Sub HelpButton_Clicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked

		Call SWUtilities.ResultsHelp(Me)

	End Sub

	Private Sub lstFields_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstFields.DoubleClick

		' Double-click reuses the OK handler, so it behaves exactly like pressing OK.
		cmdOK_Click(eventSender, eventArgs)

	End Sub

	''' <summary>
	''' The column names must match the keys read back in Load, FieldName and FieldValue.
	''' </summary>
	Private Function MakeFieldsTable() As DataTable
		Dim DT As New DataTable("Fields")
		Dim Column As New DataColumn

		'Construct the FieldName column
		Column.DataType = System.Type.GetType("System.String")
		Column.ColumnName = "FieldName"
		DT.Columns.Add(Column)

		'Construct the FieldValue column
		Column = New DataColumn
		Column.DataType = System.Type.GetType("System.String")
		Column.ColumnName = "FieldValue"
		DT.Columns.Add(Column)

		Return DT
	End Function

	Private Sub MergeFieldsForm_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000

		Select Case KeyCode
			Case System.Windows.Forms.Keys.F1
				KeyCode = 0
				Call SWUtilities.ResultsHelp(Me)
		End Select

	End Sub

	Private Sub MergeFieldsForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

		Dim oWordProcessor As LettersForm
		Dim FieldsArray As CommonDBLayer.Arrayset
		Dim MergeFieldsTable As DataTable
		Dim DR As DataRow
		Dim ListItems As New ArrayList
		Dim fName As String = ""
		Dim fValue As String = ""

		MergeFieldsTable = MakeFieldsTable()
		' Load depends on Owner being a LettersForm and on TableNumber being set before the form
		' is shown. A letters form shown as a tab is an MDI child, and ShowDialog hands ownership
		' to its MDI parent, so the parent's active tab is taken then.
		oWordProcessor = TryCast(If(Me.Owner IsNot Nothing AndAlso Me.Owner.IsMdiContainer, Me.Owner.ActiveMdiChild, Me.Owner), LettersForm)
		FieldsArray = New CommonDBLayer.Arrayset
		' The rows read below are whatever LoadMergeFields leaves in MergeFieldsTable.
		Call oWordProcessor.LoadMergeFields(TableNumber, FieldsArray, False, MergeFieldsTable)
		For Each DR In MergeFieldsTable.Rows
			fName = DR("FieldName").ToString
			fValue = DR("FieldValue").ToString
			ListItems.Add(New ListItem(fName, fValue))
        Next
        lstFields.DisplayMember = "Text"
        lstFields.ValueMember = "Value"
        ' DataSource is set after DisplayMember and ValueMember, so the list shows each item's
        ' Text from the first bind while SelectedItem still yields the ListItem that cmdOK_Click
        ' reads.
        lstFields.DataSource = ListItems
    End Sub
End Class
