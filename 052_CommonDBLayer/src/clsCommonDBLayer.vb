''' <summary>
''' Holds database connection settings and passes them, along with query, transaction and blob
''' calls, to an inner clsCommonDB instance that does the work. Every property setter stores its
''' value locally first, then copies it onto the inner object only when ConnectionType is DBNetwork.
''' The inner object is created only by the ConnectionType setter, so ConnectionType must be
''' assigned before any other setter or data call, and a setting changed later is pushed again only
''' by its own setter. OpenSQL returns plain row-major arrays, while OpenArraySet keeps the
''' column-major layout and wraps it in an Arrayset that carries this layer's null defaults.
''' </summary>
Public Class clsCommonDBLayer

    ' variables for holding property values
    Dim strODBCDSName As String
    Dim strODBCUserID As String
    Dim strODBCPassword As String
    Dim pstrConnect As String
    Dim pstrProvider As String
    Dim pstrOLEDBConnect As String
    Dim pstrOLEDBUserID As String
    Dim pstrOLEDBPassword As String
    ''' <summary>
    ''' Writing this public field directly changes only the local copy; only the MaxRecords setter
    ''' forwards the value to the inner object.
    ''' </summary>
    Public plngMaxRecords As Long
    Public ServerName As String
    ''' <summary>The database kinds that screen definitions name (Access, Oracle, SQL Server).</summary>
    Public Enum SWDBTypeEnum
        swAccess = 0
        swOracle = 1
        swSQLServer = 2
    End Enum
    ''' <summary>
    ''' DBNetwork is 0, the default value of pintConnectionType, so ConnectionType reads DBNetwork
    ''' even before it is assigned, while objCommonDB is still Nothing at that point.
    ''' </summary>
    Enum ConnectionTypeType
        DBNetwork
        DBInternet
    End Enum
    'local variable(s) to hold property value(s)
    Private Const DB_DAO As Integer = 0 'local copy
    Private Const DB_ADO As Integer = 1 'local copy
    Private Const DB_RDS As Integer = 2 'local copy
    Private Const DB_RDO As Integer = 3 'local copy
    Private pintDBType As Integer 'local copy
    'Property for making a persistant data connection (true) or a connection per call as used by executesql and OpenSQL (false)
    Dim strMSAccessDBName As String
    Dim strMSAccessSystemDB As String
    Public UseMsgBoxForErrors As Boolean
    Dim m_blnSilent As Boolean
    Dim m_lngMinRowToRetrieve As Long
    Dim m_lngMaxRowToRetrieve As Long
    ''' <summary>
    ''' Created only by the ConnectionType setter and cleared by CloseConnection; OpenSQL,
    ''' ExecuteSQL, AppendChunk, OpenDataSet and GetPrimaryFields use it without checking
    ''' ConnectionType.
    ''' </summary>
    Dim objCommonDB As clsCommonDB
    Dim strServerName As String
    Dim strMSAccessUserID As String
    Dim strMSAccessPassword As String
    Dim strMSDBPassword As String
    Dim pintConnectionType As ConnectionTypeType

    Dim m_varDefNullString
    Dim m_varDefNullNumeric
    Dim m_varDefNullDate
    Dim m_varDefNullBoolean
    ''' <summary>
    ''' This default of True stays local; the inner object receives a ContinuousConnection value
    ''' only when the setter below runs.
    ''' </summary>
    Dim m_blnContinuousConnection As Boolean = True
    Dim m_intSQLLogTimeOutInSeconds As Integer
    Dim m_strCommonDBWebService As String
    Public Property CommonDBWebService() As String
        Get
            'used when retrieving value of a property, on the right side of an assignment.
            'Syntax: Debug.Print X.CommonDBWebService
            CommonDBWebService = m_strCommonDBWebService
        End Get
        Set(ByVal value As String)
            'used when assigning a value to the property, on the left side of an assignment.
            'Syntax: X.CommonDBWebService = 5
            m_strCommonDBWebService = value
            ' Same pattern as every setter here: keep the value locally, and forward it only for
            ' DBNetwork, so under DBInternet the value is stored but has no effect on the inner
            ' object.
            If ConnectionType = ConnectionTypeType.DBNetwork Then
                objCommonDB.CommonDBWebService = m_strCommonDBWebService
            End If
        End Set
    End Property
    Public Property ContinuousConnection() As Boolean
        Get
            'used when retrieving value of a property, on the right side of an assignment.
            'Syntax: Debug.Print X.ContinuousConnection
            ContinuousConnection = m_blnContinuousConnection
        End Get
        Set(ByVal value As Boolean)
            'used when assigning a value to the property, on the left side of an assignment.
            'Syntax: X.ContinuousConnection = 5
            m_blnContinuousConnection = value
            If ConnectionType = ConnectionTypeType.DBNetwork Then
                objCommonDB.ContinuousConnection = m_blnContinuousConnection
            End If
        End Set
    End Property
    ''' <summary>
    ''' objCommonDB is Nothing afterwards, so ConnectionType has to be assigned again before any
    ''' further forwarded call or setter.
    ''' </summary>
    Public Sub CloseConnection()
        'when CommonDB running against Network, this will close the connection that is currently open in a Persistant DB connection.
        objCommonDB.CloseConnection()
        objCommonDB = Nothing
    End Sub
    ''' <summary>
    ''' Untyped result; whatever the inner object returns is handed back as is.
    ''' </summary>
    Friend Function GetPrimaryFields(ByVal v_strTableName As String)
        GetPrimaryFields = objCommonDB.GetPrimaryFields(v_strTableName)
    End Function
    Public Property MSAccessDBName() As String
        Get
            MSAccessDBName = strMSAccessDBName
        End Get
        Set(ByVal Value As String)
            strMSAccessDBName = Value
            ' Choosing an Access database file also switches the recorded database kind to the
            ' DB_DAO constant, replacing the DB_ADO value set in New.
            pintDBType = DB_DAO
            If ConnectionType = ConnectionTypeType.DBNetwork Then
                objCommonDB.MSAccessDBName = strMSAccessDBName
            End If
        End Set
    End Property
    Public Property MSAccessSystemDB() As String
        Get
            'used when retrieving value of a property, on the right side of an assignment.
            MSAccessSystemDB = strMSAccessSystemDB
        End Get
        Set(ByVal Value As String)
            'used when assigning a value to the property, on the left side of an assignment.
            strMSAccessSystemDB = Value
            If ConnectionType = ConnectionTypeType.DBNetwork Then
                objCommonDB.MSAccessSystemDB = strMSAccessSystemDB
            End If
        End Set
    End Property
    Public Property ConnectionType() As ConnectionTypeType
        Get
            ConnectionType = pintConnectionType
        End Get
        Set(ByVal Value As ConnectionTypeType)
            ' Each assignment of DBNetwork builds a fresh inner object, dropping anything pushed
            ' to the previous one, so assign this before the other settings.
            pintConnectionType = Value
            Select Case pintConnectionType
                Case ConnectionTypeType.DBNetwork
                    ' Choosing DBInternet leaves whatever inner object already exists, or Nothing,
                    ' in place.
                    objCommonDB = New clsCommonDB
            End Select
        End Set
    End Property
    ''' <summary>
    ''' The transaction calls do nothing unless the connection type is DBNetwork.
    ''' </summary>
    Public Sub BeginTrans()
        If ConnectionType = ConnectionTypeType.DBNetwork Then
            objCommonDB.BeginTrans()
        End If
    End Sub
    Public Sub CommitTrans()
        If ConnectionType = ConnectionTypeType.DBNetwork Then
            objCommonDB.CommitTrans()
        End If
    End Sub
    Public Sub RollBack()
        If ConnectionType = ConnectionTypeType.DBNetwork Then
            objCommonDB.RollBack()
        End If
    End Sub
    ''' <summary>
    ''' Returns the inner object's success flag. Unless the call comes from the layer itself, it
    ''' flips the (field, row) array the inner object fills into a (row, field) array for the
    ''' caller.
    ''' </summary>
    Public Function OpenSQL(ByVal strSQL As String, ByRef arrRows As Object, Optional ByRef arrColDefs As Object = Nothing, Optional ByVal v_blnFromDBLayer As Boolean = False) As Boolean
        Dim arrTmpRows
        Dim i As Long
        Dim j As Long
        Dim MaxFields As Long
        Dim MaxRows As Long
        OpenSQL = objCommonDB.OpenSQL(strSQL, arrRows, arrColDefs, v_blnFromDBLayer)
        ' The swap runs whenever rows came back, whatever OpenSQL returned; when v_blnFromDBLayer
        ' is True the column-major layout is left for Arrayset.
        If Not IsNothing(arrRows) And Not v_blnFromDBLayer Then
            arrTmpRows = arrRows
            ' Example: 3 fields by 2 rows arrive as arrRows(2, 1), so MaxRows is 1 and MaxFields
            ' is 2, and the array is rebuilt as arrRows(1, 2).
            MaxRows = UBound(arrRows, 2)
            MaxFields = UBound(arrRows, 1)
            ' ReDim without Preserve discards the contents, which is why the original array was
            ' first kept in arrTmpRows.
            ReDim arrRows(MaxRows, MaxFields)
            For i = 0 To MaxRows
                For j = 0 To MaxFields
                    arrRows(i, j) = arrTmpRows(j, i)
                Next j
            Next i
        End If
    End Function
    Public Sub AppendChunk(ByVal v_strTableName As String, ByVal v_strColName As String, ByVal v_strWhere As String, ByRef v_objBlob As Object)
        objCommonDB.AppendChunk(v_strTableName, v_strColName, v_strWhere, v_objBlob)
    End Sub
    ''' <summary>
    ''' Always leaves the caller holding a new Arrayset, which stays empty if the query fails; it
    ''' returns True only when OpenSQL succeeded.
    ''' </summary>
    Public Function OpenArraySet(ByVal v_strSQL As String, ByRef r_arsArraySet As Arrayset) As Boolean
        Dim arrRows
        Dim arrColDefs
        'Initialize the function's return value & variables used as parameters in OpenSQL.
        OpenArraySet = False
        arrRows = Nothing
        arrColDefs = Nothing
        ' Errors raised while closing the previous Arrayset are ignored so that an already broken
        ' set cannot stop the new query; normal error handling resumes below.
        On Error Resume Next
        If Not IsNothing(r_arsArraySet) Then
            'Close the Arraysets, if any, created by the last SQLDataAccess statement
            r_arsArraySet.CloseArraySet()
        End If
        'Nullify the arraysets
        r_arsArraySet = Nothing
        'Create a local arraysets variable that consists of a blank array
        r_arsArraySet = New Arrayset
        On Error GoTo 0
        ' Passing True skips the transpose, so SetFields receives the array in (field, row)
        ' layout.
        If OpenSQL(v_strSQL, arrRows, arrColDefs, True) Then
            OpenArraySet = True

            ' The null defaults are copied before SetFields so that the fields it builds can
            ' already use them; later changes to these properties do not reach this Arrayset.
            r_arsArraySet.DefNullBoolean = DefNullBoolean
            r_arsArraySet.DefNullDate = DefNullDate
            r_arsArraySet.DefNullNumeric = DefNullNumeric
            r_arsArraySet.DefNullString = DefNullString

            r_arsArraySet.SetFields(arrColDefs, arrRows)
            r_arsArraySet.SQL = v_strSQL
            ' Gives the Arrayset a link back to this layer, set only on success.
            r_arsArraySet.CommonDBParent = Me
        End If
    End Function
    ''' <summary>
    ''' The caller's DataSet reference is cleared before the call, so any earlier DataSet it held is
    ''' dropped whatever the outcome; the inner object fills it and names it v_strDataSetName.
    ''' </summary>
    Public Function OpenDataSet(ByVal v_strSQL As String, ByRef r_objDataSet As Data.DataSet, ByVal v_strDataSetName As String) As Boolean
        OpenDataSet = False
        r_objDataSet = Nothing
        If objCommonDB.OpenSQLDataSet(v_strSQL, r_objDataSet, v_strDataSetName) Then
            OpenDataSet = True
        End If
    End Function
    ''' <summary>
    ''' Passed straight to the inner object regardless of ConnectionType; its Boolean result is
    ''' returned unchanged.
    ''' </summary>
    Public Function ExecuteSQL(ByVal strSQL As String) As Boolean
        ExecuteSQL = objCommonDB.ExecuteSQL(strSQL)

    End Function
    Public Property ODBCDSName() As String
        Get
            ODBCDSName = strODBCDSName
        End Get
        Set(ByVal Value As String)
            strODBCDSName = Value
            If ConnectionType = ConnectionTypeType.DBNetwork Then
                objCommonDB.ODBCDSName = strODBCDSName
            End If
        End Set
    End Property
    Public Property ODBCUserID() As String
        Get
            ODBCUserID = strODBCUserID
        End Get
        Set(ByVal Value As String)
            strODBCUserID = Value
            If ConnectionType = ConnectionTypeType.DBNetwork Then
                objCommonDB.ODBCUserID = strODBCUserID
            End If
        End Set
    End Property
    Public Property MSAccessUserID() As String
        Get
            MSAccessUserID = strMSAccessUserID
        End Get
        Set(ByVal Value As String)
            strMSAccessUserID = Value
            If ConnectionType = ConnectionTypeType.DBNetwork Then
                objCommonDB.MSAccessUserID = strMSAccessUserID
            End If
        End Set
    End Property
    Public Property MSAccessPassword() As String
        Get
            MSAccessPassword = strMSAccessPassword
        End Get
        Set(ByVal Value As String)
            strMSAccessPassword = Value
            If ConnectionType = ConnectionTypeType.DBNetwork Then
                objCommonDB.MSAccessPassword = strMSAccessPassword
            End If
        End Set
    End Property
    Public Property MSDBPassword() As String
        Get
            MSDBPassword = strMSDBPassword
        End Get
        Set(ByVal Value As String)
            strMSDBPassword = Value
            If ConnectionType = ConnectionTypeType.DBNetwork Then
                objCommonDB.MSDBPassword = strMSDBPassword
            End If
        End Set
    End Property
    Public Property ODBCPassword() As String
        Get
            ODBCPassword = strODBCPassword
        End Get
        Set(ByVal Value As String)
            strODBCPassword = Value
            If ConnectionType = ConnectionTypeType.DBNetwork Then
                objCommonDB.ODBCPassword = strODBCPassword
            End If
        End Set
    End Property
    '***Used only by OLEDB Connection String-- begin

    Public Property Provider() As String
        Get
            Provider = pstrProvider
        End Get
        Set(ByVal Value As String)
            pstrProvider = Value
            If ConnectionType = ConnectionTypeType.DBNetwork Then
                objCommonDB.Provider = pstrProvider
            End If
        End Set
    End Property
    Public Property OLEDBConnect() As String
        Get
            OLEDBConnect = pstrOLEDBConnect
        End Get
        Set(ByVal Value As String)
            pstrOLEDBConnect = Value
            If ConnectionType = ConnectionTypeType.DBNetwork Then
                objCommonDB.OLEDBConnect = pstrOLEDBConnect
            End If
        End Set
    End Property
    Public Property Connect() As String
        Get
            Connect = pstrConnect
        End Get
        Set(ByVal Value As String)
            pstrConnect = Value
            If ConnectionType = ConnectionTypeType.DBNetwork Then
                objCommonDB.Connect = pstrConnect
            End If
        End Set
    End Property
    Public Property OLEDBUserID() As String
        Get
            OLEDBUserID = pstrOLEDBUserID
        End Get
        Set(ByVal Value As String)
            pstrOLEDBUserID = Value
            If ConnectionType = ConnectionTypeType.DBNetwork Then
                objCommonDB.OLEDBUserID = pstrOLEDBUserID
            End If
        End Set
    End Property
    Public Property OLEDBPassword() As String
        Get
            OLEDBPassword = pstrOLEDBPassword
        End Get
        Set(ByVal Value As String)
            pstrOLEDBPassword = Value
            If ConnectionType = ConnectionTypeType.DBNetwork Then
                objCommonDB.OLEDBPassword = pstrOLEDBPassword
            End If
        End Set
    End Property

    Public Property SQLLogTimeOutInSeconds() As Long
        Get
            SQLLogTimeOutInSeconds = m_intSQLLogTimeOutInSeconds
        End Get
        Set(ByVal Value As Long)
            ' The Long value is narrowed into an Integer field, so a value outside the Integer
            ' range raises an overflow on assignment.
            m_intSQLLogTimeOutInSeconds = Value
            If ConnectionType = ConnectionTypeType.DBNetwork Then
                objCommonDB.SQLLogTimeOutInSeconds = m_intSQLLogTimeOutInSeconds
            End If
        End Set
    End Property

    '***Used only by OLEDB Connection String-- End

    Public Property MaxRecords() As Long
        Get
            MaxRecords = plngMaxRecords
        End Get
        Set(ByVal Value As Long)
            ' Stored here and, for DBNetwork, copied to the inner object.
            plngMaxRecords = Value
            If ConnectionType = ConnectionTypeType.DBNetwork Then
                objCommonDB.MaxRecords = plngMaxRecords
            End If
        End Set
    End Property
    '*Use with Field.SQLValue when writing SQLStatement to *Save* record.
    'set the variable that you assigned to have string NULL value here.
    Public Property DefNullString()
        Get
            DefNullString = m_varDefNullString
        End Get
        Set(ByVal Value)
            ' Untyped, so any value is accepted; it is forwarded for DBNetwork and copied onto
            ' each Arrayset opened afterwards.
            m_varDefNullString = Value
            If ConnectionType = ConnectionTypeType.DBNetwork Then
                objCommonDB.DefNullString = Value
            End If
        End Set
    End Property
    '*Use with Field.SQLValue when writing SQLStatement to *Save* record.
    'set the variable that you assigned to have NUMBER NULL value here.
    Public Property DefNullNumeric()
        Get
            DefNullNumeric = m_varDefNullNumeric
        End Get
        Set(ByVal Value)
            m_varDefNullNumeric = Value
            If ConnectionType = ConnectionTypeType.DBNetwork Then
                objCommonDB.DefNullNumeric = Value
            End If
        End Set
    End Property
    Public Property DefNullDate()
        Get
            DefNullDate = m_varDefNullDate
        End Get
        Set(ByVal Value)
            ' Field and clsGlobal hand back this value for date-type cells that are Nothing, and
            ' Field.SQLValue formats it as yyyy-MM-dd HH:mm:ss when no rows are loaded.
            m_varDefNullDate = Value
            If ConnectionType = ConnectionTypeType.DBNetwork Then
                objCommonDB.DefNullDate = Value
            End If
        End Set
    End Property
    '*used with Field.Value when it is *NULL* in the database to return a default value when this occurs
    Public Property DefNullBoolean()
        Get
            DefNullBoolean = m_varDefNullBoolean
        End Get
        Set(ByVal Value)
            ' Returned for Boolean cells that are Nothing; SQLValue writes it as text when no rows
            ' are loaded.
            m_varDefNullBoolean = Value
            If ConnectionType = ConnectionTypeType.DBNetwork Then
                objCommonDB.DefNullBoolean = Value
            End If
        End Set
    End Property
    Public Property Silent() As Boolean
        Get
            Silent = m_blnSilent
        End Get
        Set(ByVal Value As Boolean)
            m_blnSilent = Value
            If ConnectionType = ConnectionTypeType.DBNetwork Then
                objCommonDB.Silent = m_blnSilent
            End If
        End Set
    End Property
    Public Property MinRowToRetrieve() As Long
        Get
            MinRowToRetrieve = m_lngMinRowToRetrieve
        End Get
        Set(ByVal Value As Long)
            ' The row window settings are only stored and forwarded; this layer does not apply
            ' them itself.
            m_lngMinRowToRetrieve = Value
            If ConnectionType = ConnectionTypeType.DBNetwork Then
                objCommonDB.MinRowToRetrieve = m_lngMinRowToRetrieve
            End If
        End Set
    End Property
    Public Property MaxRowToRetrieve() As Long
        Get
            MaxRowToRetrieve = m_lngMaxRowToRetrieve
        End Get
        Set(ByVal Value As Long)
            m_lngMaxRowToRetrieve = Value
            If ConnectionType = ConnectionTypeType.DBNetwork Then
                objCommonDB.MaxRowToRetrieve = m_lngMaxRowToRetrieve
            End If
        End Set
    End Property
    ''' <summary>
    ''' Does not create the inner object and does not touch the connection type, so ConnectionType
    ''' still has to be assigned before use; DefNullBoolean keeps its default of Nothing.
    ''' </summary>
    Public Sub New()
        strMSAccessDBName = ""
        strMSAccessSystemDB = ""
        UseMsgBoxForErrors = False
        m_blnSilent = False
        strODBCDSName = ""
        strODBCUserID = ""
        strODBCPassword = ""
        ' Starts with the ADO kind; assigning MSAccessDBName later switches it to DB_DAO.
        pintDBType = DB_ADO
        pstrProvider = ""
        pstrOLEDBConnect = ""
        pstrOLEDBPassword = ""
        pstrOLEDBUserID = ""
        m_varDefNullString = Nothing
        m_varDefNullNumeric = Nothing
        m_varDefNullDate = Nothing
        plngMaxRecords = 0
    End Sub
    ''' <summary>
    ''' The Silent parameter hides the Silent property inside this sub, so the caller's argument is
    ''' forwarded, not m_blnSilent; nothing happens unless the connection type is DBNetwork.
    ''' </summary>
    Public Sub RegisterDatabase(ByVal DSN As String, ByVal Driver As String, ByVal Silent As Boolean, ByVal Attributes As String)
        If ConnectionType = ConnectionTypeType.DBNetwork Then
            objCommonDB.RegisterDatabase(DSN, Driver, Silent, Attributes)
        End If
    End Sub
End Class
