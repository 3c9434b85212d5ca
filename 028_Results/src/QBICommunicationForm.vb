''' <summary>
''' A form for trying out XML requests by hand, with an open flag in g_blnQBCom while it is shown.
''' Loading a listed file fills a parameter grid, hands it with the file to LoadFileIntoRequest and
''' shows g_strXmlRequest for editing. Processing copies the edited text and company file into
''' globals before ProcessXmlRequest, then shows g_strXmlResponse. Parse tabulates ParseXMLQuery3's
''' table.
''' </summary>
Friend Class QBICommunicationForm
    Inherits System.Windows.Forms.Form

	Private Sub cmdLoadXMl_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdLoadXML.Click
		Dim roqbXML(10, 4) As String
		' Index 3 is GetMaxLenViaAdd; the prompt's answer goes in cell (0,0), and rows 1 and 2
		' carry fixed values.
		If cboXMLFiles.SelectedIndex = 3 Then
			roqbXML(0, 0) = InputBox("1 or 2 trans to change", , "1")

			roqbXML(1, 1) = "C-1101593323"
			roqbXML(1, 2) = "Cleared"
			roqbXML(1, 3) = "Grand Checking"
			roqbXML(2, 1) = "F-1101593445"
			roqbXML(2, 2) = "Pending"
		ElseIf cboXMLFiles.SelectedIndex = 0 Or cboXMLFiles.SelectedIndex = 1 Then 'if customer or vendor query
			roqbXML(1, 1) = CStr(g_con_intQbMaxRecRead)
			roqbXML(2, 1) = "1980-02-01"
			roqbXML(3, 1) = "!"
		End If

		LoadFileIntoRequest(cboXMLFiles.Text, roqbXML)

		txt_RequestXML.Text = g_strXmlRequest
	End Sub

	Private Sub cmdParse_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdParse.Click
		Dim dt As New DataTable
		Dim strLV As String
		Dim EndLoopCol As Short
        Dim ColCount As Short
        Dim RowCount As Short
		ParseXMLQuery3(dt, "", False)
		txt_ResponseXML.Text = ""

		' The header cell's last three characters give the column count, so a header ending "012"
		' prints twelve columns per row.
		EndLoopCol = CShort(Strings.Right(GetDTValue(dt, 1, 0), 3))
		strLV = GetDTValue(dt, 1, 0) & vbCrLf
		' Cell (0,0) holds the row count; Val yields 0 for text, so no rows print.
		For RowCount = 1 To CShort(Val(GetDTValue(dt, 0, 0)))
			For ColCount = 1 To EndLoopCol
				strLV = strLV & " | " & GetDTValue(dt, ColCount, RowCount)
			Next ColCount
			strLV = strLV & vbCrLf
		Next RowCount

		txt_ResponseXML.Text = strLV
	End Sub

	Private Sub cmdProcXMl_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdProcXML.Click
		txt_ResponseXML.Text = "Working..."
		g_strQBDataFile = txt_QBCompFile.Text
		g_strXmlRequest = txt_RequestXML.Text

		ProcessXmlRequest()

		txt_ResponseXML.Text = g_strXmlResponse
	End Sub

    Private Sub QBICommunicationForm_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        g_blnQBCom = False
    End Sub

	Private Sub QBICommunicationForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        g_blnQBCom = True
		cboXMLFiles.Items.Add(g_strThisPath & "XML\CustomerQry.Txt")
		cboXMLFiles.Items.Add(g_strThisPath & "XML\VendorQry.Txt")
		cboXMLFiles.Items.Add(g_strThisPath & "XML\PaymentMethodQry.Txt")
		cboXMLFiles.Items.Add(g_strThisPath & "XML\GetMaxLenViaAdd.Txt")
		cboXMLFiles.Items.Add("C:\Program Files\Intuit\QBSDK4.0\samples\xmlfiles\myaccountquery1.txt")
		cboXMLFiles.SelectedIndex = 0
        txt_QBCompFile.Text = g_strQBDataFile
	End Sub
End Class
