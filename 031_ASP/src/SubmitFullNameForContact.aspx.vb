' Edits a contact's name parts, company, full name and salutation, and offers a dropdown of
' display-name choices built from them. On the first request Page_Load fills the text boxes from
' the query string, or from session values when the session flag "ContactChanged" is "1", and then
' builds the dropdown with generateDisplayName. Each name text box's change handler rebuilds the
' list from the current text. btnOk_Click copies the fields into session, filling in full name and
' salutation when they are blank, sets the flag that later loads read, and emits a script that
' calls onSave on the opener window and closes this one.
Imports CommonSystem.Collections.Generic
Imports ScreenWizard
Imports System.Web.UI.WebControls

Partial Class SubmitFullNameforContact
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    ''' <summary>
    ''' Backing store for the display name that generateDisplayName must keep in the list and select
    ''' after each rebuild.
    ''' </summary>
    Private _m_strDisplayName As String

    Private Property m_strDisplayName() As String
        Get
            Return _m_strDisplayName
        End Get
        Set(ByVal value As String)
            _m_strDisplayName = value
        End Set
    End Property

    ''' <summary>
    ''' Starting empty means generateDisplayName adds and selects nothing extra until a real display
    ''' name is known.
    ''' </summary>
    Public Sub New()
        m_strDisplayName = String.Empty
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' On a postback this captures the user's current dropdown choice before any TextChanged
        ' handler clears the list, so the rebuild can re-add and reselect it. Page_Load runs
        ' before control change events, so the order holds.
        m_strDisplayName = ddisplayName.SelectedValue
        ' Fields are loaded only on the first request; on postbacks the boxes keep their posted
        ' text and the loading below is skipped.
        If Me.Page.IsPostBack = False Then
            ' With no flag in session this is the first edit of this contact, so the caller's
            ' query string supplies the values, including the display name to preselect.
            If Session("ContactChanged") Is Nothing Then
                txtPrefix.Text = CStr(Request.QueryString("Prefix"))
                txtFirst.Text = CStr(Request.QueryString("FirstName"))
                txtMiddle.Text = CStr(Request.QueryString("MiddleName"))
                txtLast.Text = CStr(Request.QueryString("LastName"))
                txtSuffix.Text = CStr(Request.QueryString("Suffix"))
                txtFullName.Text = CStr(Request.QueryString("FullName"))
                txtSalutation.Text = CStr(Request.QueryString("Salutation"))
                txtCompany.Text = CStr(Request.QueryString("Company"))
                m_strDisplayName = CStr(Request.QueryString("DisplayName"))

            Else
                ' The flag is the string "1" stored by btnOk_Click; any other stored value falls
                ' back to the query string in the Else branch.
                If Session("ContactChanged").Equals("1") Then
                    ' Editing was done once this form was called, so use the values that
                    ' were saved during editing.
                    txtPrefix.Text = Session("Prefix").ToString
                    txtFirst.Text = Session("FirstName").ToString
                    txtLast.Text = Session("LastName").ToString
                    txtMiddle.Text = Session("MiddleName").ToString
                    txtFullName.Text = Session("FullName").ToString
                    txtCompany.Text = Session("Company").ToString
                    m_strDisplayName = Session("DisplayName").ToString
                    txtSalutation.Text = Session("Salutation").ToString
                    txtSuffix.Text = Session("Suffix").ToString
                Else
                    'Editing was not done once this form was called, so use the existing values.
                    txtPrefix.Text = CStr(Request.QueryString("Prefix"))
                    txtFirst.Text = CStr(Request.QueryString("FirstName"))
                    txtMiddle.Text = CStr(Request.QueryString("MiddleName"))
                    txtLast.Text = CStr(Request.QueryString("LastName"))
                    txtSuffix.Text = CStr(Request.QueryString("Suffix"))
                    txtFullName.Text = CStr(Request.QueryString("FullName"))
                    txtSalutation.Text = CStr(Request.QueryString("Salutation"))
                    txtCompany.Text = CStr(Request.QueryString("Company"))
                    m_strDisplayName = CStr(Request.QueryString("DisplayName"))
                End If
            End If
            ' Runs after the fields and m_strDisplayName are set, so the list reflects the loaded
            ' values and the loaded display name ends up selected.
            generateDisplayName()
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the dropdown from whichever of company, last, first and middle are non-blank; a
    ''' non-blank suffix adds one extra item, and prefix is never used. For example, company "Acme",
    ''' last "Smith", first "Jo", with middle and suffix blank, gives "Smith,Jo(Acme)", "Smith,Jo",
    ''' "Acme", "Acme(Smith,Jo)", "Jo". The method ends by making sure m_strDisplayName is in the
    ''' list and selected.
    ''' </summary>
    Private Sub generateDisplayName()

        ' The method runs on every change event, so without clearing, each rebuild would append
        ' another copy of every item.
        ddisplayName.Items.Clear()

        ' Blank tests trim the text, so whitespace-only fields count as empty, but the untrimmed
        ' text is what goes into the items.
        If Len(Trim(txtCompany.Text)) > 0 Then
            'Company
            If Len(Trim(txtLast.Text)) > 0 Then
                'Last Name and company
                If Len(Trim(txtFirst.Text)) > 0 And Len(Trim(txtMiddle.Text)) > 0 Then
                    'First,Middle,Last,Company
                    ddisplayName.Items.Add(txtLast.Text & "," & txtFirst.Text & " " & txtMiddle.Text & "(" & txtCompany.Text & ")")
                    ddisplayName.Items.Add(txtLast.Text & "," & txtFirst.Text & " " & txtMiddle.Text)
                    ' The suffix form switches to first-middle-last order with spaces, unlike the
                    ' comma-separated forms above it.
                    If Len(Trim(txtSuffix.Text)) > 0 Then
                        ddisplayName.Items.Add(txtFirst.Text & " " & txtMiddle.Text & " " & txtLast.Text & " " & txtSuffix.Text)
                    End If
                    ddisplayName.Items.Add(txtCompany.Text)
                    ddisplayName.Items.Add(txtCompany.Text & "(" & txtLast.Text & "," & txtFirst.Text & " " & txtMiddle.Text & ")")
                    ddisplayName.Items.Add(txtFirst.Text)
                    ddisplayName.Items.Add(txtLast.Text & "," & txtFirst.Text)
                ElseIf Len(Trim(txtMiddle.Text)) > 0 Then
                    'Middle,Last,Company
                    ddisplayName.Items.Add(txtLast.Text & "," & txtMiddle.Text & "(" & txtCompany.Text & ")")
                    ddisplayName.Items.Add(txtLast.Text & "," & txtMiddle.Text)
                    If Len(Trim(txtSuffix.Text)) > 0 Then
                        ddisplayName.Items.Add(txtMiddle.Text & " " & txtLast.Text & " " & txtSuffix.Text)
                    End If
                    ddisplayName.Items.Add(txtCompany.Text)
                    ddisplayName.Items.Add(txtCompany.Text & "(" & txtLast.Text & "," & txtMiddle.Text & ")")
                    ddisplayName.Items.Add(txtLast.Text)
                ElseIf Len(Trim(txtFirst.Text)) > 0 Then
                    'First,Last,Company
                    ddisplayName.Items.Add(txtLast.Text & "," & txtFirst.Text & "(" & txtCompany.Text & ")")
                    ddisplayName.Items.Add(txtLast.Text & "," & txtFirst.Text)
                    If Len(Trim(txtSuffix.Text)) > 0 Then
                        ddisplayName.Items.Add(txtFirst.Text & " " & txtLast.Text & " " & txtSuffix.Text)
                    End If
                    ddisplayName.Items.Add(txtCompany.Text)
                    ddisplayName.Items.Add(txtCompany.Text & "(" & txtLast.Text & "," & txtFirst.Text & ")")
                    ddisplayName.Items.Add(txtFirst.Text)
                Else
                    'Last,Company
                    ddisplayName.Items.Add(txtLast.Text & "(" & txtCompany.Text & ")")
                    ddisplayName.Items.Add(txtLast.Text)
                    If Len(Trim(txtSuffix.Text)) > 0 Then
                        ddisplayName.Items.Add(txtLast.Text & " " & txtSuffix.Text)
                    End If
                    ddisplayName.Items.Add(txtCompany.Text)
                    ddisplayName.Items.Add(txtCompany.Text & "(" & txtLast.Text & ")")
                End If
            ElseIf Len(Trim(txtFirst.Text)) > 0 And Len(Trim(txtMiddle.Text)) > 0 Then 'middle name
                'First,Middle and companyName
                ddisplayName.Items.Add(txtFirst.Text & " " & txtMiddle.Text & "(" & txtCompany.Text & ")")
                ddisplayName.Items.Add(txtFirst.Text & " " & txtMiddle.Text)
                If Len(Trim(txtSuffix.Text)) > 0 Then
                    ddisplayName.Items.Add(txtFirst.Text & " " & txtMiddle.Text & " " & txtSuffix.Text)
                End If
                ddisplayName.Items.Add(txtCompany.Text)
                ddisplayName.Items.Add(txtCompany.Text & "(" & txtFirst.Text & " " & txtMiddle.Text & ")")
                ddisplayName.Items.Add(txtFirst.Text)
            ElseIf Len(Trim(txtMiddle.Text)) > 0 Then 'middle name
                'Middle and companyName
                ddisplayName.Items.Add(txtMiddle.Text & "(" & txtCompany.Text & ")")
                If Len(Trim(txtSuffix.Text)) > 0 Then
                    ddisplayName.Items.Add(txtMiddle.Text & " " & txtSuffix.Text)
                End If
                ddisplayName.Items.Add(txtCompany.Text)
                ddisplayName.Items.Add(txtCompany.Text & "(" & txtMiddle.Text & ")")
                ddisplayName.Items.Add(txtMiddle.Text)
            ElseIf Len(Trim(txtFirst.Text)) > 0 Then
                'First and companyName
                ddisplayName.Items.Add(txtFirst.Text & "(" & txtCompany.Text & ")")
                ddisplayName.Items.Add(txtFirst.Text)
                If Len(Trim(txtSuffix.Text)) > 0 Then
                    ddisplayName.Items.Add(txtFirst.Text & " " & txtSuffix.Text)
                End If
                ddisplayName.Items.Add(txtCompany.Text)
                ddisplayName.Items.Add(txtCompany.Text & "(" & txtFirst.Text & ")")
            Else
                'Just Company
                ddisplayName.Items.Add("(" & txtCompany.Text & ")")
                ' Company alone yields "(Acme)" and "Acme" for company "Acme".
                ddisplayName.Items.Add(txtCompany.Text)
            End If
        Else
            ' Without a company the same name combinations are offered minus the company forms. If
            ' last, first and middle are all blank, no branch adds anything, and the list holds
            ' only the current display name, if there is one.
            If Len(Trim(txtLast.Text)) > 0 Then
                If Len(Trim(txtFirst.Text)) > 0 And Len(Trim(txtMiddle.Text)) > 0 Then
                    ddisplayName.Items.Add(txtLast.Text & "," & txtFirst.Text & " " & txtMiddle.Text)
                    If Len(Trim(txtSuffix.Text)) > 0 Then
                        ddisplayName.Items.Add(txtFirst.Text & " " & txtMiddle.Text & " " & txtLast.Text & " " & txtSuffix.Text)
                    End If
                    ddisplayName.Items.Add(txtFirst.Text)
                    ddisplayName.Items.Add(txtLast.Text & "," & txtFirst.Text)
                ElseIf Len(Trim(txtMiddle.Text)) > 0 Then 'middle name
                    ddisplayName.Items.Add(txtLast.Text & "," & txtMiddle.Text)
                    If Len(Trim(txtSuffix.Text)) > 0 Then
                        ddisplayName.Items.Add(txtMiddle.Text & " " & txtLast.Text & " " & txtSuffix.Text)
                    End If
                    ddisplayName.Items.Add(txtLast.Text)
                ElseIf Len(Trim(txtFirst.Text)) > 0 Then
                    ddisplayName.Items.Add(txtLast.Text & "," & txtFirst.Text)
                    If Len(Trim(txtSuffix.Text)) > 0 Then
                        ddisplayName.Items.Add(txtFirst.Text & " " & txtLast.Text & " " & txtSuffix.Text)
                    End If
                    ddisplayName.Items.Add(txtFirst.Text)
                Else
                    ddisplayName.Items.Add(txtLast.Text)
                    If Len(Trim(txtSuffix.Text)) > 0 Then
                        ddisplayName.Items.Add(txtLast.Text & " " & txtSuffix.Text)
                    End If
                End If
            ElseIf Len(Trim(txtFirst.Text)) > 0 And Len(Trim(txtMiddle.Text)) > 0 Then 'middle name
                ddisplayName.Items.Add(txtFirst.Text & " " & txtMiddle.Text)
                If Len(Trim(txtSuffix.Text)) > 0 Then
                    ddisplayName.Items.Add(txtFirst.Text & " " & txtMiddle.Text & " " & txtSuffix.Text)
                End If
                ddisplayName.Items.Add(txtFirst.Text)
            ElseIf Len(Trim(txtMiddle.Text)) > 0 Then  'middle name
                ' With only a middle name, the suffix item comes before the bare middle name, so
                ' it is the first item.
                If Len(Trim(txtSuffix.Text)) > 0 Then
                    ddisplayName.Items.Add(txtMiddle.Text & " " & txtSuffix.Text)
                End If
                ddisplayName.Items.Add(txtMiddle.Text)
            ElseIf Len(Trim(txtFirst.Text)) > 0 Then
                ddisplayName.Items.Add(txtFirst.Text)
                If Len(Trim(txtSuffix.Text)) > 0 Then
                    ddisplayName.Items.Add(txtFirst.Text & " " & txtSuffix.Text)
                End If
            End If

        End If

        ' Make especially sure to add the current display name to the 
        ' list, if one is provided.
        If Not String.IsNullOrEmpty(m_strDisplayName) Then
            ' ListItem equality compares text and value, and New ListItem(s) sets both to s, which
            ' matches items added by string, so a name the rules already produced is not added
            ' twice.
            If Not ddisplayName.Items.Contains(New ListItem(m_strDisplayName)) Then
                ddisplayName.Items.Add(m_strDisplayName)
            End If
            ' Adding the name first ensures the value exists in the list before SelectedValue is
            ' set to it.
            ddisplayName.SelectedValue = m_strDisplayName
        End If

    End Sub

    ''' <summary>
    ''' Each name box's change event rebuilds the choices from the posted text, and Page_Load has
    ''' already saved the user's pick for reselection.
    ''' </summary>
    Protected Sub txtCompany_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCompany.TextChanged

        generateDisplayName()

    End Sub

    Protected Sub txtFirst_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFirst.TextChanged

        generateDisplayName()

    End Sub

    Protected Sub txtLast_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLast.TextChanged

        generateDisplayName()

    End Sub

    Protected Sub txtMiddle_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMiddle.TextChanged

        generateDisplayName()

    End Sub

    ''' <summary>
    ''' Prefix does not appear in any generated item, so this rebuild changes only which name is
    ''' kept selected.
    ''' </summary>
    Protected Sub txtPrefix_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPrefix.TextChanged

        generateDisplayName()

    End Sub

    Protected Sub txtSuffix_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSuffix.TextChanged

        generateDisplayName()

    End Sub

    ''' <summary>
    ''' Saves the edited contact to session for the opener page and marks it as changed, so
    ''' reopening this form loads these values instead of the query string.
    ''' </summary>
    Protected Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Session("firstName") = txtFirst.Text
        Session("lastName") = txtLast.Text
        Session("MiddleName") = txtMiddle.Text
        Session("Prefix") = txtPrefix.Text
        Session("Suffix") = txtSuffix.Text
        Session("Salutation") = txtSalutation.Text
        Session("Company") = txtCompany.Text

        ' A typed full name wins. Otherwise each non-blank part is joined with a trailing space,
        ' so prefix "Dr", first "Ann", last "Lee" and a blank suffix give "Dr Ann Lee " with one
        ' trailing space.
        If Len(Trim(txtFullName.Text)) > 0 Then
            Session("FullName") = txtFullName.Text
        Else
            ' If full name was NOT entered, use prefix, first name, middle name, last name and suffix to form the full name.
            Session("FullName") = CStr(If(Len(Trim(txtPrefix.Text)) > 0, txtPrefix.Text + " ", "")) + _
                                  CStr(If(Len(Trim(txtFirst.Text)) > 0, txtFirst.Text + " ", "")) + _
                                  CStr(If(Len(Trim(txtMiddle.Text)) > 0, txtMiddle.Text + " ", "")) + _
                                  CStr(If(Len(Trim(txtLast.Text)) > 0, txtLast.Text + " ", "")) + _
                                  CStr(If(Len(Trim(txtSuffix.Text)) > 0, txtSuffix.Text, ""))
        End If
        ' Replaces the value stored a few lines above when the salutation is blank: prefix "Dr"
        ' and last "Lee" give "Dr Lee", and a blank prefix gives just the last name, which may
        ' itself be empty.
        If Len(Trim(txtSalutation.Text)) > 0 Then
            Session("Salutation") = txtSalutation.Text
        Else
            Session("Salutation") = If(Len(Trim(txtPrefix.Text)) > 0, txtPrefix.Text & " ", "") & txtLast.Text
        End If
        ' Takes whatever is selected in the dropdown, which is an empty string when the list has
        ' no selection.
        Session("displayName") = ddisplayName.SelectedValue

        ' Page_Load checks this flag on the next first request and reads the saved values instead
        ' of the query string.
        Session("ContactChanged") = "1"

        ' The emitted script expects the window that opened this page to define onSave, and closes
        ' this window after calling it.
        Response.Write("<script language='javascript'> { window.opener.onSave();self.close(); }</script>")

    End Sub
End Class
