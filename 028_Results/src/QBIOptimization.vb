Option Strict On
Option Explicit On

Imports System.Text
Imports System.IO
Imports System.Collections.Generic
Imports System.Collections.Concurrent


''' <summary>
''' This class handles the caching of both INI Parameters and XML files from the file system. It allows the QBI operations to read data from memory instead of from disk. This drastically improves import speed due to the overhead of multiple file opens and fileIO.
''' </summary>
''' <remarks></remarks>
Public Class QBIOptimization

	''' <summary>
	''' Set to True only by Disable in this class; nothing here clears it again.
	''' </summary>
	Public Shared DisableQBIOptimization As Boolean = False


#Region "INI Parameter Caching"

	' Triggers the creation / initialization of the singleton.
	' NOTE: If a call is made to the QBIOptimization class, the Init() method must be called before all other methods or strange results will be obtained.
	Public Shared Sub Init()
		_iniPath = IO.Path.Combine(Program.Sys.Configuration.DataDirectory, "ResultsQBI.Ini")
		' Created already signaled so the BuildCache(False) call below passes its zero-timeout
		' WaitForCache. An unsignaled handle would make that call throw and disable everything.
		_cacheBuiltHandle = New Threading.EventWaitHandle(True, Threading.EventResetMode.ManualReset)

		' Any exception from these steps disables the optimization instead of reaching the caller.
		Try
			StartCacheDumpThread()
			BuildCache(False)

			' StartLoggingThread creates _logHandles, which the recycler locks on, so it runs
			' first.
			StartLoggingThread()
			StartRecyclerThread()

			BuildXMLCache()
		Catch ex As Exception
			Disable()
		End Try
	End Sub

	''' <summary>
	''' Each abort has its own Try so that a thread field still Nothing, because Init failed before
	''' starting it, does not skip the remaining aborts.
	''' </summary>
	Public Shared Sub Disable()
		DisableQBIOptimization = True

		Try
			If _cacheBuildThread IsNot Threading.Thread.CurrentThread Then _cacheBuildThread.Abort()
		Catch ex As Exception

		End Try
		Try
			If _cacheDumpThread IsNot Threading.Thread.CurrentThread Then _cacheDumpThread.Abort()
		Catch ex As Exception

		End Try
		Try
			If _logThread IsNot Threading.Thread.CurrentThread Then _logThread.Abort()
		Catch ex As Exception

		End Try
		Try
			If _recycleThread IsNot Threading.Thread.CurrentThread Then _recycleThread.Abort()
		Catch ex As Exception

		End Try
		Try
			If _xmlCacheThread IsNot Threading.Thread.CurrentThread Then _xmlCacheThread.Abort()
		Catch ex As Exception

		End Try
	End Sub

	Private Shared _cacheBuildThread As Threading.Thread
	Private Shared _cacheBuiltHandle As Threading.EventWaitHandle

	Private Shared _cacheDumpThread As Threading.Thread
	Private Shared _cacheDumpReady As Threading.EventWaitHandle

	Private Shared _iniCache As Dictionary(Of String, Dictionary(Of String, String))
	Private Shared _iniPath As String

	''' <summary>
	''' Does not wait for the build, so it can see a dictionary still being filled. Throws
	''' KeyNotFoundException when the file has no [QBI] section.
	''' </summary>
	Public Shared Function GetINICache() As Dictionary(Of String, String)
		Return _iniCache("qbi")
	End Function

	' Starts building the INI cache on a background thread.
	Public Shared Sub BuildCache(Optional ByVal onlyBuildIfNotCurrentlyBuilding As Boolean = False)
		' True waits with no limit for a running build to finish. False checks without waiting and
		' throws if a build is still in progress.
		WaitForCache(If(onlyBuildIfNotCurrentlyBuilding, -1, 0))

		' Reset before starting so WaitForCache callers block until the new read completes.
		_cacheBuiltHandle.Reset()
		_cacheBuildThread = New Threading.Thread(AddressOf BuildCacheThread)
		_cacheBuildThread.IsBackground = True
		_cacheBuildThread.Start()
	End Sub

	Private Shared Sub BuildCacheThread()
		Try
			BuildINICache()
			' Set after a complete read. On failure the optimization is disabled and the handle
			' is set so waiting callers are not left blocked.
			_cacheBuiltHandle.Set()
		Catch ex As Exception
			Disable()
			_cacheBuiltHandle.Set()
		End Try
	End Sub

	' Reads the INI file from disk into the cache.
	Private Shared Sub BuildINICache()
		_iniCache = New Dictionary(Of String, Dictionary(Of String, String))
		Dim currentSection As Dictionary(Of String, String) = Nothing

		' With create = True, a file that cannot be read is replaced by a stub holding only
		' "[QBI]".
		Dim iniText As String = LoadFileTextWithRetry(_iniPath, 15, 10000, True)
		' CRLF text is split on CR, which leaves a leading LF on each piece for the next line to
		' strip. Text without CRLF is split on LF.
		Dim lines As String() = If(iniText.Contains(vbCrLf), iniText.Split(ControlChars.Cr), iniText.Split(ControlChars.Lf))

		For Each line As String In lines
			line = line.Replace(vbCr, "").Replace(vbCrLf, "").Replace(vbLf, "").Trim

			If Not String.IsNullOrWhiteSpace(line) Then
				If line.StartsWith("[") And line.EndsWith("]") Then
					' Section names match case-insensitively, and a repeated section merges into
					' the first.
					Dim sectionName As String = line.TrimStart("["c).TrimEnd("]"c).ToLower

					If _iniCache.ContainsKey(sectionName) Then
						currentSection = _iniCache(sectionName)
					Else
						currentSection = New Dictionary(Of String, String)
						_iniCache.Add(sectionName, currentSection)
					End If
				Else
					' Split at the first "=" only, so values may contain "=". A line without "=",
					' a key before any section header, or a key repeated within a section throws
					' here, which stops the build and disables the optimization.
					Dim parts As String() = line.Split(New Char() {"="c}, 2)
					Dim paramName As String = parts(0).ToLower
					Dim paramValue As String = parts(1)
					currentSection.Add(paramName, paramValue)
				End If
			End If
		Next
	End Sub

	Private Shared Sub WaitForCache(Optional ByVal timeout As Integer = -1)
		_cacheBuiltHandle.WaitOne(timeout)

		' Reachable only with a finite timeout; with -1, WaitOne returns only once the handle is
		' set.
		If Not CacheIsReady() Then
			Throw New Exception("The QBI optimization cache took too long to build and timed out. Please contact Results Support.")
		End If
	End Sub

	Private Shared Function CacheIsReady() As Boolean
		Return _cacheBuiltHandle.WaitOne(0)
	End Function

	Public Shared Function GetINIParameter(ByVal section As String, ByVal parameter As String, ByVal defaultValue As String) As String
		WaitForCache()
		' A failed build leaves only part of the file in the cache, so it is read from the file instead.
		If DisableQBIOptimization Then Return QBIIni.Deprecated_GetIniParamFromFile(section, parameter, defaultValue)

		' "[QBI]", " qbi " and "QBI" all name the same section.
		section = section.Trim.TrimStart("["c).TrimEnd("]"c).Trim

		' Assume we're reading a parameter that doesn't exist.
		Dim notExists As Boolean = False
		Dim iniValue As String = ""

		Dim vals As Dictionary(Of String, String) = Nothing
		If Not _iniCache.TryGetValue(section.ToLower, vals) Then
			iniValue = defaultValue
			notExists = True
		Else
			Dim val As String = Nothing
			If Not vals.TryGetValue(parameter.ToLower, val) Then
				iniValue = defaultValue
				notExists = True
			Else
				' A whitespace-only value counts as missing: the default is returned and
				' overwrites it in the file.
				If String.IsNullOrWhiteSpace(val) Then
					iniValue = defaultValue
					notExists = True
				Else
					Return val
				End If
			End If
		End If

		' If the parameter didn't exist, write the parameter to the INI with the default value.
		If notExists Then
			WriteINIParameter(section, parameter, defaultValue)
		End If

		Return iniValue
	End Function

	''' <summary>
	''' The cache changes at once, but the file is rewritten later on the dump thread.
	''' </summary>
	Public Shared Sub WriteINIParameter(ByVal section As String, ByVal parameter As String, ByVal paramValue As String)
		WriteToINICache(section, parameter, paramValue)
		PerformCacheDump()
	End Sub


	' Adds the INI parameter data to the INI Cache.
	Private Shared Sub WriteToINICache(ByVal section As String, ByVal parameter As String, ByVal paramValue As String)
		' Shares this lock with DumpINICache so a dump never enumerates a section while it is
		' being changed.
		SyncLock _iniCache
			Dim vals As Dictionary(Of String, String) = Nothing
			section = section.Trim.TrimStart("["c).TrimEnd("]"c).Trim
			If _iniCache.TryGetValue(section.ToLower, vals) Then
				Dim val As String = Nothing
				If vals.TryGetValue(parameter.ToLower, val) Then
					vals(parameter.ToLower) = paramValue
				Else
					vals.Add(parameter.ToLower, paramValue)
				End If
			Else
				vals = New Dictionary(Of String, String)
				vals.Add(parameter.ToLower, paramValue)
				_iniCache.Add(section.ToLower, vals)
			End If
		End SyncLock
	End Sub

	Private Shared Sub StartCacheDumpThread()
		_cacheDumpReady = New Threading.EventWaitHandle(False, Threading.EventResetMode.AutoReset)
		_cacheDumpThread = New Threading.Thread(AddressOf CacheDumpLoop)
		_cacheDumpThread.IsBackground = True
		_cacheDumpThread.Start()
	End Sub

	' Waits for the "dump cache to disk" event to trigger. When triggered, it will write the cache to the INI file.
	Private Shared Sub CacheDumpLoop()
		Try
			While True
				_cacheDumpReady.WaitOne()
				DumpINICache()
			End While
		Catch ex As Exception
			Disable()
		End Try
	End Sub

	' Dumps the INI in cache to disk.
	Private Shared Sub DumpINICache()
		' Rewrites the whole file from the cache. Section and key names come out upper-case,
		' values keep their case, and anything not in the cache is lost.
		SyncLock _iniCache
			' Only an initial capacity of 5120 characters; the builder grows as needed.
			Dim newIniBuilder As New StringBuilder(CInt(5 * 1024))

			For Each section In _iniCache
				newIniBuilder.Append("[")
				newIniBuilder.Append(section.Key.ToUpper)
				newIniBuilder.Append("]")
				newIniBuilder.Append(vbNewLine)

				For Each parameter In section.Value
					newIniBuilder.Append(parameter.Key.ToUpper)
					newIniBuilder.Append("=")
					newIniBuilder.Append(parameter.Value)
					newIniBuilder.Append(vbNewLine)
				Next
			Next

			' Write the contents to file.
			File.WriteAllText(_iniPath, newIniBuilder.ToString)
			' Counts characters, not encoded bytes.
			BytesWritten += newIniBuilder.Length
		End SyncLock
	End Sub

	' Triggers an INI Cache dump.
	Private Shared Sub PerformCacheDump()
		' Repeated sets before the dump thread wakes collapse into one wake. Nothing is lost
		' because each dump writes the whole cache.
		_cacheDumpReady.Set()
	End Sub

	Private Shared Function LoadFileTextWithRetry(ByVal filename As String, Optional ByVal retryCount As Integer = 15, Optional timeout As Integer = 10 * 1000, Optional ByVal create As Boolean = False) As String
		Dim result As String
		Dim startTime As DateTime = DateTime.Now

		' Makes retryCount + 1 attempts, pausing between them so they spread across the timeout;
		' the defaults give 16 attempts within a 10000 ms limit.
		For i As Integer = 0 To retryCount
			Try
				result = File.ReadAllText(filename)
			Catch ex As Exception
				If create Then
					Try
						' Writes a stub file, then the next pass re-reads it.
						File.WriteAllText(filename, "[QBI]" & vbNewLine)
					Catch ex2 As Exception
						' A failed stub write skips the time check, so in that case only the
						' attempt count ends the loop.
						Threading.Thread.Sleep(timeout \ Math.Max(retryCount, 1))
						Continue For
					End Try
				End If

				' timeout is in milliseconds and is checked only after a failed read.
				If DateTime.Now - startTime > New TimeSpan(0, 0, 0, 0, timeout) Then
					Throw New Exception("The system was unable to load the file """ & filename & """. The attempt to load the file timed out. Please contact Results Support.")
				End If

				Threading.Thread.Sleep(timeout \ Math.Max(retryCount, 1))
				Continue For
			End Try
			' Leaves the loop on the first successful read.
			GoTo FileLoadSuccessful
		Next

		Throw New Exception("The system was unable to load the file """ & filename & """. The maximum number of attempts was exceeded. Please contact Results Support.")
FileLoadSuccessful:

		Return result
	End Function

#End Region

#Region "XML File Caching"

	Private Shared _xmlCache As Dictionary(Of String, String)
	Private Shared _xmlCacheThread As Threading.Thread
	Private Shared _xmlCacheReady As Threading.EventWaitHandle


	''' <summary>
	''' Keys are the lower-cased paths returned by Directory.GetFiles, so only a path in that same
	''' form hits the cache. Any other name is read from disk on every call.
	''' </summary>
	Public Shared Function ReadXMLFile(ByVal fileName As String) As String
		WaitForXMLCache()

		Dim result As String = Nothing

		If _xmlCache.TryGetValue(fileName.ToLower, result) Then
			' Counts characters, and only for cache hits.
			BytesRead += result.Length
			Return result
		Else
			Return File.ReadAllText(fileName)
		End If
	End Function

	Private Shared Sub BuildXMLCache()
		_xmlCache = New Dictionary(Of String, String)
		' ManualReset, so once set every later reader passes without waiting.
		_xmlCacheReady = New Threading.EventWaitHandle(False, Threading.EventResetMode.ManualReset)

		_xmlCacheThread = New Threading.Thread(AddressOf XMLCacheBuildRoutine)
		_xmlCacheThread.IsBackground = True
		_xmlCacheThread.Start()
	End Sub

	''' <summary>
	''' Caches only the top level of XML and of XML\QBOE; deeper folders fall back to disk reads. A
	''' missing QBOE folder throws and disables the optimization.
	''' </summary>
	Private Shared Sub XMLCacheBuildRoutine()
		Try
			Dim xmlDirectory As String = IO.Path.Combine(Program.Sys.Configuration.DataDirectory, "XML")

			' Load the top-level files.
			Dim filesToLoad As String() = Directory.GetFiles(xmlDirectory)
			For Each filePath In filesToLoad
				_xmlCache.Add(filePath.ToLower, File.ReadAllText(filePath))
			Next

			' Load the QBOE XML files.
			Dim qbiDirectory As String = IO.Path.Combine(xmlDirectory, "QBOE")

			filesToLoad = Directory.GetFiles(qbiDirectory)
			For Each filePath In filesToLoad
				_xmlCache.Add(filePath.ToLower, File.ReadAllText(filePath))
			Next

			' Readers block until this point, so the dictionary is never read while being filled.
			_xmlCacheReady.Set()
		Catch ex As Exception
			Disable()
			_xmlCacheReady.Set()
		End Try
	End Sub

	Private Shared Sub WaitForXMLCache()
		' No timeout; the handle is set once the build ends, whether or not every file loaded.
		_xmlCacheReady.WaitOne()
	End Sub

#End Region

#Region "QBI Logging"

	Private Shared _logQueue As ConcurrentQueue(Of Tuple(Of String, String))
	Private Shared _logThread As Threading.Thread
	Private Shared _logText As Threading.EventWaitHandle
	Private Shared _logHandles As Dictionary(Of String, LogWriter)

	''' <summary>
	''' text is ByRef, so a text ending in " on" also gets the date appended in the caller's
	''' variable.
	''' </summary>
	Public Shared Function LogText(ByRef text As String, Optional ByRef lognumber As Integer = 0) As String
		Dim strTextFileName As String = ""
		Dim strLogMsg As String = ""

		' Don't log any of the calendar sync / integration data.
		If (lognumber = 556 Or lognumber = 557) And Program.Sys.Configuration.WriteCalendarAlarmLog = "N" Then
			Return ""
		End If

		If lognumber = 1000 Then
			strTextFileName = System.IO.Path.Combine(Program.Sys.Configuration.DataDirectory, "MemoryUsageFor_" & Trim(Program.Security.ProperUserID) & ".txt")
			Return LogTextData(strTextFileName, text)
		End If

		strTextFileName = IO.Path.Combine(Program.Sys.Configuration.DataDirectory, "_QBI" & "\")

		' -9999 represents a close file. Here we are "joining" the export and import log files into the import file.
		If lognumber = -9999 Then
			' text supplies the last letter of each extension: its first character for the import
			' log and its second for the export log. For example, "ab" gives ".txa" and ".txb".
			' Text shorter than two characters throws.
			Dim importFile As String = IO.Path.Combine(strTextFileName, "ResultsQBI_Import_&_Export_Log.tx" & CStr(text(0)))
			Dim exportFile As String = IO.Path.Combine(strTextFileName, "ResultsQBI_Import_&_Export_Log.tx" & CStr(text(1)))

			' Copies the export log's lines onto the end of the import log.
			AppendLog(inputLog:=importFile, outputLog:=exportFile)

			Return exportFile
		End If

		If Right(text, 3) = " on" Then
			text = text & " " & CStr(WinAPIUtilities.DPS_Date(Now, "GENERAL"))
		End If

		' A negative number selects the same file as its positive value, and the block below
		' deletes that file first.
		strTextFileName = QBIGlobals.NameLogFile(Math.Abs(lognumber))

		' Only kill the log if it's a negative number. Other logs just keep adding to the file.
		If lognumber < 0 And lognumber <> -9999 Then
			Try
				If System.IO.File.Exists(strTextFileName) Then
					Kill(strTextFileName)
				End If
			Catch
			End Try
		End If

		' Queued only; the file is written later on the log thread.
		LogTextData(strTextFileName, text & " " & CStr(Date.Now))

		' Always write to the log file to make for easier checking, but only if it isn't a starting information message
		' because otherwise it becomes cumbersome when going through and looking for the sync errors.
		' Also do not create a general log file line for lognumbers = 556 or 557 because these are only being used for occurrence logging.
		If lognumber <> 9 And lognumber <> 3 And Left(text, 1000) <> "" And lognumber <> 556 And lognumber <> 557 And lognumber <> 1000 Then
			strTextFileName = QBIGlobals.NameLogFile(9)
			LogTextData(strTextFileName, text)
		End If

		' If doing all QBI Import or Export options, then write out to the summary log like the ETP button does.
		If QBIGlobals.g_blnDoingAll And lognumber = 0 Then
			strTextFileName = QBIGlobals.NameLogFile(3)
			LogTextData(strTextFileName, text)

			' Values below 10 go to log 31, all others to log 32.
			If QBIGlobals.g_intDoingWhat < 10 Then
				strTextFileName = QBIGlobals.NameLogFile(31)
			Else
				strTextFileName = QBIGlobals.NameLogFile(32)
			End If

			LogTextData(strTextFileName, text)
		End If

		' Write out to the entity's current log file.
		If Not QBIGlobals.g_blnDoingAll And lognumber = 0 Then
			strTextFileName = QBIGlobals.NameLogFile(400 + QBIGlobals.g_intDoingWhat)
			LogTextData(strTextFileName, text)
		End If

		' Returns the last file name the text was routed to.
		Return strTextFileName
	End Function

	Private Shared _recycleThread As Threading.Thread

	Private Shared Sub StartRecyclerThread()
		_recycleThread = New Threading.Thread(AddressOf RecycleLoop)
		_recycleThread.IsBackground = True
		_recycleThread.Start()
	End Sub

	Private Shared Sub RecycleLoop()
		Try
			While True
				' Every 5 s, writers idle for more than 15 s are closed; the next write to that
				' file opens a new writer.
				Threading.Thread.Sleep(5000)

				SyncLock _logHandles
					' Release inactive log handles.
					Dim filesToRelease As New List(Of KeyValuePair(Of String, LogWriter))

					For Each handleEntry In _logHandles
						If DateTime.Now - handleEntry.Value.GetLastWrite > New TimeSpan(0, 0, 15) Then
							filesToRelease.Add(handleEntry)
						End If
					Next

					For Each handleEntry In filesToRelease
						handleEntry.Value.Close()
						_logHandles.Remove(handleEntry.Key)
					Next
				End SyncLock
			End While
		Catch ex As Exception
			Disable()
		End Try
	End Sub

	Public Shared Sub ReleaseFile(ByVal logFile As String)
		Dim writer As LogWriter = Nothing
		SyncLock _logHandles
			If _logHandles.TryGetValue(logFile, writer) Then
				writer.Flush()
				writer.Close()
				_logHandles.Remove(logFile)
			End If
		End SyncLock
	End Sub

	Public Shared Function LogTextData(ByVal name As String, ByVal data As String) As String
		_logQueue.Enqueue(New Tuple(Of String, String)(name, data))
		' The AutoReset event can merge several sets into one wake, so LogLoop drains the whole
		' queue each time.
		_logText.Set()

		Return name
	End Function

	Private Shared Sub StartLoggingThread()
		_logText = New Threading.EventWaitHandle(False, Threading.EventResetMode.AutoReset)
		_logQueue = New ConcurrentQueue(Of Tuple(Of String, String))()
		_logThread = New Threading.Thread(AddressOf LogLoop)
		_logThread.IsBackground = True
		_logThread.Start()

		_logHandles = New Dictionary(Of String, LogWriter)
	End Sub

	Private Shared Sub LogLoop()
		Try
			While True
				_logText.WaitOne()

				Dim item As Tuple(Of String, String) = Nothing
				SyncLock _logHandles
					While _logQueue.TryDequeue(item)
						' Both arguments are strings, so under Option Strict this resolves to the
						' private LogText(String, String) that writes the file, not the routing
						' overload.
						LogText(item.Item1, item.Item2)
					End While
				End SyncLock
			End While
		Catch ex As Exception
			Disable()
		End Try
	End Sub

	Public Shared BytesRead As Integer = 0
	Public Shared BytesWritten As Integer = 0

	Private Shared Sub LogText(ByVal logfile As String, ByVal text As String)
		' Counted before the write, so failed writes are included.
		BytesWritten += text.Length
		Try
			SyncLock _logHandles
				Dim handle As LogWriter = Nothing
				If _logHandles.TryGetValue(logfile, handle) Then
					handle.WriteLineChecked(text)
				Else
					' Math.Pow(2, 16) - 1 = 65535.
					handle = New LogWriter(logfile, True, Encoding.UTF8, CInt(Math.Pow(2, 16) - 1))
					_logHandles.Add(logfile, handle)
					handle.WriteLineChecked(text)
				End If
			End SyncLock
		Catch ex As Exception
			' Ignore - if we fail to log, we don't care.
		End Try
	End Sub

	Private Shared Sub AppendLog(ByVal inputLog As String, ByVal outputLog As String)
		Try
			SyncLock _logHandles
				' Writes any lines still queued for the log thread so the export log is complete.
				Dim item As Tuple(Of String, String) = Nothing
				While _logQueue.TryDequeue(item)
					LogText(item.Item1, item.Item2)
				End While
				' Flushes and closes the export log's cached writer first so its buffered lines are on
				' disk before reading.
				ReleaseFile(outputLog)
				Using sr As New StreamReader(outputLog)
					While Not sr.EndOfStream
						LogText(inputLog, sr.ReadLine)
					End While
				End Using
			End SyncLock
		Catch ex As Exception

		End Try
	End Sub

#End Region
End Class
