' Exports the rows of a query to a text file as quoted comma-separated values, tab-separated
' values or fixed-width columns. WriteTextFile builds the SQL with BuildSQLString, runs it through
' the source database layer and writes one line per row through a clsPL object. Column titles,
' widths, formats and types come from the colSelect items in order. The LevelType enum maps depth
' names to the indexes 0 to 3.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports CommonDBLayer
Imports System.Windows.Forms

Partial Public Module CommonQuery
	
	' DO NOT CHANGE - USED IN SELECT COMBO - so must match display
    Public Enum LevelType
        ''' <summary>
        ''' Each alias below takes one of the values 0 to 3, so a combo's selected index converts
        ''' directly to a level.
        ''' </summary>
        All = 0
        Main_Screen = 1
        Grids_On_Main = 2
        Grids_On_Grids_On_Main = 3
        ' Names the hosts use: the same four depths.
        Advanced = 0
        GlobalLevel = 0
        Search = 0
        ltAllSavedQueries = 0
        FieldLevel = 1
        intCurrent = 1
        Medium = 2
        Filters = 2
        QUERY = 2
        intDetails = 2
        lvlWizard = 2
        LevelThree = 3
        Maxlevel = 3
    End Enum

    ''' <summary>
    ''' Returns True only when the query yields data and the file is written. v_strFileType "C"
    ''' gives quoted CSV, "T" gives tab-separated and blank gives fixed width. A header row of
    ''' titles is written first when v_blnAddHeader is set.
    ''' </summary>
    Public Function WriteTextFile(ByVal v_intDBType As Integer, ByVal objSWCommonDB As clsCommonDBLayer, ByVal objRefCommonDB As clsCommonDBLayer, ByVal v_lngTableNumber As Long, ByVal colSelect As Collection, ByVal colWhere As Collection, ByVal r_objQBFields As Collection, ByVal v_strFileName As String, ByVal v_blnAddHeader As Boolean, ByVal v_strFileType As String, ByVal v_strWhereClause As String, ByVal r_blnUseWhereForJoins As Boolean) As Boolean
        '
        Dim arrData As Object = Nothing
        Dim SQLstring As String
        Dim strLine As String
        Dim strTemp As String
        '
        Dim clsXML As clsPL
        '
        Dim strNumForm As String

        Dim lngRecordCount As Integer
        Dim intFieldCount As Integer

        Dim lngRecordIndex As Integer
        Dim intFieldIndex As Integer

        Dim strFieldValue As String

        ' NOT USED BUT CALL NEEDS PARAMS
        Dim strCurrentFindField As String = ""
        Dim strCurrentFindText As String = ""
        Dim blnAddAlias As Boolean = False

        ' Together these wrap every field in quotes, so the fields a and b become "a","b" once the
        ' final quote is appended.
        Const strDELIMITER_START As String = """"
        Const strDELIMITER_END As String = """,""" 'No spaces

        Dim strNotInRef As String = ""
        WriteTextFile = False

        ' The reference database layer builds the SQL, but objSWCommonDB runs it.
        SQLstring = BuildSQLString(v_intDBType, objRefCommonDB, v_lngTableNumber, colSelect, colWhere, r_objQBFields, strCurrentFindField, strCurrentFindText, v_strWhereClause, blnAddAlias, strNotInRef, r_blnUseWhereForJoins)

        ' A failed query leaves arrData as Nothing, so no file is opened and the function returns
        ' False.
        On Error Resume Next 'Ignore errors executing the SQL string.

        objSWCommonDB.OpenSQL(SQLstring, arrData, Nothing, False)

        On Error GoTo 0

        If Not IsNothing(arrData) Then
            ' Returns True even if no records to access.
            clsXML = New clsPL
            clsXML.OpenFile(v_strFileName)

            ' arrData is indexed (record, field) from zero, while colSelect is one-based, hence
            ' the +1 on every Item lookup below.
            lngRecordCount = UBound(arrData, 1)
            intFieldCount = UBound(arrData, 2)

            If v_blnAddHeader Then

                ' The header row is simply a line of the column titles.

                strLine = ""
                If v_strFileType = "C" Then strLine = strDELIMITER_START
                For intFieldIndex = 0 To intFieldCount
                    strTemp = colSelect.Item(intFieldIndex + 1).Title
                    ' Titles are cut to NumChars only in fixed-width output; CSV and tab headers
                    ' keep the full title.
                    If (VB.Len(Trim(v_strFileType)) = 0 And colSelect.Item(intFieldIndex + 1).NumChars > 0) Then
                        strTemp = Utility.PadRight(strTemp, CInt(colSelect.Item(intFieldIndex + 1).NumChars), "")
                        strTemp = Microsoft.VisualBasic.Right(strTemp, colSelect.Item(intFieldIndex + 1).NumChars)
                    End If
                    strLine = strLine & strTemp
                    If v_strFileType = "C" And intFieldIndex < intFieldCount Then strLine = strLine & strDELIMITER_END
                    If v_strFileType = "T" And intFieldIndex < intFieldCount Then strLine = strLine & vbTab
                Next intFieldIndex

                If v_strFileType = "C" Then strLine = strLine & """"
                clsXML.PrintLine(strLine)
            End If

            ' Each row is built fully in strLine before it is printed, so the delimiters appear
            ' only between fields and never after the last one.
            For lngRecordIndex = 0 To lngRecordCount

                strLine = ""
                If (v_strFileType = "C") Then strLine = strLine & strDELIMITER_START

                For intFieldIndex = 0 To intFieldCount '+++++++++++++++++++++++++++++++++++++++++

                    ' GET VALUE AS STRING
                    If VB.Len(colSelect.Item(intFieldIndex + 1).FieldFormat) > 0 Then
                        ' An explicit FieldFormat takes priority; otherwise the raw value is
                        ' turned to text by Utility.CC.
                        strFieldValue = VB.Format(arrData(lngRecordIndex, intFieldIndex), colSelect.Item(intFieldIndex + 1).FieldFormat)
                    Else
                        strFieldValue = Utility.CC(arrData(lngRecordIndex, intFieldIndex))
                    End If

                    ' FORMAT STRING TO COLUMN WIDTH
                    Select Case colSelect.Item(intFieldIndex + 1).FieldType
                        ' Dates and strings are cut to NumChars from the right-hand end whatever
                        ' the file type.
                        Case "D", "S" ' Date, String
                            If colSelect.Item(intFieldIndex + 1).NumChars > 0 Then ' Max number of text characters to display
                                strFieldValue = Utility.PadRight(strFieldValue, CInt(colSelect.Item(intFieldIndex + 1).NumChars), "")
                                ' and truncate (remove) characters from the right hand end...
                                strFieldValue = VB.Left(strFieldValue, colSelect.Item(intFieldIndex + 1).NumChars)
                            End If
                        Case "N" 'Numerical
                            strNumForm = ""
                            If colSelect.Item(intFieldIndex + 1).FmtDecDigits > 0 Then
                                strNumForm = "." & StrDup(colSelect.Item(intFieldIndex + 1).FmtDecDigits, "0")
                            End If
                            ' For example, FmtIntDigits 3, FmtDecDigits 2 and LeadingZeros give
                            ' the format "000.00", so 5.5 becomes "005.50".
                            If colSelect.Item(intFieldIndex + 1).FmtIntDigits > 0 Then
                                If colSelect.Item(intFieldIndex + 1).LeadingZeros Then
                                    strNumForm = StrDup(colSelect.Item(intFieldIndex + 1).FmtIntDigits, "0") & strNumForm
                                Else
                                    strNumForm = StrDup(colSelect.Item(intFieldIndex + 1).FmtIntDigits, " ") & strNumForm
                                End If
                            End If
                            ' Text that is not numeric, such as an empty value, skips this step
                            ' and keeps its text as it is.
                            If VB.Len(strNumForm) > 0 And IsNumeric(strFieldValue) Then strFieldValue = VB.Format(CDbl(strFieldValue), strNumForm)

                            ' NOW: Limit the length to the available space.
                            If colSelect.Item(intFieldIndex + 1).NumChars > 0 Then
                                ' Keeping the rightmost NumChars keeps the decimals: with NumChars
                                ' 4, "005.50" becomes "5.50".
                                strFieldValue = Utility.PadLeft(strFieldValue, CInt(colSelect.Item(intFieldIndex + 1).NumChars), IIf(colSelect.Item(intFieldIndex + 1).LeadingZeros, "0", " "))
                                ' Now get text from right after formatting as that retains the decimal part if necessary
                                strFieldValue = VB.Right(strFieldValue, colSelect.Item(intFieldIndex + 1).NumChars)
                            End If

                        Case Else ' FieldTypeData.Logic, FieldTypeData.Other

                            ' Other types are limited only in fixed-width output, and VB.Right
                            ' keeps the rightmost NumChars characters.
                            If (VB.Len(Trim(v_strFileType)) = 0 And colSelect.Item(intFieldIndex + 1).NumChars > 0) Then
                                ' Max number of text characters to display
                                strFieldValue = Utility.PadRight(strFieldValue, CInt(colSelect.Item(intFieldIndex + 1).NumChars), "")
                                ' and truncate (remove) characters from the left hand end...
                                strFieldValue = VB.Right(strFieldValue, colSelect.Item(intFieldIndex + 1).NumChars)
                            End If

                    End Select

                    ' Embedded quotes are doubled so that a value like 6"x is written as 6""x and
                    ' cannot end the quoted field early.
                    If v_strFileType = "C" Then strFieldValue = VB.Replace(strFieldValue, """", """""")
                    strLine = strLine & strFieldValue

                    If v_strFileType = "C" And intFieldIndex < intFieldCount Then strLine = strLine & strDELIMITER_END
                    If v_strFileType = "T" And intFieldIndex < intFieldCount Then strLine = strLine & vbTab

                Next intFieldIndex

                ' This closes the quote that strDELIMITER_START opened, and it is needed because
                ' strDELIMITER_END is added only between fields.
                If v_strFileType = "C" Then strLine = strLine & """"

                clsXML.PrintLine(strLine)
            Next lngRecordIndex

            ' The file is closed only after every row has been printed; an empty result can still
            ' produce a file with just the header.
            clsXML.CloseFile()
            WriteTextFile = True

        End If

    End Function
End Module
