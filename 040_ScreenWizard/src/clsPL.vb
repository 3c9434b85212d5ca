Imports System.IO

' Writes a page of the web half line by line: to a generated .htm in Sys.SWServerPath & "Temp\"
' (a blank name) or to the given path, or, with Write2Response, straight to the page's Response.
Public Class clsPL
  Public FileName As String
  Public Write2Response As Boolean
  Private m_objSys As CommonSystem.clsSystem
  Private m_objFile As StreamWriter

  Public Sub New(ByRef Sys As CommonSystem.clsSystem)
    m_objSys = Sys
  End Sub

  Public Sub OpenFile(ByVal v_strFileType As String, Optional ByVal v_strFileName As String = "")
    If Len(Trim(v_strFileName)) = 0 Then
      FileName = UtilityWeb.GenerateFileName(m_objSys, v_strFileType, "htm")
      If Not Write2Response Then m_objFile = File.CreateText(m_objSys.SWServerPath & "Temp\" & FileName)
    Else
      FileName = v_strFileName
      If Not Write2Response Then m_objFile = File.CreateText(FileName)
    End If
  End Sub

  Public Sub PrintLine(ByVal v_strLine2Print As String)
    If Write2Response Then
      m_objSys.WebParent.Response.Write(v_strLine2Print & vbCrLf)
    Else
      m_objFile.WriteLine(v_strLine2Print)
    End If
  End Sub

  Public Sub CloseFile()
    If m_objFile IsNot Nothing Then m_objFile.Close()
  End Sub
End Class
