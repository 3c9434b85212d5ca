' Prepares a clsSW purchase-order record before it is saved as new, and loads the Results_Contacts
' rows for one contact ID into an arrayset. The two routines share no state; each works only on
' its argument or on Program.CommonDB.
Option Explicit On

Imports System.Data.SqlClient
Imports System.Math
Imports CommonDBLayer
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6
Imports TorviLin
Imports System.Xml.Serialization
Imports System.ServiceModel
Imports System.ServiceProcess
Imports System.Data.SqlTypes
Imports System.Net.Mail
Imports ResultsBusinessLogic
Imports Telerik.WinControls.UI
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinWebBrowser
Imports System.Web
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win.UltraWinDock
Imports Telerik.WinControls
Imports Newtonsoft.Json

Partial Module SWResults
  
  ''' <summary>
  ''' Every field written here is also flagged Changed, so the new values are carried with the
  ''' record. The replicate flag decides whether the identity and QBI_ fields are reset as well as
  ''' the amounts.
  ''' </summary>
  Private Sub BeforeNewPurchaseOrders(ByRef r_objSW As clsSW, ByVal v_blnReplicate As Boolean)

    Dim _datNow As Date

    If v_blnReplicate Then
      ' On a replicate, the ID and QBI_ values copied from the source record are overwritten: the
      ' ID becomes 0 and the text fields a single space.
      r_objSW.Fields("PurchaseOrderID").Value = 0
      r_objSW.Fields("PurchaseOrderID").Changed = True

      r_objSW.Fields("QBI_TxnID").Value = " "
      r_objSW.Fields("QBI_TxnID").Changed = True
      r_objSW.Fields("QBI_QBOrderNo").Value = " "
      r_objSW.Fields("QBI_QBOrderNo").Changed = True
      r_objSW.Fields("QBI_ImportBy").Value = " "
      r_objSW.Fields("QBI_ImportBy").Changed = True
      r_objSW.Fields("QBI_ImportOn").Value = _datNow
      r_objSW.Fields("QBI_ImportOn").Changed = True
      r_objSW.Fields("QBI_ExportBy").Value = " "
      r_objSW.Fields("QBI_ExportBy").Changed = True
      r_objSW.Fields("QBI_ExportOn").Value = _datNow
      r_objSW.Fields("QBI_ExportOn").Changed = True

      ClearConvertedFields(r_objSW)
    End If

    ' Amounts are zeroed whether or not the record is a replicate, so a new purchase order starts
    ' with no payment, tax or balance.
    r_objSW.Fields("PaymentAmount").Value = 0
    r_objSW.Fields("PaymentAmount").Changed = True
    
    r_objSW.Fields("TotalAmount").Value = 0
    r_objSW.Fields("TotalAmount").Changed = True
    
    r_objSW.Fields("TaxableAmount").Value = 0
    r_objSW.Fields("TaxableAmount").Changed = True
    
    r_objSW.Fields("TaxAmount").Value = 0
    r_objSW.Fields("TaxAmount").Changed = True
    r_objSW.Fields("BalanceDueAmount").Value = 0
    r_objSW.Fields("BalanceDueAmount").Changed = True

  End Sub

  Private Function ContactIntoArrayset(ByVal v_lngContactID As Integer) As CommonDBLayer.Arrayset

    Dim _strSQL As String
    Dim _Arr As CommonDBLayer.Arrayset = Nothing

    ' The ID is an Integer, so concatenating it puts only a numeric literal into the query.
    _strSQL = "SELECT * FROM Results_Contacts WHERE ContactID = " & v_lngContactID
    Program.CommonDB.OpenArraySet(_strSQL, _Arr)

    ' Returns whatever OpenArraySet left in _Arr, which starts as Nothing.
    Return _Arr

  End Function


End Module
