' Adds three helpers to the screen wizard: a print routine, a query-builder entry point and a
' date-field renderer. PrintLine either writes straight to the page object or, when m_blnHTMLOnly
' is set, appends to the m_strHTML buffer. SWQueryBuilder reads the table number from the request
' and raises Load before it loads the RefProperties flags and hands them to QueryBuilder.
' SetDateProperties turns a layout row's positions into pixel widths and returns table cells for
' one date field: a read-only label, an editable date control, or only a hidden input.
Option Strict Off
Option Explicit On

Imports System.Web.UI
Imports CommonDBLayer
Imports CommonDBLayer.Fields
Imports CommonSystem

Imports System.Drawing.Color

Partial Public Class clsScreenWizard


#Region "Variable declarations"

#End Region

#Region "Utility function"

    ''' <summary>
    ''' With m_blnHTMLOnly set, each piece is buffered with a trailing carriage return so the caller
    ''' can collect the markup instead of writing it out.
    ''' </summary>
    Private Sub PrintLine(ByRef r_objDetailPL As clsPL, ByVal v_strHTML As String)
        If m_blnHTMLOnly = False Then
            r_objDetailPL.PrintLine(v_strHTML)
        Else
            m_strHTML += v_strHTML & vbCr
        End If
    End Sub

    Public Sub SWQueryBuilder(ByRef Sys As clsSystem, ByVal v_intDBType As Integer, ByVal v_blnAdvancedSearch As Boolean)

        Dim lngUDFTableNumber As Long
        Dim strSQL As String
        Dim objData As Arrayset = Nothing

        ' The table number comes from the TABLENUMBER request value and is handed to Load handlers
        ' together with a fresh clsSWInit.
        lngUDFTableNumber = NC(UtilityWeb.GetCgiValue(Sys, "TABLENUMBER", True))
        Dim SWInit As New clsSWInit
        RaiseEvent Load(Sys, lngUDFTableNumber, Sys.Title, SWInit)
        ' Cleared first so that a failed query or an empty RefProperties set passes no flags from
        ' an earlier call to QueryBuilder.
        m_strFlags = ""
        strSQL = "SELECT Flags, RedForRequired FROM RefProperties"
        If Sys.objRefCommonDB.OpenArraySet(strSQL, objData) Then
            If objData.IsEmptySet = False Then
                ' Flags are upper-cased, so later flag checks do not depend on how they were
                ' stored.
                m_strFlags = UCase(CC(objData.DefField("Flags").Value(-1)))
                ' Only an exact "Y" turns on red marking of required fields.
                m_blnRedForRequired = CBool(objData.DefField("RedForRequired").Value(-1) = "Y")
            End If
        End If
        QueryBuilder.ShowQueryBuilder(Sys, v_intDBType, v_blnAdvancedSearch, m_strFlags, CustomHiddenFlags)

    End Sub

#End Region

#Region "Custom date number selector"

    ''' <summary>
    ''' Returns the HTML for one date field and advances r_lngLastLeft so the next field's spacer
    ''' cell starts where this one ended; v_varValue is shown as text in read-only cases.
    ''' </summary>
    Private Function SetDateProperties( _
        ByRef Sys As clsSystem, _
        ByRef arrColumns As Object, _
        ByRef arrFieldProp As Object, _
        ByVal intRow As Integer, _
        ByVal v_varValue As Object, _
        ByRef r_lngLastLeft As Long, _
        ByVal Activity As String, _
        ByVal v_lngContainer_Col_ID As Long, _
        ByVal v_intCurrentUDFTab As Integer, _
        ByVal v_blnDisplayNotOnScreen As Boolean _
        ) As String

        Dim l_strDateOutput As String = ""

        Dim L As Long 'left
        Dim W As Long 'width
        Dim T As Long 'top
        Dim LblW As Long 'label width
        Dim THBox As Long
        Dim shtTB As Integer 'textbox selection variable

        Dim v_strControl As String
        Dim v_strLabel As String
        Dim v_strTextBoxFont As String
        Dim v_lngDynamicLeft As Long

        ' A positive value in column 43 sets the tab order; otherwise row 2, for example, gets 6.
        shtTB = IIf(NC(arrColumns(intRow, 43)) > 0, NC(arrColumns(intRow, 43)), intRow + 4)

        If NC(arrColumns(intRow, 19)) > 0 Then
            L = CLng(NC(arrColumns(intRow, 19)))
        Else
            ' Without a stored left position the field falls back to 2305 units, which later
            ' becomes a dynamic left of 7 pixels.
            L = 2305
        End If

        If NC(arrColumns(intRow, 18)) > 0 Then
            ' The stored top is shifted up by 60 before conversion; with no stored top T stays 0.
            T = CLng(NC(arrColumns(intRow, 18)) - 60)
        End If

        'Determine Dynamic Label Width
        LblW = 1000
        ' Any nonzero value in column 3 (or column 4 below) replaces the default width.
        If NC(arrColumns(intRow, 3)) Then
            LblW = arrColumns(intRow, 3)
        End If

        'Determine Dynamic Box Width
        W = 315
        If NC(arrColumns(intRow, 4)) Then
            W = arrColumns(intRow, 4)
        End If

        v_lngDynamicLeft = L - 2200
        v_lngDynamicLeft = v_lngDynamicLeft \ 15

        THBox = T \ 15 + 3

        ' Integer division by 15 turns stored sizes into pixels, e.g. the default label width 1000
        ' becomes 66 and box width 315 becomes 21.
        L = L \ 15
        LblW = LblW \ 15
        T = T \ 15
        W = W \ 15

        ' Web positions are already in pixels, so they skip the division and the label indent is
        ' their left minus 147.
        If CC(arrColumns(intRow, pUSEWEBPOS)) = "Y" Then
            T = NC(arrColumns(intRow, pWEBTOP))
            L = NC(arrColumns(intRow, pWEBLEFT))
            v_lngDynamicLeft = L - 147
            THBox = T + 3
        End If

        ' A field renders visibly only when property 18 is "Y"; in display-not-on-screen mode it
        ' must also have property 37 set to "Y".
        If CC(arrFieldProp(intRow, 18)) = "Y" And (Not v_blnDisplayNotOnScreen Or arrFieldProp(intRow, 37) = "Y") Then

            v_strLabel = BuildFontForLabel(arrFieldProp(intRow, 8), CC(arrColumns(intRow, 52)), CC(arrColumns(intRow, 51)), CInt(NC(arrColumns(intRow, 50))), CC(arrColumns(intRow, 49)), (CC(arrFieldProp(intRow, 2)) = "Y") Or (arrFieldProp(intRow, 4) = "A"), arrFieldProp(intRow, 50), False, "", "")
            v_strTextBoxFont = BuildFontForBox(CC(arrColumns(intRow, 38)), CC(arrColumns(intRow, 37)), CInt(NC(arrColumns(intRow, 36))), CC(arrColumns(intRow, 35)), CC(arrColumns(intRow, 25)))
            v_strControl = CommonRef.BuildDateControlForSW(Sys, Sys.SWServerName, "SWMain", arrFieldProp(intRow, 10), v_strTextBoxFont, shtTB, v_varValue, False, (CC(arrFieldProp(intRow, 26)) = "Y"), CBool(CC(arrFieldProp(intRow, 36) = "Y")), CC(arrFieldProp(intRow, 11)), CC(arrFieldProp(intRow, 2)), Sys.IsIE, (CC(arrColumns(intRow, pPLAINTEXTDATE)) = "Y"), LblW, False, (CC(arrFieldProp(intRow, 51)) = "Y"), (CC(arrFieldProp(intRow, 52)) = "Y"), (CC(arrColumns(intRow, pAUTOPOSTBACK)) = "Y"))

            ' A spacer cell fills the gap since the previous field, but only when that gap is
            ' positive.
            If Len(Trim(arrFieldProp(intRow, 8))) = 0 Then
                'Just want to fit it at the beginning of the UDF tab with just a 
                'box for data entry (no label with date)
                If L - r_lngLastLeft > 0 Then
                    l_strDateOutput += "<TD style=""white-space: nowrap;WIDTH:" & L - r_lngLastLeft & "px;text-align: left;"" >&nbsp;</TD>"
                End If
            Else
                'Want to indent a bit to line it up with other labels
                If v_lngDynamicLeft - r_lngLastLeft > 0 Then
                    l_strDateOutput += "<TD style=""white-space: nowrap;WIDTH:" & v_lngDynamicLeft - r_lngLastLeft & "px;text-align: left;"" >&nbsp;</TD>"
                End If
                If Len(Trim(arrFieldProp(intRow, 8))) > 0 Then
                    l_strDateOutput += "<TD style=""white-space: nowrap;WIDTH:" & LW(arrColumns, intRow) & "px;text-align: right;"" >" & v_strLabel & "&nbsp;</TD>"
                End If
            End If

            ' Read-only output is chosen for an "A" field on an existing record, a column-25 or
            ' property-15/29 lock, or a view-only system or record.
            If (Activity <> "NEW" And Activity <> "REPLICATE" And arrFieldProp(intRow, 4) = "A") Or CC(arrColumns(intRow, 25)) = "Y" Or CC(arrFieldProp(intRow, 15)) = "N" Or Sys.ViewOnly Or Sys.ViewOnlyRecord Or CC(arrFieldProp(intRow, 29)) = "N" Then

                ' The hidden input keeps the value posted back; property 26 "Y" includes hours and
                ' minutes.
                If arrFieldProp(intRow, 26) = "Y" Then
                    l_strDateOutput += "<input type=""hidden"" name=""SW" & arrFieldProp(intRow, 10) & """ value = """ & Format(v_varValue, "yyyy-MM-dd HH:mm") & """ >"
                Else
                    l_strDateOutput += "<input type=""hidden"" name=""SW" & arrFieldProp(intRow, 10) & """ value = """ & Format(v_varValue, "yyyy-MM-dd") & """ >"
                End If

                ' An empty date shows as blank text; date-time values go through Local2UTC before
                ' international formatting.
                If IsEmptyDate(v_varValue) Then
                    v_varValue = ""
                ElseIf arrFieldProp(intRow, 26) = "Y" Then
                    v_varValue = UtilityWeb.DateFormatIntlLong(Sys, UtilityWeb.Local2UTC(Sys, v_varValue), UtilityWeb.Local2UTC(Sys, v_varValue))
                Else
                    v_varValue = UtilityWeb.DateFormatIntlLong(Sys, v_varValue, Nothing)
                End If

                'output the label separately for table
                v_strLabel = BuildFontForLabel(v_varValue, CC(arrColumns(intRow, 38)), CC(arrColumns(intRow, 37)), CInt(NC(arrColumns(intRow, 36))), CC(arrColumns(intRow, 35)), False, arrFieldProp(intRow, 50), False, "", "")

                ' Read-only cell width: 90, or 135 with time, plus 15 when column 37 is "Y";
                ' property 42 "Y" instead uses label width plus 31.
                If arrFieldProp(intRow, 42) <> "Y" Then
                    W = 90
                    If arrFieldProp(intRow, 26) = "Y" Then
                        W = 135
                    End If
                    If arrColumns(intRow, 37) = "Y" Then
                        W += 15
                    End If
                Else
                    W = LblW + 31
                End If

                l_strDateOutput += "<TD style=""white-space: nowrap;WIDTH:" & W & "px;text-align: left;"" >" & v_strLabel & "</TD>"

            Else

                ' Editable cell width: 180, or 315 with time, plus 20 when column 37 is "Y", so a
                ' date-time field there gets 335.
                If arrFieldProp(intRow, 42) <> "Y" Then
                    W = 180
                    If arrFieldProp(intRow, 26) = "Y" Then
                        W = 315
                    End If
                    If arrColumns(intRow, 37) = "Y" Then
                        W += 20
                    End If
                Else
                    W = LblW + 31
                End If

                l_strDateOutput += "<TD style=""white-space: nowrap;WIDTH:" & W & "px;text-align: left;"" >" & v_strControl & "</TD>"

                ' The year/month/day selector script is added only when property 42 is not "Y";
                ' required fields use InitYMDselector, others the Empty variant.
                If arrFieldProp(intRow, 42) <> "Y" Then
                    If CC(arrFieldProp(intRow, 2)) = "Y" Then
                        l_strDateOutput += "<script>InitYMDselector(theform.SW" & arrFieldProp(intRow, 10) & "Y, theform.SW" & arrFieldProp(intRow, 10) & "M, theform.SW" & arrFieldProp(intRow, 10) & "D, 150, 1900);</script>"
                    Else
                        l_strDateOutput += "<script>InitYMDselectorEmpty(theform.SW" & arrFieldProp(intRow, 10) & "Y, theform.SW" & arrFieldProp(intRow, 10) & "M, theform.SW" & arrFieldProp(intRow, 10) & "D, 150, 1900);</script>"
                    End If
                End If

            End If
            r_lngLastLeft = L + LblW

        Else
            ' Even when not shown, a non-empty date is still posted through a hidden input; an
            ' empty date produces no output at all.
            If Not IsEmptyDate(v_varValue) Then

                Dim lngDay As Long
                Dim lngMonth As Long
                Dim lngYear As Long

                lngDay = Day(v_varValue)
                lngMonth = Month(v_varValue)
                lngYear = Year(v_varValue)
                If arrFieldProp(intRow, 26) = "Y" Then
                    l_strDateOutput += "<input type=""hidden"" name=""SW" & arrFieldProp(intRow, 10) & """ value = """ & Format(v_varValue, "yyyy-MM-dd HH:mm") & """ >"
                Else
                    l_strDateOutput += "<input type=""hidden"" name=""SW" & arrFieldProp(intRow, 10) & """ value = """ & Format(v_varValue, "yyyy-MM-dd") & """ >"
                End If
            End If
        End If

        ' The carriage return is appended only when something was produced, so hidden fields with
        ' empty dates add nothing.
        Return l_strDateOutput & IIf(Len(l_strDateOutput) > 0, vbCr, "")
    End Function

#End Region

End Class
