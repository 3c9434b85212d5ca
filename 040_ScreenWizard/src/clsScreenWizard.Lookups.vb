' Builds the HTML for one lookup (drop-down) field from a row of layout data (arrColumns) and a
' row of field properties (arrFieldProp). Stored positions and sizes are divided by 15 unless web
' positions override them. A visible field yields an optional label cell plus either a select,
' with options from FillCombo, or a read-only text cell. A hidden field yields only a hidden
' input. The field's right edge is returned through r_lngLastLeft.
Imports System.Web.HttpUtility
Partial Public Class clsScreenWizard

    ''' <summary>
    ''' Column indexes into arrColumns for the web-specific position, width and auto-postback
    ''' settings.
    ''' </summary>
    Private Const pUSEWEBPOS As Integer = 55
    Private Const pWEBTOP As Integer = 56
    Private Const pWEBLEFT As Integer = 57
    Private Const pCOMBOWEBWIDTH As Integer = 64
    Private Const pAUTOPOSTBACK As Integer = 75
    Private lngDisplayWidth As Long

#Region " Lookups "

    Private Function SetLookupProperties(ByRef Sys As CommonSystem.clsSystem, ByRef arrColumns As Object, ByRef arrFieldProp As Object, ByVal intRow As Integer, ByVal v_varValue As String, ByRef r_lngLastLeft As Long, ByVal Activity As String, ByVal v_lngContainer_Col_ID As Long, ByVal v_intCurrentUDFTab As Integer, ByVal v_blnDisplayNotOnScreen As Boolean) As String

        Dim strTemp As String
        Dim strTag As String
        Dim strReturn As String
        Dim strDisplay As String = ""

        Dim intLeft As Long


        Dim intTop As Long


        Dim intWidth As Long
        Dim intHeight As Long
        Dim objRecordcall As CommonDBLayer.clsCommonDBLayer

        Dim arrBoxFont As String
        Dim intTabIndex As Integer

        Dim strTempSave As String = ""
        Dim strChangeAttribute As String

        Dim blnViewOnly As Boolean = False

        ' Falls back to row + 4 when no positive tab index is stored, e.g. row 2 gets tabindex 6.
        intTabIndex = IIf(NC(arrColumns(intRow, 43)) > 0, NC(arrColumns(intRow, 43)), intRow + 4)

        If NC(arrColumns(intRow, 19)) > 0 Then
            intLeft = NC(arrColumns(intRow, 19))
        Else
            intLeft = 2305
        End If

        ' Top is shifted up by 60 before scaling; when unset it stays 0.
        If NC(arrColumns(intRow, 18)) > 0 Then
            intTop = NC(arrColumns(intRow, 18)) - 60
        End If

        ' Defaults of 1000 by 315 become 66 by 21 after the integer division below.
        intWidth = 1000
        If NC(arrColumns(intRow, 3)) <> 0 Then
            intWidth = arrColumns(intRow, 3)
        End If

        intHeight = 315
        If NC(arrColumns(intRow, 4)) <> 0 Then
            intHeight = arrColumns(intRow, 4)
        End If

        ' Field property 33 selects the reference database layer instead of the screen-wizard one
        ' as the source of the combo's rows.
        If arrFieldProp(intRow, 33) Then
            objRecordcall = Sys.objRefCommonDB
        Else
            objRecordcall = Sys.objSWCommonDB
        End If


        If NC(arrColumns(intRow, 11)) > 0 Then
            Dim lngAutoKey As Integer = arrColumns(intRow, 11)
        End If


        'W/O Label Adjustment
        Dim intW_O_Left As Long
        Dim intW_O_Top As Long

        'UpdatingControlsPosition
        intW_O_Left = (intLeft - 2200) \ 15
        ' Integer division truncates, e.g. left 2305 gives intLeft 153 and intW_O_Left 7; a stored
        ' top of 600 gives intTop 36 and intW_O_Top 39.
        intW_O_Top = intTop \ 15 + 3
        intLeft = intLeft \ 15
        intWidth = intWidth \ 15
        intTop = intTop \ 15
        intHeight = intHeight \ 15

        ' Web top and left are used as stored, without scaling; width and height keep their scaled
        ' values.
        If CC(arrColumns(intRow, pUSEWEBPOS)) = "Y" Then
            intTop = NC(arrColumns(intRow, pWEBTOP))
            intLeft = NC(arrColumns(intRow, pWEBLEFT))
            intW_O_Left = intLeft - 147
            intW_O_Top = intTop + 3
        End If

        ' The field is drawn only when property 18 is "Y" and either not-on-screen display is off
        ' or property 37 is "Y"; otherwise the Else branch still posts the value.
        If CC(arrFieldProp(intRow, 18)) = "Y" And (v_blnDisplayNotOnScreen = False Or arrFieldProp(intRow, 37) = "Y") Then

            'Label
            strTemp = BuildFontForLabel(arrFieldProp(intRow, 8), CC(arrColumns(intRow, 52)), CC(arrColumns(intRow, 51)), NC(arrColumns(intRow, 50)), CC(arrColumns(intRow, 49)), (CC(arrFieldProp(intRow, 2)) = "Y" Or arrFieldProp(intRow, 4) = "A"), arrFieldProp(intRow, 50))


            'Box
            arrBoxFont = BuildFontForBox(CC(arrColumns(intRow, 38)), CC(arrColumns(intRow, 37)), NC(arrColumns(intRow, 36)), CC(arrColumns(intRow, 35)), CC(arrColumns(intRow, 25)))


            ' Every change disables the buttons; auto-postback also submits with the field's id.
            Dim strOnSubmit As String = "onchange=DisableButtons();"

            If CC(arrColumns(intRow, pAUTOPOSTBACK)) = "Y" Then
                strOnSubmit = strOnSubmit & "onSubmitSWMain('Y'," & arrFieldProp(intRow, 10) & ");"
            End If

            ' Comparison binds tighter than Or, so this is true if any one of the four conditions
            ' holds.
            blnViewOnly = Sys.ViewOnly = True Or Sys.ViewOnlyRecord Or (CC(arrFieldProp(intRow, 15)) = "N") Or (CC(arrFieldProp(intRow, 29)) = "N")

            'Build Combo
            strChangeAttribute = "<select size=""1"" name=""" & IIf(blnViewOnly, "X", "") & "SW" & arrFieldProp(intRow, 10) & """ " & strOnSubmit & " style=""" & arrBoxFont & """ tabindex=""" & intTabIndex & """ " & "Title=""" & CC(arrFieldProp(intRow, 11)) & """ " & IIf(blnViewOnly, "disabled=on", "") & "> " & vbCr

            ' When view-only, the select is disabled and its name gets an "X" prefix, so the real
            ' SW name must come from a hidden input. strDisplay is later used as the read-only
            ' text at 124.
            strReturn = FillCombo(arrFieldProp(intRow, 30), arrFieldProp(intRow, 32), arrFieldProp(intRow, 31), v_varValue, objRecordcall, strDisplay, arrFieldProp(intRow, 34), arrFieldProp(intRow, 2), NC(arrColumns(intRow, pCOMBOWEBWIDTH)), arrFieldProp(intRow, 1), arrFieldProp(intRow, 41), False, arrFieldProp(intRow, 35))

            strTag = strChangeAttribute & strReturn & "</select>"

            ' A label cell is added only when the label text is not blank.
            If Len(Trim(arrFieldProp(intRow, 8))) > 0 Then
                strTempSave = "<TD style=""white-space: nowrap;WIDTH:" & LW(arrColumns, intRow) & "px;text-align: right;"" >" & strTemp & "&nbsp;</TD>"
            End If

            ' For existing records, an "A" field shows its display text instead of a select, and a
            ' hidden input carries the encoded value.
            If (Activity <> "NEW" And Activity <> "REPLICATE") And arrFieldProp(intRow, 4) = "A" Then
                'In View Mode
                strTempSave = strTempSave & "<input type=""hidden"" name=""" & "SW" & arrFieldProp(intRow, 10) & """ value = """ & HtmlEncode(v_varValue) & """ >"
                strTemp = BuildFontForLabel(strDisplay, CC(arrColumns(intRow, 38)), CC(arrColumns(intRow, 37)), NC(arrColumns(intRow, 36)), CC(arrColumns(intRow, 35)), False, arrFieldProp(intRow, 50))
                strTempSave = strTempSave & "<TD style=""white-space: nowrap;WIDTH:" & CStr(intWidth) & "px;text-align: left;"" >" & strTemp & "</TD>"

            Else
                'In Enter Mode
                'Build Box
                strTempSave = strTempSave & "<TD style=""white-space: nowrap;WIDTH:" & CStr(intWidth) & "px;text-align: left;"" >" & strTag & "</TD>"

                ' Disabled controls are not submitted, so this hidden input keeps the value in the
                ' post.
                If blnViewOnly Then
                    'In View Mode
                    strTempSave = strTempSave & "<input type=""hidden"" name=""" & "SW" & arrFieldProp(intRow, 10) & """ value = """ & HtmlEncode(v_varValue) & """ >"
                End If


            End If

            ' Right edge in pixels for the caller's layout, e.g. 153 + 66 = 219.
            r_lngLastLeft = intLeft + intWidth

        Else
            strTempSave = "<input type=""hidden"" name=""" & "SW" & arrFieldProp(intRow, 10) & """ value = """ & HtmlEncode(v_varValue) & """ >"

        End If


        ' A trailing vbCr is appended only when some markup was produced.
        SetLookupProperties = strTempSave & IIf(Len(strTempSave) > 0, vbCr, "")

    End Function

#End Region

End Class
