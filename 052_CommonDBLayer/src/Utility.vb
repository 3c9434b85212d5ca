''' <summary>
''' Collects shared helpers for building SQL text and handling loosely typed values for three
''' database kinds, chosen by the integer constants below. It covers field quoting, date and number
''' literals, conversions of Nothing to defaults, and two-dimensional arrays addressed as (row,
''' column). Date literals go through SQLDate, which dispatches to one formatter per database kind.
''' The Access and Oracle formatters return the unquoted word Null for a non-date, so the result can
''' be spliced straight into a statement. AddRow and RemoveRow return new arrays, while ArraySort
''' reorders its argument in place.
''' </summary>
Friend Module Utility

    ''' <summary>
    ''' Database kind selectors passed as intDBType to WF and SQLDate; any other value makes those
    ''' return an empty string.
    ''' </summary>
    Public Const pACCESS As Integer = 0
    Public Const pORACLE As Integer = 1
    Public Const pSQLSERVER As Integer = 2

    ''' <summary>
    ''' Nothing becomes False; any other value, including zero or an empty string, is returned
    ''' unchanged.
    ''' </summary>
    Public Function LC(ByVal lVal) As Object
        '05/06/2010
        LC = IIf(IsNothing(lVal), False, lVal)
    End Function

    Public Function Divz(ByVal lnTop As Object, ByVal lnBottom As Object, Optional ByVal lnResult As Long = 0) As Double
        'if lnBottom = 0 then divz returns lnResult
        'so as "Safe-Zero" divided result
        '18,08,2010
        If lnBottom = 0 Then
            ' Example: Divz(7, 2) gives 3.5 and Divz(7, 0, -1) gives -1. The fallback is a Long,
            ' so a fractional default cannot be given.
            Divz = lnResult
        Else
            Divz = lnTop / lnBottom
        End If
    End Function

    'Устанавливает массив arrTo ровно таким же как и arrFrom
    Public Sub ArrayCopy(ByVal arrFrom, ByRef arrTo)
        '29.07.2013
        Dim lx, ly As Integer
        Dim lxd, lyd As Integer
        ' A Nothing source leaves arrTo untouched. The source must be two-dimensional, and both
        ' dimensions are walked from 0, so arrTo ends with the same upper bounds and
        ' element-by-element assigned values.
        If Not (IsNothing(arrFrom)) Then
            lxd = UBound(arrFrom, 1)
            lyd = UBound(arrFrom, 2)
            ReDim arrTo(lxd, lyd)
            For lx = 0 To lxd
                For ly = 0 To lyd
                    arrTo(lx, ly) = arrFrom(lx, ly)
                Next ly
            Next lx
        End If
    End Sub

    Public Function IsEmptyDate(ByVal dteDate) As Boolean
        'if dteDate Is empty or NULL returns True otherwise returns False
        '01/08/2013
        IsEmptyDate = False
        Dim dEmpty As Date
        If IsDate(dteDate) Then
            ' A value counts as empty only when it is a date equal to the default Date value (year
            ' 1, midnight); Nothing, DBNull and non-date text all give False.
            IsEmptyDate = (dteDate = dEmpty)
        End If
    End Function

    Public Function Max(ByVal varValue1 As Double, ByVal varValue2 As Double) As Double
        'control for Maximum 
        '11,02,2014  
        Max = varValue1
        ' On a tie the first argument is kept.
        If (varValue2 > varValue1) Then
            Max = varValue2
        End If
    End Function

    Public Function Min(ByVal varValue1 As Double, ByVal varValue2 As Double) As Object
        'control for Minimum
        '11,02,2014
        Min = varValue1
        ' Same comparison as Max, but the result is returned as Object; a tie keeps the first
        ' argument.
        If (varValue2 < varValue1) Then
            Min = varValue2
        End If
    End Function

    Public Function RemoveRow(ByVal arrArray As Object, ByVal intRow2Remove As Long)
        '25.03.2014
        Dim lxd, ldx As Integer
        Dim lyd, ldy As Integer
        Dim lLastX As Integer
        lxd = UBound(arrArray, 1)
        lyd = UBound(arrArray, 2)
        ' An array with a single row (upper bound 0) yields Nothing rather than an empty array.
        If (lxd - 1) < 0 Then
            RemoveRow = Nothing
        Else
            ' The result has one row fewer and the same columns. lLastX is the next free row and
            ' advances only for kept rows, so rows after the removed one shift up. Example:
            ' removing row 1 from rows 0..3 copies rows 0, 2 and 3 into rows 0, 1 and 2.
            ReDim RemoveRow(lxd - 1, lyd)
            lLastX = -1
            For ldx = 0 To lxd
                If Not (ldx = intRow2Remove) Then
                    lLastX = lLastX + 1
                    For ldy = 0 To lyd
                        If (VarType(arrArray(ldx, ldy)) = vbObject) Then
                            RemoveRow.SetValue(arrArray(ldx, ldy), lLastX, ldy)
                        Else
                            RemoveRow.SetValue(arrArray(ldx, ldy), lLastX, ldy)
                        End If
                    Next ldy
                End If
            Next ldx
        End If
    End Function

    Public Function AddRow(ByVal arrArray As Object, ByVal intDefCols As Integer)
        '01/04/2010
        '23/01/2013
        Dim ldx, ldy As Integer
        Dim lxd As Integer
        Dim lyd As Integer
        ' Nothing input gives a single-row array with intDefCols + 1 columns, because the column
        ' bounds run from 0 to intDefCols.
        If IsNothing(arrArray) Then
            ReDim AddRow(0, intDefCols)
        Else
            lxd = UBound(arrArray, 1)
            lyd = UBound(arrArray, 2)
            ' Existing rows keep their positions, and the new last row (index lxd + 1) is left
            ' with every cell Nothing for the caller to fill. Example: upper bounds 2,1 become
            ' 3,1.
            ReDim AddRow(lxd + 1, lyd)
            For ldx = 0 To lxd
                For ldy = 0 To lyd
                    If (VarType(arrArray(ldx, ldy)) = vbObject) Then
                        AddRow.SetValue(arrArray(ldx, ldy), ldx, ldy)
                    Else
                        AddRow.SetValue(arrArray(ldx, ldy), ldx, ldy)
                    End If
                Next ldy
            Next ldx
        End If
    End Function

    Public Function ApConv(ByVal strString As String) As String
        '28.04.2011
        '10,05,2012
        Dim iInPosit As Long
        If strString = "" Then
            ApConv = ""
        Else
            ' Each single quote is doubled so the text can sit inside a quoted SQL literal.
            ' Example: it's has its quote at 3; Left gives it', one more quote is added and Mid
            ' gives s, producing it''s. The next search starts at 5, past the pair, so an inserted
            ' quote is never found again. Nothing compares equal to "" and returns "".
            iInPosit = InStr(strString, "'")
            Do While iInPosit > 0
                strString = Left$(strString, iInPosit) + "'" + Mid$(strString, iInPosit + 1)
                iInPosit = InStr(iInPosit + 2, strString, "'", CompareMethod.Text)
            Loop
            ApConv = strString
        End If
    End Function

    Public Function ArraySort(ByRef arrSort) As Object
        '03/12/2013
        Dim ldx, ldy, ldw As Integer
        Dim ldxd, ldyd As Integer
        Dim ldwd, ldwwd As Integer
        Dim varValue
        ldxd = LBound(arrSort, 1)
        ldyd = UBound(arrSort, 1)
        ldwd = LBound(arrSort, 2)
        ldwwd = UBound(arrSort, 2)
        ' Sorts rows ascending by their first column, swapping whole rows so each row's columns
        ' stay together. For each ldx, any earlier row with a larger key trades places with it.
        ' Example keys 3,1,2: at ldx=1, 3 and 1 swap to give 1,3,2; at ldx=2, 3 and 2 swap to give
        ' 1,2,3. Equal keys are never swapped. The array is changed in place and also returned.
        For ldx = ldxd To ldyd
            For ldy = ldxd To ldx
                If arrSort(ldy, ldwd) > arrSort(ldx, ldwd) Then
                    For ldw = ldwd To ldwwd
                        varValue = arrSort(ldy, ldw)
                        arrSort(ldy, ldw) = arrSort(ldx, ldw)
                        arrSort(ldx, ldw) = varValue
                    Next ldw
                End If
            Next ldy
        Next ldx
        ArraySort = arrSort
    End Function

    Public Function WF(ByVal strField As String, ByVal intDBType As Integer) As String
        '21,02,2012
        '25.03.2011
        '06/12/2015
        Dim WFReturn As String = ""
        ' Access names are put in square brackets, so Order Date becomes [Order Date]. SQL Server
        ' and Oracle names pass through unquoted, and an unknown kind returns an empty string.
        Select Case intDBType
            Case pACCESS
                WFReturn = "[" & strField & "]"
            Case pSQLSERVER
                WFReturn = strField
            Case pORACLE
                WFReturn = strField
        End Select
        Return WFReturn
    End Function

    Public Function xx_crypt(ByVal word As String) As String
        'JUST simple cryptor
        Dim lrlen As Integer
        Dim lrst As String = [String].Empty
        Dim lrtmp As String
        lrtmp = ""
        '01/08/2013
        word = Trim(word)
        lrlen = Len(word)

        ' After trimming, each character with code 32 to 122 becomes two digits: its code minus
        ' 23, zero-padded. For example, A (65) gives 42 and a space (32) gives 09. Characters
        ' below 32 or from 123 up are copied unchanged.
        For i As Integer = 1 To lrlen
            lrst = Mid(word, i, 1)
            Select Case Asc(lrst)
                Case Is > 31
                    If Asc(lrst) >= 123 Then
                        lrtmp = lrtmp + lrst
                    Else
                        lrtmp = lrtmp + Format((Asc(lrst) - 23), "00")
                    End If
                Case Else
                    lrtmp = lrtmp + lrst
            End Select
        Next
        Return lrtmp
    End Function

    Public Function xx_uncrypt(ByVal word As String) As String
        'UNCRYPTOR FOR CRYPTOR ABOVE
        Dim lrlen As Integer
        Dim lrst As String
        Dim lrtmp As String
        Dim lricode As Integer
        lrtmp = ""
        word = Trim(word)
        lrlen = Len(word)
        Dim i As Integer = 1
        ' Reads two characters at a time. If they parse as an integer, the character with that
        ' code plus 23 is emitted and both are consumed, so 42 gives A. Otherwise one character is
        ' copied and the scan moves on by one.
        While Not i > lrlen
            lrst = Mid(word, i, 2)
            If Integer.TryParse(lrst, lricode) Then
                lrtmp = lrtmp + Chr(lricode + 23)
                i = i + 2
            Else
                lrtmp = lrtmp + Mid(word, i, 1)
                i = i + 1
            End If
        End While
        Return lrtmp
    End Function

    Public Function AccessDate(ByVal dDate, Optional ByVal tTime = Nothing) As String
        '24.08.2009
        Dim dCDate As String = "Null"
        ' A non-date gives the bare word Null. A date gives a literal between # signs in
        ' yyyy-MM-dd order, with HH:mm:ss taken from tTime and appended when a time is passed.
        If IsDate(dDate) Then
            If IsNothing(tTime) Then
                dCDate = "#" & Format(dDate, "yyyy-MM-dd") & "#"
            Else
                dCDate = "#" & Format(dDate, "yyyy-MM-dd") & " " & Format(tTime, "HH:mm:ss") & "#"
            End If
        End If
        Return dCDate
    End Function

    Public Function SQLDate(ByVal intDBType As Integer, ByVal varDate As Object, Optional ByVal varTime As Object = Nothing) As String
        '01.11.2010
        Dim strReturn As String = ""
        ' An unknown intDBType returns an empty string, not Null.
        Select Case intDBType
            Case pACCESS
                strReturn = AccessDate(varDate, varTime)
            Case pORACLE
                strReturn = ORADate(varDate, varTime)
            Case pSQLSERVER
                strReturn = SQLServerDate(varDate, varTime)
        End Select
        Return strReturn
    End Function

    Public Function ORADate(ByVal varDate, Optional ByVal varTime = Nothing) As String
        '01.11.2010
        Dim strReturn As String = "Null"
        If IsDate(varDate) Then
            If IsNothing(varTime) Then
                ' The invariant culture makes the month abbreviation English, for example Jan, so
                ' it matches the DD-MON-YYYY mask given to TO_DATE.
                strReturn = "TO_DATE('" & CDate(varDate).ToString("dd-MMM-yyyy", Globalization.CultureInfo.InvariantCulture) & "','DD-MON-YYYY')"
            Else
                strReturn = "TO_DATE('" & CDate(varDate).ToString("dd-MMM-yyyy", Globalization.CultureInfo.InvariantCulture) & " " & CDate(varTime).ToString("HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "','DD-MON-YYYY HH24:MI:SS')"
            End If
        End If
        Return strReturn
    End Function

    Public Function SQLServerDate(ByVal varDate As Date, Optional ByVal varTime As Object = Nothing) As String
        '12/02/2011
        '05/12/2011
        Dim strReturn As String = "Null"
        Dim lvDateTime As Date
        If IsDate(varDate) Then
            lvDateTime = varDate
            ' A date in year 1, such as the default Date value, is moved forward 1898 years to
            ' 1899 with month and day kept, because SQL Server's datetime type starts at 1753.
            If Year(varDate) = 1 Then lvDateTime = DateAdd(DateInterval.Year, 1898, varDate)
            If IsNothing(varTime) Then
                ' Style 101 tells CONVERT to read the text as mm/dd/yyyy, matching the invariant
                ' MM/dd/yyyy format produced here.
                strReturn = "CONVERT(DateTime,'" & lvDateTime.ToString("MM/dd/yyyy", Globalization.CultureInfo.InvariantCulture) & "',101)"
            Else
                If IsDate(varTime) Then
                    varTime = CDate(varTime)
                End If
                strReturn = "CONVERT(DateTime,'" & lvDateTime.ToString("MM/dd/yyyy", Globalization.CultureInfo.InvariantCulture) & " " & CDate(varTime).ToString("HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',101)"
            End If
        End If
        Return strReturn
    End Function

    Public Function NCSQL(ByVal varNum) As String
        '19.03.2011
        '22/01/2013
        Dim varReturn As String = "Null"
        If IsNumeric(varNum) Then
            ' Commas become dots, so a number rendered with a comma decimal separator, such as
            ' 3,5, becomes the SQL literal 3.5. Non-numeric input, including Nothing, gives Null.
            varReturn = Replace(CStr(varNum), ",", ".")
        End If
        Return varReturn
    End Function

    Public Function CC(ByVal varString) As String
        '24.08.2009
        Dim MyStr As String = ""
        ' Nothing becomes an empty string; anything else goes through CStr.
        If Not (IsNothing(varString)) Then
            MyStr = CStr(varString)
        End If
        Return MyStr
    End Function

    Public Function CleanString(ByVal strString As String) As String
        '22.05.2013
        Dim ldx As Integer
        Dim ldt As Integer
        Dim lstr As String
        Dim lresult As String
        lresult = ""
        ' Trims, then drops every remaining space character, so a b c becomes abc; tabs and other
        ' whitespace are kept.
        strString = Trim(strString)
        ldt = Len(strString)
        For ldx = 1 To ldt
            lstr = Mid(strString, ldx, 1)
            If Not (lstr = " ") Then lresult = lresult + lstr
        Next ldx
        CleanString = lresult
    End Function

    Public Function NC(ByVal varNumeric) As Double
        '30.03.2011
        '10/02/2011
        Dim dNC As Double = 0
        ' Nothing or non-numeric input gives 0 instead of an error, so a missing value and a real
        ' 0 look the same.
        If Not (IsNothing(varNumeric)) And (IsNumeric(varNumeric)) Then
            dNC = CDbl(varNumeric)
        End If
        Return dNC
    End Function

    Public Function DC(ByVal varDouble) As Double
        '30.03.2011
        '20/07/2012
        Dim DblReturn As Double = 0

        ' Same conversion as NC: Nothing or non-numeric input gives 0.
        If Not (IsNothing(varDouble)) And (IsNumeric(varDouble)) Then
            DblReturn = CDbl(varDouble)
        End If
        Return DblReturn
    End Function

End Module
