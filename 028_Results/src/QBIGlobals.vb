' Holds shared global flags, counters and settings, plus Win32 declarations for cursor, list-box
' and mouse work, and helpers used by grid and contact code. ColorRow and ReColorRowsFrom give
' MSFlexGrid rows alternating colors. NextColInf and NextColInfNet build a grid or ListView column
' layout one column per call, and encode it into the control's Tag. Each layout must begin with a
' call whose width factor is zero or negative, which resets the static counter and clears Tag.
' FixDataAssociate recomputes derived fields of one contact associate and writes them back with
' UPDATE statements.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinEditors


Imports CommonDBLayer
Imports CrystalDecisions
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Runtime.InteropServices

Partial Module QBIGlobals

    ''' <summary>
    ''' Database-kind codes, visible only inside this module.
    ''' </summary>
    Private Const pACCESS As Integer = 0
    Private Const pORACLE As Integer = 1
    Private Const pSQLSERVER As Integer = 2

    Public Const g_conDidWhatLog As Integer = 7
    ''' <summary>
    ''' Declared without a type, so under Option Strict Off this holds an Object.
    ''' </summary>
    Public g_blnDbg
    ''' <summary>
    ''' Starts at 25 and, unlike the Const members, can be reassigned at run time.
    ''' </summary>
    Public g_con_intQbMaxRecRead As Integer = 25
    Public Const g_con_intMaxTxnIDs = 1200
    Public Const g_con_lngQBNotesLen = 4095
    Public g_blnDoingAll As Boolean
    Public g_blnExitClicked As Boolean
    Public g_blnImportantMsg As Boolean
    Public g_blnNeedToSyncClasses As Boolean
    Public g_blnNeedToSyncLocations As Boolean
    Public g_blnNoQBXMLErrorMsg As Boolean
    Public g_blnProdSynch As Boolean
    Public g_blnAllItems As Boolean
    Public g_blnQBCom As Boolean
    Public g_blnQBIDesktop As Boolean
    Public g_dteAllInvoiceDate As Date
    Public g_strCurrentID As String
    Public g_intDoingWhat As Integer
    Public g_strTrueImport As String
    Public g_intLogTrunc As Integer
    Public g_intQBCustNameLen As Integer
    Public g_intQbMaxRecRead As Integer
    Public g_intResultsProdCodeLen As Integer
    Public g_lngAssocCount As Integer
    Public g_lngAutoAddContactID As Integer
    Public g_lngImpExpCount As Integer
    Public g_lngImpExpProc As Integer
    Public g_lngImpMatchCount As Integer
    Public g_lngIteratorRCount As Integer
    Public g_lngProjCount As Long
    Public g_strAutoAddProductCode As String
    Public g_strAutoAddTimeshtCode As String
    Public g_strColumnOrder As String
    Public g_strImportWhat As String
    Public g_strIteratorID As String
    Public g_strJobUpTo As String
    Public g_strMaxXMLVersion As String
    Public g_strQBDataFile As String
    Public g_strQBFileMode As String
    Public g_strThisPath As String
    Public g_strVersion
    Public g_strXmlRequest As String
    Public g_strXmlResponse As String
    Public lvwACol As Integer
    Public lvwARow As Integer

    Public g_blnNoSetupNeeded As Boolean


    Public g_strLimitCalendarUsersToDepartment As String
    Public g_strLimitCalendarToThisWhereClause As String
    Public g_blnLimitCalendarToNoDataAtStart As Boolean
    Public g_blnMassInvoicingTodaysDate As Boolean

#Region "GetCursorPos"
    ''' <summary>
    ''' GetCursorPos fills the point with screen coordinates, and ScreenToClient converts such a
    ''' point to the client coordinates of the given window.
    ''' </summary>
    Public Declare Function GetCursorPos Lib "user32" (ByRef lpPoint As POINTAPI) As Integer

    Public Declare Function ScreenToClient Lib "user32" (ByVal hWnd As Integer, ByRef lpPoint As POINTAPI) As Integer

    Public Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hWnd As Int32, ByVal wMsg As Int32, ByVal wParam As Int32, ByRef lParam As Int32) As Int32

    ''' <summary>
    ''' Flags below can be combined with Or, e.g. MOUSEEVENTF_LEFTDOWN Or MOUSEEVENTF_LEFTUP for a
    ''' click; with MOUSEEVENTF_ABSOLUTE, dx and dy are normalized screen coordinates from 0 to
    ''' 65535.
    ''' </summary>
    Public Declare Sub mouse_event Lib "user32" (ByVal dwFlags As Int32, ByVal dx As Int32, ByVal dy As Int32, ByVal cButtons As Int32, ByVal dwExtraInfo As Int32)

    ''' <summary>
    ''' List-box message that returns the index of the item nearest a client point in its low word.
    ''' </summary>
    Public Const LB_ITEMFROMPOINT As Int32 = &H1A9

#Region "global variables for mouse_event API"
    Public Const MOUSEEVENTF_LEFTDOWN As Int32 = &H2
    Public Const MOUSEEVENTF_LEFTUP As Int32 = &H4
    Public Const MOUSEEVENTF_RIGHTDOWN As Int32 = &H8
    Public Const MOUSEEVENTF_RIGHTUP As Int32 = &H10
    Public Const MOUSEEVENTF_MIDDLEDOWN As Int32 = &H20
    Public Const MOUSEEVENTF_MIDDLEUP As Int32 = &H40
    Public Const MOUSEEVENTF_MOVE As Int32 = &H1
    Public Const MOUSEEVENTF_ABSOLUTE As Int32 = &H8000
#End Region


#End Region

    ''' <summary>
    ''' Sized once, during module initialization, from QBIMain.GetQBMaxRecRead(); a VB upper bound
    ''' of n gives n + 1 elements.
    ''' </summary>
    Public g_udtQBPeople(QBIMain.GetQBMaxRecRead()) As AContact_Type

    ''' <summary>
    ''' Odd rows get the configured alternating color and even rows the OLE system window color;
    ''' e.g. row 3 gives 3 And 1 = 1, so it gets the alternating color. The flex grid colors only
    ''' the current cell, so Row and Col are moved, and Col is left on the last column.
    ''' </summary>
    Public Sub ColorRow(ByRef R_grdA As AxMSFlexGridLib.AxMSFlexGrid, ByVal v_intRow As Integer)
        Dim v_intColor As Integer
        Dim v_intCol As Integer

        If (v_intRow And 1) Then
            v_intColor = Val(Sys.Configuration.GridAlternatingColor)
        Else
            v_intColor = &H80000005
        End If

        R_grdA.Row = v_intRow
        For v_intCol = 0 To R_grdA.Cols - 1
            R_grdA.Col = v_intCol
            R_grdA.CellBackColor = System.Drawing.ColorTranslator.FromOle(v_intColor)
        Next
        ' Lets the grid repaint between rows.
        System.Windows.Forms.Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Loads the associate row and recomputes its Soundex keys, phone and city-state-zip summaries,
    ''' and any blank name fields, then issues one UPDATE for each row read.
    ''' </summary>
    Public Sub FixDataAssociate(ByRef v_lngAssociateID As Long)

        Dim rsDP As Arrayset
        Dim strSQL As String
        Dim strColumns As String
        Dim strUpdate As String
        Dim blnKeepConn As Boolean


        strUpdate = ""
        ' The current connection mode is saved and forced on so the select and the updates share a
        ' connection; Finally restores it even when an exception is thrown.
        blnKeepConn = Results.CommonDB.ContinuousConnection
        Results.CommonDB.ContinuousConnection = True
        Try

        strColumns = "Prefix, FirstName, SoundExFirstName, SoundExLastName, LastName," & _
                     " MiddleName, Suffix, AssociateID, CompanyName," & _
                     " SoundExCompanyName, FullName, Salutation, QBI_ImportBy," & _
                     " QBI_ImportOn, AddedBy, AddedOn, DisplayName," & _
                     " QBI_ExportBy, QBI_ExportOn, PhoneWork, PhoneWorkExt," & _
                     " PhoneHome, PhoneHomeExt, PhoneFax, PhoneFaxExt," & _
                     " PhoneMobile, PhoneMobileExt, PhonePager," & _
                     " PhonePagerExt, PhoneOther, PhoneOtherExt, AllPhoneNumbers," & _
                     " City, State, Zipcode, CityStateZip, Updatedby, Updatedon "

        strSQL = "Select " & strColumns & " from results_contactAssociates where AssociateID = " & v_lngAssociateID

        If Results.CommonDB.OpenArraySet(strSQL, rsDP) Then
            With rsDP
                If Not .IsEmptySet Then
                    .MoveFirst()
                    Do While Not .EOF
                        ' A nonzero trimmed length counts as True, so blank names keep their old
                        ' Soundex value and are left out of the UPDATE.
                        If Len(Trim(.Fields("firstname").Value)) Then
                            .Fields("SoundExFirstName").Value = Soundex(.Fields("firstname").value)
                            strUpdate = strUpdate & "SoundExFirstName = " & SQLString(.Fields("SoundExFirstName").Value) & ", "
                        End If
                        If Len(Trim(.Fields("lastname").Value)) Then
                            .Fields("SoundExLastName").Value = Soundex(.Fields("lastname").value)
                            strUpdate = strUpdate & "SoundExLastName = " & SQLString(.Fields("SoundExLastName").Value) & ", "
                        End If
                        If Len(Trim(.Fields("companyname").Value)) Then
                            .Fields("SoundExCompanyName").Value = Soundex(.Fields("CompanyName").value)
                            strUpdate = strUpdate & "SoundExCompanyName = " & SQLString(.Fields("SoundExCompanyName").Value) & ", "
                        End If
                        ' SetAllPhoneNumbers and SetCityStateZip receive the whole set, positioned
                        ' at the current row, and are always appended, so strUpdate is never empty
                        ' here.
                        .Fields("AllPhoneNumbers").Value = SetAllPhoneNumbers(rsDP)
                        strUpdate = strUpdate & "AllPhoneNumbers = " & SQLString(.Fields("AllPhoneNumbers").Value) & ", "

                        .Fields("CityStateZip").Value = SetCityStateZip(rsDP)
                        strUpdate = strUpdate & "CityStateZip = " & SQLString(.Fields("CityStateZip").Value) & ", "

                        If Len(Trim(.Fields("FullName").Value)) = 0 Then
                            .Fields("FullName").Value = SetDefaultFullName(rsDP)
                            strUpdate = strUpdate & "FullName = " & SQLString(.Fields("FullName").Value) & ", "
                        End If
                        ' Runs after FullName may have just been filled, so a newly built FullName
                        ' feeds the default salutation.
                        If Len(Trim(.Fields("Salutation").Value)) = 0 Then
                            .Fields("Salutation").Value = SetDefaultSalutation(.Fields("firstname").value.ToString(), .Fields("lastname").value.ToString(), .Fields("Prefix").value.ToString(), .Fields("FullName").value.ToString())
                            strUpdate = strUpdate & "Salutation = " & SQLString(.Fields("Salutation").Value) & ", "
                        End If
                        If Len(Trim(.Fields("DisplayName").Value)) = 0 Then
                            .Fields("DisplayName").Value = SetDefaultDisplayName(rsDP)
                            strUpdate = strUpdate & "DisplayName = " & SQLString(.Fields("DisplayName").Value) & ", "
                        End If
                        ' Left drops the trailing ", " that every appended assignment ends with.
                        strSQL = "UPDATE Results_ContactAssociates Set " & Left(strUpdate, Len(strUpdate) - 2)

                        strSQL = strSQL & "WHERE  AssociateID = " & v_lngAssociateID

                        Results.CommonDB.ExecuteSQL(strSQL)
                        .MoveNext()
                    Loop
                End If
            End With
        End If
        Finally
            Results.CommonDB.ContinuousConnection = blnKeepConn
        End Try
    End Sub

    ''' <summary>
    ''' Returns the first value unless NullB turns it into an empty string, otherwise the second;
    ''' the values are passed through unchanged, not converted to strings.
    ''' </summary>
    Public Function IfNotBlankElse(ByVal r_field1, ByVal r_field2)

        If NullB(r_field1) <> "" Then
            IfNotBlankElse = r_field1
        Else
            IfNotBlankElse = r_field2
        End If

    End Function

    ''' <summary>
    ''' ToUniversalTime treats a Date of Unspecified kind as local time, and returns a Utc-kind Date
    ''' unchanged.
    ''' </summary>
    Public Function LocalTimeToUTC(ByVal [date] As Date) As Date
        Dim UTCDate As Date
        UTCDate = [date].ToUniversalTime()
        Return UTCDate
    End Function

    ''' <summary>
    ''' Places one logical column per call and returns the physical column it mapped to. A positive
    ''' r_sngNorm advances the static counter; zero or negative starts a new layout at logical
    ''' column 0 and clears Tag. Width is |r_sngNorm| * r_sngMpy, e.g. 1.5 * 1000 = 1500; a zero
    ''' width hides the column and leaves its text unset.
    ''' </summary>
    Public Function NextColInf(ByRef grdA As AxMSFlexGridLib.AxMSFlexGrid,
                           ByVal r_sngNorm As Single,
                           ByVal r_sngMpy As Single,
                           ByVal r_strText As String,
                           ByVal r_strAlign As String,
                           Optional ByVal r_strFormatAs As String = "",
                           Optional ByVal v_strFieldName As String = "") As Integer

        ' Shared by every grid that calls this method, so layouts of two grids must not
        ' interleave.
        Static stati_intCount As Integer

        If r_sngNorm > 0 Then
            stati_intCount += 1
        Else
            stati_intCount = 0
            grdA.Tag = ""
        End If

        Dim rC As integer
        With grdA
            ' Maps the logical index to a physical column through the user's saved column order in
            ' g_strColumnOrder.
            rC = ColOrderPosition(g_strColumnOrder, stati_intCount)
            .Col = rC
            .ColWidth(.Col) = Math.Abs(r_sngNorm) * r_sngMpy
            If .ColWidth(.Col) > 0 Then .Text = r_strText


            r_strAlign = UCase(r_strAlign)
            ' Flex grid alignment codes: 4 is center, 1 is left and 7 is right, all vertically
            ' centered; CellAlignment 4 centers the header cell itself.
            If r_strAlign = "C" Then .ColAlignment(.Col) = 4
            If r_strAlign = "L" Then .ColAlignment(.Col) = 1
            If r_strAlign = "R" Then .ColAlignment(.Col) = 7
            .CellAlignment = 4
            NextColInf = .Col
            ' Tag receives, per column, the format letter wrapped around the physical column
            ' number, "Ww" plus the width, and "F" plus the logical index and field name between
            ' Chr(212) marks; e.g. "d", column 3, width 1500 gives "d3dWw1500".
            If Len(r_strFormatAs) > 0 Then grdA.Tag &= r_strFormatAs & .Col & r_strFormatAs
            grdA.Tag &= "Ww" & .ColWidth(.Col)
            If v_strFieldName <> "" Then grdA.Tag &= "F" & Chr(212) & stati_intCount & "," & v_strFieldName & Chr(212)
            ' Leaves Col on the logical index, not on the mapped column returned.
            .Col = stati_intCount
        End With

    End Function

    ''' <summary>
    ''' ListView counterpart of NextColInf, with its own static counter, so the two methods' layouts
    ''' are counted separately.
    ''' </summary>
    Public Function NextColInfNet(ByRef grdA As System.Windows.Forms.ListView,
                           ByVal r_sngNorm As Single,
                           ByVal r_sngMpy As Single,
                           ByVal r_strText As String,
                           ByVal r_strAlign As String,
                           Optional ByVal r_strFormatAs As String = "",
                           Optional ByVal v_strFieldName As String = "") As Integer

        Static stati_intCount As Integer

        If r_sngNorm > 0 Then
            stati_intCount += 1
        Else
            stati_intCount = 0
            grdA.Tag = ""
        End If

        Dim rC As Integer
        With grdA
            rC = ColOrderPosition(g_strColumnOrder, stati_intCount)
            ' Placeholder columns are appended until the mapped index exists, because the saved
            ' order can point past the columns created so far.
            While rC >= grdA.Columns.Count
                grdA.Columns.Add("haha", 10, HorizontalAlignment.Left)
            End While
            .Columns(rC).Width = Math.Abs(r_sngNorm * r_sngMpy)
            If .Columns(rC).Width > 0 Then .Columns(rC).Text = r_strText

            r_strAlign = UCase(r_strAlign)
            If r_strAlign = "C" Then .Columns(rC).TextAlign = HorizontalAlignment.Center
            If r_strAlign = "L" Then .Columns(rC).TextAlign = HorizontalAlignment.Left
            If r_strAlign = "R" Then .Columns(rC).TextAlign = HorizontalAlignment.Right

            If Len(r_strFormatAs) > 0 Then grdA.Tag &= r_strFormatAs & rC.ToString() & r_strFormatAs
            grdA.Tag &= "Ww" & .Columns(rC).Width.ToString()
            ' Each column's own Tag holds "CH_" plus the field name, with "^date" for format "d"
            ' or "^" plus any other format; columns without a field name get "XX".
            If v_strFieldName <> "" Then
                grdA.Tag &= "F" & Chr(212) & stati_intCount & "," & v_strFieldName & Chr(212)
                .Columns(rC).Tag = "CH_" + v_strFieldName
                If (r_strFormatAs = "d") Then
                    .Columns(rC).Tag &= "^date"
                ElseIf (r_strFormatAs <> "") Then
                    .Columns(rC).Tag &= "^" & r_strFormatAs
                End If
            Else
                .Columns(rC).Tag = "XX"
            End If

        End With
        Return rC

    End Function

    ''' <summary>
    ''' Appends a trimmed extension, e.g. "123-4567" and " 12 " give "123-4567 Ext 12"; with no
    ''' extension the phone is returned as given, untrimmed.
    ''' </summary>
    Public Function PhonePlusExtension(ByVal r_strPhone, ByVal r_strExt)

        If NullB(r_strExt) <> "" Then
            PhonePlusExtension = Trim(NullB(r_strPhone)) & " Ext " & Trim(r_strExt)
        Else
            PhonePlusExtension = r_strPhone
        End If

    End Function

    ''' <summary>
    ''' Recolors rows from v_intStartRow to the end, alternating while skipping rows of height 5 or
    ''' less, and continues from the color of the nearest visible row above. The grid is hidden
    ''' while painting, and Row is restored at the end.
    ''' </summary>
    Public Sub ReColorRowsFrom(ByRef R_grdA As AxMSFlexGridLib.AxMSFlexGrid, ByVal v_intStartRow As Integer)
        Dim v_intRow As Integer, rCol As Integer
        ' Only indexes 1 and 2 are used, so v_intDesiredRowColor toggles between them.
        Dim v_intRowColor(2) As Integer
        Dim v_intStartColor As Integer
        Dim rN As Integer
        Dim v_intDesiredRowColor As Integer

        R_grdA.Visible = False

        rN = R_grdA.Row
        v_intRowColor(1) = Val(Sys.Configuration.GridAlternatingColor)
        v_intRowColor(2) = &H80000005

        R_grdA.Row = v_intStartRow - 1
        ' Walks up past collapsed rows, e.g. start 10 with row 9 at height 0 checks row 8; if row
        ' 8 has the alternating color, row 10 gets the window color.
        Do While R_grdA.Row > R_grdA.FixedRows And R_grdA.RowHeight(R_grdA.Row) < 5
            R_grdA.Row = R_grdA.Row - 1
        Loop

        ' Only reached when the start row sits at or next to the fixed rows, so the first data row
        ' gets the alternating color.
        If R_grdA.Row < (R_grdA.FixedRows) Then
            v_intDesiredRowColor = 1
        Else
            If System.Drawing.ColorTranslator.ToOle(R_grdA.CellBackColor) = v_intRowColor(1) Then
                v_intDesiredRowColor = 2
            Else
                v_intDesiredRowColor = 1
            End If
        End If

        For v_intRow = v_intStartRow To R_grdA.Rows - 1
            If R_grdA.RowHeight(v_intRow) > 5 Then
                R_grdA.Row = v_intRow
                For rCol = 0 To R_grdA.Cols - 1
                    R_grdA.Col = rCol
                    R_grdA.CellBackColor = System.Drawing.ColorTranslator.FromOle(v_intRowColor(v_intDesiredRowColor))
                Next
                System.Windows.Forms.Application.DoEvents()

                If v_intDesiredRowColor = 1 Then
                    v_intDesiredRowColor = 2
                Else
                    v_intDesiredRowColor = 1
                End If
            End If
        Next
        R_grdA.Row = rN
        R_grdA.Visible = True
    End Sub

    ''' <summary>
    ''' The second RecID assignment replaces the first, so the form opens modally with RecID 5000
    ''' and AddWhat "Invoice".
    ''' </summary>
    Sub TestRapidAdd()
        Dim objOptionForm As New ContactCategoriesAddForm
        objOptionForm.RecID = 1011
        objOptionForm.RecID = 5000
        objOptionForm.AddWhat = "Invoice"
        objOptionForm.ShowDialog()
        objOptionForm = Nothing
    End Sub

End Module
