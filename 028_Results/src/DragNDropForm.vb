' Lets the user drop one file, Outlook message or Outlook attachment onto txtFile, then copies it
' into an "_AutoSave" folder under the configured attachments directory. The drop handler records
' the source in _fileType plus either _strLocalFilePath, _objMailItem or _msAttachment, with the
' display name in _strOriginalFileName. CopyFileToAutoSave reads those fields, so a drop must come
' before btnSelect. While the form is open, its owner and the main form stay hidden; closing
' releases the held message and stream and shows both again.
Imports System.Text
Imports System.IO
Imports System.Text.RegularExpressions

Public Class DragNDropForm

    Private Enum enumFileType
        localFile = 0
        OutlookMessage = 1
        OutlookAttachment = 2
    End Enum

    ''' <summary>
    ''' Relative path of the saved copy, such as "_AutoSave\name_suffix.ext". It is set only after a
    ''' copy succeeds and stays empty on cancel or failure.
    ''' </summary>
    Public strSelectedFile As String = String.Empty
    Private _strOriginalFileName As String = String.Empty
    Private _fileType As enumFileType
    Private _strLocalFilePath As String = String.Empty
    Private _objMailItem As Object
    Private _msAttachment As MemoryStream

    Private Sub DragNDropForm_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Cleanup errors are swallowed so the hidden windows are always shown again below.
        Try
            _objMailItem = Nothing
            If Not _msAttachment Is Nothing Then _msAttachment.Dispose()
        Catch
        End Try
        Program.MainForm.Show()
        Program.MainForm.Refresh()
        Me.Owner.Show()
        Me.Owner.Refresh()
    End Sub

    Private Sub DragNDropForm_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        Me.Owner.Hide()
        Program.MainForm.Hide()
    End Sub

    Private Sub txtFile_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtFile.DragDrop

        Try
            'Check if its a Local File Drop
            If e.Data.GetDataPresent(DataFormats.FileDrop) Then
                _fileType = enumFileType.localFile

                ' With more than one file only the first is used, after the user is told.
                Dim files() As String = e.Data.GetData(DataFormats.FileDrop)

                If files.Count > 1 Then
                    MessageBox.Show(Me, "You can only drag and drop one item into this screen. The first item you selected will be used.", "Multiple Files Detected", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If

                If files.Count > 0 Then
                    Dim fi As New System.IO.FileInfo(files(0))
                    Dim myFileSize As Long = fi.Length

                    If System.IO.File.Exists(files(0)) Then
                        ' The limit is 50 * 1024 * 1024 = 52,428,800 bytes. A 78,643,200-byte file
                        ' is shown as 75 MB. If the user declines, the name and path fields keep
                        ' their earlier values.
                        If myFileSize > 50 * 1024 * 1024 Then
                            If MessageBox.Show("File size is " & CStr(myFileSize / (1024 * 1024)) & " MB.  Do you wish to proceed?", "File Size Warning", MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, MessageBoxOptions.ServiceNotification) = Windows.Forms.DialogResult.Yes Then
                                _strOriginalFileName = Path.GetFileName(files(0))
                                _strLocalFilePath = files(0)
                            End If
                        Else
                            _strOriginalFileName = Path.GetFileName(files(0))
                            _strLocalFilePath = files(0)
                        End If

                    End If
                End If

                'Check if its just a regular outlook drop
            ElseIf e.Data.GetDataPresent("FileGroupDescriptor") Then
                Dim info As System.IO.Stream = e.Data.GetData("FileGroupDescriptor")

                ' Declaring bytes(512) gives 513 elements, of which only the first 512 are filled
                ' from the stream.
                Dim bytes(512) As Byte
                info.Read(bytes, 0, 512)

                'Get the name of the file.
                Dim sbFileName As New StringBuilder("")
                ' Builds the name one byte per character, starting at offset 76 and stopping at
                ' the first zero byte.
                Dim iChar As Integer = 76
                While Not bytes(iChar) = 0
                    sbFileName.Append(Convert.ToChar(bytes(iChar)))
                    iChar += 1
                End While
                info.Close()
                _strOriginalFileName = sbFileName.ToString

                'Still Check if its an outlook drop, check for file extension
                If InStr(_strOriginalFileName, ".msg") > 0 Then
                    _fileType = enumFileType.OutlookMessage
                    ' Attaches to the running Outlook instance through late binding. The item then
                    ' comes from the current explorer selection, not from the drag data.
                    Dim objOutlookApplication As Object = GetObject(, "Outlook.Application")
                    If objOutlookApplication.ActiveExplorer.Selection.Count > 1 Then
                        MessageBox.Show(Me, "You can only drag and drop one item into this screen. The first item you selected will be used.", "Multiple Files Detected", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                    ' Outlook collections are 1-based, so this is the first selected item.
                    _objMailItem = objOutlookApplication.ActiveExplorer.Selection(1)
                    objOutlookApplication = Nothing
                Else
                    _fileType = enumFileType.OutlookAttachment
                    ' With autoConvert True the "FileContents" data is cast to a MemoryStream that
                    ' is kept until the copy.
                    _msAttachment = e.Data.GetData("FileContents", True)
                End If

                'No file format allowed - throw an error
            Else
                Throw New Exception("Unrecognized type.")
            End If

            txtFile.Text = _strOriginalFileName

        Catch ex As Exception
            MessageBox.Show(Me, "Drag and Drop Failed.  " & ex.Message, "Drag and Drop Failed", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub txtFile_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtFile.DragEnter
        ' Accepts every drop effect so that both files and Outlook items can be dropped.
        e.Effect = DragDropEffects.All ' copy file
    End Sub

    Private Sub btnSelect_Click(sender As Object, e As System.EventArgs) Handles btnSelect.Click
        ' Close runs even if the copy failed, so strSelectedFile must be checked by the caller.
        CopyFileToAutoSave()
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub CopyFileToAutoSave()
        Try
            ' The timestamp suffix makes repeated saves of the same name distinct, down to the
            ' second.
            Dim strSuffix As String = "_" & Date.Now.ToString("yyyyMMdd_HHmmss")
            If Directory.Exists(Path.Combine(Program.Sys.Configuration.AttachmentsDirectory, "_AutoSave")) = False Then
                Directory.CreateDirectory(Path.Combine(Program.Sys.Configuration.AttachmentsDirectory, "_AutoSave"))
            End If
            Dim strDestinationFileName As String = Path.GetFileNameWithoutExtension(_strOriginalFileName) & strSuffix & Path.GetExtension(_strOriginalFileName)
            ' Every character other than word characters, ".", "@" and "-" becomes a space. For
            ' example, "a&b_suffix.msg" becomes "a b_suffix.msg".
            strDestinationFileName = Regex.Replace(strDestinationFileName, "[^\w\.@-]", " ")
            Dim strRelativePath As String = Path.Combine("_AutoSave", strDestinationFileName)
            Dim strDestinationFilePath As String = Path.Combine(Program.Sys.Configuration.AttachmentsDirectory, strRelativePath)
            Select Case _fileType
                Case enumFileType.localFile
                    File.Copy(_strLocalFilePath, strDestinationFilePath)
                Case enumFileType.OutlookMessage
                    ' Outlook writes the message file itself, and the result is then marked
                    ' read-only.
                    _objMailItem.SaveAs(strDestinationFilePath)
                    Dim fi = New FileInfo(strDestinationFilePath)
                    fi.IsReadOnly = True
                Case enumFileType.OutlookAttachment

                    ' The buffer is sized from the stream length, and the stream is rewound before
                    ' reading so the whole content is copied.
                    Dim data As Byte() = New Byte(CInt(_msAttachment.Length) - 1) {}
                    _msAttachment.Position = 0
                    _msAttachment.Read(data, 0, _msAttachment.Length)
                    _msAttachment.Close()
                    Using copy As FileStream = New FileStream(strDestinationFilePath, FileMode.OpenOrCreate, FileAccess.Write)
                        copy.Write(data, 0, data.Length)
                    End Using
            End Select
            strSelectedFile = strRelativePath
        Catch ex As Exception
            MessageBox.Show(Me, "Drag and Drop Failed.  " & ex.Message, "Drag and Drop Failed", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub


End Class
