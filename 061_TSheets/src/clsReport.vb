' Loads a Crystal report file, points its tables at a database connection chosen from system
' settings, and merges a caller's record selection formula with one stored in the Results_Reports
' table. For some report name prefixes it also fills header and footer parameters, either from
' settings or from text files next to the report. ExportReport drives the flow: it builds the
' report path from DIR_REPORTS, calls LoadReport, then writes a PDF into a per-record folder under
' DIR_ATTACHMENTS and returns that path. LoadReport calls LoadHeaderFooter twice, header first and
' then footer. All three methods work on the single ReportDocument handed to the constructor.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports CommonSystem
Imports CommonDBLayer


''' <summary>
''' Wraps a ReportDocument supplied by the caller; nothing in this class creates or disposes that
''' document.
''' </summary>
Public Class clsReport

    ''' <summary>
    ''' Set once by the constructor and used by every method. Inside LoadHeaderFooter a ByRef
    ''' parameter with the same name hides this property, although LoadReport passes this same
    ''' document in.
    ''' </summary>
    Property crReportDocument As ReportDocument

    Public Sub New(ByVal crystalReportDocument As ReportDocument)
        Me.crReportDocument = crystalReportDocument
    End Sub

    ''' <summary>
    ''' Loads the named report, exports it as PDF and returns the file path. With DIR_ATTACHMENTS
    ''' "D:\Att", module "Invoice" and id 42, the folder is D:\Att\I42 and the result is
    ''' D:\Att\I42\Invoice_42.pdf. The module is upper-cased only to pick the folder prefix, so the
    ''' file name keeps the caller's casing.
    ''' </summary>
    Public Function ExportReport(ByRef sys As clsSystem, strReportModule As String, id As Integer, strReportName As String, reportFilter As String) As String

        ' A backslash is added only when DIR_REPORTS lacks a trailing one, so "C:\Rpt" and
        ' "C:\Rpt\" both give "C:\Rpt\OI100.rpt" for "OI100.rpt". LoadReport also uses this full
        ' path to find the _Header.TXT and _Footer.TXT files.
        Dim v_strReportFullPath As String = sys.Value("DIR_REPORTS") & IIf(Right(sys.Value("DIR_REPORTS"), 1) = "\", "", "\") & strReportName
        ' Must run before Export, because loading the file, applying the logons, the selection
        ' formula and the header and footer parameters all happen in LoadReport.
        LoadReport(sys, strReportName, v_strReportFullPath, reportFilter)

        'Once the report has been loaded you can do things such as send
        'to Printer, Export the report etc

        Dim CrExportOptions As New ExportOptions()
        ' The disk options are built on their own and are attached to CrExportOptions only after
        ' the target path is known.
        Dim CrDiskFileDestinationOptions As DiskFileDestinationOptions = ExportOptions.CreateDiskFileDestinationOptions()
        Dim attachmentsDirectory As String = String.Empty


        CrExportOptions.ExportFormatType = ExportFormatType.PortableDocFormat

        CrExportOptions.ExportDestinationType = ExportDestinationType.DiskFile


        ' The match ignores case, so "quote" and "Quote" both select the Q prefix. A module
        ' outside the three cases leaves attachmentsDirectory as String.Empty, and
        ' Directory.CreateDirectory then throws ArgumentException for an empty path.
        Select Case strReportModule.ToUpper()
            Case "QUOTE"
                attachmentsDirectory = System.IO.Path.Combine(sys.Value("DIR_ATTACHMENTS"), "Q" & id)
            Case "INVOICE"
                attachmentsDirectory = System.IO.Path.Combine(sys.Value("DIR_ATTACHMENTS"), "I" & id)
            Case "ACTIVITY"
                attachmentsDirectory = System.IO.Path.Combine(sys.Value("DIR_ATTACHMENTS"), "A" & id)
        End Select

        ' CreateDirectory also creates any missing parent folders, so DIR_ATTACHMENTS itself need
        ' not exist yet.
        If Not System.IO.Directory.Exists(attachmentsDirectory) Then
            System.IO.Directory.CreateDirectory(attachmentsDirectory)
        End If

        Dim diskPath As String = System.IO.Path.Combine(attachmentsDirectory, strReportModule & "_" & id & ".pdf")

        CrDiskFileDestinationOptions.DiskFileName = diskPath

        CrExportOptions.ExportDestinationOptions = CrDiskFileDestinationOptions

        ' Writes the PDF to diskPath. Any error raised by the engine propagates to the caller,
        ' because nothing here catches it.
        crReportDocument.Export(CrExportOptions)

        Return diskPath

    End Function

    ''' <summary>
    ''' Loads the report file, sets one connection on every table, and builds the record selection
    ''' formula. reportFilter becomes the starting formula. v_strReportName is used both for the
    ''' Results_Reports lookup and for the prefix test that decides whether header and footer
    ''' parameters are filled. v_strFileName is the full path of the report file.
    ''' </summary>
    Public Sub LoadReport(ByRef sys As clsSystem, v_strReportName As String, v_strFileName As String, reportFilter As String)

        ' This first instance is replaced inside the table loop by each table's own LogOnInfo.
        Dim crtableLogoninfo As New TableLogOnInfo()

        Dim crConnectinfo As New ConnectionInfo()

        ' The ReportDSN app setting, after passing through CC, is used when it has any length;
        ' otherwise the default is "Results". Only the final data-file branch below keeps this
        ' value, because the SQL Server branch overwrites it.
        Dim strServerName As String = IIf(CC(Configuration.ConfigurationManager.AppSettings.[Get]("ReportDSN")).Length > 0, CC(Configuration.ConfigurationManager.AppSettings.[Get]("ReportDSN")), "Results")

        ' OpenReportByTempCopy makes the engine work on a temporary copy of the report file rather
        ' than on the file at v_strFileName.
        crReportDocument.Load(v_strFileName, OpenReportMethod.OpenReportByTempCopy)

        ' The connection source is picked in order: first a non-empty SQLConnectionString result
        ' from xx_uncryptHigh, then a non-empty SQLServerName, and otherwise the data-file
        ' settings.
        If Len(Trim(xx_uncryptHigh(sys.Value("SQLConnectionString")))) > 0 Then 'SQL Connection String
        Else
            If Len(Trim(xx_uncrypt(sys.Value("SQLServerName")))) > 0 Then 'SQL Server From File
                ' When DBEncryptValues is "Y", each stored value goes through xx_uncrypt before
                ' use; otherwise the raw setting is used. The emptiness test above always goes
                ' through xx_uncrypt, whatever the flag. With flag "N" and server SRV01,
                ' ServerName becomes "Driver={SQL Server};Server=SRV01".
                strServerName = "Driver={SQL Server};Server=" & IIf(sys.Value("DBEncryptValues") = "Y", xx_uncrypt(sys.Value("SQLServerName")), sys.Value("SQLServerName"))
                crConnectinfo.ServerName = strServerName
                crConnectinfo.DatabaseName = IIf(sys.Value("DBEncryptValues") = "Y", xx_uncrypt(sys.Value("SQLServerDB")), sys.Value("SQLServerDB"))
                ' A user ID and password are set only when DBUserID is non-empty; otherwise those
                ' ConnectionInfo fields are left untouched.
                If Len(Trim(xx_uncrypt(sys.Value("DBUserID")))) > 0 Then 'SQL Server User Credentials
                    crConnectinfo.UserID = IIf(sys.Value("DBEncryptValues") = "Y", xx_uncrypt(sys.Value("DBUserID")), sys.Value("DBUserID"))
                    crConnectinfo.Password = IIf(sys.Value("DBEncryptValues") = "Y", xx_uncrypt(sys.Value("DBPassword")), sys.Value("DBPassword"))
                End If
            Else 'TPS Connection
                ' This branch uses the ReportDSN or "Results" server name, FileDir_DataMain as the
                ' database, the fixed user "Admin" and the DB_Pass_MainData password.
                crConnectinfo.ServerName = strServerName
                crConnectinfo.DatabaseName = sys.Value("FileDir_DataMain")
                crConnectinfo.UserID = "Admin"
                crConnectinfo.Password = sys.Value("DB_Pass_MainData")
            End If
        End If


        ' Database.Tables exists only after Load, so this loop has to follow the Load call.
        Dim crTables As Tables
        Dim crTable As Table
        crTables = crReportDocument.Database.Tables
        ' Each table's own LogOnInfo is fetched, its ConnectionInfo is replaced by the shared one,
        ' and the result is pushed back with ApplyLogOnInfo. Every table in the collection
        ' therefore ends up on the same connection.
        For Each crTable In crTables
            crtableLogoninfo = crTable.LogOnInfo
            crtableLogoninfo.ConnectionInfo = crConnectinfo
            crTable.ApplyLogOnInfo(crtableLogoninfo)
        Next crTable



        ' The caller's filter is set first, so the stored filter below is either used alone or
        ' ANDed onto it. When reportFilter is empty, the stored filter stands by itself.
        crReportDocument.RecordSelectionFormula = reportFilter

        'Get report filter parameter
        Dim strSQL As String = "Select ReportFilter From Results_Reports Where ReportName = '" & Replace(v_strReportName, "'", "''") & "'"
        ' Single quotes in the name are doubled so they stay inside the SQL literal; for example,
        ' A'B becomes 'A''B'.
        Dim reportAs As New Arrayset
        ' If the query fails or returns no row, the formula stays as the caller set it. AndAlso
        ' ensures IsEmptySet is called only after a successful open.
        If sys.objCommonDB.OpenArraySet(strSQL, reportAs) AndAlso Not reportAs.IsEmptySet() Then
            ' Only the ReportFilter field of the row the Arrayset presents is read; an empty or
            ' missing value leaves the formula unchanged.
            Dim strReportFilter As String = reportAs.DefField("ReportFilter").Value
            If (Not String.IsNullOrEmpty(strReportFilter)) Then
                If String.IsNullOrEmpty(crReportDocument.RecordSelectionFormula) Then
                    crReportDocument.RecordSelectionFormula = reportAs.DefField("ReportFilter").Value
                Else
                    ' The two filters are joined with AND, and each part is put in brackets. For
                    ' example, "{T.ID} = 42" and "{T.Flag} = 'Y'" give "({T.ID} = 42) AND
                    ' ({T.Flag} = 'Y')".
                    crReportDocument.RecordSelectionFormula = "(" & crReportDocument.RecordSelectionFormula & ") AND (" & reportAs.DefField("ReportFilter").Value & ")"
                End If
            End If
        End If


        ' Header and footer parameters are filled only for these name prefixes. Equals compares
        ' case-sensitively, so "oi100" does not qualify. A name shorter than the prefix is
        ' returned whole by Left and simply fails to match.
        If Left(v_strReportName, 5).Equals("OI100") OrElse
            Left(v_strReportName, 5).Equals("OI110") OrElse
            Left(v_strReportName, 5).Equals("OI200") OrElse
            Left(v_strReportName, 5).Equals("OI210") OrElse
            Left(v_strReportName, 5).Equals("OI500") OrElse
            Left(v_strReportName, 5).Equals("OI600") OrElse
            Left(v_strReportName, 5).Equals("OI700") OrElse
            Left(v_strReportName, 2).Equals("QR") OrElse
            Left(v_strReportName, 2).Equals("SO") OrElse
            Left(v_strReportName, 2).Equals("SR") OrElse
            Left(v_strReportName, 2).Equals("PU") Then

            'Load form Header and Footer into Report Section
            LoadHeaderFooter(crReportDocument, Left(v_strFileName, Len(v_strFileName) - 4) & "_Header.TXT", True, Left(v_strReportName, 2), sys)
            ' The file names come from dropping the last four characters of the report path,
            ' usually the extension, so "C:\Rpt\SO100.rpt" gives "C:\Rpt\SO100_Header.TXT" and
            ' "C:\Rpt\SO100_Footer.TXT". The first two characters of the name, such as "SO", are
            ' passed on as the module.
            LoadHeaderFooter(crReportDocument, Left(v_strFileName, Len(v_strFileName) - 4) & "_Footer.TXT", False, Left(v_strReportName, 2), sys)

        End If 'End of check for report category

    End Sub


    ''' <summary>
    ''' Fills a fixed set of up to 15 lines, either from CFG_ settings or from V_strLoadFile, and
    ''' then writes them into report parameters. Headers go to InvoiceHeaderLine01 through
    ''' InvoiceHeaderLine15, or only through 05 for module "SO". Footers go to InvoiceFooterLine01
    ''' and InvoiceFooterLine02. The report must define the parameters that are written.
    ''' </summary>
    Private Function LoadHeaderFooter(ByRef crReportDocument As CrystalDecisions.CrystalReports.Engine.ReportDocument, _
            ByVal V_strLoadFile As String, _
            ByVal V_blnHeaderFile As Boolean, _
            reportModule As String, ByRef sys As clsSystem) As Boolean

        ' Fifteen slots, indexes 0 to 14; slot n feeds parameter number n+1.
        Dim straHeaderFooter(14) As String
        Dim intCounter As Integer
        Dim strLineRead As String
        Dim lngReportSection As Integer
        Dim intFileNumber As Integer
        Dim fnHeader As System.IO.StreamReader

        Dim blnExitStatus As Boolean = True

        ''Clear Header And Footer Lines
        intCounter = 0
        ' Every slot starts as a single space, so any line that no source supplies is sent as " "
        ' instead of an empty value.
        Do While intCounter <= 14
            straHeaderFooter(intCounter) = " "
            intCounter = intCounter + 1
        Loop

        ' "Y" takes the lines from settings; any other value reads them from the text file
        ' instead.
        If sys.Value("CFG_UseFormHeaderInINIfile") = "Y" Then
            If V_blnHeaderFile = True Then
                ' Val of a missing or non-numeric setting is 0, which takes the Else branch with
                ' no blank lines.
                If Val(sys.Value("CFG_UseFormHeaderBlankLines")) > 0 Then
                    ' A value N from 1 to 15 puts spaces in the first N slots and moves
                    ' CFG_FormHeaderLine01 onward down into the remaining slots, so the last N
                    ' configured lines are dropped. For example, with 3, slots 0 to 2 are blank,
                    ' Line01 lands in InvoiceHeaderLine04, and Line13 to Line15 are unused. Values
                    ' above 15, or fractions such as 2.5, match no case and keep the all-space
                    ' prefill.
                    Select Case Val(sys.Value("CFG_UseFormHeaderBlankLines"))
                        Case 1
                            straHeaderFooter(0) = " "
                            straHeaderFooter(1) = sys.Value("CFG_FormHeaderLine01")
                            straHeaderFooter(2) = sys.Value("CFG_FormHeaderLine02")
                            straHeaderFooter(3) = sys.Value("CFG_FormHeaderLine03")
                            straHeaderFooter(4) = sys.Value("CFG_FormHeaderLine04")
                            straHeaderFooter(5) = sys.Value("CFG_FormHeaderLine05")
                            straHeaderFooter(6) = sys.Value("CFG_FormHeaderLine06")
                            straHeaderFooter(7) = sys.Value("CFG_FormHeaderLine07")
                            straHeaderFooter(8) = sys.Value("CFG_FormHeaderLine08")
                            straHeaderFooter(9) = sys.Value("CFG_FormHeaderLine09")
                            straHeaderFooter(10) = sys.Value("CFG_FormHeaderLine10")
                            straHeaderFooter(11) = sys.Value("CFG_FormHeaderLine11")
                            straHeaderFooter(12) = sys.Value("CFG_FormHeaderLine12")
                            straHeaderFooter(13) = sys.Value("CFG_FormHeaderLine13")
                            straHeaderFooter(14) = sys.Value("CFG_FormHeaderLine14")
                        Case 2
                            straHeaderFooter(0) = " "
                            straHeaderFooter(1) = " "
                            straHeaderFooter(2) = sys.Value("CFG_FormHeaderLine01")
                            straHeaderFooter(3) = sys.Value("CFG_FormHeaderLine02")
                            straHeaderFooter(4) = sys.Value("CFG_FormHeaderLine03")
                            straHeaderFooter(5) = sys.Value("CFG_FormHeaderLine04")
                            straHeaderFooter(6) = sys.Value("CFG_FormHeaderLine05")
                            straHeaderFooter(7) = sys.Value("CFG_FormHeaderLine06")
                            straHeaderFooter(8) = sys.Value("CFG_FormHeaderLine07")
                            straHeaderFooter(9) = sys.Value("CFG_FormHeaderLine08")
                            straHeaderFooter(10) = sys.Value("CFG_FormHeaderLine09")
                            straHeaderFooter(11) = sys.Value("CFG_FormHeaderLine10")
                            straHeaderFooter(12) = sys.Value("CFG_FormHeaderLine11")
                            straHeaderFooter(13) = sys.Value("CFG_FormHeaderLine12")
                            straHeaderFooter(14) = sys.Value("CFG_FormHeaderLine13")
                        Case 3
                            straHeaderFooter(0) = " "
                            straHeaderFooter(1) = " "
                            straHeaderFooter(2) = " "
                            straHeaderFooter(3) = sys.Value("CFG_FormHeaderLine01")
                            straHeaderFooter(4) = sys.Value("CFG_FormHeaderLine02")
                            straHeaderFooter(5) = sys.Value("CFG_FormHeaderLine03")
                            straHeaderFooter(6) = sys.Value("CFG_FormHeaderLine04")
                            straHeaderFooter(7) = sys.Value("CFG_FormHeaderLine05")
                            straHeaderFooter(8) = sys.Value("CFG_FormHeaderLine06")
                            straHeaderFooter(9) = sys.Value("CFG_FormHeaderLine07")
                            straHeaderFooter(10) = sys.Value("CFG_FormHeaderLine08")
                            straHeaderFooter(11) = sys.Value("CFG_FormHeaderLine09")
                            straHeaderFooter(12) = sys.Value("CFG_FormHeaderLine10")
                            straHeaderFooter(13) = sys.Value("CFG_FormHeaderLine11")
                            straHeaderFooter(14) = sys.Value("CFG_FormHeaderLine12")
                        Case 4
                            straHeaderFooter(0) = " "
                            straHeaderFooter(1) = " "
                            straHeaderFooter(2) = " "
                            straHeaderFooter(3) = " "
                            straHeaderFooter(4) = sys.Value("CFG_FormHeaderLine01")
                            straHeaderFooter(5) = sys.Value("CFG_FormHeaderLine02")
                            straHeaderFooter(6) = sys.Value("CFG_FormHeaderLine03")
                            straHeaderFooter(7) = sys.Value("CFG_FormHeaderLine04")
                            straHeaderFooter(8) = sys.Value("CFG_FormHeaderLine05")
                            straHeaderFooter(9) = sys.Value("CFG_FormHeaderLine06")
                            straHeaderFooter(10) = sys.Value("CFG_FormHeaderLine07")
                            straHeaderFooter(11) = sys.Value("CFG_FormHeaderLine08")
                            straHeaderFooter(12) = sys.Value("CFG_FormHeaderLine09")
                            straHeaderFooter(13) = sys.Value("CFG_FormHeaderLine10")
                            straHeaderFooter(14) = sys.Value("CFG_FormHeaderLine11")
                        Case 5
                            straHeaderFooter(0) = " "
                            straHeaderFooter(1) = " "
                            straHeaderFooter(2) = " "
                            straHeaderFooter(3) = " "
                            straHeaderFooter(4) = " "
                            straHeaderFooter(5) = sys.Value("CFG_FormHeaderLine01")
                            straHeaderFooter(6) = sys.Value("CFG_FormHeaderLine02")
                            straHeaderFooter(7) = sys.Value("CFG_FormHeaderLine03")
                            straHeaderFooter(8) = sys.Value("CFG_FormHeaderLine04")
                            straHeaderFooter(9) = sys.Value("CFG_FormHeaderLine05")
                            straHeaderFooter(10) = sys.Value("CFG_FormHeaderLine06")
                            straHeaderFooter(11) = sys.Value("CFG_FormHeaderLine07")
                            straHeaderFooter(12) = sys.Value("CFG_FormHeaderLine08")
                            straHeaderFooter(13) = sys.Value("CFG_FormHeaderLine09")
                            straHeaderFooter(14) = sys.Value("CFG_FormHeaderLine10")
                        Case 6
                            straHeaderFooter(0) = " "
                            straHeaderFooter(1) = " "
                            straHeaderFooter(2) = " "
                            straHeaderFooter(3) = " "
                            straHeaderFooter(4) = " "
                            straHeaderFooter(5) = " "
                            straHeaderFooter(6) = sys.Value("CFG_FormHeaderLine01")
                            straHeaderFooter(7) = sys.Value("CFG_FormHeaderLine02")
                            straHeaderFooter(8) = sys.Value("CFG_FormHeaderLine03")
                            straHeaderFooter(9) = sys.Value("CFG_FormHeaderLine04")
                            straHeaderFooter(10) = sys.Value("CFG_FormHeaderLine05")
                            straHeaderFooter(11) = sys.Value("CFG_FormHeaderLine06")
                            straHeaderFooter(12) = sys.Value("CFG_FormHeaderLine07")
                            straHeaderFooter(13) = sys.Value("CFG_FormHeaderLine08")
                            straHeaderFooter(14) = sys.Value("CFG_FormHeaderLine09")
                        Case 7
                            straHeaderFooter(0) = " "
                            straHeaderFooter(1) = " "
                            straHeaderFooter(2) = " "
                            straHeaderFooter(3) = " "
                            straHeaderFooter(4) = " "
                            straHeaderFooter(5) = " "
                            straHeaderFooter(6) = " "
                            straHeaderFooter(7) = sys.Value("CFG_FormHeaderLine01")
                            straHeaderFooter(8) = sys.Value("CFG_FormHeaderLine02")
                            straHeaderFooter(9) = sys.Value("CFG_FormHeaderLine03")
                            straHeaderFooter(10) = sys.Value("CFG_FormHeaderLine04")
                            straHeaderFooter(11) = sys.Value("CFG_FormHeaderLine05")
                            straHeaderFooter(12) = sys.Value("CFG_FormHeaderLine06")
                            straHeaderFooter(13) = sys.Value("CFG_FormHeaderLine07")
                            straHeaderFooter(14) = sys.Value("CFG_FormHeaderLine08")
                        Case 8
                            straHeaderFooter(0) = " "
                            straHeaderFooter(1) = " "
                            straHeaderFooter(2) = " "
                            straHeaderFooter(3) = " "
                            straHeaderFooter(4) = " "
                            straHeaderFooter(5) = " "
                            straHeaderFooter(6) = " "
                            straHeaderFooter(7) = " "
                            straHeaderFooter(8) = sys.Value("CFG_FormHeaderLine01")
                            straHeaderFooter(9) = sys.Value("CFG_FormHeaderLine02")
                            straHeaderFooter(10) = sys.Value("CFG_FormHeaderLine03")
                            straHeaderFooter(11) = sys.Value("CFG_FormHeaderLine04")
                            straHeaderFooter(12) = sys.Value("CFG_FormHeaderLine05")
                            straHeaderFooter(13) = sys.Value("CFG_FormHeaderLine06")
                            straHeaderFooter(14) = sys.Value("CFG_FormHeaderLine07")
                        Case 9
                            straHeaderFooter(0) = " "
                            straHeaderFooter(1) = " "
                            straHeaderFooter(2) = " "
                            straHeaderFooter(3) = " "
                            straHeaderFooter(4) = " "
                            straHeaderFooter(5) = " "
                            straHeaderFooter(6) = " "
                            straHeaderFooter(7) = "  "
                            straHeaderFooter(8) = "  "
                            straHeaderFooter(9) = sys.Value("CFG_FormHeaderLine01")
                            straHeaderFooter(10) = sys.Value("CFG_FormHeaderLine02")
                            straHeaderFooter(11) = sys.Value("CFG_FormHeaderLine03")
                            straHeaderFooter(12) = sys.Value("CFG_FormHeaderLine04")
                            straHeaderFooter(13) = sys.Value("CFG_FormHeaderLine05")
                            straHeaderFooter(14) = sys.Value("CFG_FormHeaderLine06")
                        Case 10
                            straHeaderFooter(0) = " "
                            straHeaderFooter(1) = " "
                            straHeaderFooter(2) = " "
                            straHeaderFooter(3) = " "
                            straHeaderFooter(4) = " "
                            straHeaderFooter(5) = " "
                            straHeaderFooter(6) = " "
                            straHeaderFooter(7) = "  "
                            straHeaderFooter(8) = "  "
                            straHeaderFooter(9) = "  "
                            straHeaderFooter(10) = sys.Value("CFG_FormHeaderLine01")
                            straHeaderFooter(11) = sys.Value("CFG_FormHeaderLine02")
                            straHeaderFooter(12) = sys.Value("CFG_FormHeaderLine03")
                            straHeaderFooter(13) = sys.Value("CFG_FormHeaderLine04")
                            straHeaderFooter(14) = sys.Value("CFG_FormHeaderLine05")
                        Case 11
                            straHeaderFooter(0) = " "
                            straHeaderFooter(1) = " "
                            straHeaderFooter(2) = " "
                            straHeaderFooter(3) = " "
                            straHeaderFooter(4) = " "
                            straHeaderFooter(5) = " "
                            straHeaderFooter(6) = " "
                            straHeaderFooter(7) = "  "
                            straHeaderFooter(8) = "  "
                            straHeaderFooter(9) = "  "
                            straHeaderFooter(10) = " "
                            straHeaderFooter(11) = sys.Value("CFG_FormHeaderLine01")
                            straHeaderFooter(12) = sys.Value("CFG_FormHeaderLine02")
                            straHeaderFooter(13) = sys.Value("CFG_FormHeaderLine03")
                            straHeaderFooter(14) = sys.Value("CFG_FormHeaderLine04")
                        Case 12
                            straHeaderFooter(0) = " "
                            straHeaderFooter(1) = " "
                            straHeaderFooter(2) = " "
                            straHeaderFooter(3) = " "
                            straHeaderFooter(4) = " "
                            straHeaderFooter(5) = " "
                            straHeaderFooter(6) = " "
                            straHeaderFooter(7) = "  "
                            straHeaderFooter(8) = "  "
                            straHeaderFooter(9) = "  "
                            straHeaderFooter(10) = " "
                            straHeaderFooter(11) = "  "
                            straHeaderFooter(12) = sys.Value("CFG_FormHeaderLine01")
                            straHeaderFooter(13) = sys.Value("CFG_FormHeaderLine02")
                            straHeaderFooter(14) = sys.Value("CFG_FormHeaderLine03")
                        Case 13
                            straHeaderFooter(0) = " "
                            straHeaderFooter(1) = " "
                            straHeaderFooter(2) = " "
                            straHeaderFooter(3) = " "
                            straHeaderFooter(4) = " "
                            straHeaderFooter(5) = " "
                            straHeaderFooter(6) = " "
                            straHeaderFooter(7) = "  "
                            straHeaderFooter(8) = "  "
                            straHeaderFooter(9) = "  "
                            straHeaderFooter(10) = " "
                            straHeaderFooter(11) = "  "
                            straHeaderFooter(12) = "  "
                            straHeaderFooter(13) = sys.Value("CFG_FormHeaderLine01")
                            straHeaderFooter(14) = sys.Value("CFG_FormHeaderLine02")
                        Case 14
                            straHeaderFooter(0) = " "
                            straHeaderFooter(1) = " "
                            straHeaderFooter(2) = " "
                            straHeaderFooter(3) = " "
                            straHeaderFooter(4) = " "
                            straHeaderFooter(5) = " "
                            straHeaderFooter(6) = " "
                            straHeaderFooter(7) = "  "
                            straHeaderFooter(8) = "  "
                            straHeaderFooter(9) = "  "
                            straHeaderFooter(10) = " "
                            straHeaderFooter(11) = "  "
                            straHeaderFooter(12) = "  "
                            straHeaderFooter(13) = "   "
                            straHeaderFooter(14) = sys.Value("CFG_FormHeaderLine01")
                        ' At 15, every slot is whitespace, so no configured header line reaches
                        ' the report.
                        Case 15
                            straHeaderFooter(0) = " "
                            straHeaderFooter(1) = " "
                            straHeaderFooter(2) = " "
                            straHeaderFooter(3) = " "
                            straHeaderFooter(4) = " "
                            straHeaderFooter(5) = " "
                            straHeaderFooter(6) = " "
                            straHeaderFooter(7) = "  "
                            straHeaderFooter(8) = "  "
                            straHeaderFooter(9) = "  "
                            straHeaderFooter(10) = " "
                            straHeaderFooter(11) = "  "
                            straHeaderFooter(12) = "  "
                            straHeaderFooter(13) = "   "
                            straHeaderFooter(14) = "    "
                    End Select
                Else
                    ' With no leading blank lines, Line01 to Line15 map one-to-one onto slots 0 to
                    ' 14.
                    straHeaderFooter(0) = sys.Value("CFG_FormHeaderLine01")
                    straHeaderFooter(1) = sys.Value("CFG_FormHeaderLine02")
                    straHeaderFooter(2) = sys.Value("CFG_FormHeaderLine03")
                    straHeaderFooter(3) = sys.Value("CFG_FormHeaderLine04")
                    straHeaderFooter(4) = sys.Value("CFG_FormHeaderLine05")
                    straHeaderFooter(5) = sys.Value("CFG_FormHeaderLine06")
                    straHeaderFooter(6) = sys.Value("CFG_FormHeaderLine07")
                    straHeaderFooter(7) = sys.Value("CFG_FormHeaderLine08")
                    straHeaderFooter(8) = sys.Value("CFG_FormHeaderLine09")
                    straHeaderFooter(9) = sys.Value("CFG_FormHeaderLine10")
                    straHeaderFooter(10) = sys.Value("CFG_FormHeaderLine11")
                    straHeaderFooter(11) = sys.Value("CFG_FormHeaderLine12")
                    straHeaderFooter(12) = sys.Value("CFG_FormHeaderLine13")
                    straHeaderFooter(13) = sys.Value("CFG_FormHeaderLine14")
                    straHeaderFooter(14) = sys.Value("CFG_FormHeaderLine15")
                End If
            Else
                ' A footer from settings uses only Line01 and Line02, because only two footer
                ' parameters are written below.
                straHeaderFooter(0) = sys.Value("CFG_FormFooterLine01")
                straHeaderFooter(1) = sys.Value("CFG_FormFooterLine02")
            End If
        Else
            ' Counts accepted lines from 1; the slot used is this count minus 1.
            lngReportSection = 1
            ' If the file is not found, Dir returns an empty string, the array keeps its spaces,
            ' and the parameters are still written as " ".
            If Len(Dir(Trim(V_strLoadFile))) > 0 Then
                intFileNumber = FreeFile()
                fnHeader = System.IO.File.OpenText(V_strLoadFile)
                strLineRead = fnHeader.ReadLine
                ' Reads until ReadLine returns Nothing at the end of the file, or until an Exit Do
                ' below stops the loop once the slot limit is passed.
                Do While IsNothing(strLineRead) = False

                    ' A line starting with an apostrophe is treated as a remark; it is skipped and
                    ' does not use up a slot.
                    If Left(strLineRead, 1) <> "'" Then
                        If V_blnHeaderFile = True Then
                            ' A header accepts at most 15 lines, and the 16th non-remark line ends
                            ' the read. A line whose trimmed length is 0 or 1 is stored as " ", so
                            ' "", "   " and "X" all become a blank slot.
                            If lngReportSection <= 15 Then
                                straHeaderFooter(lngReportSection - 1) = IIf(Len(Trim(strLineRead)) <= 1, " ", strLineRead)
                            Else
                                Exit Do
                            End If
                        Else
                            ' A footer accepts at most two non-remark lines, and reading stops at
                            ' the third.
                            If lngReportSection <= 2 Then
                                straHeaderFooter(lngReportSection - 1) = IIf(Len(Trim(strLineRead)) <= 1, " ", strLineRead)
                            Else
                                Exit Do
                            End If
                        End If
                        lngReportSection = lngReportSection + 1
                    End If
                    strLineRead = fnHeader.ReadLine
                Loop
                fnHeader.Close()
            End If
        End If

        ' Format(n, "00") gives two-digit names, so slot 0 becomes "InvoiceHeaderLine01". For "SO"
        ' only slots 0 to 4 are sent, and the other ten are ignored.
        If V_blnHeaderFile = True Then
            If reportModule.Equals("SO") Then
                intCounter = 0
                Do While intCounter <= 4  'Receiving Order can only handle 5 lines
                    crReportDocument.SetParameterValue("InvoiceHeaderLine" & Format(intCounter + 1, "00"), straHeaderFooter(intCounter))
                    intCounter = intCounter + 1
                Loop
            Else
                intCounter = 0
                Do While intCounter <= 14
                    crReportDocument.SetParameterValue("InvoiceHeaderLine" & Format(intCounter + 1, "00"), straHeaderFooter(intCounter))
                    intCounter = intCounter + 1
                Loop
            End If
        Else
            ' Footers always send exactly two parameters, InvoiceFooterLine01 and
            ' InvoiceFooterLine02, from slots 0 and 1.
            intCounter = 0
            Do While intCounter <= 1
                crReportDocument.SetParameterValue("InvoiceFooterLine" & Format(intCounter + 1, "00"), straHeaderFooter(intCounter))
                intCounter = intCounter + 1
            Loop
        End If

        ' LoadReport does not read this result; both of its calls discard it.
        Return blnExitStatus

    End Function


End Class
