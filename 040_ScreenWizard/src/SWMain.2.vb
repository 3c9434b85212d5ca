Partial Module SWMain

  ''' <summary>
  ''' The screen-definition tables and their columns that CheckStructure creates or completes:
  ''' (j, 0) the table name, (j, 1) its columns as (i, 0) name, (i, 1) type (4 INT, 10 VARCHAR, 12 memo),
  ''' (i, 2) size, (i, 3) "Y" for NOT NULL. REFFIELDLOOKUP lives in the main database.
  ''' </summary>
  Private Function BuildStructure() As Object
    Dim arrTables() As String = { _
      "RefParent|Tab_LinkID 4|TableName 10 128|DefWhereClause 10 255|AddOnFly 10 1|User_Reference 10 100|" & _
      "ViewOnly 10 1|GridOnly 10 1|FormOnly 10 1|AutoSize 10 1|DefHeight 4|DefWidth 4|ReqColor 4|" & _
      "UnReqColor 4|CursorColor 4|HelpFile 10 255|HelpContextID 4|LookupContextID 4|SearchContextID 4|" & _
      "AdvSearchContextID 4|QBContextID 4|MergeContextID 4|DocumentContextID 4|EditorContextID 4|" & _
      "UseDetailStatus 10 1|Default2Search 10 100|BusLock 10 1|AuditTable 10 1|LeftGridWidth 4|HideAdd 10 1|" & _
      "HideDelete 10 1|HidePrint 10 1|HideReplicate 10 1|ShowLetters 10 1|Flags 10 50|" & _
      "WrapJustBeforeImportOfEachRecord 10 1|Description 10 255|AdvancedFind 10 1|ReplaceMerge 10 1|" & _
      "ThreeLevel 10 1|UseTabTitles 10 1|UseTitle 10 1|ListOrder 10 255|WebHelpFile 10 255|FontName 10 50|" & _
      "FontSize 4|FontBold 10 1|FontItalic 10 1|ShowImport 10 1", _
      "RefColumn|Tab_LinkID 4|Col_ID 4|CName 10 128|SLabel 10 50|CType 10 1|Encrypt 10 1|CUCase 10 1|" & _
      "CustomFormat 10 50|Reference 10 1|Link_Tab_LinkID 4|Link_Col_ID 4|Link_Disp_Col_ID 4|Column_Ref 4|" & _
      "Description 10 255|CSize 4|CHeight 4|CMask 10 100|CMask_Char_Table 10 100|CReq 10 1|CDefVal 10 255|" & _
      "CProp 10 50|CMaxChars 4|CIntDigits 4|CDecDigits 4|CCombo 10 1|SuperEncrypt 10 1|CCNo 10 1|CTop 4|" & _
      "CLeft 4|Tab 4|SeqName 10 100|SeqFieldName 10 100|Visible 10 1|Enabled 10 1|LabelText 10 255|" & _
      "DefNull 10 1|InclTime 10 1|DefaultFocus 10 1|Container_Col_ID 4|Container_Tab 4|Container_CTop 4|" & _
      "Container_CLeft 4|FontName 10 50|FontSize 4|FontBold 10 1|FontItalic 10 1|ButtonType 4|UDFTabs 4|" & _
      "UDFTabsPerRow 4|TabIndex 4|UseRTF 10 1|CheckType 10 1|CImage 10 255|TabStop 10 1|MultiLine 10 1|" & _
      "LblFontName 10 50|LblFontSize 4|LblFontBold 10 1|LblFontItalic 10 1|DateSpinner 10 1|DateDrop 10 1|" & _
      "MemoLabelLeft 10 1|UseAMPM 10 1|SoundEx 10 1|SoundExFieldName 10 100|ComboNotReq 10 1|URL 10 1|" & _
      "LineType 4|MinValue 4|MaxValue 4|ResizeField 10 1|AllowDblClick 10 1|DistanceFromBottom 4|" & _
      "NoBorder 10 1|HiddenField 10 1|Flags 10 50|QBField 10 1|LabelWidth 4|PicLocation 10 255|" & _
      "PicAction 10 255|UseWebPos 10 1|WebTop 4|WebLeft 4|WebHeight 4|WebWidth 4|TargetWindow 10 50|" & _
      "ComboWebWidth 4|UseWebLookup 10 1|PlainTextDate 10 1|FileTextBox 10 1|AllComboCols 10 1|" & _
      "CPassword 10 1|AutoPostBack 10 1|Min_Incr_15 10 1|Min_Incr_30 10 1|UseHTML 10 1|UDFField 10 1", _
      "RefTab|Tab_LinkID 4|TabID 4|TabDescription 10 100", _
      "RefGrid|Tab_LinkID 4|Col_ID 4|Grid_Ref 4|SLabel 10 100|CSize 4|Display 10 1|Sort 4|SortSearch 10 1|" & _
      "SumField 10 1|Link 10 1|Link_Tab_LinkID 4|Link_Col_ID 4|Link_Disp_Col_ID 4|DisableHyperLink 10 1", _
      "RefGrids|Tab_LinkID 4|Grid_ID 4|Child_Tab_LinkID 4|Grid_Name 10 100|GridTab 4|GridTop 4|GridLeft 4|" & _
      "GridWidth 4|GridHeight 4|GridEdit 10 1|GridViewOnly 10 1|GridHideAdd 10 1|GridHideReplicate 10 1|" & _
      "GridHideDelete 10 1|GridHidePrint 10 1|UDFGrid 10 1|Container_Col_ID 4|Container_Tab 4|" & _
      "DefWhereClause 10 255|DistanceFromBottom 4|ResizeField 10 1|Flags 10 50", _
      "RefGridsLink|Tab_LinkID 4|Grid_ID 4|Col_ID 4|Child_Col_ID 4", _
      "RefGridsFields|Tab_LinkID 4|Grid_ID 4|Column_Ref 4|Child_Col_ID 4|SLabel 10 100|CSize 4|Sort 4|" & _
      "Link 10 1|Link_Tab_LinkID 4|Link_Col_ID 4|Link_Disp_Col_ID 4|SumField 10 1|WebLink 10 1", _
      "RefCombo|Tab_LinkID 4|Col_ID 4|Combo_Tab_LinkID 4|Combo_Col_ID 4|Combo_Ref 4|CSize 4|Col2Bind 10 1|" & _
      "Col2Sort 10 1|Add_Col_ID 4|BranchCol 10 1|DispNode 10 1", _
      "RefUDFCombo|Tab_LinkID 4|Col_ID 4|Code 10 50|Description 10 255|SortOrder 4", _
      "RefAddLinks|Tab_LinkID 4|Col_ID 4|Column_Ref 4|Grid_ID 4|Parent_Col_ID 4|Link_Tab_LinkID 4|" & _
      "Link_Col_ID 4|LinkType 10 1", _
      "RefDelete|Tab_LinkID 4|Col_ID 4|XRef_TableName 10 100|XRef_CName 10 100", _
      "RefDBSpecific|Tab_LinkID 4|DBType 4|SysRowIDType 10 1|SysRowID 10 100", _
      "RefProperties|Flags 10 50|RedForRequired 10 1|SnapToIncr 4", _
      "REFFIELDLOOKUP|Tab_LinkID 4|Col_ID 4", _
      "SeqNumbers|Tab_LinkID 4|Column_Ref 4"}
    Dim arrColDefs(UBound(arrTables), 1) As Object
    Dim j As Integer, i As Integer
    For j = 0 To UBound(arrTables)
      Dim arrParts() As String = Split(arrTables(j), "|")
      Dim arrCols(UBound(arrParts) - 1, 3) As Object
      arrColDefs(j, 0) = arrParts(0)
      For i = 1 To UBound(arrParts)
        Dim arrCol() As String = Split(arrParts(i), " ")
        arrCols(i - 1, 0) = arrCol(0)
        arrCols(i - 1, 1) = CInt(arrCol(1))
        arrCols(i - 1, 2) = IIf(UBound(arrCol) > 1, CInt(arrCol(UBound(arrCol))), 0)
        arrCols(i - 1, 3) = "N"
      Next
      arrColDefs(j, 1) = arrCols
    Next
    Return arrColDefs
  End Function

End Module
