' Exposes SOAP web methods that read contacts, activities and several lookup lists, and push new
' activities, for callers who send their credentials with every call. Each method follows the same
' path. It decrypts the user name and password when iType is 1, has Auth.WSSetSys prepare the Sys
' field, stores the user on Sys.objSecurity and checks the pair with SecurityHTML.ValidUser. Only
' after that does it call one clsImportExport method with Sys. Reader methods wrap the returned
' DataSet in an XmlDataDocument, and push methods return integer codes where negative values mean
' failure. ASMX builds a new service instance for each request, so the Sys and Auth fields carry
' nothing from one call to the next.
Option Explicit On 
Imports System
Imports System.Web.Services
Imports System.Xml
Imports System.Xml.Schema
Imports Microsoft.VisualBasic

''' <summary>
''' The Namespace value becomes the XML namespace of the SOAP messages and the WSDL, and client
''' proxies generated from the WSDL bind to it, so changing it changes the contract that callers
''' see.
''' </summary>
<WebService(Namespace:="http://tempuri.org/ElriVia/ResultsContacts")> _
Public Class ResultsIntegration
    Inherits System.Web.Services.WebService

#Region " Web Services Designer Generated Code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Web Services Designer.
        InitializeComponent()

    End Sub

    'Required by the Web Services Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Web Services Designer
    'It can be modified using the Web Services Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
    End Sub

    ''' <summary>
    ''' Disposes the designer container only on an explicit dispose, when disposing is True, and
    ''' always passes the call to the base WebService afterwards; the Nothing check skips a
    ''' container that was never created.
    ''' </summary>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        'CODEGEN: This procedure is required by the Web Services Designer
        'Do not modify it using the code editor.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

#End Region

    ''' <summary>
    ''' Per-request system object. No code in this class assigns it directly: it is handed to
    ''' Auth.WSSetSys, and from then on the same object goes to ValidUser and to every
    ''' clsImportExport call.
    ''' </summary>
    Dim Sys As CommonSystem.clsSystem
    ''' <summary>
    ''' Created together with the service instance, so each request gets its own authenticator;
    ''' WSSetSys is the only member of it used here.
    ''' </summary>
    Dim Auth As New ValroRixImportExport.clsAuthenticate

    ''' <summary>
    ''' Returns the activity records as XML once the credentials pass. The code writes no error
    ''' document on any failure path: decryption errors are logged, and those and failed
    ''' authentication return Nothing.
    ''' </summary>
    <WebMethod()> _
    Public Function PullResultsActivities(ByVal UserName As String, ByVal UserPW As String, ByVal iType As Integer) As XmlDataDocument
        'NOTE: iType 1=Apply Encryption to username and password, iType 2 = Do Not Apply Encryption to Username and Password
        Dim dsActivities As DataSet
        Dim strUser As String = ""
        Dim strPW As String = ""
        Dim xmlDoc As New XmlDataDocument
        ' xmlError stays Nothing until the line just before EndStep, so every jump to EndStep
        ' returns Nothing rather than a document.
        Dim xmlError As XmlDataDocument = Nothing
        Dim exportAddActivity As ValroRixImportExport.clsImportExport

        Try
            ' Only the exact value 1 decrypts. Any other iType, for example 0, 2 or 5, passes both
            ' strings through unchanged.
            If iType = 1 Then
                ' Both values go through the same routine. An exception from either one lands in
                ' the Catch, which logs the source, message, stack trace and base exception, then
                ' ends the call.
                strUser = Utility.xx_uncryptHigh(UserName)
                strPW = Utility.xx_uncryptHigh(UserPW)
            Else
                strUser = UserName
                strPW = UserPW
            End If
        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString())
            GoTo EndStep
        End Try
        ' WSSetSys has to succeed before Sys is touched, because the True branch immediately
        ' dereferences Sys.objSecurity.
        If Auth.WSSetSys(Sys) = True Then
            UserName = ResultsCommon.ProperCase(strUser)
            ' The raw user name, neither proper-cased nor SQL-encoded, is stored on Sys before
            ' ValidUser receives that same Sys object.
            Sys.objSecurity.ProperUserID = strUser
            ' ValidUser gets sqlEncode'd copies of the credentials, while strUser itself stays
            ' unencoded for later calls. The last two arguments are always empty strings here.
            If SecurityHTML.ValidUser(Sys, ResultsCommon.sqlEncode(strUser), ResultsCommon.sqlEncode(strPW), "", "") = False Then
                GoTo EndStep
            End If
        Else
            GoTo EndStep
        End If
        exportAddActivity = New ValroRixImportExport.clsImportExport
        dsActivities = New DataSet
        ' Whatever GetActivities returns replaces the empty DataSet created on the line before.
        dsActivities = exportAddActivity.GetActivities(Sys)
        ' The table is looked up by the name Activities. If GetActivities returns no table with
        ' that name, xmlDoc is still the empty document from its declaration, and that empty
        ' document is returned instead of Nothing.
        If Not dsActivities.Tables("Activities") Is Nothing Then
            ' Tables("Activities").DataSet is dsActivities itself, so the XML view spans every
            ' table in the returned DataSet, not only Activities.
            xmlDoc = New XmlDataDocument(dsActivities.Tables("Activities").DataSet)
        End If
        xmlError = xmlDoc
EndStep:
        Return xmlError
    End Function

    ''' <summary>
    ''' Saves new activity data from MsgXML for an authenticated caller. The fixed failure codes are
    ''' -1 when decryption throws, -2 when WSSetSys or ValidUser fails and -3 when AddNewActivity
    ''' throws; -1 and -3 are also written to ErrorLog.
    ''' </summary>
    <WebMethod()> _
    Public Function PushNewActivities(ByVal UserName As String, ByVal UserPW As String, ByVal iType As Integer, ByVal MsgXML As System.Xml.XmlDocument) As Integer
        Dim strUser As String = ""
        Dim strPW As String = ""
        Dim exportAddActivity As ValroRixImportExport.clsImportExport


        'NOTE: iType 1=Apply Encryption to username and password, iType 2 = Do Not Apply Encryption to Username and Password

        'NOTE: return values < 0 are errors
        Try
            If iType = 1 Then
                strUser = Utility.xx_uncryptHigh(UserName)
                strPW = Utility.xx_uncryptHigh(UserPW)
            Else
                strUser = UserName
                strPW = UserPW
            End If
        Catch ex As Exception
            MsgXML.InnerXml = "<Error>Encryption Failure</Error>"
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString())
            Return -1
        End Try
        ' A failed WSSetSys and a rejected login both yield -2, so the return code alone does not
        ' tell the caller which step failed.
        If Auth.WSSetSys(Sys) = True Then
            UserName = ResultsCommon.ProperCase(strUser)
            Sys.objSecurity.ProperUserID = strUser
            If SecurityHTML.ValidUser(Sys, ResultsCommon.sqlEncode(strUser), ResultsCommon.sqlEncode(strPW), "", "") = False Then
                MsgXML.InnerXml = "<Error>Authentication Failure</Error>"
                Return -2
            End If
        Else
            MsgXML.InnerXml = "<Error>Authentication Failure</Error>"
            Return -2
        End If

        ' If file is validated, SAVE fields to corresponding tables
        exportAddActivity = New ValroRixImportExport.clsImportExport
        Try
            ' AddNewActivity receives the decrypted, unencoded user name together with Sys and the
            ' caller's XML. Any value it returns, including its own negative values, goes straight
            ' back to the caller.
            Return exportAddActivity.AddNewActivity(Sys, strUser, MsgXML)
        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString())
            Return -3
        End Try

    End Function

    ''' <summary>
    ''' Checks credentials only. Returns -1 when decryption fails, the system cannot be set up or
    ''' ValidUser rejects them, and 0 otherwise, since iCount never changes from 0.
    ''' </summary>
    <WebMethod()> _
    Public Function PushNewContacts(ByVal UserName As String, ByVal UserPW As String, ByVal iType As Integer, ByVal MsgXML As System.Xml.XmlDocument) As Integer
        Dim strUser As String = ""
        Dim strPW As String = ""
        Dim iCount As Integer = 0

        'NOTE: iType 1=Apply Encryption to username and password, iType 2 = Do Not Apply Encryption to Username and Password

        'NOTE: return values: 0 = success, -1 = failure

        Try
            ' Unlike the other methods, a decryption exception here is not written to ErrorLog and
            ' is reported only as -1.
            If iType = 1 Then
                strUser = Utility.xx_uncryptHigh(UserName)
                strPW = Utility.xx_uncryptHigh(UserPW)
            Else
                strUser = UserName
                strPW = UserPW
            End If
        Catch ex As Exception
            Return -1
        End Try

        If Auth.WSSetSys(Sys) = True Then
            UserName = ResultsCommon.ProperCase(strUser)
            Sys.objSecurity.ProperUserID = strUser
            ' Check to see if the user ID and Password are on file on the database
            If SecurityHTML.ValidUser(Sys, ResultsCommon.sqlEncode(strUser), ResultsCommon.sqlEncode(strPW), "", "") = False Then
                Return -1
            Else
                Return iCount
            End If
        Else
            Return -1
        End If
    End Function

    ''' <summary>
    ''' Returns contacts as XML, optionally with their associates. ContactType, AssignedUser,
    ''' SalesRep, GroupCode and ProjectCode go unchanged to GetContacts, and to GetAssociates when
    ''' iAssociates is 1.
    ''' </summary>
    <WebMethod()> _
    Public Function PullResultsContacts(ByVal UserName As String, ByVal UserPW As String, ByVal ContactType As String, ByVal AssignedUser As String, ByVal SalesRep As String, ByVal GroupCode As String, ByVal ProjectCode As String, ByVal iAssociates As Integer, ByVal iType As Integer) As XmlDataDocument
        Dim dsContacts As DataSet
        Dim strUser As String = ""
        Dim strPW As String = ""
        Dim xmlDoc As New XmlDataDocument
        Dim importContacts As ValroRixImportExport.clsImportExport
        Dim xmlError As XmlDataDocument = Nothing
        Dim dsAssociates As DataSet

        'NOTE: iType 1=Apply Encryption to username and password, iType 2 = Do Not Apply Encryption to Username and Password

        Try
            If iType = 1 Then
                strUser = Utility.xx_uncryptHigh(UserName)
                strPW = Utility.xx_uncryptHigh(UserPW)
            Else
                strUser = UserName
                strPW = UserPW
            End If
        Catch ex As Exception
            xmlDoc.InnerXml = "<Error>Encryption Failure</Error>"
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString())
            GoTo EndStep
        End Try
        If Auth.WSSetSys(Sys) = True Then
            UserName = ResultsCommon.ProperCase(strUser)
            Sys.objSecurity.ProperUserID = strUser
            If SecurityHTML.ValidUser(Sys, ResultsCommon.sqlEncode(strUser), ResultsCommon.sqlEncode(strPW), "", "") = False Then
                xmlDoc.InnerXml = "<Error>Authentication Failure</Error>"
                GoTo EndStep
            End If
        Else
            xmlDoc.InnerXml = "<Error>Authentication Failure</Error>"
            GoTo EndStep
        End If

        ' Both codes are compared upper-cased and trimmed, so exactly one of them must be ALL. For
        ' example, GroupCode "all " with ProjectCode "P7" passes, both ALL fails this test and two
        ' real codes fail the next one. GetContacts still receives the original strings,
        ' untrimmed.
        If GroupCode.ToUpper().Trim() = "ALL" And ProjectCode.ToUpper().Trim() = "ALL" Then
            xmlDoc.InnerXml = "<Error>You must specify a Project Code or a Group (Category) Code.</Error>"
            GoTo EndStep
        ElseIf GroupCode.ToUpper().Trim() <> "ALL" And ProjectCode.ToUpper().Trim() <> "ALL" Then
            xmlDoc.InnerXml = "<Error>You must specify either a Project Code or a Group (Category) Code.</Error>"
            GoTo EndStep
        End If

        importContacts = New ValroRixImportExport.clsImportExport()
        dsContacts = New DataSet
        Try
            ' Any exception from the contact query ends the call here, before associates are
            ' considered.
            dsContacts = importContacts.GetContacts(Sys, ContactType, AssignedUser, SalesRep, GroupCode, ProjectCode)
        Catch ex As Exception
            xmlDoc.InnerXml = "<Error>Error accessing  contact records.</Error>"
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString())
            GoTo EndStep
        End Try

        ' Only the exact value 1 requests associates; any other iAssociates value returns contacts
        ' alone.
        If iAssociates = 1 Then
            dsAssociates = New DataSet
            Try
                dsAssociates = importContacts.GetAssociates(Sys, ContactType, AssignedUser, SalesRep, GroupCode, ProjectCode)
            Catch ex As Exception
                xmlDoc.InnerXml = "<Error>Error accessing associate records.</Error>"
                ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString())
                GoTo EndStep
            End Try
            ' Merge copies the associate tables and rows into dsContacts, matching tables by name,
            ' so the associates end up in the same XML document. An associates result whose first
            ' table has no rows is not merged.
            If (Not dsAssociates Is Nothing) And dsAssociates.Tables(0).Rows.Count > 0 Then
                ' Merge the associates into the main contacts dataset
                dsContacts.Merge(dsAssociates)
            End If
        End If

        Try
            ' Only the first table's row count decides success. If that table is empty, the No
            ' records returned branch runs even when the merge put rows into other tables.
            If (Not dsContacts Is Nothing) And dsContacts.Tables(0).Rows.Count > 0 Then
                ' The XmlDataDocument wraps the whole dsContacts DataSet, so after a merge it
                ' holds both the contact data and the associate data.
                xmlDoc = New XmlDataDocument(dsContacts.Tables(0).DataSet)
            Else
                xmlDoc.InnerXml = "<Error>No records returned.</Error>"
            End If
        Catch ex As Exception
            xmlDoc.InnerXml = "<Error>Error creating XML.</Error>"
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString())
            GoTo EndStep
        End Try

        xmlError = xmlDoc
EndStep:
        Return xmlError
    End Function

    ''' <summary>
    ''' Returns the contact types from GetContactTypes as XML. The credential steps are the same as
    ''' in the other reader methods; only the clsImportExport call and its data differ.
    ''' </summary>
    <WebMethod()> _
    Public Function ShowContactTypes(ByVal UserName As String, ByVal UserPW As String, ByVal iType As Integer) As XmlDataDocument
        Dim dsContactTypes As DataSet
        Dim strUser As String = ""
        Dim strPW As String = ""
        Dim xmlDoc As New XmlDataDocument
        Dim xmlError As XmlDataDocument = Nothing
        Dim importContactTypes As ValroRixImportExport.clsImportExport

        'NOTE: iType 1=Apply Encryption to username and password, iType 2 = Do Not Apply Encryption to Username and Password

        Try
            If iType = 1 Then
                strUser = Utility.xx_uncryptHigh(UserName)
                strPW = Utility.xx_uncryptHigh(UserPW)
            Else
                strUser = UserName
                strPW = UserPW
            End If
        Catch ex As Exception
            xmlDoc.InnerXml = "<Error>Encryption Failure</Error>"
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString())
            GoTo EndStep
        End Try
        If Auth.WSSetSys(Sys) = True Then
            UserName = ResultsCommon.ProperCase(strUser)
            Sys.objSecurity.ProperUserID = strUser
            If SecurityHTML.ValidUser(Sys, ResultsCommon.sqlEncode(strUser), ResultsCommon.sqlEncode(strPW), "", "") = False Then
                xmlDoc.InnerXml = "<Error>Authentication Failure</Error>"
                GoTo EndStep
            End If
        Else
            xmlDoc.InnerXml = "<Error>Authentication Failure</Error>"
            GoTo EndStep
        End If

        importContactTypes = New ValroRixImportExport.clsImportExport()
        dsContactTypes = New DataSet
        Try
            ' GetContactTypes takes no filter, only the Sys prepared during authentication.
            dsContactTypes = importContactTypes.GetContactTypes(Sys)
        Catch ex As Exception
            xmlDoc.InnerXml = "<Error>Error accessing records.</Error>"
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString())
            GoTo EndStep
        End Try

        ' At least one row is needed in the first table. For example, a first table with zero rows
        ' takes the No records returned branch even if later tables hold data.
        If (Not dsContactTypes Is Nothing) And dsContactTypes.Tables(0).Rows.Count > 0 Then
            Try
                ' The XmlDataDocument constructor throws if the DataSet is already bound to
                ' another XmlDataDocument. Because the Catch does not jump to EndStep, xmlError is
                ' still assigned from the original xmlDoc after its InnerXml is set.
                xmlDoc = New XmlDataDocument(dsContactTypes.Tables(0).DataSet)
            Catch ex As Exception
                xmlDoc.InnerXml = "<Error>Error creating XML.</Error>"
                ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString())
            End Try
        Else
            xmlDoc.InnerXml = "<Error>No records returned.</Error>"
        End If

        xmlError = xmlDoc
EndStep:
        Return xmlError
    End Function


    ''' <summary>
    ''' Returns the users that GetSecUsers yields as XML, after the same decryption and
    ''' authentication steps as the other reader methods.
    ''' </summary>
    <WebMethod()> _
    Public Function ShowUserList(ByVal UserName As String, ByVal UserPW As String, ByVal iType As Integer) As XmlDataDocument
        Dim dsUsers As DataSet
        Dim strUser As String
        Dim strPW As String
        Dim xmlDoc As New XmlDataDocument
        Dim xmlError As XmlDataDocument = Nothing
        Dim importUsers As ValroRixImportExport.clsImportExport

        'NOTE: iType 1=Apply Encryption to username and password, iType 2 = Do Not Apply Encryption to Username and Password

        strUser = ""
        strPW = ""

        ' As in the other methods, decryption runs inside the Try so that a malformed encrypted
        ' value is logged instead of escaping the web method.
        Try
            If iType = 1 Then
                strUser = Utility.xx_uncryptHigh(UserName)
                strPW = Utility.xx_uncryptHigh(UserPW)
            Else
                strUser = UserName
                strPW = UserPW
            End If
        Catch ex As Exception
            xmlDoc.InnerXml = "<Error>Encryption Failure</Error>"
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString())
            GoTo EndStep
        End Try

        ' The Sys used by GetSecUsers below comes only from this WSSetSys call; it is not created
        ' anywhere else in the method.
        If Auth.WSSetSys(Sys) = True Then
            UserName = ResultsCommon.ProperCase(strUser)
            Sys.objSecurity.ProperUserID = strUser
            If SecurityHTML.ValidUser(Sys, ResultsCommon.sqlEncode(strUser), ResultsCommon.sqlEncode(strPW), "", "") = False Then
                xmlDoc.InnerXml = "<Error>Authentication Failure</Error>"
                GoTo EndStep
            End If
        Else
            xmlDoc.InnerXml = "<Error>Authentication Failure</Error>"
            GoTo EndStep
        End If

        importUsers = New ValroRixImportExport.clsImportExport()

        dsUsers = New DataSet
        Try
            ' GetSecUsers takes no filter argument, so the list does not depend on which
            ' authenticated user makes the call, apart from whatever it reads from Sys.
            dsUsers = importUsers.GetSecUsers(Sys)
        Catch ex As Exception
            xmlDoc.InnerXml = "<Error>Error accessing records.</Error>"
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString())
            GoTo EndStep
        End Try

        ' An empty first table, or a conversion that throws, still reaches the assignment to
        ' xmlError, so the caller receives a document on these paths rather than Nothing.
        If (Not dsUsers Is Nothing) And dsUsers.Tables(0).Rows.Count > 0 Then
            Try
                xmlDoc = New XmlDataDocument(dsUsers.Tables(0).DataSet)
            Catch ex As Exception
                xmlDoc.InnerXml = "<Error>Error creating XML.</Error>"
                ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString())
            End Try
        Else
            xmlDoc.InnerXml = "<Error>No records returned.</Error>"
        End If

        xmlError = xmlDoc
EndStep:
        Return xmlError
    End Function

    ''' <summary>
    ''' Lists what GetGroupCodes returns as XML, gated by the same credential check as the other
    ''' methods.
    ''' </summary>
    <WebMethod()> _
    Public Function ShowGroupCodes(ByVal UserName As String, ByVal UserPW As String, ByVal iType As Integer) As XmlDataDocument
        Dim dsGroupCodes As DataSet
        Dim strUser As String = ""
        Dim strPW As String = ""
        Dim xmlDoc As New XmlDataDocument
        Dim xmlError As XmlDataDocument = Nothing
        Dim importGroupCodes As ValroRixImportExport.clsImportExport

        'NOTE: iType 1=Apply Encryption to username and password, iType 2 = Do Not Apply Encryption to Username and Password

        Try
            If iType = 1 Then
                strUser = Utility.xx_uncryptHigh(UserName)
                strPW = Utility.xx_uncryptHigh(UserPW)
            Else
                strUser = UserName
                strPW = UserPW
            End If
        Catch ex As Exception
            xmlDoc.InnerXml = "<Error>Encryption Failure</Error>"
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString())
            GoTo EndStep
        End Try
        ' If WSSetSys returns False, the code never touches Sys and jumps straight to EndStep.
        If Auth.WSSetSys(Sys) = True Then
            UserName = ResultsCommon.ProperCase(strUser)
            Sys.objSecurity.ProperUserID = strUser
            If SecurityHTML.ValidUser(Sys, ResultsCommon.sqlEncode(strUser), ResultsCommon.sqlEncode(strPW), "", "") = False Then
                xmlDoc.InnerXml = "<Error>Authentication Failure</Error>"
                GoTo EndStep
            End If
        Else
            xmlDoc.InnerXml = "<Error>Authentication Failure</Error>"
            GoTo EndStep
        End If

        importGroupCodes = New ValroRixImportExport.clsImportExport()
        dsGroupCodes = New DataSet
        Try
            ' GetGroupCodes is called with Sys alone. An exception from it is logged, and the call
            ' ends without building XML.
            dsGroupCodes = importGroupCodes.GetGroupCodes(Sys)
        Catch ex As Exception
            xmlDoc.InnerXml = "<Error>Error accessing records.</Error>"
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString())
            GoTo EndStep
        End Try

        ' Success needs a non-empty first table; the document then wraps every table in the
        ' DataSet.
        If (Not dsGroupCodes Is Nothing) And dsGroupCodes.Tables(0).Rows.Count > 0 Then
            Try
                xmlDoc = New XmlDataDocument(dsGroupCodes.Tables(0).DataSet)
            Catch ex As Exception
                xmlDoc.InnerXml = "<Error>Error creating XML.</Error>"
                ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString())
            End Try
        Else
            xmlDoc.InnerXml = "<Error>No records returned.</Error>"
        End If

        xmlError = xmlDoc
EndStep:
        Return xmlError
    End Function

    ''' <summary>
    ''' Lists what GetActivityTypes returns as XML, following the same decrypt, WSSetSys, ValidUser
    ''' and query order as the other reader methods.
    ''' </summary>
    <WebMethod()> _
    Public Function ShowActivityTypes(ByVal UserName As String, ByVal UserPW As String, ByVal iType As Integer) As XmlDataDocument
        Dim dsActivityTypes As DataSet
        Dim strUser As String = ""
        Dim strPW As String = ""
        Dim xmlDoc As New XmlDataDocument
        Dim xmlError As XmlDataDocument = Nothing
        Dim importActivityTypes As ValroRixImportExport.clsImportExport

        'NOTE: iType 1=Apply Encryption to username and password, iType 2 = Do Not Apply Encryption to Username and Password

        Try
            If iType = 1 Then
                strUser = Utility.xx_uncryptHigh(UserName)
                strPW = Utility.xx_uncryptHigh(UserPW)
            Else
                strUser = UserName
                strPW = UserPW
            End If
        Catch ex As Exception
            xmlDoc.InnerXml = "<Error>Encryption Failure</Error>"
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString())
            GoTo EndStep
        End Try
        ' ProperUserID must be set on Sys inside this branch, because Sys is usable only after
        ' WSSetSys has returned True.
        If Auth.WSSetSys(Sys) = True Then
            UserName = ResultsCommon.ProperCase(strUser)
            Sys.objSecurity.ProperUserID = strUser
            If SecurityHTML.ValidUser(Sys, ResultsCommon.sqlEncode(strUser), ResultsCommon.sqlEncode(strPW), "", "") = False Then
                xmlDoc.InnerXml = "<Error>Authentication Failure</Error>"
                GoTo EndStep
            End If
        Else
            xmlDoc.InnerXml = "<Error>Authentication Failure</Error>"
            GoTo EndStep
        End If

        importActivityTypes = New ValroRixImportExport.clsImportExport()
        dsActivityTypes = New DataSet
        Try
            ' The activity types come from Sys alone; no caller-supplied value reaches this query.
            dsActivityTypes = importActivityTypes.GetActivityTypes(Sys)
        Catch ex As Exception
            xmlDoc.InnerXml = "<Error>Error accessing records.</Error>"
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString())
            GoTo EndStep
        End Try

        ' If the first table has zero rows, the No records returned branch runs, and that document
        ' is then assigned to xmlError.
        If (Not dsActivityTypes Is Nothing) And dsActivityTypes.Tables(0).Rows.Count > 0 Then
            Try
                xmlDoc = New XmlDataDocument(dsActivityTypes.Tables(0).DataSet)
            Catch ex As Exception
                xmlDoc.InnerXml = "<Error>Error creating XML.</Error>"
                ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString())
            End Try
        Else
            xmlDoc.InnerXml = "<Error>No records returned.</Error>"
        End If

        xmlError = xmlDoc
EndStep:
        Return xmlError
    End Function

    ''' <summary>
    ''' Lists what GetProjectCodes returns as XML after the same credential check as the other
    ''' reader methods.
    ''' </summary>
    <WebMethod()> _
    Public Function ShowProjectCodes(ByVal UserName As String, ByVal UserPW As String, ByVal iType As Integer) As XmlDataDocument
        Dim dsProjectCodes As DataSet
        Dim strUser As String = ""
        Dim strPW As String = ""
        Dim xmlDoc As New XmlDataDocument
        Dim xmlError As XmlDataDocument = Nothing
        Dim importProjectCodes As ValroRixImportExport.clsImportExport

        'NOTE: iType 1=Apply Encryption to username and password, iType 2 = Do Not Apply Encryption to Username and Password

        Try
            If iType = 1 Then
                strUser = Utility.xx_uncryptHigh(UserName)
                strPW = Utility.xx_uncryptHigh(UserPW)
            Else
                strUser = UserName
                strPW = UserPW
            End If
        Catch ex As Exception
            xmlDoc.InnerXml = "<Error>Encryption Failure</Error>"
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString())
            GoTo EndStep
        End Try
        ' A user who fails ValidUser never reaches GetProjectCodes, so the query runs only for
        ' credentials that ValidUser has accepted.
        If Auth.WSSetSys(Sys) = True Then
            UserName = ResultsCommon.ProperCase(strUser)
            Sys.objSecurity.ProperUserID = strUser
            If SecurityHTML.ValidUser(Sys, ResultsCommon.sqlEncode(strUser), ResultsCommon.sqlEncode(strPW), "", "") = False Then
                xmlDoc.InnerXml = "<Error>Authentication Failure</Error>"
                GoTo EndStep
            End If
        Else
            xmlDoc.InnerXml = "<Error>Authentication Failure</Error>"
            GoTo EndStep
        End If

        importProjectCodes = New ValroRixImportExport.clsImportExport()
        dsProjectCodes = New DataSet
        Try
            ' An exception here is logged with its source and stack trace, and the method ends
            ' before any XML is built.
            dsProjectCodes = importProjectCodes.GetProjectCodes(Sys)
        Catch ex As Exception
            xmlDoc.InnerXml = "<Error>Error accessing records.</Error>"
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString())
            GoTo EndStep
        End Try

        ' The check uses only the first table's row count, the same rule as in the other list
        ' methods.
        If (Not dsProjectCodes Is Nothing) And dsProjectCodes.Tables(0).Rows.Count > 0 Then
            Try
                ' On success, xmlDoc is replaced by a document bound to the returned DataSet; on
                ' failure, the original empty document keeps its InnerXml error content.
                xmlDoc = New XmlDataDocument(dsProjectCodes.Tables(0).DataSet)
            Catch ex As Exception
                xmlDoc.InnerXml = "<Error>Error creating XML.</Error>"
                ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString())
            End Try
        Else
            xmlDoc.InnerXml = "<Error>No records returned.</Error>"
        End If

        ' This assignment runs on every path that has not jumped to EndStep, including the no-rows
        ' and conversion-error paths above.
        xmlError = xmlDoc
EndStep:
        Return xmlError
    End Function

End Class
