' Imports contacts, e-mails and calendar appointments sent as XML into the Results tables, records
' single activities sent by a client, and passes lookup datasets through to web-service callers.
' AddContact and AddCalendar build a clsSW field set from the columns of the target table. They
' then walk the message with an XmlNodeReader, copying matching element text into fields. When a
' record's wrapper element closes, they apply defaults, save the record through ResultsCommon and
' clear the fields for the next record. AddEmail and AddNewActivity follow the same walk-and-flush
' pattern with local variables, resolve addresses with MatchAddress, and add rows through
' ResultsCommon.AddActivity. Each call owns its reader and field set, so no state carries between
' calls.
Imports System.Math
Imports System.Xml
Imports CommonSystem.clsSystem
Imports ScreenWizard.SWField
Imports ScreenWizard
Imports Lib_SOLROTIA_Email_Support
Imports clsSWCustom
Imports System.Text.RegularExpressions
Imports Telerik.Web.UI

Namespace ValroRixImportExport
''' <summary>
''' Declares no fields. Every method works only from the clsSystem, user name and XML passed to it,
''' so one instance can serve any number of calls.
''' </summary>
Public Class clsImportExport


#Region " Import/Export "


#Region " Private Methods "

    ''' <summary>
    ''' Returns the Code of one row of TableName, or an empty string when the query fails or the
    ''' table has no rows. The import methods use it to fill a required lookup column that the
    ''' message left blank.
    ''' </summary>
    Private Function GetRequiredValue(ByRef Sys As CommonSystem.clsSystem, _
                                       ByVal TableName As String) As String
        Dim Result As String           = ""
        Dim Arr As CommonDBLayer.Arrayset
        Dim Sql As String              = ""

        Arr = New CommonDBLayer.Arrayset()

        ' TableName is joined into the SQL as is, so callers pass only fixed table names. With no
        ' ORDER BY, the database decides which row TOP 1 returns.
        Sql = "SELECT TOP 1 Code FROM " & TableName
        If Sys.objCommonDB.OpenArraySet(Sql, Arr) Then
            If Not Arr.IsEmptySet Then
                Result = CC(Arr.DefField("Code").Value(-1))
            End If
        End If

        Return Result
    End Function

#End Region

#Region " Imports "


    ''' <summary>
    ''' Returns the summed results of the contact adds and updates, one per ACONTACT element.
    ''' Returns 0 at once when the column query fails.
    ''' </summary>
    Public Function AddContact(ByRef Sys As CommonSystem.clsSystem, _
                                ByVal Username As String, _
                                ByVal MsgXML As Xml.XmlDocument) As Integer

        Dim Result As Integer = 0
        Dim SWtemp As New ScreenWizard.clsSW

        Dim Arr As New CommonDBLayer.Arrayset()
        Dim cntr As Integer = 0
        Dim cnt As Integer = 0
        Dim NumOfFields As Integer = 0
        Dim bAdd As Boolean = True

        Dim NewSWField As ScreenWizard.SWField
        ' The query is used only for its column list. Each column becomes a named, typed SWField,
        ' which is what lets the DefField lookups below find every column.
        Dim Sql As String = "SELECT * FROM Results_Contacts WHERE ContactID = -1"
        If Not Sys.objCommonDB.OpenArraySet(Sql, Arr) Then
            Exit Function
        End If

        If Not IsNothing(Arr) Then
            NumOfFields = Arr.Fields.Count
            ' Columns are read from index 1 through Count. The same NumOfFields bound is reused
            ' later to fill in defaults for unset fields.
            For cntr = 1 To NumOfFields
                NewSWField = New ScreenWizard.SWField
                NewSWField.Name = Arr.Fields(cntr).Name()
                NewSWField.FieldType = Arr.Fields(cntr).FType()
                SWtemp.Fields.Add(NewSWField, NewSWField.Name)
            Next
            Arr.CloseArraySet()
        Else
            Exit Function
        End If

        If MsgXML IsNot Nothing Then
            Dim MsgXMLReader As New XmlNodeReader(MsgXML)
            Dim MsgNode As String = ""
            ' Each Read moves to the next node. Elements read with ReadString below leave the
            ' reader on their end tag, so the following Read skips past it.
            While MsgXMLReader.Read()
                Try
                    ' Whitespace and text nodes have an empty LocalName and match no case.
                    ' Matching is case-insensitive because the name is upper-cased before
                    ' comparing.
                    MsgNode = MsgXMLReader.LocalName.ToUpper.Trim()
                    Select Case MsgNode

                        Case "FULLNAME"
                            ' Each value is escaped by CleanXMLString and then cut with Left to a
                            ' fixed width. For example, a 120-character FULLNAME keeps its first
                            ' 100 characters.
                            SWtemp.DefField("FullName").Value = Left(CleanXMLString(MsgXMLReader.ReadString(), SWtemp.DefField("FullName").FieldType), 100)

                        Case "FIRSTNAME"
                            SWtemp.DefField("FirstName").Value = Left(CleanXMLString(MsgXMLReader.ReadString(), SWtemp.DefField("FirstName").FieldType), 30)

                        Case "LASTNAME"
                            SWtemp.DefField("LastName").Value = Left(CleanXMLString(MsgXMLReader.ReadString(), SWtemp.DefField("LastName").FieldType), 30)

                        Case "MIDDLENAME"
                            SWtemp.DefField("MIddleName").Value = Left(CleanXMLString(MsgXMLReader.ReadString(), SWtemp.DefField("MiddleName").FieldType), 30)

                        Case "TITLE"
                            SWtemp.DefField("Prefix").Value = Left(CleanXMLString(MsgXMLReader.ReadString(), SWtemp.DefField("Prefix").FieldType), 10)

                        Case "SUFFIX"
                            SWtemp.DefField("Suffix").Value = Left(CleanXMLString(MsgXMLReader.ReadString(), SWtemp.DefField("Suffix").FieldType), 10)


                        Case "PHONEBUSINESS" 'busphone
                            SWtemp.DefField("PhoneWork").Value = Left(CleanXMLString(MsgXMLReader.ReadString(), SWtemp.DefField("PhoneWork").FieldType), 20)

                        Case "PHONEHOME"
                            SWtemp.DefField("PhoneHome").Value = Left(CleanXMLString(MsgXMLReader.ReadString(), SWtemp.DefField("PhoneHome").FieldType), 20)


                        Case "PHONECELL"
                            SWtemp.DefField("PhoneMobile").Value = Left(CleanXMLString(MsgXMLReader.ReadString(), SWtemp.DefField("PhoneMobile").FieldType), 20)


                        Case "PHONECAR"
                            ' IIf evaluates both branches, so the car-phone text is always
                            ' consumed. PhoneMobile keeps an earlier PHONECELL value and takes the
                            ' car phone only while it is still Nothing.
                            SWtemp.DefField("PhoneMobile").Value = Left(IIf(IsNothing(SWtemp.DefField("PhoneMobile").Value), CleanXMLString(MsgXMLReader.ReadString(), SWtemp.DefField("PhoneMobile").FieldType), SWtemp.DefField("PhoneMobile").Value), 20)


                        Case "PHONEFAX"
                            SWtemp.DefField("PhoneFax").Value = Left(CleanXMLString(MsgXMLReader.ReadString(), SWtemp.DefField("PhoneFax").FieldType), 20)


                        Case "PHONEPAGER"
                            SWtemp.DefField("PhonePager").Value = Left(CleanXMLString(MsgXMLReader.ReadString(), SWtemp.DefField("PhonePager").FieldType), 20)


                        Case "PHONEOTHER"
                            SWtemp.DefField("PhoneOther").Value = Left(CleanXMLString(MsgXMLReader.ReadString(), SWtemp.DefField("PhoneOther").FieldType), 20)

                        Case "WEBSITE"
                            SWtemp.DefField("WebSite").Value = Left(CleanXMLString(MsgXMLReader.ReadString(), SWtemp.DefField("Website").FieldType), 240)

                        Case "COMPANYNAME"
                            SWtemp.DefField("CompanyName").Value = Left(CleanXMLString(MsgXMLReader.ReadString(), SWtemp.DefField("CompanyName").FieldType), 100)

                        Case "CONTACTID"
                            ' A ContactID for which NC gives 0 is stored as "0" and marks the
                            ' record for adding. Any other value marks it for updating that
                            ' contact.
                            SWtemp.DefField("ContactID").Value = CleanXMLString(MsgXMLReader.ReadString(), SWtemp.DefField("ContactID").FieldType)   ' This is client's ID
                            If NC(SWtemp.DefField("ContactID").Value) = 0 Then
                                SWtemp.DefField("ContactID").Value = "0"
                                bAdd = True
                            Else
                                bAdd = False
                            End If

                        Case "EMAILADDRESS"
                            SWtemp.DefField("Email").Value = Left(CleanXMLString(MsgXMLReader.ReadString(), SWtemp.DefField("Email").FieldType), 100)

                        Case "JOBTITLE"
                            SWtemp.DefField("JobTitle").Value = Left(CleanXMLString(MsgXMLReader.ReadString(), SWtemp.DefField("JobTitle").FieldType), 100)

                        Case "CONTACTSOURCE"
                            SWtemp.DefField("ContactSource").Value = Left(CleanXMLString(MsgXMLReader.ReadString(), SWtemp.DefField("ContactSource").FieldType), 10)

                        Case "CONTACTTYPE"
                            SWtemp.DefField("ContactType").Value = Left(CleanXMLString(MsgXMLReader.ReadString(), SWtemp.DefField("ContactType").FieldType), 10)

                        Case "BUSINESSADDRESS"
                            ' Consumes the address child elements in an inner loop. The loop stops
                            ' when it meets a node named BUSINESSADDRESS, which is the closing
                            ' tag, and the outer loop then carries on after the address block.
                            While MsgXMLReader.Read()
                                Dim strValue As String = ""
                                MsgNode = MsgXMLReader.LocalName.ToUpper
                                If MsgNode = "BUSINESSADDRESS" Then
                                    Exit While
                                Else
                                    Select Case MsgNode
                                        Case "ADDRLINE1"
                                            SWtemp.DefField("AddressLine1").Value = Left(CleanXMLString(MsgXMLReader.ReadString(), SWtemp.DefField("AddressLine1").FieldType), 50)

                                        Case "ADDRLINE2"
                                            SWtemp.DefField("AddressLine2").Value = Left(CleanXMLString(MsgXMLReader.ReadString(), SWtemp.DefField("AddressLine2").FieldType), 50)

                                        Case "ADDRLINE3"
                                            SWtemp.DefField("AddressLine3").Value = Left(CleanXMLString(MsgXMLReader.ReadString(), SWtemp.DefField("AddressLine3").FieldType), 50)

                                        Case "CITY"
                                            SWtemp.DefField("City").Value = Left(CleanXMLString(MsgXMLReader.ReadString(), SWtemp.DefField("City").FieldType), 50)

                                        Case "STATE"
                                            SWtemp.DefField("State").Value = Left(CleanXMLString(MsgXMLReader.ReadString(), SWtemp.DefField("State").FieldType), 2)

                                        Case "POSTALCODE"
                                            SWtemp.DefField("ZipCode").Value = Left(CleanXMLString(MsgXMLReader.ReadString(), SWtemp.DefField("ZipCode").FieldType), 10)

                                        Case "COUNTRY"
                                            SWtemp.DefField("Country").Value = Left(IIf(MsgXMLReader.ReadString.Trim = "United States of America", "USA", CleanXMLString(MsgXMLReader.ReadString(), SWtemp.DefField("Country").FieldType)), 20)

                                    End Select
                                End If
                            End While

                        ' The wrapper element is seen twice, once as its start tag and once as its
                        ' end tag. The start sets cnt to 1. The end finds cnt = 1 and saves the
                        ' fields gathered between the two.
                        Case "ACONTACT"
                            If cnt = 1 Then
                                ' Builds Soundex keys from the name fields that were already read.
                                ' For that reason these fields must appear inside the wrapper
                                ' before its closing tag.
                                SWtemp.DefField("SoundExFirstName").Value = Soundex(SWtemp.DefField("FirstName").Value)
                                SWtemp.DefField("SoundExLastName").Value = Soundex(SWtemp.DefField("LastName").Value)
                                SWtemp.DefField("SoundExCompanyName").Value = IIf(Not IsNothing(SWtemp.DefField("CompanyName").Value), Soundex(SWtemp.DefField("CompanyName").Value), "")

                                SWtemp.DefField("AssignedTo").Value = Username

                                SWtemp.DefField("AddedOn").Value = Now()
                                SWtemp.DefField("AddedBy").Value = Username
                                SWtemp.DefField("UpdatedOn").Value = Now()
                                SWtemp.DefField("UpdatedBy").Value = Username

                                ' Finance defaults come from the system configuration. The
                                ' year-to-date, history and balance totals of an imported contact
                                ' start at zero.
                                SWtemp.DefField("InvTerm").Value = CC(Sys.Value("CFG_Finance_Term"))
                                SWtemp.DefField("InvCreditLimit").Value = NC(Sys.Value("CFG_Finance_CreditLimit"))
                                SWtemp.DefField("InvTaxRate").Value = NC(Sys.Value("CFG_Finance_Tax"))
                                SWtemp.DefField("AssignedTo").Value = Username
                                SWtemp.DefField("Private").Value = "N"
                                SWtemp.DefField("InvDiscountRate").Value = 0
                                SWtemp.DefField("InvTaxRate").Value = NC(Sys.Value("CFG_Finance_Tax"))
                                SWtemp.DefField("InvDiscountRate").Value = 0

                                SWtemp.DefField("InvYTDPaid").Value = 0
                                SWtemp.DefField("InvYTDBilled").Value = 0
                                SWtemp.DefField("InvHTDPaid").Value = 0
                                SWtemp.DefField("InvHTDBilled").Value = 0
                                SWtemp.DefField("InvBalanceDue").Value = 0


                                ' Fields the message did not supply are still Nothing. They are
                                ' passed through the Nothing branch of CleanXMLString, which gives
                                ' a value chosen by FieldType, or an empty string for types it
                                ' does not list.
                                For cntr = 1 To NumOfFields
                                    If SWtemp.Fields(cntr).Value Is Nothing Then
                                        SWtemp.Fields(cntr).Value = CleanXMLString(SWtemp.Fields(cntr).Value, SWtemp.Fields(cntr).FieldType)
                                    End If
                                Next

                                ' Every column is flagged Changed, not only the ones read from the
                                ' message, before the record is handed on to be saved.
                                For cntr = 1 To NumOfFields
                                    SWtemp.Fields(cntr).Changed = True
                                Next

                                ' A blank ContactType is filled from the lookup table. A blank
                                ' source or territory is filled only when the configuration flag
                                ' for it is exactly "Y".
                                If Len(Trim$(SWtemp.DefField("ContactType").Value)) = 0 Then
                                    SWtemp.DefField("ContactType").Value = GetRequiredValue(Sys, "Lookup_ContactTypes")
                                End If


                                If Sys.Value("CFG_SourceReq") = "Y" And Len(Trim$(SWtemp.DefField("ContactSource").Value)) = 0 Then
                                    SWtemp.DefField("ContactSource").Value = GetRequiredValue(Sys, "Lookup_ContactSources")
                                End If

                                If Sys.Value("CFG_TerritoryReq") = "Y" And Len(Trim$(SWtemp.DefField("Territory").Value)) = 0 Then
                                    SWtemp.DefField("Territory").Value = GetRequiredValue(Sys, "Lookup_Territories")
                                End If

                                Dim CustomSW As New clsSWCustom()
                                SWValidInput(Sys, 64, True, "", SWtemp, True, "ADD")

                                ' bAdd comes from the CONTACTID element of this record. When that
                                ' element is absent, bAdd keeps its default of True and the
                                ' contact is added.
                                If bAdd = True Then
                                    Result += ResultsCommon.AddResultsContact(Sys, SWTemp)
                                Else
                                    Result += ResultsCommon.UpdateResultsContact(Sys, SWTemp)
                                End If
                                ' Resets bAdd and clears every field value so the next ACONTACT
                                ' starts empty. cnt returns to 0 to wait for the next start tag.
                                bAdd = True

                                NumOfFields = SWtemp.Fields.Count
                                For cntr = 1 To NumOfFields
                                    SWtemp.Fields(cntr).Value = Nothing
                                Next
                                cnt = 0
                            Else
                                cnt = 1
                            End If

                    End Select
                Catch ex As Exception
                    ' A failure on one node is logged and the loop moves on to the next node.
                    ' Fields already filled for the current record are kept.
                    Dim el As New ErrorLog
                    ErrorLog.WriteEvent(ex.Source, _
                                       ex.Message(), _
                                       ex.StackTrace(), _
                                       ex.GetBaseException.ToString, Nothing)
                    Result = CStr(Result) & CStr(-1)
                End Try

            End While
            MsgXMLReader.Close()
        End If

        Return Result

    End Function

    ''' <summary>
    ''' Returns an Object. For real text, it escapes the five XML special characters, drops line
    ''' feeds and then applies sqlEncode. For Nothing, it gives a default chosen by the column's
    ''' type code.
    ''' </summary>
    Private Function CleanXMLString(ByVal XMLString As String, ByVal FieldType As Integer)
        Dim strCleaned As Object = ""

        If Not XMLString Is Nothing Then
            ' The ampersand is replaced first so the entities added later are not escaped again.
            ' For example, "A&B <x>" becomes "A&amp;B &lt;x&gt;" and not "&amp;lt;".
            strCleaned = Regex.Replace(XMLString, "&", "&amp;", RegexOptions.Singleline)
            strCleaned = Regex.Replace(strCleaned, """", "&quot;", RegexOptions.Singleline)
            strCleaned = Regex.Replace(strCleaned, "'", "&apos;", RegexOptions.Singleline)
            strCleaned = Regex.Replace(strCleaned, "<", "&lt;", RegexOptions.Singleline)
            strCleaned = Regex.Replace(strCleaned, ">", "&gt;", RegexOptions.Singleline)
            ' Only line feeds are removed. Carriage returns pass through, so CR LF input keeps its
            ' CR.
            strCleaned = Regex.Replace(strCleaned, vbLf, "", RegexOptions.Singleline)
            strCleaned = ResultsCommon.sqlEncode(strCleaned)
        Else
            ' This branch runs only when XMLString is Nothing. The import methods use it to give
            ' unset fields a default chosen by their type.
            Select Case FieldType
                Case 18  'varchar(size)
                    strCleaned = CC(XMLString)
                    strCleaned = ResultsCommon.sqlEncode(strCleaned)
                Case 7, 9  'smallint, int
                    strCleaned = NC(XMLString)
                Case 14, 15  'double, currency
                    strCleaned = DC(XMLString)
            End Select
        End If

        Return strCleaned

    End Function

    ''' <summary>
    ''' Returns the trimmed value of the first value-bearing node that directly follows a node named
    ''' msgNode, compared case-insensitively. Returns an empty string when no such node exists.
    ''' </summary>
    Private Function RetrieveValue(ByVal msgXML As XmlDocument, ByVal msgNode As String) As String
        Dim strValue As String = ""
        Dim msgXMLReader As New XmlNodeReader(msgXML)
        Dim xmlNode As String = ""
        While msgXMLReader.Read()
            If msgXMLReader.HasValue Then
                ' xmlNode holds the name of the last node without a value. For
                ' <Subject>Hi</Subject>, the element sets xmlNode to "Subject", and the text node
                ' that follows returns "Hi".
                If msgNode.ToUpper.Trim = xmlNode.ToUpper.Trim Then
                    strValue = msgXMLReader.Value.Trim
                    msgXMLReader.Close()
                    Exit While
                End If
            Else
                xmlNode = msgXMLReader.Name
            End If
        End While

        Return strValue
    End Function

    ''' <summary>
    ''' Adds one activity per ANEMAIL element and returns how many AddActivity calls reported a
    ''' positive result.
    ''' </summary>
    Public Function AddEmail(ByVal Sys As clsSystem, ByVal Username As String, ByVal MsgXML As XmlDocument) As Integer
        Dim Result As Integer = 0
        Dim Subject As String = ""
        Dim EmailTime As String = ""
        Dim Body As String = ""
        Dim DoWhat As String = ""
        Dim Sender As String = ""

        Dim Contacts As Long = 0
        Dim Associates As Long = 0
        Dim ActivityType As Integer = 0
        Dim bAddEmail As Boolean = True

        Dim strNode As String = ""
        Dim Cnt As Integer = 0

        If Not MsgXML Is Nothing Then
            Dim MsgXMLReader As New XmlNodeReader(MsgXML)
            Dim MsgNode As String = ""
            While MsgXMLReader.Read()
                strNode = MsgXMLReader.LocalName.ToUpper
                Select Case strNode
                    Case "BODY"
                        ' "\n" is the literal two-character sequence of backslash and n, not a
                        ' newline. Each such sequence in the body is turned into a carriage
                        ' return.
                        Body = MsgXMLReader.ReadString().Replace("\n", Chr(13))

                    Case "SUBJECT"
                        Subject = MsgXMLReader.ReadString().Replace(vbCrLf, "")

                    Case "FROM"
                        Sender = MsgXMLReader.ReadString().Replace(vbCrLf, "")

                    Case "TIME"
                        EmailTime = MsgXMLReader.ReadString().Replace(vbCrLf, "")

                    Case "DOWHAT"
                        ' DOWHAT is honoured only inside an open ANEMAIL, when Cnt > 0.
                        If Cnt > 0 Then
                            DoWhat = MsgXMLReader.ReadString().Replace(vbCrLf, "")
                        End If
                    Case "ANEMAIL"
                        ' At the start tag, the four message fields are cleared and the e-mail is
                        ' opened. The end tag, which arrives with Cnt = 1, triggers the save
                        ' below.
                        If Cnt = 0 Then
                            Body = ""
                            Subject = ""
                            Sender = ""
                            EmailTime = ""
                            Cnt = 1
                        Else
                            Try
                                ' Looks up the sender's address in Contacts and Associates. If the
                                ' lookup throws, the whole import ends at once and returns 0, and
                                ' the count of e-mails already added is discarded.
                                lib_solrotia_email_support.MatchAddress(Sys, Nothing, ResultsCommon.sqlEncode(Sender), Contacts, Associates)
                            Catch ex As Exception
                                Dim el As New ErrorLog
                                ErrorLog.WriteEvent(ex.Source, _
                                               ex.Message(), _
                                               ex.StackTrace(), _
                                               ex.GetBaseException.ToString, Nothing)
                                Result = 0
                                Return Result
                            End Try

                            ' An associate match takes precedence over a contact match. The flag
                            ' is &H41 for an associate, &H40 for a contact and 0 when neither
                            ' matched.
                            If Associates > 0 Then
                                ActivityType = &H41
                            ElseIf Contacts > 0 Then
                                ActivityType = &H40
                            Else
                                ActivityType = 0
                            End If

                            Dim strDoWhat As String = DoWhat.ToUpper.Trim

                            ' Any DOWHAT other than the two known values, including an empty one,
                            ' is recorded as an incoming e-mail.
                            Select Case strDoWhat
                                Case "EMAILINACTIVITY"
                                    DoWhat = "EMAIL_IN"
                                Case "EMAILOUTACTIVITY"
                                    DoWhat = "EMAIL_OUT"
                                Case Else
                                    DoWhat = "EMAIL_IN"
                            End Select

                            Try
                                ' The subject is passed both as the description and as the second
                                ' text argument. Every string is run through sqlEncode before the
                                ' call.
                                If ResultsCommon.AddActivity(Sys, ResultsCommon.sqlEncode(DoWhat), 0, ResultsCommon.sqlEncode(Subject), _
                                                ResultsCommon.sqlEncode(Username), ResultsCommon.sqlEncode(EmailTime), _
                                                Contacts, ResultsCommon.sqlEncode(Subject), ResultsCommon.sqlEncode(Body), _
                                                ActivityType, Associates, , , , 0, , 0, 0, 0, , False) > 0 Then

                                    Result += 1

                                End If
                            Catch ex As Exception
                                Dim el As New ErrorLog
                                ErrorLog.WriteEvent(ex.Source, _
                                               ex.Message(), _
                                               ex.StackTrace(), _
                                               ex.GetBaseException.ToString, Nothing)
                                ' A failed insert resets the running count to 0, and the loop goes
                                ' on to the next e-mail.
                                Result = 0
                            End Try

                            ' Closes the current e-mail so the next ANEMAIL start tag opens a
                            ' fresh one.
                            Cnt = 0
                        End If
                End Select
            End While
            MsgXMLReader.Close()
        End If

        Return Result

    End Function

    ''' <summary>
    ''' Returns the summed results of the appointment adds and updates, one per ACALAPPOINTMENT
    ''' element. Returns 0 at once when the column query fails.
    ''' </summary>
    Public Function AddCalendar(ByVal Sys As clsSystem, ByVal Username As String, ByVal MsgXML As XmlDocument) As Integer

        Dim Result As Integer = 0
        Dim DateValue As Date
        Dim NumOfFields, cntr, cnt As Integer
        Dim SWtemp As New ScreenWizard.clsSW
        Dim Arr As New CommonDBLayer.Arrayset()
        NumOfFields = 0
        cnt = 0
        Dim NewSWField As ScreenWizard.SWField
        Dim SQL As String = ""

        Dim ActTypeName As String = ""
        Dim Cats As String = ""
        Dim Label As String = ""
        Dim Location As String = ""
        Dim Importance As String = ""

        cntr = 0
        DateValue = Nothing

        Dim bAddActivity As Boolean = True
        Dim strActType As String = ""

        ' As in AddContact, the query supplies only the column list used to build the field set.
        SQL = "SELECT * FROM Results_Activities WHERE ActivityID = -1"
        If Not Sys.objCommonDB.OpenArraySet(SQL, Arr) Then
            Exit Function
        End If

        If Not IsNothing(Arr) Then
            NumOfFields = Arr.Fields.Count
            For cntr = 1 To NumOfFields
                NewSWField = New ScreenWizard.SWField
                NewSWField.Name = Arr.Fields(cntr).Name()
                NewSWField.FieldType = Arr.Fields(cntr).FType()
                SWtemp.Fields.Add(NewSWField, NewSWField.Name)
            Next
            Arr.CloseArraySet()
        Else
            Exit Function
        End If

        If Not MsgXML Is Nothing Then
            Dim MsgXMLReader As New XmlNodeReader(MsgXML)
            Dim MsgNode As String = ""
            While MsgXMLReader.Read()
                Try
                    MsgNode = MsgXMLReader.LocalName.ToUpper.Trim
                    Select Case MsgNode

                        Case "USERID"
                            ' In this method each field that is set is also flagged Changed
                            ' individually. There is no blanket Changed loop here, unlike in
                            ' AddContact.
                            SWtemp.DefField("AssignedTo").Value = Left(CleanXMLString(MsgXMLReader.ReadString, SWtemp.DefField("AssignedTo").FieldType), 100)
                            SWtemp.DefField("AssignedTo").Changed = True

                        Case "IMPORTANCE"
                            ' Only the first character is kept. "0", "1" and "2" map to L, N and
                            ' H, and any other value leaves Priority unchanged.
                            Importance = Left(CleanXMLString(MsgXMLReader.ReadString, SWtemp.DefField("Priority").FieldType), 1)
                            Select Case Importance
                                Case CStr(0)
                                    SWtemp.DefField("Priority").Value = "L"
                                Case CStr(1)
                                    SWtemp.DefField("Priority").Value = "N"
                                Case CStr(2)
                                    SWtemp.DefField("Priority").Value = "H"
                            End Select
                            SWtemp.DefField("Priority").Changed = True

                        Case "MILEAGE"
                            ' The MILEAGE element carries an existing ActivityID. A value for
                            ' which NC gives a nonzero result switches this appointment to an
                            ' update of that activity.
                            SWtemp.DefField("ActivityID").Value = CleanXMLString(MsgXMLReader.ReadString, SWtemp.DefField("ActivityID").FieldType)
                            If NC(SWtemp.DefField("ActivityID").Value) = 0 Then
                                SWtemp.DefField("ActivityID").Value = "0"
                                bAddActivity = True
                            Else
                                bAddActivity = False
                            End If
                        Case "CATEGORIES"
                            ' Categories are held aside and matched against the activity types
                            ' when the appointment closes.
                            Cats = CleanXMLString(MsgXMLReader.ReadString, SWtemp.DefField("ActivityID").FieldType)

                        Case "START"
                            ' StartDate gets the same raw value as StartDateTime. On the update
                            ' path it is later reformatted to a short date.
                            SWtemp.DefField("StartDateTime").Value = CleanXMLString(MsgXMLReader.ReadString, SWtemp.DefField("StartDateTime").FieldType)
                            SWtemp.DefField("StartDateTime").Changed = True
                            SWtemp.DefField("StartDate").Value = SWtemp.DefField("StartDateTime").Value

                        Case "DURATION"
                            SWtemp.DefField("DurationTotal").Value = CleanXMLString(MsgXMLReader.ReadString, SWtemp.DefField("DurationTotal").FieldType)
                            SWtemp.DefField("DurationTotal").Changed = True

                        Case "ALLDAYEVENT"
                            SWtemp.DefField("AllDayActivity").Value = CleanXMLString(MsgXMLReader.ReadString, SWtemp.DefField("AllDayActivity").FieldType)
                            SWtemp.DefField("AllDayActivity").Changed = True

                        Case "LOCATION"
                            ' Location and label are cleaned as type 18 text and kept in locals.
                            ' They are added to the notes only when the appointment closes.
                            Location = CleanXMLString(MsgXMLReader.ReadString, 18)

                        Case "LABEL"
                            Label = CleanXMLString(MsgXMLReader.ReadString, 18)

                        Case "SUBJECT"
                            SWtemp.DefField("Description").Value = Left(CleanXMLString(MsgXMLReader.ReadString, SWtemp.DefField("Description").FieldType), 254)
                            SWtemp.DefField("Description").Changed = True

                        Case "BODY"
                            ' Literal "\n" sequences in the body become carriage returns before
                            ' the body is escaped.
                            SWtemp.DefField("Notes").Value = CleanXMLString(MsgXMLReader.ReadString.Replace("\n", Chr(13)), SWtemp.DefField("Notes").FieldType)

                        Case "SENSITIVITY"
                            ' Only a SENSITIVITY of exactly "0" after trimming makes the activity
                            ' public. Any other value, including an empty one, marks it private.
                            If MsgXMLReader.ReadString.Trim = "0" Then
                                SWtemp.DefField("Private").Value = "N"
                            Else
                                SWtemp.DefField("Private").Value = "Y"
                            End If
                            SWtemp.DefField("Private").Changed = True

                        Case "REMINDERSET"
                            ' Only "FALSE", in any case, clears the alarm. Any other text sets it.
                            If MsgXMLReader.ReadString.Trim.ToUpper = "FALSE" Then
                                SWtemp.DefField("AlarmIsSet").Value = "N"
                            Else
                                SWtemp.DefField("AlarmIsSet").Value = "Y"
                            End If
                            SWtemp.DefField("AlarmIsSet").Changed = True

                        Case "REMINDERMINUTESBEFORESTART"
                            SWtemp.DefField("AlarmRemindBefore").Value = CleanXMLString(MsgXMLReader.ReadString, SWtemp.DefField("AlarmRemindBefore").FieldType)
                            SWtemp.DefField("AlarmRemindBefore").Changed = True

                        Case "CONTACTID"
                            SWtemp.DefField("ContactID").Value = CleanXMLString(MsgXMLReader.ReadString, SWtemp.DefField("ContactID").FieldType)   ' This is client's ID
                            ' A contact or associate ID for which NC gives 0 is normalised to "0"
                            ' and flagged Changed. A nonzero ID is stored but not flagged here.
                            If NC(SWtemp.DefField("ContactID").Value) = 0 Then
                                SWtemp.DefField("ContactID").Value = "0"
                                SWtemp.DefField("ContactID").Changed = True
                            End If

                        Case "ASSOCIATEID"
                            SWtemp.DefField("AssociateID").Value = CleanXMLString(MsgXMLReader.ReadString, SWtemp.DefField("AssociateID").FieldType)  'This is client's ID
                            If NC(SWtemp.DefField("AssociateID").Value) = 0 Then
                                SWtemp.DefField("AssociateID").Value = "0"
                                SWtemp.DefField("AssociateID").Changed = True
                            End If

                        ' The same start and end toggle as ACONTACT. The start tag sets cnt and
                        ' the end tag saves the appointment.
                        Case "ACALAPPOINTMENT"
                            If cnt = 1 Then

                                SWtemp.DefField("AddedOn").Value = Now()
                                SWtemp.DefField("AddedOn").Changed = True

                                SWtemp.DefField("AddedBy").Value = Username
                                SWtemp.DefField("AddedBy").Changed = True

                                SWtemp.DefField("UpdatedOn").Value = Now()
                                SWtemp.DefField("UpdatedOn").Changed = True

                                SWtemp.DefField("UpdatedBy").Value = Username
                                SWtemp.DefField("UpdatedBy").Changed = True

                                ' Puts label and location lines, each ending in a line feed, in
                                ' front of any body notes. For example, Label "Work", no location
                                ' and notes "x" give "Label:  Work" + LF + "x".
                                SWtemp.DefField("Notes").Value = IIf(Label.Length = 0, "", "Label:  " & Label & vbLf) & _
                                                                 IIf(Location.Length = 0, "", "Location:  " & Location & vbLf) & _
                                                                 SWtemp.DefField("Notes").Value
                                SWtemp.DefField("Notes").Changed = True

                                ' Fields still Nothing get the type-based defaults from
                                ' CleanXMLString before validation.
                                For cntr = 1 To NumOfFields
                                    If SWtemp.Fields(cntr).Value Is Nothing Then
                                        SWtemp.Fields(cntr).Value = CleanXMLString(SWtemp.Fields(cntr).Value, SWtemp.Fields(cntr).FieldType)
                                    End If
                                Next

                                ' The activity type is resolved in three steps. First a category
                                ' that names an activity type is tried. Then the configured
                                ' default is used. Finally the first code in Lookup_ActivityTypes
                                ' is taken.
                                If Len(Trim$(SWtemp.DefField("ActivityType").Value)) = 0 Then
                                    strActType = GetActivityTypesString(Sys)
                                    SWtemp.DefField("ActivityType").Value = IsCategoryAnActivityType(Cats, strActType)
                                End If

                                If Len(Trim$(SWtemp.DefField("ActivityType").Value)) = 0 Then
                                    SWtemp.DefField("ActivityType").Value = CC(Sys.Value("CFG_Activity_Type"))
                                End If

                                If Len(Trim$(SWtemp.DefField("ActivityType").Value)) = 0 Then
                                    SWtemp.DefField("ActivityType").Value = GetRequiredValue(Sys, "Lookup_ActivityTypes")
                                End If

                                SWtemp.DefField("ActivityType").Changed = True
                                Dim CustomSW As New clsSWCustom()
                                SWValidInput(Sys, 57, True, "", SWtemp, True, "ADD")

                                If bAddActivity Then
                                    ' Sign turns the value returned by AddActivity into 1, 0 or
                                    ' -1. For example, a returned 1234 adds 1 to Result.
                                    Result += Sign(ResultsCommon.AddActivity(Sys, SWtemp.DefField("ActivityType").Value, 0, _
                                                SWtemp.DefField("Description").Value, SWtemp.DefField("AssignedTo").Value, _
                                                SWtemp.DefField("StartDateTime").Value, SWtemp.DefField("ContactID").Value, _
                                                SWtemp.DefField("Description").Value, SWtemp.DefField("Notes").Value, _
                                                0, SWtemp.DefField("AssociateID").Value))
                                Else
                                    ' For updates, the start date and time are split out of
                                    ' StartDateTime. DetermineActivityDateTimeValues then gets the
                                    ' end and duration fields, whose fields are flagged Changed
                                    ' below.
                                    SWtemp.DefField("StartDate").Value = SOLROTIA_Date(SWtemp.DefField("StartDateTime"), "SHORT")
                                    SWtemp.DefField("StartDate").Changed = True

                                    SWtemp.DefField("StartTime").Value = SOLROTIA_AMPM(SOLROTIA_TimeValue(SWtemp.DefField("StartDateTime")), "tt")
                                    SWtemp.DefField("StartTime").Changed = True

                                    DetermineActivityDateTimeValues(SWtemp.DefField("StartDate").Value, SWtemp.DefField("StartTime").Value, SWtemp.DefField("DurationTotal").Value, SWtemp.DefField("StartDateTime").Value, SWtemp.DefField("EndDate").Value, SWtemp.DefField("EndTime").Value, SWtemp.DefField("EndDateTime").Value, SWtemp.DefField("DurationDays").Value, SWtemp.DefField("DurationHours").Value, SWtemp.DefField("DurationMinutes").Value)

                                    SWtemp.DefField("EndDate").Changed = True
                                    SWtemp.DefField("EndTime").Changed = True
                                    SWtemp.DefField("EndDateTime").Changed = True
                                    SWtemp.DefField("DurationDays").Changed = True
                                    SWtemp.DefField("DurationHours").Changed = True
                                    SWtemp.DefField("DurationMinutes").Changed = True

                                    ' On the update path, the whole field set is passed to
                                    ' UpdateResultsActivities instead of AddActivity.
                                    Result += ResultsCommon.UpdateResultsActivities(Sys, SWtemp)
                                End If
                                ' Clears the per-appointment state, the field values and cnt so
                                ' the next appointment starts from defaults.
                                bAddActivity = True
                                Label = ""
                                Location = ""
                                Cats = ""

                                NumOfFields = SWtemp.Fields.Count
                                For cntr = 1 To NumOfFields
                                    SWtemp.Fields(cntr).Value = Nothing
                                Next
                                cnt = 0
                            Else
                                cnt = 1
                            End If

                    End Select
                Catch ex As Exception
                    ' A failure on one node is logged, and the walk continues with the next node.
                    Dim el As New ErrorLog
                    ErrorLog.WriteEvent(ex.Source, _
                                       ex.Message(), _
                                       ex.StackTrace(), _
                                       ex.GetBaseException.ToString, Nothing)
                    Result = CStr(Result) & CStr(-1)
                End Try
            End While
            MsgXMLReader.Close()
        End If

        Return Result

    End Function

#End Region


#Region " Exports "

    ''' <summary>
    ''' Reads records wrapped in elements whose names begin with "Table" and adds one activity per
    ''' record. Returns the count added, or a negative code.
    ''' </summary>
    Public Function AddNewActivity(ByVal Sys As clsSystem, _
                                              ByVal Username As String, _
                                              ByVal MsgXML As XmlDocument) As Integer


        Dim ActivityType As String
        Dim ProjectCode As String
        Dim Email As String
        Dim AssignedTo As String
        Dim Contacts, Associates As Long
        Dim ContactID As Long
        Dim StartDate, Description, Notes As String

        Dim ActType As String = ""
        Dim cntr As Integer = 0
        ' -4 is returned when no record adds an activity. The first success lifts the value to 0
        ' before adding 1, so two successes go -4, 1, 2.
        Dim ActivityAdded As Integer = -4
        Dim AddEmail As Integer = 0

        ActivityType = ""
        ProjectCode = ""
        Email = ""
        ContactID = 0
        Contacts = 0
        Associates = 0
        AssignedTo = ""
        StartDate = ""
        Description = ""
        Notes = ""

        ' ActType always holds the Name of the node read just before the current one. A text node
        ' is therefore assigned to the element that precedes it.
        Dim MsgXMLReader As New XmlNodeReader(MsgXML)
        While MsgXMLReader.Read()
            ' Value-bearing nodes, such as text, are routed by the name of the element that came
            ' just before them.
            If MsgXMLReader.HasValue Then
                Select Case ActType.ToUpper.Trim


                    Case "ACTIVITYTYPE"
                        ActivityType = CC(MsgXMLReader.Value)

                    Case "PROJECTCODE"
                        ' "ALL" as a project code is sent on as an empty project code.
                        ProjectCode = IIf(CC(MsgXMLReader.Value) = "ALL", "", CC(MsgXMLReader.Value))

                    Case "EMAILADDRESS"
                        Email = CC(MsgXMLReader.Value)

                    Case "CONTACTID"
                        ContactID = NC(MsgXMLReader.Value)

                    Case "ASSOCIATEID"
                        Associates = NC(MsgXMLReader.Value)

                    Case "ASSIGNEDTO"
                        AssignedTo = CC(MsgXMLReader.Value)

                    Case "STARTDATE"
                        StartDate = CC(MsgXMLReader.Value)

                    Case "DESCRIPTION"
                        Description = CC(MsgXMLReader.Value)

                    Case "NOTES"
                        Notes = CC(MsgXMLReader.Value)
                End Select
            Else
                ' The check looks at the previous node's name. A record opens on the node after a
                ' Table start tag and is processed on the node after the Table end tag, so some
                ' node must follow the last Table end tag for that record to be processed.
                If Left(ActType.ToUpper, 5) = "TABLE" Then
                    If cntr = 1 Then
                        ' A record must identify its contact in exactly one way. With neither an
                        ' e-mail nor a ContactID, the call returns -99. With both, it returns
                        ' -100, and later records are not read.
                        If Email.Length = 0 And ContactID = 0 Then
                            ActivityAdded = -99
                            Return ActivityAdded
                        ElseIf Email.Length > 0 And ContactID > 0 Then
                            ActivityAdded = -100
                            Return ActivityAdded
                        End If
                        If Email.Length > 0 Then
                            Try
                                lib_solrotia_email_support.MatchAddress(Sys, Nothing, ResultsCommon.sqlEncode(Email), ContactID, Contacts)
                                ' After the address lookup, a nonzero Contacts value is copied
                                ' into Associates when the record gave no ASSOCIATEID.
                                If Associates = 0 And Not (Contacts = 0) Then
                                    Associates = Contacts
                                End If
                            Catch ex As Exception
                                Dim el As New ErrorLog
                                ErrorLog.WriteEvent(ex.Source, _
                                               ex.Message(), _
                                               ex.StackTrace(), _
                                               ex.GetBaseException.ToString, Nothing)
                                ActivityAdded = -5
                                Return ActivityAdded
                            End Try
                        End If
                        ' Uses the same flag values as AddEmail: &H41 when an associate is known,
                        ' &H40 for a contact only and 0 otherwise.
                        If Associates > 0 Then
                            AddEmail = &H41
                        ElseIf ContactID > 0 Then
                            AddEmail = &H40
                        Else
                            AddEmail = 0
                        End If

                        Try
                            ' ActivityType is sent both as the type and as a later argument, and
                            ' the importing user is passed as well. All text goes through
                            ' sqlEncode.
                            If ResultsCommon.AddActivity(Sys, ResultsCommon.sqlEncode(ActivityType), 0, ResultsCommon.sqlEncode(Description), _
                                            ResultsCommon.sqlEncode(AssignedTo), ResultsCommon.sqlEncode(StartDate), _
                                            ContactID, ResultsCommon.sqlEncode(Description), ResultsCommon.sqlEncode(Notes), _
                                            AddEmail, Associates, , ResultsCommon.sqlEncode(ProjectCode), _
                                            ResultsCommon.sqlEncode(ActivityType), 0, ResultsCommon.sqlEncode(Username), 0, 0, 0, , False) > 0 Then

                                If ActivityAdded < 0 Then
                                    ActivityAdded = 0
                                End If
                                ActivityAdded = ActivityAdded + 1

                            End If
                        Catch ex As Exception
                            Dim el As New ErrorLog
                            ErrorLog.WriteEvent(ex.Source, _
                                           ex.Message(), _
                                           ex.StackTrace(), _
                                           ex.GetBaseException.ToString, Nothing)
                            ' An exception sets -6. A later successful record still lifts the
                            ' count back to 0 and then 1.
                            ActivityAdded = -6
                        End Try
                        ' Clears the per-record values and closes the record. Contacts is not
                        ' among the values reset here.
                        ActivityType = ""
                        ProjectCode = ""
                        Email = ""
                        ContactID = 0
                        Associates = 0
                        AssignedTo = ""
                        StartDate = ""
                        Description = ""
                        Notes = ""
                        cntr = 0
                    Else
                        cntr = 1
                    End If
                End If
            End If
            ActType = MsgXMLReader.Name
        End While
        MsgXMLReader.Close()

        Return ActivityAdded

    End Function

#End Region


#End Region

#Region " Web Services "

    ''' <summary>
    ''' Returns the Code of the first comma-separated category found in a types string built by
    ''' GetActivityTypesString, or an empty string when none matches. Both strings are upper case,
    ''' so the match ignores case.
    ''' </summary>
    Public Function IsCategoryAnActivityType(ByVal r_strCats As String, ByVal r_strActTypes As String) As String
        Dim strCat As String = ""
        Dim intPos As Integer = 0
        Dim intPos2 As Integer = 0

        IsCategoryAnActivityType = ""
        r_strCats = UCase(r_strCats)

        Do While Len(r_strCats) <> 0
            ' Adding a comma means the last category is found even without a trailing separator.
            ' For "Sales,Call", the first pass takes "SALES" and leaves "CALL".
            intPos = InStr(r_strCats & ",", ",")

            strCat = Trim(Left(r_strCats, intPos - 1))
            r_strCats = Mid(r_strCats, intPos + 1)

            ' A category matches when it appears between two carets, whether as a description, a
            ' business category, the combined "DESC (CAT)" form or the code itself.
            intPos = InStr(r_strActTypes, "^" & strCat & "^")

            If intPos Then
                ' From just before the match, the method finds the next "~^" and returns the text
                ' up to the following caret. In "^CALL^SALES^CALL (SALES)^~^PH^", the category
                ' SALES matches at 6, the search starts at 3, finds "~^" at 26 and returns "PH".
                If intPos > 3 Then intPos = intPos - 3
                intPos = InStr(intPos, r_strActTypes, "~^") + 2
                intPos2 = InStr(intPos, r_strActTypes, "^")
                IsCategoryAnActivityType = Mid(r_strActTypes, intPos, intPos2 - intPos)
                ' Emptying the list ends the loop at the first match, so an earlier category wins
                ' over a later one.
                r_strCats = ""
            End If
        Loop

    End Function

    ''' <summary>
    ''' Builds one upper-cased string holding, for each row, its description, its business category,
    ''' the combined form and its code after "~^". This is the format that IsCategoryAnActivityType
    ''' searches.
    ''' </summary>
    Public Function GetActivityTypesString(ByVal Sys As CommonSystem.clsSystem) As String
        Dim cntr As Integer = 0
        Dim Recordset As Object = Nothing
        Dim strSQL As String = ""
        Dim strResult As String = ""

        strSQL = "Select Description, BusinessCategory, Code from Lookup_ActivityTypes"

        If Sys.objCommonDB.OpenSQL(strSQL, Recordset) Then
            ' A leading caret lets the first row's description be matched as "^DESC^" like every
            ' other entry.
            strResult = "^"
            For cntr = 0 To UBound(Recordset, 1)
                strResult = strResult & Recordset(cntr, 0) & "^" & Recordset(cntr, 1)
                strResult = strResult & "^" & Recordset(cntr, 0) & " (" & Recordset(cntr, 1) & ")^"
                strResult = strResult & "~^" & Recordset(cntr, 2) & "^"
            Next cntr
        Else
            ' When the query fails, the method returns "^^", which contains no "~^", so no
            ' category search yields a code.
            strResult = "^^"
        End If

        GetActivityTypesString = UCase(strResult)

    End Function

    ''' <summary>
    ''' Formats each filter with FormatContactParms and returns the contacts dataset from
    ''' clsWebServicesData.
    ''' </summary>
    Public Function GetContacts(ByVal Sys As CommonSystem.clsSystem, ByVal ContactType As String, ByVal AssignedUser As String, ByVal SalesRep As String, ByVal GroupCode As String, ByVal ProjectCode As String) As DataSet

        Dim objClsImportExport As New clsWebServicesData
        Dim dsResults As DataSet = Nothing
        Dim dsData As DataSet
        Dim strContactType As String
        Dim strAssignedTo As String
        Dim strSalesRep As String
        Dim strGroupCode As String
        Dim strProjectCode As String

        ' Each filter is formatted the same way, so "ALL" in any of them becomes "%".
        strContactType = FormatContactParms(ContactType)
        strAssignedTo = FormatContactParms(AssignedUser)
        strSalesRep = FormatContactParms(SalesRep)
        strGroupCode = FormatContactParms(GroupCode)
        strProjectCode = FormatContactParms(ProjectCode)

        dsResults = objClsImportExport.GetContacts(Sys, strContactType, strAssignedTo, strSalesRep, strGroupCode, strProjectCode)
        dsData = dsResults
        dsResults.Dispose()
        Return dsData

    End Function

    ''' <summary>
    ''' Works the same way as GetContacts but queries associates.
    ''' </summary>
    Public Function GetAssociates(ByVal Sys As CommonSystem.clsSystem, ByVal ContactType As String, ByVal AssignedUser As String, ByVal SalesRep As String, ByVal GroupCode As String, ByVal ProjectCode As String) As DataSet

        Dim objClsImportExport As New clsWebServicesData
        Dim dsResults As DataSet = Nothing
        Dim dsData As DataSet
        Dim strContactType As String
        Dim strAssignedTo As String
        Dim strSalesRep As String
        Dim strGroupCode As String
        Dim strProjectCode As String

        strContactType = FormatContactParms(ContactType)
        strAssignedTo = FormatContactParms(AssignedUser)
        strSalesRep = FormatContactParms(SalesRep)
        strGroupCode = FormatContactParms(GroupCode)
        strProjectCode = FormatContactParms(ProjectCode)

        dsResults = objClsImportExport.GetAssociates(Sys, strContactType, strAssignedTo, strSalesRep, strGroupCode, strProjectCode)
        dsData = dsResults
        dsResults.Dispose()
        Return dsData

    End Function

    ''' <summary>
    ''' "ALL", compared without regard to case or surrounding spaces, becomes "%". Any other value
    ''' is passed through sqlEncode.
    ''' </summary>
    Private Function FormatContactParms(ByVal strValue As String) As String
        If CC(strValue).ToUpper.Trim = "ALL" Then
            FormatContactParms = "%"
        Else
            FormatContactParms = ResultsCommon.sqlEncode(strValue)
        End If
    End Function

    ''' <summary>
    ''' Returns the contact types dataset from clsWebServicesData. The four Get methods that follow
    ''' use the same pattern.
    ''' </summary>
    Public Function GetContactTypes(ByVal Sys As CommonSystem.clsSystem) As DataSet

        Dim objClsImportExport As New clsWebServicesData
        Dim dsResults As DataSet = New DataSet
        Dim dsData As DataSet

        dsResults = objClsImportExport.GetContactTypes(Sys)
        dsData = dsResults
        dsResults.Dispose()
        Return dsData
    End Function

    Public Function GetSecUsers(ByVal Sys As CommonSystem.clsSystem) As DataSet

        Dim objClsImportExport As New clsWebServicesData
        Dim dsResults As DataSet = New DataSet
        Dim dsData As DataSet

        dsResults = objClsImportExport.GetSecUsers(Sys)
        dsData = dsResults
        dsResults.Dispose()
        Return dsData
    End Function

    Public Function GetGroupCodes(ByVal Sys As CommonSystem.clsSystem) As DataSet

        Dim objClsImportExport As New clsWebServicesData
        Dim dsResults As DataSet = New DataSet
        Dim dsData As DataSet

        dsResults = objClsImportExport.GetGroupCodes(Sys)
        dsData = dsResults
        dsResults.Dispose()
        Return dsData
    End Function

    Public Function GetProjectCodes(ByVal Sys As CommonSystem.clsSystem) As DataSet

        Dim objClsImportExport As New clsWebServicesData
        Dim dsResults As DataSet = New DataSet
        Dim dsData As DataSet

        dsResults = objClsImportExport.GetProjectCodes(Sys)
        dsData = dsResults
        dsResults.Dispose()
        Return dsData
    End Function

    Public Function GetActivityTypes(ByVal Sys As CommonSystem.clsSystem) As DataSet

        Dim objClsImportExport As New clsWebServicesData
        Dim dsResults As DataSet = New DataSet
        Dim dsData As DataSet

        dsResults = objClsImportExport.GetActivityTypes(Sys)
        dsData = dsResults
        dsResults.Dispose()
        Return dsData
    End Function

    ''' <summary>
    ''' Returns the activities dataset from clsWebServicesData directly, with no extra handling.
    ''' </summary>
    Public Function GetActivities(ByVal Sys As CommonSystem.clsSystem) As DataSet

        Dim dsData As DataSet = Nothing

        dsData = New clsWebServicesData().GetActivities(Sys)
        Return dsData
    End Function

#End Region

End Class
End Namespace
