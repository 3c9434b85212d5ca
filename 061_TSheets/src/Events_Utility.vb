' Shared helpers for the web pages: converters that turn database nulls into defaults, text
' parsers, testing flags kept in session, pipe-delimited files under C:\ResultsData\, a
' buy-X-get-Y-free check, contact record upkeep and SQL value builders. IsItFree relies on
' BoughtSoFar, which loads each guest's product file once per session through ReadListFromDisk and
' reads quantities with TextBetween. FixData turns the row into a clsSW with ArraySetIntoCLSSW and
' quotes values with SQLString. Session keys such as "DMATesting" and "Prod_n_" are shared across
' requests of one session, and SQLStuff keeps one static clsSystem. Many error paths report
' through MesgBox, which writes into the current response, so these helpers expect an active
' HttpContext.
Imports CommonSystem
Imports CommonDBLayer
Imports ScreenWizard
Imports Telerik.Web.UI
Imports System.Web
Imports System.Web.UI


Public Module Events_Utility


    ''' <summary>
    ''' Returns "" only for DBNull; any other value is converted to String by late binding, so a
    ''' Nothing argument comes back as Nothing rather than "".
    ''' </summary>
    Public Function NullB(ByVal v_objA As Object) As String

        If IsDBNull(v_objA) Then
            NullB = ""
        Else
            NullB = v_objA
        End If

    End Function

    ''' <summary>
    ''' Nothing and DBNull both give 0; anything else goes through Val, which reads leading numeric
    ''' text and stops at the first character it can't use, so "12abc" gives 12 and "abc" gives 0.
    ''' </summary>
    Public Function NullZ(ByVal v_objA As Object) As Double

        If v_objA Is Nothing Then
            NullZ = 0
        ElseIf IsDBNull(v_objA) Then
            NullZ = 0
        Else
            NullZ = Val(v_objA)
        End If

    End Function

    ''' <summary>
    ''' DBNull, or anything IsDate rejects, yields the fixed date 1980/01/01, so that date is the
    ''' "no date" value callers receive.
    ''' </summary>
    Public Function NullD(ByVal r_varWhatever As Object) As Date

        On Error GoTo ErrorHandler

        If IsDBNull(r_varWhatever) Then
            NullD = "1980/01/01"
        ElseIf IsDate(r_varWhatever) Then
            NullD = r_varWhatever
        Else
            NullD = "1980/01/01"
        End If

        Exit Function

ErrorHandler:
        MesgBox("err: " & Err.Description)
        NullD = "1980/01/01"
        ' Resume Next continues after the statement that failed, normally the Exit Function, so
        ' the 1980/01/01 set in the handler is what gets returned.
        Resume Next

    End Function

    ''' <summary>
    ''' Returns the body lines of one CSS rule. It scans for a line whose text before "{" matches
    ''' the section name, ignoring case and surrounding spaces, then collects the lines after it up
    ''' to and including the first one containing "}", each ending with vbCrLf. For ".Banner {",
    ''' "color: red;", "}" and section ".banner" it returns "color: red;" &amp; vbCrLf &amp; "}"
    ''' &amp; vbCrLf. An empty file name, a missing file or an unmatched section returns "".
    ''' </summary>
    Public Function GetCustomTextFromCSS(ByVal l_strCSSFile As String, ByVal v_strCSSSection As String) As String
        Dim l_intFh As Integer
        Dim l_strLine As String, l_blnContinue As Boolean
        l_blnContinue = True
        GetCustomTextFromCSS = ""

        If l_strCSSFile = "" Then
        Else

            Dim l_strCurrPath As String, l_intLastPart As Integer
            l_strCurrPath = System.Web.HttpContext.Current.Request.PhysicalPath

            ' The file name is taken relative to the folder of the requested page:
            ' "C:\site\pages\a.aspx" becomes "C:/site/pages/", keeping the trailing separator.
            l_intLastPart = InStrRev(l_strCurrPath, "\")
            If l_intLastPart > 1 Then l_strCurrPath = Left(l_strCurrPath, l_intLastPart)
            l_strCurrPath = Replace(l_strCurrPath, "\", "/")

            l_strCSSFile = l_strCurrPath & l_strCSSFile

            If Dir(l_strCSSFile) = "" Then
            Else
                v_strCSSSection = v_strCSSSection.ToUpper

                l_intFh = FreeFile
                FileOpen(l_intFh, l_strCSSFile, OpenMode.Input)

                While Not EOF(l_intFh) And l_blnContinue
                    ' Appending "{" makes sure InStr always finds one, so a line without a brace
                    ' is compared as a whole (trimmed) and Left never gets a negative length.
                    l_strLine = LineInput(l_intFh) & "{"
                    If Trim(Left(l_strLine, InStr(l_strLine, "{") - 1)).ToUpper = v_strCSSSection Then
                        l_blnContinue = False
                    End If
                End While

                ' The flag is False only when the section header was found; it is then reused to
                ' stop the body loop at the first "}".
                If l_blnContinue <> True Then
                    l_blnContinue = True
                    While l_blnContinue = True AndAlso Not EOF(l_intFh)
                        l_strLine = LineInput(l_intFh)

                        GetCustomTextFromCSS = GetCustomTextFromCSS & l_strLine & vbCrLf
                        If InStr(l_strLine, "}") > 0 Then
                            l_blnContinue = False
                        End If
                    End While
                End If
                FileClose(l_intFh)
            End If
        End If
    End Function

    ''' <summary>
    ''' Finds the first start delimiter, then the first end delimiter searched from the character
    ''' after it. Non-inclusive returns the text strictly between them: TextBetween("A^12{x", "^",
    ''' "{") finds positions 2 and 5 and returns "12". Inclusive returns "^12{", that is, from the
    ''' last character of the start delimiter to the first character of the end delimiter. If either
    ''' delimiter is missing the result is "".
    ''' </summary>
    Public Function TextBetween(ByVal v_strLine As String, ByVal v_strStartChar As String, ByVal v_strEndChar As String, _
           Optional ByVal v_blnInclusive As Boolean = False) As String
        Dim l_intStartPosition As Integer, l_intEndPosition As Integer

        TextBetween = ""

        l_intStartPosition = InStr(v_strLine, v_strStartChar)
        If l_intStartPosition > 0 Then

            l_intStartPosition = l_intStartPosition + Len(v_strStartChar) - 1

            l_intEndPosition = InStr(l_intStartPosition + 1, v_strLine, v_strEndChar)
            If l_intEndPosition > 0 Then
                If v_blnInclusive = False Then
                    l_intStartPosition = l_intStartPosition + 1
                    l_intEndPosition = l_intEndPosition - 1
                End If

                TextBetween = Mid(v_strLine, l_intStartPosition, _
                        l_intEndPosition - l_intStartPosition + 1)
            End If
        End If

    End Function

    ''' <summary>
    ''' Keeps only minus signs, dots and digits from anywhere in the text, then applies Val:
    ''' "$1,234.50" becomes "1234.50" and returns 1234.5.
    ''' </summary>
    Function MyVal(ByVal v_strTx As String) As Double
        Dim l_intLoop As Integer, l_strTempVal As String

        l_strTempVal = ""

        For l_intLoop = 1 To Len(v_strTx)
            If InStr("-.0123456789", Mid(v_strTx, l_intLoop, 1)) > 0 Then
                l_strTempVal = l_strTempVal & Mid(v_strTx, l_intLoop, 1)
            End If
        Next l_intLoop

        MyVal = Val(l_strTempVal)

    End Function

    ''' <summary>
    ''' The session value is filled from the "ERP-DMATesting" cookie only when it is still empty, so
    ''' the cookie is read once per session. A cookie value of "true" in any case gives "True", and
    ''' no cookie gives "False".
    ''' </summary>
    Function fnDMATesting() As Boolean

        ' A session key that was never set returns Nothing, which compares equal to "" in VB, so a
        ' new session also takes this branch.
        If System.Web.HttpContext.Current.Session("DMATesting") = "" Then
            Dim Cookie As New HttpCookie("ERP-DMATesting")

            Cookie = System.Web.HttpContext.Current.Request.Cookies("ERP-DMATesting")
            If Cookie Is Nothing Then
                System.Web.HttpContext.Current.Session("DMATesting") = "False"
            Else
                System.Web.HttpContext.Current.Session("DMATesting") = IIf(Cookie.Value.ToUpper = "TRUE", "True", "False")
            End If
        End If

        If UCase(System.Web.HttpContext.Current.Session("DMATesting")) = "TRUE" Then
            fnDMATesting = True
        Else
            fnDMATesting = False
        End If

    End Function

    Function FnERPTestButtons() As Boolean

        FnERPTestButtons = False ' Set it to true to display the test problem buttons (Functionality testing mainly)

    End Function

    ''' <summary>
    ''' Unlike fnDMATesting, this only reads the session key and never fills it. The comparison is
    ''' exact and case-sensitive, and a missing context or session gives False.
    ''' </summary>
    Function fnVELRIVIATesting() As Boolean
        ' True while the session's testing flag (set from the testing cookie) is on: the pages then keep their test output.
        Return HttpContext.Current IsNot Nothing AndAlso HttpContext.Current.Session IsNot Nothing AndAlso
            CStr(HttpContext.Current.Session("VELRIVIATesting")) = "True"
    End Function

    ''' <summary>
    ''' Writes each entry as key|value in the list's sorted key order, replacing any existing file.
    ''' ReadListFromDisk splits at the first pipe, so a pipe inside a value survives the round trip
    ''' but one inside a key does not.
    ''' </summary>
    Sub WriteListToDisk(ByVal lstA As SortedList, ByVal FileName As String)
        Dim DictEnt As DictionaryEntry
        Dim l_intFileHd As Integer

        l_intFileHd = FreeFile()
        FileName = "C:\ResultsData\" & FileName

        FileOpen(l_intFileHd, FileName, OpenMode.Output)
        For Each DictEnt In lstA
            PrintLine(l_intFileHd, DictEnt.Key & "|" & DictEnt.Value)
        Next
        FileClose(l_intFileHd)
    End Sub

    ''' <summary>
    ''' Replaces the file's contents with the string followed by one line end.
    ''' </summary>
    Sub WriteStringToDisk(ByVal strA As String, ByVal FileName As String)
        Dim l_intFileHd As Integer

        l_intFileHd = FreeFile()
        FileName = "C:\ResultsData\" & FileName

        FileOpen(l_intFileHd, FileName, OpenMode.Output)

        PrintLine(l_intFileHd, strA)

        FileClose(l_intFileHd)
    End Sub

    ''' <summary>
    ''' Each non-empty line is split at its first pipe: "A1|Widget^3{x" gives key "A1" and value
    ''' "Widget^3{x". A line with no pipe makes Left receive length -1, which throws, and a repeated
    ''' key makes SortedList.Add throw. A missing file throws from FileOpen.
    ''' </summary>
    Function ReadListFromDisk(ByVal FileName As String) As SortedList
        Dim l_intFileHd As Integer
        Dim Line As String
        Dim l_intPipeLoc As Integer
        Dim Key, Value As String
        Dim L_ContactLst As New SortedList

        l_intFileHd = FreeFile()
        FileName = "C:\ResultsData\" & FileName
        FileOpen(l_intFileHd, FileName, OpenMode.Input)
        While Not EOF(l_intFileHd)
            Line = LineInput(l_intFileHd)
            l_intPipeLoc = InStr(Line, "|")
            If Len(Line) > 0 Then
                Key = Left(Line, l_intPipeLoc - 1)
                Value = Mid(Line, l_intPipeLoc + 1)
                L_ContactLst.Add(Key, Value)
            End If
        End While
        FileClose(l_intFileHd)
        ReadListFromDisk = L_ContactLst
    End Function

    ''' <summary>
    ''' Every line is re-ended with vbCrLf. For an empty file strTotal is never assigned, so the
    ''' result is Nothing.
    ''' </summary>
    Function ReadStringFromDisk(ByVal FileName As String) As String
        Dim l_intFileHd As Integer
        Dim Line, strTotal As String

        l_intFileHd = FreeFile()
        FileName = "C:\ResultsData\" & FileName
        FileOpen(l_intFileHd, FileName, OpenMode.Input)
        While Not EOF(l_intFileHd)
            Line = LineInput(l_intFileHd)
            strTotal = strTotal + Line & vbCrLf
        End While
        FileClose(l_intFileHd)
        ReadStringFromDisk = strTotal
    End Function

    Function TestModule(ByVal value As String) As Integer
        TestModule = 42
    End Function



#Region "QuantityBreaks"

    ''' <summary>
    ''' Counts units already bought by guests before this one, and numbers this purchase within
    ''' repeating cycles of BuyX paid plus GetYFree free units. With BuyX=2 and GetYFree=1: after 5
    ''' earlier units this is purchase 6, (5 Mod 3)+1 = 3 &gt; 2, so it is free; after 4 it is
    ''' purchase 5, (4 Mod 3)+1 = 2, so it is paid. BuyX+GetYFree of 0 makes the integer Mod throw.
    ''' </summary>
    Public Function IsItFree(ByVal v_intGuestNo As Integer, ByVal v_strProdCode As String, ByVal BuyX As Integer, ByVal GetYFree As Integer) As Boolean
        Dim l_intCorrectedNbr As Integer
        Dim l_intWhatPurchase As Integer

        l_intWhatPurchase = BoughtSoFar(v_intGuestNo - 1, v_strProdCode) + 1
        l_intCorrectedNbr = ((l_intWhatPurchase - 1) Mod (BuyX + GetYFree)) + 1
        If l_intCorrectedNbr > BuyX Then
            IsItFree = True
        Else
            IsItFree = False
        End If

    End Function

    ''' <summary>
    ''' Sums the quantities of one product across guests 1 to v_intGuestNo. Each guest's list is
    ''' read from "ProdA_n.txt" the first time and cached in session under "Prod_n_", so later
    ''' changes to the file are not seen in that session. Only values starting with the code plus
    ''' "^" count, which keeps "A1" from matching "A10^...". The quantity is the text between "^"
    ''' and "{": "A1^3{..." adds 3.
    ''' </summary>
    Public Function BoughtSoFar(ByVal v_intGuestNo As Integer, ByVal v_strProdCode As String) As Integer
        Dim l_intGuestNo As Integer
        Dim l_Completed As String, line As Object
        Dim l_Total As Integer
        Dim l_intLineLen As Integer
        Dim ProdAList As SortedList


        l_Total = 0
        v_strProdCode = v_strProdCode & "^"
        l_intLineLen = Len(v_strProdCode)

        For l_intGuestNo = 1 To v_intGuestNo
            l_Completed = "Prod_" & Trim$((l_intGuestNo)) & "_"

            If HttpContext.Current.Session(l_Completed) Is Nothing Then
                HttpContext.Current.Session(l_Completed) = ReadListFromDisk("ProdA_" & Trim$(l_intGuestNo) & ".txt")
            End If

            ProdAList = HttpContext.Current.Session(l_Completed)
            For Each line In ProdAList.Values
                If Left(line, l_intLineLen) = v_strProdCode Then
                    l_Total = l_Total + Val(TextBetween(line, "^", "{", False))
                End If
            Next
            ' Assigned inside the loop, so the result is the total after the last guest; a count
            ' of 0 skips the loop and returns the default 0.
            BoughtSoFar = l_Total
        Next

    End Function

#End Region


    ''' <summary>
    ''' Recomputes derived columns of one contact and saves them. Soundex columns are set for
    ''' non-blank names, the phone and city/state/zip summaries are rebuilt, blank FullName and
    ''' DisplayName get defaults, and audit stamps are added. Edits to the ArraySet fields stay in
    ''' memory; only the columns listed in l_strSavedNy are written, through one UPDATE per row
    ''' read. r_strQbiExpImp "Imp" stamps the import columns, "SkipQBI" and "Nada" stamp neither,
    ''' and any other value, including the default "", stamps the export columns.
    ''' </summary>
    Public Sub FixData(ByRef v_lngContactID As Long, ByVal sys As CommonSystem.clsSystem, ByVal v_strAddedBy As String, Optional ByRef r_strQbiExpImp As String = "")
        Dim arsContactsOrg As CommonDBLayer.ArraySet = Nothing 'Parent
        Dim strSQL, l_strFields As String
        Dim l_strUpdateSQL As String
        Dim l_clsSW As New clsSW
        Dim l_strSavedNy As String = ""


        ' Without a database object the contact is left unchanged and only an alert is written.
        If sys.objCommonDB Is Nothing Then
            MesgBox("CD Nothing")
            Exit Sub
        End If

        l_strFields = "Prefix, FirstName, SoundExFirstName, SoundExLastName, LastName, MiddleName, Suffix, ContactID, CompanyName, " & _
                      "SoundExCompanyName, FullName, Salutation, QBI_ImportBy, QBI_ImportOn, AddedBy, AddedOn, DisplayName, " & _
                      "QBI_ExportBy, QBI_ExportOn, PhoneWork, PhoneWorkExt, PhoneHome, PhoneHomeExt, PhoneFax, PhoneFaxExt, PhoneMobile, PhoneMobileExt, " & _
                      "PhonePager, PhonePagerExt, PhoneOther, PhoneOtherExt, AllPhoneNumbers, City, State, Zipcode, CityStateZip, " & _
                      "Updatedby, Updatedon "

        strSQL = "SELECT " & l_strFields & " FROM results_contacts WHERE contactid = " & v_lngContactID
        If sys.objCommonDB.OpenArraySet(strSQL, arsContactsOrg) = True Then
            With arsContactsOrg
                Do While Not .EOF
                    ' The snapshot is taken before this row's fields are edited, so the summary
                    ' and default-name helpers see the values as they were read.
                    l_clsSW = ArraySetIntoCLSSW(arsContactsOrg)
                    If Len(Trim(.Fields("firstname").Value)) Then
                        .Fields("SoundExFirstName").Value = Utility.Soundex(.Fields("firstname").value)
                        l_strSavedNy = l_strSavedNy & "SoundExFirstName = " & SQLString(.Fields("SoundExFirstName").Value) & ", "
                    End If
                    If Len(Trim(.Fields("lastname").Value)) Then
                        .Fields("SoundExLastName").Value = Utility.Soundex(.Fields("lastname").value)
                        l_strSavedNy = l_strSavedNy & "SoundExLastName = " & SQLString(.Fields("SoundExLastName").Value) & ", "
                    End If
                    If Len(Trim(.Fields("companyname").Value)) Then
                        .Fields("SoundExCompanyName").Value = Utility.Soundex(.Fields("companyname").value)
                        l_strSavedNy = l_strSavedNy & "SoundExCompanyName = " & SQLString(.Fields("SoundExCompanyName").Value) & ", "
                    End If


                    .Fields("AllPhoneNumbers").Value = Lib_SW_Results.SetAllPhoneNumbers(l_clsSW)
                    l_strSavedNy = l_strSavedNy & "AllPhoneNumbers = " & SQLString(.Fields("AllPhoneNumbers").Value) & ", "


                    .Fields("CityStateZip").Value = Lib_SW_Results.SetCityStateZip(l_clsSW)
                    l_strSavedNy = l_strSavedNy & "CityStateZip = " & SQLString(.Fields("CityStateZip").Value) & ", "

                    If Len(Trim(.Fields("FullName").Value)) = 0 Then
                        .Fields("FullName").Value = Lib_SW_Results.SetDefaultFullName(l_clsSW)
                        l_strSavedNy = l_strSavedNy & "FullName = " & SQLString(.Fields("FullName").Value) & ", "
                    End If

                    If Len(Trim(.Fields("DisplayName").Value)) = 0 Then
                        .Fields("DisplayName").Value = Lib_SW_Results.SetDefaultDisplayNameNew(sys, l_clsSW)
                        l_strSavedNy = l_strSavedNy & "DisplayName = " & SQLString(.Fields("DisplayName").Value) & ", "
                    End If

                    ' The added stamps are written only while AddedBy is still DBNull, so the
                    ' first run sets them and later runs keep them.
                    If IsDBNull(.Fields("Addedby").Value) Then
                        .Fields("Addedby").Value = v_strAddedBy
                        l_strSavedNy = l_strSavedNy & "Addedby = " & SQLString(.Fields("Addedby").Value) & ", "

                        .Fields("AddedOn").Value = Format$(Now(), "yyyy/MM/dd hh:mm:ss tt")
                        l_strSavedNy = l_strSavedNy & "AddedOn = " & Utility.SQLDate(sys.DBType, CDate(.Fields("AddedOn").Value), Nothing) & ", "
                    End If

                    .Fields("UpdatedBy").Value = v_strAddedBy
                    l_strSavedNy = l_strSavedNy & "UpdatedBy = " & SQLString(.Fields("UpdatedBy").Value) & ", "

                    .Fields("UpdatedOn").Value = Format$(Now(), "yyyy/MM/dd hh:mm:ss tt")
                    l_strSavedNy = l_strSavedNy & "UpdatedOn = " & Utility.SQLDate(sys.DBType, Format$(Now(), "yyyy/MM/dd hh:mm:ss tt"), Nothing) & ", "

                    If r_strQbiExpImp = "Imp" Then
                        .Fields("QBI_ImportBy").Value = v_strAddedBy
                        l_strSavedNy = l_strSavedNy & "QBI_ImportBy = " & SQLString(.Fields("QBI_ImportBy").Value) & ", "

                        .Fields("QBI_ImportOn").Value = Format$(Now(), "yyyy/MM/dd hh:mm:ss tt")
                        l_strSavedNy = l_strSavedNy & "QBI_ImportOn = " & Utility.SQLDate(sys.DBType, Format$(Now(), "yyyy/MM/dd hh:mm:ss tt"), Nothing) & ", "
                    ElseIf r_strQbiExpImp = "SkipQBI" Then
                        'Do nothing, avoid setting the QBI_import/export flags (+add/upd)
                    ElseIf r_strQbiExpImp <> "Nada" Then
                        .Fields("QBI_ExportBy").Value = v_strAddedBy
                        l_strSavedNy = l_strSavedNy & "QBI_ExportBy = " & SQLString(.Fields("QBI_ExportBy").Value) & ", "

                        .Fields("QBI_ExportOn").Value = Format$(Now(), "yyyy/MM/dd hh:mm:ss tt")
                        l_strSavedNy = l_strSavedNy & "QBI_ExportOn = " & Utility.SQLDate(sys.DBType, .Fields("UpdatedOn").Value, Nothing) & ", "
                    End If

                    ' Left drops the trailing ", " of the last assignment; the list is never empty
                    ' because AllPhoneNumbers, CityStateZip and the updated stamps are always
                    ' added.
                    l_strUpdateSQL = "UPDATE Results_Contacts Set " & Left(l_strSavedNy, Len(l_strSavedNy) - 2)

                    l_strUpdateSQL = l_strUpdateSQL & "WHERE  ContactID = " & v_lngContactID
                    sys.objCommonDB.ExecuteSQL(l_strUpdateSQL)
                    .MoveNext()
                Loop
            End With
        End If
    End Sub

    ''' <summary>
    ''' Wraps whatever Utility.ApConv returns in single quotes, so the result can be placed into SQL
    ''' text as a string literal.
    ''' </summary>
    Public Function SQLString(ByVal v_varValue As String) As String
        SQLString = "'" & Utility.ApConv(v_varValue) & "'"
    End Function

    ''' <summary>
    ''' Copies every field of the current row into a new clsSW keyed by field name, skipping fields
    ''' named BLANKPLACEHOLDER in any case. Fields are indexed from 1, and passing Nothing raises a
    ''' DataException instead of returning an empty object.
    ''' </summary>
    Public Function ArraySetIntoCLSSW(ByVal l_arsContacts As CommonDBLayer.Arrayset) As ScreenWizard.clsSW
        Dim l_clsSW As New ScreenWizard.clsSW
        Dim l_FldI As Integer
        Dim l_intFS As Integer

        If IsNothing(l_arsContacts) = False Then
            l_intFS = l_arsContacts.Fields.Count

            For l_FldI = 1 To l_intFS
                If l_arsContacts.Fields(l_FldI).Name.ToString.ToUpper <> "BLANKPLACEHOLDER" Then
                    Dim SW_FieldB As New ScreenWizard.SWField
                    SW_FieldB.Name = l_arsContacts.Fields(l_FldI).Name
                    SW_FieldB.value = l_arsContacts.Fields(l_FldI).value
                    SW_FieldB.FieldType = l_arsContacts.Fields(l_FldI).FType
                    l_clsSW.Fields.Add(SW_FieldB, SW_FieldB.Name, Nothing, Nothing)
                End If
            Next
        Else
            Throw New System.Data.DataException("Validation Data Access Error - AddContact")
        End If
        ArraySetIntoCLSSW = l_clsSW
    End Function

    ''' <summary>
    ''' Takes the first column of the first row returned. If the query fails it writes an alert and
    ''' falls back to "Admin".
    ''' </summary>
    Public Function GetERPIniUserID(ByVal sys As CommonSystem.clsSystem) As String
        Dim arsA As CommonDBLayer.ArraySet

        arsA = Nothing

        If sys.objCommonDB.OpenArraySet("SELECT INISettingsUserID FROM Results_ERP_Settings", arsA) Then
            GetERPIniUserID = arsA.Fields(1).value
        Else
            MesgBox("you need to assign a userID to INISettingsUserID")
            GetERPIniUserID = "Admin"
        End If

    End Function

    ''' <summary>
    ''' The stored configuration is a series of "name=value" lines. For "Theme=Dark" &amp; vbCrLf,
    ''' asking for "Theme" returns "Dark". The name is matched anywhere in the text, so "Theme" also
    ''' matches "OldTheme=". Every setting, including the last, must end with vbCrLf; otherwise
    ''' l_intPos2 is 0 and Mid gets a negative length.
    ''' </summary>
    Public Function GetAPersonalConfigurationSetting(ByVal v_strSetting As String, ByVal sysV As CommonSystem.clsSystem) As String
        ' This function opens a config string for a user and finds the setting if any for it. If not found uses ""
        ' If found but empty it uses false
        Dim strConfig, strSQL, l_strUserID As String
        Dim arsConfig As CommonDBLayer.ArraySet = Nothing
        Dim l_intPos1 As Integer, l_intPos2 As Integer

        GetAPersonalConfigurationSetting = ""

        l_strUserID = sysV.objSecurity.ProperUserID
        If Len(l_strUserID) > 0 Then
            strSQL = "Select UserConfiguration from SecUsers "
            strSQL = strSQL & " Where UserID = '" & Utility.ApConv(l_strUserID) & "'"
            sysV.objCommonDB.OpenArraySet(strSQL, arsConfig)

            strConfig = arsConfig.Fields(1).value
            'Use vbcrlf in any change to the config string

            l_intPos1 = InStr(strConfig, v_strSetting & "=")
            If l_intPos1 = 0 Then Exit Function
            ' Searching from the match itself finds the "=" that belongs to that setting, and the
            ' value starts just after it.
            l_intPos1 = InStr(l_intPos1, strConfig, "=") + 1
            l_intPos2 = InStr(l_intPos1, strConfig, vbCrLf)

            GetAPersonalConfigurationSetting = Mid(strConfig, l_intPos1, l_intPos2 - l_intPos1)

        ElseIf Len(l_strUserID) = 0 Then
            ' The Boolean False is converted to the String return type, so callers without a user
            ' ID get the text "False" instead of "".
            GetAPersonalConfigurationSetting = False
            Exit Function
        End If

    End Function

    ''' <summary>
    ''' Writes an inline script into the response at the point of the call, so the alert appears
    ''' when the page loads. JavaScriptStringEncode escapes quotes and line breaks so the message
    ''' can't end the string literal early.
    ''' </summary>
    Public Sub MesgBox(ByVal sMessage As String)

        Dim strBuilder As String
        Dim objPage As Web.HttpContext

        strBuilder = "<script language='javascript'>"
        strBuilder &= "alert('" & HttpUtility.JavaScriptStringEncode(sMessage) & "');"
        strBuilder &= "</script>"
        objPage = HttpContext.Current()
        objPage.Response.Write(strBuilder)

    End Sub

    ' Increases the AmountPaid fields for the record
    Public Sub IncreaseContactAmountPaid(ByVal v_intContactID As Integer, ByVal v_sngAmount As Single, ByVal v_intPaymentID As Integer, ByVal sysV As CommonSystem.clsSystem)
        Dim l_strSQL As String

        ' All three totals and the last-payment ID change in one statement, so the paid totals and
        ' the balance due move together.
        l_strSQL = "Update Results_Contacts Set "
        l_strSQL = l_strSQL & " InvYTDPaid = InvYTDPaid + " & v_sngAmount & ","
        l_strSQL = l_strSQL & " InvHTDPaid = InvHTDPaid + " & v_sngAmount & ","
        l_strSQL = l_strSQL & " InvBalanceDue = InvBalanceDue - " & v_sngAmount & ","
        l_strSQL = l_strSQL & " InvLastPaymentAdded = " & v_intPaymentID

        l_strSQL = l_strSQL & " Where ContactID = " & v_intContactID

        sysV.objCommonDB.ExecuteSQL(l_strSQL)

    End Sub

    ''' <summary>
    ''' For each Lookup_UserStrings row of the application, finds the page control named by StringID
    ''' and sets its Text through late binding. A missing control or one without a Text property
    ''' goes to the handler, which alerts and resumes, so one bad row doesn't stop the rest. The
    ''' result is always "Yes".
    ''' </summary>
    Public Function GetCustomTextFromTable(ByVal Sys As CommonSystem.clsSystem, ByVal l_strAppID As String, ByVal frmA As Page) As String

        Dim strSQL, strStringID, strStringText As String
        Dim rstStrings As System.Data.DataSet = Nothing
        Dim nameText As Object

        GetCustomTextFromTable = "Yes"

        strSQL = "Select * from Lookup_UserStrings where AppID = '" & Replace(l_strAppID, "'", "''") & "'"
        Sys.objCommonDB.OpenDataSet(strSQL, rstStrings, "hi")
        For Each row As System.Data.DataRow In rstStrings.Tables(0).Rows
            strStringID = NullB(row.Item("StringID"))
            strStringText = NullB(row.Item("StringText"))

            ' A string comparison against "": it is true for any non-empty ID.
            If strStringID > "" Then
                On Error GoTo ErrorHandler

                nameText = frmA.FindControl(strStringID)
                nameText.Text = strStringText

                On Error GoTo 0
            End If

        Next
        Exit Function

ErrorHandler:
        MesgBox("Problem with custom text: " & strStringID & " : " & Err.Description)

        Resume Next

    End Function


    ''' <summary>
    ''' Builds a comma-separated SQL value list, one entry per letter of v_strDataTypes in order: N
    ''' is a number through MyUnformat, D and d are dates through SQLDate (d also passes the value
    ''' as the third argument) or Null when invalid, and S is a quoted string. An unknown letter
    ''' skips its element but still uses up that position. For "NSD" and {"$1,200", "Bob", "x"} the
    ''' result is "1200, " &amp; SQLString("Bob") &amp; ", Null, ", always with a trailing ", ".
    ''' </summary>
    Public Function SQLStuff(ByVal v_strAry() As String, ByVal v_strDataTypes As String) As String
        Dim l_strA As String, intA As Int16
        ' Created and connected on the first call only, then reused by every later call for its
        ' DBType.
        Static sys As CommonSystem.clsSystem = Nothing

        If sys Is Nothing Then
            sys = New CommonSystem.clsSystem
            ResultsCommon.SetCommonDBConnection(sys, sys.objCommonDB, sys.objRefCommonDB, False)
        End If

        l_strA = ""
        For intA = 1 To Len(v_strDataTypes)
            Select Case Mid$(v_strDataTypes, intA, 1)
                Case "N" 'Number
                    l_strA = l_strA & MyUnformat(v_strAry(intA - 1)) & ", "
                Case "D" 'Date
                    If IsDate(v_strAry(intA - 1)) Then
                        l_strA = l_strA & Utility.SQLDate(sys.DBType, v_strAry(intA - 1), Nothing) & ", "
                    Else
                        l_strA = l_strA + "Null" + ", "
                    End If
                Case "d" 'Date
                    If IsDate(v_strAry(intA - 1)) Then
                        l_strA = l_strA & Utility.SQLDate(sys.DBType, v_strAry(intA - 1), v_strAry(intA - 1)) & ", "
                    Else
                        l_strA = l_strA + "Null" + ", "
                    End If
                Case "S" 'String
                    l_strA = l_strA & SQLString(v_strAry(intA - 1)) & ", "
            End Select
        Next
        SQLStuff = l_strA
    End Function

    ''' <summary>
    ''' Keeps digits, minus signs and dots, stops at the first space once something has been kept,
    ''' and negates the result when the trimmed text starts with "(". "(1,234.50) CR" keeps
    ''' "1234.50", stops at the space and returns -1234.5. The ByRef argument is never changed.
    ''' </summary>
    Public Function MyUnformat(ByRef strTx As String) As Double
        Dim intA As Integer, l_strTempVal As String, l_str1Char As String

        l_strTempVal = ""
        l_str1Char = " "

        For intA = 1 To Len(strTx)
            ' The Mid statement overwrites the single character of the one-character buffer, so
            ' l_str1Char always holds just the current character.
            Mid$(l_str1Char, 1, 1) = Mid$(strTx, intA, 1)
            If InStr("0123456789-.", l_str1Char) > 0 Then l_strTempVal = l_strTempVal & l_str1Char
            If (l_str1Char = " ") And Not (l_strTempVal = "") Then
                ' Moving the counter past any real length ends the For loop at the next step.
                intA = 9999
            End If
        Next intA
        MyUnformat = Val(l_strTempVal)
        If Left$(LTrim(strTx), 1) = "(" Then MyUnformat = -MyUnformat
    End Function


    ''' <summary>
    ''' Rounds each row to cents and totals them; if the total differs from v_dblAmount by more than
    ''' half a cent, the whole difference goes into the first row. Rows of 33.333 three times with
    ''' an amount of 100 round to 33.33 each, total 99.99, give a difference of -0.01, and the first
    ''' row becomes 33.34. The table needs at least one row unless the amount itself rounds to zero.
    ''' </summary>
    Public Sub FixDataSetRounding(ByVal v_dsA As DataSet, ByVal v_strTable As String, ByVal v_strTotField As String, ByVal v_dblAmount As Double)
        Dim l_TotRecord As DataTable
        Dim l_dblTotal As Double
        Dim intA As Integer
        Dim l_dblDiff As Double

        l_dblTotal = 0

        l_TotRecord = v_dsA.Tables(v_strTable)

        'Table correption due to rounding
        For intA = 0 To l_TotRecord.Rows.Count - 1
            ' NullZ turns DBNull cells into 0, so empty rows are stored back as 0 and add nothing
            ' to the total.
            l_TotRecord.Rows(intA)(v_strTotField) = Math.Round(NullZ(l_TotRecord.Rows(intA)(v_strTotField)), 2)
            l_dblTotal = Math.Round(l_dblTotal + l_TotRecord.Rows(intA)(v_strTotField), 2)
        Next

        l_dblDiff = (Math.Round(l_dblTotal - v_dblAmount, 2))

        If l_dblDiff > 0.005 Or l_dblDiff < -0.005 Then ' Diff should be a lot low enough cause it will need to be applied to only one line 
            l_TotRecord.Rows(0)(v_strTotField) = Math.Round(l_TotRecord.Rows(0)(v_strTotField) - l_dblDiff, 2)
        End If

        l_TotRecord = Nothing

    End Sub

End Module
