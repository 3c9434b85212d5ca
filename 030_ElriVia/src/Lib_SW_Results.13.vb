' Recomputes the derived display state of a contact screen object after a load or a single field
' change, writing values, labels, grid filters, combo data and enabled flags back into the
' late-bound R_objSW fields and marking each touched field with Changed = True. Option Strict Off
' is what allows the Object parameter to be indexed by field name and read through properties such
' as Value and GridSQLWhere. V_blnCheckAll runs every section, while V_strColumnName limits the
' bill-to/ship-to and contact-type sections to matching columns. Other steps run on every call:
' the referred-by label, the grid restrictions, the notes stamp driven by the DT request value,
' and the blank-name update.
Option Strict Off
Option Explicit On

Imports System.Web.UI.WebControls
Imports CommonSystem.clsSystem
Imports CommonDBLayer
Imports WebPlanner

Partial Module Lib_SW_Results


    ''' <summary>
    ''' Purpose:  Recalcs all of the fields in the Contact screen after an access.
    ''' </summary>
    ''' <remarks>Values should be passed back in their internal DB values - NOT the formatted form.</remarks>
    Private Sub RecalcContacts(ByRef Sys As CommonSystem.clsSystem, ByVal V_blnCheckAll As Boolean, ByVal V_strColumnName As String, ByRef R_objSW As Object, ByVal V_strActivity As String)
        Dim strSQL As String = ""
        Dim objDef As New CommonDBLayer.Arrayset
        Dim intUserFieldCounter As Integer = 0
        Dim objRefSL As New CommonDBLayer.Arrayset
        Dim objRs As CommonDBLayer.Arrayset

        ' InStr does a case-insensitive substring search of the pipe-separated list, so
        ' "InvShipToAssociateID" matches, and so would any shorter fragment of either name.
        If V_blnCheckAll Or InStr(1, "INVBILLTOASSOCIATEID|INVSHIPTOASSOCIATEID", V_strColumnName, CompareMethod.Text) > 0 Then
            ' An ID of zero or less means no associate, and the label is then set to a single
            ' space rather than to an empty string.
            If R_objSW("InvBillToAssociateID").Value > 0 Then
                R_objSW("Lbl_BillTo_Info").Value = Lookup_Label_Info(Sys, "ASSOCIATE", "NAME_ADDRESS", R_objSW("InvBillToAssociateID").Value)
            Else
                R_objSW("Lbl_BillTo_Info").Value = " "
            End If
            R_objSW("Lbl_BillTo_Info").Changed = True
            If R_objSW("InvShipToAssociateID").Value > 0 Then
                R_objSW("Lbl_ShipTo_Info").Value = Lookup_Label_Info(Sys, "ASSOCIATE", "NAME_ADDRESS", R_objSW("InvShipToAssociateID").Value)
            Else
                R_objSW("Lbl_ShipTo_Info").Value = " "
            End If
            R_objSW("Lbl_ShipTo_Info").Changed = True
        End If

        ' This label is rebuilt on every call, whatever column changed.
        If R_objSW("ReferredByID").Value > 0 Then
            R_objSW("LBL_REFERREDBY_INFO").Value = Lookup_Label_Info(Sys, "CONTACT", "NAME_NO_ID", R_objSW("ReferredByID").Value)
        Else
            R_objSW("LBL_REFERREDBY_INFO").Value = " "
        End If
        R_objSW("LBL_REFERREDBY_INFO").Changed = True

        ' The Activities and Documents filters are replaced outright, not appended to. They come
        ' from GetRecordRestrictions with codes 57 and 66.
        If Sys.objSecurity.OverridePrivateFlag = False Then
            R_objSW("Activities").GridSQLWhere = SecurityHTML.GetRecordRestrictions(Sys, 57, "", "", "")
            R_objSW("Activities").Changed = True
            R_objSW("Documents").GridSQLWhere = SecurityHTML.GetRecordRestrictions(Sys, 66, "", "", "")
            R_objSW("Documents").Changed = True
        End If

        If V_blnCheckAll Then
            ' This appends to the existing filter, so each full recalculation on the same object
            ' adds the restriction text again.
            R_objSW("Tab_Contacts").GridSQLWhere = R_objSW("Tab_Contacts").GridSQLWhere & SecurityHTML.GetRecordRestrictions(Sys, 57, "", "", "")
            R_objSW("Tab_Contacts").Changed = True
        End If


        If V_blnCheckAll Then
            ' Both combos are rebuilt from the values currently held in R_objSW, so they reflect
            ' any names set earlier.
            R_objSW("DisplayName").ComboData = SetDisplayName(R_objSW)
            R_objSW("DisplayName").Changed = True
            R_objSW("Salutation").ComboData = SetSalutation(R_objSW)
            R_objSW("Salutation").Changed = True
        End If

        If V_blnCheckAll Or V_strColumnName = "CONTACTTYPE" Then
            ' Single quotes are doubled for the SQL literal, so a code of O'X becomes 'O''X'.
            strSQL = "SELECT * FROM Lookup_ContactTypes WHERE Code = '" & ("" & R_objSW("ContactType").Value).Replace("'", "''") & "'"
            If Sys.objCommonDB.OpenArraySet(strSQL, objDef) = True Then
                If objDef.IsEmptySet() = False Then
                    R_objSW("STR_CONTACTTYPEDESC").Value = objDef.Fields("Description").Value
                    R_objSW("STR_CONTACTTYPEDESC").Changed = True

                    ' Event01Date is flagged even when no label is rewritten below.
                    R_objSW.Fields.Item("Event01Date").Changed = True

                    ' When the flag is "Y", labels come from the contact type row. PadLeft turns 7
                    ' into "07", so User07 takes User07Desc plus a trailing space. The loop covers
                    ' User01 to User20, followed by Event01 to Event04.
                    If objDef.DefField("OverwriteDefaultLabels").Value = "Y" Then
                        For intUserFieldCounter = 1 To 20
                            R_objSW.Fields.Item("User" & Utility.PadLeft(Trim(Str(intUserFieldCounter)), 2, "0")).Label _
                             = objDef.Fields("User" & Utility.PadLeft(Trim(Str(intUserFieldCounter)), 2, "0") & "Desc").Value & " "
                            R_objSW.Fields.Item("User" & Utility.PadLeft(Trim(Str(intUserFieldCounter)), 2, "0")).Changed = True
                        Next

                        R_objSW.Fields.Item("Event01Date").Label = objDef.Fields("Event01Desc").Value & " "
                        R_objSW.Fields.Item("Event01Date").Changed = True
                        R_objSW.Fields.Item("Event02Date").Label = objDef.Fields("Event02Desc").Value & " "
                        R_objSW.Fields.Item("Event02Date").Changed = True
                        R_objSW.Fields.Item("Event03Date").Label = objDef.Fields("Event03Desc").Value & " "
                        R_objSW.Fields.Item("Event03Date").Changed = True
                        R_objSW.Fields.Item("Event04Date").Label = objDef.Fields("Event04Desc").Value & " "
                        R_objSW.Fields.Item("Event04Date").Changed = True
                    Else
                        ' Without the override, the default labels come from reference columns for
                        ' tab link 64. Only names starting with USER or EVENT are relabeled, and
                        ' no trailing space is added.
                        strSQL = "SELECT CName, SLabel FROM RefColumn WHERE Tab_LinkID = " & 64
                        If Sys.objRefCommonDB.OpenArraySet(strSQL, objRefSL) = True Then
                            objRs = objRefSL
                            If objRs.IsEmptySet() = False Then
                                objRs.MoveFirst()
                                Do While objRs.EOF = False

                                    If Left(objRs.DefField("CName").Value, 4) = "USER" Or Left(objRs.DefField("CName").Value, 5) = "EVENT" Then
                                        R_objSW.Fields.Item(objRs.DefField("CName").Value).Label = objRs.DefField("SLabel").Value
                                        R_objSW.Fields.Item(objRs.DefField("CName").Value).Changed = True
                                    End If
                                    objRs.MoveNext()
                                Loop
                            End If
                            objRs = Nothing
                        End If
                    End If
                End If
            End If
        End If

        If V_blnCheckAll Then
            ' These totals are enabled only on a full recalculation when the back-door flag is
            ' set. Otherwise their Enabled state is left as it was.
            If Sys.objSecurity.BackDoorPasswordUsed = True Then
                R_objSW("INVYTDBILLED").Enabled = True
                R_objSW("INVYTDBILLED").Changed = True
                R_objSW("INVYTDPAID").Enabled = True
                R_objSW("INVYTDPAID").Changed = True
                R_objSW("INVHTDBILLED").Enabled = True
                R_objSW("INVHTDBILLED").Changed = True
                R_objSW("INVHTDPAID").Enabled = True
                R_objSW("INVHTDPAID").Changed = True
                R_objSW("INVBalanceDue").Enabled = True
                R_objSW("INVBalanceDue").Changed = True

            End If

            IsResultsDisplayName(R_objSW, True)
        End If

        ' For example, with DT=Date, user ID 7 and Notes "abc", Notes becomes the short date, then
        ' " (7) - ", two line breaks and "abc". Time also inserts the short time after the date.
        ' Any other DT value leaves Notes untouched.
        Select Case Utility.CC(UtilityWeb.GetCgiValue(Sys, "DT"))
            Case "Date"
                R_objSW("Notes").Value = Now.ToShortDateString() & " (" & Sys.objSecurity.UserID & ") - " & vbCrLf & vbCrLf & R_objSW("Notes").Value
                R_objSW("Notes").Changed = True
            Case "Time"
                R_objSW("Notes").Value = Now.ToShortDateString() & " " & Now.ToShortTimeString() & " (" & Sys.objSecurity.UserID & ") - " & vbCrLf & vbCrLf & R_objSW("Notes").Value
                R_objSW("Notes").Changed = True
            Case Else
                ' nothing
        End Select


        ' Blank names are filled only when the last name has non-whitespace text.
        If Utility.CC(R_objSW("LastName").value).Trim.Length > 0 Then
            UpdateAnyBlankNames(R_objSW, True)
        End If
    End Sub

End Module
