Imports System.Web
Imports CommonSystem.CommonFunctions
Imports ScreenWizard.GeneralFunctions
Imports ScreenWizard.Lib_ScreenWizard

Public Module Lib_SOLROTIA_Utilities

    ''' <summary>
    ''' Expects hours in characters 1-2 and minutes in 4-5, e.g. "13:45" gives "01:45PM" and "00:30"
    ''' gives "12:30AM". Rejected input comes back as spaces.
    ''' </summary>
    Public Function SOLROTIA_AMPM(ByVal V_strTime As String, Optional ByVal V_strKeyword As String = "tt") As String

        '-------------------------------------------------------------------------------------------------------
        ' Procedure:   SOLROTIA_AMPM
        ' Description: This Function Is used to return the time To AM/PM 
        ' Called By: FormatTime, ReportFilterString
        ' Calls: 
        ' Arguments: V_strTime - Time to format
        ' Returns: Time formatted
        '-------------------------------------------------------------------------------------------------------
        Dim V_strDataToReturn As String
        Dim V_datTime As Date
        Dim V_strLeft As String
        Dim V_strRight As String
        Dim V_strRetString As String

        '*** changing the below if condition to activate code in case V_strTime is >4 not >5 

        If Len(Trim(V_strTime)) < 5 Then
            V_strDataToReturn = Space(Len(V_strTime))
            GoTo SOLROTIA_AMPM_Exit
            'check hours
        ElseIf (Val(Left(V_strTime, 2)) < 0 Or Val(Left(V_strTime, 2)) > 24) Then
            V_strDataToReturn = Space(Len(V_strTime))
            GoTo SOLROTIA_AMPM_Exit
            'check minutes
        ElseIf Val(Mid(V_strTime, 4, 2)) < 0 Or Val(Mid(V_strTime, 4, 2)) > 59 Then
            V_strDataToReturn = Space(Len(V_strTime))
            GoTo SOLROTIA_AMPM_Exit
            'time is ok
        Else
            ' Text that does not parse yields the current time of day here instead of an error.
            V_datTime = SOLROTIA_TimeValue(V_strTime)

            V_strDataToReturn = Format(V_datTime, "HH:mm")

            If V_strKeyword = "tt" Or V_strKeyword = "TT" Then
                'get hours
                If Val(Left(V_strDataToReturn, 2)) < 12 Then
                    ' Only a leading midnight hour changes: "00:05" becomes "12:05AM".
                    V_strDataToReturn = Replace(V_strDataToReturn, "00:", "12:") & IIf(V_strKeyword = "tt", "", " ") & "AM"
                ElseIf Val(Left(V_strDataToReturn, 2)) = 12 Then
                    V_strDataToReturn = V_strDataToReturn & IIf(V_strKeyword = "tt", "", " ") & "PM"
                Else
                    ' Hours 13-23 drop by 12 and keep ":mm" from characters 3-5, so "18:07"
                    ' becomes "06" plus ":07".
                    V_strLeft = Utility.PadLeft(Val(Left(V_strDataToReturn, 2)) - 12, 2, "0")
                    V_strRight = Mid(V_strDataToReturn, 3, 3)
                    V_strRetString = V_strLeft + V_strRight
                    V_strDataToReturn = V_strRetString & IIf(V_strKeyword = "tt", "", " ") & "PM"
                End If
            End If
        End If
SOLROTIA_AMPM_Exit:
        SOLROTIA_AMPM = V_strDataToReturn
    End Function

    Public Function SQL_WildCard(ByVal v_intDBType As Int32, Optional ByVal v_blnAddApostrophe As Boolean = False) As String


        'removing the apostrophe since the field is already enclosed in apostrophes in the code
        'caused error for Sql server since the first ' was satisfying the last ' meaning the statement was within ' '
        Dim V_strDataToReturn As String
        V_strDataToReturn = "%" & IIf(v_blnAddApostrophe, "'", "")
        Return V_strDataToReturn
    End Function

    ''' <summary>
    ''' Any error from TimeValue is swallowed and the time part of Now is returned instead.
    ''' </summary>
    Public Function SOLROTIA_TimeValue(ByVal v_dtmDate) As Object
        On Error Resume Next
        SOLROTIA_TimeValue = TimeValue(v_dtmDate)
        If Err.Number <> 0 Then
            SOLROTIA_TimeValue = TimeValue(Now)
        End If
        ' Restores normal error raising for the caller.
        On Error GoTo 0

    End Function

    ''' <summary>
    ''' "EMPTY" returns the default Date. Any other keyword but "GENERAL" means short date, which
    ''' drops the time, so the result is at midnight. Nothing gives today, and DBNull or a non-date
    ''' gives the default Date. The formatted text is converted back to Date under the current
    ''' culture.
    ''' </summary>
    Public Function SOLROTIA_Date(Optional ByVal v_dtmDate As Object = Nothing, Optional ByVal V_strKeyword As String = "SHORT") As Date

        '-------------------------------------------------------------------------------------------------------
        ' Procedure:   SOLROTIA_Date(v_dtmDate As Date, V_strKeyword As String) As Date
        ' Description: This procedure returns Date by parsing argument v_dtmDate.
        '              If there is any leading and trailing spaces then they will be stripped off.
        ' Called By: 
        ' Calls: SOLROTIA_D_FixNull
        ' Args: v_dtmDate, V_strKeyword
        '-------------------------------------------------------------------------------------------------------
        Dim V_dtmDateToReturn As Date
        Dim V_datNull As Date

        If V_strKeyword = "EMPTY" Then
            V_dtmDateToReturn = V_datNull
            GoTo SOLROTIA_Date_Exit
        End If
        If V_strKeyword = "GENERAL" Then
            V_strKeyword = "General Date"
        Else
            V_strKeyword = "Short Date"
        End If
        If IsNothing(v_dtmDate) Then
            V_dtmDateToReturn = Format(Now, V_strKeyword)
        Else
            V_dtmDateToReturn = Format(SOLROTIA_D_FixNull(v_dtmDate), V_strKeyword)

        End If
SOLROTIA_Date_Exit:
        SOLROTIA_Date = V_dtmDateToReturn
    End Function
    Public Function SOLROTIA_D_FixNull(ByVal V_varValue As Object) As Date

        '-------------------------------------------------------------------------------------------------------
        ' Procedure:    SOLROTIA_D_FixNull   
        ' Description:  Returns the value as a date, or an empty date if it is null or not a date
        '-------------------------------------------------------------------------------------------------------
        Dim V_datNullDateNothing As Date
        ' IIf evaluates both branches; a string that IsDate accepts is converted to a Date here.
        SOLROTIA_D_FixNull = IIf(IsDBNull(V_varValue) Or Not IsDate(V_varValue), V_datNullDateNothing, V_varValue)
    End Function

    ''' <summary>
    ''' "Dr John A Smith Jr" gives prefix Dr, first John, middle A, last Smith, suffix Jr. "Smith,
    ''' John A" gives last Smith, first John, middle A. Only words 1-19 are read, the rest are
    ''' dropped, and entry 0 is never filled.
    ''' </summary>
    Public Sub ParseName(ByVal v_strFullName As String, ByRef r_strPrefix As String, ByRef r_strFirst As String, ByRef r_strMiddle As String, ByRef r_strLast As String, ByRef r_strSuffix As String, ByRef r_strSalutation As String, Optional ByVal v_strPrefixList As String = "", Optional ByVal v_strSuffixList As String = "")

        Dim NamesArray(20) As String
        Dim Temp(20) As String

        Dim p As Integer
        Dim i As Integer
        Dim w As Integer
        Dim c As Integer
        Dim Unknown As String
        Dim n As Integer
        Dim LengthWithoutSuffix As Integer
        Dim hblnComma As Boolean

        Unknown = v_strFullName

        ' Matching looks for "/WORD/", so each entry needs a slash on both sides. "&" and "and"
        ' sit in both lists, so "Mr & Mrs John Smith" gets prefix "Mr & Mrs".
        If v_strPrefixList = "" Then
            v_strPrefixList = "/&/and/Mr/Ms/Mrs/Miss/Misses/Rabbi/Congressman/General/Prof/Capt/Lt/Dr/Rev/Esq/Esquire/Captain/CAPT/CPT/MAJ/GEN/LTC/LCDR/CDR/COL/SGT/SSGT/ADM/PVT/PFC/Pastor/Minister/Bishop/Father/"
        End If

        v_strPrefixList = UCase(v_strPrefixList)

        If v_strSuffixList = "" Then
            v_strSuffixList = "/&/and/Jr/Sr/cpa/PhD/DDS/III/MBA/MA/BA/BS/DDE/Esq/Esquire/"
        End If

        v_strSuffixList = UCase(v_strSuffixList)

        n = 0

        hblnComma = False

        ' StripWord gives "" once the text is used up, so filled entries are contiguous and n is
        ' the last one.
        For p = 1 To 19 Step 1

            StripWord(NamesArray(p), Unknown)

            If Len(NamesArray(p)) > 0 Then
                n += 1

                ' Do we have To worry about a comma?
                If (Right(NamesArray(p), 1) = "," And w = 0) Then
                    ' And binds tighter than Or: this is word 1, or a bare "," as word 2. A comma
                    ' after the first word means "Last, First" order.
                    If (p = 1 Or p = 2 And NamesArray(p) = ",") Then
                        ' Just ignore the comma, remove the comma from the word
                        NamesArray(p) = RTrim(Left(NamesArray(p), Len(NamesArray(p)) - 1))
                        hblnComma = True
                    Else
                        ' Not the first or second element in the array
                        ' therefore, there msg have been a prefix in front of this, so set
                        ' w To p To skip over the Leading prefix that was lopped off because
                        ' Of the preceding comma
                        If Not hblnComma Then
                            ' A comma after a later word ends the last name: "Dr John Smith, Jr"
                            ' sets w to 3, so Jr becomes the suffix.
                            w = p
                        End If
                        ' If this word is an actual comma, then set w To p-1 so that everything
                        ' previous To this gets lopped off as the Prefix,
                        If NamesArray(p) = "," Then
                            w = p - 1
                        End If
                    End If
                End If
            End If
        Next p


        ' At this point "w" contains the last segment that msg be a prefix and
        ' hblnComma contains a Boolean that tells Us whether there
        ' is a leading comma (A Delayed Lastname case)
        ' and n contains the highest number of words

        If (hblnComma) Then
            w = 0

            r_strLast = NamesArray(1)

            Temp(1) = NamesArray(1)
            p = 2
            ' IsWordAFix returns False for an empty word, so this loop and the hunts below stop at
            ' the first unfilled entry.
            While IsWordAFix(NamesArray(p), v_strSuffixList)
                Temp(p) = NamesArray(p)
                p += 1
            End While
            c = p - 1
            'Adjust remaining free variables
            For p = c + 1 To n
                NamesArray(p - c) = NamesArray(p)
            Next p

            LengthWithoutSuffix = n - c

            'Adjust the last name and suffix fields
            For p = 1 To c
                NamesArray(p + LengthWithoutSuffix) = Temp(p)
            Next p

        End If


        ' If w is still at 0 then there was no comma in the string and therefore Set
        ' w To n in order To get the default "Firstname Middlename Lastname" input
        ' case
        If w = 0 Then
            w = n
        End If

        'Hunt backwards past Suffixes
        While IsWordAFix(NamesArray(w), v_strSuffixList)
            w += -1
        End While

        ' Now hunt for Prefix
        r_strPrefix = ""
        p = 1

        While IsWordAFix(NamesArray(p), v_strPrefixList)
            p += 1
        End While


        r_strPrefix = ""
        For i = 1 To p - 1
            r_strPrefix = r_strPrefix + NamesArray(i) + " "
        Next i

        r_strPrefix = Trim(r_strPrefix)

        ' Start in front of the end and work forward through Suffixes until the End
        r_strSuffix = ""

        For i = w + 1 To n
            r_strSuffix = r_strSuffix + NamesArray(i) + " "
        Next i

        r_strSuffix = Trim(r_strSuffix)
        ' Set First Name
        r_strFirst = NamesArray(p)
        ' Set Last Name
        If p <> w Then
            r_strLast = NamesArray(w)
        End If

        ' If there is a comma trapped in the name, lop it off
        If Right(r_strLast, 1) = "," Then
            r_strLast = RTrim(Left(r_strLast, Len(r_strLast) - 1))
        End If

        ' Now set Middle Name
        r_strMiddle = ""
        For i = p + 1 To w - 1
            r_strMiddle = r_strMiddle + NamesArray(i) + " "
        Next i
        r_strMiddle = Trim(r_strMiddle)

        ' Set Salutation

        r_strSalutation = SetDefaultSalutation(r_strFirst, r_strLast, r_strPrefix, v_strFullName)

        ' Return Data Formatted per column width specification

        r_strPrefix = Left(r_strPrefix, 10)
        r_strFirst = Left(r_strFirst, 30)
        r_strMiddle = Left(r_strMiddle, 30)
        r_strLast = Left(r_strLast, 30)
        r_strSuffix = Left(r_strSuffix, 10)
        r_strSalutation = Left(r_strSalutation, 60)

    End Sub

    ''' <summary>
    ''' Trailing periods and commas are stripped, so "Jr.," matches JR. Only the word is
    ''' upper-cased, so the list must already be upper case. An empty word returns the default
    ''' False.
    ''' </summary>
    Public Function IsWordAFix(ByVal v_strWord As String, ByVal v_strList As String) As Boolean
        '------------------------------------------------------------------------------------------
        '       Procedure: IsWordAFix
        ' Description: This function returns boolean value depending upon whether the
        ' the entry is a Prefix or Suffix or Not. It takes v_strWord and v_strList as
        ' arguments. V_strList is a list of delimited strings in which v_strWord is
        ' searched
        '------------------------------------------------------------------------------------------

        'Yank ending period if any and ending comma (if present, for suffix case) ...
        While InStr(".,", Right(v_strWord, 1)) > 0 And v_strWord <> ""
            v_strWord = Left(v_strWord, Len(v_strWord) - 1)
        End While
        If v_strWord <> "" Then
            If InStr(v_strList, "/" + UCase(v_strWord) + "/") > 0 Then
                IsWordAFix = True
            Else
                IsWordAFix = False
            End If
        End If

    End Function

    Public Function SetDefaultSalutation(ByVal V_strFirstName As String, ByVal V_strLastName As String, ByVal V_strPrefix As String, ByVal v_strFullName As String) As String

        ' 3 possible variances for name handling:
        '
        ' 1. Otherwise, use the full name
        ' 2. If Prefix and Lastname are present, use Prefix & Lastname
        ' 3. If first and last name are not present, use "Sir/Madam"

        Select Case True
            'Case 3.
            Case Len(Trim(V_strFirstName)) = 0 And Len(Trim(V_strLastName)) = 0
                SetDefaultSalutation = "Sir/Madam"

            'Case 2.
            Case Len(Trim(V_strPrefix)) > 0 And Len(Trim(V_strLastName)) > 0
                SetDefaultSalutation = LTrim(Trim(V_strPrefix) + " ") + Trim(V_strLastName)

            'Case 1.
            Case Else
                SetDefaultSalutation = v_strFullName

        End Select
    End Function

    ''' <summary>
    ''' A word that starts with a quote runs through the closing quote, quotes included: from "Mary
    ''' Ann" Smith it takes "Mary Ann" and leaves Smith.
    ''' </summary>
    Public Sub StripWord(ByRef r_strFirstWord As String, ByRef r_strPhrase As String)

        '------------------------------------------------------------------------------------------
        '       Procedure: StripWord
        ' Description: This function returns the next "word" from a string
        '------------------------------------------------------------------------------------------

        'Deficiencies:

        ' Doesn't strip spaces out of quotes for: 
        '   "One Space      Between These Other Words
        '   = "One Space Between These Other Words"

        Dim r_posNextSpace As Long
        Dim EOSChar As String
        Dim EOSCharOffset As Integer

        r_strPhrase = LTrim(r_strPhrase)
        If Len(r_strPhrase) = 0 Then
            r_strFirstWord = ""
            Exit Sub
        End If
        If Left(r_strPhrase, 1) = """" Then
            EOSChar = """"
            EOSCharOffset = 0
        Else
            EOSChar = " "
            EOSCharOffset = 1
        End If
        ' Searching from position 2 skips an opening quote. The appended terminator lets the last
        ' word, or an unclosed quote, run to the end.
        r_posNextSpace = InStr(2, r_strPhrase + EOSChar, EOSChar)
        r_strFirstWord = Left(r_strPhrase, r_posNextSpace - EOSCharOffset)
        r_strPhrase = LTrim(Mid(r_strPhrase, r_posNextSpace + 1))
    End Sub


End Module
