' Applies screen-wizard hooks on result pages. RecalcProducts looks up a product row by code and
' locks a fixed set of product grid columns once the product carries an import date. SWFillUDFGrid
' routes a grid-fill request to a filler chosen by table number and grid name. SWJustAfterDelete
' runs after a delete: it either writes a script that refreshes the opener and closes the popup,
' closes the window, or redirects, with activities (table 57) handled separately from other
' tables.
Imports System
Imports System.Web
Imports System.Web.UI.Page
Imports System.Web.HttpServerUtility
Imports System.Runtime.InteropServices
Imports CommonSystem
Imports CommonDBLayer
Imports WebPlanner.Arrayset


Imports System.Data.SqlClient 'used for the SPs.
Imports System.Data.SqlTypes          ' is needed for all the SQL 'Types'. Otherwise VS does NOT like shit like SqlString or SqlInt32...
Imports System.Web.HttpResponse
Imports System.Configuration
Imports System.Drawing


Partial Module Lib_SW_Results
	
#Region " Recalc Products "

	''' <summary>
	''' Each column is both disabled and flagged Changed. Nothing is re-enabled here, so a product
	''' without an import date keeps the flags it already had.
	''' </summary>
	Private Sub RecalcProducts(ByRef Sys As clsSystem, ByVal V_blnCheckAll As Boolean, ByVal V_strColumnName As String, ByRef R_objSW As Object, ByVal V_strActivity As String)
		'Check the database for the Product(s) in the Grid.
		'Check whether or not the Prduct is Integrated.
		'If it is then ...
		'			Want to Set Cost, Price etc to the values from the database
		'			Want to Set Cost, Price etc to be non-editable
		' This is all done by Setting Changed and Enabled Flags for the right columns

		Dim sSQL As String = ""
		Dim objTempSet As New CommonDBLayer.Arrayset
		
		' Single quotes in the code are doubled for the SQL literal, so AB'C is sent as 'AB''C'.
		sSQL = "SELECT QBI_ImportOn FROM Results_Products WHERE ProductCode = '" & Replace(CC(R_objSW("ProductCode").Value), "'", "''") & "'"
		' AndAlso means IsEmptySet is not read when the query fails to open. A failed query or no
		' matching product leaves the grid unchanged.
		If Sys.objCommonDB.OpenArraySet(sSQL, objTempSet) AndAlso Not objTempSet.IsEmptySet Then
			' Only the first returned row is checked, and only for whether an import date is
			' present, not for its value.
			If Not Utility.IsEmptyDate(objTempSet.DefField("QBI_ImportOn").Value(0)) Then
				R_objSW("Cost").Enabled = False
				R_objSW("Cost").Changed = True
				R_objSW("Price").Enabled = False
				R_objSW("Price").Changed = True
				R_objSW("Taxable").Enabled = False
				R_objSW("Taxable").Changed = True
				
				'Don't want to be able to change the
				'	Description
				'	QtyOnHand
				'	TrackQtyOnHand
				'	SoldQtyToDate
				'	SoldLastDate
				'	Weight
				'	UnitOfMeasure
				'	Service
				'	Discontinued
				'	ProductCategory
				'	Product Location
				'	ProductInformation
				'	ContactID
				'	SupplierID
				'	ReorderLevel
				'	ReorderAmount
				'	LastOrderDate
				'	LastOrderReference
				'	LastReceivedDate
				'	LastReceivedReference

				R_objSW("ProductDescription").Enabled = False
				R_objSW("ProductDescription").Changed = True
				
				R_objSW("QtyOnHand").Enabled = False
				R_objSW("QtyOnHand").Changed = True
				
				R_objSW("TrackQtyOnHand").Enabled = False
				R_objSW("TrackQtyOnHand").Changed = True
				
				R_objSW("SoldQtyToDate").Enabled = False
				R_objSW("SoldQtyToDate").Changed = True

				R_objSW("SoldLastDate").Enabled = False
				R_objSW("SoldLastDate").Changed = True
				
				R_objSW("Weight").Enabled = False
				R_objSW("Weight").Changed = True
				
				R_objSW("UnitofMeasure").Enabled = False
				R_objSW("UnitofMeasure").Changed = True
				
				R_objSW("Service").Enabled = False
				R_objSW("Service").Changed = True
				
				R_objSW("Discontinued").Enabled = False
				R_objSW("Discontinued").Changed = True
				
				R_objSW("ProductCategory").Enabled = False
				R_objSW("ProductCategory").Changed = True
				
				R_objSW("ProductLocation").Enabled = False
				R_objSW("ProductLocation").Changed = True
				
				R_objSW("ProductInformation").Enabled = False
				R_objSW("ProductInformation").Changed = True
				
				R_objSW("ContactID").Enabled = False
				R_objSW("ContactID").Changed = True
				
				R_objSW("SupplierID").Enabled = False
				R_objSW("SupplierID").Changed = True
				
				R_objSW("ReorderLevel").Enabled = False
				R_objSW("ReorderLevel").Changed = True

				R_objSW("ReorderAmount").Enabled = False
				R_objSW("ReorderAmount").Changed = True

				R_objSW("LastOrderDate").Enabled = False
				R_objSW("LastOrderDate").Changed = True

				R_objSW("LastOrderReference").Enabled = False
				R_objSW("LastOrderReference").Changed = True

				R_objSW("LastReceivedDate").Enabled = False
				R_objSW("LastReceivedDate").Changed = True

				R_objSW("LastReceivedReference").Enabled = False
				R_objSW("LastReceivedReference").Changed = True

				' This column is locked too, although the list above does not name it.
				R_objSW("QTYUNBILLED").Enabled = False
				R_objSW("QTYUNBILLED").Changed = True

			End If
		End If
	End Sub

#End Region

#Region " FillUDFGrid "
	Public Sub SWFillUDFGrid(ByRef Sys As clsSystem, _
													ByVal v_lngTableNumber As Long, _
													ByVal v_strGridName As String, _
													ByRef R_objSW As Object, _
													ByRef r_arrGridData As Object, _
													ByRef r_arrUDFGridDefs As Object, _
													ByRef r_strTarget As String, _
													ByRef r_blnGridVisible As Boolean)

		' Grid names are compared in upper case, so matching ignores case. A table or grid name
		' not listed here fills nothing and leaves r_arrGridData and r_strTarget as they were.
		Select Case v_lngTableNumber
			Case 57 'Activity Grids - Backend
				Select Case UCase(v_strGridName)
					Case "FOLLOWUP"
						FillFollowupGrid(Sys, R_objSW, r_arrGridData, False, r_strTarget)
					Case "PRODUCTS"
						FillActivityProductsGrid(Sys, R_objSW, r_arrGridData, False, r_strTarget)
				End Select
			Case 81 'Project Grids
				Select Case UCase(v_strGridName)
					Case "LINKEDCONTACTS"
						' Unlike the other fillers, the project contacts filler takes no target
						' argument.
						FillProjectContactsGrid(Sys, R_objSW, r_arrGridData, False)
				End Select
			Case 62 'Orders Grids
				Select Case UCase(v_strGridName)
					Case "ORDERSDETAIL"
						FillOrdersDetailGrid(Sys, R_objSW, r_arrGridData, False, r_strTarget)
				End Select
		End Select
		
	End Sub
#End Region

#Region "ScreenWizard Just After Delete Hooks Events"
	''' <summary>
	''' The order of checks sets the outcome: popup or calendar parent first, then a Message value,
	''' then a WAM redirect. Each branch ends the response.
	''' </summary>
	Public Sub SWJustAfterDelete(ByRef Sys As clsSystem, ByVal lngTableNumber As Long, ByVal strFieldKey As String, ByVal strKey As String)
    Dim strRedirect As String
    Dim strScript As String

    Select Case lngTableNumber

      Case 57 'Activities
        ' Either flag is enough. The script submits the opener's first form to refresh it and then
        ' closes this window.
        If CC(Sys.WebParent.Session("NewActivityWindow")) = "Y" _
        Or CC(Sys.WebParent.Session("CalendarIsParent")).ToUpper = "TRUE" Then
          strScript = "<script> if (window.opener) { window.opener.document.forms[0].submit();  window.close(); } </script>"
          Sys.WebParent.Response.Write(strScript)
          Sys.WebParent.Response.End()
        Else
          ' Any non-empty Message value takes this branch.
          If CC(GetCgiValue(Sys, "Message")).Length > 0 Then 'message passed from re-quote routine 
            strScript = "<script>top.close();</script>"
            Sys.WebParent.Response.Write(strScript)
            Sys.WebParent.Response.End()
          Else
            ' Response.Redirect ends the response by default, so the code below runs only if no
            ' branch above fired.
            If Sys.WebParent.Session("NewActivityWindow") = "N" _
          And CC(GetCgiValue(Sys, "WAM")).ToUpper = "TRUE" Then
              strRedirect = Sys.SWServerName & "WAMActivities.aspx?UserString=" & Sys.objSecurity.UserString
              Sys.WebParent.Response.Redirect(strRedirect)
            Else
            End If
          End If
        End If

    End Select 'lngTableNumber
    ' Activities are excluded because table 57 has already been handled above. For other tables,
    ' NoMenu=TRUE (in any case) refreshes the opener and closes the window.
    If CC(GetCgiValue(Sys, "NoMenu")).ToUpper = "TRUE" _
      And lngTableNumber <> 57 Then 'activities
      strScript = "<script> if (window.opener) { window.opener.document.forms[0].submit();  window.close(); } </script>"
      Sys.WebParent.Response.Write(strScript)
      Sys.WebParent.Response.End()
    End If

  End Sub

#End Region
End Module
