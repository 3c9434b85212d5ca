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
End Class
