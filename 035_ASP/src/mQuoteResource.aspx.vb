' Offers three script-callable web methods that read, save and delete one row of
' Results_QuoteResources for a mobile client. Each call takes the caller's user string, loads a
' clsSystem through ResultsCommon.SetSysMobile and refuses the call with
' UnauthorizedAccessException before touching data if that fails. Save checks the resource name
' against SECUSERS and parses the dates, gathers every problem into one ArgumentException, then
' builds an UPDATE or INSERT whose column list depends on which dates were supplied. Failures
' inside each method's Try block are written to ErrorLog and rethrown as a plain Exception with a
' fixed prefix.
Imports CommonSystem
Imports CommonDBLayer
Imports System.Web
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Web.Script.Services
Imports System.Data
Imports System.Xml
Imports System.Text

Public Class Mobile_mQuoteResource
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Get Quote Resource Data from database and return to be used
    ''' </summary>
    <WebMethod()> _
    <ScriptMethod(ResponseFormat:=ResponseFormat.Xml)> _
    Public Shared Function GetQuoteResource(ByVal userString As String, ByVal quoteResourceID As Integer) As String
        Dim sys As New clsSystem
        Dim result As String
        Dim returnData As String = String.Empty
        ' This check sits outside the Try, so a failed login reaches the caller as
        ' UnauthorizedAccessException with returnData as its message, not wrapped or logged.
        If Not ResultsCommon.SetSysMobile(userString, sys, returnData) Or sys.objSecurity Is Nothing Then
            Throw New UnauthorizedAccessException(returnData)
        End If

        Try
            Dim strSearch As String = String.Empty
            Dim strSQL As New StringBuilder
            ' Style 101 formats Effective and Expire as mm/dd/yyyy text, and the user ID is
            ' returned under the alias ResourceName.
            strSQL.Append("Select QuoteResourceID, USERID as ResourceName, CONVERT(varchar(10),Effective,101) as Effective, CONVERT(varchar(10),Expire,101) as Expire, Remarks")

            strSQL.Append(" FROM Results_QuoteResources")
            strSQL.Append(" WHERE QuoteResourceID = " & quoteResourceID)

            Dim ds As New DataSet
            ' The rows land in a table named Data, and GetXml serialises the whole DataSet, which
            ' is returned as the XML response.
            If sys.objCommonDB.OpenDataSet(strSQL.ToString, ds, "Data") Then
                strSearch = ds.GetXml
            Else
                ' Thrown inside the Try, so the caller sees "Failed to GetFormData.  No Records -
                ' GetFormData".
                Throw New DataException("No Records - GetFormData")
            End If

            result = strSearch
        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException().ToString(), Nothing)
            Throw New Exception("Failed to GetFormData.  " & ex.Message)
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Save Quote Resource Data
    ''' </summary>
    <WebMethod()> _
    <ScriptMethod(ResponseFormat:=ResponseFormat.Json)> _
    Public Shared Function SaveQuoteResource(ByVal userString As String, ByVal quoteID As Integer, ByVal quoteResourceID As Integer, ByVal resourceName As String, ByVal effective As String, ByVal expire As String, ByVal remarks As String) As String
        Dim sys As New clsSystem
        Dim strTimeStamp As String

        Dim returnData As String = String.Empty

        ' Same login gate as the other methods; nothing is validated or written unless it passes.
        If Not ResultsCommon.SetSysMobile(userString, sys, returnData) Or sys.objSecurity Is Nothing Then
            Throw New UnauthorizedAccessException(returnData)
        End If

        Dim sysError As New StringBuilder

        Dim rs As New Arrayset
        Dim strSQL As String

        'decode the incoming string
        resourceName = HttpUtility.UrlDecode(resourceName).Trim
        ' An empty name skips the lookup and is saved as empty text.
        If Not String.IsNullOrEmpty(resourceName) Then
            'check for errors in the name
            strSQL = "SELECT UserID FROM SECUSERS WHERE UserID = '" & ResultsCommon.sqlEncode(resourceName) & "'"
            ' When the lookup query itself fails, no error is recorded and the decoded name is
            ' kept as typed.
            If sys.objCommonDB.OpenArraySet(strSQL, rs) Then
                If rs.IsEmptySet Then
                    sysError.AppendLine("Invalid Name")
                ElseIf rs.Fields.Count <> 1 Then
                    sysError.AppendLine("Invalid Name")
                Else
                    ' On a match the name is replaced by the UserID value read back from SECUSERS.
                    resourceName = rs.DefField("UserID").Value
                End If
            End If
        End If

        ' Both stay at DateTime.MinValue when their text is empty, which matters for the Expire
        ' comparison below.
        Dim dtEffective As DateTime
        Dim dtExpire As DateTime

        If Not String.IsNullOrEmpty(effective) Then
            If DateTime.TryParse(Trim(effective), dtEffective) Then
            Else
                sysError.AppendLine("Invalid Effective Date and Time")
            End If
        Else
            ' DBNull.Value.ToString gives an empty string, so the IsNullOrEmpty tests further down
            ' drop Effective from the statement instead of writing it.
            effective = System.DBNull.Value.ToString
        End If

        If Not String.IsNullOrEmpty(expire) Then
            If DateTime.TryParse(Trim(expire), dtExpire) Then
                ' With no Effective, dtEffective is MinValue and the compare can never be
                ' negative; e.g. Effective 05/10 and Expire 05/01 gives a negative result and
                ' records an error.
                If Not Utility.IsEmptyDate(dtExpire) AndAlso Date.Compare(dtExpire, dtEffective) < 0 Then
                    sysError.AppendLine("Invalid Expire - it must be greater than Effective")
                End If
            Else
                sysError.AppendLine("Invalid Expire Date and Time")
            End If
        Else
            expire = System.DBNull.Value.ToString
        End If

        ' All name and date errors are reported together, one per line, and nothing is written
        ' when any exist.
        If sysError.Length > 0 Then
            Throw New ArgumentException(sysError.ToString)
        End If

        remarks = HttpUtility.UrlDecode(remarks).Trim
        'build a string containing the who and when for the audit fields 
        Dim who As String = String.Empty
        Dim tenant As String = String.Empty
        Dim workstation As String = String.Empty
        ' Splits the user string into its parts; only who is used, for the AddedBy and UpdatedBy
        ' audit columns.
        SecurityHTML.UnFormatUserString(userString, who, tenant, workstation)
        ' The audit stamp is server local time in the current culture's format, sent as quoted
        ' text.
        strTimeStamp = Now.ToString

        'escape the text values placed in the statements
        resourceName = Replace(resourceName, "'", "''")
        remarks = Replace(remarks, "'", "''")
        who = Replace(who, "'", "''")
        effective = Replace(effective, "'", "''")
        expire = Replace(expire, "'", "''")

        Try
            Dim sql As String
            ' A positive ID updates that row and ignores quoteID; zero or a negative ID inserts a
            ' new row under quoteID.
            If quoteResourceID > 0 Then 'Update
                If Not String.IsNullOrEmpty(effective) Then
                    If Not String.IsNullOrEmpty(expire) Then
                        ' Four variants cover the date cases; a date left empty is left out of
                        ' SET, so its stored value is kept.
                        sql = "UPDATE Results_QuoteResources SET " & _
                                 " UserID = '" & resourceName & "', " & _
                                 "Effective = '" & effective & "', " & _
                                 "Expire = '" & expire & "', " & _
                                 "remarks = '" & remarks & "', " & _
                                  "UpdatedBy = '" & Trim(who) & "', " & _
                                   "UpdatedOn = '" & strTimeStamp & "' " & _
                                    "WHERE QuoteResourceID = " & quoteResourceID
                    Else
                        sql = "UPDATE Results_QuoteResources SET " & _
                               " UserID = '" & resourceName & "', " & _
                               "Effective = '" & effective & "', " & _
                               "remarks = '" & remarks & "', " & _
                                "UpdatedBy = '" & Trim(who) & "', " & _
                                 "UpdatedOn = '" & strTimeStamp & "' " & _
                                  "WHERE QuoteResourceID = " & quoteResourceID
                    End If
                ElseIf Not String.IsNullOrEmpty(expire) Then
                    sql = "UPDATE Results_QuoteResources SET " & _
                          " UserID = '" & resourceName & "', " & _
                          "Expire = '" & expire & "', " & _
                          "remarks = '" & remarks & "', " & _
                           "UpdatedBy = '" & Trim(who) & "', " & _
                            "UpdatedOn = '" & strTimeStamp & "' " & _
                             "WHERE QuoteResourceID = " & quoteResourceID
                Else
                    sql = "UPDATE Results_QuoteResources SET " & _
                                " UserID = '" & resourceName & "', " & _
                                "remarks = '" & remarks & "', " & _
                                 "UpdatedBy = '" & Trim(who) & "', " & _
                                  "UpdatedOn = '" & strTimeStamp & "' " & _
                                   "WHERE QuoteResourceID = " & quoteResourceID
                End If
            Else 'add
                ' On insert an empty date is left out of the column list rather than written as an
                ' empty string.
                If Not String.IsNullOrEmpty(effective) Then
                    If Not String.IsNullOrEmpty((expire)) Then
                        sql = "Insert Into Results_QuoteResources " & _
                                     "(QuoteID, USERID, Effective, Expire, Remarks, AddedBy, AddedOn, UpdatedBy, UpdatedOn) " & _
                                     "VALUES (" & quoteID.ToString & "," & _
                                     "'" & resourceName & "'," & _
                                     "'" & effective & "'," & _
                                     "'" & expire & "'," & _
                                     "'" & remarks & "'," & _
                                     "'" & Trim(who) & "'," & _
                                     "'" & strTimeStamp & "'," & _
                                     "'" & Trim(who) & "'," & _
                                     "'" & strTimeStamp & "')"

                    Else
                        sql = "Insert Into Results_QuoteResources " & _
                               "(QuoteID, USERID, Effective, Remarks, AddedBy, AddedOn, UpdatedBy, UpdatedOn) " & _
                               "VALUES (" & quoteID.ToString & "," & _
                               "'" & resourceName & "'," & _
                               "'" & effective & "'," & _
                               "'" & remarks & "'," & _
                               "'" & Trim(who) & "'," & _
                               "'" & strTimeStamp & "'," & _
                               "'" & Trim(who) & "'," & _
                               "'" & strTimeStamp & "')"
                    End If
                ElseIf Not String.IsNullOrEmpty(expire) Then
                    sql = "Insert Into Results_QuoteResources " & _
                     "(QuoteID, USERID, Expire, Remarks, AddedBy, AddedOn, UpdatedBy, UpdatedOn) " & _
                     "VALUES (" & quoteID.ToString & "," & _
                     "'" & resourceName & "'," & _
                     "'" & expire & "'," & _
                     "'" & remarks & "'," & _
                     "'" & Trim(who) & "'," & _
                     "'" & strTimeStamp & "'," & _
                     "'" & Trim(who) & "'," & _
                     "'" & strTimeStamp & "')"
                Else
                    sql = "Insert Into Results_QuoteResources " & _
                      "(QuoteID, USERID, Remarks, AddedBy, AddedOn, UpdatedBy, UpdatedOn) " & _
                      "VALUES (" & quoteID.ToString & "," & _
                      "'" & resourceName & "'," & _
                      "'" & remarks & "'," & _
                      "'" & Trim(who) & "'," & _
                      "'" & strTimeStamp & "'," & _
                      "'" & Trim(who) & "'," & _
                      "'" & strTimeStamp & "')"
                End If
            End If

            sys.objCommonDB.ExecuteSQL(sql)

            ' The return type is String, so the Boolean True is converted and the caller receives
            ' the text True.
            SaveQuoteResource = True

        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException().ToString(), Nothing)
            ' Covers both the execute and the statement build; the message keeps the original text
            ' after the prefix.
            Throw New Exception("Failed to Save Quote Resource.  " & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Delete Quote Resource
    ''' </summary>
    <WebMethod()> _
    <ScriptMethod(ResponseFormat:=ResponseFormat.Json)> _
    Public Shared Function DeleteQuoteResource(ByVal userString As String, ByVal quoteResourceID As Integer) As String
        Dim sys As New clsSystem
        Dim result As String
        Dim returnData As String = String.Empty

        If Not ResultsCommon.SetSysMobile(userString, sys, returnData) Or sys.objSecurity Is Nothing Then
            Throw New UnauthorizedAccessException(returnData)
        End If

        Try
            Dim Allow As Boolean = True
            ' Allow starts True and the hook can set it False to veto the delete, leaving its
            ' reason in sys.m_strErrors.
            Lib_SW_Results.SWJustBeforeDelete(sys, 136,
                                             "QuoteResourceID", CStr(quoteResourceID), Allow)
            If Allow Then
                Dim sql As String = "DELETE FROM Results_QuoteResources WHERE QuoteResourceID = " & quoteResourceID
                sys.objCommonDB.ExecuteSQL(sql)
                result = "Deleted"  'success
            Else
                ' This is caught by the Catch below, so a veto reaches the caller as a plain
                ' Exception prefixed "Failed To Delete Resource." rather than as
                ' UnauthorizedAccessException.
                Throw New UnauthorizedAccessException(sys.m_strErrors)
            End If

        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException().ToString(), Nothing)
            Throw New Exception("Failed To Delete Resource.  " & ex.Message)

        End Try
        ' "Deleted" is the only value a successful call returns; every other path throws.
        Return result
    End Function
End Class
