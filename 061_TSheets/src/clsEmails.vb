' Keeps an email search screen's filters, paging, sorting and address settings in the per-user
' store returned by Sys.WebParent.XSession, each under its own short string key. SearchForRecord
' writes new filter values into that store and reports whether any of them differed from what was
' there. FormatWhereClause turns a comma-separated address list and a date range into a SQL
' condition fragment. GetProperties lists the store keys the properties use, plus "ScreenWidth",
' which no property here reads.
Imports System.Web
Imports CommonSystem
Imports CommonDBLayer
Imports System.Web.UI.WebControls
Imports System.Web.Hosting
Imports System.Web.Mail

Public Class clsEmails
    Inherits WebActivities

    ''' <summary>
    ''' Each argument is compared with its stored value, and only the values that differ are
    ''' overwritten. Attach is compared with and stored into an Integer property, so it has to
    ''' convert to a number.
    ''' </summary>
    Public Function SearchForRecord(ByVal Attach As String, ByVal From As String, ByVal Received As String, ByVal Subject As String,
                                   ByVal ToLine As String, ByVal Folder As String) As Boolean
        ' Despite its name, this counts changed fields. For example, a new From and a new Subject
        ' give 2, so the function returns True.
        Dim bFound As Integer = 0

        If ddlSrchEMLAttachment <> Attach Then
            ddlSrchEMLAttachment = Attach
            bFound += 1
        End If
        If txtbSrchEMLFrom <> From Then
            txtbSrchEMLFrom = From
            bFound += 1
        End If
        If txtbSrchEMLReceived <> Received Then
            txtbSrchEMLReceived = Received
            bFound += 1
        End If
        If txtbSrchEMLSubject <> Subject Then
            txtbSrchEMLSubject = Subject
            bFound += 1
        End If
        If txtbSrchEMLTo <> ToLine Then
            txtbSrchEMLTo = ToLine
            bFound += 1
        End If
        If txtbSrchEMLFolder <> Folder Then
            txtbSrchEMLFolder = Folder
            bFound += 1
        End If

        Return IIf(bFound > 0, True, False)
    End Function

    Public Function FormatWhereClause(ByVal EmailAddresses As String, ByVal Folder As String,
                                      ByVal StartDate As String, ByVal EndDate As String) As String
        Dim FormattedAddresses As String = ""

        Dim oneEmail As String = ""
        Dim iElement As Integer = 0
        ' Strips line breaks and all spaces, so addresses typed one per line or after ", " still
        ' split cleanly on commas. EmailAddresses must not be Nothing, since Replace is called on
        ' it before CC.
        Dim sEmailText As String = EmailAddresses.Replace(vbCrLf, "").Replace(" ", "")

        If CC(sEmailText).Length > 0 Then
            FormattedAddresses = "(("

            ' Each pass takes the text before the first comma as one address. The text after the
            ' last comma is handled after the loop. A trailing comma leaves an empty remainder,
            ' which is skipped.
            While sEmailText.IndexOf(",") >= 0
                iElement = sEmailText.IndexOf(",")
                oneEmail = sEmailText.Substring(0, iElement)
                If Lib_SOLROTIA_Email_Support.isValidEmail(oneEmail) Then
                    ' A length of exactly 2 means only "((" has been written so far, so the first
                    ' term gets a space and later terms get " OR ".
                    FormattedAddresses &= IIf(FormattedAddresses.Length > 2, " OR ", " ")
                    ' Apostrophes are doubled so the address stays inside the SQL literal. The
                    ' surrounding % wildcards make it a substring match.
                    FormattedAddresses &= "From Like '%" & oneEmail.Replace("'", "''") & "%'"
                Else
                    Return "InvalidEmail"
                End If
                ' Drops the address just handled and its comma, so the next IndexOf finds the
                ' following separator.
                sEmailText = sEmailText.Substring(iElement + 1, sEmailText.Length - iElement - 1)
            End While

            If sEmailText.Length > 0 Then
                If Lib_SOLROTIA_Email_Support.isValidEmail(sEmailText) Then
                    FormattedAddresses &= IIf(FormattedAddresses.Length > 2, " OR ", " ")
                    FormattedAddresses &= "From Like '%" & sEmailText.Replace("'", "''") & "%'"
                Else
                    Return "InvalidEmail"
                End If
            End If
            ' The right-hand side is evaluated before the append, so it copies the From list built
            ' so far. It renames the column to To Like and removes the first "(", which closes the
            ' From group and opens a matching To group.
            FormattedAddresses &= ") OR " & FormattedAddresses.Replace("From Like", "To Like").Substring(1) & "))"
        End If

        ' The date terms are joined with AND when address terms exist, and start with a plain
        ' space otherwise. Dates are compared as quoted text, so their format is whatever the
        ' caller passes in.
        If CC(StartDate).Length > 0 Then FormattedAddresses &= IIf(FormattedAddresses.Length = 0, " ", " AND ") & " Received >= " & "'" & StartDate.Replace("'", "''") & "'"
        If CC(EndDate).Length > 0 Then FormattedAddresses &= IIf(FormattedAddresses.Length = 0, " ", " AND ") & " Received <= " & "'" & EndDate.Replace("'", "''") & "'"

        Return FormattedAddresses
    End Function

    ''' <summary>
    ''' This and every property below read and write one XSession entry under a fixed key, and the
    ''' getters return whatever is stored there. Each key must also appear in GetProperties.
    ''' </summary>
    Public Property ddlSrchEMLAttachment() As Integer
        Get
            Return Sys.WebParent.XSession()("ddlSEMLA")
        End Get
        Set(ByVal Value As Integer)
            Sys.WebParent.XSession()("ddlSEMLA") = Value
        End Set
    End Property

    Public Property txtbSrchEMLFrom() As String
        Get
            Return Sys.WebParent.XSession()("txtSEMLF")
        End Get
        Set(ByVal Value As String)
            Sys.WebParent.XSession()("txtSEMLF") = Value
        End Set
    End Property

    Public Property txtbSrchEMLSubject() As String
        Get
            Return Sys.WebParent.XSession()("txtSEMLS")
        End Get
        Set(ByVal Value As String)
            Sys.WebParent.XSession()("txtSEMLS") = Value
        End Set
    End Property

    Public Property txtbSrchEMLReceived() As String
        Get
            Return Sys.WebParent.XSession()("txtSEMLR")
        End Get
        Set(ByVal Value As String)
            Sys.WebParent.XSession()("txtSEMLR") = Value
        End Set
    End Property

    Public Property txtbSrchEMLTo() As String
        Get
            Return Sys.WebParent.XSession()("txtSEMLT")
        End Get
        Set(ByVal Value As String)
            Sys.WebParent.XSession()("txtSEMLT") = Value
        End Set
    End Property

    Public Property txtbSrchEMLFolder() As String
        Get
            Return Sys.WebParent.XSession()("txtSEMLFO")
        End Get
        Set(ByVal Value As String)
            Sys.WebParent.XSession()("txtSEMLFO") = Value
        End Set
    End Property
    ''' <summary>
    ''' Page size and current page are kept between requests, so paging survives postbacks.
    ''' </summary>
    Public Property EMailPageSize() As Integer
        Get
            Return Sys.WebParent.XSession()("EPS")
        End Get
        Set(ByVal Value As Integer)
            Sys.WebParent.XSession()("EPS") = Value
        End Set
    End Property

    Public Property EmailCurrentPage() As Integer
        Get
            Return Sys.WebParent.XSession()("ECP")
        End Get
        Set(ByVal Value As Integer)
            Sys.WebParent.XSession()("ECP") = Value
        End Set
    End Property

    Public Property EmailTableNumber() As String
        Get
            Return Sys.WebParent.XSession()("ETN")
        End Get
        Set(ByVal Value As String)
            Sys.WebParent.XSession()("ETN") = Value
        End Set
    End Property

    Public Property EmailSysRow() As String
        Get
            Return Sys.WebParent.XSession()("ESR")
        End Get
        Set(ByVal Value As String)
            Sys.WebParent.XSession()("ESR") = Value
        End Set
    End Property

    Public Property EmailWhereClause() As String
        Get
            Return Sys.WebParent.XSession()("EWC")
        End Get
        Set(ByVal Value As String)
            Sys.WebParent.XSession()("EWC") = Value
        End Set
    End Property

    ''' <summary>
    ''' Unlike the other properties, this one uses its full name as the key, and GetProperties lists
    ''' it the same way.
    ''' </summary>
    Public Property EmailSortClause() As String
        Get
            Return Sys.WebParent.XSession()("EmailSortClause")
        End Get
        Set(ByVal Value As String)
            Sys.WebParent.XSession()("EmailSortClause") = Value
        End Set
    End Property

    Public Property EmailSortOrder() As String
        Get
            Return Sys.WebParent.XSession()("ESC")
        End Get
        Set(ByVal Value As String)
            Sys.WebParent.XSession()("ESC") = Value
        End Set
    End Property

    Public Property EmailSortField() As String
        Get
            Return Sys.WebParent.XSession()("ESF")
        End Get
        Set(ByVal Value As String)
            Sys.WebParent.XSession()("ESF") = Value
        End Set
    End Property

    Public Property EmailAddresses() As String
        Get
            Return Sys.WebParent.XSession()("EA")
        End Get
        Set(ByVal Value As String)
            Sys.WebParent.XSession()("EA") = Value
        End Set
    End Property

    Public Property MailFolder() As String
        Get
            Return Sys.WebParent.XSession()("MF")
        End Get
        Set(ByVal Value As String)
            Sys.WebParent.XSession()("MF") = Value
        End Set
    End Property

    Public Property EmailStartDate() As String
        Get
            Return Sys.WebParent.XSession()("ESD")
        End Get
        Set(ByVal Value As String)
            Sys.WebParent.XSession()("ESD") = Value
        End Set
    End Property

    Public Property EmailEndDate() As String
        Get
            Return Sys.WebParent.XSession()("EED")
        End Get
        Set(ByVal Value As String)
            Sys.WebParent.XSession()("EED") = Value
        End Set
    End Property

    Public Property EmailPassword() As String
        Get
            Return Sys.WebParent.XSession()("EP")
        End Get
        Set(ByVal Value As String)
            Sys.WebParent.XSession()("EP") = Value
        End Set
    End Property

    ''' <summary>
    ''' Builds a new one-based VB Collection of key strings on each call. The order differs from the
    ''' order of the properties. Adding a session-backed property without adding its key here leaves
    ''' that key out of the list.
    ''' </summary>
    Public Function GetProperties() As Collection

        Dim Properties As New Collection

        Properties.Add("txtSEMLF")
        Properties.Add("txtSEMLS")
        Properties.Add("txtSEMLT")
        Properties.Add("ddlSEMLA")
        Properties.Add("txtSEMLR")
        Properties.Add("txtSEMLFO")
        Properties.Add("ECP")
        Properties.Add("EPS")
        Properties.Add("ESR")
        Properties.Add("ETN")
        Properties.Add("EWC")
        Properties.Add("EmailSortClause")
        Properties.Add("ESC")
        Properties.Add("ESF")
        Properties.Add("ScreenWidth")
        Properties.Add("EA")
        Properties.Add("MF")
        Properties.Add("ESD")
        Properties.Add("EED")
        Properties.Add("EP")

        Return Properties

    End Function

End Class
