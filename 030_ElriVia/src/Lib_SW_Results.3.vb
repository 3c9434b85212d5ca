' Builds HTML text for result screens. SWMenu either leaves the caller's menu string untouched or
' fills it with the main access menu, depending on ApplyChildWindowSettings. Lookup_Label_Info
' takes a table name and a key, selects one record, and formats its first row into a label chosen
' by a keyword. That label is then HTML-encoded, with only its line-break tags kept live. The
' keyword must match a table whose query selects the columns it reads. Record-import hooks for the
' screen wizard sit alongside as empty bodies.
Option Strict Off
Option Explicit On

Imports devBiz.Net.Mail
Imports devBiz.Net.Mail.Imap
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports CommonDBLayer
Imports CommonSystem
Imports CommonCode.Lib_ComCode
Imports ScreenWizard.Lib_SW_General
Imports WebPlanner.Lib_Planner_Labels_Print
Imports CrystalDecisions.ReportSource
Imports WebPlanner.Lib_Planner_Visit
Imports WebPlanner.Lib_Planner_DPS
Imports WebPlanner.Lib_Planner_Tasks

Partial Module Lib_SW_Results
    '-----------------------------------------------------------------------------------------------------------
    Public Sub SWMenu(ByRef Sys As clsSystem, ByVal v_lngTableNumber As Long, ByRef r_strMenu As String)

        ' When this returns True, r_strMenu is not assigned at all, so the caller keeps whatever
        ' value it passed in.
        If ApplyChildWindowSettings(Sys, False, True) = True Then
            ' NO MENU
        Else
            ' MAIN ACCESS MENU
            r_strMenu = DPSMainMenu(Sys, True, "#DBEAF5", "#000080")
        End If

    End Sub
    '--------------------------------------------------------------------------------
    Public Function Lookup_Label_Info(ByRef Sys As clsSystem, ByVal V_strTable As String, ByVal V_strKeyword As String, ByVal V_varKeyField As Object) As String

        ' Only row 0 of this set is ever read, so if a key matches several rows, only the first
        ' one the query returns is used.
        Dim l_rst_Label_Info As New Arrayset
        Dim l_strSQL As String
        Dim l_strReturn As String

        ' Any runtime error below, such as CLng on a non-numeric key or a failed field read, jumps
        ' to Error_Handler instead of propagating.
        On Error GoTo Error_Handler

        ' Starting with a single space means every early exit and the error path return " " rather
        ' than an empty string.
        l_strReturn = " "
        l_strSQL = ""
        ' A table name not listed here leaves l_strSQL empty, and that empty text is still passed
        ' to OpenArraySet below.
        Select Case V_strTable
            Case "CONTACT"
                ' Numeric keys go through CLng before concatenation. A key such as "12a" raises an
                ' error and returns the single space.
                l_strSQL = "SELECT ContactID, DisplayName, FullName, Salutation, JobTitle, CompanyName, AddressLine1, AddressLine2, AddressLine3, City, State, ZipCode, Country, AllPhoneNumbers FROM Results_Contacts WHERE ContactID = " & CLng(V_varKeyField)
            Case "ASSOCIATE"
                l_strSQL = "SELECT AssociateID, DisplayName, FullName, Salutation, JobTitle, CompanyName, AddressLine1, AddressLine2, AddressLine3, City, State, ZipCode, Country, AllPhoneNumbers FROM Results_ContactAssociates WHERE AssociateID = " & CLng(V_varKeyField)
            Case "INVOICE"
                l_strSQL = "SELECT InvoiceID, InvoiceDate, InvoiceAmount, BalanceDueAmount, PrintedDate, SalesRep, Term FROM Results_Orders WHERE InvoiceID = " & CLng(V_varKeyField)
            Case "ATTACHMENT"
                l_strSQL = "SELECT DocumentID, DocumentType, Description, Location FROM Results_Documents WHERE DocumentID = " & CLng(V_varKeyField)
            Case "PRODUCT"
                ' Products are the only text key: the value passes through ApConv and is then
                ' wrapped in single quotes.
                l_strSQL = "SELECT ProductCode, ProductDescription, ProductCategory, ProductLocation, Price, Taxable, QtyOnHand FROM Results_Products WHERE ProductCode = '" & ApConv(V_varKeyField) & "'"
            Case "CATEGORY"
                l_strSQL = "SELECT CategoryID, CategoryCode, EffectiveDate, ExpirationDate, Remarks FROM Results_ContactCategories WHERE CategoryID = " & CLng(V_varKeyField)
        End Select

        ' Both a failed open and an empty result fall back to the single-space return.
        If Sys.objCommonDB.OpenArraySet(l_strSQL, l_rst_Label_Info) = True Then
            If (l_rst_Label_Info.IsEmptySet) Then
                Lookup_Label_Info = l_strReturn
                Exit Function
            End If
        Else
            Lookup_Label_Info = l_strReturn
            Exit Function
        End If


        With l_rst_Label_Info
            ' A keyword not listed here leaves l_strReturn as the single space, which is then
            ' encoded and returned.
            Select Case V_strKeyword
                Case "NAME_ADDRESS"
                    ' Blank parts drop out together with their separators. DisplayName "Acme",
                    ' AddressLine1 "1 Main St", blank AddressLine2, City "Springfield", State
                    ' "IL", Zip "62701" and blank Country give "Acme<br>1 Main St; Springfield, IL
                    ' 62701". RTrim removes the lone space when the zip is empty.
                    l_strReturn = Trim(.DefField("DisplayName").Value(0)) & "<br>" _
                        & IIf(Len(Trim(.DefField("AddressLine1").Value(0))) > 0, Trim(.DefField("AddressLine1").Value(0)) & "; ", "") _
                        & IIf(Len(Trim(.DefField("AddressLine2").Value(0))) > 0, Trim(.DefField("AddressLine2").Value(0)) & "; ", "") _
                        & IIf(Len(Trim(.DefField("city").Value(0))) > 0, Trim(.DefField("city").Value(0)) & ", ", "") _
                        & Trim(.DefField("State").Value(0)) & RTrim(" " & .DefField("zipCode").Value(0)) _
                        & IIf(Len(Trim(.DefField("Country").Value(0))) > 0, "; " & Trim(.DefField("Country").Value(0)), "")

                ' Name, title and company fill the first line, the address the second, and phones
                ' the third. The "; " before the phones is added even when Country is blank.
                Case "NAME_ADDRESS_PHONE"
                    l_strReturn = IIf(Len(Trim(.DefField("FullName").Value(0))) > 0, Trim(.DefField("FullName").Value(0)) & "; ", "") _
                        & IIf(Len(Trim(.DefField("JobTitle").Value(0))) > 0, Trim(.DefField("JobTitle").Value(0)) & "; ", "") _
                        & IIf(Len(Trim(.DefField("companyname").Value(0))) > 0, Trim(.DefField("companyname").Value(0)) & "; ", "") _
                        & "<br>" _
                        & IIf(Len(Trim(.DefField("AddressLine1").Value(0))) > 0, Trim(.DefField("AddressLine1").Value(0)) & "; ", "") _
                        & IIf(Len(Trim(.DefField("AddressLine2").Value(0))) > 0, Trim(.DefField("AddressLine2").Value(0)) & "; ", "") _
                        & IIf(Len(Trim(.DefField("city").Value(0))) > 0, Trim(.DefField("city").Value(0)) & ", ", "") _
                        & Trim(.DefField("State").Value(0)) & RTrim(" " & .DefField("zipCode").Value(0)) _
                        & IIf(Len(Trim(.DefField("Country").Value(0))) > 0, "; " & Trim(.DefField("Country").Value(0)), "") _
                        & "; " _
                        & "<br>" _
                        & Trim(.DefField("AllPhoneNumbers").Value(0))
                ' Parts are separated by CR/LF pairs rather than semicolons, but a literal "<br>"
                ' still follows the company line.
                Case "NAME_FULL_ADDRESS"
                    l_strReturn = IIf(Len(Trim(.DefField("FullName").Value(0))) > 0, Trim(.DefField("FullName").Value(0)) & Chr(13) & Chr(10), "") _
                        & IIf(Len(Trim(.DefField("JobTitle").Value(0))) > 0, Trim(.DefField("JobTitle").Value(0)) & Chr(13) & Chr(10), "") _
                        & IIf(Len(Trim(.DefField("companyname").Value(0))) > 0, Trim(.DefField("companyname").Value(0)) & Chr(13) & Chr(10), "") _
                        & "<br>" _
                        & IIf(Len(Trim(.DefField("AddressLine1").Value(0))) > 0, Trim(.DefField("AddressLine1").Value(0)) & Chr(13) & Chr(10), "") _
                        & IIf(Len(Trim(.DefField("AddressLine2").Value(0))) > 0, Trim(.DefField("AddressLine2").Value(0)) & Chr(13) & Chr(10), "") _
                        & IIf(Len(Trim(.DefField("city").Value(0))) > 0, Trim(.DefField("city").Value(0)) & ", ", "") _
                        & Trim(.DefField("State").Value(0)) & RTrim(" " & .DefField("zipCode").Value(0)) _
                        & IIf(Len(Trim(.DefField("Country").Value(0))) > 0, Chr(13) & Chr(10) & Trim(.DefField("Country").Value(0)), "")
                ' The "<br>" before the phone numbers is added only when AllPhoneNumbers is
                ' non-blank, so a contact without phones yields one line.
                Case "NAME_PHONE"
                    ' Every table other than CONTACT reads AssociateID, so this keyword expects
                    ' either the CONTACT or the ASSOCIATE query.
                    If V_strTable = "CONTACT" Then
                        l_strReturn = "ID#: " & LTrim(.DefField("ContactID").Value(0)) & "   " _
                            & Trim(.DefField("DisplayName").Value(0)) _
                            & IIf(Len(Trim(.DefField("AllPhoneNumbers").Value(0))) > 0, "<br>", "") _
                            & Trim(.DefField("AllPhoneNumbers").Value(0))
                    Else
                        l_strReturn = "ID#: " & LTrim(.DefField("AssociateID").Value(0)) & "   " _
                            & Trim(.DefField("DisplayName").Value(0)) _
                            & IIf(Len(Trim(.DefField("AllPhoneNumbers").Value(0))) > 0, "<br>", "") _
                            & Trim(.DefField("AllPhoneNumbers").Value(0))
                    End If
                ' Same ID prefix as NAME_PHONE, but the phone numbers are left out.
                Case "NAME_ONLY"
                    If V_strTable = "CONTACT" Then
                        l_strReturn = "ID#: " & LTrim(.DefField("ContactID").Value(0)) & "   " & Trim(.DefField("DisplayName").Value(0))
                    Else
                        l_strReturn = "ID#: " & LTrim(.DefField("AssociateID").Value(0)) & "   " & Trim(.DefField("DisplayName").Value(0))
                    End If
                ' Both branches read DisplayName, so the result is the same for contacts and
                ' associates.
                Case "NAME_NO_ID"
                    If V_strTable = "CONTACT" Then
                        l_strReturn = Trim(.DefField("DisplayName").Value(0))
                    Else
                        l_strReturn = Trim(.DefField("DisplayName").Value(0))
                    End If
                ' The description goes on a second line, indented by three spaces.
                Case "ATTACHMENT_DESC"
                    l_strReturn = "Type: " & Trim(.DefField("DocumentType").Value(0)) & "<br>   " & Trim(.DefField("Description").Value(0))
                ' Adds the stored Location on its own line after the type and description.
                Case "ATTACHMENT"
                    l_strReturn = "Type: " & Trim(.DefField("DocumentType").Value(0)) & "   " & Trim(.DefField("Description").Value(0)) & "<br>Location: " & Trim(.DefField("Location").Value(0))
                ' The named formats "Short Date" and "Currency" follow the current culture's
                ' settings.
                Case "INVOICE_SUMMARY"
                    l_strReturn = "Linked Invoice #: " & LTrim(.DefField("InvoiceID").Value(0)) & "   " & Format(.DefField("InvoiceDate").Value(0), "Short Date") _
                        & "   Total: " & Format(.DefField("InvoiceAmount").Value(0), "Currency") _
                        & "   Due: " & Format(.DefField("BalanceDueAmount").Value(0), "Currency") _
                        & "   Printed: " & Format(.DefField("PrintedDate").Value(0), "Short Date")
                ' Same fields as INVOICE_SUMMARY with a shorter prefix, plus the term and the
                ' sales rep.
                Case "INVOICE"
                    l_strReturn = "Inv#: " & LTrim(.DefField("InvoiceID").Value(0)) & "   " & Format(.DefField("InvoiceDate").Value(0), "Short Date") _
                        & "   Total: " & Format(.DefField("InvoiceAmount").Value(0), "Currency") _
                        & "   Due: " & Format(.DefField("BalanceDueAmount").Value(0), "Currency") _
                        & "   Printed: " & Format(.DefField("PrintedDate").Value(0), "Short Date") _
                        & "   Term: " & Trim(.DefField("Term").Value(0)) _
                        & "   Assigned: " & Trim(.DefField("SalesRep").Value(0))
                ' Quantity uses the "Standard" format, which groups thousands and shows two
                ' decimals.
                Case "PRODUCT"
                    l_strReturn = "Code: " & Trim(.DefField("ProductCode").Value(0)) & "   " & Trim(.DefField("ProductDescription").Value(0)) _
                        & "<br>   Group: " & Trim(.DefField("ProductCategory").Value(0)) _
                        & "   Location: " & Trim(.DefField("ProductLocation").Value(0)) _
                        & "   Price: " & Format(.DefField("Price").Value(0), "Currency") _
                        & "   On-Hand: " & Format(.DefField("QtyOnHand").Value(0), "Standard")
                ' Both dates use "Short Date"; the remarks go on a second line.
                Case "CATEGORY_INFO"
                    l_strReturn = "Category / Project: " & Trim(.DefField("CategoryCode").Value(0)) & "  Effective: " & Format(.DefField("EffectiveDate").Value(0), "Short Date") & "  Expiration: " & Format(.DefField("ExpirationDate").Value(0), "Short Date") _
                        & "<br>Remarks: " & Trim(.DefField("Remarks").Value(0))

            End Select
        End With

        ' Field values are encoded too, so "A & B<br>x" becomes "A &amp; B<br>x". Any "<br>" text
        ' inside a field value is also turned back into a live tag.
        Lookup_Label_Info = System.Net.WebUtility.HtmlEncode(l_strReturn).Replace("&lt;br&gt;", "<br>")

        Exit Function
Error_Handler:

        ' Returns l_strReturn as it stood when the error occurred. Each label is assigned in one
        ' statement, so a failure while building it leaves the single space.
        Lookup_Label_Info = l_strReturn
        Exit Function

    End Function
    '--------------------------------------------------------------------------------
    Public Sub SWJustBeforeImportOfEachRecord(ByRef Sys As clsSystem, ByVal lngTableNumber As Long, ByRef R_objSW As Object, ByVal r_blnContinueWithImportOfThisRecord As Boolean)

        ' NO CODE HERE

    End Sub


End Module
