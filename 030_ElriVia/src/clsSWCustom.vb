' Connects a ScreenWizard instance to the Results screens: most wizard events handled here are
' passed straight to the matching Lib_SW_Results routine, and table 57 gets extra checks on delete
' and after load. SWMain and ShowQueryBuilder each assign a new clsScreenWizard to the WithEvents
' field SW, which attaches these handlers to it, so events arrive only after one of them has run.
' SWMain points the wizard at the main database object, sets the banner and calls the security
' check. Only then does the wizard write or return the page.
Imports ScreenWizard
Imports CommonDBLayer
Imports CommonSystem
Imports System.Web.UI.WebControls
Imports ViewPoint
Imports System.Web
Imports System.Web.UI
Imports System.Xml.Xsl
Public Class clsSWCustom

    ''' <summary>
    ''' Declared WithEvents so the Handles clauses below bind to whatever wizard is assigned here;
    ''' assigning a new one moves the handlers to it.
    ''' </summary>
    Private WithEvents SW As clsScreenWizard

    Private Sub SW_Load(ByRef Sys As clsSystem, ByVal v_lngTableNumber As Long, ByRef r_strTitle As String, ByRef r_objSWInit As ScreenWizard.clsSWInit) Handles SW.Load

        Lib_SW_Results.SWLoad(Sys, v_lngTableNumber, r_strTitle, r_objSWInit)

    End Sub

    Private Sub SW_BeforeNew(ByRef Sys As clsSystem, ByVal lngTableNumber As Long, ByRef R_objSW As ScreenWizard.clsSW) Handles SW.BeforeNew
        Lib_SW_Results.SWBeforeNew(Sys, lngTableNumber, R_objSW)
    End Sub

    Private Sub SW_ButtonClick(ByRef Sys As clsSystem, ByVal lngTableNumber As Long, ByVal strColumnName As String, ByRef R_objSW As ScreenWizard.clsSW, ByRef g_strAction As String) Handles SW.ButtonClick
        Lib_SW_Results.SWButtonClick(Sys, lngTableNumber, strColumnName, R_objSW, "", g_strAction, Nothing, False)
    End Sub

    Private Sub SW_BeforeEdit(ByRef Sys As clsSystem, ByVal lngTableNumber As Long, ByRef R_objSW As ScreenWizard.clsSW, ByRef r_strScript As String) Handles SW.BeforeEdit
        Lib_SW_Results.SWBeforeEdit(Sys, lngTableNumber, R_objSW, r_strScript)
    End Sub


    Private Sub SW_JustAfterSave(ByRef Sys As clsSystem, ByVal lngTableNumber As Long, ByRef R_objSW As ScreenWizard.clsSW, ByVal strActivity As String) Handles SW.JustAfterSave
        Lib_SW_Results.SWJustAfterSave(Sys, lngTableNumber, R_objSW, strActivity)
    End Sub


    Private Sub SW_JustAfterDelete(ByRef Sys As clsSystem, ByVal lngTableNumber As Long, ByVal strFieldKey As String, ByVal strKey As String) Handles SW.JustAfterDelete
        Lib_SW_Results.SWJustAfterDelete(Sys, lngTableNumber, strFieldKey, strKey)
    End Sub
    ''' <summary>
    ''' Lib_SW_Results decides first and may already veto the delete. For table 57 the key is then
    ''' read as an ActivityID, and a record with a positive RecurrenceID is refused with an error
    ''' message. This step can only turn bolOK2Delete off, never back on.
    ''' </summary>
    Private Sub SW_JustBeforeDelete(ByRef Sys As clsSystem, ByVal lngTableNumber As Long, ByVal strFieldKey As Object, ByVal strKey As String, ByRef bolOK2Delete As Boolean) Handles SW.JustBeforeDelete

        Lib_SW_Results.SWJustBeforeDelete(Sys, lngTableNumber, strFieldKey, strKey, bolOK2Delete)

        If lngTableNumber = 57 Then
            Dim strSQL As String = ""
            Dim rs2 As New Arrayset
            Dim lngActivityID As Long
            ' A non-numeric key leaves 0 in the SQL and the AndAlso skips the query, so the delete
            ' decision stays as the library left it.
            Dim blnValidKey As Boolean = Long.TryParse(strKey, lngActivityID)
            strSQL = "SELECT RecurrenceID FROM Results_Activities WHERE ActivityID = " & lngActivityID.ToString()
            If blnValidKey AndAlso Sys.objCommonDB.OpenArraySet(strSQL, rs2) Then
                If rs2.DefField("RecurrenceID").Value(0) > 0 Then
                    Sys.m_strErrors = "Use recurrence module to remove recurring activities."
                    bolOK2Delete = False
                End If
            End If
        End If
    End Sub

    Private Sub SW_JustBeforeSave(ByRef Sys As clsSystem, ByVal lngTableNumber As Long, ByRef R_objSW As ScreenWizard.clsSW, ByVal strActivity As String) Handles SW.JustBeforeSave
        Dim strTest As String = ""
    End Sub

    Private Sub SW_Menu(ByRef Sys As clsSystem, ByVal v_lngTableNumber As Long, ByRef r_strMenu As String) Handles SW.Menu
        Lib_SW_Results.SWMenu(Sys, v_lngTableNumber, r_strMenu)
    End Sub

    Private Sub SW_ReCalc(ByRef Sys As clsSystem, ByVal lngTableNumber As Long, ByVal bolCheckAll As Boolean, ByVal strColumnName As String, ByRef R_objSW As ScreenWizard.clsSW, ByVal strActivity As String) Handles SW.ReCalc
        Lib_SW_Results.SWReCalc(Sys, lngTableNumber, bolCheckAll, strColumnName, R_objSW, strActivity)
    End Sub

    ''' <summary>
    ''' Runs after the library's own after-init work. For table 57 it clears the Changed flag on
    ''' ProductCode, and also on ContactID and AssociateID when a MsgID request value is present.
    ''' </summary>
    Private Sub SW_LoadAfterInit(ByRef Sys As clsSystem, ByVal lngTableNumber As Long, ByRef R_objSW As ScreenWizard.clsSW) Handles SW.LoadAfterInit
        Lib_SW_Results.SWLoadAfterInit(Sys, lngTableNumber, R_objSW)

        If lngTableNumber = 57 Then
            R_objSW.DefField("ProductCode").Changed = False
            'if ContactID and AssociateID is to be changed it should not be set as New Follow Up
            If CC(GetCgiValue(Sys, "MsgID")).Length > 0 Then
                R_objSW.DefField("ContactID").Changed = False
                R_objSW.DefField("AssociateID").Changed = False
            End If
        End If
    End Sub


    Private Sub SW_JustBeforeCancel(ByRef Sys As clsSystem, ByVal lngTableNumber As Long, ByRef R_objSW As ScreenWizard.clsSW, ByVal strActivity As String) Handles SW.JustBeforeCancel
        Dim Test As String = ""
    End Sub

    Private Sub SW_ValidInput(ByRef Sys As clsSystem, ByVal lngTableNumber As Long, ByVal bolCheckAll As Boolean, ByVal strColumnName As String, ByRef R_objSW As ScreenWizard.clsSW, ByRef bolValid As Boolean, ByVal strActivity As String) Handles SW.ValidInput

        Lib_SW_Results.SWValidInput(Sys, lngTableNumber, bolCheckAll, strColumnName, R_objSW, bolValid, strActivity)


    End Sub
    Private Sub SW_FillUDFGrid(ByRef Sys As clsSystem, ByVal v_lngTableNumber As Long, ByVal v_strGridName As String, ByRef R_objSW As clsSW, ByRef r_arrGridData As Object, ByRef r_arrUDFGridDefs As Object, ByRef r_strTarget As String, ByRef r_blnGridVisible As Boolean, ByRef r_strNewDefaults As String, ByRef r_strDefWhereClause As String) Handles SW.FillUDFGrid
        Lib_SW_Results.SWFillUDFGrid(Sys, v_lngTableNumber, v_strGridName, R_objSW, r_arrGridData, r_arrUDFGridDefs, r_strTarget, r_blnGridVisible)
    End Sub

    Private Sub SW_AddScript(ByRef Sys As clsSystem, ByVal v_lngTableNumber As Long, ByRef R_objSW As clsSW, ByRef r_strScript As String) Handles SW.AddScript
        Lib_SW_Results.SWAddScript(Sys, v_lngTableNumber, R_objSW, r_strScript)
    End Sub
    Public Sub SW_UDFTab(ByRef Sys As clsSystem, ByVal lngTableNumber As Long, ByVal v_strTabName As String, ByRef r_blnEnabled As Boolean) Handles SW.UDFTab
        Lib_SW_Results.SWUDFTab(Sys, lngTableNumber, v_strTabName, r_blnEnabled)
    End Sub

    ''' <summary>
    ''' Builds a fresh wizard for the query builder, which also rebinds this object's event handlers
    ''' to it.
    ''' </summary>
    Public Sub ShowQueryBuilder(ByRef Sys As clsSystem, ByVal v_intDBType As Integer, ByVal v_blnAdvancedSearch As Boolean)

        SW = New clsScreenWizard
        SW.SWQueryBuilder(Sys, v_intDBType, v_blnAdvancedSearch)

    End Sub
    ''' <summary>
    ''' Renders the wizard screen for the TableNumber request value. With v_blnHTMLOnly False the
    ''' wizard writes the page itself and an empty string is returned; otherwise the built HTML is
    ''' returned to the caller.
    ''' </summary>
    Public Function SWMain(ByRef Sys As clsSystem, ByVal v_intDBType As Integer, ByRef g_strAction As String, ByRef Activity As String, Optional ByRef r_strSysRowID As String = "", Optional ByVal v_blnFormOnly As Boolean = False, Optional ByVal v_blnViewOnly As Boolean = False, Optional ByVal v_blnNoFrame As Boolean = False, Optional ByRef r_strDetailFile As String = "", Optional ByVal v_blnHTMLOnly As Boolean = False) As String

        Dim strHTML As String = ""
        Dim lngTableNumber As Long = GetCgiValue(Sys, "TableNumber")
        ' Points the wizard's database field at Sys.objCommonDB before the wizard is created.
        Sys.objSWCommonDB = Sys.objCommonDB
        SW = New clsScreenWizard

        ' The banner HTML is stored on Sys before any page output is produced.
        Sys.BannerHTML = ResultsCommon.BannerString(Sys, Sys.BannerHeight, True)

        ' The security check, with the view-only flag, runs before either output path.
        Sys.objSecurity.ValidUser(210, v_blnViewOnly)
        If Not v_blnHTMLOnly Then

            SW.WriteHTML(Sys, v_intDBType, g_strAction, Activity, r_strSysRowID, v_blnFormOnly, v_blnViewOnly, v_blnNoFrame, r_strDetailFile, "")

        Else

            strHTML = SW.GetHTML(Sys, v_intDBType, g_strAction, Activity, r_strSysRowID, v_blnFormOnly, v_blnViewOnly, v_blnNoFrame, r_strDetailFile)

        End If
        Return (strHTML)
    End Function

End Class
