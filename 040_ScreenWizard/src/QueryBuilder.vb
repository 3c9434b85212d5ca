' Runs a web query builder that lets a user pick display columns and filter rows for a screen,
' save them as a named query, and then run it, show its SQL or export it to a text file.
' ShowQueryBuilder reads TableNumber, QueryID, ActType and WhereClause from the request. It
' restores the saved query's properties, select list and filter list through CommonQuery, and then
' saves a change, writes an edit form straight to the response, or hands off to RunQuery, ShowSQL,
' GetFileInfo or SaveFile. Most pages are written as several HTML files through clsPL and then
' joined by SendMainQBFrame into a frameset that loads them from the server's Temp folder. Select
' and filter rows live in 1-based Collections, and the RowID carried by every edit and delete link
' is that position, so each request must restore the lists in the same order. WriteAddParams is
' appended to almost every generated URL so the request options survive each round trip.
Option Explicit On
Imports System.IO
Imports CommonDBLayer
Imports System.Web

Module QueryBuilder
  Public Const pDETAILFILE2 As Integer = 24
  Public Const pHEADERFILE As Integer = 25
  Public Const pSELECTEDCOLOR As String = "#ffffff"
  ''' <summary>
  ''' Name given to the temporary in-progress query row that FillHeader inserts; on databases other
  ''' than SQL Server FillHeader also uses it to find that row again after the insert, and
  ''' ShowQueryBuilder uses it as the title whenever it falls back to the in-progress query.
  ''' </summary>
  Public Const pNEWQUERYNAME As String = "-New-"

  ''' <summary>
  ''' Writes, directly to the response and outside any frameset, a small form for editing one
  ''' display column's title, width, sort, format and aggregate. The form posts ActType=SAVESELECT
  ''' with the same RowID, so UpdateSelectDetail applies the posted values to the same collection
  ''' position.
  ''' </summary>
  Private Sub DisplaySelectDetail(ByRef Sys As CommonSystem.clsSystem, ByRef colSelect As Collection, ByVal v_lngQueryID As Long, ByVal v_lngTableNumber As Long, ByVal v_strWhereClause As String _
      , ByVal v_lngOrigTableNumber As Long)

    Dim l_intIndex As Integer
    Dim l_strSQL As String
    Dim l_objSWdata As Arrayset = Nothing

    ' RowID is a 1-based position in colSelect, as written by FillSelect; with three display rows,
    ' RowID 0 or 4 is rejected here before any HTML is sent.
    l_intIndex = NC(GetCgiValue(Sys, "ROWID"))
    If l_intIndex < 1 Or l_intIndex > colSelect.Count Then
      MyMsgBox(Sys, "Invalid Field ID!", True)
      Exit Sub
    End If
    Send(Sys, "<html>")
    Send(Sys, "<head>")
    Send(Sys, "<title>Display Detail</title>")
    Send(Sys, "<link href=""" & Sys.SWServerName & "StyleSheets/SW.css"" rel=""stylesheet"" type=""text/css"" />")
    Send(Sys, "<link href=""" & Sys.SWServerName & "StyleSheets/Custom.css"" rel=""stylesheet"" type=""text/css"" />")
    Send(Sys, "</head>")
    Send(Sys, "<body class=""SWBody"">")
    ' TableNumber carries the original, unconverted number so the next request can run
    ' ConvertTableNumber again. In this action URL Activity is URL-encoded, unlike the other URLs
    ' in this module.
    Send(Sys, "<form method=""POST"" action=""" & Sys.SWServerName & Sys.WebForm & "?Activity=" & HttpUtility.UrlEncode(GetCgiValue(Sys, "Activity")) & "&ActType=SAVESELECT&TableNumber=" & (v_lngOrigTableNumber) & "&QueryID=" & Replace(CStr(v_lngQueryID), " ", "%20") & "&RowID=" & l_intIndex & "&UserString=" & Sys.objSecurity.UserString & WriteAddParams(Sys, v_strWhereClause) & """ target=""_top"">")
    Send(Sys, "<table border=""0"" width=""406"">")
    Send(Sys, "<tr>")
    Send(Sys, "<td width=""390"" height=""5"" align=""center"" colspan=2><font face=""MS Sans Serif"" size=""1""><b>Properties For Display Fields</b></font></td>")
    Send(Sys, "</tr>")
    Send(Sys, "<tr><td width=""390"" height=""5"" colspan=2>&nbsp;</td></tr>")
    Send(Sys, "  <tr>")
    Send(Sys, "    <td width=""140"" align=""right""><font face=""MS Sans Serif"" size=""1"">Display Field Name:</font></td>")
    Send(Sys, "    <td width=""250""><font face=""MS Sans Serif"" size=""1""><b><i>" & colSelect.Item(l_intIndex).FieldName & "</i></b></font></td>")
    Send(Sys, "  </tr>")
    Send(Sys, "  <tr>")
    Send(Sys, "    <td width=""140"" align=""right""><font face=""MS Sans Serif"" size=""1"">Title:</font></td>")
    Send(Sys, "    <td width=""250""><input type=""text"" name=""FieldTitle"" id=""SaveType"" size=""33"" value=""" & colSelect.Item(l_intIndex).Title & """ style=""font-family: MS Sans Serif; font-size: 8pt""></td>")
    Send(Sys, "  </tr>")
    Send(Sys, "  <tr>")
    Send(Sys, "    <td width=""140"" align=""right""><font face=""MS Sans Serif"" size=""1"">Size (Inches):</font></td>")
    ' Size is held in twips, 1440 per inch, and shown in inches; a stored 2160 shows as 1.5.
    ' UpdateSelectDetail multiplies the posted value by 1440 again.
    Send(Sys, "    <td width=""250""><input type=""text"" name=""FieldSize"" id=""FieldSize"" size=""13"" value=""" & colSelect.Item(l_intIndex).Size / 1440 & """ style=""font-family: MS Sans Serif; font-size: 8pt""></td>")
    Send(Sys, "  </tr>")
    Send(Sys, "  <tr>")
    Send(Sys, "    <td width=""140"" align=""right""><font face=""MS Sans Serif"" size=""1"">Sort:</font></td>")
    Send(Sys, "    <td width=""250""><select size=""1"" name=""FieldSort"" id=""FieldSort"" style=""font-family: MS Sans Serif; font-size: 8pt"">")
    ' Sort is one of the codes N, A or D. If the stored code matches none of them, no option is
    ' marked selected, and the browser shows the first option, No Sort.
    Send(Sys, "        <option " & IIf(colSelect.Item(l_intIndex).Sort = "N", "selected", "") & " value=""N"">No Sort</option>")
    Send(Sys, "        <option " & IIf(colSelect.Item(l_intIndex).Sort = "A", "selected", "") & " value=""A"">Ascending</option>")
    Send(Sys, "        <option " & IIf(colSelect.Item(l_intIndex).Sort = "D", "selected", "") & " value=""D"">Descending</option>")
    Send(Sys, "      </select></td>")
    Send(Sys, "  </tr>")
    Send(Sys, "  <tr>")
    Send(Sys, "    <td width=""140"" align=""right""><font face=""MS Sans Serif"" size=""1"">Format:</font></td>")
    Send(Sys, "    <td width=""250""><select size=""1"" name=""FieldFormat"" id=""FieldFormat"" style=""font-family: MS Sans Serif; font-size: 8pt"">")
    Send(Sys, "<option value="""">&nbsp;</option>")
    ' The format choices come from QBFormat in the reference database and are filtered by the
    ' field's type code. The blank option written before them lets a column have no format, and
    ' RunQuery then falls back to its default rendering.
    l_strSQL = "SELECT Description, FieldFormat FROM QBFormat WHERE FieldType = '" & colSelect.Item(l_intIndex).FieldType & "' ORDER BY Description"
    ' If the lookup fails or returns no rows, the list holds only the blank option. A stored
    ' format that is not among the rows leaves nothing selected.
    If Sys.objRefCommonDB.OpenArraySet(l_strSQL, l_objSWdata) Then
      With l_objSWdata
        If Not .IsEmptySet Then
          While Not .EOF()
            Send(Sys, "<option " & IIf(colSelect.Item(l_intIndex).FieldFormat = .DefField("FieldFormat").Value, "selected", "") & " value=""" & .DefField("FieldFormat").Value & """>" & .DefField("Description").Value & "</option>")
            .MoveNext()
          End While
        End If
      End With
    End If
    Send(Sys, "      </select></td>")
    Send(Sys, "  </tr>")
    Send(Sys, "  <tr>")
    Send(Sys, "    <td width=""140"" align=""right""><font face=""MS Sans Serif"" size=""1"">Aggregate:</font></td>")
    Send(Sys, "    <td width=""250"">")
    Send(Sys, "        <select size=""1"" name=""FieldAgg"" id=""FieldAgg"" style=""font-family: MS Sans Serif; font-size: 8pt"">")
    Send(Sys, "        <option value="""">&nbsp;</option>")
    ' The aggregate list is fixed; the blank first option means no aggregate, and the chosen text
    ' is stored as posted by UpdateSelectDetail.
    Send(Sys, "        <option " & IIf(colSelect.Item(l_intIndex).Aggregate = "Avg", "selected", "") & " value=""Avg"">Avg</option>")
    Send(Sys, "        <option " & IIf(colSelect.Item(l_intIndex).Aggregate = "Count", "selected", "") & " value=""Count"">Count</option>")
    Send(Sys, "        <option " & IIf(colSelect.Item(l_intIndex).Aggregate = "Min", "selected", "") & " value=""Min"">Min</option>")
    Send(Sys, "        <option " & IIf(colSelect.Item(l_intIndex).Aggregate = "Max", "selected", "") & " value=""Max"">Max</option>")
    Send(Sys, "        <option " & IIf(colSelect.Item(l_intIndex).Aggregate = "Sum", "selected", "") & " value=""Sum"">Sum</option>")
    Send(Sys, "      </select></td>")
    Send(Sys, "  </tr>")
    Send(Sys, "<tr><td width=""390"" height=""5"" colspan=2>&nbsp;</td></tr>")
    Send(Sys, "<tr>")
    Send(Sys, "<td width=""390"" colspan=2 align=""center"">")
    Send(Sys, "<button type=submit><img border=""0"" src=""" & Sys.SWServerName & "Images/SaveSmall.gif"">&nbsp;Save</button>")
    ' The Cancel URL carries no ActType, so the next request falls through to the main builder
    ' page without saving anything.
    Dim l_strRedirect As String = Sys.SWServerName & Sys.WebForm & "?Activity=" & GetCgiValue(Sys, "Activity") & "&QueryID=" & v_lngQueryID & "&TableNumber=" & v_lngOrigTableNumber & "&UserString=" & Sys.objSecurity.UserString & WriteAddParams(Sys, v_strWhereClause)
    Send(Sys, "<button type=button onclick=window.open(""" & l_strRedirect & """,""_top"");><img border=""0"" src=""" & Sys.SWServerName & "Images/CancelSmall.gif"">&nbsp;Cancel</button>")
    Send(Sys, "</td>")
    Send(Sys, "</tr>")
    Send(Sys, "</table>")
    Send(Sys, "</form>")
    Send(Sys, "</body>")
    Send(Sys, "</html>")
  End Sub

  ''' <summary>
  ''' Filter-row counterpart of DisplaySelectDetail. It writes a form for the group brackets, the
  ''' comparison, the value and the AND/OR connector of one filter row, and posts ActType=SAVEWHERE
  ''' with the same RowID to UpdateWhereDetail. Date fields get both an absolute date control and a
  ''' relative-offset box.
  ''' </summary>
  Private Sub DisplayWhereDetail(ByRef Sys As CommonSystem.clsSystem, ByRef colWhere As Collection, _
                         ByVal v_lngQueryID As String, ByVal v_lngTableNumber As Long, ByVal v_strWhereClause As String, ByVal v_lngOrigTableNumber As Long, ByVal v_strFlags As String)

    Dim l_intIndex As Integer
    Dim l_strEndVarFromScript As String
    Dim l_dteEmpty As Date

    ' Same 1-based position check as DisplaySelectDetail, here against colWhere as listed by
    ' FillWhere.
    l_intIndex = NC(GetCgiValue(Sys, "ROWID"))
    If l_intIndex < 1 Or l_intIndex > colWhere.Count Then
      MyMsgBox(Sys, "Invalid Field ID!", True)
      Exit Sub
    End If
    Send(Sys, "<html>")
    Send(Sys, "<head>")
    Send(Sys, "<title>Display Filter Detail</title>")
    Send(Sys, "<link href=""" & Sys.SWServerName & "StyleSheets/SW.css"" rel=""stylesheet"" type=""text/css"" />")
    Send(Sys, "<link href=""" & Sys.SWServerName & "StyleSheets/Custom.css"" rel=""stylesheet"" type=""text/css"" />")
    Send(Sys, "</head>")
    Send(Sys, "<body class=""SWBody"">")
    ' The form id SWMain is the name passed to AddDateScript and to both date-control builders
    ' below, so renaming the form means changing those arguments as well.
    Send(Sys, "<form method=""POST"" id=SWMain action=""" & Sys.SWServerName & Sys.WebForm & "?Activity=" & GetCgiValue(Sys, "Activity") & "&ActType=SAVEWHERE&TableNumber=" & (v_lngOrigTableNumber) & "&QueryID=" & v_lngQueryID & "&RowID=" & l_intIndex & "&UserString=" & Sys.objSecurity.UserString & WriteAddParams(Sys, v_strWhereClause) & """ target=""_top"">")
    ' Writes the scripts for date
    Send(Sys, AddDateScript(Sys, Sys.SWServerName, False, "", "SWMain"))

    Send(Sys, "<table border=""0"" width=""406"">")
    Send(Sys, "<tr>")
    Send(Sys, "<td width=""390"" align=""center"" colspan=2><font face=""MS Sans Serif"" size=""1""><b>Properties For Filter Field</b></font></td>")
    Send(Sys, "</tr>")
    Send(Sys, "<tr><td width=""390"" colspan=2>&nbsp;</td></tr>")
    Send(Sys, "  <tr>")
    Send(Sys, "    <td width=""140"" align=""right""><font face=""MS Sans Serif"" size=""1"">Filter Field Name:</font></td>")
    Send(Sys, "    <td width=""250""><font face=""MS Sans Serif"" size=""1""><b><i>" & colWhere.Item(l_intIndex).FieldName & "</i></b></font></td>")
    Send(Sys, "  </tr>")
    Send(Sys, "  <tr>")
    Send(Sys, "    <td width=""140"" align=""right""><font face=""MS Sans Serif"" size=""1"">Begin Group:</font></td>")
    ' A checkbox posts "Y" only when it is ticked; UpdateWhereDetail turns an absent BEGINGROUP
    ' into False.
    Send(Sys, "    <td width=""250""><input type=""checkbox"" name=""BeginGroup"" id=""BeginGroup"" " & IIf(colWhere.Item(l_intIndex).BeginGroup, "checked", "") & " value=""Y""></td>")
    Send(Sys, "  </tr>")
    Send(Sys, "  <tr>")
    Send(Sys, "    <td width=""140"" align=""right""><font face=""MS Sans Serif"" size=""1"">Operation:</font></td>")
    Send(Sys, "    <td width=""250""><select size=""1"" name=""Operation"" id=""Operation"" style=""font-family: MS Sans Serif; font-size: 8pt"">")
    ' The stored Operation is trimmed before each comparison, so a value held with padding spaces
    ' still preselects its option.
    Send(Sys, "      <option " & IIf(Trim(colWhere.Item(l_intIndex).Operation) = "=", "selected", "") & " value=""=""> = </option>")
    Send(Sys, "      <option " & IIf(Trim(colWhere.Item(l_intIndex).Operation) = "<", "selected", "") & " value=""<""> < </option>")
    Send(Sys, "      <option " & IIf(Trim(colWhere.Item(l_intIndex).Operation) = "<=", "selected", "") & " value=""<=""> <= </option>")
    Send(Sys, "      <option " & IIf(Trim(colWhere.Item(l_intIndex).Operation) = ">", "selected", "") & " value="">""> > </option>")
    Send(Sys, "      <option " & IIf(Trim(colWhere.Item(l_intIndex).Operation) = ">=", "selected", "") & " value="">=""> >= </option>")
    Send(Sys, "      <option " & IIf(Trim(colWhere.Item(l_intIndex).Operation) = "<>", "selected", "") & " value=""<>""> <> </option>")
    Send(Sys, "      <option " & IIf(Trim(colWhere.Item(l_intIndex).Operation) = "Like", "selected", "") & " value=""Like""> Like </option>")
    Send(Sys, "      <option " & IIf(Trim(colWhere.Item(l_intIndex).Operation) = "Not Like", "selected", "") & " value=""Not Like""> Not Like </option>")
    Send(Sys, "      <option " & IIf(Trim(colWhere.Item(l_intIndex).Operation) = "Is Null", "selected", "") & " value=""Is Null""> Is Null </option>")
    Send(Sys, "      <option " & IIf(Trim(colWhere.Item(l_intIndex).Operation) = "Is Not Null", "selected", "") & " value=""Is Not Null""> Is Not Null </option>")
    Send(Sys, "      </select></td>")
    Send(Sys, "  </tr>")
    ' Every type except "D" gets a single FieldValue input; dates take the Else branch, which
    ' offers both an absolute and a relative value.
    If colWhere.Item(l_intIndex).FieldType <> "D" Then
      Send(Sys, "  <tr>")
      Send(Sys, "    <td width=""140"" align=""right""><font face=""MS Sans Serif"" size=""1"">Value:</font></td>")
      Select Case colWhere.Item(l_intIndex).FieldType.ToString()
        Case "B"
          ' For Boolean fields, CheckType "Y" with a numeric value gives a 1/0 checkbox; otherwise
          ' the checkbox posts "Y". These match the two storage forms that UpdateWhereDetail and
          ' UpdateWhere write, 1/0 or "Y"/"N".
          If colWhere.Item(l_intIndex).CheckType = "Y" And IsNumeric(colWhere.Item(l_intIndex).Value) Then
            Send(Sys, "    <td width=""250""><input type=""checkbox"" name=""FieldValue"" id=""FieldValue"" " & IIf(colWhere.Item(l_intIndex).Value = 1, "checked", "") & " value=""1""></td>")
          Else
            Send(Sys, "    <td width=""250""><input type=""checkbox"" name=""FieldValue"" id=""FieldValue"" " & IIf(colWhere.Item(l_intIndex).Value = "Y", "checked", "") & " value=""Y""></td>")
          End If
        Case Else
          ' The stored value is HTML-encoded before it goes into the value attribute.
          Send(Sys, "    <td width=""250""><input type=""text"" name=""FieldValue"" id=""FieldValue"" size=""13"" value=""" & HttpUtility.HtmlEncode(CStr(colWhere.Item(l_intIndex).Value)) & """ style=""font-family: MS Sans Serif; font-size: 8pt""></td>")
      End Select
      Send(Sys, "  </tr>")
    Else
      Dim l_strStyle As String = "font-family: MS Sans Serif; font-size: 8pt; "

      Send(Sys, "<tr>")
      Send(Sys, "  <td width=""390"" align=""right"" colspan=""2""><font face=""MS Sans Serif"" size=""1"">&nbsp;</font></td>")
      Send(Sys, "</tr>")
      Send(Sys, "  <td width=""140"" align=""right""><font face=""MS Sans Serif"" size=""1"">Value:</font></td>")
      ' A "DPS" flag in v_strFlags selects BuildDateControlForSW, which also receives Sys and the
      ' browser flag; without it BuildDateControl is used. The same flag decides the DPS-related
      ' argument given to BuildQBFields elsewhere in this module.
      If InStr(v_strFlags, "DPS") = 0 Then
        ' The control is seeded with the stored value only when it is a date. A relative filter
        ' stores a number, so the picker gets the never-assigned l_dteEmpty, and the number
        ' appears in SWD0 below.
        Send(Sys, "  <td width=""250"">" & BuildDateControl(Sys.SWServerName, "SWMain", 0, l_strStyle, 0, IIf(IsDate(colWhere.Item(l_intIndex).Value), colWhere.Item(l_intIndex).Value, l_dteEmpty), False, False, False, "") & "</td>")
      Else
        Send(Sys, "  <td width=""250"">" & BuildDateControlForSW(Sys, Sys.SWServerName, "SWMain", 0, l_strStyle, 0, IIf(IsDate(colWhere.Item(l_intIndex).Value), colWhere.Item(l_intIndex).Value, l_dteEmpty), False, False, False, "", False, Sys.IsIE) & "</td>")

      End If
      Send(Sys, "<tr>")
      Send(Sys, "  <td width=""390"" align=""center"" colspan=""2""><font face=""MS Sans Serif"" size=""1"">-or-</font></td>")
      Send(Sys, "</tr>")
      Send(Sys, "</tr>")
      Send(Sys, "  <td width=""140"" align=""right""><font face=""MS Sans Serif"" size=""1"">Date (+/=,Y,M,D):</font></td>")
      ' SWD0 is filled only when the stored value is numeric, that is, a relative date. The +/-
      ' radio is checked for DateType "A" or blank. A filter holding 7 with DateType "A" shows 7
      ' with +/- checked, and FillWhere lists it as Now() + 7.
      Send(Sys, "  <td width=""250""><input type=""text"" style=""" & l_strStyle & """ name=""SWD0"" id=""SWD0"" size=""5"" value=""" & IIf(IsNumeric(colWhere.Item(l_intIndex).Value), colWhere.Item(l_intIndex).Value, "") & """>" & _
                        "<font face=""MS Sans Serif"" size=""1"">" & _
                        "<input type=""radio"" value=""A"" name=""optDateType"" " & IIf(colWhere.Item(l_intIndex).DateType = "A" Or Len(Trim(colWhere.Item(l_intIndex).DateType)) = 0, "checked", "") & ">+/- " & _
                        "<input type=""radio"" value=""Y"" name=""optDateType"" " & IIf(colWhere.Item(l_intIndex).DateType = "Y", "checked", "") & ">Yr " & _
                        "<input type=""radio"" value=""M"" name=""optDateType"" " & IIf(colWhere.Item(l_intIndex).DateType = "M", "checked", "") & ">Mth " & _
                        "<input type=""radio"" value=""D"" name=""optDateType"" " & IIf(colWhere.Item(l_intIndex).DateType = "D", "checked", "") & ">Day</font></td>")
      Send(Sys, "</tr>")
      Send(Sys, "<tr>")
      Send(Sys, "  <td width=""390"" align=""right"" colspan=""2""><font face=""MS Sans Serif"" size=""1"">&nbsp;</font></td>")
      Send(Sys, "</tr>")
    End If
    Send(Sys, "  <tr>")
    Send(Sys, "    <td width=""140"" align=""right""><font face=""MS Sans Serif"" size=""1"">Operation:</font></td>")
    ' Despite its label, this second select is the AND/OR connector to the next filter row. It
    ' posts as Operator and is stored in Operator_.
    Send(Sys, "    <td width=""250""><select size=""1"" name=""Operator"" style=""font-family: MS Sans Serif; font-size: 8pt"">")
    Send(Sys, "      <option value="""">&nbsp;</option>")
    Send(Sys, "      <option " & IIf(Trim(colWhere.Item(l_intIndex).Operator_) = "AND", "selected", "") & " value=""AND""> AND </option>")
    Send(Sys, "      <option " & IIf(Trim(colWhere.Item(l_intIndex).Operator_) = "OR", "selected", "") & " value=""OR""> OR </option>")
    Send(Sys, "      </select></td>")
    Send(Sys, "  </tr>")
    Send(Sys, "  <tr>")
    Send(Sys, "    <td width=""140"" align=""right""><font face=""MS Sans Serif"" size=""1"">End Group:</font></td>")
    Send(Sys, "    <td width=""250""><input type=""checkbox"" name=""EndGroup"" " & IIf(colWhere.Item(l_intIndex).EndGroup, "checked", "") & " value=""Y""></td>")
    Send(Sys, "  </tr>")
    Send(Sys, "<tr><td width=""390"" colspan=2>&nbsp;</td></tr>")
    Send(Sys, "<tr>")
    Send(Sys, "<td width=""390"" colspan=2 align=""center"">")
    Send(Sys, "<button type=submit><img border=""0"" src=""" & Sys.SWServerName & "Images/SaveSmall.gif"">&nbsp;Save</button>")
    ' As in DisplaySelectDetail, Cancel reloads the main builder page without an ActType, so
    ' nothing is saved.
    l_strEndVarFromScript = "?Activity=" & GetCgiValue(Sys, "Activity") & "&QueryID=" & v_lngQueryID & "&TableNumber=" & v_lngOrigTableNumber & "&UserString=" & Sys.objSecurity.UserString & WriteAddParams(Sys, v_strWhereClause)
    Send(Sys, "<button type=button onclick=window.open(""" & Sys.SWServerName & Sys.WebForm & l_strEndVarFromScript & """,""_top"");><img border=""0"" src=""" & Sys.SWServerName & "Images/CancelSmall.gif"">&nbsp;Cancel</button>")
    Send(Sys, "</td>")
    Send(Sys, "</tr>")
    Send(Sys, "</table>")
    Send(Sys, "</form>")
    Send(Sys, "</body>")
    Send(Sys, "</html>")
  End Sub
  ''' <summary>
  ''' Builds the export-options page: a Header checkbox and a Tab/Comma delimiter choice, posted
  ''' with ActType=SAVEFILE to SaveFile. It writes a banner file, a header file through FillHeader
  ''' with ActType GETFILE, and a detail file, then joins them with SendMainQBFrame.
  ''' </summary>
  Private Sub GetFileInfo(ByRef Sys As CommonSystem.clsSystem, ByVal v_intDBType As Integer, ByRef objCommonDB As clsCommonDBLayer, _
      ByRef objRefCommonDB As clsCommonDBLayer, ByVal v_lngTableNumber As Long, ByVal v_lngQueryID As Long, ByRef colSelect As Collection, ByRef colWhere As Collection, _
      ByRef r_objQBFields As Collection, ByVal v_strWhereClause As String, ByVal v_blnAdvancedSearch As Boolean, _
      ByVal v_lngOrigTableNumber As Long, ByVal v_strQueryName As String, ByVal v_blnUseJoinForSelect As Boolean, ByVal v_blnUseJoinForWhere As Boolean)

    Dim l_strSelectTreeFile As String
    Dim l_strDetailFile As String
    Dim l_intBannerHeight As Integer
    Dim l_strExcludeButtonsFromScript As String

    Dim l_clsPL As New clsPL(Sys)
    ' FileName is read right after OpenFile and before CloseFile, because the name is what
    ' SendMainQBFrame later places in the frame src.
    l_clsPL.OpenFile("BN", "")
    l_strSelectTreeFile = l_clsPL.FileName
    ' SendBanner writes into the open banner file and returns its height, which becomes the first
    ' row height of the frameset.
    l_intBannerHeight = SendBanner(Sys, l_clsPL)
    l_clsPL.CloseFile()

    ' FillHeader returns the header file name, or "" when its lookups fail. It is passed to
    ' SendMainQBFrame as v_strMainFile and loaded into frame main2; "GETFILE" hides the File
    ' button and shows Show.
    l_strExcludeButtonsFromScript = FillHeader(Sys, v_intDBType, v_lngTableNumber, v_lngQueryID, colSelect, colWhere, r_objQBFields, v_strWhereClause, _
                                               v_blnAdvancedSearch, v_lngOrigTableNumber, v_strQueryName, "GETFILE", v_blnUseJoinForSelect, v_blnUseJoinForWhere)

    l_clsPL = New clsPL(Sys)
    l_clsPL.OpenFile("DT", "")
    l_strDetailFile = l_clsPL.FileName
    l_clsPL.PrintLine("<html>")
    l_clsPL.PrintLine("<link href=""" & Sys.SWServerName & "StyleSheets/SW.css"" rel=""stylesheet"" type=""text/css"" />")
    l_clsPL.PrintLine("<link href=""" & Sys.SWServerName & "StyleSheets/Custom.css"" rel=""stylesheet"" type=""text/css"" />")
    l_clsPL.PrintLine("<BODY class=""SWBody"">")
    l_clsPL.PrintLine("<p align=""center""><font face=""MS Sans Serif"" size=""3""><b>File Output (" & GetQueryName(Sys, v_lngQueryID) & ")</b></font></p>")
    l_clsPL.PrintLine("<p align=""center""><form method=""POST"" action=""" & Sys.SWServerName & Sys.WebForm & "?Activity=" & GetCgiValue(Sys, "Activity") & "&ActType=SAVEFILE" & _
                         "&TableNumber=" & (v_lngOrigTableNumber) & "&QueryID=" & v_lngQueryID & "&UserString=" & Sys.objSecurity.UserString & WriteAddParams(Sys, v_strWhereClause) & """ target=""_top"">")
    l_clsPL.PrintLine("<table border=""0"" width=""350"">")
    l_clsPL.PrintLine("<tr>")
    l_clsPL.PrintLine("<td align=right width=175>")
    ' The checkbox posts "Y" only when ticked, and SaveFile tests HEADER = "Y". The delimiter
    ' posts T or C, with Tab preselected.
    l_clsPL.PrintLine("<input type=""checkbox"" name=""Header"" value=""" & "Y" & """ checked>")
    l_clsPL.PrintLine("</td>")
    l_clsPL.PrintLine("<td align=left width=175>")
    l_clsPL.PrintLine("<font face=""MS Sans Serif"" size=""1"">Add Header Row?</font>")
    l_clsPL.PrintLine("</td>")
    l_clsPL.PrintLine("</tr>")
    l_clsPL.PrintLine("<tr>")
    l_clsPL.PrintLine("<td align=center width=350 colspan=2>")
    l_clsPL.PrintLine("<font face=""MS Sans Serif"" size=""1"">Delimiters:&nbsp; ")
    l_clsPL.PrintLine("<input type=""radio"" name=""Delimiter"" value=""T"" checked >Tab&nbsp;")
    l_clsPL.PrintLine("<input type=""radio"" name=""Delimiter"" value=""C"">Comma&nbsp; ")
    l_clsPL.PrintLine("</font>")
    l_clsPL.PrintLine("</td>")
    l_clsPL.PrintLine("</tr>")
    l_clsPL.PrintLine("<tr>")
    l_clsPL.PrintLine("<td align=center width=350 colspan=2>&nbsp;</td>")
    l_clsPL.PrintLine("</tr>")
    l_clsPL.PrintLine("<tr>")
    l_clsPL.PrintLine("<td align=center width=350 colspan=2>")
    l_clsPL.PrintLine("<button type=submit><img border=""0"" src=""" & Sys.SWServerName & "Images/SaveSmall.gif"">&nbsp;Save</button>")
    Dim l_strRedirect As String = Sys.SWServerName & Sys.WebForm & "?Activity=" & GetCgiValue(Sys, "Activity") & "&QueryID=" & v_lngQueryID & "&TableNumber=" & v_lngOrigTableNumber & "&UserString=" & Sys.objSecurity.UserString & WriteAddParams(Sys, v_strWhereClause)
    l_clsPL.PrintLine("<button type=button onclick=window.open(""" & l_strRedirect & """,""_top"");><img border=""0"" src=""" & Sys.SWServerName & "Images/CancelSmall.gif"">&nbsp;Cancel</button>")
    l_clsPL.PrintLine("</td>")
    l_clsPL.PrintLine("</tr>")
    l_clsPL.PrintLine("</table>")
    l_clsPL.PrintLine("</form>")
    l_clsPL.PrintLine("</BODY>")
    l_clsPL.PrintLine("</HTML>")
    l_clsPL.PrintLine("</body>")
    l_clsPL.PrintLine("</html>")
    l_clsPL.CloseFile()

    ' No grid file is passed, so SendMainQBFrame puts the detail file in a single lower frame
    ' named main3.
    SendMainQBFrame(Sys, "File Download", l_strSelectTreeFile, l_intBannerHeight, l_strDetailFile _
      , "", 0, l_strExcludeButtonsFromScript)

  End Sub

  ''' <summary>
  ''' Builds the query's SQL from colSelect and colWhere, runs it through objCommonDB, and writes
  ''' the rows as an HTML table into the detail frame. Result columns are matched to colSelect by
  ''' position, so column j of the result is select item j+1.
  ''' </summary>
  Private Sub RunQuery(ByRef Sys As CommonSystem.clsSystem, ByVal v_intDBType As Integer, ByRef objCommonDB As clsCommonDBLayer, _
      ByRef objRefCommonDB As clsCommonDBLayer, ByVal v_lngTableNumber As Long, ByVal v_lngQueryID As Long, ByRef colSelect As Collection, ByRef colWhere As Collection, _
      ByRef r_objQBFields As Collection, ByVal v_strWhereClause As String, ByVal v_blnAdvancedSearch As Boolean, _
      ByVal v_lngOrigTableNumber As Long, ByVal v_strQueryName As String, ByVal v_blnUseJoinForSelect As Boolean, ByVal v_blnUseJoinForWhere As Boolean)

    ' DESCRIPTION: run the query

    Dim l_strSelect As String
    Dim l_rsSW As Object = Nothing
    Dim l_lngRows As Long
    Dim l_lngColumns As Long
    Dim l_lngLoop1 As Long
    Dim l_lngLoop2 As Long
    Dim l_lngFieldWidth As Long
    Dim l_strAlign As String
    Dim l_clsPL As clsPL
    Dim l_lngBannerHeight As Integer
    Dim l_strBannerFile As String
    Dim l_strMainFile As String
    Dim l_objFieldValue As Object
    Dim l_objclsField As clsQBField
    Dim l_strTempWhereClause As String

    ' BuildSQLString receives a local copy of the where clause. FillHeader reads its where
    ' argument back after the call, and the copy keeps v_strWhereClause unchanged for the
    ' FillHeader call and URLs below.
    l_strTempWhereClause = v_strWhereClause
    l_strSelect = BuildSQLString(v_intDBType, objRefCommonDB, v_lngTableNumber, colSelect, colWhere, r_objQBFields, "", "", l_strTempWhereClause, False, "", v_blnUseJoinForSelect, v_blnUseJoinForWhere)

    ' The error trap covers only OpenSQL, so a raised error there ends in the same message path as
    ' a False return. Normal error handling is restored on both paths before anything else runs.
    On Error Resume Next

    If Not objCommonDB.OpenSQL(l_strSelect, l_rsSW) Then
      On Error GoTo 0
      MyMsgBox(Sys, "Invalid SQL String:  " & Err.Description, True)
      Exit Sub
    End If
    On Error GoTo 0

    l_clsPL = New clsPL(Sys)
    l_clsPL.OpenFile("BN", "")
    l_strBannerFile = l_clsPL.FileName
    l_lngBannerHeight = SendBanner(Sys, l_clsPL)
    l_clsPL.CloseFile()

    Dim l_strExcludeButtonsFromScript As String = FillHeader(Sys, v_intDBType, v_lngTableNumber, v_lngQueryID, colSelect, colWhere, r_objQBFields, v_strWhereClause, _
                                                             v_blnAdvancedSearch, v_lngOrigTableNumber, v_strQueryName, "RUN", v_blnUseJoinForSelect, v_blnUseJoinForWhere)

    l_clsPL = New clsPL(Sys)
    l_clsPL.OpenFile("DT", "")
    l_strMainFile = l_clsPL.FileName

    l_clsPL.PrintLine("<html>")
    l_clsPL.PrintLine("<head>")
    l_clsPL.PrintLine("<title>Query Results</title>")
    l_clsPL.PrintLine("<link href=""" & Sys.SWServerName & "StyleSheets/SW.css"" rel=""stylesheet"" type=""text/css"" />")
    l_clsPL.PrintLine("<link href=""" & Sys.SWServerName & "StyleSheets/Custom.css"" rel=""stylesheet"" type=""text/css"" />")
    l_clsPL.PrintLine("</head>")
    l_clsPL.PrintLine("<body class=""SWBody"">")
    l_clsPL.PrintLine("<p align=""center""><font face=""MS Sans Serif"" size=""3""><b>Query Results (" & GetQueryName(Sys, v_lngQueryID) & ")</b></p>")
    ' UBound of the result array gives the last row index, so the count printed is one more; an
    ' array with rows 0 to 9 prints 10 Rows Retrieved. With no array, -1 prints 0.
    l_lngRows = -1
    If Not IsNothing(l_rsSW) Then
      l_lngRows = UBound(l_rsSW)
    End If
    l_clsPL.PrintLine("<FONT SIZE=1 FACE=""Arial"" COLOR=#000000>" & l_lngRows + 1 & " Rows Retrieved.</FONT>")

    l_clsPL.PrintLine("<table BORDER=""1"" style=""border-collapse: collapse"" BGCOLOR=""#ffffff"" CELLSPACING=""0"" bordercolordark=""#000000"" bordercolorlight=""#000000"">")
    l_clsPL.PrintLine("<thead>")
    l_lngColumns = colSelect.Count

    For l_lngLoop1 = 1 To l_lngColumns
      ' The column width in pixels is the twips size integer-divided by 15; a 2160-twip column
      ' becomes 144 pixels wide.
      l_lngFieldWidth = colSelect.Item(l_lngLoop1).Size \ 15
      ' Numeric columns, type "N", are right-aligned in both the heading and the data cells; every
      ' other type is left-aligned.
      If colSelect.Item(l_lngLoop1).FieldType = "N" Then
        l_strAlign = "right"
      Else
        l_strAlign = "left"
      End If
      l_clsPL.PrintLine("<th BGCOLOR=""#9EBEF5"" align=" & l_strAlign & " BORDERCOLOR=""#000000"" width=""" & l_lngFieldWidth & """><font SIZE=""2"" FACE=""Arial"" COLOR=""#000000""><label style=""font-family: Arial; font-size: 9pt"">" & colSelect.Item(l_lngLoop1).Title & "</label></font></th>")
    Next
    l_clsPL.PrintLine("</thead>")
    l_clsPL.PrintLine("<tbody>")
    l_clsPL.PrintLine("</tbody>")

    If Not IsNothing(l_rsSW) Then
      ' Dimension 1 of the result array is rows and dimension 2 is columns; both run from 0.
      l_lngRows = UBound(l_rsSW, 1)
      l_lngColumns = UBound(l_rsSW, 2)

      For l_lngLoop1 = 0 To l_lngRows
        l_clsPL.PrintLine("<TR>")
        For l_lngLoop2 = 0 To l_lngColumns
          ' A cell holding Nothing writes no TD for that column in this row.
          If Not IsNothing(l_rsSW(l_lngLoop1, l_lngLoop2)) Then
            If colSelect.Item(l_lngLoop2 + 1).FieldType = "N" Then
              l_strAlign = "right"
            Else
              l_strAlign = "left"
            End If

            l_objFieldValue = l_rsSW(l_lngLoop1, l_lngLoop2)
            ' r_objQBFields is indexed by the select item's FieldID, which UpdateSelect sets to
            ' the field's position. That field definition supplies the Encrypt, SuperEncrypt and
            ' CCNo settings that CheckDecrypt receives with the raw value.
            l_objclsField = r_objQBFields(colSelect.Item(l_lngLoop2 + 1).FieldID)
            l_objFieldValue = CheckDecrypt(Sys, l_objclsField.Encrypt, l_objclsField.SuperEncrypt, l_objclsField.CCNo, l_objFieldValue)

            ' A column format takes precedence and is applied with Format. Without one, date
            ' columns go through DateFormatIntlShort, and every other type is written as returned.
            If Len(colSelect.Item(l_lngLoop2 + 1).FieldFormat) > 0 Then
              l_clsPL.PrintLine("<TD BORDERCOLOR=#c0c0c0 BGCOLOR=#ffffff Align=" & l_strAlign & "><FONT SIZE=2 FACE=""Arial"" COLOR=#000000><label style=""font-family: Arial; font-size: 9pt"">" & Format(l_objFieldValue, colSelect.Item(l_lngLoop2 + 1).FieldFormat) & "</label></FONT></TD>")
            Else
              Select Case colSelect.Item(l_lngLoop2 + 1).FieldType.ToString()
                Case "D"

                  l_objFieldValue = DateFormatIntlShort(Sys, l_objFieldValue)
                Case Else
              End Select
              l_clsPL.PrintLine("<TD BORDERCOLOR=#c0c0c0 BGCOLOR=#ffffff Align=" & l_strAlign & "><FONT SIZE=2 FACE=""Arial"" COLOR=#000000><label style=""font-family: Arial; font-size: 9pt"">" & l_objFieldValue & "</label></FONT></TD>")
            End If
          End If
        Next
        l_clsPL.PrintLine("</TR>")
      Next
    End If

    l_clsPL.PrintLine("</body>")
    l_clsPL.PrintLine("</html>")
    l_clsPL.CloseFile()

    SendMainQBFrame(Sys, "Run Query", l_strBannerFile, l_lngBannerHeight, l_strMainFile _
      , "", 0, l_strExcludeButtonsFromScript)

  End Sub

  ''' <summary>
  ''' Writes the query's results to a text file through WriteTextFile, using the header and
  ''' delimiter choices posted from GetFileInfo. On success it shows a frameset whose detail frame
  ''' links to the file; on failure it shows only a message.
  ''' </summary>
  Private Sub SaveFile(ByRef Sys As CommonSystem.clsSystem, ByVal v_intDBType As Integer, ByRef objCommonDB As clsCommonDBLayer, _
      ByRef objRefCommonDB As clsCommonDBLayer, ByVal v_lngTableNumber As Long, ByVal v_lngQueryID As Long, ByVal colSelect As Collection, ByVal colWhere As Collection, _
      ByVal r_objQBFields As Collection, ByVal v_strWhereClause As String, ByVal v_blnAdvancedSearch As Boolean, _
      ByVal v_lngOrigTableNumber As Long, ByVal v_strQueryName As String, ByVal v_blnUseJoinForSelect As Boolean, ByVal v_blnUseJoinForWhere As Boolean)

    Dim l_strFile As String
    Dim l_strSelectTreeFile As String
    Dim l_strDetailFile As String
    Dim l_intBannerHeight As Integer
    Dim l_strExcludeButtonsFromScript As String

    'build filename, text file in temp subdir
    l_strFile = GenerateFileName(Sys, "QB", "txt")

    Dim l_strHeader As String = GetCgiValue(Sys, "HEADER")
    Dim l_strDelimiter As String = GetCgiValue(Sys, "DELIMITER")
    ' Only the exact string "Y" turns the header row on; the delimiter code T or C is passed
    ' through as posted.
    If WriteTextFile(Sys, v_intDBType, objCommonDB, objRefCommonDB, v_lngTableNumber, colSelect, colWhere, r_objQBFields, Sys.SWServerPath & "Temp\" & l_strFile _
        , l_strHeader = "Y", l_strDelimiter, v_strWhereClause, v_blnUseJoinForSelect, v_blnUseJoinForWhere) Then

      Dim l_clsPL As New clsPL(Sys)
      l_clsPL.OpenFile("BN", "")
      l_strSelectTreeFile = l_clsPL.FileName
      l_intBannerHeight = SendBanner(Sys, l_clsPL)
      l_clsPL.CloseFile()

      l_strExcludeButtonsFromScript = FillHeader(Sys, v_intDBType, v_lngTableNumber, v_lngQueryID, colSelect, colWhere, r_objQBFields, v_strWhereClause, _
                                                 v_blnAdvancedSearch, v_lngOrigTableNumber, v_strQueryName, "SAVEFILE", v_blnUseJoinForSelect, v_blnUseJoinForWhere)

      l_clsPL = New clsPL(Sys)
      l_clsPL.OpenFile("DT", "")
      l_strDetailFile = l_clsPL.FileName
      l_clsPL.PrintLine("<html>")
      l_clsPL.PrintLine("<link href=""" & Sys.SWServerName & "StyleSheets/SW.css"" rel=""stylesheet"" type=""text/css"" />")
      l_clsPL.PrintLine("<link href=""" & Sys.SWServerName & "StyleSheets/Custom.css"" rel=""stylesheet"" type=""text/css"" />")
      l_clsPL.PrintLine("<body class=""SWBody"">")
      l_clsPL.PrintLine("<p align=""center""><font face=""MS Sans Serif"" size=""3""><b>File Output (" & GetQueryName(Sys, v_lngQueryID) & ")</b></font></p>")
      l_clsPL.PrintLine("<p><font face=""MS Sans Serif"" size=""2"">Download this file <a href=""" & Sys.SWServerName & "temp/" & l_strFile & """>" & l_strFile & "</a></font></p>")
      l_clsPL.PrintLine("</body>")
      l_clsPL.PrintLine("</html>")
      l_clsPL.CloseFile()

      SendMainQBFrame(Sys, "Save File", l_strSelectTreeFile, l_intBannerHeight, l_strDetailFile _
        , "", 0, l_strExcludeButtonsFromScript)
    Else
      MyMsgBox(Sys, "Unable to Build File!", True)
    End If
  End Sub

  ''' <summary>
  ''' Builds the query's SQL and shows it in the detail frame, without executing it. The header file
  ''' is written with ActType SHOWSQL, so the SQL button is hidden and Show is offered instead.
  ''' </summary>
  Private Sub ShowSQL(ByRef Sys As CommonSystem.clsSystem, ByVal v_intDBType As Integer, ByRef objCommonDB As clsCommonDBLayer, _
      ByRef objRefCommonDB As clsCommonDBLayer, ByVal v_lngTableNumber As Long, ByVal v_lngQueryID As Long, ByVal colSelect As Collection, ByVal colWhere As Collection, _
      ByVal r_objQBFields As Collection, ByVal v_strWhereClause As String, ByVal v_blnAdvancedSearch As Boolean, _
      ByVal v_lngOrigTableNumber As Long, ByVal v_strQueryName As String, ByVal v_blnUseJoinForSelect As Boolean, ByVal v_blnUseJoinForWhere As Boolean)

    Dim l_strSelect As String
    Dim l_strSelectTree As String
    Dim l_strDetailFile As String
    Dim l_intBannerHeight As Integer
    Dim l_strExcludeButtonsFromScript As String

    Dim l_clsPL As New clsPL(Sys)

    l_clsPL.OpenFile("BN", "")

    l_strSelectTree = l_clsPL.FileName
    l_intBannerHeight = SendBanner(Sys, l_clsPL)
    l_clsPL.CloseFile()

    l_strExcludeButtonsFromScript = FillHeader(Sys, v_intDBType, v_lngTableNumber, v_lngQueryID, colSelect, colWhere, r_objQBFields, v_strWhereClause, _
                                               v_blnAdvancedSearch, v_lngOrigTableNumber, v_strQueryName, "SHOWSQL", v_blnUseJoinForSelect, v_blnUseJoinForWhere)

    l_strSelect = BuildSQLString(v_intDBType, objRefCommonDB, v_lngTableNumber, colSelect, colWhere, r_objQBFields, "", "", v_strWhereClause, False, "", v_blnUseJoinForSelect, v_blnUseJoinForWhere)

    l_clsPL = New clsPL(Sys)
    l_clsPL.OpenFile("DT", "")
    l_strDetailFile = l_clsPL.FileName
    l_clsPL.PrintLine("<html>")
    l_clsPL.PrintLine("<link href=""" & Sys.SWServerName & "StyleSheets/SW.css"" rel=""stylesheet"" type=""text/css"" />")
    l_clsPL.PrintLine("<link href=""" & Sys.SWServerName & "StyleSheets/Custom.css"" rel=""stylesheet"" type=""text/css"" />")
    l_clsPL.PrintLine("<body class=""SWBody"">")
    l_clsPL.PrintLine("<p align=""center""><font face=""MS Sans Serif"" size=""3""><b>SQL (" & GetQueryName(Sys, v_lngQueryID) & ")</b></font></p>")
    ' The SQL text goes into the page as built, in a Courier font.
    l_clsPL.PrintLine("<font SIZE=""1"" FACE=""Courier"">" & l_strSelect & "</font>")
    l_clsPL.PrintLine("</body>")
    l_clsPL.PrintLine("</html>")
    l_clsPL.CloseFile()

    SendMainQBFrame(Sys, "Show SQL", l_strSelectTree, l_intBannerHeight, l_strDetailFile _
      , "", 0, l_strExcludeButtonsFromScript)

  End Sub

  ''' <summary>
  ''' QBProperties keeps the query's display name in its QueryID column and its key in RowID, so the
  ''' numeric QueryID used throughout this module is a RowID. Returns "" when the lookup fails or
  ''' finds no row.
  ''' </summary>
  Private Function GetQueryName(ByRef Sys As CommonSystem.clsSystem, ByVal v_lngQueryID As Long) As String

    ' DESCRIPTION: grab query name from table

    Dim l_strQueryName As String
    Dim l_strSQL As String
    Dim l_rsSW As Arrayset = Nothing

    l_strQueryName = ""
    l_strSQL = "SELECT QueryID FROM QBProperties WHERE RowID = " & v_lngQueryID
    If Sys.objCommonDB.OpenArraySet(l_strSQL, l_rsSW) Then
      If Not l_rsSW.IsEmptySet Then
        l_strQueryName = l_rsSW.DefField("QueryID").Value
      End If
    End If
    GetQueryName = l_strQueryName

  End Function

  ''' <summary>
  ''' Returns the RowID of the current user's temporary query, a row with QBTemp &lt;&gt; 0. For
  ''' advanced search it matches QueryType 'S', and otherwise any other type. The match uses only
  ''' user, temp flag and type, and takes the first row returned; when nothing is found it returns
  ''' 0.
  ''' </summary>
  Private Function GetInProgressQuery(ByRef Sys As CommonSystem.clsSystem, ByVal v_blnAdvancedSearch As Boolean) As Long

    ' DESCRIPTION: grab in-progress query ID from table
    Dim l_lngQueryID As String
    Dim l_strSQL As String
    Dim l_rsSW As Arrayset = Nothing

    l_lngQueryID = 0
    l_strSQL = "SELECT RowID FROM QBProperties WHERE QBTemp <> 0 AND SecUsers_RowID = " & Sys.objSecurity.RowID & " AND QueryType " & IIf(v_blnAdvancedSearch, "=", "<>") & " 'S'"
    If Sys.objCommonDB.OpenArraySet(l_strSQL, l_rsSW) Then
      If Not l_rsSW.IsEmptySet Then
        l_lngQueryID = l_rsSW.DefField("RowID").Value
      End If
    End If
    GetInProgressQuery = CLng(l_lngQueryID)

  End Function
  ''' <summary>
  ''' The field tree posts SW&lt;n&gt;=Y for each ticked field, where n is the field's 1-based
  ''' position in r_objQBFields. Each ticked field is appended to colSelect with FieldID n, its
  ''' description cut to 50 characters as both title and name, and a FieldOrder counted within this
  ''' post. Ticking SW2 and SW5 adds FieldIDs 2 and 5 with FieldOrder 1 and 2, after any items
  ''' already present.
  ''' </summary>
  Private Sub UpdateSelect(ByRef Sys As CommonSystem.clsSystem, ByRef r_objQBFields As Collection, ByRef colSelect As Collection)
    Dim l_objSelect As clsSelect
    Dim l_objQBField As clsQBField
    Dim lngLoop As Integer
    Dim l_lngFieldOrder As Integer = 0

    For lngLoop = 1 To r_objQBFields.Count
      If UCase(GetCgiValue(Sys, "SW" & lngLoop)) = "Y" Then
        l_objQBField = r_objQBFields.Item(lngLoop)
        l_lngFieldOrder = l_lngFieldOrder + 1
        l_objSelect = New clsSelect
        l_objSelect.FieldID = lngLoop
        l_objSelect.Title = Left(l_objQBField.FieldDesc, 50)
        l_objSelect.FieldName = Left(l_objQBField.FieldDesc, 50)
        l_objSelect.FieldType = l_objQBField.FieldType
        l_objSelect.FieldOrder = l_lngFieldOrder
        colSelect.Add(l_objSelect)
      End If
    Next lngLoop
  End Sub
  ''' <summary>
  ''' Applies the DisplaySelectDetail form to one select row. The upper-case names read here
  ''' correspond to that form's inputs, FieldTitle, FieldSize and the rest. The size goes back to
  ''' twips, so 1.5 inches becomes 2160, and the title is cut to 50 characters.
  ''' </summary>
  Private Sub UpdateSelectDetail(ByRef Sys As CommonSystem.clsSystem, ByRef colSelect As Collection)
    Dim l_intIndex As Integer

    l_intIndex = NC(GetCgiValue(Sys, "ROWID"))
    If l_intIndex < 1 Or l_intIndex > colSelect.Count Then
      MyMsgBox(Sys, "Invalid Field ID!", True)
      Exit Sub
    End If
    colSelect.Item(l_intIndex).Title = Left(GetCgiValue(Sys, "FIELDTITLE"), 50)
    colSelect.Item(l_intIndex).Size = NC(GetCgiValue(Sys, "FIELDSIZE")) * 1440
    colSelect.Item(l_intIndex).Sort = GetCgiValue(Sys, "FIELDSORT")
    colSelect.Item(l_intIndex).FieldFormat = GetCgiValue(Sys, "FIELDFORMAT")
    colSelect.Item(l_intIndex).Aggregate = GetCgiValue(Sys, "FIELDAGG")

  End Sub
  ''' <summary>
  ''' Applies the DisplayWhereDetail form to one filter row. The value is parsed according to the
  ''' field type so that it matches the forms UpdateWhere first stored.
  ''' </summary>
  Private Sub UpdateWhereDetail(ByRef Sys As CommonSystem.clsSystem, ByRef colSelect As Collection, ByRef colWhere As Collection)
    Dim l_intIndex As Integer

    l_intIndex = NC(GetCgiValue(Sys, "ROWID"))
    If l_intIndex < 1 Or l_intIndex > colWhere.Count Then
      MyMsgBox(Sys, "Invalid Field ID!", True)
      Exit Sub
    End If
    ' An unticked checkbox is not posted at all, so its absence gives False here.
    colWhere.Item(l_intIndex).BeginGroup = GetCgiValue(Sys, "BEGINGROUP") = "Y"
    colWhere.Item(l_intIndex).Operation = GetCgiValue(Sys, "OPERATION")
    Select Case colWhere.Item(l_intIndex).FieldType.ToString
      Case "B"
        If colWhere.Item(l_intIndex).CheckType = "Y" Then
          colWhere.Item(l_intIndex).Value = NC(GetCgiValue(Sys, "FIELDVALUE"))
        Else
          ' Any posted value other than "Y" is stored as "N".
          colWhere.Item(l_intIndex).Value = IIf(GetCgiValue(Sys, "FIELDVALUE") = "Y", "Y", "N")
        End If
      Case "N"
        colWhere.Item(l_intIndex).Value = NC(GetCgiValue(Sys, "FIELDVALUE"))

      Case "D"
        ' A non-zero offset in SWD0 makes the filter relative: CurrDatePlus is set, Value holds
        ' the offset, and DateType holds the radio choice (A, Y, M or D). An offset of 0 goes to
        ' the absolute branch instead.
        If NC(GetCgiValue(Sys, "SWD0")) <> 0 Then 'if contains a number
          colWhere.Item(l_intIndex).CurrDatePlus = True
          colWhere.Item(l_intIndex).value = NC(GetCgiValue(Sys, "SWD0"))
          colWhere.Item(l_intIndex).DateType = CC(GetCgiValue(Sys, "optDateType"))
        Else 'not numeric
          Dim l_strDate As String
          colWhere.Item(l_intIndex).CurrDatePlus = False
          colWhere.Item(l_intIndex).DateType = ""
          ' A complete date in SW0 is used first; otherwise the three parts SW0Y, SW0M and SW0D
          ' are joined with hyphens in year-month-day order. If neither gives a date, Value keeps
          ' its previous content while CurrDatePlus and DateType are cleared.
          If IsDate(GetCgiValue(Sys, "SW0")) Then
            l_strDate = GetCgiValue(Sys, "SW0")
          Else
            l_strDate = GetCgiValue(Sys, "SW0Y") & "-" & GetCgiValue(Sys, "SW0M") & "-" & GetCgiValue(Sys, "SW0D")
          End If
          If IsDate(l_strDate) Then
            colWhere.Item(l_intIndex).Value = CDate(l_strDate)
          End If
        End If
      Case Else
        colWhere.Item(l_intIndex).Value = GetCgiValue(Sys, "FIELDVALUE")
    End Select
    colWhere.Item(l_intIndex).Operator_ = GetCgiValue(Sys, "OPERATOR")
    colWhere.Item(l_intIndex).EndGroup = GetCgiValue(Sys, "ENDGROUP") = "Y"

  End Sub
  ''' <summary>
  ''' Uses the same SW&lt;n&gt;=Y tree post as UpdateSelect, but appends clsWhere rows. Each new row
  ''' starts with a type-appropriate empty value: 0 or "N" for Boolean depending on CheckType, 0 for
  ''' numbers, an unassigned Date for dates, and "" otherwise. CheckType is reduced to exactly "Y"
  ''' or "N".
  ''' </summary>
  Private Sub UpdateWhere(ByRef Sys As CommonSystem.clsSystem, ByRef r_objQBFields As Collection, ByRef colWhere As Collection)

    ' DESCRIPTION:  grab values out of screen, put in variables to be saved later
    Dim l_dteFilter As Date
    Dim l_objWhere As clsWhere
    Dim l_objQBField As clsQBField
    Dim lngLoop As Integer
    Dim l_lngFieldOrder As Integer = 0

    For lngLoop = 1 To r_objQBFields.Count
      If UCase(GetCgiValue(Sys, "SW" & lngLoop)) = "Y" Then
        l_objQBField = r_objQBFields.Item(lngLoop)
        l_lngFieldOrder = l_lngFieldOrder + 1
        l_objWhere = New clsWhere
        With l_objWhere
          .FieldID = lngLoop
          .FieldName = Left(l_objQBField.FieldDesc, 50)
          .FieldType = Left(l_objQBField.FieldType, 50)
          .CheckType = IIf(CC(l_objQBField.CheckType) = "Y", "Y", "N")
          Select Case .FieldType
            Case "B"
              If .CheckType = "Y" Then
                .Value = 0
              Else
                .Value = "N"
              End If
            Case "N"
              .Value = 0
            Case "D"

              ' l_dteFilter is never assigned, so a new date filter starts with the Date default.
              ' FillWhere's IsEmptyDate test then shows the value column blank.
              .Value = l_dteFilter
            Case Else
              .Value = ""
          End Select
        End With
        colWhere.Add(l_objWhere)
      End If
    Next lngLoop

  End Sub
  ''' <summary>
  ''' Writes the display-list file: one row per select item, with a delete button posting
  ''' DELETESELECTROW and a name link posting EDITSELECT, both carrying the loop position as RowID.
  ''' The edit link targets _self, so the edit form replaces only this frame, while delete reloads
  ''' the whole window. Returns the file name.
  ''' </summary>
  Private Function FillSelect(ByRef Sys As CommonSystem.clsSystem, ByVal v_lngTableNumber As Long, ByVal v_lngQueryID As String, ByVal v_strWhereClause As String, ByRef colSelect As Collection, ByVal v_lngOrigTableNumber As Long) As String

    Dim l_strDetailFile As String
    Dim l_clsPL As New clsPL(Sys)
    Dim l_lngLoop1 As Integer
    Dim l_strDeleteScript As String

    l_clsPL.OpenFile("DT", "")
    l_strDetailFile = l_clsPL.FileName

    l_clsPL.PrintLine("<HTML>")
    l_clsPL.PrintLine("<head>")
    l_clsPL.PrintLine("<title>Query Builder</title>")
    l_clsPL.PrintLine("<link href=""" & Sys.SWServerName & "StyleSheets/SW.css"" rel=""stylesheet"" type=""text/css"" />")
    l_clsPL.PrintLine("<link href=""" & Sys.SWServerName & "StyleSheets/Custom.css"" rel=""stylesheet"" type=""text/css"" />")
    l_clsPL.PrintLine("</head>")
    l_clsPL.PrintLine("<body class=""SWBody"">")
    l_clsPL.PrintLine("<table BORDER=""1"" style=""border-collapse: collapse"" width=""" & 621 & """ BGCOLOR=""#ffffff"" CELLSPACING=""0"" bordercolordark=""#000000"" bordercolorlight=""#000000"">")
    l_clsPL.PrintLine("  <thead>")
    l_clsPL.PrintLine("  <th BGCOLOR=""#9EBEF5"" BORDERCOLOR=""#000000"" width=""21""></th>")
    l_clsPL.PrintLine("  <th BGCOLOR=""#9EBEF5"" BORDERCOLOR=""#000000"" width=""300""><font SIZE=""1"" FACE=""Arial"" COLOR=""#000000""><label style=""font-family: Arial; font-size: 9pt"">Display Field Name</label></font></th>")
    l_clsPL.PrintLine("  <th BGCOLOR=""#9EBEF5"" BORDERCOLOR=""#000000"" width=""300""><font SIZE=""1"" FACE=""Arial"" COLOR=""#000000""><label style=""font-family: Arial; font-size: 9pt"">Column Title</label></font></th>")
    l_clsPL.PrintLine("  </thead>")
    l_clsPL.PrintLine("  <tbody>")
    For l_lngLoop1 = 1 To colSelect.Count
      l_clsPL.PrintLine("<TR>")
      l_strDeleteScript = Sys.SWServerName & Sys.WebForm & "?Activity=" & GetCgiValue(Sys, "Activity") & "&ActType=DELETESELECTROW&QueryID=" & v_lngQueryID & "&TableNumber=" & v_lngOrigTableNumber & "&RowID=" & l_lngLoop1 & "&UserString=" & Sys.objSecurity.UserString & WriteAddParams(Sys, v_strWhereClause)
      l_clsPL.PrintLine("<TD BORDERCOLOR=#c0c0c0 BGCOLOR=#ffffff ALIGN=LEFT><button type=button onclick=window.open(""" & l_strDeleteScript & """,""_top"");><img border=""0"" src=""" & Sys.SWServerName & "Images/DeleteSmall.gif""></button></TD>")
      l_clsPL.PrintLine("<TD BORDERCOLOR=#c0c0c0 BGCOLOR=#ffffff ALIGN=LEFT width=""300""><FONT SIZE=2 FACE=""Arial"" COLOR=#000000><label style=""font-family: Arial; font-size: 9pt""><a href=""" & Sys.SWServerName & Sys.WebForm & "?Activity=" & GetCgiValue(Sys, "Activity") & "&ActType=EDITSELECT&TableNumber=" & (v_lngOrigTableNumber) & "&QueryID=" & v_lngQueryID & "&RowID=" & l_lngLoop1 _
          & "&UserString=" & Sys.objSecurity.UserString & WriteAddParams(Sys, v_strWhereClause) & """ target=""_self"">" & colSelect.Item(l_lngLoop1).FieldName & "</a></label></FONT></TD>")
      l_clsPL.PrintLine("<TD BORDERCOLOR=#c0c0c0 BGCOLOR=#ffffff ALIGN=LEFT width=""300""><FONT SIZE=2 FACE=""Arial"" COLOR=#000000><label style=""font-family: Arial; font-size: 9pt"">" & colSelect.Item(l_lngLoop1).Title & "</label></FONT></TD>")
      l_clsPL.PrintLine("</TR>")
    Next
    l_clsPL.PrintLine("  </tbody>")
    l_clsPL.PrintLine("</table>")
    l_clsPL.PrintLine("</body>")
    l_clsPL.PrintLine("</HTML>")
    l_clsPL.CloseFile()
    FillSelect = l_strDetailFile
  End Function
  ''' <summary>
  ''' Gathers the request options HideAdd, HideDelete, FormOnly and ViewOnly, the where clause, and
  ''' every request parameter whose name starts with NDF. These become one query fragment, which is
  ''' passed through xx_crypt and sent as a single SWQUERY parameter, followed by XFormsParameters.
  ''' The result always starts with &amp;SWQUERY=, so callers append it straight after their own
  ''' parameters. With HideAdd=1 and no where clause, the fragment given to xx_crypt is
  ''' &amp;HIDEADD=1 plus any NDF parameters.
  ''' </summary>
  Public Function WriteAddParams(ByRef Sys As CommonSystem.clsSystem, v_strWhereClause As String) As String
    Dim l_strVariables As String = ""
    If Len(Trim(GetCgiValue(Sys, "HideAdd"))) > 0 Then
      l_strVariables = l_strVariables & "&HIDEADD=" & Trim(GetCgiValue(Sys, "HideAdd"))
    End If
    If Len(Trim(GetCgiValue(Sys, "HideDelete"))) > 0 Then
      l_strVariables = l_strVariables & "&HIDEDELETE=" & Trim(GetCgiValue(Sys, "HideDelete"))
    End If
    If Len(Trim(GetCgiValue(Sys, "FormOnly"))) > 0 Then
      l_strVariables = l_strVariables & "&FORMONLY=" & Trim(GetCgiValue(Sys, "FormOnly"))
    End If
    If Len(Trim(GetCgiValue(Sys, "ViewOnly"))) > 0 Then
      l_strVariables = l_strVariables & "&VIEWONLY=" & Trim(GetCgiValue(Sys, "ViewOnly"))
    End If
    ' A blank or whitespace-only where clause is left out entirely.
    If Len(Trim(v_strWhereClause)) > 0 Then
      l_strVariables = l_strVariables & "&WHERECLAUSE=" & v_strWhereClause
    End If

    ' Request.Params in ASP.NET merges query string, form, cookie and server variables, so an
    ' NDF-prefixed name from any of these is forwarded. The prefix test is case-sensitive under
    ' VB's default binary comparison.
    For iVar As Integer = 0 To Sys.WebParent.Request.Params.Keys.Count - 1
      If Left(CStr(Sys.WebParent.Request.Params.Keys(iVar)), 3) = "NDF" Then
        l_strVariables = l_strVariables & "&" & Sys.WebParent.Request.Params.Keys(iVar) & "=" & Sys.WebParent.Request.Params.Item(iVar)
      End If
    Next
    l_strVariables = "&SWQUERY=" & xx_crypt(l_strVariables)
    l_strVariables = l_strVariables & Sys.WebParent.XFormsParameters
    WriteAddParams = l_strVariables
  End Function

  ''' <summary>
  ''' Writes the header frame file: the title, Return, and for an advanced search with a query the
  ''' Apply Filter button; a save-as prompt; Delete and Show/Run/File/SQL buttons for an existing
  ''' query; the query dropdown; and admin join options. It also makes sure this user has a
  ''' temporary query row for the screen, and for advanced search it stores the built WHERE and FROM
  ''' text in session. Returns the file name, or "" when a lookup or the temporary-row insert fails.
  ''' </summary>
  Private Function FillHeader(ByRef Sys As CommonSystem.clsSystem, ByVal v_intDBType As Integer, ByVal v_lngTableNumber As Long, ByVal v_lngQueryID As Long, ByRef colSelect As Collection, ByRef colWhere As Collection, ByRef r_objQBFields As Collection, _
       ByVal v_strWhereClause As String, ByVal v_blnAdvancedSearch As Boolean, _
       ByVal v_lngOrigTableNumber As Long, ByVal v_strQueryName As String, ByVal v_strActType As String, ByVal v_blnUseJoinForSelect As Boolean, ByVal v_blnUseJoinForWhere As Boolean) As String

    Dim l_strHeaderFile As String
    Dim l_strSQL As String
    Dim l_rsSWQB As Arrayset = Nothing
    Dim l_clsPL As clsPL
    Dim l_strChangeNameScript As String
    Dim l_rsSW As Arrayset = Nothing

    ' Preset to "" so the early exits below, and a failed RefParent lookup, give callers an empty
    ' name.
    FillHeader = ""

    ' The screen caption comes from RefParent, using the User_Reference column for the current
    ' language suffix under a fixed alias. A session QBTitle, when set, replaces it in both the
    ' title tag and the heading.
    l_strSQL = "SELECT User_Reference" & Sys.SWLanguage & " As User_Reference FROM RefParent WHERE Tab_Linkid = " & v_lngTableNumber
    If Sys.objRefCommonDB.OpenArraySet(l_strSQL, l_rsSWQB) Then
      l_clsPL = New clsPL(Sys)
      l_clsPL.OpenFile("BN", "")
      l_strHeaderFile = l_clsPL.FileName

      l_clsPL.PrintLine("<HTML>")

      Dim titleText As String = "Query Builder"
      If v_blnAdvancedSearch Then titleText = "Advanced Find/Search"

      l_clsPL.PrintLine("<head>")
      If Len(Trim(Sys.WebParent.XSession("QBTitle"))) > 0 Then
        l_clsPL.PrintLine("<title>" & titleText & " (" & Sys.WebParent.XSession("QBTitle") & ")</title>")
      Else
        l_clsPL.PrintLine("<title>" & titleText & " (" & l_rsSWQB.DefField("User_Reference").Value & ")</title>")
      End If

      l_clsPL.PrintLine("<link href=""" & Sys.SWServerName & "StyleSheets/SW.css"" rel=""stylesheet"" type=""text/css"" />")
      l_clsPL.PrintLine("<link href=""" & Sys.SWServerName & "StyleSheets/Custom.css"" rel=""stylesheet"" type=""text/css"" />")
      l_clsPL.PrintLine("</head>")

      l_clsPL.PrintLine("<body class=""SWBody"">")

      l_strChangeNameScript = Sys.SWServerName & Sys.WebForm & "?Activity=" & GetCgiValue(Sys, "Activity") & "&ActType=SAVEHEADER&TableNumber=" & v_lngOrigTableNumber & "&UserString=" & Sys.objSecurity.UserString & WriteAddParams(Sys, v_strWhereClause)
      ' Form1 posts SAVEHEADER back to the top window; the two join checkboxes further down submit
      ' it as soon as they are clicked.
      l_clsPL.PrintLine("<form name=""Form1"" id=""Form1"" method=""POST"" action=""" & l_strChangeNameScript & """ target=""_top"" enctype=""multipart/form-data"">")
      If Len(Trim(Sys.WebParent.XSession("QBTitle"))) > 0 Then
        l_clsPL.PrintLine("<p align=""center""><font face=""MS Sans Serif"" size=""3""><b>" & titleText & " (" & Sys.WebParent.XSession("QBTitle") & ")</b></p>")
      Else
        l_clsPL.PrintLine("<p align=""center""><font face=""MS Sans Serif"" size=""3""><b>" & titleText & " (" & l_rsSWQB.DefField("User_Reference").Value & ")</b></p>")
      End If
      l_clsPL.PrintLine("<p style=""white-space : nowrap;"">")
      ' A requested redirect is kept only when it is a page of this site, and it is written
      ' encoded for the script string and the onclick attribute that hold it.
      If Len(Trim(Sys.WebParent.Request("QBRedirect"))) > 0 AndAlso Left(Sys.WebParent.Request("QBRedirect"), Len(Sys.SWServerName)) = Sys.SWServerName Then
        Sys.WebParent.XSession("QBRedirect") = Sys.WebParent.Request("QBRedirect")
      End If
      If Len(Trim(Sys.WebParent.XSession("QBRedirect"))) > 0 Then
        ' A stored redirect replaces the main screen URL for Return. It is encoded for the
        ' JavaScript string and the attribute, then UserString and the extra parameters are
        ' appended.
        l_strChangeNameScript = HttpUtility.HtmlAttributeEncode(HttpUtility.JavaScriptStringEncode(Replace(Sys.WebParent.XSession("QBRedirect"), " ", "%20"))) & "&UserString=" & Sys.objSecurity.UserString & WriteAddParams(Sys, v_strWhereClause)
      Else
        l_strChangeNameScript = Sys.SWServerName & Sys.WebForm & "?TableNumber=" & v_lngOrigTableNumber & "&UserString=" & Sys.objSecurity.UserString & WriteAddParams(Sys, v_strWhereClause)
      End If

      l_clsPL.PrintLine("<button type=button onclick=window.open(""" & l_strChangeNameScript & """,""_top"");><img border=""0"" src=""" & Sys.SWServerName & "Images/VSpace.gif""><< Return</button>")

      l_clsPL.PrintLine("&nbsp;&nbsp;")
      If v_blnAdvancedSearch And v_lngQueryID > 0 Then

        Dim l_strSQLWhere As String = ""
        Dim l_strSQLSelectJoin As String = ""
        l_strSQLWhere = v_strWhereClause

        ' BuildSQLString is called twice, the second time with True. Only the WHERE and FROM text
        ' it writes back into l_strSQLWhere and l_strSQLSelectJoin is kept, under session keys
        ' suffixed with the table number so each screen keeps its own filter. The returned SQL is
        ' not used.
        l_strSQL = BuildSQLString(v_intDBType, Sys.objRefCommonDB, v_lngTableNumber, colSelect, colWhere, r_objQBFields, "", l_strSQLSelectJoin, l_strSQLWhere, False, "", v_blnUseJoinForSelect, v_blnUseJoinForWhere)
        Sys.WebParent.XSession.Value("QBWhere" & v_lngTableNumber) = l_strSQLWhere
        Sys.WebParent.XSession.Value("QBFrom" & v_lngTableNumber) = l_strSQLSelectJoin

        l_strSQL = BuildSQLString(v_intDBType, Sys.objRefCommonDB, v_lngTableNumber, colSelect, colWhere, r_objQBFields, "", l_strSQLSelectJoin, l_strSQLWhere, True, "", v_blnUseJoinForSelect, v_blnUseJoinForWhere)
        Sys.WebParent.XSession.Value("QBWhereCrystal" & v_lngTableNumber) = l_strSQLWhere
        Sys.WebParent.XSession.Value("QBFromCrystal" & v_lngTableNumber) = l_strSQLSelectJoin

        If Len(Trim(Sys.WebParent.XSession("QBRedirect"))) = 0 Then
          ' Apply Filter leaves the builder with Activity=SEARCH, going to the stored redirect
          ' when there is one and otherwise to the screen's own page.
          l_strChangeNameScript = Sys.SWServerName & Sys.WebForm & "?TableNumber=" & v_lngOrigTableNumber & "&Activity=SEARCH" & "&UserString=" & Sys.objSecurity.UserString & WriteAddParams(Sys, v_strWhereClause)
        Else
          l_strChangeNameScript = HttpUtility.HtmlAttributeEncode(HttpUtility.JavaScriptStringEncode(Replace(Sys.WebParent.XSession("QBRedirect"), " ", "%20"))) & "&Activity=SEARCH" & "&UserString=" & Sys.objSecurity.UserString & WriteAddParams(Sys, v_strWhereClause)
        End If

        l_clsPL.PrintLine("<button type=button onclick=window.open(""" & l_strChangeNameScript & """,""_top"");><img border=""0"" src=""" & Sys.SWServerName & "Images/VSpace.gif"">Apply Filter</button>")
        l_clsPL.PrintLine("&nbsp;&nbsp;")

      End If

      l_strChangeNameScript = ""

      l_clsPL.PrintLine("<SCRIPT LANGUAGE=""JavaScript"">")
      l_clsPL.PrintLine("function AddRec()")
      l_clsPL.PrintLine("{")
      ' The current name is the prompt's default, escaped for a single-quoted JavaScript string.
      ' Backslashes are doubled first so the escapes added next are not doubled too, then quotes
      ' are escaped, and "<" becomes \x3C so the text cannot close the script block. For example,
      ' it's becomes it\'s.
      l_clsPL.PrintLine("  var entry = prompt('Enter the Query Name:','" & Replace(Replace(Replace(v_strQueryName, "\", "\\"), "'", "\'"), "<", "\x3C") & "');")
      l_clsPL.PrintLine("  if (entry != null)")
      l_clsPL.PrintLine("    {")
      ' The "+entry+" pieces close and reopen the JavaScript string, so the typed name is spliced
      ' into the URL as txtQueryID when the prompt runs. ShowQueryBuilder reads TXTQUERYID as the
      ' title on SAVEHEADER.
      l_strChangeNameScript = Sys.SWServerName & Sys.WebForm & "?Activity=" & GetCgiValue(Sys, "Activity") & "&ActType=SAVEHEADER&TableNumber=" & v_lngOrigTableNumber & "&txtQueryID=""+entry+""&QueryID=" & v_lngQueryID & "&UserString=" & Sys.objSecurity.UserString & WriteAddParams(Sys, v_strWhereClause)
      l_clsPL.PrintLine("    window.open(""" & l_strChangeNameScript & """,""_top"");")
      l_clsPL.PrintLine("    }")
      l_clsPL.PrintLine("}")
      l_clsPL.PrintLine("</SCRIPT>")

      l_clsPL.PrintLine("<button type=button onclick=AddRec();>&nbsp;<img border=""0"" src=""" & Sys.SWServerName & "Images/Save.gif"">&nbsp;</button>")

      ' Delete and the action buttons are offered only for a stored query; QueryID 0 leaves just
      ' Return, Save and the dropdown.
      If v_lngQueryID > 0 Then
        l_clsPL.PrintLine("<SCRIPT LANGUAGE=""JavaScript"">")
        l_clsPL.PrintLine("function DeleteRec()")
        l_clsPL.PrintLine("{")
        l_clsPL.PrintLine("  if (window.confirm(""Do you really want to delete this Query (" & GetQueryName(Sys, v_lngQueryID) & ")?""))")
        l_clsPL.PrintLine("    {")
        l_strChangeNameScript = Sys.SWServerName & Sys.WebForm & "?Activity=" & GetCgiValue(Sys, "Activity") & "&TableNumber=" & v_lngOrigTableNumber & "&ActType=DELETE&QueryID=" & v_lngQueryID & "&UserString=" & Sys.objSecurity.UserString & WriteAddParams(Sys, v_strWhereClause)
        l_clsPL.PrintLine("    window.open(""" & l_strChangeNameScript & """,""_top"");")
        l_clsPL.PrintLine("    }")
        l_clsPL.PrintLine("}")
        l_clsPL.PrintLine("</SCRIPT>")
        l_clsPL.PrintLine("<button type=button name=""cmdDelete"" onclick=DeleteRec();>&nbsp;<img border=""0"" name=""imgDelete"" src=""" & Sys.SWServerName & "Images/Delete.gif"">&nbsp;</button>")
        l_clsPL.PrintLine("&nbsp;&nbsp;")

        ' Show Button
        If InStr("RUN|GETFILE|SHOWSQL", v_strActType) > 0 AndAlso Len(Trim(v_strActType)) > 0 Then
          l_strChangeNameScript = Sys.SWServerName & Sys.WebForm & "?Activity=" & GetCgiValue(Sys, "Activity") & "&QueryID=" & v_lngQueryID & "&TableNumber=" & v_lngOrigTableNumber & "&UserString=" & Sys.objSecurity.UserString & WriteAddParams(Sys, v_strWhereClause)
          l_clsPL.PrintLine("<button type=button onclick=window.open(""" & l_strChangeNameScript & """,""_top"");><img border=""0"" src=""" & Sys.SWServerName & "Images/VSpace.gif"">Show</button>")
        End If

        ' Run Button
        If v_strActType <> "RUN" Then
          If Not v_blnAdvancedSearch Then
            l_strChangeNameScript = Sys.SWServerName & Sys.WebForm & "?Activity=" & GetCgiValue(Sys, "Activity") & "&TableNumber=" & v_lngOrigTableNumber & "&ActType=RUN&QueryID=" & v_lngQueryID & "&UserString=" & Sys.objSecurity.UserString & WriteAddParams(Sys, v_strWhereClause)
            l_clsPL.PrintLine("<button type=button onclick=window.open(""" & l_strChangeNameScript & """,""_top"");><img border=""0"" src=""" & Sys.SWServerName & "Images/Run.gif"">&nbsp;Run</button>")
          End If
        End If
        ' File Button
        If v_strActType <> "GETFILE" Then
          If Not v_blnAdvancedSearch Then
            l_strChangeNameScript = Sys.SWServerName & Sys.WebForm & "?Activity=" & GetCgiValue(Sys, "Activity") & "&TableNumber=" & v_lngOrigTableNumber & "&ActType=GETFILE&QueryID=" & v_lngQueryID & "&UserString=" & Sys.objSecurity.UserString & WriteAddParams(Sys, v_strWhereClause)
            l_clsPL.PrintLine("<button type=button onclick=window.open(""" & l_strChangeNameScript & """,""_top"");><img border=""0"" src=""" & Sys.SWServerName & "Images/PaperClip.gif"">&nbsp;File</button>")
          End If
        End If

        ' SQL button
        If v_strActType <> "SHOWSQL" Then
          l_strChangeNameScript = Sys.SWServerName & Sys.WebForm & "?Activity=" & GetCgiValue(Sys, "Activity") & "&TableNumber=" & v_lngOrigTableNumber & "&ActType=SHOWSQL&QueryID=" & v_lngQueryID & "&UserString=" & Sys.objSecurity.UserString & WriteAddParams(Sys, v_strWhereClause)
          l_clsPL.PrintLine("<button type=button onclick=window.open(""" & l_strChangeNameScript & """,""_top"");><img border=""0"" src=""" & Sys.SWServerName & "Images/VSpace.gif"">SQL</button>")
        End If

      End If

      l_clsPL.PrintLine("&nbsp;&nbsp;&nbsp;Select Query&nbsp;")

      ' QueryID.value refers to the dropdown by its id, so choosing an entry reloads the top
      ' window with that RowID as QueryID.
      l_strChangeNameScript = Sys.SWServerName & Sys.WebForm & "?Activity=" & GetCgiValue(Sys, "Activity") & "&QueryID=""+QueryID.value+""" & "&TableNumber=" & v_lngOrigTableNumber & "&UserString=" & Sys.objSecurity.UserString & WriteAddParams(Sys, v_strWhereClause)
      l_clsPL.PrintLine("<select size=""1"" name=""QueryID"" id=""QueryID"" onchange=window.open(""" & l_strChangeNameScript & """,""_top"");>")

      ' Counts this user's temporary rows for this screen. When there are none, a row named
      ' pNEWQUERYNAME is inserted with QBTemp 1 and QueryType S for advanced search or N
      ' otherwise, so the dropdown and GetInProgressQuery have an in-progress query to offer.
      l_strSQL = "SELECT Count(*) As CountOfTemp FROM QBProperties WHERE ScreenNum = " & v_lngTableNumber & " AND QBTemp <> 0 AND SecUsers_RowID = " & Sys.objSecurity.RowID
      If Sys.objCommonDB.OpenArraySet(l_strSQL, l_rsSW) Then
        If Not l_rsSW.IsEmptySet Then
          If l_rsSW.DefField("CountOfTemp").Value = 0 Then
            If Sys.DBType = CommonSystem.clsSystem.DBTypeType.DBSqlServer Then
              'DoMSSQLInsert
              l_strSQL = "SET NOCOUNT ON " & _
                "INSERT INTO QBProperties (ScreenNum, QueryID, Heading, PageSize, PageOrient, QueryType, ActivityDate, QBTemp, SecUsers_RowID) " & _
                  "VALUES (" & v_lngTableNumber & ", N'" & ApConv(pNEWQUERYNAME) & "', N'Query Results', 'L', 'P', '" & IIf(v_blnAdvancedSearch, "S", "N") & "', " & _
                    SQLDate(Sys.DBType, Now, Now) & ", 1, " & Sys.objSecurity.RowID & ") " & _
                "SELECT @@IDENTITY As RowID"
              If Not Sys.objCommonDB.OpenArraySet(l_strSQL, l_rsSW) OrElse l_rsSW.IsEmptySet Then
                l_clsPL.CloseFile()
                Exit Function
              End If
            Else
              ' Other databases run the insert and then look the row up by screen and
              ' pNEWQUERYNAME. In both branches a failure closes the file and returns "".
              l_strSQL = "INSERT INTO QBProperties (ScreenNum, QueryID, Heading, PageSize, PageOrient, QueryType, ActivityDate, QBTemp, SecUsers_RowID) " & _
                "VALUES (" & v_lngTableNumber & ", '" & ApConv(pNEWQUERYNAME) & "', 'Query Results', 'L', 'P', '" & IIf(v_blnAdvancedSearch, "S", "N") & "', " & _
                  SQLDate(Sys.DBType, Now, Now) & ", 1, " & Sys.objSecurity.RowID & ")"
              Sys.objCommonDB.ExecuteSQL(l_strSQL)
              l_strSQL = "SELECT RowID FROM QBProperties WHERE ScreenNum = " & v_lngTableNumber & " AND QueryID = '" & pNEWQUERYNAME & "'"
              If Not Sys.objCommonDB.OpenArraySet(l_strSQL, l_rsSW) OrElse l_rsSW.IsEmptySet Then
                l_clsPL.CloseFile()
                Exit Function
              End If
            End If
          End If
        End If
      End If
      ' Records the position of the current query within the dropdown result; it stays -1 when the
      ' query is not listed.
      Dim l_lngCurrentRowPtr As Integer = -1
      ' Shared rows are QBTemp 0, or NULL on SQL Server through IsNull. The user's own temporary
      ' rows are added to them. Temporary rows sort first on SQL Server, because of DESC, and last
      ' elsewhere.
      If Sys.DBType = CommonSystem.clsSystem.DBTypeType.DBSqlServer Then
        ' on MS master_detail style page, don't show in-progress query in drop downs
        l_strSQL = "SELECT RowID, QueryID, UseJoinForSelect, UseJoinForWhere FROM QBProperties WHERE ScreenNum = " & v_lngTableNumber _
          & " AND QueryType " & IIf(v_blnAdvancedSearch, "=", "<>") & " 'S' AND (IsNull(QBTemp,0) = 0 OR SecUsers_RowID = " & Sys.objSecurity.RowID & ") " _
          & "ORDER BY QBTemp DESC, QueryID"
      Else
        l_strSQL = "SELECT RowID, QueryID, UseJoinForSelect, UseJoinForWhere FROM QBProperties WHERE ScreenNum = " & v_lngTableNumber _
        & " AND QueryType " & IIf(v_blnAdvancedSearch, "=", "<>") & " 'S' AND (QBTemp = 0 OR SecUsers_RowID = " & Sys.objSecurity.RowID & ") " _
        & "ORDER BY QBTemp, QueryID"
      End If

      If Sys.objSWCommonDB.OpenArraySet(l_strSQL, l_rsSW) Then
          If Not l_rsSW.IsEmptySet Then
            With l_rsSW
              While Not .EOF()
                ' The position is saved because the loop leaves the result at EOF, and the admin
                ' options below have to move back to this row.
                If v_lngQueryID = .DefField("RowID").Value Then
                  l_lngCurrentRowPtr = .AbsolutePosition
                End If
                l_clsPL.PrintLine("<option " & IIf(v_lngQueryID = .DefField("RowID").Value, "selected", "") & " value=""" & .DefField("RowID").Value & """>" & HttpUtility.HtmlEncode(CStr(.DefField("QueryID").Value)) & "</option>")
                .MoveNext()
              End While
            End With
          End If
      End If
      l_clsPL.PrintLine("</Select>")
      ' Only a system administrator sees the join options, and only when the current query was
      ' found at a position above zero. The hidden txtQueryID posts the current name, which
      ' SAVEHEADER reads as the title, and each checkbox posts UseJoinForSelect or UseJoinForWhere
      ' as Y.
      If l_lngCurrentRowPtr > 0 Then
        If Sys.objSecurity.SystemAdmin Then

          l_rsSW.AbsolutePosition = l_lngCurrentRowPtr
          l_clsPL.PrintLine("<input type=hidden name=txtQueryID value=""" & l_rsSW.DefField("QueryID").Value _
            & """>")

          l_clsPL.PrintLine("<font size=1>")
          l_clsPL.PrintLine("&nbsp;&nbsp;")
          l_clsPL.PrintLine("<input type=""checkbox"" name=""UseJoinForSelect"" id=""BeginGroup"" " & IIf(l_rsSW.DefField("UseJoinForSelect").Value <> 0, "checked", "") & " value=""Y"" onclick=document.Form1.submit();>Use Join For Select")
          l_clsPL.PrintLine("&nbsp;")
          l_clsPL.PrintLine("<input type=""checkbox"" name=""UseJoinForWhere"" id=""BeginGroup"" " & IIf(l_rsSW.DefField("UseJoinForWhere").Value <> 0, "checked", "") & " value=""Y"" onclick=document.Form1.submit();>Use Join For Where")
          l_clsPL.PrintLine("</font>")
        End If
      End If

      l_clsPL.PrintLine("</p>")
      l_clsPL.PrintLine("</form>")

      l_clsPL.PrintLine("</body>")
      l_clsPL.PrintLine("</HTML>")

      l_clsPL.CloseFile()
      FillHeader = l_strHeaderFile
    End If
  End Function

  ''' <summary>
  ''' Writes the filter-list file: one row per clsWhere with a delete button (DELETEWHEREROW), "("
  ''' or ")" for the group flags, the field name linking to EDITWHERE, the operation, the value, and
  ''' the connector. RowID is the loop position. The file name is passed as the last argument of
  ''' SendMainQBFrame.
  ''' </summary>
  Private Function FillWhere(ByRef Sys As CommonSystem.clsSystem, ByVal v_lngTableNumber As Long, ByVal v_lngQueryID As Long, ByVal v_strWhereClause As String, ByRef colWhere As Collection, _
  ByVal v_lngOrigTableNumber As Long) As String

    Dim l_strDetailFile As String

    Dim l_clsPL As New clsPL(Sys)

    l_clsPL.OpenFile("DT2", "")
    l_strDetailFile = l_clsPL.FileName

    l_clsPL.PrintLine("<HTML>")
    l_clsPL.PrintLine("<head>")
    l_clsPL.PrintLine("<title>Query Builder</title>")
    l_clsPL.PrintLine("<link href=""" & Sys.SWServerName & "StyleSheets/SW.css"" rel=""stylesheet"" type=""text/css"" />")
    l_clsPL.PrintLine("<link href=""" & Sys.SWServerName & "StyleSheets/Custom.css"" rel=""stylesheet"" type=""text/css"" />")
    l_clsPL.PrintLine("</head>")
    l_clsPL.PrintLine("<body class=""SWBody"">")
    l_clsPL.PrintLine("<table BORDER=""1"" style=""border-collapse: collapse"" width=""" & 621 & """ BGCOLOR=""#ffffff"" CELLSPACING=""0"" bordercolordark=""#000000"" bordercolorlight=""#000000"">")
    l_clsPL.PrintLine("  <thead>")
    l_clsPL.PrintLine("  <th BGCOLOR=""#9EBEF5"" BORDERCOLOR=""#000000"" width=""21""></th>")
    l_clsPL.PrintLine("  <th BGCOLOR=""#9EBEF5"" BORDERCOLOR=""#000000"" width=""20""><font SIZE=""2"" FACE=""Arial"" COLOR=""#000000""><label style=""font-family: Arial; font-size: 9pt"">B</label></font></th>")
    l_clsPL.PrintLine("  <th BGCOLOR=""#9EBEF5"" BORDERCOLOR=""#000000"" width=""230""><font SIZE=""2"" FACE=""Arial"" COLOR=""#000000""><label style=""font-family: Arial; font-size: 9pt"">Filter Field Name</label></font></th>")
    l_clsPL.PrintLine("  <th BGCOLOR=""#9EBEF5"" BORDERCOLOR=""#000000"" width=""75""><font SIZE=""2"" FACE=""Arial"" COLOR=""#000000""><label style=""font-family: Arial; font-size: 9pt"">Operation</label></font></th>")
    l_clsPL.PrintLine("  <th BGCOLOR=""#9EBEF5"" BORDERCOLOR=""#000000"" width=""180""><font SIZE=""2"" FACE=""Arial"" COLOR=""#000000""><label style=""font-family: Arial; font-size: 9pt"">Value</label></font></th>")
    l_clsPL.PrintLine("  <th BGCOLOR=""#9EBEF5"" BORDERCOLOR=""#000000"" width=""75""><font SIZE=""2"" FACE=""Arial"" COLOR=""#000000""><label style=""font-family: Arial; font-size: 9pt"">Operator</label></font></th>")
    l_clsPL.PrintLine("  <th BGCOLOR=""#9EBEF5"" BORDERCOLOR=""#000000"" width=""20""><font SIZE=""2"" FACE=""Arial"" COLOR=""#000000""><label style=""font-family: Arial; font-size: 9pt"">E</label></font></th>")
    l_clsPL.PrintLine("  </thead>")
    l_clsPL.PrintLine("  <tbody>")

    Dim l_strDeleteScript As String
    Dim l_objWhere As clsWhere
    Dim l_lngLoop1 As Integer
    Dim l_strDateString As String

    For l_lngLoop1 = 1 To colWhere.Count
      l_objWhere = colWhere.Item(l_lngLoop1)
      l_clsPL.PrintLine("<TR>")
      l_strDeleteScript = Sys.SWServerName & Sys.WebForm & "?Activity=" & GetCgiValue(Sys, "Activity") & "&ActType=DELETEWHEREROW&QueryID=" & v_lngQueryID & "&TableNumber=" & v_lngOrigTableNumber & "&RowID=" & l_lngLoop1 & "&UserString=" & Sys.objSecurity.UserString & WriteAddParams(Sys, v_strWhereClause)
      l_clsPL.PrintLine("<TD BORDERCOLOR=#c0c0c0 BGCOLOR=#ffffff ALIGN=LEFT><button type=button onclick=window.open(""" & l_strDeleteScript & """,""_top"");><img border=""0"" src=""" & Sys.SWServerName & "Images/DeleteSmall.gif""></button></TD>")
      l_clsPL.PrintLine("<TD BORDERCOLOR=#c0c0c0 BGCOLOR=#ffffff ALIGN=RIGHT width=""20""><FONT SIZE=2 FACE=""Arial"" COLOR=#000000><label style=""font-family: Arial; font-size: 9pt"">" & IIf(l_objWhere.BeginGroup, "(", "") & "</label></FONT></TD>")
      l_clsPL.PrintLine("<TD BORDERCOLOR=#c0c0c0 BGCOLOR=#ffffff ALIGN=LEFT width=""230""><FONT SIZE=2 FACE=""Arial"" COLOR=#000000><label style=""font-family: Arial; font-size: 9pt""><a href=""" _
        & Sys.SWServerName & Sys.WebForm & "?Activity=" & GetCgiValue(Sys, "Activity") & "&ActType=EDITWHERE" & "&TableNumber=" & v_lngOrigTableNumber & "&QueryID=" & v_lngQueryID & "&RowID=" & l_lngLoop1 _
        & "&UserString=" & Sys.objSecurity.UserString & WriteAddParams(Sys, v_strWhereClause) & """ target=""_self"">" & l_objWhere.FieldName _
        & "</a></label></FONT></TD>")
      l_clsPL.PrintLine("<TD BORDERCOLOR=#c0c0c0 BGCOLOR=#ffffff ALIGN=LEFT width=""75""><FONT SIZE=2 FACE=""Arial"" COLOR=#000000><label style=""font-family: Arial; font-size: 9pt"">" & l_objWhere.Operation & "</label></FONT></TD>")
      Select Case l_objWhere.FieldType
        Case "D"
          l_strDateString = ""
          ' A relative date is shown as a formula built from its offset: DateType Y, M or D gives
          ' Year(n), Month(n) or Day(n), and any other type gives Now() + n. With 7 and D the cell
          ' reads Day(7). An absolute date is shown only when IsEmptyDate is false.
          If l_objWhere.CurrDatePlus Then
            Select Case l_objWhere.DateType
              Case "Y"
                l_strDateString = "Year(" & l_objWhere.value & ")"
              Case "M"
                l_strDateString = "Month(" & l_objWhere.value & ")"
              Case "D"
                l_strDateString = "Day(" & l_objWhere.value & ")"
              Case Else
                l_strDateString = "Now() + " & l_objWhere.value
            End Select
          Else
            If Not IsEmptyDate(l_objWhere.value) Then
              l_strDateString = l_objWhere.value
            End If
          End If
          l_clsPL.PrintLine("<TD BORDERCOLOR=#c0c0c0 BGCOLOR=#ffffff ALIGN=LEFT width=""180""><FONT SIZE=2 FACE=""Arial"" COLOR=#000000><label style=""font-family: Arial; font-size: 9pt"">" & l_strDateString & "</label></FONT></TD>")
        Case Else
          l_clsPL.PrintLine("<TD BORDERCOLOR=#c0c0c0 BGCOLOR=#ffffff ALIGN=LEFT width=""180""><FONT SIZE=2 FACE=""Arial"" COLOR=#000000><label style=""font-family: Arial; font-size: 9pt"">" & l_objWhere.Value & "</label></FONT></TD>")
      End Select
      l_clsPL.PrintLine("<TD BORDERCOLOR=#c0c0c0 BGCOLOR=#ffffff ALIGN=LEFT width=""75""><FONT SIZE=2 FACE=""Arial"" COLOR=#000000><label style=""font-family: Arial; font-size: 9pt"">" & l_objWhere.Operator_ & "</label></FONT></TD>")
      l_clsPL.PrintLine("<TD BORDERCOLOR=#c0c0c0 BGCOLOR=#ffffff ALIGN=LEFT width=""20""><FONT SIZE=2 FACE=""Arial"" COLOR=#000000><label style=""font-family: Arial; font-size: 9pt"">" & IIf(l_objWhere.EndGroup, ")", "") & "</label></FONT></TD>")
      l_clsPL.PrintLine("</TR>")
    Next
    l_clsPL.PrintLine("  </tbody>")
    l_clsPL.PrintLine("</table>")
    l_clsPL.PrintLine("</body>")
    l_clsPL.PrintLine("</HTML>")
    l_clsPL.CloseFile()
    FillWhere = l_strDetailFile
  End Function
  ''' <summary>
  ''' Writes the field-tree file that lists the screen's selectable fields, with a radio choosing
  ''' whether the ticked fields go to the display or the filter list. It posts SAVETREE, which
  ''' UpdateSelect or UpdateWhere handles. The fields collection is rebuilt here and handed back
  ''' through the ByRef r_objQBFields.
  ''' </summary>
  Private Function FillTreeFields(ByRef Sys As CommonSystem.clsSystem, ByRef r_objQBFields As Collection, ByVal v_lngQueryID As Long, ByVal v_lngTableNumber As Long, ByVal v_strWhereClause As String, _
      ByVal v_blnAdvancedSearch As Boolean, ByVal v_lngOrigTableNumber As Long, ByVal v_strFlags As String, ByVal v_strCustomHiddenFlags As String) As String

    Dim l_strGridFile As String
    Dim l_clsPL As New clsPL(Sys)
    Dim l_strSaveType As String

    l_clsPL.OpenFile("GR", "")
    l_strGridFile = l_clsPL.FileName

    l_clsPL.PrintLine("<HTML>")

    l_clsPL.PrintLine("<head>")
    l_clsPL.PrintLine("<title>Query Builder</title>")
    l_clsPL.PrintLine("<link href=""" & Sys.SWServerName & "StyleSheets/SW.css"" rel=""stylesheet"" type=""text/css"" />")
    l_clsPL.PrintLine("<link href=""" & Sys.SWServerName & "StyleSheets/Custom.css"" rel=""stylesheet"" type=""text/css"" />")
    l_clsPL.PrintLine("</head>")

    ' The page scrolls on load to the offsets given in QBLeft and QBTop. The GetLeft and GetTop
    ' functions written below read the current offsets, with a document.all branch for browsers
    ' that expose them on the body.
    Dim l_strScroll As String = "onload=""window.scrollTo(" & NC(GetCgiValue(Sys, "QBLeft")) & "," & NC(GetCgiValue(Sys, "QBTop")) & ");"""

    l_clsPL.PrintLine("<body class=""SWBody"" " & l_strScroll & ">")

    l_clsPL.PrintLine("<script language=""JavaScript"">")
    l_clsPL.PrintLine("var m_blnClicked=0;")
    l_clsPL.PrintLine("function GetLeft()")
    l_clsPL.PrintLine("{")
    l_clsPL.PrintLine("if (document.all) {")
    l_clsPL.PrintLine("  return document.body.scrollLeft;")
    l_clsPL.PrintLine("  }")
    l_clsPL.PrintLine("else { ")
    l_clsPL.PrintLine("  return window.pageXOffset;")
    l_clsPL.PrintLine("  }")
    l_clsPL.PrintLine("}")
    l_clsPL.PrintLine("function GetTop()")
    l_clsPL.PrintLine("{")
    l_clsPL.PrintLine("if (document.all) {")
    l_clsPL.PrintLine("  return document.body.scrollTop;")
    l_clsPL.PrintLine("  }")
    l_clsPL.PrintLine("else { ")
    l_clsPL.PrintLine("   return window.pageYOffset;")
    l_clsPL.PrintLine("  }")
    l_clsPL.PrintLine("}")
    l_clsPL.PrintLine("</script>")
    l_clsPL.PrintLine("<form method=""POST"" action=""" _
      & Sys.SWServerName & Sys.WebForm & "?Activity=" & GetCgiValue(Sys, "Activity") & "&ActType=SAVETREE" & "&QueryID=" & v_lngQueryID & "&TableNumber=" & v_lngOrigTableNumber & "&UserString=" & Sys.objSecurity.UserString _
      & WriteAddParams(Sys, v_strWhereClause) & """ target=""_top"">")

    l_clsPL.PrintLine("<table border=""0"" width=""350"">")
    l_clsPL.PrintLine("  <tr>")
    ' Radio defaults: outside advanced search a blank SaveType checks Add To Display. Advanced
    ' search has only Add To Filter, which is checked when SaveType is blank. VB evaluates And
    ' before Or, so the test reads (blank And advanced) Or WHERE.
    l_strSaveType = UCase(Trim(CC(GetCgiValue(Sys, "SaveType"))))
    If Not v_blnAdvancedSearch Then
      l_clsPL.PrintLine("    <td width=""150"" Align=Center>")
      l_clsPL.PrintLine("      <input type=""radio"" value=""SELECT"" " & IIf(Len(l_strSaveType) = 0 Or l_strSaveType = "SELECT", "checked", "") & " name=""SaveType""><font face=""MS Sans Serif"" size=""1""> Add To Display</font>")
      l_clsPL.PrintLine("    </td>")
    End If
    l_clsPL.PrintLine("    <td width=""150"" Align=Center>")
    l_clsPL.PrintLine("      <input type=""radio"" value=""WHERE"" " & IIf(Len(l_strSaveType) = 0 And v_blnAdvancedSearch Or l_strSaveType = "WHERE", "checked", "") & " name=""SaveType""><font face=""MS Sans Serif"" size=""1""> Add To Filter</font>")

    l_clsPL.PrintLine("    </td>")
    l_clsPL.PrintLine("  </tr>")

    l_clsPL.PrintLine("</table>")
    l_clsPL.PrintLine("<table BORDER=""1"" style=""border-collapse: collapse"" width=""" & 600 & """ BGCOLOR=""#ffffff"" CELLSPACING=""0"" bordercolordark=""#000000"" bordercolorlight=""#000000"">")
    l_clsPL.PrintLine("  <thead>")
    l_clsPL.PrintLine("  <th BGCOLOR=""#9EBEF5"" BORDERCOLOR=""#000000"" width=""550"" ALIGN=LEFT><font SIZE=""2"" FACE=""Arial"" COLOR=""#000000""><label style=""font-family: Arial; font-size: 9pt"">Select Field</label></font></th>")
    l_clsPL.PrintLine("  </thead>")

    l_clsPL.PrintLine("  <tbody>")
    ' The open writer is passed in, so BuildQBFields' rows end up between the tbody tags written
    ' around this call. ShowQueryBuilder passes Nothing instead and only uses the returned
    ' collection.
    r_objQBFields = CommonQuery.BuildQBFields(Sys, Sys.objRefCommonDB, v_lngTableNumber, v_lngQueryID, v_strWhereClause, True _
                                             , v_blnAdvancedSearch, 0, InStr(v_strFlags, "DPS") = 0, l_clsPL, v_strCustomHiddenFlags)
    l_clsPL.PrintLine("  </tbody>")
    l_clsPL.PrintLine("</table>")
    l_clsPL.PrintLine("</form>")
    l_clsPL.PrintLine("</body>")
    l_clsPL.PrintLine("</HTML>")
    l_clsPL.CloseFile()
    FillTreeFields = l_strGridFile
  End Function

  'DESCRIPTION: Pick up an Activity Type from our context and branch to function that handles it
  Public Sub ShowQueryBuilder(ByRef Sys As CommonSystem.clsSystem, ByVal v_intDBType As Integer, ByVal v_blnAdvancedSearch As Boolean _
                              , ByVal v_strFlags As String, ByVal v_strCustomHiddenFlags As String)

    ' Per request: read the identifiers, choose the query and title, and apply DELETE. Then build
    ' the fields collection, load the query's properties, and restore its select and filter lists.
    ' After that, act on ActType. The edit, run, SQL and file actions send their own page and
    ' exit; every other type, including the saves and unknown values, falls through to the full
    ' builder frameset at the end.
    Dim l_strSelectTreeFile As String
    Dim l_strDetailFile As String = ""
    Dim l_strDetailFile2 As String
    Dim l_strGridFile As String
    Dim l_strHeaderFile As String
    Dim l_intBannerHeight As Integer

    Dim l_objWhere As Collection = New Collection
    Dim l_objSelect As Collection = New Collection

    Dim l_lngTableNumber As Long
    Dim l_lngOrigTableNumber As Long
    Dim l_lngQueryID As Long
    Dim l_strActType As String
    Dim l_strWhereClause As String

    ' check tablenumber and queryid variables
    l_lngOrigTableNumber = NC(GetCgiValue(Sys, "TABLENUMBER"))
    ' The original number is kept for every URL so that each request applies ConvertTableNumber
    ' with the flags again. Database work uses the converted number.
    l_lngTableNumber = l_lngOrigTableNumber
    l_lngTableNumber = CLng(ConvertTableNumber(l_lngTableNumber, v_strFlags))
    l_lngQueryID = NC(GetCgiValue(Sys, "QUERYID"))

    'get where clause, convert ` to '
    l_strWhereClause = CC(GetCgiValue(Sys, "WHERECLAUSE"))
    ' Backticks in the posted clause become single quotes before the clause is used; Status = `A`
    ' becomes Status = 'A'.
    l_strWhereClause = Replace(l_strWhereClause, "`", "'")
    l_strActType = UCase(GetCgiValue(Sys, "ACTTYPE"))
    Sys.m_blnBoxDiv = IIf(Sys.IsIE, 8, 12)

    Dim l_strTitle As String = ""
    Dim l_blnDirectClick As Boolean = False

    ' An explicit SAVEHEADER takes its title from the posted name and marks the save as direct. A
    ' positive QueryID takes the stored name. QueryID 0 switches to this user's in-progress query
    ' under the new-query name and forces SAVEHEADER. A negative QueryID matches none of these and
    ' leaves the title empty.
    If l_strActType = "SAVEHEADER" Then
      l_strTitle = GetCgiValue(Sys, "TXTQUERYID")
      l_blnDirectClick = True
    ElseIf l_lngQueryID > 0 Then
      l_strTitle = GetQueryName(Sys, l_lngQueryID)
    ElseIf l_lngQueryID = 0 Then ' we're in a list state and no one wants to work on a query, go get the first/last one touched
      l_lngQueryID = GetInProgressQuery(Sys, v_blnAdvancedSearch)
      l_strTitle = pNEWQUERYNAME
      l_strActType = "SAVEHEADER"
    End If

    ' DELETE is handled after the title choice. It removes the query and then falls back the same
    ' way as QueryID 0, so the rest of the request saves the header of the in-progress query.
    If l_strActType = "DELETE" Then
      'remove the query (temp or named) and go back to last query worked on or to no query (reset to be safe)
      CommonQuery.RemoveQuery(Sys.objSWCommonDB, l_lngTableNumber, l_lngQueryID)
      l_lngQueryID = GetInProgressQuery(Sys, v_blnAdvancedSearch)
      l_strTitle = pNEWQUERYNAME
      l_strActType = "SAVEHEADER"
    End If

    Dim l_objArray As CommonDBLayer.Arrayset = Nothing

    ' The fields collection is built before the lists are restored because RestSelect and
    ' RestWhere receive it. Nothing and False mean no HTML is written here.
    Dim l_objQBFields As Collection = CommonQuery.BuildQBFields(Sys, Sys.objRefCommonDB, l_lngTableNumber, l_lngQueryID, l_strWhereClause, False, v_blnAdvancedSearch _
                                            , 0, InStr(v_strFlags, "DPS") = 0, Nothing, v_strCustomHiddenFlags)

    ' l_objArray stays Nothing until LoadProperties fills it; the QBTemp and UseJoinFor reads
    ' below all use the row it loads.
    CommonQuery.LoadProperties(Sys, l_objArray, l_lngQueryID, l_lngTableNumber)

    If l_blnDirectClick Then
      ' On a direct save, QBTemp is set to 0 on the loaded row before SaveHeader receives it.
      l_objArray.DefField("QBTemp").Value = 0
    End If

    ' Both lists are restored before the Select Case because every action works on them, and the
    ' RowID values posted by edit and delete links are positions in them.
    CommonQuery.RestSelect(Sys.objSWCommonDB, v_intDBType, l_objQBFields, l_objSelect, l_lngQueryID, l_lngTableNumber, v_blnAdvancedSearch)
    CommonQuery.RestWhere(Sys.objSWCommonDB, l_objQBFields, l_objWhere, l_lngQueryID, l_lngTableNumber, v_blnAdvancedSearch)

    Select Case l_strActType

      Case "SAVEHEADER"
        ' Header, select list and filter list are saved in that order under the same QueryID and
        ' title.
        CommonQuery.SaveHeader(Sys, l_lngTableNumber, l_objArray, l_lngQueryID, l_strTitle, v_blnAdvancedSearch)
        CommonQuery.SaveSelect(Sys.objSWCommonDB, v_intDBType, l_objArray, l_objQBFields, l_objSelect, l_lngQueryID, l_lngTableNumber, l_strTitle, v_blnAdvancedSearch)
        CommonQuery.SaveWhere(Sys.objSWCommonDB, v_intDBType, l_objQBFields, l_objWhere, l_lngQueryID, l_lngTableNumber, v_blnAdvancedSearch)

      Case "SAVETREE"
        ' SAVETYPE comes from the tree's radio; any value other than SELECT or WHERE saves nothing
        ' and just redraws the builder.
        If GetCgiValue(Sys, "SAVETYPE") = "SELECT" Then
          UpdateSelect(Sys, l_objQBFields, l_objSelect)
          CommonQuery.SaveSelect(Sys.objSWCommonDB, v_intDBType, l_objArray, l_objQBFields, l_objSelect, l_lngQueryID, l_lngTableNumber, l_strTitle, v_blnAdvancedSearch)
        ElseIf GetCgiValue(Sys, "SAVETYPE") = "WHERE" Then
          UpdateWhere(Sys, l_objQBFields, l_objWhere)
          CommonQuery.SaveWhere(Sys.objSWCommonDB, v_intDBType, l_objQBFields, l_objWhere, l_lngQueryID, l_lngTableNumber, v_blnAdvancedSearch)
        End If

      Case "EDITSELECT"
        ' The edit forms are written straight to the response, so the method exits before any
        ' frameset is built.
        DisplaySelectDetail(Sys, l_objSelect, l_lngQueryID, l_lngTableNumber, l_strWhereClause, l_lngOrigTableNumber)
        Exit Sub

      Case "SAVESELECT"
        'save fields for user at row n 
        UpdateSelectDetail(Sys, l_objSelect)
        CommonQuery.SaveSelect(Sys.objSWCommonDB, v_intDBType, l_objArray, l_objQBFields, l_objSelect, l_lngQueryID, l_lngTableNumber, l_strTitle, v_blnAdvancedSearch)

      Case "EDITWHERE"
        DisplayWhereDetail(Sys, l_objWhere, l_lngQueryID, l_lngTableNumber, l_strWhereClause, l_lngOrigTableNumber, v_strFlags)
        Exit Sub

      Case "SAVEWHERE"
        'save fields for user at row n 
        UpdateWhereDetail(Sys, l_objSelect, l_objWhere)
        CommonQuery.SaveWhere(Sys.objSWCommonDB, v_intDBType, l_objQBFields, l_objWhere, l_lngQueryID, l_lngTableNumber, v_blnAdvancedSearch)

      Case "RUN"
        ''Run passes l_objSelect, l_objWhere to openArraySet
        RunQuery(Sys, v_intDBType, Sys.objSWCommonDB, Sys.objRefCommonDB, l_lngTableNumber, l_lngQueryID, l_objSelect, l_objWhere, l_objQBFields, l_strWhereClause, v_blnAdvancedSearch, l_lngOrigTableNumber, l_strTitle, Not l_objArray.DefField("UseJoinForSelect").Value = 0, Not l_objArray.DefField("UseJoinForWhere").Value = 0)
        Exit Sub

      Case "SHOWSQL"
        ''Run passes l_objSelect, l_objWhere to BuildSQLString
        ShowSQL(Sys, v_intDBType, Sys.objSWCommonDB, Sys.objRefCommonDB, l_lngTableNumber, l_lngQueryID, l_objSelect, l_objWhere, l_objQBFields, l_strWhereClause, v_blnAdvancedSearch, l_lngOrigTableNumber, l_strTitle, Not l_objArray.DefField("UseJoinForSelect").Value = 0, Not l_objArray.DefField("UseJoinForWhere").Value = 0)
        Exit Sub

      Case "DELETESELECTROW"
        'Delete row 
        Dim l_intIndex As Integer
        l_intIndex = NC(GetCgiValue(Sys, "ROWID"))
        If l_intIndex < 1 Or l_intIndex > l_objSelect.Count Then
          MyMsgBox(Sys, "Invalid Field ID!", True)
          Exit Sub
        End If

        ' Rows are removed by 1-based position after the range check, and the whole remaining list
        ' is then saved again.
        l_objSelect.Remove(l_intIndex)
        CommonQuery.SaveSelect(Sys.objSWCommonDB, v_intDBType, l_objArray, l_objQBFields, l_objSelect, l_lngQueryID, l_lngTableNumber, l_strTitle, v_blnAdvancedSearch)

      Case "DELETEWHEREROW"
        'Delete row 
        Dim l_intIndex As Integer
        l_intIndex = NC(GetCgiValue(Sys, "ROWID"))
        If l_intIndex < 1 Or l_intIndex > l_objWhere.Count Then
          MyMsgBox(Sys, "Invalid Field ID!", True)
          Exit Sub
        End If

        l_objWhere.Remove(l_intIndex)
        CommonQuery.SaveWhere(Sys.objSWCommonDB, v_intDBType, l_objQBFields, l_objWhere, l_lngQueryID, l_lngTableNumber, v_blnAdvancedSearch)

      Case "GETFILE"
        GetFileInfo(Sys, v_intDBType, Sys.objSWCommonDB, Sys.objRefCommonDB, l_lngTableNumber, l_lngQueryID, l_objSelect, l_objWhere, _
                    l_objQBFields, l_strWhereClause, v_blnAdvancedSearch, l_lngOrigTableNumber, l_strTitle, Not l_objArray.DefField("UseJoinForSelect").Value = 0, Not l_objArray.DefField("UseJoinForWhere").Value = 0)
        Exit Sub

      Case "SAVEFILE"
        SaveFile(Sys, v_intDBType, Sys.objSWCommonDB, Sys.objRefCommonDB, l_lngTableNumber, l_lngQueryID, l_objSelect, l_objWhere, l_objQBFields, l_strWhereClause, v_blnAdvancedSearch, l_lngOrigTableNumber, l_strTitle, Not l_objArray.DefField("UseJoinForSelect").Value = 0, Not l_objArray.DefField("UseJoinForWhere").Value = 0)
        Exit Sub

    End Select
    ' Save actions and unrecognised types end here, drawing the full builder: banner, header,
    ' field tree, display list and filter list, with a field tree column 400 wide.
    Dim l_clsPL As New clsPL(Sys)
    l_clsPL.OpenFile("BN", "")
    l_strSelectTreeFile = l_clsPL.FileName
    l_intBannerHeight = SendBanner(Sys, l_clsPL)
    l_clsPL.CloseFile()
    l_strHeaderFile = FillHeader(Sys, v_intDBType, l_lngTableNumber, l_lngQueryID, l_objSelect, l_objWhere, l_objQBFields, l_strWhereClause, _
                                 v_blnAdvancedSearch, l_lngOrigTableNumber, l_strTitle, l_strActType, Not l_objArray.DefField("UseJoinForSelect").Value = 0, Not l_objArray.DefField("UseJoinForWhere").Value = 0)
    l_strGridFile = FillTreeFields(Sys, l_objQBFields, l_lngQueryID, l_lngTableNumber, l_strWhereClause, v_blnAdvancedSearch, l_lngOrigTableNumber, v_strFlags, v_strCustomHiddenFlags)

    ' Advanced search has no display list, so the detail file stays "", and SendMainQBFrame shows
    ' only the filter list beside the tree.
    If Not v_blnAdvancedSearch Then
      l_strDetailFile = FillSelect(Sys, l_lngTableNumber, l_lngQueryID, l_strWhereClause, l_objSelect, l_lngOrigTableNumber)
    End If
    l_strDetailFile2 = FillWhere(Sys, l_lngTableNumber, l_lngQueryID, l_strWhereClause, l_objWhere, l_lngOrigTableNumber)

    'send() main QB page 
    SendMainQBFrame(Sys, "Query Builder", l_strSelectTreeFile, l_intBannerHeight, l_strDetailFile, l_strGridFile, _
          400, l_strHeaderFile, l_strDetailFile2)

  End Sub

  ''' <summary>
  ''' Sends the frameset page that joins the generated files. Rows are the banner height, 110 for
  ''' the header file (v_strMainFile), and the remainder. With a grid file, the remainder is split
  ''' into the grid column and a right side holding the detail file and detail file 2
  ''' (v_strDetailfile2), or detail file 2 alone. Without a grid file, the detail file alone fills
  ''' the remainder.
  ''' </summary>
  Public Sub SendMainQBFrame(ByRef Sys As CommonSystem.clsSystem, _
                             ByVal v_strTitle As String, _
                             ByVal v_strBannerFile As String, _
                             ByVal v_intBannerHeight As Integer, _
                             ByVal v_strDetailFile As String, _
                             Optional ByVal v_strGridFile As String = "", _
                             Optional ByVal v_lngGridWidth As Long = 0, _
                             Optional ByVal v_strMainFile As String = "", _
                             Optional ByVal v_strDetailfile2 As String = "")


    Dim strDetailFile2 As String
    Dim strHeaderFile As String
    strHeaderFile = v_strMainFile
    strDetailFile2 = v_strDetailfile2

    Send(Sys, "<html>")
    Send(Sys, "<head>")
    Send(Sys, "<meta http-equiv=""Content-Type"" content=""text/html; charset=windows-1252"">")
    Send(Sys, "<title>" & v_strTitle & "</title>")
    Send(Sys, "<meta name=""GENERATOR"" content=""Microsoft FrontPage 4.0"">")
    Send(Sys, "<meta name=""ProgId"" content=""FrontPage.Editor.Document"">")
    Send(Sys, "</head>")
    ' A banner height of 60 gives rows="60,110,*", leaving everything below the header to the
    ' lower frames.
    Send(Sys, "<frameset rows=""" & v_intBannerHeight & ",110,*"" framespacing=""2"">")
    Send(Sys, "  <frame name=""banner"" scrolling=""auto"" noresize frameborder=0 target=""contents"" src=""" & Sys.SWServerName & "Temp/" & v_strBannerFile & """>")
    Send(Sys, "  <frame name=""main2"" scrolling=""auto"" src=""" & Sys.SWServerName & "temp/" & strHeaderFile & """>")
    ' GridFile means we have two frames: gridfile on left, action on right
    If Len(Trim(v_strGridFile)) > 0 Then
      Send(Sys, "  <frameset cols=""" & v_lngGridWidth & ",*"">")
      Send(Sys, "    <frame name=""contents"" target=""main"" scrolling=""auto"" src=""" & Sys.SWServerName & "Temp/" & v_strGridFile & """>")
      ' DetailFile means we have two frames again: one on top with the action on display in it, 2nd on bottom with the current query content in grid form
      ' for select builder/filter builder
      If Len(Trim(v_strDetailFile)) > 0 Then
        ' "*,50%" gives the lower frame, main1 with detail file 2, half the height and the upper
        ' frame main the rest.
        Send(Sys, "    <frameset rows=""*,50%"">")
        Send(Sys, "      <frame name=""main"" scrolling=""auto"" src=""" & Sys.SWServerName & "Temp/" & v_strDetailFile & """>")
        Send(Sys, "      <frame name=""main1"" scrolling=""auto"" src=""" & Sys.SWServerName & "Temp/" & strDetailFile2 & """>")
        Send(Sys, "    </frameset>")
      Else
        ' no detail, but we still need a grid field and a bottom frame for grid display
        Send(Sys, "    <frameset rows=""100%"">")
        Send(Sys, "      <frame name=""main"" scrolling=""auto"" src=""" & Sys.SWServerName & "Temp/" & strDetailFile2 & """>")
        Send(Sys, "    </frameset>")
      End If
      Send(Sys, "  </frameset>")
    Else
      ' no gridfile means no left-hand frame, but still need a grid on the bottom
      Send(Sys, "  <frame name=""main3"" scrolling=""auto"" src=""" & Sys.SWServerName & "temp/" & v_strDetailFile & """>")
    End If
    Send(Sys, "  <noframes>")
    Send(Sys, "  <body>")
    Send(Sys, "  <p>This page uses frames, but your browser doesn't support them.</p>")
    Send(Sys, "  </body>")
    Send(Sys, "  </noframes>")
    Send(Sys, "</frameset>")
    Send(Sys, "</html>")

  End Sub

End Module
