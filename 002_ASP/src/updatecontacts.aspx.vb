' Fills in missing Soundex codes in Results_Contacts for the FirstName, LastName and CompanyName
' columns on every authorised load. For each field it selects contacts whose matching SoundEx
' column (SoundEx plus the field name) is blank or null. It computes the Soundex of the field's
' value and writes it back with one UPDATE per contact.
Imports CommonSystem
Imports System.Web.UI.WebControls
Imports CommonDBLayer
Imports System.Web.UI
Imports devBiz.Net.Mail


Public Class UpdateContacts
    Inherits Xform
    Implements System.Web.SessionState.IRequiresSessionState

    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm

    Private Sys As clsSystem

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Unauthorised or failed setup redirects to the security results page before any update
        ' runs.
        If Not SetSys(Me,Sys) Or Sys.objSecurity Is Nothing Then
            XRedirect("Results.aspx?activity=security", True)
            Exit Sub
        End If

        SetLicensingValues(Sys)

        ' The three calls are independent, and each column's codes are filled separately.
        UpdateSoundex("FirstName")
        UpdateSoundex("LastName")
        UpdateSoundex("CompanyName")

    End Sub

    Private Sub UpdateSoundex(SoundexField As String)
        Dim strSelect As String = ""
        Dim strUpdate As String = ""

        Dim arrSet As New Arrayset

        ' Only contacts whose Soundex code is blank or null are selected, so stored codes are never
        ' recomputed. SoundexField is joined into the SQL text, so callers must pass a column
        ' name.
        strSelect = "Select ContactID, " & SoundexField & " From Results_Contacts "  & _
                    " Where Len(RTrim(SoundEx" & SoundexField & ")) = 0 or SoundEx" & SoundexField & " Is Null"


        ' If the select fails, this field is skipped without error and the next field still runs.
        If Not Sys.objCommonDB.OpenArraySet(strSelect, arrSet) Then
            Exit Sub
        End If

        With arrSet
            If Not .IsEmptySet() Then
                Do While Not .EOF
                    ' Each update targets a single row by ContactID and puts the computed code
                    ' between quotes.
                    strUpdate = "Update Results_Contacts Set SoundEx" & SoundexField & " = '" & Soundex(CStr(arrSet.DefField(SoundexField).Value)) & "'" & _
                            " WHERE ContactID = " & arrSet.DefField("ContactID").Value
                    Sys.objCommonDB.ExecuteSQL(strUpdate)
                    .MoveNext()
                Loop
            End If
        End With


    End Sub

End Class
