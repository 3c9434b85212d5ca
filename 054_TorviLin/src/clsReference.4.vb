' Builds one input control per row of a column-definition array, which is read at fixed column
' positions for that row. Each function creates a new control and stores the row index in Tag, and
' in UniqueID where the control has one, so the caller can map the control back to its row. It
' then applies tooltip, size, behaviour flags and a font, all taken from the same font columns.
' The lookup builder first calls CommonQuery2.SetupLookup with the class's database and table
' settings, and only then applies the row values.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms
Imports TorviLin.Utility
Partial Public Class clsReference
    '----- Set text to the current column properties
    Private Function SetTextProperties(ByVal arrColumns As Object, ByVal intRow As Integer) As VBP_Controls.clsTextBox
        Dim NewTextBox As VBP_Controls.clsTextBox = New VBP_Controls.clsTextBox

        With NewTextBox
            .FocusSelect = True
            .Tag = intRow
            .UniqueID = intRow
            .ToolTip = arrColumns(intRow, 2)
            ' TabStop stays on for blank or any other value; only an exact "N" in column 47 takes
            ' the box out of the tab order.
            .TabStop = IIf(CC(arrColumns(intRow, 47)) = "N", False, True)
            .Multiline = (CC(arrColumns(intRow, 48)) = "Y")

            ' Values other than Y, P or F leave CaseStyle at whatever the new control starts with.
            Select Case CC(arrColumns(intRow, 12))
                Case "Y"
                    .CaseStyle = (VBP_Controls.clsTextBox.CaseStyleType.UpperCaseASCII)
                Case "P"
                    .CaseStyle = (VBP_Controls.clsTextBox.CaseStyleType.TitleCaseWords)
                Case "F"
                    .CaseStyle = (VBP_Controls.clsTextBox.CaseStyleType.TitleCaseSentence)
            End Select
            ' Width 67 and height 20 are fallbacks, used when NC of the twips size cell gives 0;
            ' otherwise Twips2Pixel converts the stored size.
            .Width = 67
            If NC(arrColumns(intRow, 3)) <> 0 Then
                .Width = Twips2Pixel(arrColumns(intRow, 3))
            End If
            .Height = 20
            If NC(arrColumns(intRow, 4)) <> 0 Then
                .Height = Twips2Pixel(arrColumns(intRow, 4))
            End If
            .Mask = ""
            .CharacterTable = ""
            ' The mask is applied only when column 5 is non-blank after trimming, and the
            ' character table in column 6 only when that mask contains "?".
            If Trim(CC(arrColumns(intRow, 5))) <> "" Then
                .Mask = arrColumns(intRow, 5)
                ' This runs after Mask is assigned, so the shared arrFieldProp column 19 receives
                ' the box's text as it stands once the mask is in place.
                arrFieldProp(intRow, 19) = .Text
                If InStr(arrColumns(intRow, 5), "?") > 0 Then
                    .CharacterTable = arrColumns(intRow, 6)
                End If
            End If
            ' Zero or negative lengths in column 11 leave MaxCharacters at 0.
            .MaxCharacters = 0
            If NC(arrColumns(intRow, 11)) > 0 Then
                .MaxCharacters = arrColumns(intRow, 11)
            End If
            ' A row with an empty column 35 and 0 in column 36 gets "Microsoft Sans Serif" at size
            ' 8. The two flags are exact "Y" tests on columns 37 and 38, and the last argument is
            ' fixed at False.
            .Font = CreateFont(IIf(Len(CC(arrColumns(intRow, 35))) > 0, CC(arrColumns(intRow, 35)), "Microsoft Sans Serif"), IIf(NC(arrColumns(intRow, 36)) > 0, NC(arrColumns(intRow, 36)), 8), (CC(arrColumns(intRow, 37)) = "Y"), (CC(arrColumns(intRow, 38)) = "Y"), False)
        End With
        Return NewTextBox
    End Function
    '----- Set double to the current column properties
    Private Function SetDoubleProperties(ByVal arrColumns As Object, ByVal intRow As Integer) As VBP_Controls.ctlDoubleBox
        Dim NewDoubleBox As VBP_Controls.ctlDoubleBox = New VBP_Controls.ctlDoubleBox

        With NewDoubleBox
            .FocusSelect = True
            .Tag = intRow
            .UniqueID = intRow
            .ToolTip = arrColumns(intRow, 2)
            ' Column 45 is compared directly, without CC, so only a cell holding exactly "Y" turns
            ' the spinner on.
            .Spin = IIf(arrColumns(intRow, 45) = "Y", VBP_Controls.clsControls.SpinType.NormalSpin, VBP_Controls.clsControls.SpinType.NoSpin)
            .MinValue = NC(arrColumns(intRow, 63))
            .MaxValue = NC(arrColumns(intRow, 64))
            .Width = 67
            If NC(arrColumns(intRow, 3)) <> 0 Then
                .Width = Twips2Pixel(arrColumns(intRow, 3))
            End If
            .Height = 20
            If NC(arrColumns(intRow, 4)) <> 0 Then
                .Height = Twips2Pixel(arrColumns(intRow, 4))
            End If
            ' Column 14 sets the decimal places only when nonzero; otherwise the box shows whole
            ' numbers.
            .DecimalPlaces = 0
            If NC(arrColumns(intRow, 14)) <> 0 Then
                .DecimalPlaces = arrColumns(intRow, 14)
            End If
            .CustomFormat = CC(arrColumns(intRow, 59))

            .Font = CreateFont(IIf(Len(CC(arrColumns(intRow, 35))) > 0, CC(arrColumns(intRow, 35)), "Microsoft Sans Serif"), IIf(NC(arrColumns(intRow, 36)) > 0, NC(arrColumns(intRow, 36)), 8), (CC(arrColumns(intRow, 37)) = "Y"), (CC(arrColumns(intRow, 38)) = "Y"), False)
        End With
        Return NewDoubleBox
    End Function
    '----- Set checkbox to the current column properties
    Private Function SetCheckBoxProperties(ByVal arrColumns As Object, ByVal intRow As Integer) As CheckBox
        Dim NewCheckBox As CheckBox = New CheckBox
        ' Each checkbox gets its own ToolTip component, and the Disposed handler below disposes it
        ' together with the box.
        Dim yNewBoxTip As ToolTip = New ToolTip

        With NewCheckBox
            ' Unlike the other builders, the checkbox shows column 0 as its caption, with column 2
            ' still used as the tooltip.
            .Text = arrColumns(intRow, 0)
            .FlatStyle = FlatStyle.System
            .Tag = intRow
            yNewBoxTip.SetToolTip(NewCheckBox, arrColumns(intRow, 2))
            AddHandler NewCheckBox.Disposed, Sub(s As Object, ev As EventArgs) yNewBoxTip.Dispose()
            .Font = CreateFont(IIf(Len(CC(arrColumns(intRow, 35))) > 0, CC(arrColumns(intRow, 35)), "Microsoft Sans Serif"), IIf(NC(arrColumns(intRow, 36)) > 0, NC(arrColumns(intRow, 36)), 8), (CC(arrColumns(intRow, 37)) = "Y"), (CC(arrColumns(intRow, 38)) = "Y"), False)
        End With

        Return NewCheckBox
    End Function
    '----- Set date to the current column properties
    Private Function SetDateProperties(ByVal arrColumns As Object, ByVal intRow As Integer) As VBP_Controls.ctlDateBox
        Dim NewDateBox As VBP_Controls.ctlDateBox = New VBP_Controls.ctlDateBox

        With NewDateBox
            .Tag = intRow
            .UniqueID = intRow
            .ToolTip = arrColumns(intRow, 2)
            .UseAMPM = (CC(arrColumns(intRow, 56)) = "Y")
            ' The date drop-down and the spinner are on by default; only an "N" in column 54 or
            ' column 53 hides them.
            .ShowDateDrop = (CC(arrColumns(intRow, 54)) <> "N")
            .ShowSpinner = (CC(arrColumns(intRow, 53)) <> "N")
            ' ShowTime is only ever switched on here, so a row without "Y" in column 31 keeps the
            ' control's own default.
            .ShowCentury = True
            If CC(arrColumns(intRow, 31)) = "Y" Then
                .ShowTime = True
            End If
            .Font = CreateFont(IIf(Len(CC(arrColumns(intRow, 35))) > 0, CC(arrColumns(intRow, 35)), "Microsoft Sans Serif"), IIf(NC(arrColumns(intRow, 36)) > 0, NC(arrColumns(intRow, 36)), 8), (CC(arrColumns(intRow, 37)) = "Y"), (CC(arrColumns(intRow, 38)) = "Y"), False)
        End With

        Return NewDateBox
    End Function
    '----- Set memo to the current column properties
    Private Function SetMemoProperties(ByVal arrColumns As Object, ByVal intRow As Integer) As VBP_Controls.ctlMemo
        Dim NewMemoBox As VBP_Controls.ctlMemo = New VBP_Controls.ctlMemo

        With NewMemoBox
            .Tag = intRow
            .UniqueID = intRow
            .ToolTipText = arrColumns(intRow, 2)
            ' MaxLength uses the same column 11 rule as the text box: only positive values apply.
            .UseRTF = IIf(CC(arrColumns(intRow, 44)) = "Y", True, False)
            .MaxLength = 0
            If NC(arrColumns(intRow, 11)) > 0 Then
                .MaxLength = arrColumns(intRow, 11)
            End If
            ' For memos, the fourth font flag is also true when column 25 is "Y", even if column
            ' 38 is not.
            .Font = CreateFont(IIf(Len(CC(arrColumns(intRow, 35))) > 0, CC(arrColumns(intRow, 35)), "Microsoft Sans Serif"), IIf(NC(arrColumns(intRow, 36)) > 0, NC(arrColumns(intRow, 36)), 8), (CC(arrColumns(intRow, 37)) = "Y"), (CC(arrColumns(intRow, 38)) = "Y") Or (CC(arrColumns(intRow, 25)) = "Y"), False)
        End With

        Return NewMemoBox
    End Function
    '----- Set lookup to the current column properties
    Private Function SetLookupProperties(ByVal arrColumns As Object, ByVal intRow As Integer) As VBP_Lookup.ctlLookup
        Dim NewLookupBox As VBP_Lookup.ctlLookup = New VBP_Lookup.ctlLookup
        Dim blnAllowUpdates As Boolean
        Dim lngAutoCorrectSpeed As Long

        ' AllowEdit is True while SetupLookup runs, and afterwards it is replaced by whatever
        ' SetupLookup left in blnAllowUpdates.
        NewLookupBox.AllowEdit = True

        '----- Go create a new lookup.
        CommonQuery2.SetupLookup(objRefCommonDB, objSWCommonDB, intDBType, NewLookupBox, TableNumber, CLng(arrColumns(intRow, 15)), CStr(arrColumns(intRow, 7)), MaxRows, WildChar, m_strFlags, blnAllowUpdates, lngAutoCorrectSpeed)

        NewLookupBox.AllowEdit = blnAllowUpdates

        With NewLookupBox
            .Tag = intRow
            .UniqueID = intRow
            .ToolTip = arrColumns(intRow, 2)
            .FocusSelect = True
            ' Both flags compare the raw cells to "Y" without CC, so only an exact "Y" sets them.
            .EmptyIsValid = (arrColumns(intRow, 30) = "Y")
            .FieldRequired = (arrColumns(intRow, 8) = "Y")
            .Font = CreateFont(IIf(Len(CC(arrColumns(intRow, 35))) > 0, CC(arrColumns(intRow, 35)), "Microsoft Sans Serif"), IIf(NC(arrColumns(intRow, 36)) > 0, NC(arrColumns(intRow, 36)), 8), (CC(arrColumns(intRow, 37)) = "Y"), (CC(arrColumns(intRow, 38)) = "Y"), False)
        End With

        Return NewLookupBox
    End Function
End Class
