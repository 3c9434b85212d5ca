' Two JSON web methods store and fetch a signature for an activity, quote, invoice or sales order.
' AddSignature turns the posted signature points into a bitmap through Signature. It writes that
' bitmap and the raw points as .bmp and .json files in a folder for the object under the
' DIR_ATTACHMENTS setting, then updates or inserts the SIGNATURE row in Results_Documents that
' points at the bitmap. GetSignature finds that row, swaps the extension of its Location for .json
' and reads the points back from the same folder. Both methods map the type codes a, q, i and so
' to a key column and folder prefix in the same way, and both authenticate the user string before
' doing any work.
Imports System.Data
Imports System.IO
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Web
Imports System.Web.Services
Imports System.Web.Script.Services
Imports System.Web.UI
Imports CommonSystem

Partial Class SignaturePage
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Add/Edit Signature as a document and insert in Results_Documents 
    ''' </summary>
    ''' <param name="userString">String containing the ResultsAuth Cookie</param>
    ''' <param name="objectType">Type of the Object; Activity, Quote, Invoice, SalesOrder';<P />
    ''' Valid Values: 
    ''' <list type="bullet">
    ''' <item><description><b>a: </b>Activity</description></item>
    ''' <item><description><b>q: </b>Quote</description></item>
    ''' <item><description><b>i: </b>Invoice</description></item>
    ''' <item><description><b>so: </b>SalesOrder</description></item>
    ''' </list>
    ''' </param>
    ''' <param name="objectID">ID of the Object</param>
    ''' <param name="contactID">ID of the Contact who signed the Activity</param>
    ''' <param name="categoryCode">Category Code of the Document; See GetCategoryDocument Result</param>
    ''' <param name="signature">Signature Points</param>
    ''' <returns>Success Message</returns>
    <WebMethod(EnableSession:=True)> _
    <ScriptMethod(ResponseFormat:=ResponseFormat.Json)> _
    Public Shared Function AddSignature(ByVal userString As String, ByVal objectType As String, ByVal objectID As Integer, ByVal contactID As String, ByVal categoryCode As String, ByVal signature As String) As String

        ' SetSysMobile fills oSystem from the user string, and it then supplies the
        ' DIR_ATTACHMENTS setting, the database type and the database connection used below.
        Dim oSystem As New clsSystem
        Dim errMsg As String = String.Empty
        Dim documentID As Integer
        Dim sqlSelect As String
        Dim ds As DataSet
        Dim dt As DataTable
        Dim sDirectoryPath As String
        Dim objSignature As Signature
        Dim docIDColumn As String
        Dim docLocationColumn As String
        Dim userID As String
        Dim domainID As String
        Dim ID As String
        Dim nowDate As String
        Dim sqlUpdate As System.Text.StringBuilder
        Dim signatureBitmap As Bitmap = Nothing
        Dim contactNumber As Long

        ' Authentication runs outside the Try, so a rejected user string reaches the caller as
        ' UnauthorizedAccessException instead of being logged and replaced by the generic failure
        ' message.
        If Not ResultsCommon.SetSysMobile(userString, oSystem, errMsg) Or oSystem.objSecurity Is Nothing Then
            Throw New UnauthorizedAccessException(errMsg)
        End If

        Try
            ' The category code arrives URL-encoded and is placed inside a quoted literal in the
            ' UPDATE or INSERT, so it is decoded and then SQL-encoded.
            categoryCode = ResultsCommon.sqlEncode(HttpUtility.UrlDecode(categoryCode))
            contactID = HttpUtility.UrlDecode(contactID)
            ' contactID is placed unquoted in the SQL, so it becomes either canonical number text
            ' or the NULL keyword. For example, "00042" becomes "42", and "" or "abc" become NULL.
            If Long.TryParse(contactID, contactNumber) Then
                contactID = contactNumber.ToString()
            Else
                contactID = "NULL"
            End If
            objSignature = New Signature

            '--- Convert Signature From JSON to Bitmap ---  
            signatureBitmap = objSignature.SignatureToImage(signature)

            '--- Set Type Of Object For Query
            docIDColumn = String.Empty
            docLocationColumn = String.Empty
            sDirectoryPath = String.Empty

            ' The type code picks the key column, the file base name and the folder. For example,
            ' "q" with objectID 17 gives QuoteID, QuoteSignature and DIR_ATTACHMENTS\Q17. Matching
            ' is case-sensitive, so "A" throws and is reported as a failed add.
            Select Case objectType
                Case "a"
                    docIDColumn = "ActivityID"
                    docLocationColumn = "ActivitySignature"
                    sDirectoryPath = Path.Combine(oSystem.Value("DIR_ATTACHMENTS"), "A" & objectID)
                Case "q"
                    docIDColumn = "QuoteID"
                    docLocationColumn = "QuoteSignature"
                    sDirectoryPath = Path.Combine(oSystem.Value("DIR_ATTACHMENTS"), "Q" & objectID)
                Case "i"
                    docIDColumn = "InvoiceID"
                    docLocationColumn = "InvoiceSignature"
                    sDirectoryPath = Path.Combine(oSystem.Value("DIR_ATTACHMENTS"), "I" & objectID)
                Case "so"
                    docIDColumn = "SalesOrderID"
                    docLocationColumn = "SalesOrderSignature"
                    sDirectoryPath = Path.Combine(oSystem.Value("DIR_ATTACHMENTS"), "SO" & objectID)
                Case Else
                    Throw New ArgumentException("Unrecongized Object Type")
            End Select

            ' The folder has to exist before the bitmap is saved into it.
            If Not Directory.Exists(sDirectoryPath) Then
                Directory.CreateDirectory(sDirectoryPath)
            End If

            '--- Save Bitmap to Disk ---
            signatureBitmap.Save(Path.Combine(sDirectoryPath, docLocationColumn & ".bmp"), ImageFormat.Bmp)
            ' The JSON file uses the same base name as the bitmap because GetSignature derives the
            ' JSON name from the stored .bmp location. Each call overwrites both files for the
            ' object.
            File.WriteAllText(Path.Combine(sDirectoryPath, docLocationColumn & ".json"), signature)

            '--- Retrieve Current Signature Document (If Exists)
            ds = New DataSet
            ' A documentID of 0 means no existing signature row was found, and it selects the
            ' INSERT branch below.
            documentID = 0

            sqlSelect = String.Concat("SELECT DocumentID FROM Results_Documents WHERE ", docIDColumn, " = ", objectID, " And DocumentType = 'SIGNATURE'")

            If Not String.IsNullOrEmpty(sqlSelect) Then
                If oSystem.objCommonDB.OpenDataSet(sqlSelect, ds, "Signature") Then
                    dt = ds.Tables(0)
                    ' Only exactly one matching row counts as existing. With zero rows or several
                    ' rows, documentID stays 0 and a new row is inserted.
                    If Not dt Is Nothing AndAlso dt.Rows.Count = 1 Then
                        Dim intDocumentId As Integer
                        If Integer.TryParse(dt.Rows(0).Item("DocumentID").ToString(), intDocumentId) Then
                            documentID = intDocumentId
                        End If
                    End If
                End If
            End If

            userID = String.Empty
            domainID = String.Empty
            ID = String.Empty
            ' The user ID parsed from the user string fills the audit and owner columns.
            SecurityHTML.UnFormatUserString(userString, userID, domainID, ID)

            ' nowDate is a date expression built for the database type. It is placed unquoted in
            ' the SQL.
            nowDate = Utility.SQLDate(oSystem.DBType, Now(), Now())

            sqlUpdate = New System.Text.StringBuilder

            ' The update keeps the DocumentID and the Added columns. It refreshes the location,
            ' contact, category and update audit fields.
            If documentID > 0 Then
                sqlUpdate.Append("UPDATE Results_Documents")
                ' Location is relative to DIR_ATTACHMENTS and is built as the upper-cased type
                ' code, the ID, a slash and the base name. For example, "so" and 5 give
                ' SO5/SalesOrderSignature.bmp, which matches the folder created above.
                sqlUpdate.Append(String.Format(" SET UpdatedBy='{0}', UpdatedOn={1}, Location='{2}', ContactID={3}, CategoryCode='{4}' ", {ResultsCommon.sqlEncode(userID), nowDate, objectType.ToUpper() + objectID.ToString() + "/" + ResultsCommon.sqlEncode(docLocationColumn) + ".bmp", contactID, categoryCode}))
                sqlUpdate.Append(String.Concat(" WHERE DocumentID = ", documentID))
            Else
                Dim pathToFile As String
                Dim documentSeqID As Integer

                pathToFile = objectType.ToUpper() + objectID.ToString() + "/" + ResultsCommon.sqlEncode(docLocationColumn) + ".bmp"
                documentSeqID = 0

                ' A new DocumentID is drawn from the SeqNumbers sequence before the INSERT is
                ' built.
                documentSeqID = CInt(UtilityDB.NewSeqID(oSystem.objCommonDB, "Results_Documents", "DocumentID", "SeqNumbers", "Results_Documents", True))

                sqlUpdate.Append("INSERT INTO Results_Documents")
                sqlUpdate.Append(String.Format(" (DocumentID,DocumentType,Location,LocationType,Owner,Private,IsMailMergeDoc,AddedBy,AddedOn,UpdatedBy,UpdatedOn,ContactID,CategoryCode,{0},Description)", docIDColumn))
                ' LocationType 'D' is the only value for which GetSignature reads the JSON back.
                ' AddedOn and UpdatedOn share the same nowDate, and Owner, AddedBy and UpdatedBy
                ' are all the current user.
                sqlUpdate.Append(String.Format(" Values ({0},'SIGNATURE','{1}','D','{2}','N','N','{2}',{3},'{2}',{3},{4},'{5}',{6},'Activity Signature')", {documentSeqID, ResultsCommon.sqlEncode(pathToFile), ResultsCommon.sqlEncode(userID), nowDate, contactID, categoryCode, objectID}))
            End If

            ' The files are written before this statement runs, so if it fails they stay on disk
            ' while the table is unchanged.
            oSystem.objCommonDB.ExecuteSQL(sqlUpdate.ToString())

            Return "Signature accepted."

        Catch ex As Exception
            ' Full details go to the error log, and the caller receives only a generic message.
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString, Nothing)
            Throw New Exception("Failed To Add Signature.")
        Finally
            ' The bitmap is disposed after both success and failure. It is Nothing if the
            ' conversion threw.
            If signatureBitmap IsNot Nothing Then
                signatureBitmap.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Get the signature for the specified object.
    ''' </summary>
    ''' <param name="userString">String containing the ResultsAuth Cookie</param>
    ''' <param name="objectType">Type of the Object; Activity, Quote, Invoice, SalesOrder';<P />
    ''' Valid Values: 
    ''' <list type="bullet">
    ''' <item><description><b>a: </b>Activity</description></item>
    ''' <item><description><b>q: </b>Quote</description></item>
    ''' <item><description><b>i: </b>Invoice</description></item>
    ''' <item><description><b>so: </b>SalesOrder</description></item>
    ''' </list>
    ''' </param>
    ''' <param name="objectID">ID of the Object</param>
    ''' <returns>Signature Points of the Signature Document</returns>
    <WebMethod(EnableSession:=True)> _
    <ScriptMethod(ResponseFormat:=ResponseFormat.Json)> _
    Public Shared Function GetSignature(ByVal userString As String, ByVal objectType As String, ByVal objectID As Integer) As String

        Dim oSystem As New clsSystem
        Dim errMsg As String = String.Empty
        Dim sqlSelect As System.Text.StringBuilder
        Dim ds As DataSet
        Dim dt As DataTable
        Dim result As String
        Dim signatureJson As String
        Dim locationFile As String
        Dim directoryPath As String
        Dim locationType As String


        ' A non-positive ID returns an empty string at once, without authentication or database
        ' access.
        If objectID <= 0 Then Return String.Empty

        If Not ResultsCommon.SetSysMobile(userString, oSystem, errMsg) Or oSystem.objSecurity Is Nothing Then
            Throw New UnauthorizedAccessException(errMsg)
        End If

        Try
            signatureJson = String.Empty
            directoryPath = String.Empty

            '--- Set Location and Directory Based on Object Type
            sqlSelect = New System.Text.StringBuilder
            ' The common part of the query is built first, and the Select Case below appends the
            ' key filter for the object type.
            sqlSelect.Append("Select Location, LocationType ")
            sqlSelect.Append(" FROM Results_Documents")
            sqlSelect.Append(" WHERE DocumentType = 'SIGNATURE' ")

            ' This mapping must match the one in AddSignature, or the folder read here will differ
            ' from the folder written there.
            Select Case objectType
                Case "a"
                    sqlSelect.Append(String.Concat(" AND ActivityID = ", objectID))
                    directoryPath = Path.Combine(oSystem.Value("DIR_ATTACHMENTS"), "A" & objectID)
                Case "q"
                    sqlSelect.Append(String.Concat(" AND QuoteID = ", objectID))
                    directoryPath = Path.Combine(oSystem.Value("DIR_ATTACHMENTS"), "Q" & objectID)
                Case "i"
                    sqlSelect.Append(String.Concat(" AND InvoiceID = ", objectID))
                    directoryPath = Path.Combine(oSystem.Value("DIR_ATTACHMENTS"), "I" & objectID)
                Case "so"
                    sqlSelect.Append(String.Concat(" AND SalesOrderID = ", objectID))
                    directoryPath = Path.Combine(oSystem.Value("DIR_ATTACHMENTS"), "SO" & objectID)
                Case Else
                    Throw New ArgumentException("Unrecongized Object Type")
            End Select

            ds = New DataSet
            result = String.Empty
            locationType = String.Empty

            If oSystem.objCommonDB.OpenDataSet(sqlSelect.ToString(), ds, "Signature") Then
                dt = ds.Tables(0)
                ' A missing row or several rows leave result empty, so the method returns an empty
                ' string.
                If Not dt Is Nothing AndAlso dt.Rows.Count = 1 Then
                    ' Backslashes become forward slashes so the file name can be taken from the
                    ' stored location.
                    result = dt.Rows(0).Item("Location").ToString().Replace("\", "/")
                    locationType = dt.Rows(0).Item("LocationType").ToString()
                End If
            End If

            If Not String.IsNullOrEmpty(result) Then

                ' Only the base name of the stored location is kept, and the folder comes from
                ' directoryPath. For example, A12/ActivitySignature.bmp gives
                ' ActivitySignature.json.
                result = Path.GetFileNameWithoutExtension(result) + ".json"

                ' The comparison is case-sensitive, so only an exact "D" leads to a file read.
                If String.Equals(locationType, "D") Then
                    'Read the text from the Json file.
                    locationFile = Path.Combine(directoryPath, result)

                    ' A missing JSON file gives an empty result instead of an error.
                    If File.Exists(locationFile) Then
                        signatureJson = File.ReadAllText(locationFile)
                    End If
                End If

            End If

            ' The result is empty when there is no single row, the LocationType is not D, or the
            ' file is absent.
            Return signatureJson

        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString, Nothing)
            Throw New Exception("Failed To Get Signature.")
        End Try

    End Function

End Class
