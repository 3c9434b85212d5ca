' Keeps the reference grid sized to its frame, and rebuilds the tab strip from the RefTab rows
' linked to TableNumber, in TabID order. Each new tab gets the same drag and mouse-up handlers.
Imports VB = Microsoft.VisualBasic
Imports Microsoft.Win32
Imports CommonDBLayer
Imports VBP_Search
Imports VBP_Controls

Partial Public Class ctlReference
    Inherits System.Windows.Forms.UserControl

    '' Member objects

#Region "Screen sizing"
    Private Sub fraReference_Resize(sender As Object, e As System.EventArgs) Handles fraReference.Resize

        ' The grid takes the frame's full width but stops short by picStatus.Height, so a 300-high
        ' frame with a 20-high status strip gives a 280-high grid.
        grdReference.Width = fraReference.Width
        grdReference.Height = fraReference.Height - picStatus.Height

    End Sub

#End Region

#Region "Basic control"

    Private Sub AssignTabCaptions()

        Dim strSQL As String
        Dim rdoTemp As Arrayset

        Dim tab As TabPage

        ' The pages are copied out first because Clear only detaches them; each one is then
        ' disposed after the collection is empty.
        Dim oldTabs(tabReference.TabPages.Count - 1) As TabPage
        For i As Integer = 0 To oldTabs.Length - 1
            oldTabs(i) = tabReference.TabPages(i)
        Next
        tabReference.TabPages.Clear()
        For Each oldTab As TabPage In oldTabs
            oldTab.Dispose()
        Next

        strSQL = "SELECT TabDescription " & _
        "FROM RefTab " & _
        "WHERE Tab_LinkID = " & TableNumber & " " & _
        "ORDER BY TabID"

        ' If the query fails to open, the tabs stay cleared and none are added.
        If objRefCommonDB.OpenArraySet(strSQL, rdoTemp) Then
            If Not rdoTemp.IsEmptySet Then

                Do Until rdoTemp.EOF
                    tab = New TabPage
                    tab.AllowDrop = True
                    tab.Text = rdoTemp("TabDescription").Value
                    tab.Name = "tabMain" & rdoTemp.AbsolutePosition
                    AddHandler tab.DragEnter, AddressOf Me.PASS_DragEnter
                    AddHandler tab.DragDrop, AddressOf Me.PASS_DragDrop
                    AddHandler tab.MouseUp, AddressOf Me.PASS_MouseUp
                    tabReference.TabPages.Add(tab)
                    rdoTemp.MoveNext()
                Loop
            Else
                ' With no rows for this table, one blank tab is still added, so the strip keeps a
                ' drop target.
                tab = New TabPage
                tab.AllowDrop = True
                tab.Text = ""
                tab.Name = "TabMain" & 0
                AddHandler tab.DragEnter, AddressOf Me.PASS_DragEnter
                AddHandler tab.DragDrop, AddressOf Me.PASS_DragDrop
                AddHandler tab.MouseUp, AddressOf Me.PASS_MouseUp
                tabReference.TabPages.Add(tab)
            End If
        End If


    End Sub

#End Region

End Class
