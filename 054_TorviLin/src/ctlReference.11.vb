' Fits the reference grid to its frame and rebuilds the tab strip from the RefTab rows linked to
' the current TableNumber. Every tab it creates accepts drops and routes drag and mouse-up events
' to the shared PASS handlers.
Imports System.Windows.Forms
Imports CommonDBLayer
Partial Public Class ctlReference
    Inherits System.Windows.Forms.UserControl

    Private Sub fraReference_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles fraReference.Resize
        grdReference.Width = fraReference.Width
        ' The grid leaves room for the status strip. For example, a frame 300 high with a 20-high
        ' status strip gives a grid 280 high.
        grdReference.Height = fraReference.Height - picStatus.Height
    End Sub

    Private Sub AssignTabCaptions()
        Dim strSQL As String
        Dim objASPages As Arrayset
        Dim newTab As TabPage

        ' Clearing first makes each call replace the tabs rather than append to them.
        tabReference.TabPages.Clear()

        ' Tabs appear in TabID order.
        strSQL = "SELECT TabDescription FROM RefTab WHERE Tab_LinkID = " & TableNumber & " ORDER BY TabID"

        If objRefCommonDB.OpenArraySet(strSQL, objASPages) Then
            Do While Not objASPages.EOF

                newTab = New TabPage
                newTab.AllowDrop = True
                newTab.Text = objASPages.DefField("TabDescription").Value
                ' Building the name from the record position gives each row's tab a different
                ' name.
                newTab.Name = "tabMain" & objASPages.AbsolutePosition
                AddHandler newTab.DragEnter, AddressOf PASS_DragEnter
                AddHandler newTab.DragDrop, AddressOf PASS_DragDrop
                AddHandler newTab.MouseUp, AddressOf PASS_MouseUp
                tabReference.TabPages.Add(newTab)
                objASPages.MoveNext()

            Loop
        Else
            ' If the query cannot be opened, a single blank tab still accepts drops.
            newTab = New TabPage
            newTab.AllowDrop = True
            newTab.Text = ""
            newTab.Name = "TabMain0"
            AddHandler newTab.DragEnter, AddressOf PASS_DragEnter
            AddHandler newTab.DragDrop, AddressOf PASS_DragDrop
            AddHandler newTab.MouseUp, AddressOf PASS_MouseUp
            tabReference.TabPages.Add(newTab)
        End If
    End Sub
End Class
