''' <summary>
''' Holds a text string and finds fields in it marked by "SW*". Setting FieldCurrent to N scans for
''' the Nth marker and stores its 1-based position, which FieldText, FieldData and FieldNext then
''' read. FieldData returns the characters between the marker and the next "*". FieldText reads or
''' replaces the surrounding angle-bracket span. FieldCurrent falls back to 0 when there are fewer
''' markers than asked for.
''' </summary>
Public Class Document

	Private _currentPosition As Integer
	Private _fieldCurrent As Integer
	Private _text As String = ""


	Public Property FieldCurrent As Integer
		Get
			Return _fieldCurrent
		End Get
		Set(ByVal value As Integer)
			_fieldCurrent = value
			Dim i As Integer = 0

			' Markers are counted from 1. For example, in "aSW*x*SW*y*" a value of 2 passes the
			' marker at 2, searches again from 5, and stops at 7. A value of 0 or less never
			' matches i, so the scan runs out and both fields end as 0.
			_currentPosition = InStr(_text, "SW*")
			If (_currentPosition = 0) Then
				_fieldCurrent = 0
			Else
				While (_currentPosition > 0)
					i = i + 1
					If (i = _fieldCurrent) Then
						Exit While
					End If
					_currentPosition = InStr((_currentPosition + 3), _text, "SW*")
				End While

				If (_currentPosition = 0) Then
					_fieldCurrent = 0

				End If

			End If
		End Set
	End Property

	''' <summary>
	''' Spans from the nearest "&lt;" before the marker (or from the marker itself when none comes
	''' before it) to the first "&gt;" after it, brackets included. Setting it replaces that whole span.
	''' </summary>
	Public Property FieldText As String
		Get
			Dim fieldTextRet As String = ""

			If (_currentPosition > 0) Then
				Dim intStart As Integer = InStrRev(_text, "<", _currentPosition)
				If (intStart = 0) Then intStart = _currentPosition
				Dim intEnd As Integer = InStr(_currentPosition, _text, ">")
				If (intEnd > 0) Then
					fieldTextRet = Mid(_text, intStart, intEnd - intStart + 1)
				End If

			End If
			Return fieldTextRet
		End Get
		Set(ByVal value As String)
			If (_currentPosition > 0) Then
				Dim intStart As Integer = InStrRev(_text, "<", _currentPosition)
				If (intStart = 0) Then intStart = _currentPosition
				Dim intEnd As Integer = InStr(_currentPosition, _text, ">")
				If (intEnd > 0) Then
					' _currentPosition keeps its old index, which now points into the rebuilt
					' text.
					_text = Mid(_text, 1, intStart - 1) + value + Mid(_text, intEnd + 1)
				End If
			End If
		End Set
	End Property

	Public Property Text As String
		Get
			Return _text
		End Get
		Set(ByVal value As String)
			' The stored position is not cleared here, so set FieldCurrent again to re-scan the
			' new text.
			_text = value
		End Set
	End Property


	Public Function FieldData(ByVal currentField As Integer) As String
		Dim longStart As Integer
		Dim longEnd As Integer
		Dim strData As String
		strData = ""

		If (_currentPosition > 0) Then
			' Skips the three marker characters. For "SW*abc*" at position 1, the data runs from 4
			' up to the "*" at 7, giving "abc". With no closing "*" the result is empty.
			longStart = _currentPosition + 3
			longEnd = InStr(longStart, _text, "*")
			If (longEnd > 0) Then
				strData = Mid(_text, longStart, longEnd - longStart)
			End If
		End If

		Return strData
	End Function


	Public Function FieldNext(ByVal currentField As Integer) As Integer
		FieldCurrent = currentField + 1   ' FieldData property is of next field
		Return FieldCurrent
	End Function
End Class
