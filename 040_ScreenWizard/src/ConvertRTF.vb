Imports System.Text

''' <summary>
''' Plain text of a memo field stored as RTF (clsScreenWizard shows such fields as text).
''' </summary>
Public Module ConvertRTF
    ''' <summary>
    ''' Drops control words and destination groups ({\*...}, font/colour tables, info); \par and \line
    ''' become vbCrLf when r_strAdjustment holds "+CR", else a space; \tab, \'hh and \\ \{ \} become
    ''' their characters.
    ''' </summary>
    Public Function RTF2Text(ByVal v_strRTF As String, ByRef r_strAdjustment As String) As String
        Dim sb As New StringBuilder
        Dim strRTF As String = v_strRTF & ""
        Dim intSkipDepth As Integer = -1, intDepth As Integer = 0, i As Integer = 0
        Dim strBreak As String = IIf(InStr(r_strAdjustment & "", "+CR") > 0, vbCrLf, " ")
        Do While i < strRTF.Length
            Dim c As Char = strRTF(i)
            If c = "{"c Then
                intDepth += 1
                If intSkipDepth < 0 AndAlso System.Text.RegularExpressions.Regex.IsMatch(strRTF.Substring(i), "^\{\\(\*|fonttbl|colortbl|stylesheet|info|pict)") Then intSkipDepth = intDepth
                i += 1
            ElseIf c = "}"c Then
                If intDepth = intSkipDepth Then intSkipDepth = -1
                intDepth -= 1 : i += 1
            ElseIf c = "\"c AndAlso i + 1 < strRTF.Length Then
                Dim m = System.Text.RegularExpressions.Regex.Match(strRTF.Substring(i), "^\\([a-zA-Z]+)(-?\d+)? ?|^\\'([0-9a-fA-F]{2})|^\\(.)")
                If intSkipDepth < 0 Then
                    If m.Groups(1).Success Then
                        Select Case m.Groups(1).Value
                            Case "par", "line" : sb.Append(strBreak)
                            Case "tab" : sb.Append(vbTab)
                        End Select
                    ElseIf m.Groups(3).Success Then
                        sb.Append(Chr(Convert.ToInt32(m.Groups(3).Value, 16)))
                    ElseIf m.Groups(4).Success AndAlso "\{}".Contains(m.Groups(4).Value) Then
                        sb.Append(m.Groups(4).Value)
                    End If
                End If
                i += Math.Max(m.Length, 1)
            Else
                If intSkipDepth < 0 AndAlso c <> vbCr AndAlso c <> vbLf Then sb.Append(c)
                i += 1
            End If
        Loop
        Return sb.ToString().Trim()
    End Function
End Module
