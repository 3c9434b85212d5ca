' Web methods for contact category ("group") records: they search the category code lookup and
' read, delete, update, add and save rows in Results_ContactCategories. Each shared method builds
' its own clsSystem and authenticates userString through ResultsCommon.SetSysMobile. If that call
' fails or leaves no security object, the method throws UnauthorizedAccessException before
' touching data. Queries are built as SQL strings and run through objSystem.objCommonDB.
' UpdateGroup and AddGroup instead fill a ScreenWizard field set from the table's columns and
' persist it through ResultsCommon. Failures inside each Try are written to ErrorLog and rethrown
' with a method-specific message prefix.
Imports System.Web
Imports System.Web.Services
Imports System.Web.Script.Services
Imports CommonDBLayer
Imports System.Xml
Imports System.Text
Imports System.Configuration
Imports System.Data
Imports Newtonsoft.Json

''' <summary>
''' The page holds no instance state; every operation is a shared method exposed for script calls,
''' so no call depends on another.
''' </summary>
Public Class Mobile_mGroupDetails
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Left empty because all of the page's work happens in the shared web methods, which do not
    ''' run the page lifecycle.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load


    End Sub

    ''' <summary>
    ''' Counts the matching lookup codes, then fetches up to a configured cap of them. It returns
    ''' the DataSet XML with Count and MaxRecords attributes, or the literal
    ''' "&lt;NoRecords&gt;&lt;/NoRecords&gt;" when the count is zero.
    ''' </summary>
    <WebMethod(), ScriptMethod(ResponseFormat:=ResponseFormat.Xml)>
    Public Shared Function GetGroupSearchResults(ByVal userString As String, ByVal code As String, ByVal description As String) As String

        Dim objSystem As New CommonSystem.clsSystem
        Dim strError As String = String.Empty
        Dim strResult As String

        ' Or evaluates both operands, so objSecurity is read even when SetSysMobile has already
        ' returned False.
        If Not (ResultsCommon.SetSysMobile(userString, objSystem, strError)) Or Not (objSystem.objSecurity IsNot Nothing) Then
            Throw New UnauthorizedAccessException(strError)
        End If

        Try

            strResult = String.Empty
            ' Both filters are URL-decoded before trimming, so encoded spaces such as "%20" or "+"
            ' become real spaces and trimming can remove them.
            code = HttpUtility.UrlDecode(code).Trim
            description = HttpUtility.UrlDecode(description).Trim
            Dim whereClause As String = String.Empty


            'where code =
            If Not String.IsNullOrEmpty(code) Then
                ' The code filter is a substring match, so "AB" matches "XAB1"; the value passes
                ' through sqlEncode before it is embedded in the quoted literal.
                whereClause &= " AND (Code Like '%" & ResultsCommon.sqlEncode(code) & "%') "
            End If


            If Not String.IsNullOrEmpty(description) Then
                ' Splitting on single spaces makes every word a required substring. "red team"
                ' yields "( Description Like '%red%' AND Description Like '%team%' )". A double
                ' space produces an empty word, and its '%%' pattern matches any non-null
                ' description.
                Dim values() As String = description.Split(" "c)
                Dim maxIndex As Integer = values.Count - 1

                whereClause &= " AND ( "
                For index As Integer = 0 To maxIndex
                    whereClause &= " Description Like '%" & ResultsCommon.sqlEncode(values(index)) & "%' "
                    If Not (index = maxIndex) Then
                        whereClause &= " AND "
                    End If
                Next
                whereClause &= " ) "
            End If

            ' This FROM/WHERE fragment is shared by the count query and the result query, so both
            ' filter identically. "WHERE 1=1" lets every optional condition begin with AND.
            Dim strSQLFindCount As New StringBuilder
            strSQLFindCount.Append(" FROM Lookup_ContactCategoryCodes ")
            strSQLFindCount.Append(" WHERE 1=1 " & whereClause)
            Dim maxResults As Integer
            Dim queryRowCount As Integer = 0

            Dim strSQLCount As New StringBuilder
            strSQLCount.Append("SELECT Count(*) as recordCount")
            strSQLCount.Append(strSQLFindCount.ToString)

            Dim objCount As New Arrayset
            ' If the count query cannot open or returns no row, queryRowCount stays 0 and the
            ' caller receives the NoRecords element.
            If (objSystem.objCommonDB.OpenArraySet(strSQLCount.ToString, objCount)) Then
                If (Not objCount.IsEmptySet) Then
                    queryRowCount = objCount.DefField("recordCount").Value()
                End If
            End If

            If queryRowCount > 0 Then
                Dim strSQLFindResults As New StringBuilder

                Dim maxResultsAllowed As String
                ' The row cap comes from the MobileMaxResults app setting and falls back to 50
                ' when the key is missing or not an integer.
                If (ConfigurationManager.AppSettings.AllKeys.Contains("MobileMaxResults")) Then
                    maxResultsAllowed = ConfigurationManager.AppSettings("MobileMaxResults").ToString
                    If Integer.TryParse(maxResultsAllowed, maxResults) = False Then
                        maxResults = 50
                    End If
                Else
                    maxResults = 50
                End If

                ' The cap is applied with TOP, while Count(*) counts all matching rows without
                ' DISTINCT. For example, 120 matches under a cap of 50 give Count="120",
                ' MaxRecords="50" and at most 50 rows.
                strSQLFindResults.Append("SELECT DISTINCT TOP " & maxResults & " Code, Description ")
                strSQLFindResults.Append(strSQLFindCount.ToString)
                strSQLFindResults.Append(" Order By Code")

                Dim dst As New DataSet

                ' When OpenDataSet fails, strResult keeps its empty-string value, and that empty
                ' string is returned instead of XML.
                If (objSystem.objCommonDB.OpenDataSet(strSQLFindResults.ToString, dst, "Groups")) Then
                    Dim xmlDoc As New XmlDocument
                    xmlDoc.LoadXml(dst.GetXml)
                    ' Attributes are added to the root of the DataSet XML so the client gets
                    ' totals alongside the rows; the Integer values convert implicitly to text.
                    xmlDoc.DocumentElement.SetAttribute("Count", queryRowCount)
                    xmlDoc.DocumentElement.SetAttribute("MaxRecords", maxResults)
                    strResult = xmlDoc.OuterXml
                End If

            Else
                strResult = "<NoRecords></NoRecords>"
            End If

            Return strResult

        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString())
            Throw New Exception("Failed to GetGroupSearchResults.  " & ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Returns one Results_ContactCategories row as DataSet XML. The SQL converts dates with style
    ''' 101 (mm/dd/yyyy), so the XML carries dates as text without a time part.
    ''' </summary>
    <WebMethod(), ScriptMethod(ResponseFormat:=ResponseFormat.Xml)>
    Public Shared Function GetGroupDetails(ByVal userString As String, ByVal categoryID As Integer) As String

        Dim objSystem As New CommonSystem.clsSystem
        Dim strError As String = String.Empty

        If Not (ResultsCommon.SetSysMobile(userString, objSystem, strError)) Or Not (objSystem.objSecurity IsNot Nothing) Then
            Throw New UnauthorizedAccessException(strError)
        End If

        Try
            Dim strResult As String = String.Empty

            Dim contactSQL As New StringBuilder
            contactSQL.Append(" SELECT CategoryID, CategoryCode, Convert(varchar,EffectiveDate, 101 ) as EffectiveDate , Convert(varchar,ExpirationDate, 101 ) as ExpirationDate, Remarks, AddedBy, Convert(varchar,AddedOn, 101 ) as AddedOn, UpdatedBy, Convert(varchar,UpdatedOn, 101  ) as UpdatedOn")
            contactSQL.Append(" FROM Results_ContactCategories")
            ' categoryID is typed Integer, so the concatenated WHERE value can only be a number.
            contactSQL.Append(" WHERE CategoryID = " & categoryID)


            Dim dst As New DataSet
            ' A failed open becomes a DataException, which the Catch logs and rewraps with the
            ' "Failed to GetGroupDetails." prefix.
            If (objSystem.objCommonDB.OpenDataSet(contactSQL.ToString, dst, "Contact")) Then
                strResult = dst.GetXml()
            Else
                Throw New DataException("No Records - GetGroupDetails")
            End If


            Return strResult

        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString())
            Throw New Exception("Failed to GetGroupDetails.  " & ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Deletes the Results_ContactCategories row with the given CategoryID and returns True once
    ''' the statement has run.
    ''' </summary>
    <WebMethod(), ScriptMethod(ResponseFormat:=ResponseFormat.Json)>
    Public Shared Function DeleteGroup(ByVal userString As String, ByVal categoryID As Integer) As Boolean

        Dim objSystem As New CommonSystem.clsSystem
        Dim strError As String = String.Empty

        If Not (ResultsCommon.SetSysMobile(userString, objSystem, strError)) Or Not (objSystem.objSecurity IsNot Nothing) Then
            Throw New UnauthorizedAccessException(strError)
        End If
        Try


            Dim success As Boolean = True

            If (success) Then
                ' True reaches the caller whenever ExecuteSQL returns without throwing; only an
                ' exception produces the wrapped "Failed To Delete Item." error.
                Dim sqlCmd As String = "DELETE FROM Results_ContactCategories WHERE CategoryID = " & categoryID
                objSystem.objCommonDB.ExecuteSQL(sqlCmd)
            Else
                Throw New DataException(objSystem.m_strErrors)
            End If


            Return True
        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString())
            Throw New Exception("Failed To Delete Item.  " & ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Loads the existing row into ScreenWizard fields and overwrites the dates and remarks only
    ''' when they differ, flagging each changed field. It then stamps UpdatedOn and UpdatedBy and
    ''' saves through ResultsMobileUpdate, returning a confirmation text on success.
    ''' </summary>
    <WebMethod(), ScriptMethod(ResponseFormat:=ResponseFormat.Json)>
    Public Shared Function UpdateGroup(ByVal userString As String, ByVal categoryID As Integer, ByVal effectiveDate As String, ByVal expirationDate As String, ByVal remarks As String) As String

        Dim objSystem As New CommonSystem.clsSystem
        Dim strError As String = String.Empty
        Dim strResult As String


        If Not (ResultsCommon.SetSysMobile(userString, objSystem, strError)) Or Not (objSystem.objSecurity IsNot Nothing) Then
            Throw New UnauthorizedAccessException(strError)
        End If
        ' Remarks are decoded before the Try, so an exception here propagates without the ErrorLog
        ' entry or the wrapped message.
        remarks = HttpUtility.UrlDecode(remarks).Trim()
        Try
            Dim swObj As New ScreenWizard.clsSW
            Dim rsValidation As New Arrayset
            Dim curField As Integer = 0
            Dim maxField As Integer = 0
            Dim recordFound As Boolean = False

            Dim sqlSearh As String = "SELECT * FROM Results_ContactCategories WHERE CategoryID = " & categoryID
            If Not objSystem.objCommonDB.OpenArraySet(sqlSearh, rsValidation) Then
                Throw New DataException("Validation Data Access Error - UpdateGroup")
            End If
            ' Fields is indexed from 1 through Count. Each column becomes an SWField keyed by its
            ' own name, which the later DefField lookups rely on.
            If Not IsNothing(rsValidation) Then
                maxField = rsValidation.Fields.Count

                For curField = 1 To maxField
                    Dim fieldObj As New ScreenWizard.SWField
                    fieldObj.Name = rsValidation.Fields(curField).Name
                    fieldObj.Value = rsValidation.Fields(curField).Value
                    fieldObj.FieldType = rsValidation.Fields(curField).FType
                    swObj.Fields.Add(fieldObj, fieldObj.Name)
                Next
                rsValidation.CloseArraySet()
            Else
                Throw New DataException("Validation Data Access Error - UpdateGroup")
            End If

            Dim tempDate As DateTime
            Dim tempDateEx As DateTime

            ' An empty date argument leaves the stored value untouched, and an unparsable one
            ' aborts the update. The Changed flag is set only when the parsed value differs from
            ' the loaded value.
            If Not effectiveDate = "" Then
                If (DateTime.TryParse(Trim(effectiveDate), tempDate) = True) Then
                    If swObj.DefField("EffectiveDate").Value <> tempDate Then
                        swObj.DefField("EffectiveDate").Value = tempDate
                        swObj.DefField("EffectiveDate").Changed = True
                    End If
                Else
                    Throw New ArgumentException("Invalid Effective Date")
                End If
            End If

            If Not expirationDate = "" Then
                If (DateTime.TryParse(Trim(expirationDate), tempDateEx) = True) Then
                    If swObj.DefField("ExpirationDate").Value <> tempDateEx Then
                        swObj.DefField("ExpirationDate").Value = tempDateEx
                        swObj.DefField("ExpirationDate").Changed = True
                    End If
                Else
                    Throw New ArgumentException("Invalid Expiration Date")
                End If
            End If

            ' Ordering is checked only when both dates are supplied. It compares calendar dates
            ' without the time, so equal days pass and an expiration one day before the effective
            ' date is rejected. A single supplied date is not compared with the stored other date.
            If Not effectiveDate = "" And Not expirationDate = "" Then
                If tempDateEx.Date < tempDate.Date Then
                    Throw New ArgumentException("Invalid Expiration Date - it must be greater than the Effective Date.")
                End If
            End If

            ' Remarks are always compared, so an empty remarks argument replaces non-empty stored
            ' remarks with an empty string.
            If Not swObj.DefField("Remarks").Value.ToString.Equals(remarks) Then
                swObj.DefField("Remarks").Value = remarks
                swObj.DefField("Remarks").Changed = True
            End If

            Dim swvalid As Boolean = False

            Dim valid As Boolean = True

            ' The audit fields are flagged Changed on every call, so each update writes UpdatedOn
            ' and UpdatedBy even when no other field changed.
            swObj.DefField("UpdatedOn").Value = Now
            swObj.DefField("UpdatedOn").Changed = True

            swObj.DefField("UpdatedBy").Value = objSystem.objSecurity.ProperUserID
            swObj.DefField("UpdatedBy").Changed = True


            If valid Then
                ' ResultsMobileUpdate reports success as a Boolean; False is turned into a
                ' DataException a few lines below.
                swvalid = ResultsCommon.ResultsMobileUpdate(objSystem, swObj, Results.Tables.CONTACTCATEGORIES)
            Else
                Throw New ArgumentException("Validation Error - " & objSystem.m_strErrors)
            End If

            If swvalid Then
                strResult = "Group successfully updated."
            Else
                Throw New DataException("Failed To Update Group")
            End If

        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString())
            Throw New Exception("Failed to Update Group.  " & ex.Message)
        End Try

        ' This point is reached only when no exception occurred, so strResult always holds the
        ' success message here.
        Return strResult

    End Function

    ''' <summary>
    ''' Validates the category code against the lookup table and checks both dates, gathering every
    ''' problem into one message. It then builds an empty field set from the table's columns, fills
    ''' it, and runs the before-save hook, the add and the after-save hook in that order. The new
    ''' record ID is returned as text.
    ''' </summary>
    <WebMethod(), ScriptMethod(ResponseFormat:=ResponseFormat.Json)>
    Public Shared Function AddGroup(ByVal userString As String, ByVal contactID As Integer, ByVal categoryCode As String, ByVal effectiveDate As String, ByVal expirationDate As String, ByVal remarks As String) As String

        Dim objSystem As New CommonSystem.clsSystem
        Dim strError As String = String.Empty
        Dim strResult As String

        If Not (ResultsCommon.SetSysMobile(userString, objSystem, strError)) Or Not (objSystem.objSecurity IsNot Nothing) Then
            Throw New UnauthorizedAccessException(strError)
        End If
        Dim docID As Long
        Try
            ' Validation messages accumulate one per line, so the caller receives every problem in
            ' a single ArgumentException instead of only the first.
            Dim errorMessage As New StringBuilder
            Dim sqlSearch As String
            Dim tempDate As DateTime
            Dim tempDateEx As DateTime

            Dim lookup As New Arrayset
            categoryCode = HttpUtility.UrlDecode(categoryCode).Trim()
            remarks = HttpUtility.UrlDecode(remarks).Trim()

            If Not String.IsNullOrEmpty(categoryCode) Then
                ' The lookup is an exact match. On success categoryCode is replaced by the value
                ' read back from Lookup_ContactCategoryCodes.
                sqlSearch = "SELECT Code AS CategoryCode FROM Lookup_ContactCategoryCodes WHERE Code = '" & ResultsCommon.sqlEncode(categoryCode) & "'"
                If Not objSystem.objCommonDB.OpenArraySet(sqlSearch, lookup) Then
                    Throw New DataException("Validation Data Access Error - SaveGroup")
                Else
                    If lookup.IsEmptySet Then
                        errorMessage.AppendLine("Invalid Group")
                    ElseIf Not lookup.Fields.Count = 1 Then
                        errorMessage.AppendLine("Invalid Group")
                    Else
                        categoryCode = lookup.DefField("CategoryCode").Value
                    End If
                End If
            Else
                errorMessage.AppendLine("Invalid Group")
            End If

            If Not String.IsNullOrEmpty(effectiveDate) Then
                If (DateTime.TryParse(Trim(effectiveDate), tempDate) = False) Then
                    errorMessage.AppendLine("Invalid Effective Date and Time")
                End If
            Else
                ' DBNull.Value.ToString yields an empty string, so the IsNullOrEmpty test further
                ' down leaves EffectiveDate unset in the field set.
                effectiveDate = DBNull.Value.ToString
            End If

            If Not String.IsNullOrEmpty(expirationDate) Then
                If (DateTime.TryParse(Trim(expirationDate), tempDateEx) = True) Then
                    If Not Utility.IsEmptyDate(tempDateEx) Then
                        ' When no effective date was given, tempDate keeps DateTime's default
                        ' minimum, so any expiration passes. Dates that Utility.IsEmptyDate flags
                        ' skip this check. Unlike UpdateGroup, the comparison here includes the
                        ' time of day.
                        If (tempDateEx < tempDate) Then
                            errorMessage.AppendLine("Invalid Expiration - it must be greater than Effective")
                        End If
                    End If
                Else
                    errorMessage.AppendLine("Invalid Expiration Date")
                End If
            Else
                expirationDate = DBNull.Value.ToString
            End If


            ' Validation finishes before any field set is built, so invalid input never reaches
            ' the save hooks.
            If errorMessage.Length > 0 Then
                Throw New ArgumentException(errorMessage.ToString)
            End If


            Dim swObj As New ScreenWizard.clsSW
            Dim rsValidation As New Arrayset

            Dim curField As Integer = 0
            Dim maxField As Integer = 0
            Dim recordFound As Boolean = False

            docID = 0


            ' Create an empty SW object to add to COntact  Categories
            sqlSearch = "SELECT * FROM Results_ContactCategories WHERE CategoryID = -1"
            ' The CategoryID = -1 query is used only for its column list: names and types come
            ' from Fields, and every value starts as Nothing.
            If Not objSystem.objCommonDB.OpenArraySet(sqlSearch, rsValidation) Then
                Throw New DataException("Validation Data Access Error - AddGroup")
            End If
            If Not IsNothing(rsValidation) Then
                maxField = rsValidation.Fields.Count
                For curField = 1 To maxField
                    ' The BLANKPLACEHOLDER column is skipped, compared case-insensitively, so it
                    ' never enters the field set that is saved.
                    If (rsValidation.Fields(curField).Name.ToString.ToUpper <> "BLANKPLACEHOLDER") Then
                        Dim fieldObj As New ScreenWizard.SWField
                        fieldObj.Name = rsValidation.Fields(curField).Name
                        fieldObj.Value = Nothing
                        fieldObj.FieldType = rsValidation.Fields(curField).FType
                        swObj.Fields.Add(fieldObj, fieldObj.Name)
                    End If
                Next
                rsValidation.CloseArraySet()
            Else
                Throw New DataException("Validation Data Access Error - AddGroup")
            End If

            ' Only these fields receive values; every other column, including CategoryID, stays
            ' Nothing when the field set is handed to ResultsMobileAdd.
            swObj.DefField("CategoryCode").Value = categoryCode
            swObj.DefField("ContactID").Value = contactID
            swObj.DefField("Remarks").Value = remarks
            If Not String.IsNullOrEmpty(effectiveDate) Then
                swObj.DefField("EffectiveDate").Value = tempDate
            End If
            If Not String.IsNullOrEmpty(expirationDate) Then
                swObj.DefField("ExpirationDate").Value = tempDateEx
            End If
            swObj.DefField("AddedOn").Value = Now
            swObj.DefField("AddedBy").Value = objSystem.objSecurity.ProperUserID
            swObj.DefField("UpdatedOn").Value = Now
            swObj.DefField("UpdatedBy").Value = objSystem.objSecurity.ProperUserID

            ' All three calls use table CONTACTCATEGORIES, and both hooks receive the mode "ADD".
            ' The after-save hook runs only if ResultsMobileAdd returned without throwing.
            Lib_SW_Results.SWJustBeforeSave(objSystem, Results.Tables.CONTACTCATEGORIES, swObj, "ADD")
            docID = ResultsCommon.ResultsMobileAdd(objSystem, swObj, Results.Tables.CONTACTCATEGORIES)
            Lib_SW_Results.SWJustAfterSave(objSystem, Results.Tables.CONTACTCATEGORIES, swObj, "ADD")

            strResult = docID.ToString

        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString())
            Throw New Exception("Failed To Add Group.  " & ex.Message)
        End Try

        Return strResult

    End Function

    ''' <summary>
    ''' Writes a row with hand-built SQL: categoryID above zero updates that row, while zero or a
    ''' negative value inserts a new one. Empty dates are left out of the statement, so an update
    ''' keeps their stored values and an insert leaves those columns to the table. The result comes
    ''' back as the text "True".
    ''' </summary>
    <WebMethod(), ScriptMethod(ResponseFormat:=ResponseFormat.Json)>
    Public Shared Function SaveGroup(ByVal userString As String, ByVal contactID As Integer, ByVal categoryID As Integer, ByVal categoryCode As String, ByVal effective As String, ByVal expire As String, ByVal remarks As String) As String

        Dim objSystem As New CommonSystem.clsSystem
        Dim strError As String = String.Empty
        Dim success As String

        Dim addedBy As String
        Dim addedOn As String

        If Not (ResultsCommon.SetSysMobile(userString, objSystem, strError)) Or Not (objSystem.objSecurity IsNot Nothing) Then
            Throw New UnauthorizedAccessException(strError)
        End If

        ' The current user ID is quote-escaped once and serves as both AddedBy and UpdatedBy.
        ' addedOn is the server clock formatted by Now.ToString under the current culture.
        addedBy = SqlQuote(objSystem.objSecurity.ProperUserID)
        addedOn = Now.ToString

        Try

            Dim SqlCmd As String

            ' After SqlQuote a missing argument is still Nothing. In VB, Nothing = "" is True, so
            ' an absent date is treated the same as an empty one in the branches below.
            categoryCode = SqlQuote(categoryCode)
            effective = SqlQuote(effective)
            expire = SqlQuote(expire)
            remarks = SqlQuote(remarks)

            If categoryID > 0 Then
                'Updating existing item
                If Not effective = "" Then
                    If Not expire = "" Then
                        ' Both dates are present, so all editable columns are set. Each branch
                        ' differs only by which date assignments it omits.
                        SqlCmd = "UPDATE Results_ContactCategories SET " & _
                        " ContactID = '" & contactID.ToString & _
                        "', CategoryCode = '" & categoryCode & _
                        "', EffectiveDate = '" & effective & _
                        "', ExpirationDate = '" & expire & _
                        "', remarks = '" & remarks & _
                        "', UpdatedBy = '" & addedBy & _
                        "', UpdatedOn = '" & addedOn & _
                        "' WHERE CategoryID = " & categoryID
                    Else

                        SqlCmd = "UPDATE Results_ContactCategories SET " & _
                        " ContactID = '" & contactID.ToString & _
                        "', CategoryCode = '" & categoryCode & _
                        "', EffectiveDate = '" & effective & _
                        "', remarks = '" & remarks & _
                        "', UpdatedBy = '" & addedBy & _
                        "', UpdatedOn = '" & addedOn & _
                        "' WHERE CategoryID = " & categoryID
                    End If
                Else
                    If Not expire = "" Then
                        SqlCmd = "UPDATE Results_ContactCategories SET " & _
                        " ContactID = '" & contactID.ToString & _
                        "', CategoryCode = '" & categoryCode & _
                        "', ExpirationDate = '" & expire & _
                        "', remarks = '" & remarks & _
                        "', UpdatedBy = '" & addedBy & _
                        "', UpdatedOn = '" & addedOn & _
                        "' WHERE CategoryID = " & categoryID
                    Else

                        SqlCmd = "UPDATE Results_ContactCategories SET " & _
                            " ContactID = '" & contactID.ToString & _
                            "', CategoryCode = '" & categoryCode & _
                            "', remarks = '" & remarks & _
                            "', UpdatedBy = '" & addedBy & _
                            "', UpdatedOn = '" & addedOn & _
                            "' WHERE CategoryID = " & categoryID
                    End If
                End If


            Else
                'Ajoute new Item
                If Not effective = "" Then
                    If Not expire = "" Then
                        ' A new row gets the same user and timestamp in both the Added and Updated
                        ' columns.
                        SqlCmd = "Insert Into Results_ContactCategories (ContactID, CategoryCode, EffectiveDate, ExpirationDate, Remarks, AddedBy, AddedOn, UpdatedBy, UpdatedOn) VALUES ('" & contactID.ToString & "','" & categoryCode & "','" & effective & "','" & expire & "','" & remarks & "','" & addedBy & "','" & addedOn & "','" & addedBy & "','" & addedOn & "')"
                    Else
                        SqlCmd = "Insert Into Results_ContactCategories (ContactID, CategoryCode, EffectiveDate, Remarks, AddedBy, AddedOn, UpdatedBy, UpdatedOn) VALUES ('" & contactID.ToString & "','" & categoryCode & "','" & effective & "','" & remarks & "','" & addedBy & "','" & addedOn & "','" & addedBy & "','" & addedOn & "')"
                    End If
                Else
                    If Not expire = "" Then
                        SqlCmd = "Insert Into Results_ContactCategories (ContactID, CategoryCode, ExpirationDate, Remarks, AddedBy, AddedOn, UpdatedBy, UpdatedOn) VALUES ('" & contactID.ToString & "','" & categoryCode & "','" & expire & "','" & remarks & "','" & addedBy & "','" & addedOn & "','" & addedBy & "','" & addedOn & "')"
                    Else
                        SqlCmd = "Insert Into Results_ContactCategories (ContactID, CategoryCode, Remarks, AddedBy, AddedOn, UpdatedBy, UpdatedOn) VALUES ('" & contactID.ToString & "','" & categoryCode & "','" & remarks & "','" & addedBy & "','" & addedOn & "','" & addedBy & "','" & addedOn & "')"
                    End If
                End If

            End If

            'Run the Actual Update
            objSystem.objCommonDB.ExecuteSQL(SqlCmd)

            ' success is declared as String, so the Boolean True is stored and returned as the
            ' text "True".
            success = True

            Return success

        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString())
            Throw New Exception("Failed to Save Group.  " & ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Doubles every apostrophe so a value can sit inside a single-quoted SQL literal: "it's"
    ''' becomes "it''s". Nothing is passed back unchanged.
    ''' </summary>
    Private Shared Function SqlQuote(ByVal value As String) As String
        If value Is Nothing Then
            Return value
        End If
        Return value.Replace("'", "''")
    End Function

End Class
