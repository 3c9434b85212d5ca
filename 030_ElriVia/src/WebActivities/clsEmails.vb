' Keeps an email search screen's state in the web session and turns its filter inputs into a SQL
' WHERE fragment. Each property reads and writes its own key in Sys.WebParent.Session, so values
' persist across requests for the same user. SearchForRecord copies new search values into those
' keys and reports whether anything changed. FormatWhereClause builds a From/To/Received condition
' from a comma-separated address list and a date range. GetProperties names the stored keys, and
' none of the methods call one another, so callers combine them.
Imports System.Web
Imports System.Web.Mail
Imports System.Web.Configuration
Imports System.Data.SqlClient
Imports CommonSystem.commonSystem
Imports CommonDBLayer.commonMethods
Imports ScreenWizard.wizData
Imports ScreenWizard.wizEmail
Imports ScreenWizard.wizFunctions
Imports ScreenWizard.wizEnvironment
Imports ScreenWizard.wizProject
Imports ElriVia.ResultsCommon
Imports WebPlanner.clsWebPlanner


Namespace WebActivities
Public Class clsEmails
    Inherits WebActivities

    ''' <summary>
    ''' Each property below wraps one session key. When a key has never been set, Integer properties
    ''' read back as 0 and String properties as Nothing, because the getter converts a missing
    ''' session value.
    ''' </summary>
    Public Property ddlSrchEMLAttachment() As Integer
        Get
            Return Sys.WebParent.Session("ddlSrchEMLAttachment")
        End Get
        Set(ByVal Value As Integer)
            Sys.WebParent.Session("ddlSrchEMLAttachment") = Value
        End Set
    End Property
    Public Property txtbSrchEMLFrom() As String
        Get
            Return Sys.WebParent.Session("txtbSrchEMLFrom")
        End Get
        Set(ByVal Value As String)
            Sys.WebParent.Session("txtbSrchEMLFrom") = Value
        End Set
    End Property
    Public Property txtbSrchEMLSubject() As String
        Get
            Return Sys.WebParent.Session("txtbSrchEMLSubject")
        End Get
        Set(ByVal Value As String)
            Sys.WebParent.Session("txtbSrchEMLSubject") = Value
        End Set
    End Property
    Public Property txtbSrchEMLReceived() As String
        Get
            Return Sys.WebParent.Session("txtbSrchEMLReceived")
        End Get
        Set(ByVal Value As String)
            Sys.WebParent.Session("txtbSrchEMLReceived") = Value
        End Set
    End Property
    Public Property txtbSrchEMLTo() As String
        Get
            Return Sys.WebParent.Session("txtbSrchEMLTo")
        End Get
        Set(ByVal Value As String)
            Sys.WebParent.Session("txtbSrchEMLTo") = Value
        End Set
    End Property
    Public Property txtbSrchEMLFolder() As String
        Get
            Return Sys.WebParent.Session("txtbSrchEMLFolder")
        End Get
        Set(ByVal Value As String)
            Sys.WebParent.Session("txtbSrchEMLFolder") = Value
        End Set
    End Property
    ''' <summary>
    ''' The session key is spelled EmailPageSize while the property is EMailPageSize. ASP.NET
    ''' session keys compare without regard to case, so both name the same entry.
    ''' </summary>
    Public Property EMailPageSize() As Integer
        Get
            Return Sys.WebParent.Session("EmailPageSize")
        End Get
        Set(ByVal Value As Integer)
            Sys.WebParent.Session("EmailPageSize") = Value
        End Set
    End Property
    Public Property EmailCurrentPage() As Integer
        Get
            Return Sys.WebParent.Session("EmailCurrentPage")
        End Get
        Set(ByVal Value As Integer)
            Sys.WebParent.Session("EmailCurrentPage") = Value
        End Set
    End Property
    Public Property EmailTableNumber() As String
        Get
            Return Sys.WebParent.Session("EmailTableNumber")
        End Get
        Set(ByVal Value As String)
            Sys.WebParent.Session("EmailTableNumber") = Value
        End Set
    End Property
    Public Property EmailSysRow() As String
        Get
            Return Sys.WebParent.Session("EmailSysRow")
        End Get
        Set(ByVal Value As String)
            Sys.WebParent.Session("EmailSysRow") = Value
        End Set
    End Property
    Public Property EmailWhereClause() As String
        Get
            Return Sys.WebParent.Session("EmailWhereClause")
        End Get
        Set(ByVal Value As String)
            Sys.WebParent.Session("EmailWhereClause") = Value
        End Set
    End Property
    Public Property EmailSortClause() As String
        Get
            Return Sys.WebParent.Session("EmailSortClause")
        End Get
        Set(ByVal Value As String)
            Sys.WebParent.Session("EmailSortClause") = Value
        End Set
    End Property
    Public Property EmailSortOrder() As String
        Get
            Return Sys.WebParent.Session("EmailSortOrder")
        End Get
        Set(ByVal Value As String)
            Sys.WebParent.Session("EmailSortOrder") = Value
        End Set
    End Property
    Public Property EmailSortField() As String
        Get
            Return Sys.WebParent.Session("EmailSortField")
        End Get
        Set(ByVal Value As String)
            Sys.WebParent.Session("EmailSortField") = Value
        End Set
    End Property
    Public Property EmailAddresses() As String
        Get
            Return Sys.WebParent.Session("EmailAddresses")
        End Get
        Set(ByVal Value As String)
            Sys.WebParent.Session("EmailAddresses") = Value
        End Set
    End Property
    Public Property MailFolder() As String
        Get
            Return Sys.WebParent.Session("MailFolder")
        End Get
        Set(ByVal Value As String)
            Sys.WebParent.Session("MailFolder") = Value
        End Set
    End Property
    Public Property EmailStartDate() As String
        Get
            Return Sys.WebParent.Session("EmailStartDate")
        End Get
        Set(ByVal Value As String)
            Sys.WebParent.Session("EmailStartDate") = Value
        End Set
    End Property
    Public Property EmailEndDate() As String
        Get
            Return Sys.WebParent.Session("EmailEndDate")
        End Get
        Set(ByVal Value As String)
            Sys.WebParent.Session("EmailEndDate") = Value
        End Set
    End Property
    Public Property EmailPassword() As String
        Get
            Return Sys.WebParent.Session("EmailPassword")
        End Get
        Set(ByVal Value As String)
            Sys.WebParent.Session("EmailPassword") = Value
        End Set
    End Property

    ''' <summary>
    ''' Produces text shaped like ((From Like A OR From Like B) OR (To Like A OR To Like B)) AND
    ''' Received &gt;= start AND Received &lt;= end, so any listed address matches as sender or
    ''' recipient. It returns the literal InvalidEmail as soon as one address fails isValidEmail,
    ''' and callers must test for that value before using the result as SQL. The EmailAddresses
    ''' parameter hides the session property of the same name inside this method.
    ''' </summary>
    Public Function FormatWhereClause(ByVal EmailAddresses As String, ByVal Folder As String, ByVal StartDate As String, ByVal EndDate As String) As String
        Dim email As String
            
        Dim pos As Integer
        Dim returnString As String
        Dim EmailList As String
        
        email = ""
        pos = 0
        returnString = ""
        
        EmailList = EmailAddresses.Replace(vbCrLf, "").Replace(" ", "")
        
        If CC(EmailList).Length > 0 Then
            returnString = "(("
            While EmailList.IndexOf(",") >= 0
                pos = EmailList.IndexOf(",")
                email = EmailList.Substring(0, pos)
                If isValidEmail(email) Then
                    ' The prefix test relies on returnString being exactly '((' before the first
                    ' term: length 2 gives a space, anything longer gives OR. Single quotes in the
                    ' address are doubled so it stays inside the SQL literal.
                    returnString &= IIf(returnString.Length > 2, " OR ", " ") & "From Like '%" & email.Replace("'", "''") & "%'"
                Else
                    Return "InvalidEmail"
                End If
                EmailList = EmailList.Substring(pos + 1, EmailList.Length - pos - 1)
            End While
            If EmailList.Length > 0 Then
                If isValidEmail(EmailList) Then
                    returnString &= IIf(returnString.Length > 2, " OR ", " ") & "From Like '%" & EmailList.Replace("'", "''") & "%'"
                Else
                    Return "InvalidEmail"
                End If
            End If
            ' Mirrors the From block into a To block. The right-hand side is evaluated before the
            ' append, so it copies the text built so far, swaps From Like for To Like and drops
            ' one leading parenthesis. With one address, (( From Like '%a%' becomes (( From Like
            ' '%a%') OR ( To Like '%a%')), with three opening and three closing parentheses.
            returnString &= ") OR " & returnString.Replace("From Like", "To Like").Substring(1) & "))"
        End If
        ' With no address block, the first date bound opens with a space instead of AND, so either
        ' bound may appear alone.
        If CC(StartDate).Length > 0 Then
            returnString &= IIf(returnString.Length = 0, " ", " AND ") & " Received >= " & "'" & StartDate.Replace("'", "''") & "'"
        End If
        If CC(EndDate).Length > 0 Then
            returnString &= IIf(returnString.Length = 0, " ", " AND ") & " Received <= " & "'" & EndDate.Replace("'", "''") & "'"
        End If

        Return returnString
    End Function

    ''' <summary>
    ''' Writes each search field into its session property and returns True when at least one
    ''' differed from the stored value, False when all six matched. Every changed field is written,
    ''' not just the first.
    ''' </summary>
    Friend Function SearchForRecord(ByVal Attach As String, ByVal From As String, ByVal Received As String, ByVal Subject As String, ByVal ToLine As String, ByVal Folder As String) As Boolean
        
        Dim iChanges As Integer

        
        iChanges = 0
        
        If Not ddlSrchEMLAttachment = Attach Then
            ddlSrchEMLAttachment = Attach
            iChanges += 1
        End If
        If Not txtbSrchEMLFrom = From Then
            txtbSrchEMLFrom = From
            iChanges += 1
        End If
        If Not txtbSrchEMLReceived = Received Then
            txtbSrchEMLReceived = Received
            iChanges += 1
        End If
        If Not txtbSrchEMLSubject = Subject Then
            txtbSrchEMLSubject = Subject
            iChanges += 1
        End If
        If Not txtbSrchEMLTo = ToLine Then
            txtbSrchEMLTo = ToLine
            iChanges += 1
        End If
        If Not txtbSrchEMLFolder = Folder Then
            txtbSrchEMLFolder = Folder
            iChanges += 1
        End If

        If iChanges > 0 Then
            Return True
        Else
            Return False
        End If
    End Function


    ''' <summary>
    ''' Returns the names of the stored values as strings, in a fixed order, in a one-based VB
    ''' Collection; ScreenWidth is listed alongside the email keys.
    ''' </summary>
    Public Function GetProperties() As Collection
        Dim PropertyList As New Collection
        PropertyList.Add("txtbSrchEMLFrom")
        PropertyList.Add("txtbSrchEMLSubject")
        PropertyList.Add("txtbSrchEMLTo")
        PropertyList.Add("ddlSrchEMLAttachment")
        PropertyList.Add("txtbSrchEMLReceived")
        PropertyList.Add("txtbSrchEMLFolder")
        PropertyList.Add("EmailCurrentPage")
        PropertyList.Add("EmailPageSize")
        PropertyList.Add("EmailSysRow")
        PropertyList.Add("EmailTableNumber")
        PropertyList.Add("EmailWhereClause")
        PropertyList.Add("EmailSortClause")
        PropertyList.Add("EmailSortOrder")
        PropertyList.Add("EmailSortField")
        PropertyList.Add("ScreenWidth")
        PropertyList.Add("EmailAddresses")
        PropertyList.Add("MailFolder")
        PropertyList.Add("EmailStartDate")
        PropertyList.Add("EmailEndDate")
        PropertyList.Add("EmailPassword")
     
        Return PropertyList
    End Function
End Class
End Namespace
