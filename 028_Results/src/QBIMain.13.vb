Imports CommonDBLayer
Imports System.Data.OleDb
Imports Legacy.CommonDBLayer
Imports LorraTia.Results.ResultsClient
Imports ResultsBusinessLogic.ResultsClasses
Imports Legacy.Criteria
Imports ResultsServer
Imports System.Windows.Forms
Imports System.Drawing.Printing
Imports System.ServiceModel
Imports Results.QuickBooksOnlineExporter

Partial Module QBIMain

#Region "General"

    Public Enum Log As Short
        Mandatory = 0
        IO = 1
        Process = 2
        Reset = 999
    End Enum


    Public Enum AccountingPrograms As Short
        QBDesktop = 0
        QBOE 'Online Edition
        Xero
        QBIIF 'IIF file of QuickBooks Desktop
    End Enum

#End Region

#Region "Attempt at simple way of dealing with pricelevel changes"
    ''' <summary>
    ''' Main entry point to import the product locations from QB
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ImportLocations(Optional ByRef r_txtDisplay As Control = Nothing, Optional v_dteLastImport As Date = #1/1/1980#) As Boolean
        Dim strLogString As String
        Dim strMsg1 As String = ""
        Dim strListIDs As String = ""
        Dim strLastDateField As String
        Dim dtExistingLocationRecs As New DataTable
        Dim r1 As Short
        Dim strEdited As String = ""
        Dim dtLocations As New DataTable
        Dim strSql As String = ""
        Dim lngRet As Int32
        Dim i As Integer = 0
        Dim strTableName As String
        Dim rsExistingLocations As Arrayset = Nothing
        Dim rsNewLocation As Arrayset = Nothing

        g_intDoingWhat = 24
        g_strImportWhat = "Location"
        strMsg1 = "Import " & g_strImportWhat & "s" & " started by " & Program.Security.ProperUserID & " with last import date " & v_dteLastImport & " on"

        LogMe("", Log.Mandatory)
        LogMe(strMsg1, Log.Mandatory)
        LogMe(strMsg1, Log.IO)
        LogMe("", 7)
        LogMe(strMsg1, 7)

        g_lngImpExpCount = 0
        If r_txtDisplay Is Nothing Then r_txtDisplay = New Label
        r_txtDisplay.Text = ProcDisplay() & "Detecting " & g_strImportWhat & " modifications in QB..."
        MyDoEvents()

        strListIDs = "" 'Building a list of all products in results that have not been modified in QB so that they can be somehow handled programmatically

        'pull down with just a list of ListIDs
        r1 = Get25QBRecs3(g_strImportWhat, "Start", v_dteLastImport, dtExistingLocationRecs, 9999, strEdited, "", "", "", "ZZZY", "ZZZY", "")

        ' The first pull asks only for locations changed since v_dteLastImport. A "*LAST*BADS"
        ' value in the first cell means nothing changed. In that case the last-import date is
        ' still moved forward.
        If GetDTValue(dtExistingLocationRecs, 1, 0) = "*LAST*BADS" Then
            'assume for now just not imporiting when EOF then skip processing file'
            'this will change later when we need see what items have been altered and output accordingly'
            ImportLocations = False
            strMsg1 = "Not importing -- no changes made since last import"
            LogMe(strMsg1, Log.Mandatory)
            LogMe(strMsg1, Log.IO)
            LogMe(strMsg1, 7)

            strLastDateField = "QBI_Last" & g_strImportWhat & "ImportDate"
            WriteIniParam("[QBI]", strLastDateField, Format(Now, "yyyy/MM/dd"), "")
            QBIDesktopForm.UpdateMenuButtonDates(17)
            strMsg1 = "Import " & g_strImportWhat & "s" & " started by " & Program.Security.ProperUserID & " with last import date " & v_dteLastImport & " on"

            r_txtDisplay.Text = g_strImportWhat & " Import Completed (nothing imported)"
            'the problem is that there can be no groups that have changed and there can be no associated products that have either

            ImportLocations = True
        Else

            ' Existing QB-linked locations are read before they are deleted. This snapshot is the
            ' only record of the old codes, which are compared with the re-imported ones further
            ' down.
            strSql = "SELECT Code, Description, QBI_ListID from Lookup_ProductLocations WHERE QBI_ListID > ''"  'set here for backwards compatibility while I transition changes out the customer level

            ' The function exits here before anything is removed, so a failed read never leaves
            ' the table emptied with the old codes lost.
            If Not Program.CommonDB.OpenArraySet(strSql, rsExistingLocations) Then
                Call MsgBox("Failed to read exisiting location Table: " & Err.Description & vbNewLine & strSql)
                ImportLocations = False
                Exit Function
            End If

            'kill all the locations

            strLogString = "Removing existing QB location data"
            LogMe(strLogString, 7)

            ' Only rows with a QBI_ListID are removed. Locations entered without a QB ListID stay
            ' in place.
            If Not DeleteAllPriceLevels("lookup_ProductLocation", " WHERE QBI_ListID>'' ", "*nada*") Then
                strLogString = "Removal failed"
                LogMe(strLogString, 7)
                Call MsgBox("Failed to remove existing locations prior to import")
                ImportLocations = False
                Exit Function
            End If

            ' The second pull starts from 1/1/1980, so it fetches the full location list rather
            ' than only the changes. Every QB-linked row was just deleted.
            r1 = Get25QBRecs3(g_strImportWhat, "Start", "01/01/1980", dtExistingLocationRecs, 9999, strEdited, "", "", "", "ZZZY", "ZZZY", "")

            SaveLocations(dtExistingLocationRecs, r_txtDisplay, i)

            rsExistingLocations.MoveFirst()

            ' Each old location is matched to its re-imported row by ListID. When the code
            ' differs, the old code is replaced with the new one in the ProductLocation field of
            ' all detail transaction lines.
            Do While rsExistingLocations.EOF = False
                strSql = "SELECT Code, Description, QBI_ListID from Lookup_ProductLocations "
                ' Single quotes are doubled so the ListID can sit inside a SQL string literal.
                strSql = strSql & "WHERE QBI_ListID = '" & Replace(rsExistingLocations.Fields("QBI_ListID").value & "", "'", "''") & "'"
                Program.CommonDB.OpenArraySet(strSql, rsNewLocation)

                If rsNewLocation IsNot Nothing AndAlso Not rsNewLocation.EOF AndAlso NullB(rsNewLocation.Fields("Code").Value) <> rsExistingLocations.Fields("Code").Value Then
                    ChangeFieldInAllDetailTransactions(rsExistingLocations.Fields("Code").Value, rsNewLocation.Fields("Code").Value, "ProductLocation")
                End If
                rsExistingLocations.MoveNext()
            Loop

            r_txtDisplay.Text = "Location Import Completed (" & g_lngImpExpCount & " groups imported)"

            MyDoEvents()
            strLogString = r_txtDisplay.Text & " - completed on"
            LogMe(strLogString, Log.Mandatory)
            LogMe("", Log.Mandatory)

            ' The last-import date is written only once the import has finished, as yyyy/MM/dd
            ' under [QBI].
            strLastDateField = "QBI_Last" & g_strImportWhat & "ImportDate"
            WriteIniParam("[QBI]", strLastDateField, Format(Now, "yyyy/MM/dd"), "")
            QBIDesktopForm.UpdateMenuButtonDates(17)

            ImportLocations = True
        End If

    End Function

#End Region

End Module
