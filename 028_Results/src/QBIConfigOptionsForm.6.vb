#Region " Imports "

Option Strict Off
Option Explicit On

Imports System.Collections.Generic
Imports System.Linq

#End Region

Partial Friend Class QBIConfigOptionsForm
	Inherits System.Windows.Forms.Form

    Public Function LoadMatchingListviews(ByVal v_strResTable As String, ByVal v_strResCodeFld As String, ByVal v_strResDescrFld As String, ByVal v_strResQBIDFld As String, ByVal v_strQBXMLLoadFile As String, ByVal v_strQBNameFld As String, ByVal v_strQBDescrFld As String, ByRef r_frmMatch As GroupBox) As Boolean
        'routine to load two listviews to show matching between screen data and qb data
        '7/11/2014
        Dim j As Short
        Dim intInitIndex, intQBAltIndex As Short
        Dim dt As New DataTable
        ' intDBCount is reused below as the description column index, with -1 meaning no
        ' description column.
        Dim intQBCount, intDBCount As Short
        Dim pk As String
        Dim qb_id As String
        Dim tb As String
        Dim qry As String
        Dim data As CommonDBLayer.Arrayset = Nothing
        Dim rs As String
        Dim lst As ListBox = Nothing
        Dim qb1 As ListBox = Nothing
        Dim ups As Button = Nothing
        Dim downs As Button = Nothing
        ' Only slots (1,1) and (7,1) are filled here.
        Dim ars(7, 1) As String
        Dim Row As DataRow
        Dim blnSetArray As Boolean = False

        '9/23/2015 - since QBIExportLoad.LoadCustomer can return an array we need to see if that is the data we have for the "left list"
        LoadMatchingListviews = True
        '9/30/2015 Changed this test to see if the function proc has the max version 
        If g_strMaxXMLVersion = "" Then
            ' When no max XML version is known yet, the connection check is tried once. If that
            ' still leaves it empty, the function returns False before any control is touched.
            Dim strQBVersions As String = ""

            GetQBVersionCheckConnection(strQBVersions)

            If g_strMaxXMLVersion = "" Then
                LoadMatchingListviews = False
                Exit Function
            End If
        End If
        'talk to form and return these control...if you dont some done give control names..everythin inherits for now
        GetMatchingControlsFromFrame(r_frmMatch, lst, qb1, ups, downs)

        '7/11/2014 - change for new display, Left one at BegOnly and Right List available
        lst.Enabled = True
        ' Only the left list starts active. The right list and the move buttons stay disabled.
        qb1.Enabled = False
        ups.Enabled = False
        downs.Enabled = False

        'grab the qb thing into data table
        If Microsoft.VisualBasic.Left(v_strQBXMLLoadFile.ToUpper, 11) = "LISTQRY.TXT" Then
            'Dump logic for a QB String
            ars(1, 1) = Trim(Mid(v_strQBXMLLoadFile, 13))  '<-- note this one better start with "QBO" or it wont pass the first test and returns nothing, that routines tests for QBO at the start
            ' Val and "#.0" normalise the version, so "13" becomes "13.0".
            ars(7, 1) = Format(Val(g_strMaxXMLVersion), "#.0")  ' <-- 5/24/2016

            'Routine GetQBInfo3 -> GetDataTableColName3, ErrCnt, v_strFldName As String, v_blnSetArray
            QBIDataTable.GetQBInfo3("ListQry.Txt", ars, dt, False)     ''<-- this does not return an array, no 3rd Party logic involved, KEEP in ListQry.Txt, .IIF arrays would be db parameters passed inside an array, never in here
        Else 'The other option was a piped string
            'Load2 stuff
            If Microsoft.VisualBasic.Left(v_strQBXMLLoadFile, 1) = "{" Then    'an array 

                '7/11/2016
                blnSetArray = True
                dt.Columns.Add("ArrayData1", Type.GetType("System.String"))
                ' Strips the first and last character, the braces, so only the piped items are
                ' left to split.
                v_strQBXMLLoadFile = Mid(v_strQBXMLLoadFile, 2, Len(v_strQBXMLLoadFile) - 2)
                ' Row 0 is a placeholder that later receives the item count, because the fill loop
                ' below reads the count from row 0 and the items from row 1 on.
                Row = dt.NewRow
                Row.Item("ArrayData1") = ""
                dt.Rows.Add(Row)
                intQBCount = 0

                ' The loop ends only once the string is empty, so it depends on NextWord
                ' shortening it.
                While Len(v_strQBXMLLoadFile)
                    intQBCount = intQBCount + 1
                    qb_id = NextWord(v_strQBXMLLoadFile, "|")

                    Row = dt.NewRow
                    Row.Item("ArrayData1") = qb_id
                    dt.Rows.Add(Row)
                End While

                'WHy is this in index zero ?? 06/21/2019
                dt.Rows(0).Item(0) = Trim(Str(intQBCount))

            Else
                'lets get the QB stuff into a data table...right side
                'Routine GetQBInfo3 -> GetQBInfo -> CreateXmlDocument -> GetListOfItemsForRequest3 -> GetNextRequest3 -> NextRequest_Customer -> FormXMLRequest -> GetGenRequest -> ParseRequest -> ParseWord -> ParseCriterion ->
                'Returns IIF style extended fn, so not necessary to use an array
                'GetDataTableColName3, ErrCnt, v_strFldName As String, v_blnSetArray
                'GetQBInfo3
                ' WAS GetQBInfo2, which also just passed v_blnSetArray = false in the STEP1 ---- 3/28/2019

                'Lets stop dupping off LIST*.TXT and move it inline
                QBIDataTable.Get25QBRecs3(v_strQBXMLLoadFile, "", CDate("01/01/1980"), dt, 9999, "", "", "", "", "ZZZY", "ZZZY", "")
            End If
        End If

        '9/20/2017 - I want to change the 'M' attibute reference to "MainDescr" ' AM at some point 'M' may need to be more descriptive, for now lets just pass back 'MainDescr'

        qb1.Tag = "|"

        Dim blnFldNameFound As Boolean
        If blnSetArray = False Then
            '9/19/2014 - change to accept EXTENDED <field>

            'But this is string field names, so we can leave them alone
            pk = "<" & v_strQBNameFld & ">"
            blnFldNameFound = False 'This is an terminal, will bitch out if it fails
            intQBAltIndex = QBIDataTable.WhatCol3(dt, pk, blnFldNameFound)

            '3/25/2019 had to turn this into "<ListID>" for file "ListQryClass.Txt"    ' note this routine as of 5/26/2019 is only used for 2 things <data1=CLASS_TAX_LINE>|_|`-- CBO wtf, STORE PK in FIRST FIELD <data2=CLASSID> and <data3=DESCR>
            tb = "<ListID>"

            blnFldNameFound = False 'This is an terminal, will bitch out if it fails
            intInitIndex = QBIDataTable.WhatCol3(dt, tb, blnFldNameFound)
            If v_strQBDescrFld <> "" Then
                tb = "<" & v_strQBDescrFld & ">"

                blnFldNameFound = False 'This is an terminal, will bitch out if it fails
                intDBCount = QBIDataTable.WhatCol3(dt, tb, blnFldNameFound)
            Else
                'leave negative one
                intDBCount = -1
            End If
        Else
            ' In array mode intInitIndex and intDBCount keep their default of 0, so the
            ' description, name and ID in qb1.Tag all come from the single array column.
            intQBAltIndex = 0
        End If

        ' Clearing first keeps a reload from duplicating items, matching the Tag reset to "|"
        ' above.
        qb1.Items.Clear()

        ' Every load path must leave the record count in row 0, column 0. A non-numeric value
        ' gives 0 and leaves qb1 empty, and the count must fit in a Short.
        intQBCount = Val(QBIDataTable.GetDTValue(dt, 0, 0))

        For j = 1 To intQBCount
            qb1.Items.Add(QBIDataTable.GetDTValue(dt, intQBAltIndex, j))
            rs = IIf(intDBCount >= 0, QBIDataTable.GetDTValue(dt, intDBCount, j), "")
            ' Each entry is appended as "descr|~name|`listid|" after the leading "|", so the tag
            ' for two records reads "|d1|~n1|`id1|d2|~n2|`id2|".
            qb1.Tag = qb1.Tag & rs & "|~" & QBIDataTable.GetDTValue(dt, intQBAltIndex, j) & "|`" & QBIDataTable.GetDTValue(dt, intInitIndex, j) & "|"
        Next

        'get array of result codes/descriptions into recordset
        qry = "Select " & v_strResCodeFld & ", " & v_strResDescrFld & ", " & v_strResQBIDFld
        qry = qry & " FROM " & v_strResTable

        Program.CommonDB.OpenArraySet(qry, data)

        ' Reset together with Items so the Tag entries stay in step with the list rows.
        lst.Tag = "|"
        lst.Items.Clear()

        Do Until data.EOF

            rs = data.Fields(v_strResQBIDFld).value

            tb = data.Fields(v_strResCodeFld).value & QBMatchName(rs, " -> ", qb1)

            lst.Items.Add(tb)

            If InStr(tb, " -> ") = 0 Then data.Fields(v_strResQBIDFld).value = "" 'If no match, no QBName, Then null out QBID

            lst.Tag = lst.Tag & data.Fields(v_strResDescrFld).value & "|~" & data.Fields(v_strResCodeFld).value & "|`" & data.Fields(v_strResQBIDFld).value & "|"

            data.MoveNext()
        Loop

        ' The trailer records the table and the QBID and code fields after the last entry, in the
        ' form "{table;qbidfld;codefld;}".
        lst.Tag = lst.Tag & "{" & v_strResTable & ";" & v_strResQBIDFld & ";" & v_strResCodeFld & ";}"

        Exit Function

    End Function

    Private Sub lstDrawItem(sender As System.Object, e As System.Windows.Forms.DrawItemEventArgs) Handles lstQBTax.DrawItem, lstQBItemTypes.DrawItem, lstQBTerms.DrawItem, lstQBPayTypes.DrawItem, lstQBSalesReps.DrawItem, lstQBContTypes.DrawItem, lstQBJobStatus.DrawItem, lstQBJobTypes.DrawItem

        Dim lb As ListBox = CType(sender, ListBox)

        'We don't want to shade the lines of our lists when the list is full
        '6/4/2020 SR-376 call drawbackground once...when the row is populated there is no grey line
        e.DrawBackground()
        ' Selected rows get white text. Otherwise the text is black, or gray when the list is
        ' disabled.
        Dim b As Brush =
          If((e.State And DrawItemState.Selected) = DrawItemState.Selected,
               Brushes.White,
               If(lb.Enabled, Brushes.Black, Brushes.Gray))
        'This is overridden functionality
        If e.Index >= 0 Then
            e.Graphics.DrawString(lb.Items(e.Index).ToString(), e.Font, b,
                                      e.Bounds, StringFormat.GenericDefault)
        End If

        e.DrawFocusRectangle()


    End Sub

    Private Sub cboCountry_Leave(eventSender As System.Object, eventArgs As System.EventArgs) Handles cboCountry.Leave
        Dim c As String
        Dim f As String
        c = cboCountry.Text

        ' Only the first two characters are kept, so "USA" is saved as "US".
        c = Microsoft.VisualBasic.Left(c, 2)
        Program.Sys.Configuration.Country = c
        'make sure uses program settins and shares that object
        f = Program.Sys.INIPath

        QBIIni.WriteIniParam("[GENERAL]", "CFG_COUNTRY", c, f)
    End Sub

    ''' <summary>
    ''' This writes the same key as the Leave handler, so the setting is saved both on selection and
    ''' on leaving the box.
    ''' </summary>
    Private Sub cboCountry_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboCountry.SelectedIndexChanged

        'has the QBIni file been copied yet??
        Program.Sys.Configuration.Country = Microsoft.VisualBasic.Left(cboCountry.Text, 2)

        QBIIni.WriteIniParam("[GENERAL]", "CFG_COUNTRY", Program.Sys.Configuration.Country, Program.Sys.INIPath)
    End Sub

    Public Function DataTableFromString(ByVal v_strInput As String) As DataTable
        'function to return a datatable descrlistID

        'given string = "<$103-1000`1000|<$103-1200`1200|<$102-1100-1`1100-1|", split into a datatable with columns Descr, ListID
        Dim intLoop As Integer
        Dim intTemp As Integer
        Dim intStart As Integer
        intStart = 0

        Dim dt As New DataTable("DescrListID")
        dt.Columns.Add("Descr", Type.GetType("System.String"))
        dt.Columns.Add("ListID", Type.GetType("System.String"))

        v_strInput = Trim(v_strInput)
        intLoop = 1
        While intLoop < Len(v_strInput)
            Dim row As Object = dt.NewRow
            intTemp = intLoop + 1
            intLoop = InStr(intTemp, v_strInput, "|")
            'insert the descr on the left
            row.Item("Descr") = Mid(v_strInput, intTemp, intLoop - intTemp)

            intTemp = InStr(intLoop, v_strInput, "`") + 1
            intLoop = InStr(intTemp, v_strInput, "|")
            'now put the listid in the right 
            row.Item("ListID") = Mid(v_strInput, intTemp, intLoop - intTemp)
            ' Inserting at 0 stores the rows in reverse order of the input.
            dt.Rows.InsertAt(row, 0)
            intStart = intStart + 1
        End While

        DataTableFromString = dt

    End Function

    Private Sub dtmLastImpCust_Load(sender As Object, e As EventArgs) Handles dtmLastImpCust.Load

    End Sub

End Class
