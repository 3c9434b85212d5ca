' Builds the complete list-and-detail page for one configured table and streams it to the HTTP
' response. WriteHTML reads the table's settings from RefParent and RefTab and lets a Load event
' handler override the display flags. It then runs the requested Activity (search, delete,
' replace, merge or save) inside a grid-filling loop, builds the detail form with Scatter, and
' prints banner, grid, scripts, toolbar and form through a clsPL writer. State is shared through
' the Sys object (flags, errors, popup message, tabs, row id) and through class fields such as
' m_strFlags, m_blnIsPostBack, m_strTarget, m_blnNoBanner and m_blnHTMLOnly. The database
' connection is kept open for the whole call and is closed on every exit path.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports System.Web.HttpUtility
Imports System.Security.Cryptography
Imports CommonDBLayer
Imports System.Web
Imports CommonSystem

Partial Public Class clsScreenWizard

#Region "Methods and Functions"
    ''' <summary>
    ''' Returns an empty string unless v_blnReturnAsHTML is set, in which case it returns
    ''' l_strHTML5; the page itself goes out through clsPL. Activity and r_strSysRowID are ByRef, so
    ''' the caller sees their final values. For example, ADD becomes NEW after a failed save, and
    ''' the row id is cleared after a delete. The sortList argument is replaced by the session's
    ''' "requestString" list before it is read.
    ''' </summary>
    Function WriteHTML(ByRef Sys As CommonSystem.clsSystem, ByVal v_intDBType As Integer, ByRef g_strAction As String, ByRef Activity As String, Optional ByRef r_strSysRowID As String = "", Optional ByVal v_blnFormOnly As Boolean = False, Optional ByVal v_blnViewOnly As Boolean = False, Optional ByVal v_blnNoFrame As Boolean = False, Optional ByRef r_strDetailFile As String = "", Optional ByVal v_strMessage As String = "", Optional ByVal v_lngTableNumber As Long = 0, Optional ByVal v_blnReturnAsHTML As Boolean = False, Optional ByVal sortList As System.Collections.SortedList = Nothing) As String
        Dim l_lngTotal As Long, l_lngCols As Long, l_lngCols3 As Long
        Dim l_intLeftM As Integer
        Dim l_blnNoRecords As Boolean
        Dim l_intTabCols As Integer
        Dim l_blnThreeLevel As Boolean
        Dim l_strHTML3 As String
        Dim l_strSearchRow As String = ""
        Dim l_strGridHeader As String
        Dim l_intRow As Integer, l_intLastRow As Integer
        Dim l_rsSet As CommonDBLayer.Arrayset = Nothing
        Dim l_strSQL As String
        Dim l_rowid As Object = Nothing
        Dim l_strAddSearchCriteria3 As String
        Dim l_strSearchString As String = ""
        Dim l_strSearchField As String = ""
        Dim l_arRows As Object
        Dim l_intLine As Integer
        Dim l_PL As clsPL = Nothing
        Dim l_lngTableNumber As Long
        Dim l_strCrit As String
        Dim l_strTop As String = ""
        Dim l_blnViewOnly As Boolean, l_blnGridOnly As Boolean, l_blnFormOnly As Boolean
        Dim l_strWebHelpFile As String, l_strNewWhere As String
        Dim l_blnHideAdd As Boolean, l_blnHideReplicate As Boolean, l_blnHideDelete As Boolean
        Dim l_scrnarray As Object = Nothing, l_stfilter As Object = Nothing
        Dim l_rsDetail As Object = Nothing, l_arFind As Object = Nothing
        Dim l_strMenu As String = "", l_strMenu2 As String = "", l_strMenu3 As String = ""
        Dim l_strTop3 As String = "", l_strTop2 As String = "", l_strLeftMenu As String = ""
        Dim l_strTableName As String
        Dim l_strHTML As String = "", l_strHTML2 As String = ""
        Dim l_lngPostBackCol_ID As Long
        Dim l_strDStatus As String = ""
        Dim l_delta As Integer
        Dim l_blnSearch As Boolean
        Dim l_strResultsMessage As String
        Dim m_rsSet2 As CommonDBLayer.Arrayset = Nothing
        Dim l_strDeleteAction As String
        Dim m_rsSet As CommonDBLayer.Arrayset = Nothing
        Dim l_strValidScript As String
        Dim l_blnRS As Boolean
        Dim l_strAddToSub4List As String = ""
        Dim l_strBoxDiv As String = ""
        Dim l_strMenuHTML As String = ""
        Dim l_strTopMenuText As String = ""
        Dim l_blnDeleted As Boolean = False
        Dim l_strBottom As String = ""
        Dim l_strBodyStart As String = ""
        Dim l_objValid As Object = Nothing
        Dim l_objForm As clsSWInit
        Dim l_strAdvSearch As String = ""
        Dim l_strHTML5 As String = ""
        Dim l_blnAuditTable As Boolean = False
        Dim l_strBackLink As String = ""
        Dim l_strFocusObj As String = ""
        Dim l_lngRequiredColor As Long, l_lngUnrequiredColor As Long, l_lngCursorColor As Long
        Dim l_lngHelpContextID As Long
        Dim l_blnUseDetailStatus As Boolean
        Dim l_blnShowAll As Boolean
        Dim l_blnBuildForm As Boolean

        'initialize the return string to a blank string
        WriteHTML = ""

        ' Keeps one connection open across the many OpenArraySet calls below. Each early exit
        ' closes it explicitly, and the end of the method switches this back off before closing.
        Sys.objRefCommonDB.ContinuousConnection = True

        ' Rebuilds the navigation history under consecutive integer keys starting at 0, because i
        ' starts at its default of 0. Entries that open an add form (NEW, ADD, SHOWCOMBOADD) are
        ' dropped, so the back link never returns the user to a blank new-record screen.
        Dim l_cleansedList As New System.Collections.SortedList
        Dim i As Integer
        Dim p As Integer
        'The below code re-indexes the sortedList
        sortList = CType(Sys.WebParent.Session("requestString"), System.Collections.SortedList)

        ' Item(p) looks an entry up by key, while Values(p) reads it by position. The two refer to
        ' the same entry only when the session list is keyed 0 to Count-1.
        If Not IsNothing(sortList) Then
            For p = 0 To sortList.Count - 1 Step 1
                If Not sortList.Item(p).ToString.Contains("Activity=NEW") AndAlso _
                    Not sortList.Item(p).ToString.Contains("Activity=ADD") AndAlso _
                    Not sortList.Item(p).ToString.Contains("Activity=SHOWCOMBOADD") Then

                    l_cleansedList.Add(i, sortList.Values(p))
                    i = i + 1
                End If
            Next
        End If

        ' Picks the back link from the cleansed history. The current page is identified by the raw
        ' URL up to its first "&". If the newest entry contains it, the entry before it is used
        ' instead. For example, with history [A, B] where B is this page, the link becomes A.
        If Not IsNothing(l_cleansedList) AndAlso l_cleansedList.Count >= 1 Then
            Dim l_strCurrentPageRaw As String = String.Empty
            l_strCurrentPageRaw = Sys.WebParent.Request.RawUrl.ToString.Split("&"c)(0)

            If l_cleansedList.Count >= 2 AndAlso l_cleansedList.Item(l_cleansedList.Count - 1).ToString.Contains(l_strCurrentPageRaw) Then
                l_strBackLink = l_cleansedList.Item(l_cleansedList.Count - 2).ToString
            Else
                l_strBackLink = l_cleansedList.Item(l_cleansedList.Count - 1).ToString
            End If
            ' Appends "&return=y" only once, even when the stored entry already carries it.
            If InStr(l_strBackLink, "&return=y") = 0 Then
                l_strBackLink = l_strBackLink & "&return=y"
            End If
        Else
            ' With no usable history, the back link falls back to the results home page for the
            ' same UserString.
            l_strBackLink = Sys.SWServerName & "ResultsHome.aspx?UserString=" & Sys.WebParent.Request.QueryString("UserString")
        End If

        'Get warning flags for required and non-required fields
        m_strFlags = ""

        ' Only the first RefProperties row is read. An empty result leaves m_strFlags blank and
        ' m_blnRedForRequired unchanged.
        l_strSQL = "SELECT Flags, RedForRequired FROM RefProperties"
        If Sys.objRefCommonDB.OpenArraySet(l_strSQL, m_rsSet) Then
            If Not m_rsSet.IsEmptySet() Then
                m_strFlags = UCase(Utility.CC(m_rsSet.DefField("Flags").Value))
                m_blnRedForRequired = m_rsSet.DefField("RedForRequired").Value = "Y"
            End If
        End If

        l_strCrit = ""
        l_lngTableNumber = v_lngTableNumber

        ' A table number passed in by the caller wins. Zero means it is taken from the request's
        ' TableNumber value.
        If l_lngTableNumber = 0 Then
            l_lngTableNumber = CType(UtilityWeb.GetCgiValue(Sys, "TableNumber", True), Long)
        End If

        'Assign system row id to current row id
        r_strSysRowID = UtilityWeb.GetCgiValue(Sys, "SysRowID", False)

        'This added for AP links
        l_strCrit = UtilityWeb.GetCgiValue(Sys, "WHERECLAUSE", False)
        ' Lets a where clause travel in the URL with backticks standing in for quotes. For
        ' example, Status=`A` arrives here and becomes Status='A'.
        l_strCrit = Replace(l_strCrit, "`", "'")

        'Added for detail query field, get any post back variables
        m_blnIsPostBack = UtilityWeb.GetCgiValue(Sys, "AutoPostBack", False) = "Y"
        ' A detail field that posts back sends AutoPostBack=Y and its column id through the hidden
        ' inputs on the SWMain form. An ADD that is really a postback is turned into NEW, so the
        ' form is redrawn as a new record instead of being saved.
        m_lngPostBackCol_ID = Utility.NC(UtilityWeb.GetCgiValue(Sys, "AutoPostBackCol_ID", False))
        If m_blnIsPostBack And Activity = "ADD" Then
            Activity = "NEW"
        End If

        'Display all records in grid with no limit
        If UCase(Left(UtilityWeb.GetCgiValue(Sys, "SHOWALL", False), 1)) = "Y" Then
            ' Only the first character of SHOWALL is checked, so "Yes" or "y" also count. The -1
            ' is handed to FillGrid as its row limit.
            MaxRows = -1
        End If

        l_arRows = Nothing

        ' Captured before the loop rewrites SEARCH to NOACT, because the retry logic after
        ' FillGrid still needs to know that the request was a search.
        l_blnSearch = Activity = "SEARCH"

        ' The combo activities render only a lookup combo after Scatter and return before any page
        ' markup is written.
        l_blnRS = Activity = "SHOWCOMBO" Or Activity = "SHOWCOMBOADD"

        'Set up some display defaults for Grid and Form-Only
        Sys.m_strErrors = ""

        Sys.m_blnBoxDiv = IIf(Sys.IsIE, 8, 12)

        ' A blank FLAGS value keeps the existing Sys.Flags. Only the exact value NOBANNER
        ' suppresses the banner.
        If Len(Trim(UtilityWeb.GetCgiValue(Sys, "FLAGS", False))) > 0 Then
            Sys.Flags = UtilityWeb.GetCgiValue(Sys, "FLAGS", False)
        End If

        m_blnNoBanner = Sys.Flags = "NOBANNER"

        'Set default if none specified
        Sys.CurrentTab = Utility.NC(UtilityWeb.GetCgiValue(Sys, "TAB", False))
        ' A zero tab falls back to tab 1. NEW and REPLICATE always open on tab 1, whatever tab was
        ' posted.
        If Sys.CurrentTab = 0 Or (Activity = "NEW") Or (Activity = "REPLICATE") Then Sys.CurrentTab = 1
        Sys.CurrentUDFTab = Utility.NC(UtilityWeb.GetCgiValue(Sys, "UDFTAB", False))
        If Sys.CurrentUDFTab = 0 Then Sys.CurrentUDFTab = 1

        'Get the main data for this call
        l_strSQL = "SELECT TableName, User_Reference" & Sys.SWLanguage & " As User_Reference, " & _
        "ViewOnly, GridOnly, FormOnly, DefHeight, DefWidth, " & _
        "ReqColor, UnReqColor, CursorColor, " & _
        "WebHelpFile, HelpContextID, AutoSize, " & _
        "Default2Search, DefWhereClause, BusLock, " & _
        "LeftGridWidth, UseTabTitles, FontName, FontSize, FontBold, FontItalic, UseTitle, " & _
        "ReplaceMerge, UseDetailStatus, HideAdd, HideDelete, HideReplicate, " & _
        "ThreeLevel, AdvancedFind, AuditTable " & _
        "FROM RefParent WHERE Tab_Linkid = " & l_lngTableNumber

        ' The table number is concatenated directly into the query. If the query cannot be opened,
        ' the connection is closed and the method returns its empty result.
        If Not Sys.objRefCommonDB.OpenArraySet(l_strSQL, l_rsSet) Then
            Sys.objRefCommonDB.CloseConnection()
            Exit Function
        End If

        l_strTableName = UCase(l_rsSet.DefField("TableName").Value)

        ' View-only applies if any of three sources asks for it: the table setting, the argument,
        ' or VIEWONLY=Y in the request. ViewOnlyRecord is only ever turned on here, never off.
        l_blnViewOnly = Utility.CC(l_rsSet.DefField("ViewOnly").Value) = "Y" Or v_blnViewOnly Or UtilityWeb.GetCgiValue(Sys, "VIEWONLY", False) = "Y"
        Sys.ViewOnly = l_blnViewOnly
        Sys.ViewOnlyRecord = Sys.ViewOnlyRecord Or UtilityWeb.GetCgiValue(Sys, "VIEWONLYRECORD", False) = "Y"

        l_blnGridOnly = Utility.CC(l_rsSet.DefField("GridOnly").Value) = "Y"

        ' Form-only can come from the table, the argument or the request. Grid-only comes from the
        ' table alone, until the Load event may change it.
        l_blnFormOnly = Utility.CC(l_rsSet.DefField("FormOnly").Value) = "Y" Or v_blnFormOnly Or UtilityWeb.GetCgiValue(Sys, "FORMONLY", False) = "Y"

        Sys.FormOnly = l_blnFormOnly
        Sys.GridOnly = l_blnGridOnly

        ' Links and forms normally replace the whole window. Form-only and banner-less pages keep
        ' them inside their own frame.
        m_strTarget = "_top"
        If l_blnFormOnly Or m_blnNoBanner Then
            m_strTarget = "_self"
        End If

        ' A zero color setting in the table is replaced by the same fixed default for each of the
        ' three colors.
        l_lngRequiredColor = IIf(Utility.NC(l_rsSet.DefField("REQCOLOR").Value) = 0, -2147483643, Utility.NC(l_rsSet.DefField("REQCOLOR").Value))
        l_lngUnrequiredColor = IIf(Utility.NC(l_rsSet.DefField("UNREQCOLOR").Value) = 0, -2147483643, Utility.NC(l_rsSet.DefField("UNREQCOLOR").Value))
        l_lngCursorColor = IIf(Utility.NC(l_rsSet.DefField("CURSORCOLOR").Value) = 0, -2147483643, Utility.NC(l_rsSet.DefField("CURSORCOLOR").Value))

        l_strWebHelpFile = Utility.CC(l_rsSet.DefField("WebHelpFile").Value)
        l_lngHelpContextID = Utility.NC(l_rsSet.DefField("HelpContextID").Value)

        l_blnUseDetailStatus = Utility.CC(l_rsSet.DefField("UseDetailStatus").Value) = "Y"

        ' The request title is HTML-encoded. A blank title falls back to the table's
        ' language-specific User_Reference as stored.
        Sys.Title = System.Web.HttpUtility.HtmlEncode(UtilityWeb.GetCgiValue(Sys, "TITLE", False))
        If Len(Trim(Sys.Title)) = 0 Then
            Sys.Title = l_rsSet.DefField("User_Reference").Value
        End If

        'Added so we can over-ride the hideadd from link referring to this page
        l_blnHideAdd = UtilityWeb.GetCgiValue(Sys, "HIDEADD", False) = "Y"
        ' Each hide flag is set if either the request or the table asks for it. A request cannot
        ' switch off a flag the table has set.
        If Not l_blnHideAdd And Utility.CC(l_rsSet.DefField("HideAdd").Value) = "Y" Then l_blnHideAdd = True

        l_blnHideReplicate = UtilityWeb.GetCgiValue(Sys, "HIDEREPLICATE", False) = "Y"
        If Not l_blnHideReplicate And Utility.CC(l_rsSet.DefField("HideReplicate").Value) = "Y" Then l_blnHideReplicate = True

        l_blnHideDelete = UtilityWeb.GetCgiValue(Sys, "HIDEDELETE", False) = "Y"
        If Not l_blnHideDelete And Utility.CC(l_rsSet.DefField("HideDelete").Value) = "Y" Then l_blnHideDelete = True

        ' Any Default2Search value other than "N", including blank, counts as show-all.
        l_blnShowAll = Utility.CC(l_rsSet.DefField("Default2Search").Value) <> "N"

        l_strNewWhere = Utility.CC(l_rsSet.DefField("DefWhereClause").Value)

        l_blnBuildForm = Utility.CC(l_rsSet.DefField("BUSLOCK").Value) = "Y"

        l_blnAuditTable = Utility.CC(l_rsSet.DefField("AuditTable").Value) = "Y"

        ' Writes the default into the recordset itself, so every later LEFTGRIDWIDTH read sees it.
        ' For example, 3975 \ 15 gives a 265px grid.
        If Utility.NC(l_rsSet.DefField("LEFTGRIDWIDTH").Value) = 0 Then
            l_rsSet.DefField("LEFTGRIDWIDTH").Value = 3975
        End If

        If Len(Trim(UtilityWeb.GetCgiValue(Sys, "PopupMessage", False))) > 0 Then
            Sys.PopupMessage = Trim(UtilityWeb.GetCgiValue(Sys, "PopupMessage", False))
        End If

        'Initialize the Tabs
        l_strSQL = "SELECT TabID, TabDescription" & Sys.SWLanguage & " As TabDescription " & _
        "FROM RefTab WHERE Tab_LinkID = " & l_lngTableNumber & " ORDER BY TabID"
        ' The return value is not checked. The loop below reads this set directly.
        Sys.objRefCommonDB.OpenArraySet(l_strSQL, m_rsSet2)

        ' Adds exactly eight tab entries to Sys.TabVisible. A tab is visible and captioned only if
        ' a RefTab row has that TabID, and the whole set is rescanned for each tab. For example,
        ' rows with TabID 1 and 3 make entries 1 and 3 visible, while the other six stay hidden
        ' with blank captions. TabIDs outside 1 to 8 are ignored.
        For l_delta = 1 To 8
            Dim l_obj As clsMainTabs
            l_obj = New clsMainTabs()
            l_obj.Value = False
            l_obj.Caption = ""
            m_rsSet2.MoveFirst()
            Do While m_rsSet2.EOF = False
                If m_rsSet2.DefField("TabID").Value = l_delta Then
                    l_obj.Value = True
                    l_obj.Caption = m_rsSet2.DefField("TabDescription").Value
                End If
                m_rsSet2.MoveNext()
            Loop

            Sys.TabVisible.Add(l_obj, Nothing, Nothing, Nothing)
        Next l_delta

        'Get Database specific information
        intDBType = v_intDBType
        ' GetDBSpecific fills l_strHTML and l_strHTML2, which are passed on to the delete,
        ' replace, save, grid and form builders. A failure aborts the page with the connection
        ' closed.
        If Not GetDBSpecific(Sys, l_lngTableNumber, l_strHTML, l_strHTML2) Then
            Sys.objRefCommonDB.CloseConnection()
            Exit Function
        End If

        'Initialize some form variables
        l_objForm = New clsSWInit()
        l_objForm.HideAdd = l_blnHideAdd
        l_objForm.HideDelete = l_blnHideDelete
        l_objForm.HideReplicate = l_blnHideReplicate
        l_objForm.WhereClause = l_strCrit
        l_objForm.ViewOnly = l_blnViewOnly
        l_objForm.FormOnly = l_blnFormOnly
        l_objForm.GridOnly = l_blnGridOnly

        RaiseEvent Load(Sys, l_lngTableNumber, Sys.Title, l_objForm)

        l_blnHideAdd = l_objForm.HideAdd
        l_blnHideDelete = l_objForm.HideDelete
        l_blnHideReplicate = l_objForm.HideReplicate
        l_blnViewOnly = l_objForm.ViewOnly
        Sys.ViewOnly = l_objForm.ViewOnly
        l_strCrit = l_objForm.WhereClause
        l_blnFormOnly = l_objForm.FormOnly
        Sys.FormOnly = l_blnFormOnly
        l_blnGridOnly = l_objForm.GridOnly
        Sys.GridOnly = l_blnGridOnly

        'Set up the screen for searching
        SetupControls(Sys, l_scrnarray, l_stfilter, l_lngCols, l_lngCols3, l_lngTableNumber, _
        l_strTop, l_blnThreeLevel, l_strTableName, l_strTop2, l_strTop3, l_strLeftMenu)

        'Setup stuff for showing the grid
        Do
            l_strSearchRow = ""
            l_arRows = Nothing
            l_rsDetail = Nothing
            l_arFind = Nothing

            ' Returns the grid header markup that is printed above the search row. l_lngTotal
            ' later becomes the pixel width of gridTable.
            l_strGridHeader = SetupGrid(Sys, l_stfilter, l_rsDetail, l_arFind, Activity, l_lngTotal, _
            l_strSearchRow, l_lngTableNumber, l_strMenu, l_strMenu3, l_strMenu2, l_strTableName, _
            l_blnHideAdd, l_blnHideDelete, l_blnFormOnly, l_strCrit, l_strTop, l_strAddToSub4List)

            'Add some default search criteria if any
            If (l_blnSearch And UCase(UtilityWeb.GetCgiValue(Sys, "ACTTYPE", False)) = "CLEAR") Then
                ' A Clear request wipes the stored search conditions before the search string is
                ' built, so the grid shows unfiltered rows.
                BlankSearchCondition(Sys, l_rsDetail, l_lngTableNumber)
            End If

            'Get the search string and field name for the message at the top of the grid
            l_strAddSearchCriteria3 = BuildSearchString(Sys, l_rsDetail, l_strSearchField)

            'Turn off Edit and Add Activity if Search clicked
            If Activity = "SEARCH" Or Activity = "SORT" Then
                ' SEARCH and SORT must not reach the delete or save steps below, so they become
                ' NOACT.
                Activity = "NOACT"
            End If

            'Delete it if needed
            If Activity = "DELETE" Then
                ' On a successful delete, no row is selected afterwards. On failure, Activity
                ' stays DELETE and the same row id is kept.
                If DeleteReference(Sys, r_strSysRowID, l_lngTableNumber, l_strTableName, _
                l_strHTML, l_strHTML2, l_stfilter, l_strTop2, l_strTop3, l_strLeftMenu, l_strNewWhere) Then
                    l_blnDeleted = True
                    Activity = "NOACT"
                    r_strSysRowID = ""
                End If
            End If

            ' ReplaceMerge is called with mode 1 for replace and 2 for merge. On success the row
            ' id switches to the request's NewValue. Activity becomes NOACT whether or not it
            ' succeeded.
            If Activity = "REPLACE" Then
                If ReplaceMerge(Sys, 1, l_lngTableNumber, r_strSysRowID, l_stfilter, l_strTableName, l_strHTML, l_strHTML2, l_strNewWhere, l_blnFormOnly, l_strCrit) Then
                    r_strSysRowID = UtilityWeb.GetCgiValue(Sys, "NewValue", False)
                End If
                Activity = "NOACT"
            End If

            If Activity = "MERGE" Then
                If ReplaceMerge(Sys, 2, l_lngTableNumber, r_strSysRowID, l_stfilter, l_strTableName, l_strHTML, l_strHTML2, l_strNewWhere, l_blnFormOnly, l_strCrit) Then
                    r_strSysRowID = UtilityWeb.GetCgiValue(Sys, "NewValue", False)
                End If
                Activity = "NOACT"
            End If

            'blnSaveAdd is set if saving a record the first time
            m_blnSaveAdd = False

            ' Saves only for EDIT or ADD, and never on a field postback. A failed save is then
            ' treated like a postback, which keeps the delete, replace and merge toolbar disabling
            ' and the delete redirect from applying.
            If (Activity = "EDIT" Or Activity = "ADD") And Not m_blnIsPostBack Then
                If SaveReference(Sys, l_stfilter, r_strSysRowID, l_lngTableNumber, Activity, _
                    g_strAction, l_strTableName, l_strHTML, l_strHTML2, l_blnHideDelete, l_strCrit, _
                    l_blnAuditTable) = False Then
                    m_blnIsPostBack = True
                End If

                ' A failed add stays on the new-record form, with m_blnSaveAdd marking that
                ' entered values are being redisplayed.
                If Activity = "ADD" And Len(Sys.m_strErrors) > 0 Then
                    Activity = "NEW"
                    m_blnSaveAdd = True
                End If
            End If

            'Get the detail records and put into the datagrid
            If FillGrid(Sys, l_rowid, l_arRows, l_rsDetail, l_arFind, _
            l_strNewWhere, l_strCrit, MaxRows, l_blnGridOnly, l_lngTableNumber, l_blnHideAdd, _
            l_blnHideDelete, l_blnFormOnly, l_strTop, l_blnViewOnly, Activity, l_strMenu, _
            l_strMenu3, l_strMenu2, l_strTableName, l_strHTML, r_strSysRowID, l_strAddSearchCriteria3, _
            l_strSearchString, l_strSearchField, l_blnNoRecords, l_stfilter, l_strBottom, _
            l_strAddToSub4List, l_blnRS, l_scrnarray, l_strHTML2, l_strFocusObj) Then
                ' A successful fill clears the deleted flag, so l_blnDeleted ends True only when
                ' the grid fails to fill outside a search.
                l_blnDeleted = False
                Exit Do
            End If

            ' Outside a search there is no retry. The page is marked as deleted, and that flag
            ' later decides whether SWGoto runs on load.
            If Not l_blnSearch Then
                l_blnDeleted = True
                Exit Do
            End If
            ' Second pass after an empty search: conditions are cleared, the user is told by
            ' popup, and l_blnSearch is dropped so the next failure exits the loop.
            BlankSearchCondition(Sys, l_rsDetail, l_lngTableNumber)
            v_strMessage = "No records retrieved based on the current search criteria!"
            Sys.PopupMessage = v_strMessage
            Activity = "NOACT"
            l_blnSearch = False
        Loop

        ' An explicit row id wins over the one FillGrid chose. When neither exists, Sys.SysRowID
        ' ends up Nothing.
        If Len(Trim(r_strSysRowID)) > 0 Then l_rowid = r_strSysRowID

        Sys.SysRowID = CType(l_rowid, String)

        'Build the detail form
        l_strHTML3 = Scatter(Sys, l_scrnarray, l_stfilter, l_rowid, l_lngTableNumber, Activity, _
        l_blnViewOnly, l_strNewWhere, g_strAction, l_blnGridOnly, l_strTableName, l_strTop2, _
        l_strTop3, l_strLeftMenu, l_strHTML, l_strHTML2, l_strSearchField, l_strCrit, l_strTop, _
        l_blnHideAdd, l_blnHideDelete, l_blnFormOnly, l_strDStatus, l_strAddToSub4List, l_blnRS, _
        l_objValid, l_strAdvSearch, l_strBoxDiv)

        ' Rebuilt after Scatter, replacing the search row from SetupGrid before it is printed.
        l_strSearchRow = BuildSearchData(Sys, l_rsDetail, l_stfilter)

        ' Finds the first l_stfilter row whose column 10 equals the posted COL_ID. If none
        ' matches, the For loop leaves l_intRow one past l_intLastRow and no combo is shown.
        ' Either way the method returns before any page markup is written.
        If l_blnRS Then
            '*****
            'Show a combo for the checklist fields
            l_lngPostBackCol_ID = Utility.NC(UtilityWeb.GetCgiValue(Sys, "COL_ID", False))
            l_intLastRow = UBound(l_stfilter)
            For l_intRow = 0 To l_intLastRow
                If l_lngPostBackCol_ID = l_stfilter(l_intRow, 10) Then Exit For
            Next l_intRow
            If l_intRow <= l_intLastRow Then
                ShowCombo(Sys, l_stfilter, l_intRow, l_stfilter(l_intRow, 30), _
                l_stfilter(l_intRow, 32), l_stfilter(l_intRow, 31), _
                l_stfilter(l_intRow, 34), l_stfilter(l_intRow, 35), _
                Utility.NC(l_scrnarray(l_intRow, pCOMBOWEBWIDTH)), l_lngTableNumber, _
                r_strSysRowID, MaxRows, Activity)
            End If
            Sys.objRefCommonDB.CloseConnection()
            Exit Function
        End If
        '*****

        If Not m_blnHTMLOnly Then
            'Create the page now... the detail is written at the end
            l_PL = New clsPL(Sys)

            ' The writer sends its lines straight to the response. The caller receives the
            ' writer's file name through r_strDetailFile.
            l_PL.Write2Response = True
            l_PL.OpenFile("DT", "")
            r_strDetailFile = l_PL.FileName

            If UseHTML40 Then
                l_PL.PrintLine("<!DOCTYPE HTML PUBLIC ""-//W3C//DTD HTML 4.01 Transitional//EN"">")
            Else
                l_PL.PrintLine("<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">")
            End If

            l_PL.PrintLine("<HTML><HEAD>")
            l_PL.PrintLine("<TITLE>" & Sys.Title & "</TITLE>")
            l_PL.PrintLine("<link href=""" & Sys.SWServerName & "StyleSheets/SW.css"" rel=""stylesheet"" type=""text/css"" />")
            l_PL.PrintLine("<link href=""" & Sys.SWServerName & "StyleSheets/Main.css"" rel=""stylesheet"" type=""text/css"" />")
            l_PL.PrintLine("<link href=""" & Sys.SWServerName & "StyleSheets/Custom.css"" rel=""stylesheet"" type=""text/css"" />")
            l_PL.PrintLine("<link rel=""icon"" type=""image/ico"" href=""fenretra.ico"" />")
            l_PL.PrintLine("<link rel=""shortcut icon"" href=""fenretra.ico"" />")
            l_PL.PrintLine("<meta content=""http://schemas.microsoft.com/intellisense/ie3-2nav3-0"" name=""vs_targetSchema"">")

            l_PL.PrintLine("</HEAD>")

            'Added to toggle the onload of the form
            If l_blnDeleted Then l_blnDeleted = Len(Trim(CType(Sys.WebParent.Session("SWDeletionRedirect"), String))) > 0

            l_strBodyStart = "<BODY LEFTMARGIN=1 TOPMARGIN=1 MARGINWIDTH=0 MARGINHEIGHT=0 class=""SWBody"" "
            'start an onclick with a checkModal function to combat the tool bar stacking bug
            l_PL.PrintLine("<script language=""javascript"">")
            ' m_intTab and m_intUDFTab start at the server's current tabs. onSubmitSWMain copies
            ' them into the posted Tab fields, and the Clear Search and delete links splice them
            ' into their URLs in the browser.
            l_PL.PrintLine("var timer;;")

            'the search click variable for searchbox array is now accessed through the parent session
            l_PL.PrintLine("var m_blnSearchClicked=0;")
            l_PL.PrintLine("var m_intTab=" & Sys.CurrentTab & ";")
            l_PL.PrintLine("var m_intUDFTab=" & Sys.CurrentUDFTab & ";")
            l_PL.PrintLine("</script>")

            ' The onload handler is built only when the page is not the empty-and-add-hidden
            ' notice.
            If Not (l_blnNoRecords And l_blnHideAdd) Then
                If Len(Trim(Sys.m_strErrors)) > 0 Then
                    ' Validation errors are appended to the popup after a blank line.
                    Sys.PopupMessage &= IIf(Len(Trim(Sys.PopupMessage)) > 0, "\n\n", "") & Sys.m_strErrors
                End If

                Sys.PopupMessage = Replace(Sys.PopupMessage, Chr(13), "")
                ' Carriage returns are removed and <br> becomes the \n escape, so the alert shows
                ' line breaks. Apostrophes are stripped so they cannot end the quoted alert
                ' string. For example, "Saved" plus the error "Name required" gives
                ' alert('Saved\n\nName required').
                Sys.PopupMessage = Replace(Sys.PopupMessage, "<br>", "\n")

                'because we are starting an onclick in body tag here we add in the onclick for modal pages and then close bodytag with a >
                l_strBodyStart &= "onload=""" & IIf(Not l_blnFormOnly, "resizeGrid();", "") & _
                IIf(l_blnDeleted And Not m_blnNoBanner And Not m_blnIsPostBack, "SWGoto();", "") & "LoadToolBar();" & _
                IIf((Activity = "NEW" Or Activity = "REPLICATE" Or Activity = "EDIT") And Not l_blnGridOnly, "DisableButtons();", "") & _
                IIf(Len(Trim(Sys.PopupMessage)) > 0, "alert('" & System.Web.HttpUtility.HtmlAttributeEncode(Replace(Sys.PopupMessage, "'", "")) & "');", "") & _
                IIf(Not l_blnGridOnly, "ShowIt();", "") & """"
            End If

            If Not Sys.IsIE Then
                ' Browsers other than IE get checkModal on every click and focus of the body.
                l_strBodyStart &= " onclick=""checkModal()"" onfocus=""return checkModal()"""
            End If
            'close the body tag here
            l_strBodyStart &= ">"
            l_PL.PrintLine(l_strBodyStart)

            ' SWGoto is defined under exactly the same condition as the onload call that uses it,
            ' so the page never calls an undefined SWGoto.
            If l_blnDeleted And Not m_blnNoBanner And Not m_blnIsPostBack Then

                'Temporarily taken out the go to - Client wants to be able to click on a record when they first come in
                l_PL.PrintLine("<script language=""javascript"">")
                l_PL.PrintLine("function SWGoto()")
                l_PL.PrintLine("{")
                l_PL.PrintLine("}")
                l_PL.PrintLine("</script>")

            End If

            'Add in the real SpreadWizard banner
            l_PL.PrintLine("<table Border=0 cellspacing=0 cellpadding=0 style=""width:100%;"">")

            If Not m_blnNoBanner Then
                ' Event handlers may supply left-menu HTML and top-menu text. SendBanner returns
                ' the banner height offset that resizeGrid later subtracts from the window height.
                RaiseEvent Menu(Sys, l_lngTableNumber, l_strMenuHTML, l_strTopMenuText)

                l_PL.PrintLine("<tr><td style=""vertical-align: top;"">")

                l_intLeftM = UtilityWeb.SendBanner(Sys, l_PL)

                l_PL.PrintLine("</td></tr>")

                l_PL.PrintLine("<tr><td style=""vertical-align: top;"">")
                l_PL.PrintLine("<table style=""width:100%;"" border=0 cellpadding=0 cellspacing=0>")
                ' These extra menu cells are closed at the end of the page under the same
                ' condition.
                If Len(Trim(l_strTopMenuText)) > 0 Or Len(Trim(l_strMenuHTML)) > 0 Then
                    l_PL.PrintLine("<tr>")
                    If Len(Trim(l_strTopMenuText)) > 0 Then
                        l_PL.PrintLine("<td style=""vertical-align: top;"" class=GridMenuCell>")

                        l_PL.PrintLine(l_strTopMenuText)
                        l_PL.PrintLine("</td>")
                    End If
                    l_PL.PrintLine("<td style=""vertical-align:top; width:100%;"">")
                    l_PL.PrintLine("<table style=""width:100%"" cellspacing=0, cellpadding=0, border=0>")
                    l_PL.PrintLine("<tr>")
                    l_PL.PrintLine("<td style=""vertical-align:top; width:100%;"">")
                    If Len(l_strMenuHTML) > 0 Then
                        l_PL.PrintLine(l_strMenuHTML)
                    End If
                    l_PL.PrintLine("</td></tr>")
                End If
            End If

            l_PL.PrintLine("<tr><td style=""vertical-align: top;"">")
            l_PL.PrintLine("<table style=""width:100%;"" border=0 cellpadding=0 cellspacing=0>")

            l_PL.PrintLine("<tr><td style=""vertical-align: top;"">")

            ' With no records and adding hidden, only the title and a notice are sent. The markup
            ' is closed, and the method returns early with the connection closed.
            If l_blnNoRecords And l_blnHideAdd Then
                l_PL.PrintLine("<TABLE style=""WIDTH:100%;"" Border=0 cellspacing=""0"" cellpadding=""0"">")
                l_PL.PrintLine(vbTab & "<TR style=""WIDTH:100%;""><TD style=""white-space: nowrap;WIDTH:100%;""><font size=""1"">&nbsp;</td></TR>")
                l_PL.PrintLine(vbTab & "<TR style=""WIDTH:100%;""><TD style=""white-space: nowrap;width:100%;font-size: 14pt; font-family: Helvetica; font-weight: bold;"" " & "align=""center"" >" & Sys.Title & "</td></TR>")
                l_PL.PrintLine(vbTab & "<TR style=""WIDTH:100%;""><TD style=""white-space: nowrap;width:100%;""><font size=""1"">&nbsp;</td></TR>")
                l_PL.PrintLine("</TABLE>")
                l_PL.PrintLine("<font color=""#FF0000"">" & "No Records to Retrieve!" & "<br>")
                l_PL.PrintLine("</BODY>")
                l_PL.PrintLine("</td></tr></table>")
                l_PL.PrintLine("</td></tr></table>")
                l_PL.PrintLine("</td></tr></table>")
                l_PL.PrintLine("</HTML>")
                l_PL.CloseFile()
                Sys.objRefCommonDB.CloseConnection()

                Exit Function
            End If
        End If

        ' The grid section is written only when a grid is shown and a real page is being produced.
        If Not l_blnFormOnly And Not m_blnHTMLOnly Then
            If l_blnGridOnly Then
                ' A grid-only page gets its toolbar here. Otherwise a stub LoadToolBar is written,
                ' because onload always calls LoadToolBar and the full toolbar is added later with
                ' the detail form.
                AddToolBar(Sys, l_PL, l_lngTableNumber, l_blnViewOnly, l_blnHideAdd, l_blnHideReplicate, l_blnFormOnly, Activity, l_blnHideDelete, l_strTop, l_strCrit, l_blnThreeLevel, l_rowid, l_strSearchField, _
                l_strDStatus, l_strWebHelpFile, l_blnGridOnly, (l_rsSet.DefField("AutoSize").Value = "Y"), l_rsSet.DefField("DefWidth").Value, l_rsSet.DefField("ReplaceMerge").Value, _
                l_strAdvSearch, l_rsSet.DefField("ThreeLevel").Value = "Y", l_strBoxDiv, l_rsSet.DefField("AdvancedFind").Value = "Y", l_strBackLink)
            Else
                l_PL.PrintLine("<script>function LoadToolBar(){return true;}</script>")
            End If

            ' Form1 wraps the grid and search row and always posts as Activity=SEARCH, so
            ' submitting it re-runs the search path above.
            l_PL.PrintLine("    <form name=""Form1"" id=""Form1"" method=""POST"" action=""" & _
            Sys.SWServerName & Sys.WebForm & "?TableNumber=" & l_lngTableNumber & _
            "&Activity=SEARCH&UserString=" & Sys.objSecurity.UserString() & _
            WriteAddParams(Sys, l_blnHideAdd, l_blnHideDelete, l_blnFormOnly, "", False, l_strCrit, l_strTop) & _
            """ target=""" & m_strTarget & """ enctype=""multipart/form-data"">")

            If l_rsSet.DefField("ThreeLevel").Value = "Y" Then
                ' The title width is 100% when AutoSize is not "N" or DefWidth is zero. Otherwise
                ' it is DefWidth \ 15 px; for example, 9000 gives 600px.
                l_PL.PrintLine("<TABLE style=""WIDTH:" & IIf((Utility.CC(l_rsSet.DefField("AutoSize").Value) <> "N") Or (Utility.NC(l_rsSet.DefField("DefWidth").Value) = 0), "100%", (Utility.NC(l_rsSet.DefField("DefWidth").Value)) \ 15) & "px" & _
                ";"" Border=0 cellspacing=""0"" cellpadding=""0"">")
                l_PL.PrintLine(vbTab & "<TR><TD align=""center"" style=""white-space: nowrap;font-size: 14pt; font-family: Helvetica; font-weight: bold;"">" & Sys.Title & "</td></TR>")
                l_PL.PrintLine("</TABLE>")
            End If

            ' Outside three-level mode the grid box gets a fixed starting width. resizeGrid later
            ' overrides it on load and on resize.
            l_PL.PrintLine("<div class=SWGrid id=divList " & IIf((l_rsSet.DefField("ThreeLevel").Value <> "Y"), "style=""WIDTH: " & _
            l_rsSet.DefField("LEFTGRIDWIDTH").Value \ 15 & "px;""", "") & ">")

            l_PL.PrintLine("<table BORDER=""0"" style=""border-collapse: collapse"" CELLSPACING=""0""><tr><TD style=""white-space: nowrap;"">")

            ' WrapAction adds the Tab and UDFTab parameters as script expressions, so the link
            ' carries whatever tab is active when it is clicked.
            l_strResultsMessage = "&nbsp;&nbsp;" & _
                "<a id=""hypClearSearch"" " & _
                "href=""" & WrapAction(Sys, Sys.SWServerName & Sys.WebForm & "?TableNumber=" & l_lngTableNumber & "&Activity=SEARCH" & _
                "&ActType=Clear" & "&UserString=" & Sys.objSecurity.UserString() & WriteAddParams(Sys, l_blnHideAdd, l_blnHideDelete, l_blnFormOnly, "", False, l_strCrit, l_strTop), False, _
                "&Tab='+m_intTab+'&UDFTab='+m_intUDFTab+'") & """ " & _
                "target=""" & m_strTarget & """>" & _
                "Clear Search" & _
                "</a>"

            ' When the grid and the form share the page, these statements are queued into
            ' l_strAddToSub4List. DisableButtonsX runs them once the form is being edited, graying
            ' Clear Search and disabling Search until the user saves or cancels.
            If (Sys.GridOnly = False) And (Sys.FormOnly = False) Then
                l_strAddToSub4List &= "document.getElementById('hypClearSearch').style.color='gray';" & vbCr
                l_strAddToSub4List &= "document.getElementById('hypClearSearch').href=""javascript:window.alert('Save or Cancel before selecting a new record!')"";" & vbCr
                l_strAddToSub4List &= "document.getElementById('cmdSearch').disabled=true;" & vbCr
            End If

            l_PL.PrintLine("<font face=""Arial"" size=""1"">" & _
            "&nbsp;&nbsp;" & _
            l_strSearchString & _
            l_strResultsMessage & _
            "</font>" & _
            "&nbsp;" & _
            "<input type=""submit"" value=""Search"" name=""cmdSearch"" id=""cmdSearch"" style=""font-family: Arial; font-size: 8pt"">")

            l_PL.PrintLine("</td></tr></table>")

            l_PL.PrintLine("      <table id=""gridTable"" BORDER=""0"" CELLPADDING=""2"" style=""width:" & l_lngTotal & "px;"" CELLSPACING=""0"">")

            l_PL.PrintLine("        <tr>")
            l_PL.PrintLine(l_strGridHeader)
            l_PL.PrintLine("        </tr>")
            l_PL.PrintLine("        <TR style=""vertical-align: top;"">")
            l_PL.PrintLine(l_strSearchRow)
            l_PL.PrintLine("        </TR>")

            ' FillGrid may leave no row array, in which case only the header and search rows are
            ' printed.
            If Not IsNothing(l_arRows) Then
                For l_intLine = 0 To UBound(l_arRows)
                    l_PL.PrintLine(l_arRows(l_intLine))
                Next l_intLine
            End If
            l_PL.PrintLine("      </table>")

            If Len(Trim(l_strBottom)) > 0 Then
                l_PL.PrintLine(l_strBottom)
            End If

            l_PL.PrintLine("</div>")

            'pass variables to sp4 to make page as long or wide as possible
            l_PL.PrintLine("<script language=""javascript"">")
            l_PL.PrintLine("window.onresize = resizeGrid;")
            ' max2 returns its first argument unless it is zero, so the sizing prefers
            ' documentElement and falls back to body when the former reports 0.
            l_PL.PrintLine("function max2(x, y)")
            l_PL.PrintLine("{")
            l_PL.PrintLine("if (x==0) {return y}")
            l_PL.PrintLine("else {return x}")
            l_PL.PrintLine("}")
            l_PL.PrintLine("function resizeGrid()")
            l_PL.PrintLine("{")
            If Not l_blnFormOnly Then
                l_PL.PrintLine("try {")
                l_PL.PrintLine("menu = document.getElementById('tblLeftMenu');")
                l_PL.PrintLine("menuWidth=0; if(menu!=null){menuWidth=menu.clientWidth;}; ")
                If l_rsSet.DefField("ThreeLevel").Value <> "Y" Then
                    If l_blnGridOnly Then
                        ' Grid-only height is the window height minus the banner offset minus 85.
                        ' For example, 800 - 100 - 85 = 615px. Math.max keeps it from going
                        ' negative.
                        l_PL.PrintLine("document.getElementById('divList').style.height=Math.max(0,max2(document.documentElement.clientHeight,document.body.clientHeight)-" & l_intLeftM & "-85)+'px';")
                        l_PL.PrintLine("document.getElementById('divList').style.width=Math.max(0,max2(document.documentElement.clientWidth,document.body.clientWidth) - 120)+'px';")
                    Else
                        l_PL.PrintLine("grid = document.getElementById('gridTable');")
                        l_PL.PrintLine("document.getElementById('divList').style.height=Math.max(0,max2(document.documentElement.clientHeight,document.body.clientHeight)-" & l_intLeftM & "-5)+'px';")
                        ' Width is the window width minus the menu width minus the larger of the
                        ' column width and DefWidth \ 15, minus 70. It is capped at the table
                        ' width + 20 and floored at LEFTGRIDWIDTH \ 15. For example, 1400 - 150 -
                        ' 500 - 70 = 680, capped to 620 for a 600px table.
                        l_PL.PrintLine("gridWidth=Math.max(0,max2(document.documentElement.clientWidth,document.body.clientWidth) - menuWidth - " & Utility.Max(l_lngCols, l_rsSet.DefField("DefWidth").Value \ 15) & " - 70);")
                        l_PL.PrintLine("if (gridWidth > grid.clientWidth+20){gridWidth=grid.clientWidth+20;};")
                        l_PL.PrintLine("if (gridWidth < " & l_rsSet.DefField("LEFTGRIDWIDTH").Value \ 15 & "){gridWidth=" & l_rsSet.DefField("LEFTGRIDWIDTH").Value \ 15 & "};")
                        l_PL.PrintLine("document.getElementById('divList').style.width=gridWidth+'px';")
                    End If
                Else
                    l_PL.PrintLine("document.getElementById('divList').style.height=Math.max(0,max2(document.documentElement.clientHeight,document.body.clientHeight)-400)+'px';")
                End If
                ' The fallback uses window.innerHeight and innerWidth with slightly different
                ' margins, and a fixed base width for the side-by-side layout.
                l_PL.PrintLine("  } catch(Exception) {")
                If l_rsSet.DefField("ThreeLevel").Value <> "Y" Then
                    If l_blnGridOnly Then
                        l_PL.PrintLine("document.getElementById('divList').style.height=window.innerHeight-" & l_intLeftM & "-80+'px';")
                        l_PL.PrintLine("document.getElementById('divList').style.width=window.innerWidth - 120+'px';")
                    Else
                        l_PL.PrintLine("document.getElementById('divList').style.height=window.innerHeight-" & l_intLeftM & "-5+'px';")
                        l_PL.PrintLine("document.getElementById('divList').style.width=" & l_rsSet.DefField("LEFTGRIDWIDTH").Value \ 15 & "+'px';")
                    End If
                Else
                    l_PL.PrintLine("document.getElementById('divList').style.height=window.innerHeight-400+'px';")
                End If
                l_PL.PrintLine("  }")
            End If
            l_PL.PrintLine("}")
            l_PL.PrintLine("</script>")
            l_PL.PrintLine("     </form>")

            If l_rsSet.DefField("ThreeLevel").Value <> "Y" Then
                ' In the side-by-side layout, the detail form goes into the next table cell, to
                ' the right of the grid.
                l_PL.PrintLine("</td><td style=""width:100%;vertical-align: top;"">")
            End If
        End If

        'If a grid only don't display the rest
        If Not l_blnGridOnly Then
            'Do The ScreenPages Control if not HTML only
            If Not m_blnHTMLOnly Then
                'Encode the onsubmit of the main form
                PrintLine(l_PL, "      <form id=SWMain name=SWMain method=""POST"" action=""" & Sys.SWServerName & Sys.WebForm & "?TableNumber=" & l_lngTableNumber & _
                "&SysRowID=" & Sys.WebParent.Server.URLEnCode(l_rowid) & _
                l_strSearchField & _
                "&Activity=" & IIf((Activity = "NEW") Or (Activity = "REPLICATE"), "ADD", "EDIT") & _
                "&UserString=" & Sys.objSecurity.UserString() & _
                "&txtMaxRows=" & Sys.MaxRecords & _
                "&SWPage=" & Sys.SWPage & _
                WriteAddParams(Sys, l_blnHideAdd, l_blnHideDelete, l_blnFormOnly, "", False, l_strCrit, l_strTop) & """ " & _
                "target=""" & m_strTarget & """ >")

                ' These hidden inputs are what the request reads back as TAB, UDFTAB, AutoPostBack
                ' and AutoPostBackCol_ID. A field that calls onSubmitSWMain('Y', id) redraws the
                ' form without saving.
                PrintLine(l_PL, "<input type=""hidden"" name=""Tab"" id=""Tab"" value=0 >")
                PrintLine(l_PL, "<input type=""hidden"" name=""UDFTab"" id=""UDFTab"" value=0 >")
                PrintLine(l_PL, "<input type=""hidden"" name=""AutoPostBack"" id=""AutoPostBack"" value=""N"" >")
                PrintLine(l_PL, "<input type=""hidden"" name=""AutoPostBackCol_ID"" id=""AutoPostBackCol_ID"" value=0 >")

                PrintLine(l_PL, "<script language=""javascript"">")

                PrintLine(l_PL, "function onSubmitSWMain(v_strAutoPostBack,v_intCol_ID){")
                PrintLine(l_PL, "  document.getElementById('Tab').value=m_intTab;")
                PrintLine(l_PL, "  document.getElementById('UDFTab').value=m_intUDFTab;")
                PrintLine(l_PL, "  document.getElementById('AutoPostBack').value=v_strAutoPostBack;")
                PrintLine(l_PL, "  document.getElementById('AutoPostBackCol_ID').value=v_intCol_ID;")
                PrintLine(l_PL, "  document.SWMain.submit();")
                PrintLine(l_PL, "return (true);")
                PrintLine(l_PL, "}")

                ' ShowIt scrolls the focused grid row into view only when a grid is shown and
                ' FillGrid named one.
                PrintLine(l_PL, "function ShowIt(){")

                If Not l_blnFormOnly Then
                    If Len(Trim(l_strFocusObj)) > 0 Then
                        PrintLine(l_PL, "var el = document.getElementById('" & l_strFocusObj & "');")
                        PrintLine(l_PL, "el.scrollIntoView(false);")
                    End If
                End If

                PrintLine(l_PL, "return (true);")
                PrintLine(l_PL, "}")

                ' Keeps the last four characters and replaces the rest with asterisks. For
                ' example, "12345678" becomes "****5678". Values of four characters or fewer are
                ' returned unchanged.
                PrintLine(l_PL, "function MaskCCNo(v_strCCNo){")
                PrintLine(l_PL, "l_strRetVal=v_strCCNo;")
                PrintLine(l_PL, "")
                PrintLine(l_PL, "if (v_strCCNo.length > 4) {")
                PrintLine(l_PL, "  l_strRetVal='';")
                PrintLine(l_PL, "  for (i=0; i < v_strCCNo.length-4; i++){")
                PrintLine(l_PL, "    l_strRetVal = l_strRetVal + '*';}")
                PrintLine(l_PL, "  l_strRetVal = l_strRetVal + v_strCCNo.substring(v_strCCNo.length-4);")
                PrintLine(l_PL, "  }")
                PrintLine(l_PL, "return (l_strRetVal);")
                PrintLine(l_PL, "}")
                ' Replaces every character with an asterisk. An empty value stays empty.
                PrintLine(l_PL, "function MaskPassword(v_strCCNo){")
                PrintLine(l_PL, "l_strRetVal=v_strCCNo;")
                PrintLine(l_PL, "")
                PrintLine(l_PL, "if (v_strCCNo.length > 0) {")
                PrintLine(l_PL, "  l_strRetVal='';")
                PrintLine(l_PL, "  for (i=0; i < v_strCCNo.length; i++){")
                PrintLine(l_PL, "    l_strRetVal = l_strRetVal + '*';}")
                PrintLine(l_PL, "  }")
                PrintLine(l_PL, "return (l_strRetVal);")
                PrintLine(l_PL, "}")
                ' Trims a field's value to its maxlength attribute when the value is longer.
                PrintLine(l_PL, "function ismaxlength(obj){")
                PrintLine(l_PL, "var mlength=obj.getAttribute? parseInt(obj.getAttribute(""maxlength"")) : """"")
                PrintLine(l_PL, "if (obj.getAttribute && obj.value.length>mlength)")
                PrintLine(l_PL, "obj.value = obj.value.substring(0, mlength)")
                PrintLine(l_PL, "}")
                PrintLine(l_PL, "</script>")

            Else
                ' Without a real page, only the postback inputs are emitted so field scripts can
                ' still set them.
                PrintLine(l_PL, "<input type=""hidden"" name=""AutoPostBack"" id=""AutoPostBack"" value=""N"" >")
                PrintLine(l_PL, "<input type=""hidden"" name=""AutoPostBackCol_ID"" id=""AutoPostBackCol_ID"" value=0 >")

            End If

            PrintLine(l_PL, Utility.AddDateScript(Sys, Sys.SWServerName, False, "", "SWMain"))

            'Write Valid Column
            l_strValidScript = ""
            ' Validation scripts produced for mode 13 are printed only when ValidCol returns
            ' non-blank text.
            ValidCol(Sys, l_stfilter, "", 13, l_lngTableNumber, Activity, g_strAction, l_blnHideDelete, False, l_objValid, _
            Nothing, Nothing, "_top", l_strValidScript, False, Nothing, Nothing, "", "", l_strCrit, False, Nothing)
            If Len(Trim(l_strValidScript)) > 0 Then
                PrintLine(l_PL, l_strValidScript)
            End If

            PrintLine(l_PL, "<script type=""text/javascript"">")
            GenerateOpenLookupDialog(Sys, l_PL, l_lngTableNumber, l_rowid, Activity)
            PrintLine(l_PL, "var m_blnButtonsAreDisabled=false;")
            PrintLine(l_PL, "</script>")
            PrintLine(l_PL, "<script type=""text/javascript"">")
            PrintLine(l_PL, "function DisableButtonsX(v_blnIgnoreKey)")
            PrintLine(l_PL, "{" & vbCr)
            If Sys.IsIE Then
                PrintLine(l_PL, "if (v_blnIgnoreKey==false) {" & vbCr)
                ' On IE, when called from a key event, Enter (13) and Tab (9) return without
                ' disabling anything, so moving through fields does not count as editing.
                PrintLine(l_PL, "if (event.which || event.keyCode) {if ((event.which == 13) || (event.keyCode == 13)) {return false;}} else {};")
                PrintLine(l_PL, "if (event.which || event.keyCode) {if ((event.which == 9) || (event.keyCode == 9)) {return false;}} else {};")
                PrintLine(l_PL, "}")
            End If
            ' The guard flag makes the body run only once per page, however many fields trigger
            ' it.
            PrintLine(l_PL, "if (m_blnButtonsAreDisabled==false) {" & vbCr)
            PrintLine(l_PL, "  m_blnButtonsAreDisabled=true;" & vbCr)
            ' Nothing is toggled for view-only pages or records. The toolbar changes below apply
            ' only in three-level mode, while the queued statements apply in every other editable
            ' case.
            If Not Sys.ViewOnly AndAlso Not Sys.ViewOnlyRecord AndAlso Not m_blnHTMLOnly Then
                If l_blnThreeLevel Then
                    'Write Valid Column
                    l_strValidScript = ""
                    ValidCol(Sys, l_stfilter, "", 14, l_lngTableNumber, Activity, "", l_blnHideDelete, False, l_objValid, _
                    Nothing, Nothing, "_top", l_strValidScript, False, Nothing, Nothing, "", "", l_strCrit, False, Nothing)
                    If Len(Trim(l_strValidScript)) > 0 Then
                        PrintLine(l_PL, l_strValidScript)
                    End If
                    PrintLine(l_PL, "objToolbars.getElementByTag(""cmdSave"").setEnabled(true);")
                    PrintLine(l_PL, "objToolbars.getElementByTag(""cmdCancel"").setEnabled(true);")
                    If Not l_blnHideAdd AndAlso Not Sys.FormOnly Then
                        PrintLine(l_PL, "  objToolbars.getElementByTag(""cmdNew"").setEnabled(false);")
                        If Not l_blnHideReplicate Then PrintLine(l_PL, "  objToolbars.getElementByTag(""cmdReplicate"").setEnabled(false);")
                    End If

                    If Not l_blnHideDelete AndAlso Activity <> "NEW" And Activity <> "REPLICATE" And Not l_blnGridOnly And Not m_blnIsPostBack Then
                        PrintLine(l_PL, "  objToolbars.getElementByTag(""cmdDelete"").setEnabled(false);")
                    End If

                    ' A ReplaceMerge setting of 1 or 2 has a Replace button, and 2 or 3 has a
                    ' Merge button, so 2 disables both. Neither applies to a record that is not
                    ' yet saved or to a postback.
                    If (l_rsSet.DefField("ReplaceMerge").Value = 1 Or l_rsSet.DefField("ReplaceMerge").Value = 2) AndAlso Activity <> "NEW" And Activity <> "REPLICATE" And Not m_blnIsPostBack Then
                        PrintLine(l_PL, "  objToolbars.getElementByTag(""cmdReplace"").setEnabled(false);")
                    End If
                    If (l_rsSet.DefField("ReplaceMerge").Value = 2 Or l_rsSet.DefField("ReplaceMerge").Value = 3) AndAlso Activity <> "NEW" And Activity <> "REPLICATE" And Not m_blnIsPostBack Then
                        PrintLine(l_PL, "  objToolbars.getElementByTag(""cmdMerge"").setEnabled(false);")
                    End If

                    'This block disables the everything on the toolbar that shouldn't be available AFTER the form has been clicked within and before it has been saved
                    'Disables global query builder controls
                    If Not Sys.FormOnly And Not m_blnNoBanner Then
                        If Sys.g_blnQueryBuilder Then
                            PrintLine(l_PL, "  objToolbars.getElementByTag(""cmdQBuild"").setEnabled(false);")
                        End If

                        If l_rsSet.DefField("AdvancedFind").Value = "Y" Then
                            PrintLine(l_PL, "  objToolbars.getElementByTag(""cmdAdvSearch"").setEnabled(false);")
                        End If
                    End If
                End If

                PrintLine(l_PL, l_strAddToSub4List)
            End If
            PrintLine(l_PL, "return true;" & vbCr)
            PrintLine(l_PL, " }" & vbCr)
            PrintLine(l_PL, "}" & vbCr)
            PrintLine(l_PL, "</script>")

            PrintLine(l_PL, "<script type=""text/javascript"">")
            ' DisableButtonsNoKey skips the key check for callers without a key event.
            ' DisableButtons keeps the check.
            PrintLine(l_PL, "window.document.DisableButtonsNoKey = function(){DisableButtonsX(true)};")
            PrintLine(l_PL, "function DisableButtons(){DisableButtonsX(false);};")
            PrintLine(l_PL, "function DeleteRec()")
            PrintLine(l_PL, "{")
            PrintLine(l_PL, "  if (window.confirm(""Do you really want to delete this record?""))")
            PrintLine(l_PL, "    {")

            ' The confirmed delete posts Activity=DELETE, with the row id and search field, back
            ' to this page, where DeleteReference handles it.
            l_strDeleteAction = Sys.SWServerName & Sys.WebForm & _
            "?TableNumber=" & l_lngTableNumber & _
            "&SysRowID=" & Sys.WebParent.Server.URLEnCode(l_rowid) & _
            "&Activity=DELETE" & _
            l_strSearchField & _
            "&UserString=" & Sys.objSecurity.UserString() & _
            WriteAddParams(Sys, l_blnHideAdd, l_blnHideDelete, l_blnFormOnly, "", False, l_strCrit, l_strTop)

            PrintLine(l_PL, "    " & WrapAction(Sys, l_strDeleteAction, False, "&Tab='+m_intTab+'&UDFTab='+m_intUDFTab+'"))
            PrintLine(l_PL, "    }")
            PrintLine(l_PL, "}")
            PrintLine(l_PL, "</script>")

            If Not m_blnHTMLOnly Then
                AddToolBar(Sys, l_PL, l_lngTableNumber, l_blnViewOnly, l_blnHideAdd, l_blnHideReplicate, l_blnFormOnly, Activity, l_blnHideDelete, l_strTop, l_strCrit, l_blnThreeLevel, l_rowid, l_strSearchField, _
                l_strDStatus, l_strWebHelpFile, l_blnGridOnly, (l_rsSet.DefField("AutoSize").Value = "Y"), l_rsSet.DefField("DefWidth").Value, l_rsSet.DefField("ReplaceMerge").Value, _
                l_strAdvSearch, l_rsSet.DefField("ThreeLevel").Value = "Y", l_strBoxDiv, l_rsSet.DefField("AdvancedFind").Value = "Y", l_strBackLink)
            Else
                PrintLine(l_PL, "<script>function LoadToolBar(){return true;}</script>")
            End If

            'write out the error message saved by validation
            If Len(Trim(Sys.m_strErrors)) > 0 Then PrintLine(l_PL, "<font color=""#FF0000"">" & Sys.m_strErrors & "</font>")
            'write out the navigation message passed into the function
            If Len(Trim(v_strMessage)) > 0 Then
                ' A line break separates the red errors from the navigation message only when both
                ' are present.
                If Len(Trim(Sys.m_strErrors)) > 0 Then PrintLine(l_PL, "<br>")
                PrintLine(l_PL, "<font color=""#95B7F"">" & v_strMessage & "</font>")
            End If

            ' Any UseTabTitles value except "N" draws the tab strip. The caption builder also sets
            ' l_intTabCols, which becomes the column span of the form cell.
            If l_rsSet.DefField("UseTabTitles").Value <> "N" Then
                ' Create tabs for the top of the screen.
                PrintLine(l_PL, "<TABLE BORDER=""0"" style=""WIDTH:100%;HEIGHT100%;"" cellpadding=""0"" cellspacing=""0"">")
                If m_blnHorizontalTabs Then
                    PrintLine(l_PL, AssignTabCaptionHorizontal(Sys, l_intTabCols, l_rowid, l_strSearchField, l_lngTableNumber, l_strCrit, l_strTop, l_blnHideAdd, l_blnHideDelete, l_blnFormOnly, Activity))
                Else
                    PrintLine(l_PL, AssignTabCaption(Sys, l_intTabCols, l_rowid, l_strSearchField, l_lngTableNumber, l_strCrit, l_strTop, l_blnHideAdd, l_blnHideDelete, l_blnFormOnly, Activity))
                End If
                PrintLine(l_PL, "</Table><TABLE class=""TabBody"">")
                PrintLine(l_PL, "<TR><TD style=""white-space: nowrap;"" COLSPAN=" & l_intTabCols & ">")
            End If

            PrintLine(l_PL, l_strHTML3)

            If l_rsSet.DefField("UseTabTitles").Value <> "N" Then
                PrintLine(l_PL, "</TD></TR></TABLE>")
            End If

            If Not m_blnHTMLOnly Then
                PrintLine(l_PL, "      </form>")

                ' These closings match the banner, menu and form tables opened earlier. The menu
                ' table is closed only under the same condition that opened it.
                l_PL.PrintLine("</td></tr></table>")   'End table of screen pages control
                l_PL.PrintLine("</td></tr></table>")    'End table of left menu and form
                l_PL.PrintLine("</td></tr></table>")    'End table of banner and left menu and form
                If Len(Trim(l_strTopMenuText)) > 0 Or Len(Trim(l_strMenuHTML)) > 0 Then
                    l_PL.PrintLine("</td></tr></table>")    'end table of the menu
                End If
                PrintLine(l_PL, "</BODY>")
                l_PL.PrintLine("</HTML>")
                l_PL.CloseFile()
            End If

        ElseIf Not m_blnHTMLOnly Then
            ' A grid-only page closes the same outer tables without writing a detail form.
            l_PL.PrintLine("</td></tr></table>")
            l_PL.PrintLine("</td></tr></table>")
            l_PL.PrintLine("</td></tr></table>")
            If Len(Trim(l_strTopMenuText)) > 0 Or Len(Trim(l_strMenuHTML)) > 0 Then
                l_PL.PrintLine("</td></tr></table>")
            End If
            l_PL.PrintLine("</BODY>")
            l_PL.PrintLine("</HTML>")
            l_PL.CloseFile()
        End If

        ' The return value is set only when the caller asks for HTML. Otherwise it stays the empty
        ' string assigned at the start.
        If v_blnReturnAsHTML Then
            WriteHTML = l_strHTML5
        End If

        ' Continuous mode is switched off first, so that CloseConnection actually releases the
        ' connection.
        Sys.objRefCommonDB.ContinuousConnection = False
        Sys.objRefCommonDB.CloseConnection()
    End Function
#End Region

End Class
