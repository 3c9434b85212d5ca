Option Explicit On

Imports systemWeb = System.Web


Partial Public Class clsScreenWizard

  Private Function FillCombo(ByRef arrDefinitions As Object, ByVal v_strTableName As String, ByVal v_strDefWhereClause As String, ByVal v_strValue As String, ByRef r_objCommonDB As CommonDBLayer.clsCommonDBLayer, ByRef r_strDisplayValue As String, ByVal v_strDefWhere2 As String, ByVal v_strComboReq As String, ByVal v_lngComboWebWidth As Long, ByVal v_strComboFieldType As String, ByRef r_arrComboData As Object, ByVal v_blnUseDisplayAsValueCol As Boolean, ByVal v_strComboNotReq As String, Optional ByRef r_strSelectedValue As String = "") As String

    'requires the following :
    '  arrDefinitions - the display array for the screen
    '  v_strTableName - the table that we will be selecting from
    '  v_strDefWhereClause - passed through from ClientTools, Options
    '   collection for DefaultWhereClause XXXXX where XXXXX is the
    '   name of the combo to be filled. This where clause applies to the
    '       SELECT which opens the recordset to populate the combo
    '  v_strValue - the Table.ColumnName which we will use as the
    '       basis for populating the combo
    '  r_objCommonDB - an instance of clsCommonDBLayer so that connections
    '       can be re-used
    '  r_strDisplayValue - equivalent to r_Combo.Text in that its value will
    '       be based on current record VALUE. On default open this will be
    '       blank, if the value is an integer we will return it as it's
    '       likely to be a surrogate key. If record derived then pull from
    '       the related table description as expected so that that's what the user
    '       sees in the combo box when screen loads
    '  v_strDefWhere2 - for WebDB, a filtered UDF combo may have code behind
    '       extra filtering, which needs to be appended in addition to the
    '       DefaultWhere Clause coming from UDFDB/id
    '  v_strComboReq - Y if combo is required else N

    'returns the encoded array for the next selection list filling ( only
    '   applies in WebDB tier )

    'BE AWARE THAT WEBDB TIER APPENDS () around each value to facilitate
    '   splitting of array from SelectionAsList field. Therefore the
    '   MID expression must allow for this

    Dim strReturn As String
    Dim strSQL As String
    Dim strListItem As String
    Dim varData As Object
    Dim intCounter As Integer
    Dim intCompoundCounter As Integer
    Dim intCompoundMax As Integer
    Dim strCols As String
    Dim strOrderBy As String
    Dim intColDisplay As Integer
    Dim intColValue As Integer
    Dim strWhereClause As String
    Dim strValue As String = ""
    Dim blnNotFound As Boolean
    Dim intArrayIndex As Integer

    intArrayIndex = -1
    intColValue = -1
    strOrderBy = ""
    strCols = ""
    strWhereClause = ""
    intColDisplay = UBound(arrDefinitions)
    blnNotFound = False

    If v_strComboReq = "N" Then
      r_strDisplayValue = v_strValue
    End If

    For intCounter = 0 To intColDisplay

      If arrDefinitions(intCounter, 1) > 20 And intArrayIndex < 0 Then
        'the first compound col is usually what we want to use as the display element
        'for combos (in ClientTools)
        intArrayIndex = intCounter
      End If

      'this col was nominated by XXXX_VALUECOL and we were asked to use it
      '  as the default value to display
      If Not v_blnUseDisplayAsValueCol Then
        'use the one defined in defaultApp as the default Option=ValueCol
        'i.e. what the row handler will pass through to an Insert Procedure
        If CC(arrDefinitions(intCounter, 5)) = "Y" Then
          intColValue = intCounter
        End If
      Else
        'this col was nominated by XXXX_VALUECOL and we were asked to use it
        '  as the default value to display ( instead of the old Default.asp
        '  code which made an assumption that the first col was the key or value col if
        '  an option was not explicitly nominated

        If arrDefinitions(intCounter, 1) > 20 And intColValue < 0 Then
          'the value col in this parse were nominated by XXXX_VALUECOL
          'we will use it instead as it's explicit
          intColValue = intCounter
        End If

      End If

      If Len(Trim(arrDefinitions(intCounter, 12))) = 0 Then

        'THIS TABLE NAME EQUALS THE FROM TABLE NAME
        If arrDefinitions(intCounter, 3) = "D" Then

          'cast date and time as date only

          Select Case intDBType

            Case 1
              strCols = strCols & "TO_CHAR(" & _
                                  arrDefinitions(intCounter, 0) & _
                                  ",'MM/dd/yyyy'" & _
                                  "), "
            Case 0
              strCols = strCols & "Format(" & _
                           arrDefinitions(intCounter, 0) & _
                           ",'MM/dd/yyyy'" & _
                           "), "
            Case Else

              strCols = strCols & "Convert(char(10)," & _
                           arrDefinitions(intCounter, 0) & _
                           ",101" & _
                           "), "

          End Select

        Else
          strCols = strCols & arrDefinitions(intCounter, 0) & ", "
        End If

      Else

        'WE GO STRAIGHT TO THE PARENT CASE
        'THIS WILL RETURN A DIFFERENT ROWSET DEPENDING ON WHO WE ARE
        strCols = strCols & _
                            "(SELECT " & arrDefinitions(intCounter, 14) & _
                            " FROM " & arrDefinitions(intCounter, 12) & " " & _
                            "WHERE " & arrDefinitions(intCounter, 13) & " = " & _
                            v_strTableName & "." & arrDefinitions(intCounter, 0) & _
                            ") As ParentDescription, "
      End If

      'we support parametizable WhereClauses in ClientTools
      '  see GetComboData in Combos.vb
      If Not IsNothing(arrDefinitions(intCounter, 7)) Then
        strWhereClause = strWhereClause & arrDefinitions(intCounter, 0) & " = "
        Select Case arrDefinitions(intCounter, 3).ToString
          Case "C", "M"
            strWhereClause = strWhereClause & "'" & Replace(arrDefinitions(intCounter, 7) & "", "'", "''") & "'"
          Case "D"
            strWhereClause = strWhereClause & SQLDate(intDBType, arrDefinitions(intCounter, 7), Nothing)
          Case "N", "S", "A"
            strWhereClause = strWhereClause & arrDefinitions(intCounter, 7)
          Case "B"
            If IsNumeric(arrDefinitions(intCounter, 7)) Then
              strWhereClause = strWhereClause & arrDefinitions(intCounter, 7)
            Else
              strWhereClause = strWhereClause & "'" & Replace(arrDefinitions(intCounter, 7) & "", "'", "''") & "'"
            End If
        End Select
        strWhereClause = strWhereClause & " AND "
      End If

      If CC(arrDefinitions(intCounter, 8)) = "Y" Then
        strOrderBy = strOrderBy & arrDefinitions(intCounter, 0) & ", "
      End If

    Next

    If strCols <> "" Then strCols = Left(strCols, Len(strCols) - 2)
    If strWhereClause <> "" Then strWhereClause = "WHERE " & Strings.Left(strWhereClause, Len(strWhereClause) - 5) & " "

    If Len(Trim(v_strDefWhereClause)) > 0 Then
      If Len(Trim(strWhereClause)) = 0 Then
        strWhereClause = "WHERE " & v_strDefWhereClause
      Else
        strWhereClause = strWhereClause & " AND " & v_strDefWhereClause
      End If
    End If

    If Len(Trim(v_strDefWhere2)) > 0 Then
      If Len(Trim(strWhereClause)) = 0 Then
        strWhereClause = "WHERE " & v_strDefWhere2
      Else
        strWhereClause = strWhereClause & " AND " & v_strDefWhere2
      End If
    End If

    If strOrderBy <> "" Then strOrderBy = Left(strOrderBy, Len(strOrderBy) - 2)
    If Len(strOrderBy) > 0 Then
      strSQL = "SELECT " & strCols & " FROM " & v_strTableName & " " & _
                  strWhereClause & " ORDER BY " & _
                  strOrderBy

    Else

      'order by the first col in the definition
      strOrderBy = ""

      'if this is a UDF combo then order according to SortOrder
      '  so that options button user input order is retained
      'NOTE THIS HAS NO EFFECT ON UDFCONVERTED COMBO RESPONSE
      If UCase(v_strTableName) = "REFUDFCOMBO" Then
        strOrderBy = "RefUDFCombo.SortOrder, "
      End If

      strOrderBy = strOrderBy & arrDefinitions(0, 0)
      If UCase(v_strTableName) = "REFUDFCOMBO" Then
        Select Case intDBType

          Case 2
            'UDF input fields use character entry as default datatype
            If InStr("A|N|S", arrDefinitions(0, 3)) > 0 Then
              strOrderBy = "RefUDFCombo.SortOrder, Cast(" & arrDefinitions(0, 0) & " As Float)"
            End If
          Case 0
            'UDF input fields use character entry as default datatype
            If InStr("A|N|S", arrDefinitions(0, 3)) > 0 Then
              strOrderBy = "RefUDFCombo.SortOrder, Val(" & arrDefinitions(0, 0) & ")"
            End If
        End Select
      End If

      strSQL = "SELECT " & strCols & " FROM " & v_strTableName & " " & _
                  strWhereClause & " ORDER BY " & _
                  strOrderBy
    End If

    If Not IsNothing(r_arrComboData) AndAlso IsArray(r_arrComboData) Then
      'joins with the current record will pass the populated combo array
      '   in ClientTools
      varData = r_arrComboData
    Else
      r_objCommonDB.OpenSQL(strSQL, varData, Nothing, False)
    End If

    strReturn = ""
    If v_strComboReq = "N" Then
      'add a blank line
      strReturn = strReturn & "<option " & _
                                   "value = """"" & _
                                   ">" & _
                                   "</option>" & _
                                   Chr(13)
    End If

    If Not IsNothing(varData) Then
      intCompoundMax = UBound(varData, 2)
      For intCounter = 0 To UBound(varData, 1)

        strListItem = ""
        For intCompoundCounter = 0 To intCompoundMax

          'NB CheckDecrypt2 will handle bOk or not bOK
          '   CheckDecrypt handles bOk only
          If arrDefinitions(intCompoundCounter, 1) > 20 Then
            strListItem = strListItem & CheckDecrypt2(arrDefinitions(intCompoundCounter, 0), _
                                     varData(intCounter, intCompoundCounter), _
                                     arrDefinitions) & _
                                     ", "

          End If
          If intColValue = intCompoundCounter Then
            'this is the value col ( as passed in ClientTools )
            strValue = CheckDecrypt2(arrDefinitions(intCompoundCounter, 0), _
                                         varData(intCounter, intCompoundCounter), _
                                         arrDefinitions)
            If intCounter = 0 Then
              'here WE OVERLOAD IT TO RETURN THE SELECTED DEFAULT Row
              '  VALUE col
              '  value so that the LKUP sub can name the 1st column
              '  value column = ID ( see XXX_ListItems.INC ) in all
              '  INC files for combos, so that it works in SP=1 and SP=2
              '  In the latter, the ValueCol is always cast as ID. THIS
              '  CAN HANDLE >1 item primary key ( but not composite naturally
              '   as html select lists cannot handle it )
              r_strSelectedValue = strValue
            End If

          End If

        Next

        strListItem = Strings.Left(strListItem, Len(strListItem) - 2)
        If v_lngComboWebWidth > 0 AndAlso Len(strListItem) > v_lngComboWebWidth Then
          'truncate option text to width specified in ClientTools web combo editor
          strListItem = Left(strListItem, v_lngComboWebWidth) & "..."
        End If

        If v_strValue = strValue Then
          strReturn = strReturn & "<option " & _
                      "selected " & _
                      "value = """ & systemWeb.HttpUtility.HtmlEncode(strValue) & """>" & _
                           systemWeb.HttpUtility.HtmlEncode(strListItem) & _
                           "</option>" & _
                           Chr(13)

          r_strDisplayValue = varData(intCounter, intArrayIndex)
          r_strSelectedValue = strValue
          blnNotFound = True

        Else
          strReturn = strReturn & "<option " & _
                      "value = """ & systemWeb.HttpUtility.HtmlEncode(strValue) & """>" & _
                            systemWeb.HttpUtility.HtmlEncode(strListItem) & _
                            "</option>" & _
                            Chr(13)
        End If

      Next
    End If

    If Not blnNotFound AndAlso v_strComboNotReq = "Y" Then
      'value must be in list, but it's not so add it
      If Len(Trim(v_strValue)) > 0 AndAlso (v_strComboFieldType <> "N" Or Val(v_strValue) <> 0) Then
        strReturn = strReturn & "<option " & _
                                   "selected " & _
                                   "value = """ & systemWeb.HttpUtility.HtmlEncode(v_strValue) & """>" & _
                                   systemWeb.HttpUtility.HtmlEncode(v_strValue) & _
                                   "</option>" & _
                                   Chr(13)

        r_strSelectedValue = v_strValue
      End If
    End If

    FillCombo = strReturn

  End Function


End Class
