' Places and sizes the parts of the ctlReference user control. Each UDF grid and its row of
' buttons is moved onto the frame or tab page that hosts it, and the buttons are centred under
' their grid. The lowest bottom edge is reported back through a ByRef height, while the CalcHeight
' and CalcWidth setters resize Frame1, tabReference, the toolbar and the title. Both a control
' resize and a finished splitter drag end in ResizeControl. The constructor calls
' InitializeComponent before InitControls, because the reset touches designer-created controls
' such as grdReference and tabReference.
Imports Legacy.CommonDBLayer
Imports Legacy.QueryBuilder
Imports Legacy.Lookup
Imports Legacy.Controls
Imports System.ComponentModel

Partial Public Class ctlReference
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Each ctlReference gets its own three CommonDBLayer instances, created together with the
    ''' control.
    ''' </summary>
    Public objSWCommonDB As New CommonDBLayer.clsCommonDBLayer
    Public objRefCommonDB As New CommonDBLayer.clsCommonDBLayer
    Public objQBCommonDB As New CommonDBLayer.clsCommonDBLayer

    Private m_blnListView As Boolean = False
    Private m_blnAuditTable As Boolean = False
    ''' <summary>
    ''' SplitOn carries the drag state from MouseDown through MouseMove to MouseUp.
    ''' </summary>
    Private spVSet As New VSplit

    ''' <summary>
    ''' Walks every row of arrGrids and reparents its grid and five buttons onto the host control or
    ''' tab page that column 12 names. r_lngMaxHeight is only ever raised, so the caller should pass
    ''' in the height found so far.
    ''' </summary>
    Private Sub SetUDFContainersGrid(ByRef arrGrids As Object, ByRef arrGridProp As Object, ByRef r_lngMaxHeight As Long)
        'When In Design View Only
        'Set The Grid's Parent To Tab Or Schedule
        Dim intRowLoop As Integer
        Dim intColLoop As Integer
        Dim intMasterColLoop As Integer
        Dim ctlThisControl As Windows.Forms.Control
        Dim tabThisTab As Windows.Forms.TabPage
        Dim ctlThisTab As Windows.Forms.TabControl
        Dim dgThisGrid As Windows.Forms.DataGridView
        Dim lngControlTop As Long
        Dim intGridFactor As Integer

        ' Raised once, before any grid is placed.
        RaiseEvent ChangeBaseProperties(Me.TableNumber, arrGrids, False, True)
        For intRowLoop = 0 To UBound(arrGrids)
            For intMasterColLoop = 0 To UBound(arrMasterGrids)
                ' Master rows are matched on column 15 against the grid's column 0, and only the
                ' first match gets columns 7 and 13 copied into its columns 11 and 12.
                If arrMasterGrids(intMasterColLoop, 15) = arrGrids(intRowLoop, 0) Then
                    'Set data and auto insert columns for run-time search procedures
                    arrMasterGrids(intMasterColLoop, 11) = arrGrids(intRowLoop, 7)
                    arrMasterGrids(intMasterColLoop, 12) = arrGrids(intRowLoop, 13)
                    Exit For
                End If
            Next intMasterColLoop

            ' A host id of zero or less leaves the grid where it is.
            If Utility.NC(arrGrids(intRowLoop, 12)) > 0 Then

                ' Column 10 of arrFieldProp holds the host id and column 44 holds its control. For
                ' type "T" the host is a TabControl, and column 13 is a 1-based page number, so a
                ' value of 1 selects TabPages(0).
                For intColLoop = 0 To UBound(arrFieldProp)
                    Select Case Utility.CC(arrGrids(intRowLoop, 14))
                        Case "F"
                            If arrFieldProp(intColLoop, 10) = Utility.NC(arrGrids(intRowLoop, 12)) Then
                                ctlThisControl = arrFieldProp(intColLoop, 44)
                                Exit For
                            End If
                        Case "T"
                            If arrFieldProp(intColLoop, 10) = Utility.NC(arrGrids(intRowLoop, 12)) Then
                                ctlThisTab = arrFieldProp(intColLoop, 44)
                                tabThisTab = ctlThisTab.TabPages(CInt(arrGrids(intRowLoop, 13)) - 1)
                                Exit For
                            End If
                    End Select
                Next
                ' When the loop ends without Exit For, intColLoop is UBound + 1. This test is
                ' therefore true only if a host was found, and the type code is never "F" or "T"
                ' when no host was found.
                If intColLoop <= UBound(arrFieldProp) Then
                    dgThisGrid = arrGridProp(intRowLoop, 13)
                    Select Case Utility.CC(arrGrids(intRowLoop, 14))
                        Case "F"
                            dgThisGrid.Parent = ctlThisControl
                            arrGridProp(intRowLoop, 14).Parent = ctlThisControl
                            arrGridProp(intRowLoop, 15).Parent = ctlThisControl
                            arrGridProp(intRowLoop, 16).Parent = ctlThisControl 'yellow
                            arrGridProp(intRowLoop, 17).Parent = ctlThisControl 'white
                            arrGridProp(intRowLoop, 18).Parent = ctlThisControl 'black
                            dgThisGrid.Top = Utility.Twips2Pixel(arrGrids(intRowLoop, 3))
                        Case "T"
                            dgThisGrid.Parent = tabThisTab
                            arrGridProp(intRowLoop, 14).Parent = tabThisTab
                            arrGridProp(intRowLoop, 15).Parent = tabThisTab
                            arrGridProp(intRowLoop, 16).Parent = tabThisTab  'yellow
                            arrGridProp(intRowLoop, 17).Parent = tabThisTab  'white
                            arrGridProp(intRowLoop, 18).Parent = tabThisTab  'black
                            intGridFactor = 1
                            ' When column 20 is larger than column 21, the tab offset is scaled by
                            ' roughly their ratio. For example, 250 and 100 give Round(2.5 + 0.5)
                            ' = 3.
                            If Utility.NC(arrGridProp(intRowLoop, 20)) > Utility.NC(arrGridProp(intRowLoop, 21)) Then
                                intGridFactor = CInt(Math.Round(Utility.NC(arrGridProp(intRowLoop, 20)) / Utility.NC(arrGridProp(intRowLoop, 21)) + 0.5))
                            End If
                            ' The grid is moved up by pGRIDTABADJUST and down by 3 pixels, both
                            ' multiplied by the factor, so a factor of 3 shifts it by 3 × (3 −
                            ' pGRIDTABADJUST).
                            dgThisGrid.Top = Utility.Twips2Pixel(arrGrids(intRowLoop, 3)) - pGRIDTABADJUST * intGridFactor + 3 * intGridFactor
                    End Select

                    dgThisGrid.Left = Utility.Twips2Pixel(arrGrids(intRowLoop, 4))

                    If Utility.CC(arrGrids(intRowLoop, 14)) = "T" Then
                    End If

                    ' Top and Left must already be set here, because the buttons are placed
                    ' relative to the grid's final position.
                    ResizeGridButtons(dgThisGrid, intRowLoop)
                    lngControlTop = 0
                    ' Adding the host's top gives the bottom edge in the host's parent's
                    ' coordinates. For tabs, the tab header height is added as well.
                    Select Case Utility.CC(arrGrids(intRowLoop, 14))
                        Case "F"
                            lngControlTop = ctlThisControl.Top
                        Case "T"
                            lngControlTop = ctlThisTab.Top + ctlThisTab.ItemSize.Height
                    End Select
                    ' If column 0 is not "Y", the button row below the grid (button height plus a
                    ' 20-pixel margin) counts too. For example, host top 40, grid top 10, grid
                    ' height 200 and button height 23 give 293.
                    If arrGridProp(intRowLoop, 0) <> "Y" Then
                        If lngControlTop + dgThisGrid.Top + dgThisGrid.Height + arrGridProp(intRowLoop, 14).Height + 20 > r_lngMaxHeight Then
                            r_lngMaxHeight = lngControlTop + dgThisGrid.Top + dgThisGrid.Height + arrGridProp(intRowLoop, 14).Height + 20
                        End If

                    Else
                        If lngControlTop + dgThisGrid.Top + dgThisGrid.Height > r_lngMaxHeight Then
                            r_lngMaxHeight = lngControlTop + dgThisGrid.Top + dgThisGrid.Height
                        End If
                    End If
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Centres the visible grid buttons in one row, 3 pixels below the grid and 6 pixels apart. A
    ''' "Y" in column 5, 6, 0, 7 or 8 hides, in that order, the first, Correct, Add, Print or Delete
    ''' button. A "Y" in column 5 also hides Correct.
    ''' </summary>
    Private Sub ResizeGridButtons(ByRef r_objGrid As Windows.Forms.DataGridView, ByVal v_intGridRow As Integer)
        Dim i As Integer
        Dim lngFinalLeft As Long
        Dim intButWidth As Integer
        Dim ctlButn As Button
        Dim ctlCorrect As Button
        Dim ctlAdd As Button
        Dim ctlPrint As Button
        Dim ctlDelete As Button
        Dim dgThisGrid As Windows.Forms.DataGridView

        ctlButn = arrGridProp(v_intGridRow, 14)
        ctlCorrect = arrGridProp(v_intGridRow, 15)
        ctlAdd = arrGridProp(v_intGridRow, 16)
        ctlPrint = arrGridProp(v_intGridRow, 17)
        ctlDelete = arrGridProp(v_intGridRow, 18)
        dgThisGrid = r_objGrid
        i = 0
        If arrGridProp(v_intGridRow, 5) <> "Y" Then i = i + 1
        If arrGridProp(v_intGridRow, 6) <> "Y" And arrGridProp(v_intGridRow, 5) <> "Y" Then i = i + 1
        If arrGridProp(v_intGridRow, 0) <> "Y" Then i = i + 1
        If arrGridProp(v_intGridRow, 7) <> "Y" Then i = i + 1
        If arrGridProp(v_intGridRow, 8) <> "Y" Then i = i + 1
        lngFinalLeft = 0
        ' The row width uses the first button's width for every slot.
        intButWidth = (ctlButn.Width + 6) * i

        If arrGridProp(v_intGridRow, 5) <> "Y" Then
            ctlButn.Top = dgThisGrid.Top + dgThisGrid.Height + 3
            ' For example, with grid left 10, grid width 400 and three buttons 75 wide,
            ' intButWidth is 243 and the first button goes at 10 + 200 − 121 = 89. The next
            ' buttons go at 170 and 251.
            lngFinalLeft = dgThisGrid.Left + (Int(dgThisGrid.Width / 2) - Int(intButWidth / 2))
            ctlButn.Left = lngFinalLeft
        End If

        If arrGridProp(v_intGridRow, 6) <> "Y" And arrGridProp(v_intGridRow, 5) <> "Y" Then
            ctlCorrect.Top = dgThisGrid.Top + dgThisGrid.Height + 3
            ' A value of 0 means no button has been placed yet, so this button starts the centred
            ' row.
            If lngFinalLeft = 0 Then
                lngFinalLeft = dgThisGrid.Left + (Int(dgThisGrid.Width / 2) - Int(intButWidth / 2))
            Else
                lngFinalLeft = lngFinalLeft + ctlCorrect.Width + 6
            End If
            ctlCorrect.Left = (lngFinalLeft)
        End If

        If arrGridProp(v_intGridRow, 0) <> "Y" Then
            ctlAdd.Top = dgThisGrid.Top + dgThisGrid.Height + 3
            If lngFinalLeft = 0 Then
                lngFinalLeft = dgThisGrid.Left + (Int(dgThisGrid.Width / 2) - Int(intButWidth / 2))
            Else
                lngFinalLeft = lngFinalLeft + ctlAdd.Width + 6
            End If
            ctlAdd.Left = (lngFinalLeft)
        End If


        If arrGridProp(v_intGridRow, 7) <> "Y" Then
            ctlPrint.Top = dgThisGrid.Top + dgThisGrid.Height + 3
            If lngFinalLeft = 0 Then
                lngFinalLeft = dgThisGrid.Left + (Int(dgThisGrid.Width / 2) - Int(intButWidth / 2))
            Else
                lngFinalLeft = lngFinalLeft + ctlPrint.Width + 6
            End If
            ctlPrint.Left = (lngFinalLeft)
        End If


        If arrGridProp(v_intGridRow, 8) <> "Y" Then
            ctlDelete.Top = dgThisGrid.Top + dgThisGrid.Height + 3
            If lngFinalLeft = 0 Then
                lngFinalLeft = dgThisGrid.Left + (Int(dgThisGrid.Width / 2) - Int(intButWidth / 2))
            Else
                lngFinalLeft = lngFinalLeft + ctlDelete.Width + 6
            End If
            ctlDelete.Left = (lngFinalLeft)
        End If

        dgThisGrid = Nothing
    End Sub
    ''' <summary>
    ''' Resizing is skipped while the form is unloading or before the control is sited on a form.
    ''' </summary>
    Private Sub ctlReference_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        If UnloadForm = False And IsNothing(Me.ParentForm) = False Then
            ResizeControl(0, 0)
        End If
    End Sub
    ''' <summary>
    ''' The setter uses lngDefHeight when it is non-zero and the passed value otherwise, then sizes
    ''' Frame1 and tabReference from it. The getter then returns the computed total height, not the
    ''' value that was set.
    ''' </summary>
    Public Property CalcHeight() As Long

        Get
            Return lngCalcHeight
        End Get

        Set(ByVal Value As Long)
            lngCalcHeight = lngDefHeight

            If lngDefHeight = 0 Then lngCalcHeight = Value
            Frame1.Height = tabReference.Top + lngCalcHeight
            ' The tab control is kept 100 units shorter than the space below its top inside
            ' Frame1.
            tabReference.Height = (Frame1.Height - tabReference.Top) - 100

            ' The total height is the bottom of Frame1 plus the detail status picture when that is
            ' in use. In grid-only mode it is the default height plus fraReference.Top instead.
            lngCalcHeight = Frame1.Top + Frame1.Height + IIf(m_blnUseDetailStatus = True, picDetailStatus.Height, 0)

            If bolGridOnly = True Then lngCalcHeight = lngDefHeight + fraReference.Top + IIf(m_blnUseDetailStatus = True, picDetailStatus.Height, 0)
        End Set
    End Property


    ''' <summary>
    ''' The setter starts from lngDefWidth, or from the passed value if that is 0, and widens it to
    ''' the total width of the visible toolbar items. For example, visible items 100 and 120 wide
    ''' with a passed value of 180 give 220.
    ''' </summary>
    Public Property CalcWidth() As Long
        Get
            Return lngCalcWidth
        End Get
        Set(ByVal Value As Long)
            Dim lngWidth As Long
            Dim i As Integer

            lngCalcWidth = lngDefWidth
            If lngCalcWidth = 0 Then lngCalcWidth = Value

            lngWidth = 0
            For i = 0 To SWToolBar.Items.Count - 1
                If SWToolBar.Items(i).Visible Then
                    lngWidth = lngWidth + SWToolBar.Items(i).Width
                End If
            Next i

            If lngCalcWidth < lngWidth Then lngCalcWidth = lngWidth
            With tabReference
                ' On Windows Vista, Frame1 gets 350 extra twips.
                Frame1.Width = lngCalcWidth + IIf(Utility.IsWindowsVista() = True, Utility.Twips2Pixel(350), 0) 'ControlBox Height is 350 twips
                If bolGridOnly = False Then SWToolBar.Width = Frame1.Width
                .Width = Frame1.Width
                lblTitle.Width = .Width
            End With 'tabReference

            If bolGridOnly = True Then
                ' In grid-only mode, the result is lngDefWidth as it was before the reassignment
                ' below.
                lngCalcWidth = lngDefWidth
            ElseIf bolFormOnly = True Then
                lngCalcWidth = Frame1.Width + grdReference.Left + 21
            Else
                lngCalcWidth = Frame1.Left + Frame1.Width + 3
            End If

            ' Later sets start from this frame width, because lngDefWidth is now non-zero.
            lngDefWidth = Frame1.Width

            ' cmdExit2 is centred in Frame1 using cmdExit's size.
            cmdExit2.Left = (Frame1.Left + (Frame1.Width \ 2)) - (cmdExit.Width \ 2)
            cmdExit2.Top = (Frame1.Top + (Frame1.Height \ 2)) - (cmdExit.Height \ 2)

        End Set
    End Property

    Private Sub picSplitter_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picSplitter.MouseDown
        ' Dragging is only turned on when the parent form is not maximized.
        If Me.ParentForm.WindowState <> FormWindowState.Maximized Then spVSet.SplitOn = True
    End Sub

    Private Sub picSplitter_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picSplitter.MouseMove
        If spVSet.SplitOn Then
            ' e.X is relative to the splitter, so adding its Left keeps the 2-pixel bar under the
            ' mouse.
            picSplitter.SetBounds(picSplitter.Left + e.X, 0, 2, Me.Height)
        End If
    End Sub

    Private Sub picSplitter_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picSplitter.MouseUp
        If spVSet.SplitOn Then
            If Me.ParentForm.WindowState <> FormWindowState.Maximized Then
                ' The mouse-up coordinates, which are relative to the splitter, are passed on to
                ' ResizeControl.
                ResizeControl(e.X, e.Y)
                spVSet.SplitOn = False
            End If
        End If
    End Sub


    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        FirstName = "" 'first name for this reference fields  ie pfcount is pf
        LastName = "" 'last name for this reference fields
        StationID = ""
        arrStack = Nothing
        pintBegRow = 1
        ' InitControls resets the grid, where clauses and field arrays. The public defaults below
        ' are then set on top of that reset.
        InitControls()

        m_colCustomMergeFields = New Collection


        Default2Search = False
        DefaultTab = 1
        FocusSelect = True
        ForceAddInFormOnly = False
        Title = ""
        m_intAutoTab = -1
        HourFormat = HourFormatType.Format12Hour
        m_blnSearchByOR = False
        m_lngTotalRecords = 0
        MSWordSupport = True
        HideAdd = False
        HideDelete = False
        HidePrint = False
        SilentCount = False
        SilentSort = False
        SnapToIncr = 4
        m_blnUseDetailStatus = False
        QBLevelToShow = ValvoTo.CommonQuery.LevelType.FieldLevel
        UseAsWizard = False
        UseQueryBuilder = False
        UseLetters = False
        UseSpellChecker = True
        UseThesaurus = True
        UseSWFields = False
        WildChar = ""
        m_blnDontUnloadAutoControls = False
        RefreshGridAfterSave = False
        Flags = ""
        CustomTabs = ""
        UseWhereForJoins = True

        Dim bmpImage As Bitmap

        ' Magenta pixels in the exit image become transparent, and the changed bitmap is assigned
        ' back to the button.
        bmpImage = cmdExit2.Image
        bmpImage.MakeTransparent(System.Drawing.Color.Magenta)
        cmdExit2.Image = bmpImage

    End Sub


    Public Property QBAdvFindName() As String
        Get
            Return m_strQBAdvFindName
        End Get
        Set(ByVal Value As String)
            m_strQBAdvFindName = Value
        End Set
    End Property

    Public Sub InitControls()
        'This is a work around for a vb.net bug.
        'When the control is put on a vb6 form and a control is left blank
        'Then the value doesn't revert back to "" (left blank) - Thanks
        bolOK2Exit = False
        grdReference.Items.Clear()
        strActivity = "NOACT"
        m_intCurrRow = 0
        bolModifyRow = False
        ' MaxRows is reset to 200 on every call.
        MaxRows = 200
        bolUseSysRowID = False
        AllowMove = False
        Default2New = False
        Default2Replicate = False
        arrGridProp = Nothing
        objNewDefaults = New DefFields
        WhereClause = ""
        WhereClauseInitial = ""
        strDefWhereClause = ""
        m_strQBWhere = ""
        QBAdvFindName = ""
        m_strQBFROM = ""
        bolCheckControl = False
        bolControlChanged = False
        arrFieldProp = Nothing
        bolFirstControlSet = False
        bolctlFirstHasBeenSet = False
        bolFirstTime = True
        ' Every tab page Tag goes back to 0.
        For intCntr As Integer = 0 To tabReference.TabPages.Count - 1
            tabReference.TabPages(intCntr).Tag = 0
        Next

    End Sub

    ''' <summary>
    ''' Finds the first arrFieldProp row whose column 10 equals v_intCol_ID. It returns that row's
    ''' control from column 44 and sets r_objLabel from column 45. If there is no match, both come
    ''' back as Nothing.
    ''' </summary>
    Private Function GetControl(ByVal arrFieldProp As Object, ByVal v_intCol_ID As Integer, Optional ByRef r_objLabel As Label = Nothing) As Windows.Forms.Control
        Dim i As Integer
        Dim ctl As Windows.Forms.Control = Nothing
        r_objLabel = Nothing

        ''searches for col_id and returns matching control
        For i = 0 To UBound(arrFieldProp, 1)
            If arrFieldProp(i, 10) = v_intCol_ID Then
                ctl = arrFieldProp(i, 44)
                r_objLabel = arrFieldProp(i, 45)
                Exit For
            End If
        Next i
        Return ctl
    End Function

End Class
