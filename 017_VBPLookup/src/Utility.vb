' Shared helpers for form sizing, numbers, strings and SQL text. The numeric helpers fall back to
' a default value when input is zero, Nothing or not numeric. xx_crypt and xx_uncrypt turn text
' into two digits per character and back. SQLDate picks one of three date-literal builders by
' database type code, and each builder returns the text "Null" when its date test fails.
Option Strict Off
Option Explicit On
Module Utility

    ''' <summary>
    ''' Database type codes accepted by SQLDate.
    ''' </summary>
    Public Const pACCESS As Integer = 0
    Public Const pORACLE As Integer = 1
    Public Const pSQLSERVER As Integer = 2

    Public Function GetBorders(ByRef r_objForm As System.Windows.Forms.Form, ByRef v_lngHorizontal As Long, ByRef v_lngVertical As Long) As Boolean
        Dim lngHorizontal As Integer
        Dim lngVertical As Integer
        
        ' Half the width difference is returned through v_lngHorizontal, and the full height
        ' difference through v_lngVertical. For example, Width 816 with client width 800 gives 8,
        ' and Height 839 with client height 800 gives 39.
        lngVertical = (r_objForm.Width - r_objForm.ClientSize.Width) / 2
        lngHorizontal = r_objForm.Height - r_objForm.ClientSize.Height
        v_lngHorizontal = lngVertical
        v_lngVertical = lngHorizontal
        GetBorders = True
    End Function

    Public Function Max(ByVal varValue1 As Object, ByVal varValue2 As Object) As Object
        Max = varValue1
        ' The comparison is late-bound, and on a tie the first value is returned.
        If varValue2 > varValue1 Then Max = varValue2
    End Function

    Public Function Divz(ByVal lnTop As Object, ByVal lnBottom As Object, Optional ByVal lnResult As Long = 0) As Object
        ' A zero denominator returns lnResult instead of dividing, so Divz(10, 0, -1) gives -1 and
        ' Divz(10, 4) gives 2.5.
        If lnBottom = 0 Then
            Divz = lnResult
        Else
            Divz = lnTop / lnBottom
        End If
    End Function

    Function Twips2Pixel(varNumeric As Object) As Long
        ' Uses 15 twips per pixel, so 1440 twips gives 96 pixels. NC turns a non-numeric input
        ' into 0.
        Twips2Pixel = Math.Round(NC(varNumeric) / 15, 0)
    End Function

    Function Pixel2Twips(varNumeric As Object) As Long
        Pixel2Twips = varNumeric * 15
    End Function

    Function xx_uncrypt(ByVal word As String) As String

        Dim tword As String
        Dim i As Integer

        tword = ""
        ' Reads the text two digits at a time and adds 23 back to each pair, so "4243" becomes
        ' "AB", reversing xx_crypt.
        For i = 1 To Len(Trim(word)) Step 2
            tword = tword & Chr(Val(Mid(word, i, 2)) + 23)
        Next
        xx_uncrypt = tword

    End Function

    Function CleanString(ByVal strString As String) As String
        
        Dim i As Integer
        Dim strChar As String
        Dim strLocalString As String

        strLocalString = ""
        strString = Trim(strString)
        For i = 1 To Len(strString)
            strChar = Mid(strString, i, 1)
            ' Only the space character is dropped, so "a b c" becomes "abc" while tabs stay.
            If strChar <> " " Then
                strLocalString = strLocalString & strChar
            End If
        Next
        CleanString = strLocalString

    End Function

    Function CC(varString As Object) As String
        CC = ""
        ' Nothing becomes an empty string, and anything else is converted to String.
        If Not IsNothing(varString) Then
            CC = varString
        End If

    End Function

    Function xx_crypt(ByVal word As String) As String
    
        Dim tword As String
        Dim i As Integer

        Dim tt As String
        tword = ""
        For i = 1 To Len(Trim(word))
            ' Each character code minus 23 is formatted with at least two digits. "AB" gives 42
            ' and 43, so "4243". A character gives exactly the two digits xx_uncrypt reads only
            ' when its code lies between 23 and 122.
            tt = Format(Asc(Mid(word, i, 1)) - 23, "00")
            tword = tword & tt
        Next
        xx_crypt = tword

    End Function

    Function ApConv(ByVal strString As String) As String
    'Description: This function converts an ' character into two
    'strings in a string which are useful if we use insert statements.
    'Input: string
    'Output: string
        If IsNothing(strString) Then
            ApConv = ""
            Exit Function
            
        ElseIf strString = "" Then
            ApConv = ""
            Exit Function
            
        End If

        Dim position As Integer
        position = InStr(strString, "'")
        ' Each apostrophe is doubled, and the search resumes two characters on so it skips the
        ' pair just made. "O'Neil" becomes "O''Neil".
        Do While position > 0
            strString = Left(strString, position) & "'" & Mid(strString, position + 1)
            position = InStr(position + 2, strString, "'")
        Loop
        ApConv = strString

    End Function

    Public Function NC(varNumeric As Object) As Double
        Dim ncresult As Double
        ncresult = 0
        ' Nothing or a non-numeric value gives 0.
        If Not IsNothing(varNumeric) And IsNumeric(varNumeric) Then _
            ncresult = varNumeric
        NC = ncresult
    End Function

    Public Function AccessDate(ByVal dDate As Date, Optional tTime As Object = Nothing) As String
    'Description: This function converts dDate to a valid Access date
        
        Dim strResult As String

        strResult = "Null"
        If IsDate(dDate) Then
            dDate = dDate
            If IsNothing(tTime) Then
                ' Access date literals are wrapped in # with a year-month-day order. A time, when
                ' given, is added as HH:mm:ss.
                strResult = "#" & Format(dDate, "yyyy-MM-dd") & "#"
            Else
                If IsDate(tTime) Then
                    tTime = CDate(tTime)
                End If
                strResult = "#" & Format(dDate, "yyyy-MM-dd") & " " & Format(tTime, "HH:mm:ss") & "#"
            End If
        End If
        AccessDate = strResult
    End Function

    Public Function ORADate(ByVal varDate As Date, Optional varTime As Object = Nothing) As String
    'Description: This function converts varDate to a valid Oracle date
        Dim strResult As String

        strResult = "Null"
        If IsDate(varDate) Then
            varDate = varDate
            If IsNothing(varTime) Then
                ' The invariant culture gives English month abbreviations that match Oracle's MON
                ' mask in TO_DATE.
                strResult = "TO_DATE('" & varDate.ToString("dd-MMM-yyyy", Globalization.CultureInfo.InvariantCulture) & "','dd-MON-yyyy')"
            Else
                If IsDate(varTime) Then
                    varTime = CDate(varTime)
                End If
                strResult = "TO_DATE('" & varDate.ToString("dd-MMM-yyyy", Globalization.CultureInfo.InvariantCulture) & " " & CDate(varTime).ToString("HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "','dd-MON-yyyy HH24:MI:SS')"
            End If
        End If
        ORADate = strResult

    End Function

    Public Function SQLServerDate(ByVal varDate As Date, Optional varTime As Object = Nothing) As String
        Dim strResult As String

        strResult = "Null"
        If IsDate(varDate) Then
            varDate = varDate
            ' Year 1 is the default value of an unset Date, and it is moved forward 1898 years to
            ' year 1899.
            If Year(varDate) = 1 Then
                varDate = DateAdd(DateInterval.Year, 1898, varDate)
            End If

            If IsNothing(varTime) Then
                ' Style 101 tells SQL Server to read the string as month/day/year, which matches
                ' the MM/dd/yyyy format built here.
                strResult = "CONVERT(DateTime,'" & varDate.ToString("MM/dd/yyyy", Globalization.CultureInfo.InvariantCulture) & "',101)"
            Else
                If IsDate(varTime) Then
                    varTime = CDate(varTime)
                End If
                strResult = "CONVERT(DateTime,'" & varDate.ToString("MM/dd/yyyy", Globalization.CultureInfo.InvariantCulture) & " " & CDate(varTime).ToString("HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',101)"
            End If
        End If
        SQLServerDate = strResult
    End Function

    Public Function SQLDate(ByVal intDBType As Integer, ByVal varDate As Date, Optional ByVal varTime As Object = Nothing) As String
        SQLDate = ""
        ' A type code other than the three constants leaves the result as an empty string.
        Select Case intDBType
            Case pACCESS
                SQLDate = AccessDate(varDate, varTime)
            Case pORACLE
                SQLDate = ORADate(varDate, varTime)
            Case pSQLSERVER
                SQLDate = SQLServerDate(varDate, varTime)
        End Select
    End Function

End Module
