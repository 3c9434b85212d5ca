Imports CommonDBLayer
Imports VALROTIA_Search.clsSearch

Partial Public Class clsReference

#Region "Global Variable Declarations"

    ' TABLE NUMBER
    Public TableNumber As Long

    ' INTERNAL FLAGS
    Public Default2New As Boolean = False ' Set Default values in new records
    Public Default2Replicate As Boolean = False ' Set this variable so that objParent's PreReplicate and PostReplicate functions should be called when the Replicate Button is clicked

    ' REFERENCE PUBLIC PROPERTIES
    Public HelpFile As String ' Help file
    Public objNewDefaults As New DefFields 'Defaults of new record
    Public objParent As ctlReference 'The instance that created it
    Public SilentCount As Boolean
    Public SilentSort As Boolean
    Public SysRowID As Object 'Dictates record that should be displayed initially
    Public ViewOnly As Boolean 'Dictates whether the form should be displayed in read only mode
    Public FormOnly As Boolean 'Dictates whether the form should not have a grid
    Public intDBType As Integer 'Integer Value specifying the type of DB (from DataType enum)
    Public InitDir As String 'Initial Directory in which all Reference Resources
    Public WhereClause As String 'Reference to Access field "LINKWHERE" which is non-null only for approach file
    Public WildChar As String 'Wild Character appropriate for the DBMS 
    Public HideAdd As Boolean 'Hide the Add Function
    Public HideReplicate As Boolean 'Hide the Replicate Function
    Public HideDelete As Boolean 'Hide the Delete Function
    Public HidePrint As Boolean 'Hide the Print Function
    Public MaxRows As Long = 200 'Indicates the maximum number of rows loaded into the grid initially
    Public UseQueryBuilder As Boolean 'Indicates whether Query Builder should be displayed when search function initiated
    Public UseLetters As Boolean 'Show the letters at the bottom of the grid
    Public objSWCommonDB As CommonDBLayer.clsCommonDBLayer
    Public objQBCommonDB As CommonDBLayer.clsCommonDBLayer
    Public objRefCommonDB As CommonDBLayer.clsCommonDBLayer
    Public UseSWFields As Boolean 'Indicates whether all fields should be auto-loaded from the SWFields table
    Public MyIcon As System.Drawing.Icon 'Icon that may be shared by children
    Public MailUserName As String
    Public MailPassword As String
    Public MailLogonUI As Boolean
    Public MailToCol_ID As Long

    Public Flags As String 'Set of flags that lists the tab names etc.
    Public CustomTabs As String
    Public CustomHiddenFlags As Object

    Public NewTop As Long
    Public NewLeft As Long
    Public NewWidth As Long
    Public NewHeight As Long
    Public FirstName As String 'Values upon which wrapped search is based
    ' If blank, the empty Screen Wizard should be displayed in all tabs
    Public LastName As String
    Public StationID As String
    Public strActivity As String
    Public arrSearch As Object

    Private m_strFlags As String 'Values set by GetFlags

    Private strSysRowID As String 'Record to be selected on startup
    Private strSysRowIDType As String 'Data type of SysRowID
    Private strTableName As String 'Table Name
    Private bolViewOnly As Boolean
    Private bolGridOnly As Boolean
    Private bolFormOnly As Boolean
    Private strDefWhereClause As String
    Private bolBusLock As Boolean
    Private strColumns As String
    Public strFrom As String
    Private strJoin As String
    Private strScatterTables As String
    Private strScatterCols As String
    Private strScatterJoin As String
    Private arrFieldProp As Object
    Private arrSort As Object
    Private arrMasterGrids As Object
    Private arrGridProp As Object

#End Region

    ''' <summary>
    ''' Loads screen settings, then builds controls and grid and shows the starting record. Returns
    ''' False if any database lookup or setup step fails.
    ''' </summary>
    Public Function InitReference() As Boolean
        Dim sqlSearch As New Collection
        Dim objW As clsSWInit
        Dim strColSortSeq As String = ""
        Dim strSQL As String
        Dim objSet As Arrayset = Nothing
        objW = New clsSWInit
        objW.HideAdd = HideAdd
        objW.HideDelete = HideDelete
        objW.HidePrint = HidePrint
        objW.HideReplicate = HideReplicate
        objW.UseLetters = UseLetters
        objW.WhereClause = WhereClause
        objW.ViewOnly = ViewOnly
        ' The host may change the hide options, letters and WhereClause in WrapLoad; they are read
        ' back from objW whether or not a host exists.
        If Not IsNothing(objParent) Then
            objParent.WrapLoad(TableNumber, objNewDefaults, strColSortSeq, objW, sqlSearch)
        End If
        HideAdd = objW.HideAdd
        HideDelete = objW.HideDelete
        HidePrint = objW.HidePrint
        HideReplicate = objW.HideReplicate
        UseLetters = objW.UseLetters
        ViewOnly = objW.ViewOnly
        WhereClause = objW.WhereClause
        strActivity = "LOAD"
        ' With no Access file, ODBC DSN, OLE DB string or connect string set, the Screen Wizard
        ' connection is used for reference data.
        If Len(objRefCommonDB.MSAccessDBName) = 0 And Len(objRefCommonDB.ODBCDSName) = 0 And Len(objRefCommonDB.OLEDBConnect) = 0 And Len(objRefCommonDB.Connect) = 0 Then
            objRefCommonDB = objSWCommonDB
        End If
        InitReference = True
        m_strFlags = Flags
        strSQL = "SELECT Flags FROM RefProperties"
        ' A failed or empty RefProperties query is not fatal, unlike the RefParent query below.
        If objRefCommonDB.OpenArraySet(strSQL, objSet) Then
            If Not objSet.IsEmptySet Then
                ' Flags given by the host take precedence; the RefProperties value is used only
                ' when Flags is blank or whitespace.
                If Len(Trim(m_strFlags)) = 0 Then
                    m_strFlags = UCase(CC(objSet.DefField("Flags").Value(-1)))
                End If
            End If
        End If
        ' GET SPECIFIC PROPERTIES FROM DATABASE
        If Not GetDBSpecific(objRefCommonDB, intDBType, TableNumber, strSysRowID, strSysRowIDType) Then
            InitReference = False
            Exit Function
        End If
        ' GET REFERENCE PROPERTIES FROM DATABASE
        strSQL = "SELECT * FROM RefParent WHERE Tab_Linkid = " & TableNumber
        If Not objRefCommonDB.OpenArraySet(strSQL, objSet) OrElse objSet.IsEmptySet Then
            InitReference = False
            Exit Function
        End If
        strTableName = UCase(objSet.DefField("TableName").Value(-1))
        ' Only a value of "Y" enables these modes; anything else leaves them off, except that
        ' a ViewOnly of True from the host or WrapLoad stays on.
        ViewOnly = (CC(objSet.DefField("ViewOnly").Value(-1)) = "Y") Or ViewOnly
        bolGridOnly = (CC(objSet.DefField("gridonly").Value(-1)) = "Y")
        ' A host FormOnly of True forces form-only mode even when the table says otherwise; it
        ' cannot turn form-only off.
        bolFormOnly = (CC(objSet.DefField("FormOnly").Value(-1)) = "Y") Or FormOnly
        strDefWhereClause = CC(objSet.DefField("DefWhereClause").Value(-1))
        bolBusLock = (CC(objSet.DefField("BUSLOCK").Value(-1)) = "Y")
        ' Get Standard Command Buttons
        If CC(objSet.DefField("HideAdd").Value(-1)) = "Y" Then HideAdd = True
        If CC(objSet.DefField("HideDelete").Value(-1)) = "Y" Then HideDelete = True
        If CC(objSet.DefField("HidePrint").Value(-1)) = "Y" Then HidePrint = True
        If CC(objSet.DefField("HideReplicate").Value(-1)) = "Y" Then HideReplicate = True
        If CC(objSet.DefField("ShowLetters").Value(-1)) = "Y" Then UseLetters = True
        ' The setup steps run in this order, and the first failure returns False and skips the
        ' rest.
        If Not SetupControls() Then InitReference = False : Exit Function
        If Not SetupGrid() Then InitReference = False : Exit Function
        If Not Scatter(SysRowID, True) Then InitReference = False : Exit Function
        ' This runs only after all three steps succeed, and its result does not change the return
        ' value.
        ValidCol("", 14, False, 0, Nothing, False)
    End Function

End Class
