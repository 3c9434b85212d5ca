Imports System.IO
Imports Results
Imports Xunit

' QuickBooks integration (QBI) against the qbXML request processor stand-in.
Public Class QuickBooksTests
    ' Mono runs a module's type initializer when a method that reads it is compiled; QBIGlobals' needs the started program.
    Public Sub New()
        Desk.Begin()
    End Sub

    <Fact>
    Public Sub The_connection_check_reads_the_qbXML_versions_of_the_configured_company_file()
        Dim company = Path.Combine(Path.GetTempPath(), "h22-company.qbw")
        File.WriteAllText(company, "")
        QBIXML.SetQBIMainVariables()
        QBIIni.WriteIniParam("[QBI]", "QBI_QBDataFile", company)
        QBIXML.SetQBIMainVariables()
        Assert.Equal(company, QBIGlobals.g_strQBDataFile)
        Dim ver As String = ""
        Assert.True(QBIMain.CheckQBConnection(ver))
        Assert.Equal("13.0", QBIGlobals.g_strMaxXMLVersion)
        Assert.Equal("MultiUser", QBIGlobals.g_strQBFileMode)
        Assert.Equal("1", QBIIni.GetIniParam("[QBI]", "QBI_QB13orHigher"))

        ' With no company file configured nothing is asked of QuickBooks, and the check fails.
        QBIGlobals.g_strQBDataFile = ""
        Assert.False(QBIXML.GetQBVersionCheckConnection(ver))
        Assert.Equal("", QBIGlobals.g_strXmlResponse)
    End Sub

    <Fact>
    Public Sub A_saved_column_order_and_window_position_read_back_whole()
        QBIGlobals.WriteLastColumnOrder("02 00 01", "H75WNDPOS", 10, 20, 300, 400)
        Dim order As Object = Nothing, t, l, h, w As Integer
        QBIGlobals.GetLastColumnOrder(order, "H75WNDPOS", t, l, h, w)
        Assert.Equal({10, 20, 300, 400}, {t, l, h, w})
        Assert.StartsWith("02 00 01 03 04", order)
    End Sub

    <Fact>
    Public Sub A_reply_of_a_transaction_the_line_removal_does_not_know_is_reported_and_left_as_it_came()
        Dim reply = "<BillRet>" & vbCrLf & "<Line>" & vbCrLf & "        <Amount>5.00</Amount>" & vbCrLf & "</Line>" & vbCrLf & "</BillRet>"
        QBIGlobals.g_strXmlResponse = reply
        Desk.Run(Sub() QBIDataTable.QboeXmlLineAdjust())
        Assert.Equal(reply, QBIGlobals.g_strXmlResponse)
        Assert.Contains(Desk.Seen, Function(s) s.Contains("Unknown transaction for line removal"))
    End Sub
End Class
