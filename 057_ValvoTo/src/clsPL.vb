Imports System.IO

''' <summary>
''' Writes an output file line by line (the query builder's text export).
''' </summary>
Public Class clsPL
    Private m_objWriter As StreamWriter

    Public Sub OpenFile(ByVal v_strFileName As String)
        m_objWriter = New StreamWriter(v_strFileName, False)
    End Sub

    Public Sub PrintLine(ByVal v_strLine As String)
        m_objWriter.WriteLine(v_strLine)
    End Sub

    Public Sub CloseFile()
        m_objWriter.Close()
    End Sub
End Class
