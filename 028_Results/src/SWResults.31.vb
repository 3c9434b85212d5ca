' Prepares a product record before it is saved as new. When the record is a replicate, its
' import/export tracking and product code fields are blanked. It then fills a missing contact from
' the record's category and sets the Service flag. Each assignment also sets Changed so that the
' value is written.
Imports Infragistics.Win.UltraWinGrid
Imports System.Diagnostics.Debug
Imports System.Math
Imports System.Reflection
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinTree
Imports ResultsFramework.Product

Partial Module SWResults

#Region "BeforeNewProduct"

    Private Sub BeforeNewProduct(v_lngTableNumber As Integer, ByRef r_objSW As TorviLin.clsSW, v_blnReplicate As Boolean)

        Dim n_strSQL As String
        Dim objArraySet As CommonDBLayer.Arrayset = Nothing
        ' dtmDate is never assigned, so both date fields below receive Date's default value.
        Dim dtmDate As Date

        'reset Prod ID so is can be set to a new one.
        If v_blnReplicate Then
            ' Blank fields are set to a single space, not an empty string.
            r_objSW.Fields.Item("QBI_ListID").Value = " "
            r_objSW.Fields.Item("QBI_ListID").Changed = True

            r_objSW.Fields.Item("QBI_ImportBy").Value = " "
            r_objSW.Fields.Item("QBI_ImportBy").Changed = True

            r_objSW.Fields.Item("QBI_ImportOn").Value = dtmDate
            r_objSW.Fields.Item("QBI_ImportOn").Changed = True

            r_objSW.Fields.Item("QBI_ExportBy").Value = " "
            r_objSW.Fields.Item("QBI_ExportBy").Changed = True

            r_objSW.Fields.Item("QBI_ExportOn").Value = dtmDate
            r_objSW.Fields.Item("QBI_ExportOn").Changed = True

            r_objSW.Fields.Item("QBPRODUCTCODE").Value = " "
            r_objSW.Fields.Item("QBPRODUCTCODE").Changed = True

            r_objSW.Fields.Item("QBPRODUCTTYPE").Value = " "
            r_objSW.Fields.Item("QBPRODUCTTYPE").Changed = True

            r_objSW.Fields.Item("QBTRACKCOST").Value = " "
            r_objSW.Fields.Item("QBTRACKCOST").Changed = True
        End If

        ' VB's And evaluates both sides. The lookup runs only for a non-empty category code with
        ' ContactID still 0.
        If Len(r_objSW.Fields.Item("CategoryCode").Value) > 0 And r_objSW.Fields.Item("ContactID").Value = 0 Then 'use contact from category record

            n_strSQL = "SELECT ContactID FROM Results_Projects WHERE Code = " & WinAPIUtilities.SQLString(CStr(r_objSW.Fields.Item("CategoryCode").Value))

            ' If the query fails or returns no rows, ContactID stays 0 and is not flagged as
            ' changed.
            If Program.CommonDB.OpenArraySet(n_strSQL, objArraySet) Then
                If Not objArraySet.IsEmptySet Then
                    r_objSW.Fields.Item("ContactID").Value = objArraySet.Fields.Item("ContactID").Value
                    r_objSW.Fields.Item("ContactID").Changed = True
                End If
            End If

        End If

        If Program.isZENTEZO Then
            r_objSW.Fields.Item("Service").Value = "N"
        Else
            r_objSW.Fields.Item("Service").Value = "Y"
        End If
        ' Service is always flagged as changed, whichever branch set it.
        r_objSW.Fields.Item("Service").Changed = True

    End Sub
#End Region

End Module
