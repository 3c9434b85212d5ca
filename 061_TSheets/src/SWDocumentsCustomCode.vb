Imports CommonDBLayer
Imports CommonSystem.clsSystem
Imports System.Convert
Imports System.Web.HttpContext

Public Module SWDocumentsCustomCode

    Public Function SWGetCustomMergeFields(ByVal v_lngTableNumber As Long) As Collection
        Dim objCol As New Collection                'New Collection
        Dim objField As clsSWMergeField            'New Field

        'The fields added below will be available for ALL tables
        objField = New clsSWMergeField             'New Merge Field
        objField.Name = "Short Date"               'Set name
        objField.ID = "SHORTDT"                    'Set ID
        objCol.Add(objField)                      'Add to collection

        objField = New clsSWMergeField             'New Merge Field
        objField.Name = "Long Date"                'Set name
        objField.ID = "LONGDT"                     'Set ID
        objCol.Add(objField)                      'Add to collection

        If v_lngTableNumber <> 30 Then
            objField = New clsSWMergeField
            objField.Name = "Name and Address Block"
            objField.ID = "BLOCK2"
            objCol.Add(objField)

            objField = New clsSWMergeField
            objField.Name = "Name, Title, Company and Address Block"
            objField.ID = "BLOCK1"
            objCol.Add(objField)

        End If

        SWGetCustomMergeFields = objCol             'Return the collection
    End Function

    Public Function SWGetCustomMergeFieldsData(ByRef Sys As CommonSystem.clsSystem, ByVal v_lngTableNumber As Long, ByVal v_strID As String, ByVal v_strWhere As String) As Object
        'Use the ID passed in to run an appropriate query and return the Value for the field
        Dim objFields As Collection
        Dim lngFieldCtr As Integer
        Dim strReturnValue As String
        Dim objField As clsSWMergeField

        strReturnValue = ""

        objFields = SWGetCustomMergeFields(v_lngTableNumber)    'Get the collection of custom fields

        For lngFieldCtr = 1 To objFields.Count                 'Check all custom fields to find the referenced field
            objField = objFields.Item(lngFieldCtr)            'Get field
            If objField.ID = v_strID Then                     'Is this the field referenced?
                'We have found the field requested, get the data
                strReturnValue = SWGetData(Sys, v_lngTableNumber, v_strID, v_strWhere)
                Exit For
            End If
        Next lngFieldCtr

        SWGetCustomMergeFieldsData = strReturnValue            'Return the value to display on the report, document or letter

    End Function

    Private Function SWGetData(ByRef Sys As CommonSystem.clsSystem, ByVal v_lngTableNumber As Long, ByVal v_strID As String, ByVal v_strWhere As String) As String
        'Get data for all other tables - this function allows the filter to be anything and still works in Workflow as well.
        Dim ArrSet As New Arrayset
        Dim strSql As String = ""
        Dim strWhere As String = ""

        SWGetData = ""

        Select Case v_lngTableNumber
            Case 27
                strWhere = "Results_Contacts WHERE " & v_strWhere
            Case 31
                strWhere = "Results_ContactAssociates WHERE " & v_strWhere
            Case 34
                strWhere = "Results_Contacts INNER JOIN Results_Payments ON Results_Contacts.ContactID = Results_Payments.ContactID WHERE " & v_strWhere
            Case Else
                strWhere = "Results_Activities WHERE " & v_strWhere
        End Select

        Select Case v_strID
            Case "SHORTDT"
                SWGetData = Now.ToShortDateString
            Case "LONGDT"
                SWGetData = Now.ToLongDateString
            Case "BLOCK1"
                'Name, Title, Company and Address Block
                strSql = "SELECT FullName, JobTitle, CompanyName, AddressLine1, AddressLine2, CityStateZip, Country FROM " & strWhere
                If Sys.objCommonDB.OpenArraySet(strSql, ArrSet) Then
                    If Not ArrSet.IsEmptySet Then
                        If Not ArrSet.EOF Then
                            SWGetData = IIf(ArrSet.DefField("FullName").[Value].Length > 0, ArrSet.DefField("FullName").[Value] & "<br>", "") & _
                                        IIf(ArrSet.DefField("JobTitle").[Value].Length > 0, ArrSet.DefField("JobTitle").[Value] & "<br>", "") & _
                                        IIf(ArrSet.DefField("CompanyName").[Value].Length > 0, ArrSet.DefField("CompanyName").[Value] & "<br>", "") & _
                                        IIf(ArrSet.DefField("AddressLine1").[Value].Length > 0, ArrSet.DefField("AddressLine1").[Value] & "<br>", "") & _
                                        IIf(ArrSet.DefField("AddressLine2").[Value].Length > 0, ArrSet.DefField("AddressLine2").[Value] & "<br>", "") & _
                                        IIf(ArrSet.DefField("CityStateZip").[Value].Length > 0, ArrSet.DefField("CityStateZip").[Value] & "<br>", "") & _
                                        IIf(ArrSet.DefField("Country").[Value].Length > 0, ArrSet.DefField("Country").[Value], "")
                        Else
                            SWGetData = ""
                        End If
                    End If
                End If

            Case "BLOCK2"
                'Name and Address Block
                strSql = "SELECT FullName, AddressLine1, AddressLine2, CityStateZip, Country FROM " & strWhere
                If Sys.objCommonDB.OpenArraySet(strSql, ArrSet) Then
                    If Not ArrSet.IsEmptySet Then
                        If Not ArrSet.EOF Then
                            SWGetData = IIf(ArrSet.DefField("FullName").[Value].Length > 0, ArrSet.DefField("FullName").[Value] & "<br>", "") & _
                                        IIf(ArrSet.DefField("AddressLine1").[Value].Length > 0, ArrSet.DefField("AddressLine1").[Value] & "<br>", "") & _
                                        IIf(ArrSet.DefField("AddressLine2").[Value].Length > 0, ArrSet.DefField("AddressLine2").[Value] & "<br>", "") & _
                                        IIf(ArrSet.DefField("CityStateZip").[Value].Length > 0, ArrSet.DefField("CityStateZip").[Value] & "<br>", "") & _
                                        IIf(ArrSet.DefField("Country").[Value].Length > 0, ArrSet.DefField("Country").[Value], "")
                        Else
                            SWGetData = ""
                        End If
                    End If
                End If

        End Select

    End Function

End Module
