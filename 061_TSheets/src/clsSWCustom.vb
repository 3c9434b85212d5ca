' Connects the generic screen wizard to results-specific behaviour. Each wizard event raised
' through the SW field is handled here and forwarded to Lib_SW_Results, some with fixed arguments
' in place of the ones received. The public entry points (SWMainNew, SWMain and the two query
' builder methods) each put a fresh clsScreenWizard into the WithEvents field, which moves the
' handlers onto that instance, then configure it and ask it to render. Two handlers add their own
' logic for table 57: one refuses deletion of recurring activities, the other clears change flags
' after initialisation. The Sys object is passed by reference through every call and carries
' errors, CGI values and configuration.
Imports Microsoft.VisualBasic
Imports ScreenWizard
Imports CommonSystem
Imports System.Web
Imports System.net
Imports System.Data.SqlClient
Imports Telerik.Web.UI
Imports CommonDBLayer

Public Class clsSWCustom

    ''' <summary>
    ''' Declared WithEvents so the Handles clauses below bind to whatever instance is assigned here.
    ''' Assigning a new wizard moves the handlers to it, and until one is assigned no event reaches
    ''' these handlers.
    ''' </summary>
    Private WithEvents SW As clsScreenWizard

    Private Sub SW_Load(ByRef Sys As clsSystem, v_lngTableNumber As Long, ByRef r_strTitle As String, ByRef r_objSWInit As clsSWInit) Handles SW.Load
        Lib_SW_Results.SWLoad(Sys, v_lngTableNumber, r_strTitle, r_objSWInit)
    End Sub

    Private Sub SW_BeforeNew(ByRef Sys As clsSystem, lngTableNumber As Long, ByRef R_objSW As clsSW) Handles SW.BeforeNew
        Lib_SW_Results.SWBeforeNew(Sys, lngTableNumber, R_objSW)
    End Sub

    Private Sub SW_ButtonClick(ByRef Sys As clsSystem, lngTableNumber As Long, strColumnName As String, ByRef R_objSW As clsSW, ByRef g_strAction As String, ByRef r_strTarget As String, v_varSysRowID As Object) Handles SW.ButtonClick
        ' Only g_strAction is passed through by reference. The target and row ID received here are
        ' replaced by an empty string, Nothing and False, so r_strTarget keeps whatever value the
        ' wizard passed in.
        Lib_SW_Results.SWButtonClick(Sys, lngTableNumber, strColumnName, R_objSW, "", g_strAction, Nothing, False)
    End Sub

    Private Sub SW_BeforeEdit(ByRef Sys As clsSystem, lngTableNumber As Long, ByRef R_objSW As clsSW, ByRef r_strScript As String) Handles SW.BeforeEdit
        Lib_SW_Results.SWBeforeEdit(Sys, lngTableNumber, R_objSW, r_strScript)
    End Sub

    Private Sub SW_JustAfterSave(ByRef Sys As clsSystem, lngTableNumber As Long, ByRef R_objSW As clsSW, strActivity As String) Handles SW.JustAfterSave
        Lib_SW_Results.SWJustAfterSave(Sys, lngTableNumber, R_objSW, strActivity)
    End Sub

    Private Sub SW_JustAfterDelete(ByRef Sys As clsSystem, lngTableNumber As Long, strFieldKey As String, strKey As String) Handles SW.JustAfterDelete
        Lib_SW_Results.SWJustAfterDelete(Sys, lngTableNumber, strFieldKey, strKey)
    End Sub

    Private Sub SW_JustBeforeDelete(ByRef Sys As clsSystem, lngTableNumber As Long, strFieldKey As Object, strKey As String, ByRef bolOK2Delete As Boolean) Handles SW.JustBeforeDelete
        ' The library decides first. The table 57 check below can only turn bolOK2Delete to False,
        ' never back to True.
        Lib_SW_Results.SWJustBeforeDelete(Sys, lngTableNumber, strFieldKey, strKey, bolOK2Delete)

        If lngTableNumber = 57 Then
            Dim strSelect As String = ""
            Dim source As Arrayset = New Arrayset
            ' Single quotes in the key are doubled so the key stays inside the SQL string literal,
            ' e.g. ab'c becomes ab''c.
            strSelect = "SELECT RecurrenceID FROM Results_Activities WHERE ActivityID = '" & Replace(strKey, "'", "''") & "'"
            ' AndAlso keeps DefField from being read when the query fails to open. A RecurrenceID
            ' above zero marks a recurring activity, so the message is stored in Sys.m_strErrors
            ' and deletion is refused.
            If Sys.objCommonDB.OpenArraySet(strSelect, source) AndAlso source.DefField("RecurrenceID").Value > 0 Then
                Sys.m_strErrors = "Use recurrence module to remove recurring activities."
                bolOK2Delete = False
            End If
        End If
    End Sub

    Private Sub SW_JustBeforeSave(ByRef Sys As clsSystem, lngTableNumber As Long, ByRef R_objSW As clsSW, strActivity As String) Handles SW.JustBeforeSave
        Lib_SW_Results.SWJustBeforeSave(Sys, lngTableNumber, R_objSW, strActivity)
    End Sub

    Private Sub SW_Menu(ByRef Sys As clsSystem, v_lngTableNumber As Long, ByRef r_strMenu As String, ByRef r_strLeftMenu As String) Handles SW.Menu
        Lib_SW_Results.SWMenu(Sys, v_lngTableNumber, r_strMenu)
    End Sub

    Private Sub SW_ReCalc(ByRef Sys As clsSystem, lngTableNumber As Long, bolCheckAll As Boolean, strColumnName As String, ByRef R_objSW As clsSW, strActivity As String) Handles SW.ReCalc
        ' Passes 0 and an empty string for the library's two extra parameters.
        Lib_SW_Results.SWReCalc(Sys, lngTableNumber, bolCheckAll, strColumnName, R_objSW, strActivity, 0, "")

    End Sub

    Private Sub SW_LoadAfterInit(ByRef Sys As clsSystem, lngTableNumber As Long, ByRef R_objSW As clsSW) Handles SW.LoadAfterInit
        Lib_SW_Results.SWLoadAfterInit(Sys, lngTableNumber, R_objSW)
        If lngTableNumber = 57 Then
            ' Runs after the library's own post-init step, so it clears the flags on whatever
            ' state that step left. For table 57, ProductCode is always marked unchanged.
            R_objSW.DefField("ProductCode").Changed = False
            ' When the request carries a non-empty MsgID, the contact and associate fields are
            ' also marked unchanged.
            If CC(UtilityWeb.GetCgiValue(Sys, "MsgID")).Length > 0 Then
                R_objSW.DefField("ContactID").Changed = False
                R_objSW.DefField("AssociateID").Changed = False
            End If
        End If
    End Sub

    Private Sub SW_JustBeforeCancel(ByRef Sys As clsSystem, lngTableNumber As Long, ByRef R_objSW As clsSW, strActivity As String) Handles SW.JustBeforeCancel
        Dim strError = ""

    End Sub

    Private Sub SW_ValidInput(ByRef Sys As clsSystem, lngTableNumber As Long, bolCheckAll As Boolean, strColumnName As String, ByRef R_objSW As clsSW, ByRef bolValid As Boolean, strActivity As String) Handles SW.ValidInput
        Lib_SW_Results.SWValidInput(Sys, lngTableNumber, bolCheckAll, strColumnName, R_objSW, bolValid, strActivity)
    End Sub

    Private Sub SW_FillUDFGrid(ByRef Sys As clsSystem, v_lngTableNumber As Long, v_strGridName As String, ByRef R_objSW As clsSW, ByRef r_arrGridData As Object, ByRef r_arrUDFGridDefs As Object, ByRef r_strTarget As String, ByRef r_blnGridVisible As Boolean, ByRef r_strNewDefaults As String, ByRef r_strDefWhereClause As String) Handles SW.FillUDFGrid
        ' r_strNewDefaults and r_strDefWhereClause are not passed on, so they keep the values the
        ' wizard supplied.
        Lib_SW_Results.SWFillUDFGrid(Sys, v_lngTableNumber, v_strGridName, R_objSW, r_arrGridData, r_arrUDFGridDefs, r_strTarget, r_blnGridVisible)
    End Sub

    Private Sub SW_AddScript(ByRef Sys As clsSystem, v_lngTableNumber As Long, ByRef R_objSW As clsSW, ByRef r_strScript As String) Handles SW.AddScript
        Lib_SW_Results.SWAddScript(Sys, v_lngTableNumber, R_objSW, r_strScript)
    End Sub

    Public Sub SW_UDFTab(ByRef Sys As clsSystem, ByVal lngTableNumber As Long, ByVal v_strTabName As String, ByRef r_blnEnabled As Boolean, ByRef r_blnVisible As Boolean) Handles SW.UDFTab
        Lib_SW_Results.SWUDFTab(Sys, lngTableNumber, v_strTabName, r_blnEnabled, r_blnVisible)
    End Sub

    Public Sub ShowQueryBuilder(ByRef Sys As clsSystem, v_intDBType As Int32, v_blnAdvancedSearch As Boolean)
        ' Assigning a new wizard here attaches the handlers to the instance that runs the query
        ' builder.
        SW = New clsScreenWizard
        SW.SWQueryBuilder(Sys, v_intDBType, v_blnAdvancedSearch)
    End Sub

    ''' <summary>
    ''' Performs the same steps as ShowQueryBuilder.
    ''' </summary>
    Public Sub ShowQueryBuilderNew(ByRef Sys As clsSystem, v_intDBType As Int32, v_blnAdvancedSearch As Boolean)
        SW = New clsScreenWizard
        SW.SWQueryBuilder(Sys, v_intDBType, v_blnAdvancedSearch)
    End Sub

    ''' <summary>
    ''' Renders the wizard screen for the table named in the request. The page is written directly
    ''' unless v_blnHTMLOnly is set, in which case the markup is returned.
    ''' </summary>
    Public Function SWMainNew(ByRef Sys As clsSystem, v_intDBType As Integer, ByRef g_strAction As String, ByRef Activity As String, ByVal SessRequestring As SortedList, bgenerateBanner As Boolean, Optional ByRef r_strSysRowID As String = "", Optional ByRef l_strreturn As String = "", Optional v_blnFormOnly As Boolean = False, Optional v_blnViewOnly As Boolean = False, Optional v_blnNoFrame As Boolean = False, Optional ByRef r_strDetailFile As String = "", Optional v_blnHTMLOnly As Boolean = False) As String
        Dim lngTableNumber As Int64
        Dim strreturn As String = ""
        lngTableNumber = UtilityWeb.GetCgiValue(Sys, "TableNumber")
        ' The library converts the request's table number, and the result is written back so later
        ' reads of the TableNumber CGI value see the converted number.
        lngTableNumber = Lib_SW_Results.ConvertToWeb(lngTableNumber)
        UtilityWeb.SetCgiValue(Sys, "TableNumber", lngTableNumber)
        ' Both properties refer to the same database object before the wizard is created and
        ' rendered.
        Sys.objSWCommonDB = Sys.objCommonDB
        SW = New clsScreenWizard
        Sys.BannerHTML = ResultsCommon.BannerString(Sys, Sys.BannerHeight, True)
        Sys.objSecurity.ValidUser(210, v_blnViewOnly)
        ' Any Flags value other than FA yields FULL.
        SW.CustomHiddenFlags = IIf(Sys.Flags = "FA", "FA", "FULL")
        'Use Horizontal Tabs
        If Not String.IsNullOrEmpty(Sys.Value("CFG_USE_HORIZONTAL_TABS")) Then
            ' CBool accepts text such as True or 1. An empty or missing setting falls to False
            ' below.
            SW.m_blnUDFHorizontalTabs = CBool(Sys.Value("CFG_USE_HORIZONTAL_TABS"))
        Else
            SW.m_blnUDFHorizontalTabs = False
        End If
        ' For one fixed first-and-last-name pair, horizontal tabs are forced off whatever the
        ' configuration says.
        If String.Equals(Sys.objSecurity.FirstName, "Pat") AndAlso String.Equals(Sys.objSecurity.LastName, "Sample") Then
            SW.m_blnUDFHorizontalTabs = False
        End If
        ' Markup is captured and returned only in HTML-only mode. Otherwise WriteHTML is called
        ' and the function returns an empty string.
        If Not v_blnHTMLOnly Then
            SW.WriteHTML(Sys, v_intDBType, g_strAction, Activity, r_strSysRowID, v_blnFormOnly, v_blnViewOnly, v_blnNoFrame, r_strDetailFile, "", lngTableNumber, False, SessRequestring)
        Else
            strreturn = SW.GetHTML(Sys, v_intDBType, g_strAction, Activity, r_strSysRowID, v_blnFormOnly, v_blnViewOnly, v_blnNoFrame, r_strDetailFile, 0)
        End If

        Return strreturn
    End Function

    ''' <summary>
    ''' Differs from SWMainNew in several ways. The table number is read but not converted or
    ''' written back, and WriteHTML receives 0 and Nothing instead of the table number and session
    ''' list. No name-based override of the tab setting applies.
    ''' </summary>
    Public Function SWMain(ByRef Sys As clsSystem, v_intDBType As Integer, ByRef g_strAction As String, ByRef Activity As String, Optional ByRef r_strSysRowID As String = "", Optional v_blnFormOnly As Boolean = False, Optional v_blnViewOnly As Boolean = False, Optional v_blnNoFrame As Boolean = False, Optional ByRef r_strDetailFile As String = "", Optional v_blnHTMLOnly As Boolean = False) As String
        Dim lngTableNumber As Int64
        Dim strHTML As String = ""
        lngTableNumber = UtilityWeb.GetCgiValue(Sys, "TableNumber")
        Sys.objSWCommonDB = Sys.objCommonDB
        SW = New clsScreenWizard
        Sys.BannerHTML = ResultsCommon.BannerString(Sys, Sys.BannerHeight, True)
        Sys.objSecurity.ValidUser(210, v_blnViewOnly)
        SW.CustomHiddenFlags = IIf(Sys.Flags = "FA", "FA", "FULL")
        'Use Horizontal Tabs
        If Not String.IsNullOrEmpty(Sys.Value("CFG_USE_HORIZONTAL_TABS")) Then
            ' The configuration string is assigned to the Boolean field through implicit
            ' conversion rather than CBool.
            SW.m_blnUDFHorizontalTabs = Sys.Value("CFG_USE_HORIZONTAL_TABS")
        Else
            SW.m_blnUDFHorizontalTabs = False
        End If
        If Not v_blnHTMLOnly Then
            SW.WriteHTML(Sys, v_intDBType, g_strAction, Activity, r_strSysRowID, v_blnFormOnly, v_blnViewOnly, v_blnNoFrame, r_strDetailFile, "", 0, False, Nothing)
        Else
            strHTML = SW.GetHTML(Sys, v_intDBType, g_strAction, Activity, r_strSysRowID, v_blnFormOnly, v_blnViewOnly, v_blnNoFrame, r_strDetailFile, 0)
        End If

        Return strHTML
    End Function

End Class
