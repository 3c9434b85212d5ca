' Reads, filters, creates and updates letter documents kept in the SWLetters table, and finds the
' e-mail addresses linked to a record so a letter can be sent. FormatWhereClause builds an " AND
' ..." filter that callers keep in DocsWhereClause, and LoadData appends it to its own WHERE
' clause when listing letters. SaveProperties inserts a new letter row, and UpdateHTMLDOC and
' UpdateProperties later change its body and fields by LetterID. Per-user state (search boxes,
' paging, sort, parent IDs, the document text) is kept in Sys.WebParent.XSession under short keys.
' That means every instance used in the same session reads and writes the same values.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Imports CrystalDecisions
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports Telerik.Web.UI
Imports CommonSystem
Imports ScreenWizard
Imports CommonDBLayer

''' <summary>
''' Holds no per-instance data of its own apart from the shared lock. Each property reads and writes
''' through XSession, so two instances created during one session report the same search, paging and
''' parent values.
''' </summary>
Public Class clsMailMerge
    Inherits WebActivities
    ''' <summary>
    ''' Shared across all instances in the process. SaveProperties reads MAX(LetterID) and inserts
    ''' MAX+1 while holding it, so two concurrent saves cannot both pick the same next ID.
    ''' </summary>
    Private Shared ReadOnly SaveLock As New Object


    ''' <summary>
    ''' Returns one string row per letter whose Tab_LinkID equals the given table number, narrowed
    ''' further by the stored DocsWhereClause. m_strFlags is searched for "DPS" to decide whether
    ''' the DPSCode column is selected. GetFlags returns an upper-cased string that suits this test.
    ''' </summary>
    Public Function LoadData(ByVal m_lngSWLetterTableNumber As Integer, ByVal m_strFlags As String) As DataTable
        Dim m_rsSWLetters As CommonDBLayer.Arrayset
        Dim m_lngDocSize As Integer
        Dim m_dtTable As New DataTable
        ' Intermediate Table
        m_dtTable.Columns.Add("LetterID")
        m_dtTable.Columns.Add("Web")
        m_dtTable.Columns.Add("Win")
        m_dtTable.Columns.Add("LetterName")
        m_dtTable.Columns.Add("LastModifiedDate")
        m_dtTable.Columns.Add("DPSCode")
        m_dtTable.Columns.Add("Owner")
        m_dtTable.Columns.Add("Private")
        m_dtTable.Columns.Add("CreatedDate")
        m_dtTable.Columns.Add("LetterFileName")
        m_dtTable.Columns.Add("Template")
        Dim m_strProjectName, m_strDPSCode As String
        Dim m_strConcat As String = ""
        m_strProjectName = ""
        Dim m_strTestProject As String = ""
        m_strDPSCode = ""
        Dim m_strSQL As String = ""

        m_lngDocSize = 0
        m_rsSWLetters = New CommonDBLayer.Arrayset

        m_strSQL = "SELECT LetterID, LetterName, LetterFileName, CreatedDate, LastModifiedDate, Owner, Private, Template,"
        ' The SQL Server branch casts Document to varchar before LEN. A CAST to varchar with no
        ' length keeps at most 30 characters, so on SQL Server this column is capped at 30: a
        ' 5000-character document reports 30.
        m_strSQL = m_strSQL & IIf(Sys.DBType = clsSystem.DBTypeType.DBSqlServer, " LEN(Cast(Document as varchar)) As Web", " LEN(Document) As Web")
        ' InStr returns 0 when "DPS" is absent. The default comparison is case-sensitive, so "dps"
        ' would not match, while GetFlags' upper-cased result does.
        If InStr(m_strFlags, "DPS") > 0 Then
            m_strSQL = m_strSQL & ", DPSCode"
        End If
        m_strSQL = m_strSQL & " FROM SWLetters WHERE Tab_LinkID = " & _
             m_lngSWLetterTableNumber & " "
        ' The fragment starts with " AND" when it comes from FormatWhereClause, so it follows the
        ' Tab_LinkID test directly. An empty fragment leaves the query unchanged.
        m_strSQL = m_strSQL & DocsWhereClause
        If Sys.objCommonDB.OpenArraySet(m_strSQL, m_rsSWLetters) Then
            If m_rsSWLetters.IsEmptySet = False Then

                Do While Not m_rsSWLetters.EOF

                    ' Read on every row whether or not the DPSCode column was added to the SELECT.
                    m_strDPSCode = CC(m_rsSWLetters.DefField("DPSCode").Value)
                    ' The Win column gets the character length of LetterFileName, not the size of
                    ' the document. "report.docx" gives 11.
                    m_lngDocSize = m_rsSWLetters.DefField("LetterFileName").Value.Length

                    ' Positions map to LetterID, Web, Win, LetterName, LastModifiedDate, DPSCode,
                    ' Owner, Private, CreatedDate, LetterFileName, Template.
                    m_dtTable.Rows.Add(New String() {m_rsSWLetters.DefField("LetterID").Value, _
                    m_rsSWLetters.DefField("Web").Value, m_lngDocSize, m_rsSWLetters.DefField("LetterName").Value, _
                    m_rsSWLetters.DefField("LastModifiedDate").Value, m_strDPSCode, _
                    m_rsSWLetters.DefField("Owner").Value, m_rsSWLetters.DefField("Private").Value, _
                    m_rsSWLetters.DefField("CreatedDate").Value, m_rsSWLetters.DefField("LetterFileName").Value, _
                    m_rsSWLetters.DefField("Template").Value})
                    m_rsSWLetters.MoveNext()
                Loop
            End If

        End If

        ' Return values
        LoadData = m_dtTable
        ' Dispose objects
        m_rsSWLetters.CloseArraySet()
        m_dtTable.Dispose()
    End Function


    ''' <summary>
    ''' Builds a filter fragment in which every condition begins with " AND ", so it must follow an
    ''' existing WHERE condition. Template 1 keeps only templates and 2 keeps only documents; 0 or
    ''' any other value adds no type test. With Template 1, WebOnly False and the private override
    ''' off for user u1, the result is " AND SWLetters.Template = 1  AND (Private = 0 OR Owner =
    ''' 'u1') ".
    ''' </summary>
    Public Function FormatWhereClause(ByVal Template As Integer, ByVal WebOnly As Boolean) As String

        FormatWhereClause = ""

        'Format for SW Letters Type
        Select Case Template
            Case 0
            Case 1 ' Template
                ' The IIf condition is the constant False, so the numeric literal "1" is always
                ' chosen; case 2 likewise always yields "0".
                FormatWhereClause = " AND SWLetters.Template = " & IIf(False, "True", "1") & " "
            Case 2 ' Document
                FormatWhereClause = " AND SWLetters.Template = " & IIf(False, "False", "0") & " "
        End Select

        'Web only
        If WebOnly Then
            ' Keeps only rows whose Document has some length, using the same per-database LEN form
            ' as LoadData.
            FormatWhereClause = FormatWhereClause & " AND " & IIf(Sys.DBType = clsSystem.DBTypeType.DBSqlServer, "LEN(Cast(Document as varchar)) > 0 ", "LEN(Document) > 0") & " "
        End If

        'Private
        If Sys.objSecurity.OverridePrivateFlag = False Then
            ' Unless the security object overrides the private flag, private letters are hidden
            ' except those whose Owner is the current UserID.
            FormatWhereClause = FormatWhereClause & " AND (Private = " & IIf(False, "False", "0") & " OR Owner = '" & Sys.objSecurity.UserID & "') "

        End If

        ' Return the where clause
        Return FormatWhereClause

    End Function

    ''' <summary>
    ''' Writes each search criterion into its session property and counts how many differed from the
    ''' stored value. It returns True when at least one changed, so callers can tell whether the
    ''' criteria are new. Example: the stored letter name is "" and LetterName is "Invoice", and
    ''' every other value matches. That gives a count of 1, so the result is True; an identical
    ''' second call returns False.
    ''' </summary>
    Public Function SearchForRecord(ByVal LetterName As String, ByVal Owner As String, _
    ByVal Created As String, ByVal DocType As String, ByVal Modified As String, _
    ByVal Template As Integer, ByVal PrivateRec As Integer) As Boolean
        ' Only tested for being above zero, so the exact count never reaches the caller.
        Dim m_lngSearchFields As Integer
        m_lngSearchFields = 0
        If Not txtbSrchLetterName = LetterName Then
            txtbSrchLetterName = LetterName
            m_lngSearchFields += 1
        End If
        ' These compare Integers. An unset Integer session value reads back as 0, so passing 0 on
        ' a first call counts as unchanged.
        If Not ddlSrchPrivate = PrivateRec Then
            ddlSrchPrivate = PrivateRec
            m_lngSearchFields += 1
        End If
        If Not ddlSrchTemplate = Template Then
            ddlSrchTemplate = Template
            m_lngSearchFields += 1
        End If
        If Not txtbSrchOwner = Owner Then
            txtbSrchOwner = Owner
            m_lngSearchFields += 1
        End If
        If Not txtbSrchCreatedDate = Created Then
            txtbSrchCreatedDate = Created
            m_lngSearchFields += 1
        End If
        If Not txtbSrchLastModifiedDate = Modified Then
            txtbSrchLastModifiedDate = Modified
            m_lngSearchFields += 1
        End If
        ' The DocType argument is matched against the DPSCode search slot.
        If Not txtbSrchDPSCode = DocType Then
            txtbSrchDPSCode = DocType
            m_lngSearchFields += 1
        End If
        If m_lngSearchFields > 0 Then
            SearchForRecord = True
        Else
            SearchForRecord = False
        End If

    End Function
    ''' <summary>
    ''' Val turns the ID string into a number: "12" gives 12, "12abc" gives 12, and "abc" gives 0.
    ''' The return value is whatever ExecuteSQL reports.
    ''' </summary>
    Public Function DeleteDocument(ByVal LetterID As String) As Boolean
        Dim m_strSQL As String

        m_strSQL = "DELETE FROM SWLetters WHERE LetterID = " & Val(LetterID)
        DeleteDocument = Sys.objCommonDB.ExecuteSQL(m_strSQL)

    End Function
    ''' <summary>
    ''' Reads Flags from the first RefProperties row through the reference database connection,
    ''' objRefCommonDB, not objCommonDB. It returns the value upper-cased, or an empty string when
    ''' the query fails or finds no rows.
    ''' </summary>
    Public Function GetFlags() As String
        Dim m_rsSecRedPro As CommonDBLayer.Arrayset
        Dim m_strSecRed As String = ""
        Dim m_strSQL As String = ""

        m_rsSecRedPro = New CommonDBLayer.Arrayset
        ' Get Section Required Flags
        m_strSQL = "SELECT Flags, RedForRequired FROM RefProperties"
        If Sys.objRefCommonDB.OpenArraySet(m_strSQL, m_rsSecRedPro) Then
            If m_rsSecRedPro.IsEmptySet = False Then
                m_strSecRed = UCase(CC(m_rsSecRedPro.DefField("Flags").Value()))
            End If
        End If
        m_rsSecRedPro.CloseArraySet()
        Return m_strSecRed
    End Function

    ''' <summary>
    ''' Returns the letter's name, or an empty string when the open fails or no row has that
    ''' LetterID.
    ''' </summary>
    Public Function GetDocumentName(ByVal LetterID As String) As String
        Dim m_strSQL As String = ""
        Dim m_rsProjects As New CommonDBLayer.Arrayset

        m_strSQL = "SELECT LetterName FROM SWLetters WHERE LetterID = " & Val(LetterID)
        If Sys.objCommonDB.OpenArraySet(m_strSQL, m_rsProjects) AndAlso m_rsProjects.IsEmptySet = False Then
            GetDocumentName = m_rsProjects.DefField("LetterName").Value

        Else
            GetDocumentName = ""
        End If
        m_rsProjects.CloseArraySet()
    End Function

    ''' <summary>
    ''' Returns the stored Document body that UpdateHTMLDOC writes, or an empty string when no row
    ''' matches.
    ''' </summary>
    Public Function GetDocumentText(ByVal LetterID As String) As String
        Dim m_strSQL As String = ""
        Dim m_rsProjects As New CommonDBLayer.Arrayset

        m_strSQL = "SELECT Document FROM SWLetters WHERE LetterID = " & Val(LetterID)
        If Sys.objCommonDB.OpenArraySet(m_strSQL, m_rsProjects) AndAlso m_rsProjects.IsEmptySet = False Then
            GetDocumentText = m_rsProjects.DefField("Document").Value
        Else
            GetDocumentText = ""
        End If
        m_rsProjects.CloseArraySet()
    End Function

    Public Function GetEmailAddresses(ByVal TableNumber As String, ByVal SysRowId As Integer) As DataTable

        Dim m_strSQL As String = ""
        Dim m_rs As New CommonDBLayer.Arrayset
        Dim m_intCount As Integer
        Dim dtEmailAddresses As New DataTable
        Dim m_strAssignedTo As String

        m_intCount = 0
        dtEmailAddresses.Columns.Add("Email")
        dtEmailAddresses.Columns.Add("Origin")

        ' Looked up first so that the assigned user's address can be appended whatever the table
        ' kind. The result is an empty string when no record is found.
        m_strAssignedTo = GetAssignedTo(Lib_SW_Results.ConvertToWeb(CInt(TableNumber)), SysRowId)

        ' Get Primary Contact
        Select Case Lib_SW_Results.ConvertToWeb(CInt(TableNumber))
            ' For a contact, the first query takes its own address and the second takes the
            ' addresses of all associates that share its ContactID.
            Case SW_HOOKS.Contacts
                m_strSQL = "SELECT Email, 'Contact:' As Origin FROM Results_Contacts WHERE RowID = " & SysRowId
                m_strSQL = m_strSQL & " UNION SELECT Results_ContactAssociates.Email, 'Associate:' AS Origin" _
     & " FROM Results_Contacts INNER JOIN Results_ContactAssociates" _
     & " ON Results_Contacts.ContactID = Results_ContactAssociates.ContactID " _
     & " WHERE Results_Contacts.RowID = " & SysRowId
            Case SW_HOOKS.ContactAssociates
                m_strSQL = "SELECT Email, 'Associate:' As Origin FROM Results_ContactAssociates WHERE AssociateID = " & SysRowId
                m_strSQL = m_strSQL & " UNION SELECT Results_Contacts.Email, 'Contact:' As Origin FROM Results_Contacts" _
     & " INNER JOIN Results_ContactAssociates" _
     & " ON Results_Contacts.ContactID = Results_ContactAssociates.ContactID " _
     & " WHERE AssociateID = " & SysRowId
            ' For an activity, the addresses come from the associate and the contact that the
            ' activity row points to.
            Case SW_HOOKS.Activities
                m_strSQL = "SELECT Email, 'Associate:' As Origin FROM Results_ContactAssociates" _
                & " INNER JOIN Results_Activities" _
                & " ON Results_ContactAssociates.AssociateID = Results_Activities.AssociateID" _
                & " WHERE ActivityID = " & SysRowId
                m_strSQL = m_strSQL & " UNION SELECT Email, 'Contact:' As Origin FROM Results_Contacts" _
                & " INNER JOIN Results_Activities" _
                & " ON Results_Contacts.ContactID = Results_Activities.ContactID" _
                & " WHERE ActivityID = " & SysRowId
            ' For a payment, the first query takes the paying contact's address and the second
            ' takes every associate of that contact.
            Case SW_HOOKS.Payments
                m_strSQL = "SELECT Email, 'Contact:' As Origin FROM Results_Contacts" _
                & " INNER JOIN Results_Payments" _
                & " ON Results_Contacts.ContactID = Results_Payments.ContactID" _
                & " WHERE PaymentID = " & SysRowId
                m_strSQL = m_strSQL & " UNION SELECT Email, 'Associate:' As Origin FROM Results_ContactAssociates INNER JOIN Results_Payments" _
                & " ON Results_Payments.ContactID = Results_ContactAssociates.ContactID" _
                & " WHERE PaymentID = " & SysRowId
        End Select

        ' When the table kind matched no case, m_strSQL is still empty. The IIf then drops the
        ' leading UNION, so the assigned-user SELECT stands alone. Apostrophes in the user ID are
        ' doubled to stay inside the SQL literal.
        m_strSQL = m_strSQL & IIf(m_strSQL.Length > 0, " UNION", "") & " SELECT EmailAddress As Email, 'Assigned:' As Origin FROM SecUsers WHERE UserID = '" & Replace(m_strAssignedTo, "'", "''") & "'"

        m_strSQL = m_strSQL & " ORDER By Origin"


        If Sys.objCommonDB.OpenArraySet(m_strSQL, m_rs) Then
            If m_rs.IsEmptySet = False Then
                Do While Not m_rs.EOF
                    ' Blank addresses are skipped and not counted, so a record whose only
                    ' addresses are empty ends up with the placeholder row.
                    If CC(m_rs.DefField("Email").Value).Length > 0 Then
                        dtEmailAddresses.Rows.Add(New String() {m_rs.DefField("Email").Value, m_rs.DefField("Origin").Value & "  " & m_rs.DefField("Email").Value})
                        m_intCount += 1
                    End If
                    m_rs.MoveNext()
                Loop
            End If
        End If
        ' Keeps the list from ever being empty: the single fallback row has "None" as its Email
        ' value and guidance text as its Origin.
        If m_intCount = 0 Then
            dtEmailAddresses.Rows.Add(New String() {"None", "Configure an e-mail address for the linked contact, linked associate, or assigned user."})
        End If

        GetEmailAddresses = dtEmailAddresses
        m_rs.CloseArraySet()
        dtEmailAddresses.Dispose()
    End Function
    ''' <summary>
    ''' Returns the AssignedTo user for the record. Associates and payments take the value from
    ''' their parent contact through a join on ContactID. The result is an empty string when no row
    ''' comes back.
    ''' </summary>
    Private Function GetAssignedTo(ByVal TableNumber As String, ByVal SysRowId As Integer) As String

        Dim m_strAssignedTo As String = ""
        Dim m_strSQL As String = ""
        Dim m_rs As New CommonDBLayer.Arrayset

        Select Case TableNumber
            Case SW_HOOKS.Activities
                ' Get Assign To from Activity Table
                m_strSQL = "SELECT AssignedTo FROM Results_Activities WHERE ActivityID = " & SysRowId
            Case SW_HOOKS.Contacts
                ' Get assigned to from Contact Record
                m_strSQL = "SELECT AssignedTo FROM Results_Contacts WHERE RowID = " & SysRowId
            Case SW_HOOKS.ContactAssociates
                ' Get assigned to from parent Contact ID
                m_strSQL = "SELECT AssignedTo FROM Results_Contacts INNER JOIN Results_ContactAssociates" _
                         & " ON Results_Contacts.ContactID = Results_ContactAssociates.ContactID" _
                         & " WHERE AssociateID = " & SysRowId
            Case SW_HOOKS.Payments
                ' Get assigned to from Parent Contact Record
                m_strSQL = "SELECT AssignedTo FROM Results_Contacts INNER JOIN Results_Payments" _
                        & " ON Results_Contacts.ContactID = Results_Payments.ContactID" _
                        & " WHERE PaymentID = " & SysRowId
        End Select

        If Sys.objCommonDB.OpenArraySet(m_strSQL, m_rs) Then
            If m_rs.IsEmptySet = False Then
                m_strAssignedTo = m_rs.DefField("AssignedTo").Value
            End If
        End If
        m_rs.CloseArraySet()

        Return m_strAssignedTo

    End Function

    ''' <summary>
    ''' Returns at most one row of editable letter fields. The owner's SecUsers RowID is added last.
    ''' The LEFT OUTER JOIN keeps the letter even when Owner matches no user; RowID is then whatever
    ''' the data layer gives for a missing value.
    ''' </summary>
    Public Function GetDocProperties(ByVal LetterID As String) As DataTable

        Dim m_strSQL As String = ""
        Dim m_rs As New CommonDBLayer.Arrayset

        Dim m_dtDocProperties As New DataTable

        ' Intermediate Table
        m_dtDocProperties.Columns.Add("LetterName")
        m_dtDocProperties.Columns.Add("DPSCode")
        m_dtDocProperties.Columns.Add("Owner")
        m_dtDocProperties.Columns.Add("Private")
        m_dtDocProperties.Columns.Add("CreatedDate")
        m_dtDocProperties.Columns.Add("LetterFileName")
        m_dtDocProperties.Columns.Add("Template")
        m_dtDocProperties.Columns.Add("RowID")


        m_strSQL = "SELECT LetterName, DPSCode, " _
                        & "Owner, RowID, Private, CreatedDate, LetterFileName, Template" _
                        & " FROM SWLetters LEFT OUTER JOIN SECUSERS" _
                        & " ON SWLetters.Owner = SECUsers.UserID" _
                        & " WHERE LetterID = " & Val(LetterID)
        If Sys.objCommonDB.OpenArraySet(m_strSQL, m_rs) Then
            If m_rs.IsEmptySet = False Then
                ' Values go in by position, so this array must follow the column order above, with
                ' RowID last.
                m_dtDocProperties.Rows.Add(New String() {m_rs.DefField("LetterName").Value, _
                                                     m_rs.DefField("DPSCode").Value, _
                                                     m_rs.DefField("Owner").Value, _
                                                     m_rs.DefField("Private").Value, _
                                                     m_rs.DefField("CreatedDate").Value, _
                                                     m_rs.DefField("LetterFileName").Value, _
                                                     m_rs.DefField("Template").Value, _
                                                     m_rs.DefField("RowID").Value})
                m_rs.MoveNext()
            End If
        End If

        GetDocProperties = m_dtDocProperties
        m_rs.CloseArraySet()
        m_dtDocProperties.Dispose()
    End Function

    ''' <summary>
    ''' Replaces the stored document body and stamps LastModifiedDate with the current time.
    ''' Apostrophes are doubled, so "it's" is stored as "it's" and not cut short. The ExecuteSQL
    ''' result is not returned.
    ''' </summary>
    Public Sub UpdateHTMLDOC(ByVal DocText As String, ByVal LetterID As String)

        Dim strSQL As String = ""

        strSQL = "UPDATE SWLetters SET Document = '" & Replace(DocText, "'", "''") & "', "
        strSQL = strSQL & " LastModifiedDate = " & SQLDate(Sys.DBType, Now, Now)
        strSQL = strSQL & " WHERE LetterID = " & NC(LetterID)

        Sys.objCommonDB.ExecuteSQL(strSQL)

    End Sub

    ''' <summary>
    ''' Creates a new letter row and returns its LetterID. The ID is the current maximum plus one,
    ''' so a highest ID of 41 gives 42. If the max query fails the ID stays 0. CreatedOn and
    ''' ModifiedOn go through CDate, so they must parse as dates in the current culture or the call
    ''' throws.
    ''' </summary>
    Public Function SaveProperties(ByVal TableNumber As Integer, ByVal DocDesc As String, ByVal CreatedOn As String, _
    ByVal ModifiedOn As String, ByVal Template As Boolean, ByVal DocType As String, _
    ByVal PrivateRec As Boolean, ByVal Owner As String, ByVal SysRowID As String) As Integer
        Dim rsGetMax As New CommonDBLayer.Arrayset
        Dim rsLetters As New CommonDBLayer.Arrayset
        Dim m_lngSWLetterRowID As Long = 0
        Dim m_strSQL As String = ""

        ' Retrieve the latest SWLetter RowID
        SyncLock SaveLock
        ' Runs inside SaveLock, so the read of the maximum and the later AddToDB happen as one
        ' step for this process.
        m_strSQL = "SELECT MAX(LetterID) AS LetterID FROM SWLetters"
        If Sys.objCommonDB.OpenArraySet(m_strSQL, rsGetMax) Then
            If rsGetMax.IsEmptySet = False Then
                m_lngSWLetterRowID = rsGetMax.DefField("LetterID").Value + 1
                rsGetMax.CloseArraySet()
            End If
        End If

        ' The row is added only when no letter already has the chosen ID. Otherwise nothing is
        ' written, but the ID is still returned.
        m_strSQL = "SELECT * FROM SWLetters WHERE LetterID = " & m_lngSWLetterRowID
        Sys.objCommonDB.OpenArraySet(m_strSQL, rsLetters)
        If rsLetters.IsEmptySet = True Then

            rsLetters.AddNew()
            rsLetters.DefField("LetterID").Value = m_lngSWLetterRowID
            rsLetters.DefField("Tab_LinkID").Value = TableNumber
            rsLetters.DefField("LetterName").Value = DocDesc
            rsLetters.DefField("LetterFileName").Value = ""
            rsLetters.DefField("CreatedDate").Value = CDate(CreatedOn)
            rsLetters.DefField("LastModifiedDate").Value = CDate(ModifiedOn)
            rsLetters.DefField("Template").Value = Template
            rsLetters.DefField("DPSCode").Value = DocType
            ' SysRow is filled only for documents; templates are saved without a link to a
            ' specific record.
            If Template = False Then
                rsLetters.DefField("SysRow").Value = SysRowID
            End If
            rsLetters.DefField("Private").Value = PrivateRec
            rsLetters.DefField("Owner").Value = Owner
            ' Clears the session document text, so a later edit of the new letter does not start
            ' from text left over from an earlier one.
            DocText = Nothing
            rsLetters.AddToDB()

        End If
        End SyncLock
        ' Set after the lock is released; the ID is known by then and does not depend on further
        ' shared work.
        SaveProperties = m_lngSWLetterRowID
        rsLetters.CloseArraySet()
    End Function
    ''' <summary>
    ''' Rewrites the editable fields of an existing letter. ModifiedOn is written as a quoted string
    ''' literal, whereas SaveProperties converts it with CDate. Booleans become 1 or 0, and text
    ''' values have their apostrophes doubled. The ExecuteSQL result is returned.
    ''' </summary>
    Public Function UpdateProperties(ByVal LetterID As Integer, ByVal LetterName As String, ByVal ModifiedOn As String, ByVal Template As Boolean, ByVal DocType As String, ByVal PrivateRec As Boolean, ByVal Owner As String) As Boolean
        Dim strSQL As String = ""

        strSQL = "UPDATE SWLetters "
        strSQL = strSQL & "SET LastModifiedDate = '" & Replace(ModifiedOn, "'", "''") & "', "
        strSQL = strSQL & "Template = " & IIf(Template, 1, 0) & ", "
        strSQL = strSQL & "DPSCode = '" & Replace(DocType, "'", "''") & "', "
        strSQL = strSQL & "Private = " & IIf(PrivateRec, 1, 0) & ", "
        strSQL = strSQL & "Owner = '" & Replace(Owner, "'", "''") & "', "
        strSQL = strSQL & "LetterName = '" & Replace(LetterName, "'", "''") & "' "
        strSQL = strSQL & "WHERE LetterID = " & NC(LetterID)

        UpdateProperties = Sys.objCommonDB.ExecuteSQL(strSQL)
    End Function
    ''' <summary>
    ''' Returns the SecUsers RowID for the user ID. When no row is found, the function's return
    ''' value is never assigned, so it returns the Integer default of 0.
    ''' </summary>
    Public Function GetOwner(ByVal UserID As String) As Integer
        Dim m_strSQL As String = ""
        Dim m_rsSecUsers As New CommonDBLayer.Arrayset

        m_strSQL = "SELECT RowID FROM SecUsers WHERE UserID = '" & Replace(UserID, "'", "''") & "'"
        If Sys.objCommonDB.OpenArraySet(m_strSQL, m_rsSecUsers) Then
            If m_rsSecUsers.IsEmptySet = False Then
                GetOwner = m_rsSecUsers.DefField("RowID").Value

            End If
        End If
        m_rsSecUsers.CloseArraySet()
    End Function

    ''' <summary>
    ''' Builds a query-string fragment from the first non-empty parent value, checked in this order:
    ''' project code, contact, associate, invoice, form-only. Example: with no project code and
    ''' contact 17, the result is "&amp;ContactID=17". With none set, it is an empty string.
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


    ''' <summary>
    ''' This and each property below wrap one XSession entry under its own key. Values pass through
    ''' Object, so an entry that reads as Nothing converts to 0 for Integer, False for Boolean and
    ''' Nothing for String.
    ''' </summary>
    Public Property WebOnly() As Boolean
        Get
            Return Sys.WebParent.XSession("WebOnly")
        End Get
        Set(ByVal value As Boolean)
            Sys.WebParent.XSession("WebOnly") = value
        End Set
    End Property

    Public Property Template() As Integer
        Get
            Return Sys.WebParent.XSession("Template")
        End Get
        Set(ByVal value As Integer)
            Sys.WebParent.XSession("Template") = value
        End Set
    End Property

    Public Property LettersPageSize() As Integer
        Get
            Return Sys.WebParent.XSession("LPS")
        End Get
        Set(ByVal value As Integer)
            Sys.WebParent.XSession("LPS") = value
        End Set
    End Property

    Public Property LettersCurrentPage() As Integer
        Get
            Return Sys.WebParent.XSession("LCP")
        End Get
        Set(ByVal value As Integer)
            Sys.WebParent.XSession("LCP") = value
        End Set
    End Property

    ''' <summary>
    ''' The search-box properties from here to txtbSrchCreatedDate hold the values that
    ''' SearchForRecord compares and overwrites.
    ''' </summary>
    Public Property txtbSrchLetterName() As String
        Get
            Return Sys.WebParent.XSession("txtSLN")
        End Get
        Set(ByVal value As String)
            Sys.WebParent.XSession("txtSLN") = value
        End Set
    End Property

    Public Property ddlSrchTemplate() As Integer
        Get
            Return Sys.WebParent.XSession("ddlST")
        End Get
        Set(ByVal value As Integer)
            Sys.WebParent.XSession("ddlST") = value
        End Set
    End Property

    Public Property ddlSrchPrivate() As Integer
        Get
            Return Sys.WebParent.XSession("ddlSP")
        End Get
        Set(ByVal value As Integer)
            Sys.WebParent.XSession("ddlSP") = value
        End Set
    End Property

    Public Property txtbSrchDPSCode() As String
        Get
            Return Sys.WebParent.XSession("txtSDPSC")
        End Get
        Set(ByVal value As String)
            Sys.WebParent.XSession("txtSDPSC") = value
        End Set
    End Property

    Public Property txtbSrchOwner() As String
        Get
            Return Sys.WebParent.XSession("txtSO")
        End Get
        Set(ByVal value As String)
            Sys.WebParent.XSession("txtSO") = value
        End Set
    End Property

    Public Property txtbSrchLastModifiedDate() As String
        Get
            Return Sys.WebParent.XSession("txtSLMD")
        End Get
        Set(ByVal value As String)
            Sys.WebParent.XSession("txtSLMD") = value
        End Set
    End Property

    Public Property txtbSrchCreatedDate() As String
        Get
            Return Sys.WebParent.XSession("txtSCD")
        End Get
        Set(ByVal value As String)
            Sys.WebParent.XSession("txtSCD") = value
        End Set
    End Property

    ''' <summary>
    ''' SaveProperties sets this to Nothing when it inserts a new letter.
    ''' </summary>
    Public Property DocText() As String
        Get
            Return Sys.WebParent.XSession("DocText")
        End Get
        Set(ByVal value As String)
            Sys.WebParent.XSession("DocText") = value
        End Set
    End Property

    Public Property LettersTableNumber() As String
        Get
            Return Sys.WebParent.XSession("LTN")
        End Get
        Set(ByVal value As String)
            Sys.WebParent.XSession("LTN") = value
        End Set
    End Property

    Public Property LettersSysRowID() As String
        Get
            Return Sys.WebParent.XSession("LSR")
        End Get
        Set(ByVal value As String)
            Sys.WebParent.XSession("LSR") = value
        End Set
    End Property

    Public Property LetterID() As String
        Get
            Return Sys.WebParent.XSession("LetterID")
        End Get
        Set(ByVal value As String)
            Sys.WebParent.XSession("LetterID") = value
        End Set
    End Property


    ''' <summary>
    ''' Apostrophes are stored as backticks and turned back on read: " AND Owner = 'u1'" is kept as
    ''' " AND Owner = `u1`". A backtick already in the clause therefore comes back as an apostrophe.
    ''' </summary>
    Public Property DocsWhereClause() As String
        Get
            Return Replace(Sys.WebParent.XSession("DCW"), "`", "'")
        End Get
        Set(ByVal value As String)
            Sys.WebParent.XSession("DCW") = Replace(value, "'", "`")
        End Set
    End Property

    Public Property LettersEmailTo() As String
        Get
            Return Sys.WebParent.XSession("LET")
        End Get
        Set(ByVal value As String)
            Sys.WebParent.XSession("LET") = value
        End Set
    End Property

    Public Property LettersSortOrder() As String
        Get
            Return Sys.WebParent.XSession("LSO")
        End Get
        Set(ByVal value As String)
            Sys.WebParent.XSession("LSO") = value
        End Set
    End Property

    Public Property LettersSortField() As String
        Get
            Return Sys.WebParent.XSession("LSF")
        End Get
        Set(ByVal value As String)
            Sys.WebParent.XSession("LSF") = value
        End Set
    End Property

    Public Property LettersProjectCode() As String
        Get
            Return Sys.WebParent.XSession("LPC")
        End Get
        Set(ByVal value As String)
            Sys.WebParent.XSession("LPC") = value
        End Set
    End Property

    Public Property LettersContactID() As String
        Get
            Return Sys.WebParent.XSession("LCID")
        End Get
        Set(ByVal value As String)
            Sys.WebParent.XSession("LCID") = value
        End Set
    End Property

    Public Property LettersAssociateID() As String
        Get
            Return Sys.WebParent.XSession("LAID")
        End Get
        Set(ByVal value As String)
            Sys.WebParent.XSession("LAID") = value
        End Set
    End Property

    Public Property LettersInvoiceID() As String
        Get
            Return Sys.WebParent.XSession("LIID")
        End Get
        Set(ByVal value As String)
            Sys.WebParent.XSession("LIID") = value
        End Set
    End Property
    Public Property LettersFormOnly() As String
        Get
            Return Sys.WebParent.XSession("LFO")
        End Get
        Set(ByVal value As String)
            Sys.WebParent.XSession("LFO") = value
        End Set
    End Property
    ''' <summary>
    ''' Returns the XSession keys behind the properties above, 23 in all. WebOnly's key is not among
    ''' them, so a key left out here does not appear in the returned collection. Items are added
    ''' without keys, so a duplicate key would be listed twice.
    ''' </summary>
    Public Function GetProperties() As Collection
        Dim objCol As New Collection
        objCol.Add("LCP")
        objCol.Add("ddlSP")
        objCol.Add("ddlST")
        objCol.Add("DCW")
        objCol.Add("DocText")
        objCol.Add("LetterID")
        objCol.Add("LET")
        objCol.Add("LPS")
        objCol.Add("LSF")
        objCol.Add("LSO")
        objCol.Add("LSR")
        objCol.Add("LTN")
        objCol.Add("txtSCD")
        objCol.Add("txtSDPSC")
        objCol.Add("txtSLMD")
        objCol.Add("txtSLN")
        objCol.Add("txtSO")
        objCol.Add("Template")
        objCol.Add("LPC")
        objCol.Add("LCID")
        objCol.Add("LAID")
        objCol.Add("LIID")
        objCol.Add("LFO")
        Return objCol
    End Function

End Class
