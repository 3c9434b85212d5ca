' Refreshes the derived fields of a project-tracking screen, but only when the check-all flag is
' set. It fills the client label and the hour, billing and invoiced totals, sets grid row
' restrictions, stamps the notes, and filters the stage and status lookups by project type. Each
' field it writes is marked Changed so the screen object picks it up. Both totals come from
' aggregate queries filtered by the project's Code, with single quotes doubled before the value is
' embedded.
Imports System
Imports Microsoft.VisualBasic
Imports System.Math
Imports System.Web.UI.WebControls
Imports System.Web
Imports System.string
Imports System.Data.SqlClient
Imports CommonSystem
Imports CommonDBLayer
Imports WebPlanner
Imports ScreenWizard
Imports pinToolbar
Imports pinEdit
Partial Module Lib_SW_Results

    ''' <summary>
    ''' When V_blnCheckAll is False the method does nothing. R_objSW is late-bound, so its fields
    ''' are reached by name with the ! operator.
    ''' </summary>
    Private Sub RecalcProjectTracking(ByRef Sys As CommonSystem.clsSystem, ByVal V_blnCheckAll As Boolean, ByVal V_strColumnName As String, ByRef R_objSW As Object, ByVal V_strActivity As String)
        Dim V_strSQLString As String = ""
        Dim V_objRS As New CommonDBLayer.Arrayset
        Dim V_objRS_Work As New CommonDBLayer.Arrayset
        Dim V_objRS_Inv As New CommonDBLayer.Arrayset

        If V_blnCheckAll Then
            R_objSW!CMD_OPEN_ATTACH.Visible = False
            R_objSW!CMD_OPEN_ATTACH.Changed = True
            ' A ContactID of zero or less shows a single space instead of a lookup result.
            If R_objSW!ContactID.Value > 0 Then
                R_objSW!Lbl_Link_Client.Value = Lookup_Label_Info(Sys, "CONTACT", "NAME_PHONE", R_objSW!ContactID.Value)
            Else
                R_objSW!Lbl_Link_Client.Value = " "
            End If
            R_objSW!Lbl_Link_Client.Changed = True


            ' A blank or whitespace-only Code skips both queries and blanks both total labels.
            If Len(Trim(R_objSW!Code.Value)) > 0 Then
                V_strSQLString = "SELECT Sum(DurationTotal) As TotalDuration, Sum(BillQuantity) As TotalBill FROM Results_Activities " & "WHERE CategoryCode = '" & Replace(CStr(R_objSW!Code.Value), "'", "''") & "'"
                If Sys.objCommonDB.OpenArraySet(V_strSQLString, V_objRS_Work) Then
                    If Not V_objRS_Work.IsEmptySet Then
                        Dim V_dblDuration As Double = 0
                        ' SUM returns NULL when no activity rows match, so the duration defaults
                        ' to 0. DurationTotal is divided by 60, so 150 shows as 2.50 hours.
                        If Not IsDBNull(V_objRS_Work.DefField("TotalDuration").Value(0)) Then
                            V_dblDuration = CDbl(V_objRS_Work.DefField("TotalDuration").Value(0))
                        End If
                        ' The nbsp entities space out the hours and billable parts inside the HTML
                        ' label.
                        R_objSW!LBL_TOTAL_HOURS.Value = "Total Hours: " & Format(V_dblDuration / 60, "#,##0.00") & "&nbsp;&nbsp;&nbsp;&nbsp;Billable: " & Format(V_objRS_Work.DefField("TotalBill").Value(0), "#,##0.00")
                        R_objSW!LBL_TOTAL_HOURS.Changed = True
                    End If
                End If

                V_strSQLString = "SELECT Sum(TotalPrice) As TotalInvoiced FROM Results_OrdersDetail " & "WHERE CategoryCode = '" & Replace(CStr(R_objSW!Code.Value), "'", "''") & "'"
                If Sys.objCommonDB.OpenArraySet(V_strSQLString, V_objRS_Inv) Then
                    If Not V_objRS_Inv.IsEmptySet Then
                        R_objSW!TOTAL_INVOICED.Value = "Total Invoiced To-Date: " & Format(V_objRS_Inv.DefField("TotalInvoiced").Value(0), "Currency")
                        R_objSW!TOTAL_INVOICED.Changed = True
                    End If
                End If
            Else
                R_objSW!LBL_TOTAL_HOURS.Value = " "
                R_objSW!TOTAL_INVOICED.Value = " "
            End If
            ' Changed is set again here so the blanked values from the Else branch are also
            ' pushed.
            R_objSW!LBL_TOTAL_HOURS.Changed = True
            R_objSW!TOTAL_INVOICED.Changed = True
            ' The Activities and Attachments grids get record restrictions only when the user
            ' lacks the private-record override.
            If Not Sys.objSecurity.OverridePrivateFlag Then
                R_objSW!Activities.GridSQLWhere = SecurityHTML.GetRecordRestrictions(Sys, 57, "", "", "")
                R_objSW!Activities.Changed = True

                R_objSW!Attachments.GridSQLWhere = SecurityHTML.GetRecordRestrictions(Sys, 66, "", "", "")
                R_objSW!Attachments.Changed = True
            End If

            ' The DT request value picks the stamp. "Date" adds the short date and "Time" adds the
            ' date and time, each followed by the user ID and two blank lines above the existing
            ' notes. Any other value leaves the notes unchanged.
            Select Case Utility.CC(UtilityWeb.GetCgiValue(Sys, "DT"))
                Case "Date"
                    R_objSW!Notes.Value = Now.ToShortDateString & " (" & Sys.objSecurity.UserID & ") - " & vbNewLine & vbNewLine & R_objSW!Notes.Value
                    R_objSW!Notes.Changed = True
                Case "Time"
                    R_objSW!Notes.Value = Now.ToShortDateString & " " & Now.ToShortTimeString & " (" & Sys.objSecurity.UserID & ") - " & vbNewLine & vbNewLine & R_objSW!Notes.Value
                    R_objSW!Notes.Changed = True
            End Select
            ' The filters are cleared first so a blank ProjectType leaves the stage and status
            ' lists unfiltered rather than keeping an earlier type's filter.
            R_objSW!ProjectStage.DefWhereClause = ""
            R_objSW!ProjectStatus.DefWhereClause = ""
            If Len(Trim(R_objSW!ProjectType.Value)) > 0 Then
                R_objSW!ProjectStage.DefWhereClause = "Lookup_ProjectStage.ProjectType = '" & Replace(CStr(R_objSW!ProjectType.Value), "'", "''") & "'"
                R_objSW!ProjectStatus.DefWhereClause = "Lookup_ProjectStatus.ProjectType = '" & Replace(CStr(R_objSW!ProjectType.Value), "'", "''") & "'"
            End If
            R_objSW!ProjectStage.Changed = True
            R_objSW!ProjectStatus.Changed = True
        End If
    End Sub
End Module
