' Supplies activity and contact pages with session-backed settings, a screen-width cookie,
' contact-privacy checks, SecUsers lookups and display helpers for truncation, priority icons and
' paging. Session, request, security and database access all come from the Sys field, so it must
' be set before those members run. Queries open an Arrayset through Sys.objCommonDB, read the
' first row or loop to EOF, then close it. GetUserList also writes the UserList session value
' while it scans.
Imports CommonDBLayer
Imports System
Imports System.Web
Imports Microsoft.VisualBasic
Imports System.Data.SqlClient

Namespace WebActivities
Public Class WebActivities

    ''' <summary>
    ''' A two-element row of "0" and a space, the same shape as the RowID/UserID rows that
    ''' GetUserList builds.
    ''' </summary>
    Public BlankRow() As String = {0, " "}
    Public Sys As CommonSystem.clsSystem


    ''' <summary>
    ''' These properties keep their values in the session under their own names; an absent
    ''' PrivateContact reads as False and an absent UserList as 0.
    ''' </summary>
    Property NewCalendarWindow() As String
        Get
            Return CStr(Sys.WebParent.Session("NewCalendarWindow"))
        End Get
        Set(ByVal Value As String)
            Sys.WebParent.Session("NewCalendarWindow") = Value
        End Set
    End Property
    Property NewActivityWindow() As String
        Get
            Return CStr(Sys.WebParent.Session("NewActivityWindow"))
        End Get
        Set(ByVal Value As String)
            Sys.WebParent.Session("NewActivityWindow") = Value
        End Set
    End Property
    Property PrivateContact() As Boolean
        Get
            Return CBool(Sys.WebParent.Session("PrivateContact"))
        End Get
        Set(ByVal Value As Boolean)
            Sys.WebParent.Session("PrivateContact") = Value
        End Set
    End Property
    Property ddlSrchAssignedTo() As String
        Get
            Return CStr(Sys.WebParent.Session("ddlSrchAssignedTo"))
        End Get
        Set(ByVal Value As String)
            Sys.WebParent.Session("ddlSrchAssignedTo") = Value
        End Set
    End Property
    ''' <summary>
    ''' Assumes 5 pixels per character against a share of the screen width. At 800 pixels and 30
    ''' percent the limit is 240, so trimmed text over 48 characters becomes its first 48 plus "...
    ''' ". At 1200 the share rises to 31 percent, and 372 / 5 = 74.4 rounds to a 74-character cut.
    ''' </summary>
    Function Truncate(ByVal fldval As String, Optional ByVal PercentWidth As Integer = 30) As String
        Dim MaxWidth As Integer = 800
        If Utility.NC(ScreenWidth) > 800 Then
            MaxWidth = ScreenWidth
            'Increasing useable percentage width on larger displays.
            PercentWidth += 1
        End If
        Dim MaxChars As Decimal = (PercentWidth / 100) * MaxWidth
        ' Length is measured on the trimmed text, but the cut is taken from the untrimmed text.
        If Len(fldval.Trim()) * 5 > MaxChars Then
            Dim Rightparam As String = CStr(MaxChars / 5)
            Return Left(fldval, CInt(Rightparam)) & "... "
        Else
            Return fldval
        End If
    End Function
    Property ScreenWidth() As Integer
        Get
            Return CInt(Sys.WebParent.Request.Cookies("ScreenWidth").Value)
        End Get
        Set(ByVal Value As Integer)
            Sys.WebParent.Request.Cookies("ScreenWidth").Value = CStr(Value)
        End Set
    End Property


    ''' <summary>
    ''' True only when another user holds the record (compared case-insensitively), the current user
    ''' has no override, and the contact is flagged "Y" or the user is limited to assigned records.
    ''' </summary>
    Function HideContactInfo(ByVal AssignedTo As String, ByVal PrivateFlag As String) As Boolean

        Dim blnHideContact As Boolean = False

        If AssignedTo.ToUpper() <> Sys.objSecurity.UserID.ToUpper() Then
            If Not Sys.objSecurity.OverridePrivateFlag Then
                If PrivateFlag = "Y" Or Sys.objSecurity.LimitToAssigned Then
                    blnHideContact = True
                End If
            End If
        End If
        Return blnHideContact
    End Function
    Function IsContactPrivate(ByVal ActivityID As String) As String
        Dim strIsPrivate As String
        If Sys.objSecurity.OverridePrivateFlag = True Then
            strIsPrivate = "N"
        Else
            Dim rst As New Arrayset
            Dim strsql As String = ""
            Dim lngActivityID As Long
            ' Parsing to Long keeps non-numeric text out of the SQL; a failed parse stops the
            ' query through the AndAlso below.
            Dim blnValidID As Boolean = Long.TryParse(ActivityID, lngActivityID)
            strsql = "SELECT Results_Contacts.Private As Private, Results_Contacts.AssignedTo As AssignedTo "
            strsql &= " FROM Results_Contacts INNER JOIN Results_Activities"
            strsql &= " On Results_Contacts.ContactID = Results_Activities.ContactID"
            strsql &= " WHERE Results_Activities.ActivityID=" & lngActivityID.ToString()
            ' An invalid ID, a failed query or an unknown activity all yield "N".
            If blnValidID AndAlso Sys.objCommonDB.OpenArraySet(strsql, rst) AndAlso Not rst.IsEmptySet Then
                rst.MoveFirst()
                ' The contact's assignee never sees it as private; other users limited to assigned
                ' records get "Y", and everyone else gets the stored Private value as it is.
                If rst.DefField("AssignedTo").Value(0).ToUpper = Sys.objSecurity.UserID.ToUpper Then
                    strIsPrivate = "N"
                Else
                    If Sys.objSecurity.LimitToAssigned = True Then 'If Not Super user
                        strIsPrivate = "Y"
                    Else
                        strIsPrivate = CStr(rst.DefField("Private").Value(0))
                    End If
                End If
            Else
                strIsPrivate = "N"
            End If

            rst.CloseArraySet()
        End If
        Return strIsPrivate
    End Function
    Property UserList() As Integer
        Get
            Return CInt(Sys.WebParent.Session("UserList"))
        End Get
        Set(ByVal Value As Integer)
            Sys.WebParent.Session("UserList") = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns RowID/UserID rows for users in the lookup list, ordered by UserID. When NotMailMerge
    ''' is True, an "{All Users}" row with RowID "0" comes first.
    ''' </summary>
    Function GetUserList(Optional ByVal NotMailMerge As Boolean = True) As DataSet

        Dim ds As New DataSet

        ds.Tables.Add("Results_Users")
        ds.Tables("Results_Users").Columns.Add("RowID")
        ds.Tables("Results_Users").Columns.Add("UserID")

        Dim rst As New Arrayset
        Dim i As Integer
        Dim t As String = ""

        t = "SELECT RowID, UserID FROM SecUsers"
        t += " WHERE IncludeInLookupList = 'Y'"
        t += " ORDER BY UserID"

        If NotMailMerge Then
            Dim req() As String = {0, "{All Users}"}
            ds.Tables("Results_Users").Rows.Add(req)
        End If
        i = 1

        If Sys.objCommonDB.OpenArraySet(t, rst) AndAlso Not rst.IsEmptySet Then
            Dim pString() As String
            Do Until rst.EOF

                pString = {CStr(rst.DefField("RowID").Value(0)), CStr(rst.DefField("UserID").Value(0))}
                ' i starts at 1, matching the row index when {All Users} is row 0. The position is
                ' stored only while UserList is below zero, so the first match is kept; an absent
                ' value reads as 0 and stores nothing.
                If Trim(CStr(rst.DefField("UserID").Value(0))).ToUpper() = Sys.objSecurity.UserID.ToUpper().Trim And UserList < 0 Then
                    UserList = i
                End If

                ds.Tables("Results_Users").Rows.Add(pString)
                i += 1
                rst.MoveNext()
            Loop
        End If

        GetUserList = ds
        rst.CloseArraySet()

        ds.Dispose()
        ds = Nothing

    End Function

    Function GetUserEmail(ByVal UserID As String) As String

        Dim strsQL As String = ""

        Dim rst As New Arrayset

        ' Doubling single quotes keeps UserID inside the SQL literal, so a'b becomes 'a''b'. No
        ' row or a failed query returns an empty string.
        strsQL = "SELECT EmailAddress FROM SecUsers WHERE UserID = '" & Replace(UserID, "'", "''") & "'"

        If Sys.objCommonDB.OpenArraySet(strsQL, rst) AndAlso Not rst.IsEmptySet Then
            GetUserEmail = CStr(rst.DefField("EmailAddress").Value(0))
        Else
            GetUserEmail = ""
        End If

        rst.CloseArraySet()

    End Function

    ''' <summary>
    ''' An "H" or "L" priority gives an image tag under Sys.SWServerName, and any other priority
    ''' gives nothing. A positive RecurrenceID appends " [Recurs] ", so "M" with 0 gives an empty
    ''' string.
    ''' </summary>
    Function FormatActivityDesc(ByVal Priority As String, ByVal RecurrenceID As Integer) As String

        Select Case Priority

            Case "H"
                FormatActivityDesc = "<img src='" & Sys.SWServerName & "images/arrhipri.bmp'> "

            Case "L"
                FormatActivityDesc = "<img src='" & Sys.SWServerName & "images/arrlopri.bmp'> "

            Case Else
                FormatActivityDesc = ""

        End Select

        If RecurrenceID > 0 Then
            FormatActivityDesc &= " [Recurs] "
        End If


    End Function

    ''' <summary>
    ''' With a page size of 10, 25 records give 3 pages, 20 give 2, and 0 give 0. Exactly 10 records
    ''' gives 1, and a zero record count skips the calculation. PageSize must not be 0 unless
    ''' RecordCount is 0 too.
    ''' </summary>
    Function GetPageCount(ByVal RecordCount As Decimal, ByVal PageSize As Decimal) As Integer

        GetPageCount = 0
        If RecordCount <> 0 Then
            ' A remainder means a partial last page, so 1 is added to the whole-page count from \.
            If RecordCount Mod PageSize > 0 Then
                GetPageCount = CInt(((RecordCount) \ PageSize) + 1)
            Else
                GetPageCount = CInt(RecordCount / PageSize)
            End If
        End If

    End Function

End Class
End Namespace
