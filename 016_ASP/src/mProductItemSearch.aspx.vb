' Runs a script-callable web method that searches the product table for the mobile page and
' returns the matches as XML. The method sets up a clsSystem from the user string, then builds one
' shared FROM/WHERE clause from the contact filter and the decoded code, line and description
' inputs. It runs a distinct count first, and runs the capped listing only when that count is
' above zero. Count and MaxRecords attributes on the root element let the caller tell when the
' list was cut short.
Imports System.Text
Imports ScreenWizard
Imports CommonSystem
Imports CommonDBLayer
Imports System.Xml
Imports System.Web.Script.Services
Imports System.Web.Services
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Xml.XPath
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web
Imports System.Web.Profile
Imports System.Configuration
Imports System.Web.HttpServerUtility
Imports System.Web.Mail
Imports System.Data

<ScriptService()> _
Partial Public Class Mobile_mProductItemSearch
    Inherits System.Web.UI.Page

	<ScriptMethod(ResponseFormat:=ResponseFormat.Xml)> _
	<WebMethod()> _
	Public Shared Function GetProductItemSearchResults(ByVal userString As String, ByVal contactsOnly As Boolean, ByVal contactID As Integer, ByVal code As String, ByVal line As String, ByVal description As String) As String
		Dim sys As New clsSystem()
		Dim errorString As String = String.Empty

		' If setup fails or leaves no security object, the call ends here before any query runs.
		If Not ResultsCommon.SetSysMobile(userString, sys, errorString) Or sys.objSecurity Is Nothing Then
			Throw New UnauthorizedAccessException(errorString)
		End If

		Try
			Dim resultString As String = String.Empty
			Dim recordCount As Integer
			Dim maxRecords As Integer
			Dim whereString As String
			Dim words() As String
			Dim lastIndex As Integer
			Dim index As Integer
			Dim sResourceString As StringBuilder
			Dim rs As Arrayset

			' The inputs arrive URL-encoded, and trimming after decoding makes a value of only
			' spaces count as empty, so it adds no filter.
			code = HttpUtility.UrlDecode(code).Trim()
			line = HttpUtility.UrlDecode(line).Trim()
			description = HttpUtility.UrlDecode(description).Trim()

			whereString = String.Empty
			' With contactsOnly set, only the contact's own products match; otherwise shared
			' products with ContactID 0 or null are included as well.
			If contactsOnly Then
				whereString = whereString & " AND (ContactID = " & CStr(contactID) & ") "
			Else
				whereString = whereString & " AND (ContactID = 0 OR ContactID Is Null OR ContactID = " & CStr(contactID) & ") "
			End If

			If Not String.IsNullOrEmpty(code) Then
				whereString = whereString & " AND (ProductCode Like '%" & ResultsCommon.sqlEncode(code) & "%') "
			End If

			If Not String.IsNullOrEmpty(line) Then
				whereString = whereString & " AND (ProductCategory Like '%" & ResultsCommon.sqlEncode(line) & "%') "
			End If

			If Not String.IsNullOrEmpty(description) Then
				' Every word of the description must match
				words = description.Split(" "c)
				lastIndex = words.Count() - 1
				whereString &= " AND ( "
				For index = 0 To lastIndex
					whereString = whereString & " ProductDescription Like '%" & ResultsCommon.sqlEncode(words(index)) & "%' "
					If index <> lastIndex Then
						whereString &= " AND "
					End If
				Next
				whereString &= " ) "
			End If

			sResourceString = New StringBuilder
			sResourceString.Append(" FROM Results_Products ")
			' Both the count and the listing reuse this text, so they filter identically; only 'Y'
			' marks a product as discontinued.
			sResourceString.Append(" WHERE (Discontinued <> 'Y' OR Discontinued Is Null OR Discontinued = '') " & whereString)

			'Get recordCount
			recordCount = 0
			Dim sSQL1 As New StringBuilder
			' Wrapping the same DISTINCT select makes recordCount the number of distinct code,
			' category and description rows before TOP is applied.
			sSQL1.Append("SELECT Count(*) as recordCount FROM (SELECT DISTINCT ProductCode, ProductCategory, ProductDescription")
			sSQL1.Append(sResourceString.ToString)
			sSQL1.Append(") AS DistinctProducts")

			' Get the recordCount
			rs = New Arrayset
			If sys.objCommonDB.OpenArraySet(sSQL1.ToString, rs) = True Then
				If Not (rs.IsEmptySet) Then
					' recordCount stays 0 if the query fails or returns nothing, which produces
					' the NoRecords reply.
					recordCount = CInt(rs.DefField("recordCount").Value(-1))
				End If
			End If

			If recordCount > 0 Then
				'Give max records
				Dim sSQL As New StringBuilder

				'Limit the number of results
				If ConfigurationManager.AppSettings.AllKeys.Contains("MobileMaxResults") Then
					Dim maxResultsString As String = ConfigurationManager.AppSettings("MobileMaxResults").ToString
					' A missing or non-numeric MobileMaxResults setting falls back to 50.
					If Int32.TryParse(maxResultsString, maxRecords) = False Then
						maxRecords = 50
					End If
				Else
					maxRecords = 50
				End If

				' Get listing of records selected
				sSQL.Append("SELECT DISTINCT TOP " & CStr(maxRecords) & " ProductCode, ProductCategory, ProductDescription")
				sSQL.Append(sResourceString.ToString)

				' Add the "order by" info
				sSQL.Append(" Order By ProductCategory")

				Dim resultset As New DataSet
				If sys.objCommonDB.OpenDataSet(sSQL.ToString, resultset, "Product") Then
					Dim xmlDoc As New XmlDocument()

					xmlDoc.LoadXml(resultset.GetXml)
					' Count can exceed the rows returned; for example, 120 matches with MaxRecords
					' 50 give 50 Product elements and Count="120".
					xmlDoc.DocumentElement.SetAttribute("Count", CStr(recordCount))
					xmlDoc.DocumentElement.SetAttribute("MaxRecords", CStr(maxRecords))
					' If the listing query fails, resultString stays empty and an empty string is
					' returned.
					resultString = xmlDoc.OuterXml
				End If
			Else
				'no records
				resultString = "<NoRecords></NoRecords>"
			End If

			Return resultString

		Catch ex As Exception
			' The error is logged, then rethrown as a new exception with a prefixed message and no
			' inner exception.
			ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString, Nothing)
			Throw New Exception("Failed to GetProductItemSearchResults.  " & ex.Message)
		End Try

	End Function
End Class
