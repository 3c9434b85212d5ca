Imports CommonDBLayer
Imports VALROTIA_Lookup
Imports VALROTIA_Controls
Imports System.Windows.Forms

Partial Public Class ctlReference
    Inherits System.Windows.Forms.UserControl

#Region " Declarations "
    Private m_FieldTip As New ToolTip

#End Region

#Region " Properties "
#End Region

#Region " Control Creation "

    Private Function SetLookupProperties(ByVal arrColumns As Object, ByVal intRow As Integer) As VALROTIA_Lookup.ctlLookup
        ' this function takes a row of FIELD_PROPERTIES information and applies the cell values
        ' to a lookup. It returns the reference of the newly created lookup.
        Dim ctlNew As New ctlLookup
        ctlNew.AllowEdit = True

        Dim bolAddOnTheFly As Boolean
        Dim bolAllowAdd As Boolean
        Dim lngAddOnTheFlyTable As Long

        CommonQuery2.SetupLookup(objRefCommonDB, objSWCommonDB, intDBType, ctlNew, TableNumber, CLng(arrColumns(intRow, 15)), CStr(arrColumns(intRow, 7)), MaxRows, WildChar, m_strFlags, bolAddOnTheFly, lngAddOnTheFlyTable)

        ' Start from what SetupLookup reported. The event is raised only when add-on-the-fly is
        ' on, so a field without it always ends up with AllowEdit False.
        bolAllowAdd = bolAddOnTheFly
        If bolAddOnTheFly = True Then
            ' Handlers get the target table number and may clear bolAllowAdd to refuse adding;
            ' with no handler attached the reported flag stands.
            RaiseEvent CheckForAddOnTheFly(lngAddOnTheFlyTable, bolAllowAdd)
        End If

        ctlNew.AllowEdit = bolAllowAdd

        With ctlNew
            .ContextMenuStrip = FieldAttr
            ' Column 20 is the tab page index; an index with no page throws here.
            tabReference.TabPages(CInt(arrColumns(intRow, 20))).Controls.Add(ctlNew)

            ' 08/20/03
            ' This has to be set before the left and width fields
            ' b/c the field name label is dependent on its location
            .Visible = CC(arrColumns(intRow, 23)) = "Y"
            ' An explicit tab order in column 43 wins; otherwise the row index plus 4 is used, so
            ' row 0 gets 4.
            .TabIndex = IIf(NC(arrColumns(intRow, 43)) > 0, NC(arrColumns(intRow, 43)), intRow + 4)

            ' Column 19 is the left edge in twips; zero or a negative value falls back to 2305
            ' twips.
            If NC(arrColumns(intRow, 19)) > 0 Then _
                .Left = Twips2Pixel(arrColumns(intRow, 19)) Else _
                .Left = Twips2Pixel(2305)

            Dim lbl As System.Windows.Forms.Label
            lbl = CreateLabel(arrColumns, intRow)
            ' Keeps the caption label on the row so later code can reach it from the row index.
            arrFieldProp(intRow, 45) = lbl  'store label ref in the table for later reference
            tabReference.TabPages(CInt(arrColumns(intRow, 20))).Controls.Add(lbl)

            ' fixed June 2005. The reason why sometimes the text box was hidden over the label is that the
            ' get/set label properties code was using the misspelling COLUMN_TO to dimension the field positioning
            ' in the reference table, and OTHER PARTS OF THIS SAME CODE copying fields from one part of the DB
            ' to another were using COLUMN_TOP - which is correct.
            ' I've written this whole thing to also use COLUMN_TOP, and I'm cleaning up the GetLookupProps and the table.
            If NC(arrColumns(intRow, 18)) > 0 Then
                .Top = Twips2Pixel(arrColumns(intRow, 18))
            Else
                ' With no stored top, the lookup is put on the same line as its caption, which is
                ' why the label is created first.
                .Top = lbl.Top
            End If

            'Moved 2010
            lbl.Left = .Left - lbl.Width - 2
            lbl.Tag = intRow
            ' end move


            .Tag = intRow 'save the row in the field props table 
            ctlNew.UniqueID = intRow
            .ToolTip = arrColumns(intRow, 2)

            .FocusSelect = FocusSelect
            'added 1.0.3602
            .EmptyIsValid = arrColumns(intRow, 30) = "Y"
            .FieldRequired = arrColumns(intRow, 8) = "Y"

            ' size and font
            .Width = Twips2Pixel(1000) ' defaults
            If NC(arrColumns(intRow, 3)) <> 0 Then _
                .Width = Twips2Pixel(arrColumns(intRow, 3))

            .Height = Twips2Pixel(315)
            If NC(arrColumns(intRow, 4)) <> 0 Then _
                .Height = Twips2Pixel(arrColumns(intRow, 4))

            'required color
            If CC(arrColumns(intRow, 8)) = "Y" Then
                .BackColor = lngReqColor
            Else
                .BackColor = lngUnReqColor
            End If

            ' Column 35 is the font name and column 36 the size, defaulting to 8. Columns 37 and
            ' 38 are the two "Y" style flags.
            .Font = CreateFont(IIf(Len(CC(arrColumns(intRow, 35))) > 0, _
            CC(arrColumns(intRow, 35)), "Microsoft Sans Serif"), _
                    IIf(NC(arrColumns(intRow, 36)) > 0, _
                     NC(arrColumns(intRow, 36)), 8), _
                    CC(arrColumns(intRow, 37)) = "Y", _
                    CC(arrColumns(intRow, 38)) = "Y", _
                    False)

        End With

        ' add the control handlers
        AddHandler ctlNew.Change, AddressOf SW_Change
        AddHandler ctlNew.Click, AddressOf SW_Click
        AddHandler ctlNew.DblClick, AddressOf SW_DblClick
        AddHandler ctlNew.DropDownChange, AddressOf SW_DropDownChange
        AddHandler ctlNew.GotFocus, AddressOf SW_GotFocus
        AddHandler ctlNew.KeyDown, AddressOf SW_KeyDown
        AddHandler ctlNew.KeyPress, AddressOf SW_KeyPress
        AddHandler ctlNew.MouseDown, AddressOf SW_MouseDown
        AddHandler ctlNew.MouseMove, AddressOf SW_MouseMove
        AddHandler ctlNew.MouseUp, AddressOf SW_MouseUp

        ' Column 32 marks the default-focus field. Every flagged row overwrites this, so the last
        ' one created wins.
        If CC(arrColumns(intRow, 32)) = "Y" Then
            bolFirstControlSet = True
            ctlDefaultFocus = ctlNew
        End If

        Return ctlNew
    End Function

    Private Function SetLabelProperties(ByVal arrColumns As Object, ByVal intRow As Integer) As System.Windows.Forms.Label
        ' this function takes a row of FIELD_PROPERTIES information and applies the cell values
        ' to a label. It returns the reference of the newly created label.
        Dim ctlNew As New System.Windows.Forms.Label
        Dim Tip As ToolTip = m_FieldTip

        With ctlNew
            .ContextMenuStrip = FieldAttr
            tabReference.TabPages(CInt(arrColumns(intRow, 20))).Controls.Add(ctlNew)

            ' 08/20/03
            ' This has to be set before the left, wdith, back color fields
            ' b/c fields use the label visible property to determine how to process da ta
            .Visible = True

            ' BUG # 103
            ' a label on a lookup should be at the same top as the
            ' lookup itself. 
            ' fixed 03/29/02
            If NC(arrColumns(intRow, 18)) > 0 Then
                .Top = Twips2Pixel(arrColumns(intRow, 18))
            End If
            ' BUG # 1022 - allow label left positioning
            If NC(arrColumns(intRow, 19)) > 0 Then
                .Left = Twips2Pixel(arrColumns(intRow, 19))
            Else
                .Left = Twips2Pixel(2305)
            End If

            .Tag = intRow 'save the row in the comment field - for some reason this was broke
            ' initialize the properties
            Tip.SetToolTip(ctlNew, arrColumns(intRow, 2))
            .Width = Twips2Pixel(1000) ' defaults
            If NC(arrColumns(intRow, 3)) <> 0 Then _
                .Width = Twips2Pixel(arrColumns(intRow, 3))
            .Height = Twips2Pixel(315)
            If NC(arrColumns(intRow, 4)) <> 0 Then _
                .Height = Twips2Pixel(arrColumns(intRow, 4))
            ' section passed back from labels in props code, control name label.
            If CC(arrColumns(intRow, 45)) = "Y" Then
                .BackColor = System.Drawing.SystemColors.Window
                .ForeColor = System.Drawing.SystemColors.WindowText
                .BorderStyle = BorderStyle.FixedSingle
            Else
                .BorderStyle = BorderStyle.None
            End If

            ' we can make the text look like a link
            ' for creating "links" to other pages
            If Len(CC(arrColumns(intRow, 61))) > 0 Then
                .ForeColor = Color.Blue
                .Cursor = Cursors.Hand

                .Font = CreateFont(IIf(Len(CC(arrColumns(intRow, 35))) > 0, _
                                   CC(arrColumns(intRow, 35)), "Microsoft Sans Serif"), _
                                   IIf(NC(arrColumns(intRow, 36)) > 0, _
                                   NC(arrColumns(intRow, 36)), 8), _
                                   CC(arrColumns(intRow, 37)) = "Y", _
                                   CC(arrColumns(intRow, 38)) = "Y", _
                                   True)
            Else
                .Font = CreateFont(IIf(Len(CC(arrColumns(intRow, 35))) > 0, _
                                   CC(arrColumns(intRow, 35)), "Microsoft Sans Serif"), _
                                   IIf(NC(arrColumns(intRow, 36)) > 0, _
                                   NC(arrColumns(intRow, 36)), 8), _
                                   CC(arrColumns(intRow, 37)) = "Y", _
                                   CC(arrColumns(intRow, 38)) = "Y", _
                                   False)
            End If

            .Text = CC(arrColumns(intRow, 29))
            ' Numeric captions are right-aligned so figures line up.
            If IsNumeric(.Text) Then
                .TextAlign = ContentAlignment.MiddleRight
            Else
                .TextAlign = ContentAlignment.MiddleLeft
            End If

        End With

        ' hand off the events.
        AddHandler ctlNew.GotFocus, AddressOf PASS_GotFocus
        AddHandler ctlNew.MouseDown, AddressOf PASS_MouseDown
        AddHandler ctlNew.MouseMove, AddressOf PASS_MouseMove
        AddHandler ctlNew.MouseUp, AddressOf PASS_MouseUp

        Return ctlNew
    End Function

    Private Function SetCheckBoxProperties(ByVal arrColumns As Object, ByVal intRow As Integer) As System.Windows.Forms.CheckBox
        ' this function takes a row of FIELD_PROPERTIES information and applies the cell values
        ' to a checkbox. It returns the reference of the newly created checkbox.
        Dim ctlNew As New System.Windows.Forms.CheckBox
        Dim Tip As ToolTip = m_FieldTip

        With ctlNew
            .ContextMenuStrip = FieldAttr
            tabReference.TabPages(CInt(arrColumns(intRow, 20))).Controls.Add(ctlNew)

            ' 08/20/03
            ' This has to be set before the left and width fields
            ' b/c the field name label is dependent on its location
            .Visible = CC(arrColumns(intRow, 23)) = "Y"

            ' initialize the properties
            .Text = arrColumns(intRow, 0)
            .TabIndex = IIf(NC(arrColumns(intRow, 43)) > 0, NC(arrColumns(intRow, 43)), intRow + 4)
            .FlatStyle = FlatStyle.System
            ' A stored top is applied only to visible check boxes; hidden ones keep their default
            ' top.
            If (CC(arrColumns(intRow, 23)) = "Y") AndAlso _
                NC(arrColumns(intRow, 18)) > 0 Then .Top = Twips2Pixel(arrColumns(intRow, 18))

            If NC(arrColumns(intRow, 19)) > 0 Then _
                .Left = Twips2Pixel(arrColumns(intRow, 19)) Else _
                .Left = Twips2Pixel(2305)
            .Tag = intRow 'save the row in the comment field 
            'put comment in a tool tip
            Tip.SetToolTip(ctlNew, arrColumns(intRow, 2))

            .Width = Twips2Pixel(1000) ' defaults, and check to see if we need to override it
            If NC(arrColumns(intRow, 3)) <> 0 Then _
                .Width = Twips2Pixel(arrColumns(intRow, 3))

            .Height = Twips2Pixel(315)
            If NC(arrColumns(intRow, 4)) <> 0 Then _
                .Height = Twips2Pixel(arrColumns(intRow, 4))

            .Font = CreateFont(IIf(Len(CC(arrColumns(intRow, 35))) > 0, _
            CC(arrColumns(intRow, 35)), "Microsoft Sans Serif"), _
                    IIf(NC(arrColumns(intRow, 36)) > 0, _
                     NC(arrColumns(intRow, 36)), 8), _
                    CC(arrColumns(intRow, 37)) = "Y", _
                    CC(arrColumns(intRow, 38)) = "Y", _
                    False)

        End With

        ' Same default-focus rule as for lookups: the last flagged row created wins.
        If CC(arrColumns(intRow, 32)) = "Y" Then
            bolFirstControlSet = True
            ctlDefaultFocus = ctlNew
        End If

        ' hand off the events.
        AddHandler ctlNew.Click, AddressOf PASS_Click
        AddHandler ctlNew.GotFocus, AddressOf PASS_GotFocus
        AddHandler ctlNew.KeyDown, AddressOf PASS_KeyDown

        AddHandler ctlNew.MouseDown, AddressOf PASS_MouseDown
        AddHandler ctlNew.MouseMove, AddressOf PASS_MouseMove
        AddHandler ctlNew.MouseUp, AddressOf PASS_MouseUp
        Return ctlNew
    End Function
#End Region

End Class
