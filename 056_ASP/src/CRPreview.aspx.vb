' Shows a Crystal Reports file, chosen by the "ReportName" request value, in the page's report
' viewer, but only after the session check in Page_Load succeeds. Page_Load builds the file path
' under the configured reports directory, uses IsInsideFolder to confirm the path stays inside
' that directory, checks that the file exists, and passes it to LoadReport; otherwise it hides the
' viewer and shows an error. LoadReport opens the ReportDocument and points every table at
' connection details from configuration. It then joins the session selection formula with a
' per-report filter from Results_Reports and, for certain name prefixes, fills header and footer
' parameters through LoadHeaderFooter. The crReportDocument field links LoadReport to Page_Unload,
' which closes and disposes it, and Page_Error logs unhandled errors and redirects.
Imports CommonSystem
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.IO

Partial Public Class CRPreview
    Inherits XForm

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private designerPlaceholderDeclaration As System.Object

    ''' <summary>
    ''' Only calls the designer's InitializeComponent, which has an empty body, so no controls are
    ''' set up here.
    ''' </summary>
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region


    ''' <summary>
    ''' Filled by ResultsCommon.SetSys in Page_Load. LoadReport and LoadHeaderFooter read all
    ''' configuration through Sys.Value, so they rely on Page_Load having set it first.
    ''' </summary>
    Dim Sys As clsSystem
    ''' <summary>
    ''' Stays Nothing unless LoadReport runs. Page_Unload checks for Nothing before it closes and
    ''' disposes the document.
    ''' </summary>
    Dim crReportDocument As ReportDocument

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' When SetSys reports failure, the request is sent to Results.aspx with activity=security,
        ' and no report path is ever built.
        If ResultsCommon.SetSys(Me, Sys) = False Then
            XRedirect("Results.aspx?activity=security", True)
        Else
            ' Licensing values and the banner markup are set on Sys before any report work, so
            ' they are in place even when the report name turns out to be invalid.
            ResultsCommon.SetLicensingValues(Sys)
            Sys.BannerHTML = ResultsCommon.BannerString(Sys, Sys.BannerHeight, True)

            Dim strReportName As String
            Dim strFileName As String

            ' The name comes straight from the request and may hold folder parts or relative
            ' segments; the containment check below handles them.
            strReportName = UtilityWeb.GetCgiValue(Sys, "ReportName")

            ' Adds a trailing backslash only when the configured directory lacks one, so
            ' "C:\Reports" and "C:\Reports\" both become "C:\Reports\" and joining the name never
            ' doubles or drops the separator.
            Dim strReportsDir As String = Sys.Value("DIR_REPORTS") & IIf(Right(Sys.Value("DIR_REPORTS"), 1) = "\", "", "\")

            ' Plain joining, so a requested name of "..\x.rpt" gives "C:\Reports\..\x.rpt", which
            ' resolves outside the folder; this is why IsInsideFolder runs before the file is
            ' opened.
            strFileName = strReportsDir & strReportName

            ' Exists is False both for a missing file and for a path that names a directory, so
            ' either case goes to the error branch.
            Dim objFileInfo = New FileInfo(strFileName)

            ' AndAlso tests containment first, so existence is only checked for paths that resolve
            ' inside the reports directory.
            If IsInsideFolder(strReportsDir, strFileName) AndAlso objFileInfo.Exists Then
                LoadReport(strReportName, strFileName)
            Else
                CrystalReportViewer1.Visible = False
                lblErrors.Visible = True
                ' The message shows the requested name, HTML-encoded for the page, not the built
                ' path. A rejected out-of-folder name and a missing file produce the same text.
                lblErrors.Text = "Report " & Server.HtmlEncode(UtilityWeb.GetCgiValue(Sys, "ReportName")) & " does not exist!"
            End If
        End If

    End Sub
    ''' <summary>
    ''' Returns True when v_strFileName, once fully resolved, lies under v_strFolder.
    ''' Path.GetFullPath collapses "." and ".." segments before comparing. For example, folder
    ''' "C:\Reports\" with file "C:\Reports\..\web.config" resolves to "C:\web.config", which does
    ''' not start with "C:\Reports\", so the result is False.
    ''' </summary>
    Private Function IsInsideFolder(ByVal v_strFolder As String, ByVal v_strFileName As String) As Boolean
        Dim strFolder As String = Path.GetFullPath(v_strFolder)
        ' The trailing separator stops a sibling folder with a longer name from matching. Without
        ' it, "C:\Reports" would match "C:\ReportsOld\a.rpt".
        If Not strFolder.EndsWith(Path.DirectorySeparatorChar.ToString()) Then
            strFolder = strFolder & Path.DirectorySeparatorChar
        End If
        ' The prefix test ignores case, so "c:\reports\A.rpt" still counts as inside
        ' "C:\Reports\".
        Return Path.GetFullPath(v_strFileName).StartsWith(strFolder, StringComparison.OrdinalIgnoreCase)
    End Function
    ''' <summary>
    ''' v_strReportName is the name as requested; it drives the database filter lookup and the
    ''' prefix tests. v_strFileName is the full path used to load the file and to find its
    ''' _Header/_Footer text files. The steps run in order: load, set logons, set filters, set
    ''' parameters, and only then assign the viewer's source.
    ''' </summary>
    Private Sub LoadReport(v_strReportName As String, v_strFileName As String)

        Dim myTableLogOnInfo As New TableLogOnInfo
        Dim myConnectionInfo As New ConnectionInfo()

        crReportDocument = New ReportDocument

        ' The ReportDSN app setting, passed through CC, becomes the server name; when it comes
        ' back empty, "Results" is used. IIf evaluates both arguments, so CC runs on the setting
        ' even when the default is chosen.
        Dim strSQLServerName As String = IIf(CC(System.Configuration.ConfigurationManager.AppSettings.Get("ReportDSN")).Length > 0, CC(System.Configuration.ConfigurationManager.AppSettings.Get("ReportDSN")), "Results")

        ' The file must be loaded before Database.Tables or RecordSelectionFormula are used below.
        crReportDocument.Load(v_strFileName)

        ' Three cases, chosen by configuration. When SQLConnectionString, after xx_uncryptHigh and
        ' Trim, is non-blank, no fields of myConnectionInfo are set. Otherwise, when SQLServerName
        ' after xx_uncrypt is non-blank, the SQL Server settings are used. When both are blank,
        ' the last branch uses the FileDir_DataMain path with the fixed user "Admin".
        If Len(Trim(xx_uncryptHigh(Sys.Value("SQLConnectionString")))) > 0 Then
        ElseIf Len(Trim(xx_uncrypt(Sys.Value("SQLServerName")))) > 0 Then
            myConnectionInfo.ServerName = strSQLServerName
            ' When DBEncryptValues is "Y", the stored database, user and password values go
            ' through xx_uncrypt before use; any other value uses them as stored.
            myConnectionInfo.DatabaseName = IIf(Sys.Value("DBEncryptValues") = "Y", xx_uncrypt(Sys.Value("SQLServerDB")), Sys.Value("SQLServerDB"))
            ' User ID and password are set only when the DBUserID value is non-blank after
            ' xx_uncrypt; otherwise both stay unassigned on the connection info.
            If Len(Trim(xx_uncrypt(Sys.Value("DBUserID")))) > 0 Then
                myConnectionInfo.UserID = IIf(Sys.Value("DBEncryptValues") = "Y", xx_uncrypt(Sys.Value("DBUserID")), Sys.Value("DBUserID"))
                myConnectionInfo.Password = IIf(Sys.Value("DBEncryptValues") = "Y", xx_uncrypt(Sys.Value("DBPassword")), Sys.Value("DBPassword"))
            End If
        Else
            ' In this branch, DatabaseName holds the FileDir_DataMain value rather than a database
            ' name, and the password comes from DB_Pass_MainData.
            myConnectionInfo.ServerName = strSQLServerName
            myConnectionInfo.DatabaseName = Sys.Value("FileDir_DataMain")
            myConnectionInfo.UserID = "Admin"
            myConnectionInfo.Password = Sys.Value("DB_Pass_MainData")
        End If

        ' The same ConnectionInfo object is given to every table in the report's Database.Tables
        ' collection.
        Dim myTables As CrystalDecisions.CrystalReports.Engine.Tables = crReportDocument.Database.Tables
        For Each myTable As CrystalDecisions.CrystalReports.Engine.Table In myTables
            ' Each table's existing LogOnInfo is kept, only its ConnectionInfo is replaced, and
            ' the change is pushed back through ApplyLogOnInfo.
            myTableLogOnInfo = myTable.LogOnInfo
            myTableLogOnInfo.ConnectionInfo = myConnectionInfo
            myTable.ApplyLogOnInfo(myTableLogOnInfo)
        Next

        'General record filter
        crReportDocument.RecordSelectionFormula = Me.Session("SelectionCriteria")

        ' The session SelectionCriteria set just above is the base formula. Single quotes in the
        ' name are doubled, so a name like "O'Brien.rpt" stays inside the SQL literal as
        ' 'O''Brien.rpt'.
        Dim strSQL = "Select ReportFilter From Results_Reports Where ReportName = '" & Replace(v_strReportName, "'", "''") & "'"
        Dim rsReports As New CommonDBLayer.Arrayset

        ' If the query fails or returns no rows, the selection formula stays as the session value
        ' alone.
        If Sys.objCommonDB.OpenArraySet(strSQL, rsReports) Then
            If rsReports.IsEmptySet = False Then
                ' An empty or null ReportFilter leaves the formula unchanged.
                Dim strReportFilter As String = rsReports.DefField("ReportFilter").Value
                If String.IsNullOrEmpty(strReportFilter) = False Then
                    ' With no session formula, the report filter is used alone; this avoids
                    ' producing "() AND (...)".
                    If String.IsNullOrEmpty(crReportDocument.RecordSelectionFormula) Then
                        crReportDocument.RecordSelectionFormula = rsReports.DefField("ReportFilter").Value
                    Else
                        ' Each part is wrapped in parentheses so an OR inside either one cannot
                        ' change the grouping. For example, "{A.X} = 1 OR {A.X} = 2" with filter
                        ' "{A.Y} > 0" becomes "({A.X} = 1 OR {A.X} = 2) AND ({A.Y} > 0)".
                        crReportDocument.RecordSelectionFormula = "(" & crReportDocument.RecordSelectionFormula & ") AND (" & rsReports.DefField("ReportFilter").Value & ")"
                    End If
                End If
            End If
        End If

        '----------------------------------------------------------------------------
        ' Load form footers
        '----------------------------------------------------------------------------
        If Left(v_strReportName, 5).Equals("OI100") _
        OrElse Left(v_strReportName, 5).Equals("OI110") _
        OrElse Left(v_strReportName, 5).Equals("OI200") _
        OrElse Left(v_strReportName, 5).Equals("OI210") _
        OrElse Left(v_strReportName, 5).Equals("OI500") _
        OrElse Left(v_strReportName, 5).Equals("OI600") _
        OrElse Left(v_strReportName, 5).Equals("OI700") _
        OrElse Left(v_strReportName, 2).Equals("QR") _
        OrElse Left(v_strReportName, 2).Equals("SO") _
        OrElse Left(v_strReportName, 2).Equals("SR") _
        OrElse Left(v_strReportName, 2).Equals("PU") Then

            ' The prefix tests above use String.Equals, which is case-sensitive, so "so100.rpt"
            ' would not match "SO". The last four characters, the extension with its dot, are cut
            ' from the path, so "C:\Reports\SO100.rpt" gives "C:\Reports\SO100_Header.TXT". The
            ' first two characters of the name ("OI", "QR", "SO", "SR" or "PU") are passed as the
            ' module.
            LoadHeaderFooter(crReportDocument, Left(v_strFileName, Len(v_strFileName) - 4) & "_Header.TXT", True, Left(v_strReportName, 2))

            ' The footer uses the same base path with "_Footer.TXT" and False for the header flag.
            ' The Boolean results of both calls are not used here.
            LoadHeaderFooter(crReportDocument, Left(v_strFileName, Len(v_strFileName) - 4) & "_Footer.TXT", False, Left(v_strReportName, 2))

        End If

        ' The source is assigned last, so the viewer gets the document with its logons, selection
        ' formula and header/footer parameters already set.
        CrystalReportViewer1.ReportSource = crReportDocument


    End Sub

    ''' <summary>
    ''' Builds up to 15 header lines or 2 footer lines into a 15-slot array and writes them into
    ''' report parameters named InvoiceHeaderLineNN or InvoiceFooterLineNN. The lines come from Sys
    ''' configuration when CFG_UseFormHeaderInINIfile is "Y", and otherwise from the text file
    ''' V_strLoadFile. The return value is True on every path.
    ''' </summary>
    Public Function LoadHeaderFooter(ByRef crReportDocument As ReportDocument, ByVal V_strLoadFile As String, ByVal V_blnHeaderFile As Boolean, ByVal reportModule As String) As Boolean

        ' Upper bound 14 gives slots 0 to 14, one for each of the 15 header parameters.
        Dim strFormHeaderFooter(14) As String
        Dim objHeaderFooter As StreamReader
        Dim I, J As Integer
        Dim strLine As String
        Dim blnReturn As Boolean

        blnReturn = True

        ' Every slot starts as a single space, so any slot not filled below still passes a space
        ' rather than Nothing to SetParameterValue.
        For J = 0 To 14
            strFormHeaderFooter(J) = " "
        Next J

        ' A value of "Y" takes the lines from configuration keys; any other value reads the text
        ' file instead.
        If Sys.Value("CFG_UseFormHeaderInINIfile") = "Y" Then
            If V_blnHeaderFile Then
                If Val(Sys.Value("CFG_UseFormHeaderBlankLines")) > 0 Then
                    Select Case Val(Sys.Value("CFG_UseFormHeaderBlankLines"))
                        Case 1
                            strFormHeaderFooter(0) = " "
                            strFormHeaderFooter(1) = Sys.Value("CFG_FormHeaderLine01")
                            strFormHeaderFooter(2) = Sys.Value("CFG_FormHeaderLine02")
                            strFormHeaderFooter(3) = Sys.Value("CFG_FormHeaderLine03")
                            strFormHeaderFooter(4) = Sys.Value("CFG_FormHeaderLine04")
                            strFormHeaderFooter(5) = Sys.Value("CFG_FormHeaderLine05")
                            strFormHeaderFooter(6) = Sys.Value("CFG_FormHeaderLine06")
                            strFormHeaderFooter(7) = Sys.Value("CFG_FormHeaderLine07")
                            strFormHeaderFooter(8) = Sys.Value("CFG_FormHeaderLine08")
                            strFormHeaderFooter(9) = Sys.Value("CFG_FormHeaderLine09")
                            strFormHeaderFooter(10) = Sys.Value("CFG_FormHeaderLine10")
                            strFormHeaderFooter(11) = Sys.Value("CFG_FormHeaderLine11")
                            strFormHeaderFooter(12) = Sys.Value("CFG_FormHeaderLine12")
                            strFormHeaderFooter(13) = Sys.Value("CFG_FormHeaderLine13")
                            strFormHeaderFooter(14) = Sys.Value("CFG_FormHeaderLine14")
                        Case 2
                            strFormHeaderFooter(0) = " "
                            strFormHeaderFooter(1) = " "
                            strFormHeaderFooter(2) = Sys.Value("CFG_FormHeaderLine01")
                            strFormHeaderFooter(3) = Sys.Value("CFG_FormHeaderLine02")
                            strFormHeaderFooter(4) = Sys.Value("CFG_FormHeaderLine03")
                            strFormHeaderFooter(5) = Sys.Value("CFG_FormHeaderLine04")
                            strFormHeaderFooter(6) = Sys.Value("CFG_FormHeaderLine05")
                            strFormHeaderFooter(7) = Sys.Value("CFG_FormHeaderLine06")
                            strFormHeaderFooter(8) = Sys.Value("CFG_FormHeaderLine07")
                            strFormHeaderFooter(9) = Sys.Value("CFG_FormHeaderLine08")
                            strFormHeaderFooter(10) = Sys.Value("CFG_FormHeaderLine09")
                            strFormHeaderFooter(11) = Sys.Value("CFG_FormHeaderLine10")
                            strFormHeaderFooter(12) = Sys.Value("CFG_FormHeaderLine11")
                            strFormHeaderFooter(13) = Sys.Value("CFG_FormHeaderLine12")
                            strFormHeaderFooter(14) = Sys.Value("CFG_FormHeaderLine13")
                        Case 3
                            strFormHeaderFooter(0) = " "
                            strFormHeaderFooter(1) = " "
                            strFormHeaderFooter(2) = " "
                            strFormHeaderFooter(3) = Sys.Value("CFG_FormHeaderLine01")
                            strFormHeaderFooter(4) = Sys.Value("CFG_FormHeaderLine02")
                            strFormHeaderFooter(5) = Sys.Value("CFG_FormHeaderLine03")
                            strFormHeaderFooter(6) = Sys.Value("CFG_FormHeaderLine04")
                            strFormHeaderFooter(7) = Sys.Value("CFG_FormHeaderLine05")
                            strFormHeaderFooter(8) = Sys.Value("CFG_FormHeaderLine06")
                            strFormHeaderFooter(9) = Sys.Value("CFG_FormHeaderLine07")
                            strFormHeaderFooter(10) = Sys.Value("CFG_FormHeaderLine08")
                            strFormHeaderFooter(11) = Sys.Value("CFG_FormHeaderLine09")
                            strFormHeaderFooter(12) = Sys.Value("CFG_FormHeaderLine10")
                            strFormHeaderFooter(13) = Sys.Value("CFG_FormHeaderLine11")
                            strFormHeaderFooter(14) = Sys.Value("CFG_FormHeaderLine12")
                        Case 4
                            strFormHeaderFooter(0) = " "
                            strFormHeaderFooter(1) = " "
                            strFormHeaderFooter(2) = " "
                            strFormHeaderFooter(3) = " "
                            strFormHeaderFooter(4) = Sys.Value("CFG_FormHeaderLine01")
                            strFormHeaderFooter(5) = Sys.Value("CFG_FormHeaderLine02")
                            strFormHeaderFooter(6) = Sys.Value("CFG_FormHeaderLine03")
                            strFormHeaderFooter(7) = Sys.Value("CFG_FormHeaderLine04")
                            strFormHeaderFooter(8) = Sys.Value("CFG_FormHeaderLine05")
                            strFormHeaderFooter(9) = Sys.Value("CFG_FormHeaderLine06")
                            strFormHeaderFooter(10) = Sys.Value("CFG_FormHeaderLine07")
                            strFormHeaderFooter(11) = Sys.Value("CFG_FormHeaderLine08")
                            strFormHeaderFooter(12) = Sys.Value("CFG_FormHeaderLine09")
                            strFormHeaderFooter(13) = Sys.Value("CFG_FormHeaderLine10")
                            strFormHeaderFooter(14) = Sys.Value("CFG_FormHeaderLine11")

                        Case 5
                            strFormHeaderFooter(0) = " "
                            strFormHeaderFooter(1) = " "
                            strFormHeaderFooter(2) = " "
                            strFormHeaderFooter(3) = " "
                            strFormHeaderFooter(4) = " "
                            strFormHeaderFooter(5) = Sys.Value("CFG_FormHeaderLine01")
                            strFormHeaderFooter(6) = Sys.Value("CFG_FormHeaderLine02")
                            strFormHeaderFooter(7) = Sys.Value("CFG_FormHeaderLine03")
                            strFormHeaderFooter(8) = Sys.Value("CFG_FormHeaderLine04")
                            strFormHeaderFooter(9) = Sys.Value("CFG_FormHeaderLine05")
                            strFormHeaderFooter(10) = Sys.Value("CFG_FormHeaderLine06")
                            strFormHeaderFooter(11) = Sys.Value("CFG_FormHeaderLine07")
                            strFormHeaderFooter(12) = Sys.Value("CFG_FormHeaderLine08")
                            strFormHeaderFooter(13) = Sys.Value("CFG_FormHeaderLine09")
                            strFormHeaderFooter(14) = Sys.Value("CFG_FormHeaderLine10")

                        Case 6
                            strFormHeaderFooter(0) = " "
                            strFormHeaderFooter(1) = " "
                            strFormHeaderFooter(2) = " "
                            strFormHeaderFooter(3) = " "
                            strFormHeaderFooter(4) = " "
                            strFormHeaderFooter(5) = " "
                            strFormHeaderFooter(6) = Sys.Value("CFG_FormHeaderLine01")
                            strFormHeaderFooter(7) = Sys.Value("CFG_FormHeaderLine02")
                            strFormHeaderFooter(8) = Sys.Value("CFG_FormHeaderLine03")
                            strFormHeaderFooter(9) = Sys.Value("CFG_FormHeaderLine04")
                            strFormHeaderFooter(10) = Sys.Value("CFG_FormHeaderLine05")
                            strFormHeaderFooter(11) = Sys.Value("CFG_FormHeaderLine06")
                            strFormHeaderFooter(12) = Sys.Value("CFG_FormHeaderLine07")
                            strFormHeaderFooter(13) = Sys.Value("CFG_FormHeaderLine08")
                            strFormHeaderFooter(14) = Sys.Value("CFG_FormHeaderLine09")
                        Case 7
                            strFormHeaderFooter(0) = " "
                            strFormHeaderFooter(1) = " "
                            strFormHeaderFooter(2) = " "
                            strFormHeaderFooter(3) = " "
                            strFormHeaderFooter(4) = " "
                            strFormHeaderFooter(5) = " "
                            strFormHeaderFooter(6) = " "
                            strFormHeaderFooter(7) = Sys.Value("CFG_FormHeaderLine01")
                            strFormHeaderFooter(8) = Sys.Value("CFG_FormHeaderLine02")
                            strFormHeaderFooter(9) = Sys.Value("CFG_FormHeaderLine03")
                            strFormHeaderFooter(10) = Sys.Value("CFG_FormHeaderLine04")
                            strFormHeaderFooter(11) = Sys.Value("CFG_FormHeaderLine05")
                            strFormHeaderFooter(12) = Sys.Value("CFG_FormHeaderLine06")
                            strFormHeaderFooter(13) = Sys.Value("CFG_FormHeaderLine07")
                            strFormHeaderFooter(14) = Sys.Value("CFG_FormHeaderLine08")
                        Case 8
                            strFormHeaderFooter(0) = " "
                            strFormHeaderFooter(1) = " "
                            strFormHeaderFooter(2) = " "
                            strFormHeaderFooter(3) = " "
                            strFormHeaderFooter(4) = " "
                            strFormHeaderFooter(5) = " "
                            strFormHeaderFooter(6) = " "
                            strFormHeaderFooter(7) = " "
                            strFormHeaderFooter(8) = Sys.Value("CFG_FormHeaderLine01")
                            strFormHeaderFooter(9) = Sys.Value("CFG_FormHeaderLine02")
                            strFormHeaderFooter(10) = Sys.Value("CFG_FormHeaderLine03")
                            strFormHeaderFooter(11) = Sys.Value("CFG_FormHeaderLine04")
                            strFormHeaderFooter(12) = Sys.Value("CFG_FormHeaderLine05")
                            strFormHeaderFooter(13) = Sys.Value("CFG_FormHeaderLine06")
                            strFormHeaderFooter(14) = Sys.Value("CFG_FormHeaderLine07")
                        Case 9
                            strFormHeaderFooter(0) = " "
                            strFormHeaderFooter(1) = " "
                            strFormHeaderFooter(2) = " "
                            strFormHeaderFooter(3) = " "
                            strFormHeaderFooter(4) = " "
                            strFormHeaderFooter(5) = " "
                            strFormHeaderFooter(6) = " "
                            ' From here on, some padding slots hold two or three spaces instead of
                            ' one; every padding value is whitespace only.
                            strFormHeaderFooter(7) = "  "
                            strFormHeaderFooter(8) = "  "
                            strFormHeaderFooter(9) = Sys.Value("CFG_FormHeaderLine01")
                            strFormHeaderFooter(10) = Sys.Value("CFG_FormHeaderLine02")
                            strFormHeaderFooter(11) = Sys.Value("CFG_FormHeaderLine03")
                            strFormHeaderFooter(12) = Sys.Value("CFG_FormHeaderLine04")
                            strFormHeaderFooter(13) = Sys.Value("CFG_FormHeaderLine05")
                            strFormHeaderFooter(14) = Sys.Value("CFG_FormHeaderLine06")
                        Case 10
                            strFormHeaderFooter(0) = " "
                            strFormHeaderFooter(1) = " "
                            strFormHeaderFooter(2) = " "
                            strFormHeaderFooter(3) = " "
                            strFormHeaderFooter(4) = " "
                            strFormHeaderFooter(5) = " "
                            strFormHeaderFooter(6) = " "
                            strFormHeaderFooter(7) = "  "
                            strFormHeaderFooter(8) = "  "
                            strFormHeaderFooter(9) = "  "
                            strFormHeaderFooter(10) = Sys.Value("CFG_FormHeaderLine01")
                            strFormHeaderFooter(11) = Sys.Value("CFG_FormHeaderLine02")
                            strFormHeaderFooter(12) = Sys.Value("CFG_FormHeaderLine03")
                            strFormHeaderFooter(13) = Sys.Value("CFG_FormHeaderLine04")
                            strFormHeaderFooter(14) = Sys.Value("CFG_FormHeaderLine05")
                        Case 11
                            strFormHeaderFooter(0) = " "
                            strFormHeaderFooter(1) = " "
                            strFormHeaderFooter(2) = " "
                            strFormHeaderFooter(3) = " "
                            strFormHeaderFooter(4) = " "
                            strFormHeaderFooter(5) = " "
                            strFormHeaderFooter(6) = " "
                            strFormHeaderFooter(7) = "  "
                            strFormHeaderFooter(8) = "  "
                            strFormHeaderFooter(9) = "  "
                            strFormHeaderFooter(10) = " "
                            strFormHeaderFooter(11) = Sys.Value("CFG_FormHeaderLine01")
                            strFormHeaderFooter(12) = Sys.Value("CFG_FormHeaderLine02")
                            strFormHeaderFooter(13) = Sys.Value("CFG_FormHeaderLine03")
                            strFormHeaderFooter(14) = Sys.Value("CFG_FormHeaderLine04")
                        Case 12
                            strFormHeaderFooter(0) = " "
                            strFormHeaderFooter(1) = " "
                            strFormHeaderFooter(2) = " "
                            strFormHeaderFooter(3) = " "
                            strFormHeaderFooter(4) = " "
                            strFormHeaderFooter(5) = " "
                            strFormHeaderFooter(6) = " "
                            strFormHeaderFooter(7) = "  "
                            strFormHeaderFooter(8) = "  "
                            strFormHeaderFooter(9) = "  "
                            strFormHeaderFooter(10) = " "
                            strFormHeaderFooter(11) = "  "
                            strFormHeaderFooter(12) = Sys.Value("CFG_FormHeaderLine01")
                            strFormHeaderFooter(13) = Sys.Value("CFG_FormHeaderLine02")
                            strFormHeaderFooter(14) = Sys.Value("CFG_FormHeaderLine03")
                        Case 13
                            strFormHeaderFooter(0) = " "
                            strFormHeaderFooter(1) = " "
                            strFormHeaderFooter(2) = " "
                            strFormHeaderFooter(3) = " "
                            strFormHeaderFooter(4) = " "
                            strFormHeaderFooter(5) = " "
                            strFormHeaderFooter(6) = " "
                            strFormHeaderFooter(7) = "  "
                            strFormHeaderFooter(8) = "  "
                            strFormHeaderFooter(9) = "  "
                            strFormHeaderFooter(10) = " "
                            strFormHeaderFooter(11) = "  "
                            strFormHeaderFooter(12) = "  "
                            strFormHeaderFooter(13) = Sys.Value("CFG_FormHeaderLine01")
                            strFormHeaderFooter(14) = Sys.Value("CFG_FormHeaderLine02")

                        Case 14
                            strFormHeaderFooter(0) = " "
                            strFormHeaderFooter(1) = " "
                            strFormHeaderFooter(2) = " "
                            strFormHeaderFooter(3) = " "
                            strFormHeaderFooter(4) = " "
                            strFormHeaderFooter(5) = " "
                            strFormHeaderFooter(6) = " "
                            strFormHeaderFooter(7) = "  "
                            strFormHeaderFooter(8) = "  "
                            strFormHeaderFooter(9) = "  "
                            strFormHeaderFooter(10) = " "
                            strFormHeaderFooter(11) = "  "
                            strFormHeaderFooter(12) = "  "
                            strFormHeaderFooter(13) = "   "
                            strFormHeaderFooter(14) = Sys.Value("CFG_FormHeaderLine01")

                        ' Fifteen blank lines fill the whole array with padding, so no configured
                        ' header text appears.
                        Case 15
                            strFormHeaderFooter(0) = " "
                            strFormHeaderFooter(1) = " "
                            strFormHeaderFooter(2) = " "
                            strFormHeaderFooter(3) = " "
                            strFormHeaderFooter(4) = " "
                            strFormHeaderFooter(5) = " "
                            strFormHeaderFooter(6) = " "
                            strFormHeaderFooter(7) = "  "
                            strFormHeaderFooter(8) = "  "
                            strFormHeaderFooter(9) = "  "
                            strFormHeaderFooter(10) = " "
                            strFormHeaderFooter(11) = "  "
                            strFormHeaderFooter(12) = "  "
                            strFormHeaderFooter(13) = "   "
                            strFormHeaderFooter(14) = "    "
                    End Select
                Else
                    strFormHeaderFooter(0) = Sys.Value("CFG_FormHeaderLine01")
                    strFormHeaderFooter(1) = Sys.Value("CFG_FormHeaderLine02")
                    strFormHeaderFooter(2) = Sys.Value("CFG_FormHeaderLine03")
                    strFormHeaderFooter(3) = Sys.Value("CFG_FormHeaderLine04")
                    strFormHeaderFooter(4) = Sys.Value("CFG_FormHeaderLine05")
                    strFormHeaderFooter(5) = Sys.Value("CFG_FormHeaderLine06")
                    strFormHeaderFooter(6) = Sys.Value("CFG_FormHeaderLine07")
                    strFormHeaderFooter(7) = Sys.Value("CFG_FormHeaderLine08")
                    strFormHeaderFooter(8) = Sys.Value("CFG_FormHeaderLine09")
                    strFormHeaderFooter(9) = Sys.Value("CFG_FormHeaderLine10")
                    strFormHeaderFooter(10) = Sys.Value("CFG_FormHeaderLine11")
                    strFormHeaderFooter(11) = Sys.Value("CFG_FormHeaderLine12")
                    strFormHeaderFooter(12) = Sys.Value("CFG_FormHeaderLine13")
                    strFormHeaderFooter(13) = Sys.Value("CFG_FormHeaderLine14")
                    strFormHeaderFooter(14) = Sys.Value("CFG_FormHeaderLine15")
                End If
            Else
                ' Footers from configuration use only two keys, filling slots 0 and 1; the rest
                ' stay as spaces.
                strFormHeaderFooter(0) = Sys.Value("CFG_FormFooterLine01")
                strFormHeaderFooter(1) = Sys.Value("CFG_FormFooterLine02")
            End If
        Else
            ' J counts accepted lines starting from 1, and each accepted line goes into slot J -
            ' 1.
            J = 1

            ' Dir returns the file name when a file matching the trimmed path exists and an empty
            ' string otherwise. A missing file leaves every slot as a space, and the parameters
            ' are still set below.
            If Len(Dir(Trim(V_strLoadFile), FileAttribute.Normal)) > 0 Then
                I = FreeFile()
                objHeaderFooter = File.OpenText(V_strLoadFile)
                strLine = objHeaderFooter.ReadLine()

                ' ReadLine returns Nothing at end of file, which ends the loop.
                Do While Not IsNothing(strLine)
                    ' Lines beginning with an apostrophe are treated as comments: they are skipped
                    ' and do not count toward the line limit.
                    If Left(strLine, 1) <> "'" Then
                        If V_blnHeaderFile Then
                            ' A header accepts at most 15 lines and a footer at most 2; reading
                            ' stops at the first accepted line past the limit.
                            If J <= 15 Then
                                ' A line whose trimmed length is 0 or 1 is stored as one space. So
                                ' "   " and "  x " both become " ", and a single-character line is
                                ' never kept.
                                strFormHeaderFooter(J - 1) = IIf(Len(Trim(strLine)) <= 1, " ", strLine)
                            Else
                                Exit Do
                            End If
                        Else
                            If J <= 2 Then
                                strFormHeaderFooter(J - 1) = IIf(Len(Trim(strLine)) <= 1, " ", strLine)
                            Else
                                Exit Do
                            End If
                        End If

                        ' J advances only for accepted lines, so comment lines do not use up
                        ' slots.
                        J = J + 1
                    End If

                    strLine = objHeaderFooter.ReadLine()
                Loop
                objHeaderFooter.Close()
            End If
        End If

        ' For module "SO", only InvoiceHeaderLine01–05 are set from slots 0–4; slots 5–14 are
        ' built but not passed. Other modules set all 15.
        If V_blnHeaderFile Then
            If reportModule.Equals("SO") Then
                For J = 0 To 4
                    ' Format with "00" pads the number to two digits, so J = 0 gives
                    ' "InvoiceHeaderLine01" and J = 14 gives "InvoiceHeaderLine15".
                    crReportDocument.SetParameterValue("InvoiceHeaderLine" & Format(J + 1, "00"), strFormHeaderFooter(J))
                Next
            Else
                For J = 0 To 14
                    crReportDocument.SetParameterValue("InvoiceHeaderLine" & Format(J + 1, "00"), strFormHeaderFooter(J))
                Next
            End If
        Else
            ' Footers always set exactly InvoiceFooterLine01 and InvoiceFooterLine02, from slots 0
            ' and 1.
            For J = 0 To 1
                crReportDocument.SetParameterValue("InvoiceFooterLine" & Format(J + 1, "00"), strFormHeaderFooter(J))
            Next
        End If

        Return blnReturn
    End Function
    ''' <summary>
    ''' Catches any unhandled error raised on this page, including failures while loading the report
    ''' or setting its parameters.
    ''' </summary>
    Private Sub Page_Error(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Error
        ''Get last error from the server.
        Dim objErr As Exception = Server.GetLastError()

        ' Clearing the error stops the normal ASP.NET error handling for this request, so the
        ' logged details and the redirect below decide what happens next.
        Server.ClearError()

        '-----------------------------------------------------------
        ' Log the error
        '-----------------------------------------------------------
        Dim objErrorLog As New ErrorLog
        ' Logs the request path, the message, the stack trace and the base exception text.
        ErrorLog.WriteEvent(Request.Path, objErr.Message, objErr.StackTrace, objErr.GetBaseException.ToString, Nothing)

        ' The user is sent to a static error page instead of seeing the exception.
        XRedirect("CRError.htm", True)
    End Sub
    Protected Sub CrystalReportViewer1_Init(sender As Object, e As EventArgs) Handles CrystalReportViewer1.Init

    End Sub
    ''' <summary>
    ''' Releases the report at the end of every request. The document is closed only when IsLoaded
    ''' is True but is always disposed once created, and nothing is done when LoadReport never ran.
    ''' </summary>
    Protected Sub Page_Unload(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Unload
        Try
            If Not IsNothing(crReportDocument) Then
                If crReportDocument.IsLoaded Then
                    crReportDocument.Close()
                End If
                crReportDocument.Dispose()
            End If
        Catch ex As Exception
            ' Cleanup failures are rethrown as a plain Exception whose message is the full text of
            ' the original, so the original exception type is not kept.
            Throw New Exception(ex.ToString)
        Finally
            ' Runs whether or not cleanup succeeded, forcing a full garbage collection after each
            ' unload.
            GC.Collect()
        End Try

    End Sub

End Class
