' Lets the user edit a toolbar layout held as a string of two-character item codes. The codes are
' grouped into segments separated by ";", and each segment starts with "T" for a top toolbar or
' "B" for a bottom one. On load the string is parsed into two Toolbars collections of Toolbar
' objects holding ToolbarItem entries, and PrepareForm shows them as a tree beside a list of every
' available item. Selecting a tree node sets selectedToolbarId, which the add and remove buttons
' pass to GetSelectedToolbar so that the Toolbar object and its list view change together. OK
' rebuilds the string from both collections, validates it and stores it in the Toolbar property,
' while Cancel closes without touching it.
Partial Public Class ToolbarEditorForm

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ' Toolbar
    Private sToolbarAll As String = "SE010203657304057664660607086177091011601213141516176257677071729919562021222324252627282930313233343536755938394041424344456346474849505152783768695818535455"
    ''' <summary>
    ''' Holds the layout string passed in and out through the Toolbar property; if it is left empty,
    ''' the Load handler replaces it with sToolbarStandard.
    ''' </summary>
    Private sToolbar As Object = ""
    ''' <summary>
    ''' Default layout in the format the Load handler parses: three "T" segments and one "B" segment
    ''' separated by ";", each made of consecutive two-character codes where "SE" is a separator.
    ''' </summary>
    Private sToolbarStandard As Object = "T01020365730405766466SE0607086177SE0910SE1160121314151617625767707172SE99;T195620212223242526SE27282930SE31323334SE3536;T7559383940414243444563SE4647SE48SE49505152SE783768695818;B535455"

    ' Local Objectarray
    Private objToolbarsTop As Toolbars
    ''' <summary>
    ''' Both collections are created in the Load handler, and later handlers such as IsItemUsed and
    ''' GetSelectedToolbar use them without checking for Nothing.
    ''' </summary>
    Private objToolbarsBottom As Toolbars
    ''' <summary>
    ''' Set by the MouseDown handler from the tag of the clicked node.
    ''' </summary>
    Private isTop As Boolean = False
    Private isBottom As Boolean = False
    ''' <summary>
    ''' Id of the toolbar currently shown in lvwToolbar; it is empty when a root node is selected,
    ''' and btnAddItem refuses to add while it is empty.
    ''' </summary>
    Private selectedToolbarId As String = ""
    ''' <summary>
    ''' Next ToolbarItem id, shared by the loader and btnAddItem and only ever incremented, so item
    ''' ids stay distinct within one form and a list-view tag identifies exactly one item to remove.
    ''' </summary>
    Private itemNumber As Integer = 1
    ''' <summary>
    ''' Next Toolbar id, shared by the loader and the add-toolbar menu so tree-node tags and Toolbar
    ''' ids never collide.
    ''' </summary>
    Private toolbarNumber As Integer = 1

    Public Property Toolbar() As Object
        Get
            Return sToolbar
        End Get
        Set(ByVal Value As Object)
            sToolbar = Value
        End Set
    End Property

    Private Sub ToolbarEditorForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Analyze Toolbarstring
        If sToolbar = "" Then
            ' An empty incoming layout falls back to the standard one, so the editor always has
            ' toolbars to show.
            sToolbar = sToolbarStandard
        End If

        Dim objToolbars As Toolbars

        Dim asSplit1() As String
        Dim asSplit2() As String
        Dim objTB As Toolbar
        Dim sTB As String
        Dim lSplit1 As Integer
        Dim lSplit2 As Integer


        ' Each piece is one toolbar; for example, "T0102;B53" splits into "T0102" and "B53".
        asSplit2 = CStr(sToolbar).Split(";")

        ' Top toolbars
        objToolbarsTop = New Toolbars
        objToolbarsTop.Position = "TOP"

        ' Bottom toolbars
        objToolbarsBottom = New Toolbars
        objToolbarsBottom.Position = "BOTTOM"

        For lSplit1 = 0 To asSplit2.Length - 1
            ' The first character picks the target collection, and any letter other than T or B
            ' aborts the load.
            If asSplit2(lSplit1).StartsWith("T") Then
                objToolbars = objToolbarsTop
            ElseIf asSplit2(lSplit1).StartsWith("B") Then
                objToolbars = objToolbarsBottom
            Else
                MsgBox("Unknown Toolbar key: " & Mid(asSplit2(lSplit1), 1, 1))
                ' Exiting here skips PrepareForm, so the tree and the all-items list stay empty
                ' even though the toolbars parsed so far remain in the collections.
                Exit Sub
            End If

            ' Drops the prefix letter and leaves only the code pairs, so "T0102SE" becomes
            ' "0102SE".
            sTB = asSplit2(lSplit1).Substring(1, Len(asSplit2(lSplit1)) - 1)

            ' An upper bound of Len/2 gives one slot more than the number of pairs, which is why
            ' both loops stop at Length - 2. For "0102SE" the length is 6 and the bound is 3,
            ' giving four slots; indexes 0 to 2 receive "01", "02" and "SE", and the last slot
            ' stays empty.
            ReDim asSplit1(Len(sTB) / 2)
            For lSplit2 = 0 To asSplit1.Length - 2
                asSplit1(lSplit2) = sTB.Substring(lSplit2 * 2, 2)
            Next

            ' The Toolbar id comes from toolbarNumber, and PrepareForm later copies that id into
            ' the tree-node tag.
            objTB = New Toolbar(toolbarNumber)
            toolbarNumber += 1

            For lSplit2 = 0 To asSplit1.Length - 2
                ' Each item gets a fresh id plus its code, with the display name and image index
                ' looked up from the two tables below.
                objTB.Add(New ToolbarItem(itemNumber, asSplit1(lSplit2), getItemName(asSplit1(lSplit2)), getItemImage(asSplit1(lSplit2))))
                itemNumber += 1
            Next

            objToolbars.Add(objTB)
        Next

        'Prepare GUI
        'Top Toolbars
        PrepareForm(objToolbarsTop, objToolbarsBottom)

    End Sub

    ''' <summary>
    ''' Builds the tree with a root per position and one child per Toolbar, then fills lvwAll with
    ''' every code from sToolbarAll; it runs once, from the Load handler.
    ''' </summary>
    Private Function PrepareForm(ByVal objTBTop As Toolbars, ByVal objTBBottom As Toolbars)

        Dim objTN As TreeNode
        Dim objTV As TreeNode
        Dim objTB As Toolbar
        Dim sNumber As String
        Dim lNi As Integer

        ' Top toolbars
        objTN = New TreeNode
        ' The root tags "U" and "L" are what the menu handlers test, and they never equal a
        ' toolbar Id, so selecting a root yields no toolbar.
        objTN.Tag = "U"
        objTN.Text = "Top"
        tvwToolbar.Nodes.Add(objTN)

        If Not objTBTop Is Nothing Then
            If objTBTop.Items.Count > 0 Then
                For Each objTB In objTBTop.Items
                    objTV = New TreeNode("Toolbar")
                    ' The tag carries the Toolbar Id, which is the key GetSelectedToolbar matches
                    ' when this node is selected.
                    objTV.Tag = objTB.Id
                    objTN.Nodes.Add(objTV)
                    lNi = lNi + 1
                Next
            End If
            objTN.Expand()
        End If

        ' Bottom toolbars
        objTN = New TreeNode
        objTN.Tag = "L"
        objTN.Text = "Bottom"
        tvwToolbar.Nodes.Add(objTN)
        lNi = 0
        If Not objTBBottom Is Nothing Then
            If objTBBottom.Items.Count > 0 Then
                For Each objTB In objTBBottom.Items
                    objTV = New TreeNode("Toolbar")
                    objTV.Tag = objTB.Id
                    objTN.Nodes.Add(objTV)
                    lNi = lNi + 1
                Next
            End If
            objTN.Expand()
        End If
        ' The context menu supplies the add and remove toolbar commands, which act on the node the
        ' MouseDown handler selects.
        tvwToolbar.ContextMenu = mnuToolbar

        ' All toolbars
        Dim objLVI As ListViewItem
        ' Clear also removes the columns, so the single column has to be added again.
        lvwAll.Clear()
        lvwAll.Columns.Add("", 120, HorizontalAlignment.Left)
        ' Walks sToolbarAll two characters at a time, and each code becomes one row whose tag
        ' keeps the code so btnAddItem can copy it into a new ToolbarItem.
        For lNi = 0 To Len(sToolbarAll) - 1 Step 2
            sNumber = sToolbarAll.Substring(lNi, 2)
            objLVI = New ListViewItem
            objLVI.Text = getItemName(sNumber)
            objLVI.Tag = sNumber
            objLVI.ImageIndex = getItemImage(sNumber)
            lvwAll.Items.Add(objLVI)
        Next

    End Function

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub tvwToolbar_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvwToolbar.AfterSelect

        Dim sNode As String
        Dim objToolbar As Toolbar

        ' Root nodes carry "U" or "L", which GetSelectedToolbar cannot match, so they take the
        ' Else branch.
        sNode = tvwToolbar.SelectedNode.Tag

        objToolbar = GetSelectedToolbar(sNode)

        If Not objToolbar Is Nothing Then
            selectedToolbarId = objToolbar.Id

            ' Active toolbar
            ListToolbar(objToolbar)
        Else
            ' Clearing the id stops btnAddItem from adding items until a toolbar node is selected.
            selectedToolbarId = ""
            lvwToolbar.Items.Clear()
        End If

    End Sub

    Private Sub ListToolbar(ByVal objToolbar As Toolbar)

        Dim objTBI As ToolbarItem
        Dim objLVI As ListViewItem

        ' The list is rebuilt from scratch on each selection, and the column is re-added because
        ' Clear removes it.
        lvwToolbar.Clear()
        lvwToolbar.Columns.Add("", 120, HorizontalAlignment.Left)
        For Each objTBI In objToolbar.Items
            objLVI = New ListViewItem
            objLVI.Text = objTBI.Name
            ' The tag is the item Id rather than its code, which is what btnRemoveItem passes to
            ' Toolbar.Remove.
            objLVI.Tag = objTBI.Id
            objLVI.ImageIndex = objTBI.Image
            lvwToolbar.Items.Add(objLVI)
        Next

    End Sub


    Private Sub mnuAddToolbar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAddToolbar.Click

        Dim objTV As New TreeNode
        Dim objSelected As TreeNode
        Dim objParent As TreeNode
        Dim sNode As String

        ' Does nothing when no node is selected.
        If Not tvwToolbar.SelectedNode Is Nothing Then

            objSelected = tvwToolbar.SelectedNode
            ' With a toolbar node selected, the new toolbar is added as its sibling under the same
            ' root; with a root selected, it is added beneath that root.
            If objSelected.Parent Is Nothing Then
                objParent = objSelected
            Else
                objParent = objSelected.Parent
            End If
            sNode = objParent.Tag

            If sNode = "U" Then
                objTV.Text = "Toolbar"
                ' The node tag and the new Toolbar share toolbarNumber, which keeps the tree and
                ' the collection in step.
                objTV.Tag = toolbarNumber
                objParent.Nodes.Add(objTV)
                objToolbarsTop.Add(New Toolbar(toolbarNumber))
            End If

            If sNode = "L" Then
                objTV.Text = "Toolbar"
                objTV.Tag = toolbarNumber
                objParent.Nodes.Add(objTV)
                objToolbarsBottom.Add(New Toolbar(toolbarNumber))
            End If

            ' Advanced after both checks so the next toolbar gets a new id.
            toolbarNumber += 1

        End If

    End Sub

    Private Sub mnuRemoveToolbar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRemoveToolbar.Click
        Dim node As New TreeNode
        If Not tvwToolbar.SelectedNode Is Nothing Then

            node = tvwToolbar.SelectedNode
            Select Case CStr(node.Tag)
                ' Root nodes hold the toolbar groups and stay in the tree.
                Case "U", "L"
                    MsgBox("Root nodes can't be removed !", MsgBoxStyle.Information, "pinEdit Toolbar Designer")
                    Exit Sub
                Case Else
                    tvwToolbar.Nodes.Remove(node)
            End Select

            ' The handler does not track which collection owns the node, so removal is requested
            ' from both.
            objToolbarsTop.Remove(node.Tag)
            objToolbarsBottom.Remove(node.Tag)
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        ' This local shadows the field, and the field changes only through the Toolbar property at
        ' the end, so any early exit leaves the caller's layout unchanged.
        Dim sToolbar As String = ""

        ' Update ToolbarObject 
        If Not objToolbarsTop Is Nothing Then
            ' The top part comes first, and the bottom part follows after a ";" only when the top
            ' part is not empty.
            sToolbar = sToolbar + objToolbarsTop.GetString
        End If
        If Not objToolbarsBottom Is Nothing Then
            If Len(objToolbarsTop.GetString()) > 0 Then
                sToolbar = sToolbar & ";"
            End If
            sToolbar = sToolbar + objToolbarsBottom.GetString
        End If
        ' A trailing ";" is stripped so the result splits cleanly the next time the form loads.
        If sToolbar.EndsWith(";") Then
            sToolbar = sToolbar.Substring(0, Len(sToolbar) - 1)
        End If

        'Validate Toolbar
        If Len(sToolbar) < 3 Then
            ' A combined string shorter than three characters is rejected before the dependency
            ' checks run.
            MsgBox("Please define a minimum of one toolbar item !", MsgBoxStyle.Exclamation, "pinEdit Toolbar Designer")
            Exit Sub
        End If

        ' Codes 50, 51 and 52 each require code 49 somewhere in a top or bottom toolbar; the
        ' integer arguments convert to the string parameter, so 50 is compared as "50".
        If IsItemUsed(50) And Not IsItemUsed("49") Then
            MsgBox("If you want to use the 'Insert text module' function please configure the 'text module' too !", MsgBoxStyle.Information, "pinEdit Toolbar Designer")
            Exit Sub
        End If

        If IsItemUsed(51) And Not IsItemUsed("49") Then
            MsgBox("If you want to use the 'Create text module' function please configure the 'text module' too !", MsgBoxStyle.Information, "pinEdit Toolbar Designer")
            Exit Sub
        End If

        If IsItemUsed(52) And Not IsItemUsed("49") Then
            MsgBox("If you want to use the 'Remove text module' function please configure the 'text module' too !", MsgBoxStyle.Information, "pinEdit Toolbar Designer")
            Exit Sub
        End If

        ' Assigning through the property writes the field, which the caller reads after the form
        ' closes.
        Toolbar = sToolbar

        Me.Close()

    End Sub

    Private Sub btnRemoveItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveItem.Click

        Dim objLVI As ListViewItem
        Dim objToolbar As Toolbar

        ' Without a selected row the user is only told to select one.
        If lvwToolbar.SelectedItems.Count > 0 Then
            For Each objLVI In lvwToolbar.SelectedItems
                ' Looks up the toolbar by selectedToolbarId for each selected row, then removes
                ' the item whose Id equals the row tag from both the Toolbar and the list.
                objToolbar = GetSelectedToolbar(selectedToolbarId)

                objToolbar.Remove(objLVI.Tag)
                lvwToolbar.Items.Remove(objLVI)
            Next
        Else
            MsgBox("Please select a toolbar item !", MsgBoxStyle.Information, "pinEdit Toolbar Designer")
        End If

    End Sub

    Private Sub btnAddItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddItem.Click

        Dim objLVI As ListViewItem
        Dim objNewLVI As ListViewItem
        Dim objToolbarItem As ToolbarItem
        Dim objToolbar As Toolbar

        If lvwAll.SelectedItems.Count > 0 Then

            ' Adding needs both a chosen item in lvwAll and a toolbar node selected in the tree.
            If selectedToolbarId = "" Then
                MsgBox("Please select a toolbar item !", MsgBoxStyle.Information, "pinEdit Toolbar Designer")
                Exit Sub
            End If

            For Each objLVI In lvwAll.SelectedItems
                objNewLVI = New ListViewItem
                objNewLVI.Text = objLVI.Text
                ' The row tag equals the new item's id, so btnRemoveItem can later find this item
                ' by that tag.
                objNewLVI.Tag = itemNumber
                objNewLVI.ImageIndex = objLVI.ImageIndex
                lvwToolbar.Items.Add(objNewLVI)
                ' The key is the two-character code from the lvwAll tag, while the name and image
                ' are copied from the source row instead of being looked up again.
                objToolbarItem = New ToolbarItem(itemNumber, objLVI.Tag, objLVI.Text, objLVI.ImageIndex)

                ' The same toolbar is looked up on every pass, and each selected source row
                ' becomes a separate item with its own id.
                objToolbar = GetSelectedToolbar(selectedToolbarId)

                objToolbar.Add(objToolbarItem)
                itemNumber += 1
            Next
        Else
            MsgBox("Please select an item !", MsgBoxStyle.Information, "pinEdit Toolbar Designer")
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Maps a two-character code to its display name; a code matching no Case makes the function
    ''' return Nothing.
    ''' </summary>
    Private Function getItemName(ByVal sNumber As String) As String
        Select Case sNumber
            Case "SE" : Return "Separator"

            Case "01" : Return "New"
            Case "02" : Return "Open"
            Case "03" : Return "Save"
            Case "04" : Return "Search"
            Case "05" : Return "Print"
            Case "06" : Return "Cut"
            Case "07" : Return "Copy"
            Case "08" : Return "Paste"
            Case "09" : Return "Undo"
            Case "10" : Return "Redo"
            Case "11" : Return "Link"
            Case "12" : Return "Image"
            Case "13" : Return "Table"
            Case "14" : Return "Rule"
            Case "15" : Return "Character"
            Case "16" : Return "Date"
            Case "17" : Return "Time"

            Case "18" : Return "Zoom"
            Case "19" : Return "Style"
            Case "20" : Return "Font"
            Case "21" : Return "Fontsize"

            Case "22" : Return "Bold"
            Case "23" : Return "Italic"
            Case "24" : Return "Underline"
            Case "25" : Return "Superscript"
            Case "26" : Return "Subscript"
            Case "27" : Return "Justify left"
            Case "28" : Return "Justify Center"
            Case "29" : Return "Justify Right"
            Case "30" : Return "Justify Full"
            Case "31" : Return "Ordered List"
            Case "32" : Return "Unordered List"

            Case "33" : Return "Indent"
            Case "34" : Return "Outdent"

            Case "35" : Return "Forecolor"
            Case "36" : Return "Backcolor"

            Case "37" : Return "Remove Format"

            Case "38" : Return "Insert Label"
            Case "39" : Return "Insert Button"
            Case "40" : Return "Insert Input"
            Case "41" : Return "Insert check"
            Case "42" : Return "Insert Option"
            Case "43" : Return "Insert Combo"
            Case "44" : Return "Insert List"
            Case "45" : Return "Insert Area"
            Case "46" : Return "Insert Container"
            Case "47" : Return "Insert Subpage"
            Case "48" : Return "Absolute"

            Case "49" : Return "Text Module"
            Case "50" : Return "Insert Text"
            Case "51" : Return "Create Text"
            Case "52" : Return "Remove Text"

            Case "53" : Return "Edit Mode"
            Case "54" : Return "HTML Mode"
            Case "55" : Return "Preview Mode"

            Case "56" : Return "Format"
            Case "57" : Return "Page Break"
            Case "58" : Return "Select All"
            Case "59" : Return "Form"
            Case "60" : Return "Anchor"

            Case "61" : Return "Paste from Word"
            Case "62" : Return "Marquee"

            Case "63" : Return "Insert Hidden"
            Case "64" : Return "Spell Checker"
            Case "65" : Return "Save As"
            Case "66" : Return "Upload"
            Case "67" : Return "Insert Paragraph"
            Case "68" : Return "Return Mode"
            Case "69" : Return "Table Highlight"
            Case "70" : Return "Flash"
            Case "71" : Return "Media"
            Case "72" : Return "Editable"
            Case "73" : Return "Save local"
            Case "74" : Return "Template"
            Case "75" : Return "Page properties"
            Case "76" : Return "Print preview"
            Case "77" : Return "Paste text"
            Case "78" : Return "Full size"


            Case "99" : Return "Help"

        End Select
    End Function

    ''' <summary>
    ''' Maps a code to its ImageIndex; codes 18 to 21, 43, 49 and 56 all share image 39, and an
    ''' unknown code returns 0, the same as a separator.
    ''' </summary>
    Private Function getItemImage(ByVal sNumber As String) As Integer
        Select Case sNumber

            Case "SE" : Return 0

            Case "01" : Return 1
            Case "02" : Return 2
            Case "03" : Return 3
            Case "04" : Return 4
            Case "05" : Return 5
            Case "06" : Return 6
            Case "07" : Return 7
            Case "08" : Return 8
            Case "09" : Return 9
            Case "10" : Return 10
            Case "11" : Return 11
            Case "12" : Return 12
            Case "13" : Return 13
            Case "14" : Return 14
            Case "15" : Return 15
            Case "16" : Return 16
            Case "17" : Return 17

            Case "18" : Return 39
            Case "19" : Return 39
            Case "20" : Return 39
            Case "21" : Return 39

            Case "22" : Return 18
            Case "23" : Return 19
            Case "24" : Return 20
            Case "25" : Return 21
            Case "26" : Return 22
            Case "27" : Return 23
            Case "28" : Return 24
            Case "29" : Return 25
            Case "30" : Return 26
            Case "31" : Return 27
            Case "32" : Return 28

            Case "33" : Return 29
            Case "34" : Return 30

            Case "35" : Return 31
            Case "36" : Return 32

            Case "37" : Return 33

            Case "38" : Return 34
            Case "39" : Return 35
            Case "40" : Return 36
            Case "41" : Return 37
            Case "42" : Return 38
            Case "43" : Return 39
            Case "44" : Return 40
            Case "45" : Return 41
            Case "46" : Return 42
            Case "47" : Return 43
            Case "48" : Return 44

            Case "49" : Return 39
            Case "50" : Return 45
            Case "51" : Return 46
            Case "52" : Return 47

            Case "53" : Return 48
            Case "54" : Return 49
            Case "55" : Return 50

            Case "56" : Return 39
            Case "57" : Return 52
            Case "58" : Return 53
            Case "59" : Return 54
            Case "60" : Return 55
            Case "61" : Return 56
            Case "62" : Return 57
            Case "63" : Return 58
            Case "64" : Return 59
            Case "65" : Return 60
            Case "66" : Return 61
            Case "67" : Return 62
            Case "68" : Return 63

            Case "69" : Return 64
            Case "70" : Return 65

            Case "71" : Return 66

            Case "72" : Return 67
            Case "73" : Return 68
            Case "74" : Return 69
            Case "75" : Return 70
            Case "76" : Return 71
            Case "77" : Return 72
            Case "78" : Return 73

            Case "99" : Return 51
        End Select

    End Function

    Private Sub tvwToolbar_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tvwToolbar.MouseDown

        Dim objNode As TreeNode

        ' Selecting on mouse down means a right-click acts on the node under the cursor before the
        ' context menu opens.
        objNode = tvwToolbar.GetNodeAt(e.X, e.Y)
        If Not objNode Is Nothing Then
            tvwToolbar.SelectedNode = objNode

            ' A tag starting with "U" or "T" marks the top position; every other tag, including
            ' numeric toolbar ids, marks the bottom.
            Dim sTag As String = tvwToolbar.SelectedNode.Tag
            If sTag.StartsWith("U") Or sTag.StartsWith("T") Then
                isTop = True
                isBottom = False
            Else
                isTop = False
                isBottom = True
            End If

        End If

    End Sub

    Private Function IsItemUsed(ByVal sNumber As String) As Boolean

        Dim objTB As Toolbar
        Dim objTBI As ToolbarItem

        ' Scans every item of every toolbar, top first and then bottom, and returns True on the
        ' first Key that equals the code.
        For Each objTB In objToolbarsTop.Items
            For Each objTBI In objTB.Items
                If objTBI.Key = sNumber Then Return True
            Next
        Next

        For Each objTB In objToolbarsBottom.Items
            For Each objTBI In objTB.Items
                If objTBI.Key = sNumber Then Return True
            Next
        Next

        Return False

    End Function

    Private Function GetSelectedToolbar(ByVal sToolbarId As String) As Toolbar

        Dim objToolbar As Toolbar
        Dim objReturn As Toolbar

        ' Searches the top collection and then the bottom one; with distinct ids at most one
        ' toolbar matches, and for root tags "U" and "L" the result is Nothing.
        For Each objToolbar In objToolbarsTop.Items
            If objToolbar.Id = sToolbarId Then
                objReturn = objToolbar
                Exit For
            End If
        Next

        For Each objToolbar In objToolbarsBottom.Items
            If objToolbar.Id = sToolbarId Then
                objReturn = objToolbar
                Exit For
            End If
        Next

        ' Callers such as the add and remove item handlers use the result directly, so they depend
        ' on selectedToolbarId naming an existing toolbar.
        Return objReturn

    End Function

End Class
