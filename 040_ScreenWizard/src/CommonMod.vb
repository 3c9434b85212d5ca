''' <summary>
''' Swaps two rows of a two-dimensional array in place, exchanging each column from index 0 through
''' a temporary value.
''' </summary>
Module CommonMod

	Public Sub FlipRows(arrData As Object, intRow1%, intRow2%)
		Dim tmp, i%
		For i = 0 To UBound(arrData, 2)
			tmp = arrData(intRow1, i)
			arrData(intRow1, i) = arrData(intRow2, i)
			arrData(intRow2, i) = tmp
		Next
	End Sub

End Module
