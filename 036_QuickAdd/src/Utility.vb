Module Utility

    Public Function xx_cryptHigh(ByVal V_StrText As String) As String
        ' encodes users password
        ' ASCII range is 32 - 126.
        ' Return string is two digits per data char
        Dim V_varchar As Integer
        Dim V_strchar As String
        Dim V_TextLen As Integer
        Dim V_strReturn As String

        V_strReturn = ""
        'find out how long the string to be encoded is
        V_TextLen = Len(Trim(V_StrText))

        For V_varchar = 1 To V_TextLen
            'this moves a letter to its ascii value and subtracts 27,
            'then appends it as two digits to the return string
            V_strchar = Mid(V_StrText, V_varchar, 1)
            V_strReturn = V_strReturn & Format(Asc(V_strchar) - 27, "00")
        Next V_varchar
        'return the new string
        Return V_strReturn
    End Function

    Public Function xx_uncryptHigh(ByVal V_StrText As String) As String
        Dim V_varchar As Integer
        Dim V_TextLen As Integer
        Dim V_strReturn As String
        V_strReturn = ""
        'find out how long the string to be decoded is
        V_TextLen = Len(Trim(V_StrText))

        For V_varchar = 1 To V_TextLen Step 2
            V_strReturn = V_strReturn & Chr(CInt(Val(Mid(V_StrText, V_varchar, 2)) + 27))
        Next V_varchar
        'return the new string
        Return V_strReturn
    End Function

End Module
