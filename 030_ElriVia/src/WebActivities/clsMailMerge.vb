' Backs the mail-merge letter pages: it lists, searches, reads, creates, updates and deletes rows
' of the SWLetters table and gathers e-mail addresses for a linked record. Query methods build SQL
' strings by concatenation, escaping text through SqlText and numbers through SqlNumber, and run
' them through Sys.objCommonDB, reading results with an Arrayset that each method opens and closes
' itself. Page state such as search criteria, paging, sort and the parent record lives in the web
' session behind the public properties, so values set on one request are read back on the next.
' LoadData appends the session-held DocsWhereClause to its query, the kind of fragment
' FormatWhereClause builds. New letters get their ID from SaveProperties, which serializes its
' max-plus-one step with a shared lock.
Option Explicit On 

Imports CommonDBLayer
Imports CommonSystem
Imports Results.Util
Namespace WebActivities
    ''' <summary>
    ''' Holds no per-instance fields; every property reads or writes the web session, so separate
    ''' instances used in the same session see the same values.
    ''' </summary>
    Public Class clsMailMerge
        Inherits WebActivities

#Region " Local Variables "
        ''' <summary>
        ''' Shared, so one lock object serves every instance in the process; SaveProperties holds it
        ''' while it picks and inserts a new LetterID, so two saves in this process cannot pick the
        ''' same number.
        ''' </summary>
        Private Shared ReadOnly SaveLock As New Object
#End Region

#Region " Public Methods "
        ''' <summary>
        ''' Returns the letters linked to one table number as a DataTable of strings, one row per
        ''' SWLetters row, in the order the database returns them. m_strFlags adds the DPSCode
        ''' column to the query only when it contains the uppercase text DPS, because InStr here
        ''' uses a binary compare.
        ''' </summary>
        Public Function LoadData(ByVal m_lngSWLetterTableNumber As Integer, _
                        ByVal m_strFlags As String) As DataTable
            Dim rsTemp As Arrayset
            Dim dtTemp As DataTable

            'These declarations matter. They are used in the RowFilters set by the code
            '  behind primary sort/filter behavior.
            dtTemp = New DataTable
            ' The column order here must match the order of values in itemArray below, because
            ' Rows.Add fills columns by position.
            dtTemp.Columns.Add("LetterID")
            dtTemp.Columns.Add("Web")
            dtTemp.Columns.Add("Win")
            dtTemp.Columns.Add("LetterName")
            dtTemp.Columns.Add("LastModifiedDate")
            dtTemp.Columns.Add("DPSCode")
            dtTemp.Columns.Add("Owner")
            dtTemp.Columns.Add("Private")
            dtTemp.Columns.Add("CreatedDate")
            dtTemp.Columns.Add("LetterFileName")
            dtTemp.Columns.Add("Template")


            Dim mstrSQL As String = ""
            Dim mstrSQL2 As String = ""
            Dim mstrSQL3 As String = ""
            Dim mstrDPSCodeDesc As String = ""
            Dim mstrWINO As String = ""
            Dim mlngDocLen As Integer = 0

            rsTemp = New Arrayset
            mstrSQL = "SELECT LetterID, LetterName, LetterFileName, CreatedDate, LastModifiedDate, Owner, Private, Template,"
            ' Web holds the length of the stored Document; on the SQL database type the column is
            ' cast to varchar first so LEN can take it, while other types call LEN directly. An
            ' empty Document gives 0.
            mstrSQL = mstrSQL & IIf(Sys.DBType = clsSystem.DBTypeType.dbSQL, " LEN(Cast(Document as varchar)) As Web", " LEN(Document) As Web")
            If InStr(m_strFlags, "DPS", CompareMethod.Binary) > 0 Then mstrSQL = mstrSQL & ", DPSCode"
            ' The table number is concatenated as an Integer, so it needs no quoting; the trailing
            ' space lets DocsWhereClause follow directly, which means that clause must be empty or
            ' continue the condition, for example by starting with AND as each piece from
            ' FormatWhereClause does.
            mstrSQL = mstrSQL & " FROM SWLetters WHERE Tab_LinkID = " & m_lngSWLetterTableNumber & " "
            mstrSQL = mstrSQL & DocsWhereClause
            ' When the query fails or returns no rows, the table still comes back with its columns
            ' and no rows.
            If Sys.objCommonDB.OpenArraySet(mstrSQL, rsTemp) Then
                If Not rsTemp.IsEmptySet Then
                    Do While Not rsTemp.EOF
                        ' The DPSCode value is read through CC; the column is only in the query
                        ' when the DPS flag is set.
                        mstrDPSCodeDesc = CC(rsTemp.DefField("DPSCode").Value)
                        ' The Win column is filled with the length of LetterFileName, not with a
                        ' database value; SaveProperties stores an empty file name, so letters
                        ' created there show 0.
                        mlngDocLen = rsTemp.DefField("LetterFileName").Value.Length
                        Dim itemArray() As String = {CStr(rsTemp.DefField("LetterID").Value), CStr(rsTemp.DefField("Web").Value), CStr(mlngDocLen), CStr(rsTemp.DefField("LetterName").Value), CStr(rsTemp.DefField("LastModifiedDate").Value), mstrDPSCodeDesc, CStr(rsTemp.DefField("Owner").Value), CStr(rsTemp.DefField("Private").Value), CStr(rsTemp.DefField("CreatedDate").Value), CStr(rsTemp.DefField("LetterFileName").Value), CStr(rsTemp.DefField("Template").Value)}
                        dtTemp.Rows.Add(itemArray)
                        rsTemp.MoveNext()
                    Loop
                End If
            End If
            LoadData = dtTemp
            rsTemp.CloseArraySet()
            dtTemp.Dispose()
        End Function

        ''' <summary>
        ''' Builds extra conditions for letter queries. Template 0 adds nothing, 1 keeps templates
        ''' only and 2 keeps non-templates; any other value also adds nothing. Access gets True or
        ''' False literals, other database types 1 or 0. Example: Template 2 on SQL with WebOnly
        ''' False and no override gives ' AND SWLetters.Template = 0 ' followed by the
        ''' private-or-own condition for the current user.
        ''' </summary>
        Public Function FormatWhereClause(ByVal Template As Integer, ByVal WebOnly As Boolean) As String
            Dim mstrWhere As String = ""

            Select Case Template
                Case 0
                    'Nothing to do, we want both
                Case 1
                    mstrWhere = " AND SWLetters.Template = " & IIf(Sys.DBType = clsSystem.DBTypeType.dbAccess, "True", "1") & " "
                Case 2
                    mstrWhere = " AND SWLetters.Template = " & IIf(Sys.DBType = clsSystem.DBTypeType.dbAccess, "False", "0") & " "
            End Select
            If WebOnly Then
                ' WebOnly keeps only letters whose Document has some text, using the same LEN
                ' expression as the Web column in LoadData.
                mstrWhere = mstrWhere & " AND " & IIf(Sys.DBType = clsSystem.DBTypeType.dbSQL, "LEN(Cast(Document as varchar)) > 0 ", "LEN(Document) > 0") & " "
            End If
            ' Unless the user's security overrides the private flag, private letters are hidden
            ' except those the current user owns; the UserID goes through SqlText because it sits
            ' inside quotes.
            If Not Sys.objSecurity.OverridePrivateFlag Then
                mstrWhere = mstrWhere & " AND (Private = " & IIf(Sys.DBType = clsSystem.DBTypeType.dbAccess, "False", "0") & " OR Owner = '" & SqlText(Sys.objSecurity.UserID) & "') "
            End If
            Return mstrWhere
        End Function

        ''' <summary>
        ''' Copies the given search values into the session-held search properties and returns True
        ''' if at least one differed from what was stored, so the caller can tell whether the
        ''' criteria changed. Example: a second call with the same seven values returns False,
        ''' because every value now matches what the first call stored.
        ''' </summary>
        Public Function SearchForRecord(ByVal LetterName As String, _
                                        ByVal Owner As String, _
                                        ByVal Created As String, _
                                        ByVal DocType As String, _
                                        ByVal Modified As String, _
                                        ByVal Template As Integer, _
                                        ByVal PrivateRec As Integer) As Boolean
            Dim nChange As Integer = 0

            ' Each comparison stands alone so that every changed value is stored, not just the
            ' first; nChange only needs to end up non-zero.
            If txtbSrchLetterName <> LetterName Then
                txtbSrchLetterName = LetterName
                nChange = nChange + 1
            End If
            If ddlSrchPrivate <> PrivateRec Then
                ddlSrchPrivate = PrivateRec
                nChange = nChange + 1
            End If
            If ddlSrchTemplate <> Template Then
                ddlSrchTemplate = Template
                nChange = nChange + 1
            End If
            If txtbSrchOwner <> Owner Then
                txtbSrchOwner = Owner
                nChange = nChange + 1
            End If
            If txtbSrchCreatedDate <> Created Then
                txtbSrchCreatedDate = Created
                nChange = nChange + 1
            End If
            If txtbSrchLastModifiedDate <> Modified Then
                txtbSrchLastModifiedDate = Modified
                nChange = nChange + 1
            End If
            If txtbSrchDPSCode <> DocType Then
                txtbSrchDPSCode = DocType
                nChange = nChange + 1
            End If
            If nChange > 0 Then Return True Else Return False

        End Function

        ''' <summary>
        ''' Deletes one letter by ID and returns what ExecuteSQL reports. SqlNumber turns the ID
        ''' into a number, so a non-numeric ID becomes 0.
        ''' </summary>
        Friend Function DeleteDocument(ByVal LetterID As String) As Boolean
            Dim mstrSQL As String

            mstrSQL = "DELETE FROM SWLetters WHERE LetterID = " & SqlNumber(LetterID)
            Return Sys.objCommonDB.ExecuteSQL(mstrSQL)

        End Function

        ''' <summary>
        ''' Reads the Flags column from the first row of RefProperties through the reference
        ''' database connection and returns it uppercased, or an empty string when the query fails
        ''' or no row exists. The uppercase form matches the case-sensitive DPS test in LoadData.
        ''' </summary>
        Friend Function GetFlags() As String
            Dim mstrFlags As String = ""
            Dim mstrSQL As String = ""
            Dim rsTemp As Arrayset


            rsTemp = New Arrayset
            mstrSQL = "SELECT Flags, RedForRequired FROM RefProperties"
            If Sys.objRefCommonDB.OpenArraySet(mstrSQL, rsTemp) Then
                If Not rsTemp.IsEmptySet Then
                    mstrFlags = UCase(CC(rsTemp.DefField("Flags").Value))
                End If
            End If
            rsTemp.CloseArraySet()
            Return mstrFlags

        End Function

        ''' <summary>
        ''' Returns the LetterName of one letter, or an empty string when the query fails or the ID
        ''' matches no row.
        ''' </summary>
        Friend Function GetDocumentName(ByVal LetterID As String) As String
            Dim mstrSQL As String = ""
            Dim rsTemp As Arrayset

            rsTemp = New Arrayset
            mstrSQL = "SELECT LetterName FROM SWLetters WHERE LetterID = " & SqlNumber(LetterID)
            If Sys.objCommonDB.OpenArraySet(mstrSQL, rsTemp) AndAlso _
                        Not rsTemp.IsEmptySet Then
                GetDocumentName = CStr(rsTemp.DefField("LetterName").Value)
            Else
                GetDocumentName = ""
            End If
            rsTemp.CloseArraySet()

        End Function

        ''' <summary>
        ''' Returns the stored Document text of one letter, the same column UpdateHTMLDOC writes, or
        ''' an empty string when nothing is found.
        ''' </summary>
        Friend Function GetDocumentText(ByVal LetterID As String) As String
            Dim mstrSQL As String = ""
            Dim rsTemp As Arrayset

            rsTemp = New Arrayset
            mstrSQL = "SELECT Document FROM SWLetters WHERE LetterID = " & SqlNumber(LetterID)
            If Sys.objCommonDB.OpenArraySet(mstrSQL, rsTemp) AndAlso _
                        Not rsTemp.IsEmptySet Then
                GetDocumentText = CStr(rsTemp.DefField("Document").Value)
            Else
                GetDocumentText = ""
            End If
            rsTemp.CloseArraySet()

        End Function

        ''' <summary>
        ''' Collects e-mail addresses tied to one record as rows holding the address and a display
        ''' string. TableNumber passes through ConvertToWeb and the result picks the joins: 64
        ''' starts from Results_Contacts by RowID, 65 from Results_ContactAssociates by AssociateID,
        ''' 57 from Results_Activities by ActivityID and 61 from Results_Payments by PaymentID. A
        ''' non-numeric TableNumber makes CInt throw.
        ''' </summary>
        Friend Function GetEmailAddresses(ByVal TableNumber As String, ByVal SysRowId As Integer) As DataTable

            Dim strSQL As String = ""
            Dim rsTemp As New Arrayset
            Dim dt As New DataTable
            Dim WINO As Integer = 0

            dt.Columns.Add("Email")
            dt.Columns.Add("Origin")

            Dim UserID As String = GetAssignedTo(ConvertToWeb(CInt(TableNumber)), SysRowId)
            Select Case ConvertToWeb(CInt(TableNumber))
                Case 64
                    ' Each branch joins two SELECTs with UNION, so a row with the same address and
                    ' origin appears once; the same address can still appear twice under different
                    ' origins.
                    strSQL = "SELECT Email, 'Contact:' As Origin FROM Results_Contacts WHERE RowID = " & SysRowId
                    strSQL = strSQL & " UNION SELECT Results_ContactAssociates.Email, 'Associate:' AS Origin FROM Results_Contacts INNER JOIN Results_ContactAssociates ON Results_Contacts.ContactID = Results_ContactAssociates.ContactID  WHERE Results_Contacts.RowID = " & SysRowId
                Case 65
                    strSQL = "SELECT Email, 'Associate:' As Origin FROM Results_ContactAssociates WHERE AssociateID = " & SysRowId
                    strSQL = strSQL & " UNION SELECT Results_Contacts.Email, 'Contact:' As Origin FROM Results_Contacts INNER JOIN Results_ContactAssociates ON Results_Contacts.ContactID = Results_ContactAssociates.ContactID  WHERE AssociateID = " & SysRowId
                Case 57
                    strSQL = "SELECT Email, 'Associate:' As Origin FROM Results_ContactAssociates INNER JOIN Results_Activities ON Results_ContactAssociates.AssociateID = Results_Activities.AssociateID WHERE ActivityID = " & SysRowId
                    strSQL = strSQL & " UNION SELECT Email, 'Contact:' As Origin FROM Results_Contacts INNER JOIN Results_Activities ON Results_Contacts.ContactID = Results_Activities.ContactID WHERE ActivityID = " & SysRowId
                Case 61
                    strSQL = "SELECT Email, 'Contact:' As Origin FROM Results_Contacts INNER JOIN Results_Payments ON Results_Contacts.ContactID = Results_Payments.ContactID WHERE PaymentID = " & SysRowId
                    strSQL = strSQL & " UNION SELECT Email, 'Associate:' As Origin FROM Results_ContactAssociates INNER JOIN Results_Payments ON Results_Payments.ContactID = Results_ContactAssociates.ContactID WHERE PaymentID = " & SysRowId
            End Select
            ' The assigned-user SELECT is always added, with UNION only when a branch above
            ' produced SQL; for an unmatched table number the query is just this one SELECT.
            strSQL = strSQL & IIf(strSQL.Length > 0, " UNION", "") & " SELECT EmailAddress As Email, 'Assigned:' As Origin FROM SecUsers WHERE UserID = '" & SqlText(UserID) & "'"
            ' Sorting by the origin text puts rows in the order Assigned:, Associate:, Contact:.
            strSQL = strSQL & " ORDER By Origin"

            If Sys.objCommonDB.OpenArraySet(strSQL, rsTemp) AndAlso Not rsTemp.IsEmptySet Then

                Do While Not rsTemp.EOF
                    ' Addresses that CC turns into an empty string are skipped and not counted, so
                    ' WINO counts only rows actually added.
                    If CC(rsTemp.DefField("Email").Value).Length > 0 Then
                        Dim item(1) As String
                        item(0) = rsTemp.DefField("Email").Value
                        ' The second column is the text shown to the user: origin, two spaces,
                        ' then the address, so an address X from a contact reads 'Contact:  X'.
                        item(1) = rsTemp.DefField("Origin").Value & "  " & rsTemp.DefField("Email").Value
                        dt.Rows.Add(item)
                        WINO = WINO + 1
                    End If
                    rsTemp.MoveNext()
                Loop
            End If
            ' When no usable address was found, one placeholder row with Email 'None' and a hint
            ' message is returned instead of an empty table, so the caller always gets at least
            ' one row.
            If WINO = 0 Then
                Dim item(1) As String
                item(0) = "None"
                item(1) = "Configure an e-mail address for the linked contact, linked associate, or assigned user."
                dt.Rows.Add(item)
            End If
            GetEmailAddresses = dt
            rsTemp.CloseArraySet()
            dt.Dispose()
        End Function

        ''' <summary>
        ''' Looks up the AssignedTo user of the record behind a table number, using the same table
        ''' and key pairs as GetEmailAddresses; associates and payments take it from their linked
        ''' contact. Returns an empty string when no row is found.
        ''' </summary>
        Private Function GetAssignedTo(TableNumber As String, SysRowId As Integer) As String
            Dim AssignedTo As String = ""
            Dim mstrSQL As String = ""
            Dim rsTemp As New Arrayset

            Select Case TableNumber
                Case 57
                    mstrSQL = "SELECT AssignedTo FROM Results_Activities WHERE ActivityID = " & SysRowId
                Case 64
                    mstrSQL = "SELECT AssignedTo FROM Results_Contacts WHERE RowID = " & SysRowId
                Case 65
                    mstrSQL = "SELECT AssignedTo FROM Results_Contacts INNER JOIN Results_ContactAssociates ON Results_Contacts.ContactID = Results_ContactAssociates.ContactID WHERE AssociateID = " & SysRowId
                Case 61
                    mstrSQL = "SELECT AssignedTo FROM Results_Contacts INNER JOIN Results_Payments ON Results_Contacts.ContactID = Results_Payments.ContactID WHERE PaymentID = " & SysRowId
            End Select
            If Sys.objCommonDB.OpenArraySet(mstrSQL, rsTemp) AndAlso Not rsTemp.IsEmptySet Then
                AssignedTo = rsTemp.DefField("AssignedTo").Value
            End If
            rsTemp.CloseArraySet()
            Return AssignedTo
        End Function

        ''' <summary>
        ''' Returns a one-row table of one letter's properties, or a table with no rows when the ID
        ''' matches nothing. The LEFT OUTER JOIN to SecUsers keeps the letter even when its Owner
        ''' has no user row; RowID, which comes from SecUsers, then has no user value.
        ''' </summary>
        Friend Function GetDocProperties(ByVal LetterID As String) As DataTable
            Dim mstrSQL As String = ""
            Dim rsTemp As Arrayset
            Dim dt As New DataTable

            dt.Columns.Add("LetterName")
            dt.Columns.Add("DPSCode")
            dt.Columns.Add("Owner")
            dt.Columns.Add("Private")
            dt.Columns.Add("CreatedDate")
            dt.Columns.Add("LetterFileName")
            dt.Columns.Add("Template")
            dt.Columns.Add("RowID")

            rsTemp = New Arrayset
            mstrSQL = "SELECT LetterName, DPSCode, Owner, RowID, Private, CreatedDate, " &
                      "LetterFileName, Template FROM SWLetters LEFT OUTER JOIN SECUSERS ON SWLetters.Owner = SECUsers.UserID WHERE LetterID = " & SqlNumber(LetterID)

            If Sys.objCommonDB.OpenArraySet(mstrSQL, rsTemp) AndAlso Not rsTemp.IsEmptySet Then
                ' Positions 0 to 7 must follow the column order added above, since Rows.Add fills
                ' by position.
                Dim item(7) As String
                item(0) = rsTemp.DefField("LetterName").Value
                item(1) = rsTemp.DefField("DPSCode").Value
                item(2) = rsTemp.DefField("Owner").Value
                item(3) = rsTemp.DefField("Private").Value
                item(4) = rsTemp.DefField("CreatedDate").Value
                item(5) = rsTemp.DefField("LetterFileName").Value
                item(6) = rsTemp.DefField("Template").Value
                item(7) = rsTemp.DefField("RowID").Value

                dt.Rows.Add(item)
                rsTemp.MoveNext()
            End If
            GetDocProperties = dt
            rsTemp.CloseArraySet()
            dt.Dispose()
        End Function

        ''' <summary>
        ''' Stores new HTML text for a letter and stamps LastModifiedDate with the current time,
        ''' formatted for the current database type by SQLDate.
        ''' </summary>
        Friend Sub UpdateHTMLDOC(ByVal DocText As String, ByVal LetterID As String)
            Dim mstrSQL As String = ""

            mstrSQL = "UPDATE SWLetters SET Document = '" & SqlText(DocText) & "', "
            mstrSQL = mstrSQL & " LastModifiedDate = " & SQLDate(Sys.DBType, Now, Now)
            mstrSQL = mstrSQL & " WHERE LetterID = " & SqlNumber(LetterID)
            Sys.objCommonDB.ExecuteSQL(mstrSQL)

        End Sub

        ''' <summary>
        ''' Inserts a new SWLetters row and returns its LetterID. The ID is the current maximum plus
        ''' one, for example 42 when the highest stored ID is 41; when no row is read it stays 0.
        ''' CreatedOn and ModifiedOn are converted with CDate, so text that cannot be read as a date
        ''' throws.
        ''' </summary>
        Friend Function SaveProperties(ByVal TableNumber As Integer, ByVal DocDesc As String, ByVal CreatedOn As String,
                                       ByVal ModifiedOn As String, ByVal Template As Boolean,
                                       ByVal DocType As String, ByVal PrivateRec As Boolean,
                                       ByVal Owner As String, ByVal SysRowID As String) As Integer
            Dim rsTemp As New Arrayset
            Dim rsSave As New Arrayset
            Dim lngMaxID As Long = 0
            Dim mstrSQL As String = ""

            ' The lock covers reading the maximum, checking the slot and adding the row, so
            ' another save in this process cannot read the same maximum between those steps.
            SyncLock SaveLock
            mstrSQL = "SELECT MAX(LetterID) AS LetterID FROM SWLetters"
            If Sys.objCommonDB.OpenArraySet(mstrSQL, rsTemp) AndAlso Not rsTemp.IsEmptySet Then
                lngMaxID = rsTemp.DefField("LetterID").Value + 1
                rsTemp.CloseArraySet()
            End If
            mstrSQL = "SELECT * FROM SWLetters WHERE LetterID = " & lngMaxID
            Sys.objCommonDB.OpenArraySet(mstrSQL, rsSave)
            ' The row is only added when no letter already has this ID; otherwise nothing is
            ' written, but the ID is still returned.
            If rsSave.IsEmptySet() Then
                rsSave.AddNew()
                rsSave.DefField("LetterID").Value = lngMaxID
                rsSave.DefField("Tab_LinkID").Value = TableNumber
                rsSave.DefField("LetterName").Value = DocDesc
                ' The file name starts empty, which is why the Win column in LoadData shows 0 for
                ' letters created here.
                rsSave.DefField("LetterFileName").Value = ""
                rsSave.DefField("CreatedDate").Value = CDate(CreatedOn)
                rsSave.DefField("LastModifiedDate").Value = CDate(ModifiedOn)
                rsSave.DefField("Template").Value = Template
                rsSave.DefField("DPSCode").Value = DocType
                ' Only non-template letters are tied to a record through SysRow; templates leave
                ' it unset.
                If Not Template Then rsSave.DefField("SysRow").Value = SysRowID
                rsSave.DefField("Private").Value = PrivateRec
                rsSave.DefField("Owner").Value = Owner
                ' Clears the session-held DocText when the new row is written.
                DocText = Nothing
                rsSave.AddToDB()
            End If
            End SyncLock
            SaveProperties = lngMaxID
            rsSave.CloseArraySet()

        End Function


        ''' <summary>
        ''' Rewrites the editable properties of an existing letter and returns the ExecuteSQL
        ''' result. ModifiedOn is written as a quoted text literal, and Template and Private as 1 or
        ''' 0 on every database type; CreatedDate, Tab_LinkID and Document are left as they are.
        ''' </summary>
        Friend Function UpdateProperties(ByVal LetterID As Integer, _
                                         ByVal LetterName As String, _
                                         ByVal ModifiedOn As String, _
                                         ByVal Template As Boolean, _
                                         ByVal DocType As String, _
                                         ByVal PrivateRec As Boolean, _
                                         ByVal Owner As String) As Boolean
            Dim mstrSQL As String = ""

            mstrSQL = "UPDATE SWLetters "
            mstrSQL = mstrSQL & "SET LastModifiedDate = '" & SqlText(ModifiedOn) & "', "
            mstrSQL = mstrSQL & "Template = " & IIf(Template, 1, 0) & ", "
            mstrSQL = mstrSQL & "DPSCode = '" & SqlText(DocType) & "', "
            mstrSQL = mstrSQL & "Private = " & IIf(PrivateRec, 1, 0) & ", "
            mstrSQL = mstrSQL & "Owner = '" & SqlText(Owner) & "', "
            mstrSQL = mstrSQL & "LetterName = '" & SqlText(LetterName) & "' "
            mstrSQL = mstrSQL & "WHERE LetterID = " & NC(LetterID)
            Return Sys.objCommonDB.ExecuteSQL(mstrSQL)

        End Function

        ''' <summary>
        ''' Returns the SecUsers RowID for a user ID, or 0, the Integer default, when no user
        ''' matches or the query fails.
        ''' </summary>
        Public Function GetOwner(ByVal UserID As String) As Integer
            Dim strSql As String = ""
            Dim rsTemp As New Arrayset

            strSql = "SELECT RowID FROM SecUsers WHERE UserID = '" & SqlText(UserID) & "'"
            If Sys.objCommonDB.OpenArraySet(strSql, rsTemp) AndAlso Not rsTemp.IsEmptySet Then
                GetOwner = rsTemp.DefField("RowID").Value
            End If
            rsTemp.CloseArraySet()
        End Function

        ''' <summary>
        ''' Builds a query-string fragment naming the parent record of the letter pages, starting
        ''' with an ampersand so it can be appended to a URL that already has parameters. The first
        ''' non-empty session value wins in the order project, contact, associate, invoice,
        ''' form-only; with ContactID 7 and InvoiceID 9 both set it returns '&amp;ContactID=7'. When
        ''' none is set it returns an empty string.
        ''' </summary>
        Public Function GetParentID(ByVal i_strTable As Integer) As String

            GetParentID = ""

            If CC(LettersProjectCode).Length > 0 Then
                GetParentID = "&ProjectCode=" & LettersProjectCode
            ElseIf CC(LettersContactID).Length > 0 Then
                GetParentID = "&ContactID=" & LettersContactID
            ElseIf CC(LettersAssociateID).Length > 0 Then
                GetParentID = "&AssociateID=" & LettersAssociateID
            ElseIf CC(LettersInvoiceID).Length > 0 Then
                GetParentID = "&InvoiceID=" & LettersInvoiceID
            ElseIf CC(LettersFormOnly).Length > 0 Then
                GetParentID = "&FormOnly=" & LettersFormOnly
            End If
        End Function
#End Region

#Region " SQL Helpers "
        ''' <summary>
        ''' Doubles each single quote so the value can sit inside a quoted SQL literal; it's becomes
        ''' it''s.
        ''' </summary>
        Private Function SqlText(ByVal Value As String) As String
            Return Replace(Value, "'", "''")
        End Function

        ''' <summary>
        ''' Val reads the leading number and ignores the rest, so '12abc' becomes '12' and 'abc' or
        ''' an empty string becomes '0'; the result is numeric text placed without quotes.
        ''' </summary>
        Private Function SqlNumber(ByVal Value As String) As String
            Return CStr(Val(Value))
        End Function
#End Region

#Region " Public Properties "
        ''' <summary>
        ''' Each property below keeps its value in the web session under a key equal to its own
        ''' name, so values persist between requests for the same user; a getter on an unset key
        ''' returns Nothing, which reads as 0 or False for the numeric and Boolean ones.
        ''' </summary>
        Public Property WebOnly As Boolean
            Get
                Return Sys.WebParent.Session("WebOnly")
            End Get
            Set(value As Boolean)
                Sys.WebParent.Session("WebOnly") = value
            End Set

        End Property

        Public Property Template As Integer
            Get
                Return Sys.WebParent.Session("Template")
            End Get
            Set(value As Integer)
                Sys.WebParent.Session("Template") = value
            End Set

        End Property

        Public Property LettersPageSize As Integer
            Get
                Return Sys.WebParent.Session("LettersPageSize")
            End Get
            Set(value As Integer)
                Sys.WebParent.Session("LettersPageSize") = value
            End Set
        End Property

        Public Property LettersCurrentPage As Integer
            Get
                Return Sys.WebParent.Session("LettersCurrentPage")
            End Get
            Set(value As Integer)
                Sys.WebParent.Session("LettersCurrentPage") = value
            End Set
        End Property

        Public Property txtbSrchLetterName As String
            Get
                Return Sys.WebParent.Session("txtbSrchLetterName")
            End Get
            Set(value As String)
                Sys.WebParent.Session("txtbSrchLetterName") = value
            End Set
        End Property

        Public Property ddlSrchTemplate As Integer
            Get
                Return Sys.WebParent.Session("ddlSrchTemplate")
            End Get
            Set(value As Integer)
                Sys.WebParent.Session("ddlSrchTemplate") = value
            End Set
        End Property

        Public Property ddlSrchPrivate As Integer
            Get
                Return Sys.WebParent.Session("ddlSrchPrivate")
            End Get
            Set(value As Integer)
                Sys.WebParent.Session("ddlSrchPrivate") = value
            End Set
        End Property
        Public Property txtbSrchDPSCode As String
            Get
                Return Sys.WebParent.Session("txtbSrchDPSCode")
            End Get
            Set(value As String)
                Sys.WebParent.Session("txtbSrchDPSCode") = value
            End Set
        End Property

        Public Property txtbSrchOwner As String
            Get
                Return Sys.WebParent.Session("txtbSrchOwner")
            End Get
            Set(value As String)
                Sys.WebParent.Session("txtbSrchOwner") = value
            End Set
        End Property

        Public Property txtbSrchLastModifiedDate As String
            Get
                Return Sys.WebParent.Session("txtbSrchLastModifiedDate")
            End Get
            Set(value As String)
                Sys.WebParent.Session("txtbSrchLastModifiedDate") = value
            End Set
        End Property
        Public Property txtbSrchCreatedDate As String
            Get
                Return Sys.WebParent.Session("txtbSrchCreatedDate")
            End Get
            Set(value As String)
                Sys.WebParent.Session("txtbSrchCreatedDate") = value
            End Set
        End Property
        ''' <summary>
        ''' Session copy of a letter's text; SaveProperties clears it when it adds a row.
        ''' </summary>
        Public Property DocText As String
            Get
                Return Sys.WebParent.Session("DocText")
            End Get
            Set(value As String)
                Sys.WebParent.Session("DocText") = value
            End Set
        End Property

        Public Property LettersTableNumber As String
            Get
                Return Sys.WebParent.Session("LettersTableNumber")
            End Get
            Set(value As String)
                Sys.WebParent.Session("LettersTableNumber") = value
            End Set
        End Property
        Public Property LettersSysRowID As String
            Get
                Return Sys.WebParent.Session("LettersSysRowID")
            End Get
            Set(value As String)
                Sys.WebParent.Session("LettersSysRowID") = value
            End Set
        End Property

        Public Property LetterID As String
            Get
                Return Sys.WebParent.Session("LetterID")
            End Get
            Set(value As String)
                Sys.WebParent.Session("LetterID") = value
            End Set
        End Property

        ''' <summary>
        ''' LoadData appends this value right after its WHERE condition, so whatever is stored here
        ''' becomes part of that SQL.
        ''' </summary>
        Public Property DocsWhereClause As String
            Get
                Return Sys.WebParent.Session("DocsWhereClause")
            End Get
            Set(value As String)
                Sys.WebParent.Session("DocsWhereClause") = value
            End Set
        End Property

        Public Property LettersEmailTo As String
            Get
                Return Sys.WebParent.Session("LettersEmailTo")
            End Get
            Set(value As String)
                Sys.WebParent.Session("LettersEmailTo") = value
            End Set
        End Property
        Public Property LettersSortOrder As String
            Get
                Return Sys.WebParent.Session("LettersSortOrder")
            End Get
            Set(value As String)
                Sys.WebParent.Session("LettersSortOrder") = value
            End Set
        End Property

        Public Property LettersSortField As String
            Get
                Return Sys.WebParent.Session("LettersSortField")
            End Get
            Set(value As String)
                Sys.WebParent.Session("LettersSortField") = value
            End Set
        End Property
        Public Property LettersProjectCode As String
            Get
                Return Sys.WebParent.Session("LettersProjectCode")
            End Get
            Set(value As String)
                Sys.WebParent.Session("LettersProjectCode") = value
            End Set
        End Property

        Public Property LettersContactID As String
            Get
                Return Sys.WebParent.Session("LettersContactID")
            End Get
            Set(value As String)
                Sys.WebParent.Session("LettersContactID") = value
            End Set
        End Property
        Public Property LettersAssociateID As String
            Get
                Return Sys.WebParent.Session("LettersAssociateID")
            End Get
            Set(value As String)
                Sys.WebParent.Session("LettersAssociateID") = value
            End Set
        End Property

        Public Property LettersInvoiceID As String
            Get
                Return Sys.WebParent.Session("LettersInvoiceID")
            End Get
            Set(value As String)
                Sys.WebParent.Session("LettersInvoiceID") = value
            End Set
        End Property
        Public Property LettersFormOnly As String
            Get
                Return Sys.WebParent.Session("LettersFormOnly")
            End Get
            Set(value As String)
                Sys.WebParent.Session("LettersFormOnly") = value
            End Set
        End Property

#End Region

        ''' <summary>
        ''' Returns, by name, session keys used by the properties of this class as a Collection of
        ''' strings; each entry matches a property name and its session key.
        ''' </summary>
        Function GetProperties() As Collection
            Dim pcol As New Collection

            pcol.Add("LettersCurrentPage")
            pcol.Add("ddlSrchPrivate")
            pcol.Add("ddlSrchTemplate")
            pcol.Add("DocsWhereClause")
            pcol.Add("DocText")
            pcol.Add("LetterID")
            pcol.Add("LettersEmailTo")
            pcol.Add("LettersPageSize")
            pcol.Add("LettersSortField")
            pcol.Add("LettersSortOrder")
            pcol.Add("LettersSysRowID")
            pcol.Add("LettersTableNumber")
            pcol.Add("txtbSrchCreatedDate")
            pcol.Add("txtbSrchDPSCode")
            pcol.Add("txtbSrchLastModifiedDate")
            pcol.Add("txtbSrchLetterName")
            pcol.Add("txtbSrchOwner")
            pcol.Add("Template")
            pcol.Add("LettersProjectCode")
            pcol.Add("LettersContactID")
            pcol.Add("LettersAssociateID")
            pcol.Add("LettersInvoiceID")
            pcol.Add("LettersFormOnly")

            Return pcol
        End Function

    End Class
End Namespace
