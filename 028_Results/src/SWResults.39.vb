' Prints or e-mails a contact's invoice through Crystal Reports, keeps a record's DisplayName in
' step with its name fields, opens the calendar, data-centre and home page screens as MDI children
' of the main form, and records a received e-mail as an activity. The invoice routine chains two
' lookups (contact, then report) before it loads a template, points every report table at the
' configured database and either prints or exports and mails a PDF. The screen loaders share one
' pattern: a wait cursor and "Loading..." status, then a reset to "Ready" and the default cursor.
' IsResultsDisplayName keeps name parts in static locals between calls, and MailAddAsActivity
' reads the two module-level mail arrays.
Imports CommonDBLayer
Imports TorviLin

Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Partial Module SWResults

    ''' <summary>
    ''' Two-dimensional array read only by MailAddAsActivity on the Outlook path: the row is the
    ''' record's E-Mail field value, column 3 gives the received date and column 4 the subject.
    ''' </summary>
    Public G_arrMailData As Object
    ''' <summary>
    ''' Companion to G_arrMailData, read by the same row index; column 0 gives the note text, so
    ''' both arrays must reach that row.
    ''' </summary>
    Public G_arrMailData2 As Object


    ''' <summary>
    ''' Finds the contact's invoice form and e-mail, then the report file for that form, and loads
    ''' it filtered to this record's trimmed InvoiceID. When sendEmail is False it prints; otherwise
    ''' it exports a PDF and mails it. If either lookup returns no row, nothing is printed or sent,
    ''' but the report document is still closed and disposed at the end.
    ''' </summary>
    Private Sub InvoiceReport(ByRef objSW As clsSW, sendEmail As Boolean)

        Dim sql As String
        Dim rsFrmID As Arrayset = Nothing
        Dim rsReportName As Arrayset = Nothing
        Dim rptTemplate As String
        Dim Server As String = ""

        Dim crConInfo As TableLogOnInfo = New TableLogOnInfo
        Dim crConnInfo As New ConnectionInfo
        Dim crTables As Tables
        Dim crTable As Table

        Dim rpt As New ReportDocument()

        Dim MailSubject, MailBody As String
        MailSubject = ""
        MailBody = ""

        Dim pdfFileName As String

        Dim rsConfig As Arrayset = Nothing

        Dim strCatCode As String = NullB(objSW.Fields("CategoryCode").value)

        ' One contact row supplies both the report to use (InvFormID) and the recipient (EMail)
        ' that the mail path uses later.
        sql = "SELECT InvFormID, EMail FROM Results_Contacts WHERE ContactID = " & objSW.Fields("ContactID").Value

        If CommonDB.OpenArraySet(sql, rsFrmID) Then

            If Not rsFrmID.IsEmptySet Then

                sql = "SELECT ReportName, ReportTitle FROM Results_Reports WHERE ReportID = " & rsFrmID.Fields("InvFormID").Value

                If CommonDB.OpenArraySet(sql, rsReportName) Then

                    If Not rsReportName.IsEmptySet Then

                        rptTemplate = rsReportName.Fields("ReportName").Value

                        ' A name with no backslash is taken as relative and is prefixed with
                        ' ReportsDirectory. For example, "Inv.rpt" becomes ReportsDirectory &
                        ' "Inv.rpt", so the directory setting must end with a separator for the
                        ' path to join correctly.
                        If InStr(1, rptTemplate, "\", CompareMethod.Text) = 0 Then
                            rptTemplate = Sys.Configuration.ReportsDirectory & rptTemplate
                        End If

                        rpt.Load(rptTemplate)

                        ' Set the Database Server
                        If Sys.DB_Type = ResultsSystem.DB_TYPE_TYPE.DBSqlServer Then
                            ' When EncryptConnectionInfo is "Y", server, database, user and
                            ' password are each passed through xx_uncrypt. Otherwise the
                            ' configured values are used as they are.
                            Server = "Driver={SQL Server};Server=" & IIf(Sys.Configuration.EncryptConnectionInfo = "Y", xx_uncrypt(Sys.Configuration.SqlServer), Sys.Configuration.SqlServer)
                            crConnInfo.ServerName = Server
                            crConnInfo.DatabaseName = IIf(Sys.Configuration.EncryptConnectionInfo = "Y", xx_uncrypt(Sys.Configuration.SqlDatabase), Sys.Configuration.SqlDatabase)
                            ' With Windows authentication no user ID or password is set, and the
                            ' report connects as the current Windows user.
                            If Sys.Configuration.WindowsAuth = "Y" Then
                                crConnInfo.IntegratedSecurity = True
                            Else
                                crConnInfo.IntegratedSecurity = False
                                crConnInfo.UserID = IIf(Sys.Configuration.EncryptConnectionInfo = "Y", xx_uncrypt(Sys.Configuration.SqlUsername), Sys.Configuration.SqlUsername)
                                crConnInfo.Password = IIf(Sys.Configuration.EncryptConnectionInfo = "Y", xx_uncrypt(Sys.Configuration.SqlPassword), Sys.Configuration.SqlPassword)

                            End If
                        Else
                            ' Any database type other than SQL Server is treated as an Access
                            ' file. Its path serves as both the server string and the database
                            ' name, the user ID is left empty and the main data password is used.
                            Server = "Driver={Microsoft Access Driver (*.mdb)};Dbq=" & Sys.Configuration.MainDataFile
                            crConnInfo.ServerName = Server
                            crConnInfo.DatabaseName = Sys.Configuration.MainDataFile
                            crConnInfo.UserID = ""
                            crConnInfo.Password = Sys.DB_Pass_MainData
                        End If

                        ' Connect to the database.

                        crTables = rpt.Database.Tables

                        ' Each table in the report carries its own logon info, so the shared
                        ' connection is copied into every table and applied back. A table that is
                        ' skipped would keep the connection stored in the template.
                        For Each crTable In crTables
                            crConInfo = crTable.LogOnInfo
                            crConInfo.ConnectionInfo = crConnInfo
                            crTable.ApplyLogOnInfo(crConInfo)
                        Next

                        ' select record to print
                        rpt.RecordSelectionFormula = "({Results_Orders.InvoiceID} = " & Trim(objSW.Fields("InvoiceID").Value) & ")"

                        ' The check uses the stored ReportName, not the path built above, and
                        ' ignores case. The header and footer files sit beside the template, named
                        ' by dropping its last four characters. For example,
                        ' "C:\Reports\OIStd.rpt" gives "C:\Reports\OIStd_Header.TXT" and
                        ' "C:\Reports\OIStd_Footer.TXT". The final argument is True for the header
                        ' and False for the footer.
                        If UCase(Left(rsReportName.Fields("ReportName").Value, 2)) = "OI" Then
                            InvoiceLoadHeaderFooter(rpt, Left(rptTemplate, Len(rptTemplate) - 4) & "_Header.TXT", True)
                            InvoiceLoadHeaderFooter(rpt, Left(rptTemplate, Len(rptTemplate) - 4) & "_Footer.TXT", False)
                        End If

                        ' The print path sends one uncollated copy to the report's default
                        ' printer; start and end pages of 0 mean all pages in Crystal. The mail
                        ' path writes Invoice_<InvoiceID>.pdf into ExportDirectory, and that file
                        ' becomes the attachment.
                        If Not sendEmail Then
                            ' print invoice
                            rpt.PrintToPrinter(1, False, 0, 0)
                        Else
                            ' Export invoice as PDF to the exports folder, then mail it
                            pdfFileName = Sys.Configuration.ExportDirectory & "Invoice_" & objSW.Fields("InvoiceID").Value & ".pdf"

                            ' Export settings: PDF format written to a disk file at pdfFileName,
                            ' which must exist before SendMail attaches it.
                            Dim CRExportOptions As CrystalDecisions.Shared.ExportOptions
                            Dim crDiskOptions As CrystalDecisions.Shared.DiskFileDestinationOptions
                            CRExportOptions = New ExportOptions
                            crDiskOptions = ExportOptions.CreateDiskFileDestinationOptions
                            CRExportOptions.ExportFormatType = CrystalDecisions.Shared.ExportFormatType.PortableDocFormat
                            CRExportOptions.ExportDestinationType = CrystalDecisions.Shared.ExportDestinationType.DiskFile
                            crDiskOptions.DiskFileName = pdfFileName
                            CRExportOptions.ExportDestinationOptions = crDiskOptions
                            rpt.Export(CRExportOptions)


                            ' Subject and body come from the system configuration row. "<Insert
                            ' Number>" in the subject is replaced by the InvoiceID, so "Invoice
                            ' <Insert Number>" becomes "Invoice 1042". The body is used unchanged.
                            ' If the configuration has no row, both stay empty and the mail is
                            ' still sent.
                            sql = "SELECT InvoiceEmailSubject, InvoiceEmailBody FROM Results_SystemConfiguration"
                            CommonDB.OpenArraySet(sql, rsConfig)
                            If Not rsConfig.IsEmptySet Then


                                MailSubject = rsConfig.Fields("InvoiceEmailSubject").Value
                                MailSubject = Replace(MailSubject, "<Insert Number>", objSW.Fields("InvoiceID").value)
                                MailBody = rsConfig.Fields("InvoiceEmailBody").Value

                            End If
                            ' After this set is closed, the mail goes to the trimmed EMail from
                            ' the first contact lookup with the PDF attached by its path.
                            rsConfig.CloseArraySet()

                            ' attach the PDF file to an Email
                            MAPIHelper.SendMail(Trim(rsFrmID.Fields("Email").Value), MailSubject, MailBody, pdfFileName, Nothing, False, "", "", "", "", Nothing, Nothing)
                        End If

                    End If

                End If
                ' Sits outside the IsEmptySet check, so the report-name set is closed whether or
                ' not it held a row.
                rsReportName.CloseArraySet()

            End If

        End If
        ' The contact set is closed, then the report document is closed and disposed, on every
        ' path that reaches this point.
        rsFrmID.CloseArraySet()
        rpt.Close()
        rpt.Dispose()

    End Sub

    ''' <summary>
    ''' Returns True when DisplayName was empty, in which case it fills in the default, or when
    ''' DisplayName matches one of the candidates built from the name parts remembered from the
    ''' previous call. On a match, it replaces DisplayName with the candidate at the same position
    ''' built from the current fields, so an edited name keeps its chosen format.
    ''' </summary>
    Private Function IsResultsDisplayName(ByRef r_objSW As clsSW, ByVal l_blnReset As Boolean) As Boolean

        Dim objSW As clsSW
        Dim objField As SWField
        Dim l_strDisplayName As Object
        Dim l_intCount As Short
        ' Static, so the values survive between calls and across records. They are loaded from the
        ' record only when the remembered first name is blank or l_blnReset is True, and otherwise
        ' they hold the values refreshed at the end of the last non-empty call.
        Static l_strFirstName As String, l_strLastName As String, l_strMiddleName As String, l_strSuffix As String, l_strCompany As String

        If Len(Trim(l_strFirstName)) = 0 Or l_blnReset = True Then
            l_strFirstName = r_objSW.Fields("firstname").Value
            l_strLastName = r_objSW.Fields("lastname").Value
            l_strMiddleName = r_objSW.Fields("MiddleName").Value
            l_strSuffix = r_objSW.Fields("Suffix").Value
            l_strCompany = r_objSW.Fields("companyname").Value
        End If
        ' A scratch record built from the remembered parts, so SetDisplayName yields the candidate
        ' list as it stood before the current edit.
        objSW = New clsSW

        objField = New SWField
        objField.Name = "FirstName"
        objField.Value = l_strFirstName
        AddSWField(objSW, objField.Value, objField.Name)
        objField = New SWField
        objField.Name = "MiddleName"
        objField.Value = l_strMiddleName
        AddSWField(objSW, objField.Value, objField.Name)
        objField = New SWField
        objField.Name = "LastName"
        objField.Value = l_strLastName
        AddSWField(objSW, objField.Value, objField.Name)
        objField = New SWField
        objField.Name = "Suffix"
        objField.Value = l_strSuffix
        AddSWField(objSW, objField.Value, objField.Name)
        objField = New SWField
        objField.Name = "CompanyName"
        objField.Value = l_strCompany
        AddSWField(objSW, objField.Value, objField.Name)

        IsResultsDisplayName = False
        ' On this path the static name parts are not refreshed; only the default display name is
        ' written and flagged as changed.
        If Len(Trim(r_objSW.Fields("DisplayName").Value)) = 0 Then
            IsResultsDisplayName = True
            r_objSW.Fields("DisplayName").Value = SetDefaultDisplayName(r_objSW)
            r_objSW.Fields("DisplayName").Changed = True
        Else
            ' Column 0 of the returned array holds each candidate. If nothing matches, the loop
            ' finishes with l_intCount at UBound + 1, so the check after it fails. With three
            ' candidates (rows 0 to 2), a match on row 1 leaves 1 and no match leaves 3.
            l_strDisplayName = SetDisplayName(objSW)
            For l_intCount = 0 To UBound(l_strDisplayName, 1)
                If r_objSW.Fields("DisplayName").Value = l_strDisplayName(l_intCount, 0) Then
                    IsResultsDisplayName = True
                    Exit For
                End If
            Next l_intCount
            If l_intCount <= UBound(l_strDisplayName, 1) Then
                ' The list is rebuilt from the current fields, and the matched row index picks the
                ' same format. If the new list is shorter, its first candidate is used instead.
                l_strDisplayName = SetDisplayName(r_objSW)
                If l_intCount <= UBound(l_strDisplayName, 1) Then
                    r_objSW.Fields("DisplayName").Value = l_strDisplayName(l_intCount, 0)
                    r_objSW.Fields("DisplayName").Changed = True
                ElseIf Not IsNothing(l_strDisplayName) Then
                    r_objSW.Fields("DisplayName").Value = l_strDisplayName(0, 0)
                    r_objSW.Fields("DisplayName").Changed = True
                End If
            End If
            ' The statics are refreshed to the current values, so the next call compares against
            ' them.
            l_strFirstName = r_objSW.Fields("firstname").Value
            l_strLastName = r_objSW.Fields("lastname").Value
            l_strMiddleName = r_objSW.Fields("MiddleName").Value
            l_strSuffix = r_objSW.Fields("Suffix").Value
            l_strCompany = r_objSW.Fields("companyname").Value
        End If

    End Function

    ''' <summary>
    ''' The CalendarStartEmpty setting is copied to a global before the form is obtained and shown,
    ''' and is cleared afterwards together with the where-clause global. Both limits therefore last
    ''' for this one load only.
    ''' </summary>
    Private Sub LoadCalendar(ByVal startMode As CalendarForm.ViewMode, vmCalendar As RENVAREL.ViewMode, Optional v_strTabTextOverride As String = "")
        Dim instance As CalendarForm

        Try
            Cursor.Current = Cursors.WaitCursor
            MainForm.StatusBarMessage = "Loading..."


            g_blnLimitCalendarToNoDataAtStart = Sys.Configuration.CalendarStartEmpty = "Y"

            instance = CalendarForm.GetInstance(vmCalendar, v_strTabTextOverride)
            With instance
                .MdiParent = Program.MainForm
                .Show()
                ' The view is set after Show, on the instance returned by GetInstance, so a reused
                ' instance also switches to startMode.
                .SetView(startMode)
                .Update()
                .BringToFront()
            End With

        Finally
            MainForm.StatusBarMessage = "Ready"
        End Try

        ' The cursor is reset in its own Try, so a failure only shows a message and does not
        ' propagate.
        Try
            Cursor.Current = Cursors.Default
        Catch ex As Exception
            MsgBox("Can't set cursor to default. " & ex.Message)
        End Try

        g_strLimitCalendarToThisWhereClause = ""
        g_blnLimitCalendarToNoDataAtStart = False
    End Sub

    ''' <summary>
    ''' Opens a data-centre screen either as a preview framework page or as a RENVARELForm around a
    ''' handler found by name. In both cases the Finally restores the status bar and cursor, and
    ''' constructor errors surface as their inner exception.
    ''' </summary>
    Private Sub LoadRENVAREL(dataCenter As String, access As AccessRightType, viewMode As RENVAREL.ViewMode, searchMode As RENVAREL.SearchMode, panelMode As RENVAREL.PanelMode, autoFill As Boolean, initialNamedSearch As String, dt As System.Data.DataTable, v_strOverrideTabText As String)
        Try
            Try
                Dim instance As RENVARELForm
                ' In preview mode, listed data centres open as renvarel.html?table=<table>, with "&my"
                ' added for the My view. The early Return skips the classic form, but the Finally
                ' still runs.
                If Sys.Configuration.PreviewNewScreens = "Y" Then
                    ' Only dataCenter and viewMode matter on this path; access, search, panel,
                    ' autofill, named search, table and tab override are not used.
                    If ResultsFrameworkInterfaceControl._frameworkDMCs.ContainsKey(dataCenter) Then
                        Dim displayName = dataCenter
                        Dim tableName = ResultsFrameworkInterfaceControl._frameworkDMCs(dataCenter)
                        Dim suffix = tableName
                        If viewMode = RENVAREL.ViewMode.My Then
                            suffix &= "&my"
                            If dataCenter = "Activities" Then
                                displayName = "My To-Do List"
                            Else
                                displayName = "My " & dataCenter
                            End If
                        End If
                        Dim name = "renvarel.html?table=" & suffix
                        Dim displayFrame = New FrameworkDisplay(displayName, name, Nothing, False, True, Nothing)
                        displayFrame.MdiParent = Program.MainForm
                        displayFrame.Show()
                        _mainForm.AddToTabbedView(displayFrame)
                        Return
                    End If
                End If

                Cursor.Current = Cursors.WaitCursor
                MainForm.StatusBarMessage = "Loading..."
                ' The handler class is found by name in this assembly, with spaces removed. For
                ' example, "Sales Orders" resolves to Results.SalesOrdersRENVAREL. If the type is not a
                ' RENVAREL, nothing opens.
                Dim handler = Activator.CreateInstance(My.Application.Info.AssemblyName, String.Format("Results.{0}RENVAREL", dataCenter.Replace(" ", "")))
                Dim obj = TryCast(handler.Unwrap(), RENVAREL)
                If obj IsNot Nothing Then
                    Dim lngNewTabNumber As Integer = 0
                    Dim strFindTabText As String = dataCenter

                    ' Tab text defaults to the data-centre name, or "My …" for the My view ("My
                    ' To-Do List" for Activities), and a non-empty override takes its place.
                    ' GetLastTabNumber then adds a number when positive, so "Contacts" with 2
                    ' gives "Contacts2".
                    If viewMode = RENVAREL.ViewMode.My Then
                        If dataCenter = "Activities" Then
                            strFindTabText = "My To-Do List"
                        Else
                            strFindTabText = "My " & dataCenter
                        End If
                    Else
                        strFindTabText = dataCenter
                    End If

                    If v_strOverrideTabText <> "" Then strFindTabText = v_strOverrideTabText

                    lngNewTabNumber = GetLastTabNumber(Program.MainForm.TabbedView, strFindTabText)

                    If lngNewTabNumber > 0 Then
                        strFindTabText = strFindTabText & lngNewTabNumber
                    End If

                    ' Text may be numbered or overridden, but Tag keeps the plain data-centre
                    ' name.
                    instance = New RENVARELForm(obj)
                    With instance
                        .AccessRights = access
                        .AutoFill = autoFill
                        .DataTable = dt
                        .NamedSearch = initialNamedSearch
                        .PanelMode = panelMode
                        .SearchMode = searchMode
                        .ViewMode = viewMode
                        .Text = strFindTabText
                        .Tag = dataCenter
                        .MdiParent = Program.MainForm
                        .Show()
                    End With
                    Call MainForm.AddToTabbedView(instance)


                End If
            Catch ex As Exception
                ' Activator.CreateInstance wraps constructor failures, so the inner exception, when
                ' present, is the one passed on.
                If ex.InnerException IsNot Nothing Then Throw ex.InnerException
                Throw
            End Try

        Finally
            ' Runs after the preview Return as well, so the status and cursor are reset there even
            ' though that path never changed them.
            MainForm.StatusBarMessage = "Ready"


            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' GetInstance supplies the form, and its Text and MDI parent are set again each time before it
    ''' is shown and brought to the front.
    ''' </summary>
    Private Sub LoadHomePage()
        Dim instance As HomePageForm

        Try
            Cursor.Current = Cursors.WaitCursor
            MainForm.StatusBarMessage = "Loading..."

            instance = HomePageForm.GetInstance

            With instance
                .Text = "Home Page"
                .MdiParent = Program.MainForm
                .Show()
                .Update()
                .BringToFront()
            End With

        Catch ex As Exception
            Throw ex
        Finally
            MainForm.StatusBarMessage = "Ready"
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Records the mail message indexed by the record's E-Mail field as an incoming-mail activity
    ''' for its ContactID. AssociateID is passed only for the contact-associates table, and 0
    ''' otherwise. Both paths require G_arrMailData to be set, including the MAPI path, which does
    ''' not read it.
    ''' </summary>
    Private Sub MailAddAsActivity(ByRef r_objSW As clsSW, ByVal v_lngTableNumber As Integer)
        Dim l_lngIndex As Integer
        Dim l_lngAssociateID As Integer

        l_lngAssociateID = 0
        If v_lngTableNumber = G_con_intTableContactAssociates Then
            l_lngAssociateID = r_objSW.Fields("AssociateID").Value
        End If

        If Not IsNothing(G_arrMailData) Then

            If Sys.Configuration.UseOutLook = "Y" Then
                l_lngIndex = CInt(r_objSW.Fields("E-Mail").Value)
                ' The index must be within the upper bound of both arrays; otherwise no activity
                ' is added and an error message is shown.
                If l_lngIndex <= UBound(G_arrMailData, 1) And l_lngIndex <= UBound(G_arrMailData2, 1) Then
                    LoadActivityRecord("ADD_EMAIL_IN", 0, Nothing, "", CDate(G_arrMailData(l_lngIndex, 3)), CInt(r_objSW.Fields("ContactID").Value), CStr(G_arrMailData(l_lngIndex, 4)), CStr(G_arrMailData2(l_lngIndex, 0)), v_lngTableNumber, l_lngAssociateID, "", "", "", 0, "", 0, 0, 0, "", "", "", 0, "", "", "", "", -9999, "", "", 0, "", "")
                Else
                    MsgBox("Unable to Retrieve E-Mail Message!", MsgBoxStyle.Exclamation, "Results E-Mail Error")
                End If
            Else
                ' Setting MsgIndex selects the message, so the date, subject and note text read
                ' next all belong to that message.
                MAPIHelper.MapiMess.MsgIndex = CInt(r_objSW.Fields("E-Mail").Value)
                LoadActivityRecord("ADD_EMAIL_IN", 0, Nothing, "", CDate(MAPIHelper.MapiMess.MsgDateReceived), CInt(r_objSW.Fields("ContactID").Value), MAPIHelper.MapiMess.MsgSubject, MAPIHelper.MapiMess.MsgNoteText, v_lngTableNumber, l_lngAssociateID, "", "", "", 0, "", 0, 0, 0, "", "", "", 0, "", "", "", "", -9999, "", "", 0, "", "")
            End If
            ' Activities is flagged as changed after either path, including an Outlook index that
            ' failed the bounds check.
            r_objSW.Fields("Activities").Changed = True
        Else
            MsgBox("Nothing to Add as an Activity!", MsgBoxStyle.Exclamation, "Mail Message")
        End If

    End Sub

End Module
