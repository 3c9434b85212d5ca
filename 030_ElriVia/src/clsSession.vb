' A string key/value store built on a VB Collection of clsSessionItem objects keyed by name. The
' indexer reads and writes by key, and Remove deletes an entry by a case-insensitive name match.
Option Explicit On

Imports Microsoft.VisualBasic
Imports VB = Microsoft.VisualBasic

Public Class clsSessionItem
     Public Value As String
     Public Name As String
End Class
Public Class clsSession
     Public m_colSession As New Collection

     Default Property Value(ByVal v_strKey As String) As Object
          Get
               'this is fast, avoids lookups for speed
               '500,000 hits in sessions
               On Error GoTo NoSess
               ' Any error, including a missing key, jumps to NoSess, so unknown keys read as an
               ' empty string.
               Return m_colSession(v_strKey).Value
NoSess:
               Return ""
          End Get
          Set(ByVal Value As Object)
               Dim g As clsSessionItem

               'this is fast, avoids lookups for speed
               '250,000 hits in sessions
               On Error GoTo newsess
               ' When the key is absent this assignment errors and control jumps to newsess, which
               ' adds a new item under that key; the value is stored through CStr.
               m_colSession(v_strKey).Value = Value
               Exit Property

newsess:
               g = New clsSessionItem
               g.Value = CStr(Value)
               g.Name = v_strKey
               m_colSession.Add(g, g.Name)
          End Set
     End Property

     Public Sub Remove(ByVal v_strKey As String)
          Dim l_lngCount As Integer
          Dim l_lngIndex As Integer
          ' Both sides are upper-cased, and the loop stops at the first match, so only one entry
          ' is removed.
          v_strKey = UCase(v_strKey)
          l_lngCount = m_colSession.Count
          For l_lngIndex = 1 To l_lngCount
               If UCase(m_colSession(l_lngIndex).Name) = v_strKey Then
                    m_colSession.Remove(l_lngIndex)
                    Exit For
               End If
          Next
     End Sub


End Class
