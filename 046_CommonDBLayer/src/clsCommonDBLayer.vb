''' <summary>
''' Wraps a clsCommonDB and keeps a local copy of each connection setting, forwarding it to that
''' object when ConnectionType is DBNetwork. Only the ConnectionType setter creates the clsCommonDB,
''' yet the default ConnectionType is already DBNetwork (0), so ConnectionType must be assigned
''' before any other setter or query. OpenSQL returns rows transposed to (row, column) for direct
''' callers, or left as (column, row) for OpenArraySet, which loads them into an Arrayset along with
''' the DefNull defaults. CloseConnection releases the clsCommonDB.
''' </summary>
Public Class clsCommonDBLayer

    ''' <summary>
    ''' Public field that backs MaxRecords; writing it directly skips forwarding to clsCommonDB.
    ''' </summary>
    Public plngMaxRecords As Long = 0
    Private strODBCDSName As String = ""
    Private strODBCUserID As String = ""
    Private strODBCPassword As String = ""

    Private pstrConnect As String
    Private pstrProvider As String = ""
    Private pstrOLEDBConnect As String = ""
    Private pstrOLEDBUserID As String = ""
    Private pstrOLEDBPassword As String = ""
    Public ServerName As String

    Private Const DB_DAO As Integer = 0
    Private Const DB_ADO As Integer = 1
    Private Const DB_RDS As Integer = 2
    Private Const DB_RDO As Integer = 3

    ''' <summary>
    ''' Starts as DB_ADO; in this class only the MSAccessDBName setter changes it, to DB_DAO.
    ''' </summary>
    Private pintDBType As Integer = 1

    Private strMSAccessDBName As String = ""
    Private strMSAccessSystemDB As String = ""
    Private strMSAccessUserID As String
    Private strMSAccessPassword As String
    Private strMSDBPassword As String
    Public UseMsgBoxForErrors As Boolean = False
    Private m_blnSilent As Boolean = False
    Private m_lngMinRowToRetrieve As Long
    Private m_lngMaxRowToRetrieve As Long


    Private objCommonDB As clsCommonDB
    Private strServerName As String

    ''' <summary>
    ''' Holds DBNetwork (0) until assigned, but objCommonDB stays Nothing until the ConnectionType
    ''' setter runs.
    ''' </summary>
    Private pintConnectionType As ConnectionTypeType
    Enum ConnectionTypeType
        DBNetwork = 0
        DBInternet = 1
    End Enum

    ''' <summary>
    ''' Copied into each Arrayset by OpenArraySet and forwarded to clsCommonDB by their setters.
    ''' </summary>
    Private m_varDefNullString As Object = Nothing
    Private m_varDefNullNumeric As Object = Nothing
    Private m_varDefNullDate As Object = Nothing
    Private m_varDefNullBoolean As Object
    Private m_blnContinuousConnection As Boolean = True

    Private m_intSQLLogTimeOutInSeconds As Integer

    Private m_strCommonDBWebService As String

    Public Property CommonDBWebService As String
        Get
            Return m_strCommonDBWebService
        End Get
        Set(value As String)
            m_strCommonDBWebService = value

            ' The literal 0 here, as in MaxRecords and the transaction methods, is DBNetwork.
            If ConnectionType = 0 Then
                objCommonDB.CommonDBWebService = m_strCommonDBWebService
            End If


        End Set
    End Property

    Public Property ContinuousConnection As Boolean
        Get
            Return m_blnContinuousConnection
        End Get
        Set(value As Boolean)
            m_blnContinuousConnection = value
          
            If ConnectionType = ConnectionTypeType.DBNetwork Then

                objCommonDB.ContinuousConnection = m_blnContinuousConnection
            End If

        End Set
    End Property

    ''' <summary>
    ''' Afterwards objCommonDB is Nothing, so any later forwarding call needs ConnectionType set to
    ''' DBNetwork again to create a new instance.
    ''' </summary>
    Public Sub CloseConnection()
        objCommonDB.CloseConnection()
        objCommonDB = Nothing
    End Sub

    ''' <summary>
    ''' Like OpenSQL, OpenDataSet, ExecuteSQL and AppendChunk, this forwards without checking
    ''' ConnectionType, so it needs objCommonDB to exist.
    ''' </summary>
    Friend Function GetPrimaryFields(v_strTableName As String)
        Return objCommonDB.GetPrimaryFields(v_strTableName)
    End Function

    Public Property MSAccessDBName() As String

        Get
            MSAccessDBName = strMSAccessDBName
        End Get
        Set(ByVal NewValue As String)
            strMSAccessDBName = NewValue
            ' Assigning an Access database name switches pintDBType to DB_DAO, and nothing in this
            ' class switches it back.
            pintDBType = DB_DAO
            If ConnectionType = ConnectionTypeType.DBNetwork Then
                objCommonDB.MSAccessDBName = strMSAccessDBName
            End If

        End Set

    End Property


    Public Property MSAccessSystemDB() As String
        Get
            MSAccessSystemDB = strMSAccessSystemDB

        End Get
        Set(ByVal value As String)
            strMSAccessSystemDB = value

            If ConnectionType = ConnectionTypeType.DBNetwork Then
                objCommonDB.MSAccessSystemDB = strMSAccessSystemDB
            End If
        End Set

    End Property


    Public Property ConnectionType() As ConnectionTypeType

        Get
            ConnectionType = pintConnectionType

        End Get

        Set(ByVal NewValue As ConnectionTypeType)

            pintConnectionType = NewValue

            ' Only DBNetwork builds a clsCommonDB; each assignment of DBNetwork replaces any
            ' previous instance, and values forwarded to the old one are not passed to the new
            ' one.
            Select Case pintConnectionType

                Case ConnectionTypeType.DBNetwork

                    objCommonDB = New clsCommonDB

            End Select

        End Set

    End Property


    ''' <summary>
    ''' Transactions apply only to network connections; for DBInternet these calls do nothing.
    ''' </summary>
    Public Sub BeginTrans()
        If ConnectionType = 0 Then
            objCommonDB.BeginTrans()
        End If
    End Sub

    Public Sub CommitTrans()
        If ConnectionType = 0 Then
            objCommonDB.CommitTrans()
        End If
    End Sub

    Public Sub RollBack()
        If ConnectionType = 0 Then
            objCommonDB.RollBack()
        End If
    End Sub

    ''' <summary>
    ''' clsCommonDB returns arrRows indexed (column, row). Unless v_blnFromDBLayer is True, it is
    ''' replaced by a transposed copy indexed (row, column): 3 columns and 2 rows arrive with bounds
    ''' (2, 1) and leave with bounds (1, 2), and the cell at (2, 0) moves to (0, 2). The Boolean
    ''' result is clsCommonDB's, unaffected by the transpose.
    ''' </summary>
    Public Function OpenSQL(ByVal strSQL As String, ByRef arrRows As Object, Optional ByRef arrColDefs As Object = Nothing, Optional v_blnFromDBLayer As Boolean = False) As Boolean


        Dim l_blnReturn As Boolean

        Dim l_varCopy As Object
        Dim l_Rows As Long
        Dim l_lngRow As Long
        Dim l_lngCol As Long
        Dim l_Cols As Long


        l_blnReturn = objCommonDB.OpenSQL(strSQL, arrRows, arrColDefs, v_blnFromDBLayer)

        If (Not IsNothing(arrRows)) And v_blnFromDBLayer = False Then
            ' Keeps hold of the original array, because the ReDim below gives arrRows a fresh,
            ' empty array of the swapped shape.
            l_varCopy = arrRows

            l_Rows = UBound(arrRows, 2)
            l_Cols = UBound(arrRows, 1)
            ReDim arrRows(l_Rows, l_Cols)

            For l_lngRow = 0 To l_Rows

                For l_lngCol = 0 To l_Cols

                    arrRows(l_lngRow, l_lngCol) = l_varCopy(l_lngCol, l_lngRow)

                Next

            Next

        End If

        OpenSQL = l_blnReturn

    End Function

    Public Sub AppendChunk(v_strTableName As String, v_strColName As String, v_strWhere As String, ByRef v_objBlob As Object)



        objCommonDB.AppendChunk(v_strTableName, v_strColName, v_strWhere, v_objBlob)

    End Sub

    ''' <summary>
    ''' Runs the query with v_blnFromDBLayer True, so SetFields receives the rows in clsCommonDB's
    ''' (column, row) layout with no transpose.
    ''' </summary>
    Public Function OpenArraySet(ByVal v_strSQL As String, ByRef r_arsArraySet As Arrayset) As Boolean

        Dim l_arrRows As Object
        Dim l_arrColDefs As Object
        Dim l_blnReturn As Boolean

        l_arrRows = Nothing
        l_arrColDefs = Nothing

        l_blnReturn = False

        ' Closing the previous Arrayset is best effort: errors are ignored, and the reference is
        ' replaced by a new Arrayset either way.
        On Error Resume Next
        If Not IsNothing(r_arsArraySet) Then

            r_arsArraySet.CloseArraySet()

        End If
        r_arsArraySet = Nothing

        r_arsArraySet = New Arrayset

        On Error GoTo 0

        ' On failure the caller still gets the new, empty Arrayset together with False.
        If OpenSQL(v_strSQL, l_arrRows, l_arrColDefs, True) Then

            l_blnReturn = True

            With r_arsArraySet

                ' Each Arrayset takes this layer's DefNull values as they stand at open time, plus
                ' its SQL text and a back-reference in CommonDBParent.
                .DefNullBoolean = DefNullBoolean
                .DefNullDate = DefNullDate
                .DefNullNumeric = DefNullNumeric
                .DefNullString = DefNullString

                .SetFields(l_arrColDefs, l_arrRows)


                .SQL = v_strSQL
                .CommonDBParent = Me
            End With

        End If

        OpenArraySet = l_blnReturn

    End Function

    Public Function OpenDataSet(ByVal v_strSQL As String, ByRef r_objDataSet As DataSet, v_strDataSetName As String) As Boolean

        Dim l_blnReturn As Boolean

        l_blnReturn = False

        ' Cleared first, so any DataSet the caller passed in is dropped before the query runs.
        r_objDataSet = Nothing

        If objCommonDB.OpenSQLDataSet(v_strSQL, r_objDataSet, v_strDataSetName) Then

            l_blnReturn = True

        End If

        OpenDataSet = l_blnReturn

    End Function

    Public Function ExecuteSQL(ByVal strSQL As String) As Boolean


        ExecuteSQL = objCommonDB.ExecuteSQL(strSQL)

    End Function

    ''' <summary>
    ''' This setter and the ones below follow one pattern: keep the value locally so the getter
    ''' works for either connection type, and pass it on only for DBNetwork.
    ''' </summary>
    Public Property ODBCDSName() As String
        Get
            ODBCDSName = strODBCDSName
        End Get
        Set(ByVal NewValue As String)
            strODBCDSName = NewValue


            If ConnectionType = ConnectionTypeType.DBNetwork Then
                objCommonDB.ODBCDSName = strODBCDSName
            End If
        End Set
    End Property


    Public Property ODBCUserID() As String
        Get
            ODBCUserID = strODBCUserID
        End Get
        Set(ByVal NewValue As String)
            strODBCUserID = NewValue


            If ConnectionType = ConnectionTypeType.DBNetwork Then
                objCommonDB.ODBCUserID = strODBCUserID
            End If

        End Set
    End Property


    Public Property MSAccessUserID() As String

        Get
            MSAccessUserID = strMSAccessUserID
        End Get
        Set(ByVal NewValue As String)
            strMSAccessUserID = NewValue

            If ConnectionType = ConnectionTypeType.DBNetwork Then
                objCommonDB.MSAccessUserID = strMSAccessUserID
            End If


        End Set

    End Property


    Public Property MSAccessPassword() As String
        Get
            MSAccessPassword = strMSAccessPassword
        End Get
        Set(ByVal NewValue As String)
            strMSAccessPassword = NewValue

            If ConnectionType = ConnectionTypeType.DBNetwork Then
                objCommonDB.MSAccessPassword = strMSAccessPassword
            End If


        End Set
    End Property

    Public Property MSDBPassword() As String
        Get
            MSDBPassword = strMSDBPassword
        End Get
        Set(ByVal NewValue As String)
            strMSDBPassword = NewValue

            If ConnectionType = ConnectionTypeType.DBNetwork Then
                objCommonDB.MSDBPassword = strMSDBPassword
            End If

        End Set
    End Property

    Public Property ODBCPassword() As String
        Get
            ODBCPassword = strODBCPassword
        End Get
        Set(ByVal NewValue As String)
            strODBCPassword = NewValue

            If ConnectionType = ConnectionTypeType.DBNetwork Then
                objCommonDB.ODBCPassword = strODBCPassword
            End If

        End Set
    End Property

    Public Property Provider() As String
        Get
            Provider = pstrProvider
        End Get
        Set(ByVal NewValue As String)
            pstrProvider = NewValue

            If ConnectionType = ConnectionTypeType.DBNetwork Then
                objCommonDB.Provider = pstrProvider
            End If

        End Set
    End Property

    Public Property OLEDBConnect() As String
        Get
            OLEDBConnect = pstrOLEDBConnect
        End Get
        Set(ByVal NewValue As String)
            pstrOLEDBConnect = NewValue

            If ConnectionType = ConnectionTypeType.DBNetwork Then
                objCommonDB.OLEDBConnect = pstrOLEDBConnect
            End If

        End Set
    End Property

    Public Property Connect() As String
        Get
            Connect = pstrConnect
        End Get
        Set(ByVal NewValue As String)
            pstrConnect = NewValue

            If ConnectionType = ConnectionTypeType.DBNetwork Then
                objCommonDB.Connect = pstrConnect
            End If

        End Set
    End Property

    Public Property OLEDBUserID() As String
        Get
            OLEDBUserID = pstrOLEDBUserID
        End Get
        Set(ByVal NewValue As String)
            pstrOLEDBUserID = NewValue

            If ConnectionType = ConnectionTypeType.DBNetwork Then
                objCommonDB.OLEDBUserID = pstrOLEDBUserID
            End If


        End Set
    End Property

    Public Property OLEDBPassword() As String
        Get
            OLEDBPassword = pstrOLEDBPassword
        End Get
        Set(ByVal NewValue As String)
            pstrOLEDBPassword = NewValue

            If ConnectionType = ConnectionTypeType.DBNetwork Then
                objCommonDB.OLEDBPassword = pstrOLEDBPassword
            End If

        End Set
    End Property

    ''' <summary>
    ''' The Long is stored in an Integer field, so a value outside the Integer range raises an
    ''' overflow here.
    ''' </summary>
    Public Property SQLLogTimeOutInSeconds() As Long

        Get
            SQLLogTimeOutInSeconds = m_intSQLLogTimeOutInSeconds
        End Get
        Set(ByVal NewValue As Long)

            m_intSQLLogTimeOutInSeconds = NewValue

            If ConnectionType = ConnectionTypeType.DBNetwork Then
                objCommonDB.SQLLogTimeOutInSeconds = m_intSQLLogTimeOutInSeconds
            End If


        End Set

    End Property

    ''' <summary>
    ''' Reads and writes the same value as the public plngMaxRecords field.
    ''' </summary>
    Public Property MaxRecords() As Long
        Get
            MaxRecords = plngMaxRecords
        End Get
        Set(ByVal NewValue As Long)
            plngMaxRecords = NewValue

            If ConnectionType = 0 Then
                objCommonDB.MaxRecords = plngMaxRecords
            End If

        End Set
    End Property

    ''' <summary>
    ''' OpenArraySet copies these defaults into each Arrayset it builds, so a change affects only
    ''' Arraysets opened afterwards.
    ''' </summary>
    Public Property DefNullString() As Object
        Get
            DefNullString = m_varDefNullString
        End Get
        Set(ByVal NewValue As Object)
            m_varDefNullString = NewValue

            If ConnectionType = ConnectionTypeType.DBNetwork Then
                objCommonDB.DefNullString = NewValue
            End If

        End Set
    End Property

    Public Property DefNullNumeric() As Object
        Get
            DefNullNumeric = m_varDefNullNumeric
        End Get
        Set(ByVal NewValue As Object)
            m_varDefNullNumeric = NewValue

            If ConnectionType = ConnectionTypeType.DBNetwork Then
                objCommonDB.DefNullNumeric = NewValue
            End If

        End Set
    End Property

    Public Property DefNullDate() As Object
        Get
            DefNullDate = m_varDefNullDate
        End Get
        Set(ByVal NewValue As Object)
            m_varDefNullDate = NewValue

            If ConnectionType = ConnectionTypeType.DBNetwork Then
                objCommonDB.DefNullDate = NewValue
            End If


        End Set
    End Property

    Public Property DefNullBoolean() As Object
        Get
            DefNullBoolean = m_varDefNullBoolean
        End Get
        Set(ByVal NewValue As Object)
            m_varDefNullBoolean = NewValue

            If ConnectionType = ConnectionTypeType.DBNetwork Then
                objCommonDB.DefNullBoolean = NewValue
            End If
        End Set
    End Property

    Public Property Silent() As Boolean
        Get
            Silent = m_blnSilent
        End Get
        Set(ByVal NewValue As Boolean)
            m_blnSilent = NewValue
            If ConnectionType = ConnectionTypeType.DBNetwork Then
                objCommonDB.Silent = m_blnSilent
            End If

        End Set
    End Property

    ''' <summary>
    ''' Row window passed on to clsCommonDB; this class does not apply it itself.
    ''' </summary>
    Public Property MinRowToRetrieve As Long
        Get
            MinRowToRetrieve = m_lngMinRowToRetrieve
        End Get
        Set(ByVal NewValue As Long)
            m_lngMinRowToRetrieve = NewValue

            If ConnectionType = ConnectionTypeType.DBNetwork Then
                objCommonDB.MinRowToRetrieve = m_lngMinRowToRetrieve
            End If

        End Set
    End Property

    Public Property MaxRowToRetrieve As Long
        Get
            MaxRowToRetrieve = m_lngMaxRowToRetrieve
        End Get
        Set(ByVal NewValue As Long)
            m_lngMaxRowToRetrieve = NewValue
            If ConnectionType = ConnectionTypeType.DBNetwork Then
                objCommonDB.MaxRowToRetrieve = m_lngMaxRowToRetrieve
            End If

        End Set
    End Property

End Class
