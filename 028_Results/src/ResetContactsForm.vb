' Recalculates derived fields for every row of Results_Contacts and then of
' Results_ContactAssociates, writing each row back with an UPDATE. ResetContacts reads the list of
' IDs and loads one full row at a time into an Arrayset. SWResults and SWUtilities then fill in
' blank names, Soundex codes, the combined phone list and the city/state/zip line, and
' FieldsToUpdateStatement builds the SET clause. ResetAssociates repeats that loop for associates
' and is called from inside ResetContacts, so it runs under the same forced connection mode. Both
' passes share the form's progress bar, which is rescaled for each pass.
Option Strict Off
Option Explicit On
Imports CommonDBLayer


Friend Class ResetContactsForm
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Runs every contact through the recalculation, then every associate. The connection mode is
    ''' forced on for the whole run and put back when the run ends, whether or not it succeeds.
    ''' </summary>
    Public Sub ResetContacts()

        ' Saved so the Finally block can put back the caller's setting.
        Dim l_blnContinuousConnection As Boolean
        l_blnContinuousConnection = Program.CommonDB.ContinuousConnection
        Program.CommonDB.ContinuousConnection = True
        Try
        Dim l_strSQL As String
        l_strSQL = "SELECT CONTACTID, PREFIX, FIRSTNAME, MIDDLENAME, LASTNAME, SUFFIX, FULLNAME, JOBTITLE, COMPANYNAME, SALUTATION, DISPLAYNAME, SOUNDEXFIRSTNAME, SOUNDEXLASTNAME, SOUNDEXCOMPANYNAME, "

        l_strSQL = l_strSQL & "ADDRESSLINE1, ADDRESSLINE2, CITY, STATE, ZIPCODE, COUNTRY, CITYSTATEZIP, PHONEWORK, PHONEWORKEXT, PHONEHOME, PHONEHOMEEXT, PHONEFAX, PHONEFAXEXT, PHONEMOBILE, PHONEMOBILEEXT, PHONEPAGER, PHONEPAGEREXT, ALLPHONENUMBERS, "
        l_strSQL = l_strSQL & "EMAIL, WEBSITE, ASSIGNEDTO, PRIVATE, UPDATEDBY, UPDATEDON, ADDEDBY, ADDEDON"

        ' The extra columns go after ADDEDON, so they never shift the column positions that
        ' FieldsToUpdateStatement relies on.
        If Program.isZalveMex Then
            l_strSQL = l_strSQL & " , DoNotUpdateCongressional, HOUSELASTNAME, HOUSEFULLNAME, HOUSEADDRESSLINE1, " &
            "HOUSEADDRESSLINE2, SENATOR1LASTNAME, SENATOR1FULLNAME, SENATOR1ADDRESSLINE1, SENATOR1ADDRESSLINE2, " &
            "SENATOR2LASTNAME, SENATOR2FULLNAME, SENATOR2ADDRESSLINE1, SENATOR2ADDRESSLINE2"

        End If

        l_strSQL = l_strSQL & " FROM Results_Contacts"

        Dim l_strSelectSQL As String
        ' The full column list is kept for the per-record query, while the first query fetches
        ' only IDs so the loop holds one full row at a time.
        l_strSelectSQL = l_strSQL
        l_strSQL = "Select ContactID from Results_Contacts"

        ' Under isDORLEDEX only contacts with an empty or null DisplayName are processed; the
        ' associate pass has no such filter.
        If Program.isDORLEDEX = True Then
            l_strSQL = l_strSQL & " WHERE DisplayName='' or DisplayName is Null "
        End If

        Dim l_rstData As DataSet
        ' Exit Sub here still runs the Finally block, so the connection mode is restored, but the
        ' completion message is skipped.
        If Program.CommonDB.OpenDataSet(l_strSQL, l_rstData, "Assoc") = False Then
            Exit Sub
        End If
        With l_rstData.Tables(0)
            If .Rows.Count = 0 Then
                MsgBox("There are no Contact Records to process.")
            Else
                ' When isZalveMex is set the progress bar limits stay as they are and the bar is
                ' not advanced.
                If Program.isZalveMex = False Then
                    prgBar.Minimum = 0
                    prgBar.Maximum = .Rows.Count
                End If
            End If
        End With

        Dim l_arsA As Arrayset
        l_arsA = Nothing
        Dim lngArrayCount As Integer
        lngArrayCount = 0
        While lngArrayCount <= l_rstData.Tables(0).Rows.Count - 1
            l_strSQL = l_strSelectSQL & " WHERE ContactID = " & l_rstData.Tables(0).Rows(lngArrayCount).Item("ContactID")
            Program.CommonDB.OpenArraySet(l_strSQL, l_arsA)

            With l_arsA
                If Program.isZalveMex = False Then
                    ' Value runs from 1 up to the row count, which matches the Maximum set above;
                    ' for 3 contacts it takes 1, 2, 3. DoEvents lets the bar repaint during the
                    ' loop.
                    prgBar.Value = lngArrayCount + 1
                    System.Windows.Forms.Application.DoEvents()
                End If
                ' Blank names are filled first, so the Soundex codes and the update below are
                ' built from the filled-in values.
                SWResults.UpdateAnyBlankNames(l_arsA, False)
                .Fields("SoundExFirstName").Value = SWUtilities.Soundex(.Fields("firstname").Value)
                .Fields("SoundExLastName").Value = SWUtilities.Soundex(.Fields("lastname").Value)
                .Fields("SoundExCompanyName").Value = SWUtilities.Soundex(.Fields("companyname").Value)
                .Fields("AllPhoneNumbers").Value = SWResults.SetAllPhoneNumbers(l_arsA)
                .Fields("CityStateZip").Value = SWResults.SetCityStateZip(l_arsA)

                If Program.isZalveMex = True Then
                    ' Congressional data is refreshed unless the flag is exactly "Y"; the House
                    ' lookup needs a non-blank zip code and the Senate lookup a non-blank state.
                    If IsDBNull(l_arsA.Fields("DoNotUpdateCongressional").Value) Or (l_arsA.Fields("DoNotUpdateCongressional").Value <> "Y") Then
                        If Len(Trim(l_arsA.Fields("zipCode").Value)) > 0 Then SWResults.LoadCongressionalData(l_arsA, "HOUSE", True, False)
                        If Len(Trim(l_arsA.Fields("State").Value)) > 0 Then SWResults.LoadCongressionalData(l_arsA, "SENATE", True, False)
                    End If
                End If

                Dim strFields As String
                ' This list must follow the SELECT order from PREFIX on, because
                ' FieldsToUpdateStatement pairs the n-th name with Arrayset column n+1. It stops
                ' at PRIVATE, so the audit columns and any columns selected after them are not
                ' written.
                strFields = "PREFIX, FIRSTNAME, MIDDLENAME, LASTNAME, SUFFIX, FULLNAME, JOBTITLE, COMPANYNAME, SALUTATION, DISPLAYNAME, SOUNDEXFIRSTNAME, SOUNDEXLASTNAME, SOUNDEXCOMPANYNAME, "

                strFields = strFields & "ADDRESSLINE1, ADDRESSLINE2, CITY, STATE, ZIPCODE, COUNTRY, CITYSTATEZIP, PHONEWORK, PHONEWORKEXT, PHONEHOME, PHONEHOMEEXT, PHONEFAX, PHONEFAXEXT, PHONEMOBILE, PHONEMOBILEEXT, PHONEPAGER, PHONEPAGEREXT, ALLPHONENUMBERS, "
                strFields = strFields & "EMAIL, WEBSITE, ASSIGNEDTO, PRIVATE"

                Dim strFieldstoUpdate As String
                strFieldstoUpdate = FieldsToUpdateStatement(strFields, l_arsA, 2)

                ' Fields(1) is taken as CONTACTID, the first selected column, which fits PREFIX
                ' being read from column 2.
                l_strSQL = "Update Results_Contacts Set " & strFieldstoUpdate & " where ContactID = " & .Fields(1).value
                Program.CommonDB.ExecuteSQL(l_strSQL)
            End With
            lngArrayCount += 1
        End While

        ' Runs inside the Try so the associate pass keeps the forced connection mode; if it
        ' returns early, the completion message is still shown.
        ResetAssociates()

        Finally
            Program.CommonDB.ContinuousConnection = l_blnContinuousConnection
        End Try
        ' Reached only when no exception was raised and the contact ID list opened.
        MsgBox("Reset Contacts and Associates has Completed")
    End Sub

    ''' <summary>
    ''' Builds a SET clause by walking the comma-separated names and pairing each with consecutive
    ''' Arrayset columns from v_intCol on, each value passed through WinAPIUtilities.SQLString. For
    ''' "A, B" and column 2 it yields A= plus SQLString of column 2, then B= plus SQLString of
    ''' column 3. A blank list returns an empty string.
    ''' </summary>
    Function FieldsToUpdateStatement(ByVal v_strFields As String, ByVal v_arsA As Arrayset, ByVal v_intCol As Integer) As String
        Dim l_strTempFields As String
        Dim l_strFields As String
        Dim l_intSpot As Integer
        l_strFields = ""
        v_strFields = Trim(v_strFields)
        While Len(v_strFields) <> 0
            ' Appending a comma guarantees a match, so the last name, which has no comma after it,
            ' is taken whole.
            l_intSpot = InStr(v_strFields & ",", ",")
            l_strTempFields = Trim(Microsoft.VisualBasic.Left(v_strFields, l_intSpot - 1))
            v_strFields = Trim(Mid(v_strFields, l_intSpot + 1))
            l_strFields = l_strFields & l_strTempFields & "=" & WinAPIUtilities.SQLString(v_arsA.Fields(v_intCol).value) & ", "
            v_intCol = v_intCol + 1
        End While
        ' Drops the trailing ", " left by the last pair.
        If Len(l_strFields) <> 0 Then l_strFields = Microsoft.VisualBasic.Left(l_strFields, Len(l_strFields) - 2)
        FieldsToUpdateStatement = l_strFields
    End Function




    ''' <summary>
    ''' Centres and shows the form before the run starts, and MyDoEvents lets it paint.
    ''' </summary>
    Private Sub ResetContactsForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        CenterToScreen()
        prgBar.Value = 1
        Me.Visible = True
        QBIMain.MyDoEvents()
    End Sub
    ''' <summary>
    ''' Same per-record loop as the contact pass, without the isDORLEDEX filter, the congressional
    ''' step or a Try block of its own; it relies on ResetContacts to restore the connection mode.
    ''' </summary>
    Sub ResetAssociates()
        Dim l_strSQL As String
        Dim l_arsA As Arrayset
        l_arsA = Nothing
        Dim l_rstAssocs As DataSet = Nothing


        ' The title shows that the run has moved on to the associate phase.
        Me.Text = "Resetting the Calculated Fields for All Associate Records..."
        QBIMain.MyDoEvents()

        l_strSQL = "SELECT ASSOCIATEID,  PREFIX, FIRSTNAME, MIDDLENAME, LASTNAME, SUFFIX, FULLNAME, JOBTITLE, COMPANYNAME, SALUTATION, DISPLAYNAME, SOUNDEXFIRSTNAME, SOUNDEXLASTNAME, SOUNDEXCOMPANYNAME, "

        l_strSQL = l_strSQL & "ADDRESSLINE1, ADDRESSLINE2, CITY, STATE, ZIPCODE, COUNTRY, CITYSTATEZIP, PHONEWORK, PHONEWORKEXT, PHONEHOME, PHONEHOMEEXT, PHONEFAX, PHONEFAXEXT, PHONEMOBILE, PHONEMOBILEEXT, PHONEPAGER, PHONEPAGEREXT, ALLPHONENUMBERS, "
        l_strSQL = l_strSQL & "EMAIL, WEBSITE, UPDATEDBY, UPDATEDON, ADDEDBY, ADDEDON"


        l_strSQL = l_strSQL & " FROM Results_ContactAssociates"

        Dim l_strSelectSQL As String
        l_strSelectSQL = l_strSQL
        l_strSQL = "Select AssociateID from Results_ContactAssociates"

        If Program.CommonDB.OpenDataSet(l_strSQL, l_rstAssocs, "Assoc") = False Then
            Exit Sub
        End If

        With l_rstAssocs.Tables(0)
            If .Rows.Count = 0 Then
                MsgBox("There are no Associate Records to process.")
            Else
                If Program.isZalveMex = False Then
                    ' The bar is rescaled to the associate count, so it starts again from zero.
                    prgBar.Minimum = 0
                    prgBar.Maximum = .Rows.Count
                End If
            End If
        End With
        Dim lngArrayCount As Integer
        lngArrayCount = 0
        While lngArrayCount <= l_rstAssocs.Tables(0).Rows.Count - 1
            l_strSQL = l_strSelectSQL & " WHERE AssociateID = " & l_rstAssocs.Tables(0).Rows(lngArrayCount).Item("AssociateID")
            Program.CommonDB.OpenArraySet(l_strSQL, l_arsA)

            If Program.isZalveMex = False Then
                prgBar.Value = lngArrayCount + 1
            End If
            ' Unlike the contact pass, the UI is pumped on every record whatever isZalveMex is.
            QBIMain.MyDoEvents()
            SWResults.UpdateAnyBlankNames(l_arsA, False)
            With l_arsA
                .Fields("SoundExFirstName").Value = SWUtilities.Soundex(.Fields("firstname").Value)
                .Fields("SoundExLastName").Value = SWUtilities.Soundex(.Fields("lastname").Value)
                .Fields("SoundExCompanyName").Value = SWUtilities.Soundex(.Fields("companyname").Value)

                .Fields("AllPhoneNumbers").Value = SWResults.SetAllPhoneNumbers(l_arsA)
                .Fields("CityStateZip").Value = SWResults.SetCityStateZip(l_arsA)
                Dim strFields As String
                ' Ends at WEBSITE because the associate SELECT has no ASSIGNEDTO or PRIVATE
                ' columns; the order must match the SELECT from PREFIX on.
                strFields = "PREFIX, FIRSTNAME, MIDDLENAME, LASTNAME, SUFFIX, FULLNAME, JOBTITLE, COMPANYNAME, SALUTATION, DISPLAYNAME, SOUNDEXFIRSTNAME, SOUNDEXLASTNAME, SOUNDEXCOMPANYNAME, "

                strFields = strFields & "ADDRESSLINE1, ADDRESSLINE2, CITY, STATE, ZIPCODE, COUNTRY, CITYSTATEZIP, PHONEWORK, PHONEWORKEXT, PHONEHOME, PHONEHOMEEXT, PHONEFAX, PHONEFAXEXT, PHONEMOBILE, PHONEMOBILEEXT, PHONEPAGER, PHONEPAGEREXT, ALLPHONENUMBERS, "
                strFields = strFields & "EMAIL, WEBSITE"

                Dim strFieldstoUpdate As String
                strFieldstoUpdate = FieldsToUpdateStatement(strFields, l_arsA, 2)

                ' Fields(1) here is ASSOCIATEID, the first selected column.
                l_strSQL = "Update Results_ContactAssociates Set " & strFieldstoUpdate & " where AssociateID = " & .Fields(1).value
                Program.CommonDB.ExecuteSQL(l_strSQL)
            End With
            lngArrayCount += 1
        End While

    End Sub

End Class
