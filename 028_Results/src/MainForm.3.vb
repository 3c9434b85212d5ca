' Runs a quick contact search from one typed value. A single SQL query is built over the contacts
' table, left-joined to the contact associates table. It matches the value against soundex codes,
' name prefixes and substrings of address, phone, email, remarks and notes, and against IDs when
' the value is numeric. Matching rows open in the data center; otherwise a message box says
' nothing was found.
Imports Legacy.CommonDBLayer
Imports Legacy.Lookup
Imports Legacy.ScreenWizard

Imports ResultsFramework.SWResults

Partial Class MainForm
  Inherits System.Windows.Forms.Form

  Private Sub PerformInstantSearch(ByVal searchValue As String)

    Dim strSQL As String = ""
    ' The wildcard depends on the database type and fills placeholder {4}. The pattern '{2}{4}' is
    ' a prefix match, while '{4}{2}{4}' matches the value anywhere in the field.
    Dim wildCard As String = SWUtilities.SQLWildCard(Program.Sys.DB_Type, False)

    ' Every selected column comes from {0}, the contacts table. So when the join yields one row
    ' per associate, those rows are identical and DISTINCT collapses them to one row per contact.
    Dim strFormat As String = "SELECT DISTINCT({0}.ContactID), {0}.DisplayName, {0}.ContactType, {0}.LastName, {0}.FirstName, {0}.FullName, " & _
                              "{0}.CompanyName, {0}.AssignedTo, {0}.ContactSalesRep, {0}.ContactSource, {0}.AddressLine1, " & _
                              "{0}.AddressLine2, {0}.City, {0}.State, {0}.ZipCode, {0}.Country, {0}.AllPhoneNumbers, " & _
                              "{0}.Email, {0}.Salutation, {0}.Remarks, {0}.User01, {0}.User02, {0}.User03, {0}.User04, " & _
                              "{0}.Event01Date, {0}.Event02Date, {0}.Event03Date, {0}.Event04Date, {0}.QBI_ImportOn, " & _
                              "{0}.QBI_ExportOn, {0}.Territory, {0}.AddedOn, {0}.AddedBy, {0}.UpdatedOn, {0}.UpdatedBy "

    If Program.isResults Then

      ' The leading comma continues the column list, so this must be appended before the FROM
      ' clause is added.
      strFormat = strFormat + ", {0}.User06, {0}.User07, {0}.User08, {0}.User09, {0}.User10, " & _
                              "{0}.User11, {0}.User12, {0}.User13, {0}.User14, {0}.User15, " & _
                              "{0}.User16, {0}.User17, {0}.User18, {0}.User19, {0}.User20 "

    End If

    ' The outer join keeps contacts that have no associates. For those rows the {1} columns are
    ' null, so their conditions simply fail rather than dropping the contact.
    Dim strFrom As String = " FROM ({0} LEFT OUTER JOIN {1} ON {0}.ContactID = {1}.ContactID) "
    ' The ID comparisons are added only when the trimmed value is numeric. For example, "42" or
    ' "-3.5" adds them, but "Smith" does not. This is needed because {2} is placed unquoted there,
    ' so text would not form valid SQL.
    Dim strRestrictions As String = "WHERE (" & _
                                    IIf(System.Text.RegularExpressions.Regex.IsMatch(Trim(searchValue), "^-?[0-9]+(\.[0-9]+)?$"), _
                                    "( {0}.ContactID = {2} OR {1}.AssociateID = {2}) OR ", _
                                    "") & _
                                   "({0}.SoundexFirstName = '{3}' OR {1}.SoundexFirstName = '{3}') OR " & _
                                    "( {0}.SoundexLastName = '{3}' OR {1}.SoundexLastName = '{3}') OR " & _
                                    "( {0}.SoundexCompanyName = '{3}' OR {1}.SoundexCompanyName = '{3}') OR " & _
                                    "( {0}.FirstName LIKE '{2}{4}' OR {1}.FirstName LIKE '{2}{4}' ) OR " & _
                                    "( {0}.LastName LIKE '{2}{4}' OR {1}.LastName LIKE '{2}{4}' ) OR " & _
                                    "( {0}.FullName LIKE '{2}{4}' OR {1}.FullName LIKE '{2}{4}' ) OR " & _
                                    "( {0}.CompanyName LIKE '{2}{4}' OR {1}.CompanyName LIKE '{2}{4}') OR " & _
                                    "( {0}.DisplayName LIKE '{4}{2}{4}' OR {1}.DisplayName LIKE '{4}{2}{4}') OR " & _
                                    "( {0}.AllPhoneNumbers LIKE '{4}{2}{4}' OR {1}.AllPhoneNumbers LIKE '{4}{2}{4}') OR " & _
                                    "( {0}.AddressLine1 LIKE '{4}{2}{4}' OR {0}.AddressLine2 LIKE '{4}{2}{4}' OR {0}.AddressLine3 LIKE '{4}{2}{4}' OR " & _
                                      "{0}.City LIKE '{4}{2}{4}' OR {0}.State LIKE '{4}{2}{4}' OR {0}.ZipCode LIKE '{4}{2}{4}' OR " & _
                                      "{0}.Country LIKE '{4}{2}{4}' OR {1}.AddressLine1 LIKE '{4}{2}{4}' OR {1}.AddressLine2 LIKE '{4}{2}{4}' OR " & _
                                      "{1}.AddressLine3 LIKE '{4}{2}{4}' OR {1}.City LIKE '{4}{2}{4}' OR {1}.State LIKE '{4}{2}{4}' OR " & _
                                      "{1}.ZipCode LIKE '{4}{2}{4}' OR {1}.Country LIKE '{4}{2}{4}') OR " & _
                                    "( {0}.State LIKE '{4}{2}{4}' OR {1}.State LIKE '{4}{2}{4}') OR " & _
                                    "( {0}.ZipCode LIKE '{4}{2}{4}' OR {1}.ZipCode LIKE '{4}{2}{4}') OR " & _
                                    "( {0}.Email LIKE '{4}{2}{4}' OR {0}.Email2 LIKE '{4}{2}{4}' OR {0}.IMAddress LIKE '{4}{2}{4}' OR " & _
                                      "{1}.Email LIKE '{4}{2}{4}' OR {1}.Email2 LIKE '{4}{2}{4}' OR {1}.IMAddress LIKE '{4}{2}{4}') OR " & _
                                    "( {0}.ContactType LIKE '{2}{4}' OR {1}.AssociateType LIKE '{2}{4}') OR " & _
                                    "( {0}.ContactSource LIKE '{2}{4}') OR " & _
                                    "( {0}.Remarks LIKE '{4}{2}{4}' OR {1}.Remarks LIKE '{4}{2}{4}') OR " & _
                                    "( {0}.Notes LIKE '{4}{2}{4}' OR {1}.Notes LIKE '{4}{2}{4}')) "

    ' Sorting by DisplayName gives the data center a stable alphabetical order.
    Dim strOrderBy As String = " ORDER BY {0}.DisplayName "

    'get contact date parameter. Soft delete parameter needs to be supplied for contacts table
    Dim contactRestrictions As String = SWResults.GetRecordRestrictions(Program.G_con_intTableContacts, "")

    ' The extra restrictions are ANDed outside the outer parentheses of the OR group. Without
    ' those parentheses, a single matching OR branch could bypass them.
    If Len(Trim(contactRestrictions)) > 0 Then
      strRestrictions = strRestrictions + " AND (" + contactRestrictions + ")"
    End If

    ' Placeholder mapping: {0} is contacts, {1} is associates, {2} is the trimmed,
    ' apostrophe-converted value, {3} is its soundex code and {4} is the wildcard. For example,
    ' "Smi" with a % wildcard yields LastName LIKE 'Smi%'.
    strSQL = String.Format(strFormat + strFrom + strRestrictions + strOrderBy, _
                           "Results_Contacts", "Results_ContactAssociates", _
                           Trim(SWUtilities.ApostropheConvert(searchValue)), Trim(SWUtilities.Soundex(Trim(SWUtilities.ApostropheConvert(searchValue)))), _
                           wildCard)

    Dim dsContacts As New DataSet
    Dim dtblContacts As DataTable

    ' The filled table is named "InstantSearchDataSet", and the next line must fetch it by that
    ' same name.
    Program.CommonDB.OpenDataSet(strSQL, dsContacts, "InstantSearchDataSet")
    dtblContacts = dsContacts.Tables("InstantSearchDataSet")

    ' A count of zero shows the message instead of opening an empty data center.
    If dtblContacts.Rows.Count > 0 Then
      SWResults.OpenDataCenter("Contacts", dtblContacts)

    Else
      MsgBox("No Contacts were found using the specified criteria.", MsgBoxStyle.OkOnly, "No Contacts Found")
    End If

  End Sub

End Class
