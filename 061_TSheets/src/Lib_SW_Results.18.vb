' Builds a short HTML label describing one record of a results table, such as a contact, invoice,
' product or project. The table name picks a query keyed on the given value, and an optional extra
' condition can be added to it. The query runs through Sys.objCommonDB into an Arrayset. The
' keyword then picks which of the selected fields are joined into text. The result is HTML-encoded
' with its line-break tags kept, and the keyword only works if the table's query selects the
' fields that keyword reads.
Imports System.Data.SqlClient
Imports System.Net
Imports CommonSystem
Imports CommonDBLayer

Partial Public Module Lib_SW_Results

    ''' <summary>
    ''' Returns a single space, not an empty string, when the query fails, finds no row, or an error
    ''' is trapped. A keyword that matches no case also returns a single space. For example, table
    ''' "PRODUCT" with keyword "PRODUCT" reads only the product columns, while "PRODUCT" with
    ''' "NAME_ONLY" asks for fields the product query does not select.
    ''' </summary>
    Public Function Lookup_Label_Info(ByRef Sys As clsSystem, _
                                          ByVal V_strTable As String, _
                                          ByVal V_strKeyword As String, _
                                          ByVal V_varKeyField As Object, _
                                 Optional ByVal v_strDefWhereClause As String = "") As String

        ' --- This function extracts label information for a particular keyword from a specific results table
        Dim strSQL As String = ""
        Dim arsTemp As New Arrayset
        ' The single space is the blank-label value, and every early exit returns it unchanged.
        Dim strReturnVal As String = " "

        ' Any runtime error jumps to Error_Trap, which returns strReturnVal as it stands at that
        ' moment.
        On Error GoTo Error_Trap

        ' There is no Case Else, so an unrecognised table leaves strSQL as the empty string.
        Select Case V_strTable

            Case "CONTACT"
                ' The key is passed through ApConv and wrapped in single quotes, so it is compared
                ' as a text literal whatever type the caller passes.
                strSQL = "SELECT ContactID, DisplayName, FullName, Salutation, JobTitle, CompanyName, " & _
                          "AddressLine1, AddressLine2, AddressLine3, City, State, ZipCode, Country, AllPhoneNumbers " & _
                          "FROM Results_Contacts WHERE ContactID = '" & ApConv(V_varKeyField) & "'"

            Case "ASSOCIATE"
                ' Selects the same columns as CONTACT except the ID column. That lets the name and
                ' address keywords work on either table, but keywords that read ContactID need the
                ' CONTACT query.
                strSQL = "SELECT AssociateID, DisplayName, FullName, Salutation, JobTitle, CompanyName, " & _
                          "AddressLine1, AddressLine2, AddressLine3, City, State, ZipCode, Country, AllPhoneNumbers " & _
                          "FROM Results_ContactAssociates WHERE AssociateID = '" & ApConv(V_varKeyField) & "'"

            Case "INVOICE"
                ' Supplies every field read by both the INVOICE and INVOICE_SUMMARY keywords.
                strSQL = "SELECT InvoiceID, InvoiceDate, InvoiceAmount, BalanceDueAmount, PrintedDate, SalesRep, Term " & _
                        "FROM Results_Orders WHERE InvoiceID = '" & ApConv(V_varKeyField) & "'"

            Case "ATTACHMENT"
                ' Supplies the fields for both the ATTACHMENT and ATTACHMENT_DESC keywords.
                strSQL = "SELECT DocumentID, DocumentType, Description, Location FROM Results_Documents WHERE DocumentID = '" & ApConv(V_varKeyField) & "'"

            Case "PRODUCT"
                strSQL = "SELECT ProductCode, ProductDescription, ProductCategory, ProductLocation, " & _
                "Price, Taxable, QtyOnHand FROM Results_Products " & _
                "WHERE ProductCode = '" & ApConv(V_varKeyField) & "'"

            Case "CATEGORY"
                ' Supplies the fields read by the CATEGORY_INFO keyword.
                strSQL = "SELECT CategoryID, CategoryCode, EffectiveDate, ExpirationDate, Remarks " & _
                          "FROM Results_ContactCategories WHERE CategoryID = '" & ApConv(V_varKeyField) & "'"

            Case "PROJECT"
                ' Supplies the fields read by the PROJECT_INFO_NO_CODE keyword.
                strSQL = "SELECT Code, ProjectName, ProjectType, ProjectStatus, ProjectStage FROM Results_Projects " & _
                         "WHERE Code = '" & ApConv(V_varKeyField) & "'"

        End Select

        ' The caller's text is appended raw after the key test, so it must be a complete condition
        ' with no leading AND. For example, "Active = 1" yields "... WHERE ContactID = '7' AND
        ' Active = 1". A blank or whitespace-only clause is ignored.
        If Len(Trim(v_strDefWhereClause)) > 0 Then strSQL &= " AND " & v_strDefWhereClause

        With Sys.objCommonDB
            ' A failed open and an empty result both end here with the blank label, so callers
            ' never see an error from a missing record.
            If .OpenArraySet(strSQL, arsTemp) = True Then
                If arsTemp.IsEmptySet() Then Return strReturnVal ' display a blank Label
            Else
                Return strReturnVal ' display a blank Label
            End If
        End With

        With arsTemp

            ' The keyword alone chooses the layout. No Case Else exists, so an unknown keyword
            ' leaves the blank-label value.
            Select Case V_strKeyword
                Case "NAME_ADDRESS"
                    ' Each optional part is added only when non-blank, with its separator
                    ' attached. RTrim(" " & zip) adds a space before the zip only when a zip
                    ' exists. For example, DisplayName "Acme", AddressLine1 "1 Main St", a blank
                    ' AddressLine2, City "Springfield", State "IL", zip "62701" and a blank
                    ' Country give "Acme<br>1 Main St; Springfield, IL 62701".
                    strReturnVal = Trim(.DefField("DisplayName").Value) & "<br>" & _
                                    IIf(Len(Trim(.DefField("AddressLine1").Value)) > 0, Trim(.DefField("AddressLine1").Value) & "; ", "") & _
                                    IIf(Len(Trim(.DefField("AddressLine2").Value)) > 0, Trim(.DefField("AddressLine2").Value) & "; ", "") & _
                                    IIf(Len(Trim(.DefField("city").Value)) > 0, Trim(.DefField("city").Value) & ", ", "") & _
                                    Trim(.DefField("State").Value) & RTrim(" " & .DefField("zipCode").Value) & _
                                    IIf(Len(Trim(.DefField("Country").Value)) > 0, "; " & Trim(.DefField("Country").Value), "")

                Case "NAME_ADDRESS_AND_ID"
                    ' The layout matches NAME_ADDRESS, prefixed by "ID#: ", the left-trimmed
                    ' ContactID and three spaces.
                    strReturnVal = "ID#: " & LTrim(.DefField("ContactID").Value) & "   " & _
                                    Trim(.DefField("DisplayName").Value) & "<br>" & _
                                    IIf(Len(Trim(.DefField("AddressLine1").Value)) > 0, Trim(.DefField("AddressLine1").Value) & "; ", "") & _
                                    IIf(Len(Trim(.DefField("AddressLine2").Value)) > 0, Trim(.DefField("AddressLine2").Value) & "; ", "") & _
                                    IIf(Len(Trim(.DefField("City").Value)) > 0, Trim(.DefField("City").Value) & ", ", "") & _
                                    Trim(.DefField("State").Value) & RTrim(" " & .DefField("zipCode").Value) & _
                                    IIf(Len(Trim(.DefField("Country").Value)) > 0, "; " & Trim(.DefField("Country").Value), "")

                Case "NAME_ADDRESS_PHONE"
                    ' Builds three lines split by <br>: name, title and company each ending in ";
                    ' ", then the address, then the phone numbers. The "; " before the second <br>
                    ' is always added, even when the address parts are blank.
                    strReturnVal = _
                                IIf(Len(Trim(.DefField("FullName").Value)) > 0, Trim(.DefField("FullName").Value) & "; ", "") & _
                                IIf(Len(Trim(.DefField("JobTitle").Value)) > 0, Trim(.DefField("JobTitle").Value) & "; ", "") & _
                                IIf(Len(Trim(.DefField("companyname").Value)) > 0, Trim(.DefField("companyname").Value) & "; ", "") & _
                                "<br>" & _
                                IIf(Len(Trim(.DefField("AddressLine1").Value)) > 0, Trim(.DefField("AddressLine1").Value) & "; ", "") & _
                                IIf(Len(Trim(.DefField("AddressLine2").Value)) > 0, Trim(.DefField("AddressLine2").Value) & "; ", "") & _
                                IIf(Len(Trim(.DefField("city").Value)) > 0, Trim(.DefField("city").Value) & ", ", "") & _
                                Trim(.DefField("State").Value) & RTrim(" " & .DefField("zipCode").Value) & _
                                IIf(Len(Trim(.DefField("Country").Value)) > 0, "; " & Trim(.DefField("Country").Value), "") & _
                                "; " & "<br>" & _
                                Trim(.DefField("AllPhoneNumbers").Value)

                Case "NAME_FULL_ADDRESS"
                    ' Separates parts with vbCrLf instead of "; ". A single <br> still divides the
                    ' name block from the address block, and the country goes on its own line when
                    ' present.
                    strReturnVal = IIf(Len(Trim(.DefField("FullName").Value)) > 0, Trim(.DefField("FullName").Value) & vbCrLf, "") & _
                                   IIf(Len(Trim(.DefField("JobTitle").Value)) > 0, Trim(.DefField("JobTitle").Value) & vbCrLf, "") & _
                                   IIf(Len(Trim(.DefField("companyname").Value)) > 0, Trim(.DefField("companyname").Value) & vbCrLf, "") & _
                                   "<br>" & _
                                   IIf(Len(Trim(.DefField("AddressLine1").Value)) > 0, Trim(.DefField("AddressLine1").Value) & vbCrLf, "") & _
                                   IIf(Len(Trim(.DefField("AddressLine2").Value)) > 0, Trim(.DefField("AddressLine2").Value) & vbCrLf, "") & _
                                   IIf(Len(Trim(.DefField("city").Value)) > 0, Trim(.DefField("city").Value) & ", ", "") & _
                                   Trim(.DefField("State").Value) & RTrim(" " & .DefField("zipCode").Value) & _
                                   IIf(Len(Trim(.DefField("Country").Value)) > 0, vbCrLf & Trim(.DefField("Country").Value), "")

                Case "NAME_PHONE"
                    ' The table decides the ID column: only "CONTACT" reads ContactID, and every
                    ' other table reads AssociateID. The <br> is added only when phone numbers
                    ' exist, so a record with no phones gives "ID#: 42   Jane Doe".
                    If V_strTable = "CONTACT" Then
                        strReturnVal = "ID#: " & LTrim(.DefField("ContactID").Value) & "   " & _
                                        Trim(.DefField("DisplayName").Value) & _
                                        IIf(Len(Trim(.DefField("AllPhoneNumbers").Value)) > 0, "<br>", "") & _
                                        Trim(.DefField("AllPhoneNumbers").Value)
                    Else
                        strReturnVal = "ID#: " & LTrim(.DefField("AssociateID").Value) & "   " & _
                                        Trim(.DefField("DisplayName").Value) & _
                                        IIf(Len(Trim(.DefField("AllPhoneNumbers").Value)) > 0, "<br>", "") & _
                                        Trim(.DefField("AllPhoneNumbers").Value)
                    End If

                Case "NAME_ONLY"
                    ' Uses the same ID-column choice as NAME_PHONE, without the phone line.
                    If V_strTable = "CONTACT" Then
                        strReturnVal = "ID#: " & LTrim(.DefField("ContactID").Value) & "   " & _
                                        Trim(.DefField("DisplayName").Value)
                    Else
                        strReturnVal = "ID#: " & LTrim(.DefField("AssociateID").Value) & "   " & _
                                        Trim(.DefField("DisplayName").Value)
                    End If

                Case "NAME_NO_ID"
                    If V_strTable = "CONTACT" Then
                        strReturnVal = Trim(.DefField("DisplayName").Value)
                    Else
                        strReturnVal = Trim(.DefField("DisplayName").Value)
                    End If

                Case "ATTACHMENT_DESC"
                    ' Puts the description on a second line, indented by three spaces.
                    strReturnVal = "Type: " & Trim(.DefField("DocumentType").Value) & "<br>" & _
                                   "   " & Trim(.DefField("Description").Value)

                Case "ATTACHMENT"
                    ' Keeps type and description on one line and adds the location on a second
                    ' line.
                    strReturnVal = "Type: " & Trim(.DefField("DocumentType").Value) & _
                                   "   " & Trim(.DefField("Description").Value) & _
                                   "<br>Location: " & Trim(.DefField("Location").Value)

                Case "INVOICE_SUMMARY"
                    ' VB's named formats "Short Date" and "Currency" follow the current culture.
                    ' For example, 1234.5 shows as "$1,234.50" under en-US.
                    strReturnVal = "Linked Invoice #: " & LTrim(.DefField("InvoiceID").Value) & "   " & _
                                   Format(.DefField("InvoiceDate").Value, "Short Date") & "   Total: " & _
                                   Format(.DefField("InvoiceAmount").Value, "Currency") & "   Due: " & _
                                   Format(.DefField("BalanceDueAmount").Value, "Currency") & "   Printed: " & _
                                   Format(.DefField("PrintedDate").Value, "Short Date")

                Case "INVOICE"
                    ' Extends the INVOICE_SUMMARY layout with the term and the sales rep, shown as
                    ' "Assigned".
                    strReturnVal = "Inv#: " & LTrim(.DefField("InvoiceID").Value) & "   " & _
                                Format(.DefField("InvoiceDate").Value, "Short Date") & "   Total: " & _
                                Format(.DefField("InvoiceAmount").Value, "Currency") & "   Due: " & _
                                Format(.DefField("BalanceDueAmount").Value, "Currency") & "   Printed: " & _
                                Format(.DefField("PrintedDate").Value, "Short Date") & "   Term: " & _
                                Trim(.DefField("Term").Value) & "   Assigned: " & Trim(.DefField("SalesRep").Value)

                Case "PRODUCT"
                    ' The "Standard" format gives thousands separators and two decimals, so a
                    ' quantity of 1500 shows as "1,500.00".
                    strReturnVal = "Code: " & Trim(.DefField("ProductCode").Value) & "   " & _
                                   Trim(.DefField("ProductDescription").Value) & "<br>   " & _
                                   "Group: " & Trim(.DefField("ProductCategory").Value) & _
                                   "   Location: " & Trim(.DefField("ProductLocation").Value) & _
                                   "   Price: " & Format(.DefField("Price").Value, "Currency") & _
                                   "   On-Hand: " & Format(.DefField("QtyOnHand").Value, "Standard")

                Case "CATEGORY_INFO"
                    ' Both dates use "Short Date", and the remarks go on a second line.
                    strReturnVal = "Category / Project: " & Trim(.DefField("CategoryCode").Value) & _
                                   "  Effective: " & Format(.DefField("EffectiveDate").Value, "Short Date") & _
                                    "  Expiration: " & Format(.DefField("ExpirationDate").Value, "Short Date") & _
                                    "<br>Remarks: " & Trim(.DefField("Remarks").Value)

                Case "PROJECT_INFO_NO_CODE"
                    ' The values are joined without trimming. The "<br/>" form used here is
                    ' restored separately after encoding.
                    strReturnVal = "Type: " & .DefField("ProjectType").Value & ";Status: " & .DefField("ProjectStatus").Value & "; Stage: " & .DefField("ProjectStage").Value & "<br/> Project Name:" & .DefField("ProjectName").Value
                Case "DISPLAYNAME"
                    ' Reads through Fields rather than DefField. The only queries selecting
                    ' DisplayName are CONTACT and ASSOCIATE.
                    strReturnVal = Trim(.Fields("DisplayName").Value)

                Case "ADDRESS_AND_PHONE"
                    ' A <br> follows each address part even when that part is blank, so blank
                    ' lines can appear in the label.
                    strReturnVal = _
                                IIf(Len(Trim(.DefField("AddressLine1").Value)) > 0, Trim(.DefField("AddressLine1").Value) & "; ", "") & _
                                "<br>" & _
                                IIf(Len(Trim(.DefField("AddressLine2").Value)) > 0, Trim(.DefField("AddressLine2").Value) & "; ", "") & _
                                "<br>" & _
                                IIf(Len(Trim(.DefField("city").Value)) > 0, Trim(.DefField("city").Value) & ", ", "") & _
                                Trim(.DefField("State").Value) & RTrim(" " & .DefField("zipCode").Value) & _
                                "<br>" & _
                                Trim(.DefField("AllPhoneNumbers").Value)

            End Select

        End With

        ' Encoding runs first so that any markup in the data is escaped. The two Replace calls
        ' then turn the encoded "&lt;br&gt;" and "&lt;br/&gt;" back into real tags. For example,
        ' "A & B<br>x" becomes "A &amp; B<br>x". A literal "<br>" stored in a field also comes
        ' back as a tag.
        strReturnVal = WebUtility.HtmlEncode(strReturnVal).Replace("&lt;br&gt;", "<br>").Replace("&lt;br/&gt;", "<br/>")
        Return strReturnVal

' For an error raised before any layout was assigned, this returns the single-space blank label.
Error_Trap:
        Return strReturnVal

    End Function

End Module
