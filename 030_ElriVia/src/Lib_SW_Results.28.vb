' Builds grid data for the contacts linked to one results category, and adds extra script only for
' certain tables. FillProjectContactsGrid queries distinct contacts that have activities whose
' CategoryCode matches R_objSW("Code"), sorted by display name, and writes one seven-column row
' per contact into r_arrGridData. SWAddScript routes table 57 to RemoveLinkScript, which may add
' to r_strScript.
Option Strict Off
Option Explicit On

Imports System.Web.UI.WebControls
Imports System.Web.UI
Imports CommonSystem.clsSystem
Imports CommonDBLayer.Arrayset
Imports CrystalDecisions.Web
Imports WebPlanner

Partial Module Lib_SW_Results

    Private Sub FillProjectContactsGrid(ByRef Sys As CommonSystem.clsSystem, ByRef R_objSW As Object, ByRef r_arrGridData As Object,
        ByVal v_blnGroupBookings As Boolean)

        Dim v_intCol As Short
        Dim v_strSQL As String = ""
        Dim v_rsContacts As New CommonDBLayer.Arrayset
        Dim v_strFilter As String = ""
        Dim v_rsActivities As CommonDBLayer.Arrayset

        ' Cleared first so that a failed or empty query leaves the caller with Nothing instead of
        ' earlier rows.
        r_arrGridData = Nothing

        ' Single quotes in the code are doubled so the value stays inside the SQL string literal.
        v_strSQL = "SELECT DISTINCT Results_Contacts.ContactID, Results_Contacts.DisplayName," &
            " Results_Contacts.AddressLine1, Results_Contacts.City, Results_Contacts.State," &
            " Results_Contacts.AllPhoneNumbers FROM Results_Contacts INNER JOIN Results_Activities" &
            " ON Results_Contacts.ContactID = Results_Activities.ContactID" &
            " WHERE Results_Activities.CategoryCode = '" & Replace(Convert.ToString(R_objSW("Code").Value), "'", "''") & "' "
        v_strSQL = v_strSQL & "ORDER BY Results_Contacts.DisplayName"

        If Sys.objCommonDB.OpenArraySet(v_strSQL, v_rsContacts) And Not v_rsContacts.IsEmptySet Then

            With v_rsContacts
                .MoveFirst()
                Do While Not .EOF
                    ' A row is added before each record is written, and its index comes from
                    ' AbsolutePosition, so positions must line up with the rows added.
                    r_arrGridData = Utility.AddRow(r_arrGridData, 6)
                    ' Column 0 is left blank, and columns 1 to 6 hold the fields in query order.
                    r_arrGridData(.AbsolutePosition, 0) = ""
                    r_arrGridData(.AbsolutePosition, 1) = .DefField("ContactID").Value()
                    r_arrGridData(.AbsolutePosition, 2) = .DefField("DisplayName").Value()
                    r_arrGridData(.AbsolutePosition, 3) = .DefField("AddressLine1").Value()
                    r_arrGridData(.AbsolutePosition, 4) = .DefField("City").Value()
                    r_arrGridData(.AbsolutePosition, 5) = .DefField("State").Value()
                    r_arrGridData(.AbsolutePosition, 6) = .DefField("AllPhoneNumbers").Value()
                    .MoveNext()
                Loop
            End With
        End If

    End Sub

    Public Sub SWAddScript(ByRef Sys As CommonSystem.clsSystem, ByVal v_lngTableNumber As Long, ByRef R_objSW As Object,
        ByRef r_strScript As String)

        Select Case v_lngTableNumber
            ' Any other table number leaves r_strScript unchanged.
            Case 57
                RemoveLinkScript(Sys, v_lngTableNumber, R_objSW, r_strScript)
        End Select

    End Sub

End Module
