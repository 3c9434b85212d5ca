' Converts twips offsets from a row array into pixel gaps, keeping static values between calls so
' each result depends on the row passed before.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic
Imports System
Imports CommonSystem

Partial Public Class clsScreenWizard

	'*********************************************************************************************
	'* Class for ScreenWizard
	'*********************************************************************************************

    Private Function LW(ByRef r_arrColumns As Object, ByVal v_intRow As Integer) As Long

        ' Static locals persist across calls, so rows must be passed in order.
        Static intLastColumn As Long
        Static dblColumnTwips1 As Long
        Static dblColumnTwips2 As Long

        ' A new column-18 value resets the gap to start from zero.
        If r_arrColumns(v_intRow, 18) <> intLastColumn Then
            dblColumnTwips1 = 0
            dblColumnTwips2 = 0
        End If
        ' Example: previous row 19=100 and 3=50, current 19=200, gives Twips2Pixel(50).
        LW = Utility.Twips2Pixel(r_arrColumns(v_intRow, 19) - (dblColumnTwips1 + dblColumnTwips2))
        intLastColumn = r_arrColumns(v_intRow, 18)
        dblColumnTwips1 = r_arrColumns(v_intRow, 19)
        dblColumnTwips2 = r_arrColumns(v_intRow, 3)

    End Function

End Class
