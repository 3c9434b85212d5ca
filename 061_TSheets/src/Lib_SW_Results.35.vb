' Formats a ScreenWizard record's address and phone fields into display strings, fills in city,
' state, zip and country from the Lookup_ZipCodes table, and rewrites Results_Documents rows after
' an edit. ZipValidate copies the record's fields into locals and passes them ByRef to ZipFind,
' which overwrites them from the first matching lookup row. ZipValidate then writes them back only
' when something differs. The three document updaters run one UPDATE, and only for the "EDIT"
' activity. They pass every ID through ToSqlInteger, so a non-integer ID throws before any SQL
' runs.
Partial Public Module Lib_SW_Results
    ''' <summary>
    ''' Builds "City, ST Zip" from trimmed parts, adding the comma only when a city is present. For
    ''' example, Boston, MA, 02101 gives "Boston, MA 02101", and an empty city gives "MA 02101". A
    ''' return type is not declared, so the result is an Object holding the string.
    ''' </summary>
    Public Function SetCityStateZip(ByRef R_objSW As ScreenWizard.clsSW)
        SetCityStateZip = Trim(Trim(R_objSW.DefField("city").Value) & IIf(Len(Trim(R_objSW.DefField("city").Value)) > 0, ", ", "") & Trim(R_objSW.DefField("State").Value) & " " & Trim(R_objSW.DefField("zipCode").Value))
        ' With a city but blank state and zip, the text is "Boston,  ", which the outer Trim turns
        ' into "Boston,". This strips that dangling comma to leave "Boston". When every field is
        ' blank the result is "", and Right returns "".
        If Right(SetCityStateZip, 1) = "," Then
            SetCityStateZip = Left(SetCityStateZip, Len(SetCityStateZip) - 1)
        End If
    End Function
    ''' <summary>
    ''' Joins the non-blank numbers in a fixed order (Work, Home, Fax, Cell, Pager) with "; "
    ''' between them. Any extension follows in parentheses. For example, Work 555-1234 with
    ''' extension 12 plus Mobile 555-9999 gives "Work: 555-1234 (12); Cell: 555-9999". An extension
    ''' is ignored when its number is blank, and the result is "" when every number is blank.
    ''' </summary>
    Public Function SetAllPhoneNumbers(ByRef R_objSW As ScreenWizard.clsSW)
        SetAllPhoneNumbers = ""
        With R_objSW
            If Len(Trim(.DefField("PhoneWork").Value)) > 0 Then
                ' A separator is added only when something is already accumulated, so the first
                ' number printed never has a leading "; ".
                SetAllPhoneNumbers = SetAllPhoneNumbers & IIf(Len(Trim(SetAllPhoneNumbers)) > 0, "; ", "")
                SetAllPhoneNumbers = SetAllPhoneNumbers & "Work: " & Trim(.DefField("PhoneWork").Value)
                If Len(Trim(.DefField("PhoneWorkExt").Value)) > 0 Then
                    SetAllPhoneNumbers = SetAllPhoneNumbers & " (" & Trim(.DefField("PhoneWorkExt").Value) & ")"
                End If
            End If
            If Len(Trim(.DefField("PhoneHome").Value)) > 0 Then
                SetAllPhoneNumbers = SetAllPhoneNumbers & IIf(Len(Trim(SetAllPhoneNumbers)) > 0, "; ", "")
                SetAllPhoneNumbers = SetAllPhoneNumbers & "Home: " & Trim(.DefField("PhoneHome").Value)
                If Len(Trim(.DefField("PhoneHomeExt").Value)) > 0 Then
                    SetAllPhoneNumbers = SetAllPhoneNumbers & " (" & Trim(.DefField("PhoneHomeExt").Value) & ")"
                End If
            End If
            If Len(Trim(.DefField("PhoneFax").Value)) > 0 Then
                SetAllPhoneNumbers = SetAllPhoneNumbers & IIf(Len(Trim(SetAllPhoneNumbers)) > 0, "; ", "")
                SetAllPhoneNumbers = SetAllPhoneNumbers & "Fax: " & Trim(.DefField("PhoneFax").Value)
                If Len(Trim(.DefField("PhoneFaxExt").Value)) > 0 Then
                    SetAllPhoneNumbers = SetAllPhoneNumbers & " (" & Trim(.DefField("PhoneFaxExt").Value) & ")"
                End If
            End If
            If Len(Trim(.DefField("PhoneMobile").Value)) > 0 Then
                SetAllPhoneNumbers = SetAllPhoneNumbers & IIf(Len(Trim(SetAllPhoneNumbers)) > 0, "; ", "")
                SetAllPhoneNumbers = SetAllPhoneNumbers & "Cell: " & Trim(.DefField("PhoneMobile").Value)
                If Len(Trim(.DefField("PhoneMobileExt").Value)) > 0 Then
                    SetAllPhoneNumbers = SetAllPhoneNumbers & " (" & Trim(.DefField("PhoneMobileExt").Value) & ")"
                End If
            End If
            If Len(Trim(.DefField("PhonePager").Value)) > 0 Then
                SetAllPhoneNumbers = SetAllPhoneNumbers & IIf(Len(Trim(SetAllPhoneNumbers)) > 0, "; ", "")
                SetAllPhoneNumbers = SetAllPhoneNumbers & "Pager: " & Trim(.DefField("PhonePager").Value)
                If Len(Trim(.DefField("PhonePagerExt").Value)) > 0 Then
                    SetAllPhoneNumbers = SetAllPhoneNumbers & " (" & Trim(.DefField("PhonePagerExt").Value) & ")"
                End If
            End If
        End With
    End Function
    ''' <summary>
    ''' Reports nothing to the caller. It only alters the record's fields, and marks them Changed,
    ''' when the lookup succeeds and the result differs. A blank zip skips the whole lookup.
    ''' </summary>
    Private Sub ZipValidate(ByRef Sys As CommonSystem.clsSystem, ByRef R_objSW As ScreenWizard.clsSW)
        '-----------------------------------------------------------------------------------------------
        ' Lookup City/State/Zip combinations
        ' Ensure that we can look up by complete Zip Code
        '-----------------------------------------------------------------------------------------------
        Dim blnChanged As Boolean
        Dim intX As Integer
        Dim i As Integer
        Dim strCity As String
        Dim strState As String
        Dim strCountry As String
        Dim strZipFind As String
        i = 0
        intX = 0
        strZipFind = ""
        strCity = ""
        strState = ""
        strCountry = ""
        blnChanged = False
        With R_objSW
            If Len(Trim(.DefField("zipCode").Value)) > 0 Then
                ' Foreign addresses are left untouched only when the config flag is "Y" and
                ' Country is non-blank and not USA or U.S.A. A blank country is always validated.
                If Sys.Value("CFG_DoNotValidateForeignZip") = "Y" And (Len(Trim(.DefField("Country").Value)) > 0 And UCase(.DefField("Country").Value) <> "USA" And UCase(.DefField("Country").Value) <> "U.S.A.") Then Exit Sub
                ' Locals are passed because ZipFind overwrites its ByRef arguments, and the record
                ' must stay unchanged until the comparison below.
                strZipFind = .DefField("zipCode").Value : strCity = .DefField("city").Value : strState = .DefField("State").Value : strCountry = .DefField("Country").Value
                If ZipFind(Sys, strZipFind, strCity, strState, strCountry) = True Then
                    ' A blank city or state, or a zip shorter than 5 characters, forces the lookup
                    ' values to be written even if the compare below would find them equal.
                    blnChanged = (Len(Trim(.DefField("city").Value)) = 0) Or (Len(Trim(.DefField("State").Value)) = 0) Or (Len(Trim(.DefField("zipCode").Value)) < 5)
                    ' ZipFind searches on only the first 5 characters of a 10-character zip. This
                    ' keeps the user's full ZIP+4, such as 12345-6789, when the row found starts
                    ' with the same 5 digits, so it is not replaced by a shorter code.
                    If Len(Trim(.DefField("zipCode").Value)) = 10 And Len(Trim(strZipFind)) < 10 Then
                        If Left(.DefField("zipCode").Value, 5) = Left(strZipFind, 5) Then
                            strZipFind = .DefField("zipCode").Value
                        End If
                    End If
                    ' Case-insensitive, trimmed comparison, so a difference only in capitalisation
                    ' or spacing does not count as a change.
                    If Not blnChanged And ((Trim(UCase(strCity)) <> Trim(UCase(.DefField("city").Value))) Or (Trim(UCase(strState)) <> Trim(UCase(.DefField("State").Value))) Or (Trim(UCase(strZipFind)) <> Trim(UCase(.DefField("zipCode").Value)))) Then blnChanged = True
                    ' All four fields are written together, including Country, even if only one of
                    ' them differed.
                    If blnChanged Then
                        .DefField("city").Value = strCity : .DefField("city").Changed = True
                        .DefField("State").Value = strState : .DefField("State").Changed = True
                        .DefField("zipCode").Value = strZipFind : .DefField("zipCode").Changed = True
                        .DefField("Country").Value = strCountry : .DefField("Country").Changed = True
                    End If
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' Returns True and overwrites all four ByRef arguments from the first row, which is ordered by
    ''' City and then ZipCode. On failure it returns False and leaves city, state and country as
    ''' they were. The zip argument is still trimmed and uppercased either way, and cut to 5
    ''' characters when it was 10.
    ''' </summary>
    Public Function ZipFind(ByRef Sys As CommonSystem.clsSystem, ByRef R_strZipX As String, ByRef R_strCityX As String, ByRef R_strStateX As String, ByRef R_strCountryX As String) As Boolean
        '-----------------------------------------------------------------------------------------------
        ' ZipFind
        ' Given at least 5 digits of a zip code (OPTIONAL +4 figures) and looks in Lookup_ZipCodes table
        ' If resuls are found then take first record in recordset and return zip code, city & state
        '-----------------------------------------------------------------------------------------------
        Dim strSQL As String = ""
        Dim objCommon As New CommonDBLayer.Arrayset
        ZipFind = False
        R_strZipX = UCase(Trim(R_strZipX))      ' Trim and UCase
        If Len(R_strZipX) = 10 Then R_strZipX = Left(R_strZipX, 5)  ' Just 5 digits is easier for user to enter
        ' A prefix match through the DB-specific wildcard, so a 5-character zip can match stored
        ' ZIP+4 codes.
        strSQL = "Select * from Lookup_ZipCodes WHERE ZipCode LIKE '" & sqlEncode(R_strZipX) & SQL_WildCard(Sys.DBType, True) & " ORDER BY City, ZipCode"
        Sys.objCommonDB.OpenArraySet(strSQL, objCommon)
        If objCommon.IsEmptySet Then
            ' Only records the message in Sys.m_strErrors when the config flag is "Y". Otherwise a
            ' miss is silent apart from the False return.
            If Sys.Value("CFG_ReportZipNotInLookup") = "Y" Then Sys.m_strErrors = "The Zip Code '" & R_strZipX & "' was not found in the lookup table"
        Else
            R_strZipX = objCommon.DefField("zipCode").Value
            R_strCityX = objCommon.DefField("city").Value
            R_strStateX = objCommon.DefField("State").Value
            R_strCountryX = objCommon.DefField("Country").Value
            ZipFind = True
        End If
    End Function
    Private Sub UpdateActivityDocuments(ByRef Sys As CommonSystem.clsSystem,
                                        ByRef R_objSW As ScreenWizard.clsSW,
                                        V_strActivity As String)
        '-----------------------------------------------------------------------------------------------
        ' UpdateActivityDocuments
        ' Update the results.Documents with the new ContactID
        ' 20070220: Erroring on License/Applications when coming from Contacts
        '           Realised that the ContactID was missing from the updated
        '-----------------------------------------------------------------------------------------------
        Dim strSQL As String
        ' The comparison is case-sensitive, so any activity value other than exactly "EDIT" does
        ' nothing.
        If V_strActivity = "EDIT" Then
            ' Unlike the quote and invoice versions, this also copies AssociateID onto the
            ' activity's documents.
            strSQL = "UPDATE Results_Documents SET CategoryCode = '" & sqlEncode(R_objSW.DefField("CategoryCode").Value) & "', ContactID=" & ToSqlInteger(R_objSW.DefField("ContactID").Value) & ", AssociateID=" & ToSqlInteger(R_objSW.DefField("AssociateID").Value) & " WHERE ActivityID = " & ToSqlInteger(R_objSW.DefField("ActivityID").Value)
            Sys.objCommonDB.ExecuteSQL(strSQL)
        End If
    End Sub
    Private Sub UpdateQuoteDocuments(ByRef Sys As CommonSystem.clsSystem,
                                     ByRef R_objSW As ScreenWizard.clsSW,
                                     V_strActivity As String)
        '-----------------------------------------------------------------------------------------------
        ' UpdateDocuments
        ' Update the results.Documents with the new ContactID
        ' 20070220: Erroring on Quotes when coming from Contacts
        '           Realised that the ContactID was missing from the updated
        '-----------------------------------------------------------------------------------------------
        Dim strSQL As String
        If V_strActivity = "EDIT" Then
            ' Only CategoryCode and ContactID are carried onto the quote's documents.
            strSQL = "UPDATE Results_Documents SET CategoryCode = '" & sqlEncode(R_objSW.DefField("CategoryCode").Value) & "', ContactID=" & ToSqlInteger(R_objSW.DefField("ContactID").Value) & " WHERE QuoteID = " & ToSqlInteger(R_objSW.DefField("QuoteID").Value)
            Sys.objCommonDB.ExecuteSQL(strSQL)
        End If
    End Sub
    Private Sub UpdateInvoiceDocuments(ByRef Sys As CommonSystem.clsSystem,
                                       ByRef R_objSW As ScreenWizard.clsSW,
                                       V_strActivity As String)
        '-----------------------------------------------------------------------------------------------
        ' UpdateDocuments
        ' Update the results.Documents with the new ContactID
        '-----------------------------------------------------------------------------------------------
        Dim strSQL As String
        If V_strActivity = "EDIT" Then
            ' Only CategoryCode and ContactID are carried onto the invoice's documents.
            strSQL = "UPDATE Results_Documents SET CategoryCode = '" & sqlEncode(R_objSW.DefField("CategoryCode").Value) & "', ContactID=" & ToSqlInteger(R_objSW.DefField("ContactID").Value) & " WHERE InvoiceID = " & ToSqlInteger(R_objSW.DefField("InvoiceID").Value)
            Sys.objCommonDB.ExecuteSQL(strSQL)
        End If
    End Sub
    ''' <summary>
    ''' Turns a field value into integer text for inlining in SQL. Long.Parse with
    ''' NumberStyles.Integer accepts an optional sign and surrounding whitespace, so " -42 " becomes
    ''' "-42". Empty text (including CStr of Nothing) or non-numeric text throws a FormatException.
    ''' A value beyond the Int64 range throws an OverflowException.
    ''' </summary>
    Private Function ToSqlInteger(V_objValue As Object) As String
        Return Long.Parse(Trim(CStr(V_objValue)), System.Globalization.NumberStyles.Integer, System.Globalization.CultureInfo.InvariantCulture).ToString(System.Globalization.CultureInfo.InvariantCulture)
    End Function
End Module
