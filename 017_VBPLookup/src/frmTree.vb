' Shows the rows of TableName as a two-level TreeView and lets the user pick one leaf value. The
' caller fills objCommonDB, TableName, DefWhereClause, arrDefinitions and intDBType before the
' form loads. Load then runs FillTree once, which issues two queries that share one WHERE clause
' built from the definition defaults. The first query creates one top-level node per distinct
' branch-column value, keyed "X" plus the upper-cased value, and the second hangs each row's
' bind-column value under the node whose key matches its Parent. Clicking a leaf with a non-blank
' Tag stores it in Value, sets ItemSelected and closes the form, so the caller reads both after
' the form closes.
Imports CommonDBLayer

Public Class frmTree

    ''' <summary>
    ''' Used for both queries in FillTree, so it must be set before the form is shown.
    ''' </summary>
    Public objCommonDB As clsCommonDBLayer

    Public TableName As String
    ''' <summary>
    ''' Extra SQL condition appended as-is after the default-value conditions, joined with AND.
    ''' </summary>
    Public DefWhereClause As String
    ''' <summary>
    ''' Holds the Tag of the clicked leaf, which is the raw bind-column value, not its upper-cased
    ''' node key.
    ''' </summary>
    Public Value As String
    ''' <summary>
    ''' Reset to False on Load and set to True only when a leaf is chosen, so a form closed any
    ''' other way reports no selection.
    ''' </summary>
    Public ItemSelected As Boolean

    ''' <summary>
    ''' Column indices into the second dimension of arrDefinitions; each row of the first dimension
    ''' describes one table column.
    ''' </summary>
    Const pDEFCNAME = 0
    Const pDEFCSIZE = 1
    Const pDEFSLABEL = 2
    Const pDEFCTYPE = 3
    Const pDEFENCRYPT = 4
    Const pDEFCOL2BIND = 5
    Const pDEFCUCASE = 6
    Const pDEFDEFAULT = 7
    Const pDEFORDER = 8
    Const pDEFCUSTOMFORMAT = 9
    Const pDEFBRANCHCOL = 10
    Const pDEFLINKTABLENAME = 11
    Const pDEFLINKCNAME = 12
    Const pDEFLINKDISPLAYCNAME = 13
    Const pDEFDISPNODE = 14
    ''' <summary>
    ''' Equals the highest index above, pDEFDISPNODE.
    ''' </summary>
    Const pDEFMAXCOLS = 14
    Public arrDefinitions As Object

    ''' <summary>
    ''' Values of intDBType; the date-formatting branches treat any value other than Access or
    ''' Oracle as SQL Server.
    ''' </summary>
    Const pACCESS = 0
    Const pSQLSERVER = 2
    Const pORACLE = 1

    Public intDBType As Integer

    Private Sub frmTree_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Cleared before the tree is filled so that a value left from an earlier showing of this
        ' form is not reported.
        ItemSelected = False

        FillTree()
        ' Called directly so the tree is sized to the form before the first user-driven resize.
        frmTree_Resize(sender, e)

    End Sub

    ''' <summary>
    ''' Builds the WHERE clause, loads the parent nodes, then loads the children; the second pass
    ''' depends on the node keys and on blnHasChildren set by the first.
    ''' </summary>
    Private Sub FillTree()

        Dim arrTemp As Arrayset
        Dim intLoop As Integer
        Dim intUbound As Integer
        Dim strSelect As String
        Dim strGroup As String
        Dim strSort As String = ""

        Dim strTemp As String

        Dim strName As String = ""
        Dim tmpNode, tmpNodeSub As TreeNode
        Dim tmpMatchString As String

        Dim strFirstSort As String

        Dim strQuerySQL As String
        Dim blnHasChildren As Boolean = False


        'do where clause
        strTemp = ""
        intUbound = UBound(arrDefinitions)
        For intLoop = 0 To intUbound

            ' Only columns with a default value restrict the rows; each adds "column = value AND
            ' ".
            If Not IsNothing(arrDefinitions(intLoop, pDEFDEFAULT)) Then
                strTemp = strTemp & arrDefinitions(intLoop, pDEFCNAME) & " = " 'Bug 13073

                'Quote if necessary
                Select Case arrDefinitions(intLoop, pDEFCTYPE)
                    ' Character and memo types are quoted around the ApConv result; dates go
                    ' through SQLDate for the current database type.
                    Case "C", "M"
                        strTemp = strTemp & "'" & ApConv(arrDefinitions(intLoop, pDEFDEFAULT)) & "'"
                    Case "D"
                        strTemp = strTemp & SQLDate(intDBType, arrDefinitions(intLoop, pDEFDEFAULT), Nothing)
                    Case "N", "S", "A"
                        strTemp = strTemp & arrDefinitions(intLoop, pDEFDEFAULT)
                    Case "B"
                        ' Type B values are written bare when numeric and quoted otherwise.
                        If IsNumeric(arrDefinitions(intLoop, pDEFDEFAULT)) Then
                            strTemp = strTemp & arrDefinitions(intLoop, pDEFDEFAULT)
                        Else
                            strTemp = strTemp & "'" & ApConv(arrDefinitions(intLoop, pDEFDEFAULT)) & "'"
                        End If
                End Select

                strTemp = strTemp & " AND "

            End If

        Next

        If strTemp <> "" Then
            ' Cuts the trailing " AND " (five characters), e.g. "Qty = 5 AND Lvl = 2 AND " becomes
            ' "WHERE Qty = 5 AND Lvl = 2 ".
            strTemp = "WHERE " & Strings.Left(strTemp, Len(strTemp) - 5) & " "
        End If

        'add definition where clause
        If Len(Trim$(DefWhereClause)) > 0 Then
            ' Trim is needed because strTemp ends with a space once a WHERE has been built.
            If Len(Trim$(strTemp)) = 0 Then
                strTemp = "WHERE " & DefWhereClause
            Else
                strTemp = strTemp & " AND " & DefWhereClause
            End If
        End If

        strSelect = ""
        strGroup = ""
        intUbound = UBound(arrDefinitions)
        For intLoop = 0 To intUbound

            If Utility.CC(arrDefinitions(intLoop, pDEFBRANCHCOL)) = "Y" Then

                ' The last branch column found is the one grouped and ordered on.
                strGroup = arrDefinitions(intLoop, pDEFCNAME)

                ' Dates are turned into MM/DD/YYYY text so Parent values from both queries compare
                ' as equal strings when matching node keys.
                If arrDefinitions(intLoop, pDEFCTYPE) = "D" Then
                    Select Case intDBType
                        Case pACCESS
                            strSelect = strSelect & "Format(" & arrDefinitions(intLoop, pDEFCNAME) & ",'MM/DD/YYYY') As Parent, "
                        Case pORACLE
                            strSelect = strSelect & "TO_CHAR(" & arrDefinitions(intLoop, pDEFCNAME) & ",'MM/DD/YYYY') As Parent, "
                        Case Else
                            strSelect = strSelect & "Convert(char(10)," & arrDefinitions(intLoop, pDEFCNAME) & ",101) As Parent, "
                    End Select
                Else
                    strSelect = strSelect & arrDefinitions(intLoop, pDEFCNAME) & " As Parent, "
                End If

                'Bug 3824 Return Fieldname AND Value
                If Len(Trim$(arrDefinitions(intLoop, pDEFLINKTABLENAME))) = 0 Then
                    If arrDefinitions(intLoop, pDEFCTYPE) = "D" Then
                        Select Case intDBType
                            Case pACCESS
                                strSelect = strSelect & "Format(" & arrDefinitions(intLoop, pDEFCNAME) & ",'MM/DD/YYYY') As ParentDescription, "
                            Case pORACLE
                                strSelect = strSelect & "TO_CHAR(" & arrDefinitions(intLoop, pDEFCNAME) & ",'MM/DD/YYYY') As ParentDescription, "
                            Case Else
                                strSelect = strSelect & "Convert(char(10)," & arrDefinitions(intLoop, pDEFCNAME) & ",101) As ParentDescription, "
                        End Select
                    Else
                        strSelect = strSelect & arrDefinitions(intLoop, pDEFCNAME) & " As ParentDescription, "
                    End If

                Else
                    ' With a link table, the description is looked up by a correlated subquery
                    ' that matches the link column to this table's column.
                    strSelect = strSelect & "(SELECT " & arrDefinitions(intLoop, pDEFLINKDISPLAYCNAME) & " FROM " & arrDefinitions(intLoop, pDEFLINKTABLENAME) & " "
                    strSelect = strSelect & "WHERE " & arrDefinitions(intLoop, pDEFLINKCNAME) & " = " & TableName & "." & arrDefinitions(intLoop, pDEFCNAME) & ") As ParentDescription, "
                End If

            End If

        Next


        If strSelect <> "" Then
            ' Removes the trailing ", " left by the last select item.
            strSelect = Strings.Left(strSelect, Len(strSelect) - 2)
        End If

        'Bug 9954 Display order selected for parent field
        strQuerySQL = "SELECT " & strSelect & " FROM " & TableName & " " & strTemp & " GROUP BY " & strGroup & " ORDER BY " & strGroup
        ' One row per distinct Parent value, ordered by the branch column.
        If objCommonDB.OpenArraySet(strQuerySQL, arrTemp) Then

            If Not arrTemp.IsEmptySet Then
                arrTemp.MoveFirst()
                Do Until arrTemp.EOF


                    If Len(Trim(arrTemp.DefField("Parent").Value)) > 0 Then
                        ' The "X" prefix and upper-casing form the key that the second pass
                        ' compares against.
                        tmpNode = treeField.Nodes.Add("X" & UCase(arrTemp.DefField("Parent").Value), arrTemp.DefField("ParentDescription").Value)
                    Else
                        ' Reassigned on every blank-Parent row, so the last such row decides
                        ' whether blank-parent children go to the top level or under "<Empty>".
                        blnHasChildren = arrTemp.ArrayCount = 0
                        If Not blnHasChildren Then
                            ' Errors raised while adding the "<Empty>" node are ignored.
                            On Error Resume Next

                            tmpNode = treeField.Nodes.Add("<Empty>", "<Empty>")

                            On Error GoTo 0

                        End If
                    End If

                    arrTemp.MoveNext()
                Loop
            End If
        End If

        'do sort
        strSelect = ""
        strFirstSort = ""
        intUbound = UBound(arrDefinitions)
        For intLoop = 0 To intUbound

            'Adding back BranchColumn Logic
            If Utility.CC(arrDefinitions(intLoop, pDEFCOL2BIND)) = "Y" Or _
            Utility.CC(arrDefinitions(intLoop, pDEFBRANCHCOL)) = "Y" Then

                ' A column flagged both bind and branch is selected only as Child.
                If Utility.CC(arrDefinitions(intLoop, pDEFCOL2BIND)) = "Y" Then
                    strName = "Child"
                ElseIf Utility.CC(arrDefinitions(intLoop, pDEFBRANCHCOL)) = "Y" Then
                    strName = "Parent"
                End If

                If arrDefinitions(intLoop, pDEFCTYPE) = "D" Then

                    Select Case intDBType
                        Case pACCESS
                            strSelect = strSelect & "Format(" & arrDefinitions(intLoop, pDEFCNAME) & ",'MM/DD/YYYY') As " & strName & ", "
                        Case pORACLE
                            strSelect = strSelect & "TO_CHAR(" & arrDefinitions(intLoop, pDEFCNAME) & ",'MM/DD/YYYY') As " & strName & ", "
                        Case Else
                            strSelect = strSelect & "Convert(char(10)," & arrDefinitions(intLoop, pDEFCNAME) & ",101) As " & strName & ", "
                    End Select
                Else
                    strSelect = strSelect & arrDefinitions(intLoop, pDEFCNAME) & " As " & strName & ", "
                End If

            End If

            ' The last bind column becomes the final sort key and the fallback child description.
            If Utility.CC(arrDefinitions(intLoop, pDEFCOL2BIND)) = "Y" Then
                strSort = arrDefinitions(intLoop, pDEFCNAME)

            End If

            'Bug 13552
            If Utility.CC(arrDefinitions(intLoop, pDEFORDER)) = "Y" Then
                ' Columns flagged for order are sorted first, in definition order, ahead of the
                ' bind column.
                strFirstSort = strFirstSort & arrDefinitions(intLoop, pDEFCNAME) & ", "
            End If

        Next

        'START - Add Nodes for Child Values Only at the 1st Iteration of Selection
        Dim strByOrder As String = ""

        intUbound = UBound(arrDefinitions)
        For intLoop = 0 To intUbound
            ' Display columns are concatenated with "  |  " between them; on SQL Server memo
            ' columns are converted to varchar(300) first so they can be joined with +.
            If Utility.CC(arrDefinitions(intLoop, pDEFDISPNODE)) = "Y" Then
                If CBool(intDBType = pSQLSERVER) _
                    And (arrDefinitions(intLoop, pDEFCTYPE) = "M") Then
                    strByOrder = strByOrder & "Convert(varchar(300)," & arrDefinitions(intLoop, pDEFCNAME) & ")+'  |  '+"
                Else
                    strByOrder = strByOrder & arrDefinitions(intLoop, pDEFCNAME) & "+'  |  '+"
                End If
            End If
        Next

        If Len(strByOrder) > 0 Then
            ' Strips the trailing "+'  |  '+" (nine characters); with no display columns the bind
            ' column alone is the description.
            strByOrder = Strings.Left(strByOrder, Len(strByOrder) - 9)
        Else
            strByOrder = strSort
        End If

        strSelect = strSelect & strByOrder & " As ChildDescription, "
        'END - Add Nodes for Child Values Only at 1st Iteration of Selection
        '
        'Bug 13073 Remove the last comma off the here instead of removing
        ' underneath before executing the query
        If strFirstSort <> "" Then
            strFirstSort = Strings.Left(strFirstSort, Len(strFirstSort) - 2)
        End If

        If strSelect <> "" Then
            strSelect = Strings.Left(strSelect, Len(strSelect) - 2)
        End If

        If Len(strSort) > 0 Then
            strQuerySQL = "SELECT " & strSelect & " FROM " & TableName & " " & strTemp & " ORDER BY " & strFirstSort & IIf(strFirstSort <> "", ", ", "") & strSort
        Else
            ' Without a bind column the rows are ordered by the first defined column instead.
            strQuerySQL = "SELECT " & strSelect & " FROM " & TableName & " " & strTemp & " ORDER BY " & strFirstSort & IIf(strFirstSort <> "", ", ", "") & arrDefinitions(0, pDEFCNAME)
        End If

        ' One row per child, carrying its Parent so it can be placed under the matching top-level
        ' node.
        If objCommonDB.OpenArraySet(strQuerySQL, arrTemp) Then

            If Not arrTemp.IsEmptySet Then
                arrTemp.MoveFirst()
                Do Until arrTemp.EOF


                    If Len(Trim(arrTemp.DefField("Parent").Value)) > 0 Then

                        ' Linear search over top-level nodes; a child whose Parent has no node is
                        ' silently dropped.
                        For Each tmpNode In treeField.Nodes
                            tmpMatchString = tmpNode.Name

                            If tmpMatchString = "X" & UCase(arrTemp.DefField("Parent").Value) Then
                                tmpNodeSub = tmpNode.Nodes.Add("A" & UCase(arrTemp.DefField("Child").Value), arrTemp.DefField("ChildDescription").Value)
                                ' The Tag keeps the original value that treeField_NodeMouseClick
                                ' hands back through Value.
                                tmpNodeSub.Tag = arrTemp.DefField("Child").Value

                                Exit For
                            End If
                        Next
                    ElseIf blnHasChildren Then
                        ' Children with a blank Parent go straight onto the top level when no
                        ' "<Empty>" node was created.
                        tmpNodeSub = treeField.Nodes.Add("A" & UCase(arrTemp.DefField("Child").Value), arrTemp.DefField("ChildDescription").Value)
                        tmpNodeSub.Tag = arrTemp.DefField("Child").Value
                    Else
                        ' Otherwise they go under the "<Empty>" node added by the first pass.
                        For Each tmpNode In treeField.Nodes
                            If tmpNode.Name = "<Empty>" Then
                                tmpNodeSub = tmpNode.Nodes.Add("A" & UCase(arrTemp.DefField("Child").Value), arrTemp.DefField("ChildDescription").Value)
                                tmpNodeSub.Tag = arrTemp.DefField("Child").Value
                                Exit For
                            End If
                        Next
                    End If

                    arrTemp.MoveNext()
                Loop
            End If
        End If

    End Sub

    Private Sub frmTree_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
		Dim Left As Int64, Top As Int64

		' When GetBorders returns False, fixed border sizes of 7 and 25 are used.
		If Not GetBorders(Me, Left, Top) Then
			Left = 7
			Top = 25
		End If

		' Width subtracts the side border twice and height subtracts the top border once; both are
		' clamped at zero so a tiny form gives no negative size.
		treeField.SetBounds(0, 0, Max(Me.Width - (Left * 2), 0), Max(Me.Height - (Top), 0))

    End Sub

    Private Sub treeField_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles treeField.NodeMouseClick

        'if no children and tag is defined
        Dim tmpNode As TreeNode

        tmpNode = e.Node
        ' Only leaf nodes can be chosen; parents with children just expand.
        If tmpNode.Nodes.Count = 0 Then
            'Bug 4764 - don't close form if empty tag.  This happens
            'when you expand a top-level node with null tags (i.e.. <Empty>)
            If Len(Trim$(tmpNode.Tag)) > 0 Then
                ' Set before Close so the caller sees the selection once the form has closed.
                ItemSelected = True
                Value = tmpNode.Tag
                Me.Close()
            End If
        End If

    End Sub


End Class
