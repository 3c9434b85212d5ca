' Provides helpers for the activity and contact web pages. It keeps per-user page settings in
' Sys.WebParent.XSession under short keys and reads the screen width from a request cookie so that
' text can be shortened to fit. It decides whether contact details are hidden by comparing
' security flags on Sys.objSecurity, and it builds user lookup lists from SecUsers through
' Sys.objCommonDB. It also formats priority icons and computes page counts. Sys must be assigned
' before any member is used, because the properties and most of the methods go through it.
Imports Microsoft.VisualBasic
Imports API=BelnoRen.Rest
Imports System.Web
Imports System.Web.HttpContext
Imports System.Data
Imports CommonDBLayer
Imports Infragistics.WebUI.UltraWebGrid
Imports Infragistics.WebUI.Shared
Imports Infragistics.WebUI.UltraWebTab
Imports Infragistics.WebUI.UltraWebNavigator
Imports CommonSystem

Public Class WebActivities

    ''' <summary>
    ''' The 0 is converted to the string "0", so this is a value/text pair like the rows of the user
    ''' lists.
    ''' </summary>
    Public BlankRow() As String = {0, " "}
    Public Sys As clsSystem

    Public Property NewCalendarWindow As String
        Get
            Return Sys.WebParent.XSession("NCW")
        End Get
        Set(ByVal value As String)
            Sys.WebParent.XSession("NCW") = value
        End Set
    End Property

    Public Property NewActivityWindow As String
        Get
            Return Sys.WebParent.XSession("NAW")
        End Get
        Set(ByVal value As String)
            Sys.WebParent.XSession("NAW") = value
        End Set
    End Property

    Public Property PrivateContact As Boolean
        Get
            Return Sys.WebParent.XSession("PC")
        End Get
        Set(ByVal value As Boolean)
            Sys.WebParent.XSession("PC") = value
        End Set
    End Property

    Public Property ddlSrchAssignedTo() As String
        Get
            Return Sys.WebParent.XSession("ddlSA")
        End Get
        Set(ByVal value As String)
            Sys.WebParent.XSession("ddlSA") = value
        End Set
    End Property

    ''' <summary>
    ''' Assumes about 5 pixels per character. With the default 30% and a width of 800 or less,
    ''' MaxLen is 240, so text longer than 48 trimmed characters becomes its first 48 characters
    ''' plus "... ". The length test uses the trimmed text, but the cut is taken from the untrimmed
    ''' text.
    ''' </summary>
    Public Function Truncate(ByVal fldval As String, Optional ByVal PercentWidth As Integer = 30) As String
        Dim ScrWidth As Integer = 800
        Dim MaxLen As Decimal
        ' Wider screens use their real width and get one extra percent. For example, 1200 gives
        ' 31% and MaxLen 372.
        If NC(ScreenWidth) > 800 Then
            ScrWidth = ScreenWidth
            PercentWidth += 1
        End If
        MaxLen = (PercentWidth / 100) * ScrWidth
        If (Len(fldval.Trim()) * 5) > MaxLen Then
            ' MaxLen / 5 can be fractional, such as 74.4; Left converts it back to a whole count.
            Dim LenStr As String = MaxLen / 5
            Truncate = Left(fldval, LenStr) & "... "
        Else
            Truncate = fldval
        End If
    End Function

    ''' <summary>
    ''' Returns 0 when the cookie is absent. The setter needs the cookie to already exist on the
    ''' request.
    ''' </summary>
    Public Property ScreenWidth() As Integer
        Get
            Dim TTypeWidth As Integer = 0
            If Not IsNothing(Sys.WebParent.Request.Cookies("ScreenWidth")) Then
                TTypeWidth = Sys.WebParent.Request.Cookies("ScreenWidth").Value
            End If
            Return TTypeWidth
        End Get
        Set(ByVal value As Integer)
            Sys.WebParent.Request.Cookies("ScreenWidth").Value = value
        End Set
    End Property

    ''' <summary>
    ''' Returns True only when the user is not the assignee, the override flag is off, and either
    ''' the contact is marked "Y" or the user is limited to assigned records.
    ''' </summary>
    Public Function HideContactInfo(ByVal AssignedTo As String, ByVal PrivateFlag As String) As Boolean
        HideContactInfo = False
        If AssignedTo.ToUpper <> Sys.objSecurity.UserID AndAlso _
            Sys.objSecurity.OverridePrivateFlag = False AndAlso _
            (PrivateFlag = "Y" Or Sys.objSecurity.LimitToAssigned = True) Then
            HideContactInfo = True
        End If
    End Function

    ''' <summary>
    ''' Returns "N" or "Y", or the stored Private value when neither the ownership rule nor the
    ''' LimitToAssigned rule decides. The ownership check comes first, so assignees always see their
    ''' own contacts.
    ''' </summary>
    Public Function IsContactPrivate(ByVal ActivityID As String) As String
        If Sys.objSecurity.OverridePrivateFlag = True Then
            Return "N"
        Else
            Dim objAS As New Arrayset
            Dim strSql As String = ""
            strSql = "SELECT Results_Contacts.Private As Private, Results_Contacts.AssignedTo As AssignedTo "
            strSql &= " FROM Results_Contacts INNER JOIN Results_Activities"
            strSql &= " On Results_Contacts.ContactID = Results_Activities.ContactID"
            ' Val followed by CLng turns a non-numeric ID into 0, which keeps the query numeric.
            strSql &= " WHERE Results_Activities.ActivityID=" & CLng(Val(ActivityID)).ToString
            If Sys.objCommonDB.OpenArraySet(strSql, objAS) Then
                If objAS.IsEmptySet = False Then
                    objAS.MoveFirst()
                    If objAS("AssignedTo").Value(-1).ToUpper = Sys.objSecurity.UserID.ToUpper Then
                        Return "N"
                    ElseIf Sys.objSecurity.LimitToAssigned = True Then
                        Return "Y"
                    Else
                        Return objAS("Private").Value(-1)
                    End If
                Else
                    Return "N"
                End If
            End If
            objAS.CloseArraySet()
        End If
    End Function

    ''' <summary>
    ''' Holds the current user's position in the table built by GetUserListNew.
    ''' </summary>
    Public Property UserList() As Integer
        Get
            Return Sys.WebParent.XSession("UL")
        End Get
        Set(ByVal value As Integer)
            Sys.WebParent.XSession("UL") = value
        End Set
    End Property

    ''' <summary>
    ''' Sends two SELECTs in one batch. The first table is the lookup list and the second is the
    ''' current user's own row. When NotMailMerge is true, an "{All Users}" row with RowID 0 is
    ''' inserted at the top of the first table.
    ''' </summary>
    Public Function GetUserList(Optional ByVal NotMailMerge As Boolean = True) As System.Data.DataSet
        Dim ds As System.Data.DataSet
        Dim objAS As New Arrayset
        Dim strSql As String = ""
        strSql = "SELECT RowID, UserID FROM SecUsers"
        strSql = strSql & " WHERE IncludeInLookupList = 'Y' OR RowID = " & Sys.objSecurity.RowID & " "
        strSql = strSql & " ORDER BY UserID"
        strSql = strSql & " SELECT RowID, UserID FROM SecUsers WHERE RowID = " & Sys.objSecurity.RowID & " "
        Dim rowNo As Integer = 1

        ds = New System.Data.DataSet
        If Sys.objCommonDB.OpenDataSet(strSql.ToString(), ds, "Results_Users") Then
            If Not IsNothing(ds) AndAlso ds.Tables.Count > 0 AndAlso ds.Tables.Count = 2 Then
                rowNo = ds.Tables(1).Rows(0)("RowID")
            End If
        End If
        If NotMailMerge = True Then
            Dim item() As Object
            Dim dsR As DataRow
            item = New Object() {0, "{All Users}"}
            dsR = ds.Tables(0).NewRow
            dsR.ItemArray = item
            ds.Tables(0).Rows.InsertAt(dsR, 0)
        End If

        Return ds
    End Function

    ''' <summary>
    ''' Builds the same lookup table by hand, one row per fetched user. When the "{All Users}" row
    ''' is added first, rowNo, which starts at 1, equals the table index of each user row.
    ''' </summary>
    Public Function GetUserListNew(Optional ByVal NotMailMerge As Boolean = True) As System.Data.DataSet
        Dim objDS As New DataSet
        objDS.Tables.Add("Results_Users")
        objDS.Tables("Results_Users").Columns.Add("RowID")
        objDS.Tables("Results_Users").Columns.Add("UserID")

        Dim objAS As New Arrayset
        Dim strSql As String = ""
        strSql = "SELECT RowID, UserID FROM SecUsers"
        strSql = strSql & " WHERE IncludeInLookupList = 'Y' OR RowID = " & Sys.objSecurity.RowID & " "
        strSql = strSql & " ORDER BY UserID"

        Dim strArray() As String
        If NotMailMerge Then
            Dim allUserArr() As String = {0, "{All Users}"}
            strArray = allUserArr
            objDS.Tables("Results_Users").Rows.Add(strArray)
        End If

        Dim rowNo As Integer = 1
        If Sys.objCommonDB.OpenArraySet(strSql, objAS) Then
            If objAS.IsEmptySet = False Then
                While objAS.EOF = False
                    Dim userArr() As String = {objAS("RowID").Value(-1), objAS("UserID").Value(-1)}
                    strArray = userArr
                    ' UserList is updated only while it is negative. A caller must set it below
                    ' zero first, or it keeps its earlier value; an unset session value reads as
                    ' 0, which is not negative.
                    If Trim(objAS("UserID").Value(-1)).ToUpper = Sys.objSecurity.UserID.ToUpper.Trim() And UserList < 0 Then
                        UserList = rowNo
                    End If
                    objDS.Tables("Results_Users").Rows.Add(strArray)
                    rowNo += 1
                    objAS.MoveNext()
                End While
            End If
        End If

        GetUserListNew = objDS
        objAS.CloseArraySet()
        objDS.Dispose()
    End Function

    Public Function GetUserEmail(ByVal UserID As String) As String
        Dim strSql As String = ""
        Dim objAS As New Arrayset
        ' Single quotes are doubled so that the ID stays inside the SQL string literal.
        strSql = "SELECT EmailAddress FROM SecUsers WHERE UserID = '" & Replace(UserID, "'", "''") & "'"
        If Sys.objCommonDB.OpenArraySet(strSql, objAS) Then
            If objAS.IsEmptySet = False Then
                GetUserEmail = objAS("EmailAddress").Value(-1)
            Else
                GetUserEmail = ""
            End If
        End If
        objAS.CloseArraySet()
    End Function

    ''' <summary>
    ''' "H" and "L" produce an image tag pointing at the images folder on Sys.SWServerName, and any
    ''' other priority produces no image. A positive RecurrenceID appends " [Recurs] ".
    ''' </summary>
    Public Function FormatActivityDesc(ByVal Priority As String, ByVal RecurrenceID As Integer) As String
        Select Case Priority
            Case "H"
                FormatActivityDesc = "<img src='" & Sys.SWServerName & "images/arrhipri.bmp'> "
            Case "L"
                FormatActivityDesc = "<img src='" & Sys.SWServerName & "images/arrlopri.bmp'> "
            Case Else
                FormatActivityDesc = ""
        End Select
        If RecurrenceID > 0 Then FormatActivityDesc &= " [Recurs] "
    End Function

    ''' <summary>
    ''' Rounds up to whole pages. For example, 45 records at 20 per page leave a remainder of 5, so
    ''' the result is Int(2.25)+1 = 3, while 40 records give exactly 2. Zero records give 0.
    ''' </summary>
    Public Function GetPageCount(ByVal RecordCount As Decimal, ByVal PageSize As Decimal) As Integer
        Dim TotalPages As Integer = 0
        If RecordCount <> 0 Then
            If (RecordCount Mod PageSize) > 0 Then
                TotalPages = (Int(RecordCount / PageSize) + 1)
            Else
                TotalPages = (RecordCount / PageSize)
            End If
        End If
        Return TotalPages
    End Function

End Class
