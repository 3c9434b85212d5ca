' Supplies the custom merge fields offered for a document and the text each one resolves to.
' SWGetCustomMergeFields lists the fields available for a table number. SWGetCustomMergeFieldsData
' rebuilds that list and calls SWGetData only when the requested ID appears in it. SWGetData then
' either formats the current date or queries the table's source and joins the first row's
' non-empty name and address parts with "<br>".
Option Explicit On

Imports Microsoft.VisualBasic
Imports System
Imports System.Data.SqlClient
Imports System.Web.HttpContext
Imports System.Web
Imports System.Web.Mail
Imports System.Math
Imports CommonSystem
Imports CommonFunctions
Imports CommonDBLayer


Module SWDocumentsCustomCode

    ''' <summary>
    ''' Builds the list in a fixed order: SHORTDT and LONGDT for every table, then BLOCK2 and BLOCK1
    ''' for any table except 30. For example, table 30 yields 2 fields and table 27 yields 4.
    ''' </summary>
    Function SWGetCustomMergeFields(ByVal v_lngTableNumber As Long) As Collection

        Dim colReturn As New Collection

        Dim objMergeField As clsSWMergeField

        'Short Date
        objMergeField = New clsSWMergeField
        objMergeField.Name = "Short Date"
        objMergeField.ID = "SHORTDT"
        colReturn.Add(objMergeField)

        'Long Date
        objMergeField = New clsSWMergeField
        objMergeField.Name = "Long Date"
        objMergeField.ID = "LONGDT"
        colReturn.Add(objMergeField)

        Select Case v_lngTableNumber

            ' Table 30 offers only the two date fields, so requests for BLOCK1 or BLOCK2 against
            ' it never reach SWGetData.
            Case 30
                    'No other special fields for Action Plans

            Case Else
                'Block 2
                objMergeField = New clsSWMergeField
                objMergeField.Name = "Name and Address Block"
                objMergeField.ID = "BLOCK2"
                colReturn.Add(objMergeField)

                'Block 1
                objMergeField = New clsSWMergeField
                objMergeField.Name = "Name, Title, Company and Address Block"
                objMergeField.ID = "BLOCK1"
                colReturn.Add(objMergeField)

        End Select

        SWGetCustomMergeFields = colReturn

    End Function

    ''' <summary>
    ''' Returns "" when the ID is not in the list for this table. For example, ID "BLOCK1" with
    ''' table 30 returns "" without running any query.
    ''' </summary>
    Function SWGetCustomMergeFieldsData(ByRef Sys As CommonSystem.clsSystem, ByVal v_lngTableNumber As Long, ByVal v_strID As String, _
            ByVal v_strWhere As String)

        Dim colFields As Collection
        Dim lngLoop As Integer

        Dim objMergeField As clsSWMergeField

        SWGetCustomMergeFieldsData = ""

        colFields = SWGetCustomMergeFields(v_lngTableNumber)

        ' A VB Collection is 1-based, so the loop runs from 1 to Count.
        For lngLoop = 1 To colFields.Count

            objMergeField = CType(colFields.Item(lngLoop), clsSWMergeField)
            If objMergeField.ID = v_strID Then
                SWGetCustomMergeFieldsData = SWGetData(Sys, v_lngTableNumber, v_strID, v_strWhere)
                ' Each ID occurs once in the list, so the first match is enough.
                Exit For
            End If

        Next lngLoop

    End Function

    ''' <summary>
    ''' The caller must pass a complete condition, because v_strWhere is appended unchanged after
    ''' WHERE. Any table number other than 27, 31 or 34 reads from the activities source.
    ''' </summary>
    Private Function SWGetData(ByRef Sys As CommonSystem.clsSystem, ByVal v_lngTableNumber As Long, ByVal v_strID As String, ByVal v_strWhere As String) As String

        'Get the data for the field

        Dim objData As CommonDBLayer.Arrayset
        Dim strReturn As String = ""
        Dim strFrom As String

        SWGetData = ""
        strFrom = ""
        objData = New CommonDBLayer.Arrayset

        'Get From clause
        Select Case v_lngTableNumber

            Case 27     'Contacts
                strFrom = "Results_Contacts WHERE " & v_strWhere

            Case 31     'Contact Associates
                strFrom = "Results_ContactAssociates WHERE " & v_strWhere

            Case 34     'Contact Briefing (Payments)
                ' Joining payments can return one row per payment for the same contact, but only
                ' the first row is read below.
                strFrom = "Results_Contacts INNER JOIN Results_Payments ON Results_Contacts.ContactID = Results_Payments.ContactID " & _
                    "WHERE " & v_strWhere

            Case Else   'Activities
                strFrom = "Results_Activities WHERE " & v_strWhere

        End Select

        ' The date cases ignore the FROM clause built above and need no query.
        Select Case v_strID

            Case "SHORTDT"
                ' Both date formats follow the current culture of the running process.
                strReturn = Now.ToShortDateString

            Case "LONGDT"
                strReturn = Now.ToLongDateString

            Case "BLOCK1"
                ' strFrom is reused here to hold the full SELECT statement.
                strFrom = "SELECT FullName, JobTitle, CompanyName, AddressLine1, AddressLine2, CityStateZip, Country FROM " & strFrom

                ' If the query fails or returns no rows, strReturn stays "".
                If Sys.objCommonDB.OpenArraySet(strFrom, objData) = True Then

                    If objData.IsEmptySet = False Then
                        If objData.EOF = False Then
                            ' Only row 0 is read. Each non-empty part is followed by "<br>" except
                            ' Country, which ends the block. For example, FullName "A",
                            ' CompanyName "B" and every other part empty give "A<br>B<br>".
                            strReturn = CStr(IIf(objData.DefField("FullName").Value(0).Length > 0, objData.DefField("FullName").Value(0) & "<br>", "") & _
                                IIf(objData.DefField("JobTitle").Value(0).Length > 0, objData.DefField("JobTitle").Value(0) & "<br>", "") & _
                                IIf(objData.DefField("CompanyName").Value(0).Length > 0, objData.DefField("CompanyName").Value(0) & "<br>", "") & _
                                IIf(objData.DefField("AddressLine1").Value(0).Length > 0, objData.DefField("AddressLine1").Value(0) & "<br>", "") & _
                                IIf(objData.DefField("AddressLine2").Value(0).Length > 0, objData.DefField("AddressLine2").Value(0) & "<br>", "") & _
                                IIf(objData.DefField("CityStateZip").Value(0).Length > 0, objData.DefField("CityStateZip").Value(0) & "<br>", "") & _
                                IIf(objData.DefField("Country").Value(0).Length > 0, objData.DefField("Country").Value(0), ""))
                        Else
                            strReturn = ""
                        End If
                    End If

                End If

            Case "BLOCK2"
                ' Uses the same layout as BLOCK1, without JobTitle and CompanyName.
                strFrom = "SELECT FullName, AddressLine1, AddressLine2, CityStateZip, Country FROM " & strFrom

                If Sys.objCommonDB.OpenArraySet(strFrom, objData) = True Then

                    If objData.IsEmptySet = False Then
                        If objData.EOF = False Then
                            strReturn = CStr(IIf(objData.DefField("FullName").Value(0).Length > 0, objData.DefField("FullName").Value(0) & "<br>", "") & _
                                IIf(objData.DefField("AddressLine1").Value(0).Length > 0, objData.DefField("AddressLine1").Value(0) & "<br>", "") & _
                                IIf(objData.DefField("AddressLine2").Value(0).Length > 0, objData.DefField("AddressLine2").Value(0) & "<br>", "") & _
                                IIf(objData.DefField("CityStateZip").Value(0).Length > 0, objData.DefField("CityStateZip").Value(0) & "<br>", "") & _
                                IIf(objData.DefField("Country").Value(0).Length > 0, objData.DefField("Country").Value(0), ""))
                        Else
                            strReturn = ""
                        End If
                    End If

                End If

        End Select

        ' Any ID not handled above returns "".
        SWGetData = strReturn

    End Function

End Module
