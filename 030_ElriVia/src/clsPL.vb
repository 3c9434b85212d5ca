''' <summary>
''' Writes lines to a text file. Call OpenFile first, then PrintLine as often as needed, then
''' CloseFile.
''' </summary>
Public Class clsPL 'public list for datagrid
     Private m_objFile As IO.StreamWriter
     Public FileName As String
     Public Sub OpenFile(ByRef Sys As CommonSystem.clsSystem, ByVal v_strFileType As String, Optional ByVal v_strfilename As String = "")
          If Len(Trim(v_strfilename)) = 0 Then
               ' Without a name, the file gets a generated .htm name inside the Temp folder under
               ' the system's server path; FileName keeps only that name.
               FileName = UtilityWeb.GenerateFileName(Sys, v_strFileType, "htm")
               m_objFile = IO.File.CreateText(Sys.SWServerPath & "Temp\" & FileName)
          Else
               FileName = v_strfilename
               m_objFile = IO.File.CreateText(FileName)
          End If
     End Sub
     Public Sub PrintLine(ByVal v_strLine2Print As String)
          m_objFile.WriteLine(v_strLine2Print)
     End Sub
     Public Sub CloseFile()
          m_objFile.Close()
     End Sub
End Class
