' Writes error details either to a text log file under the web application's folder or to the
' Windows event log. WriteEvent formats a message into an XML-like block preceded by a Date
' element and passes it to WriteText, which appends it to temp/WebErrorLog.log under a shared
' lock.
Imports System.IO

Public Class ErrorLog

    Public Shared Sub WriteEvent(ByVal Path As String, _
        ByVal Message As String, _
        Optional ByVal StackTrace As String = "", _
        Optional ByVal [Except] As String = "", _
        Optional ByVal userName As String = Nothing)

        Dim strMessage As String
        Dim user As String = String.Empty
        If Not IsNothing(userName) Then
            user = "<User>" & userName & "</User>" & vbNewLine
        End If

        strMessage = "<Error Version=""20.0.0.179"">" & vbNewLine & user & _
            "<Path>" & Path & "</Path>" & vbNewLine & _
            "<Message>" & Message & "</Message>" & vbNewLine & _
            "<StackTrace>" & StackTrace & "</StackTrace>" & vbNewLine & _
            "<Exception>" & [Except] & "</Exception>" & vbNewLine & _
            "</Error>"
        strMessage = "<Date>" & Now.ToShortDateString & " " & Now.ToShortTimeString & "</Date>" & vbNewLine & strMessage & vbNewLine & vbNewLine

        WriteText(strMessage)

    End Sub

    Public Shared Sub WriteToLog(ByVal ErrorMessage As String)
        Using objEventlog As New EventLog()
        Dim sSource As String
        Dim usLog As String

        sSource = "ResultsSoftware"
        'Note: A Source can only be linked to a single log, and should be unique across the computer. 
        If Not EventLog.SourceExists(sSource) Then    'Check if a source exists with a particular name on the local computer.  
            usLog = "Application"
        Else
            usLog = sSource
        End If

        objEventlog.Source = usLog    'Set the Source property.
        objEventlog.WriteEntry(ErrorMessage, _
EventLogEntryType.Error)    'Write the entries.
        End Using

    End Sub

    Private Shared ReadOnly LogFileLock As New Object()

    Public Shared Sub WriteText(ByVal ErrorMessage As String)
        Dim strLogFile As String
        ' Needs a current HTTP request, because the physical application path is read from the
        ' APPL_PHYSICAL_PATH server variable.
        strLogFile = Web.HttpContext.Current.Request.ServerVariables("APPL_PHYSICAL_PATH") & "temp/WebErrorLog.log"

        ' The lock serializes appends from concurrent requests in this process so that entries do
        ' not interleave.
        SyncLock LogFileLock
            Dim sw As StreamWriter = File.AppendText(strLogFile)
            sw.WriteLine(ErrorMessage)
            sw.Close()
        End SyncLock

    End Sub

    Public Shared Sub SendEmail(ByVal ErrorMessage As String)
        On Error Resume Next

    End Sub
End Class
