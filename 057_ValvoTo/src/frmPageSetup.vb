' Edits page setup held in a caller-supplied Arrayset. Load copies the Heading, PageSize and
' PageOrient fields and the Copies count into the controls, OK writes them back and sets OK2Save,
' and Cancel closes without writing. The caller assigns m_arsQBProperties and Copies before
' showing the form, then reads OK2Save and Copies afterwards.
Imports CommonDBLayer
Public Class frmPageSetup

    Public m_arsQBProperties As Arrayset
    Public Copies As Integer
    Public OK2Save As Boolean
    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        OK2Save = True
        With m_arsQBProperties
            .DefField("Heading").Value = txtHeading.Text
            Copies = txtCopies.Value
            .DefField("PageSize").Value = IIf(optLetter.Checked, "L", "E")
            .DefField("PageOrient").Value = IIf(optPortrait.Checked, "P", "L")
        End With

        Me.Close()
    End Sub

    Private Sub Form_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Reset on every load so that any close other than OK reports nothing to save.
        OK2Save = False
        With m_arsQBProperties
            txtHeading.Text = .DefField("Heading").Value
            txtCopies.Value = Copies
            ' Any PageSize other than "L", including the "E" that OK stores, selects Legal.
            If .DefField("PageSize").Value = "L" Then
                optLetter.Checked = True
                optLegal.Checked = False
            Else
                optLetter.Checked = False
                optLegal.Checked = True
            End If
            If .DefField("PageOrient").Value = "P" Then
                optPortrait.Checked = True
                optLandscape.Checked = False
            Else
                optPortrait.Checked = False
                optLandscape.Checked = True
            End If
        End With

    End Sub
End Class
