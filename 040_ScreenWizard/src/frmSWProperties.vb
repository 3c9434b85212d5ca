''' <summary>
''' Edits the RefProperties settings through SWMain.objRefCommonDB. On load it reads SnapToIncr,
''' Flags and RedForRequired, converts the stored twips value to pixels, and ticks the checkbox when
''' the stored value is "Y"; an empty result leaves the controls at their defaults. OK sets OK2Save,
''' converts pixels back to twips, doubles single quotes in the flags, writes Y or N, and runs an
''' UPDATE without WHERE, so every row gets the values. Cancel closes with OK2Save still False.
''' </summary>
Public Class frmSWProperties
    Public OK2Save As Boolean = False
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Dim strSQL As String

        OK2Save = True

        strSQL = "UPDATE RefProperties SET SnapToIncr = " & Utility.Pixel2Twips(intSnapToIncr.Value) & ", " & _
                "Flags = '" & Replace(txtFlags.Text, "'", "''") & "', " & _
                "RedForRequired = '" & IIf(chkRedForRequired.Checked, "Y", "N") & "'"
        SWMain.objRefCommonDB.ExecuteSQL(strSQL)
        Me.Close()
    End Sub
    Private Sub frmSWProperties_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim objRst As CommonDBLayer.Arrayset = Nothing
        Dim strSQL As String

        strSQL = "SELECT SnapToIncr, Flags, RedForRequired FROM RefProperties"
        If SWMain.objRefCommonDB.OpenArraySet(strSQL, objRst) Then
            If Not objRst.IsEmptySet Then
                intSnapToIncr.Value = Utility.Twips2Pixel(objRst.DefField("SnapToIncr").Value())
                txtFlags.Text = objRst.DefField("Flags").Value()
                chkRedForRequired.Checked = (objRst.DefField("RedForRequired").Value() = "Y")
            End If
        End If

    End Sub
End Class
