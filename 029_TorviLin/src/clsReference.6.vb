' Lets script hooks on objParent read and change the form's controls through a snapshot. ValidCol
' copies each eligible arrFieldProp row's control (value, colours, visibility, geometry, font,
' container settings) into an SWField in a new clsSW. It adds one entry per arrGridProp row and
' the MAINTAB and DETAILSTATUS placeholders, then passes the clsSW to the objParent Wrap hook
' chosen by intValidType. Afterwards, each entry marked Changed whose Index and Name still match
' an arrFieldProp row is copied back onto its control and into that row's columns. The order is
' capture, hook, write-back: hooks only touch the snapshot, and nothing reaches the form until the
' final pass. Lookup refreshes in that pass run with strActivity set to "LOAD" and then restored.
Partial Public Class clsReference

  ''' <summary>
  ''' Returns True unless the type 12 hook or the type 6/7 validation clears the flag it was given.
  ''' strColumnName names the triggering column and may be empty; type 3 treats empty as a
  ''' whole-form recalc. v_blnSpinUp is read only by type 10, v_intPreviousTab only when filling tab
  ''' strips, r_arrdata only by type 15 and r_blnLock only by type 16. For any other intValidType no
  ''' hook runs, every entry keeps Changed False, the write-back pass changes nothing, and the
  ''' result is True.
  ''' </summary>
  Private Function ValidCol(ByVal strColumnName As String,
                            ByVal intValidType As Integer,
                            Optional ByVal v_blnSpinUp As Boolean = False,
                            Optional ByVal v_intPreviousTab As Integer = 0,
                            Optional ByRef r_arrdata As Object = Nothing,
                            Optional ByRef r_blnLock As Boolean = False) As Boolean

    ' Built anew on every call, so each hook sees only the state captured during this call, not
    ' anything left from an earlier one.
    Dim sWizard As clsSW
    Dim sField As SWField
    Dim ctlCol As System.Windows.Forms.Control
    Dim bClass As clsBoolean
    Dim cClass As clsCaption
    ' Holds two things in turn: the three-column copy of a lookup's definitions while capturing,
    ' and the lookup control's own definition array while writing back.
    Dim arrDefinitions As Object
    ' The definition array as returned by a hook through SWField.Lookup, read during write-back.
    Dim arDefs As Object
    Dim TabStrip As System.Windows.Forms.TabControl
    Dim Tab As System.Windows.Forms.TabPage
    Dim intRef As Integer
    Dim intTabIDX As Integer
    Dim intDefIDX As Integer
    Dim intLimit As Integer
    Dim intIDX As Integer
    ' Starts True before the hooks run; for types 6 and 7 its value after validation both gates
    ' the recalc and becomes the result.
    Dim blnCheckBandAgain As Boolean
    Dim blnRecalc As Boolean
    Dim blnCancel As Boolean
    ' Saves strActivity while it is temporarily switched to "LOAD" around a lookup refresh, so the
    ' real activity is restored afterwards.
    Dim strActNow As String

    Dim blnReturnValue As Boolean

    ' Seeded True for the type 12 hook and copied to the result after it.
    Dim blnPeNRActivate As Boolean

    Dim objTextBox As VALROTIA_Controls.clsTextBox
    Dim objMemo As VALROTIA_Controls.ctlMemo
    Dim objDateBox As VALROTIA_Controls.ctlDateBox
    Dim objDoubleBox As VALROTIA_Controls.ctlDoubleBox
    Dim objLookup As VALROTIA_Lookup.ctlLookup
    Dim objPicture As System.Windows.Forms.PictureBox
    Dim objLabel As System.Windows.Forms.Label
    Dim objCheckBox As System.Windows.Forms.CheckBox
    Dim objButton As System.Windows.Forms.Button
    Dim objToolStripItem As System.Windows.Forms.ToolStripItem
    Dim objRadio As System.Windows.Forms.RadioButton
    Dim objTabStrip As System.Windows.Forms.TabControl

    ' RefreshGrid starts False. UseLetters, the current activity and the view-only flag are copied
    ' from this instance so hooks can test them without access to it.
    sWizard = New clsSW
    sWizard.RefreshGrid = False
    sWizard.UseLetters = UseLetters  ' 11/11/09
    sWizard.Activity = strActivity
    sWizard.ViewOnly = bolViewOnly

    ' Default result; only the type 12 and type 6/7 branches replace it.
    blnReturnValue = True

    ' 15/3/4  12/04/2007 fix
    ' Loop round each field and set up the fields structure
    For intRef = 0 To UBound(arrFieldProp)

      ' 03/11/2015 Get the container values
      If Not (IsNothing(arrFieldProp(intRef, 44)) = True) Then

        ' A row is captured only when column 44 holds a control object and column 16 is "N". Rows
        ' failing either test never appear in sWizard, so no hook can change them.
        If arrFieldProp(intRef, 16) = "N" Then

          ' Column 1 is the type code that decides how the column 44 object is cast and which
          ' properties are read; a code outside these cases adds no entry. Each branch reads
          ' settings from the row given by the control's Tag. If Tag named a row other than
          ' intRef, Name would come from that row, and the write-back name check would then skip
          ' the entry.
          Select Case arrFieldProp(intRef, 1)

            ' Generic container control: only its caption, enabled flag from column 30, colours,
            ' visibility, geometry, font and container settings are captured; Value is not set.
            Case "F"

              ' 03/11/2015 Get the container values
              ctlCol = CType(arrFieldProp(intRef, 44), System.Windows.Forms.Control)

              sField = New SWField
              sField.Index = intRef
              ' Column 0 of the Tag row is the name; it becomes the key under which the entry is
              ' added and is compared against arrFieldProp again during write-back.
              sField.Name = arrFieldProp(ctlCol.Tag, 0)
              sField.Label = ctlCol.Text
              sField.FieldType = arrFieldProp(ctlCol.Tag, 1)
              ' Enabled here is taken straight from column 30 with no column 15 or activity test,
              ' unlike the editable control types below.
              sField.Enabled = arrFieldProp(ctlCol.Tag, 30)
              sField.Lookup = Nothing
              sField.Changed = False
              sField.ColColor = ctlCol.BackColor
              sField.BackColor = ctlCol.BackColor
              sField.SetFocus = False
              ' A control that is hidden on screen but has column 18 "Y" is still reported as
              ' visible. If a hook marks the entry Changed and leaves Visible alone, write-back
              ' will show it.
              sField.Visible = ctlCol.Visible Or arrFieldProp(ctlCol.Tag, 18) = "Y"
              ' taking care for manual settings done with Visible off 07/04/2009

              sField.Container_Col_ID = arrFieldProp(ctlCol.Tag, 38)
              sField.Container_Tab = arrFieldProp(ctlCol.Tag, 39)
              sField.ContainerChanged = False

              ' 04/02/2010 - position and size
              sField.Top = ctlCol.Top
              sField.Left = ctlCol.Left
              sField.Width = ctlCol.Width
              sField.Height = ctlCol.Height

              ' 04/02/2010 - font
              sField.Font = ctlCol.Font

              ' Added under its name; the write-back loop later walks the collection by position,
              ' not by key.
              sWizard.Fields.Add(sField, sField.Name)

            ' Tab strip: Value is the selected TabPage, and three per-page lists are built in page
            ' order. List entry n (counting from 1, as the write-back does) belongs to page n-1.
            Case "T"

              objTabStrip = CType(arrFieldProp(intRef, 44), System.Windows.Forms.TabControl)
              sField = New SWField
              sField.Index = intRef
              sField.Name = arrFieldProp(objTabStrip.Tag, 0)
              sField.Value = objTabStrip.SelectedTab
              sField.FieldType = arrFieldProp(objTabStrip.Tag, 1)
              ' Stored one higher than the argument, so a caller passing the default 0 gives
              ' PreviousTab 1.
              sField.PreviousTab = v_intPreviousTab + 1
              ' 27/11/2003 - enabled 17/09/2004
              sField.Enabled = objTabStrip.Enabled
              sField.Lookup = Nothing
              sField.Changed = False
              ' 04/02/2010 in for an enabled condition
              sField.ColColor = objTabStrip.BackColor
              sField.BackColor = objTabStrip.BackColor
              sField.SetFocus = False

              ' TabEnabled records each page's CanSelect, one clsBoolean per page in page order.
              For intTabIDX = 0 To ((objTabStrip.TabPages.Count) - 1)
                Tab = objTabStrip.TabPages.Item(intTabIDX)
                bClass = New clsBoolean
                bClass.Value = Tab.CanSelect
                sField.TabEnabled.Add(bClass)
              Next

              ' TabVisible also gets one clsBoolean per page so its positions line up with the
              ' other two lists; no value is assigned from the page here.
              For intTabIDX = 0 To ((objTabStrip.TabPages.Count) - 1)
                Tab = objTabStrip.TabPages.Item(intTabIDX)
                bClass = New clsBoolean
                sField.TabVisible.Add(bClass)
              Next

              ' Page captions in page order; write-back reads these back by position to retitle
              ' the pages.
              For intTabIDX = 0 To ((objTabStrip.TabPages.Count) - 1)
                cClass = New clsCaption
                cClass.Value = objTabStrip.TabPages.Item(intTabIDX).Text
                sField.TabCaption.Add(cClass)
              Next

              ' taking care for manual settings done with Visible off 07/04/2009
              sField.Visible = objTabStrip.Visible Or arrFieldProp(objTabStrip.Tag, 18) = "Y"
              sField.Container_Col_ID = arrFieldProp(objTabStrip.Tag, 38)
              sField.Container_Tab = arrFieldProp(objTabStrip.Tag, 39)
              sField.ContainerChanged = False

              ' 04/02/2010 - font, tabs, position, size
              sField.Font = objTabStrip.Font
              ' Tabs records the page count alongside the geometry so a hook can size its work to
              ' the number of pages.
              sField.Tabs = objTabStrip.TabPages.Count
              sField.Top = objTabStrip.Top
              sField.Left = objTabStrip.Left
              sField.Width = objTabStrip.Width
              sField.Height = objTabStrip.Height

              sWizard.Fields.Add(sField, sField.Name)

            ' Character type: column 9 "Y" means the column 44 object is a lookup control,
            ' otherwise it is a text box.
            Case "C"

              If arrFieldProp(intRef, 9) = "Y" Then
                objLookup = CType(arrFieldProp(intRef, 44), VALROTIA_Lookup.ctlLookup)
                sField = New SWField
                sField.Index = intRef
                sField.Name = arrFieldProp(objLookup.Tag, 0)
                sField.Value = objLookup.Value
                ' The Enabled rule below needs column 15 "Y" and a true column 30, and blocks rows
                ' whose column 4 is "A" unless strActivity is "ADD". Example: 15 "Y", 30 True, 4
                ' "A" gives Enabled True while adding and False in any other activity. The same
                ' rule is used for text, date, double, check box, memo and picture rows.
                sField.FieldType = arrFieldProp(objLookup.Tag, 1)
                ' 27/11/2003 - enabled within container ?
                sField.Enabled = arrFieldProp(objLookup.Tag, 15) = "Y" And arrFieldProp(objLookup.Tag, 30) And _
                                 (arrFieldProp(objLookup.Tag, 4) <> "A" Or (strActivity = "ADD"))
                sField.Changed = False

                ' 04/02/2010 forecolor added
                sField.ForeColor = objLookup.ForeColor
                sField.ColColor = objLookup.BackColor
                sField.BackColor = objLookup.BackColor
                sField.SetFocus = False
                ' taking care for manual settings done with Visible off 07/04/2009
                sField.Visible = objLookup.Visible Or arrFieldProp(objLookup.Tag, 18) = "Y"

                ' The label text comes from the object in column 45 when one is present; otherwise
                ' Label stays as SWField leaves it.
                If Not IsNothing(arrFieldProp(intRef, 45)) Then
                  sField.Label = arrFieldProp(intRef, 45).Text
                End If

                sField.Container_Col_ID = arrFieldProp(objLookup.Tag, 38)
                sField.Container_Tab = arrFieldProp(objLookup.Tag, 39)
                sField.ContainerChanged = False


                ' 04/02/2010 - font, position and size
                sField.Font = objLookup.Font
                sField.Top = objLookup.Top
                sField.Left = objLookup.Left
                sField.Width = objLookup.Width
                sField.Height = objLookup.Height

                ' definitions
                intDefIDX = UBound(objLookup.arrDefinitions, 1)
                ' The copy keeps each definition's field name (source column 0) and width (source
                ' column 3) and leaves column 1 empty. A hook that puts a value in column 1 asks
                ' the write-back pass to push it into the lookup's column 7. Example: a lookup
                ' with four definitions has UBound 3, giving a 4-by-3 array.
                arrDefinitions = New Object(intDefIDX, 2) {}
                For intIDX = 0 To intDefIDX
                  arrDefinitions(intIDX, 0) = objLookup.arrDefinitions(intIDX, 0)  ' field name
                  arrDefinitions(intIDX, 2) = objLookup.arrDefinitions(intIDX, 3)  ' column width
                  arrDefinitions(intIDX, 1) = Nothing   ' to be a comparison value if not nothing
                Next intIDX
                ' Lookup holds this separate array, so a hook's edits to it do not touch the
                ' control until write-back compares them.
                sField.Lookup = arrDefinitions

                ' where clause     18/06/2003
                sField.DefWhereClause = objLookup.DefWhereClause

                ' 11/05/2010 combo data
                sField.ComboData = Nothing

                ' ComboData starts empty, so write-back only reloads combo data when a hook
                ' supplies an array.
                sWizard.Fields.Add(sField, sField.Name)

              Else

                ' Plain text box. CursorPosition records the caret from SelStart and Value2Insert
                ' starts empty, so write-back inserts text only if a hook sets a non-empty
                ' Value2Insert.
                objTextBox = CType(arrFieldProp(intRef, 44), VALROTIA_Controls.clsTextBox)
                sField = New SWField
                sField.Index = intRef
                sField.Name = arrFieldProp(objTextBox.Tag, 0)
                sField.Value = objTextBox.Text
                sField.FieldType = arrFieldProp(objTextBox.Tag, 1)
                ' 27/11/2003 - enabled within container ?
                sField.Enabled = arrFieldProp(objTextBox.Tag, 15) = "Y" And arrFieldProp(objTextBox.Tag, 30) And _
                                 (arrFieldProp(objTextBox.Tag, 4) <> "A" Or (strActivity = "ADD"))
                sField.Lookup = Nothing
                sField.Changed = False
                sField.ColColor = objTextBox.BackColor
                sField.BackColor = objTextBox.BackColor
                ' 04/02/2010 forecolor and passwordchar
                sField.ForeColor = objTextBox.ForeColor
                ' PasswordChar is captured so a hook can read or change the masking, and
                ' write-back applies it again.
                sField.PasswordChar = objTextBox.PasswordChar
                sField.SetFocus = False
                ' taking care for manual settings done with Visible off 07/04/2009
                sField.Visible = objTextBox.Visible Or arrFieldProp(objTextBox.Tag, 18) = "Y"

                If Not IsNothing(arrFieldProp(intRef, 45)) Then
                  sField.Label = arrFieldProp(intRef, 45).Text
                End If
                sField.CursorPosition = objTextBox.SelStart  ' 19/1/05
                sField.Value2Insert = ""   ' 19/1/05
                sField.Container_Col_ID = arrFieldProp(objTextBox.Tag, 38)
                sField.Container_Tab = arrFieldProp(objTextBox.Tag, 39)
                sField.ContainerChanged = False

                sField.Top = objTextBox.Top
                sField.Left = objTextBox.Left
                sField.Width = objTextBox.Width
                sField.Height = objTextBox.Height

                ' 04/02/2010 - font
                sField.Font = objTextBox.Font


                sWizard.Fields.Add(sField, sField.Name)

              End If

            Case "D"

              ' Date box: Value is the control's own Value, with the same enabled, visibility,
              ' label and container rules as the text box but no cursor capture.
              objDateBox = CType(arrFieldProp(intRef, 44), VALROTIA_Controls.ctlDateBox)
              sField = New SWField
              sField.Index = intRef
              sField.Name = arrFieldProp(objDateBox.Tag, 0)
              sField.Value = objDateBox.Value
              sField.FieldType = arrFieldProp(objDateBox.Tag, 1)
              ' 27/11/2003 - enabled within container ?
              sField.Enabled = arrFieldProp(objDateBox.Tag, 15) = "Y" And arrFieldProp(objDateBox.Tag, 30) And _
                               (arrFieldProp(objDateBox.Tag, 4) <> "A" Or (strActivity = "ADD"))
              sField.Lookup = Nothing
              sField.Changed = False
              sField.ColColor = objDateBox.BackColor
              sField.BackColor = objDateBox.BackColor
              sField.ForeColor = objDateBox.ForeColor
              sField.SetFocus = False
              ' taking care for manual settings done with Visible off 07/04/2009
              sField.Visible = objDateBox.Visible Or arrFieldProp(objDateBox.Tag, 18) = "Y"
              If Not IsNothing(arrFieldProp(intRef, 45)) Then
                sField.Label = arrFieldProp(intRef, 45).Text
              End If

              sField.Container_Col_ID = arrFieldProp(objDateBox.Tag, 38)
              sField.Container_Tab = arrFieldProp(objDateBox.Tag, 39)
              sField.ContainerChanged = False

              sField.Top = objDateBox.Top
              sField.Left = objDateBox.Left
              sField.Width = objDateBox.Width
              sField.Height = objDateBox.Height

              ' 04/02/2010 font
              sField.Font = objDateBox.Font

              sWizard.Fields.Add(sField, sField.Name)

            ' These three codes share one branch. Column 9 "Y" picks a lookup, captured exactly as
            ' for the character type; otherwise the control is a double box whose Value is
            ' captured.
            Case "N", "S", "A"

              If arrFieldProp(intRef, 9) = "Y" Then
                objLookup = CType(arrFieldProp(intRef, 44), VALROTIA_Lookup.ctlLookup)
                sField = New SWField
                sField.Index = intRef
                sField.Name = arrFieldProp(objLookup.Tag, 0)
                sField.Value = objLookup.Value
                sField.FieldType = arrFieldProp(objLookup.Tag, 1)
                ' 27/11/2003 - enabled within container ?
                sField.Enabled = arrFieldProp(objLookup.Tag, 15) = "Y" And arrFieldProp(objLookup.Tag, 30) And _
                                 (arrFieldProp(objLookup.Tag, 4) <> "A" Or (strActivity = "ADD"))
                sField.Changed = False
                ' 04/02/2010 forecolor added
                sField.ForeColor = objLookup.ForeColor
                sField.ColColor = objLookup.BackColor
                sField.BackColor = objLookup.BackColor
                sField.SetFocus = False
                ' taking care for manual settings done with Visible off 07/04/2009
                sField.Visible = objLookup.Visible Or arrFieldProp(objLookup.Tag, 18) = "Y"

                If Not IsNothing(arrFieldProp(intRef, 45)) Then
                  sField.Label = arrFieldProp(intRef, 45).Text
                End If

                sField.Container_Col_ID = arrFieldProp(objLookup.Tag, 38)
                sField.Container_Tab = arrFieldProp(objLookup.Tag, 39)
                sField.ContainerChanged = False

                ' 04/02/2010 - font, position and size
                sField.Font = objLookup.Font
                sField.Top = objLookup.Top
                sField.Left = objLookup.Left
                sField.Width = objLookup.Width
                sField.Height = objLookup.Height

                ' definitions
                intDefIDX = UBound(objLookup.arrDefinitions, 1)
                arrDefinitions = New Object(intDefIDX, 2) {}
                For intIDX = 0 To intDefIDX
                  arrDefinitions(intIDX, 0) = objLookup.arrDefinitions(intIDX, 0)  ' field name
                  arrDefinitions(intIDX, 2) = objLookup.arrDefinitions(intIDX, 3)  ' column width
                  arrDefinitions(intIDX, 1) = Nothing   ' to be a comparison value if not nothing
                Next intIDX
                sField.Lookup = arrDefinitions

                ' where clause     18/06/2003
                sField.DefWhereClause = objLookup.DefWhereClause

                ' 11/05/2010 combo data
                sField.ComboData = Nothing

                sWizard.Fields.Add(sField, sField.Name)

              Else   'lookup not used

                'display textbox
                objDoubleBox = CType(arrFieldProp(intRef, 44), VALROTIA_Controls.ctlDoubleBox)
                ' Double box captured like the date box: value, colours, label from column 45,
                ' container settings, geometry and font.
                sField = New SWField
                sField.Index = intRef
                sField.Name = arrFieldProp(objDoubleBox.Tag, 0)
                sField.Value = objDoubleBox.Value
                sField.FieldType = arrFieldProp(objDoubleBox.Tag, 1)
                ' 27/11/2003 - enabled within container ?
                sField.Enabled = arrFieldProp(objDoubleBox.Tag, 15) = "Y" And arrFieldProp(objDoubleBox.Tag, 30) And _
                                 (arrFieldProp(objDoubleBox.Tag, 4) <> "A" Or (strActivity = "ADD"))
                sField.Lookup = Nothing
                sField.Changed = False
                sField.ColColor = objDoubleBox.BackColor
                sField.BackColor = objDoubleBox.BackColor
                sField.ForeColor = objDoubleBox.ForeColor
                sField.SetFocus = False
                ' taking care for manual settings done with Visible off 07/04/2009
                sField.Visible = objDoubleBox.Visible Or arrFieldProp(objDoubleBox.Tag, 18) = "Y"
                If Not IsNothing(arrFieldProp(intRef, 45)) Then
                  sField.Label = arrFieldProp(intRef, 45).Text
                End If

                sField.Container_Col_ID = arrFieldProp(objDoubleBox.Tag, 38)
                sField.Container_Tab = arrFieldProp(objDoubleBox.Tag, 39)
                sField.ContainerChanged = False

                ' 04/02/2010 - position and size
                sField.Top = objDoubleBox.Top
                sField.Left = objDoubleBox.Left
                sField.Width = objDoubleBox.Width
                sField.Height = objDoubleBox.Height
                ' 04/02/2010 - font, forecolor
                sField.Font = objDoubleBox.Font

                sWizard.Fields.Add(sField, sField.Name)

              End If

            Case "B"

              ' Check box. Column 28 decides how its state is stored: "Y" gives a Boolean,
              ' anything else gives the string "Y" or "N". Example: a ticked box with column 28
              ' "N" gives Value "Y", and write-back then expects "Y"/"N" in return.
              objCheckBox = CType(arrFieldProp(intRef, 44), System.Windows.Forms.CheckBox)
              sField = New SWField
              sField.Index = intRef
              sField.Name = arrFieldProp(objCheckBox.Tag, 0)
              If arrFieldProp(objCheckBox.Tag, 28) = "Y" Then
                sField.Value = CBool(objCheckBox.Checked)
              Else
                sField.Value = IIf(objCheckBox.Checked, "Y", "N")
              End If
              sField.FieldType = arrFieldProp(objCheckBox.Tag, 1)
              ' 27/11/2003 - enabled within container ?
              sField.Enabled = arrFieldProp(objCheckBox.Tag, 15) = "Y" And arrFieldProp(objCheckBox.Tag, 30) And _
                               (arrFieldProp(objCheckBox.Tag, 4) <> "A" Or (strActivity = "ADD"))
              sField.Lookup = Nothing
              sField.Changed = False
              sField.ColColor = objCheckBox.BackColor
              sField.BackColor = objCheckBox.BackColor
              ' 04/02/2010 forecolor added
              sField.ForeColor = objCheckBox.ForeColor
              sField.SetFocus = False
              ' taking care for manual settings done with Visible off 07/04/2009
              sField.Visible = objCheckBox.Visible Or arrFieldProp(objCheckBox.Tag, 18) = "Y"
              ' The check box's own text is its label; write-back copies Label back to the text.
              sField.Label = objCheckBox.Text

              sField.Container_Col_ID = arrFieldProp(objCheckBox.Tag, 38)
              sField.Container_Tab = arrFieldProp(objCheckBox.Tag, 39)
              sField.ContainerChanged = False

              sField.Top = objCheckBox.Top
              sField.Left = objCheckBox.Left
              sField.Width = objCheckBox.Width
              sField.Height = objCheckBox.Height

              ' 04/02/2010 - font
              sField.Font = objCheckBox.Font

              sWizard.Fields.Add(sField, sField.Name)

            Case "M"

              ' Memo captured like the text box, including the caret position and an empty
              ' Value2Insert for hook-driven insertion.
              objMemo = CType(arrFieldProp(intRef, 44), VALROTIA_Controls.ctlMemo)
              sField = New SWField
              sField.Index = intRef
              sField.Name = arrFieldProp(objMemo.Tag, 0)
              sField.Value = objMemo.Text
              sField.FieldType = arrFieldProp(objMemo.Tag, 1)
              ' 27/11/2003 - enabled ?
              sField.Enabled = arrFieldProp(objMemo.Tag, 15) = "Y" And arrFieldProp(objMemo.Tag, 30) And _
                               (arrFieldProp(objMemo.Tag, 4) <> "A" Or (strActivity = "ADD"))
              sField.Lookup = Nothing
              sField.Changed = False
              sField.ColColor = objMemo.BackColor
              sField.BackColor = objMemo.BackColor
              sField.SetFocus = False
              ' taking care for manual settings done with Visible off 07/04/2009
              sField.Visible = objMemo.Visible Or arrFieldProp(objMemo.Tag, 18) = "Y"
              If Not IsNothing(arrFieldProp(intRef, 45)) Then
                sField.Label = arrFieldProp(intRef, 45).Text
              End If

              sField.CursorPosition = objMemo.SelStart  ' 19/1/05
              sField.Value2Insert = ""   ' 19/1/05
              sField.Container_Col_ID = arrFieldProp(objMemo.Tag, 38)
              sField.Container_Tab = arrFieldProp(objMemo.Tag, 39)
              sField.ContainerChanged = False

              sField.Top = objMemo.Top
              sField.Left = objMemo.Left
              sField.Width = objMemo.Width
              sField.Height = objMemo.Height

              ' 04/02/2010 - font
              sField.Font = objMemo.Font

              sWizard.Fields.Add(sField, sField.Name)

            Case "P"

              ' 18/11/08 added
              objPicture = CType(arrFieldProp(intRef, 44), System.Windows.Forms.PictureBox)
              ' Picture box: no Value, colours or font are captured, only enabled state,
              ' visibility, container settings and geometry.
              sField = New SWField
              sField.Index = intRef
              sField.Name = arrFieldProp(objPicture.Tag, 0)
              ' 27/11/2003 - enabled ?
              sField.Enabled = arrFieldProp(objPicture.Tag, 15) = "Y" And arrFieldProp(objPicture.Tag, 30) And _
                               (arrFieldProp(objPicture.Tag, 4) <> "A" Or (strActivity = "ADD"))
              sField.FieldType = arrFieldProp(objPicture.Tag, 1)
              sField.Lookup = Nothing
              sField.Changed = False
              sField.SetFocus = False
              ' taking care for manual settings done with Visible off 07/04/2009
              sField.Visible = objPicture.Visible Or arrFieldProp(objPicture.Tag, 18) = "Y"

              sField.Container_Col_ID = arrFieldProp(objPicture.Tag, 38)
              sField.Container_Tab = arrFieldProp(objPicture.Tag, 39)
              sField.ContainerChanged = False

              sField.Top = objPicture.Top
              sField.Left = objPicture.Left
              sField.Width = objPicture.Width
              sField.Height = objPicture.Height

              sWizard.Fields.Add(sField, sField.Name)

            Case "L"

              objLabel = CType(arrFieldProp(intRef, 44), System.Windows.Forms.Label)
              ' Label: Value is its text and Enabled is always reported as False; write-back never
              ' sets the label's enabled state.
              sField = New SWField
              sField.Index = intRef
              sField.Name = arrFieldProp(objLabel.Tag, 0)
              sField.Value = objLabel.Text
              sField.FieldType = arrFieldProp(objLabel.Tag, 1)
              sField.Enabled = False
              sField.Lookup = Nothing
              sField.Changed = False
              sField.ColColor = objLabel.BackColor
              sField.BackColor = objLabel.BackColor
              ' 04/02/2010 forecolor added
              sField.ForeColor = objLabel.ForeColor
              sField.SetFocus = False
              ' taking care for manual settings done with Visible off 07/04/2009
              sField.Visible = objLabel.Visible Or arrFieldProp(objLabel.Tag, 18) = "Y"

              sField.Container_Col_ID = arrFieldProp(objLabel.Tag, 38)
              sField.Container_Tab = arrFieldProp(objLabel.Tag, 39)
              sField.ContainerChanged = False

              sField.Top = objLabel.Top
              sField.Left = objLabel.Left
              sField.Width = objLabel.Width
              sField.Height = objLabel.Height

              ' 04/02/2010
              sField.Font = objLabel.Font

              sWizard.Fields.Add(sField, sField.Name)

            Case "U"

              ' 03/12/2008 added unbound control handling
              If NC(arrFieldProp(intRef, 43)) = 0 Then

                ' Chosen when NC applied to column 43 gives 0: the object is a Button, and its
                ' text is the Value. Buttons, radio buttons, "H" check boxes and "Z" text boxes
                ' use only columns 15 and 30 for Enabled, without the column 4 / ADD test.
                objButton = CType(arrFieldProp(intRef, 44), System.Windows.Forms.Button)
                sField = New SWField
                sField.Index = intRef
                sField.Name = arrFieldProp(objButton.Tag, 0)
                sField.Value = objButton.Text
                ' 27/11/2003 - enabled within container ?
                sField.Enabled = arrFieldProp(objButton.Tag, 15) = "Y" And arrFieldProp(objButton.Tag, 30)
                sField.FieldType = arrFieldProp(objButton.Tag, 1)
                sField.Lookup = Nothing
                sField.Changed = False
                sField.ColColor = objButton.BackColor
                sField.BackColor = objButton.BackColor
                sField.SetFocus = False
                ' taking care for manual settings done with Visible off 07/04/2009
                sField.Visible = objButton.Visible Or arrFieldProp(objButton.Tag, 18) = "Y"

                sField.Container_Col_ID = arrFieldProp(objButton.Tag, 38)
                sField.Container_Tab = arrFieldProp(objButton.Tag, 39)
                sField.ContainerChanged = False

                sField.Top = objButton.Top
                sField.Left = objButton.Left
                sField.Width = objButton.Width
                sField.Height = objButton.Height

                ' 04/02/2010
                sField.Font = objButton.Font

                sWizard.Fields.Add(sField, sField.Name)

              Else

                ' Any other NC result means the column 44 object is a ToolStripItem; only its
                ' text, enabled state and visibility are captured, with no colours, font, geometry
                ' or container values.
                objToolStripItem = CType(arrFieldProp(intRef, 44), System.Windows.Forms.ToolStripItem)
                sField = New SWField
                sField.Index = intRef
                sField.Name = arrFieldProp(objToolStripItem.Tag, 0)
                sField.Value = objToolStripItem.Text
                ' 27/11/2003 - enabled ?
                sField.Enabled = arrFieldProp(objToolStripItem.Tag, 15) = "Y" And arrFieldProp(objToolStripItem.Tag, 30)
                sField.FieldType = arrFieldProp(objToolStripItem.Tag, 1)
                sField.Lookup = Nothing
                sField.Changed = False
                sField.SetFocus = False
                ' taking care for manual settings done with Visible off 07/04/2009
                sField.Visible = objToolStripItem.Visible Or arrFieldProp(objToolStripItem.Tag, 18) = "Y"

                sWizard.Fields.Add(sField, sField.Name)

              End If

            Case "O"

              ' Radio button: Value is its Checked state as a Boolean, and write-back converts it
              ' back with CBool.
              objRadio = CType(arrFieldProp(intRef, 44), System.Windows.Forms.RadioButton)
              sField = New SWField
              sField.Index = intRef
              sField.Name = arrFieldProp(objRadio.Tag, 0)
              sField.Value = CBool(objRadio.Checked)
              ' 27/11/2003 - enabled ?
              sField.Enabled = arrFieldProp(objRadio.Tag, 15) = "Y" And arrFieldProp(objRadio.Tag, 30)
              sField.FieldType = arrFieldProp(objRadio.Tag, 1)
              sField.Lookup = Nothing
              sField.Changed = False
              sField.ColColor = objRadio.BackColor
              sField.BackColor = objRadio.BackColor
              sField.SetFocus = False
              ' taking care for manual settings done with Visible off 07/04/2009
              sField.Visible = objRadio.Visible Or arrFieldProp(objRadio.Tag, 18) = "Y"

              sField.Container_Col_ID = arrFieldProp(objRadio.Tag, 38)
              sField.Container_Tab = arrFieldProp(objRadio.Tag, 39)
              sField.ContainerChanged = False

              sField.Top = objRadio.Top
              sField.Left = objRadio.Left
              sField.Width = objRadio.Width
              sField.Height = objRadio.Height

              ' 04/02/2010
              sField.Font = objRadio.Font

              sWizard.Fields.Add(sField, sField.Name)

            Case "H"

              ' Unlike type "B", this check box always stores a Boolean Value whatever column 28
              ' holds.
              objCheckBox = CType(arrFieldProp(intRef, 44), System.Windows.Forms.CheckBox)
              sField = New SWField
              sField.Index = intRef
              sField.Name = arrFieldProp(objCheckBox.Tag, 0)
              sField.Value = CBool(objCheckBox.Checked)
              ' 27/11/2003 - enabled ?
              sField.Enabled = arrFieldProp(objCheckBox.Tag, 15) = "Y" And arrFieldProp(objCheckBox.Tag, 30)
              sField.FieldType = arrFieldProp(objCheckBox.Tag, 1)
              sField.Lookup = Nothing
              sField.Changed = False
              sField.ColColor = objCheckBox.BackColor
              sField.BackColor = objCheckBox.BackColor
              sField.SetFocus = False
              ' taking care for manual settings done with Visible off 07/04/2009
              sField.Visible = objCheckBox.Visible Or arrFieldProp(objCheckBox.Tag, 18) = "Y"

              sField.Container_Col_ID = arrFieldProp(objCheckBox.Tag, 38)
              sField.Container_Tab = arrFieldProp(objCheckBox.Tag, 39)
              sField.ContainerChanged = False

              sField.Top = objCheckBox.Top
              sField.Left = objCheckBox.Left
              sField.Width = objCheckBox.Width
              sField.Height = objCheckBox.Height

              ' 04/02/2010
              sField.Font = objCheckBox.Font

              sWizard.Fields.Add(sField, sField.Name)

            Case "Z"

              ' Text box captured without label, foreground colour, password character or caret;
              ' write-back also sets its alignment from the value.
              objTextBox = CType(arrFieldProp(intRef, 44), VALROTIA_Controls.clsTextBox)
              sField = New SWField
              sField.Index = intRef
              sField.Name = arrFieldProp(objTextBox.Tag, 0)
              sField.Value = objTextBox.Text
              ' 27/11/2003 - enabled within container ?
              sField.Enabled = arrFieldProp(objTextBox.Tag, 15) = "Y" And arrFieldProp(objTextBox.Tag, 30)
              sField.FieldType = arrFieldProp(objTextBox.Tag, 1)
              sField.Lookup = Nothing
              sField.Changed = False
              sField.ColColor = objTextBox.BackColor
              sField.BackColor = objTextBox.BackColor
              sField.SetFocus = False
              ' taking care for manual settings done with Visible off 07/04/2009
              sField.Visible = objTextBox.Visible Or arrFieldProp(objTextBox.Tag, 18) = "Y"
              sField.Container_Col_ID = arrFieldProp(objTextBox.Tag, 38)
              sField.Container_Tab = arrFieldProp(objTextBox.Tag, 39)
              sField.ContainerChanged = False

              sField.Top = objTextBox.Top
              sField.Left = objTextBox.Left
              sField.Width = objTextBox.Width
              sField.Height = objTextBox.Height

              ' 04/02/2010 font
              sField.Font = objTextBox.Font

              sWizard.Fields.Add(sField, sField.Name)

          End Select

        End If

      End If

    Next intRef

    ' 17/1/05 add the grid attributes
    'by preference, adapt grid to fit the field infrastructure with minimal changes elsewhere
    If Not IsNothing(arrGridProp) Then
      ' One entry per row of arrGridProp. Index is the grid row number, not an arrFieldProp row,
      ' and these entries share one collection keyed by name with the control entries.
      For intRef = 0 To UBound(arrGridProp, 1)
        sField = New SWField
        sField.Index = intRef
        ' Column 4, trimmed, is the name; trimming means "Qty " and "Qty" give the same key.
        sField.Name = Trim(arrGridProp(intRef, 4))
        sField.Value = Nothing
        sField.Enabled = True
        sField.Lookup = Nothing
        sField.Changed = False
        ' Add needs both column 5 and column 0 not "Y". Overall, column 0 "Y" turns off add,
        ' delete, edit and replicate; column 5 "Y" turns off add and replicate; column 6 only
        ' replicate; column 7 only delete.
        sField.GridAddEnabled = (arrGridProp(intRef, 5) <> "Y") And _
                               (arrGridProp(intRef, 0) <> "Y")

        sField.GridDeleteEnabled = (arrGridProp(intRef, 7) <> "Y") And _
                                  (arrGridProp(intRef, 0) <> "Y")

        sField.GridEditEnabled = (arrGridProp(intRef, 0) <> "Y")

        ' next one Grid Changes 6/9/02     21/7/2005 - use Grid Change Allowed
        sField.GridReplicateEnabled = (arrGridProp(intRef, 6) <> "Y") And _
                                     (arrGridProp(intRef, 5) <> "Y") And _
                                       (arrGridProp(intRef, 0) <> "Y")
        ' Printing depends on column 8 alone, so a grid locked through column 0 can still be
        ' printed.
        sField.GridPrintEnabled = (arrGridProp(intRef, 8) <> "Y")

        sField.SetFocus = False
        ' A grid entry is visible only when column 12 is exactly "Y"; any other value, including
        ' empty, reports it hidden.
        sField.Visible = (arrGridProp(intRef, 12) = "Y")

        sWizard.Fields.Add(sField, sField.Name)
      Next intRef
    End If

    ' simulate a field for MAINTAB

    sField = New SWField
    ' MAINTAB placeholder that hooks can read or set. Its Index is not assigned here, and
    ' write-back only acts on it if an arrFieldProp row at that index is named MAINTAB.
    sField.Name = "MAINTAB"
    sField.Enabled = False
    sField.Lookup = Nothing
    sField.Changed = False
    sField.SetFocus = False
    sField.Visible = True
    sWizard.Fields.Add(sField, sField.Name)

    'For the parent form detail status
    sField = New SWField
    ' DETAILSTATUS placeholder, built the same way as MAINTAB, for hooks reporting on the parent
    ' form's detail state.
    sField.Name = "DETAILSTATUS"
    sField.Enabled = False
    sField.Lookup = Nothing
    sField.Changed = False
    sField.SetFocus = False
    sField.Visible = True
    sWizard.Fields.Add(sField, sField.Name)


    ' Starts True so that, for types 6 and 7, a validation hook that leaves the flag alone lets
    ' the recalc run and the call succeed.
    blnCheckBandAgain = True

    ' 1/5/02 Move the Wrap Lockupdate up here so that it can be called by itself above or as part of the Validinput function below
    Select Case intValidType
      ' intValidType picks exactly one objParent hook. Each hook gets the table number and the
      ' snapshot; the write-back below runs whichever branch was taken.
      Case 14
        ' Type 14 runs the after-initial-load hook.
        Call objParent.WrapLoadAfterInit(Me.TableNumber, sWizard)

      Case 15
        ' Type 15 also hands r_arrdata to the grid-filling hook together with the triggering
        ' column.
        Call objParent.WrapFillUDFGrid(Me.TableNumber, strColumnName, sWizard, r_arrdata)

      Case 2
        Call objParent.WrapButtonClick(Me.TableNumber, strColumnName, sWizard)

        ' 6/3/03 added before new
      Case 0
        ' Types 0 and 1 call the same before-new hook and differ only in the last argument, False
        ' here and True for type 1.
        Call objParent.WrapBeforeNew(Me.TableNumber, sWizard, False)

      Case 12
        ' Seeded True; whatever the before-edit hook leaves in the flag becomes the result, so a
        ' hook can refuse the edit.
        blnPeNRActivate = True
        Call objParent.WrapBeforeEdit(Me.TableNumber, sWizard, blnPeNRActivate)
        blnReturnValue = blnPeNRActivate

        ' 14/11/2004 VB6 new commandbutton only event added
      Case 1
        Call objParent.WrapBeforeNew(Me.TableNumber, sWizard, True)

      Case 4
        ' Types 4 and 5 pass the current activity so the save hooks can tell, for example, an add
        ' from an edit.
        Call objParent.WrapJustAfterSave(Me.TableNumber, sWizard, strActivity)

      Case 5
        Call objParent.WrapJustBeforeSave(Me.TableNumber, sWizard, strActivity)

      Case 16
        ' r_blnLock is passed on so the lock hook can set the caller's lock flag.
        Call objParent.WrapJustBeforeLock(Me.TableNumber, sWizard, strActivity, r_blnLock)

      Case 3
        ' The second argument is True when strColumnName is empty. Example: "" asks for a recalc
        ' of the whole record, while "PRICE" passes False plus that column name.
        objParent.WrapReCalc(Me.TableNumber, Len(strColumnName) = 0, strColumnName, sWizard, strActivity)
        ' 16/08/2010 only really need this for a recalc with no change being accepted and to avoid within ADD
        If Len(strColumnName) = 0 And strActivity <> "ADD" Then
          ' Reference lookups are reloaded only after a whole-record recalc and never while
          ' adding.
          Call CommonRef.SetRefLookups(objRefCommonDB, intDBType, Me.TableNumber, arrFieldProp)
        End If

      Case 13
        ' Type 13 reports that the triggering column received focus.
        objParent.WrapSWGotFocus(Me.TableNumber, strColumnName, sWizard, strActivity)

      Case 8
        ' Type 8 runs before a cancel, with the current activity.
        Call objParent.WrapJustBeforeCancel(Me.TableNumber, sWizard, strActivity)

      Case 6, 7

        ' Type 6 sets the recalc flag True and type 7 sets it False. The recalc hook runs only if
        ' blnCheckBandAgain is still True after validation, and that flag is also the result.
        ' Example: validation sets it False, so the call returns False and no recalc runs.
        blnRecalc = (intValidType = 6)
        Call objParent.WrapValidInput(Me.TableNumber, blnRecalc, strColumnName, sWizard, blnCheckBandAgain, strActivity)
        blnReturnValue = blnCheckBandAgain
        ' do recalc
        If blnCheckBandAgain Then
          Call objParent.WrapReCalc(Me.TableNumber, blnRecalc, strColumnName, sWizard, strActivity)
        End If

      Case 10
        ' Type 10 passes the spin direction, the only place v_blnSpinUp is used.
        Call objParent.WrapSpinChange(Me.TableNumber, strColumnName, sWizard, v_blnSpinUp)

    End Select

    ' 11/05/2010 set combo data
    ' handle list of strings combo adds

    ' we need to have a combo data test for some classes otherwise the records lookup events are getting
    ' run each time causing big problems (which is to be expected)

    Dim intListIDX As Integer

    ' Write-back pass. Fields is walked from 1 to Count, so it is indexed from one, and grid
    ' entries and placeholders are visited along with control entries.
    For intListIDX = 1 To sWizard.Fields.Count

      sField = sWizard.Fields.Item(intListIDX)

      ' An entry is applied only if a hook marked it Changed, its Index is inside arrFieldProp,
      ' and that row's column 0 still equals its name. The name test stops a grid entry, whose
      ' Index is a grid row, from being written onto an unrelated control row that shares the
      ' number.
      If sField.Changed And sField.Index >= 0 AndAlso sField.Index <= UBound(arrFieldProp) AndAlso _
         arrFieldProp(sField.Index, 0) = sField.Name Then
        ' The type code is re-read from arrFieldProp rather than taken from FieldType, so a hook
        ' that alters FieldType does not change how the control is cast.
        Select Case arrFieldProp(sField.Index, 1)

          Case "F"

            ' Each branch sets the control and also updates arrFieldProp columns 30 and 18 (and
            ' 38/39 where present), so the next capture starts from the state the hook set.
            ctlCol = CType(arrFieldProp(sField.Index, 44), System.Windows.Forms.Control)
            ctlCol.Enabled = sField.Enabled
            arrFieldProp(ctlCol.Tag, 30) = sField.Enabled
            ctlCol.BackColor = sField.ColColor
            ctlCol.BackColor = sField.BackColor
            ' Column 18 is rewritten as "Y" or "N" from Visible, matching the "Y" test used when
            ' capturing.
            arrFieldProp(ctlCol.Tag, 18) = IIf(sField.Visible, "Y", "N")
            ctlCol.Visible = sField.Visible

            ' The hook's Label becomes the container's caption.
            ctlCol.Text = sField.Label

            ' 04/02/2010 font addded -- position and size missed out
            ctlCol.Font = sField.Font
            ctlCol.Top = sField.Top
            ctlCol.Left = sField.Left
            ctlCol.Width = sField.Width
            ctlCol.Height = sField.Height
            ' 03/11/2015 Set the container values
            arrFieldProp(ctlCol.Tag, 38) = sField.Container_Col_ID
            arrFieldProp(ctlCol.Tag, 39) = sField.Container_Tab

          Case "T"

            ' Tab strip write-back: enabled state, colours, visibility, font, page captions,
            ' selection, geometry and container settings.
            TabStrip = CType(arrFieldProp(sField.Index, 44), System.Windows.Forms.TabControl)
            TabStrip.Enabled = sField.Enabled
            arrFieldProp(TabStrip.Tag, 30) = sField.Enabled
            TabStrip.BackColor = sField.ColColor
            TabStrip.BackColor = sField.BackColor

            ' 04/02/2010 visible missed not done so needed for forecolor issue 'Z'
            arrFieldProp(TabStrip.Tag, 18) = IIf(sField.Visible, "Y", "N")
            TabStrip.Visible = sField.Visible

            ' 04/02/2010 these are not actually affected by a change but only loaded once
            ' but fix anyway

            ' 04/02/2010 font tabs, position and size
            TabStrip.Font = sField.Font

            ' 23/02/2007 VB6 fix
            For intTabIDX = 0 To ((TabStrip.TabPages.Count) - 1)
            Next

            For intTabIDX = 0 To ((TabStrip.TabPages.Count) - 1)
            Next

            ' Page n-1 gets TabCaption entry n, so the caption list must have at least as many
            ' entries as the strip has pages.
            For intTabIDX = 0 To ((TabStrip.TabPages.Count) - 1)
              TabStrip.TabPages.Item(intTabIDX).Text = sField.TabCaption(intTabIDX + 1).Value
            Next

            ' The selection changes only when Value is a TabPage belonging to this strip; any
            ' other value leaves the current page selected.
            If TypeOf sField.Value Is System.Windows.Forms.TabPage AndAlso _
               TabStrip.TabPages.Contains(CType(sField.Value, System.Windows.Forms.TabPage)) Then
              TabStrip.SelectedTab = CType(sField.Value, System.Windows.Forms.TabPage)
            End If

            TabStrip.Top = sField.Top
            TabStrip.Left = sField.Left
            TabStrip.Width = sField.Width
            TabStrip.Height = sField.Height

            ' 03/11/2015 Set the container values
            arrFieldProp(TabStrip.Tag, 38) = sField.Container_Col_ID
            arrFieldProp(TabStrip.Tag, 39) = sField.Container_Tab

          Case "C"

            ' Lookup write-back goes in this order: filter values from the definitions, then combo
            ' data, then value and appearance, then where clause. Each of the three reload steps
            ' may refresh the control separately.
            If arrFieldProp(sField.Index, 9) = "Y" Then

              objLookup = CType(arrFieldProp(sField.Index, 44), VALROTIA_Lookup.ctlLookup)
              arDefs = sField.Lookup

              ' Each definition row the hook gave a column 1 value is matched by field name
              ' against the lookup's own definitions, and the value is stored in their column 7.
              ' Example: the hook sets "CODE" to "X". If the lookup's "CODE" row already holds "X"
              ' in column 7, nothing reloads; if it was empty or held "Y", the array is stored
              ' back and the lookup refreshes.
              For intIDX = 0 To UBound(arDefs, 1)
                If Not IsNothing(arDefs(intIDX, 1)) Then
                  arrDefinitions = objLookup.arrDefinitions
                  blnCancel = False
                  For intLimit = 0 To UBound(arrDefinitions, 1)
                    ' Every lookup definition with the same field name is updated, not just the
                    ' first.
                    If arDefs(intIDX, 0) = arrDefinitions(intLimit, 0) Then
                      If IsNothing(arrDefinitions(intLimit, 7)) Or _
                         arrDefinitions(intLimit, 7) <> arDefs(intIDX, 1) Then
                        blnCancel = True
                      End If
                      arrDefinitions(intLimit, 7) = arDefs(intIDX, 1)
                    End If
                  Next intLimit
                  ' blnCancel is reset for each hook row, so several changed rows can cause
                  ' several refreshes. strActivity reads "LOAD" while each refresh runs and is
                  ' restored afterwards.
                  If blnCancel Then
                    objLookup.arrDefinitions = arrDefinitions
                    strActNow = strActivity
                    strActivity = "LOAD"
                    objLookup.Refresh()
                    strActivity = strActNow
                  End If
                End If
              Next intIDX

              ' Combo data is applied only when a hook supplied an array, and it refreshes the
              ' lookup under "LOAD" like the definition change.
              If (Not IsNothing(sField.ComboData)) Then
                If (IsArray(sField.ComboData)) Then
                  objLookup.ComboData = sField.ComboData
                  strActNow = strActivity
                  strActivity = "LOAD"
                  objLookup.Refresh()
                  strActivity = strActNow
                End If
              End If

              ' Value is set after any refreshes above, so it is applied to the reloaded list
              ' rather than overwritten by the refresh.
              objLookup.Value = sField.Value
              objLookup.Enabled = sField.Enabled
              arrFieldProp(objLookup.Tag, 30) = sField.Enabled

              ' 04/02/2010 forecolor
              objLookup.ForeColor = sField.ForeColor
              objLookup.BackColor = sField.ColColor
              objLookup.BackColor = sField.BackColor
              arrFieldProp(objLookup.Tag, 18) = IIf(sField.Visible, "Y", "N")
              objLookup.Visible = sField.Visible

              ' 04/02/2010 font position and size
              objLookup.Font = sField.Font
              objLookup.Top = sField.Top
              objLookup.Left = sField.Left
              objLookup.Width = sField.Width
              objLookup.Height = sField.Height

              ' 03/11/2015 Set the container values
              arrFieldProp(objLookup.Tag, 38) = sField.Container_Col_ID
              arrFieldProp(objLookup.Tag, 39) = sField.Container_Tab

              ' where clause added 06/08/2003
              If objLookup.DefWhereClause <> sField.DefWhereClause Then
                ' A changed where clause is stored and the lookup reloaded under "LOAD"; an
                ' unchanged one causes no reload.
                objLookup.DefWhereClause = sField.DefWhereClause
                strActNow = strActivity
                strActivity = "LOAD"
                objLookup.Refresh()
                strActivity = strActNow
              End If

              ' Focus is moved only when the hook asked for it and the control is both enabled and
              ' visible.
              If sField.SetFocus Then
                If objLookup.Enabled And objLookup.Visible Then
                  objLookup.Focus()
                End If
              End If

            Else

              ' Text box write-back: text, enabled state, colours, password character, visibility,
              ' geometry and container settings.
              objTextBox = CType(arrFieldProp(sField.Index, 44), VALROTIA_Controls.clsTextBox)
              objTextBox.Text = sField.Value
              objTextBox.Enabled = sField.Enabled
              arrFieldProp(objTextBox.Tag, 30) = sField.Enabled
              objTextBox.BackColor = sField.ColColor
              objTextBox.BackColor = sField.BackColor
              objTextBox.ForeColor = sField.ForeColor
              objTextBox.PasswordChar = sField.PasswordChar
              arrFieldProp(objTextBox.Tag, 18) = IIf(sField.Visible, "Y", "N")
              objTextBox.Visible = sField.Visible
              ' 04/02/2010 font
              objTextBox.Font = sField.Font
              objTextBox.Top = sField.Top
              objTextBox.Left = sField.Left
              objTextBox.Width = sField.Width
              objTextBox.Height = sField.Height

              ' 03/11/2015 Set the container values
              arrFieldProp(objTextBox.Tag, 38) = sField.Container_Col_ID
              arrFieldProp(objTextBox.Tag, 39) = sField.Container_Tab

              If Len(sField.Value2Insert) > 0 Then
                ' A non-empty Value2Insert is placed as selected text at the caret position
                ' captured earlier, and the box then takes focus even if SetFocus is False.
                objTextBox.SelStart = sField.CursorPosition
                objTextBox.SelText = sField.Value2Insert   ' 19/1/05
                objTextBox.Focus()
              End If

              ' A separate, explicit focus request is honoured only if the box is enabled and
              ' visible.
              If sField.SetFocus Then
                If objTextBox.Enabled And objTextBox.Visible Then
                  objTextBox.Focus()
                End If
              End If

            End If

          Case "D"

            ' Date box write-back mirrors the capture: value, enabled state, colours, visibility,
            ' font, geometry and container settings.
            objDateBox = CType(arrFieldProp(sField.Index, 44), VALROTIA_Controls.ctlDateBox)
            objDateBox.Value = sField.Value
            objDateBox.Enabled = sField.Enabled
            arrFieldProp(objDateBox.Tag, 30) = sField.Enabled
            objDateBox.BackColor = sField.ColColor
            objDateBox.BackColor = sField.BackColor
            objDateBox.ForeColor = sField.ForeColor
            arrFieldProp(objDateBox.Tag, 18) = IIf(sField.Visible, "Y", "N")
            objDateBox.Visible = sField.Visible

            ' 04/02/2010 font, position and size
            objDateBox.Font = sField.Font
            objDateBox.Top = sField.Top
            objDateBox.Left = sField.Left
            objDateBox.Width = sField.Width
            objDateBox.Height = sField.Height

            ' 03/11/2015 Set the container values
            arrFieldProp(objDateBox.Tag, 38) = sField.Container_Col_ID
            arrFieldProp(objDateBox.Tag, 39) = sField.Container_Tab

            If sField.SetFocus Then
              If objDateBox.Enabled And objDateBox.Visible Then
                objDateBox.Focus()
              End If
            End If

          Case "N", "S", "A"

            If arrFieldProp(sField.Index, 9) = "Y" Then

              ' Same lookup write-back sequence as the character type: definition filters, combo
              ' data, value and appearance, then where clause.
              objLookup = CType(arrFieldProp(sField.Index, 44), VALROTIA_Lookup.ctlLookup)
              arDefs = sField.Lookup

              ' Matching by field name and updating column 7, with a "LOAD" refresh when any
              ' stored value was empty or different.
              For intIDX = 0 To UBound(arDefs, 1)
                If Not IsNothing(arDefs(intIDX, 1)) Then
                  arrDefinitions = objLookup.arrDefinitions
                  blnCancel = False
                  For intLimit = 0 To UBound(arrDefinitions, 1)
                    If arDefs(intIDX, 0) = arrDefinitions(intLimit, 0) Then
                      If IsNothing(arrDefinitions(intLimit, 7)) Or _
                         arrDefinitions(intLimit, 7) <> arDefs(intIDX, 1) Then
                        blnCancel = True
                      End If
                      arrDefinitions(intLimit, 7) = arDefs(intIDX, 1)
                    End If
                  Next intLimit
                  If blnCancel Then
                    objLookup.arrDefinitions = arrDefinitions
                    strActNow = strActivity
                    strActivity = "LOAD"
                    objLookup.Refresh()
                    strActivity = strActNow
                  End If
                End If
              Next intIDX

              If (Not IsNothing(sField.ComboData)) Then
                If (IsArray(sField.ComboData)) Then
                  objLookup.ComboData = sField.ComboData
                  strActNow = strActivity
                  strActivity = "LOAD"
                  objLookup.Refresh()
                  strActivity = strActNow
                End If
              End If

              objLookup.Value = sField.Value
              objLookup.Enabled = sField.Enabled
              arrFieldProp(objLookup.Tag, 30) = sField.Enabled
              ' 04/02/2010 forecolor
              objLookup.ForeColor = sField.ForeColor
              objLookup.BackColor = sField.ColColor
              objLookup.BackColor = sField.BackColor
              arrFieldProp(objLookup.Tag, 18) = IIf(sField.Visible, "Y", "N")
              objLookup.Visible = sField.Visible

              ' 04/02/2010 font, position and size
              objLookup.Font = sField.Font
              objLookup.Top = sField.Top
              objLookup.Left = sField.Left
              objLookup.Width = sField.Width
              objLookup.Height = sField.Height

              ' 03/11/2015 Set the container values
              arrFieldProp(objLookup.Tag, 38) = sField.Container_Col_ID
              arrFieldProp(objLookup.Tag, 39) = sField.Container_Tab

              ' 18/06/2003 where clause
              If objLookup.DefWhereClause <> sField.DefWhereClause Then
                objLookup.DefWhereClause = sField.DefWhereClause
                strActNow = strActivity
                strActivity = "LOAD"
                objLookup.Refresh()
                strActivity = strActNow
              End If

              If sField.SetFocus Then
                If objLookup.Enabled And objLookup.Visible Then
                  objLookup.Focus()
                End If
              End If

            Else

              ' Double box write-back: value, enabled state, colours, visibility, font, geometry
              ' and container settings, then optional focus.
              objDoubleBox = CType(arrFieldProp(sField.Index, 44), VALROTIA_Controls.ctlDoubleBox)
              objDoubleBox.Value = sField.Value
              objDoubleBox.Enabled = sField.Enabled
              arrFieldProp(objDoubleBox.Tag, 30) = sField.Enabled
              objDoubleBox.BackColor = sField.ColColor
              objDoubleBox.BackColor = sField.BackColor
              objDoubleBox.ForeColor = sField.ForeColor
              arrFieldProp(objDoubleBox.Tag, 18) = IIf(sField.Visible, "Y", "N")
              objDoubleBox.Visible = sField.Visible

              ' 04/02/2010 font, position and size
              objDoubleBox.Font = sField.Font
              objDoubleBox.Top = sField.Top
              objDoubleBox.Left = sField.Left
              objDoubleBox.Width = sField.Width
              objDoubleBox.Height = sField.Height

              ' 03/11/2015 Set the container values
              arrFieldProp(objDoubleBox.Tag, 38) = sField.Container_Col_ID
              arrFieldProp(objDoubleBox.Tag, 39) = sField.Container_Tab

              If sField.SetFocus Then
                If objDoubleBox.Enabled And objDoubleBox.Visible Then
                  objDoubleBox.Focus()
                End If
              End If
            End If

          Case "B"

            objCheckBox = CType(arrFieldProp(sField.Index, 44), System.Windows.Forms.CheckBox)
            ' Column 28 decides how Value is read back. With "Y" it is converted by CBool;
            ' otherwise only the exact string "Y" ticks the box. Example: "N", "y" or empty all
            ' leave it unticked.
            If arrFieldProp(objCheckBox.Tag, 28) = "Y" Then
              objCheckBox.Checked = CBool(sField.Value)
            Else
              objCheckBox.Checked = (sField.Value = "Y")
            End If
            objCheckBox.Enabled = sField.Enabled
            arrFieldProp(objCheckBox.Tag, 30) = sField.Enabled
            objCheckBox.BackColor = sField.ColColor
            objCheckBox.BackColor = sField.BackColor
            objCheckBox.ForeColor = sField.ForeColor
            arrFieldProp(objCheckBox.Tag, 18) = IIf(sField.Visible, "Y", "N")
            objCheckBox.Visible = sField.Visible
            ' 04/02/2010 label text missed out
            objCheckBox.Text = sField.Label

            ' 04/02/2010 font, position and size
            objCheckBox.Font = sField.Font
            objCheckBox.Top = sField.Top
            objCheckBox.Left = sField.Left
            objCheckBox.Width = sField.Width
            objCheckBox.Height = sField.Height

            ' 03/11/2015 Set the container values
            arrFieldProp(objCheckBox.Tag, 38) = sField.Container_Col_ID
            arrFieldProp(objCheckBox.Tag, 39) = sField.Container_Tab

            If sField.SetFocus Then
              If objCheckBox.Enabled And objCheckBox.Visible Then
                objCheckBox.Focus()
              End If
            End If

          Case "M"

            objMemo = CType(arrFieldProp(sField.Index, 44), VALROTIA_Controls.ctlMemo)
            objMemo.Text = sField.Value
            ' For memos, Enabled is applied as Locked = Not Enabled, so a disabled memo stays
            ' enabled on screen but read-only. The focus test below therefore uses the memo's own
            ' Enabled, not the hook's.
            objMemo.Locked = Not sField.Enabled
            arrFieldProp(objMemo.Tag, 30) = sField.Enabled
            objMemo.BackColor = sField.ColColor
            objMemo.BackColor = sField.BackColor
            arrFieldProp(objMemo.Tag, 18) = IIf(sField.Visible, "Y", "N")
            objMemo.Visible = sField.Visible

            ' 04/02/2010 font, position and size
            objMemo.Font = sField.Font
            objMemo.Top = sField.Top
            objMemo.Left = sField.Left
            objMemo.Width = sField.Width
            objMemo.Height = sField.Height

            ' 03/11/2015 Set the container values
            arrFieldProp(objMemo.Tag, 38) = sField.Container_Col_ID
            arrFieldProp(objMemo.Tag, 39) = sField.Container_Tab

            ' As with the text box, a non-empty Value2Insert is inserted at the captured caret
            ' position and the memo takes focus.
            If Len(sField.Value2Insert) > 0 Then
              objMemo.SelStart = sField.CursorPosition   ' 19/1/05
              objMemo.SelText = sField.Value2Insert
              objMemo.Focus()
            End If

            If sField.SetFocus Then
              If objMemo.Enabled And objMemo.Visible Then
                objMemo.Focus()
              End If
            End If

            ' 18/11/08 added
          Case "P"

            ' Picture write-back sets only enabled state (also in column 30), on-screen visibility
            ' and container settings; column 18 and geometry are not written here.
            objPicture = CType(arrFieldProp(sField.Index, 44), System.Windows.Forms.PictureBox)
            objPicture.Enabled = sField.Enabled
            arrFieldProp(objPicture.Tag, 30) = sField.Enabled
            objPicture.Visible = sField.Visible

            ' 03/11/2015 Set the container values
            arrFieldProp(objPicture.Tag, 38) = sField.Container_Col_ID
            arrFieldProp(objPicture.Tag, 39) = sField.Container_Tab

          Case "L"

            objLabel = CType(arrFieldProp(sField.Index, 44), System.Windows.Forms.Label)
            ' Numbers are right-aligned and anything else left-aligned. Example: "12.50" goes to
            ' MiddleRight, "N/A" to MiddleLeft.
            If IsNumeric(sField.Value) Then
              objLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
            Else
              objLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            End If
            objLabel.Text = sField.Value
            objLabel.BackColor = sField.ColColor
            objLabel.BackColor = sField.BackColor
            ' 04/02/2010 forecolor
            objLabel.ForeColor = sField.ForeColor
            arrFieldProp(objLabel.Tag, 18) = IIf(sField.Visible, "Y", "N")
            objLabel.Visible = sField.Visible

            ' 04/02/2010 font, position and size
            objLabel.Font = sField.Font
            objLabel.Top = sField.Top
            objLabel.Left = sField.Left
            objLabel.Width = sField.Width
            objLabel.Height = sField.Height

            ' 03/11/2015 Set the container values
            arrFieldProp(objLabel.Tag, 38) = sField.Container_Col_ID
            arrFieldProp(objLabel.Tag, 39) = sField.Container_Tab


          Case "U"

            ' 03/12/2008 added unbound control handling
            If NC(arrFieldProp(sField.Index, 43)) = 0 Then

              ' Button write-back: enabled state, colours, visibility, caption from Value, font,
              ' geometry and container settings.
              objButton = CType(arrFieldProp(sField.Index, 44), System.Windows.Forms.Button)
              objButton.Enabled = sField.Enabled
              arrFieldProp(objButton.Tag, 30) = sField.Enabled
              objButton.BackColor = sField.ColColor
              objButton.BackColor = sField.BackColor
              arrFieldProp(objButton.Tag, 18) = IIf(sField.Visible, "Y", "N")
              objButton.Visible = sField.Visible
              objButton.Text = sField.Value

              ' 04/02/2010 font, position and size
              objButton.Font = sField.Font
              objButton.Top = sField.Top
              objButton.Left = sField.Left
              objButton.Width = sField.Width
              objButton.Height = sField.Height

              ' 03/11/2015 Set the container values
              arrFieldProp(objButton.Tag, 38) = sField.Container_Col_ID
              arrFieldProp(objButton.Tag, 39) = sField.Container_Tab

            Else

              ' ToolStripItem write-back: enabled state, visibility and text only, with columns 30
              ' and 18 kept in step.
              objToolStripItem = CType(arrFieldProp(sField.Index, 44), System.Windows.Forms.ToolStripItem)
              objToolStripItem.Enabled = sField.Enabled
              arrFieldProp(objToolStripItem.Tag, 30) = sField.Enabled
              arrFieldProp(objToolStripItem.Tag, 18) = IIf(sField.Visible, "Y", "N")
              objToolStripItem.Visible = sField.Visible
              objToolStripItem.Text = sField.Value

              ' find associated label if any
              objToolStripItem = CType(arrFieldProp(sField.Index, 45), System.Windows.Forms.ToolStripItem)
              ' The companion item in column 45, when present, follows the main item's visibility
              ' so the two are shown or hidden together.
              If Not IsNothing(objToolStripItem) Then
                objToolStripItem.Visible = sField.Visible
              End If            ' excludes labels not in statusstrip 08/08/2018 fix

            End If

          Case "O"

            ' Radio button write-back: enabled state, colours, visibility, Checked via CBool of
            ' Value, font, geometry and container settings.
            objRadio = CType(arrFieldProp(sField.Index, 44), System.Windows.Forms.RadioButton)
            objRadio.Enabled = sField.Enabled
            arrFieldProp(objRadio.Tag, 30) = sField.Enabled
            objRadio.BackColor = sField.ColColor
            objRadio.BackColor = sField.BackColor
            arrFieldProp(objRadio.Tag, 18) = IIf(sField.Visible, "Y", "N")
            objRadio.Visible = sField.Visible
            objRadio.Checked = CBool(sField.Value)

            ' 04/02/2010 font, position and size
            objRadio.Font = sField.Font
            objRadio.Top = sField.Top
            objRadio.Left = sField.Left
            objRadio.Width = sField.Width
            objRadio.Height = sField.Height

            ' 03/11/2015 Set the container values
            arrFieldProp(objRadio.Tag, 38) = sField.Container_Col_ID
            arrFieldProp(objRadio.Tag, 39) = sField.Container_Tab

          Case "H"

            ' Type "H" check box: Checked always comes from CBool of Value, whatever column 28
            ' holds.
            objCheckBox = CType(arrFieldProp(sField.Index, 44), System.Windows.Forms.CheckBox)
            objCheckBox.Enabled = sField.Enabled
            arrFieldProp(objCheckBox.Tag, 30) = sField.Enabled
            objCheckBox.BackColor = sField.ColColor
            objCheckBox.BackColor = sField.BackColor
            arrFieldProp(objCheckBox.Tag, 18) = IIf(sField.Visible, "Y", "N")
            objCheckBox.Visible = sField.Visible
            objCheckBox.Checked = CBool(sField.Value)

            ' 04/02/2010 font, position and size
            objCheckBox.Font = sField.Font
            objCheckBox.Top = sField.Top
            objCheckBox.Left = sField.Left
            objCheckBox.Width = sField.Width
            objCheckBox.Height = sField.Height

            ' 03/11/2015 Set the container values
            arrFieldProp(objCheckBox.Tag, 38) = sField.Container_Col_ID
            arrFieldProp(objCheckBox.Tag, 39) = sField.Container_Tab

          Case "Z"

            ' Type "Z" text box: enabled state, colours, visibility and text, then font, geometry
            ' and container settings.
            objTextBox = CType(arrFieldProp(sField.Index, 44), VALROTIA_Controls.clsTextBox)
            objTextBox.Enabled = sField.Enabled
            arrFieldProp(objTextBox.Tag, 30) = sField.Enabled
            objTextBox.BackColor = sField.ColColor
            objTextBox.BackColor = sField.BackColor
            arrFieldProp(objTextBox.Tag, 18) = IIf(sField.Visible, "Y", "N")
            objTextBox.Visible = sField.Visible
            objTextBox.Text = sField.Value

            ' 04/02/2010 font, position and size
            objTextBox.Font = sField.Font
            objTextBox.Top = sField.Top
            objTextBox.Left = sField.Left
            objTextBox.Width = sField.Width
            objTextBox.Height = sField.Height

            ' 03/11/2015 Set the container values
            arrFieldProp(objTextBox.Tag, 38) = sField.Container_Col_ID
            arrFieldProp(objTextBox.Tag, 39) = sField.Container_Tab
            ' Alignment is 1 for a numeric value and 0 otherwise. Example: "42" gives 1 and "abc"
            ' gives 0.
            objTextBox.Alignment = IIf(IsNumeric(sField.Value), 1, 0)
        End Select

      End If

    Next intListIDX

    ' True unless the type 12 or type 6/7 branch replaced it; the write-back pass never changes
    ' it.
    Return blnReturnValue

  End Function


End Class
