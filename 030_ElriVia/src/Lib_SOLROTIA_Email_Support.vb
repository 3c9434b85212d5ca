' Handles the signed-in user's mail features: reading, checking and saving the mail account
' settings kept in SecUsers, connecting to a POP3 or IMAP4 server, listing messages, loading a
' single message, and matching addresses to contact and associate records. GetConfigValues
' supplies the stored server, user, password and type, and LoadEmails uses them to connect through
' ConnectToPopServer or ConnectToIMAPServer. It then builds a seven-column DataTable with
' GetPOPEmails or GetIMAPEmails, which keep only messages that pass DateRangeExists and
' EmailFromExists or EmailToExists. The EmailID column of that table is the key LoadEmail later
' uses to fetch one message. Failures are reported as text in Sys.m_strErrors, and LoadEmails and
' LoadEmail close their connections in Finally blocks.
Imports System
Imports System.Data
Imports System.Text.RegularExpressions
Imports Utility
Imports devBiz.Net.Mail
Imports devBiz.Net.Mail.Imap

''' <summary>
''' The module has no fields, so state moves between members only through parameters, Sys, ByRef
''' outputs and the database.
''' </summary>
Public Module Lib_SOLROTIA_Email_Support

    ''' <summary>
    ''' Copies the current user's stored mail settings into the screen's default fields and sets
    ''' Changed on each one, so the screen treats them as edited values. If the query fails or
    ''' returns no row, the fields are left as they were.
    ''' </summary>
    Public Sub GetEmailValues(ByVal Sys As CommonSystem.clsSystem, _
                ByVal R_objSW As ScreenWizard.clsSW)
        Dim strSQL As String = ""
        Dim EmailData As New CommonDBLayer.Arrayset

        ' The query is keyed on the current user's ID, and only the first row's values (index 0)
        ' are read below.
        strSQL = "SELECT EmailAddress, EmailUser, EmailPassword, EmailType, EmailServer " & _
                "FROM SecUsers WHERE UserID='" & Sys.objSecurity.UserID & "'"

        If Sys.objCommonDB.OpenArraySet(strSQL, EmailData) AndAlso (Not EmailData.IsEmptySet) Then
            'Change Default Field
            R_objSW.DefField("EmailAddress").Value = EmailData.DefField("EmailAddress").Value(0)
            R_objSW.DefField("EmailAddress").Changed = True
            ' Password, user and server pass through xx_uncrypt, the counterpart of the xx_crypt
            ' used when ApplyEmailConfigChanges writes them. The address and type are copied as
            ' stored.
            R_objSW.DefField("EmailPassword").Value = xx_uncrypt(EmailData.DefField("EmailPassword").Value(0))
            R_objSW.DefField("EmailPassword").Changed = True
            R_objSW.DefField("EmailType").Value = EmailData.DefField("EmailType").Value(0)
            R_objSW.DefField("EmailType").Changed = True
            R_objSW.DefField("EmailUser").Value = xx_uncrypt(EmailData.DefField("EmailUser").Value(0))
            R_objSW.DefField("EmailUser").Changed = True
            R_objSW.DefField("EmailServer").Value = xx_uncrypt(EmailData.DefField("EmailServer").Value(0))
            R_objSW.DefField("EmailServer").Changed = True
        End If
    End Sub

    ''' <summary>
    ''' Checks the settings before ApplyEmailConfigChanges writes them. The result is False if any
    ''' check fails, and the reasons are left in Sys.m_strErrors for the caller to show.
    ''' </summary>
    Public Function ValidEmailConfigChanges(ByVal Sys As CommonSystem.clsSystem, _
            ByVal EmailType As String, ByVal EmailAddress As String, _
            ByVal MailServer As String, ByVal SMTPServer As String, _
            ByVal Folder As String, ByVal Password As String, ByVal User As String) As Boolean

        Dim Retval As Boolean

        Retval = True
        'Test Email Type
        If (EmailType <> "POP3") And (EmailType <> "IMAP4") And (EmailType <> "LOCAL") _
            And (EmailType.Length <> 0) Then
            ' This assignment replaces any earlier text in m_strErrors, and the immediate return
            ' means no other field is checked when the type is wrong.
            Sys.m_strErrors = "Mail server type must be POP3, IMAP4, or LOCAL. "
            Retval = False
            Return Retval
        End If

        'Test Email Address
        If Not isValidEmail(EmailAddress) Then
            ' From here on, each failure appends to m_strErrors instead of returning, so the user
            ' sees every remaining problem at once.
            Sys.m_strErrors &= "Please enter a valid email address.  "
            Retval = False
        End If
        'Test mail server
        If NotValidInput(MailServer) Then
            Sys.m_strErrors &= "Please enter a valid mail server.  "
            Retval = False
        End If
        'Test SMTP server
        If NotValidInput(SMTPServer) Then
            Sys.m_strErrors &= "Please enter a valid SMTP server.  "
            Retval = False
        End If
        'Test folder
        If NotValidInput(Folder) Then
            Sys.m_strErrors &= "Please enter a valid folder name.  "
            Retval = False
        End If
        'Test Password
        If NotValidInput(Password) Then
            Sys.m_strErrors &= "Please enter a valid password.  "
            Retval = False
        End If
        'Test User Name
        If NotValidInput(User) Then
            Sys.m_strErrors &= "Please enter a valid user name.  "
            Retval = False
        End If
        Return Retval
    End Function

    ''' <summary>
    ''' The local part is a run of segments, each of letters or digits followed by one or more of _,
    ''' -, . or +, and it must end in a letter or digit. After the @ come optional word-character
    ''' labels joined by - or ., then a label of 1 to 63 word characters, a dot, and a final label
    ''' of 2 to 6 letters. The ^ and $ anchors force the whole string to match, so any leading or
    ''' trailing space fails.
    ''' </summary>
    Public Function isValidEmail(ByVal EmailAddress As String) As Boolean
        Return Regex.IsMatch(EmailAddress, "^(([A-Za-z0-9]+_+)|([A-Za-z0-9]+\-+)|([A-Za-z0-9]+\.+)|([A-Za-z0-9]+\++))*[A-Za-z0-9]+@((\w+\-+)|(\w+\.))*\w{1,63}\.[a-zA-Z]{2,6}$")
    End Function

    ''' <summary>
    ''' The sense is inverted: True means the value is rejected. That happens only when the value,
    ''' after CC, contains a single quote. Empty values and every other character pass.
    ''' </summary>
    Public Function NotValidInput(ByVal Input As String) As Boolean
        Return Regex.IsMatch(CC(Input), "[']")
    End Function

    ''' <summary>
    ''' Returns a one-column ("Email") table of addresses for a contact row or an associate row. The
    ''' result always holds at least one row, so a bound list never shows as empty.
    ''' </summary>
    Public Function GetEmailAddresses(ByRef Sys As CommonSystem.clsSystem, _
            ByVal TableNumber As Integer, _
            ByVal SysRowID As String) As DataTable

        Dim strSQL As String = ""
        Dim EmailData As New CommonDBLayer.Arrayset
        Dim emails As DataTable = New DataTable
        Dim Count As Integer = 0
        Dim x As String
        Dim newrow(0) As String
        Dim blankrow(0) As String
        Dim RowID As Long

        emails.Columns.Add("Email")

        ' The query is built only when SysRowID parses as a Long and TableNumber is one of the two
        ' cases below, and only the parsed number is concatenated into the query text.
        If Long.TryParse(SysRowID, RowID) Then
            Select Case TableNumber
                Case CFR_CONTACTS 'Get Contact and Contact Associates Email Addresses
                    ' Gives the contact's own address plus the addresses of all associates sharing
                    ' its ContactID. UNION drops duplicate values, so an address held by both
                    ' appears once.
                    strSQL = "SELECT Email FROM Results_Contacts WHERE RowID = " & RowID.ToString()
                    strSQL &= " UNION SELECT Results_ContactAssociates.Email FROM Results_Contacts INNER JOIN Results_ContactAssociates " & _
                    "ON Results_Contacts.ContactID = Results_ContactAssociates.ContactID " & _
                    " WHERE Results_Contacts.RowID = " & RowID.ToString()
                Case CFR_CONTACT_ASSOCIATES 'Get Contact Associates and Contact Email Addresses
                    ' In this case RowID is matched against AssociateID. The union adds the parent
                    ' contact's address, found through the shared ContactID.
                    strSQL = "SELECT Email FROM Results_ContactAssociates WHERE AssociateID = " & RowID.ToString()
                    strSQL &= " UNION SELECT Results_Contacts.Email FROM Results_Contacts INNER JOIN Results_ContactAssociates " & _
                    "ON Results_Contacts.ContactID = Results_ContactAssociates.ContactID " & _
                    " WHERE AssociateID = " & RowID.ToString()
            End Select
        End If

        If Sys.objCommonDB.OpenArraySet(strSQL, EmailData) AndAlso (Not EmailData.IsEmptySet) Then
            While Not EmailData.EOF
                ' Blank addresses are skipped and not counted, so a result made only of blanks
                ' still reaches the placeholder row below.
                If CC(EmailData.DefField("Email").Value(0)).Length > 0 Then
                    newrow(0) = EmailData.DefField("Email").Value(0)
                    emails.Rows.Add(newrow)
                    Count += 1
                End If
                EmailData.MoveNext()
            End While
        End If

        ' A single-space row stands in when nothing usable was found, so callers always get at
        ' least one row.
        If Count = 0 Then
            blankrow(0) = " "
            emails.Rows.Add(blankrow)
        End If

        GetEmailAddresses = emails
        EmailData.CloseArraySet()
        emails.Dispose()
    End Function

    ''' <summary>
    ''' Validates first and writes only when every check passes. On failure nothing is updated and
    ''' the reasons stay in Sys.m_strErrors.
    ''' </summary>
    Public Sub ApplyEmailConfigChanges(ByRef Sys As CommonSystem.clsSystem, _
            ByVal Server As String, ByVal User As String, ByVal Password As String, _
            ByVal EmailType As String, ByVal EmailAddress As String, _
            ByVal Folder As String, ByVal SMTP As String)

        Dim sql As String = ""

        ' The arguments are passed in ValidEmailConfigChanges' order, which differs from this
        ' method's: Server goes to MailServer and SMTP to SMTPServer.
        If ValidEmailConfigChanges(Sys, EmailType, EmailAddress, Server, SMTP, Folder, Password, User) Then
            ' Password and User are stored through xx_crypt so that GetConfigValues and
            ' GetEmailValues can read them back with xx_uncrypt. Address, type, folder and SMTP go
            ' through sqlEncode before being quoted.
            sql = "UPDATE SecUsers SET EmailAddress = '" & sqlEncode(EmailAddress) & "'," & _
                    " EmailPassword = '" & xx_crypt(Password) & "'," & _
                    " EmailType = '" & sqlEncode(EmailType) & "'," & _
                    " EmailUser = '" & xx_crypt(User) & "'," & _
                    " EmailServer = '" & Server & "'," & _
                    " EmailDefaultFolder = '" & sqlEncode(Folder) & "'," & _
                    " EmailSMTP = '" & sqlEncode(SMTP) & "'" & _
                    " WHERE UserID='" & Sys.objSecurity.UserID & "'"
            Sys.objCommonDB.ExecuteSQL(sql)
        End If
    End Sub

    ''' <summary>
    ''' Only the POP3 case acts: it clears the message cache through a new POP3 instance. The POP3
    ''' clients in LoadEmails and LoadEmail turn EnableCaching on.
    ''' </summary>
    Public Sub Cleanup(ByVal Type As String)
        Select Case Type
            Case "IMAP4"
            Case "POP3"
                Dim Pop As New POP3
                Pop.ClearMessagesCache()
            Case "LOCAL"
        End Select
    End Sub

    ''' <summary>
    ''' Returns the filtered message list for the given account, or Nothing when the type is not
    ''' POP3 or IMAP4, the connection fails, the POP3 mailbox is empty, or the IMAP fetch returns
    ''' Nothing.
    ''' </summary>
    Public Function LoadEmails(ByRef Sys As CommonSystem.clsSystem, _
                               ByVal Folder As String, _
                               ByVal User As String, ByVal PW As String, _
                               ByVal Server As String, ByVal Type As String, _
                               ByVal StartDate As String, ByVal EndDate As String, _
                               ByVal EmailList As String) As DataTable
        Dim newDT As DataTable = Nothing

        ' Upper-casing makes the type match case-insensitive here.
        Select Case Type.ToUpper
            Case "POP3"
                Dim POP As New POP3
                POP.EnableCaching = True
                ' Exceptions stay enabled; ConnectToPopServer detects a failed Connect only
                ' through the exceptions it catches.
                POP.DisableExceptions = False
                If ConnectToPopServer(Sys, Server, User, PW, POP) Then
                    Try
                        newDT = GetPOPEmails(Sys, POP, StartDate, EndDate, EmailList)
                    Finally
                        ' Disconnect sits in Finally, so the session is closed even when building
                        ' the list throws. The exception still propagates to the caller.
                        POP.Disconnect()
                    End Try
                End If
            Case "IMAP4"
                Dim IMAP As New IMAP4
                If ConnectToIMAPServer(Sys, Server, User, PW, IMAP) Then
                    Try
                        newDT = GetIMAPEmails(Sys, IMAP, Folder, StartDate, EndDate, EmailList)
                    Finally
                        IMAP.Disconnect()
                    End Try
                End If
            Case "LOCAL"
        End Select

        Return newDT
    End Function

    ''' <summary>
    ''' Fetches one message by the EmailID taken from a row of the LoadEmails table. Message is
    ''' ByRef and is left unchanged when the type is not matched or the connection fails.
    ''' </summary>
    Public Sub LoadEmail(ByRef Sys As CommonSystem.clsSystem, ByVal Folder As String, _
                         ByVal User As String, ByVal PW As String, _
                         ByVal Server As String, ByVal Type As String, ByVal EmailID As String, _
                         ByRef Message As MailMessage)

        Select Case Type.ToUpper
            Case "POP3"
                Dim Pop As New POP3
                Pop.EnableCaching = True
                Pop.DisableExceptions = False
                If ConnectToPopServer(Sys, Server, User, PW, Pop) Then
                    Try
                        ' For POP3, EmailID is the POP3MessageIndex that GetPOPEmails put in the
                        ' EmailID column.
                        Message = Pop.DownloadMessage(EmailID, True)
                    Finally
                        Pop.Disconnect()
                    End Try
                End If
            Case "IMAP4"
                Dim IMAP As New IMAP4
                If ConnectToIMAPServer(Sys, Server, User, PW, IMAP) Then
                    Try
                        ' The mailbox must be selected before FetchSingle, because IMAP UIDs,
                        ' which GetIMAPEmails stores as EmailID, only identify a message within
                        ' one mailbox. ReadOnly access is requested for the fetch.
                        IMAP.SelectMailbox(Folder)
                        Message = IMAP.FetchSingle(EmailID, devBiz.Net.Mail.Imap.MessageAccessMode.ReadOnly, _
                                                   devBiz.Net.Mail.Imap.MessagePart.BodyAndHeader, True, Nothing).ToMailMessage
                    Finally
                        IMAP.Disconnect()
                    End Try
                End If
            Case "LOCAL"
        End Select
    End Sub

    ''' <summary>
    ''' Fills the ByRef outputs from the user's SecUsers row, decoding user and password with
    ''' xx_uncrypt. Returns True only when the row exists and server, user, password and type are
    ''' all non-empty.
    ''' </summary>
    Public Function GetConfigValues(ByRef Sys As CommonSystem.clsSystem, ByRef Server As String, _
                         ByRef User As String, ByRef Password As String, _
                         ByRef Type As String, ByRef EmailAddress As String, _
                         ByRef Folder As String, ByRef SMTP As String) As Boolean
        Dim blnConnected As Boolean = True
        Dim strSQL As String = ""
        Dim config As New CommonDBLayer.Arrayset

        'Get mail folder
        strSQL = "SELECT EmailServer, EmailUser, EmailPassword, EmailType, EmailAddress, EmailSMTP, EmailDefaultFolder " & _
            "FROM SecUsers WHERE UserID = '" & Sys.objSecurity.UserID & "'"
        If Sys.objCommonDB.OpenArraySet(strSQL, config) AndAlso (Not config.IsEmptySet) Then
            Server = CC(config.DefField("EmailServer").Value(0))
            User = xx_uncrypt(CC(config.DefField("EmailUser").Value(0)))
            Password = xx_uncrypt(CC(config.DefField("EmailPassword").Value(0)))
            Type = CC(config.DefField("EmailType").Value(0))
            EmailAddress = CC(config.DefField("EmailAddress").Value(0))
            Folder = CC(config.DefField("EmailDefaultFolder").Value(0))
            SMTP = CC(config.DefField("EmailSMTP").Value(0))

            ' Address, folder and SMTP may be empty without failing, because only these four are
            ' needed to connect.
            If (Server.Length = 0) Or (User.Length = 0) Or _
                (Password.Length = 0) Or (Type.Length = 0) Then
                blnConnected = False
            End If
        Else
            blnConnected = False
            ' Leaving here returns the function's default False, and none of the ByRef outputs is
            ' assigned.
            Exit Function
        End If

        GetConfigValues = blnConnected
    End Function

    ''' <summary>
    ''' Adds one grid row built from a seven-element message array. Column 0 becomes a link to
    ''' ViewEmail.aspx carrying Message(0) as EmailID and the user's UserString, and columns 1 to 6
    ''' copy Message(1) to Message(6).
    ''' </summary>
    Public Function AddMessage(ByRef Sys As CommonSystem.clsSystem, _
            ByRef r_arrGridData As Object, ByRef Message As String(), _
            ByVal FieldCount As Integer, ByVal RowNumber As Integer) As Array

        Dim strEmailURL As String = ""
        Dim strRowID As String = ""

        ' AddRow is called with FieldCount and r_arrGridData is replaced by its result before
        ' anything is written. RowNumber must index a row of that array, and Message needs at
        ' least seven elements.
        r_arrGridData = AddRow(r_arrGridData, FieldCount)

        strEmailURL = Sys.SWServerName & "ViewEmail.aspx?EmailID=" & Message(0) & _
                        "&UserString=" & Sys.objSecurity.UserString

        r_arrGridData(RowNumber, 0) = strEmailURL
        r_arrGridData(RowNumber, 1) = Message(1)
        r_arrGridData(RowNumber, 2) = Message(2)
        r_arrGridData(RowNumber, 3) = Message(3)
        r_arrGridData(RowNumber, 4) = Message(4)
        r_arrGridData(RowNumber, 5) = Message(5)
        r_arrGridData(RowNumber, 6) = Message(6)

    End Function

    ''' <summary>
    ''' Lists every mailbox on the IMAP server as FolderID (its position in the list) and
    ''' FolderName. Returns Nothing if the connection fails.
    ''' </summary>
    Public Function GetIMAPFolders(ByRef sys As CommonSystem.clsSystem, _
                ByVal Server As String, ByVal User As String, _
                ByVal Password As String, ByVal Folder As String, _
                ByRef SelectedIndex As Integer) As DataTable

        Dim AuthFail As Boolean = False 'boolean flag to track when all authentication options fail
        Dim Imap As New IMAP4
        Dim Count As Integer
        Dim newrow() As String
        Dim myTable As DataTable
        ' ConnectToIMAPServer sets AuthenticationMechanism again itself before its first
        ' Authenticate call.
        Imap.AuthenticationMechanism = 32768

        If ConnectToIMAPServer(sys, Server, User, Password, Imap) Then
            Dim Folders() As Mailbox
            Count = 0
            myTable = New DataTable
            myTable.Columns.Add("FolderID")
            myTable.Columns.Add("FolderName")

            ' In IMAP's LIST command, an empty reference with the "*" wildcard returns mailboxes
            ' at every level of the hierarchy.
            Folders = Imap.ListMailboxes("", "*")
            For Each Mailbox As Mailbox In Folders
                newrow = New String() {Count, Mailbox.MailboxName}
                ' Folder is compared as given against the trimmed, upper-cased name, so it must
                ' already be in that form to match. If several mailboxes match, the last one sets
                ' SelectedIndex; if none match, SelectedIndex is not changed.
                If Mailbox.MailboxName.Trim.ToUpper = Folder Then
                    SelectedIndex = Count
                End If
                myTable.Rows.Add(newrow)
                Count += 1
            Next
            GetIMAPFolders = myTable
            myTable.Dispose()
            Imap.Disconnect()
        End If
    End Function

    ''' <summary>
    ''' Sets host and credentials, then calls Connect with each AuthenticationMode in a fixed order
    ''' (32768, 64, 32, 16, 8, 4, 2, 1, 0) and stops at the first success. Returns True on success,
    ''' otherwise False.
    ''' </summary>
    Private Function ConnectToPopServer(ByRef sys As CommonSystem.clsSystem, _
            ByVal Server As String, ByVal User As String, _
            ByVal Password As String, ByRef Pop As POP3) As Boolean

        Pop.Host = Server
        Pop.Username = User
        Pop.Password = Password
        Pop.AuthenticationMode = 32768 'Try this first

        ' The function name doubles as the success flag. Each later block runs only while it is
        ' still False, so a mode is never retried after an earlier one connects.
        Try
            Pop.Connect()
            ConnectToPopServer = True
        Catch ex As Exception 'try the 64 authentication mode
            ConnectToPopServer = False
        End Try

        If Not ConnectToPopServer Then
            Pop.AuthenticationMode = 64
            Try
                Pop.Connect()
                ConnectToPopServer = True
            Catch ex As Exception 'try the next 32 authentication type
                ConnectToPopServer = False
            End Try
        End If

        If Not ConnectToPopServer Then
            Pop.AuthenticationMode = 32
            Try
                Pop.Connect()
                ConnectToPopServer = True
            Catch ex As Exception ' Try 16 authentication type
                ConnectToPopServer = False
            End Try
        End If

        If Not ConnectToPopServer Then
            Pop.AuthenticationMode = 16
            Try
                Pop.Connect()
                ConnectToPopServer = True
            Catch ex As Exception
                ConnectToPopServer = False
            End Try
        End If

        If Not ConnectToPopServer Then
            Pop.AuthenticationMode = 8
            Try
                Pop.Connect()
                ConnectToPopServer = True
            Catch ex As Exception
                ConnectToPopServer = False
            End Try
        End If

        If Not ConnectToPopServer Then
            Pop.AuthenticationMode = 4
            Try
                Pop.Connect()
                ConnectToPopServer = True
            Catch ex As Exception
                ConnectToPopServer = False
            End Try
        End If

        If Not ConnectToPopServer Then
            Pop.AuthenticationMode = 2
            Try
                Pop.Connect()
                ConnectToPopServer = True
            Catch ex As Exception
                ConnectToPopServer = False
            End Try
        End If

        If Not ConnectToPopServer Then
            Pop.AuthenticationMode = 1
            Try
                Pop.Connect()
                ConnectToPopServer = True
            Catch ex As Exception
                ConnectToPopServer = False
            End Try
        End If

        If Not ConnectToPopServer Then
            Pop.AuthenticationMode = 0
            Try
                Pop.Connect()
                ConnectToPopServer = True
            Catch ex As Exception
                ConnectToPopServer = False
                ' Only the last failure records a message and writes an event, so earlier failed
                ' modes leave no trace.
                sys.m_strErrors = "Unable to connect to POP3 mail server:  " & _
                    Pop.LastException.GetBaseException.Message
                ' WriteEvent reads HttpContext.Current.Request.Path, so this path runs only inside
                ' a web request; with no current context the access throws NullReferenceException.
                WriteEvent(System.Web.HttpContext.Current.Request.Path, ex.Message, _
                       ex.StackTrace, ex.GetBaseException.ToString())
            End Try
        End If
    End Function

    ''' <summary>
    ''' Runs three stages on the given client: Connect, then Login, then Authenticate tried with a
    ''' series of mechanisms. The result is decided at the end by the client's State.
    ''' </summary>
    Private Function ConnectToIMAPServer(ByRef sys As CommonSystem.clsSystem, _
            ByVal Server As String, ByVal User As String, _
            ByVal Password As String, ByRef Imap As IMAP4) As Boolean
        Imap.Host = Server
        Imap.Username = User
        Imap.Password = Password
        Try
            Imap.Connect() 'connect to server
        Catch ex As Exception
            ConnectToIMAPServer = False
            sys.m_strErrors = "Unable to connect to IMAP mail server:  " & _
                    Imap.LastException.GetBaseException.Message
            WriteEvent(System.Web.HttpContext.Current.Request.Path, ex.Message, _
                    ex.StackTrace, ex.GetBaseException.ToString())
            Exit Function
        End Try

        Try
            Imap.Login() 'log in
        Catch ex As Exception
            ConnectToIMAPServer = False
            sys.m_strErrors = "Unable to login to IMAP mail server:  " & _
                    Imap.LastException.GetBaseException.Message
            WriteEvent(System.Web.HttpContext.Current.Request.Path, ex.Message, _
                    ex.StackTrace, ex.GetBaseException.ToString())
            Try
                Imap.Disconnect()
            Catch
            End Try
            Exit Function
        End Try

        ' Authenticate is tried with mechanisms 32768, 32, 16, 8, 4, 2, 1 and 0 in that order,
        ' stopping at the first that succeeds. Only failure of the last one writes an error.
        Imap.AuthenticationMechanism = 32768
        Try
            Imap.Authenticate()
            ConnectToIMAPServer = True
        Catch ex As Exception
            ConnectToIMAPServer = False
        End Try

        If Not ConnectToIMAPServer Then
            Imap.AuthenticationMechanism = 32
            Try
                Imap.Authenticate()
                ConnectToIMAPServer = True
            Catch ex As Exception
                ConnectToIMAPServer = False
            End Try
        End If

        If Not ConnectToIMAPServer Then
            Imap.AuthenticationMechanism = 16
            Try
                Imap.Authenticate()
                ConnectToIMAPServer = True
            Catch ex As Exception
                ConnectToIMAPServer = False
            End Try
        End If

        If Not ConnectToIMAPServer Then
            Imap.AuthenticationMechanism = 8
            Try
                Imap.Authenticate()
                ConnectToIMAPServer = True
            Catch ex As Exception
                ConnectToIMAPServer = False
            End Try
        End If

        If Not ConnectToIMAPServer Then
            Imap.AuthenticationMechanism = 4
            Try
                Imap.Authenticate()
                ConnectToIMAPServer = True
            Catch ex As Exception
                ConnectToIMAPServer = False
            End Try
        End If

        If Not ConnectToIMAPServer Then
            Imap.AuthenticationMechanism = 2
            Try
                Imap.Authenticate()
                ConnectToIMAPServer = True
            Catch ex As Exception
                ConnectToIMAPServer = False
            End Try
        End If

        If Not ConnectToIMAPServer Then
            Imap.AuthenticationMechanism = 1
            Try
                Imap.Authenticate()
                ConnectToIMAPServer = True
            Catch ex As Exception
                ConnectToIMAPServer = False
            End Try
        End If

        If Not ConnectToIMAPServer Then
            Imap.AuthenticationMechanism = 0
            Try
                Imap.Authenticate()
                ConnectToIMAPServer = True
            Catch ex As Exception
                ConnectToIMAPServer = False
                sys.m_strErrors = "Unable to connect to IMAP4 mail server:  " & _
                    Imap.LastException.GetBaseException.Message
                WriteEvent(System.Web.HttpContext.Current.Request.Path, ex.Message, _
                        ex.StackTrace, ex.GetBaseException.ToString())
            End Try
        End If

        ' The client State overrides the result of the authentication attempts: State 0 or 2 gives
        ' False, and any other State gives True.
        If (Imap.State = 2) Or (Imap.State = 0) Then
            ConnectToIMAPServer = False
            sys.m_strErrors = "Unable to connect to IMAP4 mail server:  " & _
                Imap.LastException.GetBaseException.Message
        Else
            ConnectToIMAPServer = True
        End If

    End Function

    ''' <summary>
    ''' Builds the message table for a POP3 mailbox. Returns Nothing when the mailbox has no
    ''' messages, and a table with columns but no rows when messages exist and none pass the
    ''' filters.
    ''' </summary>
    Private Function GetPOPEmails(ByRef sys As CommonSystem.clsSystem, _
               ByRef POP As POP3, ByVal StartDate As String, _
               ByVal EndDate As String, ByVal EmailSearchList As String) As DataTable

        Dim Message As MailMessage
        Dim MessageDate As Date
        Dim EmailExists As Boolean = False
        Dim Attachments As Integer
        Dim Index As Integer
        Dim Count As Integer
        Dim From As String
        Dim MsgSubject As String
        Dim MsgTo As String
        Dim newMsg As DataTable
        Dim newrow() As String
        Dim myTable As DataTable = Nothing

        If POP.NumberOfMessages > 0 Then

            Count = POP.NumberOfMessages
            EmailExists = False
            newMsg = New DataTable
            ' Columns are added by name only, so every column holds strings. Integer values are
            ' converted when each row array is built.
            newMsg.Columns.Add("EmailID")
            newMsg.Columns.Add("Attachment")
            newMsg.Columns.Add("From")
            newMsg.Columns.Add("Received")
            newMsg.Columns.Add("Subject")
            newMsg.Columns.Add("To")
            newMsg.Columns.Add("Folder")

            Index = 0
            ' A message is kept when its date is in range and either its sender or one of its To
            ' addresses is in the search list. The date test runs first, so the address tests are
            ' skipped for messages outside the range.
            For Each Message In POP
                MessageDate = Message.MessageDateTime
                From = Message.From.EMail
                If DateRangeExists(MessageDate, StartDate, EndDate) Then
                    If EmailFromExists(From, EmailSearchList) Then
                        EmailExists = True
                    ElseIf EmailToExists(Message.To, EmailSearchList) Then
                        EmailExists = True
                    Else
                        EmailExists = False
                    End If
                Else
                    EmailExists = False
                End If

                If EmailExists Then
                    MsgTo = GetAddresses(Message.To)
                    ' The POP3 message index becomes EmailID, which LoadEmail passes back to
                    ' DownloadMessage.
                    Index = Message.POP3MessageIndex
                    ' The Attachment column is 1 when the message has any regular or inline
                    ' attachment, otherwise 0.
                    If (Message.Attachments.Count + Message.InlineAttachments.Count) > 0 Then
                        Attachments = 1
                    Else
                        Attachments = 0
                    End If
                    MsgSubject = Message.Subject
                    ' Folder is always "INBOX" because a POP3 account exposes a single mailbox.
                    newrow = New String() {Index, Attachments, From, MessageDate.ToShortDateString, MsgSubject, MsgTo, "INBOX"}
                    newMsg.Rows.Add(newrow)
                End If
            Next

            myTable = newMsg
            newMsg.Dispose()
        End If

        GetPOPEmails = myTable

    End Function

    ''' <summary>
    ''' Builds the message table for one IMAP folder using the same filters and columns as
    ''' GetPOPEmails. Returns Nothing only when the fetch itself returns Nothing.
    ''' </summary>
    Private Function GetIMAPEmails(ByRef sys As CommonSystem.clsSystem, ByRef IMAP As IMAP4, _
            ByVal Folder As String, ByVal StartDate As String, _
            ByVal EndDate As String, ByVal EmailSearchList As String) As DataTable

        Dim myTable As DataTable = Nothing

        IMAP.SelectMailbox(Folder)

        Dim Emails() As MailMessage

        ' The sequence set "1:*" asks for every message from the first to the last in the selected
        ' mailbox, fetched ReadOnly with body and headers.
        Emails = IMAP.FetchMessages("1:*", devBiz.Net.Mail.Imap.MessageAccessMode.ReadOnly, _
                        devBiz.Net.Mail.Imap.MessagePart.BodyAndHeader, True, New String() {})
        If Not Emails Is Nothing Then
            Dim Message As MailMessage
            Dim MessageDate As Date
            Dim EmailExists As Boolean = False
            Dim Attachments As Integer
            Dim Count As Integer
            Dim From As String
            Dim MsgSubject As String
            Dim MsgTo As String
            Dim UID As String
            Dim newMsg As DataTable
            Dim newrow() As String

            EmailExists = False
            newMsg = New DataTable
            newMsg.Columns.Add("EmailID")
            newMsg.Columns.Add("Attachment")
            newMsg.Columns.Add("From")
            newMsg.Columns.Add("Received")
            newMsg.Columns.Add("Subject")
            newMsg.Columns.Add("To")
            newMsg.Columns.Add("Folder")

            Count = 0
            For Each Message In Emails
                MessageDate = Message.Date
                From = Message.From.EMail
                If DateRangeExists(MessageDate, StartDate, EndDate) Then
                    If EmailFromExists(From, EmailSearchList) Then
                        EmailExists = True
                    ElseIf EmailToExists(Message.To, EmailSearchList) Then
                        EmailExists = True
                    Else
                        EmailExists = False
                    End If
                Else
                    EmailExists = False
                End If

                If EmailExists Then
                    MsgTo = GetAddresses(Message.To)
                    ' The UID, not the sequence number, is stored as EmailID, so LoadEmail can
                    ' fetch the message by UID after selecting the same folder.
                    UID = Message.UID
                    If Message.HasAttachments Then
                        Attachments = 1
                    Else
                        Attachments = 0
                    End If
                    MsgSubject = Message.Subject
                    ' The requested folder name is written into each row so a later LoadEmail call
                    ' knows which mailbox to select.
                    newrow = New String() {UID, Attachments, From, MessageDate.ToShortDateString, MsgSubject, MsgTo, Folder}
                    newMsg.Rows.Add(newrow)
                End If
            Next

            myTable = newMsg
            newMsg.Dispose()
        End If

        GetIMAPEmails = myTable

    End Function

    Private Function GetLocalEmails() As Integer

    End Function

    ''' <summary>
    ''' Tests whether the message's calendar date falls in the range. Both bounds are inclusive, an
    ''' empty bound leaves that side open, and with both empty every message passes.
    ''' </summary>
    Private Function DateRangeExists(ByVal EmailDate As Date, ByVal StartDate As String, ByVal EndDate As String) As Boolean

        Dim RetVal As Boolean = False
        Dim ED, SD, ND As Date
        ' Only the date part is compared, so a message sent late on the end day still passes when
        ' EndDate carries no time of day.
        ED = EmailDate.Date

        If StartDate.Length > 0 And EndDate.Length > 0 Then
            ' CDate parses using the current culture and throws InvalidCastException on text it
            ' cannot read, which stops the whole listing.
            SD = CDate(StartDate)
            ND = CDate(EndDate)
            If ((ED >= SD) And (ED <= ND)) Then
                RetVal = True
            End If
        ElseIf StartDate.Length > 0 Then
            SD = CDate(StartDate)
            If ED >= SD Then
                RetVal = True
            End If
        ElseIf EndDate.Length > 0 Then
            ND = CDate(EndDate)
            If ED <= ND Then
                RetVal = True
            End If
        Else
            RetVal = True
        End If
        DateRangeExists = RetVal
    End Function

    ''' <summary>
    ''' With an empty list, every sender passes. Otherwise the trimmed sender must equal one whole
    ''' comma-separated entry, ignoring case, and an empty sender fails.
    ''' </summary>
    Private Function EmailFromExists(ByVal EmailAddress As String, _
                                ByVal EmailList As String) As Boolean

        If CC(EmailList).Length > 0 Then
            ' Line breaks and spaces are removed and commas are added at both ends, so only whole
            ' entries match. For example, the list "p, q" becomes ",P,Q,", and sender q is
            ' searched as ",Q,", so a sender that is only part of an entry cannot match.
            If EmailAddress.Trim.Length > 0 AndAlso InStr("," & EmailList.Replace(vbCr & vbLf, "").Replace(" ", "").ToUpper & ",", "," & EmailAddress.ToUpper.Trim & ",") > 0 Then
                Return True
            Else
                Return False
            End If
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Returns True when any address in the collection equals any entry of the comma-separated
    ''' list, ignoring case and surrounding spaces. An empty list after removing spaces and line
    ''' breaks also returns True.
    ''' </summary>
    Private Function EmailToExists(ByVal EmailAddresses As AddressCollection, _
                                ByVal EmailList As String) As Boolean

        Dim RetVal As Boolean = False
        Dim address As Address
        Dim CurrStr As String = ""
        Dim Pos As Integer = 0
        Dim szTemp As String

        szTemp = EmailList.Replace(vbCr & vbLf, "").Replace(" ", "")

        If CC(szTemp).Length > 0 Then
            ' Each pass takes the text before the next comma as one entry and then drops it and
            ' the comma. For "p,q" the loop checks "p", leaves "q", and exits.
            While szTemp.IndexOf(",") >= 0
                Pos = szTemp.IndexOf(",")
                CurrStr = szTemp.Substring(0, Pos)
                For Each address In EmailAddresses
                    If address.EMail.ToUpper.Trim = CurrStr.ToUpper.Trim Then
                        RetVal = True
                        EmailToExists = RetVal
                        ' The first match returns at once, so the remaining entries are not
                        ' checked.
                        Exit Function
                    End If
                Next
                szTemp = szTemp.Substring(Pos + 1, szTemp.Length - Pos - 1)
            End While
            ' The text after the last comma is the final entry and is checked here. A list with no
            ' commas is checked only here.
            If szTemp.Length > 0 Then
                CurrStr = szTemp
                For Each address In EmailAddresses
                    If address.EMail.ToUpper.Trim = CurrStr.ToUpper.Trim Then
                        RetVal = True
                        Exit For
                    End If
                Next
            End If
        Else
            RetVal = True
        End If

        EmailToExists = RetVal

    End Function

    ''' <summary>
    ''' Joins the e-mail parts of the addresses with ", " and no trailing separator; two addresses
    ''' give "first, second", and an empty collection gives an empty string.
    ''' </summary>
    Public Function GetAddresses(ByVal Addresses As AddressCollection) As String
        Dim RetVal As String = ""
        Dim Address As Address
        For Each Address In Addresses
            RetVal &= IIf(RetVal.Length = 0, "", ", ") & Address.EMail
        Next
        Return RetVal
    End Function

    ''' <summary>
    ''' Joins the proposed file names of the attachments in the same ", " form as GetAddresses.
    ''' </summary>
    Public Function GetAttach(ByVal Attachments As AttachmentCollection) As String
        Dim RetVal As String = ""
        Dim Attachment As Attachment
        For Each Attachment In Attachments
            RetVal &= IIf(RetVal.Length = 0, "", ", ") & Attachment.ProposedFilename
        Next
        Return RetVal
    End Function

    Public Function AttachURL(ByVal Attach As Attachment) As String


        Dim RetVal As String = ""
        Dim ct As New System.Net.Mime.ContentType()
        Dim ms As New System.IO.MemoryStream()

        Attach.SaveToStream(ms)
        ms.Position = 0


        Return RetVal
    End Function

    ''' <summary>
    ''' Tries a fixed series of lookups and stops at the first that sets a non-zero ContactID. The
    ''' order is: exact From, then the Addresses list, each in associates before contacts; then the
    ''' From domain, associates before contacts; then the domain of the first address, contacts
    ''' before associates. A match in Results_ContactAssociates sets both IDs, while a match in
    ''' Results_Contacts sets only ContactID and leaves AssociateID at 0.
    ''' </summary>
    Public Sub MatchAddress(ByRef Sys As CommonSystem.clsSystem, _
            ByVal Addresses As AddressCollection, ByVal From As String, _
            ByRef ContactID As Long, ByRef AssociateID As Long)

        'try to match email address to contact or contact associate
        'need to match on several criteria 
        '1)email address
        '2)email address domain
        '3)should the address be compared against company name?

        ContactID = 0
        AssociateID = 0

        Dim currAdd As Address = Nothing
        Dim sSQL As String
        Dim EmailAddressesString As String = ""
        Dim strDomain As String = ""
        Dim Data As New CommonDBLayer.Arrayset

        sSQL = "SELECT top 1 ContactID, AssociateID FROM Results_ContactAssociates " & _
                "WHERE Email LIKE ('" & sqlEncode(From.Trim) & "')"
        If Sys.objCommonDB.OpenArraySet(sSQL, Data) Then
            If Not Data.IsEmptySet Then
                ContactID = Data.DefField("ContactID").Value(0)
                AssociateID = Data.DefField("AssociateID").Value(0)
            End If
        End If

        If (ContactID = 0) And (Not IsNothing(Addresses)) Then
            Data = Nothing
            sSQL = "SELECT top 1 ContactID, AssociateID FROM Results_ContactAssociates " & _
                "WHERE Email IN ("
            For Each currAdd In Addresses
                ' Builds a quoted, comma-separated list such as 'p', 'q' for the IN clause. The
                ' string is kept and reused by the contact lookup below.
                EmailAddressesString &= IIf(EmailAddressesString.Length = 0, "'", ", '") & sqlEncode(currAdd.EMail) & "'"
            Next
            sSQL &= EmailAddressesString & ")"
            ' An empty collection leaves the list empty, and the query is then skipped.
            If EmailAddressesString.Length > 0 AndAlso Sys.objCommonDB.OpenArraySet(sSQL, Data) Then
                If Not Data.IsEmptySet Then
                    ContactID = Data.DefField("ContactID").Value(0)
                    AssociateID = Data.DefField("AssociateID").Value(0)
                End If
            End If
        End If

        If (ContactID = 0) And (CC(From).Length > 0) Then
            Data = Nothing
            sSQL = "SELECT top 1 ContactID FROM Results_Contacts " & _
                "WHERE Email LIKE ('" & sqlEncode(From.Trim) & "')"
            If Sys.objCommonDB.OpenArraySet(sSQL, Data) Then
                If Not Data.IsEmptySet Then
                    ContactID = Data.DefField("ContactID").Value(0)
                End If
            End If
        End If

        ' EmailAddressesString is filled only when the associate lookup above ran, so this step is
        ' skipped if that lookup was skipped.
        If (ContactID = 0) And (EmailAddressesString.Length > 0) Then
            Data = Nothing
            sSQL = "SELECT top 1 ContactID FROM Results_Contacts " & _
                "WHERE Email IN (" & EmailAddressesString & ")"
            If Sys.objCommonDB.OpenArraySet(sSQL, Data) Then
                If Not Data.IsEmptySet Then
                    ContactID = Data.DefField("ContactID").Value(0)
                End If
            End If
        End If

        'try matching email address domain
        If (ContactID = 0) And (CC(From).Length > 0) Then
            Data = Nothing
            ' Domain steps match with LIKE '%domain%', so any stored address that contains the
            ' domain text anywhere is accepted.
            strDomain = GetDomain(From)
            sSQL = "SELECT top 1 ContactID, AssociateID FROM Results_ContactAssociates " & _
                "WHERE Email LIKE ('%" & sqlEncode(strDomain) & "%')"
            If Sys.objCommonDB.OpenArraySet(sSQL, Data) Then
                If Not Data.IsEmptySet Then
                    ContactID = Data.DefField("ContactID").Value(0)
                    AssociateID = Data.DefField("AssociateID").Value(0)
                End If
            End If
        End If
        If (ContactID = 0) And (CC(From).Length > 0) Then
            Data = Nothing
            strDomain = GetDomain(From)
            sSQL = "SELECT top 1 ContactID FROM Results_Contacts " & _
                "WHERE Email LIKE ('%" & sqlEncode(strDomain) & "%')"
            If Sys.objCommonDB.OpenArraySet(sSQL, Data) Then
                If Not Data.IsEmptySet Then
                    ContactID = Data.DefField("ContactID").Value(0)
                End If
            End If
        End If

        If (ContactID = 0) And (Not IsNothing(Addresses)) Then
            Data = Nothing
            ' Only the first address in the collection is used for the domain match; the loop
            ' exits after one pass. With an empty collection, strDomain keeps whatever value it
            ' already held.
            For Each currAdd In Addresses
                strDomain = GetDomain(currAdd.EMail)
                Exit For
            Next
            sSQL = "SELECT top 1 ContactID FROM Results_Contacts " & _
                "WHERE Email LIKE ('%" & sqlEncode(strDomain) & "%')"
            If Sys.objCommonDB.OpenArraySet(sSQL, Data) Then
                If Not Data.IsEmptySet Then
                    ContactID = Data.DefField("ContactID").Value(0)
                End If
            End If
        End If

        If (ContactID = 0) And (Not IsNothing(Addresses)) Then
            Data = Nothing
            sSQL = "SELECT top 1 ContactID, AssociateID FROM Results_ContactAssociates " & _
                "WHERE Email LIKE ('%"
            For Each currAdd In Addresses
                strDomain = GetDomain(currAdd.EMail)
                Exit For
            Next
            sSQL &= sqlEncode(strDomain) & "%')"
            If Sys.objCommonDB.OpenArraySet(sSQL, Data) Then
                If Not Data.IsEmptySet Then
                    ContactID = Data.DefField("ContactID").Value(0)
                    AssociateID = Data.DefField("AssociateID").Value(0)
                End If
            End If
        End If

        'If no match is found, leave Contact ID and associateID at zero.
        Data = Nothing

    End Sub

    ''' <summary>
    ''' Chooses the activity type for a message. When the sender equals the user's own stored
    ''' address, ignoring case and surrounding spaces, the message counts as outgoing; otherwise it
    ''' counts as incoming.
    ''' </summary>
    Public Function GetEmailActivityType(ByRef Sys As CommonSystem.clsSystem, _
                                        ByVal FromAddress As String) As String

        Dim sSQL As String = ""
        Dim strTo As String = ""
        Dim Data As New CommonDBLayer.Arrayset

        sSQL = "SELECT EmailAddress FROM SecUsers WHERE UserID = '" & Sys.objSecurity.UserID & "'"
        If Sys.objCommonDB.OpenArraySet(sSQL, Data) Then
            If Not Data.IsEmptySet Then
                strTo = Data.DefField("EmailAddress").Value(0)
            End If
        End If

        If FromAddress.Trim.ToUpper = strTo.Trim.ToUpper Then
            ' The configured default type is used when it is set; otherwise the literal EMAIL_OUT
            ' or EMAIL_IN is returned.
            Return IIf(CC(Sys("CFG_Default_EMail_OUT")).Length = 0, "EMAIL_OUT", Sys("CFG_Default_EMail_OUT"))
        Else
            Return IIf(CC(Sys("CFG_Default_EMail_IN")).Length = 0, "EMAIL_IN", Sys("CFG_Default_EMail_IN"))
        End If

    End Function

    ''' <summary>
    ''' Returns the text between the "@" and the last dot. For example, with "@" at index 4 and the
    ''' last dot at index 12, startPos is 5, len is 7, and characters 5 to 11 are returned. If the
    ''' last dot comes before the "@", len is negative and Substring throws
    ''' ArgumentOutOfRangeException.
    ''' </summary>
    Private Function GetDomain(ByVal EmailAddress As String) As String
        Dim startPos As Integer = 0
        Dim len As Integer = 0

        startPos = EmailAddress.IndexOf("@") + 1
        len = EmailAddress.LastIndexOf(".") - startPos
        Return EmailAddress.Substring(startPos, len)
    End Function

End Module
