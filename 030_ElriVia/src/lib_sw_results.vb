' Defines private constants naming positions in a grid array, visible across all parts of this
' partial module.
#Region "Imports"

Imports System.Data.SqlClient

#End Region

Partial Module Lib_SW_Results

#Region "Grid Array Indices"

    ''' <summary>
    ''' Indices run 0 to 7 without gaps, so an array holding every slot needs upper bound 7.
    ''' </summary>
    Private Const pARRFIELD = 0
    Private Const pARRVALUE = 1
    Private Const pARRENABLED = 2
    Private Const pARRLOOKUP = 3
    Private Const pARRCHANGED = 4
    Private Const pARRCOLCOLOR = 5
    Private Const pARRSETFOCUS = 6
    Private Const pARRVISIBLE = 7

#End Region

End Module
