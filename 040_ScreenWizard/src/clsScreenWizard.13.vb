#Region "Imports"
Imports System
Imports System.Data.SqlClient
Imports System.Math
Imports System.Runtime.CompilerServices
Imports System.Web
Imports System.Web.HttpContext

Imports CommonDBLayer
Imports CommonWizardFunctions.clsWizardFunctions

#End Region

Partial Public Class clsScreenWizard

#Region "Private Methods"

  Private Sub SetLookups(ByRef Sys As CommonSystem.clsSystem, ByRef arrFieldProp As Object, ByRef arrData As Object, ByVal TableNumber As Long)
    Dim sSql As String
    Dim objRS As CommonDBLayer.Arrayset = Nothing
    Dim arrLookup As Object
    Dim sCurField As String
    Dim vNewDefault As Object
    Dim bLookupChanged As Boolean
    Dim bFound As Boolean
    Dim i As Integer
    Dim j As Integer

    ' Find out what combos have been filled in and which of those have a combosource with a non-zero Addcolid (only one per combo).
    ' NB If more than one is added to the group of selectable options then only the last one will be defaulted to.

    sSql = "SELECT RefCombo.Col_ID, RefCombo.Combo_Tab_LinkID, RefCombo.Combo_Col_ID, RefCombo.Add_Col_ID FROM RefCombo " & _
        "WHERE RefCombo.Tab_LinkID = " & TableNumber & " AND RefCombo.Add_Col_ID > 0"
    ' A failed open or an empty result leaves all lookups unchanged.
    If Sys.objRefCommonDB.OpenArraySet(sSql, objRS) AndAlso Not objRS.IsEmptySet Then
      objRS.MoveFirst()

      While Not objRS.EOF
        ' Find the corresponding combo and get its current value.

        bFound = False
        For i = 0 To UBound(arrFieldProp, 1)
          If arrFieldProp(i, 9) = "Y" And arrFieldProp(i, 16) = "N" And arrFieldProp(i, 10) = NC(objRS.DefField("Col_ID").Value) Then
            For j = 0 To UBound(arrFieldProp, 1)
              If arrFieldProp(j, 10) = objRS.DefField("Add_Col_ID").Value Then
                sCurField = arrFieldProp(j, 0)
                ' The new default comes from the first data row only.
                vNewDefault = arrData(0, j)
                bFound = True
                Exit For
              End If
            Next j
            ' Only the first matching combo is used, even if its added column was not found.
            Exit For
          End If
        Next i

        If bFound Then
          bLookupChanged = False
          ' i still points at the combo row because the search left the loop with Exit For; it is
          ' only valid when bFound is True.
          arrLookup = arrFieldProp(i, 30)

          For j = 0 To UBound(arrLookup, 1)
            If sCurField = arrLookup(j, 0) Then
              ' Marks a change when the entry had no default or a different one.
              If IsNothing(arrLookup(j, 7)) Or arrLookup(j, 7) <> vNewDefault Then bLookupChanged = True
              arrLookup(j, 7) = vNewDefault
              Exit For
            End If
          Next j

          If bLookupChanged Then arrFieldProp(i, 30) = arrLookup
        End If

        objRS.MoveNext()
      End While
    End If
  End Sub

#End Region

End Class
