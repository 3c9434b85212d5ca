' Event handlers for a screen-definition editor. The public SW entry points receive a table number
' and forward the call to a private handler for that table: 1 RefParent, 3 RefDBSpecific, 4
' RefColumn, 5 RefGrid, 6 RefUDFColumn, 7 RefGrids. Those handlers read and write the editor's
' fields through r_objSW.DefField and mark changed fields with Changed = True. They also query and
' update the definition tables through objRefCommonDB, and they probe the described database
' through objCommonDB according to intDBType. SWLoadAfterInit fills combo lists before it runs a
' full recalc, and SWReCalc refreshes lookups before it dispatches.
Option Strict Off
Option Explicit On

Imports TorviLin
Imports CommonDBLayer
Imports VBP_Controls
Imports VBP_MultiSelect

Module Lib_SW
    ''' <summary>
    ''' Builds two combo lists from the UDF fields of the current screen. CONTAINER_COL_ID gets the
    ''' fields that can hold other fields, types "F" and "T". CONTAINER_TAB gets one entry per tab
    ''' of every "T" field. Each row holds the display text in column 0 and the stored value in
    ''' column 1. When v_blnGrid is False, the record being edited is left out of the container
    ''' list, so a field cannot be offered as its own container.
    ''' </summary>
    Private Sub LoadUDFColumns(ByRef r_objSW As clsSW, Optional ByVal v_blnGrid As Boolean = False)

        Dim rsTraverse As Arrayset = Nothing
        Dim lngUDFTabs As Integer
        Dim intCount As Integer
        Dim intPos As Integer
        Dim intTabNumber As Integer
        Dim strTraverseSQL As String
        Dim bolLoadCol As Boolean

        ' Both arrays start as Nothing and grow one row at a time through AddRow; every write that
        ' follows targets the UBound row, which is the row just added.
        Dim varDefaultValue As Object = Nothing
        Dim varArrayTabs As Object = Nothing

        'This code will load all the udf columns on a ref screen into the
        'container combobox; this column exists on both ref columns and
        'ref grids

        varDefaultValue = AddRow(varDefaultValue, 1)
        ' The seed row shows "Tab" and stores 0, so the container combo always offers a zero
        ' choice ahead of the field rows. The validation handlers treat CONTAINER_COL_ID 0 as "no
        ' container" and skip the container-type lookup for it.
        varDefaultValue(UBound(varDefaultValue), 0) = "Tab"
        varDefaultValue(UBound(varDefaultValue), 1) = 0

        ' Reads only rows flagged UDFField = 'Y' for the same Tab_LinkID as the record being
        ' edited. They are ordered by Column_Ref and then Col_ID, and the combo rows are appended
        ' in that order. Of the many columns selected, only CName, CType, Description, Col_ID,
        ' UDFTabs and LabelText are read below.
        strTraverseSQL = "SELECT Col_ID, CName, Description, CType, CSize," & _
                        " CHeight, CTop, CLeft, Tab, LabelText, Container_Col_ID," & _
                        " Container_Tab, FontName, FontSize, FontBold, FontItalic," & _
                        " CImage, ButtonType, UDFTabs, UDFTabsPerRow, ' ' As Activity," & _
                         " CheckType As Label3D, TabIndex, CProp, PicLocation, PicAction," & _
                         " UseWebPos, WebTop, WebLeft, WebHeight, WebWidth, TargetWindow," & _
                         " LabelWidth, URL, LineType, ResizeField, AllowDblClick FROM RefColumn" & _
                         " WHERE Tab_LinkID = " & r_objSW.DefField("Tab_LinkID").Value & " AND " & _
                         "UDFField = 'Y' " & _
                         "ORDER BY Column_Ref, Col_ID"

        objRefCommonDB.OpenArraySet(strTraverseSQL, rsTraverse)
        ' An empty result leaves only the seed row in the container list and leaves varArrayTabs
        ' as Nothing.
        If Not rsTraverse.IsEmptySet Then
            rsTraverse.MoveFirst()
            Do Until rsTraverse.EOF
                bolLoadCol = True

                ' In grid mode every UDF row qualifies. Otherwise, a row whose CNAME equals the
                ' CNAME of the record being edited is skipped.
                If Not v_blnGrid Then
                    If rsTraverse.DefField("CNAME").Value <> r_objSW.DefField("CNAME").Value Then
                        bolLoadCol = True
                    Else
                        bolLoadCol = False
                    End If
                End If

                If bolLoadCol Then
                    ' Only "F" and "T" rows become container choices. A row of any other type is
                    ' read but adds nothing to either list.
                    If rsTraverse.DefField("CType").Value = "F" Then
                        varDefaultValue = AddRow(varDefaultValue, 1)
                        varDefaultValue(UBound(varDefaultValue), 0) = rsTraverse.DefField("Description").Value
                        varDefaultValue(UBound(varDefaultValue), 1) = rsTraverse.DefField("Col_ID").Value
                    ElseIf rsTraverse.DefField("CType").Value = "T" Then

                        varDefaultValue = AddRow(varDefaultValue, 1)
                        ' For a tab field the display text falls back to CName when Description is
                        ' empty or only spaces; for example, Description "  " and CName "TABS1"
                        ' gives "TABS1".
                        varDefaultValue(UBound(varDefaultValue), 0) = IIf(Len(Trim(rsTraverse.DefField("Description").Value)) > 0, rsTraverse.DefField("Description").Value, rsTraverse.DefField("CName").Value)
                        varDefaultValue(UBound(varDefaultValue), 1) = rsTraverse.DefField("Col_ID").Value

                        'For Tabs make each tab number a possible container tab number
                        lngUDFTabs = NC(rsTraverse.DefField("UDFTabs").Value)

                        ' intPos marks where the next tab caption starts inside LabelText, which
                        ' holds the captions separated by "|".
                        intPos = 1
                        For intCount = 1 To lngUDFTabs

                            varArrayTabs = AddRow(varArrayTabs, 1)

                            ' Worked example: LabelText "Main|Detail" and UDFTabs 3. Pass 1 finds
                            ' "|" at 5, takes Mid(1,4) = "Main" and gives "Main Tab (1)", then
                            ' moves intPos to 6. Pass 2 finds no further "|" and gives "Detail Tab
                            ' (2)". Pass 3 also finds none; intPos did not move, so it gives
                            ' "Detail Tab (3)". The last segment is not trimmed.
                            intTabNumber = InStr(intPos, rsTraverse.DefField("LabelText").Value, "|", CompareMethod.Binary)
                            If intTabNumber > 0 Then
                                varArrayTabs(UBound(varArrayTabs), 0) = Trim(Mid(rsTraverse.DefField("LabelText").Value, intPos, intTabNumber - intPos)) & " Tab" & " (" & CStr(intCount) & ")"
                                intPos = intTabNumber + 1
                            Else
                                varArrayTabs(UBound(varArrayTabs), 0) = Mid(rsTraverse.DefField("LabelText").Value, intPos) & " Tab" & " (" & CStr(intCount) & ")"
                            End If
                            ' The stored value is the 1-based position of the tab within its own
                            ' field. With two tab fields in the list, both start their numbering
                            ' at 1.
                            varArrayTabs(UBound(varArrayTabs), 1) = intCount
                        Next intCount
                    End If
                End If

                ' The cursor must advance inside the loop; without MoveNext the Do Until EOF loop
                ' would never end.
                rsTraverse.MoveNext()
            Loop
        End If

        ' The container list is handed to the field here and flagged as changed, before the tab
        ' list is assigned.
        r_objSW.DefField("CONTAINER_COL_ID").ComboData = varDefaultValue
        r_objSW.DefField("CONTAINER_COL_ID").Changed = True

        If IsNothing(varArrayTabs) Then
            varDefaultValue = AddRow(varDefaultValue, 1)
            varDefaultValue(UBound(varDefaultValue), 0) = 0
            varDefaultValue(UBound(varDefaultValue), 1) = "None"
        End If

        ' CONTAINER_TAB gets the tab list from every tab field on the screen, not just from the
        ' selected container. When no tab field exists, this assigns Nothing.
        r_objSW.DefField("CONTAINER_TAB").ComboData = varArrayTabs
        r_objSW.DefField("CONTAINER_TAB").Changed = True

    End Sub

    ''' <summary>
    ''' Handles button clicks on the RefColumn editor (table 4). Button names arrive in upper case.
    ''' CMDCOMBOBOX goes to ShowCombo. The two font buttons pass the stored font through the form's
    ''' shared FontDialog1. CMDREFERENCE opens frmColumnLink with LinkType "C", sharing the same
    ''' reference connection.
    ''' </summary>
    Private Sub RefColumnButtonClick(ByVal lngTableNumber As Long, ByVal strColumnName As String, ByVal r_objSW As clsSW, ByVal r_frmRef As frmRefModal)
        Dim frmColumnLink As New frmColumnLink

        Select Case strColumnName
            Case "CMDCOMBOBOX"
                ShowCombo(lngTableNumber, strColumnName, r_objSW, r_frmRef)
            ' Font round trip: the dialog is seeded from the stored FontName, FontSize, FontBold
            ' and FontItalic so it opens on the current choice. After ShowDialog, whatever font
            ' the dialog holds is written back. The dialog result is not examined, so Cancel
            ' writes back the seeded font unchanged.
            Case "CMDFONT"
                '****************************************************
                'CREATE THE FONT
                '****************************************************
                r_frmRef.FontDialog1.Font = CreateFont(CStr(r_objSW.DefField("FontName").Value), CInt(r_objSW.DefField("FontSize").Value), r_objSW.DefField("FontBold").Value = "Y", r_objSW.DefField("FontItalic").Value = "Y", False)
                '****************************************************
                'GET NEW FONT INFO
                '****************************************************
                r_frmRef.FontDialog1.ShowDialog()
                r_objSW.DefField("FontName").Value = r_frmRef.FontDialog1.Font.Name
                r_objSW.DefField("FontName").Changed = True
                ' Stored sizes are whole points. Math.Round with 0 digits rounds a midpoint to the
                ' even neighbour, so 10.5 is stored as 10 and 11.5 as 12.
                r_objSW.DefField("FontSize").Value = Math.Round(r_frmRef.FontDialog1.Font.Size, 0)
                r_objSW.DefField("FontSize").Changed = True
                ' Bold and italic are kept as "Y"/"N" flags. That is the same encoding the seeding
                ' line turns back into Booleans with = "Y".
                r_objSW.DefField("FontBold").Value = IIf(r_frmRef.FontDialog1.Font.Bold, "Y", "N")
                r_objSW.DefField("FontBold").Changed = True
                r_objSW.DefField("FontItalic").Value = IIf(r_frmRef.FontDialog1.Font.Italic, "Y", "N")
                r_objSW.DefField("FontItalic").Changed = True
            ' Same round trip as CMDFONT, but it reads and writes the lbl-prefixed fields, so the
            ' label font is stored apart from the field font.
            Case "CMDLABELFONT"
                '****************************************************
                'CREATE THE FONT
                '****************************************************
                r_frmRef.FontDialog1.Font = CreateFont(CStr(r_objSW.DefField("lblFontName").Value), CInt(r_objSW.DefField("lblFontSize").Value), r_objSW.DefField("lblFontBold").Value = "Y", r_objSW.DefField("lblFontItalic").Value = "Y", False)
                '****************************************************
                'GET NEW FONT INFO
                '****************************************************
                r_frmRef.FontDialog1.ShowDialog()
                r_objSW.DefField("lblFontName").Value = r_frmRef.FontDialog1.Font.Name
                r_objSW.DefField("lblFontName").Changed = True
                r_objSW.DefField("lblFontSize").Value = Math.Round(r_frmRef.FontDialog1.Font.Size, 0)
                r_objSW.DefField("lblFontSize").Changed = True
                r_objSW.DefField("lblFontBold").Value = IIf(r_frmRef.FontDialog1.Font.Bold, "Y", "N")
                r_objSW.DefField("lblFontBold").Changed = True
                r_objSW.DefField("lblFontItalic").Value = IIf(r_frmRef.FontDialog1.Font.Italic, "Y", "N")
                r_objSW.DefField("lblFontItalic").Changed = True
            Case "CMDREFERENCE"
                ' The dialog works on the link of this one column, identified by Tab_LinkID and
                ' Col_ID. LinkType "C" separates these links from the grid links opened with "G"
                ' in RefGridButtonClick.
                frmColumnLink = New frmColumnLink
                With frmColumnLink
                    .objRefCommonDB = objRefCommonDB
                    .Tab_LinkID = CLng(r_objSW.DefField("Tab_LinkID").Value)
                    .Col_ID = CLng(r_objSW.DefField("Col_ID").Value)
                    .LinkType = "C"
                    .ShowDialog()
                End With
        End Select

    End Sub

    ''' <summary>
    ''' Runs after a RefColumn save. When CCombo is "N", the RefCombo rows keyed by this Tab_LinkID
    ''' and Col_ID are deleted, so a combo definition does not outlive the option that enabled it.
    ''' RefUDFCombo rows are not touched here. The ExecuteSQL result is not checked.
    ''' </summary>
    Private Sub RefColumnJustAfterSave(ByVal lngTableNumber As Long, ByVal r_objSW As clsSW, ByVal strActivity As String)
        'After a save if the user has not selected the combo option
        'then delete all related records in the RefCombo table

        Dim strSQL As String

        If r_objSW.DefField("CCombo").Value = "N" Then
            strSQL = "DELETE FROM RefCombo WHERE Tab_LinkID = " & r_objSW.DefField("Tab_LinkID").Value & " AND Col_ID = " & r_objSW.DefField("Col_ID").Value
            objRefCommonDB.ExecuteSQL(strSQL)
        End If

    End Sub

    ''' <summary>
    ''' Table 7 editor: CMDGRIDOPEN opens frmChildGrid modally on the grid identified by Tab_LinkID
    ''' and Grid_ID. The reference connection is shared, so the form edits the same database as this
    ''' editor.
    ''' </summary>
    Private Sub RefGridsButtonClick(ByVal lngTableNumber As Long, ByVal strColumnName As String, ByVal r_objSW As clsSW, ByVal r_frmRef As frmRefModal)

        Dim frmChildGrid As frmChildGrid

        Select Case strColumnName
            Case "CMDGRIDOPEN"
                frmChildGrid = New frmChildGrid
                With frmChildGrid
                    .objRefCommonDB = objRefCommonDB
                    .Tab_LinkID = CLng(r_objSW.DefField("Tab_LinkID").Value)
                    .Grid_ID = CLng(r_objSW.DefField("Grid_ID").Value)
                    .ShowDialog()
                End With
        End Select

    End Sub

    ''' <summary>
    ''' Font button for UDF fields (table 6). It works like the RefColumn font button, with two
    ''' differences: the size is stored without rounding, and the LabelText field is restyled right
    ''' away so the user sees the new font.
    ''' </summary>
    Private Sub RefUDFColumnButtonClick(ByVal lngTableNumber As Long, ByVal strColumnName As String, ByVal r_objSW As clsSW, ByVal r_frmRef As frmRefModal)
        Select Case strColumnName
            Case "CMDFONT"
                '****************************************************
                'CREATE THE FONT
                '****************************************************
                r_frmRef.FontDialog1.Font = CreateFont(CStr(r_objSW.DefField("FontName").Value), CInt(r_objSW.DefField("FontSize").Value), r_objSW.DefField("FontBold").Value = "Y", r_objSW.DefField("FontItalic").Value = "Y", False)
                '****************************************************
                'GET NEW FONT INFO
                '****************************************************
                r_frmRef.FontDialog1.ShowDialog()
                r_objSW.DefField("FontName").Value = r_frmRef.FontDialog1.Font.Name
                r_objSW.DefField("FontName").Changed = True
                ' Unlike the RefColumn handler, a fractional size such as 10.5 is stored as is.
                ' The preview below converts it with CInt, which also rounds a midpoint to even,
                ' so 10.5 previews as 10.
                r_objSW.DefField("FontSize").Value = r_frmRef.FontDialog1.Font.Size
                r_objSW.DefField("FontSize").Changed = True
                r_objSW.DefField("FontBold").Value = IIf(r_frmRef.FontDialog1.Font.Bold, "Y", "N")
                r_objSW.DefField("FontBold").Changed = True
                r_objSW.DefField("FontItalic").Value = IIf(r_frmRef.FontDialog1.Font.Italic, "Y", "N")
                r_objSW.DefField("FontItalic").Changed = True

                ' The preview is applied only when a font name is present. With a blank FontName
                ' the LabelText font is left as it was.
                If Len(Trim(CStr(r_objSW.DefField("FontName").Value))) > 0 Then
                    r_objSW.DefField("LabelText").Font = CreateFont(CStr(r_objSW.DefField("FontName").Value), CInt(r_objSW.DefField("FontSize").Value), r_objSW.DefField("FontBold").Value = "Y", r_objSW.DefField("FontItalic").Value = "Y", False)
                    r_objSW.DefField("LabelText").Changed = True
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Table 5 editor: CMDCHILDFIELD opens frmColumnLink with LinkType "G". Along with Tab_LinkID
    ''' and Col_ID, it passes Grid_Ref, so the link applies to one grid entry rather than to the
    ''' column as a whole.
    ''' </summary>
    Private Sub RefGridButtonClick(ByVal lngTableNumber As Long, ByVal strColumnName As String, ByVal r_objSW As clsSW, ByVal r_frmRef As frmRefModal)
        Dim frmColumnLink As New frmColumnLink

        Select Case strColumnName
            Case "CMDCHILDFIELD"
                '************************************************************
                'open the form to define the parent field for the link
                'if exists, update the parent field name, Col_ID
                '************************************************************
                frmColumnLink = New frmColumnLink
                With frmColumnLink
                    .objRefCommonDB = objRefCommonDB
                    .Tab_LinkID = CLng(r_objSW.DefField("Tab_LinkID").Value)
                    .Col_ID = CLng(r_objSW.DefField("Col_ID").Value)
                    .Grid_Ref = CLng(r_objSW.DefField("Grid_Ref").Value)
                    .LinkType = "G"
                    .ShowDialog()
                End With
        End Select

    End Sub

    ''' <summary>
    ''' Recalc for the RefColumn editor. With bolCheckAll every rule runs. Otherwise only the rules
    ''' tied to the changed field run; strColumnName arrives upper-cased. The combo button shows
    ''' only while CCombo is "Y".
    ''' </summary>
    Private Sub RefColumnRecalc(ByVal lngTableNumber As Long, ByVal bolCheckAll As Boolean, ByVal strColumnName As String, ByVal r_objSW As clsSW, ByVal strActivity As String)

        If bolCheckAll Or strColumnName = "CCOMBO" Then
            '************************************************************
            'IF COMBO SELECTED THEN SHOW THE EXTRA COMBO COMMAND BUTTON
            '************************************************************
            r_objSW.DefField("cmdComboBox").Visible = r_objSW.DefField("CCombo").Value = "Y"
            r_objSW.DefField("cmdComboBox").Changed = True
        End If

        ' Every field in this list can change what RefColumnEnableFields shows or enables, so any
        ' of them triggers a full recompute of those flags. A new field that affects visibility
        ' must be added here, or editing it will not refresh the form.
        If bolCheckAll Or _
             strColumnName = "CTYPE" Or _
             strColumnName = "REFERENCE" Or _
             strColumnName = "CPROP" Or _
             strColumnName = "CCOMBO" Or _
             strColumnName = "CONTAINER_COL_ID" Or _
             strColumnName = "SOUNDEX" Or _
             strColumnName = "RESIZEFIELD" Or _
             strColumnName = "USEWEBLOOKUP" Or _
             strColumnName = "ALLCOMBOCOLS" Then

            '*****************************************************************************
            'ENABLED CERTAIN FIELDS BASED ON WHETHER OR NOT THE REQUIRED
            'IS CHECKED
            '*****************************************************************************
            RefColumnEnableFields(r_objSW)

        End If

    End Sub

    ''' <summary>
    ''' Recalc for UDF fields (table 6). Each property field shows only for the CType values that
    ''' use it: "L" shows CheckType and URL; "U" shows the image, button, property, picture and
    ''' target fields; "T" shows the tab counts; "I" shows LineType; "Z" shows LabelWidth; "F" shows
    ''' NoBorder. DistanceFromBottom follows ResizeField instead.
    ''' </summary>
    Private Sub RefUDFColumnRecalc(ByVal lngTableNumber As Long, ByVal bolCheckAll As Boolean, ByVal strColumnName As String, ByVal r_objSW As clsSW, ByVal strActivity As String)
        Dim rsTraverse As Arrayset = Nothing
        Dim strTraverseSQL As String


        If bolCheckAll Or strColumnName = "CTYPE" Or _
                          strColumnName = "CONTAINER_COL_ID" Or _
                          strColumnName = "USEWEBPOS" Or _
                          strColumnName = "RESIZEFIELD" Then

            r_objSW.DefField("CheckType").Visible = (r_objSW.DefField("CType").Value = "L")
            r_objSW.DefField("CheckType").Changed = True
            r_objSW.DefField("URL").Visible = (r_objSW.DefField("CType").Value = "L")
            r_objSW.DefField("URL").Changed = True
            r_objSW.DefField("CImage").Visible = (r_objSW.DefField("CType").Value = "U")
            r_objSW.DefField("CImage").Changed = True
            r_objSW.DefField("ButtonType").Visible = (r_objSW.DefField("CType").Value = "U")
            r_objSW.DefField("ButtonType").Changed = True
            r_objSW.DefField("CProp").Visible = (r_objSW.DefField("CType").Value = "U")
            r_objSW.DefField("CProp").Changed = True
            r_objSW.DefField("AllowDblClick").Visible = (r_objSW.DefField("CType").Value = "U")
            r_objSW.DefField("AllowDblClick").Changed = True
            r_objSW.DefField("DistanceFromBottom").Visible = (r_objSW.DefField("ResizeField").Value = "Y")
            r_objSW.DefField("DistanceFromBottom").Changed = True
            r_objSW.DefField("NoBorder").Visible = (r_objSW.DefField("CType").Value = "F")
            r_objSW.DefField("NoBorder").Changed = True
            r_objSW.DefField("PicLocation").Visible = (r_objSW.DefField("CType").Value = "U")
            r_objSW.DefField("PicLocation").Changed = True
            r_objSW.DefField("PicAction").Visible = (r_objSW.DefField("CType").Value = "U")
            r_objSW.DefField("PicAction").Changed = True
            r_objSW.DefField("TargetWindow").Visible = (r_objSW.DefField("CType").Value = "U")
            r_objSW.DefField("TargetWindow").Changed = True
            r_objSW.DefField("UDFTabs").Visible = (r_objSW.DefField("CType").Value = "T")
            r_objSW.DefField("UDFTabs").Changed = True
            r_objSW.DefField("UDFTabsPerRow").Visible = (r_objSW.DefField("CType").Value = "T")
            r_objSW.DefField("UDFTabsPerRow").Changed = True
            r_objSW.DefField("LineType").Visible = (r_objSW.DefField("CType").Value = "I")
            r_objSW.DefField("LineType").Changed = True
            r_objSW.DefField("LabelWidth").Visible = (r_objSW.DefField("CType").Value = "Z")
            r_objSW.DefField("LabelWidth").Changed = True
            '*************************************************************************
            'ALLOW THE USER TO PICK A TAB IF THE CONTAINER IS A TAB
            'CHECK TO SEE IF THE CONTAINER IS A TAB; IF SO ALLOW THE USER TO PICK
            'THE UDF COMBO BOX
            '*************************************************************************
            r_objSW.DefField("CONTAINER_TAB").Enabled = False
            If r_objSW.DefField("CONTAINER_COL_ID").Value > 0 Then
                strTraverseSQL = "SELECT CType FROM RefColumn WHERE Tab_LinkID = " & r_objSW.DefField("Tab_LinkID").Value & " AND Col_ID = " & r_objSW.DefField("CONTAINER_COL_ID").Value
                If objRefCommonDB.OpenArraySet(strTraverseSQL, rsTraverse) Then
                    If Not rsTraverse.IsEmptySet Then
                        If rsTraverse.DefField("CType").Value = "T" Then
                            r_objSW.DefField("CONTAINER_TAB").Enabled = True
                        End If
                    End If
                End If
            End If
            r_objSW.DefField("CONTAINER_TAB").Changed = True
            '**************************************************************************
            'ENABLE/DISABLE THE WEBTOP AND WEBLEFT COLUMNS
            '**************************************************************************
            r_objSW.DefField("WebTop").Enabled = (r_objSW.DefField("UseWebPos").Value = "Y")
            r_objSW.DefField("WebLeft").Enabled = (r_objSW.DefField("UseWebPos").Value = "Y")
            r_objSW.DefField("WebTop").Changed = True
            r_objSW.DefField("WebLeft").Changed = True
        End If


        'change the font in the field to show what is being picked
        If bolCheckAll Then
            ' Only on a full recalc, such as the LOAD pass, is LabelText shown in the stored font.
            ' The font button updates the preview itself, so field-level recalcs skip this step.
            If Len(Trim(CStr(r_objSW.DefField("FontName").Value))) > 0 Then
                r_objSW.DefField("LabelText").Font = CreateFont(CStr(r_objSW.DefField("FontName").Value), CInt(r_objSW.DefField("FontSize").Value), r_objSW.DefField("FontBold").Value = "Y", r_objSW.DefField("FontItalic").Value = "Y", False)
                r_objSW.DefField("LabelText").Changed = True
            End If
        End If


    End Sub
    ''' <summary>
    ''' Recalc for table 7. DistanceFromBottom is enabled, not hidden, by ResizeField. The four
    ''' GridHide flags can be edited only while GridViewOnly is "N". RefGridsValidInput resets those
    ''' flags to "N" when the grid becomes view-only.
    ''' </summary>
    Private Sub RefGridsRecalc(ByVal lngTableNumber As Long, ByVal bolCheckAll As Boolean, ByVal strColumnName As String, ByVal r_objSW As clsSW, ByVal strActivity As String)
        If bolCheckAll Or _
            strColumnName = "RESIZEFIELD" Or _
            strColumnName = "GRIDVIEWONLY" Then

            r_objSW.DefField("DistanceFromBottom").Enabled = (r_objSW.DefField("ResizeField").Value = "Y")
            r_objSW.DefField("DistanceFromBottom").Changed = True
            r_objSW.DefField("GridHideAdd").Enabled = (r_objSW.DefField("GridViewOnly").Value = "N")
            r_objSW.DefField("GridHideAdd").Changed = True
            r_objSW.DefField("GridHideReplicate").Enabled = (r_objSW.DefField("GridViewOnly").Value = "N")
            r_objSW.DefField("GridHideReplicate").Changed = True
            r_objSW.DefField("GridHideDelete").Enabled = (r_objSW.DefField("GridViewOnly").Value = "N")
            r_objSW.DefField("GridHideDelete").Changed = True
            r_objSW.DefField("GridHidePrint").Enabled = (r_objSW.DefField("GridViewOnly").Value = "N")
            r_objSW.DefField("GridHidePrint").Changed = True
        End If

    End Sub

    ''' <summary>
    ''' This routine has no statements. For table 5, SWReCalc's only effect is therefore the
    ''' SetLookups call it makes when bolCheckAll is True.
    ''' </summary>
    Private Sub RefGridRecalc(ByVal lngTableNumber As Long, ByVal bolCheckAll As Boolean, ByVal strColumnName As String, ByVal r_objSW As clsSW, ByVal strActivity As String)

    End Sub

    ''' <summary>
    ''' Derives the visible and enabled state of every dependent field on the RefColumn editor. It
    ''' reads CType, CCombo, REFERENCE, CProp, ResizeField, Soundex and CONTAINER_COL_ID. It is
    ''' called from RefColumnRecalc whenever one of those inputs changes, and it recomputes
    ''' everything at once instead of only what changed.
    ''' </summary>
    Private Sub RefColumnEnableFields(ByRef r_objSW As clsSW)

        'SET LOCAL VARIABLES
        Dim rsTraverse As Arrayset = Nothing
        Dim strTraverseSQL As String

        '************************************************************
        'if the column is a time or date then show the inclTime field
        'otherwise don't show this field
        '************************************************************
        r_objSW.DefField("InclTime").Visible = r_objSW.DefField("CType").Value = "D"
        r_objSW.DefField("InclTime").Changed = True
        r_objSW.DefField("DateSpinner").Visible = r_objSW.DefField("CType").Value = "D"
        r_objSW.DefField("DateSpinner").Changed = True
        r_objSW.DefField("DateDrop").Visible = r_objSW.DefField("CType").Value = "D"
        r_objSW.DefField("DateDrop").Changed = True
        r_objSW.DefField("UseAMPM").Visible = r_objSW.DefField("CType").Value = "D"
        r_objSW.DefField("UseAMPM").Changed = True
        r_objSW.DefField("PlainTextDate").Visible = r_objSW.DefField("CType").Value = "D"
        r_objSW.DefField("PlainTextDate").Changed = True
        r_objSW.DefField("Min_Incr_15").Visible = r_objSW.DefField("CType").Value = "D"
        r_objSW.DefField("Min_Incr_15").Changed = True
        '************************************************************
        'if memo field then can make user pick rtf
        '************************************************************
        r_objSW.DefField("UseRTF").Visible = r_objSW.DefField("CType").Value = "M"
        r_objSW.DefField("UseRTF").Changed = True
        r_objSW.DefField("UseHTML").Visible = r_objSW.DefField("CType").Value = "M"
        r_objSW.DefField("UseHTML").Changed = True
        r_objSW.DefField("MemoLabelLeft").Visible = r_objSW.DefField("CType").Value = "M"
        r_objSW.DefField("MemoLabelLeft").Changed = True
        '************************************************************
        'is field type equals boolean then ask user if option for check
        'box is to be used
        '************************************************************
        r_objSW.DefField("CheckType").Visible = False
        If r_objSW.DefField("CType").Value = "B" Then
            r_objSW.DefField("CheckType").Visible = True
            r_objSW.DefField("CheckType").Label = "# Check Box"
        ElseIf ((r_objSW.DefField("CType").Value = "C") Or (r_objSW.DefField("CType").Value = "N")) And _
               (r_objSW.DefField("CCombo").Value = "N") Then
            'if user widht a percent field then give option for using spinner
            'instead of text
            r_objSW.DefField("CheckType").Visible = True
            r_objSW.DefField("CheckType").Label = "Use Spinner"
        End If
        'change the label so that the used knows what type to pick
        r_objSW.DefField("CheckType").Changed = True

        '*************************************************************************
        'SHOW FILE TEXTBOX IF COLUMN TYPE IS CHARACTER AND
        'NO COMBO; USER CAN HAVE FILE NAME IN BOX AND THE SELECTING THE BUTTON
        'TO BE PRESENTED A FILE OPEN SCREEN
        '*************************************************************************
        r_objSW.DefField("FileTextBox").Visible = (r_objSW.DefField("CType").Value = "C") And (r_objSW.DefField("CCombo").Value = "N")

        r_objSW.DefField("FileTextBox").Changed = True

        '*******************************************************************************
        'SHOW THE COMBO NOT REQUIRED FLAG IF A COMBO BOX IS TO BE USED
        '*******************************************************************************
        r_objSW.DefField("ComboNotReq").Visible = (r_objSW.DefField("CCombo").Value = "Y")
        r_objSW.DefField("ComboNotReq").Changed = True
        '*******************************************************************************
        'NEED TO SHOW THE webserver lookup flag if the use is using combos
        '*******************************************************************************
        r_objSW.DefField("UseWebLookup").Visible = (r_objSW.DefField("CCombo").Value = "Y")
        r_objSW.DefField("UseWebLookup").Changed = True
        r_objSW.DefField("AllComboCols").Visible = (r_objSW.DefField("CCombo").Value = "Y")
        r_objSW.DefField("AllComboCols").Changed = True
        '*******************************************************************************
        'only show web client combo width if combo is selected and client combo is in use
        '*******************************************************************************
        r_objSW.DefField("ComboWebWidth").Visible = (r_objSW.DefField("CCombo").Value = "Y") And (r_objSW.DefField("UseWebLookup").Value <> "Y")
        r_objSW.DefField("ComboWebWidth").Changed = True
        '*******************************************************************************
        'NEED TO SHOW THE MINVALUE AND MAXVALUE COMMENTS BOXES IF
        'TYPE EQUAL TO NUMERIC AND NO COMBO BOX IS TO BE USED
        '*******************************************************************************
        r_objSW.DefField("MinValue").Visible = (r_objSW.DefField("CType").Value = "N") And (r_objSW.DefField("CCombo").Value = "N")
        r_objSW.DefField("MinValue").Changed = True
        r_objSW.DefField("MaxValue").Visible = (r_objSW.DefField("CType").Value = "N") And (r_objSW.DefField("CCombo").Value = "N")
        r_objSW.DefField("MaxValue").Changed = True
        '*******************************************************************************
        'BASED ON THE CTYPE, SHOW THE CORRECT OPTION FRAME
        '*******************************************************************************
        r_objSW.DefField("fraChar").Visible = (r_objSW.DefField("CType").Value = "C") Or (r_objSW.DefField("CType").Value = "M")
        r_objSW.DefField("fraChar").Changed = True
        r_objSW.DefField("fraNum").Visible = (r_objSW.DefField("CType").Value = "N") Or (r_objSW.DefField("CType").Value = "S")
        r_objSW.DefField("fraNum").Changed = True
        r_objSW.DefField("MultiLine").Visible = (r_objSW.DefField("CType").Value = "C")
        r_objSW.DefField("MultiLine").Changed = True

        '*******************************************************************************
        'Disable the combo button if the field has a reference
        '*******************************************************************************
        If r_objSW.DefField("CType").Value = "N" Or r_objSW.DefField("CType").Value = "C" Then
            r_objSW.DefField("CCombo").Enabled = r_objSW.DefField("REFERENCE").Value = "N"
        Else
            r_objSW.DefField("CCombo").Enabled = False
        End If

        r_objSW.DefField("CCombo").Changed = True
        r_objSW.DefField("CDefVal").Visible = (r_objSW.DefField("REFERENCE").Value = "N")
        r_objSW.DefField("CDefVal").Enabled = True
        r_objSW.DefField("CDefVal").Changed = True

        '*******************************************************************************
        'set invisible for all columns
        '*******************************************************************************
        r_objSW.DefField("SeqName").Visible = False
        r_objSW.DefField("SeqFieldName").Visible = False
        r_objSW.DefField("CDefVal").Enabled = True

        If r_objSW.DefField("CType").Value = "S" Then
            '*****************************************************
            'if the sequence number is used then show three fields
            '*****************************************************
            r_objSW.DefField("Enabled").Enabled = False
            r_objSW.DefField("Enabled").Changed = True
            r_objSW.DefField("CDefVal").Enabled = False
            ' Under intDBType 0 or 2 both the sequence name and its field name show; under any
            ' other setting only SeqFieldName shows.
            If intDBType = 0 Or intDBType = 2 Then
                r_objSW.DefField("SeqName").Visible = True
                r_objSW.DefField("SeqFieldName").Visible = True
            Else
                r_objSW.DefField("SeqFieldName").Visible = True
            End If
        Else
            ' For any type other than "S", the Enabled option can be edited only when the field
            ' has no reference.
            r_objSW.DefField("Enabled").Enabled = (r_objSW.DefField("REFERENCE").Value = "N")
            r_objSW.DefField("Enabled").Changed = True
        End If
        r_objSW.DefField("SeqFieldName").Changed = True
        r_objSW.DefField("SeqName").Changed = True
        r_objSW.DefField("CDefVal").Changed = True

        '*******************************************************************************
        'NEED TO SHOW THE DistanceFromBottom COMMENT BOXES IF
        'RESIZE checked has been selected by the user
        '*******************************************************************************
        r_objSW.DefField("DistanceFromBottom").Visible = (r_objSW.DefField("ResizeField").Value = "Y")
        r_objSW.DefField("DistanceFromBottom").Changed = True

        '*******************************************************************************
        'NEED TO MAKE THE INPUT DEFAULT CORRECT FOR A AutoGen AND Sequence Number
        '*******************************************************************************
        If r_objSW.DefField("CType").Value = "A" Then
            r_objSW.DefField("Enabled").Enabled = False
            r_objSW.DefField("Enabled").Changed = True
            r_objSW.DefField("CDefVal").Enabled = False
            r_objSW.DefField("CDefVal").Changed = True
        ElseIf r_objSW.DefField("CType").Value = "S" Then
            r_objSW.DefField("Enabled").Enabled = (r_objSW.DefField("REFERENCE").Value = "N")
            r_objSW.DefField("Enabled").Changed = True
            r_objSW.DefField("CDefVal").Enabled = False
            r_objSW.DefField("CDefVal").Changed = True
        End If

        '*****************************************************************************
        'FOR REFERENCE FIELDS, THE REQUIRED FIELD SELECTION IS DISABLED
        '******************************************************************************
        r_objSW.DefField("CProp").Enabled = r_objSW.DefField("REFERENCE").Value = "N"
        r_objSW.DefField("CProp").Changed = True

        '*****************************************************************************
        'NO ENABLED CREQ UNLESS ITS AN EDIT FIELD
        '******************************************************************************
        r_objSW.DefField("CReq").Enabled = r_objSW.DefField("REFERENCE").Value = "N" And _
                                          r_objSW.DefField("CType").Value <> "S" And _
                                          r_objSW.DefField("CType").Value <> "A" And _
                                          r_objSW.DefField("CProp").Value = "E"
        r_objSW.DefField("CReq").Changed = True

        '*******************************************************************************
        'only enable the visible checkbox if the field has a reference
        '*******************************************************************************
        r_objSW.DefField("Visible").Enabled = r_objSW.DefField("REFERENCE").Value = "N"
        ' The reference button, handled as CMDREFERENCE in RefColumnButtonClick, shows only for
        ' fields that have a reference.
        r_objSW.DefField("cmdReference").Visible = r_objSW.DefField("REFERENCE").Value = "Y"
        r_objSW.DefField("cmdReference").Changed = True

        '*******************************************************************************
        'IF SOUNDEX SELECTED THEN THE USER MUST
        'SELECT A FIELD NAME FOR THE SOUND EX
        '*******************************************************************************
        r_objSW.DefField("SoundEXFieldName").Enabled = r_objSW.DefField("Soundex").Value = "Y"
        r_objSW.DefField("SoundEXFieldName").Changed = True

        '*************************************************************************
        'ALLOW THE USER TO PICK A TAB IF THE CONTAINER IS A TAB
        'CHECK TO SEE IF THE CONTAINER IS A TAB; IF SO ALLOW THE USER TO PICK
        'THE UDF COMBO BOX
        '*************************************************************************
        r_objSW.DefField("CONTAINER_TAB").Enabled = False
        If r_objSW.DefField("CONTAINER_COL_ID").Value > 0 Then
            strTraverseSQL = "SELECT CType FROM RefColumn WHERE Tab_LinkID = " & r_objSW.DefField("Tab_LinkID").Value & " AND Col_ID = " & r_objSW.DefField("CONTAINER_COL_ID").Value
            If objRefCommonDB.OpenArraySet(strTraverseSQL, rsTraverse) Then
                If Not rsTraverse.IsEmptySet Then
                    If rsTraverse.DefField("CType").Value = "T" Then
                        r_objSW.DefField("CONTAINER_TAB").Enabled = True
                    End If
                End If
            End If
        End If
        r_objSW.DefField("CONTAINER_TAB").Changed = True


    End Sub


    ''' <summary>
    ''' Validation for RefColumn (table 4), done in two phases. First, when a relevant field
    ''' changed, values that depend on it are coerced. Then, only when bolCheckAll is True, a chain
    ''' of checks runs. The first failure sets bolValid False, moves focus to the offending field
    ''' and exits. Some failures let the user continue. A field-level call never writes bolValid.
    ''' </summary>
    Private Sub RefColumnValidInput(ByVal lngTableNumber As Long, ByVal bolCheckAll As Boolean, ByVal strColumnName As String, ByVal r_objSW As clsSW, ByRef bolValid As Boolean, ByVal strActivity As String)

        Dim varValue As Object
        Dim rsContainer As Arrayset = Nothing
        Dim strCtrSQL As String
        Dim bolCheckUDFTabs As Boolean
        Dim rsTraverse As Arrayset = Nothing
        Dim strTraverseSQL As String

        varValue = Nothing

        If bolCheckAll Or _
             strColumnName = "CTYPE" Or _
             strColumnName = "REFERENCE" Or _
             strColumnName = "CPROP" Or _
             strColumnName = "CCOMBO" Or _
             strColumnName = "CONTAINER_COL_ID" Or _
             strColumnName = "SOUNDEX" Then
            '*****************************************************************************
            'if not a character, memo, automated and type of edit then set cCombo = "N"
            ' all other fields must have a combo property equal to no
            '*****************************************************************************
            If (r_objSW.DefField("CType").Value <> "N") And _
               (r_objSW.DefField("CType").Value <> "C") Then
                r_objSW.DefField("CCombo").Value = "N"
                r_objSW.DefField("CCombo").Changed = True
            End If

            'automated columns cannot have a reference
            If r_objSW.DefField("CType").Value = "S" Then
                r_objSW.DefField("Enabled").Value = "N"
                r_objSW.DefField("Enabled").Changed = True
                r_objSW.DefField("CReq").Value = "Y"
                r_objSW.DefField("CReq").Changed = True
            End If

            'autogens cannot be required or have a default value
            If r_objSW.DefField("CType").Value = "A" Then
                r_objSW.DefField("CReq").Value = "N"
                r_objSW.DefField("CReq").Changed = True
                r_objSW.DefField("Enabled").Value = "N"
                r_objSW.DefField("Enabled").Changed = True
                r_objSW.DefField("CDefVal").Value = ""
                r_objSW.DefField("CDefVal").Changed = True
                r_objSW.DefField("CIntDigits").Value = 10
                r_objSW.DefField("CIntDigits").Changed = True
                r_objSW.DefField("CDecDigits").Value = 0
                r_objSW.DefField("CDecDigits").Changed = True

            End If

            ' A referenced field cannot also have a combo, so CCombo is set to "N".
            If r_objSW.DefField("REFERENCE").Value = "Y" Then
                r_objSW.DefField("CCombo").Value = "N"
                r_objSW.DefField("CCombo").Changed = True
            End If

            If r_objSW.DefField("REFERENCE").Value = "Y" Then
                r_objSW.DefField("CCombo").Value = "N"
                r_objSW.DefField("CCombo").Changed = True
            End If
        End If

        '*************************************************************************
        'verify that the column exists is something has been entered in
        '*************************************************************************
        If bolCheckAll Then
            ' The table name is looked up once here. The Soundex check further down reuses the
            ' same rsTraverse. bolValid is set True before any check, so a run with no failure
            ' reports valid.
            objRefCommonDB.OpenArraySet("SELECT TableName FROM RefParent WHERE Tab_LinKID = " & r_objSW.DefField("Tab_LinkID").Value, rsTraverse)
            bolValid = True
            ' A column that cannot be queried is only a warning. Answering Yes continues with the
            ' remaining checks, and only No fails validation.
            If Not ValidColumnName(r_objSW.DefField("CNAME").Value, rsTraverse.DefField("TableName").Value) Then
                If MsgBox("Column Does Not Exist!!" & vbCr & "Continue Anyway!", MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, "Entry Error") = MsgBoxResult.No Then
                    bolValid = False
                    r_objSW.DefField("CNAME").SetFocus = True
                    r_objSW.DefField("CNAME").Changed = True
                    Exit Sub
                End If
            End If
            '*************************************************************************
            'VERIFY THAT A NAME WAS ENTERED
            '*************************************************************************
            If Len(Trim(r_objSW.DefField("CNAME").Value)) = 0 Then
                MsgBox("DB Column Name Required!", MsgBoxStyle.Exclamation, "Validation Error")
                bolValid = False
                r_objSW.DefField("CNAME").SetFocus = True
                r_objSW.DefField("CNAME").Changed = True
                Exit Sub
            End If
            '*************************************************************************
            'VERIFY THAT A LABEL WAS ENTERED
            '*************************************************************************
            If Len(Trim(r_objSW.DefField("SLabel").Value)) = 0 Then
                If MsgBox("Missing Label!  Continue?", MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, "Validation Error") = MsgBoxResult.No Then
                    bolValid = False
                    r_objSW.DefField("SLabel").SetFocus = True
                    r_objSW.DefField("SLabel").Changed = True
                    Exit Sub
                End If
            End If
            '*************************************************************************
            'VERIFY THAT COLUMN SIZE IS > 0 WAS ENTERED
            '*************************************************************************
            If r_objSW.DefField("CSize").Value <= 0 Then
                MsgBox("Field Size Required!", MsgBoxStyle.Exclamation, "Validation Error")
                bolValid = False
                r_objSW.DefField("CSize").SetFocus = True
                r_objSW.DefField("CSize").Changed = True
                Exit Sub
            End If
            '************************************************************************
            'must define the height
            '************************************************************************
            If r_objSW.DefField("CHeight").Value < 0 Then
                MsgBox("Field Height is Required!", MsgBoxStyle.Exclamation, "Validation Error")
                bolValid = False
                r_objSW.DefField("CHeight").SetFocus = True
                r_objSW.DefField("CHeight").Changed = True
                Exit Sub
            End If
            '*************************************************************************
            'Make sure that the number of digits are within the allowable range
            '*************************************************************************
            If (r_objSW.DefField("CIntDigits").Value < 1 Or r_objSW.DefField("CIntDigits").Value > 15) And (r_objSW.DefField("CType").Value = "N") Then
                MsgBox("Integer Digits Must Be Between 1 and 15!", MsgBoxStyle.Exclamation, "Validation Error")
                bolValid = False
                r_objSW.DefField("CIntDigits").SetFocus = True
                r_objSW.DefField("CIntDigits").Changed = True
                Exit Sub
            End If
            If (r_objSW.DefField("CDecDigits").Value < 0 Or r_objSW.DefField("CDecDigits").Value > 15) And (r_objSW.DefField("CType").Value = "N") Then
                MsgBox("Decimal Digits Must Be Between 1 and 15!", MsgBoxStyle.Exclamation, "Validation Error")
                bolValid = False
                r_objSW.DefField("CDecDigits").SetFocus = True
                r_objSW.DefField("CDecDigits").Changed = True
                Exit Sub
            End If
            '*************************************************************************
            'if the sequence number is used then make sure that there is something
            'entered to the sequence number box.  if so then check to see if the
            'sequence number field used for the calcualtion exists, either a sequence
            'name or a column
            '*************************************************************************
            If r_objSW.DefField("CType").Value = "S" Then
                ' Resume Next turns a failing probe query into a nonzero Err.Number instead of a
                ' jump, and it stays in force for the rest of this call. Under intDBType 1 the
                ' probe reads SeqName.NextVal from Dual. Under any other setting it selects
                ' SeqFieldName from the table named by SeqName.
                On Error Resume Next
                'Create the select statement
                Select Case intDBType
                    Case 1
                        'oracle
                        strTraverseSQL = "SELECT " & Trim(r_objSW.DefField("SeqName").Value) & ".NextVal FROM Dual"
                    Case Else
                        strTraverseSQL = "SELECT " & Trim(r_objSW.DefField("SeqFieldName").Value) & " FROM " & r_objSW.DefField("SeqName").Value
                End Select
                'Test the statement
                bolCheckUDFTabs = objCommonDB.UseMsgBoxForErrors
                objCommonDB.UseMsgBoxForErrors = False
                objCommonDB.OpenSQL(strTraverseSQL, varValue, Nothing, False)
                objCommonDB.UseMsgBoxForErrors = bolCheckUDFTabs
                'If there is an error with the SQL then check if the user wants
                'to continue on with the error
                If Err.Number Then
                    If MsgBox("Sequence Number Generator is Invalid!! Continue!!", MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, "Validation Error") = MsgBoxResult.No Then
                        bolValid = False
                        r_objSW.DefField("SeqName").SetFocus = True
                        r_objSW.DefField("SeqName").Changed = True
                        Exit Sub
                    End If
                End If
            End If
            '*************************************************************************
            'VERIFY THAT DEFAULT VALUE IS NUMERIC ONLY FOR EDIT FIELDS
            '*************************************************************************
            If r_objSW.DefField("CType").Value = "N" Or r_objSW.DefField("CType").Value = "B" Then
                If Len(Trim(r_objSW.DefField("CDefVal").Value)) > 0 Then
                    If Not IsNumeric(r_objSW.DefField("CDefVal").Value) Then
                        MsgBox("Default Value Must be Numeric!", MsgBoxStyle.Exclamation, "Validation Error")
                        bolValid = False
                        r_objSW.DefField("CDefVal").SetFocus = True
                        r_objSW.DefField("CDefVal").Changed = True
                        Exit Sub
                    End If
                End If
            End If
            '*************************************************************************
            'IF SOUNDEX SELECTED THEN THE USER MUST
            'SELECT A FIELD NAME FOR THE SOUND EX
            '*************************************************************************
            If r_objSW.DefField("Soundex").Value = "Y" Then
                If Len(Trim((r_objSW.DefField("SoundEXFieldName").Value))) = 0 Then
                    MsgBox("Sound Ex Column Name Required!", MsgBoxStyle.Exclamation, "Validation Error")
                    bolValid = False
                    r_objSW.DefField("SoundEXFieldName").SetFocus = True
                    r_objSW.DefField("SoundEXFieldName").Changed = True
                    Exit Sub
                    'verify that the column exists is something has been entered in
                ElseIf Not ValidColumnName(r_objSW.DefField("SoundEXFieldName").Value, rsTraverse.DefField("TableName").Value) Then
                    If MsgBox("SoundEx Column Does Not Exist!!" & vbCr & "Continue Anyway!", MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, "Entry Error") = MsgBoxResult.No Then
                        bolValid = False
                        r_objSW.DefField("SoundEXFieldName").SetFocus = True
                        r_objSW.DefField("SoundEXFieldName").Changed = True
                        Exit Sub
                    End If
                End If
            End If

            '*************************************************************************
            'If the container is a tab then the entry must be > 0
            '*************************************************************************
            If r_objSW.DefField("CONTAINER_COL_ID").Value > 0 And r_objSW.DefField("CONTAINER_TAB").Value = 0 Then
                strCtrSQL = "SELECT CType FROM RefColumn WHERE Tab_LinkID = " & r_objSW.DefField("Tab_LinkID").Value & " AND Col_ID = " & r_objSW.DefField("CONTAINER_COL_ID").Value
                If objRefCommonDB.OpenArraySet(strCtrSQL, rsContainer) Then
                    If Not rsContainer.IsEmptySet Then
                        If rsContainer.DefField("CType").Value = "T" And r_objSW.DefField("CONTAINER_TAB").Value = 0 Then
                            MsgBox("Since the Container is a tab you must have a tab number assigned!", MsgBoxStyle.Exclamation, "Validation Error")
                            bolValid = False
                            r_objSW.DefField("CONTAINER_TAB").SetFocus = True
                            r_objSW.DefField("CONTAINER_TAB").Changed = True
                            Exit Sub
                        End If
                    End If
                End If
            End If

            '*************************************************************************
            'Every record in columns should have a unique column ref.  Set the
            '*************************************************************************
            If r_objSW.DefField("Column_Ref").Value = 0 Then
                strTraverseSQL = "SELECT Max(Column_Ref) As MaxColumn_Ref FROM RefColumn WHERE Tab_LinkID = " & r_objSW.DefField("Tab_LinkID").Value & " AND Col_ID = " & r_objSW.DefField("Col_ID").Value
                If objRefCommonDB.OpenArraySet(strTraverseSQL, rsContainer) Then
                    If Not rsContainer.IsEmptySet Then
                        r_objSW.DefField("Column_Ref").Value = rsContainer.DefField("MaxColumn_Ref").Value + 1
                        r_objSW.DefField("Column_Ref").Changed = True
                    End If
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Validation for UDF fields (table 6). It first keeps the web position consistent with
    ''' UseWebPos. With bolCheckAll, it then runs required-value checks followed by the
    ''' container-tab and Column_Ref steps shared with RefColumnValidInput.
    ''' </summary>
    Private Sub RefUDFColumnValidInput(ByVal lngTableNumber As Long, ByVal bolCheckAll As Boolean, ByVal strColumnName As String, ByVal r_objSW As clsSW, ByRef bolValid As Boolean, ByVal strActivity As String)
        Dim rsContainer As Arrayset = Nothing
        Dim strCtrSQL As String
        Dim rsTraverse As Arrayset = Nothing
        Dim strTraverseSQL As String

        '*************************************************************************
        ' If a web position is specified then set the appropriate web
        ' position information
        '*************************************************************************
        If bolCheckAll Or strColumnName = "USEWEBPOS" Or _
                          strColumnName = "WEBTOP" Or _
                          strColumnName = "WEBLEFT" Then
            ' UseWebPos "N" zeroes both web coordinates. With "Y", a coordinate still at 0 is
            ' filled from CTop or CLeft through Twips2Pixel, while a coordinate the user already
            ' entered, such as WebTop 120, is kept.
            If r_objSW.DefField("UseWebPos").Value = "N" Then
                r_objSW.DefField("WebTop").Value = 0
                r_objSW.DefField("WebTop").Changed = True
                r_objSW.DefField("WebLeft").Value = 0
                r_objSW.DefField("WebLeft").Changed = True
            Else
                If r_objSW.DefField("WebTop").Value = 0 Then
                    r_objSW.DefField("WebTop").Value = Twips2Pixel(r_objSW.DefField("CTop").Value)
                    r_objSW.DefField("WebTop").Changed = True
                End If
                If r_objSW.DefField("WebLeft").Value = 0 Then
                    r_objSW.DefField("WebLeft").Value = Twips2Pixel(r_objSW.DefField("CLeft").Value)
                    r_objSW.DefField("WebLeft").Changed = True
                End If
            End If
        End If

        '*************************************************************************
        'verify that the column exists is something has been entered in
        '*************************************************************************
        If bolCheckAll Then
            strTraverseSQL = "SELECT TableName FROM RefParent WHERE Tab_LinKID = " & r_objSW.DefField("Tab_LinkID").Value
            objRefCommonDB.OpenArraySet(strTraverseSQL, rsTraverse)
            bolValid = True
            '*************************************************************************
            'VERIFY THAT A NAME WAS ENTERED
            '*************************************************************************
            If Len(Trim(r_objSW.DefField("CNAME").Value)) = 0 Then
                MsgBox("DB Column Name Required!", MsgBoxStyle.Exclamation, "Validation Error")
                bolValid = False
                r_objSW.DefField("CNAME").SetFocus = True
                r_objSW.DefField("CNAME").Changed = True
                Exit Sub
                '*************************************************************************
                'VERIFY THAT A LABEL WAS ENTERED
                '*************************************************************************
            ElseIf Len(Trim(r_objSW.DefField("LabelText").Value)) = 0 AndAlso _
                   MsgBox("Missing Label!  Continue?", MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, "Validation Error") = MsgBoxResult.No Then
                bolValid = False
                r_objSW.DefField("LabelText").SetFocus = True
                r_objSW.DefField("LabelText").Changed = True
                Exit Sub
                '*************************************************************************
                'VERIFY THAT COLUMN SIZE IS > 0 WAS ENTERED
                '*************************************************************************
            ElseIf r_objSW.DefField("CSize").Value <= 0 Then
                MsgBox("Field Size Required!", MsgBoxStyle.Exclamation, "Validation Error")
                bolValid = False
                r_objSW.DefField("CSize").SetFocus = True
                r_objSW.DefField("CSize").Changed = True
                Exit Sub
                '************************************************************************
                'must define the height
                '************************************************************************
            ElseIf r_objSW.DefField("CHeight").Value < 0 Then
                MsgBox("Field Height is Required!", MsgBoxStyle.Exclamation, "Validation Error")
                bolValid = False
                r_objSW.DefField("CHeight").SetFocus = True
                r_objSW.DefField("CHeight").Changed = True
                Exit Sub
            End If

            '*************************************************************************
            'If the container is a tab then the entry must be > 0
            '*************************************************************************
            If r_objSW.DefField("CONTAINER_COL_ID").Value > 0 And r_objSW.DefField("CONTAINER_TAB").Value = 0 Then
                strCtrSQL = "SELECT CType FROM RefColumn WHERE Tab_LinkID = " & r_objSW.DefField("Tab_LinkID").Value & " AND Col_ID = " & r_objSW.DefField("CONTAINER_COL_ID").Value
                If objRefCommonDB.OpenArraySet(strCtrSQL, rsContainer) Then
                    If Not rsContainer.IsEmptySet Then
                        If rsContainer.DefField("CType").Value = "T" And r_objSW.DefField("CONTAINER_TAB").Value = 0 Then
                            MsgBox("Since the Container is a tab you must have a tab number assigned!", MsgBoxStyle.Exclamation, "Validation Error")
                            bolValid = False
                            r_objSW.DefField("CONTAINER_TAB").SetFocus = True
                            r_objSW.DefField("CONTAINER_TAB").Changed = True
                            Exit Sub
                        End If
                    End If
                End If
            End If

            '*************************************************************************
            'Every record in columns should have a unique column ref.  Set the
            '*************************************************************************
            If r_objSW.DefField("Column_Ref").Value = 0 Then
                strTraverseSQL = "SELECT Max(Column_Ref) As MaxColumn_Ref FROM RefColumn WHERE Tab_LinkID = " & r_objSW.DefField("Tab_LinkID").Value & " AND Col_ID = " & r_objSW.DefField("Col_ID").Value
                If objRefCommonDB.OpenArraySet(strTraverseSQL, rsContainer) Then
                    If Not rsContainer.IsEmptySet Then
                        r_objSW.DefField("Column_Ref").Value = rsContainer.DefField("MaxColumn_Ref").Value + 1
                        r_objSW.DefField("Column_Ref").Changed = True
                    End If
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Table 7: turning on GridViewOnly resets all four GridHide flags to "N". RefGridsRecalc
    ''' disables the same flags while view-only is on. bolValid is never changed here.
    ''' </summary>
    Private Sub RefGridsValidInput(ByVal lngTableNumber As Long, ByVal bolCheckAll As Boolean, ByVal strColumnName As String, ByVal r_objSW As clsSW, ByRef bolValid As Boolean, ByVal strActivity As String)
        '************************************************************
        'if a view only grid then make all other options zero (no)
        '************************************************************
        If bolCheckAll Or _
            strColumnName = "GRIDVIEWONLY" Then
            If r_objSW.DefField("GridViewOnly").Value = "Y" Then
                r_objSW.DefField("GridHideAdd").Value = "N"
                r_objSW.DefField("GridHideAdd").Changed = True
                r_objSW.DefField("GridHideReplicate").Value = "N"
                r_objSW.DefField("GridHideReplicate").Changed = True
                r_objSW.DefField("GridHideDelete").Value = "N"
                r_objSW.DefField("GridHideDelete").Changed = True
                r_objSW.DefField("GridHidePrint").Value = "N"
                r_objSW.DefField("GridHidePrint").Changed = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Table 5: when the user picks a column and SLabel is still blank, the label and size are
    ''' copied from that column's RefColumn row. The copied label is its SLabel, or its Description
    ''' when SLabel is blank; for example, a blank SLabel with Description "Cust" gives "Cust".
    ''' cmdChildField shows only while Link is "Y".
    ''' </summary>
    Private Sub RefGridValidInput(ByVal lngTableNumber As Long, ByVal bolCheckAll As Boolean, ByVal strColumnName As String, ByVal r_objSW As clsSW, ByRef bolValid As Boolean, ByVal strActivity As String)

        Dim rsTraverse As Arrayset = Nothing
        Dim strTraverseSQL As String

        '************************************************************
        'get the field label if it is blank; use the correct
        'information from the column table
        '************************************************************
        If strColumnName = "COL_ID" And Len(Trim(r_objSW.DefField("SLabel").Value)) = 0 Then
            strTraverseSQL = "SELECT SLabel, Description, CSize FROM RefColumn WHERE Tab_LinkID = " & r_objSW.DefField("Tab_LinkID").Value & " AND Col_ID = " & r_objSW.DefField("Col_ID").Value
            If objRefCommonDB.OpenArraySet(strTraverseSQL, rsTraverse) Then
                If Not rsTraverse.IsEmptySet Then
                    r_objSW.DefField("SLabel").Value = IIf(Len(Trim(rsTraverse.DefField("SLabel").Value)) = 0, rsTraverse.DefField("Description").Value, rsTraverse.DefField("SLabel").Value)
                    r_objSW.DefField("SLabel").Changed = True
                    r_objSW.DefField("CSize").Value = rsTraverse.DefField("CSize").Value
                    r_objSW.DefField("CSize").Changed = True
                End If
            End If
        End If
        '************************************************************
        'show the child link button if necessary
        '************************************************************
        If bolCheckAll Or strColumnName = "LINK" Then
            r_objSW.DefField("cmdChildField").Visible = r_objSW.DefField("Link").Value = "Y"
            r_objSW.DefField("cmdChildField").Changed = True
        End If

    End Sub


    ''' <summary>
    ''' Prepares the RefColumn editor. It first fills the container combos. It then queries one row
    ''' from the screen's own table, only to learn that table's column names. Those names,
    ''' upper-cased and sorted, become the choices for both CNAME and SoundEXFieldName.
    ''' </summary>
    Public Sub RefColumnLoadAfterInit(ByVal lngTableNumber As Long, ByVal r_objSW As TorviLin.clsSW)
        Dim varValue As Object
        Dim varDefaultValue As Object
        Dim varArray As Object
        Dim intCount As Integer
        Dim intMax As Integer
        Dim rsTraverse As Arrayset = Nothing
        Dim strTraverseSQL As String

        varDefaultValue = Nothing
        varValue = Nothing

        ' The container lists must exist before SWLoadAfterInit runs the full recalc that reads
        ' CONTAINER_COL_ID.
        LoadUDFColumns(r_objSW, False)

        varArray = Nothing

        'get the table name from the refparent table

        If objRefCommonDB.OpenArraySet("SELECT TableName FROM RefParent WHERE Tab_LinkID = " & r_objSW.DefField("Tab_LinkID").Value, rsTraverse) Then
            If Not rsTraverse.IsEmptySet Then

                ' From here on, any runtime error jumps to the LookupError label at the end, which
                ' leaves the CNAME and soundex combos as they were.
                On Error GoTo LookupError

                'limit the fields display to one
                Select Case intDBType
                    Case 0, 2
                        'DBFACTORY
                        strTraverseSQL = "SELECT TOP 1 * FROM " & rsTraverse.DefField("TableName").Value
                    Case Else
                        objCommonDB.MaxRecords = 1
                        strTraverseSQL = "SELECT * FROM " & rsTraverse.DefField("TableName").Value
                End Select

                If objCommonDB.OpenSQL(strTraverseSQL, varValue, varDefaultValue, False) Then

                    ' The column-name list comes from OpenSQL's third argument, read as a
                    ' two-dimensional array whose column 0 holds each name; intMax is its last row
                    ' index.
                    intMax = UBound(varDefaultValue)
                    ReDim varArray(intMax, 1)
                    For intCount = 0 To intMax
                        ' Display text and stored value are the same upper-cased name. For
                        ' example, "CustName" becomes "CUSTNAME" in both columns, which is the
                        ' form CNAME is compared and stored in.
                        varArray(intCount, 0) = UCase(varDefaultValue(intCount, 0))
                        varArray(intCount, 1) = UCase(varDefaultValue(intCount, 0))
                    Next intCount

                    ' The list is sorted on column 0 before it is assigned, so both combos show
                    ' the names in sorted order.
                    varArray = ArraySort(varArray, 0)
                    '**************************************************
                    'assign the fields name back to the fields
                    '**************************************************
                    r_objSW.DefField("CNAME").ComboData = varArray

                    r_objSW.DefField("CNAME").Changed = True

                    '************************************************************
                    'load the combobox names for the soundex
                    '************************************************************
                    r_objSW.DefField("SoundEXFieldName").ComboData = varArray
                    r_objSW.DefField("SoundEXFieldName").Changed = True

                End If


                objCommonDB.MaxRecords = 0
            End If
        End If

LookupError:

    End Sub

    ''' <summary>
    ''' Copies a whole screen definition under a new Tab_LinkID in one transaction. A blank name
    ''' from the prompt cancels before any write. Otherwise the RefParent row is re-added with the
    ''' new id and name. Then every row of the twelve child tables listed below is re-added with
    ''' only Tab_LinkID changed.
    ''' </summary>
    Private Sub ReplicateScreen(ByVal r_objSW As TorviLin.clsSW)
        Dim strScreenName As String
        ' The upper bound of 11 gives twelve slots, indices 0 to 11, one for each child table
        ' copied in the loop.
        Dim strReplicateTables(11) As String

        Dim intCount As Integer
        Dim intMaxArray As Integer
        Dim rsTraverse As Arrayset = Nothing
        Dim strTraverseSQL As String
        Dim lngNewTab_LinkID As Long

        strReplicateTables(0) = "RefColumn"
        strReplicateTables(1) = "RefAddLinks"
        strReplicateTables(2) = "RefCombo"
        strReplicateTables(3) = "RefDBSpecific"
        strReplicateTables(4) = "RefDelete"
        strReplicateTables(5) = "RefFieldLookup"
        strReplicateTables(6) = "RefGrid"
        strReplicateTables(7) = "RefGrids"
        strReplicateTables(8) = "RefGridsFields"
        strReplicateTables(9) = "RefGridsLink"
        strReplicateTables(10) = "RefTab"
        strReplicateTables(11) = "RefUDFCombo"

        strScreenName = InputBox("Enter the new Screen Name!", "SW Replicate", r_objSW.DefField("User_Reference").Value)
        If Len(Trim(strScreenName)) > 0 Then

            objRefCommonDB.BeginTrans()

            '**********************************************************
            'create a new parent record to work with
            '**********************************************************
            lngNewTab_LinkID = NewSeqID(objRefCommonDB, "RefParent", "Tab_LinkID", "SeqNumbers", "Tab_LinkID", False)

            strTraverseSQL = "SELECT * FROM RefParent WHERE Tab_LinkID = " & r_objSW.DefField("Tab_LinkID").Value
            If objRefCommonDB.OpenArraySet(strTraverseSQL, rsTraverse) Then

                With rsTraverse
                    If Not .IsEmptySet Then
                        ' The parent row keeps all its other settings. Only the key, Description
                        ' and User_Reference change, and both text columns take the entered name.
                        .DefField("Tab_LinkID").Value = lngNewTab_LinkID
                        .DefField("Description").Value = strScreenName
                        .DefField("User_Reference").Value = strScreenName
                        .AddToDB()
                    End If
                End With

            End If

            intMaxArray = UBound(strReplicateTables)

            For intCount = 0 To intMaxArray
                '**********************************************************
                'open all child tables of RefParent and add replicant
                '**********************************************************
                strTraverseSQL = "SELECT * FROM " & strReplicateTables(intCount) & " WHERE Tab_LinkID = " & r_objSW.DefField("Tab_LinkID").Value
                If objRefCommonDB.OpenArraySet(strTraverseSQL, rsTraverse) Then

                    With rsTraverse
                        If Not .IsEmptySet Then
                            .MoveFirst()
                            Do Until .EOF
                                ' Only the key is overwritten before AddToDB. Col_ID, Grid_ID and
                                ' the other columns carry over from the source row as read, so
                                ' links between the copied child rows stay consistent under the
                                ' new Tab_LinkID.
                                .DefField("Tab_LinkID").Value = lngNewTab_LinkID
                                .AddToDB()
                                .MoveNext()
                            Loop
                        End If
                    End With

                End If
            Next intCount

            ' The transaction is committed only after the parent and all twelve tables have been
            ' processed.
            objRefCommonDB.CommitTrans()

            ' RefreshGrid is set so the editor's list of screens shows the new copy.
            r_objSW.RefreshGrid = True

            MsgBox("Replication Complete!", MsgBoxStyle.Exclamation, "SW Replicate")

        End If
    End Sub

    ''' <summary>
    ''' Imports screen definitions from another reference database. The connection settings come
    ''' from frmAccessType, opened through its My.Forms default instance. A new clsCommonDBLayer is
    ''' built from them and tested by reading RefParent. When the test succeeds, frmImport receives
    ''' both connections. The editor grid is refreshed only when the import form reports OK2Load.
    ''' </summary>
    Private Sub ImportScreen(ByVal r_objSW As TorviLin.clsSW)

        Dim frmAccessType As New frmAccessType
        Dim frmImport As frmImport
        Dim objImpCommonDB As clsCommonDBLayer = Nothing
        Dim recDBInit As Arrayset = Nothing
        Dim blnOK As Boolean

        blnOK = False

        My.Forms.frmAccessType.SubConnection = True
        My.Forms.frmAccessType.ShowDialog()

        If My.Forms.frmAccessType.OK2Continue Then
            With My.Forms.frmAccessType
                '************************************************************************
                'OPEN THE COMMON DB OBJECT
                '************************************************************************
                objImpCommonDB = New clsCommonDBLayer
                ' Null defaults are set explicitly: False for Booleans, 0 for numbers and an empty
                ' string for text.
                objImpCommonDB.ConnectionType = clsCommonDBLayer.ConnectionTypeType.DBNetwork
                objImpCommonDB.DefNullBoolean = False
                objImpCommonDB.DefNullNumeric = 0
                objImpCommonDB.DefNullString = ""
                ' A dialog intDBType of 0 selects the file-database settings, and any other value
                ' selects the ODBC settings. The system-database user and password are applied
                ' only when a system database path was entered.
                If .intDBType = 0 Then
                    objImpCommonDB.MSAccessDBName = .strMSAccessDBName
                    If Len(.strMSSystemDB) > 0 Then
                        objImpCommonDB.MSAccessSystemDB = .strMSSystemDB
                        objImpCommonDB.MSAccessUserID = .strMSUserID
                        objImpCommonDB.MSAccessPassword = .strMSPassword
                    End If
                    objImpCommonDB.MSDBPassword = .strMSRefPassword
                Else
                    objImpCommonDB.ODBCUserID = .strODBCUserID
                    objImpCommonDB.ODBCPassword = .strODBCPassword
                    objImpCommonDB.ODBCDSName = .strODBCDSName
                End If

                ' Resume Next absorbs an exception raised while connecting, so that case also ends
                ' at the False branch and its "Invalid Connection" message. On Error GoTo 0 then
                ' restores normal error handling.
                On Error Resume Next

                If Not objImpCommonDB.OpenArraySet("SELECT * FROM RefParent", recDBInit) Then
                    'make the error go back to the regular error setup
                    On Error GoTo 0
                    MsgBox("Invalid Connection!!", MsgBoxStyle.Exclamation, "Connection Error")
                    Exit Sub
                End If

                'make the error go back to the regular error setup
                On Error GoTo 0

                blnOK = True

            End With
        End If

        frmAccessType = Nothing

        If blnOK Then
            '************************************************************************
            'OPEN THE IMPORTATION SCREEN
            '************************************************************************
            frmImport = New frmImport

            With frmImport
                .objRefCommonDB = objRefCommonDB
                .objImpCommonDB = objImpCommonDB
                .ShowDialog()
                If .OK2Load Then
                    r_objSW.RefreshGrid = True
                End If
            End With
        End If

    End Sub

    ''' <summary>
    ''' For table 5 only, the Col_ID lookup is set to the current screen. The lookup is an array of
    ''' rows that each pair a field name in column 0 with a value in column 1. The first row named
    ''' "TAB_LINKID" gets the current Tab_LinkID. If no such row exists, the array is reassigned
    ''' unchanged. Other tables are not affected.
    ''' </summary>
    Private Sub SetLookups(ByVal v_lngTableNumber As Long, ByRef r_objSW As clsSW)

        Dim varLookupArray As Object
        Dim intStartPos As Integer
        Dim intEndPos As Integer

        'Note that when a lookup array is assigned to a control
        'each element in the array must have two elements, so first
        'set up the field name and the column number

        Select Case v_lngTableNumber

            Case 5
                'Column table
                varLookupArray = r_objSW.DefField("Col_ID").Lookup
                intEndPos = UBound(varLookupArray)
                'find the tab_linkid position in the array
                For intStartPos = 0 To intEndPos
                    If varLookupArray(intStartPos, 0) = "TAB_LINKID" Then
                        'set tab_linkid to the current screenname number
                        varLookupArray(intStartPos, 1) = r_objSW.DefField("Tab_LinkID").Value
                        Exit For
                    End If
                Next intStartPos

                r_objSW.DefField("Col_ID").Lookup = varLookupArray
                r_objSW.DefField("Col_ID").Changed = True

        End Select

    End Sub
    ''' <summary>
    ''' Grid mode: every UDF container is offered, because a grid record has no CNAME of its own to
    ''' exclude.
    ''' </summary>
    Public Sub RefGridsLoadAfterInit(ByVal lngTableNumber As Long, ByVal r_objSW As TorviLin.clsSW)
        LoadUDFColumns(r_objSW, True)
    End Sub

    ''' <summary>
    ''' Field mode: the UDF field being edited is excluded from its own container list.
    ''' </summary>
    Public Sub RefUDFColumnLoadAfterInit(ByVal lngTableNumber As Long, ByVal r_objSW As TorviLin.clsSW)
        LoadUDFColumns(r_objSW, False)
    End Sub

    ''' <summary>
    ''' Tests whether a column can be selected from a table by running a one-row query against it.
    ''' An error raised by the query jumps to InvalidColumn and returns False. Only a raised error
    ''' counts as failure; OpenSQL's return value is not examined. Connection message boxes are
    ''' turned off during the probe.
    ''' </summary>
    Private Function ValidColumnName(ByVal v_strColumnName As String, ByVal v_strTableName As String) As Boolean
        Dim varValue As Object
        Dim strSQL As String

        varValue = Nothing
        On Error GoTo InvalidColumn

        ' Only intDBType 0 uses TOP 1 here. Every other setting limits the query through
        ' MaxRecords, which is reset to 0 after a successful query.
        Select Case intDBType
            Case 0
                'DBFACTORY; setup a first row command
                strSQL = "SELECT TOP 1 " & v_strColumnName & " FROM " & v_strTableName
            Case Else
                objCommonDB.MaxRecords = 1
                strSQL = "SELECT " & v_strColumnName & " FROM " & v_strTableName
        End Select

        objCommonDB.UseMsgBoxForErrors = False
        objCommonDB.OpenSQL(strSQL, varValue, Nothing, False)
        objCommonDB.UseMsgBoxForErrors = True
        objCommonDB.MaxRecords = 0
        ValidColumnName = True
        Exit Function
InvalidColumn:
        objCommonDB.UseMsgBoxForErrors = True
        ValidColumnName = False
    End Function

    ''' <summary>
    ''' Full recalc for the RefParent editor (table 1). User_Reference is previewed in the stored
    ''' font. Each colour swatch is reset to SystemColors.Window and then painted with its stored
    ''' colour only when that value is non-zero. A stored 0 therefore shows as the system window
    ''' colour rather than black.
    ''' </summary>
    Private Sub RefParentRecalc(ByVal lngTableNumber As Long, ByVal bolCheckAll As Boolean, ByVal strColumnName As String, ByVal r_objSW As clsSW, ByVal strActivity As String)
        'set the font if defined
        If bolCheckAll Then
            If Len(Trim(r_objSW.DefField("FontName").Value)) > 0 Then
                r_objSW.DefField("User_Reference").Font = CreateFont(r_objSW.DefField("FontName").Value, CInt(r_objSW.DefField("FontSize").Value), r_objSW.DefField("FontBold").Value = "Y", r_objSW.DefField("FontItalic").Value = "Y", False)
                r_objSW.DefField("User_Reference").Changed = True
            End If
            '***********************************************************
            'set background color to system window if object is clear
            '***********************************************************
            r_objSW.DefField("ReqColor").BackColor = SystemColors.Window
            'handles the null color properly
            If r_objSW.DefField("ReqColor").Value <> 0 Then r_objSW.DefField("ReqColor").BackColor = r_objSW.DefField("ReqColor").Value
            r_objSW.DefField("ReqColor").Changed = True
            '***********************************************************
            'set background color to system window if object is clear
            '***********************************************************
            r_objSW.DefField("UnReqColor").BackColor = SystemColors.Window
            'handles the null color properly
            If r_objSW.DefField("UnReqColor").Value <> 0 Then r_objSW.DefField("UnReqColor").BackColor = r_objSW.DefField("UnReqColor").Value
            r_objSW.DefField("UnReqColor").Changed = True
            '***********************************************************
            'set background color to system window if object is clear
            '***********************************************************
            r_objSW.DefField("CursorColor").BackColor = SystemColors.Window
            'handles the null color properly
            If r_objSW.DefField("CursorColor").Value <> 0 Then r_objSW.DefField("CursorColor").BackColor = r_objSW.DefField("CursorColor").Value
            r_objSW.DefField("CursorColor").Changed = True
        End If

    End Sub

    ''' <summary>
    ''' Buttons of the RefParent editor. CMDPREVIEW renders the screen using the snap increment from
    ''' RefProperties. The colour buttons pass through ColorDialog1, and the font button also
    ''' restyles User_Reference. CMDREPLICATE, CMDIMPORT and CMDPROPERTIES hand off to their own
    ''' routines.
    ''' </summary>
    Private Sub RefParentButtonClick(ByVal lngTableNumber As Long, ByVal strColumnName As String, ByVal r_objSW As clsSW, ByVal r_frmRef As frmRefModal)

        Dim frmRefPreview As frmRefPreview
        Dim strSQL As String
        Dim rsTraverse As Arrayset = Nothing


        Select Case strColumnName
            Case "CMDPREVIEW"
                frmRefPreview = New frmRefPreview
                strSQL = "SELECT SnapToIncr FROM RefProperties"

                ' SnapToIncr is read from the first row of RefProperties and converted with
                ' Twips2Pixel before it is handed to the preview. Init must run before ShowDialog,
                ' after the connections and TableNumber have been set.
                objRefCommonDB.OpenArraySet(strSQL, rsTraverse)

                With frmRefPreview
                    .objCommonDB = objCommonDB
                    .objRefCommonDB = objRefCommonDB
                    .intDBType = intDBType
                    .SnapToIncr = Twips2Pixel(rsTraverse.DefField("SnapToIncr").Value)
                    .TableNumber = r_objSW.DefField("Tab_LinkID").Value
                    .Init()
                    .ShowDialog()
                End With

            Case "CMDTITLEFONT"

                '****************************************************
                'CREATE THE FONT
                '****************************************************
                r_frmRef.FontDialog1.Font = CreateFont(CStr(r_objSW.DefField("FontName").Value), CInt(r_objSW.DefField("FontSize").Value), r_objSW.DefField("FontBold").Value = "Y", r_objSW.DefField("FontItalic").Value = "Y", False)
                '****************************************************
                'GET NEW FONT INFO
                '****************************************************
                r_frmRef.FontDialog1.ShowDialog()
                r_objSW.DefField("FontName").Value = r_frmRef.FontDialog1.Font.Name
                r_objSW.DefField("FontName").Changed = True
                ' This font button stores the dialog size without rounding. The User_Reference
                ' preview below converts it with CInt.
                r_objSW.DefField("FontSize").Value = r_frmRef.FontDialog1.Font.Size
                r_objSW.DefField("FontSize").Changed = True
                r_objSW.DefField("FontBold").Value = IIf(r_frmRef.FontDialog1.Font.Bold, "Y", "N")
                r_objSW.DefField("FontBold").Changed = True
                r_objSW.DefField("FontItalic").Value = IIf(r_frmRef.FontDialog1.Font.Italic, "Y", "N")
                r_objSW.DefField("FontItalic").Changed = True
                r_objSW.DefField("User_Reference").Font = CreateFont(CStr(r_objSW.DefField("FontName").Value), CInt(r_objSW.DefField("FontSize").Value), r_objSW.DefField("FontBold").Value = "Y", r_objSW.DefField("FontItalic").Value = "Y", False)
                r_objSW.DefField("User_Reference").Changed = True

            Case "CMDREQCOLOR"

                ' Each colour button seeds the dialog from the swatch's current BackColor. It then
                ' writes the dialog colour to both Value and BackColor, so the saved value and the
                ' swatch agree. The dialog result is not checked, so Cancel writes back the seeded
                ' colour.
                r_frmRef.ColorDialog1.Color = r_objSW.DefField("ReqColor").BackColor
                r_frmRef.ColorDialog1.ShowDialog()
                r_objSW.DefField("ReqColor").Value = r_frmRef.ColorDialog1.Color
                r_objSW.DefField("ReqColor").BackColor = r_frmRef.ColorDialog1.Color
                r_objSW.DefField("ReqColor").Changed = True

            Case "CMDUNREQCOLOR"

                r_frmRef.ColorDialog1.Color = r_objSW.DefField("UnReqColor").BackColor
                r_frmRef.ColorDialog1.ShowDialog()
                r_objSW.DefField("UnReqColor").Value = r_frmRef.ColorDialog1.Color
                r_objSW.DefField("UnReqColor").BackColor = r_frmRef.ColorDialog1.Color
                r_objSW.DefField("UnReqColor").Changed = True

            Case "CMDCURSORCOLOR"

                r_frmRef.ColorDialog1.Color = r_objSW.DefField("CursorColor").BackColor
                r_frmRef.ColorDialog1.ShowDialog()
                r_objSW.DefField("CursorColor").Value = r_frmRef.ColorDialog1.Color
                r_objSW.DefField("CursorColor").BackColor = r_frmRef.ColorDialog1.Color
                r_objSW.DefField("CursorColor").Changed = True

            Case "CMDHELPFILE"

                ' The help file path is whatever FileName the dialog holds afterwards, which may
                ' be the previous or an empty name when the user cancels.
                r_frmRef.OpenFileDialog1.ShowDialog()
                r_objSW.DefField("HelpFile").Value = r_frmRef.OpenFileDialog1.FileName
                r_objSW.DefField("HelpFile").Changed = True

            Case "CMDREPLICATE"

                ReplicateScreen(r_objSW)

            Case "CMDIMPORT"

                ImportScreen(r_objSW)

            Case "CMDPROPERTIES"

                GetProperties(r_objSW)

        End Select

    End Sub
    ''' <summary>
    ''' Shows frmSWProperties modally. Nothing is passed to the form and nothing is read back from
    ''' it here.
    ''' </summary>
    Private Sub GetProperties(ByRef r_objSW As clsSW)
        'BASED ON THE TABLE TYPE DIMENSION THE CORRECT
        'FORM AND SHOW IT

        Dim frmSWProperties As New frmSWProperties

        frmSWProperties.ShowDialog()

    End Sub

    ''' <summary>
    ''' Table 1 validation. The table name is checked with TableExists, which shows its own message
    ''' on failure. GridOnly and FormOnly cannot both be "Y": the flag the user just set wins. For
    ''' example, with GridOnly already "Y", setting FormOnly to "Y" turns GridOnly to "N".
    ''' </summary>
    Private Sub RefParentValidInput(ByVal lngTableNumber As Long, ByVal bolCheckAll As Boolean, ByVal strColumnName As String, ByVal r_objSW As clsSW, ByRef bolValid As Boolean, ByVal strActivity As String)

        If strColumnName = "TABLENAME" Or bolCheckAll Then
            bolValid = TableExists(r_objSW.DefField("TableName").Value, "")
        End If

        If strColumnName = "FORMONLY" AndAlso (r_objSW.DefField("GridOnly").Value = "Y" And r_objSW.DefField("FormOnly").Value = "Y") Then
            r_objSW.DefField("GridOnly").Value = "N"
            r_objSW.DefField("GridOnly").Changed = True

        End If

        If strColumnName = "GRIDONLY" AndAlso (r_objSW.DefField("GridOnly").Value = "Y" And r_objSW.DefField("FormOnly").Value = "Y") Then
            r_objSW.DefField("FormOnly").Value = "N"
            r_objSW.DefField("FormOnly").Changed = True
        End If
    End Sub

    ''' <summary>
    ''' Table 3 validation runs only on a full check. It starts invalid and becomes valid only if
    ''' the parent's table name is found and TableExists accepts that table together with the
    ''' entered SysRowID column.
    ''' </summary>
    Private Sub RefDBSpecificValidInput(ByVal lngTableNumber As Long, ByVal bolCheckAll As Boolean, ByVal strColumnName As String, ByVal r_objSW As clsSW, ByRef bolValid As Boolean, ByVal strActivity As String)
        Dim rsParent As Arrayset = Nothing
        Dim strParentSQL As String

        If bolCheckAll Then
            bolValid = False
            strParentSQL = "SELECT TableName FROM RefParent WHERE Tab_LinkID = " & r_objSW.DefField("Tab_LinkID").Value
            If objRefCommonDB.OpenArraySet(strParentSQL, rsParent) Then
                If Not rsParent.IsEmptySet Then
                    bolValid = TableExists(rsParent.DefField("TableName").Value, r_objSW.DefField("SysRowID").Value)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Opens the combo editor for a RefColumn field. The field must already exist in RefColumn,
    ''' which is checked by Col_ID alone; otherwise the user is told to save first. Existing
    ''' RefUDFCombo rows select the UDF editor. Existing RefCombo rows with no UDF rows select the
    ''' table-based editor. With neither, the user chooses, and No is the default button.
    ''' </summary>
    Private Sub ShowCombo(ByVal lngTableNumber As Long, ByVal strColumnName As String, ByVal r_objSW As clsSW, ByVal r_frmRef As frmRefModal)

        Dim rsTraverse As Arrayset = Nothing
        Dim rsCountCombo As Arrayset = Nothing
        Dim rsCountUDFCombo As Arrayset = Nothing
        Dim bolUseUDFCombo As Boolean
        Dim frmCombo As frmCombo
        Dim frmUDFCombo As frmUDFCombo
        Dim strTraverseSQL As String

        '***************************************************
        'if the user is requesting a combo box from the
        'refcolumn table then make sure that the record has been
        'saved
        '***************************************************
        strTraverseSQL = "SELECT Col_ID FROM Refcolumn WHERE Col_ID = " & r_objSW.DefField("Col_ID").Value
        objRefCommonDB.OpenArraySet(strTraverseSQL, rsTraverse)
        If rsTraverse.IsEmptySet Then
            MsgBox("Please save your work before attaching a combo box to this field!", MsgBoxStyle.Exclamation, "Combo Box Error")
            Exit Sub
        End If
        '****************************************************
        'count the combo box records in RefCombo with this
        'tab_linkid/col_id
        '****************************************************
        bolUseUDFCombo = False
        strTraverseSQL = "SELECT Count(*) As CountOfRecs FROM RefCombo WHERE Tab_LinkID = " & r_objSW.DefField("Tab_LinkID").Value & " AND Col_ID = " & r_objSW.DefField("Col_ID").Value
        objRefCommonDB.OpenArraySet(strTraverseSQL, rsCountCombo)

        '***************************************************
        'see if the user wants to use a udf combo box instead
        'of a regular combo box
        '***************************************************
        strTraverseSQL = "SELECT Count(*) As CountOfRecs FROM RefUDFCombo WHERE Tab_LinkID = " & r_objSW.DefField("Tab_LinkID").Value & " AND Col_ID = " & r_objSW.DefField("Col_ID").Value
        objRefCommonDB.OpenArraySet(strTraverseSQL, rsCountUDFCombo)

        ' Example: RefCombo count 3 and RefUDFCombo count 0 open frmCombo without a prompt. Any
        ' UDF rows open frmUDFCombo, whatever the RefCombo count.
        If rsCountUDFCombo.DefField("CountOfRecs").Value > 0 Then
            bolUseUDFCombo = True
        ElseIf rsCountUDFCombo.DefField("CountOfRecs").Value = 0 And rsCountCombo.DefField("CountOfRecs").Value = 0 Then
            If MsgBox("Create a UDF Combo Box (not attached to a Table)?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "Combo Box") = MsgBoxResult.Yes Then bolUseUDFCombo = True
        End If

        If Not bolUseUDFCombo Then
            frmCombo = New frmCombo
            With frmCombo
                .objRefCommonDB = objRefCommonDB
                .TableNumber = r_objSW.DefField("Tab_LinkID").Value
                .Col_ID = r_objSW.DefField("Col_ID").Value
                .ShowDialog()
            End With
        Else
            'show the udf combo box
            frmUDFCombo = New frmUDFCombo
            With frmUDFCombo
                .objRefCommonDB = objRefCommonDB
                .TableNumber = r_objSW.DefField("Tab_LinkID").Value
                .Col_ID = r_objSW.DefField("Col_ID").Value
                ' The UDF editor also receives the field's CType, which the table-based editor
                ' does not get.
                .ColType = r_objSW.DefField("CType").Value
                .ShowDialog()
            End With
        End If

    End Sub

    ''' <summary>
    ''' Checks that a table exists by counting its rows. With a SysRowID, the check also requires
    ''' that column to exist, by counting it instead of *. Any raised error jumps to
    ''' InvalidTableName, which shows a message naming the failed check and returns False. Message
    ''' boxes from the connection are off during the probe and are turned back on at either exit.
    ''' </summary>
    Private Function TableExists(ByVal v_strTableName As String, Optional ByVal v_strSysRowID As String = "") As Boolean
        '************************************************************
        'check if the table name is a valid table name
        '************************************************************
        Dim varValue As Object
        Dim strSQL As String

        varValue = Nothing

        On Error GoTo InvalidTableName

        objCommonDB.UseMsgBoxForErrors = False

        If Len(Trim(v_strSysRowID)) > 0 Then
            strSQL = "SELECT Count(" & v_strSysRowID & ") FROM " & v_strTableName
        Else
            strSQL = "SELECT Count(*) FROM " & v_strTableName
        End If

        objCommonDB.OpenSQL(strSQL, varValue, Nothing, False)
        TableExists = True

        objCommonDB.UseMsgBoxForErrors = True

        Exit Function

InvalidTableName:

        If Len(Trim(v_strSysRowID)) > 0 Then
            MsgBox("Incorrect Unique ID!!", MsgBoxStyle.Exclamation, "Entry Error")
        Else
            MsgBox("Table Does Not Exist!!", MsgBoxStyle.Exclamation, "Entry Error")
        End If
        TableExists = False

        objCommonDB.UseMsgBoxForErrors = True

    End Function


    '**************************************************************
    ' Standard Sub used by all support packages
    '**************************************************************
    Public Sub SWBeforeNew(ByVal lngTableNumber As Long, ByVal r_objSW As clsSW, ByVal v_blnReplicate As Boolean)

        Dim rsTraverse As Arrayset = Nothing
        Dim strTraverseSQL As String

        Select Case lngTableNumber

            Case 5
                '************************************************************
                'RefGrid table
                'find out what is the largest grid_ref number and set it
                'to the max_grid_ref
                '************************************************************
                If r_objSW.DefField("Grid_Ref").Value = 0 Then
                    strTraverseSQL = "SELECT Max(Grid_Ref) As MaxGrid_Ref FROM RefGrid WHERE Tab_LinkID = " & r_objSW.DefField("Tab_LinkID").Value
                    If objRefCommonDB.OpenArraySet(strTraverseSQL, rsTraverse) Then
                        If Not rsTraverse.IsEmptySet Then
                            r_objSW.DefField("Grid_Ref").Value = rsTraverse.DefField("MaxGrid_Ref").Value + 1
                            r_objSW.DefField("Grid_Ref").Changed = True
                        End If
                    End If
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Routes a button click to the handler of its table: 1 RefParent, 4 RefColumn, 5 RefGrid, 6
    ''' RefUDFColumn, 7 RefGrids. Clicks on any other table are ignored.
    ''' </summary>
    Public Sub SWButtonClick(ByVal lngTableNumber As Long, ByVal strColumnName As String, ByVal r_objSW As clsSW, ByRef r_frmRef As frmRefModal)

        Select Case lngTableNumber
            Case 1
                RefParentButtonClick(lngTableNumber, strColumnName, r_objSW, r_frmRef)
            Case 4
                RefColumnButtonClick(lngTableNumber, strColumnName, r_objSW, r_frmRef)
            Case 5
                RefGridButtonClick(lngTableNumber, strColumnName, r_objSW, r_frmRef)
            Case 6
                RefUDFColumnButtonClick(lngTableNumber, strColumnName, r_objSW, r_frmRef)
            Case 7
                RefGridsButtonClick(lngTableNumber, strColumnName, r_objSW, r_frmRef)
        End Select

    End Sub

    ''' <summary>
    ''' Only RefColumn saves (table 4) need follow-up work, namely the RefCombo cleanup.
    ''' </summary>
    Public Sub SWJustAfterSave(ByVal lngTableNumber As Long, ByVal r_objSW As clsSW, ByVal strActivity As String)

        Select Case lngTableNumber
            Case 4
                RefColumnJustAfterSave(lngTableNumber, r_objSW, strActivity)
        End Select

    End Sub

    ''' <summary>
    ''' Decides or prepares deletions. For tables 1 and 4, DeleteReference both decides whether the
    ''' delete may go ahead and removes the dependent rows. For tables 5 and 7, dependent rows are
    ''' deleted without touching bolOK2Delete. strFieldKey names the key column and strKey its
    ''' value, and both are placed directly into the WHERE clause.
    ''' </summary>
    Public Sub SWJustBeforeDelete(ByVal lngTableNumber As Long, ByVal strFieldKey As Object, ByVal strKey As String, ByRef bolOK2Delete As Boolean, ByVal v_lngParentTableNumber As Long)

        Dim recParams As Arrayset = Nothing
        Dim strSQL As String

        Select Case lngTableNumber

            Case 1

                ' For the parent table, the key is the Tab_LinkID itself. Val reads the leading
                ' number, so "12" gives 12 and a non-numeric key gives 0.
                bolOK2Delete = DeleteReference(CLng(Val(strKey)))

            Case 4

                strSQL = "SELECT Tab_LinkID, Col_ID FROM RefColumn WHERE " & strFieldKey & " = " & strKey
                If objRefCommonDB.OpenArraySet(strSQL, recParams) Then
                    If Not recParams.IsEmptySet Then
                        ' A column delete is checked against column-level references only. If no
                        ' RefColumn row matches the key, bolOK2Delete keeps the value the caller
                        ' passed in.
                        bolOK2Delete = DeleteReference(recParams.DefField("Tab_LinkID").Value, recParams.DefField("Col_ID").Value)
                    End If
                End If

            Case 5
                '************************************************************
                'ref grid table
                'delete any underlying AddLink record first
                '************************************************************
                strSQL = "SELECT Tab_LinkID, Col_ID, Grid_Ref FROM RefGrid WHERE " & strFieldKey & " = " & strKey

                If objRefCommonDB.OpenArraySet(strSQL, recParams) Then

                    If Not recParams.IsEmptySet Then

                        ' For a grid entry, only the RefAddLinks rows matching its Tab_LinkID,
                        ' Col_ID and Grid_Ref are removed; Grid_Ref is matched against the Grid_ID
                        ' column.
                        strSQL = "DELETE FROM RefAddLinks WHERE Tab_LinKID = " & recParams.DefField("Tab_LinkID").Value & _
                                 " AND Col_ID = " & recParams.DefField("Col_ID").Value & " AND " & _
                                                    "Grid_ID = " & recParams.DefField("Grid_Ref").Value

                        objRefCommonDB.ExecuteSQL(strSQL)

                    End If
                End If

            Case 7

                '************************************************************
                'ref grids table
                'delete any underlying AddLink or GridField record first
                '************************************************************
                strSQL = "SELECT Tab_LinkID, Grid_ID FROM RefGrids WHERE " & strFieldKey & " = " & strKey

                If objRefCommonDB.OpenArraySet(strSQL, recParams) Then

                    If Not recParams.IsEmptySet Then

                        ' A grids record takes its field rows, link rows and add-link rows with
                        ' it, in that order. Each delete is keyed by Tab_LinkID and Grid_ID, and
                        ' no result is checked.
                        strSQL = "DELETE FROM RefGridsFields WHERE Tab_LinkID = " & recParams.DefField("Tab_LinkID").Value & _
                                 " AND Grid_ID = " & recParams.DefField("Grid_ID").Value

                        objRefCommonDB.ExecuteSQL(strSQL)

                        strSQL = "DELETE FROM RefGridsLink WHERE Tab_LinkID = " & recParams.DefField("Tab_LinkID").Value & _
                                 " AND Grid_ID = " & recParams.DefField("Grid_ID").Value

                        objRefCommonDB.ExecuteSQL(strSQL)

                        strSQL = "DELETE FROM RefAddLinks WHERE Tab_LinkID = " & recParams.DefField("Tab_LinkID").Value & _
                                 " AND Grid_ID = " & recParams.DefField("Grid_ID").Value

                        objRefCommonDB.ExecuteSQL(strSQL)

                    End If
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Returns True only when nothing else refers to the screen or column and every cleanup delete
    ''' succeeds. A v_lngCol_ID of 0 means the whole screen; a positive value narrows every check
    ''' and delete to that column. Any failed query or delete exits early with False, leaving the
    ''' deletes already done in place. The RefParent row itself is not deleted here.
    ''' </summary>
    Private Function DeleteReference(ByVal v_lngTab_LinkID As Long, Optional ByVal v_lngCol_ID As Long = 0) As Boolean
        Dim varValue As Object
        Dim strSQL As String
        Dim strMessage As String
        Dim intMaxArray As Integer
        Dim intCount As Integer

        DeleteReference = False

        varValue = Nothing

        '**********************************************************
        'check if the field (if referencing a field) or any field on the
        'screen is being used as a reference in the combo and
        'grid tables
        '**********************************************************

        'run a query to see if the table being deleting has a combo box defined

        strSQL = "SELECT DISTINCT RefParent.TableName FROM RefParent INNER JOIN " & _
                 "RefCombo ON RefCombo.Tab_LinkID = RefParent.Tab_LinkID WHERE " & _
                 "Combo_Tab_LinkID = " & CStr(v_lngTab_LinkID)

        ' A column-level delete is blocked only by combos built on that column. A screen-level
        ' delete is blocked by any combo that uses the screen.
        If v_lngCol_ID > 0 Then
            strSQL = strSQL & " AND Combo_Col_ID = " & CStr(v_lngCol_ID)
        End If

        'need to run this query according order since user is going to be shown
        'the results
        strSQL = strSQL & " ORDER BY RefParent.TableName"

        ' A failed query returns False, so the caller does not delete.
        If Not objRefCommonDB.OpenSQL(strSQL, varValue, Nothing, False) Then Exit Function

        ' varValue stays Nothing when no row matched. Otherwise each distinct table name that uses
        ' this screen in a combo is listed, in sorted order, and the delete is refused.
        If Not IsNothing(varValue) Then
            strMessage = "Unable to Delete!" & vbCr & "Table is currently used by the combo boxes in the following tables:" & vbCr & vbCr
            intMaxArray = UBound(varValue)
            For intCount = 0 To intMaxArray
                strMessage = strMessage & varValue(intCount, 0) & vbCr
            Next intCount
            MsgBox(strMessage, MsgBoxStyle.Exclamation, "Deletion Error")
            Exit Function
        End If

        '**********************************************************
        'run a query to see if the table or the column is being used
        'by a grid in another form
        '**********************************************************

        If v_lngCol_ID = 0 Then
            strSQL = "SELECT RefParent.TableName, RefGrids.Grid_Name FROM RefGrids, RefParent WHERE " & _
                     "RefGrids.Child_Tab_LinkID = " & CStr(v_lngTab_LinkID) & _
                     " AND RefGrids.Tab_LinkID = RefParent.Tab_LinkID AND " & _
                     "RefGrids.UDFGrid = 'N'"
        Else
            strSQL = "SELECT RefParent.TableName, RefGrids.Grid_Name FROM (RefParent INNER JOIN " & _
                     "RefGrids ON RefGrids.Tab_LinkID = RefParent.Tab_LinkID) INNER JOIN " & _
                     "RefGridsFields ON " & _
                     "RefGridsFields.Tab_LinkID = RefGrids.Tab_LinkID AND " & _
                     "RefGridsFields.Grid_ID = RefGrids.Grid_ID " & _
                     "WHERE RefGridsFields.Tab_LinkID = " & CStr(v_lngTab_LinkID) & _
                     " AND RefGridsFields.Child_Col_ID = " & CStr(v_lngCol_ID)
        End If

        If Not objRefCommonDB.OpenSQL(strSQL, varValue, Nothing, False) Then Exit Function

        ' Each blocking grid is listed as its table name and grid name, and the delete is refused.
        If Not IsNothing(varValue) Then
            strMessage = "Unable to Delete!" & vbCr & "Table is currently used by the grids in the following tables:" & vbCr & vbCr
            intMaxArray = UBound(varValue)
            For intCount = 0 To intMaxArray
                strMessage = strMessage & "Table: " & varValue(intCount, 0) & "  Grid: " & varValue(intCount, 1) & vbCr
            Next intCount
            MsgBox(strMessage, MsgBoxStyle.Exclamation, "Deletion Error")
            Exit Function
        End If

        '***************************************************************
        'now delete all of the other tables with the reference
        '***************************************************************
        'DELETE RefGridsFields
        '***************************************************************
        strSQL = "DELETE FROM RefGridsFields WHERE Tab_LinkID = " & v_lngTab_LinkID
        If v_lngCol_ID > 0 Then
            strSQL = strSQL & " AND Child_Col_ID = " & v_lngCol_ID
        End If
        If Not objRefCommonDB.ExecuteSQL(strSQL) Then Exit Function

        '***************************************************************
        'DELETE RefGridsLink
        '***************************************************************
        strSQL = "DELETE FROM RefGridsLink WHERE Tab_LinkID = " & v_lngTab_LinkID
        If v_lngCol_ID > 0 Then
            strSQL = strSQL & " AND Col_ID = " & v_lngCol_ID
        End If
        If Not objRefCommonDB.ExecuteSQL(strSQL) Then Exit Function

        '***************************************************************
        'DELETE RefDelete
        '***************************************************************
        strSQL = "DELETE FROM RefDelete WHERE Tab_LinkID = " & v_lngTab_LinkID
        If v_lngCol_ID > 0 Then
            strSQL = strSQL & " AND Col_ID = " & v_lngCol_ID
        End If
        If Not objRefCommonDB.ExecuteSQL(strSQL) Then Exit Function

        '***************************************************************
        'DELETE ANY COMBO BOX FROM THE COMBO BOX RECORD
        '***************************************************************
        strSQL = "DELETE FROM RefCombo WHERE Tab_LinkID = " & v_lngTab_LinkID
        If v_lngCol_ID > 0 Then
            strSQL = strSQL & " AND Col_ID = " & v_lngCol_ID
        End If
        If Not objRefCommonDB.ExecuteSQL(strSQL) Then Exit Function

        '***************************************************************
        'DELETE THE GRID DEFINITION
        '***************************************************************
        strSQL = "DELETE FROM RefGrid WHERE Tab_LinkID = " & v_lngTab_LinkID
        If v_lngCol_ID > 0 Then
            strSQL = strSQL & " AND Col_ID = " & v_lngCol_ID
        End If
        If Not objRefCommonDB.ExecuteSQL(strSQL) Then Exit Function

        '**********************************************************
        'delete the tables from ref columns; do not do so if deleting a column
        'all those record are deleted as part of the deleting of a ref parent
        '**********************************************************
        If v_lngCol_ID = 0 Then
            strSQL = "DELETE FROM RefGrids WHERE Tab_LinkID = " & v_lngTab_LinkID
            If Not objRefCommonDB.ExecuteSQL(strSQL) Then Exit Function

            strSQL = "DELETE FROM RefColumn WHERE Tab_LinkID = " & v_lngTab_LinkID
            If Not objRefCommonDB.ExecuteSQL(strSQL) Then Exit Function

            strSQL = "DELETE FROM REFDBSPECIFIC WHERE Tab_LinkID = " & v_lngTab_LinkID
            If Not objRefCommonDB.ExecuteSQL(strSQL) Then Exit Function

            strSQL = "DELETE FROM REFTab WHERE Tab_LinkID = " & v_lngTab_LinkID
            If Not objRefCommonDB.ExecuteSQL(strSQL) Then Exit Function
        End If

        strSQL = "DELETE FROM REFAddLinks WHERE Tab_LinkID = " & v_lngTab_LinkID
        If v_lngCol_ID > 0 Then
            strSQL = strSQL & " AND Col_ID = " & v_lngCol_ID
        End If
        If Not objRefCommonDB.ExecuteSQL(strSQL) Then Exit Function

        strSQL = "DELETE FROM REFUDFCombo WHERE Tab_LinkID = " & v_lngTab_LinkID
        If v_lngCol_ID > 0 Then
            strSQL = strSQL & " AND Col_ID = " & v_lngCol_ID
        End If
        If Not objRefCommonDB.ExecuteSQL(strSQL) Then Exit Function

        ' True is reached only after both checks passed and every delete reported success.
        DeleteReference = True

    End Function

    ''' <summary>
    ''' No statements; loading makes no changes for any table.
    ''' </summary>
    Public Sub SWLoad(ByRef r_lngTableNumber As Long, ByVal r_objNewDefaults As DefFields, ByVal r_Title As String, ByVal r_objSWInit As clsSWInit, ByVal r_colCustomMergeFields As Collection)

    End Sub

    ''' <summary>
    ''' After a form loads, the combo lists are filled first. Then a full recalc runs with activity
    ''' "LOAD", so visibility and enabled flags reflect the loaded record and the container lists
    ''' already exist. Tables 1, 3 and 5 get no load-time work here.
    ''' </summary>
    Public Sub SWLoadAfterInit(ByVal lngTableNumber As Long, ByVal r_objSW As clsSW)
        Select Case lngTableNumber
            Case 4
                RefColumnLoadAfterInit(lngTableNumber, r_objSW)
                RefColumnRecalc(lngTableNumber, True, "", r_objSW, "LOAD")
            Case 6
                RefUDFColumnLoadAfterInit(lngTableNumber, r_objSW)
                RefUDFColumnRecalc(lngTableNumber, True, "", r_objSW, "LOAD")
            Case 7
                RefGridsLoadAfterInit(lngTableNumber, r_objSW)
                RefGridsRecalc(lngTableNumber, True, "", r_objSW, "LOAD")
        End Select


    End Sub
    ''' <summary>
    ''' A full recalc refreshes lookups before the table handler runs, so the table-5 Col_ID lookup
    ''' follows the current Tab_LinkID. A field-level recalc skips SetLookups.
    ''' </summary>
    Public Sub SWReCalc(ByVal lngTableNumber As Long, ByVal bolCheckAll As Boolean, ByVal strColumnName As String, ByVal r_objSW As clsSW, ByVal strActivity As String)

        If bolCheckAll Then
            SetLookups(lngTableNumber, r_objSW)
        End If

        Select Case lngTableNumber
            Case 1
                RefParentRecalc(lngTableNumber, bolCheckAll, strColumnName, r_objSW, strActivity)
            Case 4
                RefColumnRecalc(lngTableNumber, bolCheckAll, strColumnName, r_objSW, strActivity)
            Case 5
                RefGridRecalc(lngTableNumber, bolCheckAll, strColumnName, r_objSW, strActivity)
            Case 6
                RefUDFColumnRecalc(lngTableNumber, bolCheckAll, strColumnName, r_objSW, strActivity)
            Case 7
                RefGridsRecalc(lngTableNumber, bolCheckAll, strColumnName, r_objSW, strActivity)
        End Select

    End Sub

    ''' <summary>
    ''' Routes validation to the handler of its table. Table 3 is validated here even though it has
    ''' no recalc or button handler. bolValid is passed by reference, so each handler's result
    ''' reaches the caller.
    ''' </summary>
    Public Sub SWValidInput(ByVal lngTableNumber As Long, ByVal bolCheckAll As Boolean, ByVal strColumnName As String, ByVal r_objSW As clsSW, ByRef bolValid As Boolean, ByVal strActivity As String)

        Select Case lngTableNumber
            Case 1
                RefParentValidInput(lngTableNumber, bolCheckAll, strColumnName, r_objSW, bolValid, strActivity)
            Case 3
                RefDBSpecificValidInput(lngTableNumber, bolCheckAll, strColumnName, r_objSW, bolValid, strActivity)
            Case 4
                RefColumnValidInput(lngTableNumber, bolCheckAll, strColumnName, r_objSW, bolValid, strActivity)
            Case 5
                RefGridValidInput(lngTableNumber, bolCheckAll, strColumnName, r_objSW, bolValid, strActivity)
            Case 6
                RefUDFColumnValidInput(lngTableNumber, bolCheckAll, strColumnName, r_objSW, bolValid, strActivity)
            Case 7
                RefGridsValidInput(lngTableNumber, bolCheckAll, strColumnName, r_objSW, bolValid, strActivity)
        End Select

    End Sub

End Module
