Imports System
Imports System.IO
Imports System.Linq
Imports CommonDBLayer
Imports CommonSystem
Imports Xunit

' clsSystem's settings and clsSecurity, against the MariaDB DSN `Results` (loaded by db/setup).
Public Class CommonSystemTests
    Private Shared Function Ini(text As String) As String
        Dim path = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "cs-" & Guid.NewGuid().ToString("N") & ".ini")
        File.WriteAllText(path, text)
        Return path
    End Function

    Private Shared Function Db() As clsCommonDBLayer
        Dim commonDB = New clsCommonDBLayer()
        commonDB.ConnectionType = clsCommonDBLayer.ConnectionTypeType.DBNetwork
        commonDB.ODBCDSName = "Results"
        commonDB.ODBCUserID = "results"
        commonDB.ODBCPassword = "results"
        commonDB.DefNullString = ""
        commonDB.DefNullNumeric = 0
        Return commonDB
    End Function

    Private Shared Sub Exec(db As clsCommonDBLayer, ParamArray sql As String())
        For Each s In sql : Assert.True(db.ExecuteSQL(s), s) : Next
    End Sub

    ' The field cipher the security tables are stored in (two digits per character, code - 23).
    Private Shared Function Crypt(s As String) As String
        Return String.Concat(s.Select(Function(c) If(AscW(c) >= 123, c.ToString(), (AscW(c) - 23).ToString("00"))))
    End Function

    Private Shared Function LoggedIn(userId As String, userNbr As Long, Optional group As Integer = 0) As clsSystem
        Dim sys = New clsSystem()
        sys.INIFile = Ini("")
        sys.LoadConfiguration()
        sys.objCommonDB = Db()
        sys.objSecurity = New clsSecurity With {.objCommonDB = sys.objCommonDB, .UserID = userId, .ProperUserID = userId, .UserNbr = userNbr, .Group = group}
        Return sys
    End Function

    <Fact>
    Public Sub LoadsAndSavesTheIniFile()
        Dim sys = New clsSystem With {.INIFile = Ini("' a comment" & vbCrLf & "Server=db1" & vbCrLf & "no equals sign" & vbCrLf & "Title= Results =x " & vbCrLf)}
        sys.LoadConfiguration()
        Assert.Equal("db1", sys("SERVER"))
        Assert.Equal("Results =x", sys("TITLE"))
        sys("Server") = "db2"
        sys("Added") = "yes"
        sys.SaveConfiguration()
        Assert.Equal(New String() {"SERVER=db2", "TITLE=Results =x", "Added=yes"}, File.ReadAllLines(sys.INIFile))

        Dim again = New clsSystem With {.INIFile = sys.INIFile}
        again.LoadConfiguration()
        Assert.Equal("yes", again("ADDED"))
    End Sub

    <Fact>
    Public Sub ValueLookupIgnoresCaseAndReadsMissingKeysAsEmpty()
        Dim sys = New clsSystem With {.INIFile = Ini("DataPath=/data" & vbCrLf)}
        sys.LoadConfiguration()
        Assert.Equal("/data", sys("datapath"))
        Assert.Equal("", sys("NoSuchKey"))
        sys("DATAPATH") = "/other"
        Assert.Equal("/other", sys("DataPath"))
        sys.ProcessIniLine("datapath=/user")
        Assert.Equal("/user", sys("DATAPATH"))
    End Sub

    <Fact>
    Public Sub DuplicateIniKeyStopsTheLoad()
        Dim sys = New clsSystem With {.INIFile = Ini("A=1" & vbCrLf & "a=2" & vbCrLf)}
        Assert.ThrowsAny(Of Exception)(Sub() sys.LoadConfiguration())
    End Sub

    <Fact>
    Public Sub LoadPropertyConfigurationReadsThePropertiesTable()
        Exec(Db(), "DELETE FROM Properties", "INSERT INTO Properties (RowID, PropertyOrder) VALUES (1, 9), (2, 5)")
        Dim sys = New clsSystem With {.INIFile = Ini("ODBCDSName=Results" & vbCrLf & "ODBCUserID=results" & vbCrLf & "ODBCPassword=results" & vbCrLf), .WindowsApplication = True, .PropertyRowID = 2}
        sys.LoadConfiguration()
        Assert.True(sys.LoadPropertyConfiguration())
        Assert.Equal("5", sys("PropertyOrder"))

        Dim none = New clsSystem With {.INIFile = sys.INIFile, .WindowsApplication = True, .PropertyRowID = 3}
        none.LoadConfiguration()
        Assert.False(none.LoadPropertyConfiguration())
        Assert.Equal("", none("PropertyOrder"))
    End Sub

    <Fact>
    Public Sub ReadPersonalConfigurationAppliesTheUsersSettings()
        Exec(Db(), "DELETE FROM SecUsers WHERE UserID = 'PAT'", "INSERT INTO SecUsers (UserID, UserConfiguration) VALUES ('PAT', 'Theme=Blue" & vbCrLf & "ROWS=20" & vbCrLf & "')")
        Dim sys = LoggedIn("PAT", 1)
        Assert.True(sys.ReadPersonalConfiguration())
        Assert.Equal("Blue", sys("THEME"))
        Assert.Equal("20", sys("rows"))
        Assert.True(sys.g_blnPersonalSettingsHaveBeenRead)

        sys.objSecurity.ProperUserID = ""
        Assert.False(sys.ReadPersonalConfiguration())
    End Sub

    <Fact>
    Public Sub PropertiesLoadedAgainReplaceTheirValues()
        Exec(Db(), "DELETE FROM Properties", "INSERT INTO Properties (RowID, PropertyOrder) VALUES (2, 5)")
        Dim sys = New clsSystem With {.INIFile = Ini("ODBCDSName=Results" & vbCrLf & "ODBCUserID=results" & vbCrLf & "ODBCPassword=results" & vbCrLf), .WindowsApplication = True, .PropertyRowID = 2}
        sys.LoadConfiguration()
        Assert.True(sys.LoadPropertyConfiguration())
        Exec(Db(), "UPDATE Properties SET PropertyOrder = 7 WHERE RowID = 2")
        Assert.True(sys.LoadPropertyConfiguration(True))
        Assert.Equal("7", sys("PropertyOrder"))
    End Sub

    <Fact>
    Public Sub PersonalConfigurationAppliesALastLineWithoutALineBreak()
        Exec(Db(), "DELETE FROM SecUsers WHERE UserID = 'PAT'", "INSERT INTO SecUsers (UserID, UserConfiguration) VALUES ('PAT', 'Theme=Blue" & vbCrLf & "ROWS=20')")
        Dim sys = LoggedIn("PAT", 1)
        Assert.True(sys.ReadPersonalConfiguration())
        Assert.Equal("Blue", sys("THEME"))
        Assert.Equal("20", sys("ROWS"))
    End Sub

    <Fact>
    Public Sub ValidUserGrantsANodeThroughTheUsersGroupAndRefusesOthers()
        Dim db = CommonSystemTests.Db()
        Exec(db, "DELETE FROM SecNodes", "DELETE FROM SecAccess", "DELETE FROM SecGroupUsers",
            "DELETE FROM SecUsers WHERE UserID IN ('KIM', 'LEE')",
            $"INSERT INTO SecUsers (UserID, Field1) VALUES ('KIM', '{Crypt("7")}'), ('LEE', '{Crypt("8")}')",
            $"INSERT INTO SecNodes (Field1, Field3) VALUES ('{Crypt("410")}', '{Crypt("&Invoices Management")}')",
            $"INSERT INTO SecAccess (Field1, Field2, Field3) VALUES ('{Crypt("410")}', '{Crypt("3")}', '{Crypt("N")}')",
            $"INSERT INTO SecGroupUsers (Field1, Field2) VALUES ('{Crypt("3")}', '{Crypt("7")}')")
        Dim kim = LoggedIn("KIM", 7).objSecurity
        Dim viewOnly As Boolean = True
        Assert.True(kim.ValidUser("&Invoices Management", viewOnly))
        Assert.False(viewOnly)
        Assert.True(kim.ValidUser(410, viewOnly))
        Assert.False(kim.ValidUser("&Users Maintenance", viewOnly))

        Dim lee = LoggedIn("LEE", 8).objSecurity
        Assert.False(lee.ValidUser("&Invoices Management", viewOnly))
        Assert.False(viewOnly)
    End Sub

    <Fact>
    Public Sub ValidUserRules()
        Dim db = CommonSystemTests.Db()
        Exec(db, "DELETE FROM SecNodes", "DELETE FROM SecAccess", "DELETE FROM SecGroupUsers",
            $"INSERT INTO SecNodes (Field1, Field3) VALUES ('{Crypt("210")}', '{Crypt("Contact &Types")}')",
            $"INSERT INTO SecAccess (Field1, Field2, Field3) VALUES ('{Crypt("210")}', '{Crypt("4")}', '{Crypt("Y")}')")
        Dim viewOnly As Boolean = False
        ' the user's own group (Group) also grants; all-"Y" rows mean view only
        Assert.True(LoggedIn("SAM", 9, 4).objSecurity.ValidUser("Contact &Types", viewOnly))
        Assert.True(viewOnly)
        Assert.False(LoggedIn("SAM", 9).objSecurity.ValidUser("Contact &Types", viewOnly))
        ' the ADMIN user opens everything; without a connection nobody else does
        Assert.True(LoggedIn("ADMIN", 1).objSecurity.ValidUser("Anything", viewOnly))
        Assert.False((New clsSecurity With {.UserID = "SAM"}).ValidUser(210, viewOnly))
    End Sub
End Class
