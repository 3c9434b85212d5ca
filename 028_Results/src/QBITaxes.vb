Module QBITaxes

    ''' <summary>
    ''' Cache of QB tax items shared by the export. Code here treats the value at row 0, column 0 as
    ''' the count of item rows, with items at positions 1 and up.
    ''' </summary>
    Public g_tblTaxItems As New DataTable

    Public Sub ReadAllQBTaxItems()

        Dim strSQLFilters(7, 1) As String
        Dim intCol As Short
        Dim intPos As Short
        Dim strTaxName As String
        Dim strTaxRate As String
        Dim strTaxActive As String

        ' Element (7,1) of the request filters carries the XML version with one decimal, e.g. "13"
        ' becomes "13.0".
        strSQLFilters(7, 1) = Format(Val(g_strMaxXMLVersion), "#.0")
        LoadFileIntoRequest(g_strThisPath & "XML\TaxQry.Txt", strSQLFilters)
        ProcessXmlRequest()
        ParseXMLQuery3(g_tblTaxItems, "", False)

        ' The match ignores case, and any "ERROR" anywhere in the response is reported. The table
        ' has already been parsed by this point.
        If InStr(UCase(g_strXmlResponse), "ERROR") Then
            MsgBox("Error reading QB Taxes: " & g_strXmlResponse)
            LogMe("Error reading qb taxes: " & g_strXmlResponse, Log.Mandatory)
            LogMe("Error reading qb taxes: " & g_strXmlResponse, Log.IO)
            LogMe("Error reading qb taxes: " & g_strXmlResponse, 7)
            LogMe("Error reading qb taxes: " & g_strXmlResponse, 400 + g_intDoingWhat)
        End If

    End Sub


    ''' <summary>Gets the nominal GST rate if the input rate is non-zero, or the nominal zero rate ifthe inputrate is zero, to be placed into the TxMtrx_TaxCId and TxMtrx_TaxACId columns.</summary>
    ''' <param name="r_strBillSt">The billing State</param>
    ''' <param name="r_curInputTaxRate">The GST rate applicable to the invoice</param>
    ''' <returns>A QB ListID to be inserted into a column in tblExportTransRow.  It's just a ListID -- no name, no explicit rate.</returns>
    ''' <remarks></remarks>
    Public Function SetExportTaxRate(r_strBillSt As String, r_curInputTaxRate As Decimal) As String

        Dim strTaxListID As String = ""
        Dim strIniValue As String
        Dim intPos As Short
        Dim dtDefTaxItems As New DataTable
        Dim dblExistingTaxRate As Double
        Dim strLogString As String
        Dim intTaxNCount As Short = -1

        ' If reading the row count fails, intTaxNCount keeps -1 and the reload below is skipped.
        ' Only an empty table triggers a reload.
        On Error Resume Next
        intTaxNCount = g_tblTaxItems.Rows.Count
        On Error GoTo 0

        'if current tax mtrx is currently empty, populate it now
        If intTaxNCount = 0 Then ReadAllQBTaxItems()

        ' A zero rate returns before any state lookup. The result is the configured zero-rate
        ' ListID, or the "-*-RemoveMe-*-" marker when none is set.
        If r_curInputTaxRate = 0 Then
            'if tax rate is zero, always return zero rate using .INI file defined zero taxtype
            strIniValue = GetIniParam("[QBI]", "TaxZeroListID", "need0tax")
            If strIniValue = "need0tax" Then
                strLogString = "You need to set the Zero Tax Rate Item on the QBI configuration screen"
                LogMe(strLogString, Log.Mandatory)
                strIniValue = "-*-RemoveMe-*-"
            End If
            Return strIniValue
        End If

        ' The state lookup runs only when a billing state is given. An empty result falls through
        ' to the INI default.
        If r_strBillSt <> vbNullString Then strTaxListID = QBIDAO.GetTaxListIDForState(r_strBillSt) 'otherwise use edited state names to re-assign matching tax type, if any

        If strTaxListID = "" Then
            'otherwise check if there is a default rate defined in the .INI file and if so generate it with that type and that rate.
            strTaxListID = GetIniParam("[QBI]", "TaxDefaultListID", "needDefltTax")
            If strTaxListID = "needDefltTax" Then
                strLogString = "You need to set the Zero Tax Rate Item on the QBI configuration screen"
                LogMe(strLogString, Log.Mandatory)
            End If
        End If

        'found either a state match or a default -- good to go or we would have returned already above with a rate of 0
        'Does it actually match the current in-use rate for that match?  If it doesn't, generate a new tax item

        intPos = WhatTaxPos(strTaxListID)

        ' WhatTaxPos returns 0 when neither the ListID nor the Name is in the cached table.
        If intPos <= 0 Then
            MsgBox("Please re-match taxes")
            CloseQBIForm(Nothing)
        End If

        ' Rates are compared as Double. Any difference, e.g. 8.25 in QB against 8.5 on the
        ' invoice, sends the request to SetTempTaxItem instead of returning the matched ListID.
        dblExistingTaxRate = Val(GetDTValue(g_tblTaxItems, "<TaxRate>", intPos))

        If dblExistingTaxRate = CDbl(r_curInputTaxRate) Then
            SetExportTaxRate = strTaxListID
        Else
            SetExportTaxRate = SetTempTaxItem(intPos, r_curInputTaxRate)
        End If

    End Function


    ''' <summary>
    ''' Some invoices come from QB with "asymmetrical" tax items -- eg CA where there is no tax expense incurred upon return.
    ''' If the tax item is already in its own country, this would simply use that item, but if this item does not exist in Results already,
    ''' then this function will be called to create an updated version of the item out of a similarly named one that does exist,
    ''' but only if the rate is also non-zero.
    ''' </summary>
    ''' <param name="r_intPos">Position of the original tax item in the tax items table</param>
    ''' <param name="r_curInputTaxRate">Rate of $ in the target tax code</param>
    ''' <returns>QB ListID of the found item</returns>
    ''' <remarks></remarks>
    Public Function SetTempTaxItem(r_intPos As Short, r_curInputTaxRate As Decimal) As String

        Dim strFilterArray(20, 2) As String
        Dim dtActionReply As New DataTable
        Dim strFilter As String
        Dim stOldString As String
        Dim strMatch As String = ""
        Dim int3dVarPos As Short
        Dim ints0RPos As Short
        Dim ints0RListIDPos As Short
        Dim int0NameToFind As Short
        Dim int0RatetoFind As Short
        Dim blnWhiteSpaceFirst As Boolean = True
        Dim lngControlRet As Int32
        Dim strLogString As String
        Dim strNewTaxName As String
        Dim strNewTaxListID As String
        Dim strHigh As String
        Dim strMidListID As Short
        Dim blnReloaded As Boolean


        strNewTaxListID = ""

        ' Column positions are looked up once and reused for every row in the scans below.
        int0NameToFind = QBIDataTable.WhatCol3(QBITaxes.g_tblTaxItems, "<Name>", False)
        int0RatetoFind = QBIDataTable.WhatCol3(QBITaxes.g_tblTaxItems, "<TaxRate>", False)
        ints0RListIDPos = QBIDataTable.WhatCol3(QBITaxes.g_tblTaxItems, "<ListID>", False)

        'first look at the original Tax Item Name without the ST code we are looking for

        stOldString = (QBIDataTable.GetDTValue(QBITaxes.g_tblTaxItems, int0NameToFind, r_intPos) & " *q*")
        strHigh = stOldString

        'now loop through the QB tax mtrx and look for an item with the correct state and same rate as the original record
        blnWhiteSpaceFirst = True

        ' Variants of an item are named "<original name> *q*" followed by a suffix. The last
        ' variant found is remembered for a Mod. A variant with exactly the requested rate ends
        ' the search, and its ListID is used as-is.
        For ints0RPos = 1 To QBIDataTable.GetDTValue(QBITaxes.g_tblTaxItems, 0, 0)
            If Left(QBIDataTable.GetDTValue(QBITaxes.g_tblTaxItems, int0NameToFind, ints0RPos), Len(stOldString)) = stOldString Then
                strMatch = QBIDataTable.GetDTValue(QBITaxes.g_tblTaxItems, int0NameToFind, ints0RPos)
                strMidListID = ints0RPos
                If QBIDataTable.GetDTValue(QBITaxes.g_tblTaxItems, int0RatetoFind, ints0RPos) = CDbl(r_curInputTaxRate) Then
                    strNewTaxListID = QBIDataTable.GetDTValue(QBITaxes.g_tblTaxItems, ints0RListIDPos, ints0RPos)
                    Exit For
                End If
            End If
        Next

        ' The loop repeats until a ListID comes back. An existing variant is modified with its
        ' ListID and current EditSequence. Otherwise a new item is added.
        While strNewTaxListID = ""

            If strMidListID <> 0 Then
                strFilterArray(18, 1) = "Mod"
                strFilterArray(15, 1) = "<ListID>" + QBIDataTable.GetDTValue(QBITaxes.g_tblTaxItems, ints0RListIDPos, strMidListID) + "</ListID>"
                strFilterArray(16, 1) = "<EditSequence>" & QBIDataTable.GetDTValue(QBITaxes.g_tblTaxItems, "<EditSequence>", strMidListID) & "</EditSequence>"
                strNewTaxName = strMatch
            Else
                strFilterArray(18, 1) = "Add"
                strFilterArray(15, 1) = ""
                strFilterArray(16, 1) = ""
                strNewTaxName = stOldString
                If strMatch <> vbNullString Then
                    ' Worked number: for "CA Tax *q*3", InStr finds "*q*" and +2 points at the
                    ' last "*". Mid reads "3", Val+1 gives 4, and the new name is "CA Tax *q*4".
                    int3dVarPos = InStr(strMatch, "*q*") + 2
                    strNewTaxName = stOldString & Val(Mid(strMatch, (int3dVarPos + 1))) + 1
                End If
            End If

            ' Slots 1–4 carry the name, description, new rate and tax vendor ListID for the
            ' TaxAddMod template. Slots 15, 16 and 18 carry the ListID, EditSequence and Add/Mod
            ' choice.
            strFilterArray(1, 1) = strNewTaxName
            'same desc as regular item
            strFilterArray(2, 1) = QBIDataTable.GetDTValue(QBITaxes.g_tblTaxItems, "<ItemDesc>", r_intPos)
            'changed rate in strFilterArray
            strFilterArray(3, 1) = r_curInputTaxRate
            ' same tax vendor ListID as regular item
            strFilterArray(4, 1) = QBIDataTable.GetDTValue(QBITaxes.g_tblTaxItems, "<TaxVendorRef><ListID>", r_intPos)

            ' Leaving here returns an empty ListID to the caller.
            If strFilterArray(4, 1) = "" Then
                MsgBox("Please make sure that all your QB Tax Items have a Tax Agency specified for them -- at least one is blank")
                Exit While
            End If

            strFilter = g_strThisPath & "XML\TaxAddMod.txt"
            LoadFileIntoRequest(strFilter, strFilterArray)
            ProcessXmlRequest()
            ParseXMLQuery3(dtActionReply, "", False)

            ' Only the first reply row is read. An empty ListID means QB rejected the request.
            strNewTaxListID = GetDTValue(dtActionReply, "<ListID>", 1)

            If strNewTaxListID = "" Then
                'Add failed add to log here'

                If strMidListID = 0 Then
                    strLogString = "The add tax item failed."
                    Call LogMe(strLogString, Log.Mandatory)
                    Call LogMe(strLogString, g_intDoingWhat)
                    Call LogMe(strLogString, g_intDoingWhat + 400)

                    ' The prompt appears only when not running all exports. Cancel calls ReqTo7
                    ' and RespTo8, then ends the whole process.
                    If g_blnDoingAll = False Then
                        lngControlRet = MsgBox("The Add Tax Item failed.  Try to  continue?", vbOKCancel)
                        If lngControlRet = MsgBoxResult.Cancel Then
                            ReqTo7()
                            RespTo8()
                            End
                        End If
                    End If

                    ' "*fail*" goes back to the caller in place of a ListID after a failed Add.
                    strNewTaxListID = "*fail*"

                    Exit While
                Else
                    ' After a failed Mod the cache is reloaded once, so the next pass sends a current
                    ' EditSequence. A second failure returns an empty ListID.
                    If blnReloaded Then Exit While
                    ReadAllQBTaxItems()
                    blnReloaded = True
                End If
            End If
        End While

        Return strNewTaxListID
    End Function


    ''' <summary>
    ''' Finds the position (one-based) in the master tax tables for either name OR rate
    ''' </summary>
    ''' <param name="r_strFind">String to find -- ListID or Name, whichever the user has mapped</param>
    ''' <returns>intPOs -- position found in the tax items table</returns>
    ''' <remarks></remarks>
    Public Function WhatTaxPos(ByVal r_strFind As String) As Short

        Dim intCOl As Short
        Dim intCOl1 As Short
        Dim intPos As Short
        Dim i As Short

        intCOl = QBIDataTable.WhatCol3(QBITaxes.g_tblTaxItems, "<ListID>", False)
        intCOl1 = QBIDataTable.WhatCol3(QBITaxes.g_tblTaxItems, "<Name>", False)
        intPos = 0

        i = 1
        ' The first row whose ListID or Name equals r_strFind wins. The result is 0 when nothing
        ' matches, and 1-based otherwise.
        Do While intPos = 0 And i <= Val(QBIDataTable.GetDTValue(QBITaxes.g_tblTaxItems, 0, 0))
            If QBIDataTable.GetDTValue(QBITaxes.g_tblTaxItems, intCOl, i) = r_strFind Or QBIDataTable.GetDTValue(QBITaxes.g_tblTaxItems, intCOl1, i) = r_strFind Then
                intPos = i
            Else
                i = i + 1
            End If

        Loop

        WhatTaxPos = intPos

    End Function

End Module
