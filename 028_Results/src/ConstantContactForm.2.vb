' Part of the Constant Contact integration form: it sets up the form on load, builds contact and
' associate filters, and handles the exit, add and remove buttons. Each filter is a saved search
' expression plus a temporary expression, and the two combined-expression properties join them
' into one condition. The temporary expression comes from AddFilter, which opens QueryBuilderForm
' and then applies record restrictions to its result. The _isLoading flag is held true while
' CreateTables runs during a contact filter change, and is cleared on load before the export
' checkbox handler is called.
Imports Newtonsoft.Json


Partial Friend Class ConstantContactForm
    Inherits System.Windows.Forms.Form

    Public WithEvents Label9 As Label
    Public WithEvents cmdEditGuy As Button
    Public WithEvents LineShape1 As Microsoft.VisualBasic.PowerPacks.LineShape
    Public WithEvents cmdMassUpdate As Button
    Public WithEvents cmdAllSelect As Button
    Public WithEvents cmdAllUnselect As Button

#Region "Links from FRMSearch"
    Private ReadOnly Property AllRecordText() As String
        Get
            Return Me._allRecordText
        End Get
    End Property
    ''' <summary>
    ''' Both the saved search and the temporary filter narrow the set, so they are joined with " and
    ''' ". For example, "A=1" and "B=2" give "(A=1) and (B=2)". When both are empty, the all-records
    ''' text is used instead.
    ''' </summary>
    Private ReadOnly Property CombinedAssociateExpression() As String
        Get

            If Len(_associateSearchExpression) = 0 And Len(_associateTempExpression) = 0 Then
                Return Me._allRecordText
            Else
                If Len(_associateSearchExpression) > 0 Then
                    If Len(_associateTempExpression) > 0 Then
                        Return "(" & Me._associateSearchExpression & ") and (" & Me._associateTempExpression & ")"
                    Else
                        Return Me._associateSearchExpression
                    End If
                Else
                    Return _associateTempExpression
                End If
            End If

        End Get

    End Property
    ''' <summary>
    ''' Follows the same rule as the associate property, using the contact fields. For example, a
    ''' saved search "X" with no temporary filter returns "X", and a temporary filter alone is
    ''' returned as it is.
    ''' </summary>
    Private ReadOnly Property CombinedContactExpression() As String
        Get

            If Len(_contactSearchExpression) = 0 And Len(_contactTempExpression) = 0 Then
                Return Me._allRecordText
            Else
                If Len(_contactSearchExpression) > 0 Then
                    If Len(_contactTempExpression) > 0 Then
                        Return "(" & Me._contactSearchExpression & ") and (" & Me._contactTempExpression & ")"
                    Else
                        Return Me._contactSearchExpression
                    End If
                Else
                    Return Me._contactTempExpression
                End If
            End If

        End Get

    End Property

#End Region

    Private Sub ConstContForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strLog As String
        Dim lngLog As Integer

        ' A nonzero ID means the form was opened only to show events for one contact or associate,
        ' so none of the integration setup below runs.
        If m_intInfoForContactAssociateID <> 0 Then
            'Some info has been passed to this form so display that info
            ' and do nothing else with the form.
            DisplayContactEvents()
            Exit Sub
        End If

        lblDupsAndBlanks.Text = ""
        ' Removes the tab page at index 2, the third page, so it is not offered in integration
        ' mode.
        tbcTopLevel.TabPages.RemoveAt(2)
        Me.Text = "Constant Contact Integration"
        lvwURLs.Visible = False
        lblUrl.Visible = False
        LoadListComboBox("")

        strLog = ""
        lngLog = -558
        QBIGlobals.LogMe(strLog, lngLog)

        strLog = ""
        lngLog = -559
        QBIGlobals.LogMe(strLog, lngLog)
        ' Both filter displays are refreshed before CreateTables runs, while the filter buttons
        ' are still disabled.
        ShowContactFilter()
        ShowAssociateFilter()


        ExportContactsUltraCombo.Enabled = False
        ExportAssociatesUltraCombo.Enabled = False
        bFilterContacts.Enabled = False
        bFilterAssociates.Enabled = False
        CreateTables()
        ' _isLoading is cleared before the checkbox handler is called directly with Nothing
        ' arguments, so the export controls are set to match the checkbox as the form finishes
        ' loading.
        Me._isLoading = False
        ExportContactsCheckBox_CheckedChanged(Nothing, Nothing)
        Me.txtCode.Visible = False
        Me.txtList.Top = cboList.Top
        Me.txtList.Left = cboList.Left
        Me.txtList.Visible = False
        Me.txtCodeInGrid.Visible = False
        lvwEvent.Tag = "n0n1n"
        lvwResList.Tag = "n0n1s2s3s4s5s6s7s8s9n"
        lvwCECampEvents.Tag = "n2n3n4n"
        lvwCEClicks.Tag = "n2n"
        lvwURLs.Tag = ""
        lvwLists.Tag = ""
        cboList.Focus()
        cboList.Select()
        QBIMain.MyDoEvents()
        ' Under the preview setting "Y", the contact filter button is hidden and the saved-filter
        ' combo is widened to 516 to fill its space.
        If Program.Sys.Configuration.PreviewNewScreens = "Y" Then
            lblNamesSearchsContacts.Text = "Saved Filters:"
            bFilterContacts.Visible = False
            ExportContactsUltraCombo.Width = 516
        End If

    End Sub
    Private Sub AddFilter(ByVal FilterType As String)
        Dim strExpression As String = ""
        Dim intTableNumber As Integer
        Dim StrTableName As String = ""
        ' There is no Case Else, so any other FilterType leaves the table name empty and the table
        ' number at 0.
        Select Case FilterType
            Case "Contacts"
                StrTableName = "Results_Contacts"
                intTableNumber = Program.G_con_intTableContacts
            Case "Associates"
                StrTableName = "Results_ContactAssociates"
                intTableNumber = Program.G_con_intTableContactAssociates
        End Select

        Using S As QueryBuilderForm = New QueryBuilderForm()
            With S
                .SearchOnly = True
                .DBType = Program.Sys.DB_Type
                .SearchOnlyAndHideApplyFilter = True
                .SQLFrom = UCase(StrTableName)
                .LevelToShow = ValvoTo.CommonQuery.LevelType.LevelThree
                .CrystalReportsFormatted = False
                .TableNumber = intTableNumber
                .ShowDialog(Me)
                strExpression = .SQLWhere
                ' The builder's WHERE text is passed through GetRecordRestrictions for the same
                ' table number, and the returned expression is what gets stored.
                strExpression = SWResults.GetRecordRestrictions(intTableNumber, strExpression)
            End With


        End Using
        ' A FilterType other than these two values discards the expression.
        Select Case FilterType
            Case "Contacts"
                Me._contactTempExpression = strExpression
                ShowContactFilter()
                ' _isLoading stays true only while CreateTables rebuilds the contact data under
                ' the new filter. The associate branch below updates its expression and display
                ' but does not rebuild tables.
                Me._isLoading = True
                CreateTables()
                Me._isLoading = False
            Case "Associates"
                Me._associateTempExpression = strExpression
                ShowAssociateFilter()
        End Select

    End Sub
    Private Sub bFilterAssociates_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bFilterAssociates.Click
        AddFilter("Associates")


    End Sub
    Private Sub bFilterContacts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bFilterContacts.Click
        AddFilter("Contacts")


    End Sub


    Private Sub cmdExit_ClickEvent(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        ' While the status box is visible, the button cancels the running operation instead of
        ' closing. It sets both cancel flags and hides the status box, so a second click then
        ' closes the form.
        If Me.txtStatus.Visible = False Then
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.Close()
        Else
            m_blnCancel = True
            QBIGlobals.g_blnExitClicked = True
            Me.txtStatus.Visible = False
        End If
    End Sub
    Private Sub cmdAdd_ClickEvent(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdd.Click
        ' True adds the selected names to the results list; the remove button below passes False.
        AddRemoveNamesToResultsList(True)
    End Sub

    Private Sub cmdRemove_ClickEvent(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemove.Click
        ' Removal happens only after the user confirms, and it covers both the selected contacts
        ' and the selected associates.
        If MsgBox("Are you sure that you want to remove the selected contact(s) and associate(s)?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            AddRemoveNamesToResultsList(False)
        End If
    End Sub


End Class
