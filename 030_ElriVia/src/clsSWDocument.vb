''' <summary>
''' Walks the "SW*name*" markers embedded in the tags of Text. Setting FieldCurrent, or calling
''' FieldNext, finds the nth marker and records its position, which FieldData and FieldText then
''' use. FieldData returns the name between "SW*" and the next "*", and FieldText reads or replaces
''' the whole tag from the preceding "&lt;" to the following "&gt;". For &lt;input
''' name="SW*City*"&gt;, field 1 gives data "City" and text equal to the whole tag.
''' </summary>
Public Class clsSWDocument

    Public Text As String
    Dim m_intFieldCurrent As Integer
    Dim m_intCurrentPos As Integer

    Public Function FieldNext(ByVal v_intCurrentField As Integer) As Integer

        Me.FieldCurrent = v_intCurrentField + 1
        FieldNext = Me.FieldCurrent

    End Function

    Public Property FieldCurrent() As Integer
        Get

            Return m_intFieldCurrent

        End Get
        Set(ByVal Value As Integer)

            Dim intTags As Integer = 0

            ' Counting is 1-based and starts from the beginning of Text each time. A count of 0 or
            ' below, or one past the last marker, leaves both the field number and the position at
            ' 0, and FieldData and FieldText then return empty strings.
            m_intFieldCurrent = Value
            m_intCurrentPos = InStr(Text, "SW*")
            If m_intCurrentPos = 0 Then
                m_intFieldCurrent = 0
            Else
                While m_intCurrentPos > 0

                    intTags = intTags + 1
                    If intTags = m_intFieldCurrent Then
                        Exit While
                    End If
                    ' The search resumes past the three characters of the current "SW*".
                    m_intCurrentPos = InStr(m_intCurrentPos + 3, Text, "SW*")

                End While

                If m_intCurrentPos = 0 Then
                    m_intFieldCurrent = 0
                End If
            End If

        End Set
    End Property

    Public Function FieldData(ByVal v_intCurrentField As Integer) As String

        Dim strFieldData As String = ""
        Dim intPos1 As Integer
        Dim intPos2 As Integer

        If m_intCurrentPos > 0 Then

            intPos1 = m_intCurrentPos + 3
            intPos2 = InStr(intPos1, Text, "*")
            If intPos2 > 0 Then
                strFieldData = Mid(Text, intPos1, intPos2 - intPos1)
            End If

        End If

        FieldData = strFieldData

    End Function

    Public Property FieldText() As String
        Get

            Dim strFieldText As String = ""
            Dim intPos1 As Integer
            Dim intPos2 As Integer

            If m_intCurrentPos > 0 Then
                intPos1 = InStrRev(Text, "<", m_intCurrentPos)
                intPos2 = InStr(m_intCurrentPos, Text, ">")
                If intPos2 > 0 Then
                    strFieldText = Mid(Text, intPos1, intPos2 - intPos1 + 1)
                End If
            End If

            Return strFieldText

        End Get
        Set(ByVal Value As String)

            Dim intPos1 As Integer
            Dim intPos2 As Integer

            If m_intCurrentPos > 0 Then
                intPos1 = InStrRev(Text, "<", m_intCurrentPos)
                intPos2 = InStr(m_intCurrentPos, Text, ">")
                If intPos2 > 0 Then
                    ' Everything before the "<" and after the ">" is kept; only the tag itself is
                    ' swapped for Value.
                    Text = Mid(Text, 1, intPos1 - 1) & Value & Mid(Text, intPos2 + 1)
                End If
            End If

        End Set
    End Property

End Class
