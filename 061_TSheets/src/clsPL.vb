' Writes text lines to a file opened by OpenFile, which uses either a generated .htm name under
' the server's Temp folder or a caller-given path. OpenFile must come before PrintLine, and
' CloseFile flushes and releases the writer.
Option Explicit On 

Imports System.IO
Imports CommonSystem

Public Class clsPL
  Public FileName As String

#Region "Variable Declaration"
  Private m_objFile As StreamWriter
#End Region

#Region "File Operations"
  Public Sub OpenFile(ByRef Sys As clsSystem, ByVal v_strFileType As String, Optional ByVal v_strfilename As String = "")
    ' A name that is only whitespace counts as empty.
    If Len(Trim(v_strfilename)) = 0 Then
      FileName = UtilityWeb.GenerateFileName(Sys, v_strFileType, "htm")
      m_objFile = File.CreateText(Sys.SWServerPath & "Temp\" & FileName)
    Else
      FileName = v_strfilename
      m_objFile = File.CreateText(FileName)
    End If
  End Sub


  Public Sub PrintLine(ByVal v_strLine2Print As String)
    m_objFile.WriteLine(v_strLine2Print)
  End Sub
#End Region

  Public Sub CloseFile()
    m_objFile.Close()
  End Sub
End Class
