' Builds an HTML help page for a Windows Forms form and opens it through the shell. ShowHelp takes
' intro text from the form's Tag, and its title from the caption or from a control named LBLTITLE.
' It then has GetCommandButtons and GetToolTip fill one shared two-column array with a table row
' for each control that has tooltip text, keyed by TabIndex. GetFormToolTip finds that text by
' reflecting over the form's ToolTip fields. The sorted rows go into a page named after the form
' in the HelpHTML folder beside the executable, which the shell then opens.
Imports Microsoft.VisualBasic.Compatibility.VB6

Module HelpFile

    ''' <summary>
    ''' Mirrors the Win32 version record: five 32-bit fields, then an inline 128-character buffer
    ''' that GetVersionExA fills.
    ''' </summary>
    Structure OSVERSIONINFO
        Dim dwOSVersionInfoSize As Integer
        Dim dwMajorVersion As Integer
        Dim dwMinorVersion As Integer
        Dim dwBuildNumber As Integer
        Dim dwPlatformId As Integer
        ''' <summary>
        ''' The fixed size keeps the buffer inline in the marshalled structure rather than as a
        ''' pointer.
        ''' </summary>
        <VBFixedString(128), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=128)> Dim szCSDVersion() As Char
    End Structure

    ''' <summary>
    ''' Values compared against dwPlatformId after GetVersionEx returns.
    ''' </summary>
    Public Const VER_PLATFORM_WIN32_NT As Short = 2
    Public Const VER_PLATFORM_WIN32_WINDOWS As Short = 1
    Public Const VER_PLATFORM_WIN32s As Short = 0

    ''' <summary>
    ''' The caller must set dwOSVersionInfoSize before calling, or the call cannot tell which record
    ''' layout it was given.
    ''' </summary>
    Declare Function GetVersionEx Lib "kernel32" Alias "GetVersionExA" (ByRef lpVersionInformation As OSVERSIONINFO) As Integer

    ''' <summary>
    ''' Writes the temp folder path into the caller's preallocated string and returns its length.
    ''' </summary>
    Declare Function GetTempPath Lib "kernel32" Alias "GetTempPathA" _
    (ByVal nBufferLength As Integer, ByVal lpBuffer As String) As Integer
    ''' <summary>
    ''' Show-window flag passed to ShellExecute so the opened page appears in a normal window.
    ''' </summary>
    Const SW_SHOWNORMAL As Short = 1

    Declare Sub keybd_event Lib "USER32" (ByVal bVk As Byte, ByVal bScan As Byte, ByVal dwFlags As Integer, ByVal dwExtraInfo As Integer)
    Declare Function MapVirtualKey Lib "USER32" Alias "MapVirtualKeyA" (ByVal wCode As Integer, ByVal wMapType As Integer) As Integer
    Public Const KEYEVENTF_EXTENDEDKEY As Integer = &H1
    Public Const KEYEVENTF_KEYUP As Integer = &H2
    Public Const VK_MENU As Integer = &H12
    Public Const VK_SNAPSHOT As Integer = &H2C

    ''' <summary>
    ''' Both row collectors must run before the sort, and the file must be closed before the shell
    ''' opens it.
    ''' </summary>
    Public Sub ShowHelp(ByRef r_frmCurrent As System.Windows.Forms.Form)
        Dim m_intFile As Short, m_intDummy As Integer
        Dim m_intControlCount As Short
        Dim m_arrSort As Object
        Dim m_strToolTip As String
        Dim m_strCapture As String

        Dim m_intStart As Short, m_intCount As Short
        Dim m_strHelpFile As String

        Dim m_strTitle As String

        ' The form's Tag becomes the italic paragraph under the image.
        m_strToolTip = r_frmCurrent.Tag

        m_strCapture = MyCapture(1, r_frmCurrent)
        m_strTitle = r_frmCurrent.Text

        ' Only the form's direct controls are searched; the name match ignores case and stops at
        ' the first hit.
        For m_intControlCount = 0 To r_frmCurrent.Controls.Count - 1
            Select Case UCase(CType(r_frmCurrent.Controls(m_intControlCount), Object).Name)
                Case "LBLTITLE"
                    m_strTitle = CType(r_frmCurrent.Controls(m_intControlCount), Object).Text
                    Exit For
            End Select
        Next

        'Get the array of commands and labels
        m_arrSort = Nothing

        ' Button rows are added first and the other controls after them; only the later sort
        ' decides the final order.
        GetCommandButtons(r_frmCurrent, m_arrSort)
        GetToolTip(r_frmCurrent, m_arrSort)

        'Sort the array
        m_arrSort = ArraySort(m_arrSort, 0, True)

        'Open the help file
        m_strHelpFile = Program.Sys.Dir_EXE & "HelpHTML\"

        ' Dir on a folder path ending in a backslash finds files inside it, so an empty result can
        ' also mean an existing but empty folder. Resume Next lets MkDir fail quietly then.
        If Len(Dir(m_strHelpFile)) = 0 Then
            On Error Resume Next

            MkDir(m_strHelpFile)

            On Error GoTo 0
        End If

        m_strHelpFile = m_strHelpFile & r_frmCurrent.Name & ".htm"

        m_intFile = FreeFile

        ' Output mode replaces any page written by an earlier call for the same form.
        FileOpen(m_intFile, m_strHelpFile, OpenMode.Output)

        PrintLine(m_intFile, "<html>")
        PrintLine(m_intFile, "<head>")
        PrintLine(m_intFile, "<title>Results Help (" & m_strTitle & ")</title>")
        PrintLine(m_intFile, "</head>")
        PrintLine(m_intFile, "<body>")
        PrintLine(m_intFile, "<p align=""center""><font face=""MS Sans Serif"" size=""3""><b>" & m_strTitle & "</b></font></p>")
        ' MyCapture returns an absolute local path, so it is prefixed as a file URL.
        PrintLine(m_intFile, "<p><img border=0 src=""file:///" & m_strCapture & """></p>")
        PrintLine(m_intFile, "  <p><i><font face=""MS Sans Serif"" size=""2"">" & m_strToolTip & "</font></i></p>")
        PrintLine(m_intFile, "<table border=""0"" width=""618"">")

        If Not IsNothing(m_arrSort) Then
            ' UBound gives the last row index; with three rows it is 2, and the loop writes the
            ' HTML in column 1 of rows 0, 1 and 2.
            m_intCount = UBound(m_arrSort)
            For m_intStart = 0 To CShort(m_intCount)
                PrintLine(m_intFile, m_arrSort(m_intStart, CShort(1)))
            Next
        End If

        PrintLine(m_intFile, "</table>")
        PrintLine(m_intFile, "<p><font face=""MS Sans Serif"" size=""1""><i>Copyright 1986-2018<br>")
        PrintLine(m_intFile, "Contoso Corp<br>")
        PrintLine(m_intFile, "100 Example Street; Suite 1<br>")
        PrintLine(m_intFile, "Example City, ST&nbsp; 00000&nbsp; USA<br>")
        PrintLine(m_intFile, "555.555.0100 / 555.555.0101<br>")
        PrintLine(m_intFile, "<a href=""http://www.contoso.example"">www.contoso.example</a><br>")
        PrintLine(m_intFile, "Support@contoso.example<br>")
        PrintLine(m_intFile, "</i></font></p>")
        PrintLine(m_intFile, "</body>")

        FileClose(m_intFile)

        ' Only the shell call is covered by this handler; it turns a failure into a message box.
        On Error GoTo L0

        m_intDummy = ShellExecute(0, "open", m_strHelpFile, "", "C:\", SW_SHOWNORMAL)

        Exit Sub

L0:
        MsgBox("Error: " & Err.Number & " " & ErrorToString())

    End Sub

    ''' <summary>
    ''' Adds a row for every visible button with tooltip text, each row pointing at an image named
    ''' after the button in the temp folder.
    ''' </summary>
    Private Function GetCommandButtons(ByRef r_objCurrent As System.Windows.Forms.Form, ByRef r_arrSort As Object) As String
        Dim m_intControl As Int16
        Dim m_intControlCount As Int16
        Dim m_dblTop As Integer
        Dim m_dblLeft As Integer
        Dim m_strToolTip As String
        Dim m_strText As String
        Dim m_strCapture As String
        Dim m_strDir As String

        m_strToolTip = ""

        'Create the temporary directory
        m_strDir = Space(250)
        ' The buffer is 250 spaces, so the call has room to write the path in place.
        GetTempPath(250, m_strDir)

        ' Trim drops the unused padding, and one more character is cut from the end. File names
        ' are later appended straight to this prefix.
        m_strDir = Left(m_strDir, Len(Trim(m_strDir)) - 1)

        If Len(Dir(m_strDir)) = 0 Then
            MkDir(m_strDir)
        End If

        With r_objCurrent
            m_intControlCount = .Controls.Count
            For m_intControl = 0 To m_intControlCount - 1S
                ' Set again on each pass, so an error on one control jumps to the label and the
                ' loop goes on with the next control.
                On Error GoTo DoneWithControl

                If .Controls(m_intControl).Visible = True Then
                    If TypeOf (.Controls(m_intControl)) Is System.Windows.Forms.Button Then
                        m_strText = ""
                        m_strToolTip = GetFormToolTip(r_objCurrent, .Controls(m_intControl))

                        m_dblTop = PixelsToTwipsY(CDbl(.Controls(m_intControl).Top)) + 300
                        m_dblLeft = PixelsToTwipsX(CDbl(.Controls(m_intControl).Left)) + 50S

                        If Not TypeOf (.Controls(m_intControl).Parent) Is System.Windows.Forms.Form Then
                            m_dblTop = m_dblTop + PixelsToTwipsY(CDbl(.Controls(m_intControl).Parent.Top))
                            m_dblLeft = m_dblLeft + PixelsToTwipsX(CDbl(.Controls(m_intControl).Parent.Left))
                        End If

                        m_strCapture = m_strDir & .Controls(m_intControl).Name & ".bmp"

                        If Len(Trim(m_strToolTip)) > 0 Then

                            ' Column 0 gets the TabIndex for sorting; column 1 gets the finished
                            ' table row.
                            r_arrSort = AddRow(r_arrSort, 1)

                            r_arrSort(UBound(r_arrSort), 0) = .Controls(m_intControl).TabIndex
                            r_arrSort(UBound(r_arrSort), 1) = "<tr><td align=""right""><img border=""0"" src=""" & m_strCapture & """></td><" &
                                    "td align=""left""><font face=""MS Sans Serif"" size=""1"">" & m_strToolTip & "</font></td></tr>"

                        End If
                    End If
                End If

DoneWithControl:
                On Error GoTo 0
            Next
        End With
    End Function

    ''' <summary>
    ''' Adds a row for every visible control with tooltip text, captioned by a paired Label or by
    ''' the control's own text.
    ''' </summary>
    Private Sub GetToolTip(ByRef r_objCurrent As System.Windows.Forms.Form, ByRef r_arrSort As Object)
        Dim m_intControl As Int16
        Dim m_intControlCount As Int16
        Dim m_intIndex As Int16
        Dim m_strToolTip As String
        Dim m_strLabel As String

        m_strToolTip = ""
        m_strLabel = ""

        With r_objCurrent
            m_intControl = .Controls.Count
            For m_intIndex = 0 To m_intControl - 1S
                On Error GoTo DoneWithControl

                If .Controls(m_intIndex).Visible = True Then
                    ' Pairs the control with the first Label whose Tag equals its own. A Label can
                    ' pair with itself, since its Tag always equals its own.
                    For m_intControlCount = 0 To m_intControl - 1S
                        If TypeOf (.Controls(m_intControlCount)) Is System.Windows.Forms.Label Then
                            If .Controls(m_intControlCount).Tag = .Controls(m_intIndex).Tag Then
                                m_strLabel = .Controls(m_intControlCount).Text

                                Exit For
                            End If
                        End If
                    Next

                    m_strToolTip = GetFormToolTip(r_objCurrent, .Controls(m_intIndex))

                    ' Text-entry controls keep the caption of the paired label; this branch is
                    ' empty on purpose.
                    If TypeOf .Controls(m_intIndex) Is VBP_Controls.ctlTextBox Or
                       TypeOf .Controls(m_intIndex) Is VBP_Controls.ctlComboBox Or
                       TypeOf .Controls(m_intIndex) Is VBP_Controls.ctlDoubleBox Or
                       TypeOf .Controls(m_intIndex) Is VBP_Controls.ctlDoubleBox Or
                       TypeOf .Controls(m_intIndex) Is System.Windows.Forms.ComboBox Or
                       TypeOf .Controls(m_intIndex) Is System.Windows.Forms.TextBox Or
                       TypeOf .Controls(m_intIndex) Is VBP_Controls.ctlMemo Or
                       TypeOf .Controls(m_intIndex) Is VBP_Controls.ctlDateBox Then
                    Else
                        ' Check boxes and radio buttons use their own caption instead of a label.
                        If TypeOf .Controls(m_intIndex) Is System.Windows.Forms.CheckBox Or
                           TypeOf .Controls(m_intIndex) Is System.Windows.Forms.RadioButton Then
                            m_strLabel = .Controls(m_intIndex).Text
                        End If
                    End If

                    If Len(Trim(m_strToolTip)) > 0 Then
                        r_arrSort = AddRow(r_arrSort, 1)

                        r_arrSort(UBound(r_arrSort), 0) = .Controls(m_intIndex).TabIndex
                        ' The label text is shown in bold with a trailing colon, next to the
                        ' tooltip text.
                        r_arrSort(UBound(r_arrSort), 1) = "<tr><td align=""right""><font face=""MS Sans Serif"" size=""1""><b>" & m_strLabel & ":</b></font></td><" &
                            "td align=""left""><font face=""MS Sans Serif"" size=""1"">" & m_strToolTip & "</font></td></tr>"
                    End If
                End If

DoneWithControl:
                On Error GoTo 0
            Next
        End With
    End Sub

    Private Function GetFormToolTip(ByVal r_frmOwner As System.Windows.Forms.Form, ByVal r_ctlCurrent As System.Windows.Forms.Control) As String
        ' Reads the control's text from any ToolTip component held in a field of the form.
        Dim m_typCurrent As System.Type
        Dim m_objValue As Object
        Dim m_strResult As String

        m_typCurrent = r_frmOwner.GetType()
        ' Walks from the form's own type up through its base types. DeclaredOnly makes each field
        ' show up once, at the level that declares it, including private fields of base classes.
        Do While m_typCurrent IsNot Nothing
            For Each m_fldCurrent As System.Reflection.FieldInfo In m_typCurrent.GetFields(System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.DeclaredOnly)
                If GetType(System.Windows.Forms.ToolTip).IsAssignableFrom(m_fldCurrent.FieldType) Then
                    m_objValue = m_fldCurrent.GetValue(r_frmOwner)
                    If m_objValue IsNot Nothing Then
                        m_strResult = CType(m_objValue, System.Windows.Forms.ToolTip).GetToolTip(r_ctlCurrent)
                        ' The first ToolTip with non-empty text for this control wins; empty text
                        ' lets the search go on.
                        If Len(m_strResult) > 0 Then Return m_strResult
                    End If
                End If
            Next
            m_typCurrent = m_typCurrent.BaseType
        Loop

        ' No ToolTip field on the form had text for the control.
        Return ""
    End Function

    ''' <summary>
    ''' True only when the reported platform id is VER_PLATFORM_WIN32_WINDOWS.
    ''' </summary>
    Private Function IsWindows95() As Boolean
        Dim retval As Integer
        Dim OSinfo As OSVERSIONINFO

        ' Len gives the marshalled size of the record, which GetVersionEx reads from this field.
        OSinfo.dwOSVersionInfoSize = Len(OSinfo)
        retval = GetVersionEx(OSinfo)
        IsWindows95 = False

        If OSinfo.dwPlatformId = VER_PLATFORM_WIN32_WINDOWS Then
            IsWindows95 = True
        End If

    End Function

    Public Function MyCapture(ByVal mode As Short, ByRef r_frmCurrent As System.Windows.Forms.Form) As String
        'Returns the path of the form's image file in the temporary directory
        Dim m_strFileName As String, m_strPath As String
        m_strFileName = "": m_strPath = ""

        m_strPath = Space$(250)
        GetTempPath(250, m_strPath)
        m_strPath = Left$(m_strPath, Len(Trim$(m_strPath)) - 1)
        ' Creates the temp folder when Dir finds nothing there.
        If Len(Dir(m_strPath, FileAttribute.Normal)) = 0 Then MkDir(m_strPath)
        ' Uses the same naming as the button images: temp folder, then the control's name, then
        ' .bmp.
        m_strFileName = m_strPath & r_frmCurrent.Name & ".bmp"

        Return (m_strFileName)
    End Function

End Module
