' Finds text fields marked "SW*" inside Text and lets the caller read or replace them. Setting
' FieldCurrent, directly or through FieldNext, stores the 1-based position of the chosen marker,
' which FieldData and FieldText then read. A number below 1 or past the last marker resets it to
' 0, with no position stored.
Option Explicit On 

Public Class clsSWDocument

    Private m_intFieldCurrent As Integer
    Private m_intCurrentPos As Integer


    Public Text As String

    Public Function FieldNext(ByVal v_intCurrentField As Integer) As Integer
        Me.FieldCurrent = v_intCurrentField + 1
        FieldNext = Me.FieldCurrent
    End Function

    ''' <summary>
    ''' With Text "&lt;a SW*x*&gt;&lt;b SW*y*&gt;", setting 2 counts markers from the start and
    ''' stops at position 13, the second one.
    ''' </summary>
    Public Property FieldCurrent() As Integer
        Get
            FieldCurrent = m_intFieldCurrent
        End Get
        Set(ByVal value As Integer)
            Dim l_intCurrentField As Integer


            m_intFieldCurrent = value

            l_intCurrentField = 0
            m_intCurrentPos = InStr(Text, "SW*")
            If m_intCurrentPos = 0 Then
                m_intFieldCurrent = 0
            Else
                Do While m_intCurrentPos > 0
                    l_intCurrentField = l_intCurrentField + 1
                    If l_intCurrentField = m_intFieldCurrent Then
                        Exit Do
                    End If
                    m_intCurrentPos = InStr(m_intCurrentPos + 3, Text, "SW*")
                Loop
                If m_intCurrentPos = 0 Then
                    m_intFieldCurrent = 0
                End If
            End If
        End Set
    End Property


    ''' <summary>
    ''' In that example the value is "y", the text up to the next "*"; the result is empty when no
    ''' field is current or no "*" follows.
    ''' </summary>
    Public Function FieldData(ByVal v_intCurrentField As Integer) As String
        Dim l_intPos As Integer, l_intPos2 As Integer

        FieldData = ""
        If m_intCurrentPos > 0 Then
            l_intPos = m_intCurrentPos + 3
            l_intPos2 = InStr(l_intPos, Text, "*")
            If l_intPos2 > 0 Then
                FieldData = Mid(Text, l_intPos, l_intPos2 - l_intPos)
            End If
        End If
    End Function

    ''' <summary>
    ''' Spans from the nearest "&lt;" at or before the marker through the next "&gt;", e.g. "&lt;b
    ''' SW*y*&gt;"; the setter replaces that span in Text.
    ''' </summary>
    Public Property FieldText() As String
        Get
            Dim l_intPos As Integer, l_intPos2 As Integer

            FieldText = ""
            If m_intCurrentPos > 0 Then
                l_intPos = InStrRev(Text, "<", m_intCurrentPos)
                l_intPos2 = InStr(m_intCurrentPos, Text, ">")
                If l_intPos2 > 0 Then
                    FieldText = Mid(Text, l_intPos, l_intPos2 - l_intPos + 1)
                End If
            End If
        End Get
        Set(ByVal value As String)
            Dim l_intPos As Integer, l_intPos2 As Integer


            If m_intCurrentPos > 0 Then
                l_intPos = InStrRev(Text, "<", m_intCurrentPos)
                l_intPos2 = InStr(m_intCurrentPos, Text, ">")
                If l_intPos2 > 0 Then
                    ' The stored position is not moved, so set FieldCurrent again before working
                    ' on another field.
                    Text = Mid(Text, 1, l_intPos - 1) & value & Mid(Text, l_intPos2 + 1)
                End If
            End If
        End Set
    End Property
End Class
