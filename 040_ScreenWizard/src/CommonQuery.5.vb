' Builds outer-join fragments for generated SQL and exports query results to delimited or
' fixed-width text files. Add2Joins grows caller-owned FROM and WHERE strings one parent/child
' link per call, so each call must be handed the strings produced by the previous one.
' WriteTextFile gets its statement from BuildSQLString and runs it through the data layer into a
' two-dimensional array. It then decrypts, formats and pads each cell and writes one line per row
' through clsPL.
Option Strict Off
Option Explicit On

Imports CommonSystem
Imports CommonDBLayer
Imports System.Web

Partial Public Module CommonQuery
    ''' <summary>
    ''' Adds one outer-join link from parent.field to child.field. intDBType 1 uses a comma table
    ''' list with the (+) marker in WHERE, 0 and 2 use nested LEFT JOINs in FROM, and any other
    ''' value uses a comma list with the =* operator.
    ''' </summary>
    Private Sub Add2Joins(ByVal v_strParentTable As String, ByVal v_strParentField As String, ByRef r_strChildTable As String, ByVal v_strChildField As String, ByRef r_strFrom As String, ByRef r_strWhere As String, ByVal intDBType As Integer)
        Dim i As Integer
        Dim j As Integer
        Dim k As String

        ' The duplicate checks below use case-sensitive InStr against text built by earlier calls,
        ' so names are uppercased first. r_strChildTable is ByRef, so the caller also sees the
        ' uppercased name, or the alias set further down.
        v_strParentTable = UCase(v_strParentTable)
        v_strParentField = UCase(v_strParentField)
        r_strChildTable = UCase(r_strChildTable)
        v_strChildField = UCase(v_strChildField)

        ' The first call seeds FROM with the parent table, and later calls chain onto it.
        If Len(r_strFrom) = 0 Then
            r_strFrom = v_strParentTable
        End If

        Select Case intDBType
            Case 1
                ' Appends the child only if it is not already the middle, first, last or sole
                ' entry of the comma list, so each table is listed once.
                If InStr(r_strFrom, ", " & r_strChildTable & ", ") = 0 And Left(r_strFrom, Len(r_strChildTable & ", ")) <> r_strChildTable & ", " And Right(r_strFrom, Len(", " & r_strChildTable)) <> ", " & r_strChildTable And r_strChildTable <> r_strFrom Then
                    r_strFrom = r_strFrom & ", " & UCase(r_strChildTable)
                End If

                r_strWhere = r_strWhere & UCase(r_strChildTable) & "." & UCase(v_strChildField) & "(+) = " & v_strParentTable & "." & v_strParentField & " AND "
            Case 0, 2
                ' Careful, no same child table without field allowed
                If UCase(r_strChildTable) <> UCase(r_strFrom) Then
                    If UCase(r_strChildTable & "." & v_strChildField) <> UCase(v_strParentTable & "." & v_strParentField) Then
                        ' Search the last FROM entry
                        j = 0
                        k = r_strChildTable
                        i = InStr(r_strFrom, "LEFT JOIN " & r_strChildTable & " ON " & r_strChildTable & "." & v_strChildField)

                        ' If this exact condition is already in FROM, nothing is added.
                        If InStr(r_strFrom, " " & r_strChildTable & "." & v_strChildField & " = " & v_strParentTable & "." & v_strParentField) = 0 Then
                            ' Finds a free alias. For example, if "LEFT JOIN B ON B.X" exists, it
                            ' tries B1, then B2, and so on, until no "LEFT JOIN B Bn ON Bn.X" is
                            ' found. k stays B when the child has not yet been joined on this
                            ' field.
                            Do While i > 0
                                j = j + 1
                                k = r_strChildTable & CStr(j)
                                i = InStr(r_strFrom, "LEFT JOIN " & r_strChildTable & " " & k & " ON " & k & "." & v_strChildField)
                            Loop

                            ' For backward compatibility
                            i = InStr(r_strFrom, "LEFT JOIN " & r_strChildTable)

                            ' The child is not joined yet, so the whole FROM is wrapped in
                            ' parentheses and a new LEFT JOIN is appended.
                            If i = 0 Then
                                r_strFrom = "(" & r_strFrom & " LEFT JOIN " & r_strChildTable & " ON " & r_strChildTable & "." & v_strChildField & " = " & v_strParentTable & "." & v_strParentField & ")"
                            Else
                                ' The child is already joined, but on a different field. The new
                                ' condition is spliced in with AND just before the first ")" after
                                ' that join, extending its ON clause. For example, "(A LEFT JOIN B
                                ' ON B.X = A.Y)" becomes "(A LEFT JOIN B ON B.X = A.Y AND B.Z =
                                ' A.W)".
                                If r_strChildTable = k Then
                                    i = InStr(i, r_strFrom, ")")
                                    r_strFrom = Left(r_strFrom, i - 1) & " AND " & r_strChildTable & "." & v_strChildField & " = " & v_strParentTable & "." & v_strParentField & Mid(r_strFrom, i)
                                Else
                                    ' The same child field is already joined to another parent, so
                                    ' a second, aliased copy is joined. The alias is returned
                                    ' through r_strChildTable so the caller refers to that copy.
                                    r_strFrom = "(" & r_strFrom & " LEFT JOIN " & r_strChildTable & " " & k & " ON " & k & "." & v_strChildField & " = " & v_strParentTable & "." & v_strParentField & ")"
                                    r_strChildTable = k
                                End If
                            End If
                        End If
                    End If
                End If
            Case Else
                If InStr(r_strFrom, ", " & r_strChildTable & ", ") = 0 And Left(r_strFrom, Len(r_strChildTable & ", ")) <> r_strChildTable & ", " And Right(r_strFrom, Len(", " & r_strChildTable)) <> ", " & r_strChildTable And r_strChildTable <> r_strFrom Then
                    r_strFrom = r_strFrom & ", " & UCase(r_strChildTable)
                End If

                ' Unlike the (+) branch, this one checks for an existing condition before
                ' appending.
                If InStr(r_strWhere, UCase(r_strChildTable) & "." & UCase(v_strChildField) & " =* " & v_strParentTable & "." & v_strParentField) = 0 Then
                    r_strWhere = r_strWhere & UCase(r_strChildTable) & "." & UCase(v_strChildField) & " =* " & v_strParentTable & "." & v_strParentField & " AND "
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Returns True only after the file has been written. If the query yields no data, it returns
    ''' False and no file is opened.
    ''' </summary>
    Public Function WriteTextFile(ByRef Sys As clsSystem, ByVal v_intDBType As Integer, ByRef objCommonDB As clsCommonDBLayer, ByRef objRefCommonDB As clsCommonDBLayer, ByVal v_lngTableNumber As Long, ByVal colSelect As Collection, ByVal colWhere As Collection, ByVal r_objQBFields As Collection, ByVal v_strFileName As String, ByVal v_blnAddHeader As Boolean, ByVal v_strFileType As String, ByVal v_strWhereClause As String, ByVal v_blnUseJoinForSelect As Boolean, ByVal v_blnUseJoinForWhere As Boolean) As Boolean
        Dim l_lngI As Integer
        Dim l_lngRows As Integer
        Dim l_lngJ As Integer
        Dim l_lngCols As Integer
        Dim l_objPL As clsPL
        Dim l_varData As Object
        Dim l_strSQL As String
        Dim l_objQBField As clsQBField
        Dim l_strGroup As String = ""
        Dim l_strOrder As String = ""
        Dim l_strData As String
        Dim l_strDataFormat As String
        Dim l_strFmt As String

        Dim l_rstData As Object = Nothing

        WriteTextFile = False

        ' l_strGroup and l_strOrder start empty and are passed to BuildSQLString along with the
        ' select, where and field collections.
        l_strSQL = BuildSQLString(v_intDBType, objRefCommonDB, v_lngTableNumber, colSelect, colWhere, r_objQBFields, l_strGroup, l_strOrder, v_strWhereClause, False, "", v_blnUseJoinForSelect, v_blnUseJoinForWhere)

        ' Errors during the query are suppressed, so a failure shows up only as l_rstData
        ' remaining Nothing.
        On Error Resume Next
        objCommonDB.OpenSQL(l_strSQL, l_rstData, Nothing, False)
        On Error GoTo 0

        If Not IsNothing(l_rstData) Then
            'Open the file
            l_objPL = New clsPL(Sys)
            l_objPL.OpenFile("QB", v_strFileName)

            ' The array bounds are inclusive and zero-based, so the loops run from 0 to UBound.
            l_lngRows = UBound(l_rstData, 1)
            l_lngCols = UBound(l_rstData, 2)

            ' Add a header
            If v_blnAddHeader Then
                l_strData = ""
                ' "C" wraps every field in quotes and separates fields with "," while "T"
                ' separates with tabs. Any other type writes fields back to back, relying on
                ' NumChars padding for fixed width.
                If v_strFileType = "C" Then
                    l_strData = Chr(34)
                End If
                For l_lngJ = 0 To l_lngCols
                    ' Array column j matches colSelect item j+1 because the Collection is
                    ' one-based.
                    l_strData = l_strData & colSelect.Item(l_lngJ + 1).Title
                    If v_strFileType = "C" And l_lngJ < l_lngCols Then
                        l_strData = l_strData & Chr(34) & "," & Chr(34)
                    End If
                    If v_strFileType = "T" And l_lngJ < l_lngCols Then
                        l_strData = l_strData & vbTab
                    End If
                Next l_lngJ
                If v_strFileType = "C" Then
                    l_strData = l_strData & Chr(34)
                End If
                l_objPL.PrintLine(l_strData)
            End If

            'Cycle through the data
            For l_lngI = 0 To l_lngRows
                l_strData = ""
                If v_strFileType = "C" Then
                    l_strData = Chr(34)
                End If
                For l_lngJ = 0 To l_lngCols
                    l_varData = l_rstData(l_lngI, l_lngJ)
                    ' The select item's FieldID is the key into r_objQBFields, whose encryption
                    ' flags drive the decryption below.
                    l_objQBField = r_objQBFields.Item(colSelect.Item(l_lngJ + 1).FieldID)

                    ' Values are decrypted before any formatting, so formats apply to the plain
                    ' value.
                    l_varData = CheckDecrypt(Sys, l_objQBField.Encrypt, l_objQBField.SuperEncrypt, l_objQBField.CCNo, l_varData, False, "")

                    If Len(colSelect.Item(l_lngJ + 1).FieldFormat) > 0 Then
                        l_strDataFormat = Format(l_varData, colSelect.Item(l_lngJ + 1).FieldFormat)
                    Else
                        l_strDataFormat = CStr(l_varData)
                    End If

                    Select Case colSelect.Item(l_lngJ + 1).FieldType.ToString()
                        Case "D", "S"
                            If colSelect.Item(l_lngJ + 1).NumChars > 0 Then
                                ' Date and string columns are padded on the right and then cut to
                                ' NumChars. For example, with NumChars 5, "ABCDEFG" becomes
                                ' "ABCDE".
                                l_strDataFormat = PadRight(l_strDataFormat, CInt(colSelect.Item(l_lngJ + 1).NumChars), "")
                                l_strDataFormat = Left(l_strDataFormat, CInt(colSelect.Item(l_lngJ + 1).NumChars))
                            End If

                        Case "N"
                            l_strFmt = ""
                            ' The numeric format is assembled from a decimal part led by "." and
                            ' an integer part built with "0" or " " according to LeadingZeros.
                            If colSelect.Item(l_lngJ + 1).FmtDecDigits > 0 Then
                                l_strFmt = "." & MyString(colSelect.Item(l_lngJ + 1).FmtDecDigits, "0")
                            End If
                            If colSelect.Item(l_lngJ + 1).FmtIntDigits > 0 Then
                                If colSelect.Item(l_lngJ + 1).LeadingZeros Then
                                    l_strFmt = MyString(colSelect.Item(l_lngJ + 1).FmtIntDigits, "0") & l_strFmt
                                Else
                                    l_strFmt = MyString(colSelect.Item(l_lngJ + 1).FmtIntDigits, " ") & l_strFmt
                                End If
                            End If
                            If Len(l_strFmt) > 0 Then
                                ' The format is applied to the already formatted text in
                                ' l_strDataFormat, not to the raw value.
                                l_strDataFormat = Format(l_strDataFormat, l_strFmt)
                            End If
                            If colSelect.Item(l_lngJ + 1).NumChars > 0 Then
                                l_strDataFormat = PadLeft(l_strDataFormat, colSelect.Item(l_lngJ + 1).NumChars, IIf(colSelect.Item(l_lngJ + 1).LeadingZeros, "0", " "))
                                ' Numbers are padded on the left and keep their rightmost NumChars
                                ' characters. For example, "1234567" with NumChars 5 becomes
                                ' "34567".
                                l_strDataFormat = Right(l_strDataFormat, colSelect.Item(l_lngJ + 1).NumChars)
                            End If

                    End Select
                    ' Embedded quotes are doubled so they survive inside the quoted CSV field.
                    If v_strFileType = "C" Then l_strDataFormat = Replace(l_strDataFormat, Chr(34), Chr(34) & Chr(34))
                    l_strData = l_strData & l_strDataFormat
                    If v_strFileType = "C" And l_lngJ < l_lngCols Then
                        l_strData = l_strData & Chr(34) & "," & Chr(34)
                    End If
                    If v_strFileType = "T" And l_lngJ < l_lngCols Then
                        l_strData = l_strData & vbTab
                    End If
                Next l_lngJ
                If v_strFileType = "C" Then
                    l_strData = l_strData & Chr(34)
                End If
                ' Each record is written as its own line once all of its columns are joined.
                l_objPL.PrintLine(l_strData)
            Next l_lngI

            'Close the file
            l_objPL.CloseFile()

            WriteTextFile = True
        End If

    End Function

End Module
