' Finds a field's row in a two-dimensional definitions array by its name in column 0, then uses
' the flag in column 4 of that row to decide whether a value goes through Utility.xx_crypt or
' xx_uncrypt. CheckEncrypt and CheckDecrypt both get the row from FindPropRow, and an index beyond
' the last row means no definition, so the value is returned unchanged.
Option Strict Off
Option Explicit On
Module CommonLookup

    '================================================no. of properties in the array arrDefinitions
    Private Const pDEFCNAME As Integer = 0            'Name of column
    Private Const pDEFCSIZE As Integer = 1            'Size
    Private Const pDEFSLABEL As Integer = 2           'Short Label
    Private Const pDEFCTYPE As Integer = 3            'Column Type
    Private Const pDEFENCRYPT As Integer = 4          'Encryption attribute
    Private Const pDEFCOL2BIND As Integer = 5         'bind?
    Private Const pDEFCUCASE As Integer = 6           'Column to uppercase?
    Private Const pDEFDEFAULT As Integer = 7          'Default Value for the column on add
    Private Const pDEFORDER As Integer = 8            'order in subs and where conditions
    Private Const pDEFCUSTOMFORMAT As Integer = 9     'custom grid format expression

    Public Function CheckDecrypt(ByVal strField As String, ByVal varValue As Object, ByVal arrDefinitions As Object) As Object
        Dim lngProp_arrDefinitions As Integer
        
        lngProp_arrDefinitions = FindPropRow(strField, arrDefinitions)
        ' An index above UBound is FindPropRow's no-match result.
        If lngProp_arrDefinitions <= UBound(arrDefinitions) Then
            If arrDefinitions(lngProp_arrDefinitions, 4) = "Y" Then
                CheckDecrypt = Utility.xx_uncrypt(varValue)
            Else
                CheckDecrypt = varValue
            End If
        Else
            CheckDecrypt = varValue
        End If
    End Function

    Public Function FindPropRow(ByVal strField As String, ByVal arrDefinitions As Object) As Integer
        Dim i As Integer
        Dim intMaxRows As Integer
        
        ' Names are uppercased on both sides, so matching ignores case.
        strField = UCase(strField)
        
        'first try direct match
        intMaxRows = UBound(arrDefinitions, 1)
        For i = 0 To intMaxRows
            If UCase(arrDefinitions(i, 0)) = strField Then
                Exit For
            End If
        Next i
        ' This fallback takes the first row whose name appears anywhere inside strField, so row
        ' order matters: with rows "ID" then "CUSTID", "CUSTID" matches row 1 directly, but
        ' "T.CUSTID" matches row 0.
        If i > intMaxRows Then
            'try embedded match
            For i = 0 To intMaxRows
                If InStr(strField, UCase(arrDefinitions(i, 0))) > 0 Then
                    Exit For
                End If
            Next i
        End If
        ' If neither pass matches, the loop leaves i at intMaxRows + 1.
        FindPropRow = i
        
    End Function

    Public Function CheckEncrypt(ByVal strField As String, ByVal varValue As Object, ByRef bolEncrypted As Boolean, ByVal arrDefinitions As Object) As Object
        Dim lngProp_arrDefinitions As Integer
        lngProp_arrDefinitions = FindPropRow(strField, arrDefinitions)
        ' bolEncrypted is set on every path, telling the caller whether the result is the
        ' encrypted form.
        If lngProp_arrDefinitions > UBound(arrDefinitions) Then
            CheckEncrypt = varValue
            bolEncrypted = False
        ElseIf arrDefinitions(lngProp_arrDefinitions, 4) = "Y" Then
            CheckEncrypt = Utility.xx_crypt(varValue)
            bolEncrypted = True
        Else
            CheckEncrypt = varValue
            bolEncrypted = False
        End If
    End Function
End Module
