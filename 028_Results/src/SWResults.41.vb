' These routines act on a single record, held in a clsSW object or given by an ID. One builds a
' map web address and opens it. Others open a linked document, show an activity in a modal form,
' merge a text template with field values, find the greatest matching file name, or store an
' invoice number on a contact. Database reads go through Program.CommonDB.OpenArraySet, with SQL
' built from numeric IDs. When an ID is missing or a lookup finds nothing, most routines show a
' message box and return without raising an error.
Imports System.Net.Mail
Imports System.Configuration

Imports TorviLin.cDefFields
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports System.Linq
Partial Module SWResults
	
	''' <summary>
	''' FROM_CONTACT takes the address from the record's own fields. Each other keyword picks an ID
	''' field and a table, and the address comes from the first row of that query. Spaces become "+"
	''' here and go back to spaces just before UrlEncode. For example, "12 Main St #4" becomes
	''' "12+Main+St+#4", then "12+Main+St+Suite 4", then "12 Main St Suite 4", which is encoded as
	''' "12+Main+St+Suite+4".
	''' </summary>
	Private Sub MapAddress(ByRef r_objSW As TorviLin.clsSW, ByVal v_strKeyword As String)
		Dim l_strSQL As String
		Dim l_rsA As CommonDBLayer.Arrayset
		Dim l_strAddress As String
		Dim l_strAddressLine1 As String
		Dim l_strCity As String
		Dim l_strState As String
		Dim l_strZipCode As String
		
		l_strSQL = ""
		l_rsA = Nothing
		l_strAddress = ""
		l_strAddressLine1 = ""
		l_strCity = ""
		l_strState = ""
		l_strZipCode = ""
		
		If v_strKeyword = "FROM_CONTACT" Then 
			l_strAddressLine1 = Replace(r_objSW.Fields("AddressLine1").Value, " ", "+")
			l_strCity = r_objSW.Fields("City").Value
			l_strState = r_objSW.Fields("State").Value
			l_strZipCode = r_objSW.Fields("zipCode").Value
		Else
			Select Case v_strKeyword
				Case "FROM_ACTIVITY_CONTACT", "FROM_PROJECT_CONTACT", "FROM_DOCUMENT_CONTACT"
					' A zero or negative ID cancels the mapping with a message, so no URL is
					' opened. CLng keeps the value numeric inside the SQL text.
					If r_objSW.Fields("ContactID").Value > 0 Then
						l_strSQL = "SELECT AddressLine1, AddressLine2, City, State, ZipCode, Country FROM Results_Contacts WHERE ContactID = " & CLng(r_objSW.Fields("ContactID").Value)
					Else
						MsgBox("A Contact record has not been specified -- address mapping has been cancelled.", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, "Record Not Specified.")
						Exit Sub
					End If
				Case "FROM_ACTIVITY_ASSOCIATE", "FROM_PROJECT_ASSOCIATE", "FROM_DOCUMENT_ASSOCIATE"
					If r_objSW.Fields("AssociateID").Value > 0 Then
						l_strSQL = "SELECT AddressLine1, AddressLine2, City, State, ZipCode, Country FROM Results_ContactAssociates WHERE AssociateID = " & CLng(r_objSW.Fields("AssociateID").Value)
					Else
						MsgBox("An Associate Record has not been specified -- address mapping has been cancelled.", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, "Record Not Specified.")
						Exit Sub
					End If
				Case "FROM_ACTIVITY_PROPRIETOR_ASSOCIATE"
					If r_objSW.Fields("ProprietorAssociateID").Value > 0 Then
						l_strSQL = "SELECT AddressLine1, AddressLine2, City, State, ZipCode, Country FROM Results_ContactAssociates WHERE AssociateID = " & CLng(r_objSW.Fields("ProprietorAssociateID").Value)
					Else
						MsgBox("A Proprietor Associate Record has not been specified -- address mapping has been cancelled.", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, "Record Not Specified.")
						Exit Sub
					End If
				Case "FROM_ACTIVITY_PROPRIETOR"
					If r_objSW.Fields("ProprietorID").Value > 0 Then
						l_strSQL = "SELECT AddressLine1, AddressLine2, City, State, ZipCode, Country FROM Results_Contacts WHERE ContactID = " & CLng(r_objSW.Fields("ProprietorID").Value)
					Else
						MsgBox("A Proprietor record has not been specified -- address mapping has been cancelled.", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, "Record Not Specified.")
						Exit Sub
					End If
				Case "FROM_ACTIVITY_VENDOR"
					If r_objSW.Fields("VendorID").Value > 0 Then
						l_strSQL = "SELECT AddressLine1, AddressLine2, City, State, ZipCode, Country FROM Results_Contacts WHERE ContactID = " & CLng(r_objSW.Fields("VendorID").Value)
					Else
						MsgBox("A Vendor record has not been specified -- address mapping has been cancelled.", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, "Record Not Specified.")
						Exit Sub
					End If
				Case "FROM_ACTIVITY_REGISTRY"
					If r_objSW.Fields("RegistryID").Value > 0 Then
						l_strSQL = "SELECT AddressLine1, AddressLine2, City, State, ZipCode, Country FROM Results_Contacts WHERE ContactID = " & CLng(r_objSW.Fields("RegistryID").Value)
					Else
						MsgBox("A Registry record has not been specified -- address mapping has been cancelled.", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, "Record Not Specified.")
						Exit Sub
					End If
				Case "FROM_ACTIVITY_ADDL_CONTACT"
					If r_objSW.Fields("AddlContactID").Value > 0 Then
						l_strSQL = "SELECT AddressLine1, AddressLine2, City, State, ZipCode, Country FROM Results_Contacts WHERE ContactID = " & CLng(r_objSW.Fields("AddlContactID").Value)
					Else
						MsgBox("A Add'l Contact record has not been specified -- address mapping has been cancelled.", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, "Record Not Specified.")
						Exit Sub
					End If
			End Select
			
			' Either a failed open or an empty result ends the routine before any address is
			' built.
			If Program.CommonDB.OpenArraySet(l_strSQL, l_rsA) Then
				If l_rsA.IsEmptySet Then
					MsgBox("The specified record was not found!", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, "Linked Record is Missing")
					Exit Sub
				End If
			Else
				MsgBox("Could not connect to linked table!", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, "Could Not Connect to Table")
				Exit Sub
			End If
			l_strAddressLine1 = Replace(l_rsA.Fields("AddressLine1").Value, " ", "+")
			l_strCity = l_rsA.Fields("City").Value
			l_strState = l_rsA.Fields("State").Value
			l_strZipCode = l_rsA.Fields("ZipCode").Value
		End If
		
		' "#4" becomes "Suite 4", so the suite number stays part of the street text.
		l_strAddressLine1 = Replace(l_strAddressLine1, "#", "Suite ")
		
		' Only the exact value "GOOGLE" selects Google Maps; any other configured value produces
		' the MapQuest address.
		If Program.Sys.Configuration.DefaultMAPLookup = "GOOGLE" Then
			l_strAddress = "http://maps.google.com/maps?f=q&hl=en&q=" & System.Net.WebUtility.UrlEncode(Replace(l_strAddressLine1, "+", " ")) & "+" & System.Net.WebUtility.UrlEncode(l_strCity) & ",+" & System.Net.WebUtility.UrlEncode(l_strState) & "+" & System.Net.WebUtility.UrlEncode(l_strZipCode)
		Else
			l_strAddress = "http://www.mapquest.com/maps/map.adp?country=US&countryid=250" & "&address=" & System.Net.WebUtility.UrlEncode(Replace(l_strAddressLine1, "+", " ")) & "&city=" & System.Net.WebUtility.UrlEncode(l_strCity) & "&state=" & System.Net.WebUtility.UrlEncode(l_strState) & "&zipcode=" & System.Net.WebUtility.UrlEncode(l_strZipCode) & "&submit=Get+Map"
		End If
		WinAPIUtilities.ShowWebSite(l_strAddress)
	End Sub
	
	''' <summary>
	''' Dir with a pattern starts a new search and returns the first match. Each later call to Dir()
	''' with no argument returns the next match, and returns "" when none are left. The loop keeps
	''' the name that compares greatest as a string. For "r1.txt", "r3.txt" and "r2.txt" the result
	''' is "r3.txt". With no matches the result is "".
	''' </summary>
	Private Function MaxMatching(ByVal v_strSpec As String) As String
		Dim l_strTest As String
		Dim l_strFile As String
		l_strTest = Dir(v_strSpec)
		l_strFile = Dir()
		Do While l_strFile <> ""
			If l_strFile > l_strTest Then l_strTest = l_strFile
			l_strFile = Dir()
		Loop 
		MaxMatching = l_strTest
	End Function
	
	''' <summary>
	''' Template lines are read in order, and each {FieldName} is replaced by that field's value
	''' from the current row of v_arsA. Pass "SUBJ" in r_strSubject to make the first line the
	''' subject. That line is then left out of the body, and a "Subject:" prefix is removed. Any
	''' other value leaves r_strSubject unchanged, and the first line is treated as body text.
	''' </summary>
	Private Function MergeFileWithArraySet(ByVal v_arsA As CommonDBLayer.Arrayset,  _
		ByVal v_strTemplateFile As String,  _
		ByRef r_strSubject As String) As String
		
		Dim l_strTemp As String
		Dim l_strData As String
		Dim l_strField As String
		Dim l_intPosStart As Integer
		Dim l_intPosEnd As Integer
		Dim l_intFF As Integer
		
		l_strTemp = ""
		MergeFileWithArraySet = ""
		' get file loading to go for where template is
		l_intFF = FreeFile()
		FileOpen(l_intFF, v_strTemplateFile, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
		Try
		If r_strSubject = "SUBJ" Then 'get out subject...if it is there
			r_strSubject = LineInput(l_intFF)
			If Left(UCase(r_strSubject), 8) = "SUBJECT:" Then
				r_strSubject = Trim(Mid(r_strSubject, 9))
			End If
		End If
		' Loop while there are lines left to load from template
		Do While Not EOF(l_intFF)
			l_strTemp = LineInput(l_intFF)
			' Trailing spaces are trimmed first, so a line such as "text _   " still counts as a
			' continuation line.
			l_strTemp = RTrim(l_strTemp)
			l_intPosStart = InStr(l_strTemp, "{")
			Do While l_intPosStart > 0
				' Every "{" needs a "}" later on the same line, because the field name's length is
				' worked out from the two positions.
				l_intPosEnd = InStr(l_intPosStart, l_strTemp, "}")
				' In "Dear {FirstName},", "{" is at 6 and "}" is at 16, so Mid takes 9 characters
				' starting at 7, which gives "FirstName".
				l_strField = Mid(l_strTemp, l_intPosStart + 1, l_intPosEnd - l_intPosStart - 1)
				l_strData = v_arsA.Fields(l_strField).value
				Dim l_strDebug As String
				Dim i As Integer
				l_strDebug = "[" & l_strData & "] "
				For i = 1 To Len(l_strData)
					l_strDebug = l_strDebug & Asc(Mid(l_strData, i, 1)) & " "
				Next i
				' This placeholder is replaced, then the scan continues after the inserted
				' data.
				l_strTemp = Left(l_strTemp, l_intPosStart - 1) & l_strData & Mid(l_strTemp, l_intPosEnd + 1)
				' The search restarts just past the inserted value. If "Ann" was inserted at 6, it
				' restarts at 9, so braces inside field data are never expanded.
				l_intPosStart = InStr(l_intPosStart + Len(l_strData), l_strTemp, "{")
			Loop 
			' A trailing "_" joins this line to the next one: the underscore is dropped and no
			' line break is added.
			If Right(l_strTemp, 1) = "_" Then
				MergeFileWithArraySet = MergeFileWithArraySet & Left(l_strTemp, Len(l_strTemp) - 1)
			Else
				MergeFileWithArraySet = MergeFileWithArraySet & l_strTemp & vbCrLf
			End If
		Loop 
		Finally
			FileClose(l_intFF)
		End Try
	End Function
	
	''' <summary>
	''' A positive ID leads to looking up the document's Location and LocationType and passing them
	''' to DocumentOpen. If the query fails to open, nothing happens and no message is shown.
	''' </summary>
	Private Sub OpenAttachment(ByVal v_lngDocumentID As Integer)
		Dim l_strSQL As String
		Dim l_rsDoc As CommonDBLayer.Arrayset
		
		l_strSQL = ""
		l_rsDoc = Nothing
		
		If v_lngDocumentID > 0 Then
			l_strSQL = "SELECT Location, LocationType FROM Results_Documents WHERE DocumentID = " & v_lngDocumentID
			If Program.CommonDB.OpenArraySet(l_strSQL, l_rsDoc) Then
				With l_rsDoc
					DocumentOpen(.Fields("Location").Value, .Fields("LocationType").Value)
				End With
			End If
		Else
			MsgBox("No attachment / Document was selected -- please select one and try again!", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, "Results")
		End If
	End Sub
	
	''' <summary>
	''' This takes two steps: first the activity's DocumentID, then that document's location.
	''' l_rsDoc is reused for the second query.
	''' </summary>
	Private Sub OpenLinkedDoc(ByVal v_lngActivityID As Integer)
		Dim l_strSQL As String
		Dim l_rsDoc As CommonDBLayer.Arrayset
		Dim l_lngDocumentID As Integer
		
		l_strSQL = ""
		l_rsDoc = Nothing
		
		If v_lngActivityID > 0 Then
			l_strSQL = "SELECT DocumentID FROM Results_Activities WHERE ActivityID = " & v_lngActivityID
			If Program.CommonDB.OpenArraySet(l_strSQL, l_rsDoc) Then
				l_lngDocumentID = l_rsDoc.Fields("DocumentID").value
			End If
			
			' If the first query fails, l_lngDocumentID keeps its default of 0, and the routine
			' shows the "no linked document" message.
			If l_lngDocumentID > 0 Then
				l_strSQL = "SELECT Location, LocationType FROM Results_Documents WHERE DocumentID = " & l_lngDocumentID
				If Program.CommonDB.OpenArraySet(l_strSQL, l_rsDoc) Then
					With l_rsDoc
						DocumentOpen(.Fields("Location").value, .Fields("LocationType").value)
					End With
				End If
			Else
				MsgBox("There is No linked Document to Open.", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, "No Linked Document")
			End If
		Else
			MsgBox("No Record was selected.  Please select a Record and try again!", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, "No Record was selected.")
		End If
	End Sub
	
	''' <summary>
	''' The activity is shown in a modal SWMainForm. The table number depends on ActivityGroup:
	''' "SERVICES" (in any case) uses the services table, and any other group uses the
	''' SwapTableNumbers result. If the query fails or finds no row, the plain activities table
	''' number set earlier is kept.
	''' </summary>
	Private Sub ParentActivity(ByRef r_objSW As TorviLin.clsSW, ByVal v_lngActivityID As Integer)
		Dim l_strSQL As String
		Dim l_rsA As CommonDBLayer.Arrayset
		Dim l_objDF As TorviLin.DefFields ' Fields collection class
		Dim l_frmMain As SWMainForm
		
		l_strSQL = ""
		l_rsA = Nothing
		l_objDF = New TorviLin.DefFields
		
		l_frmMain = New SWMainForm
		' Using disposes of the form once ShowDialog returns.
		Using l_frmMain
			With l_frmMain
				.CommonDB = Program.CommonDB
				.RefCommonDB = Program.RefCommonDB
				.TableNumber = Program.G_con_intTableActivities
				
				l_strSQL = "SELECT ActivityGroup FROM Results_Activities WHERE Results_Activities.ActivityID = " & v_lngActivityID
				If Program.CommonDB.OpenArraySet(l_strSQL, l_rsA) Then
					If Not l_rsA.IsEmptySet Then
						Select Case UCase(l_rsA.Fields("ActivityGroup").Value)
							Case "SERVICES"
								.TableNumber = Program.G_con_intTableActivityServices
							Case Else
								.TableNumber = SwapTableNumbers(Program.G_con_intTableActivities)
						End Select
					End If
				End If
				
				.SysRowID = v_lngActivityID
				
				.WhereClause = "Results_Activities.ActivityID=" & v_lngActivityID
				
				.Init()
				.ShowDialog()
			End With
		End Using
		
		' Followup is flagged as changed whenever the dialog closes, whatever the user did in it,
		' so the caller sees it as modified.
		r_objSW.Fields("Followup").Changed = True
	End Sub
	
	''' <summary>
	''' Only "ADD" or "COPY" updates the contact's InvLastInvoiceAdded. r_objSW is late bound.
	''' </summary>
	Private Sub QBISaveOrders(ByVal r_objSW As Object, ByVal v_strActivity As String)
		Dim l_strSQL As String
		If v_strActivity = "ADD" Or v_strActivity = "COPY" Then
			' Val keeps the SQL numeric: "12abc" gives 12, and text with no leading digits gives
			' 0.
			l_strSQL = "UPDATE Results_Contacts" & " SET InvLastInvoiceAdded = " & Val(r_objSW.Fields("InvoiceID").Value) & " WHERE ContactID = " & Val(r_objSW.Fields("ContactID").Value)
			Program.CommonDB.ExecuteSQL(l_strSQL)
		End If
	End Sub
	
End Module
