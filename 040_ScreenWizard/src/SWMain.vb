Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.IO
Partial Module SWMain

  ''' <summary>
  ''' Codes for the database kind held in intDBType and intRefDBType; this module only ever assigns
  ''' pACCESS or pSQLSERVER to them.
  ''' </summary>
  Private Const pACCESS As Integer = 0
  Private Const pORACLE As Integer = 1
  Private Const pSQLSERVER As Integer = 2
  Private Const pOTHERDB As Integer = 3

  ''' <summary>
  ''' intDBType describes objCommonDB and intRefDBType describes objRefCommonDB; ConvertType reads
  ''' only intRefDBType when it picks column types.
  ''' </summary>
  Public intDBType As Integer
  Private intRefDBType As Integer

  ''' <summary>
  ''' objCommonDB is the chosen main database, objRefCommonDB the screen database (the same object
  ''' as objCommonDB when no reference MDB name is given), and objSWRefCommonDB the SWRef database
  ''' that the form receives as its reference connection.
  ''' </summary>
  Public objCommonDB As CommonDBLayer.clsCommonDBLayer
  Public objRefCommonDB As CommonDBLayer.clsCommonDBLayer
  Public objSWRefCommonDB As CommonDBLayer.clsCommonDBLayer

  'Purpose : This is the Starting Procedure and the Main loop
  <STAThread()> _
  Public Sub Main()

    Dim objAccessType As frmAccessType
    Dim frmMain As frmRefModal

    Application.EnableVisualStyles()
    Application.DoEvents()

    'Get the database option to work with
    objAccessType = New frmAccessType
    ' The dialog supplies every connection setting read below; if it is not confirmed, Main
    ' returns before any connection object is created.
    objAccessType.ShowDialog()
    If Not objAccessType.OK2Continue Then
      Exit Sub
    End If

    'Set the Connection details for the MDB
    objCommonDB = New CommonDBLayer.clsCommonDBLayer
    objRefCommonDB = New CommonDBLayer.clsCommonDBLayer

    With objCommonDB
      .ConnectionType = CommonDBLayer.clsCommonDBLayer.ConnectionTypeType.DBNetwork
      ' A non-blank Access file name makes both the main and reference kinds Access; otherwise the
      ' ODBC login and DSN are used and both kinds become SQL Server.
      If Len(VB.Trim$(objAccessType.strMSAccessDBName)) > 0 Then
        intDBType = pACCESS
        intRefDBType = pACCESS
        .MSAccessDBName = objAccessType.strMSAccessDBName
        ' The workgroup system DB, user and password are set only together, and only when a system
        ' DB path is given; the database password is applied independently of them.
        If Len(objAccessType.strMSSystemDB) > 0 Then
          .MSAccessSystemDB = objAccessType.strMSSystemDB
          .MSAccessUserID = objAccessType.strMSUserID
          .MSAccessPassword = objAccessType.strMSPassword
        End If
        If Len(objAccessType.strMSDBPassword) > 0 Then
          .MSDBPassword = objAccessType.strMSDBPassword
        End If
      Else
        intDBType = pSQLSERVER
        intRefDBType = pSQLSERVER
        .ODBCUserID = objAccessType.strODBCUserID
        .ODBCPassword = objAccessType.strODBCPassword
        .ODBCDSName = objAccessType.strODBCDSName
      End If
    End With

    objCommonDB.DefNullBoolean = False
    objCommonDB.DefNullNumeric = 0
    objCommonDB.DefNullString = ""

    'Check the Structure of the screen database
    If Len(objAccessType.strRefMSAccessDBName) > 0 Then
      intRefDBType = pACCESS
      With objRefCommonDB
        .ConnectionType = CommonDBLayer.clsCommonDBLayer.ConnectionTypeType.DBNetwork
        .MSAccessDBName = objAccessType.strRefMSAccessDBName
        If Len(objAccessType.strRefSystemDB) > 0 Then
          .MSAccessSystemDB = objAccessType.strRefSystemDB
          .MSAccessUserID = objAccessType.strRefUserID
          .MSAccessPassword = objAccessType.strRefPassword
        Else
          .MSDBPassword = objAccessType.strMSRefPassword
        End If
      End With

      objRefCommonDB.DefNullBoolean = False
      objRefCommonDB.DefNullNumeric = 0
      objRefCommonDB.DefNullString = ""
    Else
      ' Both variables then point at one connection, so the Silent and MaxRecords changes made in
      ' CheckStructure hit the same object whichever table is probed.
      objRefCommonDB = objCommonDB
    End If

    ' This runs before the form opens, so any missing tables or columns are added before
    ' frmRefModal uses the screen database.
    CheckStructure(objAccessType.strRefMSAccessDBName, objAccessType.strMSAccessDBName)

    ' Initialise the SWRef database object
    objSWRefCommonDB = New CommonDBLayer.clsCommonDBLayer
    objSWRefCommonDB.ConnectionType = CommonDBLayer.clsCommonDBLayer.ConnectionTypeType.DBNetwork

    ' A path to an existing file opens SWRef as Access; any other non-blank value is treated as a
    ' server name, and SQLOLEDB connects with Windows authentication.
    If Len(objAccessType.strSWRefMDBName) > 0 Then
      If File.Exists(objAccessType.strSWRefMDBName) Then
        objSWRefCommonDB.MSAccessDBName = objAccessType.strSWRefMDBName
        objSWRefCommonDB.MSDBPassword = "<SWREF_DB_PASSWORD>"
      Else
        objSWRefCommonDB.Provider = "SQLOLEDB"
        objSWRefCommonDB.OLEDBConnect = "DATABASE=SWRef;SERVER=" & objAccessType.strSWRefMDBName & _
                  ";TRUSTED_CONNECTION=Yes;Connect Timeout=600;"
      End If
    ElseIf intDBType = pSQLSERVER Then
      ' On an ODBC data source the SWRef screens live in their own database, SWRef (as on a server above), through
      ' the data source of that name with the same login.
      objSWRefCommonDB.ODBCDSName = "SWRef"
      objSWRefCommonDB.ODBCUserID = objCommonDB.ODBCUserID
      objSWRefCommonDB.ODBCPassword = objCommonDB.ODBCPassword
    Else
      ' With no SWRef setting and an Access main database, swref.mdb is looked for in the current
      ' working directory, so the result depends on where the program was started.
      objSWRefCommonDB.MSAccessDBName = CurDir() & "\swref.mdb"
      objSWRefCommonDB.MSDBPassword = "<SWREF_DB_PASSWORD>"
    End If

    objSWRefCommonDB.DefNullBoolean = False
    objSWRefCommonDB.DefNullNumeric = 0
    objSWRefCommonDB.DefNullString = ""

    objAccessType = Nothing

    'Display the form
    frmMain = New frmRefModal
    With frmMain
      ' All properties are set before Init, and ShowDialog blocks until the form closes, which
      ' ends Main.
      .intDBType = intRefDBType
      .objCommonDB = objRefCommonDB
      .objRefCommonDB = objSWRefCommonDB
      .TableNumber = 1
      .Init()
      .ShowDialog()
    End With

  End Sub

  Private Sub CheckStructure(ByVal v_strMSAccessRefDBName As String, ByVal v_strMSAccessDBName As String)

    Dim i As Integer
    Dim j As Integer
    Dim k As Integer
    Dim intColsRef As Integer
    Dim intColsTbl As Integer
    Dim strSQL As String
    Dim rsTemp As CommonDBLayer.Arrayset = Nothing
    Dim objCommDB As CommonDBLayer.clsCommonDBLayer
    Dim intCurDBType As Integer
    Dim arrColDefs As Object
    Dim arrColsTbl As Object

    ' Row j of arrColDefs holds a table name in column 0 and that table's column array in column
    ' 1; REFFIELDLOOKUP is checked in the main database, and every other table in the reference
    ' database.
    arrColDefs = BuildStructure()

    For j = 0 To UBound(arrColDefs, 1)
      If arrColDefs(j, 0) = "REFFIELDLOOKUP" Then
        objCommDB = objCommonDB
        intCurDBType = intDBType
      Else
        objCommDB = objRefCommonDB
        intCurDBType = intRefDBType
      End If

      ' These settings apply only to the probe and are reset to False and 0 on both branches
      ' before any DDL runs.
      objCommDB.Silent = True
      objCommDB.MaxRecords = 1

      strSQL = "SELECT * FROM " & arrColDefs(j, 0)

      ' If the probe raises an error, Resume Next continues into the Then block, so the error is
      ' handled like a failed open and the table is created.
      On Error Resume Next
      If Not objCommDB.OpenArraySet(strSQL, rsTemp) Then
        objCommDB.Silent = False
        objCommDB.MaxRecords = 0
        On Error GoTo 0

        CreateTable(objCommDB, arrColDefs(j, 0), arrColDefs(j, 1))

      Else
        objCommDB.Silent = False
        objCommDB.MaxRecords = 0
        On Error GoTo 0

        arrColsTbl = arrColDefs(j, 1)

        intColsRef = UBound(arrColsTbl, 1)
        intColsTbl = rsTemp.Fields.Count

        ' Fields are indexed from 1 here. Example: with 5 fields, k runs from 1 to 5; if no name
        ' matches after trimming and case folding, k ends at 6, which is greater than 5 and marks
        ' the column as missing.
        For i = 0 To intColsRef
          For k = 1 To intColsTbl
            'Loop through fields
            If UCase$(VB.Trim(rsTemp.Fields(k).Name)) = UCase$(VB.Trim(arrColsTbl(i, 0))) Then
              Exit For
            End If
          Next k

          If k > intColsTbl Then
            ' Column rows hold the name, the type code, the size, and "Y" for NOT NULL; only
            ' missing columns are added, and existing ones are never altered.
            strSQL = "ALTER TABLE " & arrColDefs(j, 0) & " ADD [" & arrColsTbl(i, 0) & "] " & _
              ConvertType(arrColsTbl(i, 1), arrColsTbl(i, 2)) & " " & _
              VB.IIf(arrColsTbl(i, 3) = "Y", "NOT NULL", "NULL") & ""
            objCommDB.ExecuteSQL(strSQL)
          End If
        Next i
      End If
    Next j

  End Sub

  ' Create a new table definition in database
  Private Sub CreateTable(ByRef r_objCommonDB As CommonDBLayer.clsCommonDBLayer, _
            ByVal v_strTableName As String, ByRef r_arrColDefs As Object)

    Dim lngDataColCount As Integer
    Dim intDataCols As Integer
    Dim strSQL As String

    strSQL = "CREATE TABLE " & v_strTableName & " ("

    lngDataColCount = UBound(r_arrColDefs, 1)

    For intDataCols = 0 To lngDataColCount
      'Reconstruct field name
      strSQL = strSQL & "[" & r_arrColDefs(intDataCols, 0) & "] " & _
        ConvertType(r_arrColDefs(intDataCols, 1), r_arrColDefs(intDataCols, 2)) & " "

      strSQL = strSQL & VB.IIf(r_arrColDefs(intDataCols, 3) = "Y", "NOT NULL", "NULL")

      strSQL = strSQL & ", "
    Next intDataCols

    strSQL = VB.Left$(strSQL, Len(strSQL) - 2) & ")"

    r_objCommonDB.ExecuteSQL(strSQL)

  End Sub

  Private Function ConvertType(ByVal v_intColType As Integer, ByVal v_intColSize As Integer) As String

    Dim v_strResult As String = ""

    ' 3 or 4 maps to INT, and 10 to VARCHAR of the given size (for example 10 with size 50 gives
    ' VARCHAR(50)); size is ignored for other codes, and unlisted codes yield an empty string.
    Select Case v_intColType
      Case 3, 4
        v_strResult = "INT"
      Case 10
        v_strResult = "VARCHAR(" & v_intColSize & ")"
      Case 11
        ' The type follows intRefDBType even when the table being changed is REFFIELDLOOKUP in the
        ' main database.
        If intRefDBType = pACCESS Then
          v_strResult = "OLEOBJECT"
        Else
          v_strResult = "VARBINARY(MAX)"
        End If
      Case 12
        If intRefDBType = pACCESS Then
          v_strResult = "MEMO"
        ElseIf intRefDBType = pSQLSERVER Then
          v_strResult = "TEXT"
        End If
    End Select

    ConvertType = v_strResult

  End Function

End Module
