' Records error reports. WriteEvent wraps the path, message, stack trace and exception text in tag
' lines and prefixes the date. It appends that block to a log file through WriteText, then
' prefixes the server name and emails it through SendEmail. WriteEvent and WriteText read the
' current HttpContext, so they need a live web request. WriteToLog writes to the Windows event log
' instead.
Imports Microsoft.VisualBasic
Imports System.Web
Imports System.IO
Imports System.Net.Mail

Public Class ErrorLog

     Public Shared Sub WriteEvent(ByVal Path As String, ByVal Message As String, ByVal StackTrace As String, ByVal Except As String)
          Dim msg As String = ""
          msg &= "<Error>" & vbCrLf
          msg &= "<Path>" & Path & "</Path>" & vbCrLf
          msg &= "<Message>" & Message & "</Message>" & vbCrLf
          msg &= "<StackTrace>" & StackTrace & "</StackTrace>" & vbCrLf
          msg &= "<Exception>" & Except & "</Exception>" & vbCrLf
          msg &= "</Error>"

          ' The file copy gets the date but not the origin; the server name is added only to the
          ' emailed copy below.
          msg = "<Date>" & Now.ToShortDateString & " " & Now.ToShortTimeString & "</Date>" & vbCrLf & msg & vbCrLf & vbCrLf

          WriteText(msg)

          msg = "<Origin>" & HttpContext.Current.Request("SERVER_NAME") & "</Origin>" & vbCrLf & msg
          SendEmail(msg)
     End Sub

     Public Shared Sub WriteToLog(ByVal ErrorMessage As String)
          Using objEventLog As New System.Diagnostics.EventLog
          Dim Application As String = "VelviLia"

          '-- Make sure the source is properly defined... 
          If Not System.Diagnostics.EventLog.SourceExists(Application) Then
               ' Falls back to the built-in Application source when the custom source is not
               ' registered on this machine.
               Application = "Application"
          End If

          objEventLog.Source = Application
          objEventLog.WriteEntry(ErrorMessage, System.Diagnostics.EventLogEntryType.Error)
          End Using
     End Sub

     Private Shared ReadOnly LogFileLock As New Object()

     Public Shared Sub WriteText(ByVal ErrorMessage As String)
          ' The log file lives in a temp folder under the application's physical root, taken from
          ' the request's server variables.
          Dim fileName As String = HttpContext.Current.Request.ServerVariables("APPL_PHYSICAL_PATH") & "temp/WebErrorLog.log"
          Dim myStream As StreamWriter
          ' The lock makes appends from concurrent requests in this process run one at a time, so
          ' entries do not interleave.
          SyncLock LogFileLock
               myStream = File.AppendText(fileName)
               myStream.WriteLine(ErrorMessage)
               myStream.Close()
          End SyncLock
     End Sub

     Public Shared Sub SendEmail(ByVal ErrorMessage As String)
          ' Any failure while building or sending the mail is skipped, so reporting an error
          ' cannot raise a second one from mail delivery.
          On Error Resume Next
          Dim msg As New MailMessage("webapp@mail.example", "support@mail.example")
          msg.Subject = "ValroRix Error Message"
          msg.Body = ErrorMessage

          Dim SmtpClient As New SmtpClient("localhost")
          SmtpClient.Send(msg)
          SmtpClient.Dispose()
          msg.Dispose()
          msg = Nothing

     End Sub

End Class
