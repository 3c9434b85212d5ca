' Imports contact, e-mail, calendar and activity records from XML messages into the Results
' database, and hands lookup data back as DataSets. Each import method opens its own XmlNodeReader
' over the message and walks every node in order. Values are escaped and cut to length by
' CleanXMLString, then collected in a ScreenWizard field set or in locals. They are written out
' when the record's wrapper element is seen a second time, after which all per-record state is
' cleared so the next record starts empty. Missing required lookup codes come from
' GetRequiredValue or from the activity-type matching pair, GetActivityTypesString and
' IsCategoryAnActivityType. The Get* methods pass filters to clsWebServicesData and return what it
' gives back.
Imports System.Xml
Imports CommonSystem
Imports CommonDBLayer

Namespace ValroRixImportExport
Public Class clsImportExport

    ''' <summary>
    ''' Returns the Code of one row from the given lookup table, or an empty string when the query
    ''' fails or the table has no rows. The SELECT has no ORDER BY, so the database decides which
    ''' row comes first. Callers in this class pass fixed lookup table names such as
    ''' Lookup_ContactTypes.
    ''' </summary>
    Private Function GetRequiredValue(ByRef Sys As clsSystem, ByVal TableName As String) As String
        Dim tmp As String = ""

        Dim SQL As String
        Dim RSet As Arrayset
        Dim Count As Integer

        SQL = ""
        RSet = New Arrayset
        SQL = "SELECT TOP 1 Code FROM " & TableName
        ' Count is 1 only when the query opened and returned at least one row. OrElse skips
        ' IsEmptySet when the open failed.
        Count = IIf(Sys.objCommonDB.OpenArraySet(SQL, RSet) = False OrElse RSet.IsEmptySet = True, 0, 1)

        If Count > 0 Then
            tmp = Utility.CC(RSet.DefField("Code").Value(0))
        End If

        Return tmp
    End Function


    ' AddContact
    ' Description:  Adds a new contact to the Results Database when no contact exists with the same source contact ID
    ' Arguments:
    '   Sys - A System object representing the Results system
    '   Username - The name of the last user to access Results
    '   MsgXML - An XMLDocument representing the contact to be added
    ' Returns:  Error code
    Friend Function AddContact(ByRef Sys As clsSystem, ByVal Username As String, ByVal MsgXML As XmlDocument) As Integer
        Dim returnStat As Integer = 0
        Dim iCol, SearchCol As Integer
        Dim objRSet As Arrayset
        Dim sKey, KeyField As String
        Dim SW As New ScreenWizard.clsSW
        Dim SWF As ScreenWizard.SWField
        Dim Index, NumFields As Integer
        Dim Inserting As Boolean = True
        Dim SearchCriteria As Integer
        Dim nodeName, InnerText As String
        Dim XML As XmlNodeReader
        Dim RValue As String

        objRSet = New Arrayset
        iCol = 0
        NumFields = 0
        SearchCol = 0

        ' The query is used only for its column layout. When the open fails, the XML is never read
        ' and 0 is returned.
        If Sys.objCommonDB.OpenArraySet("SELECT * FROM Results_Contacts WHERE ContactID = -1", objRSet) = False Then
        Else
            If IsNothing(objRSet) = False Then
                NumFields = objRSet.Fields.Count
                ' Builds one SW field per database column, with the same name and type. Recordset
                ' fields are numbered from 1. DefField lookups below depend on these names, so a
                ' column renamed in Results_Contacts would fail there with an exception.
                For SearchCriteria = 1 To NumFields
                    SWF = New ScreenWizard.SWField
                    SWF.Name = objRSet.Fields(SearchCriteria).Name
                    SWF.FieldType = objRSet.Fields(SearchCriteria).FType
                    SW.Fields.Add(SWF, SWF.Name)
                Next
                objRSet.CloseArraySet()
            Else
                Return returnStat
            End If

            If MsgXML Is Nothing = False Then
                XML = New XmlNodeReader(MsgXML)
                nodeName = ""
                ' Read visits start and end tags alike. Each recognised element is consumed by
                ' ReadString, which leaves the reader on its end tag so the next Read moves past
                ' it.
                Do While XML.Read()
                    ' An exception thrown while handling one node is logged and costs 1 from the
                    ' result, and reading carries on with the next node. A bad field therefore
                    ' does not stop the later contacts.
                    Try
                        nodeName = XML.LocalName.ToUpper().Trim()
                        Select Case nodeName
                            Case "FULLNAME"
                                ' Length limits apply to the text after escaping. For example, "A
                                ' & B" is 5 characters as read but 9 as "A &amp; B".
                                SW.DefField("FullName").Value = Strings.Left(CleanXMLString(XML.ReadString(), SW.DefField("FullName").FieldType), 100)
                            Case "FIRSTNAME"
                                SW.DefField("FirstName").Value = Strings.Left(CleanXMLString(XML.ReadString(), SW.DefField("FirstName").FieldType), 30)
                            Case "LASTNAME"
                                SW.DefField("LastName").Value = Strings.Left(CleanXMLString(XML.ReadString(), SW.DefField("LastName").FieldType), 30)
                            Case "MIDDLENAME"
                                SW.DefField("MIddleName").Value = Strings.Left(CleanXMLString(XML.ReadString(), SW.DefField("MiddleName").FieldType), 30)
                            Case "TITLE"
                                SW.DefField("Prefix").Value = Strings.Left(CleanXMLString(XML.ReadString(), SW.DefField("Prefix").FieldType), 10)
                            Case "SUFFIX"
                                SW.DefField("Suffix").Value = Strings.Left(CleanXMLString(XML.ReadString(), SW.DefField("Suffix").FieldType), 10)
                            Case "PHONEBUSINESS"
                                SW.DefField("PhoneWork").Value = Strings.Left(CleanXMLString(XML.ReadString(), SW.DefField("PhoneWork").FieldType), 20)
                            Case "PHONEHOME"
                                SW.DefField("PhoneHome").Value = Strings.Left(CleanXMLString(XML.ReadString(), SW.DefField("PhoneHome").FieldType), 20)
                            Case "PHONECELL"
                                SW.DefField("PhoneMobile").Value = Strings.Left(CleanXMLString(XML.ReadString(), SW.DefField("PhoneMobile").FieldType), 20)
                            Case "PHONECAR"
                                ' IIf evaluates both branches, so the car-phone text is always
                                ' read, which keeps the reader in step. It is stored only when
                                ' PhoneMobile is still Nothing. If PHONECELL comes after PHONECAR,
                                ' the cell number replaces it.
                                SW.DefField("PhoneMobile").Value = Strings.Left(IIf(IsNothing(SW.DefField("PhoneMobile").Value) = True, CleanXMLString(XML.ReadString(), SW.DefField("PhoneMobile").FieldType), SW.DefField("PhoneMobile").Value), 20)
                            Case "PHONEFAX"
                                SW.DefField("PhoneFax").Value = Strings.Left(CleanXMLString(XML.ReadString(), SW.DefField("PhoneFax").FieldType), 20)
                            Case "PHONEPAGER"
                                SW.DefField("PhonePager").Value = Strings.Left(CleanXMLString(XML.ReadString(), SW.DefField("PhonePager").FieldType), 20)
                            Case "PHONEOTHER"
                                SW.DefField("PhoneOther").Value = Strings.Left(CleanXMLString(XML.ReadString(), SW.DefField("PhoneOther").FieldType), 20)
                            Case "WEBSITE"
                                SW.DefField("WebSite").Value = Strings.Left(CleanXMLString(XML.ReadString(), SW.DefField("Website").FieldType), 240)
                            Case "COMPANYNAME"
                                SW.DefField("CompanyName").Value = Strings.Left(CleanXMLString(XML.ReadString(), SW.DefField("CompanyName").FieldType), 100)
                            Case "CONTACTID"
                                ' ContactID is not cut to a length. A value that Utility.NC reads
                                ' as 0 means a new contact, stored as "0". Any other value makes
                                ' the save step update the existing record instead.
                                SW.DefField("ContactID").Value = CleanXMLString(XML.ReadString(), SW.DefField("ContactID").FieldType)
                                If Utility.NC(SW.DefField("ContactID").Value) = 0 Then
                                    SW.DefField("ContactID").Value = "0"
                                    Inserting = True
                                Else
                                    Inserting = False
                                End If
                            Case "EMAILADDRESS"
                                SW.DefField("Email").Value = Strings.Left(CleanXMLString(XML.ReadString(), SW.DefField("Email").FieldType), 100)
                            Case "JOBTITLE"
                                SW.DefField("JobTitle").Value = Strings.Left(CleanXMLString(XML.ReadString(), SW.DefField("JobTitle").FieldType), 100)
                            Case "CONTACTSOURCE"
                                SW.DefField("ContactSource").Value = Strings.Left(CleanXMLString(XML.ReadString(), SW.DefField("ContactSource").FieldType), 10)
                            Case "CONTACTTYPE"
                                SW.DefField("ContactType").Value = Strings.Left(CleanXMLString(XML.ReadString(), SW.DefField("ContactType").FieldType), 10)
                            Case "BUSINESSADDRESS"
                                ' Nested loop over the address children. It ends on the next node
                                ' named BUSINESSADDRESS, which is the block's closing tag, or at
                                ' the end of the document. Nodes other than the listed address
                                ' elements are skipped.
                                Do While XML.Read()
                                    sKey = ""
                                    KeyField = ""
                                    InnerText = ""
                                    RValue = ""
                                    nodeName = XML.LocalName.ToUpper()
                                    Select Case nodeName
                                        Case "BUSINESSADDRESS"
                                            Exit Do
                                        Case "ADDRLINE1"
                                            SW.DefField("AddressLine1").Value = Strings.Left(CleanXMLString(XML.ReadString(), SW.DefField("AddressLine1").FieldType), 50)
                                        Case "ADDRLINE2"
                                            SW.DefField("AddressLine2").Value = Strings.Left(CleanXMLString(XML.ReadString(), SW.DefField("AddressLine2").FieldType), 50)
                                        Case "ADDRLINE3"
                                            SW.DefField("AddressLine3").Value = Strings.Left(CleanXMLString(XML.ReadString(), SW.DefField("AddressLine3").FieldType), 50)
                                        Case "CITY"
                                            SW.DefField("City").Value = Strings.Left(CleanXMLString(XML.ReadString(), SW.DefField("City").FieldType), 50)
                                        Case "STATE"
                                            SW.DefField("State").Value = Strings.Left(CleanXMLString(XML.ReadString(), SW.DefField("State").FieldType), 2)
                                        Case "POSTALCODE"
                                            SW.DefField("ZipCode").Value = Strings.Left(CleanXMLString(XML.ReadString(), SW.DefField("ZipCode").FieldType), 10)
                                        Case "COUNTRY"
                                            InnerText = XML.ReadString()
                                            ' The exact text "United States of America" is
                                            ' shortened to "USA" before truncation, so it fits in
                                            ' the 20-character limit. Any other country is escaped
                                            ' and then cut to 20.
                                            SW.DefField("Country").Value = Strings.Left(IIf(InnerText.Trim() = "United States of America", "USA", CleanXMLString(InnerText, SW.DefField("Country").FieldType)), 20)
                                        Case Else
                                    End Select
                                Loop
                            ' ACONTACT is seen twice for a non-empty element. The opening tag only
                            ' sets SearchCol, and the closing tag saves the collected fields.
                            ' Every field value read between the two belongs to that one contact.
                            Case "ACONTACT"
                                If SearchCol = 1 Then
                                    ' Soundex keys are built from the values already escaped and
                                    ' truncated. A missing company name gives an empty key instead
                                    ' of a Soundex value.
                                    SW.DefField("SoundExFirstName").Value = Utility.Soundex(SW.DefField("FirstName").Value)
                                    SW.DefField("SoundExLastName").Value = Utility.Soundex(SW.DefField("LastName").Value)
                                    SW.DefField("SoundExCompanyName").Value = IIf(IsNothing(SW.DefField("CompanyName").Value) = False, Utility.Soundex(SW.DefField("CompanyName").Value), "")
                                    SW.DefField("AssignedTo").Value = Username
                                    SW.DefField("AddedOn").Value = Now()
                                    SW.DefField("AddedBy").Value = Username
                                    SW.DefField("UpdatedOn").Value = Now()
                                    SW.DefField("UpdatedBy").Value = Username
                                    ' Finance defaults come from system configuration values, and
                                    ' the running totals all start at 0.
                                    SW.DefField("InvTerm").Value = Utility.CC(Sys.Value("CFG_Finance_Term"))
                                    SW.DefField("InvCreditLimit").Value = Utility.NC(Sys.Value("CFG_Finance_CreditLimit"))
                                    SW.DefField("InvTaxRate").Value = Utility.NC(Sys.Value("CFG_Finance_Tax"))
                                    SW.DefField("AssignedTo").Value = Username
                                    SW.DefField("Private").Value = "N"
                                    SW.DefField("InvDiscountRate").Value = 0
                                    SW.DefField("InvTaxRate").Value = Utility.NC(Sys.Value("CFG_Finance_Tax"))
                                    SW.DefField("InvDiscountRate").Value = 0
                                    SW.DefField("InvYTDPaid").Value = 0
                                    SW.DefField("InvYTDBilled").Value = 0
                                    SW.DefField("InvHTDPaid").Value = 0
                                    SW.DefField("InvHTDBilled").Value = 0
                                    SW.DefField("InvBalanceDue").Value = 0
                                    ' Columns that were never set get a type-based default from
                                    ' CleanXMLString's Nothing branch, for example a numeric value
                                    ' for field type 9. The row then carries a value for every
                                    ' column.
                                    For Index = 1 To NumFields
                                        If SW.Fields(Index).Value Is Nothing = True Then
                                            SW.Fields(Index).Value = CleanXMLString(SW.Fields(Index).Value, SW.Fields(Index).FieldType)
                                        End If
                                    Next
                                    ' Every column is flagged as changed, so the add or update
                                    ' routine receives the whole row and not just the fields read
                                    ' from XML.
                                    For Index = 1 To NumFields
                                        SW.Fields(Index).Changed = True
                                    Next
                                    ' An empty contact type is filled with the first code from
                                    ' Lookup_ContactTypes in every case. Source and territory are
                                    ' filled only when their CFG_..._Req settings are "Y". With
                                    ' And, both sides of those tests are always evaluated.
                                    If Strings.Len(Strings.Trim(SW.DefField("ContactType").Value)) = 0 Then
                                        SW.DefField("ContactType").Value = GetRequiredValue(Sys, "Lookup_ContactTypes")
                                    End If
                                    If Sys.Value("CFG_SourceReq") = "Y" And Strings.Len(Strings.Trim(SW.DefField("ContactSource").Value)) = 0 Then
                                        SW.DefField("ContactSource").Value = GetRequiredValue(Sys, "Lookup_ContactSources")
                                    End If
                                    If Sys.Value("CFG_TerritoryReq") = "Y" And Strings.Len(Strings.Trim(SW.DefField("Territory").Value)) = 0 Then
                                        SW.DefField("Territory").Value = GetRequiredValue(Sys, "Lookup_Territories")
                                    End If
                                    Dim objDynamics As clsSWCustom = New clsSWCustom()
                                    ' Validation runs on the assembled SW set before the insert or
                                    ' update decides how it is written.
                                    SWValidInput(Sys, 64, 1, "", SW, True, "ADD")
                                    ' Each save adds its return value into returnStat, so the
                                    ' result is the sum of the save results minus one per caught
                                    ' exception.
                                    If Inserting = True Then
                                        returnStat += AddResultsContact(Sys, SW)
                                    Else
                                        returnStat += UpdateResultsContact(Sys, SW)
                                    End If
                                    ' Resets per-contact state. Every field value is cleared and
                                    ' Inserting goes back to true, so the next ACONTACT does not
                                    ' inherit this contact's fields or its update mode.
                                    Inserting = True
                                    NumFields = SW.Fields.Count
                                    For Index = 1 To NumFields
                                        SW.Fields.Item(Index).Value = Nothing
                                    Next
                                    SearchCol = 0
                                Else
                                    SearchCol = 1
                                End If
                            Case Else
                        End Select
                    Catch ex As Exception
                        Dim myErrorLog As New ErrorLog
                        myErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString)
                        returnStat += -1
                    End Try
                Loop
                XML.Close()
            End If
        End If

        Return returnStat
    End Function


    ''' <summary>
    ''' Returns the escaped text for a string, or a typed default for Nothing. For Nothing, field
    ''' type 18 gives an encoded empty string via Utility.CC, 9 a number via Utility.NC, 14 and 15 a
    ''' date via Utility.DC, and any other type an empty string. The result is Object because the
    ''' type decides what kind of value comes back.
    ''' </summary>
    Private Function CleanXMLString(ByVal XMLString As String, ByVal FieldType As Integer) As Object
        CleanXMLString = ""
        If XMLString Is Nothing = True Then
            Select Case FieldType
                Case 18
                    CleanXMLString = Utility.CC(XMLString)
                    CleanXMLString = sqlEncode(CleanXMLString)
                Case 9
                    CleanXMLString = Utility.NC(XMLString)
                Case 14, 15
                    CleanXMLString = Utility.DC(XMLString)
                Case Else
            End Select

        Else
            ' The ampersand must be replaced first. Otherwise the "&" in entities added by the
            ' later steps would be escaped again; for example "<" would end up as "&amp;lt;".
            CleanXMLString = System.Text.RegularExpressions.Regex.Replace(XMLString, "&", "&amp;", System.Text.RegularExpressions.RegexOptions.Singleline)
            CleanXMLString = System.Text.RegularExpressions.Regex.Replace(CleanXMLString, """", "&quot;", System.Text.RegularExpressions.RegexOptions.Singleline)
            CleanXMLString = System.Text.RegularExpressions.Regex.Replace(CleanXMLString, "'", "&apos;", System.Text.RegularExpressions.RegexOptions.Singleline)
            CleanXMLString = System.Text.RegularExpressions.Regex.Replace(CleanXMLString, "<", "&lt;", System.Text.RegularExpressions.RegexOptions.Singleline)
            CleanXMLString = System.Text.RegularExpressions.Regex.Replace(CleanXMLString, ">", "&gt;", System.Text.RegularExpressions.RegexOptions.Singleline)
            ' Line feeds are dropped entirely, so "a" LF "b" becomes "ab". Carriage returns are
            ' kept.
            CleanXMLString = System.Text.RegularExpressions.Regex.Replace(CleanXMLString, vbLf, "", System.Text.RegularExpressions.RegexOptions.Singleline)
            ' sqlEncode runs last, on the already XML-escaped text, so the stored value holds both
            ' encodings.
            CleanXMLString = sqlEncode(CleanXMLString)

        End If

    End Function

    ''' <summary>
    ''' Returns the trimmed text of the first value node whose nearest preceding non-value node is
    ''' named msgNode, compared without case or outer spaces. For example, with "subject",
    ''' &lt;Subject&gt; Hi &lt;/Subject&gt; gives "Hi". An end tag also updates parentNode, so text
    ''' directly after &lt;/A&gt; is matched against "A". Returns "" when nothing matches.
    ''' </summary>
    Private Function RetrieveValue(ByVal msgXML As XmlDocument, ByVal msgNode As String) As String
        Dim oXMLReader As XmlNodeReader

        Dim Result As String = ""

        oXMLReader = New XmlNodeReader(msgXML)
        Dim parentNode As String = ""

        Do While oXMLReader.Read()
            If oXMLReader.HasValue Then
                If msgNode.ToUpper.Trim = parentNode.ToUpper.Trim Then
                    Result = oXMLReader.Value.Trim
                    oXMLReader.Close()
                    Exit Do
                End If
            Else
                parentNode = oXMLReader.Name
            End If
        Loop

        Return Result
    End Function

    ''' <summary>
    ''' Imports each ANEMAIL block as an activity. The first ANEMAIL node clears the message fields,
    ''' and the next one writes the activity. The return value counts activities whose AddActivity
    ''' call returned 0.
    ''' </summary>
    Friend Function AddEmail(ByVal Sys As clsSystem, ByVal Username As String, ByVal MsgXML As XmlDocument) As Integer
        Dim returnCode As Integer = 0
        Dim oMsgTime As String = ""
        Dim oSubject As String = ""
        Dim oDirection As String = ""
        Dim oBody As String = ""
        Dim oFrom As String = ""
        Dim oRecNumIsContact As Long = 0
        Dim oRecNumIsAssociate As Long = 0
        Dim oBeginAt As Integer = 0
        Dim IsNewMessage As Boolean = True
        Dim ArcvVect As String = ""
        Dim vIteration As Integer = 0

        If MsgXML Is Nothing = False Then

            Dim XML As New XmlNodeReader(MsgXML)
            Dim nodeName As String = ""
            Do While XML.Read()
                ArcvVect = XML.LocalName.ToUpper
                Select Case ArcvVect
                    Case "BODY"
                        ' The two-character text backslash-n is turned into a carriage return, so
                        ' "Hi\nBye" keeps its line break. Real CR/LF pairs in the body are not
                        ' touched.
                        oBody = XML.ReadString.Replace("\n", Chr(13))
                    Case "SUBJECT"
                        oSubject = XML.ReadString.Replace(vbCrLf, "")
                    Case "FROM"
                        oFrom = XML.ReadString.Replace(vbCrLf, "")
                    Case "TIME"
                        oMsgTime = XML.ReadString.Replace(vbCrLf, "")
                    ' DOWHAT is read only inside an open ANEMAIL block. oDirection is not cleared
                    ' between e-mails, so a block without DOWHAT reuses the previous mapped value.
                    ' A leftover "EMAIL_OUT" then falls into Case Else and becomes EMAIL_IN.
                    Case "DOWHAT"
                        If vIteration > 0 Then
                            oDirection = XML.ReadString.Replace(vbCrLf, "")
                        End If
                    Case "ANEMAIL"
                        If vIteration = 0 Then
                            oBody = ""
                            oSubject = ""
                            oFrom = ""
                            oMsgTime = ""
                            vIteration = 1
                        Else
                            Try
                                ' Looks up the sender address. A failure here is logged and ends
                                ' the whole import with 0, even when earlier e-mails were already
                                ' added.
                                Lib_SOLROTIA_Email_Support.MatchAddress(Sys, Nothing, sqlEncode(oFrom), oRecNumIsAssociate, oRecNumIsContact)
                            Catch exMatchAddress As Exception
                                Dim myErrorLog As New ErrorLog
                                myErrorLog.WriteEvent(exMatchAddress.Source, exMatchAddress.Message, exMatchAddress.StackTrace, exMatchAddress.GetBaseException.ToString)
                                returnCode = 0
                                Return returnCode
                            End Try
                            ' The match chooses the begin-at value: 65 when a contact matched, 64
                            ' when only an associate matched, and 0 otherwise.
                            If oRecNumIsContact > 0 Then
                                oBeginAt = 65
                            ElseIf oRecNumIsAssociate > 0 Then
                                oBeginAt = 64
                            Else
                                oBeginAt = 0
                            End If

                            Select Case oDirection.ToUpper.Trim
                                Case "EMAILINACTIVITY"
                                    oDirection = "EMAIL_IN"
                                Case "EMAILOUTACTIVITY"
                                    oDirection = "EMAIL_OUT"
                                Case Else
                                    oDirection = "EMAIL_IN"
                            End Select
                            Try
                                ' The subject is passed both as the description and as a second
                                ' text argument. A return of 0 counts as success.
                                If AddActivity(Sys, sqlEncode(oDirection), 0, sqlEncode(oSubject), sqlEncode(Username), sqlEncode(oMsgTime), oRecNumIsAssociate, sqlEncode(oSubject), sqlEncode(oBody), oBeginAt, oRecNumIsContact, "", "", "", 0, "", 0, 0, 0, "") = 0 Then
                                    returnCode = returnCode + 1
                                End If
                            Catch exAddActivity As Exception
                                Dim myErrorLog As New ErrorLog
                                myErrorLog.WriteEvent(exAddActivity.Source, exAddActivity.Message, exAddActivity.StackTrace, exAddActivity.GetBaseException.ToString)
                                ' An AddActivity failure resets the count to 0 but keeps reading.
                                ' Only activities added after the failure are counted, so a
                                ' failure on the second of three e-mails gives 1.
                                returnCode = 0
                            End Try
                            vIteration = 0
                        End If
                End Select
            Loop
            XML.Close()
        End If
        Return returnCode
    End Function


    ''' <summary>
    ''' Imports ACALAPPOINTMENT blocks into Results_Activities the same way AddContact imports
    ''' contacts. The opening tag arms the block, and the closing tag validates the row, then
    ''' inserts or updates it. The result is the sum of the save results minus one per caught
    ''' exception.
    ''' </summary>
    Friend Function AddCalendar(ByVal Sys As clsSystem, ByVal Username As String, ByVal MsgXML As XmlDocument) As Integer
        Dim returnStat As Integer = 0
        Dim iCol, SearchCol As Integer
        Dim objRSet As Arrayset
        Dim SW As New ScreenWizard.clsSW
        Dim SWF As ScreenWizard.SWField
        Dim Index, NumFields As Integer
        Dim Inserting As Boolean = True
        Dim SearchCriteria As Integer
        Dim nodeName As String
        Dim XML As XmlNodeReader
        Dim SQL As String = ""
        Dim StartDateTime As Date
        Dim BeginAt As Integer
        Dim sCatagories As String
        Dim ActTypes As String
        Dim sPri As String
        Dim objDynamics As clsSWCustom
        Dim sLocation, sLabel As String
        Dim tStartTime, tEndTime As String
        Dim TempDuration As Double
        Dim StartDate As Date
        Dim StartTime As String
        Dim EndDate As Date
        Dim EndTime As String
        Dim EndDateTime As Date
        Dim DurationDays As Integer
        Dim DurationHours As Integer
        Dim DurationMinutes As Integer

        objRSet = New Arrayset
        iCol = 0
        NumFields = 0
        SearchCol = 0
        StartDateTime = Nothing
        sCatagories = ""
        BeginAt = 0
        sPri = ""
        sLocation = ""
        sLabel = ""
        tStartTime = ""
        tEndTime = ""
        ActTypes = ""

        ' The ActivityID -1 query supplies only the column names and types for the SW field set.
        ' When it fails, 0 is returned without reading the XML.
        SQL = "SELECT * FROM Results_Activities WHERE ActivityID = -1"
        If Sys.objCommonDB.OpenArraySet(SQL, objRSet) = False Then
        Else
            If IsNothing(objRSet) = False Then
                NumFields = objRSet.Fields.Count
                For SearchCriteria = 1 To NumFields
                    SWF = New ScreenWizard.SWField
                    SWF.Name = objRSet.Fields(SearchCriteria).Name
                    SWF.FieldType = objRSet.Fields(SearchCriteria).FType
                    SW.Fields.Add(SWF, SWF.Name)
                Next
                objRSet.CloseArraySet()
            Else
                Return returnStat
            End If
            If MsgXML Is Nothing = False Then
                XML = New XmlNodeReader(MsgXML)
                nodeName = ""
                Do While XML.Read()
                    Try
                        nodeName = XML.LocalName.ToUpper().Trim()
                        Select Case nodeName
                            Case "USERID"
                                SW.DefField("AssignedTo").Value = Strings.Left(CleanXMLString(XML.ReadString(), SW.DefField("AssignedTo").FieldType), 100)
                                SW.DefField("AssignedTo").Changed = True
                            Case "IMPORTANCE"
                                'High = 2
                                'Normal = 1
                                'Low = 0
                                sPri = Strings.Left(CleanXMLString(XML.ReadString(), SW.DefField("Priority").FieldType), 1)
                                ' sPri is a string compared with integer cases, so VB converts it
                                ' to a number. "2" gives H, while a digit other than 0–2 leaves
                                ' Priority unchanged. A non-numeric first character fails the
                                ' conversion, which the Catch below counts as -1.
                                Select Case sPri
                                    Case 0
                                        SW.DefField("Priority").Value = "L"
                                    Case 1
                                        SW.DefField("Priority").Value = "N"
                                    Case 2
                                        SW.DefField("Priority").Value = "H"
                                End Select
                                SW.DefField("Priority").Changed = True
                            ' The MILEAGE element carries the activity ID. A value of 0 means
                            ' insert, and any other value makes the closing tag run the update
                            ' path.
                            Case "MILEAGE"
                                SW.DefField("ActivityID").Value = CleanXMLString(XML.ReadString(), SW.DefField("ActivityID").FieldType)
                                If Utility.NC(SW.DefField("ActivityID").Value) = 0 Then
                                    SW.DefField("ActivityID").Value = "0"
                                    Inserting = True
                                Else
                                    Inserting = False
                                End If
                            Case "CATEGORIES"
                                ' Categories are kept aside and used only when the appointment has
                                ' no ActivityType. The ActivityID field's type is used to clean
                                ' them.
                                sCatagories = CleanXMLString(XML.ReadString(), SW.DefField("ActivityID").FieldType)
                            Case "START"
                                SW.DefField("StartDateTime").Value = CleanXMLString(XML.ReadString(), SW.DefField("StartDateTime").FieldType)
                                SW.DefField("StartDateTime").Changed = True
                            Case "DURATION"
                                SW.DefField("DurationTotal").Value = CleanXMLString(XML.ReadString(), SW.DefField("DurationTotal").FieldType)
                                SW.DefField("DurationTotal").Changed = True
                            Case "ALLDAYEVENT"
                                SW.DefField("AllDayActivity").Value = CleanXMLString(XML.ReadString(), SW.DefField("AllDayActivity").FieldType)
                                SW.DefField("AllDayActivity").Changed = True
                            Case "LOCATION"
                                ' Location and label are not columns of their own. They are
                                ' escaped as type 18 text and later put in front of the notes.
                                sLocation = CleanXMLString(XML.ReadString(), 18)
                            Case "LABEL"
                                sLabel = CleanXMLString(XML.ReadString(), 18)
                            Case "SUBJECT"
                                SW.DefField("Description").Value = Strings.Left(CleanXMLString(XML.ReadString(), SW.DefField("Description").FieldType), 254)
                                SW.DefField("Description").Changed = True
                            Case "BODY"
                                ' The two-character text backslash-n becomes a carriage return
                                ' before escaping, because CleanXMLString removes only line feeds.
                                SW.DefField("Notes").Value = CleanXMLString(XML.ReadString.Replace("\n", Chr(13)), SW.DefField("Notes").FieldType)
                            Case "SENSITIVITY"
                                ' Only an exact "0" counts as not private, and any other
                                ' sensitivity value, including empty, marks the activity private.
                                ' REMINDERSET works the other way round: only "FALSE" turns the
                                ' alarm off.
                                If XML.ReadString().Trim() = "0" Then
                                    SW.DefField("Private").Value = "N"
                                Else
                                    SW.DefField("Private").Value = "Y"
                                End If
                                SW.DefField("Private").Changed = True
                            Case "REMINDERSET"
                                If XML.ReadString().Trim().ToUpper() = "FALSE" Then
                                    SW.DefField("AlarmIsSet").Value = "N"
                                Else
                                    SW.DefField("AlarmIsSet").Value = "Y"
                                End If
                                SW.DefField("AlarmIsSet").Changed = True
                            Case "REMINDERMINUTESBEFORESTART"
                                SW.DefField("AlarmRemindBefore").Value = CleanXMLString(XML.ReadString(), SW.DefField("AlarmRemindBefore").FieldType)
                                SW.DefField("AlarmRemindBefore").Changed = True
                            Case "CONTACTID"
                                SW.DefField("ContactID").Value = CleanXMLString(XML.ReadString(), SW.DefField("ContactID").FieldType)
                                ' Only a zero ID is normalised to "0" and flagged as changed. A
                                ' nonzero ID keeps its cleaned text without being flagged here.
                                If Utility.NC(SW.DefField("ContactID").Value) = 0 Then
                                    SW.DefField("ContactID").Value = "0"
                                    SW.DefField("ContactID").Changed = True
                                End If

                            Case "ASSOCIATEID"
                                SW.DefField("AssociateID").Value = CleanXMLString(XML.ReadString(), SW.DefField("AssociateID").FieldType)
                                If Utility.NC(SW.DefField("AssociateID").Value) = 0 Then
                                    SW.DefField("AssociateID").Value = "0"
                                    SW.DefField("AssociateID").Changed = True
                                End If

                            Case "ACALAPPOINTMENT"
                                If SearchCol = 1 Then
                                    SW.DefField("AddedOn").Value = Now()
                                    SW.DefField("AddedOn").Changed = True
                                    SW.DefField("AddedBy").Value = Username
                                    SW.DefField("AddedBy").Changed = True
                                    SW.DefField("UpdatedOn").Value = Now()
                                    SW.DefField("UpdatedOn").Changed = True
                                    SW.DefField("UpdatedBy").Value = Username
                                    SW.DefField("UpdatedBy").Changed = True
                                    ' Builds the notes as optional label and location lines ahead
                                    ' of the body. For example, label "Red", location "Room 4" and
                                    ' body "Agenda" give "Label:  Red", LF, "Location:  Room 4",
                                    ' LF, "Agenda".
                                    SW.DefField("Notes").Value = IIf(sLabel.Length = 0, "", "Label:  " & sLabel & vbLf) & IIf(sLocation.Length = 0, "", "Location:  " & sLocation & vbLf) & SW.DefField("Notes").Value
                                    SW.DefField("Notes").Changed = True
                                    ' Fills still-unset columns with typed defaults from
                                    ' CleanXMLString, so later reads such as the duration fields
                                    ' get a value and not Nothing.
                                    For Index = 1 To NumFields
                                        If SW.Fields(Index).Value Is Nothing = True Then
                                            SW.Fields(Index).Value = CleanXMLString(SW.Fields(Index).Value, SW.Fields(Index).FieldType)
                                        End If
                                    Next

                                    ' Activity type fallback, in order: a category that matches a
                                    ' lookup entry, then the CFG_Activity_Type setting, then the
                                    ' first code in Lookup_ActivityTypes. Each step runs only
                                    ' while the type is still blank.
                                    If Strings.Len(Strings.Trim(SW.DefField("ActivityType").Value)) = 0 Then
                                        ActTypes = GetActivityTypesString(Sys)
                                        SW.DefField("ActivityType").Value = IsCategoryAnActivityType(sCatagories, ActTypes)
                                    End If
                                    If Strings.Len(Strings.Trim(SW.DefField("ActivityType").Value)) = 0 Then
                                        SW.DefField("ActivityType").Value = Utility.CC(Sys.Value("CFG_Activity_Type"))
                                    End If
                                    If Strings.Len(Strings.Trim(SW.DefField("ActivityType").Value)) = 0 Then
                                        SW.DefField("ActivityType").Value = GetRequiredValue(Sys, "Lookup_ActivityTypes")
                                    End If
                                    SW.DefField("ActivityType").Changed = True
                                    objDynamics = New clsSWCustom()
                                    SWValidInput(Sys, 57, 1, "", SW, True, "ADD")

                                    If Inserting = True Then

                                        ' The insert path passes the SW values straight to
                                        ' AddActivity. BeginAt stays 0 in this method. ContactID
                                        ' and AssociateID fill the two record-number positions.
                                        returnStat += AddActivity(Sys, SW.DefField("ActivityType").Value, 0, SW.DefField("Description").Value, SW.DefField("AssignedTo").Value, SW.DefField("StartDateTime").Value, SW.DefField("ContactID").Value, SW.DefField("Description").Value, SW.DefField("Notes").Value, BeginAt, SW.DefField("AssociateID").Value, "", "", "", 0, "", 0, 0, 0, "")

                                    Else
                                        ' The update path first derives the short start date and
                                        ' the AM/PM start time from StartDateTime. Only then are
                                        ' the date and duration values worked out.
                                        SW.DefField("StartDate").Value = Lib_SOLROTIA_Utilities.SOLROTIA_Date(SW.DefField("StartDateTime"), "SHORT")
                                        SW.DefField("StartDate").Changed = True
                                        SW.DefField("StartTime").Value = Lib_SOLROTIA_Utilities.SOLROTIA_AMPM(Lib_SOLROTIA_Utilities.SOLROTIA_TimeValue(SW.DefField("StartDateTime")), "tt")
                                        SW.DefField("StartTime").Changed = True
                                        ' The fields are copied into typed locals, passed to
                                        ' DetermineActivityDateTimeValues, and copied back
                                        ' afterwards. Any value that routine hands back through
                                        ' its parameters therefore ends up in SW.
                                        StartDate = SW.DefField("StartDate").Value
                                        StartTime = SW.DefField("StartTime").Value
                                        TempDuration = SW.DefField("DurationTotal").Value
                                        StartDateTime = SW.DefField("StartDateTime").Value
                                        EndDate = SW.DefField("EndDate").Value
                                        EndTime = SW.DefField("EndTime").Value
                                        EndDateTime = SW.DefField("EndDateTime").Value
                                        DurationDays = SW.DefField("DurationDays").Value
                                        DurationHours = SW.DefField("DurationHours").Value
                                        DurationMinutes = SW.DefField("DurationMinutes").Value

                                        Lib_SW_Results.DetermineActivityDateTimeValues(StartDate, StartTime, TempDuration, StartDateTime, EndDate, EndTime, EndDateTime, DurationDays, DurationHours, DurationMinutes)

                                        SW.DefField("DurationMinutes").Value = DurationMinutes
                                        SW.DefField("DurationHours").Value = DurationHours
                                        SW.DefField("DurationDays").Value = DurationDays
                                        SW.DefField("EndDateTime").Value = EndDateTime
                                        SW.DefField("EndTime").Value = EndTime
                                        SW.DefField("EndDate").Value = EndDate
                                        SW.DefField("StartDateTime").Value = StartDateTime
                                        SW.DefField("DurationTotal").Value = TempDuration
                                        SW.DefField("StartTime").Value = StartTime
                                        SW.DefField("StartDate").Value = StartDate

                                        ' Flags the derived end and duration columns so that
                                        ' UpdateResultsActivities writes them. The start fields
                                        ' were already flagged when read or derived.
                                        SW.DefField("EndDate").Changed = True
                                        SW.DefField("EndTime").Changed = True
                                        SW.DefField("EndDateTime").Changed = True
                                        SW.DefField("DurationDays").Changed = True
                                        SW.DefField("DurationHours").Changed = True
                                        SW.DefField("DurationMinutes").Changed = True


                                        returnStat += UpdateResultsActivities(Sys, SW)
                                    End If
                                    ' Clears every per-appointment value, including the label,
                                    ' location and category locals, so the next ACALAPPOINTMENT
                                    ' block starts empty and in insert mode.
                                    Inserting = True
                                    sLabel = ""
                                    sLocation = ""
                                    sCatagories = ""
                                    NumFields = SW.Fields.Count
                                    For Index = 1 To NumFields
                                        SW.Fields.Item(Index).Value = Nothing
                                    Next
                                    SearchCol = 0
                                Else
                                    SearchCol = 1
                                End If
                            Case Else
                        End Select
                    Catch ex As Exception
                        Dim myErrorLog As New ErrorLog
                        myErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString)
                        returnStat += -1
                    End Try
                Loop
                XML.Close()
            End If
        End If
        Return returnStat
    End Function

    ''' <summary>
    ''' Creates one activity per TABLE record in the message. It returns the count of successful
    ''' adds, or a negative status: -4 when no record was added, -99 or -100 for an invalid contact
    ''' reference, -5 when address matching fails, and -6 after a failed add with no later success.
    ''' </summary>
    Friend Function AddNewActivity(ByVal Sys As clsSystem, ByVal Username As String, ByVal MsgXML As XmlDocument) As Integer
        Dim returnStat As Integer = -4
        Dim ActivityType As String
        Dim RListAssoc, RListCont, RListMatched As Long
        Dim EmailAddress As String
        Dim ListName As String = ""
        Dim NumRecsRetrieved As Integer = 0
        Dim beginAt As Integer = 0
        Dim ProjectCDE As String = ""
        Dim StartDate As String = ""
        Dim Description As String = ""
        Dim AssignedTo As String = ""
        Dim Notes As String = ""

        ActivityType = ""
        RListAssoc = 0
        RListCont = 0
        RListMatched = 0
        EmailAddress = ""
        returnStat = -4
        ListName = ""

        Dim XML As New XmlNodeReader(MsgXML)
        ' ListName always holds the name of the previous node. A text node is therefore assigned
        ' to the element it sits in; for example, the text of <Notes> is caught under "NOTES".
        Do While XML.Read()
            If XML.HasValue Then
                Select Case ListName.ToUpper().Trim()
                    Case "ACTIVITYTYPE"
                        ActivityType = Utility.CC(XML.Value)
                    Case "PROJECTCODE"
                        ' Only the exact uppercase text "ALL" clears the project code. Other
                        ' spellings are passed on as they are.
                        ProjectCDE = IIf(Utility.CC(XML.Value) = "ALL", "", Utility.CC(XML.Value))
                    Case "EMAILADDRESS"
                        EmailAddress = Utility.CC(XML.Value)
                    Case "CONTACTID"
                        RListCont = Utility.NC(XML.Value)
                    Case "ASSOCIATEID"
                        RListAssoc = Utility.NC(XML.Value)
                    Case "ASSIGNEDTO"
                        AssignedTo = Utility.CC(XML.Value)
                    Case "STARTDATE"
                        StartDate = Utility.CC(XML.Value)
                    Case "DESCRIPTION"
                        Description = Utility.CC(XML.Value)
                    Case "NOTES"
                        Notes = Utility.CC(XML.Value)
                End Select

            Else
                ' Record boundaries are found from nodes that follow a node whose name starts with
                ' TABLE. After <Table>, the first child tag sets NumRecsRetrieved to 1. After
                ' </Table>, the next tag, such as another <Table> or the closing root, saves the
                ' record. A </Table> that is the very last node of the document is never followed
                ' by a tag, so that record is not saved.
                If Strings.Left(ListName.ToUpper(), 5) = "TABLE" Then

                    If NumRecsRetrieved = 1 Then
                        ' An e-mail address was specified, so it must match to a contact or associate in the database
                        If EmailAddress.Length = 0 And RListCont = 0 Then
                            ' Returns at once, so activities already added are not reflected in
                            ' the result. For example, a valid first record and an invalid second
                            ' one give -99, not 1.
                            returnStat = -99
                            Return returnStat
                        ElseIf EmailAddress.Length > 0 And RListCont > 0 Then
                            returnStat = -100
                            Return returnStat
                        ElseIf EmailAddress.Length > 0 Then
                            Try
                                ' When an e-mail address is given, MatchAddress fills RListCont
                                ' and RListMatched. RListMatched becomes the associate only when
                                ' the record gave no associate ID itself.
                                Lib_SOLROTIA_Email_Support.MatchAddress(Sys, Nothing, sqlEncode(EmailAddress), RListCont, RListMatched)
                                If RListAssoc = 0 And RListMatched <> 0 Then
                                    RListAssoc = RListMatched
                                End If
                            Catch exMatchAddress As Exception
                                Dim myErrorLog As New ErrorLog
                                myErrorLog.WriteEvent(exMatchAddress.Source, exMatchAddress.Message, exMatchAddress.StackTrace, exMatchAddress.GetBaseException.ToString)
                                returnStat = -5
                                Return returnStat
                            End Try

                        End If
                        ' Begin-at is 65 when an associate is known, 64 when only a contact is
                        ' known, and 0 otherwise.
                        If RListAssoc > 0 Then
                            beginAt = 65
                        ElseIf RListCont > 0 Then
                            beginAt = 64
                        Else
                            beginAt = 0
                        End If
                        Try
                            ' The activity type is passed twice, once as the type and again in a
                            ' later argument, together with the project code and the importing
                            ' user. A return of 0 counts as success.
                            If AddActivity(Sys, sqlEncode(ActivityType), 0, sqlEncode(Description), sqlEncode(AssignedTo), sqlEncode(StartDate), RListCont, sqlEncode(Description), sqlEncode(Notes), beginAt, RListAssoc, "", sqlEncode(ProjectCDE), sqlEncode(ActivityType), 0, sqlEncode(Username), 0, 0, 0, "") = 0 Then
                                ' The first success lifts the -4 (or a -6 left by an earlier
                                ' failure) to 0 before counting. For example, a failed first
                                ' record followed by a successful second gives 1.
                                If returnStat < 0 Then returnStat = 0
                                returnStat = returnStat + 1
                            End If
                        Catch exAddActivity As Exception
                            Dim myErrorLog As New ErrorLog
                            myErrorLog.WriteEvent(exAddActivity.Source, exAddActivity.Message, exAddActivity.StackTrace, exAddActivity.GetBaseException.ToString)
                            returnStat = -6
                        End Try

                        ' Per-record values are cleared after each save attempt, including a
                        ' failed one, so fields never carry over to the next TABLE record.
                        ActivityType = ""
                        ProjectCDE = ""
                        EmailAddress = ""
                        RListCont = 0
                        RListAssoc = 0
                        AssignedTo = ""
                        StartDate = ""
                        Description = ""
                        Notes = ""
                        NumRecsRetrieved = 0
                    Else
                        NumRecsRetrieved = 1
                    End If
                End If
            End If
            ListName = XML.Name
        Loop
        XML.Close()
        Return returnStat
    End Function
    ''' <summary>
    ''' Returns the activity-type code for the first comma-separated category found in the lookup
    ''' string from GetActivityTypesString, or "" when none matches. The categories are uppercased
    ''' to match that string, which is also uppercase.
    ''' </summary>
    Friend Function IsCategoryAnActivityType(ByVal r_strCats As String, ByVal r_strActTypes As String) As String
        Dim tActType As String = ""
        Dim Start As Integer
        Dim Category As String = ""
        Dim Last As Integer = 0

        Last = 0
        r_strCats = UCase(r_strCats)
        Do While Len(r_strCats) <> 0
            ' Appending a comma makes the last category end like the others. For example, "Call,
            ' Visit" first takes "CALL" and leaves " VISIT", which Trim cleans on the next pass.
            Last = InStr(r_strCats & ",", ",")
            Category = Trim(Left$(r_strCats, Last - 1))
            r_strCats = Mid$(r_strCats, Last + 1)
            ' A category matches when it appears between two carets. It can equal a description, a
            ' business category, the combined "DESC (CAT)" text or a code.
            Start = InStr(r_strActTypes, "^" & Category & "^")
            If Start <> 0 Then
                ' Stepping back three characters lets a match on the code itself find its own "~^"
                ' marker. Without it, the search would start past that marker and return the next
                ' row's code.
                If Start > 3 Then Start = Start - 3
                ' For the lookup string "^CALL^SALES^CALL (SALES)^~^C1^", the category SALES
                ' matches at position 6. Start becomes 3, "~^" is found at 26, Start becomes 28,
                ' and the text up to the caret at 30 is "C1". Clearing r_strCats then stops the
                ' loop at this first match.
                Start = InStr(Start, r_strActTypes, "~^") + 2
                Last = InStr(Start, r_strActTypes, "^")
                tActType = Mid(r_strActTypes, Start, Last - Start)
                r_strCats = ""
            End If
        Loop

        Return tActType

    End Function
    ''' <summary>
    ''' Builds one caret-delimited string from the Lookup_ActivityTypes rows, in the form
    ''' IsCategoryAnActivityType expects. A row with description Call, category Sales and code C1
    ''' adds "Call^Sales^Call (Sales)^~^C1^" after the leading caret. The whole string is uppercased
    ''' on return.
    ''' </summary>
    Friend Function GetActivityTypesString(ByVal Sys As clsSystem) As String
        Dim ACT As Object = Nothing
        Dim loop1 As Integer
        Dim SQL As String = ""
        Dim ActTypes As String = ""
        Dim X As Object = Nothing

        SQL = "Select Description, BusinessCategory, Code from Lookup_ActivityTypes"

        If Sys.objCommonDB.OpenSQL(SQL, ACT, X, False) = True Then
            ActTypes = "^"
            For loop1 = 0 To UBound(ACT, 1)
                ' Each row ends with a caret, which is also where the next row's description
                ' begins. The three searchable names and the "~^CODE^" tail therefore stay in
                ' fixed order.
                ActTypes = ActTypes & ACT(loop1, 0) & "^" & ACT(loop1, 1)
                ActTypes = ActTypes & "^" & ACT(loop1, 0) & " (" & ACT(loop1, 1) & ")^"
                ActTypes = ActTypes & "~^" & ACT(loop1, 2) & "^"
            Next loop1

        Else
            ' When the query fails, the result is "^^", so no real category can match and callers
            ' fall back to their defaults.
            ActTypes = "^" & "^"
        End If

        Return UCase(ActTypes)

    End Function

    ''' <summary>
    ''' Converts each filter with FormatContactParms and passes the set to
    ''' clsWebServicesData.GetContacts. GetAssociates below does the same for associates.
    ''' </summary>
    Friend Function GetContacts(ByVal Sys As clsSystem, ByVal ContactType As String, ByVal AssignedUser As String, ByVal SalesRep As String, ByVal GroupCode As String, ByVal ProjectCode As String) As DataSet
        Dim objInfo As New clsWebServicesData
        Dim dsResults As DataSet = Nothing
        Dim strContType, strAssignedUser, strSalesRep, strGroupCode, strProjectCode As String

        strContType = FormatContactParms(ContactType)
        strAssignedUser = FormatContactParms(AssignedUser)
        strSalesRep = FormatContactParms(SalesRep)
        strGroupCode = FormatContactParms(GroupCode)
        strProjectCode = FormatContactParms(ProjectCode)

        dsResults = objInfo.GetContacts(Sys, strContType, strAssignedUser, strSalesRep, strGroupCode, strProjectCode)

        GetContacts = dsResults
        dsResults.Dispose()

    End Function

    Friend Function GetAssociates(ByVal Sys As clsSystem, ByVal ContactType As String, ByVal AssignedUser As String, ByVal SalesRep As String, ByVal GroupCode As String, ByVal ProjectCode As String) As DataSet
        Dim objInfo As New clsWebServicesData
        Dim dsResults As DataSet = Nothing
        Dim strContType, strAssignedUser, strSalesRep, strGroupCode, strProjectCode As String

        strContType = FormatContactParms(ContactType)
        strAssignedUser = FormatContactParms(AssignedUser)
        strSalesRep = FormatContactParms(SalesRep)
        strGroupCode = FormatContactParms(GroupCode)
        strProjectCode = FormatContactParms(ProjectCode)

        dsResults = objInfo.GetAssociates(Sys, strContType, strAssignedUser, strSalesRep, strGroupCode, strProjectCode)

        GetAssociates = dsResults
        dsResults.Dispose()

    End Function

    ''' <summary>
    ''' Any letter case of "ALL", with spaces around it, becomes "%". Any other value is
    ''' SQL-encoded, and Nothing passes through Utility.CC for the ALL test.
    ''' </summary>
    Private Function FormatContactParms(ByVal strValue As String) As String
        If Utility.CC(strValue).ToUpper().Trim() = "ALL" Then
            FormatContactParms = "%"
        Else
            FormatContactParms = sqlEncode(strValue)
        End If
    End Function

    ''' <summary>
    ''' This and the following lookup getters each pass directly to the matching clsWebServicesData
    ''' method and return its DataSet.
    ''' </summary>
    Friend Function GetContactTypes(ByVal Sys As clsSystem) As DataSet
        Dim objInfo As New clsWebServicesData
        Dim dsInfo As New DataSet

        dsInfo = objInfo.GetContactTypes(Sys)
        GetContactTypes = dsInfo
        dsInfo.Dispose()
    End Function

    Friend Function GetSecUsers(ByVal Sys As clsSystem) As DataSet
        Dim objInfo As New clsWebServicesData
        Dim dsInfo As New DataSet

        dsInfo = objInfo.GetSecUsers(Sys)
        GetSecUsers = dsInfo
        dsInfo.Dispose()
    End Function

    Friend Function GetGroupCodes(ByVal Sys As clsSystem) As DataSet
        Dim objInfo As New clsWebServicesData
        Dim dsInfo As New DataSet

        dsInfo = objInfo.GetGroupCodes(Sys)
        GetGroupCodes = dsInfo
        dsInfo.Dispose()
    End Function

    Friend Function GetProjectCodes(ByVal Sys As clsSystem) As DataSet
        Dim objInfo As New clsWebServicesData
        Dim dsInfo As New DataSet

        dsInfo = objInfo.GetProjectCodes(Sys)
        GetProjectCodes = dsInfo
        dsInfo.Dispose()
    End Function

    Friend Function GetActivityTypes(ByVal Sys As clsSystem) As DataSet
        Dim objInfo As New clsWebServicesData
        Dim dsInfo As New DataSet

        dsInfo = objInfo.GetActivityTypes(Sys)
        GetActivityTypes = dsInfo
        dsInfo.Dispose()
    End Function

    Friend Function GetActivities(ByVal Sys As clsSystem) As DataSet
        Return Nothing
    End Function

End Class
End Namespace
