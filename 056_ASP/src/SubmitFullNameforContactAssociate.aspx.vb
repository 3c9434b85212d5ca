' Edits a contact associate's name parts and offers a drop-down of display-name candidates built
' from them. On first load the text boxes are filled from the query string, or from session when
' the "ContactAssocChanged" flag equals "1". generateDisplayName rebuilds the candidate list on
' first load and whenever a name box raises TextChanged, then reselects the remembered display
' name. The OK button copies the fields back to session, fills in a blank full name or salutation,
' sets the flag, and writes script that calls the opener window's onSave and closes this window.
Option Explicit On

Imports System.Web
Imports System.Web.UI.WebControls

Partial Class SubmitFullNameforContactAssociate
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    ''' <summary>
    ''' Display name to reselect after the list is rebuilt; reset on every request, first from the
    ''' posted selection and then, on first load, from the query string or session.
    ''' </summary>
    Private Property m_strDisplayName As String = String.Empty

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Read before any rebuild because the TextChanged handlers run after Load on a postback,
        ' and generateDisplayName clears the list; this value is what puts the user's choice back.
        m_strDisplayName = ddisplayName.SelectedValue
        If Not Page.IsPostBack Then
            ' With no flag in session the values come from the query string; the Else branch below
            ' does the same when the flag holds anything other than "1".
            If Session("ContactAssocChanged") Is Nothing Then

                TxtPrefix.Text = Request.QueryString("PrefixforAssoc")
                TxtFirst.Text = Request.QueryString("FirstNameforAssoc")
                TxtMiddle.Text = Request.QueryString("MiddleNameforAssoc")
                TxtLast.Text = Request.QueryString("LastNameforAssoc")
                TxtSuffix.Text = Request.QueryString("SuffixforAssoc")
                TxtFullName.Text = Request.QueryString("FullNameforAssoc")
                TxtSalutation.Text = Request.QueryString("SalutationforAssoc")
                TxtCompany.Text = Request.QueryString("CompanyforAssoc")
                m_strDisplayName = Request.QueryString("DisplayNameforAssoc")
            ElseIf Session("ContactAssocChanged").Equals("1") Then
                ' These values were stored by btnOk on an earlier visit; each key must be present,
                ' since calling ToString on a missing session entry throws.
                TxtPrefix.Text = Session("PrefixforAssoc").ToString
                TxtFirst.Text = Session("FirstNameforAssoc").ToString
                TxtLast.Text = Session("LastNameforAssoc").ToString
                TxtMiddle.Text = Session("MiddleNameforAssoc").ToString
                TxtFullName.Text = Session("FullNameforAssoc").ToString
                TxtCompany.Text = Session("CompanyforAssoc").ToString
                m_strDisplayName = Session("DisplayNameforAssoc").ToString
                TxtSalutation.Text = Session("SalutationforAssoc").ToString
                TxtSuffix.Text = Session("SuffixforAssoc").ToString
            Else
                TxtPrefix.Text = Request.QueryString("PrefixforAssoc")
                TxtFirst.Text = Request.QueryString("FirstNameforAssoc")
                TxtMiddle.Text = Request.QueryString("MiddleNameforAssoc")
                TxtLast.Text = Request.QueryString("LastNameforAssoc")
                TxtSuffix.Text = Request.QueryString("SuffixforAssoc")
                TxtFullName.Text = Request.QueryString("FullNameforAssoc")
                TxtSalutation.Text = Request.QueryString("SalutationforAssoc")
                TxtCompany.Text = Request.QueryString("CompanyforAssoc")
                m_strDisplayName = Request.QueryString("DisplayNameforAssoc")
            End If
            ' Builds the list only on first load; on postbacks the TextChanged handlers rebuild
            ' it.
            generateDisplayName()
        End If
    End Sub

    ''' <summary>
    ''' Chooses a branch by which of company, last, first and middle are non-blank after trimming,
    ''' testing in that order, and adds candidates in a fixed order; a non-blank suffix adds one
    ''' extra variant, while prefix and salutation are never used. Example: company "Acme", last
    ''' "Lee", first "Ann", middle and suffix blank gives "Lee,Ann(Acme)", "Lee,Ann", "Acme",
    ''' "Acme(Lee,Ann)", "Ann".
    ''' </summary>
    Private Sub generateDisplayName()
        ' Cleared first so each call yields only the current candidates; candidates within a
        ' branch can still repeat if fields hold identical text.
        ddisplayName.Items.Clear()
        If Len(Trim(TxtCompany.Text)) > 0 Then
            If Len(Trim(TxtLast.Text)) > 0 Then
                ' First-and-middle is tested before middle-only and first-only, so those later
                ' branches only run when the other part is blank.
                If Len(Trim(TxtFirst.Text)) > 0 And Len(Trim(TxtMiddle.Text)) > 0 Then
                    ddisplayName.Items.Add(TxtLast.Text & "," & TxtFirst.Text & " " & TxtMiddle.Text & "(" & TxtCompany.Text & ")")
                    ddisplayName.Items.Add(TxtLast.Text & "," & TxtFirst.Text & " " & TxtMiddle.Text)
                    If Len(Trim(TxtSuffix.Text)) > 0 Then
                        ddisplayName.Items.Add(TxtFirst.Text & " " & TxtMiddle.Text & " " & TxtLast.Text & " " & TxtSuffix.Text)
                    End If
                    ddisplayName.Items.Add(TxtCompany.Text)
                    ddisplayName.Items.Add(TxtCompany.Text & "(" & TxtLast.Text & "," & TxtFirst.Text & " " & TxtMiddle.Text & ")")
                    ddisplayName.Items.Add(TxtFirst.Text)
                    ddisplayName.Items.Add(TxtLast.Text & "," & TxtFirst.Text)
                ElseIf Len(Trim(TxtMiddle.Text)) > 0 Then
                    ddisplayName.Items.Add(TxtLast.Text & "," & TxtMiddle.Text & "(" & TxtCompany.Text & ")")
                    ddisplayName.Items.Add(TxtLast.Text & "," & TxtMiddle.Text)
                    If Len(Trim(TxtSuffix.Text)) > 0 Then
                        ddisplayName.Items.Add(TxtMiddle.Text & " " & TxtLast.Text & " " & TxtSuffix.Text)
                    End If
                    ddisplayName.Items.Add(TxtCompany.Text)
                    ddisplayName.Items.Add(TxtCompany.Text & "(" & TxtLast.Text & "," & TxtMiddle.Text & ")")
                    ddisplayName.Items.Add(TxtLast.Text)
                ElseIf Len(Trim(TxtFirst.Text)) > 0 Then
                    ddisplayName.Items.Add(TxtLast.Text & "," & TxtFirst.Text & "(" & TxtCompany.Text & ")")
                    ddisplayName.Items.Add(TxtLast.Text & "," & TxtFirst.Text)
                    If Len(Trim(TxtSuffix.Text)) > 0 Then
                        ddisplayName.Items.Add(TxtFirst.Text & " " & TxtLast.Text & " " & TxtSuffix.Text)
                    End If
                    ddisplayName.Items.Add(TxtCompany.Text)
                    ddisplayName.Items.Add(TxtCompany.Text & "(" & TxtLast.Text & "," & TxtFirst.Text & ")")
                    ddisplayName.Items.Add(TxtFirst.Text)
                Else
                    ' Company and last only: the name part is just the last name, with no comma
                    ' form.
                    ddisplayName.Items.Add(TxtLast.Text & "(" & TxtCompany.Text & ")")
                    ddisplayName.Items.Add(TxtLast.Text)
                    If Len(Trim(TxtSuffix.Text)) > 0 Then
                        ddisplayName.Items.Add(TxtLast.Text & " " & TxtSuffix.Text)
                    End If
                    ddisplayName.Items.Add(TxtCompany.Text)
                    ddisplayName.Items.Add(TxtCompany.Text & "(" & TxtLast.Text & ")")
                End If
            ElseIf Len(Trim(TxtFirst.Text)) > 0 And Len(Trim(TxtMiddle.Text)) > 0 Then
                ddisplayName.Items.Add(TxtFirst.Text & " " & TxtMiddle.Text & "(" & TxtCompany.Text & ")")
                ddisplayName.Items.Add(TxtFirst.Text & " " & TxtMiddle.Text)
                If Len(Trim(TxtSuffix.Text)) > 0 Then
                    ddisplayName.Items.Add(TxtFirst.Text & " " & TxtMiddle.Text & " " & TxtSuffix.Text)
                End If
                ddisplayName.Items.Add(TxtCompany.Text)
                ddisplayName.Items.Add(TxtCompany.Text & "(" & TxtFirst.Text & " " & TxtMiddle.Text & ")")
                ddisplayName.Items.Add(TxtFirst.Text)
            ElseIf Len(Trim(TxtMiddle.Text)) > 0 Then
                ddisplayName.Items.Add(TxtMiddle.Text & "(" & TxtCompany.Text & ")")
                If Len(Trim(TxtSuffix.Text)) > 0 Then
                    ddisplayName.Items.Add(TxtMiddle.Text & " " & TxtSuffix.Text)
                End If
                ddisplayName.Items.Add(TxtCompany.Text)
                ddisplayName.Items.Add(TxtCompany.Text & "(" & TxtMiddle.Text & ")")
                ddisplayName.Items.Add(TxtMiddle.Text)
            ElseIf Len(Trim(TxtFirst.Text)) > 0 Then
                ddisplayName.Items.Add(TxtFirst.Text & "(" & TxtCompany.Text & ")")
                ddisplayName.Items.Add(TxtFirst.Text)
                If Len(Trim(TxtSuffix.Text)) > 0 Then
                    ddisplayName.Items.Add(TxtFirst.Text & " " & TxtSuffix.Text)
                End If
                ddisplayName.Items.Add(TxtCompany.Text)
                ddisplayName.Items.Add(TxtCompany.Text & "(" & TxtFirst.Text & ")")

            Else
                ' Company alone gives a parenthesised form and the bare company.
                ddisplayName.Items.Add("(" + TxtCompany.Text + ")")
                ddisplayName.Items.Add(TxtCompany.Text)
            End If
        ElseIf Len(Trim(TxtLast.Text)) > 0 Then
            ' No company from here on, so no candidate includes parentheses.
            If Len(Trim(TxtFirst.Text)) > 0 And Len(Trim(TxtMiddle.Text)) > 0 Then
                ddisplayName.Items.Add(TxtLast.Text & "," & TxtFirst.Text & " " & TxtMiddle.Text)
                If Len(Trim(TxtSuffix.Text)) > 0 Then
                    ddisplayName.Items.Add(TxtFirst.Text & " " & TxtMiddle.Text & " " & TxtLast.Text & " " & TxtSuffix.Text)
                End If
                ddisplayName.Items.Add(TxtFirst.Text)
                ddisplayName.Items.Add(TxtLast.Text & "," & TxtFirst.Text)
            ElseIf Len(Trim(TxtMiddle.Text)) > 0 Then
                ddisplayName.Items.Add(TxtLast.Text & "," & TxtMiddle.Text)
                If Len(Trim(TxtSuffix.Text)) > 0 Then
                    ddisplayName.Items.Add(TxtMiddle.Text & " " & TxtLast.Text & " " & TxtSuffix.Text)
                End If
                ddisplayName.Items.Add(TxtLast.Text)
            ElseIf Len(Trim(TxtFirst.Text)) > 0 Then
                ddisplayName.Items.Add(TxtLast.Text & "," & TxtFirst.Text)
                If Len(Trim(TxtSuffix.Text)) > 0 Then
                    ddisplayName.Items.Add(TxtFirst.Text & " " & TxtLast.Text & " " & TxtSuffix.Text)
                End If
                ddisplayName.Items.Add(TxtFirst.Text)
            Else
                ddisplayName.Items.Add(TxtLast.Text)
                If Len(Trim(TxtSuffix.Text)) > 0 Then
                    ddisplayName.Items.Add(TxtLast.Text & " " & TxtSuffix.Text)
                End If
            End If
        ElseIf Len(Trim(TxtFirst.Text)) > 0 And Len(Trim(TxtMiddle.Text)) > 0 Then
            ' Neither company nor last name; when first, middle and last are all blank as well, no
            ' candidate is added and only the saved display name below can appear.
            ddisplayName.Items.Add(TxtFirst.Text & " " & TxtMiddle.Text)
            If Len(Trim(TxtSuffix.Text)) > 0 Then
                ddisplayName.Items.Add(TxtFirst.Text & " " & TxtMiddle.Text & " " & TxtSuffix.Text)
            End If
            ddisplayName.Items.Add(TxtFirst.Text)
        ElseIf Len(Trim(TxtMiddle.Text)) > 0 Then
            If Len(Trim(TxtSuffix.Text)) > 0 Then
                ddisplayName.Items.Add(TxtMiddle.Text & " " & TxtSuffix.Text)
            End If
            ddisplayName.Items.Add(TxtMiddle.Text)
        ElseIf Len(Trim(TxtFirst.Text)) > 0 Then
            ddisplayName.Items.Add(TxtFirst.Text)
            If Len(Trim(TxtSuffix.Text)) > 0 Then
                ddisplayName.Items.Add(TxtFirst.Text & " " & TxtSuffix.Text)
            End If
        End If

        ' The saved name is appended when absent so that assigning SelectedValue cannot fail;
        ' setting it to a value not in the list raises ArgumentOutOfRangeException. Contains
        ' matches on both text and value, and both the candidates and this ListItem use the same
        ' string for each.
        If Not String.IsNullOrEmpty(m_strDisplayName) Then
            ' Example: saved "Ann Lee" after the first name changed to "Anne" is kept as an extra
            ' item and stays selected.
            If Not ddisplayName.Items.Contains(New ListItem(m_strDisplayName)) Then
                ddisplayName.Items.Add(m_strDisplayName)
            End If
            ddisplayName.SelectedValue = m_strDisplayName
        End If
    End Sub

    ''' <summary>
    ''' Each name box handler simply rebuilds the list; these fire on postback after Page_Load, so
    ''' m_strDisplayName already holds the posted selection.
    ''' </summary>
    Protected Sub TxtCompany_TextChanged(sender As Object, e As EventArgs) Handles TxtCompany.TextChanged
        generateDisplayName()
    End Sub

    Protected Sub txtFirst_TextChanged(sender As Object, e As EventArgs) Handles TxtFirst.TextChanged
        generateDisplayName()
    End Sub

    Protected Sub TxtLast_TextChanged(sender As Object, e As EventArgs) Handles TxtLast.TextChanged
        generateDisplayName()
    End Sub

    Protected Sub txtMiddle_TextChanged(sender As Object, e As EventArgs) Handles TxtMiddle.TextChanged
        generateDisplayName()
    End Sub

    ''' <summary>
    ''' Prefix triggers a rebuild even though no candidate uses it, so the list and the selection
    ''' are refreshed without any visible change.
    ''' </summary>
    Protected Sub txtPrefix_TextChanged(sender As Object, e As EventArgs) Handles TxtPrefix.TextChanged
        generateDisplayName()
    End Sub

    Protected Sub TxtSuffix_TextChanged(sender As Object, e As EventArgs) Handles TxtSuffix.TextChanged
        generateDisplayName()
    End Sub

    ''' <summary>
    ''' Saves every field to session for the opener window and for a later first load of this page.
    ''' </summary>
    Protected Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        Session("firstNameforAssoc") = TxtFirst.Text
        Session("lastNameforAssoc") = TxtLast.Text
        Session("MiddleNameforAssoc") = TxtMiddle.Text
        Session("PrefixforAssoc") = TxtPrefix.Text
        Session("SuffixforAssoc") = TxtSuffix.Text
        Session("SalutationforAssoc") = TxtSalutation.Text
        Session("CompanyforAssoc") = TxtCompany.Text
        ' A typed full name is kept as is; only a blank one is composed from the parts.
        If Len(Trim(TxtFullName.Text)) > 0 Then
            Session("FullNameforAssoc") = TxtFullName.Text
        Else
            ' Each non-blank part except the suffix is followed by a space. Example: prefix "Dr",
            ' first "Ann", middle blank, last "Lee", suffix blank gives "Dr Ann Lee " with a
            ' trailing space. All parts blank gives an empty string.
            Session("FullNameforAssoc") = IIf(Len(Trim(TxtPrefix.Text)) > 0, TxtPrefix.Text & " ", "") + IIf(Len(Trim(TxtFirst.Text)) > 0, TxtFirst.Text & " ", "") + IIf(Len(Trim(TxtMiddle.Text)) > 0, TxtMiddle.Text & " ", "") + IIf(Len(Trim(TxtLast.Text)) > 0, TxtLast.Text & " ", "") + IIf(Len(Trim(TxtSuffix.Text)) > 0, TxtSuffix.Text, "")
        End If

        If Len(Trim(TxtSalutation.Text)) > 0 Then
            Session("SalutationforAssoc") = TxtSalutation.Text
        Else
            ' Default salutation is the prefix and last name, e.g. "Dr Lee"; with no prefix it is
            ' just the last name, which may itself be empty.
            Session("SalutationforAssoc") = IIf(Len(Trim(TxtPrefix.Text)) > 0, TxtPrefix.Text & " ", "") + TxtLast.Text
        End If
        ' Empty when the drop-down has no items.
        Session("displayNameforAssoc") = ddisplayName.SelectedValue
        ' Set last, so the next first load of this page reads the values just saved instead of the
        ' query string.
        Session("ContactAssocChanged") = "1"
        ' Requires the page to be open as a pop-up whose opener defines onSave; the script runs
        ' when the response reaches the browser.
        Response.Write("<script language='javascript'> { window.opener.onSave();self.close(); }</script>")
    End Sub
End Class
