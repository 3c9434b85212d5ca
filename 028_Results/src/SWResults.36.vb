' Lets a user pick and open the external document or report tied to a record, sends a prepared
' e-mail through the e-mail form, and turns an event definition into scheduled activity records.
' DocumentFind and DocumentOpen resolve a stored location the same way. A colon or a double
' backslash marks an absolute path used as is; otherwise the name is joined to the configured
' attachments, documents or reports directory chosen by the location type. DocumentFind writes the
' chosen file back to the record, while DocumentOpen may first download a ShareFile reference and
' then picks the internal editor or the system handler. ExecuteAutoEvent reads the event's detail
' rows in print order and calls LoadActivityRecord once per row.
Partial Module SWResults


  ''' <summary>
  ''' Keyword "DOC" starts from Location and LocationType, and "RPT" starts from ReportName with
  ''' type forced to "R" and a .rpt filter. Any other keyword starts from a blank name under type
  ''' "D". Record fields change only after the dialog returns OK with a path containing a backslash,
  ''' and any exception ends in the message box instead of propagating.
  ''' </summary>
  Private Sub DocumentFind(ByRef r_objSW As TorviLin.clsSW, ByRef v_strKeyword As String)

    Dim v_intLenOfAttachDir As Short
    Dim v_strOriginalFileName As String
    Dim v_strCurrLocationType As String
    Try
      With MainForm.dlgMainOpen
        .Filter = "All Files (*.*)|*.*"
        .FilterIndex = 1
        .CheckFileExists = True
        .CheckPathExists = True

        If v_strKeyword = "DOC" Then
          v_strOriginalFileName = LTrim(Trim(r_objSW.Fields("Location").Value))
          v_strCurrLocationType = r_objSW.Fields("LocationType").Value
        ElseIf v_strKeyword = "RPT" Then
          v_strOriginalFileName = Trim(r_objSW.Fields("ReportName").Value)
          v_strCurrLocationType = "R"
          .Filter = "Results Reports (*.rpt)|*.rpt"
        Else
          v_strOriginalFileName = " "
          v_strCurrLocationType = "D"
        End If

        .Title = "Open File"

        ' Blank names and types W and S skip presetting a file and only choose a starting folder,
        ' so FileName keeps whatever the shared dialog already holds.
        If Len(Trim(v_strOriginalFileName)) > 0 _
            AndAlso v_strCurrLocationType <> "W" _
            AndAlso v_strCurrLocationType <> "S" Then
          ' Relative names are joined to their type's directory, e.g. type "D" with "sub/a.doc"
          ' gives AttachmentsDirectory & "sub\a.doc", and the starting folder comes from StripPath
          ' of that joined path. Relative names under any other type set no FileName.
          If InStr(1, v_strOriginalFileName, ":", CompareMethod.Text) > 0 _
              Or InStr(1, v_strOriginalFileName, "\\", CompareMethod.Text) > 0 Then
            .FileName = v_strOriginalFileName
          Else
            If v_strCurrLocationType = "D" Then
              .FileName = Sys.Configuration.AttachmentsDirectory & Replace(v_strOriginalFileName, "/", "\", 1, , CompareMethod.Binary)
              .InitialDirectory = Sys.Configuration.AttachmentsDirectory
              If Len(v_strOriginalFileName) Then
                .InitialDirectory = StripPath(Sys.Configuration.AttachmentsDirectory & Replace(v_strOriginalFileName, "/", "\", 1, , CompareMethod.Binary), "")
              End If
            ElseIf v_strCurrLocationType = "M" Then
              .FileName = Sys.Configuration.DocumentsDirectory & v_strOriginalFileName
              .InitialDirectory = Sys.Configuration.DocumentsDirectory
              If Len(v_strOriginalFileName) Then
                .InitialDirectory = StripPath(Sys.Configuration.DocumentsDirectory & v_strOriginalFileName, "")
              End If
            ElseIf v_strCurrLocationType = "R" Then
              .FileName = Sys.Configuration.ReportsDirectory & v_strOriginalFileName
              .InitialDirectory = Sys.Configuration.ReportsDirectory
              If Len(v_strOriginalFileName) Then
                .InitialDirectory = StripPath(Sys.Configuration.ReportsDirectory & v_strOriginalFileName, "")
              End If
            End If
          End If
          ' Dir returns an empty string when nothing matches, so a missing preset file makes the
          ' dialog open in the reports or attachments directory instead.
          If Len(Trim(Dir(.FileName))) <= 0 Then
            If v_strCurrLocationType = "R" Then
              .InitialDirectory = Sys.Configuration.ReportsDirectory
            Else
              .InitialDirectory = Sys.Configuration.AttachmentsDirectory
            End If
          End If
        Else
          If v_strCurrLocationType = "R" Then
            .InitialDirectory = Sys.Configuration.ReportsDirectory
          Else
            .InitialDirectory = Sys.Configuration.AttachmentsDirectory
          End If
        End If
        v_strOriginalFileName = .FileName
        ' RestoreDirectory puts the process's current directory back after the dialog closes.
        .RestoreDirectory = True
        If .ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub
        ' Only a path containing a backslash is written back;
        ' an empty or bare name ends here.
        If InStr(1, .FileName, "\", CompareMethod.Text) = 0 Then Exit Sub
        ' The configured directory's trimmed length becomes the prefix length for turning the
        ' chosen path back into a relative name; other types use 0.
        If v_strCurrLocationType = "D" Then
          v_intLenOfAttachDir = Len(Trim(Sys.Configuration.AttachmentsDirectory))
        ElseIf v_strCurrLocationType = "M" Then
          v_intLenOfAttachDir = Len(Trim(Sys.Configuration.DocumentsDirectory))
        ElseIf v_strCurrLocationType = "R" Then
          v_intLenOfAttachDir = Len(Trim(Sys.Configuration.ReportsDirectory))
        Else
          v_intLenOfAttachDir = 0
        End If

        If v_strCurrLocationType = "D" Then
          ' Case-insensitive prefix test: with directory "C:\ATT\" (length 7), picking
          ' "c:\att\x\a.doc" stores "x\a.doc". A file outside the directory switches LocationType
          ' to "C" and stores the full path.
          If UCase(Sys.Configuration.AttachmentsDirectory) = Left(UCase(.FileName), v_intLenOfAttachDir) Then
            r_objSW.Fields("Location").Value = Mid(.FileName, v_intLenOfAttachDir + 1)
          Else
            r_objSW.Fields("LocationType").Value = "C"
            r_objSW.Fields("LocationType").Changed = True
            r_objSW.Fields("Location").Value = .FileName
          End If
          r_objSW.Fields("Location").Changed = True
        ElseIf v_strCurrLocationType = "M" Then
          If UCase(Sys.Configuration.DocumentsDirectory) = Left(UCase(.FileName), v_intLenOfAttachDir) Then
            r_objSW.Fields("Location").Value = Mid(.FileName, v_intLenOfAttachDir + 1)
          Else
            r_objSW.Fields("LocationType").Value = "C"
            r_objSW.Fields("LocationType").Changed = True
            r_objSW.Fields("Location").Value = .FileName
          End If
          r_objSW.Fields("Location").Changed = True
        ElseIf v_strCurrLocationType = "R" Then
          ' Reports keep their type; only ReportName changes, relative inside the reports
          ' directory and absolute outside it.
          If UCase(Sys.Configuration.ReportsDirectory) = Left(UCase(.FileName), v_intLenOfAttachDir) Then
            r_objSW.Fields("ReportName").Value = Mid(.FileName, v_intLenOfAttachDir + 1)
          Else
            r_objSW.Fields("ReportName").Value = .FileName
          End If
          r_objSW.Fields("ReportName").Changed = True
        Else
          r_objSW.Fields("Location").Value = .FileName
          r_objSW.Fields("Location").Changed = True
        End If

      End With
    Catch
      MsgBox("Cannot Browse to the provided file location. Edit the file Name and try again.", MsgBoxStyle.Exclamation, "Cannot Browse File")
    End Try
  End Sub

  ''' <summary>
  ''' Line feeds, carriage returns and tabs are removed first, so a location stored with them still
  ''' resolves. A blank location only shows the no-document message.
  ''' </summary>
  Private Sub DocumentOpen(ByVal v_strLocation As String, ByVal v_strLocationType As String)

    Dim v_blnUseWordProcessor As Boolean
    Dim v_strFilePlusPath As String = ""

    If Len(Trim(v_strLocation)) > 0 Then
      v_strLocation = Replace(v_strLocation, ControlChars.Lf, "")
      v_strLocation = Replace(v_strLocation, ControlChars.Cr, "")
      v_strLocation = Replace(v_strLocation, ControlChars.Tab, "")
    End If

    If Len(Trim(v_strLocation)) > 0 Then
      ' The download fills v_strFilePlusPath with the local file, which then replaces the
      ' location. On failure the wait form closes and nothing is opened.
      If Left(v_strLocation, 14) = "ShareFile:ID=<" Then
        Dim status As Boolean
        Dim v_frmWait As New QBIWaitForm
        v_frmWait.Text = "Results ShareFile Integration: "
        v_frmWait.lblTitle.Text = "Please wait while your file downloads..."
        v_frmWait.lblWait.Text = "*"
        v_frmWait.Show() : MyDoEvents()
        status = ConstContact.ShareFile_DownloadAFile(v_strLocation, v_strFilePlusPath)
        If status Then
          MyDoEvents()
          v_strLocation = v_strFilePlusPath
          ' When fnDMATesting is true, the downloaded path is also put on the clipboard.
          If fnDMATesting() Then
            Clipboard.SetText(v_strFilePlusPath)
          End If
          v_frmWait.lblTitle.Text = "Opening downloaded file..."
          ' The single pass spins, pumping messages, until the clock's second changes, which keeps
          ' the cue label visible for up to about a second.
          For n As Integer = 1 To 1
            Dim i As Int16 = CType(Now.Second(), Int16)
            Do While i = Now.Second
              MyDoEvents()
            Loop
            ' Rest a little - allows user to read label cue message
          Next
          v_frmWait.Close()
        Else
          v_frmWait.Close()
          Return
        End If
      End If

      ' Types W, S, F and G skip path resolution and hand the raw location straight to
      ' OpenAnyFile.
      If Len(Trim(v_strLocation)) > 0 And v_strLocationType <> "W" _
          And v_strLocationType <> "S" And v_strLocationType <> "F" And v_strLocationType <> "G" Then
        If InStr(1, v_strLocation, ":", CompareMethod.Text) > 0 _
            Or InStr(1, v_strLocation, "\\", CompareMethod.Text) > 0 Then
          v_strFilePlusPath = Trim(v_strLocation)
        ElseIf v_strLocationType = "D" Then
          v_strFilePlusPath = Sys.Configuration.AttachmentsDirectory & Replace(LTrim(Trim(v_strLocation)), "/", "\", 1, , CompareMethod.Binary)
        ElseIf v_strLocationType = "M" Then
          v_strFilePlusPath = Sys.Configuration.DocumentsDirectory & Trim(v_strLocation)
        End If
        If Len(Trim(Dir(v_strFilePlusPath))) > 0 Then
          v_blnUseWordProcessor = False

          ' Only the last three characters are tested, so ".html" matches "TML" and ".docx" yields
          ' "OCX", which falls through to OpenAnyFile. TXM, R_D and R_T always use the internal
          ' editor. The listed text extensions use it only when the options pack is licensed and
          ' UseInternalWordProcessor is "Y".
          Select Case UCase(Right(v_strFilePlusPath, 3))
            Case "TXM", "R_D", "R_T"
              v_blnUseWordProcessor = True
            Case "DOC", "RTF", "HTM", "TML", "TXT", "BAT", "LOG"
              If Sys.LIC_OptionsPack Then
                v_blnUseWordProcessor = (Sys.Configuration.UseInternalWordProcessor = "Y")
              Else
                v_blnUseWordProcessor = False
              End If
          End Select

          If v_blnUseWordProcessor = False Then
            OpenAnyFile(v_strFilePlusPath)
          Else
            ' The editor runs modally and is disposed when the Using block ends.
            Using v_frmWordProc As New EditorForm
              v_frmWordProc.filename = v_strFilePlusPath
              v_frmWordProc.ShowDialog()
            End Using
          End If
        Else
          MsgBox("The file " & v_strFilePlusPath & " does not exist!", MsgBoxStyle.Critical, "File Does Not Exist")
        End If
      Else
        OpenAnyFile(v_strLocation)
      End If
    Else
      'Let the user know there's no Doc associated with record
      MsgBox("There is no External Document associated with this record.  Select another, or Edit this record to specify a document!", MsgBoxStyle.Exclamation, "No Associated Document Specified")
    End If

  End Sub

  'new generic email routine added.  more results email routines point here.
  Private Sub EMailStringTo(ByVal v_strTextToSend As String, ByVal v_strSubject As String, ByVal v_strEMailAddr As String, ByVal v_strOverridePlainOrHTML As String)
    'v_strOverridePlainOrHTML = "", "Y" or "H" meaning Use First Recipient Record's Prefernce, Plain Text or HTML
    'Unlike the info.com, this is an "Addressee" screen... not a macro...
    ' - so, no need to make a fake macro to pass code ins.
    Using v_frmEmailOut As New EmailOutForm
      ' These settings must be in place before the load handler is called at the end, because that
      ' call is what acts on them. The form is never shown here, and Using disposes it afterwards.
      With v_frmEmailOut
        .OverridePlainOrHTML = v_strOverridePlainOrHTML
        .AutoSendNoUserInput = True
        .CreateActivity = ""
        .SaveMessage = "N"

        .DefaultSubject = v_strSubject
        .DefaultTo = v_strEMailAddr
        .DefaultBody = v_strTextToSend
        .EmailOutForm_Load(Nothing, Nothing) 'this is the velcro to the email out form screen.  call sub and do it
      End With
    End Using
  End Sub

  ''' <summary>
  ''' Each detail row of the event, in PrintSequence order, becomes one activity due today plus
  ''' DaysFromTrigger days, e.g. 3 gives a date three days from today. If the query fails or returns
  ''' no rows, nothing is created and no message appears.
  ''' </summary>
  Public Sub ExecuteAutoEvent(ByVal v_lngEventID As Integer, ByVal v_lngContactID As Integer, ByVal v_blnQuickAdd As Boolean, ByVal v_strNotes As String, Optional ByVal v_lngDocumentID As Integer = 0, Optional ByVal v_lngActivityID As Integer = 0, Optional ByVal v_strCategoryCode As String = "", Optional ByVal v_strPrivate As String = "", Optional v_blnCrossReference As Boolean = False)
    'NOTE: Unreferenced var's are for future possible use
    Dim v_strSQL As String
    Dim v_objEventsDetail As CommonDBLayer.Arrayset = Nothing

    'set events detail to include JOB, PROP, & CASE types as well
    v_strSQL = "SELECT RED.EventsDetailID, RE.EventName, RED.EventsDetailType, RED.ActivityType, " & _
               "RED.DaysFromTrigger, RED.DefaultPriority, RED.DefaultDescription, " & _
               "RED.DefaultAssignedTo, RED.DefaultNotes " & _
               "FROM Results_EventsDetail RED " & _
               "INNER JOIN Results_Events RE ON RE.EventID = RED.EventID " & _
               "WHERE RED.EventID = " & CStr(v_lngEventID) & " " & _
               "ORDER BY RED.PrintSequence"

    If CommonDB.OpenArraySet(v_strSQL, v_objEventsDetail) Then
      If Not v_objEventsDetail.IsEmptySet Then
        v_objEventsDetail.MoveFirst()
        Do While Not v_objEventsDetail.EOF
          ' Blank description, assignee and priority are passed as empty strings, and null notes
          ' become "". The description fills two argument positions, and the row's EventsDetailID
          ' travels with the "AUTOEVENT" tag and the event, document and activity IDs.
          LoadActivityRecord(v_objEventsDetail.Fields("ActivityType").Value _
            , 0 _
            , IIf(Len(Trim(v_objEventsDetail.Fields("DefaultDescription").Value)) > 0, v_objEventsDetail.Fields("DefaultDescription").Value, "") _
            , IIf(Len(Trim(v_objEventsDetail.Fields("DefaultAssignedTo").Value)) > 0, v_objEventsDetail.Fields("DefaultAssignedTo").Value, "") _
            , DateAdd(DateInterval.Day, v_objEventsDetail.Fields("DaysFromTrigger").Value, Today) _
            , v_lngContactID _
            , "" _
            , IIf(IsDBNull(v_objEventsDetail.Fields("DefaultNotes").Value), "", v_objEventsDetail.Fields("DefaultNotes").Value) _
            , 0 _
            , 0 _
            , "" _
            , v_strCategoryCode _
            , "" _
            , v_lngDocumentID _
            , "AUTOEVENT" _
            , v_lngEventID _
            , v_lngActivityID _
            , 0 _
            , IIf(Len(Trim(v_objEventsDetail.Fields("DefaultDescription").Value)) > 0, v_objEventsDetail.Fields("DefaultDescription").Value, "") _
            , v_strPrivate _
            , "" _
            , 0 _
            , IIf(Len(Trim(v_objEventsDetail.Fields("DefaultPriority").Value)) > 0, v_objEventsDetail.Fields("DefaultPriority").Value, "") _
            , "" _
            , "" _
            , "" _
            , -9999 _
            , "" _
            , "" _
            , v_objEventsDetail.Fields("EventsDetailID").Value _
            , "" _
            , "")
          v_objEventsDetail.MoveNext()
        Loop
        ' The loop leaves the set at EOF, so it rewinds to read EventName. Every row carries the
        ' same name through the join on EventID.
        v_objEventsDetail.MoveFirst()
        If Not v_blnQuickAdd Then MsgBox("The '" & v_objEventsDetail.Fields("EventName").Value & "' Process has been triggered!", MsgBoxStyle.Exclamation, "Process Triggered")
      End If
    End If
  End Sub

End Module
