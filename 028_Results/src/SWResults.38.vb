' Fills the invoice header or footer parameters of a Crystal Reports document with text lines.
' When the configuration flag UseFormHeaderInINIfile is "Y", the lines come from configuration
' values, and a configured number of blank lines can push the header down. Otherwise they come
' from a text file that is read line by line, with apostrophe comment lines skipped. Either way
' the text first goes into the local slots line01 to line16, which are then passed to the report
' by parameter name. The function returns True when the parameters are set and False when a
' runtime error is trapped, so callers must check the result rather than catch an exception.
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Security
Imports System.Net.Mail
Imports System.Configuration

Partial Module SWResults

    ''' <summary>
    ''' headerFile set to True fills the fifteen InvoiceHeaderLine parameters; False fills the two
    ''' InvoiceFooterLine parameters. loadFile is looked at only when the configuration flag is not
    ''' "Y", so in configuration mode the path may be anything.
    ''' </summary>
    Private Function InvoiceLoadHeaderFooter(objCRReport As ReportDocument, loadFile As String, headerFile As Boolean) As Boolean
        Dim inDat As String = ""
        ' File number from FreeFile, kept in a variable so the error handler can close the same
        ' handle.
        Dim i As Short
        ' One-based count of the non-comment lines read so far from the file, which picks the slot
        ' for the current line.
        Dim numb As Short = 1
        ' The footer uses line01 and line02. The header uses line02 through line16 as its fifteen
        ' slots, so line01 is never sent for a header. Every slot starts as an empty string, and
        ' that is what reaches the report for any slot nothing writes to.
        Dim line01 As String = ""
        Dim line02 As String = ""
        Dim line03 As String = ""
        Dim line04 As String = ""
        Dim line05 As String = ""
        Dim line06 As String = ""
        Dim line07 As String = ""
        Dim line08 As String = ""
        Dim line09 As String = ""
        Dim line10 As String = ""
        Dim line11 As String = ""
        Dim line12 As String = ""
        Dim line13 As String = ""
        Dim line14 As String = ""
        Dim line15 As String = ""
        Dim line16 As String = ""

        ' The return value is set to True before the error trap is armed, so only a jump to
        ' Processing_Error can turn it into False.
        InvoiceLoadHeaderFooter = True
        ' Any runtime error below, from file I/O or from a SetParameterValue call, jumps to the
        ' handler at the end instead of reaching the caller.
        On Error GoTo Processing_Error

        With Sys
            ' Any value other than "Y" selects the file-based path further down.
            If .Configuration.UseFormHeaderInINIfile = "Y" Then
                ' The blank-line offset applies only to the header. The footer branch copies
                ' FormFooterLine01 and FormFooterLine02 straight into its two slots.
                If headerFile Then
                    ' Val turns the configured text into a number, and a non-numeric value gives
                    ' 0. A value of 0 or less takes the Else branch, which maps FormHeaderLine01
                    ' to 15 one-to-one into the fifteen slots. A positive value shifts the
                    ' configured lines down by that many single-space slots.
                    If Val(.Configuration.UseFormHeaderBlankLines) > 0 Then
                        ' Each case fills the first N slots with a single space and puts
                        ' FormHeaderLine01 onward into the rest, so the lines that would pass slot
                        ' fifteen are dropped. For example, with 3 blank lines,
                        ' InvoiceHeaderLine01 to 03 are spaces, InvoiceHeaderLine04 shows
                        ' FormHeaderLine01, and FormHeaderLine13 to 15 are not shown. There is no
                        ' Case Else, so a value above 15 leaves every slot as an empty string.
                        Select Case Val(.Configuration.UseFormHeaderBlankLines)
                            Case 1
                                ' Blank slots get a single space rather than an empty string, the
                                ' same value the file path uses for blank lines.
                                line02 = " "
                                line03 = .Configuration.FormHeaderLine01
                                line04 = .Configuration.FormHeaderLine02
                                line05 = .Configuration.FormHeaderLine03
                                line06 = .Configuration.FormHeaderLine04
                                line07 = .Configuration.FormHeaderLine05
                                line08 = .Configuration.FormHeaderLine06
                                line09 = .Configuration.FormHeaderLine07
                                line10 = .Configuration.FormHeaderLine08
                                line11 = .Configuration.FormHeaderLine09
                                line12 = .Configuration.FormHeaderLine10
                                line13 = .Configuration.FormHeaderLine11
                                line14 = .Configuration.FormHeaderLine12
                                line15 = .Configuration.FormHeaderLine13
                                ' With one blank line, FormHeaderLine14 ends in the last slot, and
                                ' FormHeaderLine15 is not used.
                                line16 = .Configuration.FormHeaderLine14
                            Case 2
                                line02 = " "
                                line03 = " "
                                line04 = .Configuration.FormHeaderLine01
                                line05 = .Configuration.FormHeaderLine02
                                line06 = .Configuration.FormHeaderLine03
                                line07 = .Configuration.FormHeaderLine04
                                line08 = .Configuration.FormHeaderLine05
                                line09 = .Configuration.FormHeaderLine06
                                line10 = .Configuration.FormHeaderLine07
                                line11 = .Configuration.FormHeaderLine08
                                line12 = .Configuration.FormHeaderLine09
                                line13 = .Configuration.FormHeaderLine10
                                line14 = .Configuration.FormHeaderLine11
                                line15 = .Configuration.FormHeaderLine12
                                line16 = .Configuration.FormHeaderLine13
                            Case 3
                                line02 = " "
                                line03 = " "
                                line04 = " "
                                line05 = .Configuration.FormHeaderLine01
                                line06 = .Configuration.FormHeaderLine02
                                line07 = .Configuration.FormHeaderLine03
                                line08 = .Configuration.FormHeaderLine04
                                line09 = .Configuration.FormHeaderLine05
                                line10 = .Configuration.FormHeaderLine06
                                line11 = .Configuration.FormHeaderLine07
                                line12 = .Configuration.FormHeaderLine08
                                line13 = .Configuration.FormHeaderLine09
                                line14 = .Configuration.FormHeaderLine10
                                line15 = .Configuration.FormHeaderLine11
                                line16 = .Configuration.FormHeaderLine12
                            Case 4
                                line02 = " "
                                line03 = " "
                                line04 = " "
                                line05 = " "
                                line06 = .Configuration.FormHeaderLine01
                                line07 = .Configuration.FormHeaderLine02
                                line08 = .Configuration.FormHeaderLine03
                                line09 = .Configuration.FormHeaderLine04
                                line10 = .Configuration.FormHeaderLine05
                                line11 = .Configuration.FormHeaderLine06
                                line12 = .Configuration.FormHeaderLine07
                                line13 = .Configuration.FormHeaderLine08
                                line14 = .Configuration.FormHeaderLine09
                                line15 = .Configuration.FormHeaderLine10
                                line16 = .Configuration.FormHeaderLine11
                            Case 5
                                line02 = " "
                                line03 = " "
                                line04 = " "
                                line05 = " "
                                line06 = " "
                                line07 = .Configuration.FormHeaderLine01
                                line08 = .Configuration.FormHeaderLine02
                                line09 = .Configuration.FormHeaderLine03
                                line10 = .Configuration.FormHeaderLine04
                                line11 = .Configuration.FormHeaderLine05
                                line12 = .Configuration.FormHeaderLine06
                                line13 = .Configuration.FormHeaderLine07
                                line14 = .Configuration.FormHeaderLine08
                                line15 = .Configuration.FormHeaderLine09
                                line16 = .Configuration.FormHeaderLine10
                            Case 6
                                line02 = " "
                                line03 = " "
                                line04 = " "
                                line05 = " "
                                line06 = " "
                                line07 = " "
                                line08 = .Configuration.FormHeaderLine01
                                line09 = .Configuration.FormHeaderLine02
                                line10 = .Configuration.FormHeaderLine03
                                line11 = .Configuration.FormHeaderLine04
                                line12 = .Configuration.FormHeaderLine05
                                line13 = .Configuration.FormHeaderLine06
                                line14 = .Configuration.FormHeaderLine07
                                line15 = .Configuration.FormHeaderLine08
                                line16 = .Configuration.FormHeaderLine09
                            Case 7
                                line02 = " "
                                line03 = " "
                                line04 = " "
                                line05 = " "
                                line06 = " "
                                line07 = " "
                                line08 = " "
                                line09 = .Configuration.FormHeaderLine01
                                line10 = .Configuration.FormHeaderLine02
                                line11 = .Configuration.FormHeaderLine03
                                line12 = .Configuration.FormHeaderLine04
                                line13 = .Configuration.FormHeaderLine05
                                line14 = .Configuration.FormHeaderLine06
                                line15 = .Configuration.FormHeaderLine07
                                line16 = .Configuration.FormHeaderLine08
                            Case 8
                                line02 = " "
                                line03 = " "
                                line04 = " "
                                line05 = " "
                                line06 = " "
                                line07 = " "
                                line08 = " "
                                line09 = " "
                                line10 = .Configuration.FormHeaderLine01
                                line11 = .Configuration.FormHeaderLine02
                                line12 = .Configuration.FormHeaderLine03
                                line13 = .Configuration.FormHeaderLine04
                                line14 = .Configuration.FormHeaderLine05
                                line15 = .Configuration.FormHeaderLine06
                                line16 = .Configuration.FormHeaderLine07
                            Case 9
                                line02 = " "
                                line03 = " "
                                line04 = " "
                                line05 = " "
                                line06 = " "
                                line07 = " "
                                line08 = " "
                                line09 = " "
                                line10 = " "
                                line11 = .Configuration.FormHeaderLine01
                                line12 = .Configuration.FormHeaderLine02
                                line13 = .Configuration.FormHeaderLine03
                                line14 = .Configuration.FormHeaderLine04
                                line15 = .Configuration.FormHeaderLine05
                                line16 = .Configuration.FormHeaderLine06
                            Case 10
                                line02 = " "
                                line03 = " "
                                line04 = " "
                                line05 = " "
                                line06 = " "
                                line07 = " "
                                line08 = " "
                                line09 = " "
                                line10 = " "
                                line11 = " "
                                line12 = .Configuration.FormHeaderLine01
                                line13 = .Configuration.FormHeaderLine02
                                line14 = .Configuration.FormHeaderLine03
                                line15 = .Configuration.FormHeaderLine04
                                line16 = .Configuration.FormHeaderLine05
                            Case 11
                                line02 = " "
                                line03 = " "
                                line04 = " "
                                line05 = " "
                                line06 = " "
                                line07 = " "
                                line08 = " "
                                line09 = " "
                                line10 = " "
                                line11 = " "
                                line12 = " "
                                line13 = .Configuration.FormHeaderLine01
                                line14 = .Configuration.FormHeaderLine02
                                line15 = .Configuration.FormHeaderLine03
                                line16 = .Configuration.FormHeaderLine04
                            Case 12
                                line02 = " "
                                line03 = " "
                                line04 = " "
                                line05 = " "
                                line06 = " "
                                line07 = " "
                                line08 = " "
                                line09 = " "
                                line10 = " "
                                line11 = " "
                                line12 = " "
                                line13 = " "
                                line14 = .Configuration.FormHeaderLine01
                                line15 = .Configuration.FormHeaderLine02
                                line16 = .Configuration.FormHeaderLine03
                            Case 13
                                line02 = " "
                                line03 = " "
                                line04 = " "
                                line05 = " "
                                line06 = " "
                                line07 = " "
                                line08 = " "
                                line09 = " "
                                line10 = " "
                                line11 = " "
                                line12 = " "
                                line13 = " "
                                line14 = " "
                                line15 = .Configuration.FormHeaderLine01
                                line16 = .Configuration.FormHeaderLine02
                            Case 14
                                line02 = " "
                                line03 = " "
                                line04 = " "
                                line05 = " "
                                line06 = " "
                                line07 = " "
                                line08 = " "
                                line09 = " "
                                line10 = " "
                                line11 = " "
                                line12 = " "
                                line13 = " "
                                line14 = " "
                                line15 = " "
                                line16 = .Configuration.FormHeaderLine01
                            ' Fifteen blank lines fill every header slot with a space, so no
                            ' configured header text reaches the report.
                            Case 15
                                line02 = " "
                                line03 = " "
                                line04 = " "
                                line05 = " "
                                line06 = " "
                                line07 = " "
                                line08 = " "
                                line09 = " "
                                line10 = " "
                                line11 = " "
                                line12 = " "
                                line13 = " "
                                line14 = " "
                                line15 = " "
                                line16 = " "
                        End Select
                    Else
                        'Header
                        line02 = .Configuration.FormHeaderLine01
                        line03 = .Configuration.FormHeaderLine02
                        line04 = .Configuration.FormHeaderLine03
                        line05 = .Configuration.FormHeaderLine04
                        line06 = .Configuration.FormHeaderLine05
                        line07 = .Configuration.FormHeaderLine06
                        line08 = .Configuration.FormHeaderLine07
                        line09 = .Configuration.FormHeaderLine08
                        line10 = .Configuration.FormHeaderLine09
                        line11 = .Configuration.FormHeaderLine10
                        line12 = .Configuration.FormHeaderLine11
                        line13 = .Configuration.FormHeaderLine12
                        line14 = .Configuration.FormHeaderLine13
                        line15 = .Configuration.FormHeaderLine14
                        line16 = .Configuration.FormHeaderLine15
                    End If
                Else
                    'Footer
                    line01 = .Configuration.FormFooterLine01
                    line02 = .Configuration.FormFooterLine02
                End If
            Else
                ' In file mode every slot is reset to an empty string first. Slots the file does
                ' not reach, because it is missing or short, stay empty, while blank lines read
                ' from the file become a single space.
                If headerFile Then
                    'Header
                    line02 = ""
                    line03 = ""
                    line04 = ""
                    line05 = ""
                    line06 = ""
                    line07 = ""
                    line08 = ""
                    line09 = ""
                    line10 = ""
                    line11 = ""
                    line12 = ""
                    line13 = ""
                    line14 = ""
                    line15 = ""
                    line16 = ""
                Else
                    'Footer
                    line01 = ""
                    line02 = ""
                End If

                ' Dir returns an empty string when nothing matches the trimmed path, so a missing
                ' file skips reading and the report gets empty strings for every slot.
                If Len(Dir(Trim(loadFile))) > 0 Then
                    ' FreeFile returns the next unused file number, which is kept in i until
                    ' FileClose.
                    i = FreeFile
                    FileOpen(i, loadFile, OpenMode.Input, OpenAccess.Default, OpenShare.Default)
                    ' Reads until end of file, or until an Exit Do below once every slot for the
                    ' chosen section has been filled.
                    Do While Not EOF(i)
                        ' LineInput returns one line without its line terminator.
                        inDat = LineInput(i)
                        ' Lines starting with an apostrophe are comment lines. They are skipped
                        ' without advancing numb, so they never use up a slot.
                        If Left(inDat, 1) <> "'" Then
                            If headerFile Then
                                ' numb maps the Nth data line to header slot N, stored in
                                ' line(N+1). The sixteenth data line reaches Case Else and leaves
                                ' the loop, so anything after fifteen data lines is ignored.
                                Select Case numb
                                    Case 1
                                        ' A line whose trimmed length is 0 or 1 becomes a single
                                        ' space, and any longer line is kept untrimmed with its
                                        ' leading spaces. For example, the file lines "'note",
                                        ' "Line A", "", "x" give slot 1 "Line A", slot 2 " " and
                                        ' slot 3 " ". The comment line takes no slot, and the
                                        ' single character x is treated as blank.
                                        line02 = (IIf(Len(Trim(inDat)) <= 1, " ", (inDat)))
                                    Case 2
                                        line03 = (IIf(Len(Trim(inDat)) <= 1, " ", (inDat)))
                                    Case 3
                                        line04 = (IIf(Len(Trim(inDat)) <= 1, " ", (inDat)))
                                    Case 4
                                        line05 = (IIf(Len(Trim(inDat)) <= 1, " ", (inDat)))
                                    Case 5
                                        line06 = (IIf(Len(Trim(inDat)) <= 1, " ", (inDat)))
                                    Case 6
                                        line07 = (IIf(Len(Trim(inDat)) <= 1, " ", (inDat)))
                                    Case 7
                                        line08 = (IIf(Len(Trim(inDat)) <= 1, " ", (inDat)))
                                    Case 8
                                        line09 = (IIf(Len(Trim(inDat)) <= 1, " ", (inDat)))
                                    Case 9
                                        line10 = (IIf(Len(Trim(inDat)) <= 1, " ", (inDat)))
                                    Case 10
                                        line11 = (IIf(Len(Trim(inDat)) <= 1, " ", (inDat)))
                                    Case 11
                                        line12 = (IIf(Len(Trim(inDat)) <= 1, " ", (inDat)))
                                    Case 12
                                        line13 = (IIf(Len(Trim(inDat)) <= 1, " ", (inDat)))
                                    Case 13
                                        line14 = (IIf(Len(Trim(inDat)) <= 1, " ", (inDat)))
                                    Case 14
                                        line15 = (IIf(Len(Trim(inDat)) <= 1, " ", (inDat)))
                                    Case 15
                                        line16 = (IIf(Len(Trim(inDat)) <= 1, " ", (inDat)))
                                    Case Else
                                        Exit Do
                                End Select
                            Else
                                ' For the footer, only the first two data lines are used. The
                                ' third one reaches Case Else and stops reading.
                                Select Case numb
                                    Case 1
                                        ' The same blank rule as the header applies here: a
                                        ' trimmed length of 1 or less becomes a single space.
                                        line01 = (IIf(Len(Trim(inDat)) <= 1, " ", (inDat)))
                                    Case 2
                                        line02 = (IIf(Len(Trim(inDat)) <= 1, " ", (inDat)))
                                    Case Else
                                        Exit Do
                                End Select
                            End If

                            ' Advances only for non-comment lines, because it sits inside the
                            ' apostrophe test.
                            numb = numb + 1
                        End If
                    Loop
                    ' Reached after both normal loop ends, end of file or Exit Do. A failure while
                    ' reading skips this line, and the handler closes the file instead.
                    Call FileClose(i)
                End If
            End If

            ' Header slots line02 to line16 go to parameters InvoiceHeaderLine01 to
            ' InvoiceHeaderLine15, one slot below their own number. Renaming or renumbering a slot
            ' means changing this mapping too, and the parameter names must match those defined in
            ' the report.
            If headerFile Then
                objCRReport.SetParameterValue("InvoiceHeaderLine01", line02)
                objCRReport.SetParameterValue("InvoiceHeaderLine02", line03)
                objCRReport.SetParameterValue("InvoiceHeaderLine03", line04)
                objCRReport.SetParameterValue("InvoiceHeaderLine04", line05)
                objCRReport.SetParameterValue("InvoiceHeaderLine05", line06)
                objCRReport.SetParameterValue("InvoiceHeaderLine06", line07)
                objCRReport.SetParameterValue("InvoiceHeaderLine07", line08)
                objCRReport.SetParameterValue("InvoiceHeaderLine08", line09)
                objCRReport.SetParameterValue("InvoiceHeaderLine09", line10)
                objCRReport.SetParameterValue("InvoiceHeaderLine10", line11)
                objCRReport.SetParameterValue("InvoiceHeaderLine11", line12)
                objCRReport.SetParameterValue("InvoiceHeaderLine12", line13)
                objCRReport.SetParameterValue("InvoiceHeaderLine13", line14)
                objCRReport.SetParameterValue("InvoiceHeaderLine14", line15)
                objCRReport.SetParameterValue("InvoiceHeaderLine15", line16)
            Else
                ' The footer keeps its slot numbers: line01 goes to InvoiceFooterLine01 and line02
                ' to InvoiceFooterLine02.
                objCRReport.SetParameterValue("InvoiceFooterLine01", line01)
                objCRReport.SetParameterValue("InvoiceFooterLine02", line02)
            End If

            ' Leaves with True before the label below. Without this exit, a successful run would
            ' fall into Processing_Error and return False.
            Exit Function
        End With

' Reached only through the error trap. Any parameters set before the failure keep their values on
' the report, so a False result can leave the report partly filled.
Processing_Error:
        ' Tells the caller the parameters could not all be set. The error itself is not raised
        ' again.
        InvoiceLoadHeaderFooter = False
        ' Closes the handle in case the failure happened while the file was open, since the normal
        ' FileClose above is then skipped.
        Call FileClose(i)
    End Function

End Module
