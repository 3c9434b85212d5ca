' Fills default values for a quote detail row from its parent quote in Results_Quotes and places
' the new line after the quote's existing detail lines. Both steps use the QuoteID already held on
' the row. The menu hook at the end does nothing.
Imports Microsoft.VisualBasic
Imports CommonDBLayer
Imports CommonSystem
Imports ScreenWizard
Imports WebPlanner
Imports System.Web
Imports devBiz.Net.Mail.Base

Partial Public Module Lib_SW_Results


    Private Sub DefaultQuotesDetail(ByVal Sys As clsSystem, ByVal R_objSW As clsSW, ByVal v_lngTableNumber As Long)

        Dim arsDefault As New Arrayset

        ' Defaults are loaded only when the row already carries a positive QuoteID; otherwise
        ' every field keeps its value.
        If R_objSW.DefField("QuoteID").Value > 0 Then

            If Sys.objCommonDB.OpenArraySet("SELECT ContactID, DiscountRate, SalesRep, QuoteDate, CategoryCode, ClassCode, Remarks FROM Results_Quotes WHERE QuoteID = " & CDbl(R_objSW.DefField("QuoteID").Value), arsDefault) Then

                With arsDefault
                    ' Each copied value is paired with Changed = True, marking the field as set by
                    ' this routine.
                    R_objSW.DefField("ContactID").Value = .DefField("ContactID").Value(-1)
                    R_objSW.DefField("ContactID").Changed = True

                    R_objSW.DefField("discountrate").Value = .DefField("discountrate").Value(-1)
                    R_objSW.DefField("discountrate").Changed = True

                    R_objSW.DefField("SalesRep").Value = .DefField("SalesRep").Value(-1)
                    R_objSW.DefField("SalesRep").Changed = True

                    R_objSW.DefField("ordereddate").Value = .DefField("QuoteDate").Value(-1)
                    R_objSW.DefField("ordereddate").Changed = True

                    ' Quantity on hand is reset to zero and is not taken from the quote.
                    R_objSW.DefField("Dbl_QtyOnHand").Value = 0
                    R_objSW.DefField("Dbl_QtyOnHand").Changed = True

                    R_objSW.DefField("CategoryCode").Value = .DefField("CategoryCode").Value(-1)
                    R_objSW.DefField("CategoryCode").Changed = True

                    ' ClassCode is read and written through Fields, not DefField, unlike the other
                    ' copied values.
                    R_objSW.Fields("ClassCode").Value = .Fields("ClassCode").Value
                    R_objSW.Fields("ClassCode").Changed = True

                    ' Remarks are padded with 20 spaces and cut to 20 characters, so only remarks
                    ' beginning with this 20-character phrase match. The warning is stored in
                    ' Sys.m_strErrors and the defaults above stay loaded.
                    If Left$(.DefField("Remarks").Value(-1) & Space(20), 20) = "Converted to Invoice" Then
                        Sys.m_strErrors = "Any Product that is added to this Quote will NOT be automatically added to that invoice." & "Quote has been Converted to an Invoice."
                    End If
                End With

            End If

            ' The same Arrayset is reused for this second query.
            If Sys.objCommonDB.OpenArraySet("SELECT Max(PrintSequence) As MaxPrintSequence FROM Results_QuotesDetail Where QuoteID = " & CDbl(R_objSW.DefField("QuoteID").Value), arsDefault) Then
                If Not arsDefault.IsEmptySet Then

                    ' The new line is numbered 10 past the highest existing sequence: a maximum of
                    ' 30 gives 40.
                    R_objSW.DefField("PrintSequence").Value = arsDefault.DefField("MaxPrintSequence").Value(-1) + 10
                    R_objSW.DefField("PrintSequence").Changed = True

                End If
            End If

        End If

    End Sub

#Region "**************** Menu Functions ******************"

    ''' <summary>
    ''' Has no body, so r_strMenu comes back unchanged.
    ''' </summary>
    Public Sub SWMenu(ByRef Sys As clsSystem, ByVal v_lngTableNumber As Long, ByRef r_strMenu As String)
    End Sub
#End Region

End Module
