' Holds the program's runtime settings, both as public fields and as one name-to-value collection
' of clsSystemItem entries that the Value default property reads and writes. LoadConfiguration
' creates that collection from the INI file. The personal, property, hotel and company loaders
' then merge database values into it, overwriting entries whose names already exist.
' SaveConfiguration writes the merged collection back to the INI file. Every method that touches
' the collection needs LoadConfiguration to have run first, since only that method creates it and
' ClearSys sets it to Nothing. Four carrier flags share one rule: when none is set, all of them
' read as True.
Imports Microsoft.VisualBasic
Imports CommonDBLayer


Public Class clsSystem


    Public WebParent As Object
    Public WebParentContext As Web.HttpContext
    Public WindowsApplication As Boolean = False
    Public INIFile As String
    Public SWServerName As String
    Public SWServerPath As String
    Public objCommonDB As clsCommonDBLayer
    Public objSWCommonDB As clsCommonDBLayer
    Public objRefCommonDB As clsCommonDBLayer
    Public objConfigCommonDB As clsCommonDBLayer
    ''' <summary>
    ''' Backing store for DBType. The constructor sets it to -1, which matches no DBTypeType member.
    ''' </summary>
    Private m_intDBType As DBTypeType
    Public DBWildChar As String
    ''' <summary>
    ''' Keyed by entry name. Microsoft.VisualBasic.Collection compares keys case-insensitively, so
    ''' "Server" and "SERVER" find the same entry.
    ''' </summary>
    Private m_colDPS As Collection
    Public IsIE As Boolean
    Public m_arrCGIValues
    Public m_blnBoxDiv As Integer
    Public m_strErrors As String
    Public WebForm As String
    Public AppPath As String
    Public RemoteAddr As String
    Public Property objSecurity As clsSecurity
    Public CreditCardInterface As Boolean
    Public GeneralInterface As Boolean
    Public Demo As Boolean
    Public NetworkSeats As Integer
    Public IsWindowsForm As Boolean = False
    Public PropertyMDB As String = ""
    Public PropertyMDBPassword As String = ""
    Public InterfaceMaid As Boolean = False
    Public InterfacePOS As Boolean = False
    Public InterfaceV1POS As Boolean = False
    Public WebCheckIn As Boolean = False
    Public CurrentTab As Integer
    Public CurrentUDFTab As Integer
    Public g_blnQueryBuilder As Boolean
    Public TabVisible As New Collection
    Public Title As String
    Public ViewOnly As Boolean
    Public ViewOnlyRecord As Boolean
    Public FormOnly As Boolean
    Public GridOnly As Boolean
    Public Flags As String
    Public BannerHTML As String
    Public BannerHeight As Long
    Public PopupMessage As String
    Public SysRowID As String
    Public AdditionalParams As String = ""
    Public PropertyID As Long
    Public HotelID As Long
    Public PropertyRowID As Long
    Public Language As String
    Public Enum MenuType
        Dashboard = 1
        AdvancedMenu = 2
        ShortMenu = 3
        ReaderBoard = 4
    End Enum
    Public DefaultMenu As MenuType
    Public Enum DBTypeType
        DBAccess
        DBOracle
        DBSqlServer
    End Enum
    ''' <summary>
    ''' Set once, when the object is built, and not refreshed afterwards.
    ''' </summary>
    Public SystemDate As Date = Now
    Public OverallSystemDate As Date
    Public NumberOfOcc As Integer = 4
    Public IsSuiteRooms As Boolean = False
    Public IsYieldManagement As Boolean = False
    Public IsMSM As Boolean = False
    Public MaxRecords As Integer
    Public SWPage As Integer

    Public Dir_EXE As String
    Public FileDir_INI As String
    Public CountContactRecords As Long
    Public Customer As String
    Public FieldServiceEnabled As Boolean
    Public IsDevMode As Boolean
    Public IsSupperUser As Boolean

    Public EXE_Name As String
    Public EXE_Version As String
    Public EXE_Released As Date
    Public EXE_Description As String

    Public CompanyID As Long

    Public LIC_TypeCode As String
    Public LIC_TypeName As String
    Public LIC_IsNetwork As Boolean
    Public LIC_UsersCountMax As Long
    Public LIC_IsDemo As Boolean
    Public LIC_DemoExpires As Date
    Public LIC_OptionsPack As Boolean
    Public LIC_GenericLookup As Boolean
    Public LIC_QueryBuilder As Boolean
    Public LIC_SpellCheck As Boolean
    Public LIC_MSWord_Support As Boolean
    Public LIC_ExportReports As Boolean
    Public LIC_ZipCodeLookup As Boolean
    Public LIC_Reports As Boolean

    Public LIC_Serial As String
    Public LIC_RegKey As String
    Public LIC_RegName As String
    Public LIC_RegCompany As String
    Public LIC_RegAddress1 As String
    Public LIC_RegAddress2 As String
    Public LIC_RegAddress3 As String
    Public LIC_RegAddress4 As String

    Public DB_Pass_Default As String
    Public DB_Pass_MainData As String

    Public objHazCommonDB As clsCommonDBLayer
    Public g_bln49CFR As Boolean
    Public g_blnIATA As Boolean
    Public g_blnIMO As Boolean
    Public g_intSeats As Integer
    Public g_intDepartments As Integer
    Public g_blnMSDS As Boolean
    Public g_blnUPSIntegration As Boolean
    Public g_blnInterface As Boolean
    Public g_blnSilentInterface As Boolean
    Public g_blnDemoActivation As Boolean
    Public g_strSysType As String
    Public g_blnDemo As Boolean

    Public Sub New()
        ' Goes through the DBType property, so DBWildChar is also set to "%" here.
        DBType = CType(-1, DBTypeType)
    End Sub

    ''' <summary>
    ''' Replaces any earlier collection with an empty one and resets Language to "English", even
    ''' when the INI file does not exist. A name that appears twice in the file makes Collection.Add
    ''' throw an exception and stops the load. The Using block closes the file in that case.
    ''' </summary>
    Public Sub LoadConfiguration()
        Dim objDPS As New clsSystemItem
        Language = "English"
        m_colDPS = New Collection
        If Len(Trim(Dir(INIFile))) > 0 Then
            FreeFile()
            Using iniFileReader As System.IO.StreamReader = System.IO.File.OpenText(INIFile)
            Dim strLine As String
            Dim intPos As Integer
            strLine = iniFileReader.ReadLine
            While Not IsNothing(strLine)
                ' Only lines whose very first character is an apostrophe are skipped as comments,
                ' so a line with an apostrophe after leading spaces is still parsed.
                If Left(strLine, 1) <> "'" And Len(Trim(strLine)) > 0 Then
                    intPos = InStr(strLine, "=")
                    ' Lines without "=", such as "[Section]", are dropped here, whereas
                    ' ProcessIniLine stores them.
                    If intPos > 0 Then
                        objDPS = New clsSystemItem
                        objDPS.Value = Trim(Mid(strLine, intPos + 1))
                        ' Spaces around '=' are dropped, so "Server =x" is stored under
                        ' "SERVER". The value is trimmed.
                        objDPS.Name = UCase(Trim(Left(strLine, intPos - 1)))
                        m_colDPS.Add(objDPS, objDPS.Name)
                    End If
                End If
                strLine = iniFileReader.ReadLine
            End While
            End Using
        End If
    End Sub

    Public G_blnUseExternalINI As Boolean
    Public g_blnPersonalSettingsHaveBeenRead As Boolean
    ''' <summary>
    ''' Does nothing and returns True when G_blnUseExternalINI is set. Otherwise it reads the
    ''' current user's UserConfiguration text and feeds each line to ProcessIniLine. It returns
    ''' False only when there is no user ID. It needs objSecurity, objCommonDB and the collection to
    ''' exist beforehand.
    ''' </summary>
    Public Function ReadPersonalConfiguration() As Boolean
        Dim strRecord As String = ""
        Dim iCurrentPos As Integer
        Dim iNextPos As Integer
        Dim strSQL As String
        Dim arrCI As Arrayset = Nothing

        If Not G_blnUseExternalINI Then

            If Len(objSecurity.ProperUserID) > 0 Then
                strSQL = "Select UserConfiguration from SecUsers "
                strSQL &= " Where UserID = '" & ApConv(objSecurity.ProperUserID) & "'"
                objCommonDB.OpenArraySet(strSQL, arrCI)

                ' Takes the first column of the result, which is the UserConfiguration text.
                Dim s As String = arrCI.Fields(1).value
                iCurrentPos = 1
                iNextPos = InStr(s, vbCrLf)
                ' Lines are split on vbCrLf; text after the last vbCrLf is applied as the final
                ' line. Text that begins with vbCrLf stops the loop at once.
                Do While iNextPos > 1
                    strRecord = Mid(s, iCurrentPos, iNextPos - iCurrentPos)
                    ProcessIniLine(strRecord)
                    ' The +2 steps past both characters of vbCrLf. For example, with "A=1" &
                    ' vbCrLf & "B=2", the first pass takes "A=1" (positions 1 to 3) and moves
                    ' iCurrentPos to 6. The next InStr returns 0, and after the loop "B=2" is
                    ' taken from position 6.
                    iCurrentPos = iNextPos + 2
                    iNextPos = InStr(iCurrentPos, s, vbCrLf)
                Loop
                ' When the text ends in vbCrLf, this passes an empty string, which ProcessIniLine
                ' ignores.
                If iNextPos = 0 Then ProcessIniLine(Mid(s, iCurrentPos))

                g_blnPersonalSettingsHaveBeenRead = True


            ElseIf Len(objSecurity.ProperUserID) = 0 Then
                Return False
            End If

        End If
        Return True
    End Function

    ''' <summary>
    ''' Unlike LoadConfiguration, it overwrites a name that already exists instead of throwing.
    ''' Names are stored in upper case and values are trimmed.
    ''' </summary>
    Public Sub ProcessIniLine(ByVal line As String)
        Dim objDPS As clsSystemItem
        'Processes lines from UserConfiguration data during login
        Dim strName As String = ""
        Dim strValue As String = ""
        Dim intPos As Integer

        If Len(Trim(line)) = 0 Then Exit Sub

        ' A section header is stored under its trimmed text with the value "[]". A header already
        ' present is kept as it is.
        If Left(line, 1) = "[" Then
            objDPS = New clsSystemItem
            objDPS.Value = "[]"
            objDPS.Name = Trim(line)
            If Not m_colDPS.Contains(objDPS.Name) Then m_colDPS.Add(objDPS, objDPS.Name)

        Else
            ' A line with no "=" that is not a header is ignored.
            intPos = InStr(1, line, "=", CompareMethod.Text)
            If intPos > 0 Then
                strName = UCase(Trim(Left(line, intPos - 1)))
                strValue = Trim(Mid(line, intPos + 1))
                If m_colDPS.Contains(strName) Then
                    m_colDPS(strName).Value = strValue
                Else
                    objDPS = New clsSystemItem
                    objDPS.Value = strValue
                    objDPS.Name = strName
                    m_colDPS.Add(objDPS, objDPS.Name)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns "" for English in any letter case and for a blank Language. For any other language
    ''' it returns Language unchanged, so "french" gives "french".
    ''' </summary>
    Public ReadOnly Property SWLanguage() As String
        Get
            Dim strLanguage As String
            strLanguage = ""
            If UCase(Language) <> "ENGLISH" And Len(Trim(Language)) > 0 Then
                strLanguage = Language
            End If
            Return strLanguage
        End Get
    End Property

    ''' <summary>
    ''' GetPropertyArraySet returns a row index. The method returns True only when that index is 0
    ''' or more, and it then copies every column of that row into the collection. Column names are
    ''' kept as the database returns them, but because keys ignore case they can still replace INI
    ''' entries.
    ''' </summary>
    Public Function LoadPropertyConfiguration(Optional ByVal v_blnReload As Boolean = False) As Boolean

        Dim objDPS As New clsSystemItem
        Dim arrL As CommonDBLayer.Arrayset = Nothing
        Dim glngPropID As Integer
        Dim gintCo As Integer
        Dim intFieldCount As Integer

        LoadPropertyConfiguration = False
        If PropertyRowID > 0 Then

            glngPropID = GetPropertyArraySet(Me, arrL, PropertyRowID, WindowsApplication, v_blnReload, PropertyMDB, PropertyMDBPassword)

            If glngPropID >= 0 Then

                LoadPropertyConfiguration = True
                intFieldCount = arrL.Fields.Count
                For gintCo = 1 To intFieldCount
                    objDPS = New clsSystemItem
                    ' Reads the value of this column at the chosen row index, not at the current
                    ' row.
                    objDPS.Value = arrL.Fields(gintCo).Value(glngPropID)
                    objDPS.Name = arrL.Fields(gintCo).Name

                    ' A column name already in the collection has its value replaced.
                    If m_colDPS.Contains(objDPS.Name) Then
                        m_colDPS(objDPS.Name).Value = objDPS.Value
                    Else
                        m_colDPS.Add(objDPS, objDPS.Name)
                    End If
                Next

            End If

        End If

    End Function

    ''' <summary>
    ''' Merges two sources for the hotel: first the Hotels columns, then the SwitchData SWID/SWVAL
    ''' pairs, so a SwitchData entry overrides a column with the same name. The return value is True
    ''' only when the Hotels row was found; SwitchData does not affect it.
    ''' </summary>
    Public Function LoadHotelConfiguration() As Boolean

        Dim objDPS As New clsSystemItem
        Dim arrL As CommonDBLayer.Arrayset = Nothing
        Dim arrSD As CommonDBLayer.Arrayset = Nothing
        Dim gintCo As Integer
        Dim strSQL As String

        LoadHotelConfiguration = False
        If HotelID > 0 Then
            strSQL = "SELECT * FROM Hotels WHERE HotelID = " & HotelID
            If objCommonDB.OpenArraySet(strSQL, arrL) Then
                If Not arrL.IsEmptySet Then
                    LoadHotelConfiguration = True
                    For gintCo = 1 To arrL.Fields.Count
                        ' This is a substring test against "PROPERTYID|HOTELID", so any column
                        ' name contained in that text is skipped. For example, a column named "ID"
                        ' is skipped as well.
                        If InStr("PROPERTYID|HOTELID", UCase(arrL.Fields(gintCo).Name)) = 0 Then
                            objDPS = New clsSystemItem
                            objDPS.Value = arrL.Fields(gintCo).Value
                            objDPS.Name = arrL.Fields(gintCo).Name
                            ' Collection.Add throws when the key already exists. The Catch then
                            ' updates the existing entry's value instead.
                            Try
                                m_colDPS.Add(objDPS, objDPS.Name)
                            Catch 'Due to duplication bug.
                                m_colDPS(objDPS.Name).Value = objDPS.Value
                            End Try

                        End If
                    Next
                End If
            End If
            ' Runs even when the Hotels query returned no row.
            strSQL = "SELECT SWID, SWVAL FROM SwitchData WHERE HotelID = " & HotelID
            If objCommonDB.OpenArraySet(strSQL, arrSD) Then
                If Not arrSD.IsEmptySet Then
                    arrSD.MoveFirst()
                    While Not arrSD.EOF
                        objDPS = New clsSystemItem
                        objDPS.Value = arrSD.DefField("SWVAL").Value
                        objDPS.Name = arrSD.DefField("SWID").Value
                        Try
                            m_colDPS.Add(objDPS, objDPS.Name)
                        Catch 'Due to duplication bug.
                            m_colDPS(objDPS.Name).Value = objDPS.Value
                        End Try

                        arrSD.MoveNext()
                    End While
                End If
            End If
        End If


    End Function

    ''' <summary>
    ''' Same two-step merge as LoadHotelConfiguration, keyed by CompanyID, except that no
    ''' CFG_Companies column is excluded.
    ''' </summary>
    Public Function LoadCompanyConfiguration() As Boolean

        Dim objDPS As New clsSystemItem
        Dim arrComp As CommonDBLayer.Arrayset = Nothing
        Dim arrSD As CommonDBLayer.Arrayset = Nothing
        Dim gintCo As Integer
        Dim strSQL As String

        LoadCompanyConfiguration = False
        If CompanyID > 0 Then
            strSQL = "SELECT * FROM CFG_Companies WHERE CompanyID = " & CompanyID
            ' The return value depends only on finding the CFG_Companies row.
            If objCommonDB.OpenArraySet(strSQL, arrComp) Then
                If Not arrComp.IsEmptySet Then
                    LoadCompanyConfiguration = True
                    For gintCo = 1 To arrComp.Fields.Count
                        objDPS = New clsSystemItem
                        objDPS.Value = arrComp.Fields(gintCo).Value
                        objDPS.Name = arrComp.Fields(gintCo).Name
                        Try
                            m_colDPS.Add(objDPS, objDPS.Name)
                        Catch
                            m_colDPS(objDPS.Name).Value = objDPS.Value
                        End Try
                    Next
                End If
            End If
            strSQL = "SELECT SWID, SWVAL FROM SwitchData WHERE CompanyID = " & CompanyID
            If objCommonDB.OpenArraySet(strSQL, arrSD) Then
                If Not arrSD.IsEmptySet Then
                    arrSD.MoveFirst()
                    While Not arrSD.EOF
                        objDPS = New clsSystemItem
                        objDPS.Value = arrSD.DefField("SWVAL").Value
                        objDPS.Name = arrSD.DefField("SWID").Value
                        Try
                            m_colDPS.Add(objDPS, objDPS.Name)
                        Catch
                            m_colDPS(objDPS.Name).Value = objDPS.Value
                        End Try
                        arrSD.MoveNext()
                    End While
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Overwrites the INI file with every entry in collection order as Name=Value, including the
    ''' values merged from the database. A section header is written as "[X]=[]"; because that line
    ''' contains "=", LoadConfiguration later stores it under the name "[X]" with the value "[]".
    ''' </summary>
    Public Sub SaveConfiguration()
        Dim gintCo As Integer
        Dim strLine As String

        Dim iniFileWriter As System.IO.StreamWriter = System.IO.File.CreateText(INIFile)

        For gintCo = 1 To m_colDPS.Count
            strLine = m_colDPS(gintCo).Name & "=" & m_colDPS(gintCo).Value
            iniFileWriter.WriteLine(strLine)
        Next
        iniFileWriter.Close()
    End Sub

    ''' <summary>
    ''' Reading a name that is absent returns "" rather than raising an error. Writing one that is
    ''' absent adds a new entry with the key exactly as given.
    ''' </summary>
    Default Public Property Value(ByVal v_strKey As String) As Object
        Get
            If m_colDPS.Contains(v_strKey) = True Then
                Value = m_colDPS(v_strKey).Value
            Else
                Value = ""
            End If
        End Get
        Set(ByVal Value As Object)
            If m_colDPS.Contains(v_strKey) Then
                m_colDPS(v_strKey).Value = Value
            Else
                Dim objDPS As New clsSystemItem()
                objDPS.Value = Value
                objDPS.Name = v_strKey
                m_colDPS.Add(objDPS, objDPS.Name)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The setter always sets DBWildChar to "%", whatever the database type.
    ''' </summary>
    Public Property DBType() As DBTypeType
        Get
            DBType = m_intDBType
        End Get
        Set(ByVal Value As DBTypeType)
            m_intDBType = Value
            DBWildChar = "%"
        End Set
    End Property

    ''' <summary>
    ''' After this call, Value and every loader except LoadConfiguration fail on the Nothing
    ''' collection until LoadConfiguration runs again.
    ''' </summary>
    Public Sub ClearSys()
        m_colDPS = Nothing
    End Sub

    Private m_blnUPSOnly As Boolean
    Private m_blnFedEx As Boolean
    Private m_blnAirborne As Boolean
    Private m_blnCommon As Boolean

    Public g_blnCACrossBorder As Boolean
    Public g_blnCA2CA As Boolean
    Public g_blnLithiumBatteries As Boolean
    Public g_blnLithiumBatteriesOnly As Boolean

    Public Property g_blnUPSOnly() As Boolean
        Get
            ' True when this flag is set, or when none of the four carrier flags is set. For
            ' example, with none set all four read True, while with only m_blnFedEx set only
            ' g_blnFedEx reads True. The other three getters follow the same rule.
            Return Not (m_blnUPSOnly Or m_blnFedEx Or m_blnAirborne Or m_blnCommon) Or m_blnUPSOnly
        End Get
        Set(ByVal value As Boolean)
            m_blnUPSOnly = value
        End Set
    End Property

    Public Property g_blnFedEx() As Boolean
        Get
            Return Not (m_blnUPSOnly Or m_blnFedEx Or m_blnAirborne Or m_blnCommon) Or m_blnFedEx
        End Get
        Set(ByVal value As Boolean)
            m_blnFedEx = value
        End Set
    End Property
    Public Property g_blnAirborne() As Boolean
        Get
            Return Not (m_blnUPSOnly Or m_blnFedEx Or m_blnAirborne Or m_blnCommon) Or m_blnAirborne
        End Get
        Set(ByVal value As Boolean)
            m_blnAirborne = value
        End Set
    End Property
    Public Property g_blnCommon() As Boolean
        Get
            Return Not (m_blnUPSOnly Or m_blnFedEx Or m_blnAirborne Or m_blnCommon) Or m_blnCommon
        End Get
        Set(ByVal value As Boolean)
            m_blnCommon = value
        End Set
    End Property
End Class
