' Opens child-record windows tied to the current record's contact. CustomAdd and CustomOpen build
' a SWMainForm the same way: they pass in the program's shared databases, a CONTACTID default, a
' ContactID filter on the named table and the table number, then call Init and Show within the
' main MDI window. CustomDelete passes child-row deletion to the form's reference control.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports TorviLin.clsSW

Partial Module SWResults

	Private Sub CustomAdd(ByRef r_objSW As TorviLin.clsSW, ByVal v_strTableName As String, ByVal v_lngTableName As Integer, ByVal v_lngContactID As Integer)
        Dim l_frmSW As SWMainForm
        Dim l_siDefaults As TorviLin.DefFields

        l_frmSW = New SWMainForm

        With l_frmSW
            .CommonDB = Program.CommonDB
            .RefCommonDB = Program.RefCommonDB

            l_siDefaults = New TorviLin.DefFields

            ' New rows default ContactID from the parameter, while the filter below reads the
            ' record's own ContactID field.
            l_siDefaults.Add("CONTACTID", v_lngContactID, "")

            .NewDefaults = l_siDefaults
            .Default2New = True
            ' For example, table "Orders" with ContactID 42 yields "Orders.ContactID = 42".
            .WhereClause = v_strTableName & ".ContactID = " & CStr(r_objSW.Fields("ContactID").Value)

            .TableNumber = v_lngTableName
            .MdiParent = Program.MainForm
            .Init()
            .Show()
        End With
    End Sub

	Private Sub CustomDelete(ByVal r_frmSW As SWMainForm, ByRef r_objSW As TorviLin.clsSW, ByVal v_intTab As Short)
		' Only the tab index reaches DeleteChildRow.
		r_frmSW.ctlSWRefMain.DeleteChildRow(v_intTab)
	End Sub
	
    Private Sub CustomOpen(ByRef r_objSW As TorviLin.clsSW, ByVal v_strTableName As String, ByVal v_lngTableNumber As Integer, ByVal v_varSysRowID As Object, ByVal v_blnReplicate As Boolean, ByVal v_lngContactID As Integer)
        Dim l_frmSW As SWMainForm
        Dim l_siDefaults As TorviLin.DefFields

        l_frmSW = New SWMainForm

        With l_frmSW
            .CommonDB = Program.CommonDB
            .RefCommonDB = Program.RefCommonDB

            l_siDefaults = New TorviLin.DefFields

            l_siDefaults.Add("CONTACTID", v_lngContactID, "")

            .NewDefaults = l_siDefaults
            ' Unlike CustomAdd, this sets the target SysRowID and the caller's replicate flag
            ' rather than Default2New.
            .SysRowID = v_varSysRowID
            .Default2Replicate = v_blnReplicate

            .WhereClause = v_strTableName & ".ContactID = " & CStr(r_objSW.Fields("ContactID").Value)

            .TableNumber = v_lngTableNumber
            .MdiParent = Program.MainForm
            .Init()
            .Show()
        End With
    End Sub

End Module
